' Drives a dialog that browses, adds, edits and deletes macros in the clsTerminalElementList held
' in Editvalue. A combo box lists the element names, and picking one makes it aktmakro and shows
' its fields. During add and edit, a text box takes the combo's place. myEditmode acts as a small
' state machine, and SetButtonstates enables the controls to match it, so each handler sets the
' mode before calling it. Saving checks name and number clashes, copies the fields into aktmakro
' through ReadProperties, adds the element to the list when it is new and refills the combo.
' aktTerminalID carries the selected number into and out of the dialog.
Imports ZalleRex

Public Class clsfrmGALDEVIKMakroEditor

    ''' <summary>
    ''' Starting in noeditvalue leaves only Neu and Abbruch usable until a macro is shown.
    ''' </summary>
    Private myEditmode As eEditmode = eEditmode.noeditvalue
    Private aktmakro As clsTerminalElement
    ''' <summary>
    ''' -1 means no macro selected; the caller sets it before editing and reads it afterwards as the
    ''' chosen number.
    ''' </summary>
    Public aktTerminalID As Integer = -1

    Public Overrides Sub ShowProperties()
        ' A number of 0 or more preselects the macro with that TerminalID; if Find yields Nothing,
        ' ShowMakroproperties falls back to the empty state.
        If aktTerminalID >= 0 Then
            aktmakro = CType(Editvalue, clsTerminalElementList).Find(aktTerminalID, clsTerminalElementList.eFindMode.TerminalID)
        Else
            aktmakro = Nothing
        End If
        myEditmode = eEditmode.idle
        ShowMakroproperties()
        SetButtonstates()
    End Sub

    Protected Overrides Sub Init()
        'aufruf beim Start
        'Init alle Daten und Alles, was nur eimal aufgerufen werden muß

        txtMakroname.Location = cboMakroname.Location
        ' The name text box was just placed on the combo's spot, so SetButtonstates swaps them in
        ' place; the range starts at -1 so ClearProperties can show -1 for no macro.
        ctlMakronummer.Minimum = -1
        ctlMakronummer.Maximum = 9999

        FillAuswahlCombo()

        SetButtonstates()

    End Sub


    Private Sub ShowMakroproperties()
        ' Nothing, after a delete or a failed lookup, resets mode and number, which keeps OK
        ' disabled.
        If aktmakro Is Nothing Then
            myEditmode = eEditmode.noeditvalue
            aktTerminalID = -1
            ClearProperties()
        Else
            cboMakroname.Text = aktmakro.Text
            txtMakroname.Text = aktmakro.Text
            ctlMakronummer.Value = aktmakro.TerminalID
            txtMakrotext.Text = ConvertToDecimalview(aktmakro.Data, True)

            ' Any used count above zero shows as checked; ReadProperties writes back only 1 or 0,
            ' so a count of 3 becomes 1 after saving.
            If aktmakro.used > 0 Then
                ctlMakroverwendet.Checked = True
            Else
                ctlMakroverwendet.Checked = False
            End If

            ' Keeps the outgoing number in step with the macro on screen.
            aktTerminalID = aktmakro.TerminalID
        End If

        SetButtonstates()
    End Sub

    Public Overloads Overrides Sub ClearProperties()
        txtMakroname.Text = "<Makroname>"
        cboMakroname.Text = "<Makroname>"
        ctlMakronummer.Value = -1
        txtMakrotext.Text = ""
        ctlMakroverwendet.Checked = False

    End Sub

    ''' <summary>
    ''' Without aktmakro (after löschen) there is nothing to read. The trimmed name and text are
    ''' written straight into the element.
    ''' </summary>
    Public Overrides Sub ReadProperties()
        If aktmakro Is Nothing Then Exit Sub
        aktmakro.Data = txtMakrotext.Text.Trim
        aktmakro.Text = txtMakroname.Text.Trim
        ' The number goes both into the element and into aktTerminalID, which the caller returns
        ' as the edited value.
        aktmakro.TerminalID = ctlMakronummer.Value
        aktTerminalID = ctlMakronummer.Value
        If ctlMakroverwendet.Checked Then
            aktmakro.used = 1
        Else
            aktmakro.used = 0
        End If

    End Sub

    Private Sub SetButtonstates()
        'Buttonzustand setzen je Editmode

        Select Case myEditmode

            ' OK is enabled only in idle, when a shown macro exists; add and edit offer only save
            ' and cancel.
            Case eEditmode.noeditvalue
                cmdMakroNeu.Enabled = True
                cmdMakroSpeichern.Enabled = False
                cmdMakroBearbeiten.Enabled = False
                cmdMakroLoeschen.Enabled = False
                cmdOK.Enabled = False
                cmdAbbruch.Enabled = True

                cboMakroname.Visible = True
                txtMakroname.Visible = False

                txtMakrotext.Enabled = False
                ctlMakronummer.Enabled = False

            Case eEditmode.idle
                cmdMakroNeu.Enabled = True
                cmdMakroSpeichern.Enabled = False
                cmdMakroBearbeiten.Enabled = True
                cmdMakroLoeschen.Enabled = True
                cmdOK.Enabled = True
                cmdAbbruch.Enabled = True

                cboMakroname.Visible = True
                txtMakroname.Visible = False

                txtMakrotext.Enabled = False
                ctlMakronummer.Enabled = False

                cboMakroname.Select()


            Case eEditmode.add
                cmdMakroNeu.Enabled = False
                cmdMakroSpeichern.Enabled = True
                cmdMakroBearbeiten.Enabled = False
                cmdMakroLoeschen.Enabled = False
                cmdOK.Enabled = False
                cmdAbbruch.Enabled = True

                cboMakroname.Visible = False
                txtMakroname.Visible = True

                txtMakrotext.Enabled = True
                ctlMakronummer.Enabled = True

                txtMakroname.Select()

            Case eEditmode.edit
                cmdMakroNeu.Enabled = False
                cmdMakroSpeichern.Enabled = True
                cmdMakroBearbeiten.Enabled = False
                cmdMakroLoeschen.Enabled = False
                cmdOK.Enabled = False
                cmdAbbruch.Enabled = True

                cboMakroname.Visible = False
                txtMakroname.Visible = True

                txtMakrotext.Enabled = True
                ctlMakronummer.Enabled = True

                txtMakrotext.Select()

        End Select

    End Sub

    Private Sub FillAuswahlCombo()
        ' bFillFlag makes cboMakroname_SelectedIndexChanged ignore the events raised while items
        ' are cleared and re-added.
        bFillFlag = True

        cboMakroname.Items.Clear()
        Dim element As clsTerminalElement
        For Each element In CType(Editvalue, clsTerminalElementList)
            cboMakroname.Items.Add(element.Text)
        Next

        bFillFlag = False
    End Sub

    Private Sub cboMakroname_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMakroname.SelectedIndexChanged
        If bFillFlag Then Exit Sub

        ' Looks the element up by its displayed name, so names act as keys in the list.
        aktmakro = CType(Editvalue, clsTerminalElementList).Item(cboMakroname.Text)
        myEditmode = eEditmode.idle
        ShowMakroproperties()
    End Sub

    Private Sub cmdMakroNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakroNeu.Click

        ' The mode is set first so SetButtonstates already swaps in the name text box before the
        ' new element is shown.
        myEditmode = eEditmode.add

        SetButtonstates()

        aktmakro = New clsTerminalElement
        aktmakro.Data = ""
        aktmakro.Text = "<Makroname>"
        ' Proposes a free number: nextTerminalID moves past the numbers in use. The new element only
        ' joins the list when it is saved.
        With CType(Editvalue, clsTerminalElementList)
            ' For example, with 5000 and 5001 taken and nextTerminalID at 5000, the loop stops at
            ' 5002, which is proposed and stays stored in nextTerminalID.
            Do While .Find(CStr(.nextTerminalID), clsTerminalElementList.eFindMode.TerminalID) IsNot Nothing
                .nextTerminalID += 1
            Loop
            aktmakro.TerminalID = .nextTerminalID
        End With

        ShowMakroproperties()
    End Sub


    Private Sub cmdMakroBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakroBearbeiten.Click
        myEditmode = eEditmode.edit
        SetButtonstates()
    End Sub


    Private Sub cmdMakroSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakroSpeichern.Click

        ' A changed name that already exists, ignoring case, asks whether to overwrite. No appends
        ' _1 to the typed name and stops. Yes switches aktmakro to the existing element in edit
        ' mode, so the fields below overwrite it instead of adding a new one.
        If txtMakroname.Text.ToLower <> aktmakro.Text.ToLower Then
            Dim neuername As String = txtMakroname.Text
            Dim intAntwort As MsgBoxResult
            If CType(Editvalue, clsTerminalElementList).Contains(neuername) Then
                intAntwort = Info.ask(neuername, "M_1014", MsgBoxStyle.YesNo)
                If intAntwort = MsgBoxResult.No Then
                    Info.ShowInfo("Element existiert bereits")
                    txtMakroname.Text = txtMakroname.Text & "_1"
                    Exit Sub
                Else
                    'überschreiben, dazu holen
                    aktmakro = CType(Editvalue, clsTerminalElementList)(txtMakroname.Text)
                    myEditmode = eEditmode.edit
                End If
            End If
        End If

        ' Only a changed number is checked. It must not be below clsQUAREZO.STARTUSERMAKROS and
        ' must not belong to an element whose name differs from the combo text. On either clash,
        ' the field is reset to nextTerminalID and saving stops so the user can retry.
        If aktmakro.TerminalID <> ctlMakronummer.Value Then
            If ctlMakronummer.Value < clsQUAREZO.STARTUSERMAKROS Then
                Info.ShowInfo("MakroNr muß >= 5000 sein")
                ctlMakronummer.Value = CType(Editvalue, clsTerminalElementList).nextTerminalID
                Exit Sub
            End If

            Dim element As clsTerminalElement
            For Each element In CType(Editvalue, clsTerminalElementList)
                If element.TerminalID = ctlMakronummer.Value Then
                    If element.Text <> cboMakroname.Text Then
                        Info.ShowInfo("MakroNr existiert bereits")
                        ctlMakronummer.Value = CType(Editvalue, clsTerminalElementList).nextTerminalID
                        Exit Sub
                    End If
                End If
            Next

        End If

        ' Fields are copied before the add, so the list receives the element with its final name
        ' and number, and the refilled combo shows that name.
        ReadProperties()

        If myEditmode = eEditmode.add Then
            CType(Editvalue, clsTerminalElementList).Add(aktmakro)
        End If
        FillAuswahlCombo()

        ' Returning to idle shows the saved macro and enables OK.
        myEditmode = eEditmode.idle
        ShowMakroproperties()

    End Sub


    Private Sub cmdMakroLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakroLoeschen.Click
        Dim intAntwort As MsgBoxResult

        ' Deletes by the name shown in the combo, only after the user confirms.
        intAntwort = Info.ask(cboMakroname.Text, "M_1019", MsgBoxStyle.YesNo)
        If intAntwort = MsgBoxResult.Yes Then
            CType(Editvalue, clsTerminalElementList).Remove(cboMakroname.Text)
            aktmakro = Nothing
            ' Clearing both makes ShowMakroproperties enter noeditvalue, so OK stays disabled
            ' until another macro is picked.
            aktTerminalID = -1

            FillAuswahlCombo()
            ShowMakroproperties()
        End If
    End Sub

    ''' <summary>
    ''' These four states are the cases SetButtonstates switches on.
    ''' </summary>
    Private Enum eEditmode
        add
        edit
        idle
        noeditvalue
    End Enum

End Class
