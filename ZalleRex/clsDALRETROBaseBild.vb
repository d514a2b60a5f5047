' Represents an image element on a page, keeping its image format, frame width and a flag for
' drawing the page background behind it. Preview renders the file found under the container's base
' path in "\Dateien\" into a bitmap, falling back to notfound.bmp, and can reduce it to the page
' palette. UpdateLook loads that bitmap into the MetaDraw surface at the object's bounds.
' CopyDependingFiles copies the image file when pages are exported, and validate logs a warning
' when the file is missing.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design
Imports System.Resources
Imports System.ComponentModel
Imports ImageManipulation
Imports WELRONEX.MetaDraw
Imports BE_Attribute

Public Class clsDALRETROBaseBild
    Inherits ZalleRex.clsGrafikObjekt

#Region " Membervariablen "

    ''' <summary>
    ''' Formatting applied by updateLook when the picture is drawn into the preview; Clone gives
    ''' each copy its own instance.
    ''' </summary>
    Protected Friend myFormatImage As clsFormatImage
    ''' <summary>
    ''' Frame width handed unchanged to myFormatImage.updateLook.
    ''' </summary>
    Protected Friend myRahmen As Integer
    ''' <summary>
    ''' When True, Preview first paints the parent page's background colour and the matching part of
    ''' its background image.
    ''' </summary>
    Protected Friend myUseSeitenhintergrund As Boolean

#End Region

    ''' <summary>
    ''' Defaults are a transparent image background, no frame, no page background, a static object
    ''' on the control layer, and no symbolic transparency.
    ''' </summary>
    Public Sub New(ByVal Typname As String)

        MyBase.New(Typname)

        myFormatImage = New clsFormatImage
        myRahmen = 0
        myUseSeitenhintergrund = False

        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        myEbene = clsTEObjekt.eEbenen.Steuerung

        With myFormatImage
            .Hintergrund = Color.Transparent
        End With
        SymbolischeTransparenz = False

    End Sub

#Region " Properties "

    <TypeConverter(GetType(clsTC_Custom)), _
    Category("Format"), _
    UserLevelAttribute(UserLevelAttribute.eUserLevel.advanced)> _
    Public Overridable Property Bildformat() As clsFormatImage
        Get
            Return myFormatImage
        End Get
        Set(ByVal Value As clsFormatImage)
            myFormatImage = Value
        End Set
    End Property

    <Category("Format")> _
    Public Overridable Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal Value As Integer)
            myRahmen = Value
        End Set
    End Property

    <Category("Format"), _
    UserLevelAttribute(UserLevelAttribute.eUserLevel.advanced)> _
    Public Property UseSeitenhintergrund() As Boolean
        Get
            Return myUseSeitenhintergrund
        End Get
        Set(ByVal Value As Boolean)
            myUseSeitenhintergrund = Value
        End Set
    End Property

    <Editor(GetType(FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    UserLevelAttribute(UserLevelAttribute.eUserLevel.admin)> _
    Public Overrides Property Dateiname() As String
        Get
            Return myDateiname
        End Get
        Set(ByVal Value As String)
            myDateiname = Value
            ' Drops the preview bitmap rendered for the previous file name.
            myPreview = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Builds the bitmap at Previewsize with the container's dpi, stores it in myPreview and
    ''' returns it; with an empty file name the bitmap stays blank.
    ''' </summary>
    Public Overloads Overrides Function Preview(ByVal Previewsize As Size) As Drawing.Bitmap

        Dim PreviewRect As New Drawing.Rectangle(0, 0, _
                                                 myBegrenzung.Breite, _
                                                 myBegrenzung.Hoehe)

        'Größe des Preview-Bitmap bestimmen und merken
        If Previewsize.Height = 0 Then
            Previewsize = New Size(32, 32)
        End If
        myPreview = New Bitmap(Previewsize.Width, Previewsize.Height)
        ' Late-bound, so Hardware and Basispfad are resolved at run time on whatever object the
        ' top-level parent is.
        Dim myPaContainer As Object = GetToplevelParent("")
        With myPaContainer.Hardware
            myPreview.SetResolution(.dpi_X, .dpi_Y)
        End With
        Dim Zeichenflaeche As Graphics = Graphics.FromImage(myPreview)

        If myDateiname <> "" Then
            Dim Bildpfad As String
            Bildpfad = myPaContainer.Basispfad & "\Dateien\" & myDateiname

            'nötig, um Originale zu speichern, von Vorlage lesend arbeiten
            Dim myFilename As String
            myFilename = Bildpfad

            Dim ObjPicture As Object
            ' Reading the bytes into a MemoryStream keeps the Bitmap from holding the image file
            ' open.
            If Not System.IO.File.Exists(myFilename) Then
                ObjPicture = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(GlobalKonstsVars.KonfigLokal.Anwendungsverzeichnis & _
                                        "\notfound.bmp")))
            Else
                Try
                    'Objekt zum Anzeigen initialisieren
                    ObjPicture = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(myFilename)))
                Catch ex As System.ArgumentException
                    ObjPicture = New Icon(myFilename).ToBitmap
                Catch ex As Exception
                    GlobalKonstsVars.Info.ShowFehler(ex)
                    ObjPicture = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(GlobalKonstsVars.KonfigLokal.Anwendungsverzeichnis & _
                                            "\notfound.bmp")))
                End Try
            End If

            'Seitenhintergrund füllen
            Dim myParentPage As clsDALRETROBaseSeite = CType(GetToplevelParent("clsSeite"), clsDALRETROBaseSeite)
            ' Background fill: Farbe_transparent by default, but Color.Transparent when colours
            ' are reduced and the page background is not used.
            Dim FarbeToUse As Color = GlobalKonstsVars.Farbe_transparent
            If Not myUseSeitenhintergrund And ReduceColors Then
                FarbeToUse = Color.Transparent
            End If
            Dim myGdiDrawContainer As New Rectangle(0,
                                                    0,
                                                    Previewsize.Width,
                                                    Previewsize.Height)
            Dim myBrush As New SolidBrush(FarbeToUse)
            Zeichenflaeche.FillRectangle(myBrush, myGdiDrawContainer)
            ' The page colour is painted first, then the page background image cut out at the
            ' object's own bounds, so the element continues the page behind it; drawing errors are
            ' ignored.
            If myUseSeitenhintergrund Then
                myBrush = New SolidBrush(myParentPage.Hintergrundfarbe)
                Zeichenflaeche.FillRectangle(myBrush, myGdiDrawContainer)
                Try
                    'Hintergrundbild zeichnen in der Größe des Objekts
                    Dim Ausschnitt As RectangleF = myBegrenzung.Bounds
                    Zeichenflaeche.DrawImage(myParentPage.HintergrundbildPreview, _
                                             0, _
                                             0, _
                                             Ausschnitt, _
                                             GraphicsUnit.Pixel)
                Catch ex As Exception
                    'Nichts tun
                End Try
            End If

            myFormatImage.updateLook(Zeichenflaeche, _
                                     ObjPicture, _
                                     myRahmen, _
                                     Me.SymbolischeTransparenz)

            ' Replaces myPreview with a copy reduced to the parent page's palette and disposes the
            ' unreduced bitmap afterwards.
            If ReduceColors Then
                Dim myParentSeite As clsDALRETROBaseSeite = CType(GetToplevelParent("clsSeite"), clsDALRETROBaseSeite)
                Dim Quantizer As New PaletteQuantizer(myParentSeite.Palette)
                Zeichenflaeche.Dispose()
                Dim OriginalPreview As Bitmap = myPreview
                myPreview = Quantizer.Quantize(OriginalPreview)
                OriginalPreview.Dispose()
            End If

            ObjPicture.dispose()
            myBrush.Dispose()

            'Bitmap zurückgeben...
        End If
        Zeichenflaeche.Dispose()
        Return myPreview

    End Function

    ''' <summary>
    ''' Does nothing without a MetaDraw surface; otherwise it renders a preview at exactly the
    ''' object's width and height and places it at its bounds.
    ''' </summary>
    Public Overrides Sub UpdateLook()

        Dim myDrawingSurface As WELRONEX.MetaDraw.MetaDraw = myMDraw

        If Not myDrawingSurface Is Nothing Then

            MyBase.UpdateLook()

            ' Set before Preview is called so that the rendering runs in designer mode.
            PreviewCreatemode = clsGrafikObjekt.ePreviewCreatemode.Designer

            With myDrawingSurface
                .LoadPicture(Preview(New Size(myBegrenzung.Breite, _
                                              myBegrenzung.Hoehe)), _
                             WELRONEX.MetaDraw.PictureSource.Picture, _
                             WELRONEX.MetaDraw.PictureType.Bitmap)
                .ObjSetBounds(myBegrenzung.Bounds)
                ' Remembers the MetaDraw id of the picture just loaded.
                myMDrawID = .Current
                .BackColor = GlobalKonstsVars.Farbe_transparent
                .BackStyle = WELRONEX.MetaDraw.BackStyle.Transparent

            End With

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Copies the image into DestPfad and, as a side effect, reduces myDateiname to the bare file
    ''' name. Example: "sub\logo.bmp" is read from SrcPfad\sub\logo.bmp, written to
    ''' DestPfad\logo.bmp, and the object then refers to "logo.bmp".
    ''' </summary>
    Public Overrides Sub CopyDependingFiles(ByVal SrcPfad As String, ByVal DestPfad As String)

        Dim SourceImagePath As String = ""
        Dim DestImagePath As String = ""

        'BildQuellPfad bestimmen
        If myDateiname <> "" Then
            If System.IO.Path.IsPathRooted(myDateiname) Then
                SourceImagePath = myDateiname
            Else
                SourceImagePath = System.IO.Path.Combine(SrcPfad, myDateiname)
            End If
            'Bilddateinamen ermitteln
            myDateiname = System.IO.Path.GetFileName(myDateiname)
            'BildZielPfad bestimmen
            DestImagePath = System.IO.Path.Combine(DestPfad, myDateiname)

            ' If the file is missing, the template base path and all its subfolders are searched
            ' by name and the first match is used.
            If Not System.IO.File.Exists(SourceImagePath) Then
                Dim VorlagenDirInfo As New System.IO.DirectoryInfo(GlobalKonstsVars.KonfigLokal.VorlagenBasisPfad)
                Dim GefundeneBilddateien As System.IO.FileInfo() = VorlagenDirInfo.GetFiles(myDateiname, System.IO.SearchOption.AllDirectories)
                If GefundeneBilddateien.Length > 0 Then
                    SourceImagePath = GefundeneBilddateien(0).FullName
                Else
                    SourceImagePath = ""
                End If
            End If

            If SourceImagePath <> "" Then
                Try
                    ' Existing target files are overwritten. IOException is reported; other
                    ' exceptions propagate.
                    System.IO.File.Copy(SourceImagePath, DestImagePath, True)
                Catch ex As System.IO.IOException
                    GlobalKonstsVars.Info.ShowFehler(ex)
                End Try
            Else
                ' Without an attached log the missing file is shown to the user; with a log it
                ' becomes a warning entry.
                If myLog Is Nothing Then
                    GlobalKonstsVars.Info.ShowInfo(myDateiname, _
                                            "E_1003", _
                                            clsInfo.eMsgBoxFontsizes.standard, _
                                            False, _
                                            clsInfo.eInfoTyp.Hinweis)
                Else
                    myLog.log(myDateiname, _
                              "E_1003", _
                              clsLog.eLogEintragsTyp.Warnung, _
                              Me)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves the image under the grandparent's Basispfad and logs a warning when it is missing;
    ''' the result is ok in every case, so a missing file never fails validation.
    ''' </summary>
    Public Overrides Function validate(ByRef aktlog As clsLog) As GlobalKonstsVars.eValidateResult

        Dim myResult As GlobalKonstsVars.eValidateResult = GlobalKonstsVars.eValidateResult.ok
        Dim ImagePath As String = myParent.Parent.Basispfad & _
            "\Dateien\" & _
            myDateiname
        If Not System.IO.File.Exists(ImagePath) Then
            aktlog.log(myDateiname, _
                       "E_1003", _
                       clsLog.eLogEintragsTyp.Warnung, _
                       Me)
        End If

        Return GlobalKonstsVars.eValidateResult.ok

    End Function

    ''' <summary>
    ''' MemberwiseClone shares reference fields, so the image format is cloned separately to keep
    ''' formatting edits on the copy away from the original; other reference fields stay shared.
    ''' </summary>
    Public Overrides Function Clone() As Object

        'Das erzeugte Objekt bearbeiten, da danach verwendet...
        Dim myClone As Object = MemberwiseClone()
        CType(myClone, clsDALRETROBaseBild).Bildformat = CType(myFormatImage.Clone, clsFormatImage)
        Return myClone

    End Function


End Class
