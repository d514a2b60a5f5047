' Shows enum members in a drop-down list with localized, user-level-dependent labels and returns
' the chosen enum value. EditValue can build a name filter from the property's
' DropDownSourceCollectionAttribute. FillListbox then recreates the Listbox field with one
' clsLocEnum per permitted member, pairing the display text with the real value. DropDownControl
' blocks until the Listbox Click handler closes it through edSvc, and the selected entry's
' origValue is returned.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Collections
Imports System.Windows.Forms

Public Class clsEnumEditor
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    ''' <summary>
    ''' WithEvents keeps the Click handler attached when FillListbox replaces this field with a new
    ''' ListBox.
    ''' </summary>
    Private WithEvents Listbox As ListBox

    Public Overrides Function GetEditStyle(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Drawing.Design.UITypeEditorEditStyle
        If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
            Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
        Else
            Return System.Drawing.Design.UITypeEditorEditStyle.None
        End If
    End Function

    <RefreshProperties(RefreshProperties.All)> _
        Public Overrides Function EditValue(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal provider As System.IServiceProvider, ByVal value As Object) As Object
        If context Is Nothing OrElse provider Is Nothing OrElse context.Instance Is Nothing Then
            Return MyBase.EditValue(provider, value)
        Else

            edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
            If edSvc Is Nothing Then
                Return MyBase.EditValue(provider, value)
            Else
                'HINT  Anfang
                Dim att As DropDownSourceCollectionAttribute
                att = CType(context.PropertyDescriptor.Attributes(GetType(DropDownSourceCollectionAttribute)), DropDownSourceCollectionAttribute)
                Dim cllFilter As StringCollection = Nothing

                If Not att Is Nothing Then
                    ' Each element's ToString is collected; only enum names equal to one of these
                    ' strings are listed.
                    Dim coll As ICollection = att(context.Instance)

                    cllFilter = New StringCollection
                    Dim aktObj As Object
                    For Each aktObj In coll
                        cllFilter.Add(aktObj.ToString)
                    Next

                End If
                '/HINT

                'ListBox fuellen
                FillListbox(context.PropertyDescriptor.PropertyType, cllFilter)
                ' Pop open the dropdown. This method will not return until the dropdown is closed
                edSvc.DropDownControl(Listbox)
                With Listbox
                    If Not .SelectedItem Is Nothing Then
                        Dim aktLocItem As clsLocEnum = CType(.SelectedItem, clsLocEnum)
                        ' origValue already holds the typed enum value, so the label text never
                        ' has to be parsed back.
                        Return aktLocItem.origValue
                    Else
                        Return value
                    End If
                End With
            End If
        End If
    End Function

    ''' <summary>
    ''' Pairs a display label with its enum value; the ListBox shows and sorts entries by ToString,
    ''' that is, by the label.
    ''' </summary>
    Private Class clsLocEnum
        Public origValue As Object
        Private mybezeichnung As String

        Public Sub New(ByVal aktBezeichnung As String, ByVal aktValue As Object)
            mybezeichnung = aktBezeichnung
            origValue = aktValue

        End Sub

        Public Overrides Function ToString() As String
            Return mybezeichnung
        End Function
    End Class

    Private Sub FillListbox(ByVal EnumTyp As System.Type, ByVal filterliste As StringCollection)


        Dim i As Integer = 1
        Dim newEntry As clsLocEnum
        Dim FldStr, EnumStr As String
        ' Labels are looked up per enum namespace under the key TypeName.MemberName, with the
        ' plain member name as the fallback.
        Dim localizer As clsLocalizer = GetLocalizer(EnumTyp.Namespace)

        Dim filterFaulty As Boolean = False


        Dim EnumVal() As Integer = CType(System.Enum.GetValues(EnumTyp), Integer())
        Dim EnumNames() As String = System.Enum.GetNames(EnumTyp)
        ' Place the new value into the edit control.

        If Not Listbox Is Nothing Then
            ' The list from a previous call is disposed before a fresh one is built, so each edit
            ' starts with a new list.
            Listbox.Dispose()
        End If
        Listbox = New ListBox

        With Listbox
            .Sorted = True
            .IntegralHeight = True
            .BorderStyle = BorderStyle.FixedSingle
            .BeginUpdate()

            For i = 0 To EnumNames.GetUpperBound(0)
                filterFaulty = False
                'Filterprüfung
                If Not filterliste Is Nothing Then
                    If Not filterliste.Contains(EnumNames(i)) Then
                        filterFaulty = True
                    End If
                End If


                If Not filterFaulty Then
                    FldStr = localizer.localize(EnumTyp.Name & "." & EnumNames(i), EnumNames(i))
                    ' Admins also see the raw member name in parentheses after the label.
                    If aktUserlevel = eUserLevel.admin Then
                        FldStr = FldStr & "(" & EnumNames(i) & ")"
                    End If
                    ' A label beginning with "<" carries a minimum user level as its second
                    ' character, and its first three characters are replaced by "*". Example: a
                    ' label "<2>Service" is shown as "*Service" only when aktUserlevel is at least
                    ' 2, and is left out otherwise.
                    If FldStr.Substring(0, 1) = "<" Then
                        If aktUserlevel >= Val(FldStr.Substring(1, 1)) Then
                            FldStr = "*" & FldStr.Substring(3)
                            newEntry = New clsLocEnum(FldStr, System.Enum.ToObject(EnumTyp, EnumVal(i)))
                            .Items.Add(newEntry)
                        End If
                    Else
                        newEntry = New clsLocEnum(FldStr, System.Enum.ToObject(EnumTyp, EnumVal(i)))
                        .Items.Add(newEntry)
                    End If
                End If

            Next


            ' Specifies the height for dropdowns.
            .EndUpdate()
            ' Fixed height; IntegralHeight then trims it to whole rows.
            .Height = 140
            ' Place the new value into the edit control.
            .Invalidate()
        End With

    End Sub

    ''' <summary>
    ''' A click closes the drop-down; the selection is read after DropDownControl returns.
    ''' </summary>
    Private Sub Listbox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Listbox.Click
        edSvc.CloseDropDown()
    End Sub
End Class
