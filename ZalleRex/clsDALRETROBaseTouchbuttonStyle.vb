' Defines an abstract touch-button style: colours, text formats, frame width, display mode and a
' named style folder, which derived classes draw into preview bitmaps and whose visible-property
' list they build per display mode. A style sits in a parent chain. Setting Parent walks up with
' GetToplevelParent to find the top device, caches it as Geraet, then refills the visible
' properties. The device supplies the style names behind the ButtonStyle drop-down.
' CreateStyleButton stretches a style bitmap by placing its four quarters in the corners and
' repeating the seam row and column. Only a change to ischanged is passed up to the parent.
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Design
<Editor(GetType(clsDALRETROBaseTouchbuttonStyleEditor), GetType(UITypeEditor)), TypeConverter(GetType(clsTC_Custom))> Public MustInherit Class clsDALRETROBaseTouchbuttonStyle
    Implements ICloneable, Interfaces.iBEvalidateable, Interfaces.IBEhierarchical
    ''' <summary>
    ''' Used by the three-argument Preview overload when the caller gives no display mode.
    ''' </summary>
    Protected Friend myDarstellung As GlobalKonstsVars.eTouchButtonDarstellung = GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
    Protected Friend myFarbe As New clsFormatFarbeText
    Protected Friend myFarbePressed As New clsFormatFarbeText
    Protected Friend myFormatText As clsFormatText
    Protected Friend myFormatRasterText As New clsFormatRasterText
    Protected Friend myFarbeSimpleButton As New clsFormatFarbeSimpleButton
    Protected Friend myDesignerbuttonStyle As String = "Standard"
    Protected Friend myRahmen As Integer = 0
    <System.Xml.Serialization.XmlIgnore()> Public SymbolischeTransparenz As Boolean = True
    Public Const maxRahmen As Integer = 5

    ''' <summary>
    ''' Filled by the derived FillVisiblePropsListe. It is refilled whenever Darstellung or Parent
    ''' is assigned, so it follows the current mode and device.
    ''' </summary>
    Protected Friend myVisibleProps As New ArrayList
    Private myParent As Object
    ''' <summary>
    ''' Starts as loading. AfterDeserialize moves it to issaved.
    ''' </summary>
    Private myStatus As GlobalKonstsVars.eStatus = GlobalKonstsVars.eStatus.loading
    ''' <summary>
    ''' Stays Nothing until Parent is assigned, so ButtonStyles returns Nothing before that.
    ''' </summary>
    Private myGeraet As clsDALRETROGeraet
    Protected Friend myUseSeitenhintergrund As Boolean = False
    Public Enum eButtonState
        normal = 1
        pressed = 2
        active = 3
    End Enum
    Public MustOverride Function Preview(ByRef PreviewSize As Size, ByVal Text As String, ByVal State As eButtonState, ByVal Darstellung As GlobalKonstsVars.eTouchButtonDarstellung) As System.Drawing.Bitmap
    Public MustOverride Sub FillVisiblePropsListe()
    Public MustOverride Function Clone() As Object Implements System.ICloneable.Clone
    ''' <summary>
    ''' FillVisiblePropsListe is overridable and runs here before the derived class's field
    ''' initializers, so an override can rely only on the base fields set above.
    ''' </summary>
    Public Sub New()
        myFormatText = New clsFormatText(clsFormatText.eSubTextformat.simple)
        myRahmen = 0
        myFarbe.Hintergrund = Color.Blue
        FillVisiblePropsListe()
    End Sub
    Public Overrides Function ToString() As String
        Return "Buttonstyle"
    End Function

    ''' <summary>
    ''' The ReadOnly attribute affects only the property grid; code can still assign through the
    ''' setter.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> <Category("Format")> Public Property UseSeitenhintergrund() As Boolean
        Get
            Return myUseSeitenhintergrund
        End Get
        Set(ByVal Value As Boolean)
            myUseSeitenhintergrund = Value
        End Set
    End Property
    <BE_Attribute.PropertyOrder("E1"), Category("Format")> Public Overridable Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal Value As Integer)
            myRahmen = Value
        End Set
    End Property

    ''' <summary>
    ''' Each getter sets Parent to Me on every read, so even an object assigned through the setter
    ''' or by deserialization points back at this style once it is read.
    ''' </summary>
    <Category("Format"), BE_Attribute.ContextDepending(), Description("Farbe für den Button im Normalzustand")> Public Property ButtonFarbe() As clsFormatFarbeText
        Get
            myFarbe.Parent = Me
            Return myFarbe
        End Get
        Set(ByVal Value As clsFormatFarbeText)
            myFarbe = Value
        End Set
    End Property
    <Category("Format"), Description("Farbe für den Button im gedrückten Zustand"), BE_Attribute.ContextDepending()> Public Property ButtonFarbePressed() As clsFormatFarbeText
        Get
            myFarbePressed.Parent = Me
            Return myFarbePressed
        End Get
        Set(ByVal Value As clsFormatFarbeText)
            myFarbePressed = Value
        End Set
    End Property
    <TypeConverter(GetType(clsTC_DropDown)), BE_Attribute.ContextDepending(), Category("Format"), BE_Attribute.DropDownSourceCollection("ButtonStyles", False, True)> Public Property ButtonStyle() As String
        Get
            Return myDesignerbuttonStyle
        End Get
        Set(ByVal Value As String)
            myDesignerbuttonStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Named by ButtonStyle's DropDownSourceCollection("ButtonStyles", ...) attribute, so the
    ''' drop-down lists the device's Styles collection.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore(), Browsable(False)> Public ReadOnly Property ButtonStyles() As ArrayList
        Get
            If Geraet IsNot Nothing Then
                Return Geraet.Styles
            Else
                Return Nothing
            End If
        End Get
    End Property
    <BE_Attribute.ContextDepending(), Category("Format")> Public Property TextFormat() As clsFormatText
        Get
            myFormatText.Parent = Me
            Return myFormatText
        End Get
        Set(ByVal Value As clsFormatText)
            ' Every assigned text format is forced to the simple sub-format. Assigning Nothing
            ' fails on the next line.
            myFormatText = Value
            myFormatText.SubTextformat = clsFormatText.eSubTextformat.simple
        End Set
    End Property
    <Category("Format"), BE_Attribute.ContextDepending()> Public Property TextFormatRaster() As clsFormatRasterText
        Get
            myFormatRasterText.Parent = Me
            Return myFormatRasterText
        End Get
        Set(ByVal Value As clsFormatRasterText)
            myFormatRasterText = Value
        End Set
    End Property
    <BE_Attribute.ContextDepending(), Category("Format")> Public Property ButtonFarbeSimple() As clsFormatFarbeSimpleButton
        Get
            myFarbeSimpleButton.Parent = Me
            Return myFarbeSimpleButton
        End Get
        Set(ByVal Value As clsFormatFarbeSimpleButton)
            myFarbeSimpleButton = Value
        End Set
    End Property
    <Category("Format"), RefreshProperties(RefreshProperties.All)> Public Property Darstellung() As GlobalKonstsVars.eTouchButtonDarstellung
        Get
            Return myDarstellung
        End Get
        Set(ByVal Value As GlobalKonstsVars.eTouchButtonDarstellung)
            ' RefreshProperties.All makes the grid reload, so the list refilled here takes effect
            ' at once.
            myDarstellung = Value
            FillVisiblePropsListe()
        End Set
    End Property
    <Browsable(False), BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> Public Property VisibleProps() As ArrayList
        Get
            Return myVisibleProps
        End Get
        Set(ByVal Value As ArrayList)
            myVisibleProps = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore(), Browsable(False), BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin)> Public ReadOnly Property Geraet() As clsDALRETROGeraet
        Get
            Return myGeraet
        End Get
    End Property

    Public Function Preview(ByRef PreviewSize As Size, ByVal Text As String, ByVal State As eButtonState) As Drawing.Bitmap
        Return Preview(PreviewSize, Text, State, myDarstellung)
    End Function
    ''' <summary>
    ''' When the preview fits inside the style bitmap on both axes, the bitmap is only scaled.
    ''' Otherwise any axis that is too large is scaled down first. Quarter-size corners (half size,
    ''' rounded up) are copied to the four corners of the target. The seam row and column are then
    ''' repeated to fill the gap. Example: style 10x10, preview 30x8. Height is scaled to 8, giving
    ''' quarters of 5x4. The height loop runs zero times. The width loop runs 20 times, copying
    ''' column 4 into columns 5 to 24, and the right-hand quarters fill 25 to 29.
    ''' </summary>
    Protected Friend Function CreateStyleButton(ByVal StyleBMP As Bitmap, ByVal Previewsize As Size) As System.Drawing.Bitmap
        If Previewsize.Width <= StyleBMP.Width And Previewsize.Height <= StyleBMP.Height Then
            Return New Bitmap(StyleBMP, Previewsize)
        Else
            Dim styleBMPOL, styleBMPUL, StyleBMPUR, StyleBMPOR As Bitmap
            ' Keeps a reference to the caller's bitmap, so only the intermediates made here are
            ' disposed and the caller's bitmap is left alone.
            Dim OrigBMP As Bitmap = StyleBMP
            If Previewsize.Width < StyleBMP.Width Then
                StyleBMP = New Bitmap(StyleBMP, Previewsize.Width, StyleBMP.Height)
            End If
            If Previewsize.Height < StyleBMP.Height Then
                Dim WidthBMP As Bitmap = StyleBMP
                StyleBMP = New Bitmap(StyleBMP, StyleBMP.Width, Previewsize.Height)
                ' The width-scaled intermediate is replaced by the height-scaled copy and
                ' disposed, unless it is still the caller's bitmap.
                If WidthBMP IsNot OrigBMP Then WidthBMP.Dispose()
            End If

            Dim newsize As Size
            Dim g As System.Drawing.Graphics

            ' Ceiling makes the quarters overlap by one pixel for odd sizes. A 9-wide style gives
            ' 5-wide quarters, with the right quarter starting at x = 4.
            newsize = New Size(Math.Ceiling(StyleBMP.Width / 2), Math.Ceiling(StyleBMP.Height / 2))
            styleBMPOL = New Bitmap(newsize.Width, newsize.Height)
            g = Drawing.Graphics.FromImage(styleBMPOL)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(StyleBMP, 0, 0, New Rectangle(0, 0, newsize.Width, newsize.Height), Drawing.GraphicsUnit.Pixel)

            g.Dispose()
            StyleBMPOR = New Bitmap(newsize.Width, newsize.Height)
            g = Drawing.Graphics.FromImage(StyleBMPOR)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(StyleBMP, 0, 0, New Rectangle(StyleBMP.Width - newsize.Width, 0, newsize.Width, newsize.Height), Drawing.GraphicsUnit.Pixel)

            g.Dispose()
            styleBMPUL = New Bitmap(newsize.Width, newsize.Height)
            g = Drawing.Graphics.FromImage(styleBMPUL)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(StyleBMP, 0, 0, New Rectangle(0, StyleBMP.Height - newsize.Height, newsize.Width, newsize.Height), Drawing.GraphicsUnit.Pixel)


            g.Dispose()
            StyleBMPUR = New Bitmap(newsize.Width, newsize.Height)
            g = Drawing.Graphics.FromImage(StyleBMPUR)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(StyleBMP, 0, 0, New Rectangle(StyleBMP.Width - newsize.Width, StyleBMP.Height - newsize.Height, newsize.Width, newsize.Height), Drawing.GraphicsUnit.Pixel)

            g.Dispose()
            Dim newbmp As New Bitmap(Previewsize.Width, Previewsize.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            g = Drawing.Graphics.FromImage(newbmp)
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImageUnscaled(styleBMPOL, 0, 0)
            g.DrawImageUnscaled(StyleBMPOR, Previewsize.Width - newsize.Width, 0)
            g.DrawImageUnscaled(styleBMPUL, 0, Previewsize.Height - newsize.Height)
            g.DrawImageUnscaled(StyleBMPUR, Previewsize.Width - newsize.Width, Previewsize.Height - newsize.Height)

            Dim tempbmp As Bitmap
            Dim bounds, targetBounds As Rectangle
            ' A snapshot is needed because g draws into newbmp. Copying from the snapshot keeps
            ' the source row newsize.Height - 1 unchanged while rows below it are written.
            tempbmp = New Bitmap(newbmp)
            bounds = New Rectangle(0, newsize.Height - 1, Previewsize.Width, 1)
            targetBounds = New Rectangle(0, newsize.Height, Previewsize.Width, 1)
            For A As Integer = 0 To Previewsize.Height - StyleBMP.Height - 1
                g.DrawImage(tempbmp, targetBounds, bounds, Drawing.GraphicsUnit.Pixel)
                targetBounds.Y += 1
            Next
            tempbmp.Dispose()
            ' The second snapshot is taken after the vertical fill, so the repeated column
            ' includes the stretched middle rows.
            tempbmp = New Bitmap(newbmp)
            bounds = New Rectangle(newsize.Width - 1, 0, 1, Previewsize.Height)
            targetBounds = New Rectangle(newsize.Width, 0, 1, Previewsize.Height)
            For A As Integer = 0 To Previewsize.Width - StyleBMP.Width - 1
                g.DrawImage(tempbmp, targetBounds, bounds, Drawing.GraphicsUnit.Pixel)
                targetBounds.X += 1
            Next
            tempbmp.Dispose()
            g.Dispose()
            styleBMPUL.Dispose()
            StyleBMPOR.Dispose()
            styleBMPOL.Dispose()
            StyleBMPUR.Dispose()
            If StyleBMP IsNot OrigBMP Then StyleBMP.Dispose()
            Return newbmp

        End If
    End Function
    ''' <summary>
    ''' Builds DatenBasisPfad\Styles\&lt;ButtonStyle&gt;. A missing folder is logged as a warning
    ''' but returns Fehler.
    ''' </summary>
    Public Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult Implements Interfaces.iBEvalidateable.validate
        Dim tempok As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim ParentGeraet As clsDALRETROGeraet = CType(GetToplevelParent(""), clsDALRETROGeraet)
        Dim StyleDirectory As String = GlobalKonstsVars.KonfigLokal.DatenBasisPfad & "\Styles\" & Me.ButtonStyle
        If System.IO.Directory.Exists(StyleDirectory) = False Then
            aktlog.log("Style missing :" & ButtonStyle, clsLog.eLogEintragsTyp.Warnung, Parent)

            tempok = GlobalKonstsVars.eValidateResult.Fehler
        End If

        Return tempok
    End Function

    Public Overridable Sub AfterDeserialize() Implements Interfaces.IBEhierarchical.AfterDeserialize
        myStatus = GlobalKonstsVars.eStatus.issaved
    End Sub

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> Public Property Status() As GlobalKonstsVars.eStatus Implements Interfaces.IBEhierarchical.Status
        Get
            Return myStatus
        End Get
        Set(ByVal Value As GlobalKonstsVars.eStatus)
            myStatus = Value
            ' Only ischanged is forwarded, through a late-bound status call on the parent. Loading
            ' and saved states stay local.
            If myParent IsNot Nothing And myStatus = GlobalKonstsVars.eStatus.ischanged Then
                myParent.status = myStatus
            End If
        End Set
    End Property

    <BE_Attribute.UserLevel(BE_Attribute.UserLevelAttribute.eUserLevel.admin), System.Xml.Serialization.XmlIgnore()> Public Overridable Property Parent() As Object Implements Interfaces.IBEhierarchical.Parent
        Get
            Return myParent
        End Get
        Set(ByVal Value As Object)
            ' Geraet is recomputed from the top of the new chain, whose top object is cast to
            ' clsDALRETROGeraet. The visible-property list is refilled only after that.
            myParent = Value
            ' CType raises an InvalidCastException if the top of the chain is some other type,
            ' after myParent has already been replaced.
            myGeraet = CType(GetToplevelParent(""), clsDALRETROGeraet)
            FillVisiblePropsListe()
        End Set
    End Property

    ''' <summary>
    ''' Walks late-bound .parent links until a parent is Nothing or the reached object's type name
    ''' equals ZielObjekt. Me itself is never tested. With the default "" no name matches, so the
    ''' walk reaches the top. If an object has no parent member, the MissingMemberException ends the
    ''' walk and that object is returned. Example: style to page to device, whose parent is Nothing,
    ''' returns the device.
    ''' </summary>
    Public Function GetToplevelParent(Optional ByVal ZielObjekt As String = "") As Object Implements Interfaces.IBEhierarchical.GetToplevelParent
        Dim TempobjektWanderer As Object = Me
        Try
            Do While TempobjektWanderer.parent IsNot Nothing
                TempobjektWanderer = TempobjektWanderer.parent
                If TempobjektWanderer.GetType().Name = ZielObjekt Then Exit Do
            Loop
        Catch ex As MissingMemberException

        End Try

        Return TempobjektWanderer

    End Function

End Class
