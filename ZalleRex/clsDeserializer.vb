Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Liest ein Objekt aus einer XML-Datei, die SaveObjecttoFile geschrieben hat. Ohne Typangabe
''' bestimmt das Wurzelelement den Typ; er wird im Namensraum aktNamespace gesucht (leer: in
''' ZalleRex und den geladenen Assemblies), sonst in der Geräte-dll HardwarePfad\&lt;Name&gt;.dll
''' des Namensraums TE_&lt;Name&gt; bzw. in allen Geräte-dlls.
''' </summary>
Public Class clsDeserializer

    Private myObject As Object

    Public Sub New(ByVal Datei As String, ByVal aktNamespace As String)
        If Not File.Exists(Datei) Then Return
        Try
            Dim doc As New XmlDocument
            doc.Load(Datei)
            Dim Typname As String = doc.DocumentElement.LocalName
            Dim Objekttyp As Type
            If Typname.StartsWith("ArrayOf") Then
                Objekttyp = GetType(ArrayList)
            Else
                Objekttyp = FindType(Typname, aktNamespace)
            End If
            If Objekttyp Is Nothing Then Throw New TypeLoadException(Typname & " (" & Datei & ")")
            myObject = Deserialize(Objekttyp, doc, aktNamespace)
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
    End Sub

    Public Sub New(ByVal Objekttyp As Type, ByVal Datei As String)
        If Not File.Exists(Datei) Then Return
        Try
            Dim doc As New XmlDocument
            doc.Load(Datei)
            myObject = Deserialize(Objekttyp, doc, Objekttyp.Namespace)
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
    End Sub

    ''' <summary>Das gelesene Objekt, Nothing wenn die Datei fehlt oder das Lesen fehlschlug.</summary>
    Public ReadOnly Property DeserializedObject() As Object
        Get
            Return myObject
        End Get
    End Property

    ''' <summary>Die in xsi:type genannten Typen werden dem Serializer als weitere Typen bekannt gemacht.</summary>
    Private Shared Function Deserialize(ByVal Objekttyp As Type, ByVal doc As XmlDocument, ByVal aktNamespace As String) As Object
        Dim weitere As New List(Of Type)
        For Each attr As XmlAttribute In doc.SelectNodes("//@*[local-name()='type' and namespace-uri()='http://www.w3.org/2001/XMLSchema-instance']")
            ' xsd: names are the schema's built-in types, which the serializer knows.
            If attr.Value.StartsWith("xsd:") Then Continue For
            Dim t As Type = FindType(attr.Value.Substring(attr.Value.IndexOf(":") + 1), aktNamespace)
            If t IsNot Nothing AndAlso Not weitere.Contains(t) Then weitere.Add(t)
        Next
        Dim Serializer As New XmlSerializer(Objekttyp, weitere.ToArray)
        Dim result As Object
        ' Read from the text: Mono's XmlNodeReader leaves xsi:type="xsd:int" entries as XmlNode().
        Using reader As XmlReader = XmlReader.Create(New StringReader(doc.OuterXml))
            result = Serializer.Deserialize(reader)
        End Using
        ' A loaded object counts as saved; an object from an older version brings itself up to
        ' date from its XML.
        If TypeOf result Is Interfaces.IBEhierarchical Then CType(result, Interfaces.IBEhierarchical).AfterDeserialize()
        If TypeOf result Is Interfaces.IBEupdateable Then CType(result, Interfaces.IBEupdateable).Update(doc.DocumentElement)
        Return result
    End Function

    Private Shared Function FindType(ByVal Typname As String, ByVal aktNamespace As String) As Type
        Dim Suche As New List(Of [Assembly])
        Suche.Add(GetType(clsDeserializer).Assembly)
        Suche.AddRange(AppDomain.CurrentDomain.GetAssemblies())
        Dim t As Type = FindType(Typname, aktNamespace, Suche)
        If t IsNot Nothing Then Return t
        ' Geräte-dlls laden
        Suche.Clear()
        If aktNamespace.StartsWith("TE_") Then
            Suche.Add(GeraeteDllLaden(Path.Combine(KonfigLokal.HardwarePfad, aktNamespace.Substring(3))))
        ElseIf Directory.Exists(KonfigLokal.HardwarePfad) Then
            For Each dll As String In Directory.GetFiles(KonfigLokal.HardwarePfad, "*.dll")
                Suche.Add(GeraeteDllLaden(dll))
            Next
        End If
        Return FindType(Typname, aktNamespace, Suche)
    End Function

    Private Shared Function FindType(ByVal Typname As String, ByVal aktNamespace As String, ByVal Suche As List(Of [Assembly])) As Type
        For Each asm As [Assembly] In Suche
            If asm Is Nothing OrElse asm.IsDynamic Then Continue For
            If aktNamespace <> "" Then
                Dim t As Type = asm.GetType(aktNamespace & "." & Typname, False, True)
                If t IsNot Nothing Then Return t
            Else
                Try
                    For Each t As Type In asm.GetExportedTypes()
                        If String.Compare(t.Name, Typname, True) = 0 Then Return t
                    Next
                Catch ex As NotSupportedException
                End Try
            End If
        Next
        ' Basistypen stehen in ZalleRex
        If aktNamespace <> "" AndAlso aktNamespace <> "ZalleRex" Then Return FindType(Typname, "ZalleRex", Suche)
        Return Nothing
    End Function

End Class
