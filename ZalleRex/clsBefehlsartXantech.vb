''' <summary>
''' Container für Befehlsart Xantech
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class clsBefehlsartXantech
    Inherits clsBefehlsartSeriell

    ''' <summary>
    ''' Only the device type differs. All other behaviour comes from clsBefehlsartSeriell.
    ''' </summary>
    Sub New()
        MyBase.New()
        Devicetyp = clsDevicelist.eDevicetype.Xantech
    End Sub

End Class
