' Three drop-down property editors for the Windows Forms property grid. Each lets the user tick
' entries in a CheckedListBox and turns the ticks back into a property value: a list of strings
' taken from a source list, a seven-character weekday mask, or a comma-separated list of key
' numbers 1 to 8. Every class follows the same path. GetEditStyle enables the drop-down only when
' a context with an instance exists. EditValue gets the editor service, FillListbox builds a fresh
' list box into the Listbox field, the service shows it, and the checked entries are read back
' after it closes, so FillListbox must run before DropDownControl in each call.
Option Explicit On 

Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.Windows.Forms.Design

''' <summary>
''' Editor für Anwahl mehrerr Items aus einem Dropdown-Dialog
''' </summary> 
''' <remarks></remarks>
Public Class clsMultipleDropdownEditor
    Inherits UITypeEditor


    ''' <summary>
    ''' Fetched again in each EditValue call; it shows Listbox below the grid row and returns only
    ''' when the drop-down closes.
    ''' </summary>
    Private edSvc As IWindowsFormsEditorService
    ''' <summary>
    ''' Created by FillListbox on every edit and read by EditValue after the drop-down closes, so
    ''' checks from an earlier edit never carry over.
    ''' </summary>
    Private Listbox As CheckedListBox
    Private SpareChar As Char = "_"


    ''' <summary>initialisiert Dropdown (nicht Modal) </summary>
    ''' <param name="context"></param>
    ''' <returns>wenn context oder context.intance nothing ist wird Editor deaktiviert</returns>
    ''' <remarks></remarks>
    Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        ' The Boolean converts to -1 for True and 0 for False, so the If tests for nonzero; with
        ' no context or no instance the grid offers no editor button.
        Dim a As Integer = (Not context Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    ''' <summary>zeigt den Dropdown-Editostrein </summary>
    ''' <param name="context"></param>
    ''' <param name="provider"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>Sämtliche Listenitems aus dem Attribut DropDownSourceCollection
    ''' werden mit einem Listencontainer und pro Listenitem einlistitem dargestellt.
    ''' der Text des Listenitems entspricht dem im Attribut DropDownSourceCollection angegebenen ListenString
    ''' </remarks>
    <RefreshProperties(RefreshProperties.All)> _
    Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            ' Without the service the base editor handles the value, and the base UITypeEditor
            ' returns it unchanged.
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)
            Else
                ''---- Hier muß die Liste gefüllt und angezeigt werden                
                Dim Attrib As BE_Attribute.DropDownSourceCollectionAttribute
                Attrib = CType(context.PropertyDescriptor.Attributes(GetType(BE_Attribute.DropDownSourceCollectionAttribute)), BE_Attribute.DropDownSourceCollectionAttribute)
                ' The edited property must carry this attribute; without it the method returns
                ' Nothing rather than the old value.
                If Attrib Is Nothing Then Return Nothing
                Dim Liste As ArrayList
                ' The attribute is indexed with the edited object, so the offered entries can
                ' depend on that object.
                Liste = CType(Attrib(context.Instance), ArrayList)
                '----------
                FillListbox(Liste, CType(value, ArrayList))
                ' Blocks until the user closes the drop-down, after which the check marks are
                ' final.
                edSvc.DropDownControl(Listbox)
                Dim ret As New ArrayList
                'ArrayList wieder füllen
                Dim Item As String
                ' CheckedItems keeps list order and holds the strings added by FillListbox, so the
                ' result lists only the ticked texts in source order; e.g. source A, B, C with
                ' value C, A yields A, C when nothing is changed.
                For Each Item In Listbox.CheckedItems
                    ret.Add(Item)
                Next
                Return ret
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If
    End Function

    ''' <summary>Listbox füllen</summary>
    ''' <param name="Liste">Liste mit Listeninhalt</param>
    ''' <param name="value"></param>
    ''' <remarks>Einzel-Items werden ausgewählt, wenn ihr Text in value enthalten ist.</remarks>
    Private Sub FillListbox(ByVal Liste As ArrayList, ByVal value As ArrayList)

        Dim Listboxindex As Integer = 1
        Listbox = New CheckedListBox
        With Listbox
            .IntegralHeight = True
            ' One click toggles an item instead of first only selecting it.
            .CheckOnClick = True

            ' BeginUpdate and EndUpdate suppress repainting while the items are added.
            .BeginUpdate()
            '------- SourceListe durchlaufen

            Dim Item As Object
            For Each Item In Liste
                ' Each item is shown by its ToString text and starts checked when value contains
                ' an equal entry; duplicates in the source produce duplicate rows.
                If value.Contains(Item.ToString) Then
                    .Items.Add(Item.ToString, True)
                Else
                    .Items.Add(Item.ToString, False)
                End If

            Next
            .EndUpdate()
            ' With IntegralHeight set, the list box trims this height to a whole number of rows.
            .Height = 120
            .Invalidate()
        End With
    End Sub
End Class


''' <summary>
''' Editor für Wochenanwahl über checklistbox
''' </summary> 
''' <remarks></remarks>
Public Class clsLCNWochentagEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private Listbox As CheckedListBox
    ''' <summary>
    ''' Marks an unselected day in the mask; any other character at a position counts as selected.
    ''' </summary>
    Private SpareChar As Char = "_"

    Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Dim a As Integer = (Not context Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)

            Else
                ' The incoming value is read as a string mask, with position 1 for Monday through
                ' position 7 for Sunday.
                FillListbox(CType(value, String))
                edSvc.DropDownControl(Listbox)
                ' Starts with all seven day initials, Monday first, and overwrites each unchecked
                ' position with SpareChar; e.g. only Monday and Friday checked gives "M___F__".
                Dim ret As String = "MDMDFSS"
                Dim i As Integer
                For i = 0 To 6
                    ' CheckedIndices is zero-based while Mid positions start at 1, hence i + 1.
                    If Not Listbox.CheckedIndices.Contains(i) Then
                        Mid(ret, i + 1, 1) = SpareChar
                    End If
                Next
                Return ret
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If
    End Function

    Private Sub FillListbox(ByVal value As String)

        Dim Listboxindex As Integer = 1
        Listbox = New CheckedListBox
        With Listbox
            .IntegralHeight = True
            .CheckOnClick = True

            .BeginUpdate()
            '------- Liste durchlaufen
            For Listboxindex = 1 To 7
                Try
                    ' Mid returns an empty string for a position beyond the end of value, which is
                    ' not SpareChar, so those days come out checked; if an exception occurs, the
                    ' day is added unchecked.
                    If Mid(value, Listboxindex, 1) = SpareChar Then
                        ' WeekdayName with FirstDayOfWeek.Monday maps 1 to Monday and 7 to Sunday,
                        ' full names in the current culture's language.
                        .Items.Add(WeekdayName(Listboxindex, False, FirstDayOfWeek.Monday), False)
                    Else
                        .Items.Add(WeekdayName(Listboxindex, False, FirstDayOfWeek.Monday), True)
                    End If
                Catch ex As Exception
                    .Items.Add(WeekdayName(Listboxindex, False, FirstDayOfWeek.Monday), False)
                End Try
            Next
            .EndUpdate()
            .Height = 120
            .Invalidate()
        End With
    End Sub


End Class


''' <summary>
''' Editor für LCN-Tastenanwahl 
''' </summary> 
''' <remarks></remarks>
Public Class clsLCNTastenEditor
    Inherits UITypeEditor


    Private edSvc As IWindowsFormsEditorService
    Private Listbox As CheckedListBox
    ''' <summary>
    ''' Number of list rows and the highest key number written to the result.
    ''' </summary>
    Private Tastenanzahl As Integer = 8 'nur Taste 1-8 werden genutzt

    Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Dim a As Integer = (Not context Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            Return UITypeEditorEditStyle.DropDown
        Else
            Return UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object

        Dim a As Integer = (Not context Is Nothing AndAlso Not provider Is Nothing AndAlso Not context.Instance Is Nothing)
        If a Then
            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)
            Else
                FillListbox(CType(value, String))
                edSvc.DropDownControl(Listbox)
                Dim ret As String = ""
                'Übergabestringkomma-separiert erstellen
                Dim Listboxindex As Integer
                ' Rows are zero-based but key numbers start at 1; checked rows 0 and 2 produce
                ' "1,3," before trimming.
                For Listboxindex = 1 To Tastenanzahl
                    If Listbox.CheckedIndices.Contains(Listboxindex - 1) Then 'CheckedIndices ist n-basiert  - von Kommandoedi ist 1-basiert
                        ret &= Listboxindex.ToString & ","
                    End If
                Next
                If ret = "" Then
                    ' An empty selection is stored as this text, which contains no digit, so it
                    ' reloads with nothing checked.
                    ret = "(keine Taste)"
                Else
                    ' Removes the trailing comma: "1,3," becomes "1,3".
                    ret = Left(ret, Len(ret) - 1)
                End If
                Return ret
            End If
        Else
            Return MyBase.EditValue(provider, value)
        End If

    End Function


    Private Sub FillListbox(ByVal value As String)

        Dim Listboxindex As Integer = 1
        Listbox = New CheckedListBox
        With Listbox
            .IntegralHeight = True
            .CheckOnClick = True

            .BeginUpdate()
            '------- Liste durchlaufen
            For Listboxindex = 1 To Tastenanzahl
                ' InStr returns the match position or 0, so a key is checked when its digit
                ' appears anywhere in value; since the keys are the single digits 1 to 8, no key's
                ' text contains another's.
                If InStr(value, Listboxindex.ToString) Then
                    .Items.Add(Listboxindex.ToString, True)
                Else
                    .Items.Add(Listboxindex.ToString, False)
                End If
            Next
            .EndUpdate()
            .Height = 140
            .Invalidate()
        End With

    End Sub


End Class
