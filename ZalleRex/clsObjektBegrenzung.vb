' Keeps an object's rectangle in two coordinate forms: XPos/YPos measured from the bottom-left of
' the display, and a display rectangle whose Y runs down from the top. The Bounds setter converts
' into position values. The getter converts back through SetDisplayBounds, which first clamps the
' position into the display size, so the display size must be set before either conversion.
<Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(clsTC_Custom))> _
Partial Public Class clsObjektBegrenzung
    Implements System.ICloneable

    Dim myBounds As Rectangle
    <System.Xml.Serialization.XmlIgnore()> Public myDisplaySize As Size

    Public Sub New()
    End Sub

    Public Sub New(ByVal DisplaySize As Size)
        myDisplaySize = DisplaySize
    End Sub
    Dim myXPos, myYPos As Integer

    <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> _
    Property Displaysize() As Size
        Get
            Return myDisplaySize
        End Get
        Set(ByVal Value As Size)
            myDisplaySize = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore(), System.ComponentModel.Browsable(False)> _
    Property Bounds() As Rectangle
        Get
            SetDisplayBounds()
            Return myBounds
        End Get
        Set(ByVal Value As Rectangle)
            myBounds = Value
            myXPos = myBounds.X
            ' E.g. display height 64, Y 10 and height 20 give YPos 34.
            myYPos = myDisplaySize.Height - myBounds.Y - myBounds.Height
        End Set
    End Property

    '##############################################
    Property XPos() As Integer
        Get
            Return myXPos
        End Get
        Set(ByVal Value As Integer)
            myXPos = Value
        End Set
    End Property

    '##############################################
    Property YPos() As Integer
        Get
            Return myYPos
        End Get
        Set(ByVal Value As Integer)
            myYPos = Value
        End Set
    End Property

    '##############################################
    Property Breite() As Integer
        Get
            Return myBounds.Width
        End Get
        Set(ByVal Value As Integer)
            myBounds.Width = Value
        End Set
    End Property

    '##############################################
    Property Hoehe() As Integer
        Get
            Return myBounds.Height
        End Get
        Set(ByVal Value As Integer)
            myBounds.Height = Value
        End Set
    End Property

    '##############################################

    Public Overrides Function ToString() As String
        Return XPos.ToString & ";" & YPos.ToString & ";" & Breite.ToString & ";" & Hoehe.ToString
    End Function
    '##############################################
    Function Clone() As Object Implements System.ICloneable.Clone
        Dim myErg As New clsObjektBegrenzung(myDisplaySize)
        ' Reading Bounds clamps this object's position before the copy is made.
        myErg.Bounds = Me.Bounds
        Return myErg
    End Function

    '##############################################
    Sub FitToRaster(ByVal Raster As Size)
        ' Integer division rounds down to the grid, e.g. width 37 on raster 8 becomes 32; a zero
        ' raster dimension throws DivideByZeroException. myBounds.X and Y are only refreshed on
        ' the next Bounds read.
        myBounds.Width = myBounds.Width \ Raster.Width * Raster.Width
        myXPos = myXPos \ Raster.Width * Raster.Width
        myBounds.Height = myBounds.Height \ Raster.Height * Raster.Height
        myYPos = myYPos \ Raster.Height * Raster.Height
    End Sub

    '##############################################
    Sub SetDisplayBounds()
        myBounds.X = myXPos
        ' An object too far right is reset to X 0 rather than moved to the right edge; one too
        ' high is pulled down to fit, e.g. display 128x64 with YPos 50 and height 20 gives YPos 44
        ' and Y 0.
        If (myXPos + myBounds.Width) > myDisplaySize.Width Then myXPos = 0
        If myXPos < 0 Then myXPos = 0
        myBounds.X = myXPos
        If (myYPos + myBounds.Height) > myDisplaySize.Height Then _
            myYPos = myDisplaySize.Height - myBounds.Height
        If myYPos < 0 Then myYPos = 0
        myBounds.Y = myDisplaySize.Height - myYPos - myBounds.Height
    End Sub

End Class
