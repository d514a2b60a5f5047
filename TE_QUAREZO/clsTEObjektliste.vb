' Defines the object list that holds terminal elements such as buttons, texts, images and
' commands. Its XmlInclude list names the types the XML serializer may meet in it. Clone copies
' the filter and a clone of each element. ToBack and ToFront move one element, found by id, to the
' start or end of the list.
Imports System.Xml.Serialization
Imports ZalleRex

<Serializable(), _
 XmlInclude(GetType(clsDALRETROSlider)), _
 XmlInclude(GetType(clsLCNStatusbereich)), _
 XmlInclude(GetType(clsDALRETROStatusanzeige)), _
 XmlInclude(GetType(clsDALRETROText)), _
 ComponentModel.TypeConverter(GetType(ComponentModel.ExpandableObjectConverter)), _
 XmlInclude(GetType(clsDALRETROSteuerbutton)), _
 XmlInclude(GetType(clsDALRETROTimerbutton)), _
 XmlInclude(GetType(clsSteuerbefehlDALRETRO)), _
 XmlInclude(GetType(clsTerminalElement)), _
 XmlInclude(GetType(clsDALRETROBild)), _
 XmlInclude(GetType(clsDALRETROShape)), _
 XmlInclude(GetType(clsDALRETRONavigationsLeiste)), _
 XmlInclude(GetType(clsDALRETRONavigationsbutton)), _
 XmlInclude(GetType(clsDALRETROBaseMediacontrol)), _
 ComponentModel.RefreshProperties(ComponentModel.RefreshProperties.All)> _
Public Class clsTEObjektliste
  Inherits clsTEBaseObjektliste

  Public Overrides Function Clone() As Object
    Dim klon As New clsTEObjektliste
    klon.Filter = myFilter
    For Each EO As Object In Me
      ' Elements are late-bound, so each must offer a clone method.
      klon.Add(EO.clone)
    Next
    Return klon
  End Function ' Clone

  Public Overrides Sub ToBack(ByVal aktMdrawID As Long)
    Dim gefunden As Object = Find(aktMdrawID)
    If gefunden IsNot Nothing Then
      ' The copy is inserted before the original is removed, so afterwards the list holds the
      ' clone, not the found object.
      Insert(0, gefunden.clone)
      Remove(gefunden)
    Else
      ' When no element has the id, the list stays unchanged and only a debug line is written.
      Debug.WriteLine("toBack fehlgeschlagen")
    End If
  End Sub ' toBack

  Public Overrides Sub ToFront(ByVal aktMdrawID As Long)
    Dim gefunden As Object = Find(aktMdrawID)
    If gefunden IsNot Nothing Then
      ' Same swap as ToBack, but the clone is appended, so it ends up last.
      Add(gefunden.clone)
      Remove(gefunden)
    Else
      Debug.WriteLine("toFront fehlgeschlagen")
    End If
  End Sub ' toFront
End Class ' clsTEObjektliste
