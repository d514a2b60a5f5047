' Shows a log or another file in an embedded web browser inside a dialog. One of the Init
' overloads chooses what is shown. The log overload puts a stylesheet beside the log and opens the
' log's XML form. The string overload opens any path and hides Cancel. Cancel and close each set
' DialogResult before closing.
Option Explicit On 

Public Class clsfrmLog
    Inherits System.Windows.Forms.Form

    Private Delegate Sub WebNavigate(ByVal pfad As String)

    Private Sub clsfrmLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlsBeschriftung(Me, Nothing, "")
        With Me.ctlWebBrowser
            .IsWebBrowserContextMenuEnabled = False
        End With
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdclose.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Public Overloads Sub Init(ByRef aktLog As clsLog)
        ' For example, log "C:\logs\run.log" with stylesheet "log.css" gives "C:\logs\log.css".
        ' The copy source is built by plain concatenation, so Anwendungsverzeichnis must end with
        ' a separator.
        Dim css As String = IO.Path.GetDirectoryName(aktLog.LogFilename) & "\" & aktLog.LogStylesheetname
        If Not System.IO.File.Exists(css) Then
            Dim stylesheet As String = KonfigLokal.Anwendungsverzeichnis & aktLog.LogStylesheetname
            System.IO.File.Copy(stylesheet, css, True)
        End If
        With Me.ctlWebBrowser
            ' The log's save writes its entries beside the text log, as .xml.
            .Navigate(IO.Path.ChangeExtension(aktLog.LogFilename, ".xml"))
        End With
    End Sub

    Public Overloads Sub Init(ByRef aktFile As String)
        With Me.ctlWebBrowser
            .Navigate(aktFile)
        End With
        ' With Cancel hidden, the close button is the only way out, and it returns OK.
        Me.cmdCancel.Visible = False
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' The button is disabled during the preview so a second click is blocked, and it is
        ' re-enabled afterwards even when the preview fails.
        Me.cmdPrint.Enabled = False
        ' Mono's WebBrowser has no print preview: its NotImplementedException goes to the error dialog.
        Try
            Me.ctlWebBrowser.ShowPrintPreviewDialog()
        Catch ex As Exception
            Info.ShowFehler(ex)
        End Try
        Me.cmdPrint.Enabled = True
    End Sub

End Class
