''' <summary>
''' Sends a stored infrared code as its command. CreateBefehl converts the code's decimal notation
''' into the command string. Each call also adds 2 to the flags of the top-level parent, which is
''' expected to be a clsGeraet.
''' </summary>
<Serializable()> Public Class clsLCNInfrarotSenden : Inherits clsKommando

    Private myIRKommando As New clsIRTransKommando


    Public Property IRKommando() As clsIRTransKommando
        Get
            IRKommando = myIRKommando
        End Get
        Set(ByVal Value As clsIRTransKommando)
            myIRKommando = Value
        End Set
    End Property
    Public Overrides Function CreateBefehl() As String
        Dim Geraet As clsGeraet
        ' An empty target name walks to the topmost parent. The += 2 repeats on every call, so
        ' building the command twice adds 4.
        Geraet = GetToplevelParent("")
        Geraet.Geraeteflags += 2
        Return Divers.ConvertFromDecimalview(myIRKommando.IRCode)
    End Function

    Public Overrides Sub FillVisiblePropsListe()
        Dim tmpVisibleListe As ArrayList
        tmpVisibleListe = myVisibleProps
        tmpVisibleListe.Clear()
        tmpVisibleListe = Nothing
    End Sub
    Public Overrides Function Clone() As Object
        Dim NewObj As New Object
        NewObj = MyBase.Clone()
        ' The base clone shares myIRKommando, so it is replaced by its own copy. Editing the
        ' clone's IR command then leaves the original untouched.
        NewObj.IRKommando = myIRKommando.Clone
        Return NewObj
    End Function

    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        If Knoten Is Nothing Then
            Knoten = XMLDoc.CreateElement("Kommando")
        End If
        Knoten.InnerText = myBezeichnung & ": " & myIRKommando.Bezeichnung
        Return Knoten
    End Function
End Class
