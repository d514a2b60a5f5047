''' <summary>
''' Dialog für Bezeichnung und Beschreibung eines neuen Objekts (Projekt, Gerät).
''' </summary>
Public Class clsfrmneuesObjekt
    Inherits Form

    ''' <summary>
    ''' The six controls are created where they are declared, so the constructor only places, labels
    ''' and adds them.
    ''' </summary>
    Friend WithEvents lblBezeichnung As New Label
    Friend WithEvents txtBezeichnung As New TextBox
    Friend WithEvents lblBeschreibung As New Label
    Friend WithEvents txtBeschreibung As New TextBox
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdAbbrechen As New Button

    Public Sub New()
        MyBase.New()
        lblBezeichnung.SetBounds(12, 12, 300, 16)
        lblBezeichnung.Text = "Bezeichnung"
        txtBezeichnung.SetBounds(12, 30, 300, 20)
        lblBeschreibung.SetBounds(12, 58, 300, 16)
        lblBeschreibung.Text = "Beschreibung"
        txtBeschreibung.SetBounds(12, 76, 300, 60)
        txtBeschreibung.Multiline = True
        ' OK starts at x 156 and Abbrechen at x 237, both 75 wide, so the right one ends at 312,
        ' leaving a 12-pixel margin in the 324-wide client area like the left one.
        cmdOK.SetBounds(156, 146, 75, 23)
        cmdOK.Text = "OK"
        ' Giving each button a DialogResult closes the modal dialog with that result when it is
        ' clicked, so no click handlers are needed.
        cmdOK.DialogResult = DialogResult.OK
        cmdAbbrechen.SetBounds(237, 146, 75, 23)
        cmdAbbrechen.Text = "Abbrechen"
        cmdAbbrechen.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lblBezeichnung, txtBezeichnung, lblBeschreibung, txtBeschreibung, cmdOK, cmdAbbrechen})
        ' Enter acts as OK and Escape as Abbrechen.
        AcceptButton = cmdOK
        CancelButton = cmdAbbrechen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(324, 181)
    End Sub

    ''' <summary>
    ''' Fragt Bezeichnung und Beschreibung eines neuen Objekts ab.
    ''' </summary>
    ''' <param name="Objekttyp">Art des Objekts, im Fenstertitel</param>
    ''' <param name="Vorschlag">vorgeschlagene Bezeichnung</param>
    ''' <returns>ein Objekt mit Bezeichnung und Beschreibung, Nothing bei Abbruch</returns>
    Public Function GetNewBaseObject(ByVal Objekttyp As String, ByVal Vorschlag As String) As clsTEObjekt
        ' Objekttyp serves as both the window title and the type passed to the new object.
        Text = Objekttyp
        txtBezeichnung.Text = Vorschlag
        ' Any result but OK, including closing the window, returns Nothing and builds no object.
        If ShowDialog() <> DialogResult.OK Then Return Nothing
        Dim result As New clsTEObjekt(Objekttyp)
        ' Both texts are taken as typed, and empty text is accepted.
        result.Bezeichnung = txtBezeichnung.Text
        result.Beschreibung = txtBeschreibung.Text
        Return result
    End Function

End Class
