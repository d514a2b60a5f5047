Imports System.Drawing
Imports System.Reflection
Imports ZalleRex

' A data folder for one test: a MITSE.cfg that points DatenBasisPfad at a temp folder (free choice),
' with the catalogues and templates the build ships copied into it, as start.sh installs them.
Public Class TestData
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Dim shipped = Path.GetDirectoryName(GetType(TestData).Assembly.Location)
        For Each teil In {"System", "Vorlagen", "Fonts", "Styles"}
            For Each f In Directory.GetFiles(Path.Combine(shipped, teil), "*", SearchOption.AllDirectories)
                Dim target = Path.Combine(Folder, f.Substring(shipped.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                File.Copy(f, target)
            Next
        Next
        Dim props As New clsKonfigLokal.clsKonfigProps With {.Speicherort = eSpeicherort.freieWahl, .DatenBasispfad = Folder, .lastSprache = "de", .MainFensterPos = New Rectangle(0, 0, 800, 600)}
        Dim cfg = Path.Combine(Folder, "MITSE.cfg")
        Using w As New StreamWriter(cfg)
            Call New Xml.Serialization.XmlSerializer(props.GetType).Serialize(w, props)
        End Using
        KonfigLokal = New clsKonfigLokal(cfg)
        ' Localizers are cached per catalogue; a cached one would still point at an earlier test's folder.
        Localizers.Clear()
    End Sub

    ' Runs the action; an error box it shows is closed from a timer's ticks (the timer stops with the action)
    ' and its text returned, Nothing when none was shown.
    Public Shared Function Fehlerbox(handlung As Action) As String
        Dim fehler As String = Nothing
        Using antwort As New Timer With {.Interval = 100}
            AddHandler antwort.Tick, Sub()
                                         For Each f In Application.OpenForms.OfType(Of ExceptionHandling.frmExceptionInfo).ToList
                                             fehler = String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text))
                                             f.Close()
                                         Next
                                     End Sub
            antwort.Start()
            handlung()
        End Using
        Return fehler
    End Function

    ' Answers the next message box with its first button (Yes).
    Public Shared Sub Ja()
        Dim antwort As New Timer With {.Interval = 50}
        AddHandler antwort.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                         antwort.Dispose()
                                         f.Controls.OfType(Of Button).First.PerformClick()
                                     Next
                                 End Sub
        antwort.Start()
    End Sub

    ' Answers every message box shown while the action runs with its first button (Yes).
    Public Shared Sub JaZuAllem(handlung As Action)
        Using antwort As New Timer With {.Interval = 50}
            AddHandler antwort.Tick, Sub()
                                         For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
                                             f.Controls.OfType(Of Button).First.PerformClick()
                                         Next
                                     End Sub
            antwort.Start()
            handlung()
        End Using
    End Sub

    ' Answers the next modal dialog of type T (and, if given, of that Name) from the message loop, as a user would.
    Public Shared Sub AnswerDialog(Of T As Form)(answer As Action(Of T), Optional name As String = Nothing)
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      Dim dlg = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) name Is Nothing OrElse f.Name = name)
                      If dlg IsNot Nothing AndAlso dlg.Visible Then
                          RemoveHandler Application.Idle, handler
                          answer(dlg)
                      End If
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ' The program behind its licence check, unlicensed (the dialog is not shown), with its projects folder.
    Public Sub Unlizenziert()
        Info = New clsInfo
        Lizenz = New LizenzDialog.frmLizenzDialog("MITSE_V3", Path.Combine(Folder, "MITSE4.lic"))
        Lizenz.checkRegistration(LizenzDialog.frmLizenzDialog.DialogMode.showNever)
        Directory.CreateDirectory(KonfigLokal.ProjektBasisPfad)
    End Sub

    ' The main window with its overview and properties documents, made in the order of Sub main and shown.
    Public Shared Sub Hauptfenster()
        frmAllgemein = New clsfrmAllgemein
        frmMain = New clsfrmMain
        frmEigenschaften = New clsfrmEigenschaften
        frmMain.Show()
        Application.DoEvents()
    End Sub

    Public Shared Function AlleControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AlleControls(x)))
    End Function

    ' A click as the user makes it: press and release over the node.
    Public Shared Sub Klicken(baum As TreeView, text As String)
        Dim knoten = AlleKnoten(baum.Nodes).Single(Function(n) n.Text = text)
        Dim p = New Point(knoten.Bounds.X + 2, knoten.Bounds.Y + 2)
        For Each ereignis In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(ereignis, BindingFlags.Instance Or BindingFlags.NonPublic) _
                .Invoke(baum, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
    End Sub

    Public Shared Function AlleKnoten(knoten As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return knoten.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AlleKnoten(n.Nodes)))
    End Function

    ' Acts on the next visible form with this caption from the message loop (modal dialogs).
    Public Shared Sub Antworten(titel As String, antwort As Action(Of Form))
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text = titel)
                      If dlg IsNot Nothing Then
                          RemoveHandler Application.Idle, handler
                          antwort(dlg)
                      End If
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ' The file dialog: the file name typed in, then "Open". Mono's dialog makes thumbnails of the pictures it
    ' lists on a thread that waits for the message loop; "Open" while that thread is at work deadlocks, so the
    ' test first lets it finish, as a user's pause does.
    Public Shared Sub DateiWaehlen(dlg As Form, datei As String)
        Dim bis = Now.AddSeconds(1)
        Do While Now < bis
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        AlleControls(dlg).OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType Is GetType(ComboBox)).Text = datei
        AlleControls(dlg).OfType(Of Button).Single(Function(b) b.Text = "Open").PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        KonfigLokal = Nothing
        Localizers.Clear()
        Directory.Delete(Folder, True)
    End Sub
End Class
