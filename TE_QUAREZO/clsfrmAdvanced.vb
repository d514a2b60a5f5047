' Provides a serial diagnostics form in which every method shares the one clsSerialCom held in
' mySerialCom. Loading fills the source combo with the device's hardware entry and its devices.
' Picking an entry shows its data source in the property grid and reopens the port through
' InitCom, which derives port, baud rate and handshake from that entry. Buttons send typed text,
' generated test strings, fixed command sequences or script files, and received data is appended
' to the receive box on the UI thread. Deactivating or closing the form closes the port, so the
' typed-text, test-request and file paths reopen it through InitCom when they find it closed.
Option Explicit On

Imports ZalleRex
Imports System.IO
Imports System.Runtime.InteropServices

Public Class clsfrmAdvanced

    ''' <summary>
    ''' WithEvents wires DataReceived to mySerialCom_DataReceived; the local serialCom variables in
    ''' other methods are only aliases of this same object.
    ''' </summary>
    Private WithEvents mySerialCom As New clsSerialCom
    ''' <summary>
    ''' True only while Load fills the combo, so SelectedIndexChanged skips the property grid and
    ''' InitCom for those programmatic changes.
    ''' </summary>
    Private bfillFlag As Boolean = False
    Private bOpenCom4Receive As Boolean = False
    ''' <summary>
    ''' Set only by cmdCancel and reset at the start of each file send; the repeat loop, the line
    ''' loop and the &lt;PAUSE&gt; wait all poll it.
    ''' </summary>
    Private bCancel As Boolean = False
    ''' <summary>
    ''' Created once per chosen script, next to it with a .log extension; &lt;LOG&gt; lines write
    ''' into it.
    ''' </summary>
    Private aktlog As clsLog

    ' CharToOem is ZalleRex.GlobalKonstsVars.CharToOem, the managed code page 850 form of user32 CharToOemA.

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Removing the Test tab for plain users and re-adding it only when absent lets this run on
    ''' every activation without duplicating the tab.
    ''' </summary>
    Public Sub ActivateForm()
        If aktUserlevel = eUserLevel.user Then
            ctlRegister.TabPages.Remove(Test)
        Else
            If Not ctlRegister.TabPages.Contains(Test) Then ctlRegister.TabPages.Add(Test)
        End If

    End Sub


#Region "Eigenschaften"

#End Region

    Private Sub clsfrmAdvanced_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ControlDevice As clsDevice
        bfillFlag = True
        SetControlsBeschriftung(Me, Nothing, "")
        EnableComButtons(False)

        Me.txtComReceive.Text = ""

        If Not aktGeraet Is Nothing Then
            With Me.cboQuellenauswahl
                .Items.Add(aktGeraet.Hardware)
                ' The filter is set to alle so the loop lists every device type, and the shared
                ' device list keeps this filter afterwards.
                aktGeraet.Devices.Filter = clsDevicelist.eDevicetype.alle
                For Each ControlDevice In aktGeraet.Devices
                    ' Each data source is linked back to its owning device before the device is
                    ' listed.
                    If Not ControlDevice.Datenquelle Is Nothing Then ControlDevice.Datenquelle.Parent = ControlDevice
                    .Items.Add(ControlDevice)
                Next

                ' Clearing the selection raises SelectedIndexChanged while bfillFlag is still
                ' True, so loading opens no port.
                .SelectedIndex = -1
            End With
        End If
        bfillFlag = False


    End Sub

    Private Sub cmdComSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComSend.Click
        Dim tmp As String
        Dim serialCom As clsSerialCom


        ' The button stays disabled for the whole send so a second click cannot start an
        ' overlapping one.
        cmdComSend.Enabled = False
        serialCom = mySerialCom

        If Not serialCom.Com.IsOpen Then
            If cboQuellenauswahl.SelectedItem Is Nothing Then
                ' Selecting index 0, the hardware entry, raises SelectedIndexChanged, which itself
                ' calls InitCom; the port is opened through that event, not here.
                cboQuellenauswahl.SelectedIndex = 0
            Else
                InitCom()

            End If
        End If

        If serialCom.Com.IsOpen Then


            tmp = Me.txtComSend.Text
            ' CharToOem writes the converted text into tmp, replacing the plain copy taken just
            ' before, and the result then goes through ConvertFromDecimalview.
            CharToOem(Me.txtComSend.Text, tmp)

            tmp = ConvertFromDecimalview(tmp)
            serialCom.Sendtext(tmp, "", 500)
        End If
        serialCom = Nothing
        cmdComSend.Enabled = True

    End Sub


    Private Sub cmdComOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdComOpen.Click
        InitCom()
        ' The receive box is cleared only after the port is reopened, so it starts empty for the
        ' new connection.
        txtComReceive.Text = ""
    End Sub


    Private Sub cmdComClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComClose.Click
        mySerialCom.Close()
    End Sub


    ''' <summary>
    ''' Always closes the port first, then sets it up from the selected entry's type. System and LCN
    ''' converter entries with ComPort from_Geraet search for the terminal and copy its port, baud
    ''' rate and handshake. Other ComPort values name the port directly and take baud rate and
    ''' handshake from the entry cast to clsDeviceSerial. All other entries keep the current port
    ''' name and update only baud rate and handshake.
    ''' </summary>
    Private Sub InitCom()
        Dim myDevice As clsDeviceSerial
        Dim serialCom As clsSerialCom

        serialCom = mySerialCom
        serialCom.Close()
        Try

            ' With no entry selected, GetType throws; the empty Catch swallows it and the port is
            ' opened with its previous settings.
            Select Case cboQuellenauswahl.SelectedItem.GetType.Name
                Case "clsDeviceSystem", "clsDeviceLCNKonverter"
                    'kennung für Geraet oder Kopie
                    Select Case KonfigLokal.ComPort

                        Case eComPorts.from_Geraet
                            Info.ProgressInit("Find ....", False)


                            If Not CType(aktGeraet, clsQUAREZO).FindTerminal("") Then
                                Info.ShowInfo("kein Terminal gefunden")
                                Info.ProgressEnd("")
                                ' Returning here leaves the port closed, because it was closed at
                                ' the start.
                                Exit Sub
                            Else

                                Info.ProgressEnd("")
                                With CType(aktGeraet, clsQUAREZO).SerialCom
                                    serialCom.Port = .Com.PortName
                                    serialCom.Com.BaudRate = .Com.BaudRate
                                    serialCom.Com.Handshake = .Com.Handshake

                                End With
                            End If

                        Case Else
                            ' The enum member's name is used as the port name.
                            serialCom.Port = KonfigLokal.ComPort.ToString
                            myDevice = CType(cboQuellenauswahl.SelectedItem, clsDeviceSerial)
                            serialCom.Com.BaudRate = CInt(myDevice.ComSettings.Baudrate)
                            serialCom.Com.Handshake = myDevice.ComSettings.Handshake
                    End Select


                Case Else
                    serialCom.Com.BaudRate = CInt(CType(cboQuellenauswahl.SelectedItem, clsDeviceSerial).ComSettings.Baudrate)
                    serialCom.Com.Handshake = CType(cboQuellenauswahl.SelectedItem, clsDeviceSerial).ComSettings.Handshake
            End Select

        Catch ex As Exception

        End Try

        Try
            Dim result As clsSerialCom.eComResult = clsSerialCom.eComResult.OK
            result = serialCom.Open("")
            ' Any result other than OK is shown by its enum name; exceptions thrown by Open go to
            ' ShowFehler instead.
            If result <> clsSerialCom.eComResult.OK Then
                Info.ShowInfo("Com-Error :" & result.ToString, clsInfo.eMsgBoxFontsizes.standard, True, clsSound.eSounds.Fehler)


            End If
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
        serialCom = Nothing

    End Sub


    Private Sub clsfrmAdvanced_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        mySerialCom.Close()
    End Sub


    Private Sub clsfrmAdvanced_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus

    End Sub

    ''' <summary>
    ''' Closing here frees the port whenever the form loses activation; the next send path reopens
    ''' it.
    ''' </summary>
    Private Sub clsfrmAdvanced_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        DisableComReceive()

        mySerialCom.Close()
    End Sub


    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        With mySerialCom
            .Sendtext(ChrW(&H3B) & ChrW(&H3) & ChrW(4) & ESC & "R", "", 500)
        End With
    End Sub


    Private Sub cboQuellenauswahl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQuellenauswahl.SelectedIndexChanged
        If bfillFlag Then Exit Sub
        ' Late-bound access to Datenquelle; every user selection also reopens the port with the
        ' new entry's settings.
        ctlQuelleneigenschaften.SelectedObject = cboQuellenauswahl.SelectedItem.Datenquelle

        InitCom()
    End Sub

    Private Sub cmdSendRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendRequest.Click
        Dim aktQuelle As clsQuelle
        ' The property grid holds the selected entry's data source; with nothing selected this is
        ' Nothing, and the Try silently ends the request.
        aktQuelle = CType(Me.ctlQuelleneigenschaften.SelectedObject, clsQuelle)

        Me.txtComReceive.Text = ""
        cmdSendRequest.Enabled = False

        Try

            ' Example: text "10" with delta 5 becomes "15", and with InputMax 12 the next check
            ' clamps it to "12". Non-numeric text makes CInt throw, so nothing is sent.
            Me.txtTestwert.Text = CStr(CInt(Me.txtTestwert.Text) + ctlTestwertDelta.Value)

            If CInt(Me.txtTestwert.Text) < aktQuelle.InputMin Then
                Me.txtTestwert.Text = CStr(aktQuelle.InputMin)
            End If
            If CInt(Me.txtTestwert.Text) > aktQuelle.InputMax Then
                Me.txtTestwert.Text = CStr(aktQuelle.InputMax)
            End If
            ' The clamped value is stored before GetTeststring so the generated string uses it.
            aktQuelle.Beispielwert = Me.txtTestwert.Text
            With mySerialCom
                If Not .Com.IsOpen Then InitCom()
                Me.txtComSend.Text = aktQuelle.GetTeststring()

                ' The test string is sent unchanged, without the CharToOem and
                ' ConvertFromDecimalview steps that cmdComSend applies.
                .Sendtext(Me.txtComSend.Text, "", 500)

            End With

        Catch ex As Exception

        End Try
        cmdSendRequest.Enabled = True

    End Sub

    ''' <summary>
    ''' Shows the receive label and starts a 5000 ms timer whose tick calls DisableComReceive, so
    ''' the label stays up for at most one interval.
    ''' </summary>
    Private Sub EnableComReceive()
        With tmrReceive
            .Interval = 5000
            bOpenCom4Receive = True
            lblReceive.Visible = True
            .Start()
        End With
    End Sub

    Private Sub DisableComReceive()
        With tmrReceive
            bOpenCom4Receive = False
            lblReceive.Visible = False
            .Stop()
        End With
    End Sub
    Private Sub cmdCleartxtComReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCleartxtComReceive.Click
        Me.txtComReceive.Text = ""
    End Sub

    Private Sub cmdFindTerminal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindTerminal.Click


        cmdFindTerminal.Enabled = False
        Info.ProgressInit("Terminal suchen", False)
        EnableComButtons(False)

        txtDALRETROVersion.Text = ""
        ' On success only port name and baud rate are copied into mySerialCom, not the handshake
        ' that InitCom also copies, and the three command buttons are enabled.
        If CType(aktGeraet, clsQUAREZO).FindTerminal("") Then
            Info.ShowInfo("Terminal gefunden bei " & CType(aktGeraet, clsQUAREZO).SerialCom.Com.PortName)
            With mySerialCom
                .Com.PortName = CType(aktGeraet, clsQUAREZO).SerialCom.Com.PortName
                .Com.BaudRate = CType(aktGeraet, clsQUAREZO).SerialCom.Com.BaudRate
            End With
            Me.txtDALRETROVersion.Text = CType(aktGeraet, clsQUAREZO).AktFirmwareVersion
            EnableComButtons(True)
        Else
            Info.ShowInfo("M_1081")
            EnableComButtons(False)
        End If
        Info.ProgressEnd("")
        cmdFindTerminal.Enabled = True

    End Sub

    Private Sub cmdTouchKalibrieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTouchKalibrieren.Click

        ' Sends two setup commands, asks the user, and sends EWP only on OK; R and Close follow on
        ' either answer.
        cmdTouchKalibrieren.Enabled = False
        Dim oldIndex As Integer
        With mySerialCom
            oldIndex = cboQuellenauswahl.SelectedIndex
            .Sendtext(ESC & "G#15,0;", "", 500)
            .Sendtext(ESC & "PC", "", 500)
            If Info.ask("", "M_1123", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                .Sendtext(ESC & "EWP", "", 500)
            End If

            .Sendtext(ESC & "R", "", 500)
            .Close()

        End With
        cmdTouchKalibrieren.Enabled = True
    End Sub

    Private Sub mySerialCom_DataReceived() Handles mySerialCom.DataReceived
        'Doppelte Datenübernahme besser vermeiden
        Me.Invoke(New EventHandler(AddressOf DelegateSetReceiveText))

    End Sub

    Private Sub DelegateSetReceiveText(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tmp As String
        ' ReadExisting drains everything buffered, so each call appends only the new characters,
        ' converted by ConvertToDecimalview.
        tmp = ConvertToDecimalview(mySerialCom.Com.ReadExisting, True)
        txtComReceive.Text = txtComReceive.Text & tmp
    End Sub

    ''' <summary>
    ''' Only these three command buttons are switched; cmdFindTerminal enables them after a terminal
    ''' is found.
    ''' </summary>
    Private Sub EnableComButtons(ByVal enabled As Boolean)
        Me.cmdReset.Enabled = enabled
        Me.cmdTouchKalibrieren.Enabled = enabled
        Me.cmdEEloeschen.Enabled = enabled
    End Sub

    Private Sub cmdEEloeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEEloeschen.Click
        cmdEEloeschen.Enabled = False

        With mySerialCom
            .Sendtext(ESC & "EE", "", 500)
            ' This blocks the UI thread for 3 seconds between the EE and EWC commands.
            System.Threading.Thread.Sleep(3000)
            .Sendtext(ESC & "EWC", "", 500)
        End With
        cmdEEloeschen.Enabled = True

    End Sub

    Private Sub ctlReceiveTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReceive.Tick
        DisableComReceive()
    End Sub

    Private Sub cmdSendfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendfile.Click
        cmdSendfile.Enabled = False
        bCancel = False
        Me.Cursor = Cursors.WaitCursor
        Dim dlg As OpenFileDialog = New OpenFileDialog
        With dlg
            .Filter = "(Textfiles)|*.txt"
            .Title = "Sendefile"
            .ShowDialog()
            ' A cancelled dialog leaves FileName empty, so nothing is sent. In repeat mode the
            ' whole file is resent until Cancel, and DoEvents between passes lets the Cancel click
            ' be handled.
            If dlg.FileName <> "" Then
                Dim logname As String
                logname = System.IO.Path.ChangeExtension(dlg.FileName, ".log")
                aktlog = New clsLog(logname, "Test")
                If ctlRepeatSendfile.Checked Then
                    Do Until bCancel
                        SendFile(dlg.FileName, CInt(ctlZeilenpause.Value))
                        Application.DoEvents()
                    Loop
                Else
                    SendFile(dlg.FileName, CInt(ctlZeilenpause.Value))
                End If
            End If

        End With
        Me.Cursor = Cursors.Default
        Me.cmdSendfile.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads the script line by line. Lines starting with &lt;PAUSE&gt;, &lt;REM&gt; or &lt;LOG&gt;
    ''' (any case) are handled as directives and blanked, so later checks skip them. Every other
    ''' non-empty line is converted and sent, followed by a Pause ms sleep.
    ''' </summary>
    Private Sub SendFile(ByVal Filename As String, ByVal Pause As Integer)
        Dim line As String = ""
        Dim srP As StreamReader = New StreamReader(Filename)

        If Not mySerialCom.Com.IsOpen Then
            Call InitCom()
        End If

        Do Until srP.EndOfStream() Or bCancel
            line = srP.ReadLine
            Try
                ' verarbeitung der Optionen:
                ' <PAUSE>
                If line.IndexOf("<PAUSE>", StringComparison.OrdinalIgnoreCase) = 0 Then
                    txtComSend.Text = line
                    ' Drops the 7-character tag, so "<PAUSE>250" waits 250 ms while still pumping
                    ' events for Cancel. A non-numeric remainder makes CInt throw, and no wait
                    ' happens.
                    line = line.Substring(7)
                    Try
                        Dim zielzeit As DateTime = Now.AddMilliseconds(CInt(line))
                        Do Until Now >= zielzeit Or bCancel
                            Application.DoEvents()
                        Loop
                    Catch ex As Exception

                    End Try
                    line = ""
                End If
                ' <REM>
                If line.IndexOf("<REM>", StringComparison.OrdinalIgnoreCase) = 0 Then

                    txtComSend.Text = line.Substring(5)
                    Application.DoEvents()
                    line = ""
                End If
                ' <LOG>
                If line.IndexOf("<LOG>", StringComparison.OrdinalIgnoreCase) = 0 Then
                    If Not aktlog Is Nothing Then
                        ' The receive box content is logged as one entry and then cleared, so each
                        ' <LOG> records only what arrived since the previous one.
                        aktlog.log(txtComReceive.Text, clsLog.eLogEintragsTyp.Info, Nothing)
                    End If
                    txtComReceive.Text = ""
                    Application.DoEvents()
                    line = ""
                End If

                If line <> "" Then
                    txtComSend.Text = ConvertFromDecimalview(line)
                    Application.DoEvents()
                    mySerialCom.Sendtext(txtComSend.Text, "", 500)
                    ' Sleep blocks the UI thread, so a Cancel click is seen only after it ends.
                    System.Threading.Thread.Sleep(Pause)
                End If
            Catch ex As Exception
                ' An error on one line is shown and the loop moves on to the next line.
                Info.ShowFehler(ex)
            End Try
        Loop

        srP.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The flag ends the current line loop, any pending <PAUSE> wait and the repeat loop at
        ' their next check.
        bCancel = True
        cmdSendfile.Enabled = True
    End Sub
End Class
