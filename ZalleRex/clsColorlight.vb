' Wraps a color as a single ARGB Integer so that it can be serialized, cloned and written to XML.
' toColor and fromColor convert to and from System.Drawing.Color. ToString and toXML emit only the
' red, green and blue parts, and substitute GlobalKonstsVars.Farbe_transparent when the stored
' value equals Color.Transparent's ARGB.
Option Explicit On

Imports System.Drawing
Imports System.Type
Imports System.Xml

<Serializable()> Public Class clsColorlight
	Implements ICloneable
	Implements Interfaces.IBEConvertToGTMCEXML


	Private myARGBcolor As Integer


	Public Sub New()
		MyBase.New()
		myARGBcolor = Color.White.ToArgb
	End Sub

	Public Sub New(ByVal SysColor As System.Drawing.Color)
		MyBase.New()
		myARGBcolor = SysColor.ToArgb
	End Sub

	Public Function toColor() As System.Drawing.Color
		Return Color.FromArgb(myARGBcolor)
	End Function

	Public Sub fromColor(ByVal SysColor As System.Drawing.Color)
		myARGBcolor = SysColor.ToArgb
	End Sub

	Public Overrides Function ToString() As String
		Dim aktcolor As System.Drawing.Color

		' Example: New clsColorlight(Color.Red) gives "R=255,G=0,B=0". Alpha is never shown, so
		' two colors that differ only in alpha print alike.
		If ARGBcolor = Color.Transparent.ToArgb Then
			aktcolor = GlobalKonstsVars.Farbe_transparent
		Else
			aktcolor = Color.FromArgb(myARGBcolor)
		End If
		Return "R=" & aktcolor.R & ",G=" & aktcolor.G & ",B=" & aktcolor.B
	End Function

	Public Function Clone() As Object Implements System.ICloneable.Clone
		' Copies by value through toColor, so the clone holds the same ARGB Integer and is
		' independent of this instance.
		Return New clsColorlight(toColor)
	End Function

	Public Property ARGBcolor() As Integer
		Get
			Return myARGBcolor
		End Get
		Set(ByVal Value As Integer)
			myARGBcolor = Value
		End Set
	End Property

    Public Function toXML(ByRef aktKnoten As System.Xml.XmlNode, ByRef ID As Integer, ByVal Geraet As Object) As System.Xml.XmlNode Implements Interfaces.IBEConvertToGTMCEXML.toXML

        Dim myXMLDoc As XmlDocument
        myXMLDoc = aktKnoten.OwnerDocument


        Dim aktcolor As System.Drawing.Color
        If ARGBcolor = Color.Transparent.ToArgb Then
            aktcolor = GlobalKonstsVars.Farbe_transparent
        Else
            aktcolor = Color.FromArgb(myARGBcolor)
        End If
        ' Writes R, G and B as attributes onto the passed node itself and returns that same node,
        ' so no child element is created.
        Divers.AddAttribute2XMLNode(aktKnoten, "R", aktcolor.R)
        Divers.AddAttribute2XMLNode(aktKnoten, "G", aktcolor.G)
        Divers.AddAttribute2XMLNode(aktKnoten, "B", aktcolor.B)

        Return aktKnoten
    End Function

End Class
