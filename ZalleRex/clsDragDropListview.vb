''' <summary>
''' The list view inside ctlDragDropListview. With Allowreorder its items can be dragged to a new
''' place, shown during the drag by an insertion mark in SeparatorColor; ListChanged follows the move.
''' A dropped text (a file path, as ctlObjectTree drags it) is handed on with ElementAdded.
''' SetControlsize widens the list so its items stand side by side in one row.
''' </summary>
Public Class clsDragDropListview
    Inherits ListView

    Public Event ElementAdded(ByVal name As String)
    Public Event ListChanged()

    Private myMinElementCount As Integer = 0
    Private myAllowreorder As Boolean = False

    ''' <summary>
    ''' The number of items SetControlsize makes room for at least.
    ''' </summary>
    Public Property MinElementCount() As Integer
        Get
            Return myMinElementCount
        End Get
        Set(ByVal value As Integer)
            myMinElementCount = value
        End Set
    End Property

    Public Property Allowreorder() As Boolean
        Get
            Return myAllowreorder
        End Get
        Set(ByVal value As Boolean)
            myAllowreorder = value
        End Set
    End Property

    Public Property SeparatorColor() As Color
        Get
            Return InsertionMark.Color
        End Get
        Set(ByVal value As Color)
            InsertionMark.Color = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the width for one row of all items (at least MinElementCount), but not below the space
    ''' the parent shows, so the list stays a drop target across the whole panel.
    ''' </summary>
    Public Sub SetControlsize()
        Dim elementbreite As Integer = 32
        If Items.Count > 0 Then
            elementbreite = GetItemRect(0).Width
        ElseIf Not LargeImageList Is Nothing Then
            elementbreite = LargeImageList.ImageSize.Width
        End If
        Dim breite As Integer = Math.Max(Items.Count, myMinElementCount) * (elementbreite + 16) + 8
        If Not Parent Is Nothing Then breite = Math.Max(breite, Parent.ClientSize.Width - Left)
        Width = breite
    End Sub

    Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        If myAllowreorder Then DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' An item of this list is moved (with Allowreorder), a text is copied, anything else refused.
    ''' </summary>
    Private Sub SetDropEffect(ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            If myAllowreorder Then
                e.Effect = DragDropEffects.Move
                Dim pt As Point = PointToClient(New Point(e.X, e.Y))
                Dim index As Integer = InsertionMark.NearestIndex(pt)
                If index >= 0 Then
                    Dim r As Rectangle = GetItemRect(index)
                    InsertionMark.AppearsAfterItem = pt.X > r.Left + r.Width \ 2
                End If
                InsertionMark.Index = index
            Else
                e.Effect = DragDropEffects.None
            End If
        ElseIf e.Data.GetDataPresent(GetType(String)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
        MyBase.OnDragEnter(e)
        SetDropEffect(e)
    End Sub

    Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
        MyBase.OnDragOver(e)
        SetDropEffect(e)
    End Sub

    Protected Overrides Sub OnDragLeave(ByVal e As EventArgs)
        MyBase.OnDragLeave(e)
        InsertionMark.Index = -1
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        MyBase.OnDragDrop(e)
        Dim ziel As Integer = InsertionMark.Index
        If ziel >= 0 AndAlso InsertionMark.AppearsAfterItem Then ziel += 1
        InsertionMark.Index = -1
        If e.Data.GetDataPresent(GetType(ListViewItem)) Then
            Dim item As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            If myAllowreorder AndAlso item.ListView Is Me Then
                ' Dropped beside the items: to the end.
                If ziel < 0 Then ziel = Items.Count
                If ziel > item.Index Then ziel -= 1
                Items.Remove(item)
                Items.Insert(ziel, item)
                RaiseEvent ListChanged()
            End If
        ElseIf e.Data.GetDataPresent(GetType(String)) Then
            RaiseEvent ElementAdded(CStr(e.Data.GetData(GetType(String))))
        End If
    End Sub
End Class
