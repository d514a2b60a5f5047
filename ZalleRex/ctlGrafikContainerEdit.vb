''' <summary>
''' The body of the container editor (clsfrmGrafikContainerEditor): a property grid on the container
''' the editor works on, so changes go straight into the editor's copy.
''' </summary>
Public Class ctlGrafikContainerEdit
    Inherits UserControl

    Private ctlContainer As PropertyGrid

    Public Sub New()
        MyBase.New()
        ctlContainer = New PropertyGrid
        ctlContainer.Dock = DockStyle.Fill
        Controls.Add(ctlContainer)
    End Sub

    Public Sub ShowContainer(ByVal container As clsBaseGrafikObjektContainer)
        ctlContainer.SelectedObject = container
    End Sub
End Class
