' Shows the objects selected into a property grid, lets the user edit them and saves them through
' late-bound calls on each object. The selection drives a caption label, each edit marks every
' selected object as changed and enables saving, and saving calls each object's save routine. An
' object that lacks the expected members is skipped without stopping the loop.
Option Explicit On 

Imports WeifenLuo.WinFormsUI.Docking

Public Class clsfrmEigenschaften

    Inherits DockContent

    Private Sub clsfrmEigenschaften_Load(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles MyBase.Load
        SetControlsBeschriftung(Me, Nothing, "")
        With Me.ctlEigenschaften
            .CommandsVisibleIfAvailable = True
            ' The grid toolbar appears only for user levels ordered above admin in the
            ' enumeration, so admin and lower levels see the grid without it.
            If aktUserlevel > eUserLevel.admin Then
                .ToolbarVisible = True
            Else
                .ToolbarVisible = False
            End If
        End With

    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles cmdSpeichern.Click
        Dim tmp As Object
        Dim TEObj As New Object
        Try
            ' Each object is flagged changed just before save is called, and a failing object is
            ' skipped while the remaining ones are still saved.
            For Each tmp In frmEigenschaften.ctlEigenschaften.SelectedObjects
                Try
                    tmp.status = eStatus.ischanged
                    tmp.save()
                Catch ex As System.MissingMemberException
                Catch ex2 As System.NullReferenceException
                End Try
            Next
        Catch ex As System.MissingMemberException
        End Try
    End Sub

    Private Sub ctlEigenschaften_SelectedObjectsChanged( _
                        ByVal sender As Object, _
                        ByVal e As System.EventArgs) _
                        Handles ctlEigenschaften.SelectedObjectsChanged

        Try
            ' For example, one object with Bezeichnung "Pumpe" and Objektvariante "B" gives "Pumpe
            ' (B)", and three selected objects give "(Mehrfachauswahl, 3 Objekte)".
            Select Case ctlEigenschaften.SelectedObjects.Length
                Case 0
                    ' An empty selection is replaced by a placeholder info object instead of
                    ' leaving the grid empty.
                    ctlEigenschaften.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
                Case 1
                    ' A single selected object that is not a clsTEObjekt fails this cast, and the
                    ' catch sets the label to "(-)".
                    Dim myObjekt As clsTEObjekt = CType(Me.ctlEigenschaften.SelectedObject, clsTEObjekt)
                    lblObjekt.Text = myObjekt.Bezeichnung & " (" & myObjekt.Objektvariante & ")"
                Case Else
                    lblObjekt.Text = "(Mehrfachauswahl, " & ctlEigenschaften.SelectedObjects.Length & " Objekte)"
            End Select
        Catch ex As InvalidCastException
            lblObjekt.Text = "(-)"
        End Try

    End Sub

    Private Sub ctlEigenschaften_PropertyValueChanged( _
                            ByVal s As Object, _
                            ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) _
                            Handles ctlEigenschaften.PropertyValueChanged

        Dim tmp As Object
        Try
            ' Status der Objekte nachziehen:
            For Each tmp In ctlEigenschaften.SelectedObjects
                ' Each object is handled on its own, so one object without status or updatelook
                ' does not stop the others from being marked.
                Try
                    tmp.status = eStatus.ischanged
                    tmp.updatelook()
                Catch exObj As System.MissingMemberException
                End Try
            Next

            ' Redraws the grid after the loop so that its values reflect what these calls changed.
            Me.ctlEigenschaften.Refresh()

        Catch ex As System.MissingMemberException
        End Try
        ' Saving is enabled even when some objects lack these members.
        cmdSpeichern.Enabled = True

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.ctlEigenschaften.ExpandAllGridItems()
    End Sub

End Class
