' Declares a device that adds nothing to its Extron base class.
Imports System.Xml.Serialization
Imports ZalleRex

Public Class clsDeviceExtron
  Inherits clsDeviceBaseExtron
End Class ' clsDeviceExtron
