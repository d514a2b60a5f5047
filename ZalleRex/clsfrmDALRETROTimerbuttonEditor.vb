''' <summary>
''' Edits a timer button by passing it to the timer list control along with the timer list of its
''' top-level parent, then reads the edited button back from that control.
''' </summary>
Public Class clsfrmDALRETROTimerbuttonEditor
    Inherits ZalleRex.clsfrmDALRETROBaseButtonEditor

    Private myTimerliste As clsDALRETROBaseTimerList
    Private WithEvents aktTimer As clsDALRETROTimer


#Region "New"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "Member Functions"


    Friend Overrides Sub ShowPropertiesDetail()
        Dim aToplevelitem As Object


        aToplevelitem = Me.Editvalue.gettoplevelparent

        With CtlTimerlistEdit
            .Timerbutton = Me.Editvalue
            .SelectedObject = aToplevelitem.Timer

        End With

    End Sub


    ''' <summary>
    ''' Readproperties Normal und Enum-types
    ''' </summary>
    ''' <remarks></remarks>
    Friend Overrides Sub ReadPropertiesDetail()

        ' Edits made through the control become the edited value.
        Editvalue = Me.CtlTimerlistEdit.Timerbutton

    End Sub

#End Region

End Class
