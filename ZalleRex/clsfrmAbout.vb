' Shows an About dialog that fills its labels with product name, version and licensee on load,
' shows an optional logo file from the program folder, and closes itself on a click or when its
' timer fires. The logo bitmap is kept in a field and released when the form closes.
Imports System.Windows.Forms

Friend Class clsfrmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logo copy owned by the form; stays Nothing when no logo file exists or loading fails.
    ''' </summary>
    Private mOEMLogo As System.Drawing.Bitmap

    Private Sub about_timer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles about_timer.Tick
        Me.Close()
    End Sub

    Private Sub About_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        Me.Close()
    End Sub

    Private Sub About_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If mOEMLogo IsNot Nothing Then
            ' Detaching the image before disposal keeps the control from drawing a disposed
            ' bitmap.
            Me.ctlOEMlogo.Image = Nothing
            mOEMLogo.Dispose()
            mOEMLogo = Nothing
        End If
    End Sub

    Private Sub About_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Divers.SetControlsBeschriftung(Me, Nothing, "")
        ' Starting the timer here makes the dialog close by itself after one interval.
        Me.about_timer.Enabled = True
        'UPGRADE_WARNING: App property App.EXEName has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.lbl_progname.Text = Application.ProductName
        'UPGRADE_WARNING: App property App.Major has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.lbl_version.Text = Application.ProductVersion
        Me.lblLizenznehmer.Text = GlobalKonstsVars.Lizenz.UserName

        Try
            ' Die Logodatei wird im Programmverzeichnis gesucht.
            Dim sFiles() As String = IO.Directory.GetFiles(Application.StartupPath, "logo.*")
            ' With several matches, the first returned file is used; any load exception is
            ' swallowed, leaving no logo.
            If sFiles.Length > 0 Then
                ' Copying into a new bitmap lets the file handle close at End Using instead of
                ' staying locked while displayed.
                Using bmpFile As New System.Drawing.Bitmap(sFiles(0))
                    mOEMLogo = New System.Drawing.Bitmap(bmpFile)
                End Using
                Me.ctlOEMlogo.Image = mOEMLogo
            End If
        Catch exp As Exception
        End Try
    End Sub

    Private Sub LblOEMURL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblOEMURL.Click
        System.Diagnostics.Process.Start(GlobalKonstsVars.OEMURL)
    End Sub

End Class
