''' <summary>
''' Edits a clsLCNBaseStatusbereich object in a property grid and shows a preview image of it.
''' Assigning SelectedObject passes the object to the grid and renders the preview, which raises
''' PreviewChanged. Grid edits raise ItemChanged but do not redraw, so the host calls UpdatePreview
''' when needed. ShowInternalPreview sets the preview panel's height.
''' </summary>
Public Class ctlStatusbereichEdit
    Inherits System.Windows.Forms.UserControl

    'Events
    Public Event PreviewChanged(ByVal aktPreview As Image)
    Public Event ItemChanged()

    ' Variablen
    Private myselectedObject As clsLCNBaseStatusbereich
    ''' <summary>
    ''' Starts True and is set True while ShowProperties fills the grid, then False afterwards.
    ''' </summary>
    Private bFillflag As Boolean = True
    Private myShowInternalPreview As Boolean = True

    ' Eigenschaften
    ' SelectedObject
    Public Property SelectedObject() As clsLCNBaseStatusbereich
        Get
            ' ReadProperties copies nothing back, so the getter returns the same reference that
            ' was assigned.
            ReadProperties()
            Return myselectedObject
        End Get
        Set(ByVal Value As clsLCNBaseStatusbereich)
            myselectedObject = Value
            ShowProperties()
        End Set
    End Property

    Public Sub ReadProperties()
        If Not myselectedObject Is Nothing Then
        End If
    End Sub

    'Ein Statusbereichsobjekt auswählen
    Private Sub ShowProperties()
        If Not Me.myselectedObject Is Nothing Then
            bFillflag = True
            Me.ctlStatusbereich.SelectedObject = Me.myselectedObject
            UpdatePreview()
            bFillflag = False
        Else
        End If
    End Sub

    Public Sub UpdatePreview()
        ' Requires myselectedObject to be set, because it has no Nothing check, unlike Preview.
        ' The image is rendered at the picture box's current size.
        Me.ctlPreview.Image = Me.myselectedObject.Preview(New Drawing.Size(ctlPreview.Width, ctlPreview.Height))
        RaiseEvent PreviewChanged(ctlPreview.Image)
    End Sub

    Private Sub SetPreviewSize()
        If myShowInternalPreview = True Then
            ' At 72 pixels the preview is visible. At 5 pixels only a thin strip of the panel
            ' remains.
            Me.ctlPanelPreview.Height = 72

        Else
            Me.ctlPanelPreview.Height = 5
        End If
    End Sub

    Private Sub ctlStatusbereich_SelectedGridItemChanged(ByVal sender As Object, _
           ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles ctlStatusbereich.SelectedGridItemChanged
        ' Exceptions are swallowed, for example when the selected row has no PropertyDescriptor,
        ' and the previous description then stays.
        Try
            Me.txtPropertyDesc.Text = e.NewSelection.PropertyDescriptor.Description
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ctlStatusbereich_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlStatusbereich.PropertyValueChanged
        RaiseEvent ItemChanged()
    End Sub

    ' interne Vorschau anzeigen
    Public Property ShowInternalPreview() As Boolean
        Get
            Return myShowInternalPreview
        End Get
        Set(ByVal value As Boolean)
            myShowInternalPreview = value
            SetPreviewSize()
        End Set
    End Property

    ' PReview kopie
    Default Public ReadOnly Property Preview(ByVal Previewsize As System.Drawing.Size) As Image
        Get
            If Not Me.myselectedObject Is Nothing Then
                ' Returns Nothing when no object is selected.
                Return Me.myselectedObject.Preview(New Drawing.Size(Previewsize.Width, Previewsize.Height))
            Else : Return Nothing
            End If

        End Get
    End Property

   
    Private Sub ctlStatusbereichEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Applies the stored default even if the setter is never called.
        SetPreviewSize()
    End Sub

End Class
