' Collection editor that reshapes the standard collection dialog and caps the number of items at
' four. EditValue seeds Itemcount from the edited collection's count before the base editor opens
' the dialog. CreateInstance then refuses new items once the count reaches four, and
' DestroyInstance lowers the count when the base editor discards an item. CreateCollectionForm
' enlarges the dialog, sets up its property grid and relabels or hides controls found by name.
Option Explicit On 

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Public Class clsMCButtonCollectioneditor
    Inherits CollectionEditor

    Private closing As Boolean = False
    Private Itemcount As Integer

    Public Sub New(ByVal colltype As System.Type)
        MyBase.New(colltype)
    End Sub

    Public Sub New()
        ' Without an explicit type, the editor works on the Visual Basic Collection class.
        MyBase.New(GetType(Collection))
    End Sub

    Protected Overrides Function CreateCollectionForm() As CollectionForm
        Dim editorForm As CollectionForm = MyBase.CreateCollectionForm
        With editorForm
            .Text = "Listenelemente editieren"
            ' Both sizes grow by half, and the result is converted back to Integer.
            .Height = .Height * 1.5
            .Width = .Width * 1.5

        End With
        Dim ctl As Control
        Dim pg As PropertyGrid
        ' Only the form's direct child controls are inspected, matched by type and by internal
        ' control name.
        For Each ctl In editorForm.Controls
            If TypeOf ctl Is PropertyGrid Then
                pg = CType(ctl, PropertyGrid)
                With pg
                    .PropertySort = PropertySort.Categorized
                    .ToolbarVisible = True
                    .HelpVisible = True
                    .BackColor = Color.FromKnownColor(KnownColor.Control)
                End With
            End If
            'Alle Controls der Collectionbox anpassen
            Select Case ctl.Name
                Case "membersLabel"
                    ctl.Text = "Elemente:"
                Case "helpButton"
                    ctl.Visible = False
                Case Else
            End Select
            Debug.WriteLine(ctl.Name)
        Next
        Return editorForm
    End Function


    Protected Overrides Sub DestroyInstance(ByVal instance As Object)
        Itemcount -= 1
        Debug.WriteLine("Destroy Instance clsCollectioneditor")
        MyBase.DestroyInstance(instance)
    End Sub

    Protected Overrides Function CreateInstance(ByVal itemType As System.Type) As Object
        'Hier wird ein neues Element angelegt! Bevor Sie hier aber wirklich etwas tun,
        'sorgen Sie dafür, dass Sie irgendwie die DestroyInstance überholen können.
        'Sonst können Sie nach Ausführung der Prozedur verbotene Übungen an sich selbst ausüben. :-)
        If Itemcount >= 4 Then
            MsgBox("maximale Anzahl Befehle überschritten")
            Return Nothing
        End If
        Itemcount += 1
        Return MyBase.CreateInstance(itemType)
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim editValueCalled As Boolean = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)
        If editValueCalled Then
            'ON liste holen
            Itemcount = value.count 'eigentlich unnötig
            Dim result As Object
            result = MyBase.EditValue(context, provider, value)
            closing = True
            Return result
        Else
            Return MyBase.EditValue(context, provider, value)
        End If


    End Function

    Protected Overrides Function CreateCollectionItemType() As Type
        Return (MyBase.CreateCollectionItemType)
    End Function

End Class
