''' <summary>
''' Edits a status display object in a user control: setting SelectedObject fills labels, tooltips,
''' text boxes, check boxes, the display-source combo box and two property editors from the object
''' and from descriptors returned by clsTC_Custom. Reading SelectedObject first copies the text and
''' check box values back into the object. The display source, its inherited/individual mode and the
''' limits are written to the object as the user changes them, and ItemChanged is raised for combo
''' and property-editor changes. bFillflag keeps the combo handler from writing back while the form
''' is being filled or when no object is set.
''' </summary>
Public Class ctlStatusanzeigeEdit

    Private myselectedObject As clsDALRETROBaseStatusanzeige
    ''' <summary>
    ''' Starts True, so combo selection events are ignored until ShowProperties has filled a
    ''' non-null object.
    ''' </summary>
    Private bFillflag As Boolean = True
    Public Event ItemChanged()
    Public Property SelectedObject() As clsDALRETROBaseStatusanzeige
        Get
            ' Every read returns an object already carrying the current text box and check box
            ' contents.
            ReadProperties()   'readproperties in any case...
            Return myselectedObject
        End Get

        Set(ByVal Value As clsDALRETROBaseStatusanzeige)
            myselectedObject = Value
            ShowProperties()
        End Set
    End Property
    ''' <summary>
    ''' Copies only the name, description and two check box fields; the display source and its mode
    ''' are written by the event handlers instead. Does nothing when no object is set.
    ''' </summary>
    Public Sub ReadProperties()
        If myselectedObject IsNot Nothing Then
            With myselectedObject
                .Bezeichnung = Me.txtBezeichnung.Text
                .Beschreibung = Me.txtBeschreibung.Text
                .AutoUpdate = Me.ctlAutoupdate.Checked
                .Global = Me.ctlGlobal.Checked
            End With
        End If
    End Sub

    Private Sub ShowProperties()

        If myselectedObject IsNot Nothing Then
            bFillflag = True
            Dim myproperties() As System.Reflection.PropertyInfo
            myproperties = myselectedObject.GetType.GetProperties

            Dim ctlacDescriptor As System.ComponentModel.PropertyDescriptorCollection
            Dim myclscustom As New clsTC_Custom
            ' Names are looked up in this collection, and a missing name gives Nothing. Only
            ' AutoUpdate, Global and QuelleAnzeigeQuelle are checked for that; Bezeichnung,
            ' Beschreibung, AnzeigeQuelle and Begrenzung are used directly, so they must be
            ' present.
            ctlacDescriptor = myclscustom.GetProperties(Nothing, myselectedObject, Nothing)

            '' textboxen ausfüllen
            With myselectedObject
                '' bezeichnung
                Me.lblBezeichnung.Text = ctlacDescriptor("Bezeichnung").DisplayName
                Me.ctlToolTip.SetToolTip(Me.txtBezeichnung, ctlacDescriptor("Bezeichnung").Description)
                Me.txtBezeichnung.Text = myselectedObject.Bezeichnung

                '' beschreibung
                Me.lblBeschreibung.Text = ctlacDescriptor("Beschreibung").DisplayName
                Me.ctlToolTip.SetToolTip(Me.txtBeschreibung, ctlacDescriptor("Beschreibung").Description)
                Me.txtBeschreibung.Text = myselectedObject.Beschreibung

                '' autoupdate
                If ctlacDescriptor("AutoUpdate") Is Nothing Then
                    Me.ctlAutoupdate.Visible = False
                    ' The hidden check box is still loaded so ReadProperties writes the unchanged
                    ' value back rather than False.
                    Me.ctlAutoupdate.Checked = myselectedObject.AutoUpdate
                Else
                    Me.ctlAutoupdate.Visible = True
                    Me.ctlAutoupdate.Text = ctlacDescriptor("AutoUpdate").DisplayName
                    Me.ctlToolTip.SetToolTip(Me.ctlAutoupdate, ctlacDescriptor("AutoUpdate").Description)
                    Me.ctlAutoupdate.Checked = myselectedObject.AutoUpdate
                End If

                '' global
                If ctlacDescriptor("Global") Is Nothing Then
                    Me.ctlGlobal.Visible = False
                    Me.ctlGlobal.Checked = myselectedObject.Global
                Else
                    Me.ctlGlobal.Visible = True
                    Me.ctlToolTip.SetToolTip(Me.ctlGlobal, ctlacDescriptor("Global").Description)
                    Me.ctlGlobal.Text = ctlacDescriptor("Global").DisplayName

                    Me.ctlGlobal.Checked = myselectedObject.Global
                End If

                '' anzeigequelle geerbt/individuell
                If ctlacDescriptor("QuelleAnzeigeQuelle") IsNot Nothing Then
                    Me.ctlQuelleAnzeigequelle.Visible = True
                    ' Setting Checked runs ctlQuelleAnzeigequelle_CheckedChanged, which enables or
                    ' disables the source controls and stores the same mode back in the object.
                    If myselectedObject.QuelleAnzeigeQuelle = GlobalKonstsVars.eDatenQuelle.geerbt Then
                        Me.ctlQuelleAnzeigequelle.Checked = True
                    Else
                        Me.ctlQuelleAnzeigequelle.Checked = False
                    End If
                Else
                    Me.ctlQuelleAnzeigequelle.Visible = False
                    ' The handler is detached here so that forcing the box to False does not store
                    ' individuell in the object; the source controls are enabled by hand instead.
                    RemoveHandler ctlQuelleAnzeigequelle.CheckedChanged, AddressOf ctlQuelleAnzeigequelle_CheckedChanged
                    Me.ctlQuelleAnzeigequelle.Checked = False
                    AddHandler ctlQuelleAnzeigequelle.CheckedChanged, AddressOf ctlQuelleAnzeigequelle_CheckedChanged
                    Me.ctlAnzeigeQuelle.Enabled = True
                    Me.cboAnzeigequelle.Enabled = True
                End If

                '' Anzeigequelle
                Me.lblAnzeigeQuelle.Text = ctlacDescriptor("AnzeigeQuelle").DisplayName
                Me.ctlToolTip.SetToolTip(Me.cboAnzeigequelle, ctlacDescriptor("AnzeigeQuelle").Description)

                With Me.cboAnzeigequelle
                    .DataSource = myselectedObject.AnzeigeQuelleList
                    ' Starts unselected so that, if no list item matches, nothing is shown as
                    ' selected.
                    .SelectedIndex = -1 ' selected item so wählen, dass aktuelles item auch angezeigt wird

                    For i As Integer = 0 To .Items.Count - 1
                        ' Items are matched by runtime type name, not by reference: if the current
                        ' source has the same type as the item at index 2, index 2 is selected.
                        ' The first match wins.
                        If .Items(i).GetType.Name = myselectedObject.AnzeigeQuelle.GetType.Name Then
                            .SelectedIndex = i
                            Exit For
                        End If
                    Next
                End With
                ' The editor shows the object's own source instance, not the matching list item.
                ctlAnzeigeQuelle.SelectedObject = myselectedObject.AnzeigeQuelle

                '' Begrenzung
                Me.ctlBegrenzung.SelectedObject = myselectedObject.Begrenzung

                Me.lblSize.Text = ctlacDescriptor("Begrenzung").DisplayName

            End With
            ' From here on, combo selection changes are written to the object.
            bFillflag = False
        Else
            ' The flag stays set, so the combo handler never touches a missing object.
            bFillflag = True
            Me.txtBezeichnung.Text = ""
            Me.txtBeschreibung.Text = ""
        End If
    End Sub
    Private Sub cboAnzeigequelle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnzeigequelle.SelectedIndexChanged
        '' siehe cbo_dropdown ctlBasic
        If bFillflag Then Exit Sub
        ' The combo items must be clsQuelle instances; the chosen item replaces the object's
        ' source and is shown in the property editor.
        myselectedObject.AnzeigeQuelle = CType(Me.cboAnzeigequelle.SelectedItem, clsQuelle)
        Me.ctlAnzeigeQuelle.SelectedObject = myselectedObject.AnzeigeQuelle
        RaiseEvent ItemChanged()
    End Sub

    Private Sub ctlBegrenzung_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlBegrenzung.PropertyValueChanged
        ' Edits made in the limits editor are only reported here, not copied anywhere.
        RaiseEvent ItemChanged()
    End Sub

    Private Sub ctlAnzeigeQuelle_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlAnzeigeQuelle.PropertyValueChanged
        RaiseEvent ItemChanged()
    End Sub

    Private Sub ctlQuelleAnzeigequelle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlQuelleAnzeigequelle.CheckedChanged
        ' The check box can change while no object is set; nothing is stored then.
        If myselectedObject Is Nothing Then Exit Sub
        '' anzeigequelle geerbt/individuell
        '' im selected object speichern
        If Me.ctlQuelleAnzeigequelle.Checked Then
            '' toggle: checked now => geerbt

            '' controls deaktivieren
            Me.ctlAnzeigeQuelle.Enabled = False
            Me.cboAnzeigequelle.Enabled = False

            '' anzeigequelle bei selected object auf geerbt setzen
            myselectedObject.QuelleAnzeigeQuelle = GlobalKonstsVars.eDatenQuelle.geerbt
        Else
            '' anzeigequelle anklickbar machen!
            '' toggle: unchecked now => keep settings
            Me.ctlAnzeigeQuelle.Enabled = True
            Me.cboAnzeigequelle.Enabled = True

            '' anzeigequelle bei selected object auf individuell setzen
            myselectedObject.QuelleAnzeigeQuelle = GlobalKonstsVars.eDatenQuelle.individuell
        End If
        ' Refreshes the editor so it reflects the source after the mode switch.
        Me.ctlAnzeigeQuelle.SelectedObject = myselectedObject.AnzeigeQuelle
    End Sub
End Class
