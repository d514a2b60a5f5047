' Builds a command that switches a chosen set of short timers on or off. The timers are picked by
' name from the short timer collection of the top-level parent. TimerlisteBasis supplies the
' choices to the string selector, and Timerliste holds the names chosen. CreateBefehl resolves
' each name and emits text per timer. Activation registers terminal strings in the parent's
' TerminalStrings collection and refers to them by ID.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class clsDALRETROShorttimersteuern
    Inherits clsKommando


#Region "Enumerations"
    Public Enum eShortTimersteuernAktion
        aktivieren = 0
        deaktivieren = 1
    End Enum
#End Region

#Region "Variable"
    Private myTimerliste As ArrayList
    Private myAktion As eShortTimersteuernAktion = eShortTimersteuernAktion.aktivieren
#End Region

#Region "Konstruktor"
    Public Sub New()
        MyBase.New()
        myTimerliste = New ArrayList
    End Sub
#End Region

#Region "Methoden"
    Public Overrides Sub FillVisiblePropsListe()
        'Es sind keine Ansichtseinstellungen vorzunehmen
    End Sub
#End Region

#Region "Zugriffsmethoden"
    Public Property Aktion() As eShortTimersteuernAktion
        Get
            Aktion = myAktion
        End Get
        Set(ByVal Value As eShortTimersteuernAktion)
            myAktion = Value
        End Set
    End Property

    <EditorAttribute(GetType(clsStringSelector), _
       GetType(UITypeEditor)), BE_Attribute.DropDownSourceCollection("TimerlisteBasis", True, True)> _
   Public Property Timerliste() As ArrayList
        Get
            Timerliste = myTimerliste
        End Get
        Set(ByVal Value As ArrayList)
            myTimerliste = Value
        End Set
    End Property

    ''' <summary>
    ''' Without a parent, Nothing is returned. Otherwise the result holds the short timer objects
    ''' themselves. It stays empty when the top-level parent's Timer is Nothing.
    ''' </summary>
    <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
   Public ReadOnly Property TimerlisteBasis() As ArrayList
        Get
            If Not myParent Is Nothing Then
                Dim ST As Object = GetToplevelParent("")
                Dim ret As New ArrayList
                If Not ST.Timer Is Nothing Then
                    Dim tmpTimer As clsDALRETROShortTimer
                    For Each tmpTimer In ST.ShortTimer
                        ret.Add(tmpTimer)
                    Next
                End If

                Return ret
            Else
                Return Nothing
            End If

        End Get
    End Property

#End Region

#Region "überschriebene Methoden"
    ''' <summary>
    ''' Members of the top-level parent are accessed late-bound through Object. The fragments for
    ''' each timer are appended directly after one another.
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim ret As String = ""
        Dim ST As Object = GetToplevelParent("")
        Dim tStr As String
        Dim tShTimer As clsDALRETROShortTimer = Nothing
        For Each tStr In myTimerliste
            tShTimer = CType(ST.ShortTimer.Find(tStr), clsDALRETROShortTimer)
            Select Case myAktion
                Case eShortTimersteuernAktion.aktivieren
                    ' Activation stores two strings and emits "X:<id1>,<id2>". id1 refers to
                    ' "D:0," plus the timer targets' collected commands. id2 refers to the inner
                    ' text of the timer's XML.
                    ret &= "X:" & ST.TerminalStrings.Add("D:0," & tShTimer.Ziele.CollectBefehle(ST)).TerminalID
                    ret = ret & "," & ST.TerminalStrings.Add(tShTimer.toXML(Nothing, 0, ST).InnerText).TerminalID
                Case eShortTimersteuernAktion.deaktivieren
                    ' Deactivation writes the "D:0," string with the collected commands inline,
                    ' without registering it.
                    ret &= "D:0," & tShTimer.Ziele.CollectBefehle(ST)
            End Select
        Next

        Return ret

    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult
        Return MyBase.validate(aktlog)
    End Function

#End Region

#Region "überschriebene Methoden"
    ''' <summary>
    ''' Summary is the name followed by the selected timer names in parentheses, e.g. "Name
    ''' (T1,T2)". An empty selection gives "Name ()".
    ''' </summary>
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If

        Dim kombi As String = ""
        Dim el As String
        For Each el In myTimerliste
            If kombi = "" Then
                kombi = el
            Else
                kombi = kombi & "," & el
            End If
        Next
        Knoten.InnerText = myBezeichnung & " (" & kombi & ")"
        Return Knoten
    End Function
#End Region
End Class
