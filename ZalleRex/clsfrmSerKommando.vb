' A dialog for choosing, and in editing mode creating, deleting, capturing and testing, a serial
' or IRTrans command stored on disk. Commands live in a folder tree below
' KonfigLokal.DatenBasisPfad: a subfolder per command type, a folder per manufacturer, and a list
' file per device type. Selecting a manufacturer lists that folder's type files, and selecting a
' type loads the file into aktKommandoliste, whose objects fill the command combo. The handlers
' share aktKommandoliste, aktKommando, Filepfad and DataChanged. CheckDataSaved runs before a
' selection or file changes, so an unsaved code edit can still go into the command it belongs to.
' Kommandotyp and Auswahlonly must be set before Edit, which reads them once to lay out the form.
Imports System.Xml.Serialization
Imports System.IO
Imports System.ComponentModel

Public Class clsfrmSerKommando

    ''' <summary>
    ''' Picks the storage subfolder, the file extension, the class created for a new command and
    ''' whether the IR capture button is shown.
    ''' </summary>
    Public Enum eKommandotyp
        seriell
        IRTrans
    End Enum

    ''' <summary>
    ''' Declared WithEvents so that mySerial_DataReceived receives its DataReceived event, which
    ''' ends the capture wait loop early.
    ''' </summary>
    Private WithEvents mySerial As New clsSerialCom
    ''' <summary>
    ''' The working copy the dialog edits and that Edit hands back on OK.
    ''' </summary>
    Protected Friend Editvalue As Object
    ''' <summary>
    ''' Only the Cancel button sets this. A form closed any other way leaves it False, and Edit then
    ''' treats the close as acceptance.
    ''' </summary>
    Private cancel As Boolean = False
    ''' <summary>
    ''' Set True while a Fill method repopulates a combo.
    ''' </summary>
    Private bFillflag As Boolean = True

    ''' <summary>
    ''' The list read from the selected type file. Its items are the command objects shown in
    ''' cboKommando.
    ''' </summary>
    Private aktKommandoliste As ZalleRex.clsTEBaseObjektliste
    ''' <summary>
    ''' The command currently selected or just added. It is the same object that sits in
    ''' aktKommandoliste, not a copy.
    ''' </summary>
    Private aktKommando As Object
    ''' <summary>
    ''' Cleared before the capture wait and set by mySerial_DataReceived, which ends that wait.
    ''' </summary>
    Private gotData As Boolean = False

    ''' <summary>
    ''' Full path of the file last loaded by LoadKommandoliste. SaveData writes the list back here.
    ''' </summary>
    Private Filepfad As String = ""
    ''' <summary>
    ''' Set by every text change in txtBefehlscode, including changes made by code. It is cleared
    ''' after a save, after the save prompt, and wherever the code sets the text itself.
    ''' </summary>
    Private DataChanged As Boolean = False
    Private myKommandoTyp As eKommandotyp = eKommandotyp.seriell

    ''' <summary>
    ''' True shows only the selection controls on a 200-pixel-high form. False adds the capture
    ''' panel and the add and delete buttons at 450 pixels.
    ''' </summary>
    Public Auswahlonly As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Shows the form modally and returns the result. On OK the ByRef OrigValue is also replaced by
    ''' Editvalue. On cancel the original object comes back unchanged, and a Nothing input stays
    ''' Nothing.
    ''' </summary>
    Public Function Edit(ByRef OrigValue As Object) As Object

        SetControlsBeschriftung(Me, Nothing, "")
        ' The enum name is appended to the title, so a title "X" becomes "X (seriell)".
        Me.Text = Me.Text & " (" & myKommandoTyp.ToString & ")"
        EnabledControls()

        If OrigValue IsNot Nothing Then

            ' The form works on a clone, so a cancelled dialog leaves the caller's object
            ' untouched. Clone is called late-bound on whatever object is passed in.
            Editvalue = OrigValue.Clone()
        Else

            Select Case Kommandotyp
                Case eKommandotyp.IRTrans
                    Editvalue = New clsIRTransKommando
                Case eKommandotyp.seriell
                    Editvalue = New clsDALRETROSerKommando
                Case Else
                    MsgBox("Komandotyp nicht implementiert in clsfrmSerKommando.Edit")
            End Select

        End If


        ' This fills the fields before ShowDialog. The Load handler runs inside ShowDialog, after
        ' this call.
        ShowProperties()

        ShowDialog()

        ' Outside selection-only mode, OK does not copy the fields back. Editvalue then returns
        ' exactly as it was cloned or created.
        If cancel Then
            Editvalue = Nothing
        Else
            OrigValue = Editvalue
        End If

        Return OrigValue

    End Function

    Private Sub EnabledControls()

        If Auswahlonly Then
            freinlernen.Visible = False
            Me.MinimumSize = New Size(590, 200)
            Me.Height = 200
            cmdAddHersteller.Visible = False
            cmdDeleteHersteller.Visible = False
            cmdAddTyp.Visible = False
            cmdDeleteTyp.Visible = False
            cmdAddKommando.Visible = False
            cmdDeleteKommando.Visible = False
        Else
            freinlernen.Visible = True
            Me.MinimumSize = New Size(590, 450)
            Me.Height = 450
            cmdAddHersteller.Visible = True
            cmdDeleteHersteller.Visible = True
            cmdAddTyp.Visible = True
            cmdDeleteTyp.Visible = True
            cmdAddKommando.Visible = True
            cmdDeleteKommando.Visible = True
        End If

        ' Only IRTrans commands can be captured, so only that type shows the capture button.
        Select Case Kommandotyp
            Case eKommandotyp.IRTrans
                cmdIREinlesen.Visible = True
            Case eKommandotyp.seriell
                cmdIREinlesen.Visible = False
        End Select

    End Sub

    Public Property Kommandotyp() As eKommandotyp
        Set(ByVal value As eKommandotyp)
            myKommandoTyp = value
        End Set
        Get
            Return myKommandoTyp
        End Get
    End Property

    ''' <summary>
    ''' Names the subfolder below DatenBasisPfad that holds the manufacturer folders for the current
    ''' command type.
    ''' </summary>
    Public ReadOnly Property ListenSubDir() As String
        Get
            Select Case myKommandoTyp
                Case eKommandotyp.IRTrans
                    Return "IR"
                Case eKommandotyp.seriell
                    Return "SerCommand"
                Case Else
                    MsgBox("Komandotyp nicht implementiert in clsfrmSerKommando.Kommandofilepfad")
                    Return ""
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The extension of the type files. FillTypcombo filters on it and strips it, and the load, add
    ''' and delete paths all append it.
    ''' </summary>
    Public ReadOnly Property Fileendung() As String
        Get
            Select Case myKommandoTyp
                Case eKommandotyp.IRTrans
                    Return ".fb"
                Case eKommandotyp.seriell
                    Return ".xml"
                Case Else
                    MsgBox("Komandotyp nicht implementiert in clsfrmSerKommando.Kommandofilepfad")
                    Return ".xml"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Captures an IR code from the hardware into txtBefehlscode. OK, Cancel and this button are
    ''' disabled while it runs, because the DoEvents loop below would otherwise let them be clicked
    ''' during the wait.
    ''' </summary>
    Private Sub cmdIREinlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIREinlesen.Click

        cmdIREinlesen.Enabled = False
        cmdOK.Enabled = False
        cmdCancel.Enabled = False

        Dim myMin As Integer
        Dim result As ZalleRex.clsSerialCom.eComResult
        Dim strIR As String = ""
        Dim strText As String = ""
        Dim Prüfsumme As Integer
        Dim strLen As Integer
        Dim i As Integer
        Dim ex As IO.IOException

        Try

            mySerial.Open("")

            strText = Chr(&H6) + Chr(&H32) + Chr(&H12) + Chr(&H20) + Chr(&H0) + Chr(&H0) 'empfange ir-befehl, 18ms gap, Fortschritt anzeigen


            result = mySerial.Sendtext(strText, "O", 1000)
            ' If the start request does not get an OK result, message M_1114 is shown and no wait
            ' takes place.
            If result <> clsSerialCom.eComResult.OK Then
                Info.ShowInfo("M_1114")
            Else

                ' The bar counts down from 2*myMin = 10, one step per 500 ms tick, so it empties
                ' after 5 seconds, which ends the wait.
                myMin = 5
                With ctlFortschritt
                    .Maximum = 2 * myMin
                    .Value = 2 * myMin
                    .Visible = True
                End With

                With ctlTimer
                    .Interval = 500
                    .Start()
                End With


                ' Cleared right before the loop so that an earlier DataReceived cannot end this
                ' wait at once.
                gotData = False
                ' mySerial_DataReceived or the emptied bar ends this loop. DoEvents keeps ctlTimer
                ' ticking and the form painting while it waits.
                While Not gotData AndAlso ctlFortschritt.Value > 0
                    Application.DoEvents()
                End While

                'erste Sekunden...
                ctlFortschritt.Value = 0

                ' The read runs whether the loop ended on data or on the emptied bar. If nothing
                ' came, strIR stays empty and is reported below.
                mySerial.ReceiveText(strIR, "", 1000)
                strLen = strIR.Length
                ctlTimer.Stop()
                ctlFortschritt.Visible = False


                'Prüfsumme berechnen
                Prüfsumme = 0
                ' The checksum string is four fixed characters followed by the received text from
                ' its seventh character on, since Mid is 1-based and drops the first six. The
                ' fixed part adds 6+0+255+255 = 516. If the rest adds 100, the sum is 616, and 616
                ' Mod 256 gives 104.
                strText = Chr(&H6) & Chr(&H0) & Chr(&HFF) & Chr(&HFF) & Mid(strIR, 7)
                Prüfsumme = 0
                For i = 0 To strText.Length - 1
                    Prüfsumme += Asc(strText.Substring(i, 1)) '= Ascii von "Text"...
                Next

                Prüfsumme = Prüfsumme Mod 256


                ' strLen is the raw received length, not the length of strText. It goes into one
                ' leading character, so anything longer than &HFF (255) is refused with a message
                ' in the text box.
                If strLen = 0 Then
                    Info.ShowInfo("M_1114")
                ElseIf strLen > &HFF Then
                    txtBefehlscode.Text = "Error:IR-string too long"
                Else
                    strText = Chr(strLen) & Chr(Prüfsumme) & strText
                    ' The stored code is length character, checksum character, then strText.
                    ' cmdTestIRBefehl turns this display form back into raw text with
                    ' ConvertFromDecimalview before sending.
                    txtBefehlscode.Text = ConvertToDecimalview(strText, False)
                End If
            End If

            mySerial.Close()
        Catch ex
            Info.ShowInfo("M_1114")
        End Try
        cmdOK.Enabled = True
        cmdCancel.Enabled = True
        cmdIREinlesen.Enabled = True

    End Sub

    ''' <summary>
    ''' Sends the code shown in txtBefehlscode to the device. Only IRTrans waits for a reply: "E"
    ''' shows M_1115, "O" is success, and anything else, including no reply, shows M_1114. Serial
    ''' commands are sent without reading a reply.
    ''' </summary>
    Private Sub cmdTestIRBefehl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestIRBefehl.Click

        cmdTestIRBefehl.Enabled = False
        Dim strIR As String
        Dim ex As IO.IOException

        Try

            mySerial.Open("")
            strIR = ConvertFromDecimalview(txtBefehlscode.Text)
            mySerial.SendByte(strIR, "", 500)
            Select Case myKommandoTyp
                Case eKommandotyp.IRTrans
                    Dim retVal As String = ""
                    mySerial.ReceiveText(retVal, "", 1000)
                    Select Case retVal
                        Case "E"
                            Info.ShowInfo("M_1115")
                        Case "O"
                            'OK
                        Case Else
                            Info.ShowInfo("M_1114")
                    End Select
            End Select

            mySerial.Close()
        Catch ex
            Info.ShowInfo("M_1114")
        End Try

        cmdTestIRBefehl.Enabled = True

    End Sub

    Private Sub cmdPCComSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPCComSettings.Click

        Dim Tmp As String

        ' The last used port is offered as the default.
        Tmp = InputBox("ComPort ? (1...16)", "ComPort", KonfigLokal.lastUsedCom)

        If Not IsNumeric(Tmp) Then Exit Sub
        ' Port name is "Com" plus the entered number, e.g. 3 gives "Com3". An entry that is no
        ' number, an empty one or a cancelled InputBox leaves the port unchanged.
        mySerial.Port = "Com" & CInt(Tmp)
        ' Stored so that the Load handler opens this port next time.
        KonfigLokal.lastUsedCom = CInt(Tmp)


    End Sub

    ''' <summary>
    ''' Editvalue must not be Nothing here, because the With block reads its members directly.
    ''' </summary>
    Public Sub ShowProperties()
        ' Both command types are read and written through clsDALRETROSerKommando in this form.
        With CType(Editvalue, clsDALRETROSerKommando)
            txtBefehlscode.Text = .Kommandosequenz
            cboHersteller.Text = .Hersteller
            cboTyp.Text = .Typ
            cboKommando.Text = .Bezeichnung
        End With
    End Sub

    ''' <summary>
    ''' Copies the four fields back into Editvalue. Only OK in selection-only mode calls it.
    ''' </summary>
    Public Sub ReadProperties()
        If Editvalue IsNot Nothing Then
            With CType(Editvalue, clsDALRETROSerKommando)
                .Kommandosequenz = txtBefehlscode.Text
                .Hersteller = cboHersteller.Text
                .Typ = cboTyp.Text
                .Bezeichnung = cboKommando.Text
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets up the port from KonfigLokal, then fills the manufacturer list.
    ''' </summary>
    Private Sub clsfrmIRBefehle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With mySerial.Com
            .BaudRate = 38400
            .Handshake = IO.Ports.Handshake.None
            .StopBits = IO.Ports.StopBits.One
        End With

        mySerial.Port = "Com" & KonfigLokal.lastUsedCom
        ctlFortschritt.Visible = False


        FillHerstellerCombo()
        ' ShowProperties set txtBefehlscode before Load ran, and that set DataChanged. Clearing it
        ' here keeps the starting value from counting as an unsaved edit.
        DataChanged = False

    End Sub

    ''' <summary>
    ''' Lists each subfolder of the type's storage folder as a manufacturer. The folder is created
    ''' first, so the first run finds an empty list instead of a missing directory. Afterwards every
    ''' dependent button is disabled until the cascade of manufacturer, type and command is chosen
    ''' again.
    ''' </summary>
    Private Sub FillHerstellerCombo()
        Dim di As IO.DirectoryInfo
        Dim datName As String = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir)

        If Not IO.Directory.Exists(datName) Then
            IO.Directory.CreateDirectory(datName)
        End If
        di = New IO.DirectoryInfo(datName)

        Cursor = Cursors.WaitCursor

        cboHersteller.Items.Clear()
        cboTyp.SelectedIndex = -1
        cboKommando.SelectedIndex = -1

        bFillflag = True

        For Each dirName As IO.DirectoryInfo In di.GetDirectories
            cboHersteller.Items.Add(dirName.Name)
        Next
        If cboHersteller.Items.Count = 0 Then
            cmdDeleteHersteller.Enabled = False
        End If

        bFillflag = False

        cmdDeleteHersteller.Enabled = False
        cmdAddTyp.Enabled = False
        cmdDeleteTyp.Enabled = False
        cmdAddKommando.Enabled = False
        cmdDeleteKommando.Enabled = False
        cmdOK.Enabled = False
        cmdIREinlesen.Enabled = False

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists the files with the current extension in the selected manufacturer's folder, shown
    ''' without extension, so "TV1.xml" appears as "TV1".
    ''' </summary>
    Private Sub FillTypcombo()

        Dim di As IO.DirectoryInfo
        Dim datName As String = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text

        If Not IO.Directory.Exists(datName) Then
            IO.Directory.CreateDirectory(datName)
        End If
        di = New IO.DirectoryInfo(datName)

        Cursor = Cursors.WaitCursor

        bFillflag = True

        cboTyp.Items.Clear()
        cboKommando.SelectedIndex = -1

        For Each selFile As IO.FileInfo In di.GetFiles("*" & Fileendung)
            cboTyp.Items.Add(IO.Path.GetFileNameWithoutExtension(selFile.Name))
        Next
        If cboTyp.Items.Count = 0 Then
            cmdDeleteTyp.Enabled = False
        End If

        cmdAddKommando.Enabled = False
        cmdDeleteKommando.Enabled = False
        cmdOK.Enabled = False
        bFillflag = False
        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Loads the list for one manufacturer and type into aktKommandoliste and records its path in
    ''' Filepfad for SaveData. A missing file is created as an empty list, so later saves go to an
    ''' existing file.
    ''' </summary>
    Private Sub LoadKommandoliste(ByVal Hersteller As String, ByVal Typ As String)

        Cursor = Cursors.WaitCursor

        Dim fileName, datName As String

        datName = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & Hersteller
        fileName = datName & "\" & Typ & Fileendung

        If Not IO.Directory.Exists(datName) Then
            IO.Directory.CreateDirectory(datName)
        End If

        If Not IO.File.Exists(fileName) Then 'alle putzen
            aktKommandoliste = New clsTEBaseObjektliste
            SaveObjecttoFile(aktKommandoliste, fileName, "Projekt", ".xml", "")
        Else
            aktKommandoliste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), fileName), clsTEBaseObjektliste)
        End If
        Filepfad = fileName

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The combo holds the command objects themselves, not copies, so a selected item can be cast
    ''' and edited directly. Selecting index 0 fires cboKommando_SelectedIndexChanged, which shows
    ''' the first command's code.
    ''' </summary>
    Private Sub FillKommandocombo()

        cboKommando.Items.Clear()

        bFillflag = True
        For Each item As Object In aktKommandoliste
            cboKommando.Items.Add(item)
        Next
        If cboKommando.Items.Count = 0 Then
            cmdDeleteKommando.Enabled = False
        End If
        If aktKommandoliste.Count > 0 Then
            cboKommando.SelectedIndex = 0
        End If
        bFillflag = False
    End Sub

    ''' <summary>
    ''' Selection-only mode copies the fields into Editvalue. Editing mode only offers to save a
    ''' pending code edit to the file.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        cancel = False
        If Auswahlonly Then
            ReadProperties()
        Else
            'Änderungen speichern?
            CheckDataSaved()
        End If
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        cancel = True
        Close()
    End Sub

    Private Sub ctlTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlTimer.Tick
        With ctlFortschritt
            ' Stops at 0, which is the value the capture loop waits for.
            If .Value > 0 Then .Value -= 1
        End With
    End Sub

    Private Sub mySerial_DataReceived() Handles mySerial.DataReceived
        gotData = True
    End Sub

    Private Sub cmdDeleteHersteller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteHersteller.Click

        Dim dirName As String

        If Info.ask(cboHersteller.Text, "M_1019", MsgBoxStyle.YesNo) = vbYes Then
            ' Offers to save any pending code edit before the folder is moved to the recycle bin.
            CheckDataSaved()
            dirName = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text
            DeleteToRecycleBin(dirName, False)
            FillHerstellerCombo()
        End If

    End Sub

    ''' <summary>
    ''' txtBez starts as the label text in parentheses. Whatever it holds once Info.ask returns OK
    ''' becomes the new folder name.
    ''' </summary>
    Private Sub cmdAddHersteller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddHersteller.Click
        Dim txtBez As String = "(" & lblHersteller.Text & ")"
        Dim dirName As String
        If Info.ask(lblHersteller.Text, txtBez) = vbOK Then
            dirName = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & txtBez
            If Not IO.Directory.Exists(dirName) Then
                IO.Directory.CreateDirectory(dirName)
            End If
            FillHerstellerCombo()
            cboHersteller.Text = txtBez
        End If
    End Sub

    ''' <summary>
    ''' Creates an empty list file under the entered name only if none exists, so an existing type
    ''' keeps its commands. CheckDataSaved runs first, while Filepfad still points to the old file.
    ''' </summary>
    Private Sub cmdAddTyp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTyp.Click
        Dim txtBez As String = "(" & lblTyp.Text & ")"
        Dim pfad, typName As String

        If Info.ask(lblTyp.Text, txtBez) = vbOK Then

            pfad = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text
            typName = IO.Path.Combine(pfad, txtBez & Fileendung)
            If Not IO.File.Exists(typName) Then
                'anlegen
                CheckDataSaved()
                aktKommandoliste = New clsTEBaseObjektliste
                SaveObjecttoFile(aktKommandoliste, typName, "Projekt", ".xml", "")
            End If
            FillTypcombo()
            cboTyp.Text = txtBez

        End If

    End Sub

    Private Sub cmdDeleteTyp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteTyp.Click
        Dim pfad, datName As String

        If Info.ask(cboTyp.Text, "M_1019", MsgBoxStyle.YesNo) = vbYes Then
            CheckDataSaved()
            pfad = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text
            datName = IO.Path.Combine(pfad, cboTyp.Text & Fileendung)
            If IO.File.Exists(datName) Then
                DeleteToRecycleBin(datName, False)
            End If
            FillTypcombo()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected object from the list and rewrites the file at the path built from the
    ''' combos, not at Filepfad. Unlike most other handlers, no save prompt runs first.
    ''' </summary>
    Private Sub cmdDeleteKommando_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteKommando.Click
        Dim pfad, datName As String

        If Info.ask(cboKommando.Text, "M_1019", MsgBoxStyle.YesNo) = vbYes Then

            pfad = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text
            datName = IO.Path.Combine(pfad, cboTyp.Text & Fileendung)

            aktKommandoliste.Remove(cboKommando.SelectedItem)

            SaveObjecttoFile(aktKommandoliste, datName, "Projekt", ".xml", "")

            'Combo neu füllen
            FillKommandocombo()

        End If
    End Sub


    ''' <summary>
    ''' Adds a command under the entered name, or updates one that already exists. When
    ''' ueberschreiben is True, a new object is created and appended. When it is False, a command
    ''' with the same Bezeichnung was found and is updated in place. For example, entering an
    ''' existing "(Power)" gives that object the current code and leaves the list count unchanged.
    ''' </summary>
    Private Sub cmdAddKommando_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKommando.Click

        Dim txtBez As String = "(" & lblKommando.Text & ")"
        Dim pfad, typName As String
        Dim ueberschreiben As Boolean = True

        cmdAddKommando.Enabled = False

        pfad = IO.Path.Combine(KonfigLokal.DatenBasisPfad, ListenSubDir) & "\" & cboHersteller.Text
        typName = IO.Path.Combine(pfad, cboTyp.Text & Fileendung)

        If Info.ask(lblKommando.Text, txtBez) = vbOK Then

            ' The list is Nothing only when no type has been loaded yet. It is then read from
            ' typName, or started empty if nothing could be read.
            If aktKommandoliste Is Nothing Then
                aktKommandoliste = CType(LoadObjectfromFile(GetType(clsTEBaseObjektliste), typName), clsTEBaseObjektliste)
                If aktKommandoliste Is Nothing Then
                    aktKommandoliste = New clsTEBaseObjektliste
                End If
            End If

            'wenn schon drin, überschreiben
            For Each b As Object In aktKommandoliste
                If b.Bezeichnung = txtBez Then
                    aktKommando = b
                    ueberschreiben = False
                    Exit For
                End If
            Next

            If ueberschreiben Then
                Select Case myKommandoTyp
                    Case eKommandotyp.IRTrans
                        aktKommando = New clsIRTransKommando
                    Case Else
                        aktKommando = New clsDALRETROSerKommando
                End Select
            End If
            With CType(aktKommando, clsDALRETROSerKommando)
                .Bezeichnung = txtBez
                .Hersteller = cboHersteller.Text
                .Typ = cboTyp.Text
                .Kommandosequenz = txtBefehlscode.Text
            End With

            If ueberschreiben Then
                aktKommandoliste.Add(aktKommando)
            End If

            SaveObjecttoFile(aktKommandoliste, typName, "Projekt", ".xml", "")

            'Combo neu füllen
            FillKommandocombo()

            cboKommando.Text = txtBez
        End If

        txtBefehlscode.Focus()

        ' After adding, Enter saves the code instead of adding again.
        Me.AcceptButton = cmdSaveKommando
        cmdAddKommando.Enabled = True

    End Sub

    ''' <summary>
    ''' A new type means a new list. The save prompt must run before LoadKommandoliste replaces
    ''' aktKommandoliste and Filepfad.
    ''' </summary>
    Private Sub cboTyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTyp.SelectedIndexChanged
        CheckDataSaved()
        LoadKommandoliste(cboHersteller.Text, cboTyp.Text)
        FillKommandocombo()
        cmdDeleteTyp.Enabled = True
        cboKommando.Enabled = True
        cmdAddKommando.Enabled = True
        cmdIREinlesen.Enabled = False
    End Sub
    ''' <summary>
    ''' A manufacturer change empties the type list and disables everything below it until a type is
    ''' chosen.
    ''' </summary>
    Private Sub cboHersteller_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHersteller.SelectedIndexChanged
        FillTypcombo()
        cboTyp.Enabled = True
        cboKommando.Enabled = False
        cmdAddTyp.Enabled = True
        cmdDeleteHersteller.Enabled = True
        cmdDeleteTyp.Enabled = False
        cmdAddKommando.Enabled = False
        cmdDeleteKommando.Enabled = False
        cmdOK.Enabled = False
        cmdIREinlesen.Enabled = False
    End Sub

    Private Sub cboKommando_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKommando.SelectedIndexChanged
        'changes saven? 
        CheckDataSaved()
        aktKommando = cboKommando.SelectedItem
        If aktKommando Is Nothing Then
            txtBefehlscode.Text = ""
        Else
            txtBefehlscode.Text = CType(aktKommando, clsDALRETROSerKommando).Kommandosequenz
        End If
        ' Setting the text above fired TextChanged. This undoes that, so the loaded code does not
        ' count as an edit.
        DataChanged = False

        cmdDeleteKommando.Enabled = True
        Me.AcceptButton = cmdOK
        cmdIREinlesen.Enabled = True
        cmdOK.Enabled = True
    End Sub
    Private Sub cmdSaveKommando_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveKommando.Click
        If aktKommando IsNot Nothing Then SaveData()
        ' After a save, Enter adds a command instead of saving again.
        Me.AcceptButton = cmdAddKommando
    End Sub

    Private Sub txtBefehlscode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBefehlscode.TextChanged
        DataChanged = True
    End Sub

    ''' <summary>
    ''' aktKommando must not be Nothing. It is the same object held in aktKommandoliste, so saving
    ''' the list to the file it was loaded from writes the new code.
    ''' </summary>
    Private Sub SaveData()

        With CType(aktKommando, clsDALRETROSerKommando)
            .Kommandosequenz = txtBefehlscode.Text
        End With

        SaveObjecttoFile(aktKommandoliste, Filepfad, "Projekt", ".xml", "")

        DataChanged = False

    End Sub

    ''' <summary>
    ''' Asks, using the command's name, whether to save a pending edit. DataChanged is cleared
    ''' either way, so after "No" the edited text stays in the box but no later prompt appears for
    ''' it.
    ''' </summary>
    Private Sub CheckDataSaved()

        If DataChanged AndAlso aktKommando IsNot Nothing Then 'changes saven? 
            If Info.ask(aktKommando.Bezeichnung, "M_1126", MsgBoxStyle.YesNo) = vbYes Then
                SaveData()
            End If
        End If
        DataChanged = False
    End Sub

End Class
