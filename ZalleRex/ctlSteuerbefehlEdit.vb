''' <summary>
''' A user control that edits one clsSteuerbefehl: two text boxes for Bezeichnung and Beschreibung,
''' a combo and grid pair each for Befehlsart and Kommando, and a check box for QuelleBefehlsart.
''' Setting SelectedObject runs ShowProperties, which fills every control while bFillflag is raised,
''' so the change handlers return early and do not write back. Once the flag is cleared, user edits
''' flow through the handlers straight into the object. Picking a combo entry stores a clone of that
''' entry in the object. After each refill, focus goes back to whichever detail grid last had it.
''' </summary>
Public Class ctlSteuerbefehlEdit

#Region "Variablen Deklaration"
    Private myselectedObject As clsSteuerbefehl

    ''' <summary>
    ''' Starts True so that change events raised before the first ShowProperties are ignored; the
    ''' handlers would otherwise write into an object that is still Nothing.
    ''' </summary>
    Private bFillflag As Boolean = True
    Private myAllowKommandoEdit As Boolean = True
    ''' <summary>
    ''' Only the two detail grids set this, in their GotFocus handlers; ShowProperties reselects it
    ''' at the end of each refill.
    ''' </summary>
    Private myLastControl As Control ' steht der Focus auf?
#End Region


#Region "Lifecycle Management"
    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Locks only the Kommando combo and grid; the Befehlsart controls are governed by the
    ''' QuelleBefehlsart check box instead.
    ''' </summary>
    Public Property AllowKommandoEdit() As Boolean
        Get
            Return myAllowKommandoEdit
        End Get
        Set(ByVal Value As Boolean)
            myAllowKommandoEdit = Value
            cboKommandoList.Enabled = Value
            ctlKommando.Enabled = Value
        End Set
    End Property

    Public Property SelectedObject() As clsSteuerbefehl
        Get
            Return myselectedObject
        End Get
        Set(ByVal Value As clsSteuerbefehl)
            ' Every assignment refills the whole control, even when the same object is assigned
            ' again.
            myselectedObject = Value
            ShowProperties()
        End Set
    End Property
#End Region

    Private Sub ShowProperties()

        bFillflag = True ' Combo-Click doppeltes auslösen verhindern
        If Not myselectedObject Is Nothing Then
            txtBezeichnung.Enabled = True
            txtBeschreibung.Enabled = True

            ' *************************
            ' lese die Titel der Properties aus der TC_Properties
            Dim myDisplayPropList As New clsTC_Custom
            Dim myDisplayPropCollection As ComponentModel.PropertyDescriptorCollection
            ' The label captions come from the descriptors' DisplayName rather than fixed text, so
            ' they follow whatever clsTC_Custom returns for this object.
            myDisplayPropCollection = myDisplayPropList.GetProperties(Nothing, myselectedObject, Nothing)
            lblBezeichnung.Text = myDisplayPropCollection("Bezeichnung").DisplayName
            txtBezeichnung.Text = myselectedObject.Bezeichnung
            lblBeschreibung.Text = myDisplayPropCollection("Beschreibung").DisplayName

            ' nur gesetzt, wenn auch der Parameter QuelleBefehlsart
            If Not myDisplayPropCollection("QuelleBefehlsart") Is Nothing Then
                ctlPanelTop.Height = 77
                ' A change to Checked raises CheckedChanged; because bFillflag is set, that
                ' handler only adjusts enabled states and the Befehlsart display, without writing
                ' QuelleBefehlsart.
                If myselectedObject.QuelleBefehlsart = GlobalKonstsVars.eDatenQuelle.geerbt Then
                    ctlQuelleBefehlsart.Checked = True
                Else
                    ctlQuelleBefehlsart.Checked = False
                End If
            Else
                ctlPanelTop.Height = 51
                ctlQuelleBefehlsart.Checked = False
            End If

            myDisplayPropCollection = Nothing
            ' // lese die Titel der Properties aus der TC_Properties
            ' *************************

            txtBeschreibung.Text = myselectedObject.Beschreibung

            ' Combos aufbauen
            Dim cboEdit As ComboBox
            cboEdit = cboBefehlsartList
            ' Binding raises SelectedIndexChanged, which returns early under bFillflag.
            cboBefehlsartList.DataSource = myselectedObject.BefehlsartList
            Dim iLoop As Integer
            For iLoop = 0 To cboEdit.Items.Count - 1
                ' Entries are matched by runtime type name, not by reference, because the object
                ' holds a clone rather than the list instance. Example: with a Befehlsart of type
                ' X and a list [A, X, B], index 1 is chosen. When nothing matches, the selection
                ' stays wherever the binding left it.
                If myselectedObject.Befehlsart.GetType.Name = cboEdit.Items(iLoop).GetType.Name Then
                    cboEdit.SelectedIndex = iLoop
                    Exit For
                End If
            Next iLoop
            cboEdit = Nothing

            cboEdit = cboKommandoList
            cboEdit.DataSource = myselectedObject.KommandoList
            For iLoop = 0 To cboEdit.Items.Count - 1
                If myselectedObject.Kommando.GetType.Name = cboEdit.Items(iLoop).GetType.Name Then
                    cboEdit.SelectedIndex = iLoop
                    Exit For
                End If
            Next iLoop
            cboEdit = Nothing

            ' The grids edit the object's own instances, so property changes made in them go
            ' directly into myselectedObject.
            ctlBefehlsart.SelectedObject() = myselectedObject.Befehlsart
            ctlKommando.SelectedObject() = myselectedObject.Kommando
        Else
            txtBezeichnung.Text = ""
            txtBeschreibung.Text = ""
            txtBezeichnung.Enabled = False
            txtBeschreibung.Enabled = False
            cboKommandoList.DataSource = Nothing
            cboBefehlsartList.DataSource = Nothing
            ctlBefehlsart.SelectedObject = Nothing
            ctlKommando.SelectedObject = Nothing
            ctlPanelTop.Height = 51
            ctlQuelleBefehlsart.Checked = False
        End If
        ' The flag is cleared before focus is restored, so user edits from this point on are
        ' written back.
        bFillflag = False
        If Not myLastControl Is Nothing Then
            myLastControl.Select()
        End If
    End Sub

#Region "Ereignisbehandlung"
    Private Sub ctlBefehlsart_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ctlBefehlsart.GotFocus
        ' git es ein Gotfocus events?
        myLastControl = CType(sender, Control)
    End Sub
    Private Sub ctlKommando_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ctlKommando.GotFocus
        ' git es ein Gotfocus events?
        myLastControl = CType(sender, Control)
    End Sub
    Private Sub ctlBefehlsart_SelectedGridItemChanged(ByVal sender As Object, ByVal e As SelectedGridItemChangedEventArgs) Handles ctlBefehlsart.SelectedGridItemChanged
        ' Grid rows without a PropertyDescriptor leave the previous description text in place.
        If Not e.NewSelection.PropertyDescriptor Is Nothing Then
            txtPropertyDesc.Text = e.NewSelection.PropertyDescriptor.Description
        End If
    End Sub
    Private Sub ctlKommando_SelectedGridItemChanged(ByVal sender As Object, ByVal e As SelectedGridItemChangedEventArgs) Handles ctlKommando.SelectedGridItemChanged
        If Not e.NewSelection.PropertyDescriptor Is Nothing Then
            txtPropertyDesc.Text = e.NewSelection.PropertyDescriptor.Description
        End If
    End Sub
    Private Sub cboBefehlsartList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboBefehlsartList.SelectedIndexChanged
        If bFillflag = True Then
            ' Nix tun
            Exit Sub
        End If
        If Not cboBefehlsartList.SelectedItem Is Nothing Then
            ' Only a copy goes into the object, so the entry in the list stays unchanged and can
            ' be chosen again later.
            ctlBefehlsart.SelectedObject = cboBefehlsartList.SelectedItem.clone
            myselectedObject.Befehlsart = ctlBefehlsart.SelectedObject
            ' wenn Outputart geändert wurde, müssn die Kommandolisten neu aufgebaut werden
            cboKommandoList.DataSource = myselectedObject.KommandoList
            cboKommandoList.SelectedItem = myselectedObject.Kommando
        End If

    End Sub
    Private Sub cboKommandoList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboKommandoList.SelectedIndexChanged
        If bFillflag = True Then
            ' Nix tun
            Exit Sub
        End If
        ' Mono's combo box clears its selection when the object's command (a clone) is not in the
        ' new list; Windows keeps the first entry the new data source selected.
        If cboKommandoList.SelectedItem Is Nothing Then Exit Sub
        ' Same clone pattern as the Befehlsart combo, so the list entry is never shared with the
        ' object.
        ctlKommando.SelectedObject = cboKommandoList.SelectedItem.clone
        myselectedObject.Kommando = ctlKommando.SelectedObject
    End Sub
    Private Sub txtBezeichnung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBezeichnung.TextChanged
        If bFillflag = True Then
            ' Nix tun
            Exit Sub
        End If
        ' Written on every keystroke, not on leaving the box.
        myselectedObject.Bezeichnung = txtBezeichnung.Text
    End Sub
    Private Sub txtBeschreibung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBeschreibung.TextChanged
        If bFillflag = True Then
            ' Nix tun
            Exit Sub
        End If
        myselectedObject.Beschreibung = txtBeschreibung.Text
    End Sub

    Private Sub ctlSteuerbefehlEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ctlSteuerbefehlEdit_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Integer conversion rounds halves to even; for example, a width of 601 gives CInt(300.5)
        ' = 300.
        ctlPanelleft.Width = CInt(Me.Width / 2)
    End Sub

    ''' <summary>
    ''' The Checked changes made in ShowProperties update the controls, but QuelleBefehlsart is
    ''' only written while bFillflag is not set.
    ''' </summary>
    Private Sub ctlQuelleBefehlsart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlQuelleBefehlsart.CheckedChanged
        ' Checked means the value is inherited, so Befehlsart editing is disabled; clearing the
        ' box stores individuell and re-enables it.
        If ctlQuelleBefehlsart.Checked = True Then
            ctlBefehlsart.Enabled = False
            cboBefehlsartList.Enabled = False
            If Not myselectedObject Is Nothing AndAlso Not bFillflag Then
                myselectedObject.QuelleBefehlsart = GlobalKonstsVars.eDatenQuelle.geerbt
            End If
        Else
            ctlBefehlsart.Enabled = True
            cboBefehlsartList.Enabled = True
            If Not myselectedObject Is Nothing AndAlso Not bFillflag Then
                myselectedObject.QuelleBefehlsart = GlobalKonstsVars.eDatenQuelle.individuell
            End If
        End If
        ' auf Originalwareset der aktuellen Funktion zurückbaunen
        If Not myselectedObject Is Nothing Then
            Dim cboEdit As ComboBox
            cboEdit = cboBefehlsartList
            Dim iLoop As Integer
            For iLoop = 0 To cboEdit.Items.Count - 1
                If myselectedObject.Befehlsart.GetType.Name = cboEdit.Items(iLoop).GetType.Name Then
                    cboEdit.SelectedIndex = iLoop
                    Exit For
                End If
            Next iLoop
            cboEdit = Nothing
            ctlBefehlsart.SelectedObject() = myselectedObject.Befehlsart
        Else
            ' With no object loaded, the grid is cleared so it no longer shows stale values.
            ctlBefehlsart.SelectedObject() = Nothing
        End If

    End Sub

#End Region

End Class
