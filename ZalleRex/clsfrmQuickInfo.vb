Option Strict On
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO

Public Class clsfrmQuickInfo
    Dim myXSLtransform As XslCompiledTransform
    Dim aktStylesheet As String = ""

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Nothing shows a blank page. Otherwise a copy of the node, in a document of its own, is run
    ''' through the stylesheet and the HTML is written into the browser; the node stays where it
    ''' is. Init must run first, because it creates myXSLtransform.
    ''' </summary>
    Public Sub ShowQuickInfoXML(ByVal QuickInfo As XmlNode)
        Dim strOutStream As New StringWriter
        If QuickInfo Is Nothing Then
            With Me.ctlWebBrowser
                .Navigate("about:blank")
            End With
        Else
            Dim XMLdoc As New XmlDocument
            XMLdoc.AppendChild(XMLdoc.ImportNode(QuickInfo, True))

            myXSLtransform.Transform(CType(XMLdoc, IXPathNavigable), Nothing, CType(strOutStream, TextWriter))
            With Me.ctlWebBrowser
                .DocumentText = strOutStream.ToString
                ' The browser's own menu is switched off in Load, so this menu supplies the reload
                ' entry.
                .ContextMenu = Me.ctlContextmenue
            End With
                XMLdoc = Nothing
                strOutStream = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The path is kept so the stylesheet can be reloaded from the context menu after editing it.
    ''' </summary>
    Public Sub Init(ByVal QuickinfoSylesheet As String)
        aktstylesheet = QuickinfoSylesheet
        myXSLtransform = New XslCompiledTransform
        myXSLtransform.Load(aktstylesheet)
    End Sub

    Private Sub mnuReloadStylsheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReloadStylsheet.Click
        ' The new stylesheet applies from the next ShowQuickInfoXML call; the page already shown
        ' is not rendered again.
        myXSLtransform.Load(aktstylesheet)
    End Sub


    Private Sub clsfrmQuickInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlsBeschriftung(Me, Nothing, "")
        With ctlWebBrowser
            .IsWebBrowserContextMenuEnabled = False
            .WebBrowserShortcutsEnabled = False
        End With
    End Sub
End Class
