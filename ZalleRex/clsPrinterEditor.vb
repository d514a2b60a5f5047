' Modal editor that picks a printer name through the standard print dialog, offered whatever the
' context.
Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Imports System.Drawing.Drawing2D
Imports System.Security.Permissions

#Region "lokal verfügbare Drucker auswählen"

''' <summary>
''' kann nur lokale Drucker konfigurieren - DOS-Priter sind net dabei btw
''' </summary>
''' <remarks></remarks>
Public Class clsPrinterEditor
    Inherits UITypeEditor
    '        return UITypeEditorEditStyle.DropDown zeigt ein kleines
    '        Fenster unter der Eigenschaft >>ENUM
    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function


    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object

        Dim pd As New PrintDialog
        ' A fresh PrinterSettings starts on the default printer, so the current value does not
        ' preselect an entry.
        Dim prts As New Printing.PrinterSettings
        pd.PrinterSettings = prts
        Try
            If pd.ShowDialog() = DialogResult.OK Then
                ' Only OK yields the chosen printer's name; Cancel or any exception keeps the old
                ' value, and Finally disposes the dialog in all cases.
                Return pd.PrinterSettings.PrinterName
            Else
                'nicht geändert
                Return value
            End If
        Catch ex As Exception
            Return value
        Finally
            pd.Dispose()
        End Try
    End Function

End Class

#End Region
