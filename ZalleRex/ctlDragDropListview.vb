' Shows one large-icon preview per page file held in a shared ArrayList, inside an internal list
' view that supports reordering and dropping. Assigning Seitenliste replaces that list and
' rebuilds every item. Each file is loaded through aktGeraet, its preview goes into the image list
' and its Bezeichnung becomes the item text. When the inner view reports a change, the ArrayList
' is rebuilt from the item texts and ListChanged is raised. aktGeraet must be set before
' Seitenliste, or the view stays empty.
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms


Public Class ctlDragDropListview
    Inherits UserControl

    Public Event ListChanged()
    Public Event SelectedIndexChanged(ByVal newItemText As String)

    Private WithEvents mySeitenliste As ArrayList
    Public aktGeraet As clsDALRETROGeraet

    Public Property Seitenliste() As ArrayList
        Get
            Return mySeitenliste
        End Get
        Set(ByVal value As ArrayList)
            mySeitenliste = value
            ' Rebuilding happens on every assignment, so assigning the same list again reloads all
            ' previews.
            FillListview()
        End Set
    End Property
    Public Property Imagelist() As ImageList
        Get
            Return Me.ctlImageList
        End Get
        Set(ByVal value As ImageList)
            ctlImageList = value
            ' The inner view resolves item image indexes against this list, so both must point at
            ' the same ImageList.
            ctlInternalListview.LargeImageList = value
        End Set
    End Property
    Public Property MinElementCount() As Integer
        Get
            Return ctlInternalListview.MinElementCount
        End Get
        Set(ByVal value As Integer)
            ctlInternalListview.MinElementCount = value
        End Set
    End Property
    Public Property Items() As ListView.ListViewItemCollection
        Get
            Return ctlInternalListview.Items
        End Get
        Set(ByVal value As ListView.ListViewItemCollection)

        End Set
    End Property
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        With Me.ctlInternalListview
            .Allowreorder = True
            .View = View.LargeIcon
            .AllowDrop = True
        End With
        With Me.ctlImageList
            ' Every preview is scaled to 128 by 64 pixels.
            .ImageSize = New System.Drawing.Size(128, 64)
        End With
    End Sub

    Private Sub FillListview()
        ' Without a device nothing can be loaded, so the current items are left untouched.
        If Not Me.aktGeraet Is Nothing Then
            Me.ctlInternalListview.Items.Clear()
            Me.ctlImageList.Images.Clear()
            ' Every file here is already in the list, so the Contains check in AddSeite keeps this
            ' loop from changing the collection it walks.
            For Each Seitendatei As String In Me.mySeitenliste
                AddSeite(Seitendatei)
            Next
        End If
    End Sub
    Public Sub AddSeite(ByVal Seitendatei As String)
        ' Lets the UI repaint between the possibly slow page loads.
        Application.DoEvents()
        ' Any failure, such as an unreadable file or a missing device, is swallowed, and that file
        ' gets no item.
        Try
            Dim aktSeite As clsDALRETROBaseSeite = DirectCast(aktGeraet.LoadSeitefromFile(Seitendatei, New WELRONEX.MetaDraw.MetaDraw), clsDALRETROBaseSeite)
            Dim key As Integer
            aktSeite.Parent = aktGeraet
            ' Add returns the new image's position, so the third preview added gets key 2 and its
            ' item shows that image.
            key = Me.ctlImageList.Images.Add(aktSeite.Preview, Color.Transparent)
            Me.ctlInternalListview.Items.Add(aktSeite.Bezeichnung, key)
            Me.ctlInternalListview.SetControlsize()

            ' Files that come in by a drop are appended here, while files that are already listed
            ' are not added twice.
            If Not mySeitenliste.Contains(Seitendatei) Then Me.mySeitenliste.Add(Seitendatei)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ctlInternalListview_ElementAdded(ByVal newElementname As String) Handles ctlInternalListview.ElementAdded
        AddSeite(newElementname)
    End Sub

    Private Sub ctlInternalListview_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles ctlInternalListview.GotFocus
        MyBase.OnGotFocus(e)
    End Sub

    ''' <summary>
    ''' Rebuilds the list in the view's current order, so it then holds the displayed item texts
    ''' rather than the file names.
    ''' </summary>
    Private Sub ctlInternalListview_ListChanged() Handles ctlInternalListview.ListChanged
        Me.mySeitenliste.Clear()
        For Each listeneintrag As ListViewItem In Me.ctlInternalListview.Items
            Me.mySeitenliste.Add(listeneintrag.Text)
        Next

        RaiseEvent ListChanged()
    End Sub

    Private Sub ctlInternalListview_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctlInternalListview.SelectedIndexChanged
        If ctlInternalListview.SelectedItems.Count > 0 Then
            ' Only the first selected item is reported, and clearing the selection raises nothing.
            RaiseEvent SelectedIndexChanged(ctlInternalListview.SelectedItems(0).Text)
        End If
    End Sub

    Private Sub ctlInternalListview_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ctlInternalListview.SizeChanged
        ' Keeps the inner view at least as wide as the control's minimum, and AutoScrollMinSize
        ' then allows horizontal scrolling when it is wider.
        If ctlInternalListview.Width < Me.MinimumSize.Width Then ctlInternalListview.Width = Me.MinimumSize.Width
        Me.AutoScrollMinSize = New System.Drawing.Size(ctlInternalListview.Width, 0)
    End Sub
End Class
