' Keeps the buttons of one OutlookBar in a CollectionBase list, with lookup by index, by exact
' text and by point. Add stamps the collection's owner onto each button so that its Selected
' setter reports to the right bar. AddRange goes through Add, while Insert stores the button with
' whatever Owner it already carries. OnValidate runs on inserts, sets and removals and rejects
' anything that is not an OutlookBarButton.
Imports System.Drawing

Public Class OutlookBarButtonCollection
	Inherits CollectionBase
	Private Owner As OutlookBar

	Public Sub New(ByVal owner As OutlookBar)
		Me.Owner = owner
	End Sub

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As OutlookBarButton
        Get
            Return CType(List(index), OutlookBarButton)
        End Get
    End Property

    ''' <summary>
    ''' Returns the first button whose Text matches exactly (ordinal and case-sensitive), or
    ''' Nothing.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal text As String) As OutlookBarButton
        Get
            For Each button As OutlookBarButton In List
                If button.Text.Equals(text) Then Return button
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Hit test: returns the first button, in list order, whose rectangle contains (x, y). Buttons
    ''' with an empty rectangle, such as hidden ones, are skipped, and Nothing means there was no
    ''' hit.
    ''' </summary>
    Default Friend Overloads ReadOnly Property Item(ByVal x As Integer, ByVal y As Integer) As OutlookBarButton
        Get
            For Each button As OutlookBarButton In List
                If button.Rectangle <> Nothing Then
                    If button.Rectangle.Contains(New Point(x, y)) Then Return button
                End If
                If button.Rectangle <> Nothing Then
                    If button.Rectangle.Contains(New Point(x, y)) Then Return button
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Function Add(ByVal item As OutlookBarButton) As OutlookBarButton
        item.Owner = Owner
        ' List.Add validates the item and returns its new index, which is then used to hand back
        ' the stored button.
        Dim index As Integer = List.Add(item)
        Return CType(List(index), OutlookBarButton)
    End Function

    Public Sub AddRange(ByVal items As OutlookBarButtonCollection)
        For Each Button As OutlookBarButton In items
            Add(Button)
        Next
    End Sub

    Public ReadOnly Property IndexOf(ByVal item As OutlookBarButton) As Integer
        Get
            Return List.IndexOf(item)
        End Get
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal value As OutlookBarButton)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As OutlookBarButton)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal item As OutlookBarButton) As Boolean
        Return List.Contains(item)
    End Function

    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not GetType(OutlookBarButton).IsAssignableFrom(value.GetType()) Then
            Throw New ArgumentException("value must be of type OutlookBarButton.", "value")
        End If
    End Sub

    ''' <summary>
    ''' Counts buttons that are both Visible and Allowed; And evaluates both sides, which only reads
    ''' two plain getters.
    ''' </summary>
    Public Function CountVisible() As Integer
        Dim visibleButtons As Integer
        For Each button As OutlookBarButton In List
            If button.Visible And button.Allowed Then
                visibleButtons += 1
            End If
        Next
        Return visibleButtons
    End Function

End Class
