' Describes a display data source taken from the system itself: a variable, the date and time, an
' I/O port or a direct value, chosen by SystemQuelle. Setting SystemQuelle or einzeln calls
' FillVisiblePropsListe, which rebuilds the names of the properties to show, the input range, the
' limits on the number of ranges and the sample value, and then rebuilds the allowed display types
' through FillAnzeigeartList. The sample-value properties step a preview value back or forward, by
' days for date and time and by one otherwise. Matchcode, Requeststring, validate and toXMLDoc
' each branch on the same chosen source.
Imports System.ComponentModel
Imports ZalleRex
Imports ZalleRex.BE_Attribute
Imports ZalleRex.GlobalKonstsVars

<TypeConverter(GetType(clsTC_Custom))> _
<Serializable()> _
Public Class clsQuelleSystem
    Inherits clsQuelle


    ''' <summary>
    ''' Hidden from the property grid; the backing field is overwritten by every
    ''' FillVisiblePropsListe call, so a value set here only lasts until the next change of source
    ''' or of einzeln.
    ''' </summary>
    <Browsable(False)> _
    Public Overrides Property Beispielwert() As Object
        Get
            Return myBeispielwert
        End Get
        Set(ByVal Value As Object)
            myBeispielwert = Value
        End Set
    End Property

    <ContextdependingAttribute()> _
    <Category("Quelle")> _
    Public Property Variable() As Integer
        Get
            Return myVariable
        End Get
        Set(ByVal Value As Integer)
            myVariable = Value
        End Set
    End Property
    <ContextdependingAttribute()> _
    <Category("Quelle")> _
    Public Property AnzeigeID() As Integer
        Get
            Return myAnzeigeID
        End Get
        Set(ByVal Value As Integer)
            myAnzeigeID = Value
        End Set
    End Property

    <ContextdependingAttribute()> _
    Public Property IOPort() As Integer
        Get
            Return myIOPort
        End Get
        Set(ByVal Value As Integer)
            myIOPort = Value
        End Set
    End Property

    <ContextdependingAttribute()> _
    <RefreshProperties(RefreshProperties.All)> _
    <Category("Quelle"), _
     Description("gibt an ob nur ein einzelner Anschluß des Ports betrachtet werden soll"), BE_Attribute.PropertyOrderAttribute("AB")> _
    Public Property einzeln() As eJaNein
        Get
            ' The eJaNein value is stored as is; FillVisiblePropsListe tests it directly in an If
            ' to choose single-pin mode.
            Return myUseBit
        End Get
        Set(ByVal Value As eJaNein)
            myUseBit = Value
            ' Refilling here makes Anschluss appear or disappear and switches the range between
            ' boolean and 0 to 255; RefreshProperties.All makes the grid re-read the list.
            FillVisiblePropsListe()
        End Set
    End Property

    <Category("Quelle"), Description("verwendeter Anschluß")> _
    <ContextdependingAttribute(), PropertyOrderAttribute("AC")> _
    Public Property Anschluss() As Integer
        Get
            Return myAnschluss
        End Get
        Set(ByVal Value As Integer)
            myAnschluss = Value
        End Set
    End Property

    <PropertyOrderAttribute("A0")> _
    <RefreshProperties(RefreshProperties.All)> _
    Public Property SystemQuelle() As eQuelleSystem
        Get
            Return mySystemquelle
        End Get
        Set(ByVal Value As eQuelleSystem)
            mySystemquelle = Value
            ' Every source change resets the ranges and the sample value, so limits set for the
            ' old source do not carry over.
            FillVisiblePropsListe()
        End Set
    End Property


    Public Sub New()
        MyBase.New()
        ' All fields are set before FillVisiblePropsListe runs, because it reads mySystemquelle
        ' and myUseBit to build the list.
        myVariable = 0
        myIOPort = 0
        myAnschluss = 0
        myAnzeigeID = 0
        myUseBit = eJaNein.Nein
        myRequestcommand = ""
        mySystemquelle = eQuelleSystem.Datum_Zeit
        FillVisiblePropsListe()
        Devicetyp = clsDevicelist.eDevicetype.System
    End Sub
    '----------------------------------------------------------------------------
    Public Overrides Sub FillVisiblePropsListe()
        ' Each case sets its own range fields; Debug matches no case, so for it the list ends
        ' empty and the range fields keep their previous values.
        With myVisibleProps
            .Clear()
            isBoolean = False

            Select Case mySystemquelle
                Case eQuelleSystem.Variable
                    .Add("Variable")
                    .Add("Request")
                    .Add("Intervall")
                    minBereiche = 1
                    maxBereiche = 5
                    myInputMin = -999999
                    myInputMax = 999999
                    myBeispielwert = 50
                ' Date and time exposes no extra properties and has exactly one range.
                Case eQuelleSystem.Datum_Zeit
                    minBereiche = 1
                    maxBereiche = 1
                    myInputMin = 0
                    myInputMax = 1
                    ' Now is taken at the moment of the refill, so the date sample stays at that
                    ' time until the next refill.
                    myBeispielwert = Now
                Case eQuelleSystem.IOPort
                    .Add("IOPort")
                    .Add("einzeln")
                    ' With a single pin the source is boolean, with exactly two ranges over 0 to
                    ' 1; reading the whole port allows one to five ranges over 0 to 255.
                    If myUseBit Then
                        .Add("Anschluss")
                        isBoolean = True
                        minBereiche = 2
                        maxBereiche = 2
                        myInputMin = 0
                        myInputMax = 1
                        myBeispielwert = 0
                    Else
                        isBoolean = False
                        minBereiche = 1
                        maxBereiche = 5
                        myInputMin = 0
                        myInputMax = 255
                        myBeispielwert = 50
                    End If
                Case eQuelleSystem.direkt
                    .Add("Request")
                    .Add("Intervall")
                    .Add("AnzeigeID")
                    minBereiche = 1
                    maxBereiche = 5
                    myInputMin = -999999
                    myInputMax = 999999
                    myBeispielwert = 50
            End Select
        End With
        FillAnzeigeartList()
    End Sub

    Protected Overrides Sub FillAnzeigeartList()
        ' Cleared first so repeated refills never pile up duplicate display types.
        myAnzeigeartList.Clear()
        With myAnzeigeartList
            Select Case mySystemquelle
                Case eQuelleSystem.Datum_Zeit
                    .Add(eSTAAnzeigeart.Zeit)
                Case eQuelleSystem.Variable, eQuelleSystem.IOPort
                    .Add(eSTAAnzeigeart.Liner)
                    .Add(eSTAAnzeigeart.Punkt)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Zustand)
                Case eQuelleSystem.direkt
                    .Add(eSTAAnzeigeart.Liner)
                    .Add(eSTAAnzeigeart.Punkt)
                    .Add(eSTAAnzeigeart.Bargraph)
                    .Add(eSTAAnzeigeart.Zustand)
                ' Reached only by Debug, which offers only Liner and Punkt.
                Case Else
                    .Add(eSTAAnzeigeart.Liner)
                    .Add(eSTAAnzeigeart.Punkt)
            End Select
        End With
    End Sub
    '----------------------------------------------------------------------------------
    Public Overrides Function toString() As String
        Return "System"
    End Function

    Public Overrides ReadOnly Property BeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            ' A supplied aktWert is always passed through unchanged; only the fallback differs,
            ' the current time for date and time and the stored sample otherwise.
            Select Case mySystemquelle
                Case eQuelleSystem.Datum_Zeit
                    If aktWert Is Nothing Then
                        Return Now
                    Else
                        Return aktWert
                    End If
                Case Else
                    If aktWert Is Nothing Then
                        Return myBeispielwert
                    Else
                        Return aktWert
                    End If
            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property PrevBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Select Case mySystemquelle
                Case eQuelleSystem.Datum_Zeit
                    If aktWert Is Nothing Then
                        ' OLE automation dates count in days, so subtracting 0.5 gives a value
                        ' twelve hours earlier; with aktWert the value is used late-bound as a day
                        ' number.
                        Return DateTime.FromOADate(CDate(myBeispielwert).ToOADate - 0.5)
                    Else
                        Return DateTime.FromOADate(aktWert - 0.5)
                    End If
                Case Else
                    If aktWert Is Nothing Then
                        Return myBeispielwert
                    Else
                        ' Late-bound Object arithmetic; for aktWert 50 this returns 49.
                        Return (aktWert - 1)
                    End If
            End Select
        End Get
    End Property
    Public Overrides ReadOnly Property NextBeispielwertSkaliert(Optional ByVal aktWert As Object = Nothing) As Object
        Get
            Select Case mySystemquelle
                Case eQuelleSystem.Datum_Zeit
                    If aktWert Is Nothing Then
                        ' Adding 1.5 days gives a value 36 hours after the sample; for example a
                        ' sample at noon becomes midnight two days later.
                        Return DateTime.FromOADate(CDate(myBeispielwert).ToOADate + 1.5)
                    Else
                        Return DateTime.FromOADate(aktWert + 1.5)
                    End If
                Case Else
                    If aktWert Is Nothing Then
                        Return myBeispielwert
                    Else
                        Return (aktWert + 1)
                    End If
            End Select
        End Get
    End Property
    'neu 15.09.2003
    Public Overrides ReadOnly Property Requeststring() As String
        Get
            ' Reset on every read, so RequestCommand holds only the command built by the most
            ' recent read.
            myRequestcommand = ""
            Select Case mySystemquelle
                Case eQuelleSystem.IOPort
                    Return ""
                Case eQuelleSystem.Datum_Zeit
                    Return ""
                Case eQuelleSystem.Variable
                    ' For myVariable 3 this builds ESC & "Vv3,3,1;", readable through
                    ' RequestCommand; the returned string is still the one set through Request.
                    myRequestcommand = ESC & "Vv" & myVariable.ToString & "," & myVariable.ToString & ",1;"
                    Return myRequeststring
                Case eQuelleSystem.direkt
                    Return myRequeststring
                Case Else
                    Return ""
            End Select
        End Get
    End Property
    <ContextdependingAttribute()> _
    Public Property Request() As String
        Get
            Return myRequeststring
        End Get
        Set(ByVal Value As String)
            myRequeststring = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property RequestCommand() As String
        Get
            Return myRequestcommand
        End Get
    End Property
    '------------------------------------------------------------
    Public Overrides Function MatchBeispielwert(ByVal Min As Object, ByVal max As Object) As Boolean
        Select Case mySystemquelle
            ' Only variable and port sources are checked against Min and max by the base class;
            ' every other source, Debug included, always matches.
            Case eQuelleSystem.Variable, eQuelleSystem.IOPort
                Return MyBase.MatchBeispielwert(Min, max)
            Case eQuelleSystem.Debug
                Return True
            Case Else
                Return True
        End Select
    End Function

    Public Overrides ReadOnly Property Matchcode() As Long
        Get
            Select Case mySystemquelle
                Case eQuelleSystem.Datum_Zeit
                    Return 0
                Case eQuelleSystem.Variable
                    Return myVariable
                Case eQuelleSystem.IOPort
                    ' The port number is added to the constant; for myIOPort 3 the result is
                    ' &H49000003.
                    Return CLng(CDbl(&H49000000) + myIOPort)
                Case eQuelleSystem.direkt
                    ' For the direct source the display ID itself serves as the match key.
                    Return myAnzeigeID
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    '19.04.2004
    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        Dim res As eValidateResult
        Dim v As Object
        Dim _res As eValidateResult

        ' Base validation runs first; each check result is then joined to it with Or, so a result
        ' from any step stays in the returned value.
        res = MyBase.validate(aktlog)
        Select Case mySystemquelle
            Case eQuelleSystem.IOPort
                ' The value is boxed into v and read back with CInt after CheckWert, so any value
                ' CheckWert puts into v replaces the field.
                v = myAnschluss
                ' Anschluss must lie in 1 to 8 and IOPort in 0 to 7; both are checked whether or
                ' not einzeln is set.
                _res = CheckWert(v, 1, 8, "Anschluss", eValidateResult.Fehler, aktlog, Me, True)
                myAnschluss = CInt(v)
                res = res Or _res
                v = myIOPort
                _res = CheckWert(v, 0, 7, "IOPort", eValidateResult.Fehler, aktlog, Me, True)
                myIOPort = CInt(v)
                res = res Or _res
            Case eQuelleSystem.direkt
                v = myAnzeigeID
                ' The display ID is checked against 0 to 256.
                _res = CheckWert(v, 0, 256, "AnzeigeID", eValidateResult.Fehler, aktlog, Me, True)
                myAnzeigeID = CInt(v)
                res = res Or _res
        End Select
        Return res
    End Function
    '-------------------------------------------------------------------------------
    ' gibt den Quellknoten in der XMLDoc zurück
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        Dim mystring As String

        ' Knoten is ByRef, so a caller passing Nothing receives the newly created element as well
        ' as the return value.
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("AnzeigeQuelle")
        End If
        ' The enum member name starts the text; for example a single pin 5 on port 2 gives
        ' "IOPort: 2.5", the whole port 2 gives "IOPort, 2" and ID 12 gives "direkt, ID: 12".
        mystring = mySystemquelle.ToString
        Select Case mySystemquelle
            Case eQuelleSystem.Datum_Zeit
            Case eQuelleSystem.IOPort
                If myUseBit Then
                    mystring &= ": " & myIOPort & "." & myAnschluss
                Else
                    mystring &= ", " & myIOPort
                End If
            Case eQuelleSystem.Variable
                mystring &= ": " & myVariable
            Case eQuelleSystem.direkt
                mystring &= ", ID: " & myAnzeigeID
        End Select
        Knoten.InnerText = mystring
        Return Knoten
    End Function
    '--------------------------------------------------------------------------------------
    ' Member
    Private myVariable As Integer
    Private myIOPort As Integer
    Private mySystemquelle As eQuelleSystem
    Private myAnschluss As Integer
    Private myAnzeigeID As Integer
    ''' <summary>
    ''' Ja means only the single pin in myAnschluss is read, which makes the source boolean.
    ''' </summary>
    Private myUseBit As eJaNein
    ''' <summary>
    ''' Rebuilt on each read of Requeststring and exposed read-only through RequestCommand.
    ''' </summary>
    Private myRequestcommand As String
    '   Enumerationen
    <TypeConverter(GetType(clsTC_Enum))> _
    <Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eQuelleSystem
        Variable
        Datum_Zeit
        Debug
        IOPort
        direkt
    End Enum
End Class
