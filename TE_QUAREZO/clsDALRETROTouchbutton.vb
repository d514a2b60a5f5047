' Converts a touch button into a terminal macro string. Based on the style's Darstellung it takes
' one of two paths: a rendered-bitmap path or a simple colour-attribute path. Both paths register
' helper macros in the device object's Terminalmakros list and place the returned indices into an
' ESC "Pk" command that also carries the button rectangle. The bitmap path renders the style
' preview, quantizes it to the parent palette and adds it to Terminalbitmaps. Option Strict Off
' lets the methods make late-bound calls such as Terminalmakros.add on the device, which is typed
' only as Object.
Option Strict Off
Option Explicit On 
Imports System.ComponentModel
Imports ZalleRex.BE_Attribute
Imports ZalleRex
Imports ZalleRex.clsTerminalElement
Imports System.Windows.Forms
Imports System.Drawing
Imports ImageManipulation
Imports System.Drawing.Printing


Public Class clsDALRETROTouchbutton
    Inherits ZalleRex.clsDALRETROBaseTouchbutton
    Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro


    ''' <summary>
    ''' The button starts with its own style object. The Buttondarstellung getter may still hand
    ''' back the parent page's style instead, depending on myQuelleButtondarstellung.
    ''' </summary>
    Sub New(ByVal Typname As String)
        MyBase.New(Typname)
        myEbene = eEbenen.Steuerung
        myButtondarstellung = New clsDALRETROTouchButtonStyle
    End Sub

    ''' <summary>
    ''' Renders one state of the button, quantizes it to the parent palette and registers it as a
    ''' device bitmap. It returns an ESC "#B8" command that places that bitmap index at the button's
    ''' top-left corner. Each call adds a new bitmap.
    ''' </summary>
    Protected Function GetButtonBMPMakro(ByVal Zustand As eButtonState) As String
        Dim buttonTextTransparenz As Boolean
        Dim buttonarea As New Rectangle(0, 0, myBegrenzung.Breite, myBegrenzung.Hoehe)
        Dim bitmapIndex As Integer = 0
        Dim tmpNamebutton As String
        Dim bmpButtondarstellung As Bitmap
        Dim quantizer As ImageManipulation.PaletteQuantizer
        Dim terminalBitmap As clsTerminalBitmap

        GetButtonBMPMakro = ""


        ' The preview is rendered with SymbolischeTransparenz off and the old value is then
        ' restored. The style may be the page's shared style, so leaving it changed would affect
        ' other buttons.
        buttonTextTransparenz = Me.Buttondarstellung.SymbolischeTransparenz
        Me.Buttondarstellung.SymbolischeTransparenz = False
        bmpButtondarstellung = Me.Buttondarstellung.Preview(buttonarea.Size, myBeschriftung, Zustand)
        Buttondarstellung.SymbolischeTransparenz = buttonTextTransparenz

        quantizer = New ImageManipulation.PaletteQuantizer(myParent.Palette)
        Dim Geraet As Object = GetToplevelParent("")
        ' "####" is replaced by the bitmap index when the file is saved. For example, index 7,
        ' Bezeichnung "OK" and the pressed state give basispfad\temp\7_OK_pressed.bmp.
        tmpNamebutton = Geraet.basispfad & "\temp\####_" & myBezeichnung

        Dim bearbeitetesBild As Array = quantizer.QuantizeToByteArray(bmpButtondarstellung)
        Select Case Zustand
            Case eButtonState.normal
            Case eButtonState.pressed
                tmpNamebutton &= "_pressed"
            Case eButtonState.active
                tmpNamebutton &= "_active"
        End Select

        ' The bitmap is registered under myBezeichnung for every state; the state appears only in
        ' the saved file name.
        terminalBitmap = New clsTerminalBitmap(bearbeitetesBild, myBezeichnung, clsTerminalBitmap.eBildTyp.Bitmap, Color.Transparent)
        bitmapIndex = Geraet.Terminalbitmaps.Add(terminalBitmap)

        ' With UseSeitenhintergrund an extra ",255" argument is added. For example, index 3 at X
        ' 10, Y 20 gives "#B8,3,10,20,255;" instead of "#B8,3,10,20;".
        If Buttondarstellung.UseSeitenhintergrund = True Then
            GetButtonBMPMakro = GetButtonBMPMakro & ESC & "#B8," & bitmapIndex & "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ",255;"
        Else
            GetButtonBMPMakro = GetButtonBMPMakro & ESC & "#B8," & bitmapIndex & "," & myBegrenzung.XPos & "," & myBegrenzung.YPos & ";"
        End If

        ' The quantized image is written to disk only for user levels above admin. Using disposes
        ' it afterwards.
        If aktUserlevel > eUserLevel.admin Then
            Using quantisiertesBild As Bitmap = quantizer.Quantize(bmpButtondarstellung)
                quantisiertesBild.Save(tmpNamebutton.Replace("####", bitmapIndex.ToString) & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
            End Using
        End If

        ' The preview can be released here because the quantized byte array was already taken from
        ' it.
        bmpButtondarstellung.Dispose()
        quantizer = Nothing
    End Function

    Public Overridable Overloads Function toGALDEVIKMacro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String Implements ZalleRex.Interfaces.IBEConvertToGALDEVIKMacro.toGALDEVIKMacro

        ' Because ObjektID is ByRef, the caller's counter advances before either path uses it, so
        ' consecutive buttons get consecutive IDs.
        ObjektID += 1 ' ObjekttabIndex 0 wird im CFG nicht verwendet

        Select Case Me.Buttondarstellung.Darstellung
            Case eTouchButtonDarstellung.grafiktasten
                Return DesignerButtontoGALDEVIKMakro(ObjektID, Geraet)
            Case eTouchButtonDarstellung.einfache_Raster, eTouchButtonDarstellung.einfaches_Bloecke, eTouchButtonDarstellung.Transparent
                Return SimpleButtontoGALDEVIKMakro(ObjektID, Geraet)
            Case Else
                ' An unsupported style yields an empty string, but the ObjektID has already been
                ' consumed.
                Info.ShowInfo("Buttondarstellung nicht unterstützt/toGALDEVIKMacro : " & myParent.bezeichnung & "/" & myBezeichnung)
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Builds the graphic-button macro: the idle image command, then "Pk" with the rectangle, mode
    ''' 3 and macro IDs in the order Kurz, lang, los, down.
    ''' </summary>
    Private Function DesignerButtontoGALDEVIKMakro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String


        Dim Terminalmakro As clsTerminalElement
        Dim Bildmakro As String
        Dim MakroID As Integer
        Dim BildmakroGedrueckt, tmpMakro As String
        Dim tmpNamebutton As String

        '*** Startbilder für Button ermitteln, Klasse default Buttondarstellung -> Grafik in Makro umwandeln
        If Not Geraet.usedbuttonstyles.contains(Buttondarstellung.ButtonStyle) Then
            ' Each button style is recorded once per device.
            Geraet.UsedButtonstyles.add(Buttondarstellung.ButtonStyle)
        End If

        tmpMakro = ""
        MakroID = 0

        '
        ' Makro erstellen für Grafik nach Pressed bzw Active
        '
        BildmakroGedrueckt = GetButtonBMPMakro(eButtonState.pressed)
        ' Two bitmaps are added per button: the pressed image and either the active or the normal
        ' image.
        If Me.myIsActive Then
            Bildmakro = GetButtonBMPMakro(eButtonState.active)
        Else
            Bildmakro = GetButtonBMPMakro(eButtonState.normal)
        End If


        ' The idle image command comes before the "Pk" command in the output.
        tmpMakro &= Bildmakro

        ' Touchbutton
        tmpMakro &= ESC & "Pk" & ObjektID & ","
        With myBegrenzung
            tmpMakro &= .XPos & "," & .YPos & "," & (.XPos + .Breite) & "," & (.YPos + .Hoehe)
        End With
        tmpMakro &= ",3,"

        ' interne Makros für vorgang beim Klicken/Pressed/toggle verwenden
        ' 1. Klick Makro aufbewahren für spätere Verwendung
        tmpNamebutton = myParent.bezeichnung & "_" & myBezeichnung

        ' The Kurz and los macros both hold the idle image command, while the down macro holds the
        ' pressed image command.
        Terminalmakro = New clsTerminalElement(tmpNamebutton & "_Kurz", Bildmakro)
        ' das Makro in der Geräteliste der Makros verewigen
        MakroID = Geraet.Terminalmakros.add(Terminalmakro)

        tmpMakro &= MakroID
        ' 3. unPressed Makro (Datenfeld lang)
        Select Case Me.GetType.Name

            ' The type name is compared as a string, so subclasses with other names fall into Case
            ' Else. Timer and navigation buttons register no lang macro and leave that field
            ' empty.
            Case "clsDALRETROTimerbutton", "clsDALRETRONavigationsbutton"


                tmpMakro &= ","

            Case Else

                Terminalmakro = New clsTerminalElement(tmpNamebutton & "_lang", "")
                ' das Makro in der Geräteliste der Makros verewigen
                MakroID = Geraet.Terminalmakros.add(Terminalmakro)

                ' The field receives the literal token "<MakroID_lang>", not the number returned
                ' by add.
                tmpMakro &= ",<MakroID_lang>"

        End Select


        ' 2. los Makro aufbewahren für spätere Verwendung
        Terminalmakro = New clsTerminalElement(tmpNamebutton & "_los", Bildmakro)
        ' das Makro in der Geräteliste der Makros verewigen
        MakroID = Geraet.Terminalmakros.add(Terminalmakro)

        tmpMakro = tmpMakro & "," & MakroID

        '
        ' 4. auf DOWN Makro (Datenfeld tief)
        '
        Terminalmakro = New clsTerminalElement(tmpNamebutton & "_down", BildmakroGedrueckt)
        ' das Makro in der Geräteliste der Makros verewigen
        MakroID = Geraet.Terminalmakros.add(Terminalmakro)

        ' Example: a rectangle of X 10, Y 20, width 100, height 40 with ObjektID 5 and macro IDs
        ' Kurz 12, lang 13, los 14, down 15 gives "Pk5,10,20,110,60,3,12,<MakroID_lang>,14,15;". A
        ' timer button with Kurz 12, los 13, down 14 gives "Pk5,10,20,110,60,3,12,,13,14;".
        DesignerButtontoGALDEVIKMakro = tmpMakro & "," & MakroID & ";"

    End Function

    ''' <summary>
    ''' Builds the simple-button macro in this order: an optional colour attribute, then "Pk" with
    ''' mode 3 or 4 and empty helper macros, then the label text formatting. The Transparent style
    ''' adds no colour prefix, so tmpMakro stays empty until "Pk".
    ''' </summary>
    Private Function SimpleButtontoGALDEVIKMakro(ByRef ObjektID As Integer, ByRef Geraet As Object) As String

        Dim isWhite As Boolean = False

        Dim Terminalmakro As clsTerminalElement
        Dim MakroID As Integer
        Dim tmpMakro As String = ""
        Dim tmpNamebutton As String

        Dim Rahmenindex, Vordergrundindex, Invertierungsindex As Integer


        Select Case Me.Buttondarstellung.Darstellung

            Case eTouchButtonDarstellung.einfache_Raster


                Rahmenindex = myParent.Palette.Paletteindex(CType(Buttondarstellung.ButtonFarbeSimple, clsFormatFarbeSimpleButton).Rahmen)
                Vordergrundindex = myParent.Palette.Paletteindex(CType(Buttondarstellung.ButtonFarbeSimple, clsFormatFarbeSimpleButton).Vordergrund)
                Invertierungsindex = myParent.Palette.Paletteindex(CType(Buttondarstellung.ButtonFarbeSimple, clsFormatFarbeSimpleButton).Invertierung)
                MakroID = 0
                ' When all three palette indices are 255, the button is emitted with mode 3, the
                ' same as Transparent.
                If Rahmenindex = 255 And Vordergrundindex = 255 And Invertierungsindex = 255 Then isWhite = True


                tmpMakro = Geraet.GALDEVIKColorAttribute.GetColorAttribut(Rahmenindex, Vordergrundindex, Invertierungsindex)


            Case eTouchButtonDarstellung.einfaches_Bloecke

                tmpMakro = Geraet.GALDEVIKColorAttribute.GetColorAttribut(255, 255, 255)
                ' This sets Rahmen on the style object itself, which can be the page's shared
                ' style. The value is later passed to toGALDEVIKMacroEX.
                Buttondarstellung.Rahmen = 1

        End Select

        tmpMakro &= ESC & "Pk" & ObjektID & ","
        With myBegrenzung
            tmpMakro &= .XPos & "," & .YPos & "," & (.XPos + .Breite) & "," & (.YPos + .Hoehe)
        End With

        If Buttondarstellung.Darstellung = eTouchButtonDarstellung.Transparent Or isWhite Then
            tmpMakro &= ",3,"
        Else
            tmpMakro &= ",4,"
        End If

        tmpNamebutton = myParent.bezeichnung & "_" & myBezeichnung

        Terminalmakro = New clsTerminalElement(tmpNamebutton & "_Kurz", "")
        ' das Makro in der Geräteliste der Makros verewigen
        MakroID = Geraet.Terminalmakros.add(Terminalmakro)

        tmpMakro &= MakroID

        Select Case Me.GetType.Name

            Case "clsDALRETROTimerbutton", "clsDALRETRONavigationsbutton"

                ' The command is closed with three empty fields after the Kurz ID.
                tmpMakro &= ",,,;"

            Case Else

                ' wird für unPressed verwendet (& lang)
                Terminalmakro = New clsTerminalElement(tmpNamebutton & "_lang", "")
                ' das Makro in der Geräteliste der Makros verewigen
                MakroID = Geraet.Terminalmakros.add(Terminalmakro)

                tmpMakro &= ",<MakroID_lang>"

                ' wird für Pressed verwendet (& los)
                Terminalmakro = New clsTerminalElement(tmpNamebutton & "_los", "")
                ' das Makro in der Geräteliste der Makros verewigen
                MakroID = Geraet.Terminalmakros.add(Terminalmakro)

                ' Example: a Kurz ID of 8 gives "...,4,8,<MakroID_lang>,<MakroID_los>,;". The lang
                ' and los IDs from add are not inserted as numbers.
                tmpMakro &= ",<MakroID_los>,;"

        End Select

        ' Text is emitted only for a non-empty label. The block style takes its text colour from
        ' ButtonFarbe, the others from ButtonFarbeSimple, and the optional third argument is left
        ' out.
        If myBeschriftung <> "" Then
            Select Case Buttondarstellung.Darstellung
                Case eTouchButtonDarstellung.einfaches_Bloecke

                    tmpMakro &= Geraet.GALDEVIKColorAttribute.GetColorAttribut(myParent.Palette.Paletteindex(Buttondarstellung.ButtonFarbe.Text), 255, )

                Case Else

                    tmpMakro &= Geraet.GALDEVIKColorAttribute.GetColorAttribut(myParent.Palette.Paletteindex(Buttondarstellung.ButtonFarbeSimple.Text), 255, )

            End Select

            ' The text format macros reuse the same ObjektID as the "Pk" command and are appended
            ' after it.
            tmpMakro &= Buttondarstellung.TextFormatRaster.toGALDEVIKMacro(ObjektID, Geraet)
            tmpMakro &= Buttondarstellung.TextFormatRaster.toGALDEVIKMacroEX(myBegrenzung, myBeschriftung, Geraet, Buttondarstellung.Rahmen, -1)
        End If

        SimpleButtontoGALDEVIKMakro = tmpMakro
    End Function


    ''' <summary>
    ''' Runs the base update first, then forces the MetaDraw surface to a transparent background.
    ''' This step is skipped when myMDraw is Nothing.
    ''' </summary>
    Public Overrides Sub UpdateLook()

        MyBase.UpdateLook()

        If Not myMDraw Is Nothing Then
            With myMDraw
                .BackColor = Farbe_transparent
                .BackStyle = WELRONEX.MetaDraw.BackStyle.Transparent
            End With
        End If

    End Sub

    ''' <summary>
    ''' When the source is Seitenstil the getter returns the parent's style, or Nothing if there is
    ''' no parent; the export methods here need a parent in that case. Parent is set to this button
    ''' on each read, so a shared page style points to the last button that read it. The setter
    ''' passes the value to the base property.
    ''' </summary>
    <Contextdepending(), Category("Format")> _
    Public Overloads Property Buttondarstellung() As clsDALRETROTouchButtonStyle
        Get
            Dim lokDarstellung As clsDALRETROTouchButtonStyle
            If myQuelleButtondarstellung = eDALRETROQuelleButtonDarstellung.Seitenstil Then
                If Not myParent Is Nothing Then
                    lokDarstellung = myParent.Buttondarstellung
                Else
                    Return Nothing
                End If
            Else
                lokDarstellung = myButtondarstellung
            End If

            lokDarstellung.Parent = Me
            Return lokDarstellung

        End Get
        Set(ByVal Value As clsDALRETROTouchButtonStyle)
            MyBase.Buttondarstellung = Value
        End Set
    End Property


End Class
