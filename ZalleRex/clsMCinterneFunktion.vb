''' <summary>
''' Encodes an internal navigation function as a two-character command. CreateBefehl maps the chosen
''' function to a code byte and adds the page for Gehe_zu. It pads every single-byte result with
''' Chr(0), so the length is always two. The Funktion setter rebuilds the visible list so that only
''' Gehe_zu shows Seite.
''' </summary>
Public Class clsMCinterneFunktion
    Inherits clsKommando
    ''' <summary>
    ''' For up to Ende the enum value equals the code byte CreateBefehl sends, but Gehe_zu is 6 and
    ''' sends 5, so the value cannot be used as the byte directly.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(clsTC_Enum)), System.ComponentModel.Editor(GetType(clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Enum eMCinterneFunktion
        up = 1
        down
        Home
        Ende
        Gehe_zu = 6
        ohne
    End Enum
    ''' <summary>
    ''' One-based page number; validate reports values outside 1 to 8 as an error, and CreateBefehl
    ''' sends the page zero-based.
    ''' </summary>
    Private mySeitenziel As Integer = 1
    Private myFunktion As eMCinterneFunktion

    Public Sub New()
        MyBase.New()
        ' Starts with the function whose command is two zero bytes.
        myFunktion = eMCinterneFunktion.ohne

    End Sub
    Public Overrides Function CreateBefehl() As String
        Dim s As String
        Select Case myFunktion
            Case eMCinterneFunktion.Ende
                '#!: \4
                s = Chr(4)
            Case eMCinterneFunktion.Home
                '#!: \3
                s = Chr(3)
            Case eMCinterneFunktion.down
                '#!: \2
                s = Chr(2)
            Case eMCinterneFunktion.up
                '#!: \1
                s = Chr(1)
            Case eMCinterneFunktion.Gehe_zu
                '#!: \5\\xff
                s = Chr(5) & Chr(mySeitenziel - 1)
            Case eMCinterneFunktion.ohne
                s = Chr(0)
            Case Else
                MsgBox("nicht implementierte interne Funktion in clsMCinterneFunktion")
                s = Chr(0)
        End Select
        ' Pads one-character results to two, e.g. up becomes Chr(1) & Chr(0) and ohne two zero
        ' bytes; Gehe_zu already has two and stays as it is.
        If Len(s) < 2 Then s &= Chr(0)
        Return s
    End Function

    Public Overrides Function ToString() As String
        ' The same fixed text is returned for every function.
        Return "(intern)"
    End Function
    Public Overrides Sub FillVisiblePropsListe()
        With myVisibleProps
            .Clear()
            Select Case myFunktion
                Case eMCinterneFunktion.Gehe_zu
                    .Add("Seite")

                Case eMCinterneFunktion.Ende, eMCinterneFunktion.Home, eMCinterneFunktion.down, eMCinterneFunktion.up
                Case eMCinterneFunktion.ohne
            End Select
        End With

    End Sub

    Public Overrides Function validate(ByRef aktlog As clsLog) As eValidateResult
        validate = Divers.CheckWert(mySeitenziel, 1, 8, "Seite", eValidateResult.Fehler, aktlog, Me, True)
    End Function
    <BE_Attribute.Contextdepending()> Public Property Seite() As Integer
        Get
            Return Me.mySeitenziel
        End Get
        Set(ByVal Value As Integer)
            Me.mySeitenziel = Value
        End Set
    End Property

    <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> Public Property Funktion() As eMCinterneFunktion
        Get
            Return Me.myFunktion
        End Get
        Set(ByVal Value As eMCinterneFunktion)
            Me.myFunktion = Value
            Me.FillVisiblePropsListe()
        End Set
    End Property
End Class
