' Central helper for user messages, progress display, error dialogs, sounds and the program log,
' plus a small object that supplies localized hint text. Texts are localized, then numbered
' placeholders are filled from a parameter object. The result is shown in a dialog or on the
' progress window and written to the log according to LogMode. Progress calls are nested:
' ProgressInit opens one shared progress window and counts levels, Progressinfo and
' GetProgressinfo work on it, and each ProgressInit needs a matching ProgressEnd so the window
' closes when the count returns to zero.
Imports WeifenLuo.WinFormsUI.Docking
Imports ExceptionHandling
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms.Design

Public Class clsInfo

    ' In seconds, as KonfigLokal.Meldungsdauer that the start sets here.
    Private myMeldungsdauer As Integer = 3
    Public Property Meldungsdauer() As Integer
        Get
            Return myMeldungsdauer
        End Get
        Set(ByVal Value As Integer)

            myMeldungsdauer = Value
        End Set
    End Property

    Private myLocalizer As clsLocalizer
    Private myInfotyp As eInfoTyp = eInfoTyp.Hinweis
    Private myMsgBoxFontsize As eMsgBoxFontsizes = eMsgBoxFontsizes.standard
    Private myLog As clsLog
    Private myLevel As Integer = 0
    ''' <summary>
    ''' Scratch field for the last localized text; each method that uses it overwrites it first, so
    ''' it carries nothing from one call to the next.
    ''' </summary>
    Private lokalText As String

    Sub New()
        MyBase.New()

        myLocalizer = Divers.GetLocalizer("Messages")

        ' The log file sits in the data base folder and is named after the application's product
        ' name with ".log" appended.
        myLog = New clsLog(System.IO.Path.Combine(KonfigLokal.DatenBasisPfad, Application.ProductName & ".log"), "Programm-Log")

    End Sub
    ''' <summary>
    ''' Does nothing when no progress window is open.
    ''' </summary>
    Public Sub ShowInfoImage(ByVal imagefile As String)
        If Not frmFortschritt Is Nothing Then
            With frmFortschritt
                .ShowInfoImage(imagefile)
            End With
        End If
    End Sub
    Function getString(ByVal Text As String) As String

        ' The key itself is passed as the localizer's second argument. Unlike the private
        ' localize, this runs for any text, not only keys starting with "M_" or "E_".
        lokalText = myLocalizer.localize(Text, Text)
        Return lokalText

    End Function
    ''' <summary>
    ''' Shows the modal exception dialog with a fixed title, and logs the exception as an error only
    ''' after the user closes it.
    ''' </summary>
    Public Sub ShowFehler(ByVal ex As Exception)
        Dim exinfo As New ExceptionInfo(ex)
        Dim frm As New frmExceptionInfo(exinfo)
        With frm
            .TitleText = "Nicht spezifizierter Fehler aufgetreten"
            .ShowExtendedButton = True
            .ShowHelpButton = False
            .ShowReportErrorLabel = False
            .BringToFront()
            .ShowDialog()
        End With
        Me.myLog.log(exinfo.ToString, clsLog.eLogEintragsTyp.Fehler)
    End Sub
    Public Sub ShowFehler(ByVal ex As Exception, ByVal text As String)
        Dim exinfo As New ExceptionInfo(ex)
        Dim frm As New frmExceptionInfo(exinfo)
        With frm
            .TitleText = text
            .ShowExtendedButton = True
            .ShowHelpButton = False
            .ShowReportErrorLabel = False
            .BringToFront()
            .ShowDialog()
        End With
        Me.myLog.log(exinfo.ToString, clsLog.eLogEintragsTyp.Fehler)
    End Sub
    ''' <summary>
    ''' Localizes Info, fills its placeholders from Parameter and returns the button the user
    ''' pressed.
    ''' </summary>
    Public Function ask(ByVal Parameter As Object, ByVal Info As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult

        lokalText = myLocalizer.localize(Info, Info)
        lokalText = Me.ReplaceParameter(Parameter, lokalText)

        Return MsgBox(lokalText, Buttons)

    End Function
    Public Function ask(ByVal Info As String, ByRef Answer As String) As MsgBoxResult

        lokalText = myLocalizer.localize(Info, Info)

        ' Answer is prefilled as the default and overwritten with the entry. InputBox returns ""
        ' when cancelled, so an empty entry also counts as Cancel.
        Answer = InputBox(lokalText, , Answer)
        If Answer = "" Then Return MsgBoxResult.Cancel

        Return MsgBoxResult.Ok

    End Function
    Public Sub Progressinfo(ByVal Info As String)

        ' Passes "" rather than Nothing, so ReplaceParameter still formats the text; text without
        ' placeholders passes through unchanged.
        Progressinfo("", Info)

    End Sub
    Public Sub Progressinfo(ByVal Parameter As Object, ByVal Info As String)

        lokalText = myLocalizer.localize(Info, Info)
        Me.lokalText = Me.ReplaceParameter(Parameter, lokalText)

        If Not frmFortschritt Is Nothing Then
            With frmFortschritt
                If Not .LastProgress Is Nothing Then
                    ' Adds the text as a step to the most recent progress control; without one the
                    ' text is dropped.
                    .LastProgress.Inc(lokalText)
                End If
            End With
        Else
            ' Outside a ProgressInit/ProgressEnd pair only admin users get the notice; others see
            ' nothing.
            If aktUserlevel = eUserLevel.admin Then
                MsgBox("Aufruf Progressinfo ausserhalb einer ProgressInit-End-Schleife")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens the progress window through ProgressInit if none exists, then asks it for a new
    ''' progress control with the given maximum and auto-increment setting.
    ''' </summary>
    Public Function GetProgressinfo(ByVal Info As String, ByVal max As Integer, Optional ByVal AutoInc As Boolean = False) As ctlProgressinfo
        If frmFortschritt Is Nothing Then
            Me.ProgressInit(Info)
        End If

        Return frmFortschritt.GetProgressinfo(Info, max, AutoInc)

    End Function
    Public ReadOnly Property Lastprogress() As ctlProgressinfo
        Get
            ' Der frmFortschritt.LastProgress kann aus welchen Gründen auch immer Nothing sein, dann logisch "" anlegen
            Try
                ' Throws when frmFortschritt is Nothing; the Catch below handles that case the
                ' same way as a missing control.
                Dim retWert As ctlProgressinfo = frmFortschritt.LastProgress
                If Not retWert Is Nothing Then Return retWert
                ' Falls back to a new empty control with maximum 1. This can open the window via
                ' ProgressInit, setting the level to 1, so a later ProgressEnd is needed to close
                ' it.
                Return GetProgressinfo("", 1, False)
            Catch ex As Exception
                Return Me.GetProgressinfo("", 1, False)
            End Try
        End Get
    End Property

    Private WithEvents frmFortschritt As clsfrmDetailinfo
    Public LogMode As eLogMode = eLogMode.all

    Private Sub frmFortschritt_Canceled() Handles frmFortschritt.Canceled
        ' A cancel is only recorded while at least one ProgressInit level is open; callers poll
        ' ProgressCanceled.
        If Me.myLevel > 0 Then
            ProgressCanceled = True
        End If
    End Sub
    Public Sub ProgressInit(ByVal Aktion As String, Optional ByVal allowCancel As Boolean = False)

        ' Each ProgressInit clears an earlier cancel, including a nested one.
        ProgressCanceled = False
        If frmFortschritt Is Nothing Then
            frmFortschritt = New clsfrmDetailinfo(localize(Aktion))
            frmFortschritt.AllowCancel = allowCancel
            With frmFortschritt
                .Text = localize(Aktion)
            End With
            myLevel = 1
            frmFortschritt.Show()
        Else
            ' A nested call opens no second window: it reports Aktion as a step of the current
            ' progress and raises the level, e.g. from 1 to 2.
            Lastprogress.Inc(Aktion)
            myLevel += 1
        End If

    End Sub
    Public Sub ProgressStop(ByVal aktProgress As ctlProgressinfo, Optional ByVal keepSize As Boolean = False)
        Try
            ' Any exception from removing the control is swallowed, so stopping an already removed
            ' control does nothing.
            frmFortschritt.RemoveProgressinfo(aktProgress, keepSize)
        Catch ex As Exception
            ' Die LastProgress-Property qualmt ab und an, gerade wenn der Inhalt schon gelöscht wurde
        End Try
    End Sub

    Public Sub ProgressEnd(Optional ByVal Info As String = "")
        ' Only the call that brings the level to zero closes and releases the window; the level is
        ' clamped at 0 if ProgressEnd is called more often than ProgressInit.
        myLevel -= 1
        If myLevel <= 0 Then
            myLevel = 0
            If Not frmFortschritt Is Nothing Then
                frmFortschritt.Close()
                frmFortschritt = Nothing
            End If

            If Info <> "" Then
                ' The closing message is shown only at the outermost level, through the
                ' auto-closing ShowInfo overload.
                ShowInfo(Info)
            End If

        End If

    End Sub
    ''' <summary>
    ''' When False, ShowInfo shows no dialog but still logs according to LogMode.
    ''' </summary>
    Public ShowInfoMessages As Boolean = True
    Public ProgressCanceled As Boolean = False
    Public Sub ShowInfo(ByVal Parameter As Object, ByVal Info As String, Optional ByVal Size As eMsgBoxFontsizes = eMsgBoxFontsizes.standard, Optional ByVal autoclose As Boolean = False, Optional ByVal infotyp As eInfoTyp = clsInfo.eInfoTyp.Hinweis)

        Dim myFont As Font
        Dim Meldung As String = ""
        Dim frm As New clsfrmInfo
        Dim mySound As New clsSound

        ' InStr is 1-based, so a result of 1 means the text starts with "M_" or "E_"; only such
        ' keys are localized, other text is shown as given.
        If InStr(Info, "M_") = 1 Or InStr(Info, "E_") = 1 Then
            Meldung = myLocalizer.localize(Info, Info)
        Else
            Meldung = Info
        End If

        Meldung = Me.ReplaceParameter(Parameter, Meldung)

        If ShowInfoMessages Then

            ' The enum values are point sizes: standard 12, medium 24, big 48.
            myFont = New Font("Arial", CInt(Size), FontStyle.Regular)

            With frm
                If autoclose Then
                    ' Meldungsdauer is in seconds and the timer interval is in milliseconds, e.g.
                    ' 3 gives 3000.
                    .ctlTimer.Interval = myMeldungsdauer * 1000
                    .ctlTimer.Enabled = True
                End If

                .lblInfotext.Text = Meldung
                ' The untranslated key or text is put in a separate label next to the message.
                .lblFehlerkey.Text = Info
                .lblInfotext.Font = myFont

                If infotyp = eInfoTyp.Fehler Then
                    .lblInfotext.ForeColor = Color.Red
                Else
                    .lblInfotext.ForeColor = System.Drawing.SystemColors.ControlText
                End If

                Select Case Size
                    Case eMsgBoxFontsizes.big
                        ' The form grows with the font: big doubles it, medium scales by 1.5 and
                        ' truncates, e.g. 301 x 200 becomes 451 x 300.
                        .Size = New Drawing.Size(.Size.Width * 2, .Size.Height * 2)
                    Case eMsgBoxFontsizes.medium
                        .Size = New Drawing.Size(CInt(Int(.Size.Width * 1.5)), CInt(Int(.Size.Height * 1.5)))
                    Case eMsgBoxFontsizes.standard

                End Select

                .StartPosition = FormStartPosition.CenterScreen

                .ctlShowMessageagain.Checked = True


                Select Case myLocalizer.showmode

                    Case clsLocalizer.eMessageShowmode.always

                        .ctlShowMessageagain.Visible = False
                        Play(infotyp)
                        .ShowDialog()

                    Case clsLocalizer.eMessageShowmode.UserSelectable

                        ' Meldung als Text übergeben und Messagebox anzeigen
                        .ctlShowMessageagain.Visible = True
                        ' In this mode the timer is switched off, so the user has to close the
                        ' dialog and decide on the checkbox.
                        .ctlTimer.Enabled = False
                        Play(infotyp)
                        .ShowDialog()

                        If .ctlShowMessageagain.Checked = False Then
                            myLocalizer.showmode = clsLocalizer.eMessageShowmode.dontshow
                        End If

                    Case clsLocalizer.eMessageShowmode.dontshow

                End Select

                ' Once the checkbox is cleared, the localizer's show mode becomes dontshow, and
                ' from then on no dialog is shown.
                If .ctlShowMessageagain.Checked = False Then
                    myLocalizer.showmode = clsLocalizer.eMessageShowmode.dontshow
                End If

            End With
            myFont.Dispose()

        End If
        frm.Dispose()

        ' Logging runs whether or not a dialog was shown.
        Select Case LogMode

            Case eLogMode.disbaled

            Case eLogMode.ErrorOnly
                If infotyp = eInfoTyp.Fehler Then
                    Me.myLog.log(Meldung, clsLog.eLogEintragsTyp.Fehler)
                End If

            Case eLogMode.all

                Select Case infotyp
                    Case eInfoTyp.Hinweis
                        Me.myLog.log(Meldung, clsLog.eLogEintragsTyp.Info)
                    Case eInfoTyp.Warnung
                        Me.myLog.log(Meldung, clsLog.eLogEintragsTyp.Warnung)
                    Case eInfoTyp.Fehler
                        Me.myLog.log(Meldung, clsLog.eLogEintragsTyp.Fehler)
                End Select

        End Select

    End Sub
    Public Sub ShowInfo(ByVal Info As String, ByRef Size As eMsgBoxFontsizes, ByVal autoclose As Boolean, Optional ByVal Sound As clsSound.eSounds = clsSound.eSounds.Hinweis)
        ' The sound value is converted to eInfoTyp by its number, so it picks colour, sound and
        ' log type only as far as both enums' values line up.
        Me.ShowInfo(Nothing, Info, Size, autoclose, CType(Sound, eInfoTyp))
    End Sub
    Public Sub ShowInfo(ByVal Info As String)
        ' The short form always asks for auto-close after Meldungsdauer seconds, standard size and
        ' Hinweis type.
        Me.ShowInfo(Nothing, Info, eMsgBoxFontsizes.standard, True)
    End Sub
    Private Function ReplaceParameter(ByVal Parameter As Object, ByVal text As String) As String
        If Not Parameter Is Nothing Then
            Try
                ' With Parameter as a single object, only placeholder {0} can be filled; a text
                ' using {1} or {2} raises a FormatException.
                text = String.Format(text, Parameter)
            Catch ex As FormatException
                ' Parameter is read late-bound as an indexable collection. E.g. "{0} of {1}" with
                ' a two-element array {"3","5"} gives "3 of 5"; counts other than 2 or 3 show a
                ' notice and return the text unformatted.
                If Parameter.length = 2 Then
                    text = String.Format(text, Parameter(0), Parameter(1))
                    Return text
                ElseIf Parameter.length = 3 Then
                    text = String.Format(text, Parameter(0), Parameter(1), Parameter(2))
                    Return text
                Else
                    MsgBox("unzulässige Anzahl an Parameter in cls.info.ReplaceParameter")
                End If
            End Try
        End If
        Return text
    End Function
    Public Sub Play(ByVal SoundFile As String)
        Try
            ' The call returns at once because of SND_ASYNC, and SND_FILENAME makes the name a
            ' file path. Only a missing file is caught.
            PlaySound(SoundFile, 0, SND_ASYNC Or SND_FILENAME)
        Catch ex As System.IO.FileNotFoundException
        End Try
    End Sub
    Private Sub Play(ByVal Sound As eInfoTyp)
        Dim SoundFile As String

        Select Case Sound
            Case eInfoTyp.Hinweis
                SoundFile = "Hinweis.wav"
            Case eInfoTyp.Warnung
                SoundFile = "warnung.wav"
            Case Else
                SoundFile = "Fehler.wav"
        End Select

        ' The file name is appended directly, so the application directory value must end with a
        ' path separator.
        SoundFile = KonfigLokal.Anwendungsverzeichnis & SoundFile

        Try
            PlaySound(SoundFile, 0, SND_ASYNC Or SND_FILENAME)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Only texts starting with "M_" or "E_" are treated as localizer keys; anything else is
    ''' returned as given.
    ''' </summary>
    Private Function localize(ByVal text As String) As String

        If InStr(text, "M_") = 1 Or InStr(text, "E_") = 1 Then
            Return myLocalizer.localize(text, text)
        Else
            Return text
        End If

    End Function

    Public Sub log(ByVal message As String)
        ' Writes to the log without a log type and without showing anything.
        myLog.log(Me.localize(message))
    End Sub
    Public Sub log(ByVal Parameter As String, ByVal message As String)
        Me.lokalText = Me.localize(message)
        Me.lokalText = Me.ReplaceParameter(Parameter, lokalText)

        myLog.log(lokalText)
    End Sub
    Public Function PlaySound(ByVal name As String, ByVal hmod As Integer, ByVal flags As Integer) As Integer
        Return clsSound.PlaySound(name, hmod, flags)
    End Function

    Private Const SND_SYNC As Byte = &H0
    ''' <summary>
    ''' Win32 PlaySound flags: SND_ASYNC plays in the background, and SND_FILENAME means the name is
    ''' a file path.
    ''' </summary>
    Private Const SND_ASYNC As Byte = &H1
    Private Const SND_FILENAME As Int32 = &H20000
    Private Const SND_RESOURCE As Int32 = &H40004

    Public Enum eMsgBoxFontsizes
        standard = 12
        medium = 24
        big = 48
    End Enum
    Public Enum eInfoTyp
        Hinweis
        Warnung
        Fehler
    End Enum
    Public Enum eLogMode
        disbaled
        ErrorOnly
        all
    End Enum
End Class

Public Class clsInfoObjekt

    Private myInfoTyp As eInfoObjektTyp = eInfoObjektTyp.keinObjekt
    Private myInfotext As String = ""

    <System.ComponentModel.Description("Objektinformation"), _
        System.ComponentModel.Category("Allgemein")> _
    Public ReadOnly Property Hinweis() As String
        Get
            ' The text is built on the first read and cached, so changing InfoTyp later does not
            ' change Hinweis.
            If myInfotext = "" Then
                Select Case myInfoTyp
                    Case eInfoObjektTyp.Container
                        myInfotext = GlobalKonstsVars.Info.getString("M_1008")
                    Case eInfoObjektTyp.Mehrfachauswahl
                        myInfotext = GlobalKonstsVars.Info.getString("M_1009")
                    Case eInfoObjektTyp.keinObjekt
                        myInfotext = GlobalKonstsVars.Info.getString("M_1006")
                    Case eInfoObjektTyp.noClone
                        ' This case uses a fixed German text and does not go through the
                        ' localizer.
                        myInfotext = "kein Clone erstellt"
                    Case eInfoObjektTyp.noOptions
                        myInfotext = GlobalKonstsVars.Info.getString("M_1133")
                End Select
            End If
            Return myInfotext
        End Get
    End Property

    ''' <summary>
    ''' Browsable(False) hides the property from a PropertyGrid, so only Hinweis shows there, under
    ''' "Allgemein".
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Objekttyp() As String
        Get
            Return Me.myInfoTyp.ToString
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property InfoTyp() As eInfoObjektTyp
        Get
            Return myInfoTyp
        End Get
        Set(ByVal Value As eInfoObjektTyp)
            myInfoTyp = Value
        End Set
    End Property

    Public Enum eInfoObjektTyp
        keinObjekt = 0
        Mehrfachauswahl = 1
        Container = 2
        noClone = 5
        noOptions = 6
    End Enum

    Public Sub New(ByVal Info As eInfoObjektTyp)

        MyBase.new()

        myInfoTyp = Info

    End Sub
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub save()

    End Sub

End Class
