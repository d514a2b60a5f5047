' Drop-down property editor that edits a time of day with an up-down DateTimePicker. EditValue
' loads the picker from a String, TimeSpan or Date value and shows it until the drop-down closes.
' It then converts the picked time back to the type the value came in.
Imports System.Drawing.Design
Imports BE_Attribute
Imports System.Windows.Forms.Design
Imports System.ComponentModel

''' <summary>
''' Editor zur bearbeitung von TimeSpan-Variablen
''' </summary>
''' <remarks></remarks>
Public Class clsTimeEditor
    Inherits System.Drawing.Design.UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private DTPicker As DateTimePicker

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If context Is Nothing OrElse context.Instance Is Nothing Then Return UITypeEditorEditStyle.None

        Return UITypeEditorEditStyle.DropDown
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then
            Return MyBase.EditValue(provider, value)
        End If

        ' Each call replaces the picker kept from the previous call, disposing the old one first.
        If DTPicker IsNot Nothing Then DTPicker.Dispose()
        DTPicker = New DateTimePicker

        With DTPicker
            .Format = DateTimePickerFormat.Time
            .ShowUpDown = True
            If TypeOf value Is String Then
                ' Parsing uses the current culture and throws on text it cannot read.
                .Value = DateTime.Parse(CStr(value))
            End If

            If TypeOf value Is TimeSpan Then
                ' Only the part below one day is kept and laid onto the picker's date, so
                ' 1.02:30:00 becomes 02:30 on that date.
                .Value = .Value.Date.Add(TimeSpan.FromTicks(CType(value, TimeSpan).Ticks Mod TimeSpan.TicksPerDay))

            End If
            ' Dates before MinDate are skipped because the picker rejects them, and the picker
            ' keeps its initial value.
            If TypeOf value Is Date AndAlso CDate(value) >= .MinDate Then
                .Value = CDate(value)
            End If
        End With

        edSvc.DropDownControl(DTPicker)

        If TypeOf value Is String Then
            Return DTPicker.Value.ToShortTimeString
        End If
        If TypeOf value Is TimeSpan Then
            Return DTPicker.Value.TimeOfDay
        End If
        If TypeOf value Is Date Then
            Return DTPicker.Value
        End If

        Return DTPicker.Value
    End Function
End Class
