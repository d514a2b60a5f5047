' Collection editor that passes the edited collection's Parent on to its items and localizes the
' standard collection dialog. EditValue must set the Parent field before calling the base editor.
' The base call builds the form through CreateCollectionForm, which takes the localizer from
' Parent's namespace, and creates items through CreateInstance, which assigns Parent to each new
' item. Without a context, provider or instance the value comes back unchanged and no dialog
' opens.
Option Explicit On 

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Public Class clsSimpleCollectionEditor
    Inherits CollectionEditor


    Private closing As Boolean = False
    Private Itemcount As Integer
    Private Parent As Object

    Public Sub New(ByVal colltype As System.Type)
        MyBase.New(colltype)
    End Sub

    Public Sub New()
        MyBase.New(GetType(Collection))
    End Sub

    Protected Overrides Function CreateCollectionForm() As CollectionForm
        Dim editorForm As CollectionForm = MyBase.CreateCollectionForm
        editorForm.Name = "SimpleCollEditor"
        ' Fails if Parent is still Nothing, which is why EditValue fills it first.
        Dim lLocalizer As clsLocalizer = GetLocalizer(Parent.GetType().Namespace)
        SetControlsBeschriftung(editorForm, lLocalizer, "")

        Dim ctl As Control
        Dim pg As PropertyGrid
        ' Only the children of the form's first control are searched, so the grid and the named
        ' controls must sit in that container.
        For Each ctl In editorForm.Controls(0).Controls
            If TypeOf ctl Is PropertyGrid Then
                pg = CType(ctl, PropertyGrid)
                With pg
                    .PropertySort = PropertySort.Categorized
                    .ToolbarVisible = True
                    .CommandsVisibleIfAvailable = True
                    .HelpVisible = True
                    .BackColor = Color.FromKnownColor(KnownColor.Control)

                End With
            End If
            'Alle Controls der Collectionbox anpassen
            Select Case ctl.Name
                Case "membersLabel" 'klappt im Schlagschatten nicht, bei Win10 schon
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
        ' Only adjusts the counter; the base implementation is not called.
        Itemcount -= 1
    End Sub

    Protected Overrides Function CreateInstance(ByVal itemType As System.Type) As Object
        'Hier wird ein neues Element angelegt! Bevor Sie hier aber wirklich etwas tun,
        'sorgen Sie dafür, dass Sie irgendwie die DestroyInstance überholen können.
        'Sonst können Sie nach Ausführung der Prozedur verbotene Übungen an sich selbst ausüben. :-)
        Itemcount += 1 'maximale Anzahl
        Dim instance As Object
        instance = MyBase.CreateInstance(itemType)

        ' Late-bound: every item type must expose a settable Parent member.
        instance.Parent = Parent

        Return instance
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim editValueCalled As Boolean = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)
        If editValueCalled Then
            ' value is read late-bound and must expose a parent member.
            Parent = value.parent
            Dim itm As Object
            'mit dem Parent die Listeinhalte versorgen
            For Each itm In CType(value, IEnumerable)
                ' GetInterface returns Nothing for types without IBEhierarchical, so only items
                ' implementing it get their Parent set.
                If Not (itm.GetType.GetInterface("IBEhierarchical") Is Nothing) Then CType(itm, Interfaces.IBEhierarchical).Parent = value.parent
            Next

            Dim result As Object
            result = MyBase.EditValue(context, provider, value)
            closing = True
            Return result
        Else
            Return value
        End If


    End Function

End Class
