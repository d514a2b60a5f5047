Imports System.ComponentModel
Imports ZalleRex.clsSrvExpert_BA
Imports ZalleRex.Interfaces
Public Class clsfrmBaseEditor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Friend Editvalue, OrigValue As Object 'das aktuelle Objekt, das im Editor "editiert" wird
    Public canceled As Boolean = False
    Protected Friend bFillFlag As Boolean = True
    Protected mylocalizer As clsLocalizer

    Public Function Edit(ByVal oldval As Object) As Object
        OrigValue = oldval  ' zwischenspeichern, falls abgebrochen wurde

        mylocalizer = ZalleRex.Divers.SetControlsBeschriftung(Me)

        If Not OrigValue Is Nothing Then
            Me.bFillFlag = True

            ' Work on a copy so that OrigValue stays untouched and can be returned if the dialog
            ' is cancelled. The edited type must offer a late-bound clone method.
            Editvalue = oldval.clone()

            Call Init() 'Controls initialisieren (wenn notwendig)

            ' The member lookup is case-sensitive, while the late-bound read ignores case.
            If Editvalue.GetType.GetMember("Bezeichnung").Length > 0 Then Text &= " / " & Editvalue.bezeichnung

            ' Titel des Editors: hier klassenname anhängen
            If aktUserlevel = eUserLevel.admin Then
                Me.Text &= " / " & Editvalue.GetType.FullName
            End If

            ' alle Properties anzeigen
            Call ShowProperties()

            Me.bFillFlag = False
        Else
            ' alle Properties löschen
            Call ClearProperties()
        End If

        ' alle TabRegister entfernen, die keinen Inhalt haben.
        ' bzw. das Fullobjectregister, wenn nicht admin
        For Each page As TabPage In Me.ctlMainRegister.TabPages
            ' Derived editors hide a tab by giving it an empty text or "<removetab>" in any case.
            If page.Text = "" Or page.Text.ToLower = "<removetab>" Then
                ctlMainRegister.TabPages.Remove(page)
            End If
            ' The Full tab is for admins only. Its grid edits the same copy as the other tabs.
            If page.Name = "Full" Then
                If aktUserlevel = eUserLevel.admin Then
                    ctlCompleteObject.SelectedObject = Editvalue   '  compl Objekt Editieren
                Else
                    ctlMainRegister.TabPages.Remove(page)
                    ctlCompleteObject.SelectedObject = Nothing
                End If
            End If
        Next page

        'Aktives tabpage anwählen
        If lastSelectedElements.ContainsKey(Me.GetType().Name) Then
            ' aktuelles Fenster wurde bereits geöffnet
            ctlMainRegister.SelectedIndex = lastSelectedElements.Item(Me.GetType().Name)
        End If
        cmdOK.Select()   ' forces validate event

        Me.StartPosition = FormStartPosition.CenterParent
        canceled = True
        ' Blocks until Close. The result below depends only on canceled, not on the dialog result.
        Me.ShowDialog()

        If canceled Then
            Editvalue = Nothing
            Return OrigValue
        Else
            OrigValue = Nothing
            Try
                ' Types without a writable Status throw here, and that exception is ignored on
                ' purpose.
                Editvalue.Status = eStatus.ischanged
            Catch ex As Exception
                ' interface used in this editor and activated in the object should set the status
            End Try

            Return Editvalue
        End If
    End Function


    Protected Friend Overridable Sub Init()
        ' es kann z.B. die DateGrid- spalten in eine ListBox hinzufügen
        ' man kann aber genau so im visual das Grid als FremdComp eingeben und so erahrungsgemäss schneller
        ' hier werden auch nachträglich Controls zum Fenster hinzugefügt, damit man immer einen Bezug zum Hauptform hat
    End Sub

    Public Overridable Sub ClearProperties()
        bFillFlag = True
        bFillFlag = False
    End Sub
    Public Overridable Sub ReadProperties()
    End Sub
    Public Overridable Sub ShowProperties()
    End Sub


    'Wird aufgerufen - durch Klick auf Apply
    Friend Shadows Function CheckProperties() As Boolean

        ' Eingaben prüfen - da Valuechanged diese überany instanz von crlEditVal steuern kann
        Dim ergebnis As eValidateResult = eValidateResult.ok

        ' checken ob dieses objekt prüfbare Objekte enthält
        Dim Prüfliste As New clsLog
        ' An object that is itself validateable is checked as a whole. Its list elements are
        ' checked only when it is not. The interface name is matched ignoring case.
        If Editvalue Is Nothing Then
            '--------------- kein Objekt -> alle ok
        ElseIf Not Editvalue.GetType.GetInterface("iBEvalidateable", True) Is Nothing Then
            '---------------------- objekt ist selbst iBEvalidateable
            ergebnis = CType(Editvalue, iBEvalidateable).validate(Prüfliste)
        ElseIf Not Editvalue.GetType().GetInterface("iList", True) Is Nothing Then
            '---------------------- objekt ist eine Liste, schnappt sich alle Obj. welche iEvalidateable sind
            For Each obj As Object In CType(Editvalue, IList)
                If Not obj.GetType.GetInterface("iBEvalidateable", True) Is Nothing Then
                    '---------------------- get Objektname
                    ergebnis = ergebnis Or CType(obj, iBEvalidateable).validate(Prüfliste)
                End If
            Next obj
        Else
            '--------------- kein validateable Objekt-> alle ok
        End If

        If ergebnis > eValidateResult.ok Then
            With Prüfliste
                ' Without log entries there is nothing to show, so only a message appears and the
                ' result stays failed.
                If .LogEintraege.Count = 0 Then
                    Try
                        ' may crash because this object is not initialiset when opened
                        Info.ShowInfo("CheckProperties False ohne logEinträge für : " & Editvalue.Objekttyp & "/" & Editvalue.Bezeichnung)
                    Catch ex As Exception
                        Info.ShowFehler(ex)
                    End Try
                Else
                    ' Cancel in the log dialog overrides the failures and accepts the input. Any
                    ' other answer keeps the editor open.
                    If .ShowDialog() = DialogResult.Cancel Then
                        ergebnis = eValidateResult.ok
                    End If
                End If
            End With
        End If
        Return ergebnis = eValidateResult.ok
    End Function

    Private Sub cmdzwischenspeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdzwischenspeichern.Click
        Call Me.ReadProperties()
        ' A separate copy of the applied state is kept, so a later cancel returns the applied
        ' state and not later unapplied edits.
        If Not Me.Editvalue Is Nothing Then Me.OrigValue = Me.Editvalue.clone() Else Me.OrigValue = Nothing
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Must run before CheckProperties so that validation sees the values from the controls.
        Call Me.ReadProperties()

        ' Eingaben prüfen
        If CheckProperties() Then
            ' OK - close window
            Me.canceled = False
            Me.Close()
        End If
    End Sub

    Private Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Me.canceled = True
        Me.Close()
    End Sub


    Private Sub clsfrmBaseEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' last selected tabIndex. As Shared => for each form one value available
    ''' </summary>
    ''' <remarks>because of shared => for each form one value available</remarks>
    Friend Shared lastSelectedElements As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Keyed by the runtime type name, so each derived editor restores its own last tab.
    ''' </summary>
    Private Sub ctlMainRegister_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlMainRegister.SelectedIndexChanged
        If lastSelectedElements.ContainsKey(Me.GetType().Name) Then
            lastSelectedElements.Item(Me.GetType().Name) = ctlMainRegister.SelectedIndex
        Else
            lastSelectedElements.Add(Me.GetType().Name, ctlMainRegister.SelectedIndex)
        End If
    End Sub
End Class
