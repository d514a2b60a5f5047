' A modal picker that returns a terminal element for a value. The caller builds it with a
' clsTerminalElementList, and the Load handler fills the combo from that list. SelectString puts
' the original value's text in the text box and shows the dialog. OK takes the combo selection, or
' builds a new element from the typed text when nothing is selected. Add appends the typed text to
' the source list, saves the list and refills the combo.
Option Strict On
Option Explicit On 

Partial Public Class clsfrmStringlistEditor

    ''' <summary>
    ''' Set both by combo selection changes and by OK, but SelectString returns it only when the
    ''' dialog ends with OK.
    ''' </summary>
    Dim myselectedStringelement As clsTerminalElement = Nothing
    Dim mySourceColl As clsTerminalElementList

    Sub New()
        MyBase.New()
        '
        ' Der Aufruf ist für den Windows Form-Designer erforderlich.
        '
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Use this constructor: with the parameterless one mySourceColl stays Nothing, and the For
    ''' Each in FillTextbausteinliste fails on Load.
    ''' </summary>
    Sub New(ByVal Sourcecollection As clsTerminalElementList)
        Me.New()
        mySourceColl = Sourcecollection

    End Sub

    Private Sub clsfrmStringlistEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Divers.SetControlsBeschriftung(Me, Nothing, "")

        FillTextbausteinliste()

    End Sub

    Private Sub FillTextbausteinliste()
        With cboTextliste
            Dim myElement As clsTerminalElement
            .Items.Clear()
            For Each myElement In mySourceColl
                .Items.Add(myElement)
            Next
        End With
    End Sub

    Public Function SelectString(ByVal origValue As Object) As clsTerminalElement
        txtTerminalstring.Text = Convert.ToString(origValue)
        If Me.ShowDialog() = DialogResult.OK Then
            Return myselectedStringelement
        Else
            ' Any non-OK result returns the original only when it already is a clsTerminalElement;
            ' a plain string value yields Nothing.
            Return TryCast(origValue, clsTerminalElement)
        End If
    End Function

    Private Sub cboTextliste_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTextliste.SelectedIndexChanged
        myselectedStringelement = CType(cboTextliste.SelectedItem, clsTerminalElement)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Me.cboTextliste.SelectedIndex < 0 Then 'neues Element
            ' With no combo entry selected, the typed text becomes a fresh element constructed
            ' with 0.
            myselectedStringelement = New clsTerminalElement(0, txtTerminalstring.Text)
        Else
            myselectedStringelement = CType(cboTextliste.SelectedItem, clsTerminalElement)
        End If

    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        mySourceColl.Add(txtTerminalstring.Text)
        mySourceColl.Save()
        ' Refilling clears the combo items, so any earlier selection is dropped and the new entry
        ' appears.
        FillTextbausteinliste()

    End Sub

    Private Sub txtTerminalstring_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTerminalstring.TextChanged
        ' Add is enabled only for non-empty text, so empty strings are never added to the list.
        If Len(txtTerminalstring.Text) > 0 Then
            Me.cmdAdd.Enabled = True
        Else
            Me.cmdAdd.Enabled = False
        End If
    End Sub

End Class
