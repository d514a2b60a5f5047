' Produces the command that runs a user macro, either by inlining the macro's data (direct) or by
' calling it on the terminal by number (indirect). The macro's text and name are cached and
' fetched lazily from the UserMakros list of the top-level clsQUAREZO parent, keyed by
' myMakroTerminalID. Setting Makronummer empties that cache so the next read reloads it. In
' indirect mode validate makes sure a macro exists under the stored number, re-finding or
' re-adding it and rewriting the number.
Imports System.ComponentModel
Imports ZalleRex
Imports ZalleRex.Divers
<Serializable()> _
Public Class clsGALDEVIKMakro
    Inherits clsKommando

#Region "private Var.s"
    Private myMakrotext As String = ""
    Private myMakroName As String = ""
    ''' <summary>
    ''' Terminal ID of the chosen macro; -1 means none is chosen, which validate reports as warning
    ''' M_1127.
    ''' </summary>
    Private myMakroTerminalID As Integer = -1
    Private myMakro As clsTerminalElement
    Private myExecuteMode As eExecutemode = eExecutemode.direct
#End Region

    <Editor(GetType(ZalleRex.clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    TypeConverter(GetType(ZalleRex.clsTC_Enum))> _
   Public Enum eExecutemode
        direct
        indirect
    End Enum

    ''' <summary>
    ''' Direct mode returns the macro data, converted back from the decimal view it is cached in;
    ''' indirect mode calls it by ID, e.g. ID 7 gives ESC + "SCM7;".
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim Result As String = ""

        Select Case myExecuteMode
            Case eExecutemode.direct
                If myMakrotext = "" Then
                    SetMakroInfo()
                End If
                Result = myMakrotext
                Result = ConvertFromDecimalview(Result)

            Case eExecutemode.indirect
                Result = ESC & "SCM" & myMakroTerminalID & ";"
        End Select
        Return Result
    End Function

    Public Overrides Sub FillVisiblePropsListe()
    End Sub

    Public Property Makrotext() As String
        Get
            If myMakrotext = "" Then
                SetMakroInfo()
            End If
            Return myMakrotext
        End Get
        Set(ByVal Value As String)
            myMakrotext = Value
        End Set
    End Property

    Public ReadOnly Property Makroname() As String
        Get
            If myMakroName = "" Then
                SetMakroInfo()
            End If
            Return myMakroName
        End Get
    End Property

    ''' <summary>
    ''' Both fields are cleared first, so a missing macro, a parent that is not a clsQUAREZO or any
    ''' other swallowed exception leaves them empty, and the lazy getters try again on their next
    ''' read.
    ''' </summary>
    Private Sub SetMakroInfo()
        Dim dalretro As Object

        myMakrotext = ""
        myMakroName = ""
        dalretro = GetToplevelParent("")
        Try
            Dim makro As clsTerminalElement

            makro = CType(dalretro, clsQUAREZO).UserMakros.Find(CType(myMakroTerminalID, String), clsTerminalElementList.eFindMode.TerminalID)
            If Not makro Is Nothing Then
                myMakrotext = ConvertToDecimalview(makro.Data, True)
                myMakroName = makro.Text
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changing the number drops the cached name and text so they are reloaded for the new ID;
    ''' RefreshProperties makes the grid re-read them.
    ''' </summary>
    <Editor(GetType(clsGALDEVIKMakroEditor), GetType(System.Drawing.Design.UITypeEditor)), _
RefreshProperties(ComponentModel.RefreshProperties.All)> _
    Public Property Makronummer() As Integer
        Get
            Return myMakroTerminalID
        End Get
        Set(ByVal Value As Integer)
            myMakroTerminalID = Value
            myMakroName = ""
            myMakrotext = ""
        End Set
    End Property

    Public Property Executemode() As eExecutemode
        Get
            Return myExecuteMode
        End Get
        Set(ByVal Value As eExecutemode)
            myExecuteMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Direct mode is not checked; only the indirect call depends on a macro existing under the
    ''' stored ID.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Dim Result As GlobalKonstsVars.eValidateResult
        Dim dalretro As clsQUAREZO
        Dim makro As clsTerminalElement
        Dim makroID As Integer
        Dim InfoArray As Array

        If myMakroTerminalID < 0 Then
            Result = GlobalKonstsVars.eValidateResult.Warnung
            'Makro muß übergeben sein
            aktlog.log("M_1127", clsLog.eLogEintragsTyp.Warnung, Me)
        Else
            Select Case myExecuteMode
                Case eExecutemode.direct
                Case eExecutemode.indirect
                    Try
                        dalretro = GetToplevelParent("")
                        makro = dalretro.UserMakros.Find(CType(myMakroTerminalID, String), clsTerminalElementList.eFindMode.TerminalID)
                        makroID = -1
                        If makro Is Nothing Then
                            ' No macro has the stored ID: look for one with the same cached text,
                            ' then either switch to that macro's ID with warning M_1131 or add the
                            ' macro anew under the cached name and text.
                            makro = dalretro.UserMakros.Find(myMakrotext, clsTerminalElementList.eFindMode.Data)
                            If makro IsNot Nothing Then makroID = makro.TerminalID
                            InfoArray = System.Array.CreateInstance(GetType(String), 2)
                            InfoArray(0) = myMakroName
                            InfoArray(1) = makroID
                            myMakroTerminalID = makroID
                            If makroID > 0 Then
                                'Makroeinfügefehler mit Namen und TerminalID
                                aktlog.log(InfoArray, "M_1131", clsLog.eLogEintragsTyp.Warnung, Me)
                                Result = GlobalKonstsVars.eValidateResult.Warnung
                            Else
                                makro = dalretro.UserMakros.Add(myMakroName)
                                makro.Data = myMakrotext
                                ' myMakroTerminalID holds makroID here, so e.g. -1 against a new
                                ' ID of 12 raises the warning.
                                If myMakroTerminalID <> makro.TerminalID Then
                                    Result = GlobalKonstsVars.eValidateResult.Warnung
                                    'Makroeinfügefehler mit Namen und TerminalID
                                    aktlog.log(InfoArray, "M_1131", clsLog.eLogEintragsTyp.Warnung, Me)
                                End If
                            End If
                            ' Adopt the ID of the macro found by text or newly added, so the later
                            ' SCM call targets it.
                            myMakroTerminalID = makro.TerminalID
                        End If
                        ' A macro found directly by ID is marked as well; any exception on the way
                        ' turns the result into Fehler and logs the exception text.
                        makro.used = 1
                    Catch ex As Exception
                        Result = GlobalKonstsVars.eValidateResult.Fehler
                        aktlog.log(ex.ToString, clsLog.eLogEintragsTyp.Fehler, Me)
                    End Try
            End Select
        End If
        Return Result
    End Function
End Class
