' Lets the user assign serial devices to COM ports by dragging icons between a column of
' available-device boxes and a column of numbered port boxes, and shows the chosen device in a
' property grid. ShowProperties builds the boxes once, then fills their images from the Editvalue
' device list; both drop branches end by redrawing both columns. Each box's Name starts with
' "Source" or "Dest" to tell the handlers its column, and its Text holds a zero-based index: the
' AvailableDevices position, or the COM port minus one. DragObjekt carries the device from
' Device_Mousemove to Device_DragDrop. Several methods change the list's Filter, so its Count and
' enumeration depend on the filter set last.
Imports System.IO
Public Class clsfrmDevicelistEditor

    ''' <summary>
    ''' Holds the Source boxes in AvailableDevices order, so a position in this list is also the
    ''' device's index there.
    ''' </summary>
    Private AvailableDevicesPix As New ArrayList
    Private AssignedDevicesPix As New ArrayList
    ''' <summary>
    ''' Set when a drag starts in Device_Mousemove and read by Device_DragDrop, which runs on the
    ''' target box while DoDragDrop is still blocking.
    ''' </summary>
    Private DragObjekt As clsDeviceSerial
    Private DragCursorMove As Cursor
    ''' <summary>
    ''' Client coordinates of the last mouse press; Device_Mousemove compares against it to decide
    ''' when a drag begins.
    ''' </summary>
    Private Mousedownposition As Point

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        PropertyGridVerbs.Befehle.Anzeigen(ctlEigenschaften)
    End Sub

    ''' <summary>
    ''' Order matters: the boxes must exist before the two Show methods index AvailableDevicesPix
    ''' and AssignedDevicesPix by position.
    ''' </summary>
    Public Overrides Sub ShowProperties()
        Platzhalterzeichnen()
        ShowAvailableDevices()
        ShowAssignedDevices()
        ShowDeviceProps(Nothing)
    End Sub


#Region "Devices draw"

    Public Sub Platzhalterzeichnen()
        Dim x As Int32 = 25
        Dim y As Int32 = 5
        Dim ygap As Int32 = 2
        Dim i As Int32
        Dim comportlabel As Label
        Dim dynpicbox As New PictureBox()
        Dim dynname As String = ""

        ' Boxes are 64 px tall with a 2 px gap, so box i sits at y = 5 + (i - 1) * 66; the third
        ' is at 137.
        For i = 1 To CType(CType(Editvalue, clsDevicelist).Parent.AvailableDevices.count, Int32)
            dynpicbox = New PictureBox()
            With dynpicbox
                .Name = "Source" & i.ToString
                ' The string minus one is converted back to text, so box "Source1" gets Text "0",
                ' which later code parses as an index.
                .Text = i.ToString - 1
                .Top = y
                .Left = x
                .Width = 64
                .Height = 64
                .BorderStyle = BorderStyle.Fixed3D
                .SizeMode = PictureBoxSizeMode.CenterImage
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                .AllowDrop = True
                AddHandler .MouseDown, AddressOf Device_mousedown
                AddHandler .GiveFeedback, AddressOf Device_GiveFeedback
                AddHandler .DragDrop, AddressOf Device_DragDrop
                AddHandler .DragOver, AddressOf Device_DragOver
                AddHandler .MouseMove, AddressOf Device_Mousemove

            End With
            ctlPanelavailableDevices.Controls.Add(dynpicbox)
            AvailableDevicesPix.Add(dynpicbox)
            y += dynpicbox.Height + ygap
        Next

        ctlPanelavailableDevices.AutoScroll = True

        ' The port labels go 100 px to the left of the Dest column, which starts relative to
        ' lblAssignedDevices.
        x = lblAssignedDevices.Left + 100
        y = lblAssignedDevices.Top + 30
        CType(Editvalue, clsDevicelist).Filter = clsDevicelist.eDevicetype.Serialdevice
        ' One Dest box per MaxSerialDevices; box "Dest i" stands for Com i and has Text i - 1.
        For i = 1 To CType(CType(Editvalue, clsDevicelist).Parent.hardware.MaxSerialDevices, Int32)
            dynpicbox = New PictureBox()
            With dynpicbox
                .Name = "Dest" & i.ToString
                .Text = i.ToString - 1
                .Top = y
                .Left = x
                .Width = 64
                .Height = 64
                .BorderStyle = BorderStyle.Fixed3D
                .SizeMode = PictureBoxSizeMode.CenterImage
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                .AllowDrop = True
                AddHandler .MouseDown, AddressOf Device_mousedown
                AddHandler .GiveFeedback, AddressOf Device_GiveFeedback
                AddHandler .DragDrop, AddressOf Device_DragDrop
                AddHandler .DragOver, AddressOf Device_DragOver
                AddHandler .MouseMove, AddressOf Device_Mousemove
            End With
            comportlabel = New Label()
            With comportlabel
                .AutoSize = True
                .Text = "Com" & i.ToString
                ' Centres the label on its box: (64 - label height) / 2.
                .Top = y + (dynpicbox.Height - .Height) / 2
                .Left = x - 100
            End With
            ctlMainRegister.TabPages(0).Controls.Add(dynpicbox)
            AssignedDevicesPix.Add(dynpicbox)
            ctlMainRegister.TabPages(0).Controls.Add(comportlabel)
            y += dynpicbox.Height + ygap
        Next

    End Sub

    ''' <summary>
    ''' The counter i runs over every device, even when no image is set, so each icon lands in the
    ''' box at that device's index.
    ''' </summary>
    Public Sub ShowAvailableDevices()
        Dim found As Boolean = True
        Dim i As Int32 = 0
        Dim imagefile As String = ""

        For Each tmp As Windows.Forms.PictureBox In AvailableDevicesPix
            tmp.Image = Nothing
        Next
        i = 0
        For Each dev As clsDevice In CType(Editvalue, clsDevicelist).Parent.AvailableDevices
            found = True
            ' A single-instance device shows no icon while the list already holds one of its type;
            ' with no icon its box cannot start a drag.
            If dev.AllowMultiple = False Then
                ' The list is left filtered to the last type checked here.
                CType(Editvalue, clsDevicelist).Filter = dev.Devicetyp
                If CType(Editvalue, clsDevicelist).Count > 0 Then
                    found = False
                End If
            End If
            If found Then
                ' Icons are looked up as device_<type>.ico beside the executable; a missing file
                ' leaves the box empty.
                imagefile = Application.StartupPath & "\device_" & dev.Devicetyp.ToString & ".ico"
                If File.Exists(imagefile) Then
                    AvailableDevicesPix.Item(i).Image = New Icon(imagefile).ToBitmap
                End If
            End If
            i += 1
        Next

        cmdShowNetzwerk.Visible = False
        ' The network button is shown only when the parent's runtime type name matches one of
        ' these two names.
        If CType(Editvalue, clsDevicelist).Parent.GetType.Name = "clsDALRETRO_CE" Then cmdShowNetzwerk.Visible = True
        If CType(Editvalue, clsDevicelist).Parent.GetType.Name = "clsDALRETRO015X" Then cmdShowNetzwerk.Visible = True

    End Sub

    Public Sub ShowAssignedDevices()
        Dim imagefile As String = ""
        For Each tmp As Windows.Forms.PictureBox In AssignedDevicesPix
            tmp.Image = Nothing
        Next
        ' Restricts enumeration to serial devices, so only these get placed on port boxes.
        CType(Editvalue, clsDevicelist).Filter = clsDevicelist.eDevicetype.Serialdevice

        Dim show As Boolean = True
        ' The loop walks a copy, so dropping a device below does not skip the one after it.
        For Each dev As clsDeviceSerial In CType(Editvalue, clsDevicelist).Cast(Of clsDeviceSerial).ToArray
            imagefile = Application.StartupPath & "\device_" & dev.Devicetyp.ToString & ".ico"
            If File.Exists(imagefile) Then
                ' A device whose port is above the number of port boxes is removed from the list
                ' with a message; port N otherwise shows in box N - 1. Devices with no icon file
                ' skip this check.
                If dev.ComSettings.Port > CType(Editvalue, clsDevicelist).Parent.hardware.MaxSerialDevices Then
                    Info.ShowInfo("Comport wrong in ShowAssignedDevices")
                    CType(Editvalue, clsDevicelist).Remove(dev)
                Else
                    AssignedDevicesPix.Item(dev.ComSettings.Port - 1).Image = New Icon(imagefile).ToBitmap
                End If
            End If
        Next
    End Sub

#End Region


    ''' <summary>
    ''' Pressing a box records the start point and shows that box's device in the grid right away.
    ''' </summary>
    Private Sub Device_mousedown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Mousedownposition.X = e.X
        Mousedownposition.Y = e.Y
        ShowDeviceProps(sender, e)
    End Sub

    Private Sub Device_Mousemove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim Effect As DragDropEffects
        Dim Bild As Bitmap
        Dim lastcom As Int32


        ' A drag starts only with the left button, after moving more than 5 px on either axis, and
        ' only from a box showing an image.
        If e.Button = MouseButtons.Left Then
            If (Math.Abs(Mousedownposition.X - e.X) > 5) Or (Math.Abs(Mousedownposition.Y - e.Y) > 5) Then
                If Not CType(sender, PictureBox).Image Is Nothing Then
                    Bild = New Bitmap(CType(sender, PictureBox).Image)
                    lastcom = Integer.Parse(CType(sender, PictureBox).Text)
                    If InStr(CType(sender, PictureBox).Name, "Source") > 0 Then
                        ' From the Source column the dragged object is the AvailableDevices entry
                        ' itself, cast to clsDeviceSerial.
                        DragObjekt = CType(CType(Editvalue, clsDevicelist).Parent.AvailableDevices(lastcom), clsDeviceSerial)
                    Else
                        ' From a port box the device is found by matching its port to the box
                        ' index plus one.
                        For Each tmp As clsDeviceSerial In CType(Editvalue, clsDevicelist)
                            If tmp.ComSettings.Port = lastcom + 1 Then
                                DragObjekt = tmp
                                Exit For
                            End If
                        Next
                        ' A non-removable assigned device blocks the drag with message M_1076.
                        If DragObjekt.removable = False Then
                            Info.ShowInfo(DragObjekt.Devicetyp, "M_1076", clsInfo.eMsgBoxFontsizes.standard, False, clsInfo.eInfoTyp.Hinweis)
                            Exit Sub
                        End If
                    End If
                    '
                    DragCursorMove = New Cursor(New Bitmap(CType(sender, PictureBox).Image).GetHicon())
                    If InStr(CType(sender, PictureBox).Name, "Source") > 0 Then
                        ' Dragging a multi-instance device from Source is a copy and leaves its
                        ' icon; every other drag is a move and clears the icon for the duration.
                        If DragObjekt.AllowMultiple Then
                            Effect = sender.DoDragDrop(Bild, DragDropEffects.Copy)
                        Else
                            Effect = sender.DoDragDrop(Bild, DragDropEffects.Move)
                            sender.Image = Nothing
                        End If
                    Else
                        Effect = sender.DoDragDrop(Bild, DragDropEffects.Move)
                        sender.Image = Nothing
                    End If
                    sender.Enabled = False
                    Select Case Effect
                        Case DragDropEffects.Copy

                        Case DragDropEffects.Move

                        ' A cancelled or refused drop restores the icon the drag cleared.
                        Case DragDropEffects.None

                            sender.Image = Bild

                    End Select
                    sender.Enabled = True


                    ' GiveFeedback replaced the form cursor during the drag, so it is reset here.
                    Me.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the target box; dropping on the Source column unassigns the device, dropping on a
    ''' port box assigns it.
    ''' </summary>
    Private Sub Device_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim Bild As Bitmap
        Dim Vorhanden As Boolean = False
        Dim newComport As Int32

        Bild = CType(e.Data.GetData(GetType(Bitmap)), Bitmap)
        newComport = Integer.Parse(CType(sender, PictureBox).Text)

        If InStr(CType(sender, PictureBox).Name, "Source") > 0 Then
            For Each dev As clsDevice In CType(Editvalue, clsDevicelist).Parent.AvailableDevices
                If dev.Devicetyp = DragObjekt.Devicetyp Then
                    dev = DragObjekt
                    Exit For
                End If
            Next

            ' Unassigning removes the dragged device from the list, so its icon returns to the
            ' Source column on redraw.
            CType(Editvalue, clsDevicelist).Remove(DragObjekt)

            ShowAvailableDevices()
            ShowAssignedDevices()


        Else

            ' The port comes from the target's index: dropping on "Dest3" (Text "2") sets port 3.
            DragObjekt.ComSettings.Port = newComport + 1
            ' Only a clone is added, so the AvailableDevices entry can be dropped again; the grid
            ' below shows the clone. A device that is already assigned is not re-added; only its port changes.
            If CType(Editvalue, clsDevicelist).Contains(DragObjekt) = False Then
                DragObjekt = DragObjekt.Clone
                CType(Editvalue, clsDevicelist).Add(DragObjekt)
            End If
            ShowAvailableDevices()
            ShowAssignedDevices()

        End If
        ' Either way the grid ends up showing the dragged device, linked to the list's parent.
        DragObjekt.Parent = Editvalue.parent
        ctlEigenschaften.SelectedObject = DragObjekt


    End Sub

    ''' <summary>
    ''' Turns off the default drag cursors and uses the icon cursor built when the drag began.
    ''' </summary>
    Private Sub Device_GiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
        e.UseDefaultCursors = False
        Me.Cursor = DragCursorMove

    End Sub

    ''' <summary>
    ''' Uses the same index rules as Device_Mousemove; an empty port box shows a placeholder info
    ''' object instead of a device.
    ''' </summary>
    Private Sub ShowDeviceProps(ByVal sender As Object, ByVal e As EventArgs)
        Dim lastcom As Int32 = Integer.Parse(CType(sender, PictureBox).Text)
        Dim dev As clsDevice = Nothing
        If InStr(CType(sender, PictureBox).Name, "Source") > 0 Then
            dev = CType(CType(Editvalue, clsDevicelist).Parent.AvailableDevices(lastcom), clsDevice)
        Else
            ' Items are enumerated as Object, so ComSettings is resolved at run time.
            For Each tmp As Object In CType(Editvalue, clsDevicelist)
                If tmp.ComSettings.Port = lastcom + 1 Then
                    dev = tmp
                    Exit For
                End If
            Next
        End If
        If dev Is Nothing Then
            ctlEigenschaften.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
        Else
            dev.Parent = Editvalue.parent
            ctlEigenschaften.SelectedObject = dev

        End If

    End Sub

    ''' <summary>
    ''' Nothing gives the placeholder object; a device is linked to the list's parent before it is
    ''' shown.
    ''' </summary>
    Private Sub ShowDeviceProps(ByVal aktdevice As clsDevice)
        If aktdevice Is Nothing Then
            ctlEigenschaften.SelectedObject = New clsInfoObjekt(clsInfoObjekt.eInfoObjektTyp.keinObjekt)
        Else
            aktdevice.Parent = Editvalue.parent
            ctlEigenschaften.SelectedObject = aktdevice
        End If
    End Sub

    ''' <summary>
    ''' The Source column accepts any drop; a port box accepts one only while empty, so two devices
    ''' cannot share a port. A move clears its own box first, so dropping back on the same port is
    ''' allowed.
    ''' </summary>
    Private Sub Device_DragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        If InStr(CType(sender, PictureBox).Name, "Source") > 0 Then
            e.Effect = DragDropEffects.Move Or DragDropEffects.Copy
        Else
            If CType(sender, PictureBox).Image Is Nothing Then
                e.Effect = DragDropEffects.Move Or DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If

    End Sub

    Private Sub clsfrmDevicelistEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Keeps the current Filter and restores it afterwards, so the port-box logic is not left
    ''' filtered to network devices.
    ''' </summary>
    Private Sub cmdShowNetzwerk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowNetzwerk.Click
        cmdShowNetzwerk.Enabled = False
        Dim Devicefiler As clsDevicelist.eDevicetype = CType(Editvalue, clsDevicelist).Filter
        CType(Editvalue, clsDevicelist).Filter = clsDevicelist.eDevicetype.Netzwerk
        ' Creates a network device when the list has none, so FilteredItem(0) below always has an
        ' entry to show.
        If CType(Editvalue, clsDevicelist).Count = 0 Then
            CType(Editvalue, clsDevicelist).Add(New clsDeviceNetzwerk)
        End If
        ShowDeviceProps(CType(CType(Editvalue, clsDevicelist).FilteredItem(0), clsDevice))
        CType(Editvalue, clsDevicelist).Filter = Devicefiler
        cmdShowNetzwerk.Enabled = True

    End Sub

End Class
