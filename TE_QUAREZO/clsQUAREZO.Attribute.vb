' Builds escape-prefixed command strings for the clsQUAREZO device and sends the clock setting
' over its serial link. The two nested attribute classes each cache the last values they emitted,
' so repeated calls return only the parts that changed. Reset clears that cache, and the caller
' must call it whenever the device may have lost its state. ImportTE2GetSteuerbefehl turns one
' imported table row and one key event into a control command, and the eTE2 enums name the
' imported codes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.Serialization
Imports ZalleRex
Imports ZalleRex.GlobalKonstsVars
Imports ZalleRex.Divers
Imports ZalleRex.clsTerminalElement
Imports WELRONEX.MetaDraw

Partial Public Class clsQUAREZO
    Inherits clsDALRETROGeraet


#Region "Serial-Kommunikation"
#End Region

    Public Class clsGALDEVIKRasterfontAttribute
        ''' <summary>
        ''' A value of -1 means nothing has been sent yet, so the first call after construction or
        ''' Reset always emits the font, zoom and attribute sequences.
        ''' </summary>
        Private lastFontNr As Integer = -1, lastZoomX As Integer = -1, lastZoomY As Integer = -1
        Private lastAttribut As Integer = -1

        Private aktGeraet As clsQUAREZO

        Public Sub New(ByVal Geraet As clsQUAREZO)
            aktGeraet = Geraet
        End Sub

        Public Sub Reset()
            lastFontNr = -1
            lastZoomX = -1
            lastZoomY = -1
            lastAttribut = -1
        End Sub

        ''' <summary>
        ''' Returns only the sequences whose values differ from the cached ones, in the order font,
        ''' zoom, attribute. It returns an empty string when nothing changed, so callers can append
        ''' the result without checking it.
        ''' </summary>
        Public Function GetFontAttribut(ByVal FormatFont As ZalleRex.clsFormatRasterText) As String
            'lokale Variablen
            Dim FontNr As Integer, retstr As String, tstr As String
            retstr = ""
            FontNr = 0

            With FormatFont
                If .Fontname.StartsWith("standard", StringComparison.OrdinalIgnoreCase) Then
                    FontNr = 0
                ' For a name of up to six characters the "Font" text is removed and the rest is
                ' read with Val, so "Font3" gives 3. Longer names take only the single character
                ' at index 5.
                ElseIf .Fontname.StartsWith("Font", StringComparison.OrdinalIgnoreCase) Then
                    'Fontnamen erlauben "Font0", bzw. "Font1" ..9
                    'alternativ auch nur eine Zahl ("Font" wird dann abgeschnitten und nur die Zahl wird genutzt)
                    tstr = .Fontname
                    If tstr.Length > 6 Then
                        FontNr = Val(.Fontname.Substring(5, 1))
                    Else
                        FontNr = Val(.Fontname.Replace("Font", ""))
                    End If
                Else
                    'auf möglicherweise vorhandenen Rasterfontnamen testen
                    FontNr = aktGeraet.UsedTerminalRasterFonts.Add(.Fontname).TerminalID
                End If

                If (lastFontNr <> FontNr) Then
                    lastFontNr = FontNr
                    retstr = ESC & "GF" & FontNr & ";"
                End If

                ' X and Y are compared and sent as a pair, so a change in either one resends both.
                If lastZoomX <> .ZoomX Or lastZoomY <> .ZoomY Then
                    lastZoomX = .ZoomX
                    lastZoomY = .ZoomY
                    retstr = retstr & ESC & "GZ" & .ZoomX & "," & .ZoomY & ";"
                End If

                Dim curAttribut As Integer = 0
                ' Any value other than Nein counts as underlined, which gives attribute 1.
                ' Otherwise the attribute is 0.
                If .Underline <> eJaNein.Nein Then
                    curAttribut = 1 '&H01
                End If

                If lastAttribut <> curAttribut Then
                    lastAttribut = curAttribut
                    retstr = retstr & ESC & "GA" & curAttribut & ";"
                End If

            End With
            GetFontAttribut = retstr
        End Function

    End Class


    Public Class clsGALDEVIKColorAttribute
        Private lastForecolorIndex As Integer = -1 ' Tabellenindex im Terminal
        Private lastBackcolorIndex As Integer = -1
        Private lastSpecialcolor1Index As Integer = -1
        Private lastSpecialcolor2Index As Integer = -1

        Public Sub New()

        End Sub

        Public Sub Reset()
            lastForecolorIndex = -1
            lastBackcolorIndex = -1
            lastSpecialcolor1Index = -1
            lastSpecialcolor2Index = -1
        End Sub

        ''' <summary>
        ''' Each later change replaces retstr with a longer list that repeats the earlier values. If
        ''' only the background changes (foreground 3, background 0), the result is ESC "G#3,0;". If
        ''' only special colour 1 changes to 5, the result is ESC "G#3,0,5;". Special colours given
        ''' as -1 are neither compared nor cached.
        ''' </summary>
        Public Function GetColorAttribut(ByVal FCIndex As Integer, ByVal BCIndex As Integer, _
                                         Optional ByVal SC1Index As Integer = -1, Optional ByVal SC2Index As Integer = -1) As String
            Dim retstr As String = ""

            If lastForecolorIndex <> FCIndex Then
                lastForecolorIndex = FCIndex
                retstr = "G#" & FCIndex
            End If

            If lastBackcolorIndex <> BCIndex Then
                lastBackcolorIndex = BCIndex
                retstr = "G#" & FCIndex & "," & BCIndex
            End If

            If SC1Index <> -1 Then
                If lastSpecialcolor1Index <> SC1Index Then
                    lastSpecialcolor1Index = SC1Index
                    retstr = "G#" & FCIndex & "," & BCIndex & "," & SC1Index
                End If
            End If

            If SC2Index <> -1 Then
                If lastSpecialcolor2Index <> SC2Index Then
                    lastSpecialcolor2Index = SC2Index
                    retstr = "G#" & FCIndex & "," & BCIndex & "," & SC1Index & "," & SC2Index
                End If
            End If

            ' ESC and the closing ";" are added only when some index changed, so an unchanged call
            ' returns an empty string.
            If retstr <> "" Then
                retstr = ESC & retstr & ";"
            End If

            Return retstr
        End Function
    End Class

    Public Enum eTE2Buttontyp
        Ausgang = 0
        Lichtszene = 1
        Rolladen = 2
        Relais = 3
        Relaisposition = 4
        tasten = 5
        Tableau = 6
        Messwertverarbeitung = 7
        Sonstige = 8
        Regler = 9
        Medienbefehle = 10
    End Enum

    Public Enum eTE2Objekttypen
        Projekt = 0
        Seite = 1
        Objekt = 2
        Makro = 3
        Navigationsbutton = 4
        Steuerbutton = 5
        Statusanzeige = 6
        Textfeld = 7
        Bild_Icon = 10
        Timerbutton = 11
    End Enum

    ''' <summary>
    ''' Selects which column pair ImportTE2GetSteuerbefehl reads: kurz uses the _press columns, lang
    ''' the _hold columns and los the _release columns.
    ''' </summary>
    Public Enum eTE2Tastenevent
        kurz = 0
        lang = 1
        los = 2
    End Enum

    ''' <summary>
    ''' Returns Nothing when the text command is empty and the macro number is not positive.
    ''' </summary>
    Private Function ImportTE2GetSteuerbefehl( _
                ByRef r As DataRow, _
                ByVal Tastenevent As eTE2Tastenevent, _
                ByVal Button As clsDALRETROTouchbutton) As clsSteuerbefehlDALRETRO
        Dim retcmd As clsSteuerbefehlDALRETRO = Nothing
        Dim kmd As clsKommando
        Dim tstr As String = ""
        Dim Makronummer As Long = -1

        Select Case Tastenevent
            Case eTE2Tastenevent.kurz
                tstr = r("Befehl_press")
                Makronummer = r("Makro_press")
            Case eTE2Tastenevent.lang
                tstr = r("Befehl_hold")
                Makronummer = r("Makro_hold")
            Case eTE2Tastenevent.los
                tstr = r("Befehl_release")
                Makronummer = r("Makro_release")
        End Select

        If tstr <> "" Then
            'Befehl erzeugen
            kmd = New clsLCNfreierBefehl
            CType(kmd, clsLCNfreierBefehl).Befehl = tstr
            retcmd = New clsSteuerbefehlDALRETRO
            retcmd.Kommando = kmd
        End If

        ' A positive macro number replaces any text command built just above, so a row that has
        ' both yields only the macro.
        If Makronummer > 0 Then
            kmd = New clsGALDEVIKMakro
            CType(kmd, clsGALDEVIKMakro).Makronummer = Makronummer
            retcmd = New clsSteuerbefehlDALRETRO
            retcmd.Kommando = kmd
        End If

        Return retcmd
    End Function

    ''' <summary>
    ''' Gerätedatum setzen
    ''' </summary>
    ''' <remarks>
    ''' Tag/Monat/Jahr/Wt
    ''' Stunde/Minute/Sekunde
    ''' </remarks>
    Public Sub SetDateTime()
        ' The time is sent first as hour, minute and second followed by a trailing 0. The date
        ' then follows as a separate transmission.
        Dim Befehl As String = ESC & "CST"

        Befehl &= Now.Hour & ","
        Befehl &= Now.Minute & ","
        Befehl &= Now.Second & ",0;"

        SerialCom.Sendtext(Befehl, False, 0)

        Befehl = ESC & "CSD"
        Befehl &= Now.Day & ","
        Befehl &= Now.Month & ","
        Befehl &= Now.Year & ","
        ' 1 - Montag bis 7 - Sonntag
        Befehl &= (Weekday(Now, FirstDayOfWeek.Monday) - 1) & _
                  ";"

        SerialCom.Sendtext(Befehl, False, 0)

    End Sub 'SetDateTime

End Class
