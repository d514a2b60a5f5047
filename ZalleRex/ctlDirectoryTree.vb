' Shows the subfolders of a base path in a TreeView and loads them on demand: each folder node
' gets an empty placeholder child, and BeforeExpand swaps that placeholder for the real subfolders
' through EnumerateChildren. Setting Basispfad calls Fill, which rebuilds the single root node and
' then expands the whole tree or the remembered top-level node, depending on ExpandMode. The mouse
' handlers share aktNode: MouseDown records the node under the cursor and MouseUp raises
' NodeClicked for it, while keyboard selection raises NodeClicked from AfterSelect. Node
' ImageIndex doubles as state: 0 is collapsed, 1 is expanded with children, and an index of 2 or
' more stops expansion and reports the node as not a directory entry.
Option Strict Off
Option Explicit On 

Imports System.Drawing
Imports System.IO


<System.ComponentModel.DefaultEvent("NodeClicked")> _
Partial Public Class ctlDirectoryTree

    ''' <summary>
    ''' all expands the whole tree after Fill, and one collapses the other top-level nodes when a
    ''' top-level node is expanded; multiple does neither and only restores the last node.
    ''' </summary>
    Public Enum eExpandmode
        multiple = 0
        one = 1
        all = 2
    End Enum
    ''' <summary>
    ''' Carries the node's path, taken from its Tag, and its name, taken from its Text, to the
    ''' NodeClicked and DoubleClick handlers.
    ''' </summary>
    Public Class eObjektTreeEventArgs
        Inherits EventArgs

        Public isDirectoryEntry As Boolean = False
        Public SelectedObjectPath As String = ""
        Public SelectedObject As String = ""
        Public Sub New(ByVal isDirEntry As Boolean, ByVal Objectpath As String, ByVal Objectname As String)
            isDirectoryEntry = isDirEntry
            SelectedObjectPath = Objectpath
            SelectedObject = Objectname
        End Sub
    End Class

    Private myBasisPfad As String
    Private myExpandmode As eExpandmode = eExpandmode.one
    ''' <summary>
    ''' Holds the index among top-level nodes of the last expanded root node. -1 means none has been
    ''' recorded, and Fill then falls back to matching mylastnode by text.
    ''' </summary>
    Private lastnodeIndex As Integer = -1 'next node to expand
    Private mylastnode As String = "" 'next node to expand
    ''' <summary>
    ''' When False, EnumerateChildren leaves out folders that contain no files directly. It is read
    ''' only while enumerating, so existing nodes change only after Fill or a new expansion.
    ''' </summary>
    Private myShowEmptyDir As Boolean = True

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Init runs after InitializeComponent because it receives this control, whose child
        ' controls must already exist.
        Init()
    End Sub


    Public Property Basispfad() As String
        Get
            Basispfad = myBasisPfad
        End Get
        Set(ByVal Value As String)
            ' A non-Nothing value rebuilds the tree at once, and Nothing is stored without a
            ' refresh. An empty string reaches Fill, which returns early and leaves the old nodes
            ' in place.
            myBasisPfad = Value

            If myBasisPfad Is Nothing Then
            Else
                Fill()
            End If


        End Set
    End Property

    Property ShowEmptyDir() As Boolean
        Get
            ShowEmptyDir = myShowEmptyDir
        End Get
        Set(ByVal Value As Boolean)
            myShowEmptyDir = Value
        End Set
    End Property

    Public ReadOnly Property SelectedNode() As TreeNode
        Get
            Return Me.ctlListeObjekte.SelectedNode
        End Get
    End Property

    Property ExpandMode() As eExpandmode
        Get
            ExpandMode = myExpandmode
        End Get
        Set(ByVal Value As eExpandmode)
            myExpandmode = Value
        End Set
    End Property
    Property Lastnode() As String
        Get
            ' The getter prefers the text of the node at lastnodeIndex, while the setter writes
            ' only mylastnode, so once an index is recorded a value that is set is not what the
            ' getter returns.
            If lastnodeIndex >= 0 Then
                Return ctlListeObjekte.Nodes(lastnodeIndex).Text
            Else
                Return mylastnode
            End If
        End Get
        Set(ByVal Value As String)
            mylastnode = Value
        End Set
    End Property


    Private Delegate Sub _Fill()  'declaration of delegate

    Public Event ListeFilled()
    Public Sub Fill()
        Dim n As TreeNode
        If myBasisPfad = "" Then Exit Sub

        'Descendants = Items entfernen
        Try
            ' Any exception from clearing is swallowed, so the rebuild carries on.
            ctlListeObjekte.Nodes.Clear()
        Catch ex As Exception
        End Try

        ' Create a node for the basis path.
        n = New TreeNode
        ' The root shows only the last path segment. For example, "C:\Data\Projekte" gives
        ' "Projekte", and EnumerateChildren relies on this text to rebuild full paths.
        n.Text = System.IO.Path.GetFileName(myBasisPfad)
        n.ImageIndex = 0
        n.SelectedImageIndex = 0
        n.Tag = myBasisPfad

        ctlListeObjekte.Nodes.Add(n)
        ' The root's children are listed at once instead of through a placeholder, so the first
        ' level is visible without expanding.
        EnumerateChildren(n)

        Select Case myExpandmode
            Case eExpandmode.all
                ctlListeObjekte.ExpandAll()
            Case Else
                ' Fill has just left exactly one top-level node, so only an index of 0 passes this
                ' check.
                If lastnodeIndex >= 0 And lastnodeIndex < ctlListeObjekte.Nodes.Count Then
                    ctlListeObjekte.Nodes(lastnodeIndex).ExpandAll()
                Else
                    Dim n2 As TreeNode
                    ' This is the fallback when no index is stored. A match is expanded and its
                    ' index is remembered, so later refills take the branch above.
                    For Each n2 In ctlListeObjekte.Nodes

                        If n2.Text = mylastnode Then
                            n2.ExpandAll()
                            lastnodeIndex = n2.Index

                        End If
                    Next
                End If
        End Select

    End Sub

    Private Sub Init()
        Try
            Divers.SetControlsBeschriftung(Me, Nothing, "")
        Catch ex As Exception
        End Try
    End Sub

    ' Enumerate folders under oParent.
    Private Sub EnumerateChildren(ByVal oParent As Object)
        Dim dir As System.IO.DirectoryInfo
        Dim subDir As System.IO.DirectoryInfo
        Dim n As TreeNode
        Dim parentpath As String = System.IO.Path.GetDirectoryName(myBasisPfad)
        Dim bFileindir As Boolean

        If TypeOf oParent Is TreeNode Then
            ' Rebuilds the disk path from the parent of the base path and the node's FullPath.
            ' Example: base "C:\Data\Projekte" and node "A" give FullPath "Projekte\A", which
            ' resolves to "C:\Data\Projekte\A".
            parentpath = System.IO.Path.Combine(parentpath, oParent.FullPath)
        End If

        dir = New System.IO.DirectoryInfo(parentpath & "\")

        ' Starts True, so every folder is added when ShowEmptyDir is True.
        bFileindir = True

        Try
            For Each subDir In dir.GetDirectories
                ' A folder named autobackup is skipped in any letter case.
                If subDir.Name.ToLower <> "autobackup" Then


                    If ShowEmptyDir = False Then
                        bFileindir = False
                        ' Only files directly inside count, so a folder that holds only subfolders
                        ' is hidden.
                        If subDir.GetFiles("*.*").Length > 0 Then bFileindir = True
                    End If

                    If bFileindir = True Then
                        n = New TreeNode
                        n.Text = subDir.Name
                        n.ImageIndex = 0
                        n.SelectedImageIndex = 0
                        n.Tag = subDir.FullName
                        ' oParent is declared as Object, so this Nodes call is late-bound and
                        ' depends on Option Strict Off.
                        oParent.Nodes.Add(n)

                        ' Add a dummy node to this one.
                        n.Nodes.Add("")
                    End If 'bFileInDir()

                End If
            Next
        Catch ex As DirectoryNotFoundException
            ' Only DirectoryNotFoundException is handled here. Any other exception goes to the
            ' caller, and BeforeExpand's Try reports it.
            MsgBox("Cannot list folders of " & parentpath & ": " & ex.ToString)

        End Try
    End Sub
    Public aktNode As TreeNode
    Private Sub ctlListeObjekte_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ctlListeObjekte.BeforeExpand

        ' If this node has already been expanded, stop.
        If e.Node.ImageIndex = 2 Then Exit Sub

        Try
            ' If only one node, with text = "", then remove items
            If e.Node.GetNodeCount(False) = 1 And e.Node.Nodes(0).Text = "" Then
                e.Node.Nodes(0).Remove()

                ' Enumerate the child's subdirectories.
                EnumerateChildren(e.Node)
            End If

        Catch ex As Exception
            MsgBox("Unable to expand " & e.Node.FullPath & ": " & ex.ToString)
        End Try

        ' If the node has children, change its image.
        If e.Node.GetNodeCount(False) > 0 Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If

        ' Only a top-level node records lastnodeIndex. In mode one, every other top-level node is
        ' then collapsed.
        If e.Action = TreeViewAction.Expand Then
            If e.Node.Parent Is Nothing Then
                lastnodeIndex = e.Node.Index


                Select Case myExpandmode
                    Case eExpandmode.one
                        Dim tmpnode As TreeNode
                        For Each tmpnode In ctlListeObjekte.Nodes
                            If tmpnode.FullPath <> e.Node.FullPath Then
                                tmpnode.Collapse()
                            End If
                        Next
                End Select
            End If
        End If
    End Sub

    Private Sub ctlListeObjekte_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ctlListeObjekte.BeforeCollapse
        ' After the reset, a later expansion finds no placeholder and does not enumerate again; it
        ' only sets image 1 once more.
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub

    Public Event DoubleClick(ByVal sender As Object, ByVal e As eObjektTreeEventArgs)
    Private Sub ctlListeObjekte_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlListeObjekte.DoubleClick
        Dim evargs As eObjektTreeEventArgs

        If ctlListeObjekte.SelectedNode Is Nothing Then Exit Sub
        ' Double-clicking always reports a directory entry, whatever the node's image index.
        evargs = New eObjektTreeEventArgs(True, ctlListeObjekte.SelectedNode.Tag, ctlListeObjekte.SelectedNode.Text)
        RaiseEvent DoubleClick(Me, evargs)
    End Sub

    Public Event NodeClicked(ByVal sender As Object, ByVal e As eObjektTreeEventArgs)
    Private Sub ctlListeObjekte_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ctlListeObjekte.AfterSelect
        ' NodeClicked() ausgelößt in ctlListeObjekte_MouseUp

        Dim evargs As eObjektTreeEventArgs

        Debug.WriteLine("ObjectTree.Afterselect")

        ' Only keyboard selection raises NodeClicked here. Mouse selection is reported from
        ' MouseUp, so a click does not raise the event twice.
        Select Case e.Action
            Case TreeViewAction.ByKeyboard
                aktNode = e.Node

                If aktNode.ImageIndex < 2 Then
                    evargs = New eObjektTreeEventArgs(True, aktNode.Tag, aktNode.Text)
                Else
                    evargs = New eObjektTreeEventArgs(False, aktNode.Tag, aktNode.Text)
                End If

                Debug.WriteLine("before nodeclicked in Afterselect")

                RaiseEvent NodeClicked(Me, evargs)
            Case Else

        End Select

    End Sub

    Private Sub ctlListeObjekte_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlListeObjekte.MouseUp
        Dim evargs As eObjektTreeEventArgs
        ' aktNode comes from MouseDown. A click on empty space leaves it as Nothing, so no event
        ' is raised. A click on the expand glyph still raises NodeClicked for that node.
        If Not aktNode Is Nothing Then
            If aktNode.ImageIndex < 2 Then
                evargs = New eObjektTreeEventArgs(True, aktNode.Tag, aktNode.Text)
            Else
                evargs = New eObjektTreeEventArgs(False, aktNode.Tag, aktNode.Text)
            End If

            RaiseEvent NodeClicked(Me, evargs)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ctlListeObjekte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlListeObjekte.MouseDown
        aktNode = ctlListeObjekte.GetNodeAt(e.X, e.Y)
    End Sub

End Class
