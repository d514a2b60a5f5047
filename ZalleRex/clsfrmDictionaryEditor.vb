''' <summary>
''' Lets the user edit a copy of a list of terminal elements, each a text with a numeric data value,
''' shown as rows of a list view. SelectEntry clones the caller's list, fills the view, and shows
''' the form modally. When the dialog returns OK it copies the row texts back into the clone and
''' returns it; otherwise it returns the original list. The add and delete buttons change the clone
''' and then refill the view.
''' </summary>
Public Class clsfrmDictionaryEditor
    Inherits System.Windows.Forms.Form

    Private mySelectionlist As Object
    Private mySourceColl As clsTerminalElementList
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' The select-from-list button is shown only when a source collection is passed in.
    ''' </summary>
    Public Sub New(ByVal Sourcecollection As clsTerminalElementList)
        Me.New()
        mySourceColl = Sourcecollection
        If Not mySourceColl Is Nothing Then
            Me.cmdSelectfromList.Visible = True
        Else
            Me.cmdSelectfromList.Visible = False
        End If
    End Sub

    Public Function SelectEntry(ByVal origValue As ArrayList) As ArrayList
        ' ArrayList.Clone is shallow, so the clone shares its element objects with origValue, and
        ' text written back on OK also reaches the caller's elements. The clone is held as Object
        ' so that AllowAddRemove can be looked up late-bound.
        mySelectionlist = origValue.Clone()
        Try
            ' A plain ArrayList has no AllowAddRemove member, so the late-bound lookup throws
            ' MissingMemberException and the editing panel stays visible.
            If CBool(mySelectionlist.AllowAddRemove) = True Then
                Me.ctlPanelEdit.Visible = True
            Else
                Me.ctlPanelEdit.Visible = False
            End If
        Catch ex As MissingMemberException
            Me.ctlPanelEdit.Visible = True
        End Try

        FillAuswahlliste()
        If Me.ShowDialog = DialogResult.OK Then
            Readauswahlliste()
            Return (CType(mySelectionlist, ArrayList))
        Else
            Return (origValue)
        End If
    End Function

#End Region

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub Readauswahlliste()
        For ValIndex As Integer = 0 To CType(mySelectionlist, ArrayList).Count - 1

            ' Rows are matched to elements by index, which holds because FillAuswahlliste adds
            ' rows in list order and every add or delete refills the view.
            mySelectionlist(ValIndex).text = ctlListeEintraege.Items.Item(ValIndex).Text

        Next
    End Sub


    Private Sub FillAuswahlliste()


        With ctlListeEintraege
            .Items.Clear()
            Dim tmpElement As clsTerminalElement
            For Each tmpElement In CType(mySelectionlist, ArrayList)
                Dim tmpitem As New ListViewItem
                tmpitem.Text = tmpElement.Text
                tmpitem.SubItems.Add(tmpElement.Data)
                .Items.Add(tmpitem)
            Next

        End With

    End Sub

    Private Sub cmdAddnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddnew.Click
        For Each Element As clsTerminalElement In CType(mySelectionlist, ArrayList)
            ' Data values must be unique. A duplicate value shows a message and nothing is added.
            If Element.Data = Convert.ToDouble(ctlWerteintrag.Value) Then
                GlobalKonstsVars.Info.ShowInfo(ctlWerteintrag.Value.ToString, "M_1077", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                Exit Sub
            End If
        Next

        Dim NewElement As New clsTerminalElement
        NewElement.Text = Me.txtTexteintrag.Text
        NewElement.Data = ctlWerteintrag.Value
        CType(mySelectionlist, ArrayList).Add(NewElement)
        FillAuswahlliste()
        Me.txtTexteintrag.Text = ""

    End Sub

    Private Sub cmdDeleteEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteEntry.Click
        Dim item As ListViewItem
        For Each item In ctlListeEintraege.SelectedItems
            Dim tmpElement As clsTerminalElement
            For Each tmpElement In CType(mySelectionlist, ArrayList)
                ' Elements are matched by text, and only the first element with that text is
                ' removed. Exit For is needed because removing from an ArrayList while enumerating
                ' it throws InvalidOperationException.
                If tmpElement.Text = item.Text Then
                    mySelectionlist.Remove(tmpElement)
                    Exit For
                End If
            Next
        Next
        FillAuswahlliste()
    End Sub

    Private Sub cmdSelectfromList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectfromList.Click
        Dim frmStringFromList As New clsfrmStringlistEditor(mySourceColl)
        Dim tmpTerminalElement As New clsTerminalElement(txtTexteintrag.Text, ctlWerteintrag.Value.ToString)
        ' Only the text of the chosen element is used, and the value field is left as it was.
        txtTexteintrag.Text = frmStringFromList.SelectString(tmpTerminalElement).Text

    End Sub

    Private Sub clsfrmDictionaryEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Divers.SetControlsBeschriftung(Me, Nothing, "")
    End Sub

    Private Sub mnubearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnubearbeiten.Click
        If Me.ctlListeEintraege.SelectedItems.Count > 0 Then
            ' Label edits made in place are saved into the list only when the dialog ends with OK.
            Me.ctlListeEintraege.SelectedItems(0).BeginEdit()
        End If
    End Sub

End Class
