' Edits a list of timers. Assigning SelectedObject fills the list control and shows the properties
' of the selected timer. Reading SelectedObject back first writes the checked timer names into the
' attached timer button. Add and copy give each new timer a unique name, enforce the list's
' maximum for user-level users, and select the new entry; remove asks for confirmation first. The
' timer on show is held in aktTimer, whose rename event keeps the button's name list in step and
' redraws the list without losing the selection. Timerbutton must be set before SelectedObject,
' because only ShowProperties reads it to decide whether checkboxes appear.
Partial Public Class ctlDALRETROTimerlistEdit

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    Private myselectedObject As clsDALRETROBaseTimerList
    Public Event ItemChanged()
    ''' <summary>
    ''' WithEvents, so renaming the displayed timer reaches aktTimer_BezeichnungChanged; reassigning
    ''' it moves the subscription to the new timer.
    ''' </summary>
    Private WithEvents aktTimer As clsDALRETROTimer
    ''' <summary>
    ''' Typed Object but cast to iBETimerbutton everywhere it is used; Nothing means no checkboxes
    ''' and no name list to maintain.
    ''' </summary>
    Private myTimerbutton As Object

    ''' <summary>
    ''' The getter is not a plain read: it first copies the checked names from the list control into
    ''' the timer button.
    ''' </summary>
    Public Property SelectedObject() As clsDALRETROBaseTimerList
        Get
            Me.ReadProperties()
            Return Me.myselectedObject
        End Get
        Set(ByVal Value As clsDALRETROBaseTimerList)
            Me.myselectedObject = Value
            Me.ShowProperties()
        End Set
    End Property

    ''' <summary>
    ''' Like SelectedObject, the getter syncs the checked names into the button before returning it.
    ''' </summary>
    Public Property Timerbutton() As Object
        Get
            Me.ReadProperties()
            Return Me.myTimerbutton
        End Get
        Set(ByVal Value As Object)
            Me.myTimerbutton = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed value; the setter discards whatever is assigned.
    ''' </summary>
    Public Property Objekttyp() As String
        Get
            Return "Timerliste"
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Private Sub ShowProperties()
        Me.CtlTimerliste.Auswahlliste = Me.myselectedObject

        ' With a button, the checked entries come from its anzuzeigendeTimer names; without one,
        ' an empty list is used and no checkboxes show.
        If Not Me.myTimerbutton Is Nothing Then
            Me.CtlTimerliste.ShowCheckboxes = True
            Me.CtlTimerliste.Editvalue = CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer
        Else
            Me.CtlTimerliste.ShowCheckboxes = False
            Me.CtlTimerliste.Editvalue = New ArrayList
        End If
        ' A missing list disables all three buttons. An empty list still enables copy, but copy
        ' then does nothing because aktTimer is Nothing.
        If Not Me.myselectedObject Is Nothing Then
            Me.cmdAddTimer.Enabled = True
            If Me.myselectedObject.Count > 0 Then
                Me.CtlTimerliste.SelectedIndex = 0
                Me.cmdRemoveTimer.Enabled = True
            Else
                Me.cmdRemoveTimer.Enabled = False
            End If
            Me.cmdCopyTimer.Enabled = True
            Me.ShowTimerProperties()
        Else
            Me.cmdCopyTimer.Enabled = False
            Me.cmdRemoveTimer.Enabled = False
            Me.cmdAddTimer.Enabled = False
        End If

    End Sub

    Private Sub ShowTimerProperties()
        ' Timers are looked up by name, so empty selection text means no timer is shown.
        If Me.CtlTimerliste.SelectedItemText <> "" Then
            Me.aktTimer = Me.myselectedObject.Find(Me.CtlTimerliste.SelectedItemText)
        Else
            Me.aktTimer = Nothing
        End If
        If Not Me.aktTimer Is Nothing Then
            Me.ctlTimerProperties.SelectedObject = Me.aktTimer
            Me.CtlGeraetetimer.SelectedObject = Me.aktTimer.Ziele
        Else
            Me.ctlTimerProperties.SelectedObject = Nothing
            Me.CtlGeraetetimer.SelectedObject = Nothing
        End If
    End Sub

    Private Sub ReadProperties()
        If Not Me.myTimerbutton Is Nothing Then
            CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer = Me.CtlTimerliste.Editvalue
        End If
    End Sub


    ''' <summary>
    ''' Tries names from Count+1 upwards. For example, with Timer1 and Timer3 present, Count is 2,
    ''' so Timer3 is tried, found taken, and Timer4 is returned. Requires myselectedObject to be
    ''' set.
    ''' </summary>
    Private Function NextTimerName() As String
        Dim n As Integer = Me.myselectedObject.Count + 1
        While Not Me.myselectedObject.Find("Timer" & n.ToString) Is Nothing
            n += 1
        End While
        Return "Timer" & n.ToString
    End Function

    Private Sub ctlTimerliste_SelectedIndexChanged() Handles CtlTimerliste.SelectedIndexChanged
        Me.ShowTimerProperties()
    End Sub

    Private Sub cmdAddTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTimer.Click
        ' The limit applies only at user level; higher levels pass through and can exceed
        ' maxTimer.
        If Me.myselectedObject.Count >= Me.myselectedObject.maxTimer Then
            If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.user Then
                GlobalKonstsVars.Info.ShowInfo(Me.myselectedObject.maxTimer, "M_1013", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                Exit Sub
            End If
        End If
        Me.cmdAddTimer.Enabled = False
        Dim newTimer As New clsDALRETROTimer
        ' The name starts from the count: with 3 timers the new one is "Timer4" unless that name is taken.
        newTimer.Bezeichnung = Me.NextTimerName()
        newTimer.Parent = Me.myselectedObject

        Me.myselectedObject.Add(newTimer)
        If Not Me.myTimerbutton Is Nothing Then
            ' For the first timer, the button's name list is replaced with just that timer so it
            ' shows checked. Otherwise the current checks are saved before ShowProperties rebuilds
            ' the list.
            If Me.myselectedObject.Count = 1 Then
                CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer.Clear()
                CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer.Add(newTimer.Bezeichnung)
            Else
                Me.ReadProperties()
            End If
        End If
        Me.ShowProperties()
        ' Add appends, so index Count-1 is the new timer.
        Me.CtlTimerliste.SelectedIndex = Me.myselectedObject.Count - 1
        Me.cmdAddTimer.Enabled = True
    End Sub

    Private Sub cmdRemoveTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveTimer.Click
        If GlobalKonstsVars.Info.ask(Me.CtlTimerliste.SelectedItemText, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.myselectedObject.Remove(Me.myselectedObject.Find(Me.CtlTimerliste.SelectedItemText))
            Me.ShowProperties()
        End If
    End Sub

    Private Sub aktTimer_BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String) Handles aktTimer.BezeichnungChanged
        ' Saved because ShowProperties resets the selection to the first entry; it is restored at
        ' the end.
        Dim i As Integer = Me.CtlTimerliste.SelectedIndex
        ' A copy made by Clone carries this handler too and is renamed before it is added; only
        ' the shown timer's own rename moves its entry in the button's list.
        If Not Me.myTimerbutton Is Nothing AndAlso Not Me.aktTimer Is Nothing AndAlso Me.aktTimer.Bezeichnung = NewBezeichnung Then
            Me.ReadProperties()
            ' The new name replaces the old one at the same position in the button's list; if the
            ' old name was not checked, nothing is added.
            Dim idx As Integer = CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer.IndexOf(OldBezeichnung)
            If idx >= 0 Then
                CType(Me.myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer(idx) = NewBezeichnung
            End If
        End If
        Me.ShowProperties()
        Me.CtlTimerliste.SelectedIndex = i
    End Sub

    Private Sub cmdCopyTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyTimer.Click
        Dim newTimer As clsDALRETROTimer
        If Me.myselectedObject.Count >= Me.myselectedObject.maxTimer Then

            If GlobalKonstsVars.aktUserlevel = GlobalKonstsVars.eUserLevel.user Then
                GlobalKonstsVars.Info.ShowInfo(Me.myselectedObject.maxTimer, "M_1013", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                Exit Sub
            End If
        End If
        Me.cmdCopyTimer.Enabled = False

        If Not Me.aktTimer Is Nothing Then
            ' The clone is renamed before it is added, so the list never holds two timers with the
            ' same name.
            newTimer = CType(Me.aktTimer.Clone, clsDALRETROTimer)
            newTimer.Bezeichnung = Me.NextTimerName()
            newTimer.Parent = Me.myselectedObject

            Me.myselectedObject.Add(newTimer)
            Me.ShowProperties()
            Me.CtlTimerliste.SelectedIndex = Me.myselectedObject.Count - 1
        End If
        Me.cmdCopyTimer.Enabled = True
    End Sub

End Class
