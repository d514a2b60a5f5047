' Editor form for a clsLCNMini value. ShowProperties first makes visible only the caption and
' input pairs that match the value's described properties, then fills the inputs from the object.
' ReadProperties writes the caption, segment and module back. Controls pair with properties by
' name: "lbl" or "ctl" followed by the property name.
Imports ZalleRex.Element

Public Class clsfrmLCNMiniEditor
    Inherits ZalleRex.clsfrmBaseEditor


    Public Overrides Sub ShowProperties()
        Me.SetPropertiesbeschriftung()
        ' If Editvalue is not a clsLCNMini, the cast throws.
        With CType(Me.Editvalue, clsLCNMini)
            ' Show form
            Me.ctlBeschriftung.Text = .Beschriftung
            Me.ctlSegment.Value = .Segment
            Me.ctlModul.Value = .Modul
        End With
        'hide useless controls. 
        ctlTableLayout.RowStyles.Item(0).Height = 0

    End Sub

    Public Overrides Sub ReadProperties()

        Dim LCNMini As clsLCNMini

        LCNMini = CType(Me.Editvalue, clsLCNMini)

        With LCNMini
            .Beschriftung = Me.ctlBeschriftung.Text
            .Segment = CType(Me.ctlSegment.Value, Int32)
            .Modul = CType(Me.ctlModul.Value, Int32)
        End With
    End Sub

    Private Sub SetPropertiesbeschriftung()
        Dim Eigenschaft As ComponentModel.PropertyDescriptor
        Dim Eigenschaften As System.ComponentModel.PropertyDescriptorCollection
        Dim myPropertyHelper As New ZalleRex.clsTC_Custom()


        'hide all captions and boxes
        For Each mycontrol As Control In ctlTableLayout.Controls

            ' Only controls with these name prefixes are hidden, so any other control in the
            ' layout keeps its visibility.
            If mycontrol.Name.StartsWith("lbl") Then
                mycontrol.Visible = False
            End If

            If mycontrol.Name.StartsWith("ctl") Then
                mycontrol.Visible = False
            End If

        Next

        ' clsTC_Custom supplies the property list, so only the properties it returns become
        ' visible again.
        Eigenschaften = myPropertyHelper.GetProperties(Nothing, Me.Editvalue, Nothing)


        For Each Eigenschaft In Eigenschaften
            With Me.ctlTableLayout
                ' A property that has no matching "lbl" control is skipped here.
                If Not .Controls("lbl" & Eigenschaft.Name) Is Nothing Then
                    .Controls("lbl" & Eigenschaft.Name).Visible = True
                    ' The caption shows the descriptor's display name, not the raw property name.
                    .Controls("lbl" & Eigenschaft.Name).Text = Eigenschaft.DisplayName
                End If

                If Not .Controls("ctl" & Eigenschaft.Name) Is Nothing Then
                    .Controls("ctl" & Eigenschaft.Name).Visible = True
                End If

            End With
        Next


    End Sub

End Class
