Imports System.Reflection
Imports TE_QUAREZO
Imports ZalleRex

' The peripherals of a device in the device list editor (Devices "..." -> clsfrmDevicelistEditor), which
' offers what Hardware\clsQUAREZO.dev lists, pictured by the device_<Devicetyp>.ico beside the program.
Public Class PeripheralTests
    Implements IDisposable

    Private ReadOnly data As New TestData

    ' Presses the editor's picture box of that name as the user does ("Source1" is the first possible
    ' peripheral, "Dest2" the slot of Com2); the grid then shows its device.
    Friend Shared Function Feld(frm As clsfrmDevicelistEditor, name As String) As PictureBox
        Dim pic = TestData.AlleControls(frm).OfType(Of PictureBox).Single(Function(p) p.Name = name)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pic, {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
        Return pic
    End Function

    ' Drags a possible peripheral onto a port's slot. Mono's drag loop follows the real pointer, so the drop
    ' it ends in is raised on the slot, with the device the drag starts with.
    Private Shared Sub Ziehen(frm As clsfrmDevicelistEditor, geraet As clsQUAREZO, quelle As Integer, port As Integer)
        GetType(clsfrmDevicelistEditor).GetField("DragObjekt", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, geraet.AvailableDevices(quelle))
        Dim ziel = Feld(frm, "Dest" & port)
        Dim bild As New DataObject(New Drawing.Bitmap(Feld(frm, "Source" & (quelle + 1)).Image))
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ziel, {New DragEventArgs(bild, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    ' An IRTrans and a serial device dragged onto Com1 and Com2, the serial one edited in the grid, the device
    ' saved: its .mod holds both, and the editor shows them on their ports again.
    <Fact>
    Public Sub PeripheralsAreAssignedEditedAndSaved()
        Info = New clsInfo With {.ShowInfoMessages = False}
        Dim datei = Path.Combine(data.Folder, "clsQUAREZO.mod")
        Dim geraet = CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        TestData.AnswerDialog(Of clsfrmDevicelistEditor)(
            Sub(frm)
                Assert.Equal(6, TestData.AlleControls(frm).OfType(Of PictureBox).Count(Function(p) p.Name.StartsWith("Source") AndAlso p.Image IsNot Nothing))
                Ziehen(frm, geraet, 0, 1)
                Ziehen(frm, geraet, 5, 2)
                CType(frm.ctlEigenschaften.SelectedObject, clsDeviceSerial).ComSettings.Baudrate = "9600"
                frm.cmdOK.PerformClick()
            End Sub)
        geraet.Devices = CType(New clsfrmDevicelistEditor().Edit(geraet.Devices), clsDevicelist)
        geraet.Dateiname = datei
        geraet.Status = eStatus.ischanged
        Assert.True(geraet.Save())

        geraet = CType(LoadObjectfromFile(datei, ""), clsQUAREZO)
        Dim peripherie = geraet.Devices.Cast(Of Object).OfType(Of clsDeviceSerial).ToList
        Assert.Equal({"clsDeviceIRTrans 1 38400", "clsDeviceSerial 2 9600"}, peripherie.Select(Function(d) d.GetType.Name & " " & d.ComSettings.Port & " " & d.ComSettings.Baudrate))
        Dim belegt() As Boolean = Nothing
        TestData.AnswerDialog(Of clsfrmDevicelistEditor)(
            Sub(frm)
                belegt = {1, 2, 3}.Select(Function(port) Feld(frm, "Dest" & port).Image IsNot Nothing).ToArray
                frm.cmdAbbruch.PerformClick()
            End Sub)
        Call New clsfrmDevicelistEditor().Edit(geraet.Devices)
        Assert.Equal({True, True, False}, belegt)
    End Sub

    ' A peripheral on a port the device lacks (Com4 of three) is dropped from the list; the one after it
    ' still shows on its slot.
    <Fact>
    Public Sub PeripheralOnAPortTheDeviceLacksIsDroppedAndTheNextStillShown()
        Info = New clsInfo With {.ShowInfoMessages = False}
        Dim geraet = CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        For Each port In {4, 1}
            Dim peripherie As New clsDeviceSerial
            peripherie.ComSettings.Port = port
            geraet.Devices.Add(peripherie)
        Next
        Dim belegt = False
        TestData.AnswerDialog(Of clsfrmDevicelistEditor)(
            Sub(frm)
                belegt = TestData.AlleControls(frm).OfType(Of PictureBox).Single(Function(p) p.Name = "Dest1").Image IsNot Nothing
                frm.cmdOK.PerformClick()
            End Sub)
        Dim liste = CType(New clsfrmDevicelistEditor().Edit(geraet.Devices), clsDevicelist)
        Assert.True(belegt)
        Assert.Equal({1}, liste.Cast(Of Object).OfType(Of clsDeviceSerial).Select(Function(d) d.ComSettings.Port))
    End Sub

    ' The editor cancelled after it dropped a peripheral on a port the device lacks leaves the device's list as
    ' it was.
    <Fact>
    Public Sub DeviceListEditorCancelledLeavesTheListAsItWas()
        Info = New clsInfo With {.ShowInfoMessages = False}
        Dim geraet = CType(LoadObjectfromFile(Path.Combine(KonfigLokal.VorlagenBasisPfad, "QUAREZO.mod"), ""), clsQUAREZO)
        Dim peripherie As New clsDeviceSerial
        peripherie.ComSettings.Port = 4
        geraet.Devices.Add(peripherie)
        TestData.AnswerDialog(Of clsfrmDevicelistEditor)(Sub(frm) frm.cmdAbbruch.PerformClick())
        Call New clsfrmDevicelistEditor().Edit(geraet.Devices)
        Assert.Contains(peripherie, geraet.Devices.ToArray)
        Assert.DoesNotContain(Nothing, geraet.Devices.ToArray)
    End Sub

    ' A device list filtered by one type passes over an empty entry, as its count does.
    <Fact>
    Public Sub FilteredDeviceListPassesOverAnEmptyEntry()
        Dim liste As New clsDevicelist
        liste.Add(Nothing)
        liste.Add(New clsDeviceLCNKonverter)
        liste.Filter = clsDevicelist.eDevicetype.LCNKonverter
        Assert.Equal({"clsDeviceLCNKonverter"}, liste.Cast(Of Object).Select(Function(d) d.GetType.Name))
        Assert.Equal(1, liste.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Info = Nothing
        data.Dispose()
    End Sub
End Class
