Imports ZalleRex

''' <summary>
''' Gives this panel type its own monitor device class; all behaviour comes from the base.
''' </summary>
Public Class clsDeviceMonitorNational
	Inherits clsDeviceBaseMonitorNational
  ' hier müssen keine Funktionen überschrieben werden. Es muss nur CreatePalProjekt richtig aufgerufen werden.
End Class ' clsDeviceMonitorNational
