Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Imports System.Drawing.Drawing2D
Imports System.Security.Permissions


''' <summary>
''' Editor für Visu-Navigations-Buttons
''' </summary>
''' <remarks></remarks>
Public Class clsNavButtonEditor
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
    ''' <summary>zeigt den ButtonEditor an</summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value">String: SichtIDlist#Linklist#Parameterlist#Bildname</param>
    ''' <returns>wenn etwas verändert wurde, wird der editierte Button zurückgegeben</returns>
    ''' <remarks></remarks>
    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        ' The dialog is shown directly for every call, without the editor service or a context
        ' check.
        Dim btnedit As New clsfrmDALRETRONaviButtonEditor
        Try
            Dim ergebnis As Object
            ergebnis = btnedit.Edit(value)
            'Listitemwerte ändern
            Try
                ' When the edited instance is an ArrayList, the old entry is replaced. The first
                ' equal entry is overwritten at its position; if none is found, the result is
                ' appended. Any other instance type raises InvalidCastException, which is
                ' ignored.
                With CType(context.Instance, ArrayList)
                    Dim idx As Integer = .IndexOf(value)
                    If idx >= 0 Then
                        .Item(idx) = ergebnis
                    Else
                        .Add(ergebnis)
                    End If
                End With

            Catch inex As InvalidCastException
            End Try
            Return ergebnis
        Catch ex As Exception
            ' Any other failure returns the incoming value, leaving the property unchanged.
            Return value
        End Try
    End Function

   
End Class
