' Keeps a numbered list of clsTerminalElement entries, filled either by callers through Add or
' from the files of a watched directory. Each entry without a TerminalID gets one from the running
' counter nextTerminalID, and adding the same name again only raises its used count. ListeChanged
' fires on add and remove only after Resumelayout and until SuspendLayout, and these two also
' switch the FileSystemWatcher on and off. The list is written as XML through toXML or Save, as a
' semicolon CSV through toDebugList, or as an address table followed by the data through
' CreateRCAdresstable.
#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml
#End Region

''' <summary>
''' Items are stored as Object in the ArrayList, so the XML serializer must be told about
''' clsTerminalElement to write them.
''' </summary>
<System.Xml.Serialization.XmlInclude(GetType(clsTerminalElement))> _
Public Class clsTerminalElementList : Inherits ArrayList : Implements Interfaces.IBEConvertToGTMCEXML, Interfaces.iBEvalidateable


#Region "PurevirtualelPublic Vars"


    'Automatische Id für die Elemente der liste
    <XmlIgnore()> Public nextTerminalID As Integer = 0

    Private maxEntry As Integer = &H10 '16

    ''' <summary>
    ''' Directory that Save writes into; it must already exist when Save runs.
    ''' </summary>
    Public DateiPfad As String = ""

    ''' <summary>
    ''' Chooses case-insensitive Text matching in Find, IndexOf and TerminalIDof; Contains ignores
    ''' case under either setting.
    ''' </summary>
    Public IgnoreCase As Boolean = True


#End Region

#Region "private vars"
    Private myEntryType As GlobalKonstsVars.eTerminalElementListType = GlobalKonstsVars.eTerminalElementListType.Strings
    ''' <summary>
    ''' Starts False, so no ListeChanged is raised until Resumelayout is called.
    ''' </summary>
    Private myEventsenabled As Boolean = False
    Private WithEvents myFilewatcher As FileSystemWatcher
#End Region
#Region "events"
    ''' <summary>
    ''' Element is the added or removed entry; Remove by name passes Nothing.
    ''' </summary>
    Delegate Sub ListeChangedEventHandler(ByVal changeevent As GlobalKonstsVars.eListChangeEvent, ByVal Element As clsTerminalElement)
    Public Event ListeChanged As ListeChangedEventHandler
#End Region


    Public Sub New()


    End Sub

    Public Sub New(ByVal Entrytype As GlobalKonstsVars.eTerminalElementListType)
        myEntryType = Entrytype
    End Sub
    ''' <summary>
    ''' Releases the watcher so file events no longer change the list; the entries stay.
    ''' </summary>
    Public Sub close()
        If Not (myFilewatcher Is Nothing) Then
            myFilewatcher.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Builds the file filter from the template type, then fills the list from the directory and
    ''' starts watching it. An unknown type shows a message and carries on with an empty extension,
    ''' so the filter becomes * and matches every file.
    ''' </summary>
    Public Sub New(ByVal WatchDirectory As String, ByVal Vorlagentyp As GlobalKonstsVars.eDALRETROVorlagentyp)
        Dim dateiendung As String = ""
        Select Case Vorlagentyp
            Case GlobalKonstsVars.eDALRETROVorlagentyp.stepnamen
                dateiendung = ".nav"
            Case GlobalKonstsVars.eDALRETROVorlagentyp.bitmaps
                dateiendung = "*.pg*"
                maxEntry = &H63
            Case GlobalKonstsVars.eDALRETROVorlagentyp.staab1
                dateiendung = ".sta"
            Case GlobalKonstsVars.eDALRETROVorlagentyp.staab2
                dateiendung = ".stb"
            Case GlobalKonstsVars.eDALRETROVorlagentyp.Timername
                dateiendung = ".tmr"
            Case Else
                MsgBox("undefined Vorlagentyp in clsTerminalelementlist.new")
        End Select

        ' The cast keeps the numeric value, so each Vorlagentyp must have a list type with the
        ' same number.
        myEntryType = CType(Vorlagentyp, GlobalKonstsVars.eTerminalElementListType)
        InitFilewatcher(WatchDirectory, "*" & dateiendung)
    End Sub

    ''' <summary>
    ''' Clears the list and adds one entry per matching file, with Text as the name without
    ''' extension and Data as the full path. Going through Add gives each a new ID, so two files
    ''' with nextTerminalID at 0 become IDs 0 and 1 in listing order.
    ''' </summary>
    Private Sub InitFilewatcher(ByVal WatchDirectory As String, ByVal Filter As String)
        Dim datei As FileInfo
        Dim verzeichnis As New DirectoryInfo(WatchDirectory & "\")
        Clear()
        ' A missing directory leaves the list empty without a message; other listing errors are
        ' shown to the user.
        Try
            For Each datei In verzeichnis.GetFiles(Filter)
                Add(New clsTerminalElement(Path.GetFileNameWithoutExtension(datei.Name), datei.FullName))
            Next
        Catch exNotFound As DirectoryNotFoundException
        Catch ex As Exception
            MsgBox("Cannot list files in " & WatchDirectory & ": " & ex.ToString())
        End Try

        ' If the watcher cannot be built, for example for a missing directory, the argument
        ' exceptions are swallowed and myFilewatcher keeps its earlier value, which is why the
        ' other methods check it for Nothing.
        Try
            myFilewatcher = New FileSystemWatcher(WatchDirectory, Filter)
            ' Subdirectories are watched, while the listing above reads only the top directory.
            myFilewatcher.IncludeSubdirectories = True
            ' Changes are handed to the main window's thread, which reads the list.
            myFilewatcher.SynchronizingObject = frmMain
            myFilewatcher.EnableRaisingEvents = True
        Catch exPlatform As PlatformNotSupportedException
            GlobalKonstsVars.Info.ShowInfo("M_1020")
            myFilewatcher = Nothing
        Catch exNull As ArgumentNullException
        Catch exArgument As ArgumentException
        End Try
    End Sub

    ''' <summary>
    ''' Stops both ListeChanged and file events; pair it with Resumelayout.
    ''' </summary>
    Public Sub SuspendLayout()
        myEventsenabled = False
        If Not (myFilewatcher Is Nothing) Then
            myFilewatcher.EnableRaisingEvents = False
        End If
    End Sub

    Public Sub Resumelayout()
        myEventsenabled = True
        If Not (myFilewatcher Is Nothing) Then
            myFilewatcher.EnableRaisingEvents = True
        End If
    End Sub

    ''' <summary>
    ''' used counts how many Add calls referred to an entry; this sets it back to 0 on every entry.
    ''' </summary>
    Public Sub ClearUseCounter()
        Dim element As clsTerminalElement
        Dim i As Integer
        For i = 0 To Count - 1
            element = CType(MyBase.Item(i), clsTerminalElement)
            element.used = 0
        Next
    End Sub

    Public Property EntryType() As GlobalKonstsVars.eTerminalElementListType
        Get
            Return myEntryType
        End Get
        Set(ByVal value As GlobalKonstsVars.eTerminalElementListType)
            myEntryType = value
        End Set
    End Property

    ''' <summary>
    ''' Lookup by Text following IgnoreCase; returns Nothing when no entry matches.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Text As String) As clsTerminalElement
        Get
            Return Find(Text, eFindMode.Text)
        End Get
    End Property

    ''' <summary>
    ''' Linear search that returns the first match in list order, or Nothing. Data and internalID
    ''' compare exactly and Text follows IgnoreCase. For TerminalID, searchdata must be convertible
    ''' by CInt, otherwise the conversion throws.
    ''' </summary>
    Public Function Find(ByVal searchdata As String, ByVal findmode As eFindMode) As clsTerminalElement
        Dim element As clsTerminalElement
        Dim i As Integer
        For i = 0 To Count - 1
            element = CType(MyBase.Item(i), clsTerminalElement)
            Select Case findmode
                Case eFindMode.Data
                    If element.Data = searchdata Then Return element
                Case eFindMode.Text
                    If IgnoreCase Then
                        If element.Text.ToLower() = searchdata.ToLower() Then Return element
                    Else
                        If element.Text = searchdata Then Return element
                    End If
                Case eFindMode.TerminalID
                    If element.TerminalID = CInt(searchdata) Then Return element
                Case eFindMode.internalID
                    If element.internalID = searchdata Then Return element
                Case Else
                    Return Nothing
            End Select
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Always compares ignoring case, whatever IgnoreCase says.
    ''' </summary>
    Public Overloads Function Contains(ByVal value As String) As Boolean
        For Each element As clsTerminalElement In Me
            If element.Text.ToLower() = value.ToLower() Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Index of the first entry whose Text matches under IgnoreCase, or -1; Remove by name depends
    ''' on it.
    ''' </summary>
    Private Overloads Function IndexOf(ByVal value As String) As Integer
        Dim i As Integer
        Dim element As clsTerminalElement
        For i = 0 To Count - 1
            element = CType(MyBase.Item(i), clsTerminalElement)
            If IgnoreCase Then
                If element.Text.ToLower() = value.ToLower() Then Return i
            Else
                If element.Text = value Then Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns -1 when nothing matches, the same value an entry carries before it is numbered.
    ''' </summary>
    Public Function TerminalIDof(ByVal value As String) As Integer
        Dim i As Integer
        Dim element As clsTerminalElement
        For i = 0 To Count - 1
            element = CType(MyBase.Item(i), clsTerminalElement)
            If IgnoreCase Then
                If element.Text.ToLower() = value.ToLower() Then Return element.TerminalID
            Else
                If element.Text = value Then Return element.TerminalID
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' When an entry with the same internalID exists and the new value has no TerminalID yet,
    ''' nothing is added: the existing entry's used count rises and its ID is returned. Otherwise a
    ''' negative TerminalID is replaced by nextTerminalID and the value is appended. Example: with
    ''' nextTerminalID 5, adding X with ID -1 returns 5, and adding another X with ID -1 returns 5
    ''' again and sets used to 2.
    ''' </summary>
    Public Overloads Function Add(ByVal value As clsTerminalElement) As Integer
        Dim vorhanden As clsTerminalElement
        ' An empty internalID falls back to Text, so the duplicate lookup below has a key.
        If value.internalID = "" Then value.internalID = value.Text
        vorhanden = Find(value.internalID, eFindMode.internalID)
        If Not (vorhanden Is Nothing) Then
            If value.TerminalID < 0 Then
                vorhanden.used += 1
                Return vorhanden.TerminalID
            End If
        End If
        If value.TerminalID < 0 Then
            value.TerminalID = nextTerminalID
            nextTerminalID += 1
        End If
        MyBase.Add(value)
        If myEventsenabled Then
            RaiseEvent ListeChanged(GlobalKonstsVars.eListChangeEvent.add, value)
        End If
        Return value.TerminalID
    End Function

    ''' <summary>
    ''' Matches by Text under IgnoreCase. A new entry gets nextTerminalID and used 1, and a found
    ''' one gets its used count raised by one. ListeChanged fires in both cases with the entry.
    ''' </summary>
    Public Overloads Function Add(ByVal Text As String) As clsTerminalElement
        Dim element As New clsTerminalElement
        element = Find(Text, eFindMode.Text)
        If element Is Nothing Then
            element = New clsTerminalElement(nextTerminalID, Text)
            element.used = 1
            MyBase.Add(element)
            nextTerminalID += 1
        Else
            element.used += 1
        End If
        If myEventsenabled Then
            RaiseEvent ListeChanged(GlobalKonstsVars.eListChangeEvent.add, element)
        End If
        Return element
    End Function

    Public Overloads Sub Remove(ByVal value As clsTerminalElement)
        MyBase.Remove(value)
        If myEventsenabled Then
            RaiseEvent ListeChanged(GlobalKonstsVars.eListChangeEvent.remove, value)
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first entry whose Text matches; when none matches nothing changes and no
    ''' event fires.
    ''' </summary>
    Public Overloads Sub Remove(ByVal value As String)
        Dim index As Integer = IndexOf(value)
        If index >= 0 Then
            RemoveAt(index)
            If myEventsenabled Then
                RaiseEvent ListeChanged(GlobalKonstsVars.eListChangeEvent.remove, Nothing)
            End If
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return "Elementliste"
    End Function

    Public Sub Save()
        ' The name is built from EntryType, so the device strings save as Strings.xml in DateiPfad.
        Dim dateiname As String = myEntryType.ToString() & ".xml"
        ' Without an existing directory nothing is written and the user gets a message box.
        If Directory.Exists(DateiPfad) Then
            Divers.SaveObjecttoFile(Me, DateiPfad & "\" & dateiname, "Projekt", ".xml", "")
        Else
            MsgBox(dateiname & " nicht speicherbar da Pfad <" & DateiPfad & "> nicht existent oder ungültig ")
        End If
    End Sub

    ''' <summary>
    ''' With fullRenumber, every entry is numbered in list order starting at StartNr. Otherwise only
    ''' entries with negative IDs are numbered, starting one above the larger of StartNr and the
    ''' highest ID: StartNr 1 with IDs 3, -1, 7, -1 gives the two unnumbered entries 8 and 9.
    ''' nextTerminalID is not advanced in either mode.
    ''' </summary>
    Public Sub Renumber(Optional ByVal StartNr As Integer = 1, Optional ByVal fullRenumber As Boolean = False)
        Dim nummer As Integer = StartNr
        If fullRenumber Then
            For Each element As clsTerminalElement In Me
                element.TerminalID = nummer
                nummer += 1
            Next
        Else
            For Each element As clsTerminalElement In Me
                If element.TerminalID > nummer Then nummer = element.TerminalID
            Next
            nummer += 1
            For Each element As clsTerminalElement In Me
                If element.TerminalID < 0 Then
                    element.TerminalID = nummer
                    nummer += 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reserves 4 address units per entry for the table, then emits one entry per element with its
    ''' address and Data length, followed by all Data strings in the same order. StartAdresse is
    ''' ByRef and ends just past the data: start 100 with Data lengths 3 and 5 gives entries at 108
    ''' and 111 and leaves 116.
    ''' </summary>
    Public Function CreateRCAdresstable(ByRef StartAdresse As Long) As String
        Dim tabelle As String = ""
        StartAdresse = StartAdresse + Count * 4
        For Each element As clsTerminalElement In Me
            tabelle &= Divers.CreateRCTabelleneintrag(StartAdresse, element.Data.Length)
            StartAdresse = StartAdresse + element.Data.Length
        Next
        For Each element As clsTerminalElement In Me
            tabelle &= element.Data
        Next
        Return tabelle
    End Function

    ''' <summary>
    ''' Emits one table entry from StartAdresse and the number of entries in the list.
    ''' </summary>
    Public Function CreateRCMetaPointer(ByRef StartAdresse As Long) As String
        Return Divers.CreateRCTabelleneintrag(StartAdresse, Count)
    End Function

    ''' <summary>
    ''' FileSystemWatcher raises this on the main window's thread; before that window exists, on a
    ''' worker thread.
    ''' </summary>
    Private Sub myFilewatcher_Created(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles myFilewatcher.Created
        ' A new file becomes an entry named after the file without its extension, with the full
        ' path as Data, and is numbered through Add.
        Add(New clsTerminalElement(Path.GetFileNameWithoutExtension(e.Name), e.FullPath))
    End Sub

    Private Sub myFilewatcher_Deleted(ByVal sender As Object, ByVal e As FileSystemEventArgs) Handles myFilewatcher.Deleted
        ' Removes by the file name without extension, matched under IgnoreCase.
        Remove(Path.GetFileNameWithoutExtension(e.Name))
    End Sub

    Private Sub myFilewatcher_Renamed(ByVal sender As Object, ByVal e As RenamedEventArgs) Handles myFilewatcher.Renamed
    End Sub

    ''' <summary>
    ''' Builds a new element named after EntryType with one child per entry. It returns that element
    ''' without attaching it to the tree, so the caller must append it. Child names drop every
    ''' lowercase s from the type name, so Strings gives String.
    ''' </summary>
    Public Function toXML(ByRef aktKnoten As XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML
        Dim neuerKnoten As XmlNode
        Dim elementName As String
        Dim listenKnoten As XmlNode
        Dim doc As XmlDocument = aktKnoten.OwnerDocument
        Dim element As Object
        With doc
            listenKnoten = .CreateElement(myEntryType.ToString())
            elementName = Replace(myEntryType.ToString(), "s", "")
            For Each element In Me
                Select Case myEntryType
                    Case GlobalKonstsVars.eTerminalElementListType.Timers
                        ' Timers are not written: each entry only shows a message and adds no
                        ' child.
                        MsgBox("clsTerminalelementlist.toXMl should not be called for Timers")
                    Case GlobalKonstsVars.eTerminalElementListType.BITMAPS
                        With doc
                            neuerKnoten = .CreateElement(elementName)
                            Divers.AddAttribute2XMLNode(neuerKnoten, "ID", CStr(element.TerminalID))
                            neuerKnoten.InnerText = Path.GetFileName(CType(element, clsTerminalElement).Text)
                        End With
                        listenKnoten.AppendChild(neuerKnoten)
                    Case GlobalKonstsVars.eTerminalElementListType.Strings
                        neuerKnoten = .CreateElement(elementName)
                        Divers.AddAttribute2XMLNode(neuerKnoten, "ID", CStr(element.TerminalID))
                        neuerKnoten.InnerText = CStr(element.Text)
                        listenKnoten.AppendChild(neuerKnoten)
                    ' Other types let each element fill its own node. This file does not set
                    ' Option Strict, so the call is late bound and each element needs a matching
                    ' toxml.
                    Case Else
                        neuerKnoten = doc.CreateElement(elementName)
                        element.toxml(neuerKnoten, Nothing, Nothing)
                        listenKnoten.AppendChild(neuerKnoten)
                End Select
            Next
        End With
        Return listenKnoten
    End Function

    ''' <summary>
    ''' Makes no checks; the result is always ok.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Return GlobalKonstsVars.eValidateResult.ok
    End Function

    Public Overrides Function Clone() As Object
        Return CType(Me.MemberwiseClone, clsTerminalElementList)
    End Function

    ''' <summary>
    ''' Writes TerminalID, Text, Data in decimal view and Data in hex, separated by semicolons, to a
    ''' CSV named after EntryType. Any error, such as a missing folder, is swallowed and no message
    ''' is shown.
    ''' </summary>
    Public Sub toDebugList(ByVal destPath As String)
        Dim writer As StreamWriter
        Dim dateiname As String
        Try
            dateiname = Path.Combine(destPath, myEntryType.ToString()) & ".csv"
            writer = File.CreateText(dateiname)
            writer.WriteLine("TerminalID;Text;Data;Data Hex")
            For Each element As clsTerminalElement In Me
                writer.WriteLine(CStr(element.TerminalID) & ";" & element.Text & ";" & Divers.ConvertToDecimalview(element.Data, True) & ";" & Divers.ConvertToHex(element.Data, ","))
            Next
            writer.Flush()
            writer.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Enum eFindMode
        Text
        Data
        TerminalID
        internalID
    End Enum


#Region "private vars"
#End Region

#Region "subs"

#End Region

#Region "functions"

#End Region

End Class
