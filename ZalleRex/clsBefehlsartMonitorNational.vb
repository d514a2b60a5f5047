''' <summary>
''' Container für jede Art nach RS232 zu Steuerende Monitore
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartMonitorNational
    Inherits clsBefehlsartSeriell

    ''' <summary>
    ''' Only sets the device type. Port, text and XML output come from clsBefehlsartSeriell.
    ''' </summary>
    Sub New()
        MyBase.New()
        devicetyp = clsDevicelist.eDevicetype.MonitorNational
    End Sub

End Class
