' Converts the objects of a page, read from a TE2 SQLite project database, into DALRETRO page
' objects: static texts, pictures, control buttons and timer buttons. Each importer receives the
' object's base row (ID, Bezeichnung, color indices), the target page and an open connection. It
' then reads the type-specific table keyed by Objekt_ID. Bounds are taken from the page's
' MDraw.ObjGetBounds at the moment of the call. Color indices are resolved through the page's
' Palette, with 255 meaning transparent. Picture and button importers add their result to
' Seite.TEObjekte themselves, while the text importer returns its object to the caller; timer
' buttons also register a timer in myDALRETROTimers.
Imports ZalleRex

Partial Public Class clsQUAREZO
    Inherits clsDALRETROGeraet

    ''' <summary>
    ''' Builds a text object from the object's Texte row and its format and returns it without
    ''' adding it to Seite.TEObjekte, so placing it is up to the caller. It expects at least one
    ''' Texte row, because Rows(0) is read unconditionally.
    ''' </summary>
    Private Function ImportTE2Systext(ByVal Objektdaten As System.Data.DataRow, ByVal Seite As clsSeite, ByVal con As Mono.Data.Sqlite.SqliteConnection) As clsDALRETROText
        Dim da As Mono.Data.Sqlite.SqliteDataAdapter
        Dim Tabelle As New System.Data.DataTable
        Dim myText As clsDALRETROText
        Dim myRow As DataRow

        myText = New clsDALRETROText

        da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Texte where Objekt_ID=?", con)
        ' Mono.Data.Sqlite binds ? placeholders by position and ignores the parameter name, so
        ' parameters must be added in placeholder order.
        da.SelectCommand.Parameters.AddWithValue("@Objekt_ID", Objektdaten("ID"))
        da.Fill(Tabelle)
        With myText
            .Parent = Seite
            ' The name is a fixed prefix plus the object ID, e.g. ID 17 gives "Text 17".
            .Bezeichnung = "Text " & Objektdaten("ID")
            .Begrenzung.Bounds = Seite.MDraw.ObjGetBounds()

            ' Index 255 means no color and maps to Transparent; any other value is used as an
            ' index into the page palette and cast to Color.
            If Objektdaten("Forecolorindex") = 255 Then
                .Textfarbe = Color.Transparent
            Else
                .Textfarbe = CType(Seite.Palette(CInt(Objektdaten("Forecolorindex"))), System.Drawing.Color)
            End If
        End With

        ' Only the first row is used; any further Texte rows for the same object are ignored.
        myRow = Tabelle.Rows(0)
        myText.Beschriftung = myRow("Text")
        ' The format comes from a second query on the same table, keyed by this row's Objekt_ID,
        ' which equals the object's ID.
        myText.Format = ImportTE2Textformat(CInt(myRow("Objekt_ID")), con)

        da.Dispose()
        Tabelle = Nothing

        Return myText
    End Function

    ''' <summary>
    ''' Reads font, zoom and underline from the object's first Texte row. ObjektID is an Integer
    ''' concatenated into the SQL, so only its digits enter the statement.
    ''' </summary>
    Private Function ImportTE2Textformat(ByVal ObjektID As Integer, ByVal con As Mono.Data.Sqlite.SqliteConnection) As clsFormatRasterText
        Dim daFormat As Mono.Data.Sqlite.SqliteDataAdapter
        Dim TabelleFormat As New System.Data.DataTable
        Dim myformatRow As DataRow
        Dim myFormat As New clsFormatRasterText

        daFormat = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Texte where Objekt_ID=" & ObjektID, con)
        daFormat.Fill(TabelleFormat)


        myformatRow = TabelleFormat.Rows(0)
        ' The font number is mapped to a name by prefixing it, e.g. FontNr 2 gives "Font2".
        myFormat.Fontname = "Font" & myformatRow("FontNr")
        myFormat.ZoomX = CInt(myformatRow("XZoom"))
        myFormat.ZoomY = CInt(myformatRow("YZoom"))
        ' The stored number is cast directly onto eJaNein, so the database values must match that
        ' enum's values.
        myFormat.Underline = CType(CInt(myformatRow("Underline")), GlobalKonstsVars.eJaNein)

        ' Inverse display has no counterpart in the format object; the flag only produces a
        ' warning and is otherwise dropped.
        If CBool(myformatRow("invers")) Then
            Call myLog.log("Inverse Textdarstellung nicht unterstützt", clsLog.eLogEintragsTyp.Warnung, Me)
        End If
        daFormat.Dispose()
        TabelleFormat = Nothing

        Return myFormat

    End Function

    ''' <summary>
    ''' A picture is created only when the file lookup returns a non-empty name. On any lookup or
    ''' copy failure the object is skipped here, the reason having been logged by the lookup.
    ''' </summary>
    Private Sub ImportTE2Bild(ByVal Objektdaten As System.Data.DataRow, ByVal Seite As clsSeite, ByVal con As Mono.Data.Sqlite.SqliteConnection)
        Dim myBildDatei As String
        Dim myBild As clsDALRETROBild

        ' A BildID of -1 makes the lookup go by Objekt_ID instead of by picture ID.
        myBildDatei = ImportTE2GetBilddatei(CInt(Objektdaten("ID")), -1, con)
        If myBildDatei <> "" Then
            myBild = New clsDALRETROBild
            With myBild
                .Parent = Seite
                ' Unlike the text and button importers, the picture also receives the page's MDraw
                ' reference.
                .MDraw = Seite.MDraw
                .Begrenzung.Bounds = Seite.MDraw.ObjGetBounds

                ' The background follows the same rule of 255 meaning transparent.
                If Objektdaten("Backcolorindex") = 255 Then
                    .Bildformat.Hintergrund = Color.Transparent
                Else
                    .Bildformat.Hintergrund = CType(Seite.Palette(CInt(Objektdaten("Backcolorindex"))), System.Drawing.Color)
                End If
            End With
            ' Dateiname receives the bare original file name; the lookup has already copied that
            ' file into Basispfad\Dateien.
            myBild.Dateiname = myBildDatei
            Seite.TEObjekte.Add(myBild)
        End If
    End Sub

    ''' <summary>
    ''' Resolves a picture to its building block (Bildbaustein) and copies the block's file into the
    ''' project's Dateien folder. A positive BildID selects the Bilder row by ID, while zero or a
    ''' negative value selects it by Objekt_ID. Returns origFilename on success and "" on every
    ''' failure path, after logging the reason.
    ''' </summary>
    Private Function ImportTE2GetBilddatei(ByVal ObjektID As Integer, ByVal BildID As Integer, ByVal con As Mono.Data.Sqlite.SqliteConnection) As String
        Dim da As Mono.Data.Sqlite.SqliteDataAdapter
        Dim Tabelle As New System.Data.DataTable
        Dim BausteinID As Integer = -1
        Dim myBausteinTabelle As System.Data.DataTable
        Dim Dateiname As String
        Dim Dateiname_Baustein As String

        If BildID > 0 Then
            da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Bilder where ID=" & BildID, con)
        Else
            da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Bilder where Objekt_ID=" & ObjektID, con)
        End If
        da.Fill(Tabelle)
        If Tabelle.Rows.Count > 0 Then
            ' Only the first matching Bilder row is considered.
            BausteinID = CInt(Tabelle.Rows(0).Item("Baustein_ID"))

            myBausteinTabelle = New System.Data.DataTable
            da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Bildbausteine where ID=" & BausteinID, con)
            da.Fill(myBausteinTabelle)
            If myBausteinTabelle.Rows.Count > 0 Then
                ' The source file is expected next to the database file: the directory of the
                ' connection's Data Source plus origFilename, e.g. Data Source "proj\te2.db" with
                ' origFilename "logo.bmp" gives "proj\logo.bmp".
                Dateiname_Baustein = System.IO.Path.GetDirectoryName(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(con.ConnectionString).DataSource) & "\" & myBausteinTabelle.Rows(0).Item("origFilename")

                Dateiname = Basispfad & "\Dateien\" & myBausteinTabelle.Rows(0).Item("origFilename")

                ' The copy overwrites an existing target, so a reimport refreshes the picture; the
                ' Dateien folder must already exist for File.Copy to succeed.
                If System.IO.File.Exists(Dateiname_Baustein) Then
                    System.IO.File.Copy(Dateiname_Baustein, Dateiname, True)
                    Return myBausteinTabelle.Rows(0).Item("origFilename")
                Else
                    ' A missing source file is logged under code E_1003 with its file name, and
                    ' the method then falls through to return "".
                    Call myLog.log(myBausteinTabelle.Rows(0).Item("origFilename"), "E_1003", clsLog.eLogEintragsTyp.Fehler, Me)
                End If
            Else
                Call myLog.log("Bildbaustein nicht in DB gefunden " & BausteinID, clsLog.eLogEintragsTyp.Fehler, Me)
            End If
            myBausteinTabelle = Nothing
        Else
            ' The message names whichever key was used for the lookup.
            Call myLog.log("Bild nicht in DB gefunden " & If(BildID > 0, BildID, ObjektID), clsLog.eLogEintragsTyp.Fehler, Me)
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Builds a control button from the base row and its SteuerButtons rows, adds the short-press,
    ''' long-press and release commands of every row, then adds the button to the page. It expects
    ''' at least one SteuerButtons row, since Rows(0) supplies the frame flag.
    ''' </summary>
    Private Sub ImportTE2SteuerButton(ByVal Objektdaten As System.Data.DataRow, ByVal Seite As clsSeite, ByVal con As Mono.Data.Sqlite.SqliteConnection)
        Dim da As Mono.Data.Sqlite.SqliteDataAdapter
        Dim Tabelle As New System.Data.DataTable
        Dim myButton As clsDALRETROSteuerbutton
        Dim myBefehlsart As clsBefehlsart
        Dim myBefehl As clsSteuerbefehlDALRETRO
        Dim myRow As DataRow

        da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM SteuerButtons where Objekt_ID=?", con)
        da.SelectCommand.Parameters.AddWithValue("@Objekt_ID", Objektdaten("ID"))
        da.Fill(Tabelle)

        With Seite
            myButton = New clsDALRETROSteuerbutton
            myButton.Parent = Seite
            myButton.Bezeichnung = Objektdaten("Bezeichnung")
            ' InStr returns a 1-based position or 0, so any occurrence of "Kopie" triggers a
            ' rename through SetNewBezeichnung, and the log shows the new name.
            If InStr(myButton.Bezeichnung, "Kopie") > 0 Then
                myButton.SetNewBezeichnung()
                Call myLog.log("Button umbenannt zu" & myButton.Bezeichnung, clsLog.eLogEintragsTyp.Info, myButton)
            End If
            myButton.QuelleButtondarstellung = GlobalKonstsVars.eDALRETROQuelleButtonDarstellung.individuell

            ' Simple raster is the starting style; the frame handling below may switch it to
            ' Transparent.
            myButton.Buttondarstellung.Darstellung = GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
            myButton.Begrenzung.Bounds = .MDraw.ObjGetBounds

            ' The foreground index sets the frame color, the background index the foreground, and
            ' Specialcolorindex1 the inversion color, each with 255 giving Transparent.
            If Objektdaten("Forecolorindex") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = CType(.Palette(CInt(Objektdaten("Forecolorindex"))), System.Drawing.Color)
            End If

            If Objektdaten("Backcolorindex") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = CType(.Palette(CInt(Objektdaten("Backcolorindex"))), System.Drawing.Color)
            End If

            If Objektdaten("Specialcolorindex1") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Invertierung = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Invertierung = CType(.Palette(CInt(Objektdaten("Specialcolorindex1"))), System.Drawing.Color)
            End If

            ' Only the first row's hatrahmen flag decides the frame. With a frame and both indices
            ' at 255, the whole button is drawn transparent; otherwise the frame width is 1.
            ' Without a frame, the width is 0 and the foreground and frame colors are forced to
            ' Transparent, overriding the palette colors set above.
            If CBool(Tabelle.Rows(0)("hatrahmen")) Then
                If CBool(Objektdaten("Forecolorindex") = 255 And Objektdaten("Backcolorindex") = 255) Then
                    myButton.Buttondarstellung.Darstellung = GlobalKonstsVars.eTouchButtonDarstellung.Transparent
                Else
                    myButton.Buttondarstellung.Rahmen = 1
                End If
            Else
                myButton.Buttondarstellung.Rahmen = 0
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            End If


            ImportTE2FindButtonbeschriftung(Objektdaten, con, myButton, Seite)

            For Each myRow In Tabelle.Rows
                With myRow
                    ' A non-empty Befehl_press selects a serial command type, using
                    ' Ausgangsschnittstelle as the COM port number; otherwise the command type is
                    ' internal.
                    If .Item("Befehl_press") <> "" Then
                        myBefehlsart = New clsBefehlsartSeriell
                        CType(myBefehlsart, clsBefehlsartSeriell).ComPort = CInt(.Item("Ausgangsschnittstelle"))
                    Else
                        myBefehlsart = New clsBefehlsartIntern
                    End If

                    ' One Befehlsart instance is shared by all three commands built from this row.
                    ' Any event for which the helper returns Nothing is left out.
                    myBefehl = ImportTE2GetSteuerbefehl(myRow, eTE2Tastenevent.kurz, myButton)
                    If Not myBefehl Is Nothing Then
                        myBefehl.Befehlsart = myBefehlsart
                        myButton.BefehleKurz.Add(myBefehl)
                    End If
                    myBefehl = ImportTE2GetSteuerbefehl(myRow, eTE2Tastenevent.lang, myButton)
                    If Not myBefehl Is Nothing Then
                        myBefehl.Befehlsart = myBefehlsart
                        myButton.BefehleLang.Add(myBefehl)
                    End If
                    myBefehl = ImportTE2GetSteuerbefehl(myRow, eTE2Tastenevent.los, myButton)
                    If Not myBefehl Is Nothing Then
                        myBefehl.Befehlsart = myBefehlsart
                        myButton.BefehleLos.Add(myBefehl)
                    End If
                End With
            Next
            .TEObjekte.Add(myButton)
        End With
    End Sub


    ''' <summary>
    ''' Builds a timer button styled like the control button, plus one clsDALRETROTimer named after
    ''' it, whose targets are LCN commands taken from the object's SteuerButtons rows. It expects at
    ''' least one TimerButtons row.
    ''' </summary>
    Private Sub ImportTE2TimerButton(ByVal Objektdaten As System.Data.DataRow, ByVal Seite As clsSeite, ByVal con As Mono.Data.Sqlite.SqliteConnection)
        Dim da As Mono.Data.Sqlite.SqliteDataAdapter
        Dim Tabelle As New System.Data.DataTable
        Dim myButton As clsDALRETROTimerbutton
        Dim myBefehlsart As clsBefehlsartLCN
        Dim myBefehl As clsSteuerbefehlDALRETRO
        Dim myTimer As clsDALRETROTimer
        Dim i As Integer
        Dim myRow As System.Data.DataRow

        da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM TimerButtons where Objekt_ID=?", con)
        da.SelectCommand.Parameters.AddWithValue("@Objekt_ID", Objektdaten("ID"))
        da.Fill(Tabelle)

        With Seite
            myButton = New clsDALRETROTimerbutton
            myButton.Parent = Seite
            myButton.Bezeichnung = Objektdaten("Bezeichnung")
            If InStr(myButton.Bezeichnung, "Kopie") > 0 Then
                myButton.SetNewBezeichnung()
                Call myLog.log("Button umbenannt zu" & myButton.Bezeichnung, clsLog.eLogEintragsTyp.Info, myButton)
            End If


            myButton.QuelleButtondarstellung = GlobalKonstsVars.eDALRETROQuelleButtonDarstellung.individuell

            myButton.Buttondarstellung.Darstellung = GlobalKonstsVars.eTouchButtonDarstellung.einfache_Raster
            myButton.Begrenzung.Bounds = .MDraw.ObjGetBounds

            If Objektdaten("Forecolorindex") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = CType(.Palette(CInt(Objektdaten("Forecolorindex"))), System.Drawing.Color)
            End If

            If Objektdaten("Backcolorindex") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = CType(.Palette(CInt(Objektdaten("Backcolorindex"))), System.Drawing.Color)
            End If

            If Objektdaten("Specialcolorindex1") = 255 Then
                myButton.Buttondarstellung.ButtonFarbeSimple.Invertierung = Color.Transparent
            Else
                myButton.Buttondarstellung.ButtonFarbeSimple.Invertierung = CType(.Palette(CInt(Objektdaten("Specialcolorindex1"))), System.Drawing.Color)
            End If

            If CBool(Tabelle.Rows(0)("hatrahmen")) Then
                If CBool(Objektdaten("Forecolorindex") = 255 And Objektdaten("Backcolorindex") = 255) Then
                    myButton.Buttondarstellung.Darstellung = GlobalKonstsVars.eTouchButtonDarstellung.Transparent
                Else
                    myButton.Buttondarstellung.Rahmen = 1
                End If
            Else
                myButton.Buttondarstellung.Rahmen = 0
                myButton.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
                myButton.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            End If

            ImportTE2FindButtonbeschriftung(Objektdaten, con, myButton, Seite)

            myTimer = New clsDALRETROTimer

            ' The name is taken after any rename, so the button's anzuzeigendeTimer entry matches
            ' the timer.
            myTimer.Bezeichnung = myButton.Bezeichnung

            With Tabelle.Rows(0)
                myTimer.Schaltzeit = Tabelle.Rows(0).Item("Default_zeit")
                myTimer.Wochentage = ""
                ' Default_Modus holds one digit per weekday, and position i is passed to
                ' WeekdayName(i), which uses the system's first day of week and current culture. A
                ' "0" appends "_" and any other digit appends the day name's first letter, e.g.
                ' "0110000" under a Sunday-first English setting gives "_MT____". The string must
                ' hold at most seven digit characters for CDbl and WeekdayName to accept it.
                For i = 1 To Len(Tabelle.Rows(0).Item("Default_Modus"))
                    If CDbl(Mid(.Item("Default_Modus"), i, 1)) = 0 Then
                        'Wochentag ist Null
                        myTimer.Wochentage = myTimer.Wochentage & "_"
                    Else
                        'Wochentag ist Eins
                        myTimer.Wochentage = myTimer.Wochentage & Left(WeekdayName(i, False), 1)
                    End If
                Next

                ' The TimerButtons row's Objekt_ID equals the object's ID, so this reads the
                ' SteuerButtons rows of the same object.
                da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM SteuerButtons where Objekt_ID=?", con)
                da.SelectCommand.Parameters.AddWithValue("@Objekt_ID", .Item("Objekt_ID"))
            End With
            ' Clear removes the TimerButtons rows so that the loop sees only SteuerButtons rows;
            ' the old columns stay in the schema unused.
            Tabelle.Clear()
            da.Fill(Tabelle)

            For Each myRow In Tabelle.Rows
                With myRow
                    ' Rows where Buttontyp_press and Buttonmode_press sum to 0 carry no command
                    ' and are skipped.
                    If (.Item("Buttontyp_press") + .Item("Buttonmode_press")) > 0 Then
                        ' Only Ausgangsschnittstelle 1 is imported, as LCN, addressed within
                        ' SegmentNr either to a group when alsGruppe is set or to a module
                        ' otherwise. Other interfaces are only logged for manual entry.
                        If .Item("Ausgangsschnittstelle") = 1 Then
                            myBefehlsart = New clsBefehlsartLCN
                            myBefehlsart.Segment = CInt(myRow("SegmentNr"))
                            If CBool(myRow("alsGruppe")) Then
                                myBefehlsart.LCNZiel = clsBefehlsartLCN.eBefehlsartLCNZiel.Gruppe
                                myBefehlsart.Gruppe = CInt(myRow("Gruppennr"))
                            Else
                                myBefehlsart.Modul = CInt(myRow("ModulNr"))
                            End If

                            ' Only the short-press command of each row becomes a timer target;
                            ' long-press and release commands are not used here.
                            If .Item("Befehl_press") <> "" Then
                                myBefehl = ImportTE2GetSteuerbefehl(myRow, eTE2Tastenevent.kurz, myButton)
                                myBefehl.Befehlsart = myBefehlsart
                                myTimer.Ziele.Add(myBefehl)
                            End If
                        Else
                            Call myLog.log("freie Befehlsstrings, IR, SMS müssen manuell erfasst werden", clsLog.eLogEintragsTyp.Warnung, myButton)
                        End If
                    End If
                End With
            Next

            ' The button refers to the timer by name, and the timer joins the class-wide
            ' myDALRETROTimers before the button is added to the page.
            myButton.anzuzeigendeTimer.Add(myTimer.Bezeichnung)

            myDALRETROTimers.Add(myTimer)
            .TEObjekte.Add(myButton)

        End With

    End Sub

End Class
