''' <summary>
''' Holds the settings for sending a project. The transfer method is serial by default, or memory
''' card. User macros are sent only where used by default, or all of them. The constructor turns
''' firmware update and project file transfer off. The project file property is hidden from the
''' property browser. Both enums use the same enum editor and type converter for editing in a
''' property grid.
''' </summary>
Public Class clsTransmitOptions
  Inherits clsBaseTransmitOptions

  <System.ComponentModel.Editor(GetType(ZalleRex.clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
   System.ComponentModel.TypeConverter(GetType(ZalleRex.clsTC_Enum))> _
  Public Enum eTransmitMethode
    seriell
    Speicherkarte
  End Enum
  <System.ComponentModel.Editor(GetType(ZalleRex.clsEnumEditor), GetType(System.Drawing.Design.UITypeEditor)), _
   System.ComponentModel.TypeConverter(GetType(ZalleRex.clsTC_Enum))> _
  Public Enum eUserMakroMode
    usedOnly
    all
  End Enum

  Private myMethode As eTransmitMethode = eTransmitMethode.seriell

  Private myUsermakroMode As eUserMakroMode = eUserMakroMode.usedOnly

  Public Sub New()
    myupdateFirmware = ZalleRex.GlobalKonstsVars.eJaNein.Nein
    myTransmitProjectfiles = ZalleRex.GlobalKonstsVars.eJaNein.Nein
  End Sub

#Region "Properties"
  Public Property Methode() As eTransmitMethode
    Get
      Return myMethode
    End Get
    Set(ByVal Value As eTransmitMethode)
      myMethode = Value
    End Set
  End Property

  Public Property UsermakroMode() As eUserMakroMode
    Get
      Return myUsermakroMode
    End Get
    Set(ByVal Value As eUserMakroMode)
      myUsermakroMode = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(False)> _
  Public Overrides Property TransmitProjectfiles() As ZalleRex.GlobalKonstsVars.eJaNein
    Get
      Return myTransmitProjectfiles
    End Get
    Set(ByVal Value As ZalleRex.GlobalKonstsVars.eJaNein)
      myTransmitProjectfiles = Value
    End Set
  End Property
#End Region ' Properties                
End Class ' clsTransmitOptions
