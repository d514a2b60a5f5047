' Renders preview bitmaps of a touch button style for a DALRETRO device and picks which of its
' properties are offered for editing. Preview measures the text with the raster text format, sizes
' a bitmap, and fills it according to the Darstellung argument: a solid colour, fixed greys, or a
' style image from disk drawn over the page background. It then draws the text according to the
' stored myDarstellung and paints a border. FillVisiblePropsListe rebuilds myVisibleProps and also
' rewrites myRahmen and colour formats, which Preview later reads. clone gives each copy its own
' colour and text format objects.
Imports System.IO

Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.clsFormatFarbeText
Imports ZalleRex.clsFormatText
Imports ZalleRex.clsFormatRasterText
Imports ZalleRex.clsFormatFarbeSimpleButton
Imports ZalleRex.GlobalTypeDefs

Public Class clsDALRETROTouchButtonStyle
    Inherits clsDALRETROBaseTouchbuttonStyle

    Public Sub New()
        ' In this class myFormatText draws text only in the grafiktasten text branch of Preview.
        myFormatText.Fontsize = 12
    End Sub


    ''' <summary>
    ''' Previewsize is ByRef. For ohne_LibButton and TextOnlyDALRETROButton it is grown to fit the text,
    ''' and the caller gets the new size. Sizing and text follow the stored myDarstellung, while
    ''' fill and border follow the Darstellung argument.
    ''' </summary>
    Public Overrides Function Preview(ByRef Previewsize As Size, ByVal Text As String, ByVal State As clsDALRETROBaseTouchbuttonStyle.eButtonState, ByVal Darstellung As ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung) As System.Drawing.Bitmap
        Dim vorder As Color
        Dim PreviewBild As Bitmap
        Dim sz As New Size()
        myFormatRasterText.Parent = Me
        ' The size is in pixels and is measured before the bitmap exists, so the raster layouts
        ' can widen the bitmap to fit the text.
        sz = myFormatRasterText.GetTextsize(Text, clsFormatRasterText.eRastertextsizeMode.asPixel)

        Select Case myDarstellung
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster, ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini
                ' The size only grows, never shrinks. For example, a Previewsize of 40x20 with
                ' text of 56x16 becomes 56x20.
                If sz.Width > Previewsize.Width Then Previewsize.Width = sz.Width
                If sz.Height > Previewsize.Height Then Previewsize.Height = sz.Height
        End Select
        ' A zero width or height makes the Bitmap constructor throw.
        PreviewBild = New Bitmap(Previewsize.Width, Previewsize.Height)

        ' The device hardware must be a clsDeviceBaseDALRETROSystem, otherwise the cast throws before
        ' anything is drawn.
        With CType(CType(Geraet, clsGeraet).Hardware, clsDeviceBaseDALRETROSystem)
            ' Uses the device resolution, so fonts given in points are drawn at the device's
            ' scale.
            PreviewBild.SetResolution(.DPI_X, .DPI_Y)
        End With
        Dim Gr As Drawing.Graphics = Drawing.Graphics.FromImage(PreviewBild)

        ' This is reset on every call. Only the PNG branch sets it back to True, so any other path
        ' leaves it False.
        myUseSeitenhintergrund = False
        Select Case Darstellung
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster, ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke

                Dim MyBrush As Drawing.Brush
                ' Pressed and Active share the inverted colour.
                Select Case State
                    Case eButtonState.normal
                        vorder = myFarbeSimpleButton.Vordergrund
                    Case eButtonState.pressed
                        vorder = myFarbeSimpleButton.Invertierung
                    Case eButtonState.Active
                        vorder = myFarbeSimpleButton.Invertierung
                End Select
                ' ARGB values are compared because Color equality also compares names, so a colour
                ' built from transparent ARGB would not equal Color.Transparent.
                If vorder.ToArgb = Color.Transparent.ToArgb Then
                    ' The hatch is drawn over the transparent fill only when
                    ' SymbolischeTransparenz is set, so transparency shows as a visible pattern.
                    MyBrush = New SolidBrush(GlobalKonstsVars.Farbe_transparent)
                    Gr.FillRectangle(MyBrush, 0, 0, Previewsize.Width, Previewsize.Height)
                    If SymbolischeTransparenz Then
                        MyBrush.Dispose()
                        MyBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal, Color.LightBlue, Color.Transparent)
                        Gr.FillRectangle(MyBrush, 0, 0, Previewsize.Width, Previewsize.Height)
                    End If
                Else
                    MyBrush = New SolidBrush(vorder)
                    Gr.FillRectangle(MyBrush, 0, 0, Previewsize.Width, Previewsize.Height)
                End If
                MyBrush.Dispose()
            ' This layout ignores the configured colours and uses fixed system greys; pressed and
            ' Active share Gray.
            Case eTouchButtonDarstellung.einfachesRaster_mini
                Dim MyBrush As SolidBrush
                Select Case State
                    Case eButtonState.normal
                        vorder = Color.DarkGray
                    Case eButtonState.pressed
                        vorder = Color.Gray
                    Case eButtonState.Active
                        vorder = Color.Gray
                End Select
                MyBrush = New SolidBrush(vorder)
                Gr.FillRectangle(MyBrush, 0, 0, Previewsize.Width, Previewsize.Height)
                MyBrush.Dispose()
            Case eTouchButtonDarstellung.grafiktasten
                ' *********************************************************************************
                ' Button mit Styleimage einrichten
                ' *********************************************************************************

                myFarbe.Hintergrund = Color.Transparent
                ' These writes change the style's own colour objects, not only this preview.
                myFarbePressed.Hintergrund = Color.Transparent
                Dim Seite As clsSeite = Nothing

                Try
                    ' If there is no clsSeite ancestor, the exception is swallowed and Seite stays
                    ' Nothing. The page image step below then fails inside its own Try too, so the
                    ' preview has no page colour or image.
                    Seite = GetToplevelParent("clsSeite")

                    Dim hbr As New SolidBrush(Seite.Hintergrundfarbe)

                    Gr.FillRectangle(hbr, 0, 0, Previewsize.Width, Previewsize.Height)
                    hbr.Dispose()
                Catch ex As Exception

                End Try
                If SymbolischeTransparenz Then
                    Dim hbr As New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.WideDownwardDiagonal, Color.LightBlue, Color.Transparent)

                    Gr.FillRectangle(hbr, 0, 0, Previewsize.Width, Previewsize.Height)
                    hbr.Dispose()
                End If

                Dim BildPfad As String = ""
                Dim ButtonBackBitmap As Bitmap
                Select Case State
                    Case eButtonState.normal
                        ' The path is the data base folder, then Styles, the ButtonStyle name and
                        ' a state suffix; the extension is added later. For example, a style named
                        ' Blau when pressed gives …\Styles\Blau\Button_down.PNG.
                        BildPfad = KonfigLokal.DatenBasisPfad & "\Styles\" & ButtonStyle & "\Button_up"
                    Case eButtonState.pressed
                        BildPfad = KonfigLokal.DatenBasisPfad & "\Styles\" & ButtonStyle & "\Button_down"
                    Case eButtonState.Active
                        BildPfad = KonfigLokal.DatenBasisPfad & "\Styles\" & ButtonStyle & "\Button_active"
                End Select
                Try
                    ' The parent's bounds select the part of the page background image that lies
                    ' behind the button and copy it to the bitmap origin.
                    Dim r0 As RectangleF = CType(Parent.begrenzung.Bounds, Rectangle)
                    Gr.DrawImage(Seite.HintergrundbildPreview, 0, 0, r0, GraphicsUnit.Pixel)
                Catch ex As Exception
                End Try

                ' PNG is preferred over BMP, and only a PNG sets myUseSeitenhintergrund. Without
                ' either file, notfound.bmp from the application folder is loaded. If that is
                ' missing too, the Bitmap constructor throws and nothing here catches it.
                ' The bytes are read through the file API, which finds the backslash paths under Mono
                ' (MONO_IOMAP); a Bitmap made from the path would not.
                If System.IO.File.Exists(BildPfad & ".PNG") Then
                    ButtonBackBitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(BildPfad & ".PNG")))
                    myUseSeitenhintergrund = True
                ElseIf System.IO.File.Exists(BildPfad & ".bmp") Then
                    ButtonBackBitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(BildPfad & ".bmp")))
                Else
                    ButtonBackBitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(KonfigLokal.Anwendungsverzeichnis & "\notfound.bmp")))
                End If
                ' The bitmap that CreateStyleButton returns for Previewsize is drawn at the
                ' origin, over the page background.
                Gr.DrawImage(CreateStyleButton(ButtonBackBitmap, Previewsize), 0, 0)
                ' Only the loaded source image is disposed here.
                ButtonBackBitmap.Dispose()

        End Select

        ' Text follows the stored myDarstellung, not the argument. Mini uses raster text with a
        ' fixed last argument of 5. Grafiktasten uses pressed colours for both pressed and Active.
        ' All other layouts pass myRahmen.
        Select Case myDarstellung
            Case eTouchButtonDarstellung.einfachesRaster_mini
                myFormatRasterText.updateLook(Gr, Text, myFarbe.Text, 5)
            Case eTouchButtonDarstellung.grafiktasten
                Select Case State
                    Case eButtonState.normal
                        myFormatText.updateLook(Gr, Text, myFarbe.Text, 0)
                    Case eButtonState.pressed
                        myFormatText.updateLook(Gr, Text, myFarbePressed.Text, 0)
                    Case eButtonState.Active
                        myFormatText.updateLook(Gr, Text, myFarbePressed.Text, 0)
                End Select
            Case Else
                myFormatRasterText.Parent = Me
                myFormatRasterText.updateLook(Gr, Text, myFarbeSimpleButton.Text, myRahmen)
        End Select

        ' Jetzt den Rahmen noch übertünchen!!
        Select Case Darstellung
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
                If myRahmen > 0 Then
                    ' The pen is centred on the bitmap edges, so half of it falls outside. With
                    ' myRahmen 1, the 2 px pen leaves 1 px visible on each side.
                    Using RahmenPen As New System.Drawing.Pen(myFarbeSimpleButton.Rahmen, 2 * myRahmen)
                        Gr.DrawRectangle(RahmenPen, 0, 0, Previewsize.Width, Previewsize.Height)
                    End Using
                End If
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini
                ' Normal gets a raised 3D border, while pressed and Active get a sunken one.
                If State = eButtonState.normal Then
                    System.Windows.Forms.ControlPaint.DrawBorder3D(Gr, 0, 0, Previewsize.Width, Previewsize.Height, Windows.Forms.Border3DStyle.Raised)
                Else
                    System.Windows.Forms.ControlPaint.DrawBorder3D(Gr, 0, 0, Previewsize.Width, Previewsize.Height, Windows.Forms.Border3DStyle.Sunken)
                End If
            ' Bloecke and grafiktasten get no border.
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
            Case ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.grafiktasten
        End Select
        ' The Graphics object is released, and the caller takes the returned bitmap.
        Gr.Dispose()
        Return PreviewBild
    End Function

    Public Overrides Function clone() As Object
        Dim Kopie As clsDALRETROTouchButtonStyle
        ' MemberwiseClone copies fields shallowly, so the format objects are swapped for clones
        ' through their properties. Without that, editing the copy would change the original's
        ' colours and text formats. Other reference fields stay shared.
        Kopie = MemberwiseClone()
        With Kopie
            .ButtonFarbe = CType(CType(myFarbe, clsFormatFarbe).Clone(), clsFormatFarbeText)
            .ButtonFarbePressed = CType(CType(myFarbePressed, clsFormatFarbe).Clone(), clsFormatFarbeText)
            .ButtonFarbeSimple = CType(CType(myFarbeSimpleButton, clsFormatFarbe).Clone(), clsFormatFarbeSimpleButton)
            .TextFormat = CType(myFormatText.Clone(), clsFormatText)
            .TextFormatRaster = CType(myFormatRasterText.Clone(), clsFormatRasterText)
        End With
        Return Kopie
    End Function


    ''' <summary>
    ''' Clears and refills myVisibleProps with the property names to edit for the stored
    ''' Darstellung. Along the way it forces the border width and colour formats that Preview will
    ''' then use.
    ''' </summary>
    Public Overrides Sub FillVisiblePropsListe()

        Dim MeineProps As ArrayList = myVisibleProps


        ' Without a device the list is left as it was, not even cleared.
        If Geraet Is Nothing Then Exit Sub

        MeineProps.Clear()
        Select Case myDarstellung
            Case eTouchButtonDarstellung.einfache_Raster
                ' The border is capped at 1: 3 becomes 1, and 0 stays 0.
                If myRahmen > 1 Then myRahmen = 1
                CType(myFarbeSimpleButton, clsFormatFarbe).SubColorformat = clsFormatFarbe.eSubColorformat.full
                MeineProps.Add("ButtonFarbeSimple")
                MeineProps.Add("TextFormatRaster")
            Case eTouchButtonDarstellung.einfachesRaster_mini
                ' Mini always has a border of 1, since Preview draws its 3D border regardless.
                myRahmen = 1
                MeineProps.Add("TextFormatRaster")
                MeineProps.Add("ButtonFarbe")
                CType(myFarbe, clsFormatFarbe).SubColorformat = clsFormatFarbe.eSubColorformat.full
            Case eTouchButtonDarstellung.grafiktasten
                MeineProps.Add("TextFormat")
                MeineProps.Add("ButtonStyle")
                MeineProps.Add("ButtonFarbe")
                MeineProps.Add("ButtonFarbePressed")
                CType(myFarbe, clsFormatFarbe).SubColorformat = clsFormatFarbe.eSubColorformat.full
                CType(myFarbePressed, clsFormatFarbe).SubColorformat = clsFormatFarbe.eSubColorformat.full
            Case eTouchButtonDarstellung.einfaches_Bloecke
                ' Listet die Properties auf, das Rahmenattribut ist transparent!!!!
                MeineProps.Add("TextFormatRaster")
                MeineProps.Add("ButtonFarbeSimple")
                ' Blocks get no border, and all three simple colours become transparent. Preview's
                ' fill step then takes the transparent branch for any state.
                myRahmen = 0
                CType(myFarbeSimpleButton, clsFormatFarbe).SubColorformat = clsFormatFarbe.eSubColorformat.full
                myFarbeSimpleButton.Hintergrund = Color.Transparent
                CType(myFarbeSimpleButton, clsFormatFarbe).Vordergrund = Color.Transparent
                myFarbeSimpleButton.Invertierung = Color.Transparent
        End Select
    End Sub

End Class
