''' <summary>
''' Edits a touch-button style object through a spin box, two combo boxes and three property grids,
''' and draws a live preview of the button in a picture box. Assigning SelectedObject copies the
''' style's values into the controls, sets localized captions and shows only the controls that fit
''' the current display mode (Darstellung). Changing the mode rebinds the grids to the sub-objects
''' that mode uses, with the choice also depending on the namespace of the device's type. Choosing a
''' named style loads a .sty file that replaces the edited object, and the save button writes it
''' back to the same path. bFillflag stops the style combo's change handler while ShowProperties
''' refills the controls.
''' </summary>
Public Class ctlTouchbuttonStyleEdit


    ''' <summary>
    ''' The style being edited. LoadDesignerstyle swaps in a different instance, so callers must
    ''' read SelectedObject again rather than keep their own reference.
    ''' </summary>
    Private myselectedObject As clsDALRETROBaseTouchbuttonStyle
    ''' <summary>
    ''' True while ShowProperties fills the controls, so cboButtonStyle_SelectedIndexChanged ignores
    ''' the changes it causes. It starts True, so the handler does nothing until the first
    ''' ShowProperties has run.
    ''' </summary>
    Private bFillflag As Boolean = True
#Region "selected Object"
    Public Property SelectedObject() As clsDALRETROBaseTouchbuttonStyle
        Get
            ' Copies the spin box value back first, so the returned object carries the border
            ' width currently shown.
            ReadProperties()
            Return myselectedObject
        End Get
        Set(ByVal Value As clsDALRETROBaseTouchbuttonStyle)
            ' Nothing is ignored and the previous object stays in place. The order matters:
            ' captions, then values, then visibility for the object's display mode.
            If Value IsNot Nothing Then
                myselectedObject = Value
                SetLocalBeschriftung()
                ShowProperties()
                EnableButtondarstellungControls()
            End If
        End Set
    End Property

#End Region

#Region "Eigenschaften zuordnen"
    Public Sub ReadProperties()

        Try
            ' CInt rounds the spin box's value to a whole border width. Any exception is
            ' swallowed, including the one raised when no object has been assigned yet.
            myselectedObject.Rahmen = CInt(ctlRahmen.Value)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub ShowProperties()


        ' Raised for the whole refill, so setting the style combo's DataSource and Text below does
        ' not load a style file.
        bFillflag = True
        ctlRahmen.Value = myselectedObject.Rahmen

        ' The border width can be set up to 5.
        ctlRahmen.Maximum = 5


        ' Fills the mode combo from the enum type of the current value, then selects that value.
        cboButtondarstellung.Fill(myselectedObject.Darstellung)
        cboButtondarstellung.EnumValue = myselectedObject.Darstellung

        cboButtonStyle.DataSource = myselectedObject.ButtonStyles
        cboButtonStyle.Text = myselectedObject.ButtonStyle
        bFillflag = False

    End Sub
#End Region
#Region "Labeltexte"
    Public Sub SetLocalBeschriftung()
        Dim bec As New clsTC_Custom

        ' Gets the style's property descriptors through clsTC_Custom. Their DisplayName, looked up
        ' by property name, gives the localized caption text.
        Dim localizedProperties As System.ComponentModel.PropertyDescriptorCollection = bec.GetProperties(Nothing, myselectedObject, Nothing)

        lblRahmen.Text = localizedProperties("Rahmen").DisplayName
        lblButtondarstellung.Text = localizedProperties("Darstellung").DisplayName
        ' Only user levels above eUserLevel.user see the save button.
        If aktUserlevel > eUserLevel.user Then
            cmdSaveButtonStyle.Visible = True
        Else
            cmdSaveButtonStyle.Visible = False
        End If

        SetLocalBeschriftungContextdepending()

    End Sub
    ''' <summary>
    ''' je nach Buttondarstellung eine andere Labelausgabe
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetLocalBeschriftungContextdepending()
        Dim bec As New clsTC_Custom
        ' Tab captions use the display names of the properties that
        ' cboButtondarstellung_SelectedEnumChanged binds for the same namespace and mode. Captions
        ' stay unchanged for devices in any other namespace.
        Dim localizedProperties As System.ComponentModel.PropertyDescriptorCollection = bec.GetProperties(Nothing, myselectedObject, Nothing)

        With Me.ctlRegisterDarstellungeinfach

            Select Case myselectedObject.Geraet.GetType.Namespace
                Case "TE_QUAREZO"
                    Select Case myselectedObject.Darstellung
                        ' Both raster modes on this device type edit TextFormatRaster and
                        ' ButtonFarbeSimple, so their captions are taken from those properties.
                        Case GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster, GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini
                            .TabPages(0).Text = localizedProperties("TextFormatRaster").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbeSimple").DisplayName
                            .TabPages(2).Text = "unused"

                        Case GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
                            .TabPages(0).Text = localizedProperties("TextFormatRaster").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbe").DisplayName
                            .TabPages(2).Text = "unused"

                        Case GlobalKonstsVars.eTouchButtonDarstellung.grafiktasten
                            .TabPages(0).Text = localizedProperties("TextFormat").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbe").DisplayName
                            .TabPages(2).Text = localizedProperties("ButtonFarbePressed").DisplayName
                            ' The style combo's label is only re-captioned in the mode where that
                            ' combo is shown.
                            lblButtonStyle.Text = localizedProperties("ButtonStyle").DisplayName
                        Case Else
                            ' A mode that no case covers shows a message box and leaves the
                            ' captions as they are.
                            MsgBox("undefined Buttondarstellung in SetLocalBeschriftungContextdepending")

                    End Select
                Case "TE_DALRETRO_CE"
                    Select Case myselectedObject.Darstellung
                        Case GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster, GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini
                            .TabPages(0).Text = localizedProperties("TextFormat").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbe").DisplayName
                            .TabPages(2).Text = localizedProperties("ButtonFarbePressed").DisplayName

                        Case GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
                            .TabPages(0).Text = localizedProperties("TextFormat").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbe").DisplayName
                            .TabPages(2).Text = localizedProperties("ButtonFarbePressed").DisplayName

                        Case GlobalKonstsVars.eTouchButtonDarstellung.grafiktasten
                            .TabPages(0).Text = localizedProperties("TextFormat").DisplayName
                            .TabPages(1).Text = localizedProperties("ButtonFarbe").DisplayName
                            .TabPages(2).Text = localizedProperties("ButtonFarbePressed").DisplayName
                            lblButtonStyle.Text = localizedProperties("ButtonStyle").DisplayName
                        Case Else
                            MsgBox("undefined Buttondarstellung in SetLocalBeschriftungContextdepending")

                    End Select

                Case Else

            End Select

        End With
    End Sub
#End Region

#Region "Vorschaumodus"

    Private Sub EnableButtondarstellungControls()

        ' Everything is hidden or disabled first, then each mode reveals only its own controls.
        ' Modes not listed keep all of them hidden.
        lblButtonStyle.Visible = False
        cboButtonStyle.Visible = False
        lblRahmen.Visible = False
        ctlRahmen.Visible = False


        ctlRegisterDarstellungeinfach.Visible = False
        cmdRestoreButtonStyle.Enabled = False
        cmdSaveButtonStyle.Enabled = False
        ' Visibility depends on user level, but the buttons are only enabled in grafiktasten mode.
        ' For example, a higher user level in einfaches_Bloecke mode sees both buttons, but they
        ' are disabled.
        If aktUserlevel > eUserLevel.user Then
            cmdRestoreButtonStyle.Visible = True
            cmdSaveButtonStyle.Visible = True
        Else
            cmdRestoreButtonStyle.Visible = False
            cmdSaveButtonStyle.Visible = False
        End If

        Select Case myselectedObject.Darstellung
            Case GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
                ctlRegisterDarstellungeinfach.Visible = True
                ' The border spin box is offered only in plain raster mode, not in its mini
                ' variant.
                lblRahmen.Visible = True
                ctlRahmen.Visible = True

            Case GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini

                ctlRegisterDarstellungeinfach.Visible = True

            Case GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke

                ctlRegisterDarstellungeinfach.Visible = True

            Case GlobalKonstsVars.eTouchButtonDarstellung.grafiktasten
                ctlRegisterDarstellungeinfach.Visible = True
                lblButtonStyle.Visible = True
                cboButtonStyle.Visible = True
                cmdRestoreButtonStyle.Enabled = True
                cmdSaveButtonStyle.Enabled = True

            Case Else
        End Select

    End Sub
    Private Sub ctlButtonpreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlButtonpreview.MouseDown

        ' Shows the pressed look while the mouse button is held on the preview, and the normal
        ' look again on release.
        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.pressed)
    End Sub
    Private Sub ctlButtonpreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlButtonpreview.MouseUp

        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.normal)
    End Sub
    Private Sub UpdateButtonPreview(ByVal State As clsDALRETROBaseTouchbutton.eButtonState)
        Dim caktSize As New Size(ctlButtonpreview.Width, ctlButtonpreview.Height)
        ' Pulls in the spin box value first, so the preview reflects an unsaved border change.
        ReadProperties()
        With myselectedObject
            Dim oldImage As System.Drawing.Image = ctlButtonpreview.Image
            ' The preview is rendered at the picture box's current size with the caption
            ' "Vorschau". The old image is disposed only after the new one is in place, so the box
            ' never refers to a disposed image.
            ctlButtonpreview.Image = CType(.Preview(caktSize, "Vorschau", State, .Darstellung), System.Drawing.Image)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ctlButtonpreview.SizeMode = PictureBoxSizeMode.CenterImage
        End With
    End Sub
    Private Sub ctlFarbenormal_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlFarbenormal.PropertyValueChanged
        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.normal)
    End Sub
    Private Sub ctlFarbepressed_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlFarbepressed.PropertyValueChanged
        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.pressed)
    End Sub
    Private Sub ctlTextformat_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlTextformat.PropertyValueChanged
        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.normal)
    End Sub

#Region "Combos"

    Private Sub cboButtondarstellung_SelectedEnumChanged(ByVal newvalue As System.Enum) Handles cboButtondarstellung.SelectedEnumChanged
        ' Order: store the mode, update visibility and captions, rebind the grids, then redraw the
        ' preview.
        myselectedObject.Darstellung = newvalue
        EnableButtondarstellungControls()


        SetLocalBeschriftungContextdepending()
        ' On TE_QUAREZO devices the simple modes edit TextFormatRaster and leave the
        ' pressed-colour grid empty. Grafiktasten and every mode on other devices use TextFormat,
        ' ButtonFarbe and ButtonFarbePressed.
        If myselectedObject.Geraet.GetType.Namespace = "TE_QUAREZO" Then

            Select Case myselectedObject.Darstellung
                Case GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
                    ctlTextformat.SelectedObject = myselectedObject.TextFormatRaster
                    ctlTextformat.ExpandAllGridItems()


                    ctlFarbenormal.SelectedObject = myselectedObject.ButtonFarbeSimple
                    ' The simple GALDEVIK modes have no pressed colours, which matches the unused
                    ' third tab.
                    ctlFarbepressed.SelectedObject = Nothing

                Case GlobalKonstsVars.eTouchButtonDarstellung.einfachesRaster_mini

                    ctlTextformat.SelectedObject = myselectedObject.TextFormatRaster
                    ctlTextformat.ExpandAllGridItems()

                    ctlFarbenormal.SelectedObject = myselectedObject.ButtonFarbeSimple

                    ctlFarbepressed.SelectedObject = Nothing
                Case GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
                    ctlTextformat.SelectedObject = myselectedObject.TextFormatRaster
                    ctlTextformat.ExpandAllGridItems()

                    ctlFarbenormal.SelectedObject = myselectedObject.ButtonFarbe

                    ctlFarbepressed.SelectedObject = Nothing


                Case Else
                    ctlTextformat.SelectedObject = myselectedObject.TextFormat
                    ctlTextformat.ExpandAllGridItems()

                    ctlFarbenormal.SelectedObject = myselectedObject.ButtonFarbe

                    ctlFarbepressed.SelectedObject = myselectedObject.ButtonFarbePressed

            End Select
        Else

            ctlTextformat.SelectedObject = myselectedObject.TextFormat
            ctlTextformat.ExpandAllGridItems()

            ctlFarbenormal.SelectedObject = myselectedObject.ButtonFarbe

            ctlFarbepressed.SelectedObject = myselectedObject.ButtonFarbePressed


        End If


        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.normal)

    End Sub

    Private Sub cboButtonStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboButtonStyle.SelectedIndexChanged
        ' Skips changes made by ShowProperties, including the one LoadDesignerstyle triggers from
        ' inside this handler.
        If bFillflag Then Exit Sub
        ' Loading replaces myselectedObject, so the chosen style name is written to the new object
        ' afterwards. Assigning it before the load would leave the new object with the name stored
        ' in the file.
        LoadDesignerstyle(cboButtonStyle.Text)
        myselectedObject.ButtonStyle = cboButtonStyle.Text
        UpdateButtonPreview(clsDALRETROBaseTouchbutton.eButtonState.normal)
    End Sub
    Private Sub cmdSaveButtonStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveButtonStyle.Click
        Dim gg As clsGeraet
        Dim Stildatei As String

        ' The file path is built from the style name and the top-level device's Objekttyp. For
        ' example, style "Rund" and Objekttyp "T1" give DatenBasisPfad\Styles\Rund\T1.sty, the
        ' same path LoadDesignerstyle reads.
        gg = CType(myselectedObject.GetToplevelParent(""), clsGeraet)
        Stildatei = System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, "Styles")
        Stildatei = System.IO.Path.Combine(Stildatei, myselectedObject.ButtonStyle)
        Stildatei = System.IO.Path.Combine(Stildatei, gg.Objekttyp) & ".sty"
        SaveObjecttoFile(myselectedObject, Stildatei, "Projekt", ".xml", "")

    End Sub
    Private Sub cmdRestoreButtonStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreButtonStyle.Click
        ' Reloads the saved file for the style shown in the combo, which discards unsaved edits.
        LoadDesignerstyle(cboButtonStyle.Text)

    End Sub

    Private Sub LoadDesignerstyle(ByVal aktButtonstyle As String)

        ' The device is looked up from the current object, so the file used matches the device
        ' that owns the style being replaced.
        Dim gg As clsGeraet = CType(myselectedObject.GetToplevelParent(""), clsGeraet)
        Dim Stildatei As String

        Dim myNeueDefaults As clsDALRETROBaseTouchbuttonStyle

        Stildatei = System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, "Styles")
        Stildatei = System.IO.Path.Combine(Stildatei, aktButtonstyle)
        Stildatei = System.IO.Path.Combine(Stildatei, gg.Objekttyp) & ".sty"
        ' The file is loaded using the current object's namespace. If nothing comes back, the
        ' current object and the controls stay untouched.
        myNeueDefaults = CType(LoadObjectfromFile(Stildatei, myselectedObject.GetType.Namespace), clsDALRETROBaseTouchbuttonStyle)
        If myNeueDefaults IsNot Nothing Then
            ' The loaded object takes over the replaced object's Parent, so it keeps the same
            ' owner.
            Dim myparentptr As Object = myselectedObject.Parent

            myselectedObject = myNeueDefaults

            myselectedObject.Parent = myparentptr



            ' Refreshes the spin box and combos from the loaded values while bFillflag suppresses
            ' the style combo's handler. The grids and the preview are not refreshed here.
            ShowProperties()
        End If

    End Sub


#End Region


#End Region
End Class
