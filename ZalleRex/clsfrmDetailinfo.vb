''' <summary>
''' A dockable window that stacks progress controls. Each GetProgressinfo call adds one bar below
''' the previous one, indented 10 pixels further, and grows the form to fit. RemoveProgressinfo
''' hides a bar and moves LastProgress back to the bar whose Tag equals the new count. Unless asked
''' to keep the size, it also shrinks the window and closes it when none are left. Canceled comes
''' from the confirmed cancel button and from clsfrmDetailinfo_FormClosing.
''' </summary>
Public Class clsfrmDetailinfo
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Private myLocalizer As clsLocalizer
    Dim FirstProgressTop As Integer
    Dim BaseFormheight As Integer
    Dim AnzahlFortschritt As Integer
    Dim DefaultProgessSize As Size

    Public LastProgress As ctlProgressinfo
    Event Canceled()

    Public Sub New(ByVal Titel As String)
        InitializeComponent()
        myLocalizer = GetLocalizer("Messages")
        Text = Titel
    End Sub

    Public Property AllowCancel() As Boolean
        Get
            Return cmdCancel.Visible
        End Get
        Set(ByVal value As Boolean)
            cmdCancel.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Only texts longer than two characters that start with "M_" are treated as message keys and
    ''' looked up. "M_1080" is looked up, while "M_" alone or plain text comes back unchanged.
    ''' </summary>
    Private Function localize(ByVal text As String) As String
        If Len(text) > 2 Then
            If text.Substring(0, 2) = "M_" Then
                Return myLocalizer.localize(text, "")
            Else
                Return text
            End If
        Else
            Return text
        End If
    End Function

    ''' <summary>
    ''' Image height minus its top is added to both base height and first slot top, so bars added
    ''' afterwards sit below the image.
    ''' </summary>
    Public Sub ShowInfoImage(ByVal imagefile As String)
        ctlImage.SizeMode = PictureBoxSizeMode.AutoSize
        ctlImage.Image = New Bitmap(imagefile)
        BaseFormheight += ctlImage.Height - ctlImage.Top
        FirstProgressTop += ctlImage.Height - ctlImage.Top
    End Sub

    Public Function GetProgressinfo(ByVal Info As String, _
    ByVal max As Integer, Optional ByVal AutoInc As Boolean = False) As ctlProgressinfo

        Dim Progressinfo As New ctlProgressinfo(max + 1, AutoInc)
        With Progressinfo
            .Size = DefaultProgessSize
            ' For the third bar, with two already shown, Left is lblAktion.Left + 20, it is 20
            ' pixels narrower, and Top is FirstProgressTop + 2 * (Height + 5).
            .Left = lblAktion.Left + AnzahlFortschritt * 10
            .Width = .Width - AnzahlFortschritt * 10
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            .Top = FirstProgressTop + AnzahlFortschritt * (.Height + 5)
            AnzahlFortschritt += 1
            Me.Height = BaseFormheight + AnzahlFortschritt * (.Height + 5) + 5
            .Localizer = myLocalizer

            .Inc(Info)
            ' Tag is the bar's 1-based position after the increment; RemoveProgressinfo matches it
            ' against the decremented count.
            .Tag = AnzahlFortschritt

        End With
        Me.Controls.Add(Progressinfo)
        LastProgress = Progressinfo
        Return Progressinfo
    End Function

    Public Sub RemoveProgressinfo(ByVal Progressinfo As ctlProgressinfo, _
    Optional ByVal keepSize As Boolean = False)
        Dim ctl As Control
        Progressinfo.Visible = False
        AnzahlFortschritt -= 1
        LastProgress = Nothing

        For Each ctl In Me.Controls
            If Not (ctl.Tag Is Nothing) Then
                ' After removing the third bar the count is 2, which equals the second bar's Tag,
                ' so that bar becomes LastProgress.
                If ctl.Tag = AnzahlFortschritt Then
                    LastProgress = ctl
                    Exit For
                End If
            End If
        Next
        ' With keepSize the bar stays hidden in Controls, and the form keeps its height and stays
        ' open.
        If Not keepSize Then
            Try
                Me.Controls.Remove(Progressinfo)
                Me.Height = BaseFormheight + AnzahlFortschritt * (Progressinfo.Height + 5)
                If AnzahlFortschritt = 0 Then
                    Me.Close()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The button is disabled first so a second click cannot raise Canceled twice. Answered
        ' No, the run goes on and the button is enabled again.
        cmdCancel.Enabled = False
        If GlobalKonstsVars.Info.ask("", "M_1080", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RaiseEvent Canceled()
        Else
            cmdCancel.Enabled = True
        End If
    End Sub

    Private Sub clsfrmDetailinfo_FormClosing(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.FormClosingEventArgs)
        RaiseEvent Canceled()
        If Not (ctlImage.Image Is Nothing) Then
            ctlImage.Image.Dispose()
        End If
    End Sub

    Private Sub clsfrmDetailinfo_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        cmdCancel.Enabled = True
    End Sub

    Private Sub ctlImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlImage.Click

    End Sub
End Class
