Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Andockfenster der Vorlagen des geöffneten Geräts.
''' </summary>
Public Class clsfrmVorlagen
    Inherits DockContent

    Public Sub New()
        MyBase.New()
        Me.Text = "Vorlagen"
        Me.TabText = Me.Text
    End Sub

End Class
