''' <summary>
''' A user control that edits a list of short timers and, optionally, which of them a timer button
''' shows. Setting SelectedObject binds the list to CtlTimerliste and refreshes the buttons and
''' detail panes through ShowProperties. Selecting a list entry looks up the timer by its displayed
''' text and shows it and its Ziele in two sub-editors. Reading SelectedObject or Timerbutton first
''' writes the checkbox state back into the button's anzuzeigendeTimer, so callers get current
''' values only through these getters. Set Timerbutton before SelectedObject, because checkboxes are
''' decided only when the list is assigned.
''' </summary>
Public Class ctlDALRETROShortTimerlistEdit
    Inherits System.Windows.Forms.UserControl

    Dim myselectedObject As clsDALRETROBaseShortTimerList
    Event ItemChanged()
    ''' <summary>
    ''' The timer shown in the detail panes, or Nothing when no entry is selected. It is declared
    ''' WithEvents so that a rename in the properties editor refreshes the list.
    ''' </summary>
    Dim WithEvents aktTimer As clsDALRETROShortTimer
    ''' <summary>
    ''' This is untyped, and every use casts it to Interfaces.iBETimerbutton, so any other object
    ''' fails at the cast.
    ''' </summary>
    Dim myTimerbutton
   

#Region " Windows-Formulardesigner generierter Code "

    Public Sub New()
        MyBase.New()

        'Aufruf ist für den Windows-Formulardesigner erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu

    End Sub

#End Region
    Public Property SelectedObject() As clsDALRETROBaseShortTimerList
        Get

            Call ReadProperties()

            Return myselectedObject

        End Get
        Set(ByVal Value As clsDALRETROBaseShortTimerList)

            myselectedObject = Value
            Call ShowProperties()

        End Set
    End Property
    Public Property Timerbutton()
        Get

            Call ReadProperties()

            Return myTimerbutton

        End Get
        Set(ByVal Value)

            myTimerbutton = Value

        End Set
    End Property
    ''' <summary>
    ''' The type name is fixed, and the setter ignores its value.
    ''' </summary>
    Public Property Objekttyp() As String
        Get

            Return "KurzzeitTimerliste"

        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Sub ShowProperties()

        CtlTimerliste.Auswahlliste = myselectedObject
        ' With a button, the checkboxes show and edit the button's anzuzeigendeTimer list. Without
        ' one, an empty list is used so that no checks carry over.
        If myTimerbutton Is Nothing = False Then
            CtlTimerliste.ShowCheckboxes = True
            CtlTimerliste.Editvalue = CType(myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer
        Else
            CtlTimerliste.ShowCheckboxes = False
            CtlTimerliste.Editvalue = New ArrayList
        End If

        If myselectedObject Is Nothing = False Then
            cmdAddTimer.Enabled = True
            ' A non-empty list starts on its first timer so the details are filled in. An empty
            ' list disables removing.
            If myselectedObject.Count > 0 Then
                CtlTimerliste.SelectedIndex = 0
                cmdRemoveTimer.Enabled = True
            Else
                cmdRemoveTimer.Enabled = False
            End If
            cmdCopyTimer.Enabled = True
            Call ShowTimerProperties()
        Else
            cmdCopyTimer.Enabled = False
            cmdRemoveTimer.Enabled = False
            cmdAddTimer.Enabled = False
        End If
    End Sub
    Private Sub ShowTimerProperties()
        ' Timers are found by their displayed name, so names must be unique within the list. Empty
        ' text means no selection.
        If CtlTimerliste.SelectedItemText <> "" Then aktTimer = myselectedObject.Find(CtlTimerliste.SelectedItemText) Else aktTimer = Nothing

        If aktTimer Is Nothing = False Then
            ctlTimerProperties.SelectedObject = aktTimer
            CtlGeraetetimer.SelectedObject = aktTimer.Ziele
        Else
            ctlTimerProperties.SelectedObject = Nothing
            CtlGeraetetimer.SelectedObject = Nothing
        End If

    End Sub
    ''' <summary>
    ''' This copies the checked timer names into the button. Without this step, the next
    ''' ShowProperties would reload the button's old list and drop the user's checks.
    ''' </summary>
    Private Sub ReadProperties()
        If myTimerbutton Is Nothing = False Then
            CType(myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer = CtlTimerliste.Editvalue
        End If
    End Sub

    ''' <summary>
    ''' The search starts at Count + 1 and skips names in use. For example, with two timers and
    ''' Kurzzeit-Timer3 already taken, it returns Kurzzeit-Timer4.
    ''' </summary>
    Private Function NextTimerName() As String
        Dim n As Integer = myselectedObject.Count + 1
        While Not myselectedObject.Find("Kurzzeit-Timer" & n.ToString) Is Nothing
            n += 1
        End While
        Return "Kurzzeit-Timer" & n.ToString
    End Function

    Private Sub ctlTimerliste_SelectedIndexChanged() Handles CtlTimerliste.SelectedIndexChanged
        Call ShowTimerProperties()
    End Sub

    Private Sub cmdAddTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTimer.Click

        Dim newTimer As clsDALRETROShortTimer

        ' At or above maxTimer, only the user level is stopped with message M_1013. Other levels
        ' may exceed the limit.
        If myselectedObject.Count >= myselectedObject.maxTimer Then
            If aktUserlevel = eUserLevel.user Then
                Info.ShowInfo(myselectedObject.maxTimer, "M_1013", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                Exit Sub
            End If
        End If

        cmdAddTimer.Enabled = False

        newTimer = New clsDALRETROShortTimer
        ' The name counts from the list size, e.g. with 2 timers the new one is "Kurzzeit-Timer3"
        ' unless that name is taken.
        newTimer.Bezeichnung = NextTimerName()
        newTimer.Parent = myselectedObject

        myselectedObject.Add(newTimer)
        If myTimerbutton Is Nothing = False Then
            'beim ersten eintrag wird automatisch der anzuzeigende Piktogramm festgelegt.
            'so schaut es bei der Bedienung schöner aus. Außerdem sind in englischen Versionen schon toolkits zugewiesen...
            If myselectedObject.Count = 1 Then
                CType(myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer.Clear()
                CType(myTimerbutton, Interfaces.iBETimerbutton).anzuzeigendeTimer.Add(newTimer.Bezeichnung)
            Else
                ' Otherwise the current checkbox state is saved before ShowProperties reloads it
                ' from the button.
                Call ReadProperties()
            End If
        End If

        Call ShowProperties()
        ' Add appends the new timer, so the last index selects it.
        CtlTimerliste.SelectedIndex = myselectedObject.Count - 1
        cmdAddTimer.Enabled = True

    End Sub

    Private Sub cmdRemoveTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveTimer.Click
        If Info.ask(CtlTimerliste.SelectedItemText, "M_1019", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' This removes the timer found by the selected text. ShowProperties then moves the
            ' selection back to the first entry.
            myselectedObject.Remove(myselectedObject.Find(CtlTimerliste.SelectedItemText))
            Call ShowProperties()
        End If
    End Sub

    ''' <summary>
    ''' A rename rebuilds the list so the new name appears. The previous index is restored because
    ''' ShowProperties resets the selection to the first entry.
    ''' </summary>
    Private Sub aktTimer_BezeichnungChanged(ByVal OldBezeichnung As String, ByRef NewBezeichnung As String) Handles aktTimer.BezeichnungChanged
        Dim myindex As Integer

        myindex = CtlTimerliste.SelectedIndex

        Call ShowProperties()

        CtlTimerliste.SelectedIndex = myindex

    End Sub

    Private Sub cmdCopyTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyTimer.Click

        Dim newTimer As clsDALRETROShortTimer

        If myselectedObject.Count >= myselectedObject.maxTimer Then
            If aktUserlevel = eUserLevel.user Then
                Info.ShowInfo(myselectedObject.maxTimer, "M_1013", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                Exit Sub
            End If
        End If

        cmdCopyTimer.Enabled = False

        ' Copying needs a selected timer. The clone gets a fresh name so that lookups by name stay
        ' unique.
        If aktTimer Is Nothing = False Then

            newTimer = aktTimer.Clone
            newTimer.Bezeichnung = NextTimerName()
            newTimer.Parent = myselectedObject
            myselectedObject.Add(newTimer)

            Call ShowProperties()
            CtlTimerliste.SelectedIndex = myselectedObject.Count - 1
        End If
        cmdCopyTimer.Enabled = True
    End Sub
End Class
