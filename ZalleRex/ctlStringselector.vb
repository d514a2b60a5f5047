''' <summary>
''' Lets the user choose and order strings from a list of options. Setting Editvalue fills the list
''' view with the chosen values first, checked and in their own order, then the remaining options,
''' unchecked and in option order. Reading Editvalue builds the result from the checked rows in
''' their current display order, so the up and down buttons also set the order of the result.
''' Auswahlliste must be assigned before Editvalue, because only the Editvalue setter redraws the
''' list. The endEdit and SelectedIndexChanged events pass on the OK click and changes to the list
''' selection.
''' </summary>
Public Class ctlStringselector

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private myEditvalue As ArrayList 'Zu editierender Wert. Hier kommt das Ergebnis raus
    ''' <summary>
    ''' Every read rebuilds myEditvalue from the list view. The result therefore holds the rows'
    ''' display strings, not the objects that were passed in. Setting the property redraws the list
    ''' at once.
    ''' </summary>
    Public Property Editvalue() As ArrayList
        Set(ByVal Value As ArrayList)
            myEditvalue = Value
            Showvalue()
        End Set
        Get
            ReadListview()
            Return myEditvalue
        End Get
    End Property
    Private myAuswahlliste As New ArrayList 'Hier ist die Liste aller möglichen Werte definiert.
    ''' <summary>
    ''' Assigning this does not redraw the list. The new options take effect at the next Editvalue
    ''' assignment.
    ''' </summary>
    Public Property Auswahlliste() As ArrayList
        Set(ByVal Value As ArrayList)
            myAuswahlliste = Value
        End Set
        Get
            Return myAuswahlliste
        End Get
    End Property

    Public Event endEdit()
    Public Event SelectedIndexChanged()
    Public Property ShowOKButton() As Boolean
        Set(ByVal Value As Boolean)
            cmdok.Visible = Value
        End Set
        Get
            Return cmdok.Visible
        End Get
    End Property
    Public Property ShowCheckboxes() As Boolean
        Set(ByVal Value As Boolean)
            ctlListView.CheckBoxes = Value
        End Set
        Get
            Return ctlListView.CheckBoxes
        End Get
    End Property
    ''' <summary>
    ''' Returns the row's Tag, which is the original object from Editvalue or Auswahlliste.
    ''' Editvalue, by contrast, yields text.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As Object
        Get
            'Gibt den Wert des aktuell selektierten Eintrages zurück
            If ctlListView.SelectedItems.Count > 0 Then
                Return ctlListView.SelectedItems(0).Tag
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property SelectedItemText() As String
        Get
            'Gibt den Text des aktuell selektierten Eintrages zurück
            If ctlListView.SelectedItems.Count > 0 Then
                Return ctlListView.SelectedItems(0).Text
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the first selected index, or -1 when nothing is selected. The setter
    ''' ignores out-of-range values; for example, 5 with five rows does nothing. It does not clear
    ''' rows that are already selected.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            If ctlListView.SelectedIndices.Count > 0 Then
                Return ctlListView.SelectedIndices(0)
            End If
            Return -1
        End Get
        Set(ByVal Value As Integer)
            If (Value >= 0) And (Value < ctlListView.Items.Count) Then
                ctlListView.Items(Value).Selected = True
                ctlListView.Items(Value).Focused = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set to True while Showvalue fills the list and back to False once filling is done.
    ''' </summary>
    Private bFillFLag As Boolean = True

    Private Sub Showvalue()

        ' Up and Down are enabled only when the option list has at least one entry.
        cmdUp.Enabled = False
        cmdDown.Enabled = False
        If Not Auswahlliste Is Nothing Then
            If myAuswahlliste.Count > 0 Then
                cmdUp.Enabled = True
                cmdDown.Enabled = True
            End If

        End If

        bFillFLag = True
        With ctlListView
            .Items.Clear()
            'Erst alle vorhandenen Einträge in der Reihenfolge der Auswahlliste anzeigen
            Dim myListItem As ListViewItem
            If Not myAuswahlliste Is Nothing Then
                ' First pass: each edit value whose ToString matches an option is added as a
                ' checked row, and values with no matching option are dropped. For example,
                ' Editvalue {"b","x"} with options {"a","b","c"} adds only "b". A value listed
                ' twice produces two rows.
                For Each myValue As Object In myEditvalue
                    For Each myOption As Object In myAuswahlliste
                        If myOption.ToString = myValue.ToString Then
                            myListItem = New ListViewItem(myValue.ToString)
                            myListItem.Checked = True
                            myListItem.Tag = myValue
                            .Items.Add(myListItem)
                            Exit For
                        End If
                    Next
                Next
            End If
            'Nun alle restlichen Einträge der Auswahlliste anzeigen
            Dim mybfound As Boolean = False
            ' Second pass: each option with no matching edit value is added unchecked, in option
            ' order. Continuing the example, "a" and "c" follow, giving the rows b, a, c.
            If Not myAuswahlliste Is Nothing Then
                For Each myOption As Object In myAuswahlliste
                    mybfound = False
                    For Each myValue As Object In myEditvalue
                        If myValue.ToString() = myOption.ToString Then
                            mybfound = True
                            Exit For
                        End If
                    Next
                    If Not mybfound Then
                        myListItem = New ListViewItem(myOption.ToString)
                        myListItem.Checked = False
                        myListItem.Tag = myOption
                        .Items.Add(myListItem)
                    End If
                Next
            End If
        End With
        bFillFLag = False
    End Sub

    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        RaiseEvent endEdit()
    End Sub

    ''' <summary>
    ''' Keeps the Text of checked rows in display order. With no checked rows the result is an empty
    ''' ArrayList, not Nothing.
    ''' </summary>
    Private Sub ReadListview()
        Dim myar As New ArrayList
        Dim mylvitem As ListViewItem
        For Each mylvitem In ctlListView.Items
            If mylvitem.Checked Then
                myar.Add(mylvitem.Text)
            End If
        Next
        myEditvalue = myar
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        With ctlListView
            If (.SelectedIndices.Count = 1) Then
                Dim myidx As Integer = .SelectedIndices(0)

                ' The top row cannot move up. Removing and reinserting the same ListViewItem keeps
                ' its checked state and Tag. This only acts when exactly one row is selected.
                If (myidx > 0) Then
                    Dim mylvItem As ListViewItem = .SelectedItems(0)
                    .Items.Remove(mylvItem)
                    .Items.Insert(myidx - 1, mylvItem)
                End If
            End If
            ' Focus returns to the list view even when no row moved.
            .Focus()
        End With

    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        With ctlListView
            If (.SelectedIndices.Count = 1) Then
                Dim myidx As Integer = .SelectedIndices(0)

                ' The last row cannot move down.
                If (myidx < (.Items.Count - 1)) Then
                    Dim mylvItem As ListViewItem = .SelectedItems(0)
                    .Items.Remove(mylvItem)
                    .Items.Insert(myidx + 1, mylvItem)
                End If
            End If
            .Focus()
        End With
    End Sub

    Private Sub ctlListView_SelectedIndexChanged( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles ctlListView.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged()
    End Sub

    Private Sub ctlListView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlListView.Resize
        With ctlListView
            If .Columns.Count > 0 Then
                ' The first column follows the list width minus 15 pixels; for example, a width of
                ' 300 gives a column of 285.
                .Columns(0).Width = .Width - 15
            End If
        End With
    End Sub


End Class
