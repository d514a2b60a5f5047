Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Imports System.Drawing.Drawing2D
Imports System.Security.Permissions
''' <summary>
''' kann beliebige Objekte anzeigen und zurückgeben
''' </summary>
''' <remarks>eigentlicher editor ist ein Modaler Dialog der alle Objekte eines typ anzeigt
''' </remarks>
Public Class clsObjektauswahleditor
    Inherits UITypeEditor
    Private retValue As Object

    ''' <summary>Editierstil: modaler Dialog</summary>
    ''' <param name="context"></param>
    ''' <returns>Modal</returns>
    ''' <remarks></remarks>
    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        '----------------------------------------------------------
        '     return UITypeEditorEditStyle.Modal ermöglicht mir die
        '     Rückgabe eines Wertes. Nachteil: Kann nicht mit der
        '     Maus verlassen werden
        '----------------------------------------------------------
        '       return UITypeEditorEditStyle.DropDown zeigt ein kleines
        '       Fenster unter der Eigenschaft >>ENUM
        Return UITypeEditorEditStyle.Modal
    End Function
    ''' <summary>zeigt den Editor an</summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value">Objektidenifier</param>
    ''' <returns>wenn etwas verändert wurde, wird dder Obkektidentifier zurückgegeben</returns>
    ''' <remarks></remarks>
    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)

        If a Then
            Dim edSvc As IWindowsFormsEditorService

            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            ' Without the editor service, the base editor returns the value unchanged. The service
            ' is not otherwise used to show the dialog.
            If edSvc Is Nothing Then _
                Return MyBase.EditValue(provider, value)

            Dim Attrib As BE_Attribute.ObjektlistTypAttribute
            Attrib = CType(context.PropertyDescriptor.Attributes(GetType(BE_Attribute.ObjektlistTypAttribute)), BE_Attribute.ObjektlistTypAttribute)

            Dim ObjektListTyp As GlobalKonstsVars.eObjektListTyp
            ' If the property has no ObjektlistTyp attribute, the dialog lists Icon objects.
            If Attrib Is Nothing Then
                ObjektListTyp = GlobalKonstsVars.eObjektListTyp.Icon
            Else
                ObjektListTyp = Attrib.ObjektListTyp
            End If
      
            Dim eleditor As New clsfrmObjekte
            Try
                Dim ergebnis As Object
                ' A Nothing result keeps the old value, so the property is only replaced by an
                ' actual selection.
                ergebnis = eleditor.SelectObjekt(ObjektListTyp)
                ' The dialog is disposed on both the success path and the exception path.
                eleditor.Dispose()
                If ergebnis Is Nothing Then
                    Return value
                Else
                    Return ergebnis
                End If

            Catch ex As Exception
                ' Any failure while selecting keeps the incoming value.
                eleditor.Dispose()
                Return value
            End Try

        Else
            Return MyBase.EditValue(provider, value)
        End If


    End Function


End Class
