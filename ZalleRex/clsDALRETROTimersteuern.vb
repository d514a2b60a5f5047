' Builds a "T:" command that enables or disables the timers selected by name. The names are
' offered from the top-level parent's Timer collection by TimerlisteBasis and stored in
' Timerliste. CreateBefehl maps each name to its position in that collection. Each timer is
' encoded as "E" or "D" followed by that index.
Imports System.Xml
Imports System.ComponentModel
Imports System.Drawing.Design

Public Class clsDALRETROTimersteuern
    Inherits clsKommando


#Region "Enumerations"
    Public Enum eTimersteuernAktion
        aktivieren = 0
        deaktivieren = 1
    End Enum
#End Region

#Region "Variable"
    Private myTimerliste As ArrayList
    Private myAktion As eTimersteuernAktion = eTimersteuernAktion.aktivieren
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
    Public Property Aktion() As eTimersteuernAktion
        Get
            Aktion = myAktion
        End Get
        Set(ByVal Value As eTimersteuernAktion)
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
    ''' Without a parent, Nothing is returned. Otherwise the result holds the timers' Bezeichnung
    ''' strings, which are the values Timerliste later stores and CreateBefehl looks up.
    ''' </summary>
    <ComponentModel.Browsable(False), Xml.Serialization.XmlIgnore()> _
    Public ReadOnly Property TimerlisteBasis() As ArrayList
        Get
            If Not myParent Is Nothing Then
                Dim ST As Object = GetToplevelParent("")
                Dim ret As New ArrayList
                If Not ST.Timer Is Nothing Then
                    Dim tmpTimer As clsDALRETROTimer
                    For Each tmpTimer In ST.Timer
                        ret.Add(tmpTimer.Bezeichnung)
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
    ''' Without a parent, the result is empty. With one, e.g. selection "A","C", collection order
    ''' A,B,C and activation, it gives "T:E0,E2". Names that Find does not resolve are skipped. An
    ''' empty or fully unresolved selection still gives "T:".
    ''' </summary>
    Public Overrides Function CreateBefehl() As String
        Dim ret As String = ""
        Dim aktionsstring As String = ""
        Select Case myAktion
            Case eTimersteuernAktion.aktivieren
                aktionsstring = "E"
            Case eTimersteuernAktion.deaktivieren
                aktionsstring = "D"
        End Select

        If Not myParent Is Nothing Then
            Dim ST As Object = GetToplevelParent("")


            Dim tStr As String
            Dim tTimer As clsDALRETROTimer
            For Each tStr In myTimerliste
                tTimer = CType(ST.Timer.Find(tStr), clsDALRETROTimer)

                If Not tTimer Is Nothing Then
                    If ret <> "" Then ret = ret & ","
                    ' The index comes from the timer's current position in the collection, so
                    ' reordering the collection changes the emitted numbers.
                    ret = ret & aktionsstring & ST.Timer.IndexOf(tTimer)
                End If
            Next
            ret = "T:" & ret
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Summary text is the name followed by the comma-joined timer names in parentheses.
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
