Imports ImageManipulation

''' <summary>
''' Conversion of pictures into an indexed raster picture.
''' </summary>
Public Module Imageconvert

    ''' <summary>
    ''' Reduces a picture to at most Farben colours (octree) in a picture of Bits bits per pixel
    ''' whose palette indices run from ErsterIndex to LetzterIndex.
    ''' </summary>
    ''' <param name="Palette">receives the palette as R, G, B bytes per index</param>
    Public Function ConvertBitmap(ByVal Bild As Bitmap, ByVal Farben As Integer, ByVal Bits As Integer, ByVal ErsterIndex As Integer, ByVal LetzterIndex As Integer, ByRef Palette() As Byte) As Bitmap
        Dim Quantizer As New OctreeQuantizer(Math.Min(Farben, LetzterIndex - ErsterIndex + 1), Bits)
        Dim Ergebnis As Bitmap = Quantizer.Quantize(Bild)
        Dim Farbliste As ArrayList = Quantizer.GetPalette()
        ReDim Palette(3 * Farbliste.Count - 1)
        For i As Integer = 0 To Farbliste.Count - 1
            Dim c As Color = CType(Farbliste(i), Color)
            Palette(3 * i) = c.R
            Palette(3 * i + 1) = c.G
            Palette(3 * i + 2) = c.B
        Next
        Return Ergebnis
    End Function

End Module
