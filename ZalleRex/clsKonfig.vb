''' <summary>
''' Loads and stores a configuration object as XML in a file and offers a window for editing it.
''' Load asks for a file through an open dialog only when the configured file is missing, then
''' LoadfromFile deserializes the file and sets initialised. createEditform builds a form holding an
''' OK button and a PropertyGrid bound to this instance. Each edit in the grid sets PropertyChanged,
''' and a later successful SavetoFile raises KonfigChanged once and clears the flag. A file name
''' chosen in either dialog replaces myKonfigfileName, so later loads and saves use that file.
''' </summary>
<ComponentModel.TypeConverter(GetType(clsTC_Custom))> Public Class clsKonfig
    ''' <summary>
    ''' True only after a successful deserialize; every failed or cancelled load path sets it back
    ''' to False.
    ''' </summary>
    Public initialised As Boolean = False
    Friend DateiEndung As String = ".cfg"           ' die Konfigurationsdateien
    Friend DateiBezeichnung As String = "Konfigurationsdatei"
    Friend frmedit As Form                          ' Fenster zum editieren
    Friend WithEvents cmdOK As Button
    Private WithEvents ctlpropertyGrid As PropertyGrid 'darin wird das Konfig-Objekt angezeigt/ editerit
    Friend myKonfigfileName As String                      'Der Name der Konfiguationsdatei
    Private Serializer As Xml.Serialization.XmlSerializer 'Serializer um die Konfigdatei zu Schreiben

    ''' <summary>
    ''' Set by the grid's change handler and cleared by SavetoFile after a write, so KonfigChanged
    ''' reports edits made since the last save.
    ''' </summary>
    Friend PropertyChanged As Boolean = False

    Public Event KonfigChanged()        ' Ein Event, wenn sich etwas an der Konfig geändert hat

    Friend mylocalizer As clsLocalizer

    Public Sub New(ByVal Konfigfilename As String)
        myKonfigfileName = Konfigfilename
    End Sub

    ''' <summary>
    ''' Liest die Konfigdatei im Applicationverzeichnis ein
    ''' </summary>
    ''' <param name="konfigpropsTyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function LoadfromFile(ByVal konfigpropsTyp As Type) As Object
        ' A missing file gives Nothing without any message, while a file that cannot be read or
        ' deserialized shows a message box and also gives Nothing.
        If System.IO.File.Exists(myKonfigfileName) Then
            Try
                ' A new serializer is built for the requested type on each call, so the same
                ' instance can load different configuration types.
                Serializer = New Xml.Serialization.XmlSerializer(konfigpropsTyp)

                Using Reader As New Xml.XmlTextReader(myKonfigfileName)
                    ' The function result is set before initialised, so if Deserialize throws,
                    ' initialised is not set to True and the Catch block returns Nothing.
                    LoadfromFile = Serializer.Deserialize(Reader)
                    initialised = True

                    Reader.Close()
                End Using

            Catch ex As Exception
                MsgBox("Fehler beim Instanzieren der KonfigKlasse : " & ex.Message)
                initialised = False
                Return Nothing
            End Try
        Else
            initialised = False
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Führt die Konfiguration in die Datei
    ''' </summary>
    ''' <param name="Props"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SavetoFile(ByVal Props As Object, Optional ByVal quiet As Boolean = False) As Boolean

        Dim Schreiber As Xml.XmlTextWriter = Nothing
        ' In quiet mode no dialog is shown, and a missing file is simply created at
        ' myKonfigfileName.
        If Not quiet Then
            If Not System.IO.File.Exists(myKonfigfileName) Then
                With New SaveFileDialog
                    .InitialDirectory = Application.StartupPath
                    .DefaultExt = "*" & DateiEndung
                    .Filter = DateiBezeichnung & " (*" & DateiEndung & ")|*" & DateiEndung
                    .FilterIndex = 1
                    .Title = DateiBezeichnung & " speichern :" & Props.GetType.ToString
                    If .ShowDialog() = DialogResult.OK Then
                        myKonfigfileName = .FileName
                    Else
                        ' Cancelling the dialog returns False before anything is written, and
                        ' PropertyChanged stays set.
                        Return False
                    End If
                End With
            End If
        End If
        Try
            With myKonfigfileName
                Serializer = New Xml.Serialization.XmlSerializer(Props.GetType)
                ' The file is written UTF-8-encoded and indented, replacing any existing content.
                Schreiber = New Xml.XmlTextWriter(myKonfigfileName, System.Text.Encoding.UTF8)
                Schreiber.Formatting = Xml.Formatting.Indented
                Serializer.Serialize(Schreiber, Props)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
            ' On a failed write the flag is left unchanged, so a later successful save can still
            ' raise KonfigChanged.
            Return False
        Finally
            ' The writer is closed in Finally, so the file handle is released whether
            ' serialization succeeds or fails.
            If Schreiber IsNot Nothing Then Schreiber.Close()
        End Try

        ' The event fires only after a write that succeeded, and the flag is then cleared, so
        ' several saves without new edits raise it only once.
        If PropertyChanged Then
            RaiseEvent KonfigChanged()
        End If
        PropertyChanged = False

        Return True
    End Function

    ''' <summary>
    ''' Lädt das Konfig-Objekt aus der Konfigdatei
    ''' </summary>
    ''' <param name="konfigpropsTyp"></param>
    ''' <returns></returns>
    ''' <remarks>beim ersten Aufruf sollte die Datenstruktur angelegt werden ( Variable : Konfig )</remarks>
    Friend Function Load(ByVal konfigpropsTyp As Type, ByVal openFileDialog As Boolean) As Object
        If Not System.IO.File.Exists(myKonfigfileName) Then
            If openFileDialog Then
                With New OpenFileDialog
                    .InitialDirectory = Application.StartupPath
                    .DefaultExt = "*" & DateiEndung
                    .Filter = DateiBezeichnung & " (*" & DateiEndung & ")| *" & DateiEndung
                    .FilterIndex = 1
                    .Title = DateiBezeichnung & " öffnen " & konfigpropsTyp.ToString
                    If .ShowDialog() = DialogResult.OK Then
                        ' The chosen path is stored as the configuration file name, so a later
                        ' SavetoFile writes back to the same file.
                        myKonfigfileName = .FileName
                    Else
                        initialised = False
                        Return Nothing
                    End If
                End With
            Else
                initialised = False
                Return Nothing
            End If
        Else
        End If
        ' An existing file skips any dialog and is read right away.
        Return LoadfromFile(konfigpropsTyp)
    End Function

    ''' <summary>
    ''' Stellt die Formulare für EditMöglichkeiten bereit
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub createEditform()
        frmedit = New Form
        With frmedit
            Me.cmdOK = New Windows.Forms.Button
            .SuspendLayout()
            '
            'cmdOK
            '
            Me.cmdOK.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
            ' Anchored to the top-right corner, the button sits at x 480 with width 100 in a
            ' 600-wide client area, which leaves a 20-pixel margin that is kept when the form is
            ' resized.
            Me.cmdOK.Location = New System.Drawing.Point(480, 0)
            Me.cmdOK.Name = "cmdOK"
            Me.cmdOK.Size = New System.Drawing.Size(100, 25)
            Me.cmdOK.TabIndex = 0
            Me.cmdOK.Text = "OK"
            '
            'frmEdit
            '
            .AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            .ClientSize = New System.Drawing.Size(600, 400)
            ' The button is added before the grid, so it stays in front of the grid that fills the
            ' window.
            .Controls.Add(Me.cmdOK)
            .MaximizeBox = False
            .MinimizeBox = False
            .MinimumSize = New System.Drawing.Size(300, 200)
            .Name = "frmEdit"
            .Text = "Einstellungen"
            .ResumeLayout(False)

        End With

        Me.ctlpropertyGrid = New PropertyGrid
        With Me.ctlpropertyGrid
            .CommandsVisibleIfAvailable = True
            .TabIndex = 1
            .Text = "Property Grid"
            .Dock = DockStyle.Fill
            ' The grid edits this configuration instance itself, so changes take effect on the
            ' object at once and reach the file only when SavetoFile is called.
            .SelectedObject = Me
        End With

        frmedit.Controls.Add(Me.ctlpropertyGrid)

    End Sub

    ''' <summary>
    ''' Eventhandler zum Schliessen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Closing the form only hides the editor; saving and raising KonfigChanged are left to
        ' SavetoFile.
        frmedit.Close()
    End Sub

    ''' <summary>
    ''' Wenn Werte im Konfig-Objekt geändert wurden, dann Flag setzen
    ''' </summary>
    ''' <param name="s"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ctlpropertyGrid_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles ctlpropertyGrid.PropertyValueChanged
        ' Only the flag is set here; the change is written and reported by the next successful
        ' SavetoFile.
        PropertyChanged = True
    End Sub

End Class
