''' <summary>
''' Container für Befehlsart Niles (Crestron)
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartNiles
    Inherits clsBefehlsartSeriell

    ''' <summary>
    ''' Only the device type differs. All other behaviour comes from clsBefehlsartSeriell.
    ''' </summary>
    Sub New()
        MyBase.New()
        Me.devicetyp = clsDevicelist.eDevicetype.Niles
    End Sub

End Class
