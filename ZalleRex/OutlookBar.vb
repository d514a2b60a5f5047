''' <summary>
''' The sidebar of category buttons in ctlObjektauswahl. The visible buttons are drawn from the top
''' as rows with icon and text; those that do not fit go as icons into a strip along the bottom.
''' A left click selects the button and raises ButtonClicked with the button's list type.
''' </summary>
Public Class OutlookBar
    Inherits Control

    Public Class eOutlookBarEventArgs
        Inherits EventArgs

        Public Buttontyp As GlobalKonstsVars.eObjektListTyp
        Public Sub New(ByVal newButtontyp As GlobalKonstsVars.eObjektListTyp)
            Buttontyp = newButtontyp
        End Sub
    End Class

    Public Event ButtonClicked(ByVal sender As Object, ByVal e As eOutlookBarEventArgs)

    Private Const ButtonHoehe As Integer = 32
    Private myButtons As OutlookBarButtonCollection
    ''' <summary>
    ''' Set by OutlookBarButton.Selected.
    ''' </summary>
    Friend _SelectedButton As OutlookBarButton

    Public Sub New()
        MyBase.New()
        myButtons = New OutlookBarButtonCollection(Me)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public ReadOnly Property Buttons() As OutlookBarButtonCollection
        Get
            Return myButtons
        End Get
    End Property

    ''' <summary>
    ''' Called by OutlookBarButton.Selected on every set: only the selected button is drawn as selected.
    ''' </summary>
    Friend Sub SetSelectionChanged(ByVal button As OutlookBarButton)
        For Each aktButton As OutlookBarButton In myButtons
            If aktButton Is _SelectedButton Then
                aktButton.State = ButtonState.Selected
            ElseIf aktButton.State = ButtonState.Selected Then
                aktButton.State = ButtonState.Passive
            End If
        Next
        Invalidate()
    End Sub

    ''' <summary>
    ''' Gives each visible button its rectangle (hidden ones keep an empty one, so the hit test skips them).
    ''' </summary>
    Private Sub SetButtonRectangles()
        Dim anzahl As Integer = myButtons.CountVisible()
        Dim anzahlGross As Integer = anzahl
        ' When not all rows fit, the last row is left for the strip of small buttons.
        If anzahl * ButtonHoehe > Height Then anzahlGross = Math.Max(0, Height \ ButtonHoehe - 1)
        Dim i As Integer = 0
        For Each aktButton As OutlookBarButton In myButtons
            If aktButton.Visible And aktButton.Allowed Then
                aktButton.isLarge = i < anzahlGross
                If aktButton.isLarge Then
                    aktButton.Rectangle = New Rectangle(0, i * ButtonHoehe, Width, ButtonHoehe)
                Else
                    aktButton.Rectangle = New Rectangle((i - anzahlGross) * ButtonHoehe, Height - ButtonHoehe, ButtonHoehe, ButtonHoehe)
                End If
                i += 1
            Else
                aktButton.Rectangle = Rectangle.Empty
            End If
        Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        SetButtonRectangles()
        e.Graphics.Clear(SystemColors.Control)
        For Each aktButton As OutlookBarButton In myButtons
            If Not aktButton.Rectangle.IsEmpty Then
                Dim r As Rectangle = aktButton.Rectangle
                Dim hintergrund As Color = SystemColors.Control
                Dim schrift As Color = SystemColors.ControlText
                Select Case aktButton.State
                    Case ButtonState.Hovering
                        hintergrund = SystemColors.ControlLightLight
                    Case ButtonState.Selected
                        hintergrund = SystemColors.Highlight
                        schrift = SystemColors.HighlightText
                End Select
                Using pinsel As New SolidBrush(hintergrund)
                    e.Graphics.FillRectangle(pinsel, r)
                End Using
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                e.Graphics.DrawIcon(aktButton.Image, New Rectangle(r.X + 4, r.Y + 4, ButtonHoehe - 8, ButtonHoehe - 8))
                If aktButton.isLarge Then
                    TextRenderer.DrawText(e.Graphics, aktButton.Text, Font, _
                        New Rectangle(r.X + ButtonHoehe, r.Y, r.Width - ButtonHoehe - 4, r.Height), schrift, _
                        TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                End If
            End If
        Next
    End Sub

    Private Sub SetHovering(ByVal hoverButton As OutlookBarButton)
        Dim geaendert As Boolean = False
        For Each aktButton As OutlookBarButton In myButtons
            If aktButton.State <> ButtonState.Selected Then
                Dim neuerState As ButtonState = ButtonState.Passive
                If aktButton Is hoverButton Then neuerState = ButtonState.Hovering
                If aktButton.State <> neuerState Then
                    aktButton.State = neuerState
                    geaendert = True
                End If
            End If
        Next
        If geaendert Then Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        SetHovering(myButtons(e.X, e.Y))
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        SetHovering(Nothing)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        Dim aktButton As OutlookBarButton = myButtons(e.X, e.Y)
        If aktButton Is Nothing Then Exit Sub
        ' The old button is deselected first: deselecting clears _SelectedButton.
        If Not _SelectedButton Is Nothing AndAlso Not _SelectedButton Is aktButton Then _SelectedButton.Selected = False
        aktButton.Selected = True
        RaiseEvent ButtonClicked(Me, New eOutlookBarEventArgs(aktButton.Typ))
    End Sub
End Class
