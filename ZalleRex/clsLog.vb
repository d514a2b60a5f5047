' Keeps a running log of messages, both as an in-memory list of LogEintrag entries and as
' comma-separated lines appended to a text file. Every log overload ends in the four-argument log
' method. That method localizes keyed messages, fills in parameters, builds a source path by
' walking the source object's parent chain, then stores the entry and appends it to the file. The
' file-name constructor prepares the file first: it creates the file if it is missing, moves it
' aside when it grows past 100000 bytes, and then writes a header entry. save writes the collected
' entries as XML beside the text log. Show and ShowDialog call save before passing the log to a
' clsfrmLog form.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class clsLog
    Inherits TextWriter
    ''' <summary>
    ''' An empty name means log writes no text line, and save asks for a target through a file
    ''' dialog.
    ''' </summary>
    Private myLogFilename As String = ""
    Private myLogFile As StreamWriter
    Private mylocalizer As clsLocalizer
    ''' <summary>
    ''' Holds only the most recent entry; each log call replaces it.
    ''' </summary>
    Private aktEintrag As LogEintrag
    ''' <summary>
    ''' Chooses which member of each source element names it in the source path; Beschriftung falls
    ''' back to Bezeichnung for elements that lack it.
    ''' </summary>
    Public LogEintragKennzeichen As eLogEintragKennzeichen = eLogEintragKennzeichen.Bezeichnung
    ''' <summary>
    ''' Every entry logged since construction or the last clear, in call order; save copies it into
    ''' a typed LogEintrag array.
    ''' </summary>
    Public LogEintraege As ArrayList

    Public Const myLogStylesheetname As String = "LogStylesheet.xsl"
    Public ReadOnly Property LogFilename() As String
        Get
            LogFilename = myLogFilename
        End Get
    End Property
    Public ReadOnly Property LogStylesheetname() As String
        Get
            LogStylesheetname = myLogStylesheetname
        End Get
    End Property
    Public Enum eLogEintragKennzeichen
        Bezeichnung = 0
        Beschriftung = 1
    End Enum

    ''' <summary>
    ''' The text log stores the name of the value, as written by ToString, not its number.
    ''' </summary>
    Public Enum eLogEintragsTyp
        Info = 0
        Warnung = 2
        Fehler = 4
        Header = 3
    End Enum
    ''' <summary>
    ''' Creates no file, rotates nothing and writes no header; the first log call creates
    ''' tempLog.txt through File.AppendText, provided the data directory exists.
    ''' </summary>
    Public Sub New()

        LogEintraege = New ArrayList

        mylocalizer = GetLocalizer("Messages")

        myLogFilename = System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, "tempLog.txt")

    End Sub
    ''' <summary>
    ''' Rotation example: an existing run.txt of 150000 bytes is copied to run_old.txt, replacing
    ''' any earlier copy, and run.txt is then truncated to empty by CreateText.
    ''' </summary>
    Public Sub New(ByVal LogFilename As String, ByVal Geraetebezeichnung As String)
        Me.myLogFilename = LogFilename
        Me.myGeraetebezeichnung = Geraetebezeichnung

        mylocalizer = New clsLocalizer("Messages", KonfigLokal.lastSprache)


        LogEintraege = New ArrayList

        If Not File.Exists(myLogFilename) Then
            ' A bare file name has an empty directory part, so no directory is created and the
            ' file lands in the current directory.
            If Path.GetDirectoryName(myLogFilename) <> "" AndAlso Not Directory.Exists(Path.GetDirectoryName(myLogFilename)) Then
                Directory.CreateDirectory(Path.GetDirectoryName(myLogFilename))
            End If
            myLogFile = File.CreateText(myLogFilename)
            myLogFile.Close()
        Else ' Dateigröße prüfen
            Dim myFileinfo As New FileInfo(myLogFilename)
            If myFileinfo.Length > 100000 Then  ' Datei ist mehr als 100kB gross
                ' alte Datei kopieren und löschen
                File.Copy(myLogFilename, _
                System.IO.Path.Combine(Path.GetDirectoryName(myLogFilename), Path.GetFileNameWithoutExtension(myLogFilename) _
                    & "_old" & Path.GetExtension(myLogFilename)), True)
                myLogFile = File.CreateText(myLogFilename)
                myLogFile.Close()
            End If
        End If
        ' The header's message is the device name and it has no source, so its source field stays
        ' empty.
        log(Geraetebezeichnung, eLogEintragsTyp.Header, Nothing)
    End Sub

    ''' <summary>
    ''' Source elements whose Bezeichnung equals this name are left out of the source path, so the
    ''' device itself never appears in it.
    ''' </summary>
    Dim myGeraetebezeichnung As String

    Public Sub log(ByVal Parameter As Object, ByVal Message As String, ByVal Eintragstyp As eLogEintragsTyp, ByRef Quelle As Object)
        Dim aktQuellformname As String = ""
        Dim QuellElement As Object
        Dim e As Exception, ex As Exception
        ' InStr returning 1 means the message starts with the key prefix; only such messages are
        ' looked up, with the message itself passed along as well.
        If InStr(Message, "M_") = 1 Or InStr(Message, "E_") = 1 Then
            Message = mylocalizer.localize(Message, Message)
        End If
        ' PARAMETER
        Message = ReplaceParameter(Parameter, Message)
        aktEintrag = New LogEintrag
        aktEintrag.Zeitpunkt = Now
        aktEintrag.Zeit = Now.ToLongTimeString
        aktEintrag.Typ = Eintragstyp
        aktEintrag.Meldung = Message

        If Not Quelle Is Nothing Then
            QuellElement = New Object
            QuellElement = Quelle

            Try
                ' Climbs until parent is Nothing; an element without a parent member raises
                ' MissingMemberException, caught below, which ends the walk with the path built so
                ' far. Example: a button cmdOK inside form frmMain, whose parent is the device,
                ' gives frmMain/cmdOK.
                While Not QuellElement Is Nothing
                    ' A failure while reading a name only skips that element; the climb to its
                    ' parent still goes on.
                    Try
                        If QuellElement.Bezeichnung <> myGeraetebezeichnung Then
                            ' The separator goes in before the parent name is prepended, so the
                            ' path reads from the topmost element down to the source.
                            If aktQuellformname <> "" Then aktQuellformname = "/" & aktQuellformname
                            Select Case LogEintragKennzeichen
                                Case eLogEintragKennzeichen.Bezeichnung
                                    aktQuellformname = QuellElement.Bezeichnung & aktQuellformname
                                Case eLogEintragKennzeichen.Beschriftung
                                    Try
                                        aktQuellformname = QuellElement.Beschriftung & aktQuellformname
                                    Catch ex
                                        aktQuellformname = QuellElement.Bezeichnung & aktQuellformname
                                    End Try
                            End Select
                        End If
                    Catch ex
                    End Try
                    QuellElement = QuellElement.parent
                End While
            Catch mmex As MissingMemberException
            End Try
            aktEintrag.Quelle = aktQuellformname
        Else
            aktEintrag.Quelle = ""
        End If

        LogEintraege.Add(aktEintrag)

        ' The file is opened, appended and closed for each entry, so no handle stays open between
        ' calls; date and time are read from Now again here.
        If myLogFilename <> "" Then
            myLogFile = File.AppendText(myLogFilename)
            myLogFile.WriteLine(Now.ToShortDateString & "," & Now.ToLongTimeString & "," & Eintragstyp.ToString & "," & aktQuellformname & "," & Message)
            myLogFile.Close()
        End If
    End Sub

    Public Sub log(ByVal Message As String, ByVal Eintragstyp As eLogEintragsTyp, ByRef Quelle As Object)
        log(Nothing, Message, Eintragstyp, Quelle)
    End Sub
    ''' <summary>
    ''' The optional argument may carry either a type or a source: a boxed eLogEintragsTyp sets the
    ''' type with no source, and anything else is treated as the source, with type Info.
    ''' </summary>
    Public Sub log(ByVal Message As String, Optional ByRef Quelle As Object = Nothing)
        If Not Quelle Is Nothing Then
            If Quelle.GetType Is GetType(eLogEintragsTyp) Then
                log(Nothing, Message, CType(Quelle, eLogEintragsTyp), Nothing)
            Else

                log(Nothing, Message, eLogEintragsTyp.Info, Quelle)
            End If

        Else
            log(Nothing, Message, eLogEintragsTyp.Info, Quelle)
        End If

    End Sub
    ''' <summary>
    ''' Stores the name, so later log calls append their text lines to this file as well.
    ''' </summary>
    Public Sub save(ByVal Logfilename As String)
        myLogFilename = Logfilename
        save()
    End Sub
    ''' <summary>
    ''' If the dialog is cancelled, nothing is written. The XML file takes the log's name with an
    ''' .xml extension, so run.txt is saved as run.xml.
    ''' </summary>
    Public Sub save()
        ' LogEintrage speichern
        Dim xmlFilename As String = myLogFilename
        If xmlFilename = "" Then
            Dim dialog As New SaveFileDialog()

            With dialog
                .ValidateNames = True
                .AddExtension = True
                .DefaultExt = ".xml"
                .Filter = "Logfile |*.xml"
                .FilterIndex = 1
                .Title = "Save Logfile "
                If .ShowDialog = DialogResult.OK Then
                    xmlFilename = dialog.FileName
                Else
                    Exit Sub
                End If
            End With

        End If
        ' The stored file name is kept, so later log calls still append their text lines to the
        ' text log.
        xmlFilename = System.IO.Path.ChangeExtension(xmlFilename, ".xml")
        Me.LogEintraege.TrimToSize()
        Dim LogEintraege As Array
        ' The array is sized by Count, so it holds exactly the logged entries.
        LogEintraege = Array.CreateInstance(GetType(LogEintrag), Me.LogEintraege.Count)
        Me.LogEintraege.CopyTo(LogEintraege)
        SaveObjecttoFile(LogEintraege, xmlFilename, "Projekt", ".xml", myLogStylesheetname)
    End Sub
    ''' <summary>
    ''' Returns the text unchanged when Parameter is Nothing. Otherwise it first formats with
    ''' Parameter as a single argument. If the text has more placeholders than that, the
    ''' FormatException path indexes Parameter as a two- or three-item array. Example: "{0} of {1}"
    ''' with {3, 5} fails the first format and gives "3 of 5".
    ''' </summary>
    Private Function ReplaceParameter(ByVal Parameter As Object, ByVal text As String) As String
        If Not Parameter Is Nothing Then ' Parameter ersetzen

            Try
                text = String.Format(text, Parameter)
            Catch ex As FormatException
                If (Parameter.length = 2) Then
                    text = String.Format(text, Parameter(0), Parameter(1))
                    Return text
                ElseIf (Parameter.length = 3) Then
                    text = String.Format(text, Parameter(0), Parameter(1), _
           Parameter(2))
                    Return text
                Else
                    ' Any other count only shows a message box, and the text is returned
                    ' unformatted.
                    MsgBox("unzulässige Anzahl an Parameter in cls.info.ReplaceParameter")
                End If
            End Try


        End If
        Return text
    End Function
    ''' <summary>
    ''' Deletes the text log and empties the list; the next log call creates the file again through
    ''' File.AppendText.
    ''' </summary>
    Public Sub clear()

        If myLogFilename <> "" Then
            If File.Exists(myLogFilename) Then
                File.Delete(myLogFilename)
            End If
        End If

        If Not LogEintraege Is Nothing Then LogEintraege = New ArrayList
    End Sub
    ''' <summary>
    ''' Reuses an open window titled Protokoll when its handle maps to a form in this process, and
    ''' otherwise creates a new one. It saves first so the XML file is up to date, and hides the
    ''' cancel button because the form is modeless.
    ''' </summary>
    Public Sub Show()

        Dim aktform As Control
        Dim frmhwnd As Integer = FindWindow(Nothing, "Protokoll")
        Dim aktTitelzeile As String = Space(64)
        If frmhwnd = 0 Then
            'Form ist noch nicht gestartet worden
            aktform = New clsfrmLog
        Else
            aktform = Control.FromHandle(New System.IntPtr(frmhwnd))
            If aktform Is Nothing Then aktform = New clsfrmLog
        End If

        save()

        CType(aktform, clsfrmLog).Init(Me)
        CType(aktform, clsfrmLog).cmdCancel.Visible = False
        aktform.Show()

    End Sub
    ''' <summary>
    ''' Always opens a new form modally, without hiding its cancel button, and returns the form's
    ''' result.
    ''' </summary>
    Public Function ShowDialog() As DialogResult

        Dim aktform As New clsfrmLog

        save()
        aktform.Init(Me)

        Return aktform.ShowDialog()
    End Function
    ''' <summary>
    ''' Only makes sure the stylesheet sits next to the log, copying it from the application
    ''' directory when it is missing there.
    ''' </summary>
    Sub Print()
        Dim xslFilename As String = Path.GetDirectoryName(myLogFilename) & "\" & myLogStylesheetname
        If Not File.Exists(xslFilename) Then
            Dim sourceFilename As String = KonfigLokal.Anwendungsverzeichnis & "\" & myLogStylesheetname
            System.IO.File.Copy(sourceFilename, xslFilename, True)
        End If

    End Sub

    ''' <summary>
    ''' TextWriter requires this override; it reports ASCII as the writer's encoding.
    ''' </summary>
    Public Overrides ReadOnly Property Encoding() As System.Text.Encoding
        Get
            Return System.Text.Encoding.ASCII
        End Get
    End Property
    Private WithEvents druckDok As System.Drawing.Printing.PrintDocument
    Private aktdruckzeile As Integer = 0

    Private Sub druckDok_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles druckDok.PrintPage

    End Sub

    ''' <summary>
    ''' One log record: Zeitpunkt is the full timestamp, Zeit its long-time text, and Quelle the
    ''' slash-separated source path.
    ''' </summary>
    Public Structure LogEintrag
        Public Zeitpunkt As DateTime
        Public Zeit As String
        Public Quelle As String
        Public Typ As clsLog.eLogEintragsTyp
        Public Meldung As String
    End Structure
End Class
