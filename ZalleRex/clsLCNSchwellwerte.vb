''' <summary>
''' Builds the byte command that either queries thresholds or shifts them, and keeps the editor's
''' property list in step with the chosen function. The constructor and the Funktion setter both
''' call FillVisiblePropsListe, so the visible properties always follow mySchwellwertfunktion.
''' CreateBefehl reads Wert, Schiebeziel and Schwellen only in the schieben case. The threshold
''' flags are stored once in mySchwellen. Because Schwellen is XmlIgnore, they reach XML as text
''' through SchwellenXML.
''' </summary>
<Serializable()> Public Class clsLCNSchwellwerte
    Inherits clsKommando 'und nicht von clsLCNUP, da es sowieso kein Positionskommando ist
    ''' <summary>
    ''' Signed value that CreateBefehl splits into a magnitude and a sign bit; validate warns
    ''' outside -1023 to 1023, the range in which the high part of the magnitude still fits into the
    ''' two low bits of the first data byte.
    ''' </summary>
    Private myWert As New Integer
    Private mySchwellwertfunktion As eSchwellwertFunktion = eSchwellwertFunktion.schieben
    ''' <summary>
    ''' New on an enum gives its zero value, so the target starts as aktuell.
    ''' </summary>
    Private mySchwellwertZiel As New eSchwellwertZiel
    ''' <summary>
    ''' Flag combination in which each set bit selects one threshold; CreateBefehl multiplies it by
    ''' 4 to move the flags into the first data byte.
    ''' </summary>
    Private mySchwellen As eSchwellen = eSchwellen.S1

    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Enum eSchwellwertsSchieberichtung
        positiv
        negativ
    End Enum
    <Flags(), System.ComponentModel.Editor(GetType(clsFlaggedEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Enum eSchwellen
        S1 = 1
        S2 = 2
        S3 = 4
        S4 = 8
        S5 = 16
    End Enum
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> Public Enum eSchwellwertFunktion
        abfragen
        schieben
    End Enum

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> Public Enum eSchwellwertZiel
        aktuell
        programmiert
    End Enum

    Public Sub New()
        MyBase.New()
        Me.FillVisiblePropsListe()
    End Sub
    Public Overrides Function CreateBefehl() As String
        Dim s As String = ""
        Dim abs As Integer = 0

        Select Case mySchwellwertfunktion
            Case eSchwellwertFunktion.abfragen
                ' Query mode ignores every other field and always yields the same three
                ' characters.
                s = "+" & Chr(255) & Chr(255) '#"+\xff\xff"


            Case eSchwellwertFunktion.schieben
                Select Case mySchwellwertZiel
                    Case eSchwellwertZiel.aktuell
                        s &= "+" '#"+"
                    Case eSchwellwertZiel.programmiert
                        s &= "," '#","
                End Select
                ' First data byte: bits 0-1 hold Abs(Wert) \ 256, 4 * mySchwellen puts the flags
                ' into bits 2-6 (S5 gives 64, all five give 124) and bit 7 marks a negative value.
                ' Example: Wert = -300 and Schwellen = S2 give 1 + 8 + 128 = 137; the second byte
                ' is 300 Mod 256 = 44, so the command is "+", Chr(137), Chr(44).
                abs = System.Math.Abs(Wert) \ 256
                abs += 4 * mySchwellen
                If Wert < 0 Then abs += 128
                s &= Chr(abs)

                ' Second data byte carries the low eight bits of the magnitude; the sign exists
                ' only in the first byte.
                abs = System.Math.Abs(Wert) Mod 256
                s &= Chr(abs)
        End Select
        Return s
    End Function
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Query mode leaves the list empty; schieben shows the four properties that its
            ' CreateBefehl branch uses.
            Select Case mySchwellwertfunktion
                Case eSchwellwertFunktion.abfragen
                Case eSchwellwertFunktion.schieben
                    .Add("Wert")
                    .Add("Funktion")
                    .Add("Schiebeziel")
                    .Add("Schwellen")
            End Select
        End With
    End Sub
    Public Overrides Function toXMLDoc(ByRef XMLDoc As System.Xml.XmlDocument, ByRef Knoten As System.Xml.XmlNode) As System.Xml.XmlNode
        ' Knoten is ByRef, so a caller passing Nothing gets the new element both as return value
        ' and through its argument.
        If Knoten Is Nothing Then Knoten = XMLDoc.CreateElement("Kommando")
        ' Only the label and the function name are written; Wert, target and thresholds do not
        ' appear in the node.
        Knoten.InnerText = myBezeichnung & ": " & mySchwellwertfunktion.ToString
        Return Knoten
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        validate = eValidateResult.ok
        ' The results are combined with Or starting from ok, so a warning from CheckWert survives
        ' into the return value.
        validate = validate Or Divers.CheckWert(myWert, -1023, 1023, "Wert", eValidateResult.Warnung, aktlog, Me, True)
    End Function

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <BE_Attribute.PropertyOrder("B")> _
    Public Property Funktion() As eSchwellwertFunktion
        Get
            Return Me.mySchwellwertfunktion
        End Get
        Set(ByVal Value As eSchwellwertFunktion)
            ' Rebuilding the list here, together with RefreshProperties.All, lets the property
            ' grid show or hide the shift properties as soon as the function changes.
            Me.mySchwellwertfunktion = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> <BE_Attribute.Contextdepending()> <BE_Attribute.PropertyOrder("C")> _
    Public Property Schiebeziel() As eSchwellwertZiel
        Get
            Return Me.mySchwellwertZiel
        End Get
        Set(ByVal Value As eSchwellwertZiel)
            Me.mySchwellwertZiel = Value
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    <System.Xml.Serialization.XmlIgnore()> <BE_Attribute.Contextdepending()> <BE_Attribute.PropertyOrder("D")> Property Schwellen() As eSchwellen
        Get
            Return Me.mySchwellen
        End Get
        Set(ByVal Value As eSchwellen)
            Me.mySchwellen = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property SchwellenXML() As String
        Get
            ' Enum.ToString on a Flags value writes a combination as comma-separated names such as
            ' "S1, S2".
            Return Me.mySchwellen.ToString
        End Get
        Set(Value As String)
            ' Enum.Parse reads that comma-separated form back and throws an ArgumentException for
            ' a name that is not a member.
            Me.mySchwellen = System.Enum.Parse(GetType(eSchwellen), Value)
        End Set
    End Property
    <BE_Attribute.Contextdepending()> Public Property Wert() As Integer
        Get
            Return Me.myWert
        End Get
        Set(ByVal Value As Integer)
            myWert = Value
        End Set
    End Property

End Class
