' Extends the device project with serial flash clearing, raster font discovery, page loading,
' stepwise upgrade of older project XML, timer validation and import of a project from an SQLite
' database. ImportTE2Projekt reads the Version, Projekte, Seiten and Makros tables in that order
' over one connection, hands each page to ImportTE2Seite and collects macros into myUserMakros. It
' then saves the project and the log. Update and the import both set myStatus to ischanged, and
' both work on the shared fields myVersion, myButtondarstellung and myLog.
Option Strict Off
Option Explicit On
Imports WeifenLuo.WinFormsUI.Docking
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Mono.Data.Sqlite
Imports ZalleRex.BE_Attribute
Partial Public Class clsQUAREZO
	Inherits ZalleRex.clsDALRETROGeraet
 	
	
    ''' <summary>
    ''' Excluded from XML serialization, so it must be assigned at runtime; ClearFlash uses it
    ''' without a Nothing check.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public SerialCom As ZalleRex.clsSerialCom

	''' <summary>
	''' Passing ask = False skips the confirmation box. The result is True both after a successful
	''' erase and when the user answers No, and False only when the device reply fails.
	''' </summary>
	Public Function ClearFlash(Optional ByVal ask As Boolean = True) As Boolean
		Dim antwort As Integer
		Dim res As ZalleRex.clsSerialCom.eComResult
		If ask Then
			antwort = MsgBox("Sind Sie sicher ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.Critical)
        Else
            antwort = MsgBoxResult.Yes
		End If
        ClearFlash = False
        If antwort = MsgBoxResult.Yes Then
            ' Sends ESC followed by "SE" and expects the ASCII ACK character back within the given
            ' timeout of 500; any result other than OK shows an error and returns False.
            If SerialCom.Sendtext(ESC & "SE", Chr(6), 500) <> ZalleRex.clsSerialCom.eComResult.OK Then
                MsgBox("Fehler beim Flash-Speicher")
                Return False
            End If
		End If
        Return True
	End Function

    ''' <summary>
    ''' Rebuilds RasterFontliste from scratch on each call. Every *.fnt file becomes an element
    ''' named by its file name without extension and holding its full path; for example "Big.fnt"
    ''' gives the name "Big". If listing fails, the error is shown and the list keeps only the
    ''' entries added before the failure.
    ''' </summary>
    Public Sub FillRasterFontliste()
        RasterFontliste = New ArrayList
        Dim fontdir As DirectoryInfo
        fontdir = New DirectoryInfo(SubDirs(ZalleRex.GlobalKonstsVars.eObjektListTyp.FONT).SubDir)
        Try
            Dim fi As FileInfo
            For Each fi In fontdir.GetFiles("*.fnt")
                Dim fontname As String = System.IO.Path.GetFileNameWithoutExtension(fi.Name)
                Dim aktElement As New ZalleRex.clsTerminalElement(fontname, fi.FullName)
                RasterFontliste.Add(aktElement)
            Next
        Catch ex As Exception
            MsgBox("Cannot list files in " & SubDirs(ZalleRex.GlobalKonstsVars.eObjektListTyp.FONT).SubDir & " / " & ex.ToString)
        End Try
        fontdir = Nothing

    End Sub

    ''' <summary>
    ''' The base font list is filled first, then the raster fonts are added from the font
    ''' subdirectory.
    ''' </summary>
    Public Overrides Sub FillFontliste()
        MyBase.FillFontliste()
        FillRasterFontliste()
    End Sub
    ''' <summary>
    ''' Builds the page form from the given file, refreshes its look, then hands it to the main
    ''' window through the AddForm2Main delegate as a new form.
    ''' </summary>
    Public Overrides Function Seiteladen(ByVal SeitenDatei As String) As Boolean
        aktUserform = New clsfrmSeite(SeitenDatei, Me)
        CType(aktUserform, clsfrmSeite).mySeite.UpdateLook(True)
        KonstsVars.AddForm2Main.Invoke(aktUserform, ZalleRex.GlobalKonstsVars.eAddFormMode.NewForm)
    End Function

    ''' <summary>
    ''' The override only attaches ExpandableObjectConverter, so a property grid can expand the
    ''' device list; storage stays in the base class.
    ''' </summary>
    <System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Overrides Property Devices() As ZalleRex.clsDevicelist
        Get
            Return MyBase.Devices
        End Get
        Set(ByVal Value As ZalleRex.clsDevicelist)
            MyBase.Devices = Value
        End Set
    End Property

    Public Overrides Function CreateNew(ByVal Bezeichnung As String, ByVal Speicherort As String) As Boolean
        Return MyBase.CreateNew(Bezeichnung, Speicherort)
    End Function

    Public Overrides Function Update(ByRef Quelle As System.Xml.XmlNode) As Boolean
        Dim aktVersion As Single = Me.Version
        ' Each Case must raise myVersion, or the loop never ends. With a current version of 1.3, a
        ' 1.0 file adds the system device (1.1), switches to DALRETROStyle (1.2), then jumps to 1.3.
        While myVersion < aktVersion
            Dim styleNode As XmlElement
            Select Case myVersion
                Case Is <= 1.0F
                    With myDeviceliste
                        .Add(New clsDeviceSystem)
                    End With
                    myVersion = 1.1F
                ' Matches only exactly 1.1. It reads the DALRETROStyle child of Quelle if present,
                ' switches to graphic buttons and marks the project changed so the upgrade is
                ' saved.
                Case 1.1F
                    styleNode = Quelle.SelectSingleNode("DALRETROStyle")
                    myButtondarstellung.Darstellung = ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.grafiktasten
                    If styleNode IsNot Nothing Then
                        myButtondarstellung.ButtonStyle = styleNode.InnerText
                    End If
                    myVersion = 1.2F
                    myStatus = ZalleRex.GlobalKonstsVars.eStatus.ischanged
                ' Any other version still below the current one jumps straight to it, since no
                ' conversion is needed.
                Case Is < aktVersion
                    myVersion = aktVersion
            End Select
        End While
    End Function

    ''' <summary>
    ''' Starts from OK and ORs in the timer result, so any flag set by the timers carries through to
    ''' the caller.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As ZalleRex.clsLog) As ZalleRex.GlobalKonstsVars.eValidateResult
        Dim res As ZalleRex.GlobalKonstsVars.eValidateResult = ZalleRex.GlobalKonstsVars.eValidateResult.OK
        res = res Or myDALRETROTimers.validate(myLog)
        Return res
    End Function

    Public Sub ImportTE2Projekt(ByVal DBname As String)
        myLog = New ZalleRex.clsLog(Me.Basispfad & "\ImportLog.txt", myBezeichnung)
        Dim progress As ZalleRex.ctlProgressinfo
        Dim conn As SqliteConnection
        Dim adapter As SqliteDataAdapter = Nothing
        conn = Nothing
        Dim minVersion As String = ""
        Dim tabelle As DataTable
        Try
            Dim dbVersion As String
            Dim makro As ZalleRex.clsTerminalElement
            Dim seitenRow As DataRow
            Dim makroRow As DataRow
            ' File.Delete raises no error when the file is absent, so a project without a start
            ' page imports the same way.
            System.IO.File.Delete(Me.Basispfad & "\Seiten\Start.pgx")
            ZalleRex.GlobalKonstsVars.frmMain.RemoveDocumentForms()
            ZalleRex.GlobalKonstsVars.frmMain.AddForm2Main(ZalleRex.GlobalKonstsVars.frmAllgemein, ZalleRex.GlobalKonstsVars.eAddFormMode.NewForm)
            conn = New SqliteConnection("Data Source=" & DBname)
            adapter = New SqliteDataAdapter("SELECT * FROM Version ", conn)
            tabelle = New DataTable
            adapter.Fill(tabelle)
            ' Only the first row of Version is read; an empty table throws and ends up in the
            ' outer Catch.
            dbVersion = CStr(tabelle.Rows(0)("DBVersion"))
            minVersion = "3.1.2"
            ' Compared as strings, character by character; for example "3.0.9" < "3.1.2" is true,
            ' so the import is logged as an error and Exit Try skips to Finally.
            If dbVersion < minVersion Then
                myLog.log("DB muß mindestens Version " & minVersion & " haben. Bitte erst aktualisieren", ZalleRex.clsLog.eLogEintragsTyp.Fehler, Me)
                Exit Try
            End If
            adapter = New SqliteDataAdapter("SELECT * FROM Projekte", conn)
            tabelle.Clear()
            adapter.Fill(tabelle)
            ZalleRex.GlobalKonstsVars.Info.ProgressInit("Projekt importieren", False)
            myLog.log("Import Projekt " & System.IO.Path.GetFileNameWithoutExtension(DBname), ZalleRex.clsLog.eLogEintragsTyp.Header)
            myLog.log("TE Version : " & Application.ProductVersion & " / " & ZalleRex.GlobalKonstsVars.Lizenz.UserName, Nothing)
            If Not Directory.Exists(Me.Basispfad & "\Dateien") Then
                Directory.CreateDirectory(Me.Basispfad & "\Dateien")
            End If
            myButtondarstellung.Darstellung = ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
            ' Projekte is expected to hold at least one row; the first row's description is kept
            ' only when not null, and an import note with the source version and date is then
            ' appended.
            If Not tabelle.Rows(0).IsNull("Beschreibung") Then
                myBeschreibung = CStr(tabelle.Rows(0)("Beschreibung"))
            End If
            Me.myBeschreibung = myBeschreibung & " Import von V" & dbVersion & " " & Now.ToShortDateString
            adapter = New SqliteDataAdapter("SELECT * FROM Seiten order by Bezeichnung", conn)
            tabelle.Clear()
            adapter.Fill(tabelle)
            progress = ZalleRex.GlobalKonstsVars.Info.GetProgressinfo("", tabelle.Rows.Count, False)
            ' Each page runs in its own Try, so one failing page is logged and the rest continue.
            ' DoEvents keeps the UI responsive so a cancel can be seen at the end of the
            ' iteration.
            For Each seitenRow In tabelle.Rows
                Application.DoEvents()
                progress.Inc(CStr(seitenRow("Bezeichnung")))
                myLog.log("Seite " & seitenRow("Bezeichnung"), ZalleRex.clsLog.eLogEintragsTyp.Info, Me)
                Try
                    ImportTE2Seite(conn, CStr(seitenRow("bezeichnung")))
                Catch ex As Exception
                    myLog.log(ex.ToString, ZalleRex.clsLog.eLogEintragsTyp.Fehler, Me)
                End Try
                If ZalleRex.GlobalKonstsVars.Info.ProgressCanceled Then
                    Exit For
                End If
            Next
            ' Only macros numbered 5000 or higher are imported as user macros; each bad row is
            ' logged and skipped.
            adapter = New SqliteDataAdapter("SELECT * FROM Makros WHERE NrImDisplay>=5000 order by Bezeichnung", conn)
            tabelle.Clear()
            adapter.Fill(tabelle)
            For Each makroRow In tabelle.Rows
                myLog.log("Makro " & makroRow("Bezeichnung"), ZalleRex.clsLog.eLogEintragsTyp.Info, Me)
                Try
                    makro = New ZalleRex.clsTerminalElement(CInt(makroRow("NrimDisplay")), CStr(makroRow("Bezeichnung")))
                    makro.Data = CStr(makroRow("Makrotext"))
                    myUserMakros.Add(makro)
                Catch exMakro As Exception
                    myLog.log(exMakro.ToString, ZalleRex.clsLog.eLogEintragsTyp.Fehler, Me)
                End Try
            Next
            ' Reached only when every table was read without an uncaught error.
            myStatus = ZalleRex.GlobalKonstsVars.eStatus.ischanged
        Catch exImport As Exception
            ZalleRex.GlobalKonstsVars.Info.ShowFehler(exImport, "Fehler bei Import")
        Finally
            If conn IsNot Nothing Then conn.Close()
            If adapter IsNot Nothing Then adapter.Dispose()
            tabelle = Nothing
        End Try
        ' Runs after Finally whatever happened above, including the early exit on an old database
        ' version, so the project and the import log are always saved and the log is shown.
        Me.Save()
        myLog.save()
        myLog.Show()
        ZalleRex.GlobalKonstsVars.Info.ProgressEnd("")
    End Sub

End Class
