''' <summary>
''' The text box that clsIPEditor drops down for an IP address property. It takes digits and dots
''' only; the owning object checks the address (e.g. clsDeviceNetzwerk's validate).
''' </summary>
Public Class ctlIPTextBox
    Inherits TextBox

    Public Property IPaddress() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub
End Class
