Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.Divers
Imports ZalleRex.clsTerminalElement
Imports WELRONEX.MetaDraw

'Gruppe = Bild
Public Class clsDALRETROBild
    Inherits clsDALRETROBaseBild
    Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro

#Region "Contructor"
    Public Sub New()
        MyBase.New(GetType(clsDALRETROBild).FullName)
        With MyBase.myFormatImage
            .Hintergrund = Color.Transparent
            .TransparentFarbe = ZalleRex.GlobalKonstsVars.Farbe_transparent
            .Skalierung = clsFormatImage.eImageScalemode.zoom
        End With
        ReduceColors = True
        myUseSeitenhintergrund = True
    End Sub
    ''' <summary>
    ''' neues Bild referenziert die übergebene Bilddatei
    ''' </summary>
    Public Sub New(ByVal Bildatei As String)
        ' Unlike the parameterless constructor, this sizes the element from the file itself
        ' through SetFormat(True).
        MyBase.New(GetType(clsDALRETROBild).FullName)
        ObjektGruppe = clsTEBaseObjektliste.eObjektGruppe.StaticObject
        myEbene = clsTEObjekt.eEbenen.Steuerung
        myDateiname = Bildatei
        With MyBase.myFormatImage
            .Hintergrund = Color.Transparent
            .TransparentFarbe = ZalleRex.GlobalKonstsVars.Farbe_transparent
        End With
        ReduceColors = True
        SetFormat(True)
    End Sub

#End Region

    <TypeConverter(GetType(ZalleRex.clsTC_Custom))> _
    <Category("Format"), BE_Attribute.UserLevelAttribute(BE_Attribute.UserLevelAttribute.eUserLevel.advanced)> _
    Public Overrides Property Bildformat() As clsFormatImage
        Get
            Return myFormatImage
        End Get
        Set(ByVal Value As clsFormatImage)
            'clsDALRETROBaseBild hat keine Properties auf Formatimage gemappt
            myFormatImage = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Overrides Property Rahmen() As Integer
        Get
            Return myRahmen
        End Get
        Set(ByVal Value As Integer)
            myRahmen = Value
        End Set
    End Property

    'ab Ver. 1.1 nur noch in Format vorhanden
    Public Property Skalierung() As clsFormatImage.eImageScalemode
        Get
            Return myFormatImage.Skalierung
        End Get
        Set(ByVal Value As clsFormatImage.eImageScalemode)
            myFormatImage.Skalierung = Value
        End Set
    End Property

    Protected Sub SetFormat(ByVal autosize As Boolean)
        With MyBase.myFormatImage
            Select Case IO.Path.GetExtension(myDateiname).ToLower
                Case ".ico"
                    myFormatImage.Skalierung = clsFormatImage.eImageScalemode.original
                    If autosize Then
                        ' Icons keep their native size and cannot be resized. The Icon is disposed
                        ' at once because it is needed only for its size.
                        Dim ico As New System.Drawing.Icon(myDateiname)
                        myBegrenzung.Breite = ico.Width
                        myBegrenzung.Hoehe = ico.Height
                        ico.Dispose()
                    End If
                    myresizeable = False
                Case Else
                    myFormatImage.Skalierung = clsFormatImage.eImageScalemode.zoom   ' nicht erlaubt: .FixedSize
                    If autosize Then
                        Dim bmp As New Bitmap(myDateiname)
                        ' The width follows the file's aspect ratio at the current height, e.g. a
                        ' 200x100 bitmap at height 50 gives width 100. Disposing releases the lock
                        ' that Bitmap keeps on the file. A new picture, still without a height,
                        ' takes the file's.
                        If myBegrenzung.Hoehe = 0 Then myBegrenzung.Hoehe = bmp.Height
                        myBegrenzung.Breite = ((bmp.Width * myBegrenzung.Hoehe) / bmp.Height)
                        bmp.Dispose()
                    End If
            End Select
        End With
    End Sub

#Region "IBEConvertToGALDEVIKMacro"
    Public Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String _
            Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro
        Dim curID As Integer = 0
        Dim Makrostring As String = ""
        Dim b As Integer, bold As Boolean

        'Quantisierung der Bitmap, damit Nutzen auf Palettenterminals möglich ist
        'Bild neu anlegen, jeweils Quantisierung in 8 und 16 Bit
        'in TerminalBitmaps hinzufügen, den Index zurückbekommen

        bold = SymbolischeTransparenz
        SymbolischeTransparenz = False  'damit die Bitmap genauso wie Preview() angelegt wird. Ist auch der "normale" Weg.
        ' Colour reduction is switched off only around Preview so the quantizer gets the full
        ' colours. It is turned back on right after.
        ReduceColors = False
        Dim bmp As System.Drawing.Bitmap = Preview()
        ReduceColors = True
        ' Colours are mapped onto the parent's palette so that the same indices are valid on
        ' palette terminals.
        Dim PaletteQuantize As New ImageManipulation.PaletteQuantizer(CType(myParent.Palette, ArrayList))
        Dim quantizedByteArray As Byte() = PaletteQuantize.QuantizeToByteArray(bmp)
        Dim tMTCOBM As clsTerminalBitmap = New clsTerminalBitmap(quantizedByteArray, myDateiname, clsTerminalBitmap.eBildTyp.Bitmap, Color.Transparent)
        'Bild in GALDEVIK-Bitmaps aufnehmen, Index des Bildes unter GALDEVIK ermitteln
        'kann auch gleich ein anderes Bild sein, wenn dieses schon vorhanden ist
        curID = Geraet.Terminalbitmaps.Add(tMTCOBM)

        ' Above service level, the quantized image is also written to basispfad\temp as
        ' "<id>_<Bezeichnung>_q.bmp".
        If aktUserlevel > eUserLevel.advanced Then
            'Debug
            Dim dbmp As System.Drawing.Bitmap = PaletteQuantize.Quantize(bmp)
            dbmp.Save(Geraet.basispfad & "\temp\" & curID & "_" & myBezeichnung & "_q.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        End If

        ' Uses the device's shared colour cache, so the colour command appears only when the
        ' background index differs from the last one sent. It must come before the draw command.
        Makrostring = Geraet.GALDEVIKColorAttribute.GetColorAttribut(0, myParent.Palette.Paletteindex(myFormatImage.Hintergrund))
        ' The trailing 255 is appended only when the page background is used.
        b = 255
        If UseSeitenhintergrund Then
            'Bild mit neuen Begrenzungen und Rahmen zeichnen
            Makrostring &= ESC & "#B8," & curID & _
                    "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & _
                    "," & b & ";"
        Else
            'Bild mit neuen Begrenzungen und Rahmen zeichnen ohne Hintergrundfarbe
            Makrostring &= ESC & "#B8," & curID & _
                    "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
        End If
        ' Restores the caller's transparency setting that was saved before Preview.
        SymbolischeTransparenz = bold
        Return Makrostring
    End Function

#End Region

    ''' <summary>
    ''' Update des sichtbaren Looks (Refresh)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateLook()
        MyBase.UpdateLook()
        'ergänzt für GALDEVIK-Bild
        'transparenter Hintergrund
        If Not (myMDraw Is Nothing) Then
            With myMDraw
                ' Compares through ToArgb because Color equality also compares names, so a
                ' transparent colour with another name would not match Color.Transparent.
                If myFormatImage.Hintergrund.ToArgb = Color.Transparent.ToArgb Then
                    .BackColor = ZalleRex.GlobalKonstsVars.Farbe_transparent
                    .BackStyle = BackStyle.Transparent
                Else
                    .BackColor = myFormatImage.Hintergrund
                    .BackStyle = BackStyle.Opaque
                End If
            End With
        End If
    End Sub 'UpdateLook

End Class 'clsDALRETROBild
