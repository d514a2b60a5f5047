''' <summary>
''' Treebased Editor for Statusanzeige
''' </summary>
''' <remarks></remarks>
Public Class clsfrmDALRETROStatusanzeigeEditor
    Inherits ZalleRex.clsfrmBaseEditor


    Private Const TabBreite As Integer = 400


#Region "New"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "Member Functions"

    Public Overrides Sub ShowProperties()

        If Not IsNothing(Editvalue) Then
            bFillFlag = True
            Dim aCustomProperties As System.ComponentModel.PropertyDescriptorCollection
            Dim objTypeconverterCustom As New ZalleRex.clsTC_Custom()

            aCustomProperties = objTypeconverterCustom.GetProperties(Nothing, Editvalue, Nothing)
            aCustomProperties = Nothing

            ' DirectCast throws if Editvalue is not a clsDALRETROBaseStatusanzeige. bFillFlag stays
            ' True only while the grid is filled.
            CtlStAEdit.SelectedObject = DirectCast(Editvalue, clsDALRETROBaseStatusanzeige)
            bFillFlag = False

            ShowBereicheProperties()
        Else
            Me.ClearProperties()
        End If

    End Sub


    ''' <summary>
    ''' Readproperties Normal und Enum-types
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReadProperties()

        ' Statusanzeige
        CtlStAEdit.ReadProperties()

    End Sub

    ''' <summary>
    ''' Set the properties for the statusbereich component
    ''' </summary>
    Private Sub ShowBereicheProperties()


        Dim aStatusanzeige As clsDALRETROBaseStatusanzeige
        aStatusanzeige = DirectCast(Editvalue, clsDALRETROBaseStatusanzeige)
        Me.ctlStatusbereicheEdit.Bereiche = aStatusanzeige.Bereiche
        Me.ctlStatusbereicheEdit.AnzeigeQuelle = aStatusanzeige.AnzeigeQuelle

        aStatusanzeige = Nothing
    End Sub


    ''' <summary>
    ''' Reloads the range list from Editvalue so that it follows edits made on the display tab.
    ''' </summary>
    Private Sub CtlStaEdit_ItemChanged() Handles CtlStAEdit.ItemChanged
        ShowBereicheProperties()
    End Sub

    ''' <summary>
    ''' The detail grid always shows the range that the list reports as current.
    ''' </summary>
    Private Sub ctlStatusbereicheEdit_aktBereichChanged(ByVal newStatusbereich As clsLCNBaseStatusbereich) Handles ctlStatusbereicheEdit.aktBereichChanged
        CtlStABereich.SelectedObject = newStatusbereich
    End Sub
#End Region

End Class
