' Turns terminal element lists (macros, bitmaps, snippets, strings and fonts) into files below an
' output folder, loads saved pages, and sends an output folder to the terminal over the serial
' line. CollectFiles picks the target folder and the writer for each list type; the create options
' choose between one file per element and a bundle made of a data file plus a binary index of ID,
' offset and length. The transfer runs TransmitSeriell, then SaveDir2CF for each folder, then
' SaveFile2CF for each file, then SaveBlock2CF for each 512-byte block. All of them share
' SerialCom, myLog and Projektausgabepfad, and the terminal must be found by FindTerminal before
' any file is sent.
Imports ZalleRex
Imports ZalleRex.clsBootConfig
Imports ZalleRex.GlobalKonstsVars
Imports System.Xml.Serialization
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports ZalleRex.BE_Attribute

Partial Public Class clsQUAREZO
    Inherits ZalleRex.clsDALRETROGeraet

#Region "Serial-Verarbeitung"
    '###################################################################################################################################################################################################################
    '############################    SerialVerarbeitung    ###############################
    '###################################################################################################################################################################################################################

    'globale Variablen des Protokoll
#End Region 'SerialVerarbeitung

    ''' <summary>
    ''' erzeugt aus den Inhalten einer Elementliste Dateien 
    ''' </summary>
    ''' <param name="Elementliste"></param>
    ''' <param name="Projektpfad"></param>
    ''' <remarks></remarks>
    Public Sub CollectFiles(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Projektpfad As String, ByVal AusgabePfad As String, ByVal aktlog As ZalleRex.clsLog)
        ' This first Select only builds the target folder: "\Macro\", "\String\" or "\Font\" is
        ' appended, bitmaps and snippets keep the given folder, and any other type gets its enum
        ' name, so "Out" becomes "Out\String\" for strings.
        Select Case Elementliste.EntryType
            Case eTerminalElementListType.MMACROS
                AusgabePfad &= "\Macro\"
            Case eTerminalElementListType.BITMAPS, eTerminalElementListType.Snippet
                AusgabePfad = AusgabePfad
            Case eTerminalElementListType.Strings
                AusgabePfad &= "\String\"
            Case eTerminalElementListType.FONTS
                AusgabePfad &= "\Font\"
            Case Else
                AusgabePfad &= "\" & Elementliste.EntryType.ToString & "\"
        End Select

        Dim Vorzusetzen As String
        Dim Dateiname As String
        Dim Zieldir As String
        Dim Elem As clsTerminalElement
        Dim myEntry As ZalleRex.Divers.SubDirEintrag


        ' UseIndexdFiles chooses the bundle writer over the per-element writer. CType needs
        ' myCreateOptions to be a clsCreateOptions and throws an InvalidCastException otherwise.
        Select Case Elementliste.EntryType
            Case eTerminalElementListType.MMACROS
                If CType(myCreateOptions, clsCreateOptions).UseIndexdFiles Then
                    SaveMakrosAsOneFile(Elementliste, AusgabePfad)
                Else
                    SaveMakrosAsSingleFiles(Elementliste, AusgabePfad)
                End If

            Case eTerminalElementListType.BITMAPS, eTerminalElementListType.Snippet
                If CType(myCreateOptions, clsCreateOptions).UseIndexdFiles Then
                    SaveBitmapsAsOneFile(Elementliste, AusgabePfad)
                Else
                    SaveBitmapsAssingleFiles(Elementliste, AusgabePfad)
                End If

            Case eTerminalElementListType.Strings
                If CType(myCreateOptions, clsCreateOptions).UseIndexdFiles Then
                    SaveStringsAsOneFile(Elementliste, AusgabePfad)
                Else
                    SaveStringsAsSingleFiles(Elementliste, AusgabePfad)
                End If

            Case eTerminalElementListType.FONTS
                ' Font files are not built from element content: each is copied from a file named
                ' after the element's Text in the FONT folder of SubDirs.
                myEntry = SubDirs.Item(eObjektListTyp.FONT)
                Zieldir = myEntry.SubDir

                For Each Elem In Elementliste
                    Dateiname = Elem.Text & ".fnt"
                    If CType(myCreateOptions, clsCreateOptions).UseGroupedDirs Then
                        ' With grouped folders every font goes into the single folder "F00",
                        ' appended directly to the output path. There is no grouping by hundreds
                        ' as for strings and macros.
                        Vorzusetzen = AusgabePfad & "F00"
                    Else
                        Vorzusetzen = AusgabePfad
                    End If

                    If Not System.IO.Directory.Exists(Vorzusetzen) Then
                        System.IO.Directory.CreateDirectory(Vorzusetzen)
                    End If

                    ' The copy is renamed to "F" plus the two-digit TerminalID and overwrites an
                    ' existing copy. For example, an element with Text "Big" and ID 3 copies
                    ' "Big.fnt" as "F03.fnt". A missing source is logged as E_1003 and the loop
                    ' goes on.
                    If System.IO.File.Exists(System.IO.Path.Combine(Zieldir, Dateiname)) Then
                        System.IO.File.Copy(System.IO.Path.Combine(Zieldir, Dateiname), Vorzusetzen & "\" & "F" & Format(Elem.TerminalID, "00") & ".fnt", True)
                    Else
                        aktlog.log(Dateiname, "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
                    End If
                Next Elem
        End Select
    End Sub

    ''' <summary>
    ''' Erzeugt aus einer Stringliste separate Dateien
    ''' 1 String pro Datei
    ''' </summary>
    ''' <param name="Elementliste"></param>
    ''' <param name="Ausgabepfad"></param>
    ''' <remarks></remarks>
    Private Sub SaveStringsAsSingleFiles(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)

        Dim Dateiname As String
        Dim Vorzusetzen As String = ""
        Dim fs As System.IO.StreamWriter

        ' Every element of the list gets its own file here, with no check of used or of empty
        ' text.
        For Each Elem As clsTerminalElement In Elementliste
            If CType(myCreateOptions, clsCreateOptions).UseGroupedDirs Then
                ' Grouping puts each hundred IDs into one folder: ID 1234 gives Int(12.34) = 12
                ' and so "S1200", while ID 57 gives "S0000". The name is appended directly, so
                ' Ausgabepfad must end with a separator, as the paths from CollectFiles do.
                Vorzusetzen = Ausgabepfad & "S" & Format(Int((Elem.TerminalID / 100)), "00") & "00"
            Else
                Vorzusetzen = Ausgabepfad
            End If
            If Not System.IO.Directory.Exists(Vorzusetzen) Then
                System.IO.Directory.CreateDirectory(Vorzusetzen)
            End If

            ' The name pads the ID to four digits, so ID 7 becomes "S0007.str". The text is
            ' written unchanged, and the file is overwritten because append is False.
            Dateiname = "S" & Format(Elem.TerminalID, "0000") & ".str"
            ' The terminal's files hold one byte per character and no BOM, as Windows' ANSI
            ' Encoding.Default wrote them (Mono's follows the locale: UTF-8 with a BOM); ISO-8859-1
            ' keeps each character code as its byte.
            fs = New System.IO.StreamWriter(System.IO.Path.Combine(Vorzusetzen, Dateiname), False, System.Text.Encoding.GetEncoding("iso-8859-1"))
            With fs
                .Write(Elem.Text)
                .Flush()
                .Close()
            End With
        Next
    End Sub
    ''' <summary>
    ''' Erzeugt aus einer Stringliste STRINGS.IDX und STRINGS.STR file
    ''' </summary>
    ''' <param name="Elementliste"></param>
    ''' <param name="Ausgabepfad">Pfad der Datei STRINGS.STR</param>
    ''' <remarks>
    ''' die Datei STRINGS.IDX enthält fogenden Aufbau
    ''' ID      .Word
    ''' Offset  .LongWord
    ''' Länge   .Word
    ''' 
    ''' Das Offset ist Byteorientiert und beginnt nach dem Header der STRINGS.STR
    ''' </remarks>
    Private Sub SaveStringsAsOneFile(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)

        Dim Length As UInt16 = 0
        Dim myID As UInt16
        Dim Offset As UInt32 = 0
        myID = 0
        Dim Dateiname As String
        Dim Datenname As String
        Dateiname = "STRINGS.IDX"
        Datenname = "STRINGS.STR"

        Dim fdata As System.IO.StreamWriter
        Dim findex As System.IO.BinaryWriter

        Dim Data As String
        If Not System.IO.Directory.Exists(Ausgabepfad) Then
            System.IO.Directory.CreateDirectory(Ausgabepfad)
        End If

        ' Both files are created anew on each call (append False and FileMode.Create), so an
        ' earlier bundle is replaced, not extended.
        fdata = New System.IO.StreamWriter(System.IO.Path.Combine(Ausgabepfad, Datenname), False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        findex = New System.IO.BinaryWriter(New System.IO.FileStream(System.IO.Path.Combine(Ausgabepfad, Dateiname), IO.FileMode.Create))
        ' The first offset is 6 because the first record starts with the 6-character "Snnnn:"
        ' prefix, so its text begins at byte 6.
        Offset = 6
        For Each Elem As clsTerminalElement In Elementliste
            ' Only used elements with non-empty text are bundled. Skipped elements leave no index
            ' record, so the IDs in the index can have gaps.
            If Elem.used > 0 AndAlso Elem.Text <> "" Then
                ' The text is converted before Length is taken, so the index holds the length of
                ' the converted text, not of the decimal view held in Text.
                Data = Divers.ConvertFromDecimalview(Elem.Text)
                Length = Data.Length
                myID = Elem.TerminalID
                Data = "S" & Format(Elem.TerminalID, "0000") & ":" & Data

                With fdata
                    .Write(Data & vbCrLf)
                End With

                ' Each index record is 8 bytes, written little-endian by BinaryWriter: the UInt16
                ' ID, then the UInt32 offset, then the UInt16 length.
                With findex
                    .Write(myID)
                    .Write(Offset)
                    .Write(Length)
                End With
                ' Each record in STRINGS.STR is the 6-character "Snnnn:" prefix, the text and the
                ' 2-character line break, so the next text starts Length + 2 + 6 bytes further on.
                ' Example: a first text of 10 characters sits at offset 6, and the next text sits
                ' at 6 + 10 + 2 + 6 = 24. This assumes one byte per character.
                Offset += Length + 2 + 6 'Nullterminating unterdrücken
            End If
        Next Elem

        ' Both writers must be closed for their buffered content to reach the files.
        With fdata
            .Flush()
            .Close()
        End With

        With findex
            .Flush()
            .Close()

        End With
    End Sub
    ''' <summary>
    ''' Erzeugt aus einer Makroliste separate Dateien
    ''' 1 Macro pro Datei
    ''' </summary>
    ''' <param name="Elementliste"></param>
    ''' <param name="Ausgabepfad"></param>
    ''' <remarks></remarks>
    Private Sub SaveMakrosAsSingleFiles(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)

        Dim Dateiname As String
        Dim Vorzusetzen As String
        Dim fs As System.IO.StreamWriter

        ' Only used elements with non-empty Data are written, and the content comes from Data,
        ' whereas the string writers use Text.
        For Each Elem As clsTerminalElement In Elementliste
            If Elem.used > 0 AndAlso Elem.Data <> "" Then
                ' The ID is padded to four digits, as for strings: ID 42 becomes "M0042.mac".
                Dateiname = "M" & Format(Elem.TerminalID, "0000") & ".mac"
                If CType(myCreateOptions, clsCreateOptions).UseGroupedDirs Then
                    ' Grouping works as for strings: ID 250 gives Int(2.5) = 2 and so the folder
                    ' "M0200".
                    Vorzusetzen = Ausgabepfad & "M" & Format(Int((Elem.TerminalID / 100)), "00") & "00"
                Else
                    Vorzusetzen = Ausgabepfad
                End If

                If Not System.IO.Directory.Exists(Vorzusetzen) Then
                    System.IO.Directory.CreateDirectory(Vorzusetzen)
                End If

                fs = New System.IO.StreamWriter(System.IO.Path.Combine(Vorzusetzen, Dateiname), False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                With fs
                    ' Data is converted from its decimal view before it is written.
                    .Write(Divers.ConvertFromDecimalview(Elem.Data))
                    .Flush()
                    .Close()
                End With
            End If
        Next
    End Sub
    ''' <summary>
    ''' Erzeugt aus einer Bitmapliste die Dateien 8BPP.DAT und 8BPP.IDX
    ''' </summary>
    ''' <param name="Elementliste"></param>
    ''' <param name="Ausgabepfad"></param>
    ''' <remarks></remarks>
    Private Sub SaveBitmapsAsOneFile(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)

        ' Length is a UInt32 here, so each bitmap index record is 10 bytes: a 2-byte ID, a 4-byte
        ' offset and a 4-byte length.
        Dim Length As UInt32 = 0
        Dim myID As UInt16
        Dim Offset As UInt32 = 0
        myID = 0

        'Bitmaps
        Dim bmpfs As IO.FileStream
        Dim bmpbw As IO.BinaryWriter

        'Index
        Dim Indexfs As IO.FileStream
        Dim Indexbw As IO.BinaryWriter

        Dim Bitmapdateiname As String
        Dim Indexdateiname As String
        Indexdateiname = "8BPP.IDX"
        Bitmapdateiname = "8BPP.DAT"
        ' The bitmap bundle always goes into the subfolder "8bpp" of the given path.
        Ausgabepfad = System.IO.Path.Combine(Ausgabepfad, "8bpp")

        If Not System.IO.Directory.Exists(Ausgabepfad) Then
            System.IO.Directory.CreateDirectory(Ausgabepfad)
        End If

        'Als erstes wird die DAT Datei geöffnet
        bmpfs = New System.IO.FileStream(System.IO.Path.Combine(Ausgabepfad, Bitmapdateiname), System.IO.FileMode.Create)
        bmpbw = New System.IO.BinaryWriter(bmpfs)

        'dann der Index
        Indexfs = New System.IO.FileStream(System.IO.Path.Combine(Ausgabepfad, Indexdateiname), System.IO.FileMode.Create)
        Indexbw = New System.IO.BinaryWriter(Indexfs)

        Offset = 0

        ' For Each casts every element to clsTerminalBitmap, so an element of any other type
        ' throws an InvalidCastException.
        For Each tbmp As ZalleRex.clsTerminalBitmap In Elementliste
            ' The filter checks Text, although the bytes written come from RawBMPData.
            If tbmp.used > 0 AndAlso tbmp.Text <> "" Then
                Length = tbmp.RawBMPData.Length
                myID = tbmp.TerminalID
                'Die DAT Datei wird zuerst geschrieben
                With bmpbw
                    ' Each bitmap's raw data is appended with no separator or header, so only the
                    ' index marks where one bitmap ends.
                    .Write(tbmp.RawBMPData)
                End With

                'es folgt der Index
                With Indexbw
                    .Write(myID)
                    .Write(Offset)
                    .Write(Length)
                End With
                ' Offsets are running sums of the lengths: bitmaps of 100 and 250 bytes get the
                ' records (0, 100) and (100, 250), and the next bitmap would start at 350.
                Offset += Length
            End If
        Next

        With bmpbw
            .Flush()
            .Close()
        End With

        With Indexbw
            .Flush()
            .Close()
        End With

    End Sub

    ''' <summary>
    ''' Each bitmap writes itself through SaveAsMTCOfile, given this device and the folder. No used
    ''' or text filter is applied here.
    ''' </summary>
    Private Sub SaveBitmapsAssingleFiles(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)
        For Each tbmp As ZalleRex.clsTerminalBitmap In Elementliste
            tbmp.SaveAsMTCOfile(Me, Ausgabepfad)
        Next
    End Sub

    ''' <summary>
    ''' Builds MACROS.MAC and MACROS.IDX in the same layout as the string bundle, with an "Mnnnn:"
    ''' prefix, and then writes the fixed macro M1000.
    ''' </summary>
    Private Sub SaveMakrosAsOneFile(ByVal Elementliste As ZalleRex.clsTerminalElementList, ByVal Ausgabepfad As String)

        Dim Length As UInt16 = 0
        Dim myID As UInt16
        Dim Offset As UInt32 = 0
        myID = 0
        Dim Dateiname As String
        Dim Datenname As String

        Dateiname = "MACROS.IDX"
        Datenname = "MACROS.MAC"
        If Not System.IO.Directory.Exists(Ausgabepfad) Then
            System.IO.Directory.CreateDirectory(Ausgabepfad)
        End If


        Dim fdata As System.IO.StreamWriter
        Dim findex As System.IO.BinaryWriter

        Dim Data As String

        fdata = New System.IO.StreamWriter(System.IO.Path.Combine(Ausgabepfad, Datenname), False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        findex = New System.IO.BinaryWriter(New System.IO.FileStream(System.IO.Path.Combine(Ausgabepfad, Dateiname), IO.FileMode.Create))
        ' The first offset is 6 for the same reason as in the string bundle: the 6-character
        ' "Mnnnn:" prefix comes before the first macro body.
        Offset = 6
        For Each Elem As clsTerminalElement In Elementliste
            If Elem.used > 0 AndAlso Elem.Data <> "" Then
                Data = Divers.ConvertFromDecimalview(Elem.Data)
                Length = Data.Length
                myID = Elem.TerminalID
                Data = "M" & Format(Elem.TerminalID, "0000") & ":" & Data

                With fdata
                    .Write(Data & vbCrLf)
                End With

                With findex
                    .Write(myID)
                    .Write(Offset)
                    .Write(Length)
                End With
                ' Example: a first macro of 20 characters sits at offset 6, so the next one sits
                ' at 6 + 20 + 2 + 6 = 34.
                Offset += Length + 2 + 6 'Nullterminating unterdrücken
            End If
        Next

        With fdata
            .Flush()
            .Close()
        End With

        With findex
            .Flush()
            .Close()

        End With

        'Makro M1000 erzeugen, das als Dummy fungiert
        If Not IO.Directory.Exists(Projektausgabepfad & "\Macro") Then
            IO.Directory.CreateDirectory(Projektausgabepfad & "\Macro")
        End If
        ' M1000 gets its own subfolder below Macro, named like a grouped folder.
        If Not IO.Directory.Exists(Projektausgabepfad & "\Macro\M1000") Then
            IO.Directory.CreateDirectory(Projektausgabepfad & "\Macro\M1000")
        End If

        Dim fs As IO.StreamWriter
        ' This file is written regardless of the element list and always to Projektausgabepfad,
        ' not to Ausgabepfad. It uses the StreamWriter's default UTF-8 encoding, while the bundle
        ' uses ISO-8859-1.
        fs = New IO.StreamWriter(Projektausgabepfad & "\Macro\M1000\M1000.mac")
        With fs
            .Write(ESC & "G#0,4;" & ESC & "GC" & ESC & "GZ1,1;" & ESC & "GP0,150;" & ESC & "GT" & "Firmware aktualisieren (min. V100211)" & Chr(4))
            .Write(ESC & "GP0,100;" & ESC & "GT" & "update Firmware to V100218 at least" & Chr(4))
            .Flush()
            .Close()
        End With


    End Sub

    ''' <summary>
    ''' Lädt eine clsseite aus einer Pageintegrator-gespeicherten Datei
    ''' </summary>
    ''' <param name="SeitenDatei"></param>
    ''' <returns></returns>
    ''' <remarks>wenn der Pfad nicht angegeben wird, dann wird seitendatei aus dem Seitenenordner der Config geladen</remarks>
    Public Function LoadSeitefromFile(ByVal SeitenDatei As String, ByRef MDRaw As WELRONEX.MetaDraw.MetaDraw) As clsSeite
        ' The page starts out empty and is replaced only when the file exists and loads.
        Dim mySeite = New clsSeite
        Dim myDatei As String
        myDatei = ""
        'ist die Datei als komplette Pfadangabe angegeben
        If System.IO.Path.IsPathRooted(SeitenDatei) Then
            myDatei = SeitenDatei
        Else
            ' A relative name gets the pages folder and the extension added, so "Start" becomes
            ' Basispfad\Seiten\Start.pgx. A rooted path is used exactly as given.
            myDatei = Basispfad & "\Seiten\" & SeitenDatei & ".pgx"
        End If

        If IO.File.Exists(myDatei) Then
            mySeite = CType(Divers.LoadObjectfromFile(GetType(clsSeite), myDatei), clsSeite)
        Else
            ' A missing file only shows a notice, and the method still returns a page, an empty
            ' one with header data taken from the path.
            Info.ShowInfo(myDatei, "E_1003", clsInfo.eMsgBoxFontsizes.standard, True, clsInfo.eInfoTyp.Hinweis)
        End If

        ' This guards the case where loading returns Nothing, so the caller never gets Nothing
        ' back.
        If mySeite Is Nothing Then
            mySeite = New clsSeite
        End If

        mySeite.MDraw = MDRaw
        mySeite.Parent = Me
        'Kopfdaten ins geladene Objekt eintragen
        mySeite.Dateiname = IO.Path.GetFileName(myDatei)
        mySeite.Bezeichnung = System.IO.Path.GetFileNameWithoutExtension(myDatei)
        mySeite.Status = eStatus.issaved
        mySeite.Resumelayout()
        Return mySeite

    End Function


    ''' <summary>
    ''' Deletes a file on the terminal by name. It returns True only when an ACK (Chr(6)) comes back
    ''' within 500 ms.
    ''' </summary>
    Private Function DeleteFileonCF(ByVal DateiPfad As String) As Boolean
        Dim Dateiname As String
        Dim Pos As Integer
        Dim Send As String
        Dim myComResult As ZalleRex.clsSerialCom.eComResult = ZalleRex.clsSerialCom.eComResult.OK

        ' Only the part after the last backslash is kept: "Macro\M0001.mac" gives "M0001.mac", and
        ' a name with no backslash is used whole.
        Pos = InStrRev(DateiPfad, "\")

        If Pos > 0 Then
            Dateiname = Mid(DateiPfad, Pos + 1)
        Else
            Dateiname = DateiPfad
        End If

        ' The bare file name always follows the same fixed prefix, so any folders in DateiPfad
        ' play no part in the command.
        Send = ESC & "#F" & "Ride:\" & Dateiname & Chr(4)

        With SerialCom
            myComResult = .Sendtext(Send, Chr(6), 500)
        End With

        If myComResult = ZalleRex.clsSerialCom.eComResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the file Src to the terminal under the name Dest, in blocks of 512 bytes, and returns
    ''' True only when every block of one attempt was acknowledged.
    ''' </summary>
    Public Function SaveFile2CF(ByVal Src As String, ByVal Dest As String, ByVal ctlFortschritt As ctlProgressinfo) As Boolean

        ' The port runs at this rate during the transfer, and is switched only when its current
        ' rate differs.
        Dim Transmitrate As Integer = 115200
        Const ChunkSize As Integer = 512
        Dim BlockNr As Integer
        Dim myComResult As ZalleRex.clsSerialCom.eComResult
        Dim mybr As IO.BinaryReader
        Dim myByteArray(511) As Char
        Dim Send As String
        Dim ChunkRead As Integer
        Dim Versuch As Integer = 0
        Dim Wiederholung As Integer = 0
        Dim myBlockOK As Boolean
        Dim BlockArray As Byte()
        Dim Fehleranzahl As Integer = 0

        Dim InternalProgressinfo As Boolean
        Dim OldBaudrate As Integer

        myComResult = clsSerialCom.eComResult.OK

        'Aktuelle Baudrate sichern und auf Übertragungsrate umstellen
        InternalProgressinfo = False

        ' This value is read again at the start of each attempt, just before the rate is switched.
        OldBaudrate = SerialCom.Com.BaudRate

        Dim fi As New IO.FileInfo(Src)
        Dim Dateigroesse As Int64
        Dateigroesse = fi.Length

        If ctlFortschritt Is Nothing Then
            ' The step count is Dateigroesse \ 512 + 1, so 1000 bytes give 2 steps and 1024 bytes
            ' give 3. A display created here is stopped at the end; a display passed in is left
            ' running.
            ctlFortschritt = Info.GetProgressinfo(IO.Path.GetFileName(Src), Dateigroesse \ ChunkSize + 1, False)
            InternalProgressinfo = True
        End If

        ' The whole file is attempted at most 4 times (Wiederholung 0 to 3), and a NACK, a
        ' missing ACK or a failed block counts as an attempt. A cancelled progress display stops before the next
        ' attempt.
        Do Until myBlockOK = True Or Wiederholung > 3
            ' A cancelled display ends the loop before any command is sent, leaving myBlockOK
            ' False.
            If Info.ProgressCanceled Then Exit Do

            'Wiederholungen
            If Wiederholung > 0 Then
                myLog.log("Repeat for " & IO.Path.GetFileName(Src) & ":" & Wiederholung.ToString & " of " & CInt(3).ToString _
                          , clsLog.eLogEintragsTyp.Info, Me)
            End If

            Application.DoEvents()

            ' The command that names Dest is sent at the port's current rate, and no reply is
            ' awaited because the expected answer is empty.
            Send = ESC & "#Fp" & Dest & Chr(4)

            SerialCom.Sendtext(Send, "", 500)

            With SerialCom.Com
                ' The rate is saved before the switch, so each attempt ends by going back to the
                ' rate it started with.
                OldBaudrate = .BaudRate

                If .BaudRate <> Transmitrate Then
                    .Close()
                    .BaudRate = Transmitrate
                    .Open()
                End If
            End With

            'Blocktransferstart

            myBlockOK = False

            'Blockübertragung beginnen
            With SerialCom

                ' ENQ (Chr(5)) is sent and SYN (Chr(22)) is expected within 3000 ms. A NACK counts
                ' as a failed attempt; any other failure is only logged, and the attempt still
                ' goes on to wait for the ACK.
                myComResult = .Sendtext(Chr(5), Chr(22), 3000)

                Select Case myComResult
                    Case clsSerialCom.eComResult.OK
                        myBlockOK = True
                    Case clsSerialCom.eComResult.NACK
                        If aktUserlevel > eUserLevel.admin Then
                            myLog.log("NACK for " & IO.Path.GetFileName(Src), clsLog.eLogEintragsTyp.Info, Me)
                        End If
                        Wiederholung += 1
                        myBlockOK = False

                    Case Else
                        If aktUserlevel > eUserLevel.admin Then
                            myLog.log("missing SYN for " & IO.Path.GetFileName(Src) & " / " & myComResult.ToString, clsLog.eLogEintragsTyp.Info, Me)
                        End If
                End Select
            End With

            ' This ACK check alone decides whether blocks are sent, since it overwrites myBlockOK:
            ' an ACK starts the blocks even after a missing SYN.
            myComResult = SerialCom.ReceiveText(Send, Chr(6), 3000)

            Select Case myComResult
                Case clsSerialCom.eComResult.OK
                    myBlockOK = True
                Case clsSerialCom.eComResult.NACK
                    If aktUserlevel > eUserLevel.admin Then
                        myLog.log("NACK for " & IO.Path.GetFileName(Src), clsLog.eLogEintragsTyp.Info, Me)
                    End If
                    Wiederholung += 1
                    myBlockOK = False
                Case Else
                    If aktUserlevel > eUserLevel.admin Then
                        myLog.log("missing ACK for " & IO.Path.GetFileName(Src), clsLog.eLogEintragsTyp.Info, Me)
                    End If
                    ' After a missing ACK, the same "0;" that ends a transfer is sent before the
                    ' attempt counts as failed.
                    SerialCom.Sendtext("0;", Chr(6), 500)
                    Wiederholung += 1
                    myBlockOK = False
            End Select

            If myBlockOK Then
                ' The encoding given to the BinaryReader matters only when reading characters;
                ' Read into a Byte array returns the file's raw bytes.
                mybr = New IO.BinaryReader(New IO.FileStream(Src, IO.FileMode.Open), New System.Text.UTF8Encoding)

                Fehleranzahl = 0
                BlockNr = 1
                Array.Clear(myByteArray, 0, ChunkSize)

                ReDim BlockArray(ChunkSize - 1)
                ' The first block is read before the loop. Each later block is read only after the
                ' one before it was acknowledged, so a failed block is sent again with the same
                ' bytes.
                ChunkRead = mybr.Read(BlockArray, 0, ChunkSize)
                Do While ChunkRead > 0 And myBlockOK

                    myBlockOK = False
                    Versuch = 0 '0 = normal 1..n : Repeat Nr.n

                    ctlFortschritt.Inc("")
                    Application.DoEvents()
                    ' Each block gets up to 3 tries with a 120 ms pause after each failure.
                    ' Fehleranzahl counts the failed tries across the whole file.
                    Do Until myBlockOK = True Or Versuch >= 3
                        myBlockOK = SaveBlock2CF(BlockArray, ChunkRead)
                        If myBlockOK = False Then
                            myLog.log("Wiederholung Block Nr " & CStr(BlockNr) & " ,Versuch Nr " & CStr(Versuch), Me)
                            Versuch += 1
                            Fehleranzahl += 1
                            Threading.Thread.Sleep(120)
                        Else
                            'Ok, dann Block erhöhen
                            BlockNr += 1
                            ' The buffer is cleared before the next read. Only the first ChunkRead
                            ' bytes are sent anyway, since SaveBlock2CF copies just Anzahl bytes.
                            Array.Clear(BlockArray, 0, ChunkSize)
                            'immer ein Block + 1 lesen -> wird bei Leseversuch 0 Bytes feststellen und die Leserei beenden
                            ChunkRead = mybr.Read(BlockArray, 0, ChunkSize)
                        End If
                    Loop
                Loop
                mybr.Close()
                ' A block that fails 3 times makes the whole file count as a failed attempt. The
                ' next attempt starts again from the open command and block 1.
                If myBlockOK = False Then Wiederholung += 1

                'Abschluss- Ende-Code im letzten Block senden
                If Dateigroesse Mod ChunkSize = 0 Or myBlockOK = False Then
                    SerialCom.Sendtext("0;", Chr(6), 500)
                End If
            Else
                SerialCom.Sendtext("0;", Chr(6), 500)
            End If

            'Die mit -B eingestellte Baudrate nach der Programmübertragung wieder herstellen
            With SerialCom.Com
                ' The rate is restored after every attempt, whether it succeeded or not.
                If OldBaudrate <> .BaudRate Then
                    .Close()
                    .BaudRate = OldBaudrate
                    .Open()
                End If
            End With
        Loop

        System.Threading.Thread.Sleep(150)

        ' E_1010 is logged with the file name when all attempts failed or the transfer was
        ' cancelled.
        If myBlockOK = False Then
            myLog.log(System.IO.Path.GetFileName(Src), "E_1010", clsLog.eLogEintragsTyp.Fehler, Me)
        End If

        If InternalProgressinfo Then Info.ProgressStop(ctlFortschritt, True)

        If myBlockOK Then
            ' After a successful transfer the source file's attributes are set to Normal, which
            ' clears flags such as read-only.
            IO.File.SetAttributes(Src, IO.FileAttributes.Normal)
        End If
        Return myBlockOK

    End Function

    ''' <summary>
    ''' Sends one block: its byte count as text followed by a comma, then the raw bytes, then the
    ''' checksum. Success needs an ACK within 3000 ms.
    ''' </summary>
    Public Function SaveBlock2CF(ByVal Block As Byte(), ByVal Anzahl As Integer) As Boolean
        ' The checksum starts at 65535 and adds each byte, and only its last four hex digits are
        ' sent. For example, bytes 1 and 2 give 65538 = &H10002, which is sent as "0002". A Long
        ' holds this sum without overflow for any realistic block.
        Dim Pruefsumme As Long = 65535
        Dim Offset As Integer
        Dim FileOk As Boolean = True
        Dim BlockArray As Byte()
        Dim Mytext As String = ""

        ' Copying only the first Anzahl bytes means a partly filled 512-byte buffer sends just the
        ' bytes that were read.
        ReDim BlockArray(Anzahl - 1)

        For Offset = 0 To Anzahl - 1
            Pruefsumme += CLng(Block(Offset))
            BlockArray(Offset) = Block(Offset)
        Next
        ' No reply is awaited for the count or the data; only the checksum step waits for one.
        SerialCom.Sendtext(CStr(Anzahl) & ",", "", 500)
        SerialCom.SendByte(BlockArray)

        Mytext = "," & Right("0000" & Hex(Pruefsumme), 4) & ","

        If SerialCom.Sendtext(Mytext, Chr(6), 3000) <> clsSerialCom.eComResult.OK Then
            FileOk = False
            If myLog IsNot Nothing Then
                myLog.log("Fehler in SaveBlock2CF : " & Mytext, clsLog.eLogEintragsTyp.Fehler, Me)
            End If
        End If

        Return FileOk
    End Function

    ''' <summary>
    ''' Sends the files of srcdir and, when recursive, its subfolders in the same way. Once one file
    ''' fails the result stays False, and an exception returns False at once.
    ''' </summary>
    Private Function SaveDir2CF(ByVal srcdir As String, ByVal destdir As String, ByVal Exclude As ArrayList, ByVal recursive As Boolean, ByVal copyEmptyfiles As Boolean, ByVal ctlFortschritt As ctlProgressinfo) As Boolean
        Dim Result As Boolean = True
        Dim copyfile As Boolean
        ' An Exclude of Nothing is treated as an empty list.
        If Exclude Is Nothing Then
            Exclude = New ArrayList
        End If

        Dim Sourcedir As IO.DirectoryInfo
        Sourcedir = New IO.DirectoryInfo(srcdir)

        ' A new progress display sized to files + folders + 1 replaces the one passed in, and it
        ' is stopped at the end.
        ctlFortschritt = Info.GetProgressinfo(Sourcedir.Name, Sourcedir.GetFiles.Length + Sourcedir.GetDirectories.Length + 1, False)

        ' The folder name is shown on the terminal, padded to a fixed width so that every status
        ' text has the same length.
        SerialCom.Sendtext(ESC & "GP5,110;" & ESC & "GT" & ("Directory : " & Sourcedir.Name).PadRight(TIMEOUTTIMEREINSTELLUNG), "", 500)
        If aktUserlevel > eUserLevel.admin Then
            myLog.log("transmit directory : " & Sourcedir.Name & ";" & Sourcedir.GetFiles.Length.ToString & " files", clsLog.eLogEintragsTyp.Info, Me)
        End If
        For Each fl As IO.FileInfo In (Sourcedir.GetFiles)
            System.Windows.Forms.Application.DoEvents()
            If Info.ProgressCanceled Then
                Exit For
            End If
            copyfile = True
            ' Empty files are skipped only when copyEmptyfiles is False. The recursive calls pass
            ' False, so only the top folder can send empty files.
            If copyEmptyfiles = False AndAlso fl.Length = 0 Then
                copyfile = False
            End If

            ' Exclude is compared with the lowercased name, so its entries must be lowercase:
            ' "Timer.TMR" is matched by "timer.tmr". After a failure, the remaining files are
            ' skipped.
            If Exclude.Contains(fl.Name.ToLower) = False And Result = True And copyfile Then
                Try

                    ctlFortschritt.Inc("")
                    SerialCom.Sendtext(ESC & "GP5,90;" & ESC & "GT" & ("File      : " & fl.Name).PadRight(TIMEOUTTIMEREINSTELLUNG), "", 500)

                    ' The destination is a backslash plus the relative folder and the name. The
                    ' top call, with destdir "", sends "\X.str", and a file in the subfolder
                    ' "String" is sent as "\String\S0001.str".
                    Result = Result And SaveFile2CF(IO.Path.Combine(srcdir, fl.Name), "\" & IO.Path.Combine(destdir, fl.Name), Nothing)
                Catch ex As Exception
                    If aktUserlevel = eUserLevel.admin Then
                        Info.ShowFehler(ex)
                    End If
                    ' Any exception ends the whole folder with False; the exception is shown only
                    ' at admin level.
                    Return False
                End Try
            End If
        Next

        ' Subfolders are sent only when every file of this folder succeeded.
        If recursive And Result = True Then
            For Each di As IO.DirectoryInfo In Sourcedir.GetDirectories
                System.Windows.Forms.Application.DoEvents()
                If Info.ProgressCanceled Then
                    Exit For
                End If
                ' Folder names are checked against the same lowercase Exclude list as file names.
                If Exclude.Contains(di.Name.ToLower) = False And Result = True Then
                    ctlFortschritt.Inc("")

                    Result = Result And SaveDir2CF(di.FullName, IO.Path.Combine(destdir, di.Name), Exclude, True, False, Nothing)
                End If
            Next
        End If
        Sourcedir = Nothing
        Info.ProgressStop(ctlFortschritt, True)
        Return Result
    End Function

    ''' <summary>
    ''' Sends the output folder the device built to the terminal over the serial line: FindTerminal
    ''' looks for it on the port the options name (every port for from_Geraet and ComAuto), then
    ''' SaveDir2CF writes every file of the folder and its subfolders. Ziel stays as it is, so a
    ''' backup after the transfer goes to the device's own Backup folder.
    ''' </summary>
    Private Function TransmitSeriell(ByRef Ziel As Object) As Boolean
        ' Collects lowercase file names that SaveDir2CF will skip in every folder.
        Dim Exclude As New ArrayList
        Dim ok As Boolean
        ' Refused without a valid licence, as the memory card transfer is.
        If Not Lizenz.LizenzOK Then
            Info.ShowInfo("M_1016")
            Return False
        End If
        ' The log is created only on demand, as Log.txt in Basispfad.
        If myLog Is Nothing Then myLog = New clsLog(Basispfad & "\Log.txt", myBezeichnung)
        myLog.log("M_1094", Me)

        ' from_Geraet and ComAuto let FindTerminal search without a port name; any other setting
        ' passes the enum name as the port name.
        If KonfigLokal.ComPort = eComPorts.from_Geraet Or KonfigLokal.ComPort = eComPorts.ComAuto Then
            ok = FindTerminal()
        Else
            ok = FindTerminal(KonfigLokal.ComPort.ToString)
        End If
        If Not ok Then
            myLog.log("M_1081", clsLog.eLogEintragsTyp.Fehler, Me)
            Return False
        End If
        ' Records the port that answered and the firmware reported, for later diagnosis.
        myLog.log(SerialCom.Com.PortName & " : " & myaktFirmwareversion, clsLog.eLogEintragsTyp.Info, Me)

        ' The timer files (*.tmr) hold the user's settings on the terminal and stay there when
        ' asked, as in the memory card transfer.
        If myTransmitOptions.KeepUsersettings Then
            ' All *.tmr files anywhere below the output folder are excluded by name only, so a
            ' file with the same name in any other folder is skipped as well.
            For Each Datei As String In IO.Directory.GetFiles(Projektausgabepfad, "*.tmr", IO.SearchOption.AllDirectories)
                Exclude.Add(IO.Path.GetFileName(Datei).ToLower)
            Next
        End If
        ' The top call starts with an empty destination folder and allows empty files, so the
        ' output folder's structure is copied to the root of the terminal.
        ok = SaveDir2CF(Projektausgabepfad, "", Exclude, True, True, Nothing)
        ' The port is closed whether the transfer succeeded or not.
        SerialCom.Close()
        If ok Then
            ' Only a successful transfer records the time and saves the device; a failure leaves
            ' the earlier transfer time in place.
            myLastTransmit = Now
            Save()
            myLog.log("M_1087", Me)
        End If
        Return ok
    End Function

End Class
