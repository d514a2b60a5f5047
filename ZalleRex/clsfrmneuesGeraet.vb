''' <summary>
''' Inherits Form and the controls live in the Designer partial file.
''' </summary>
Public Class clsfrmneuesGeraet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdErstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdErstellen.Click

    End Sub
End Class
