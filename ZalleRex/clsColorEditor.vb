' Provides a property-grid drop-down for editing Color values and paints a swatch of the current
' value. EditValue stores the editor service in edSvc and builds a ctlColorSelektor with a
' transparency flag and a palette. It then blocks in DropDownControl until handleSelection, wired
' to the control's ColorSelected event, closes the drop-down through that same field. GetPalette
' finds the palette by walking up from the edited object.
Imports System.Drawing.Design
Imports ZalleRex.BE_Attribute
Imports System.Windows.Forms.Design
Imports System.Collections
Imports System.ComponentModel

''' <summary>
''' Klasse zum Editieren von Farbwerten
''' (Standardimplementierung: sobald eine Farbe aufgemacht wird, wird der Wert
''' zurückgegeben, selbst wenn der User den Dialog mittels ESC verläßt - ungewollt!)
''' Implementierung daher modifiziert, sodaß etwaige neue Farbwerte nur übernommen
''' werden, wenn mit OK verlassen wird.
''' </summary>
Public Class clsColorEditor
    Inherits UITypeEditor

    ''' <summary>
    ''' Set on each EditValue call and read by handleSelection, so the handler closes the drop-down
    ''' of the call in progress.
    ''' </summary>
    Private edSvc As IWindowsFormsEditorService

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If Not (context Is Nothing) AndAlso Not (context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
        Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        edSvc = DirectCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        Dim uc As New ctlColorSelektor

        'allowTransparent
        Dim allowTrans As AllowTransparentAttribute
        ' With no attribute, transparency is allowed. With an attribute but an empty property
        ' name, its fixed flag is used. Otherwise the attribute is asked with the edited instance,
        ' so the answer can depend on that object.
        allowTrans = CType(context.PropertyDescriptor.Attributes(GetType(AllowTransparentAttribute)), AllowTransparentAttribute)

        If allowTrans Is Nothing Then
            uc.allowTransparent = True
        ElseIf allowTrans.allowtransparentProperty = "" Then
            uc.allowTransparent = allowTrans.allowtransparent
        Else
            uc.allowTransparent = allowTrans.allowtransparent(context.Instance)
        End If

        'Hier: Palette kopieren
        uc.Palette = GetPalette(context)
        uc.Editvalue = CType(If(value Is Nothing, Color.Empty, value), Color)

        'Control configurieren
        uc.ShowEditvalue = False
        AddHandler uc.ColorSelected, AddressOf handleSelection

        ' Blocks until the drop-down closes, through handleSelection or by the user leaving it;
        ' only then is Editvalue read back.
        edSvc.DropDownControl(uc)
        value = uc.Editvalue
        RemoveHandler uc.ColorSelected, AddressOf handleSelection
        uc.Dispose()
        Return value
    End Function

    Public Overrides Sub PaintValue(ByVal e As System.Drawing.Design.PaintValueEventArgs)
        Dim b As Brush
        Dim c As Color = CType(If(e.Value Is Nothing, Color.Empty, e.Value), Color)

        ' Transparent gets a light-blue and white hatch because a transparent solid fill would
        ' look blank. Color.Empty has ARGB 0, which does not match, so it gets a fully transparent
        ' solid brush.
        If c.ToArgb() = Color.Transparent.ToArgb Then
            b = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.LightBlue, Color.White)
        Else
            b = New SolidBrush(c)
        End If

        e.Graphics.FillRectangle(b, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        b.Dispose()
    End Sub

    Public Overrides Function GetPaintValueSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The colour argument is not used; the result comes from the control's Editvalue after
    ''' DropDownControl returns.
    ''' </summary>
    Private Sub handleSelection(ByVal c As Color)
        If edSvc Is Nothing Then Exit Sub

        edSvc.CloseDropDown()

    End Sub

    ''' <summary>
    ''' Starts at the edited object, or at its first element when it is an array, and climbs the
    ''' late-bound parent chain until an object answers Palette. If none does, the freshly created
    ''' clsPalette is returned.
    ''' </summary>
    Private Function GetPalette(ByVal context As ITypeDescriptorContext) As ArrayList
        Dim pal As New clsPalette             'Hierachie durchlaufen, bis 1ste clsComponent gefunden
        If Not context Is Nothing Then
            Dim found As Boolean
            Dim curComp As Object

            System.Diagnostics.Debug.WriteLine(context.Instance.ToString)
            curComp = context.Instance
            Try
                Dim arr As Array = CType(curComp, Array)

                curComp = arr(0)
            Catch ex As Exception
            End Try
            Do While Not curComp Is Nothing
                Try
                    ' Only MissingMemberException is caught here, so other errors from a Palette
                    ' getter propagate.
                    pal = curComp.Palette
                    found = True
                Catch ex As System.MissingMemberException
                End Try
                If Not found Then
                    Try
                        curComp = curComp.parent
                    Catch ex As Exception
                        curComp = Nothing
                    End Try
                Else
                    Exit Do
                End If
            Loop
        End If

        Return pal
    End Function

End Class
