''' <summary>
''' Encodes key commands in four forms chosen by Aktion: sending keys with an event per table,
''' sending them delayed, locking keys per table, and locking them for a time. Per-table events live
''' in myTabellen (four entries, A to D) and per-key lock functions in myTastensperrenFunktion
''' (eight entries, Taste1 to Taste8). The TabelleX and TasteN properties read and write these lists
''' by fixed index, so both lists must keep their full length. The selected keys come from the text
''' myTasten, which GetTastenwert turns into a bitmask. The Aktion setter rebuilds the visible
''' property list, and Clone gives each copy its own lists.
''' </summary>
<Serializable()> Public Class clsLCNTasten
    Inherits clsKommando
    ''' <summary>
    ''' Keys are picked by the digit characters 1 to 8 in this text; the default contains none, so
    ''' it encodes to an empty mask.
    ''' </summary>
    Private myTasten As String = "(keine)"
    Private myAktion As New eLCNTastenAktion 'senden
    ''' <summary>
    ''' Filled to Tabellenanzahl entries by the constructor; index i is table A + i and also the
    ''' power of 4 used when packing the senden byte.
    ''' </summary>
    Protected myTabellen As System.Collections.ArrayList
    Private mySperrTabelle As New eLCNTastenTabelle
    ''' <summary>
    ''' One lock function per key, index 0 being Taste1; the sperren branch of CreateBefehl reads
    ''' indexes 0 to 7 directly.
    ''' </summary>
    Private myTastensperrenFunktion As System.Collections.ArrayList
    ''' <summary>
    ''' The zero value Sekunden is the default; it is the unit that adds no offset to the time byte.
    ''' </summary>
    Private myZeiteinheit As eLCNTastenSendenZeiteinheit
    ''' <summary>
    ''' Time value paired with myZeiteinheit; validate warns outside 0 to 50.
    ''' </summary>
    Private myZeitdauer As Integer
    ''' <summary>
    ''' Sizes the two lists and bounds the loops in the constructor, the senden encoding and
    ''' GetTastenwert; the sperren loops use 0 To 7 directly.
    ''' </summary>
    Private Tabellenanzahl As Integer = 4
    Private Tastenanzahl As Integer = 8

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNTastenTabelle
        TabelleA
        TabelleB
        TabelleC
        TabelleD
    End Enum

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
   Public Enum eLCNTastenSendenEreignis As Integer
        nichts
        kurz
        lang
        los
    End Enum
    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
   Public Enum eLCNTastenAktion As Integer
        senden
        sendenverzoegert
        sperren
        sperrenzeitbegrenzt
    End Enum

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
   Public Enum eLCNTastenSendenZeiteinheit
        Sekunden
        Minuten
        Stunden
        Tage
    End Enum

    <System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), System.ComponentModel.TypeConverter(GetType(clsTC_Enum))> _
    Public Enum eLCNTastenSperrenFunktion
        nichts 'Wert 0 nicht verwendet
        um
        ein
        aus
    End Enum


    Public Sub New()
        MyBase.New()

        ' The lists are pre-filled with their zero members so every index the properties use
        ' exists before any setter runs.
        myTabellen = New System.Collections.ArrayList(Me.Tabellenanzahl)
        myTastensperrenFunktion = New System.Collections.ArrayList(Me.Tastenanzahl)
        For i As Integer = 1 To Tabellenanzahl
            myTabellen.Add(eLCNTastenSendenEreignis.nichts)
        Next
        For i As Integer = 1 To Tastenanzahl
            myTastensperrenFunktion.Add(eLCNTastenSperrenFunktion.nichts)
        Next
        ' Fills the list for the default action senden.
        Me.FillVisiblePropsListe()
    End Sub
    Public Overrides Function CreateBefehl() As String
        Dim s As String = "", byteC As Integer
        Select Case myAktion
            Case eLCNTastenAktion.senden
                '#!: x\x17\x5 (Tastenkombination x mit 5 senden) 
                s &= Chr(&H17)
                ' Each table takes two bits, event value (0 to 3) times 4 ^ i, with table A
                ' lowest. Example: A = kurz and C = lang give 1 * 1 + 2 * 16 = 33; all four set to
                ' los give 255, the largest value.
                byteC = 0
                For i As Integer = 0 To Tabellenanzahl - 1
                    Select Case CType(myTabellen(i), eLCNTastenSendenEreignis)
                        Case eLCNTastenSendenEreignis.nichts
                            byteC += 0
                        Case eLCNTastenSendenEreignis.kurz
                            byteC += 1 * 4 ^ i
                        Case eLCNTastenSendenEreignis.lang
                            byteC += 2 * 4 ^ i
                        Case eLCNTastenSendenEreignis.los
                            byteC += 3 * 4 ^ i
                    End Select
                Next
                s &= Chr(byteC)

                ' The last byte is the key mask, the same in every branch that sends keys.
                s &= Chr(GetTastenwert)


            Case eLCNTastenAktion.sendenverzoegert
                ' Here the opcode byte depends on the table; sperrenzeitbegrenzt below uses one
                ' fixed opcode and ignores the table.
                Select Case mySperrTabelle
                    Case eLCNTastenTabelle.TabelleA
                        s &= Chr(&H8)
                    Case eLCNTastenTabelle.TabelleB
                        s &= Chr(&H1B)
                    Case eLCNTastenTabelle.TabelleC
                        s &= Chr(&H1C)
                    Case eLCNTastenTabelle.TabelleD
                        s &= Chr(&H1D)
                End Select
                ' Time byte: Dauer plus an offset for the unit, Sekunden +0, Minuten +60, Stunden
                ' +150, Tage +200. Example: Dauer 5 in Minuten gives 65; Dauer 12 in Stunden gives
                ' 162.
                byteC = myZeitdauer
                Select Case myZeiteinheit
                    Case eLCNTastenSendenZeiteinheit.Minuten
                        byteC += 60
                    Case eLCNTastenSendenZeiteinheit.Stunden
                        byteC += 150
                    Case eLCNTastenSendenZeiteinheit.Tage
                        byteC += 200
                End Select
                s &= Chr(byteC)
                s &= Chr(GetTastenwert)

            Case eLCNTastenAktion.sperren
                '#!: sold\x2bls1\xc (Tabellennummer taste1 math smd sperre)
                Select Case mySperrTabelle
                    Case eLCNTastenTabelle.TabelleA
                        s &= Chr(&H19)
                    Case eLCNTastenTabelle.TabelleB
                        s &= Chr(&HC)
                    Case eLCNTastenTabelle.TabelleC
                        s &= Chr(&HD)
                    Case eLCNTastenTabelle.TabelleD
                        s &= Chr(&H11)
                End Select

                ' Each key is encoded by two bits at the same position in two bytes. This first
                ' byte gets the bit for ein and aus, the second for um and aus, so nichts sets
                ' neither, ein the first, um the second, aus both. Example: Taste1 = ein, Taste3 =
                ' um, Taste8 = aus give first byte 1 + 128 = 129 and second byte 4 + 128 = 132.
                byteC = 0
                For i As Integer = 0 To 7
                    Select Case CType(myTastensperrenFunktion(i), eLCNTastenSperrenFunktion)
                        Case eLCNTastenSperrenFunktion.nichts 'Wert 0 nicht verwendet
                        Case eLCNTastenSperrenFunktion.um
                        Case eLCNTastenSperrenFunktion.ein
                            byteC += 2 ^ i
                        Case eLCNTastenSperrenFunktion.aus
                            byteC += 2 ^ i
                    End Select
                Next
                s &= Chr(byteC)
                byteC = 0
                For i As Integer = 0 To 7
                    Select Case CType(myTastensperrenFunktion(i), eLCNTastenSperrenFunktion)
                        Case eLCNTastenSperrenFunktion.nichts 'Wert 0 nicht verwendet
                        Case eLCNTastenSperrenFunktion.um
                            byteC += 2 ^ i
                        Case eLCNTastenSperrenFunktion.ein
                        Case eLCNTastenSperrenFunktion.aus
                            byteC += 2 ^ i
                    End Select
                Next
                s &= Chr(byteC)

            ' Fixed opcode &H9, then the same time byte and key mask as in sendenverzoegert; the
            ' Tabelle setting plays no part here.
            Case eLCNTastenAktion.sperrenzeitbegrenzt
                '#!: \t\x4\x1\x1\x1\x12 (ereignistabelle t smd sperre zeiten mit 4 sekunden starten ohne laenge)
                s &= Chr(&H9)


                byteC = myZeitdauer

                Select Case myZeiteinheit
                    Case eLCNTastenSendenZeiteinheit.Minuten
                        byteC += 60

                    Case eLCNTastenSendenZeiteinheit.Stunden
                        byteC += 150

                    Case eLCNTastenSendenZeiteinheit.Tage
                        byteC += 200
                End Select
                s &= Chr(byteC)
                s &= Chr(GetTastenwert)

        End Select
        Return s
    End Function
    ''' <summary>
    ''' Sets bit i - 1 for each digit 1 to Tastenanzahl found anywhere in myTasten; InStr returns a
    ''' position above 0 when found, which counts as True. Example: "1, 3, 8" gives 1 + 4 + 128 =
    ''' 133. Order, separators and repeats do not matter, "0" and "9" add nothing, and "12" selects
    ''' keys 1 and 2.
    ''' </summary>
    Private Function GetTastenwert() As Integer
        '\x7f\x1\x2\x3\x4\x5 (pruefbits 12345) 
        'PushButton1 1
        'PushButton2 2
        'PushButton3 4
        'PushButton4 8
        'PushButton5 16
        'PushButton6 32
        'PushButton7 64
        'PushButton8 128
        Dim i, s As Integer
        s = 0
        For i = 1 To Tastenanzahl
            If InStr(myTasten, i.ToString) Then s += 2 ^ (i - 1)
        Next
        Return s
    End Function
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            ' Each action shows the properties its CreateBefehl branch reads: senden the keys and
            ' four table events, sendenverzoegert table, keys and time, sperrenzeitbegrenzt keys
            ' and time without a table, sperren the table and the eight key functions.
            Select Case myAktion
                Case eLCNTastenAktion.senden
                    .Add("Tasten")
                    .Add("TabelleA")
                    .Add("TabelleB")
                    .Add("TabelleC")
                    .Add("TabelleD")
                Case eLCNTastenAktion.sendenverzoegert

                    .Add("Tabelle")
                    .Add("Tasten")
                    .Add("Zeiteinheit")
                    .Add("Dauer")
                Case eLCNTastenAktion.sperrenzeitbegrenzt
                    .Add("Tasten")
                    .Add("Zeiteinheit")
                    .Add("Dauer")
                Case eLCNTastenAktion.sperren
                    .Add("Tabelle")
                    .Add("Taste1")
                    .Add("Taste2")
                    .Add("Taste3")
                    .Add("Taste4")
                    .Add("Taste5")
                    .Add("Taste6")
                    .Add("Taste7")
                    .Add("Taste8")
            End Select
        End With
    End Sub
    Public Overrides Function Clone() As Object
        Dim k As New clsLCNTasten 'macht sonst ewigChange
        k = MyBase.Clone
        ' Both lists are replaced by ArrayList.Clone copies, so TabelleX and TasteN setters on the
        ' returned object write into lists of its own; the entries are enum values, so a shallow
        ' list copy is enough.
        k.myTabellen = DirectCast(myTabellen.Clone, System.Collections.ArrayList)
        k.myTastensperrenFunktion = DirectCast(myTastensperrenFunktion.Clone, System.Collections.ArrayList)

        Return k
    End Function

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        ' Only Dauer is checked, whatever the action; values outside 0 to 50 give a warning, not
        ' an error.
        validate = Divers.CheckWert(Me.myZeitdauer, 0, 50, "Dauer", eValidateResult.Warnung, aktlog, Me, True)
    End Function

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property Aktion() As eLCNTastenAktion
        Get
            Return Me.myAktion
        End Get
        Set(ByVal Value As eLCNTastenAktion)
            Me.myAktion = Value
            ' Rebuilding the list, with RefreshProperties.All, makes the editor switch at once to
            ' the properties of the new action.
            Me.FillVisiblePropsListe()
        End Set
    End Property

    <System.ComponentModel.Editor(GetType(clsLCNTastenEditor), GetType(System.Drawing.Design.UITypeEditor))> <System.ComponentModel.Description("ausgewählte Tasten für die Aktion")> <BE_Attribute.Contextdepending()> _
   Public Property Tasten() As String
        Get
            Return Me.myTasten
        End Get
        Set(ByVal Value As String)
            Me.myTasten = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    Public Property TabelleA() As eLCNTastenSendenEreignis
        Get
            ' Indexes 0 to 3 of myTabellen match TabelleA to TabelleD and the bit pairs 0-1, 2-3,
            ' 4-5 and 6-7 of the senden byte.
            Return CType(myTabellen(0), eLCNTastenSendenEreignis)
        End Get
        Set(ByVal Value As eLCNTastenSendenEreignis)
            myTabellen(0) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property TabelleB() As eLCNTastenSendenEreignis
        Get
            Return CType(myTabellen(1), eLCNTastenSendenEreignis)
        End Get
        Set(ByVal Value As eLCNTastenSendenEreignis)
            myTabellen(1) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property TabelleC() As eLCNTastenSendenEreignis
        Get
            Return CType(myTabellen(2), eLCNTastenSendenEreignis)
        End Get
        Set(ByVal Value As eLCNTastenSendenEreignis)
            myTabellen(2) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property TabelleD() As eLCNTastenSendenEreignis
        Get
            Return CType(myTabellen(3), eLCNTastenSendenEreignis)
        End Get
        Set(ByVal Value As eLCNTastenSendenEreignis)
            myTabellen(3) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Dauer() As Integer
        Get
            Return Me.myZeitdauer
        End Get
        Set(ByVal Value As Integer)
            Me.myZeitdauer = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    Public Property Zeiteinheit() As eLCNTastenSendenZeiteinheit
        Get
            Return Me.myZeiteinheit
        End Get
        Set(ByVal Value As eLCNTastenSendenZeiteinheit)
            Me.myZeiteinheit = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    Public Property Tabelle() As eLCNTastenTabelle
        Get
            Return Me.mySperrTabelle
        End Get
        Set(ByVal Value As eLCNTastenTabelle)
            Me.mySperrTabelle = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> <System.ComponentModel.Browsable(False)> Public Property TastensperrenFunktion() As System.Collections.ArrayList
        Get
            ' Returns the list itself, so changes through it affect this object. A replacement
            ' list needs eight entries, because Taste1 to Taste8 and the sperren encoding index 0
            ' to 7.
            Return Me.myTastensperrenFunktion
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.myTastensperrenFunktion = Value
        End Set
    End Property

    <BE_Attribute.Contextdepending()> _
    Public Property Taste1() As eLCNTastenSperrenFunktion
        Get
            ' Taste1 to Taste8 map to indexes 0 to 7 and to bits 0 to 7 of both sperren bytes.
            Return CType(myTastensperrenFunktion(0), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(0) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste2() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(1), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(1) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste3() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(2), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(2) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste4() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(3), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(3) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste5() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(4), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(4) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste6() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(5), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(5) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste7() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(6), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(6) = Value
        End Set
    End Property
    <BE_Attribute.Contextdepending()> _
    Public Property Taste8() As eLCNTastenSperrenFunktion
        Get
            Return CType(myTastensperrenFunktion(7), eLCNTastenSperrenFunktion)
        End Get
        Set(ByVal Value As eLCNTastenSperrenFunktion)
            myTastensperrenFunktion(7) = Value
        End Set
    End Property

End Class 'clsLCNTasten
