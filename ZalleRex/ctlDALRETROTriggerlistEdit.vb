''' <summary>
''' User control that edits a list of triggers: a selection list shows the triggers of the assigned
''' clsHierarchicalElementlist, and a property panel shows whichever trigger is selected. Setting
''' SelectedObject fills the list through ShowProperties, and selection changes run
''' ShowTriggerProperties, which sets aktTrigger and the panel. The add and remove buttons change
''' the list and rebuild the display. Because aktTrigger is declared WithEvents, renaming the
''' current trigger rebuilds the list and restores the selection.
''' </summary>
Public Class ctlDALRETROTriggerlistEdit

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private myselectedObject As clsHierarchicalElementlist
    Public Event ItemChanged()
    Private WithEvents aktTrigger As clsDALRETROBaseTrigger

    Public Property SelectedObject() As clsHierarchicalElementlist
        Get
            readProperties()
            Return myselectedObject
        End Get
        Set(ByVal Value As clsHierarchicalElementlist)
            myselectedObject = Value
            ShowProperties()
        End Set
    End Property

    Public Property Objekttyp() As String
        Get
            Return "Triggerliste"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Sub ShowProperties()
        Me.CtlTriggerliste.Auswahlliste = myselectedObject
        Me.CtlTriggerliste.ShowCheckboxes = False
        If aktTrigger IsNot Nothing Then
            Me.CtlTriggerliste.ShowCheckboxes = False
            ' The list's Editvalue is the list itself only once a trigger has been current. Before
            ' that it is an empty ArrayList.
            Me.CtlTriggerliste.Editvalue = myselectedObject
        Else
            Me.CtlTriggerliste.Editvalue = New ArrayList
        End If

        If myselectedObject IsNot Nothing Then
            Me.cmdAdd.Enabled = True
            If myselectedObject.Count > 0 Then
                Me.CtlTriggerliste.SelectedIndex = 0
                Me.cmdRemove.Enabled = True
            Else
                Me.cmdRemove.Enabled = False
            End If
            ' The panel is refreshed directly here, in addition to any selection event the list
            ' raises.
            ShowTriggerProperties()
        Else
            Me.cmdRemove.Enabled = False
            Me.cmdAdd.Enabled = False
        End If


    End Sub
    Private Sub ShowTriggerProperties()
        ' With no selected text, no trigger is current and none is shown.
        If CtlTriggerliste.SelectedItemText <> "" Then
            aktTrigger = CtlTriggerliste.SelectedItem
        Else
            aktTrigger = Nothing
        End If


        If aktTrigger IsNot Nothing Then
            ctlTriggerProperties.SelectedObject = aktTrigger
        Else
            ctlTriggerProperties.SelectedObject = Nothing
        End If
    End Sub
    Private Sub readProperties()

    End Sub

    Private Sub CtlTriggerliste_SelectedIndexChanged() Handles CtlTriggerliste.SelectedIndexChanged
        ShowTriggerProperties()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim tl As clsDALRETROBaseTrigger
        Dim aktTyp As Type
        Dim NewObj As Object


        ' The button stays disabled while a trigger is created and is enabled again both on the
        ' limit path and after success.
        Me.cmdAdd.Enabled = False
        Dim maxAnzahl As Integer = 32
        aktTyp = myselectedObject.Parent.GetType
        ' At most 32 triggers are allowed: with 32 present the info message is shown and nothing
        ' is added.
        If myselectedObject.Count >= maxAnzahl Then
            Info.ShowInfo(maxAnzahl, "M_1046", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
            Me.cmdAdd.Enabled = True
            Exit Sub
        End If


        ' The parent's assembly must define clsDALRETROTrigger in the parent's namespace. The name is
        ' matched ignoring case.
        NewObj = aktTyp.Assembly.CreateInstance(aktTyp.Namespace & ".clsDALRETROTrigger", True)
        tl = CType(NewObj, clsDALRETROBaseTrigger)
        ' The name follows the count, not the existing names. After Trigger2 is removed from three
        ' triggers, the next one is again named Trigger3.
        tl.Bezeichnung = "Trigger" & (myselectedObject.Count + 1).ToString
        tl.Parent = myselectedObject
        tl = Nothing

        myselectedObject.Add(NewObj)
        ShowProperties()
        ' ShowProperties selects the first entry, so the new last entry is selected afterwards.
        Me.CtlTriggerliste.SelectedIndex = Me.myselectedObject.Count - 1
        Me.cmdAdd.Enabled = True
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        If Info.ask(CtlTriggerliste.SelectedItemText, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            myselectedObject.Remove(CtlTriggerliste.SelectedItem)
            ShowProperties()
        End If
    End Sub

    Private Sub aktTrigger_BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String) Handles aktTrigger.BezeichnungChanged
        Dim index As Object
        index = CtlTriggerliste.SelectedIndex
        ' ShowProperties rebuilds the list and moves the selection to the first entry. The saved
        ' index is therefore restored to keep the renamed trigger selected.
        ShowProperties()
        CtlTriggerliste.SelectedIndex = CInt(index)
    End Sub
End Class
