' Gathers helpers used across the application: localizing WinForms controls and menus, range and
' comparison checks that log or show messages, XML serialization, conversions of command strings
' between plain, two-byte protocol, hex and decimal-view forms, directory copy, delete, backup and
' zip extraction, font-file generators, and an owner-drawn status bar progress panel. GetLocalizer
' hands out cached clsLocalizer instances; the two localizing functions fetch one on their
' outermost call and pass it down their recursion. BackupGeraet drives CopyDir, which recurses per
' subfolder and reports progress through the global Info object. Many helpers show errors through
' Info and read the global aktUserlevel to decide whether a failure is shown.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.Security
Imports System.Security.Permissions

Imports ICSharpCode.SharpZipLib.Zip

Public Module Divers



    ''' <summary>
    ''' Pairs a subdirectory name with a flag for whether the user sees it; the constructor fills
    ''' both fields in one step, and a default value has SubDir Nothing and Uservisible False.
    ''' </summary>
    Public Structure SubDirEintrag
        Dim SubDir As String
        Dim Uservisible As Boolean
        Public Sub New(ByVal newSubDir As String, ByVal newUservisible As Boolean)
            SubDir = newSubDir
            Uservisible = newUservisible
        End Sub

    End Structure

    ''' <summary>
    ''' Orders ListView items by the text of one subitem column. The comparison is on text, not
    ''' numbers, so for a column holding "10" and "9", "10" sorts first because '1' precedes '9'.
    ''' </summary>
    Public Class ColumnSorter
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Index into each item's SubItems, where 0 is the item's own text. An index beyond an
        ''' item's subitem count makes Compare throw, so every row needs at least that many
        ''' subitems.
        ''' </summary>
        Public Sortspalte As Integer = 0

        Public SortReverse As Boolean = False

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim Eintrag1 As ListViewItem
            Dim Eintrag2 As ListViewItem
            Dim Vergleich As Integer

            Eintrag1 = CType(x, ListViewItem)
            Eintrag2 = CType(y, ListViewItem)
            ' String.Compare with two arguments is culture-sensitive and case-sensitive; only the
            ' sign of the result carries the order.
            Vergleich = String.Compare(Eintrag1.SubItems.Item(Sortspalte).Text, Eintrag2.SubItems.Item(Sortspalte).Text)

            ' Negating the result turns ascending into descending without changing the comparison,
            ' so toggling SortReverse and sorting again reverses the list.
            If SortReverse Then
                Return -1 * Vergleich
            Else
                Return Vergleich
            End If

        End Function


    End Class


#Region "Declarations Windows-API"



    'gerätespezifische dll

    Public Delegate Sub dAddForm2Main(ByVal SrcForm As WeifenLuo.WinFormsUI.Docking.DockContent, ByVal AddMode As GlobalKonstsVars.eAddFormMode)


    ''' <summary>
    ''' The handle of the program's open window whose title is lpWindowName, 0 if there is none
    ''' (lpClassName is not used).
    ''' </summary>
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
        ' Only this application's own forms are searched, not other windows on the desktop. The
        ' title must match exactly, and when several forms share a title the first one in
        ' Application.OpenForms wins.
        For Each aktform As Form In Application.OpenForms
            If aktform.Text = lpWindowName Then Return aktform.Handle.ToInt32
        Next
        Return 0
    End Function

    ' Erfordert eien Deklaration von Win32Api.txt:
    Public Declare Function SendMessage Lib "user32" _
        Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, _
        ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    ' Erfordert eien Deklaration von Win32Api.txt:
    Public Declare Function GetClassName Lib "user32" _
        Alias "GetClassNameA" (ByVal hWnd As Integer, _
        ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer


#End Region

#Region "Deklaration und Initialisierungsroutine für SHFILEOPERATION"
    ''' <summary>
    ''' WithEvents routes this module-level serializer's events to the Serializer_ handlers at the
    ''' end of the module. SaveObjecttoFile declares a local variable with the same name, which
    ''' hides this field inside that function, so serializers created there do not reach those
    ''' handlers.
    ''' </summary>
    Private WithEvents Serializer As XmlSerializer
    ''' <summary>
    ''' Operation codes for the wFunc field of SHFILEOPTSTRUCT: move, copy, delete and rename, as
    ''' defined for the shell's SHFileOperation.
    ''' </summary>
    Private Const FO_MOVE As Long = 1
    Private Const FO_COPY As Long = 2
    Private Const FO_DELETE As Long = 3
    Private Const FO_RENAME As Long = 4

    ' SHFILEOPSTRUCT-konstanten
    Private Const FOF_MULTIDESTFILES As Long = 1
    ''' <summary>
    ''' Flags for the fFlags field. Each is a distinct power of two, so several can be combined with
    ''' Or; for example, FOF_SILENT Or FOF_NOCONFIRMATION gives 20.
    ''' </summary>
    Private Const FOF_CONFIRMMOUSE As Long = 2
    Private Const FOF_SILENT As Long = 4
    Private Const FOF_RENAMEONCOLLISION As Long = 8
    Private Const FOF_NOCONFIRMATION As Long = 16
    Private Const FOF_WANTMAPPINGHANDLE As Long = 32
    Private Const FOF_ALLOWUNDO As Long = 64
    Private Const FOF_FILESONLY As Long = 128
    Private Const FOF_SIMPLEPROGRESS As Long = 256
    Private Const FOF_NOCONFIRMMKDIR As Long = 512
    Private Const FOF_NOERRORUI As Long = 1024
    Private Const FOF_NORECURSION As Long = 4096
    Private Const FOF_NOCOPYSECURITYATTRIBS As Long = 2048
    Private Const FOF_NO_CONNECTED_ELEMENTS As Long = 8192
    Private Const FOF_WANTNUKEWARNING As Long = 16384
    Private Const FOF_NORECURSEREPARSE As Long = 32768

#End Region


#Region "Private type Declarations"
    ''' <summary>
    ''' Mirrors the native SHFILEOPSTRUCT handed to SHFileOperation. It is marshalled field by field
    ''' in declaration order, so the order and types here must match the native layout; inserting or
    ''' reordering a field would shift every field after it.
    ''' </summary>
    Private Structure SHFILEOPTSTRUCT
        Dim hWnd As Integer ' Handle of the window requesting file operation
        Dim wFunc As Integer ' File operation
        Dim pFrom As String ' Source path name
        Dim pTo As String ' Destination path name
        Dim fFlags As Integer ' As above, mods to operation
        Dim fAnyOperationsAborted As Boolean ' Don't set this! (Returns true if user aborts)
        Dim hNameMappings As Integer ' Don't set this!
        Dim lpszProgressTitle As String ' Can specify your own title here
    End Structure
#End Region

#Region "Private API Declarations"
    ''' <summary>
    ''' P/Invoke entry for the shell file operation. The structure is passed ByRef so the native
    ''' side can write fAnyOperationsAborted and hNameMappings back into the caller's copy.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("shell32.dll")> _
    Private Function SHFileOperation(ByRef lpFileOp As SHFILEOPTSTRUCT) As Integer
    End Function
#End Region


#Region "dll laden"



    ''' <summary>
    ''' lädt eine Assembly
    ''' </summary>
    ''' <param name="AssemblyPfad">vollständiger Pfad der  Assembly </param>
    ''' <returns>die decl. Assembly oder nothing</returns>
    ''' <remarks></remarks>
    Public Function GeraeteDllLaden(ByVal AssemblyPfad As String) As Assembly
        ' The test looks for ".dll" anywhere in the lower-cased path, not only at its end.
        ' "Geraet" becomes "Geraet.dll" and "GERAET.DLL" stays unchanged. A path such as
        ' "C:\x.dll.bak\Geraet" gets no suffix, because the substring already occurs in a folder
        ' name.
        If InStr(AssemblyPfad.ToLower, ".dll") = 0 Then
            AssemblyPfad = AssemblyPfad & ".dll"
        End If
        ' Only FileNotFoundException is caught. It is shown as a hint with the path and message
        ' key E_1003, and the function falls through to return Nothing. Other load failures, such
        ' as a file that is not a valid assembly, reach the caller.
        Try

            Return Assembly.LoadFrom(AssemblyPfad)
        Catch ex As FileNotFoundException
            '  diese Gerätespezifische dll ist nicht Projektspezifisch anzupassen
            'deswegen nur Info anbieten (evtl noch ausblenden)
            Info.ShowInfo(AssemblyPfad, "E_1003", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)

        End Try
        Return Nothing

    End Function

#End Region


#Region "Localizer lesen und setzen"


    ''' <summary>
    ''' Übersetzt alle Controls gegen wieder rekursiv
    ''' </summary>
    ''' <param name="aktControl">das aktuelle control</param>
    ''' <param name="aktlocalizer">keine Ahnung</param>
    ''' <remarks></remarks>
    Public Function SetControlsBeschriftung(ByRef aktControl As Control, Optional ByRef aktlocalizer As clsLocalizer = Nothing, Optional ByVal Parent As String = "") As clsLocalizer


        ' Builds localizer keys from the dotted chain of container names and sets each text to the
        ' localized value, passing the current text as fallback. Example: form frmMain holds panel
        ' pnl, which holds button btnOk. The top call recurses into pnl with Parent "frmMain";
        ' there btnOk gets key "frmMain.pnl.btnOk", and pnl itself gets "frmMain.pnl" at the end
        ' of that call. The form's own text uses "frmMain". A group grp inside pnl would give its
        ' children keys such as "frmMain.pnl.grp.x".
        Dim ctl As Control
        Dim aktNamespace As String

        ' A localizer is resolved only when none is supplied, normally on the outermost call, from
        ' the namespace of the control's runtime type. It is passed ByRef to every recursive call
        ' and returned, so one instance serves the whole tree and the caller can reuse it.
        If aktlocalizer Is Nothing Then
            aktNamespace = aktControl.GetType.Namespace
            aktlocalizer = GetLocalizer(aktNamespace)
        End If
        Try
            For Each ctl In aktControl.Controls

                ' A control with children is not localized in this loop; the final step of its
                ' recursive call sets its own text, keyed by its parent chain. PropertyGrid is
                ' skipped entirely, so neither its inner controls nor its own text are touched.
                If ctl.Controls.Count > 0 Then

                    ' UC mit subcontrols rekursiv auflösen
                    If ctl.GetType IsNot GetType(PropertyGrid) Then
                        If Parent = "" Then
                            SetControlsBeschriftung(ctl, aktlocalizer, aktControl.Name)
                        Else
                            SetControlsBeschriftung(ctl, aktlocalizer, Parent & "." & aktControl.Name)

                        End If

                    End If
                Else
                    ' This inner Try swallows only the three listed exception types, so a control
                    ' that fails in one of those ways does not stop its remaining siblings. Any
                    ' other exception leaves this level's loop and goes to the outer handler.
                    Try

                        'Controls ohne subcontrols auflösen
                        Select Case ctl.GetType.Name
                            ' A ListView keeps its own text. Each column header gets a key ending
                            ' in ".Col" plus its index, e.g. "frmMain.lvwDaten.Col0" for the first
                            ' column of a list placed directly on the form.
                            Case GetType(ListView).Name
                                Dim aktListView As ListView = CType(ctl, ListView)
                                For Each colHeader As ColumnHeader In aktListView.Columns
                                    If Parent = "" Then
                                        colHeader.Text = aktlocalizer.localize(aktControl.Name & "." & ctl.Name & ".Col" & colHeader.Index, colHeader.Text)
                                    Else
                                        colHeader.Text = aktlocalizer.localize(Parent & "." & aktControl.Name & "." & ctl.Name & ".Col" & colHeader.Index, colHeader.Text)
                                    End If
                                Next
                            Case GetType(TextBox).Name
                                'don't localize TextBoxes 
                            Case Else
                                If Parent = "" Then
                                    ctl.Text = aktlocalizer.localize(aktControl.Name & "." & ctl.Name, ctl.Text)
                                Else
                                    ctl.Text = aktlocalizer.localize(Parent & "." & aktControl.Name & "." & ctl.Name, ctl.Text)
                                End If
                        End Select
                    Catch ex As System.NotSupportedException
                    Catch ex As MissingMemberException

                    Catch ex As WELRONEX.MetaDraw.CMetaDrawException

                    End Try
                End If
                ' Runs on every direct child after its branch, including TextBox and PropertyGrid
                ' children whose text was left unchanged.
                ctl.ResumeLayout()

            Next
        Catch ex As Exception
            ' An exception outside the inner handler abandons the remaining children of this
            ' level. Only admin users see it, and the container's own text is still localized
            ' below.
            If aktUserlevel = eUserLevel.admin Then
                Info.ShowFehler(ex)
            End If


        End Try
        'Window selber übersetzen
        Try
            ' The container's own text is set after its children, keyed by the name chain without
            ' a child part. Every exception here is swallowed, and the text then stays as it was.
            If Parent = "" Then
                aktControl.Text = aktlocalizer.localize(aktControl.Name, aktControl.Text)

            Else
                aktControl.Text = aktlocalizer.localize(Parent & "." & aktControl.Name, aktControl.Text)

            End If
        Catch ex As WELRONEX.MetaDraw.CMetaDrawException

        Catch ex As Exception

        End Try

        Return aktlocalizer
    End Function


    ''' <summary>
    ''' Localizes a classic Menu tree by item Tag rather than Name. Each item gets the key "menue."
    ''' plus its Tag, or "menue.&lt;Parent&gt;.&lt;Tag&gt;" when a Parent is given. Submenus are
    ''' handled before their owning item. The recursive call passes no Parent, so nested items use
    ''' "menue.&lt;Tag&gt;" even when the top call had one, and nested items with equal Tags share a
    ''' translation.
    ''' </summary>
    Public Function SetMenueBeschriftung(ByRef aktmenue As Menu, Optional ByRef aktlocalizer As clsLocalizer = Nothing, Optional ByVal Parent As String = "") As clsLocalizer
        Dim aktNamespace As String
        Dim mnuItem As MenuItem

        ' As in SetControlsBeschriftung, the localizer comes from the menu's type namespace only
        ' when none is passed; the same instance goes to every nested call and is returned.
        If aktlocalizer Is Nothing Then
            aktNamespace = aktmenue.GetType.Namespace
            aktlocalizer = GetLocalizer(aktNamespace)
        End If

        For Each mnuItem In aktmenue.MenuItems
            If mnuItem.MenuItems.Count > 0 Then
                SetMenueBeschriftung(mnuItem, aktlocalizer)
            End If
            If Parent = "" Then
                mnuItem.Text = aktlocalizer.localize("menue." & mnuItem.Tag, mnuItem.Text)
            Else
                mnuItem.Text = aktlocalizer.localize("menue." & Parent & "." & mnuItem.Tag, mnuItem.Text)

            End If
        Next
        Return aktlocalizer
    End Function

#End Region

#Region "Wertüberprüfung"
    ''' <summary>
    ''' überprüft eine Float-Konstante gegen übergebene Min/Max-Grenze
    ''' </summary>
    ''' <param name="Wert"></param>
    ''' <param name="Min"></param>
    ''' <param name="Max"></param>
    ''' <param name="WertBezeichnung">soll die Konstante beschreiben</param>
    ''' <returns>true wenn Wert i.O.</returns>
    ''' <remarks></remarks>
    Public Function CheckWert(ByVal Wert As Single, ByVal Min As Single, ByVal Max As Single, ByVal WertBezeichnung As String) As Boolean
        Dim InfoArray As Array
        If IsNumeric(Wert) = False Then Return True

        ' Bounds are inclusive. With Min 0 and Max 10, a value of 10 returns True, while 10.5
        ' shows message M_1018 filled with WertBezeichnung, Min and Max and returns False. A NaN
        ' value compares False against both bounds and passes.
        If Wert < Min Or Wert > Max Then
            InfoArray = Array.CreateInstance(GetType(String), 3)
            InfoArray(0) = WertBezeichnung
            InfoArray(1) = Min
            InfoArray(2) = Max
            Info.ShowInfo(InfoArray, "M_1018", clsInfo.eMsgBoxFontsizes.medium, False, clsInfo.eInfoTyp.Hinweis)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Überprüft, ob ein Wert im vorgegebenen Bereich liegt
    ''' </summary>
    ''' <param name="NeuerWert">Wert der geprüft werden soll</param>
    ''' <param name="Min"></param>
    ''' <param name="Max"></param>
    ''' <param name="Propertyname">Name des übergbenen Wertes für Logausgabe</param>
    ''' <param name="Bewertung">warning oder error</param>
    ''' <param name="aktlog"></param>
    ''' <param name="Quelle">das Objekt, daß den Wert liefert</param>
    ''' <param name="FitToRange">sichert bei Fehler, daß der Wert im Bereich liegt</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckWert(ByRef NeuerWert As Object, ByVal Min As Object, ByVal Max As Object, ByVal Propertyname As String, _
        ByVal Bewertung As eValidateResult, ByVal aktlog As clsLog, ByVal Quelle As Object, Optional ByVal FitToRange As Boolean = True) As eValidateResult

        ' Compares with late binding, so NeuerWert, Min and Max may be of any numeric type; a
        ' value that IsNumeric rejects is reported ok without a check. Bounds are inclusive.
        ' Example with Min 0, Max 100, FitToRange True and a non-admin user: 150 logs M_1018 with
        ' the property's display name, 0 and 100, is clamped to 100 in the caller's variable, and
        ' the function still returns Bewertung.
        Dim wertstatus As eValidateResult = eValidateResult.ok

        Dim descriptoren As PropertyDescriptorCollection
        Dim t As clsTC_Custom
        If Not IsNumeric(NeuerWert) Then
            Return eValidateResult.ok
        End If

        Try
            If NeuerWert < Min Or NeuerWert > Max Then
                wertstatus = Bewertung
                t = New clsTC_Custom
                Dim descriptor As String = Propertyname
                descriptoren = t.GetProperties(Nothing, Quelle, Nothing)
                Try
                    ' Display names come from the descriptors that clsTC_Custom reports for
                    ' Quelle. When the lookup finds no descriptor, reading DisplayName throws
                    ' NullReferenceException, and the handler resets the status to ok without
                    ' logging. The clamping below still applies, so an unknown property name
                    ' clamps the value silently and reports ok.
                    descriptor = descriptoren(Propertyname).DisplayName
                    Dim infoarray As Array = Array.CreateInstance(GetType(String), 3)
                    infoarray(0) = descriptor
                    infoarray(1) = Min
                    infoarray(2) = Max

                    aktlog.log(infoarray, "M_1018", Bewertung, Quelle)
                Catch ex As System.NullReferenceException
                    wertstatus = eValidateResult.ok
                End Try

                ' Clamping happens only for users below admin; admins keep the out-of-range value
                ' and only get the log entry. A value above Max becomes Max, and any other
                ' out-of-range value becomes Min, so -5 with Min 0 becomes 0. NeuerWert is ByRef,
                ' so this overwrites the caller's variable.
                If FitToRange And aktUserlevel < eUserLevel.admin Then
                    ' Wert in Range bringen
                    If NeuerWert > Max Then
                        NeuerWert = Max
                    Else
                        NeuerWert = Min
                    End If
                End If
            End If
        Catch ex As Exception

            ' Any other failure, such as values that cannot be compared with each other, is
            ' reported as ok.
            Return eValidateResult.ok
        End Try
        Return wertstatus
    End Function

    ''' <summary>
    ''' Überprüft, ob ein Wert im vorgegebenem Bereich liegt
    ''' </summary>
    ''' <param name="NeuerWert">Wert der geprüft werden soll</param>
    ''' <param name="Vergleichswert">Bezugswert</param>
    ''' <param name="WertBezeichnung">Name des übergebenen Wertes (für Logausgabe)</param>
    ''' <param name="VergleichswertBezeichnung">Name des Vergleichswertes (für Logausgabe)</param>
    ''' <param name="Vergleichsmode">Prüfmodus</param>
    ''' <param name="Bewertung">warning oder error</param>
    ''' <param name="aktlog"></param>
    ''' <param name="Quelle">das Objekt, daß den Wert liefert</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckWert(ByVal NeuerWert As Object, ByVal Vergleichswert As Object, ByVal WertBezeichnung As String, _
         ByVal VergleichswertBezeichnung As String, ByVal Vergleichsmode As eCheckwertVergleich, _
         ByVal Bewertung As eValidateResult, ByVal aktlog As clsLog, ByVal Quelle As Object) As eValidateResult


        ' The mode names the relation that counts as a finding: the status becomes Bewertung when
        ' NeuerWert stands in that relation to Vergleichswert. Example: kleinergleich with
        ' NeuerWert 5 and Vergleichswert 5 is a finding, logged with M_1054; the same values under
        ' kleiner give ok. An unknown mode only writes a text line to the log and returns ok.
        Dim wertstatus As eValidateResult = eValidateResult.ok

        Dim LogMessage As String = ""
        Dim descriptoren As PropertyDescriptorCollection
        Dim t As clsTC_Custom

        If Not IsNumeric(NeuerWert) Then
            Return eValidateResult.ok
        End If

        Try

            Select Case Vergleichsmode
                Case eCheckwertVergleich.kleinergleich
                    If NeuerWert <= Vergleichswert Then
                        wertstatus = Bewertung
                    End If
                    LogMessage = "M_1054"
                Case eCheckwertVergleich.größergleich
                    If NeuerWert >= Vergleichswert Then
                        wertstatus = Bewertung
                    End If
                    LogMessage = "M_1055"

                Case eCheckwertVergleich.kleiner
                    If NeuerWert < Vergleichswert Then
                        wertstatus = Bewertung
                    End If
                    LogMessage = "M_1057"
                Case eCheckwertVergleich.größer
                    If NeuerWert > Vergleichswert Then
                        wertstatus = Bewertung
                    End If
                    LogMessage = "M_1058"
                Case Else
                    aktlog.log("falscher Aufruf für Checkwert " & WertBezeichnung, Nothing)
            End Select
            ' Display names for both values are looked up only when the status compares above
            ' zero, and both go into a two-element array for the message.
            If wertstatus > 0 Then

                t = New clsTC_Custom


                Dim descriptor As String = WertBezeichnung
                Dim Vergleichsdescriptor As String = VergleichswertBezeichnung

                descriptoren = t.GetProperties(Nothing, Quelle, Nothing)

                Try
                    ' Unlike the range overload, a missing descriptor for WertBezeichnung only
                    ' skips the log entry, and the status stays Bewertung. For the comparison
                    ' value, any exception is swallowed, so its raw name VergleichswertBezeichnung
                    ' is used instead.
                    descriptor = descriptoren(WertBezeichnung).DisplayName
                    Try
                        Vergleichsdescriptor = descriptoren(VergleichswertBezeichnung).DisplayName
                    Catch ex As Exception

                    End Try
                    Dim infoarray As Array = Array.CreateInstance(GetType(String), 2)
                    infoarray(0) = descriptor
                    infoarray(1) = Vergleichsdescriptor

                    aktlog.log(infoarray, LogMessage, Bewertung, Quelle)
                Catch ex As System.NullReferenceException
                End Try




            End If
        Catch ex As Exception
            Return eValidateResult.ok
        End Try


        Return wertstatus
    End Function
#End Region

#Region "XML Serialisierung / Deserialisierung "

    ''' <summary>
    ''' liefert die Sprachresourcen
    ''' ist kein singleton, da die Localizer auch als Scriptcontainer genutzt werden
    ''' und immer neue Scriptcontainer verwendet werden sollen
    ''' </summary>
    ''' <param name="ResourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLocalizer(ByVal ResourceFile As String) As clsLocalizer
        ' The two Replace calls below are case-sensitive and act on every occurrence:
        ' "TouchEdit.Forms" becomes "ZalleRex.Forms", while "touchedit" stays as it is.
        Dim alocalizer As clsLocalizer = Nothing
        ' Resources of these namespaces are looked up under ZalleRex, so they share one resource
        ' file.
        ResourceFile = ResourceFile.Replace("TouchEdit", "ZalleRex")
        ResourceFile = ResourceFile.Replace("MITSE", "ZalleRex")
        ' With a loaded configuration, localizers are cached in the shared Localizers list. One is
        ' reused when both the resource name and the current language match; otherwise a new one
        ' is created and added. Each call refreshes markUsedEntry from the configuration, whether
        ' cached or new. Without a configuration, every call creates a fresh German localizer that
        ' is not cached.
        If KonfigLokal IsNot Nothing Then
            'vorhandenen nutzen
            For Each lszr As clsLocalizer In Localizers
                ' A localizer for the same resource but another language does not match. Switching
                ' lastSprache therefore adds a further localizer to the list and keeps the old
                ' one.
                If lszr.ResourceFile = ResourceFile And KonfigLokal.lastSprache = lszr.Sprache Then
                    alocalizer = lszr
                    Exit For
                End If
            Next
            'wenn nicht vorhanden, neu anlegen
            If alocalizer Is Nothing Then
                alocalizer = New clsLocalizer(ResourceFile, KonfigLokal.lastSprache)
                Localizers.Add(alocalizer)
            End If
            alocalizer.markUsedEntry = KonfigLokal.markUsedLanguageEntry
        Else
            'ohne config, z.b. beim setup oder laden der config
            alocalizer = New clsLocalizer(ResourceFile, "de")
        End If

        Return alocalizer
    End Function

    ''' <summary>
    ''' Wandelt ein Objekt in einen xml-String um
    ''' </summary>
    ''' <param name="aktObjekt">das Objekt</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function SaveObjecttoString(ByVal aktObjekt As Object) As String
        ' Serializes into memory with a serializer built for the object's runtime type, then
        ' decodes the bytes as UTF-8 into a string. Any failure, including a Nothing argument or a
        ' type XmlSerializer cannot handle, returns an empty string; only users above the user
        ' level see the error.
        Dim UTF8 As New System.Text.UTF8Encoding
        Dim aktStream As New MemoryStream
        Dim nummerformat As String = Application.CurrentCulture.Name

        Try
            Dim aktSerializer As New XmlSerializer(aktObjekt.GetType)
            aktSerializer.Serialize(aktStream, aktObjekt)
            Return New [String](UTF8.GetChars(aktStream.ToArray()))

        Catch ex As Exception
            If aktUserlevel > eUserLevel.user Then Info.ShowFehler(ex)
            Return ""
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Lädt ein Objekt aus einer XML-Datei
    ''' </summary>
    ''' <param name="QuellDatei">pfad+name der Datei</param>
    ''' <param name="aktNamespace"></param>
    ''' <returns>das Objekt</returns>
    ''' <remarks></remarks>
    Public Function LoadObjectfromFile(ByVal QuellDatei As String, ByVal aktNamespace As String) As Object
        ' Both overloads leave the reading to clsDeserializer and return its DeserializedObject.
        ' This one identifies the content by file and namespace, the next one by the expected type
        ' and file.
        Dim aktDeserializer As New clsDeserializer(QuellDatei, aktNamespace)
        Return aktDeserializer.DeserializedObject

    End Function
    Public Function LoadObjectfromFile(ByVal Objekttyp As System.Type, ByVal QuellDatei As String) As Object
        Dim aktDeserializer As New clsDeserializer(Objekttyp, QuellDatei)
        Return aktDeserializer.DeserializedObject

    End Function
    ''' <summary>
    ''' Allgemeine Prozedur zum Speicher eines Objektes in einer XML-Datei
    ''' </summary>
    ''' <param name="Objekt">objekt selber</param>
    ''' <param name="Zieldatei">Rückgabe des Dateinamens (other pfad+name filename)</param>
    ''' <param name="Dateibezeichnung">type des zu sovernden Objektes</param>
    ''' <param name="Dateiendung">standardendung für dateityp</param>
    ''' <param name="Stylesheet">verweis auf stylesheetdatei</param>
    ''' <returns>true wenn Speichern erfolgreich, sonst false</returns>
    ''' <remarks></remarks>
    Public Function SaveObjecttoFile(ByVal Objekt As Object, ByRef Zieldatei As String, Optional ByVal Dateibezeichnung As String = "Projekt", Optional ByVal Dateiendung As String = ".xml", Optional ByVal Stylesheet As String = "") As Boolean
        Dim akttextWriter As XmlTextWriter = Nothing
        Dim aktDialog As SaveFileDialog
        Dim nummerformat As String = Application.CurrentCulture.Name

        Dim Serializer As XmlSerializer

        ' An empty target name opens a save dialog in the configured data folder. Cancelling
        ' returns False before any file is touched, and the chosen path is written back through
        ' the ByRef Zieldatei. With the defaults, the filter reads "Projekt (*.xml)|*.xml".
        If Zieldatei = "" Then
            aktDialog = New SaveFileDialog
            With aktDialog
                .InitialDirectory = KonfigLokal.DatenBasisPfad
                .DefaultExt = "*" + Dateiendung
                .Filter = Dateibezeichnung & " (*" & Dateiendung & ")|*" & Dateiendung
                .FilterIndex = 1
                .Title = Dateibezeichnung & " speichern :" & Objekt.GetType.ToString
                If .ShowDialog = DialogResult.OK Then
                    'Gerät in Datei speichern
                    Zieldatei = .FileName
                Else
                    Return False
                End If
            End With
        End If
        Try
            ' The serializer is built for the runtime type, so a derived object is written with
            ' its own root element and members.
            Serializer = New XmlSerializer(Objekt.GetType)
            akttextWriter = New XmlTextWriter(Zieldatei, System.Text.Encoding.UTF8)
            akttextWriter.Formatting = Formatting.Indented
            ' The xml-stylesheet processing instruction is written before the serializer emits the
            ' root element, so viewers that honour it render the file through the given XSL.
            If Stylesheet <> "" Then
                akttextWriter.WriteProcessingInstruction("xml-stylesheet", "type='text/xsl' href='" & Stylesheet & "'")
            End If

            Serializer.Serialize(akttextWriter, Objekt)

        Catch ex As Exception
            Info.ShowFehler(ex, "E_1001")
            Return False
        Finally
            ' Closing in Finally releases the file even when serialization fails. Errors are shown
            ' with key E_1001 and yield False.
            If akttextWriter IsNot Nothing Then akttextWriter.Close()
        End Try
        Return True

    End Function
#End Region

#Region "div. Konvertierungsfunktionen"

    Public Delegate Sub dStringparameterDelegate(ByVal Parameter As String)
    Public Delegate Sub dShowStatusinfo(ByVal Panel As Integer, ByVal Text As String)


    ''' <summary>
    ''' Ersetzt in allen Dialogen die Umlaute etc
    ''' </summary>
    ''' <param name="text"></param>
    ''' <returns>Text mit Ersettzungen</returns>
    ''' <remarks> </remarks>
    Public Function ReplaceSonderzeichen(ByVal text As String, ByVal mode As eReplacemode) As String
        ' In Pfadname mode, invalid path characters, dots and slashes become underscores, and a
        ' double quote becomes two single quotes; "Projekt 1.2/A" becomes "Projekt 1_2_A". Users
        ' above the advanced level get message M_1017 whenever anything changed.
        Dim i As Integer
        Dim aktzeichen As Char
        Dim newtext As String = ""
        Select Case mode
            Case eReplacemode.Pfadname
                newtext = text
                For Each aktzeichen In IO.Path.GetInvalidPathChars
                    newtext = Replace(newtext, aktzeichen, "_")
                Next
                newtext = Replace(newtext, ".", "_")
                newtext = Replace(newtext, """", "''")
                newtext = Replace(newtext, "/", "_")
                If newtext <> text Then
                    If aktUserlevel > eUserLevel.advanced Then
                        Info.ShowInfo("M_1017", clsInfo.eMsgBoxFontsizes.standard, True, clsSound.eSounds.Hinweis)
                    End If

                End If

            ' Every other mode copies the text character by character and swaps each listed
            ' character for one fixed code. Upper- and lower-case umlauts map to the same code, so
            ' their case is lost. Chr with codes above 127 yields a character from the current
            ' ANSI code page, so the result depends on the system's code page.
            Case Else
                For i = 0 To Len(text) - 1
                    Select Case text.Substring(i, 1)
                        Case "°"
                            newtext = newtext & Chr(223)
                        Case "ä"
                            newtext = newtext & Chr(225)
                        Case "ö"
                            newtext = newtext & Chr(239)
                        Case "ü"
                            newtext = newtext & Chr(245)
                        Case "ß"
                            newtext = newtext & Chr(226)
                        Case "Ä"
                            newtext = newtext & Chr(225)
                        Case "Ö"
                            newtext = newtext & Chr(239)
                        Case "Ü"
                            newtext = newtext & Chr(245)
                        Case Else
                            newtext = newtext & text.Substring(i, 1)
                    End Select
                Next

        End Select
        Return newtext
    End Function


#End Region

#Region "div 2 Mexx-startbefehle"

    ''' <summary>
    ''' zeigt die übergebenen Objekteigenschaften in der Property-page an
    ''' </summary>
    ''' <param name="Objekt"></param>
    ''' <remarks></remarks>
    Public Sub ShowObjektProps(ByRef Objekt As Object, Optional ByVal saveaktObject As Boolean = True)
        ' Before the selection changes, every object now in the property grid gets a late-bound
        ' save() call. Objects without such a method, or that fail with one of the listed
        ' exceptions, are skipped silently; other exception types reach the caller.
        If saveaktObject Then

            For Each aktObjekt As Object In frmEigenschaften.ctlEigenschaften.SelectedObjects


                Try
                    aktObjekt.save()
                Catch ex As System.MissingMemberException

                Catch ex As NullReferenceException

                Catch ex As System.Reflection.TargetInvocationException

                Catch ex As AccessViolationException

                End Try
            Next
        End If

        Dim aktObjekttyp As System.Type
        ' A clsTEBaseObjektliste, or a class derived directly from it, is shown as a
        ' multi-selection of its ToArray elements. A class derived two levels down fails the
        ' BaseType test and is shown as a single object. Nothing shows a placeholder info object,
        ' so the grid does not keep showing the previous selection.
        If Objekt IsNot Nothing Then
            aktObjekttyp = Objekt.GetType
            If aktObjekttyp.BaseType Is GetType(clsTEBaseObjektliste) Or aktObjekttyp Is GetType(clsTEBaseObjektliste) Then
                frmEigenschaften.ctlEigenschaften.SelectedObjects = CType(Objekt.ToArray, Object())
            Else
                frmEigenschaften.ctlEigenschaften.SelectedObject = Objekt
            End If
        Else
            frmEigenschaften.ctlEigenschaften.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)

        End If

    End Sub

#End Region


#Region "Befehlskonvertierungen"
    ''' <summary>
    ''' Wandelt den übergebenen Befehl in Mexx-Volllangkode um
    ''' </summary>
    ''' <param name="Befehl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertTo2ByteProtokoll(ByVal Befehl As String) As String
        ' Splits each character's code into a high and a low nibble and sends each nibble as one
        ' printable character. Each nibble gets 32 added, except that the first character's high
        ' nibble gets 48 and the last character's low nibble gets 64, so start and end can be told
        ' apart. Example "AB" (65, 66): 'A' gives 4+48 = '4' and 1+32 = '!', 'B' gives 4+32 = '$'
        ' and 2+64 = 'B', so the result is "4!$B".
        Dim i As Integer = 0
        Dim Ausgabetext As String = ""
        Dim aktChar As String = ""

        Ausgabetext = ""

        i = 1
        Select Case Len(Befehl)
            Case 0
                Ausgabetext = ""
            ' A single character is both first and last, so it gets both offsets: "A" becomes
            ' "4A". An empty command gives an empty result.
            Case 1


                'Einzelnes Zeichen muß "A<zeichen umgewurstelt werden"
                aktChar = Befehl
                Ausgabetext &= Chr((Asc(aktChar) \ 16) + 48)
                Ausgabetext &= Chr((Asc(aktChar) Mod 16) + 64)
            Case Else
                '  3.erstes Zeichen und letztes lesen
                aktChar = Left(Befehl, 1)
                Ausgabetext &= Chr((Asc(aktChar) \ 16) + 48)
                Ausgabetext &= Chr((Asc(aktChar) Mod 16) + 32)
                i = i + 1
                'die Zwischenteile mit 2. Byte ergänzen
                Do While i < Len(Befehl)
                    aktChar = Mid(Befehl, i, 1)
                    Ausgabetext &= Chr((Asc(aktChar) \ 16) + 32)
                    Ausgabetext &= Chr((Asc(aktChar) Mod 16) + 32)
                    i = i + 1
                Loop
                aktChar = Right(Befehl, 1)
                Ausgabetext &= Chr((Asc(aktChar) \ 16) + 32)
                Ausgabetext &= Chr((Asc(aktChar) Mod 16) + 64)

        End Select
        Return Ausgabetext
    End Function

    ''' <summary>
    ''' Fügt ein Attribut mit übergebenen Elementnamen dem aktuellen Knoten hinzu.
    ''' </summary>
    ''' <param name="aktNode">der XML-Knoten</param>
    ''' <param name="AttrName">Attributname</param>
    ''' <param name="AttrValue">Attributwert</param>
    ''' <remarks></remarks>
    Public Sub AddAttribute2XMLNode(ByRef aktNode As XmlNode, ByVal AttrName As String, ByVal AttrValue As String)
        ' OwnerDocument is Nothing when aktNode is itself an XmlDocument, and Attributes is
        ' Nothing for nodes other than elements, so aktNode must be an element. Appending an
        ' attribute whose name already exists replaces the old one instead of adding a duplicate.
        Dim aktDoc As XmlDocument = aktNode.OwnerDocument
        Dim aktAttribute As XmlAttribute = aktDoc.CreateAttribute(AttrName)
        aktAttribute.Value = AttrValue
        aktNode.Attributes.Append(aktAttribute)
        aktDoc = Nothing
    End Sub

    ''' <summary>
    ''' wandelt ein Text einzeln byweise in Hex um 
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvertToHex(ByVal Text As String, Optional ByVal Trennzeichen As String = ",") As String
        ' Each character becomes its Asc code as two upper-case hex digits, padded by the "00"
        ' prefix and joined with the separator: "A" & Chr(10) gives "41,0A". An empty text gives
        ' an empty result.
        Dim i As Integer
        Dim Ausgabetext As String = ""
        For i = 0 To Len(Text) - 1


            If Ausgabetext <> "" Then
                Ausgabetext &= Trennzeichen
            End If

            Ausgabetext &= Right("00" & Hex(Asc(Text.Substring(i, 1))), 2)
        Next
        Return Ausgabetext
    End Function

    ''' <summary>
    ''' wandelt einen Integer in einen STring mit den Zeichen i Ascci-Code 1 bis 255 um
    ''' (Wandlungsfehler Standartumwandlung nach Unicode)
    ''' </summary>
    ''' <param name="wert">Wert der umgewandelt werden soll muß positiv sein</param>
    ''' <param name="laenge"> Anzahlder Zeichen im String</param>
    ''' <returns></returns>
    ''' <remarks>bei einer Zeichenbreite ungleich 2 Byte geht die Funktion schief</remarks>
    Public Function ConvertIntToHexString(ByVal wert As Integer, ByVal laenge As Integer) As String
        ' BitConverter.GetBytes returns the bytes in machine order, which is little-endian on the
        ' usual x86 and x64 platforms; walking them backwards puts the most significant byte
        ' first. Example: wert 258 gives bytes 02 01 00 00, reversed to codes 0, 0, 1, 2. With
        ' laenge 2 the result is Chr(1)Chr(2); with laenge 6, two Chr(0) are prepended. A laenge
        ' below 4 drops the high bytes, so only values that fit come through intact.
        Dim aktwert As String = ""
        Dim aktByteArray() As Byte = BitConverter.GetBytes(wert) 'Little endian)
        Dim i As Integer
        For i = aktByteArray.Length - 1 To 0 Step -1
            aktwert &= Chr(aktByteArray(i))

        Next
        While aktwert.Length < laenge
            aktwert = Chr(0) & aktwert
        End While
        aktwert = Microsoft.VisualBasic.Right(aktwert, laenge)
        Return aktwert
    End Function

    ''' <summary>
    ''' Treats the text after the last space as a counter and increments it, so "Kanal 3" becomes
    ''' "Kanal 4". Without a space, or when that part has no leading number (Val gives 0), " 1" is
    ''' appended: "Kanal" becomes "Kanal 1" and "Kanal A" becomes "Kanal A 1". Val reads only
    ''' leading digits, so "Kanal 3b" becomes "Kanal 4" and the suffix is lost.
    ''' </summary>
    Public Function CreateNumberedString(ByVal Text As String) As String
        Dim Rest As String
        Dim Zahl As Integer = 1
        Dim LeerzeichenPos As Integer
        LeerzeichenPos = InStrRev(Text, " ")
        If LeerzeichenPos = 0 Then
            Rest = Text
        Else
            Zahl = Val(Mid(Text, LeerzeichenPos + 1))
            If Zahl = 0 Then
                Zahl = 1
                Rest = Text
            Else
                Zahl = Zahl + 1
                Rest = Left(Text, LeerzeichenPos - 1)
            End If
        End If
        Return Rest & " " & Zahl.ToString

    End Function

#End Region

#Region "String auf 2-byte Protokoll bringen"


    ''' <summary>
    ''' wandelt ein normalsprachliches Kommando in ein MEXX-Kommando um
    ''' </summary>
    ''' <param name="Befehl">der umzusetzende Befehlsstring</param>
    ''' <param name="Controlcodesonly">Nurcontrolcodes oder auch Normaltext</param>
    ''' <returns>Gewandelter String</returns>
    ''' <remarks></remarks>
    Public Function ConvertToDecimalview(ByVal Befehl As String, _
                                                 ByVal Controlcodesonly As Boolean) As String
        ' Shows each character as its three-digit decimal code in angle brackets. With
        ' Controlcodesonly, codes 32 to 128 stay as text and only the others are encoded, after
        ' which ESC, CR and LF are replaced by their names: "A" & vbCr gives "A<CR>". Without it,
        ' every character is encoded and none is named: "<065><013>". ConvertFromDecimalview reads
        ' both forms back.
        Dim i As Integer
        Dim ch As Integer
        Dim Ausgabetext As String = ""
        i = 1
        While i <= Len(Befehl)
            ch = Asc(Mid(Befehl, i, 1))
            'Wenn nullcodes oder Controlcodes dann
            If Controlcodesonly Then
                If ch < 32 Or ch > 128 Then
                    Ausgabetext &= "<" & Format(ch, "000") & ">"
                Else
                    Ausgabetext &= Chr(ch)
                End If
            Else
                Ausgabetext &= "<" & Format(ch, "000") & ">"
            End If
            i = i + 1
        End While
        If Controlcodesonly Then
            Ausgabetext = Replace(Ausgabetext, "<027>", "<ESC>")
            Ausgabetext = Replace(Ausgabetext, "<013>", "<CR>")
            Ausgabetext = Replace(Ausgabetext, "<010>", "<LF>")
        End If

        Return Ausgabetext
    End Function

    ''' <summary>
    ''' wandelt einen String in die Dezimaldarstellung Debug
    ''' (Zeichen : dezimalwert in Spitze Klammern
    ''' 8d : <= 141   e : <100>
    ''' wird verarbeitet
    ''' <code> <=141>e<100></code>
    ''' </summary>
    ''' <param name="Befehl">der umzusetzende Befehlsstring</param>
    ''' <returns>Gewandelter String</returns>
    ''' <remarks></remarks>
    Public Function ConvertFromDecimalview(ByVal Befehl As String) As String
        ' Named codes are replaced first, so "<ESC>", "<CR>" and "<LF>" never reach the bracket
        ' parser. A "<" starts a code only when a ">" sits four places later. "<$hh>" is read as
        ' two hex digits, and "<nnn>" whose first digit is 0 to 2 is read as decimal; in any other
        ' case the "<" is kept as text. Example: "<065>x<$41>" gives "AxA".
        Dim akt_pos As Integer = 1
        Dim Ausgabetext As String = ""

        'Abfrage ob Pfeilste vorhanden sind
        Dim aktzeichen As String

        'S/Z Controlcodes ersetzen
        Befehl = Replace(Befehl, "<ESC>", vbEsc)
        Befehl = Replace(Befehl, "<CR>", vbCr)
        Befehl = Replace(Befehl, "<LF>", vbLf)

        While akt_pos <= Len(Befehl)
            aktzeichen = Mid(Befehl, akt_pos, 1)

            If aktzeichen = "<" Then
                'es muß min 4 Zeichen <xyz> vorhanden sein
                If akt_pos + 4 <= Len(Befehl) Then
                    If Mid(Befehl, akt_pos + 4, 1) = ">" Then
                        Dim Zahl As String = Mid(Befehl, akt_pos + 1, 1)
                        If Zahl = "$" Then
                            ' hex Zahlen
                            Ausgabetext = Ausgabetext & Chr(Val("&h" & Mid(Befehl, akt_pos + 2, 2)))
                            akt_pos = akt_pos + 5
                        ElseIf Zahl = "0" _
                            OrElse Zahl = "1" _
                            OrElse Zahl = "2" Then
                            Ausgabetext = Ausgabetext & Chr(Val(Mid(Befehl, akt_pos + 1, 3)))
                            akt_pos = akt_pos + 5
                        Else
                            Ausgabetext &= aktzeichen
                            akt_pos = akt_pos + 1
                        End If
                    Else
                        Ausgabetext &= aktzeichen
                        akt_pos = akt_pos + 1
                    End If
                Else
                    ' With fewer than four characters after the "<", no code can fit, so the rest
                    ' of the input is copied unchanged and the loop ends.
                    Ausgabetext &= Mid(Befehl, akt_pos)
                    akt_pos = Len(Befehl) + 1
                End If
            Else
                Ausgabetext &= aktzeichen
                akt_pos = akt_pos + 1
            End If
        End While

        Return Ausgabetext
    End Function

    ''' <summary>
    ''' Picks a separator that does not occur in the command, trying the candidates in array order.
    ''' "A*1" contains "*" and "A", so "#" is returned. When every candidate occurs, a message box
    ''' appears and an empty string is returned.
    ''' </summary>
    Public Function CreateTrennzeichen(ByVal Befehl As String) As String
        Dim Zeichen(9) As String
        Zeichen(0) = "*"
        Zeichen(1) = "A"
        Zeichen(2) = "#"
        Zeichen(3) = "$"
        Zeichen(4) = "&"
        Zeichen(5) = "X"
        Zeichen(6) = "Y"
        Zeichen(7) = "Z"
        Zeichen(8) = Chr(7)
        Dim i As Integer
        For i = 0 To Zeichen.Length - 1
            If InStr(1, Befehl, Zeichen(i)) = 0 Then
                Exit For
            End If
        Next

        If i = Zeichen.Length Then
            MsgBox("CreateTrennzeichen:kein gültiges gefunden für " & Befehl)
            Return ""
        End If
        Return Zeichen(i)
    End Function
#End Region


#Region "file/directory copy"
    ''' <summary>
    ''' kopiert die übergebene Datei in das angegebene Projektverzeichnis
    ''' </summary>
    ''' <param name="Datei">quelldatei</param>
    ''' <param name="ProjektVerzeichnis">Projektverzeichnis</param>
    ''' <remarks></remarks>
    Public Sub CopyProjektfile(ByVal Datei As String, ByVal ProjektVerzeichnis As String)
        ' Files go into a "Dateien" subfolder that is created when missing, and an existing file
        ' with the same name is overwritten. Copy errors are shown and swallowed, while a failure
        ' to create the folder lies outside the Try and reaches the caller.
        Dim zieldatei As String
        If Not Directory.Exists(ProjektVerzeichnis & "\Dateien") Then
            Directory.CreateDirectory(ProjektVerzeichnis & "\Dateien")
        End If
        zieldatei = System.IO.Path.GetFileName(Datei)
        Try
            File.Copy(Datei, ProjektVerzeichnis & "\Dateien\" & zieldatei, True)
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The single Object parameter matches the shape of timer and thread-pool callbacks.
    ''' allowBackup is cleared for the duration of the copy, so a call arriving in the meantime
    ''' returns without starting a second backup.
    ''' </summary>
    Public Sub BackupGeraet(ByVal state As Object)
        If aktGeraet IsNot Nothing Then
            If aktGeraet.allowBackup Then
                Dim BackupVerzeichnis As String = aktGeraet.Basispfad & "\autobackup"
                ' Exclusions are compared with lower-cased names, so "autobackup" also skips a
                ' folder named "AutoBackup"; excluding it keeps the backup from copying itself
                ' into its own subtree. Overwrite True refreshes existing copies. CopyDir only
                ' copies, so files removed from the device folder remain in the backup.
                Dim Excludeverzeichnisse As New ArrayList
                Excludeverzeichnisse.Add("autobackup".ToLower)
                Excludeverzeichnisse.Add(".svn") '.svn eintrag des sourcecontrol
                aktGeraet.allowBackup = False
                Info.ProgressInit("Backup", False)
                CopyDir(aktGeraet.Basispfad, BackupVerzeichnis, Excludeverzeichnisse, True, True, Nothing)
                Info.ProgressEnd("")
                aktGeraet.allowBackup = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' löscht das übergebene Verzeichnis ggf alle mit Attributen
    ''' </summary>
    ''' <param name="Verzeichnis"></param>
    ''' <param name="rekursiv"></param>
    ''' <remarks></remarks>
    Public Sub DeleteDir( _
                ByVal Verzeichnis As String, _
                ByVal rekursiv As Boolean)
        ' Files are first reset to Normal attributes so that read-only or hidden ones can be
        ' deleted. Subfolders are then emptied depth-first, and only after that is the folder
        ' itself removed with a non-recursive Delete. With rekursiv False, a folder that still has
        ' subfolders cannot be removed; that IOException is swallowed, leaving the files deleted
        ' and the folder in place.
        Dim aktDIR As DirectoryInfo
        Dim aktFile As FileInfo
        Dim aktsubDIR As DirectoryInfo
        Try
            aktDIR = New DirectoryInfo(Verzeichnis)
            For Each aktFile In aktDIR.GetFiles
                ' DoEvents between deletions keeps the window responsive on large trees, but it
                ' also lets other UI events run in the middle of the deletion.
                Application.DoEvents()
                File.SetAttributes(aktFile.FullName, FileAttributes.Normal)
                File.Delete(aktFile.FullName)
            Next
            If rekursiv Then
                For Each aktsubDIR In aktDIR.GetDirectories
                    Application.DoEvents()
                    aktsubDIR.Attributes = FileAttributes.Normal
                    ' A failure inside a subfolder is handled in that nested call, so the parent
                    ' carries on. The parent's own final Delete then fails on the non-empty folder
                    ' and is swallowed too; only access errors are shown.
                    DeleteDir(aktsubDIR.FullName, True) 'Gehe rekursiv in der Verzeichnisbaum
                Next
            End If
            Application.DoEvents()
            System.IO.Directory.Delete(Verzeichnis, False)

        Catch ex As UnauthorizedAccessException
            Info.ShowFehler(ex)

        Catch ex As Exception
        End Try
        aktDIR = Nothing
    End Sub

    ''' <summary>
    ''' Copies the files of srcdir into destdir and then, if recursive, each subfolder into a
    ''' subfolder of the same name. Exclude holds lower-case names, matched against both files and
    ''' folders. Each level opens its own progress display, sized to its files plus folders plus
    ''' one. The ctlFortschritt argument is replaced by that display, and recursive calls pass
    ''' Nothing.
    ''' </summary>
    Public Function CopyDir(ByVal srcdir As String, _
                            ByVal destdir As String, _
                            ByVal Exclude As ArrayList, _
                            ByVal recursive As Boolean, _
                            ByVal overwrite As Boolean, ByVal ctlFortschritt As ctlProgressinfo) As Boolean


        Dim aktDIR As System.IO.DirectoryInfo
        Dim aktFile As System.IO.FileInfo
        Dim aktsubDir As System.IO.DirectoryInfo
        Dim desfile As String
        Dim erfolg As Boolean = True
        If Exclude Is Nothing Then
            Exclude = New ArrayList
        End If

        Dim hatgecancelt As Boolean = False

        If Exclude Is Nothing Then
            Exclude = New ArrayList
        End If
        'initialisierung
        aktDIR = New System.IO.DirectoryInfo(srcdir)

        ctlFortschritt = Info.GetProgressinfo(aktDIR.Name, aktDIR.GetFiles.Length + aktDIR.GetDirectories.Length + 1, False)


        ' Checks if the destination path exists
        Try

            If Not System.IO.Directory.Exists(destdir) Then
                IO.Directory.CreateDirectory(destdir)
            End If
            'kopieren der dateien
            aktDIR = New System.IO.DirectoryInfo(srcdir)
            For Each aktFile In aktDIR.GetFiles
                ' Copies the child-files
                System.Windows.Forms.Application.DoEvents()
                ' Cancellation is polled once per file before it is copied; leaving the loop here
                ' ends the copying of this folder's files.
                If Info.ProgressCanceled Then
                    Exit For
                End If
                ctlFortschritt.Inc("")
                ' Names are lower-cased before the lookup, and ArrayList.Contains compares strings
                ' exactly, so an entry such as "Temp" in Exclude matches nothing. Entries must be
                ' given in lower case.
                If Not Exclude.Contains(aktFile.Name.ToLower) Then

                    desfile = System.IO.Path.Combine(destdir, aktFile.Name)
                    Try
                        ' With overwrite False, an existing destination file is kept as it is and
                        ' does not count as a failure.
                        If overwrite Then
                            aktFile.CopyTo(desfile, True)

                        ElseIf Not File.Exists(desfile) Then
                            aktFile.CopyTo(desfile, False)
                        End If
                    Catch ex As Exception
                        If aktUserlevel = eUserLevel.admin Then
                            Info.ShowFehler(ex)
                        End If
                        ' A failed file copy makes the result False, and the remaining files are
                        ' still copied. Only admin users see the error.
                        erfolg = False
                    End Try
                End If
            Next

            If recursive Then

                ' Copies all the child-directories

                For Each aktsubDir In aktDIR.GetDirectories

                    If Not Exclude.Contains(aktsubDir.Name.ToLower) Then
                        desfile = System.IO.Path.Combine(destdir, aktsubDir.Name)

                        ctlFortschritt.Inc("")
                        ' And evaluates both sides, so each subfolder is still copied after an
                        ' earlier failure, and a False from any subfolder makes the whole result
                        ' False.
                        erfolg = erfolg And CopyDir(aktsubDir.FullName, desfile, Exclude, True, overwrite, Nothing)
                    End If
                Next
            End If

        Catch ex As Exception
            Info.ShowFehler(ex)

        End Try
        ' The progress display of this level is stopped after copying, including after errors
        ' caught above.
        Info.ProgressStop(ctlFortschritt, False)
        aktDIR = Nothing

        Return erfolg

    End Function

    ''' <summary>
    ''' entpackt eine ZIPfile in das angebene Verzzeichnis
    ''' </summary>
    ''' <param name="zipfile">Quelldatei im ZIP Format</param>
    ''' <param name="DestPath">Zielverzeichnis</param>
    ''' <returns>false bei Aufruffehler</returns>
    ''' <remarks></remarks>
    Public Function ExtractZip(ByVal zipfile As String, ByVal DestPath As String) As Boolean
        ' CodePage on ZipStrings is a static setting of the zip library, so it also governs
        ' entry-name decoding for every later zip operation in the process. Any exception during
        ' extraction is shown and gives False; otherwise the result is True.
        Dim fcz As New FastZip
        ExtractZip = True
        ZipStrings.CodePage = 850
        Try
            fcz.ExtractZip(zipfile, DestPath, "")
        Catch ex As UnauthorizedAccessException
            Info.ShowFehler(ex)

            Return False
        Catch ex As Exception
            Info.ShowFehler(ex)
            Return False
        Finally
            fcz = Nothing
        End Try
    End Function
#End Region

#Region "file/directory delete"
    ''' <summary>
    ''' Files go to the recycle bin, but a directory path is deleted permanently. UseSystemDialog
    ''' False limits the shell UI to error dialogs. Every exception is swallowed, including a
    ''' cancelled file deletion, so the caller cannot tell whether anything was deleted.
    ''' </summary>
    Public Sub DeleteToRecycleBin( _
        ByVal Filename As String, _
        Optional ByVal UseSystemDialog As Boolean = True)

        ' Added option so you can instruct IO.FileSystem object
        ' whether you'd like to use the standard OS dialog methods
        Dim uio As FileIO.UIOption = FileIO.UIOption.AllDialogs
        If Not UseSystemDialog Then uio = FileIO.UIOption.OnlyErrorDialogs

        Try
            Dim fi As FileInfo = New FileInfo(Filename)
            ' The Directory bit in the path's attributes decides which branch is taken.
            If (fi.Attributes And FileAttributes.Directory) <> 0 Then
                Dim filePerm As FileIOPermission
                filePerm = New FileIOPermission(FileIOPermissionAccess.AllAccess, Filename)
                Try

                    ' A failed permission demand is shown, but the deletion is still attempted
                    ' afterwards.
                    filePerm.Demand()
                Catch ex As SecurityException
                    Info.ShowFehler(ex)
                End Try

                ' UICancelOption.DoNothing makes a user cancel in the directory dialog return
                ' quietly instead of throwing.
                My.Computer.FileSystem.DeleteDirectory(Filename, uio, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
            Else
                My.Computer.FileSystem.DeleteFile(Filename, uio, FileIO.RecycleOption.SendToRecycleBin)
            End If

        Catch ex As Exception
            ' Was unable to delete the file
        End Try

    End Sub
#End Region

#Region "Fontdateien erzeugen"

    ''' <summary>
    ''' erzeugt eine Fontdatei (.fnt) aus einer BDF-Textdatei
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateRCFNTfromBGLFile()
        ' Reads glyph bitmaps from a BDF-style text file at a fixed path and writes them as a flat
        ' table of 256 glyphs, each of 24 rows of 2 bytes (16 pixels), 12288 bytes in all. After
        ' each ENCODING line it looks for BITMAP, skips three lines, and stores 24 hex rows at
        ' offset code*48 + row*2 + byte. Code 65, row 1, second byte lands at 3120 + 2 + 1 = 3123.
        ' Glyphs absent from the file stay zero.
        Dim HexWert As String
        Dim Zeichencode As Integer
        Dim BytesProZeile As Integer
        Dim Dateiname As String = "c:\temp\Font x"
        Dim Zeichenhoehe As Integer
        Dim Zeichenbreite As Integer
        Dim Kopfzeilen As Integer
        Dim FontDaten() As Byte
        Dim reader As New StreamReader(Dateiname & ".txt")
        Dim writer As New BinaryWriter(File.Open(Dateiname & ".fnt", FileMode.Create))
        Zeichencode = 0
        Zeichenbreite = 16
        Zeichenhoehe = 24
        Kopfzeilen = 3
        Dim Zeile As String = ""
        HexWert = ""
        BytesProZeile = (Zeichenbreite + 7) \ 8
        ReDim FontDaten(256 * BytesProZeile * Zeichenhoehe - 1)
        Dim i As Integer
        Dim Pixelzeile As Integer
        Dim Spaltenbyte As Integer
        Dim Bytenummer As Integer
        Try
            Do While Not reader.EndOfStream
                Zeile = Trim(reader.ReadLine())
                If Zeile.StartsWith("ENCODING") Then
                    Zeichencode = CInt(Zeile.Split(" "c)(1))
                    ' Codes 176 and 248 exchange places, so a glyph read under one code is stored
                    ' under the other.
                    Select Case Zeichencode
                        Case 176
                            Zeichencode = 248
                        Case 248
                            Zeichencode = 176
                    End Select
                    ' An encoding of 256 or above ends the reading of the whole file, not just
                    ' that glyph, because this Exit Do leaves the outer loop; glyphs listed after
                    ' it are not stored.
                    If Zeichencode < 256 Then
                        Do While Not reader.EndOfStream
                            Zeile = Trim(reader.ReadLine())
                            If Zeile.StartsWith("BITMAP") Then
                                For i = 1 To Kopfzeilen
                                    Zeile = Trim(reader.ReadLine())
                                Next
                                For Pixelzeile = 0 To Zeichenhoehe - 1
                                    Zeile = Trim(reader.ReadLine())
                                    For Spaltenbyte = 0 To BytesProZeile - 1
                                        ' Each row line must hold at least four hex digits after
                                        ' trimming. A shorter line throws and ends the reading
                                        ' through the outer handler, and the table read so far is
                                        ' still written.
                                        HexWert = Zeile.Substring(Spaltenbyte * 2, 2)
                                        FontDaten(Zeichencode * BytesProZeile * Zeichenhoehe + Pixelzeile * BytesProZeile + Spaltenbyte) = CByte(Integer.Parse(HexWert, Globalization.NumberStyles.HexNumber))
                                    Next
                                Next
                                Exit Do
                            End If
                        Loop
                    Else
                        Exit Do
                    End If
                End If
            Loop
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
        reader.Close()
        For Bytenummer = 0 To FontDaten.Length - 1
            If FontDaten(Bytenummer) > 255 Or FontDaten(Bytenummer) < 0 Then MsgBox("fehler")
            writer.Write(FontDaten(Bytenummer))
        Next
        writer.Flush()
        writer.Close()
    End Sub

    ''' <summary>
    ''' erzeugt eine Fontdatei (.fnt) aus einer Textdatei mit Hexwerten
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateRCFNTfromFile()
        ' Each input line holds one glyph as comma-separated hex column values, starting at code
        ' 32. Bit n of column c moves to bit 7-c of row byte n, which turns column bytes into row
        ' bytes with the leftmost column in the high bit. Example: the second line (code 33) with
        ' "0x01" in its first column sets 0x80 in byte 33*8 + 0 = 264.
        Dim Dateiname As String = "c:\temp\Font 20x28"
        Dim FontDaten() As Byte
        Dim reader As New StreamReader(Dateiname & ".txt")
        Dim Spalte As Integer
        Dim aktByte As Byte
        Dim writer As New BinaryWriter(File.Open(Dateiname & ".fnt", FileMode.Create))
        aktByte = 0
        ' ReDim 2047 gives 2048 bytes, with 8 bytes per character.
        ReDim FontDaten(2047)
        Dim Zeichen As Integer = 32
        Spalte = 0
        Dim Zeile As String = ""
        Dim Bit As Integer
        Dim Bytenummer As Integer
        Do While Not reader.EndOfStream
            Zeile = Trim(reader.ReadLine())
            Spalte = 0
            ' Spalte advances for empty items too, so an extra comma still counts as a column and
            ' shifts the values after it one bit to the right.
            For Each HexWert As String In Zeile.Split(","c)
                If HexWert <> "" Then
                    Debug.WriteLine(HexWert)
                    HexWert = HexWert.Replace("0x", "")
                    For Bit = 0 To 7
                        Try
                            ' A value that fails to parse raises a message box for each of the
                            ' eight bits, and the loop continues with the next bit.
                            If (Integer.Parse(HexWert, Globalization.NumberStyles.HexNumber) And 2 ^ Bit) > 0 Then
                                aktByte = FontDaten(Zeichen * 8 + Bit)
                                aktByte = aktByte Or 2 ^ (7 - Spalte)
                                FontDaten(Zeichen * 8 + Bit) = aktByte
                            End If
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        End Try
                    Next
                End If
                Spalte = Spalte + 1
            Next
            Zeichen = Zeichen + 1
        Loop
        reader.Close()
        For Bytenummer = 0 To FontDaten.Length - 1
            If FontDaten(Bytenummer) > 255 Or FontDaten(Bytenummer) < 0 Then MsgBox("fehler")
            writer.Write(FontDaten(Bytenummer))
        Next
        writer.Flush()
        writer.Close()
    End Sub

    ''' <summary>
    ''' erzeugt eine Bitmap des Fonts aus einer Textdatei mit Hexwerten
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateRCFontBMPfromFile()
        ' Draws column bytes into a 1536 by 8 pixel bitmap, one pixel column per space-separated
        ' hex value, starting at column 192. Bit n of a value colours row n black when set and
        ' white when clear. Empty tokens do not advance the column, and a value past column 1535
        ' makes SetPixel throw, which is swallowed.
        Dim Dateiname As String = "c:\temp\Font5x7"
        Dim FontBild As Bitmap
        Dim reader As New StreamReader(Dateiname & ".txt")
        FontBild = New Bitmap(1536, 8)
        Dim Spalte As Integer = 192
        Dim Zeile As String = ""
        Dim Bit As Integer
        Do While Not reader.EndOfStream
            Zeile = reader.ReadLine()
            For Each HexWert As String In Zeile.Split(" "c)
                Debug.WriteLine(HexWert)
                If HexWert <> "" Then
                    For Bit = 0 To 7
                        Try
                            If (Integer.Parse(HexWert, Globalization.NumberStyles.HexNumber) And 2 ^ Bit) > 0 Then
                                FontBild.SetPixel(Spalte, Bit, Color.Black)
                            Else
                                FontBild.SetPixel(Spalte, Bit, Color.White)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                    Spalte = Spalte + 1
                End If
            Next
        Loop
        reader.Close()
        FontBild.Save(Dateiname & ".bmp", Imaging.ImageFormat.Bmp)
    End Sub

    ''' <summary>
    ''' erzeugt einen Adresseintrag für die Fonttabelle
    ''' </summary>
    ''' <param name="Adresse">Adresse des Eintrags</param>
    ''' <param name="Laenge">Länge des Eintrags (negativ: ohne Länge)</param>
    ''' <returns>der Eintrag als String</returns>
    ''' <remarks></remarks>
    Public Function CreateRCTabelleneintrag(ByVal Adresse As Long, Optional ByVal Laenge As Integer = -1) As String
        ' Builds a four-character big-endian entry. With a length, the length takes the top 12
        ' bits and the address the lower 20: Adresse &H12345 with Laenge 37 (&H25) gives 02, 51,
        ' 23, 45, where 51 joins the length's low nibble 5 with the address's top nibble 1.
        ' Without a length, all four bytes come from the address, so &H1020304 gives 01, 02, 03,
        ' 04.
        Dim Eintrag As String = ""
        If Not Laenge < 0 Then
            Eintrag = Chr(Laenge \ 16)
            Laenge = Laenge Mod 16
            Eintrag &= Chr(CInt(Laenge * 16 + Adresse \ 65536))
        Else
            Eintrag = Chr(CInt(Adresse \ 16777216))
            Adresse = CLng(Adresse Mod 2 ^ 24)
            Eintrag &= Chr(CInt(Adresse \ 65536))
        End If
        Adresse = CLng(Adresse Mod 2 ^ 16)
        Eintrag &= Chr(CInt(Adresse \ 256))
        Eintrag &= Chr(CInt(Adresse Mod 256))
        Debug.WriteLine("Adresseintrag in HEX: " & ConvertToHex(Eintrag, ","))
        Return Eintrag
    End Function

#End Region

#Region "Auslesen der letzten eingelesenen Datei wird nicht verwendet"

    ''' <summary>
    ''' Auslesen der letzten eingelesenen Datei
    ''' </summary>
    ''' <param name="aktDir">Directory von dem die Dateien ausgelesen werden sollen</param>
    ''' <param name="Filter">Filter der Ausgelesenen Dateien</param>
    ''' <returns>muss die letzte Datei aus allen in einem Directory sein</returns>
    ''' <remarks></remarks>
    Public Function GetlatestFileFromDir(ByVal aktDir As String, ByVal Filter As String) As String
        ' Hinzufügen einer Sortierten Liste
        Dim aktliste As New SortedList

        ' Standartrückgabewert(leer)
        Dim ergebnis As String = ""
        ' Picks the file whose name sorts last, not the newest by date. The SortedList orders
        ' names with the culture-aware default comparer, so of "log_2.txt" and "log_10.txt" the
        ' first wins, because "1" sorts before "2". A missing folder returns an empty string
        ' without a message, while a folder with no matching files shows M_1049.
        Dim aktFile As String

        ' überprüfen ob der angegebene Ordner existiert
        If Directory.Exists(aktDir) Then
            Dim aktPath As New DirectoryInfo(aktDir)
            Try
                'erstes füllen der Liste ( nach dem Dateinamen)
                ' Dateiname wird als Key verwendet(Dateiname ist unique)
                For Each aktFileInfo As FileInfo In aktPath.GetFiles(Filter)
                    ' Names within one folder are unique, so Add cannot hit a duplicate key.
                    aktliste.Add(aktFileInfo.Name, aktFileInfo.FullName)
                Next
                ' Abfangen Fehler falls Liste zu diesem Zeitpunkt schon leer ist
                ' Ausgabe es wurden keine Dateien gefunden
                If aktliste.Count = 0 Then
                    Info.ShowInfo(aktDir, "M_1049", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                    Return ""
                End If
            Catch ex As Exception
                Info.ShowFehler(ex)
                Return ""
            End Try
            'alte Liste auf minimale größe schrumpfen
            aktliste.TrimToSize()
            ' Das letze Element der Liste ergibt sich aus der höchsten laufenden Nummer als Dateinamen
            ' Auslesen der Liste von Oben durch
            For Each aktDateiname As String In aktliste.Keys
                ' The loop walks the keys in sorted order and overwrites the result each time,
                ' leaving the full path of the last one.
                aktFile = aktliste.Item(aktDateiname)
                ergebnis = aktFile
            Next
        End If
        Return ergebnis
    End Function

#End Region


#Region "Konfigurationsdateien schreiben "

    ''' <summary>
    ''' schreibt eine Datei, die beim ersten Lauf der Software übefür nebenanwondie eingestellten Informationsnachrichten festlegt
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Firstrun()
        ' The marker file firstrun.txt lives in the user's Documents folder, in a subfolder named
        ' after the product. While it is absent, each call resets the local configuration to
        ' defaults, saves it, restores the message file and re-enables info messages. The marker
        ' is written last, so an exception in an earlier step leaves it missing and the reset runs
        ' again on the next call.
        Dim firstrunfile As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        firstrunfile = Path.Combine(firstrunfile, Application.ProductName & "\firstrun.txt")
        If Not File.Exists(firstrunfile) Then
            'config anlegen
            With KonfigLokal
                .Speicherort = eSpeicherort.lokalesVerzeichnis
                .Drucker = ""
                .AutosaveIntervall = 5
                .ComPort = eComPorts.ComAuto
                .FensterZustand = FormWindowState.Maximized
                .FensterPos = Screen.PrimaryScreen.WorkingArea
                .lastProjekt = ""
                ' The language defaults to the two-letter code of the current culture, e.g. "de"
                ' under a German culture.
                .lastSprache = Application.CurrentCulture.TwoLetterISOLanguageName
                .Meldungsdauer = 10
                .Expertenmodus = eJaNein.nein
                .Save()
            End With

            'sprachdatei auf orignalzustand zurücksetzen
            Dim Resfile As String = KonfigLokal.SystemBasisPfad & "\Messages.lang"
            If File.Exists(Resfile) Then
                Dim aktLocalizer As New clsLocalizer(Path.GetFileNameWithoutExtension(Resfile), "de")
                aktLocalizer.ResetMessages()
            End If

            If Not Info Is Nothing Then
                Info.ShowInfoMessages = True
            End If
            ' StreamWriter does not create folders, so the product folder under Documents must
            ' already exist.
            Dim writer As New StreamWriter(firstrunfile, False, System.Text.Encoding.ASCII)
            writer.WriteLine("done")
            writer.Flush()
            writer.Close()
        End If

    End Sub

#End Region


#Region "XML-Serisalisation offer Fired Events"
    ''' <summary>
    ''' routine für mögliche fehler
    ''' schreibt eine Debugausgabe, wenn ein unbekanntes XML-Attribut gefunden wurde
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Serializer_UnknownAttribute(ByVal sender As System.Object, ByVal e As System.Xml.Serialization.XmlAttributeEventArgs) Handles Serializer.UnknownAttribute
        ' Raised during deserialization when the input carries an attribute the target type does
        ' not map. Only a debug line is written, and reading continues.
        Debug.WriteLine("unknown Attribute" + e.Attr.Name)
    End Sub

    ''' <summary>
    ''' wird ausgelöst, wenn beim Serialisieren feststeht, daß dieses Objekt nicht mehr gelesen werden kann
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Serializer_UnreferencedObject(ByVal sender As System.Object, ByVal e As System.Xml.Serialization.UnreferencedObjectEventArgs) Handles Serializer.UnreferencedObject
        ' Raised during deserialization of SOAP-encoded XML for an object that is defined but
        ' never referenced; only its id goes to the debug output.
        Debug.WriteLine("UnreferencedObject" + e.UnreferencedId)
    End Sub

    ''' <summary>
    '''routine für mögliche fehler
    '''schreibt eine Debugausgabe, wenn ein unbekanntes Xml-Element gefunden wurde.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Serializer_UnknownElement(ByVal sender As System.Object, ByVal e As System.Xml.Serialization.XmlElementEventArgs) Handles Serializer.UnknownElement
        ' Raised during deserialization for an element the target type does not map. The element
        ' is skipped, and only its name goes to the debug output.
        Debug.WriteLine("unknown Element" + e.Element.Name)
    End Sub
#End Region

#Region "Progressbar in Statusbars"

    ''' <summary>
    ''' Statusbar mit Progressbar
    '''Progressbar ist als 1.Panel ohne Option systemorientiert
    ''' als 2. Panel ist ein normaler Textausgabefeld
    '''Für die Ausgabe eines neuen Textes sind die Panels aufzuteilen
    ''' Ein obligatorisches Fortschrittszeichen in Form eines 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ProgressStatusBar
        Inherits StatusBar
        Private myProgressPanel As ProgressPanel
        Private myTextPanel As StatusBarPanel

        ''' <summary>
        ''' The progress panel is added first and the text panel second. DoProgress advances the bar
        ''' by one and replaces the text in a single call.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.SizingGrip = False
            Me.ShowPanels = True
            '######################################
            ' ProgressPanel konfigurieren
            myProgressPanel = New ProgressPanel
            ' 600 scheint die Standard-FMB-width zu sein
            myProgressPanel.Width = 300
            ' ######################################
            ' Textfeld konfigurieren
            myTextPanel = New StatusBarPanel
            myTextPanel.Width = 2000
            Me.Panels.Add(myProgressPanel)
            Me.Panels.Add(myTextPanel)


        End Sub
        Public ReadOnly Property Fortschritt() As ProgressPanel
            Get
                Return myProgressPanel
            End Get
        End Property

        Public Sub DoProgress(ByVal Text As String)
            myProgressPanel.IncrementValue()
            myTextPanel.Text = Text
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As _
                                       System.Windows.Forms.StatusBarDrawItemEventArgs)

            ' Owner-drawn panels are told apart by type name, so a ProgressPanel draws itself
            ' while every other panel falls back to the base drawing.
            If e.Panel.GetType.Name = "ProgressPanel" Then

                ' CType() as ProgressPanel and call
                ' Redraw.
                Dim ProgressPanel As ProgressPanel = CType(e.Panel, ProgressPanel)
                ProgressPanel.Redraw(e)
            Else
                MyBase.OnDrawItem(e)
            End If

        End Sub
    End Class

    Public Class ProgressPanel
        Inherits StatusBarPanel

        ''' <summary>
        ''' The defaults are Minimum 100, Maximum 200 and Value 0, so nothing is drawn until Value
        ''' passes 100 unless the range is set first. Setting Minimum, Maximum or Value does not
        ''' repaint. Only IncrementValue and ForeColor refresh the parent, and both require the
        ''' panel to sit in a status bar, since Parent is used without a check.
        ''' </summary>
        Private m_Minimum As Integer = 100
        Private m_Maximum As Integer = 200
        Private m_Value As Integer = 0
        Private m_Color As Color
        Private mytimer As System.Threading.Timer

        Public Sub New()
            MyBase.New()
            Me.Style = StatusBarPanelStyle.OwnerDraw
            Me.m_Color = Color.Blue
        End Sub
        Public Property Minimum() As Integer
            Get
                Return m_Minimum
            End Get
            Set(ByVal Value As Integer)

                m_Minimum = Value
            End Set
        End Property
        Public Property Maximum() As Integer
            Get
                Return m_Maximum
            End Get
            Set(ByVal Value As Integer)

                m_Maximum = Value
            End Set
        End Property
        Public Property Value() As Integer
            Get
                Return m_Value
            End Get
            Set(ByVal Value As Integer)
                m_Value = Value
            End Set
        End Property
        Public Property ForeColor() As Color
            Get
                Return m_Color
            End Get
            Set(ByVal Value As Color)
                ' Assign Value to m_Color.
                m_Color = Value

                ' Call Repaint to force the panel to be redrawn.
                Me.Parent.Refresh()

            End Set
        End Property
        ''' <summary>
        ''' Raises Value by one without an upper limit and repaints the whole parent status bar.
        ''' </summary>
        <System.ComponentModel.Description("erhöht die Fortschrittsanzeige um eine Einheit")> _
        Public Sub IncrementValue()
            Me.m_Value += 1
            Me.Parent.Refresh()

        End Sub
        Public Sub Redraw(ByVal e As StatusBarDrawItemEventArgs)

            ' The color set through ForeColor is used for drawing. Red marks a value above Maximum.
            Dim myDrawColor As Color
            ' Past Maximum the bar turns red and keeps growing with Value: 201 of 200 on a
            ' 300-pixel panel draws 301 pixels.
            If Me.m_Value > Me.m_Maximum Then
                myDrawColor = Color.Red
            Else
                myDrawColor = Me.m_Color
            End If

            ' If the current value is greater than the minimum value,
            ' draw a rectangle around a portion of the status bar panel.
            ' The size of the rectangle that depends on the progress
            ' of the operation.

            If Me.m_Value > Me.m_Minimum Then
                ' Minimum only decides whether a bar is drawn. The width is Value divided by
                ' Maximum, times the panel width, and is not measured from Minimum. Example: Value
                ' 150, Maximum 200 and Width 300 draw 225 pixels.
                Dim myWidthD As Double
                Dim myWidthI As Integer
                Dim myProgressRect As Rectangle
                Dim myProgressBrush As SolidBrush
                ' Figure out the length of the current value as
                ' a percentage of the length of the maximum value.
                myWidthD = (Me.m_Value / Me.m_Maximum * Me.Width)
                myWidthI = CInt(Int(myWidthD))
                myProgressRect = e.Bounds
                ' The bar covers 90 percent of the panel height from the top of its bounds; a
                ' 22-pixel panel gives 20 pixels, 19.8 rounded by CInt.
                myProgressRect.Height = CInt(myProgressRect.Height * 0.9)
                myProgressBrush = New SolidBrush(myDrawColor)
                myProgressRect.Width = myWidthI
                Using myProgressRegion As New Region(myProgressRect)
                    e.Graphics.FillRegion(myProgressBrush, myProgressRegion)
                End Using
                myProgressBrush.Dispose()
            End If

        End Sub
    End Class

#End Region

End Module
