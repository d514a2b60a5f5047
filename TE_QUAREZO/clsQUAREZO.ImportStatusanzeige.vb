' Imports a status display control from a TE 2.x SQLite project database into a page.
' ImportTE2Statuscontrol takes the object's row and reads its Statusanzeigen record over the open
' connection. It picks a data source from the record's Format, then builds one or two status
' ranges whose kind, colours, limits and actions also depend on Format. Text formats and pictures
' come from ImportTE2Textformat and ImportTE2GetBilddatei, and colour indices are resolved through
' the page palette. Unsupported formats are reported through myLog as warnings, and the control is
' still appended to the page's TEObjekte at the end.
Imports Mono.Data.Sqlite

Imports WELRONEX.MetaDraw

Partial Public Class clsQUAREZO
    Inherits ZalleRex.clsDALRETROGeraet


#Region "Import aus TE 2.x"

    ''' <summary>
    ''' Objektdaten is the object's row (ID, Bezeichnung, colour indices), Seite is the target page
    ''' whose MDraw and Palette are used, and con is an open connection to the TE 2.x database.
    ''' </summary>
    Private Sub ImportTE2Statuscontrol(ByVal Objektdaten As DataRow, ByVal Seite As clsSeite, ByVal con As SqliteConnection)
        Dim statuscontroldata As New DataTable, adapter As SqliteDataAdapter
        ' quelle is typed Object so the branches below can assign a clsQuelleSystem and later read
        ' inputmin and inputmax by late binding; it stays Nothing for formats 9 and 10.
        Dim quelle As Object


        Dim sta As clsDALRETROStatusanzeige
        Dim statusbereich As clsLCNStatusbereich
        Dim tempadapter As SqliteDataAdapter
        Dim steuerbefehl As clsSteuerbefehlDALRETRO
        Dim tempseite As Integer


        ' Only the first returned row is used (Rows(0) below), so the query must return at least
        ' one record for this object.
        adapter = New SqliteDataAdapter("SELECT * FROM Statusanzeigen where Objekt_ID=?", con)
        adapter.SelectCommand.Parameters.AddWithValue("@Objekt_ID", Objektdaten("ID"))

        adapter.Fill(statuscontroldata)

        'Statuscontrol generieren
        sta = New clsDALRETROStatusanzeige
        sta.Parent = Seite
        sta.Bezeichnung = Objektdaten("Bezeichnung")

        ' InStr is 1-based and returns 0 when the text is not found, so "Kopie" anywhere in the
        ' name, e.g. "Licht Kopie 2", triggers renaming; the log entry is written afterwards and
        ' reports the name SetNewBezeichnung left.
        If InStr(sta.Bezeichnung, "Kopie") > 0 Then
            sta.SetNewBezeichnung()
            myLog.log("Control umbenannt zu" & sta.Bezeichnung, ZalleRex.clsLog.eLogEintragsTyp.Info, sta)
        End If


        sta.MDraw = Seite.MDraw
        ' The bounds are taken from the page's MDraw in pixel coordinates and are read again at
        ' the end, after all ranges exist.
        sta.Begrenzung.Bounds = Seite.MDraw.ObjGetBounds(WELRONEX.MetaDraw.CoordType.Pixels)


        quelle = Nothing

        With statuscontroldata.Rows(0)




            ' The source is chosen first because the range branches below derive their limits from
            ' it. Format 6 gets the system date/time source, 9 and 10 only log a warning and keep
            ' quelle Nothing, and every other value, including 0 to 5 and 7, uses the record's
            ' Quelle column as the Variable of a system source.
            Select Case CInt(.Item("Format"))
                Case 6 'Datum/Uhrzeit


                    quelle = New clsQuelleSystem

                    DirectCast(quelle, clsQuelleSystem).SystemQuelle = clsQuelleSystem.eQuelleSystem.Datum_Zeit

                Case 9 'Variable/Merker

                    myLog.log("Import Statuscontrol 'Variable' nicht unterstützt", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Seite)

                Case 10 'Extron

                    myLog.log("Import Statuscontrol 'Extron' nicht unterstützt", ZalleRex.clsLog.eLogEintragsTyp.Warnung, Seite)

                Case Else


                    quelle = New clsQuelleSystem
                    DirectCast(quelle, clsQuelleSystem).SystemQuelle = clsQuelleSystem.eQuelleSystem.Variable
                    DirectCast(quelle, clsQuelleSystem).Variable = .Item("Quelle")

            End Select

            sta.AnzeigeQuelle = quelle

            ' This range is created for every format; formats 5 and 6 replace it with a fresh
            ' object, which then has neither Status nor Parent set here.
            statusbereich = New clsLCNStatusbereich
            statusbereich.Status = ZalleRex.GlobalKonstsVars.eStatus.isnew
            statusbereich.Parent = sta

            If CInt(.Item("Format")) = 0 Then 'Zahlenanzeige

                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zahl
                ' Anzeigestellen adds kommapos to Laenge, and Nachkommastellen negates KommaPos.
                ' For example, Laenge 6 and KommaPos -2 give 4 display places with 2 decimals,
                ' while KommaPos 0 gives 0 decimals and places equal to Laenge.
                statusbereich.Anzeigestellen = .Item("Laenge") + .Item("kommapos")
                statusbereich.Nachkommastellen = -1 * .Item("KommaPos")


                ' A colour index of 255 means transparent; any other value is looked up in the
                ' page palette. Every branch that sets colours repeats this rule.
                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.Farbe.Text = Color.Transparent
                Else
                    statusbereich.Farbe.Text = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.Farbe.Hintergrund = Color.Transparent
                Else
                    statusbereich.Farbe.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If

                statusbereich.Format = ImportTE2Textformat(.Item("Objekt_ID"), con)
                ' The limits span the source's whole input range, scaled by BeispielwertSkaliert;
                ' inputmin and inputmax are resolved on quelle by late binding at run time.
                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)


                sta.Bereiche.Add(statusbereich)

            ElseIf CInt(.Item("Format")) = 1 Then 'zweizustandsanzeige

                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zustand


                statusbereich.Format = ImportTE2Textformat(.Item("Objekt_ID"), con)

                statusbereich.Text = .Item("TextOff")

                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.Farbe.Text = Color.Transparent
                Else
                    statusbereich.Farbe.Text = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.Farbe.Hintergrund = Color.Transparent
                Else
                    statusbereich.Farbe.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If

                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                ' The off range runs from the scaled input minimum up to PrevBeispielwertSkaliert
                ' of the lower threshold SchwellwertUnten.
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).PrevBeispielwertSkaliert(.Item("SchwellwertUnten"))
                ' The off range is added as a Clone, and the same statusbereich object is then
                ' changed for the on state and added itself, which yields two ranges.
                sta.Bereiche.Add(statusbereich.Clone)

                statusbereich.Text = .Item("TextOn")

                ' The on range starts at NextBeispielwertSkaliert of the upper threshold
                ' SchwellwertOben and ends at the scaled input maximum.
                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).NextBeispielwertSkaliert(.Item("SchwellwertOben"))
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)

                sta.Bereiche.Add(statusbereich)


            ElseIf CInt(.Item("Format")) = 2 Then 'balkenanzeige
                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bargraph

                statusbereich.Min = .Item("BargraphMin")
                statusbereich.Max = .Item("BargraphMax")

                ' Bargraphlage 0 gives a vertical bar; any other value gives a horizontal one.
                If .Item("Bargraphlage") = 0 Then
                    statusbereich.LageBargraph = ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.Vertikal
                Else
                    statusbereich.LageBargraph = ZalleRex.clsLCNBaseStatusbereich.estaLageBargraph.horizontal
                End If

                statusbereich.Rahmen = .Item("BargraphRahmen")

                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.FarbeBargraph.Balken = Color.Transparent
                Else
                    statusbereich.FarbeBargraph.Balken = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.FarbeBargraph.Hintergrund = Color.Transparent
                Else
                    statusbereich.FarbeBargraph.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If


                ' The frame colour uses the object's first special colour index, with the same 255
                ' rule.
                If Objektdaten("SpecialcolorIndex1") = 255 Then
                    statusbereich.FarbeBargraph.Rahmen = Color.Transparent
                Else
                    statusbereich.FarbeBargraph.Rahmen = Seite.Palette.Item(Objektdaten("SpecialcolorIndex1"))
                End If


                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)


                sta.Bereiche.Add(statusbereich)

            ElseIf CInt(.Item("Format")) = 3 Then 'Textliste
                Dim innerTable As New DataTable
                Dim NavigationControl As New ZalleRex.clsDALRETROSeitenwechsel

                ' Despite the Textliste label, this format becomes two page-change ranges. The off
                ' range navigates to GehezuSeiteOff_ID and the on range to GehezuSeiteOn_ID.
                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Statusanzeige_Seitenwechsel

                tempseite = statuscontroldata.Rows(0).Item("GehezuSeiteOff_ID")

                ' A negative page ID means there is no target, so this range gets no action.
                If tempseite >= 0 Then

                    ' Zielseite stores the page name rather than its ID, so the ID is looked up in
                    ' the Seiten table. If no page matches, a warning is logged but the command is
                    ' still added with Zielseite unset.
                    tempadapter = New SqliteDataAdapter("SELECT * FROM Seiten where ID=" & tempseite, con)
                    tempadapter.Fill(innerTable)

                    If innerTable.Rows.Count > 0 Then
                        NavigationControl.Zielseite = innerTable.Rows(0)("Bezeichnung")

                    Else
                        myLog.log("Zielseite nicht gefunden  ID :" & tempseite, ZalleRex.clsLog.eLogEintragsTyp.Warnung, sta)
                    End If

                    ' The navigation is wrapped as an internal command (clsBefehlsartIntern) and
                    ' added to the range's Aktion list.
                    steuerbefehl = New clsSteuerbefehlDALRETRO
                    steuerbefehl.Befehlsart = New clsBefehlsartIntern
                    steuerbefehl.Kommando = NavigationControl

                    statusbereich.Aktion.Add(steuerbefehl)

                End If


                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).PrevBeispielwertSkaliert(.Item("SchwellwertUnten"))


                sta.Bereiche.Add(statusbereich)

                ' The on range is a new object rather than a clone, so it carries no colours or
                ' action from the off range.
                statusbereich = New clsLCNStatusbereich
                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Statusanzeige_Seitenwechsel


                tempseite = statuscontroldata.Rows(0).Item("GehezuSeiteOn_ID")

                If tempseite >= 0 Then
                    Dim tempstasteuer As New clsSteuerbefehlDALRETRO
                    tempstasteuer.Befehlsart = New clsBefehlsartIntern
                    NavigationControl = New ZalleRex.clsDALRETROSeitenwechsel


                    tempadapter = New SqliteDataAdapter("SELECT * FROM Seiten where ID=" & tempseite, con)
                    ' Clearing innerTable first keeps the off page's row from being read as
                    ' Rows(0) for the on page.
                    innerTable.Clear()
                    tempadapter.Fill(innerTable)

                    If innerTable.Rows.Count > 0 Then
                        NavigationControl.Zielseite = innerTable.Rows(0)("Bezeichnung")
                    Else
                        myLog.log("Zielseite nicht gefunden ID:" & tempseite, ZalleRex.clsLog.eLogEintragsTyp.Warnung, sta)
                    End If


                    steuerbefehl = New clsSteuerbefehlDALRETRO
                    steuerbefehl.Befehlsart = New clsBefehlsartIntern
                    steuerbefehl.Kommando = NavigationControl

                    statusbereich.Aktion.Add(steuerbefehl)


                    tempadapter.Dispose()
                End If

                ' The limits mirror format 1: the range runs from Next of the upper threshold to
                ' the scaled input maximum.
                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).NextBeispielwertSkaliert(.Item("SchwellwertOben"))
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)


                sta.Bereiche.Add(statusbereich)
                innerTable = Nothing

            ElseIf CInt(.Item("Format")) = 4 Then 'Variable

                ' Format 4 adds no range. quelle was already set to a variable source above, so
                ' AnzeigeQuelle and Pollrate are still applied.
                myLog.log("Variablen-Anszeige muß manuell erfasst werden", ZalleRex.clsLog.eLogEintragsTyp.Warnung, sta)

            ElseIf CInt(.Item("Format")) = 5 Then 'Bitmapanzeige
                statusbereich = New clsLCNStatusbereich
                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Bild

                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.Farbe.Text = Color.Transparent
                Else
                    statusbereich.Farbe.Text = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.Farbe.Hintergrund = Color.Transparent
                Else
                    statusbereich.Farbe.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If

                ' The off and on pictures come from ICONOff_ID and ICONOn_ID through
                ' ImportTE2GetBilddatei, with -1 as the first argument. The off range is added as
                ' a Clone before the same object is reused for the on picture and limits.
                statusbereich.Bild = ImportTE2GetBilddatei(-1, CInt(.Item("ICONOff_ID")), con)

                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).PrevBeispielwertSkaliert(.Item("SchwellwertUnten"))
                sta.Bereiche.Add(statusbereich.Clone)

                statusbereich.Bild = ImportTE2GetBilddatei(-1, .Item("ICONOn_ID"), con)

                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).NextBeispielwertSkaliert(.Item("SchwellwertOben"))
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)

                sta.Bereiche.Add(statusbereich)

            ElseIf CInt(.Item("Format")) = 6 Then 'Datum/Uhrzeit/Datum-Uhrzeit
                statusbereich = New clsLCNStatusbereich


                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Zeit

                statusbereich.Format = ImportTE2Textformat(.Item("Objekt_ID"), con)

                ' Here the Quelle column selects the time format rather than a variable: 0 is
                ' time, 1 long date, 2 date and time, and 3 and 4 both weekday date. Other values
                ' leave Zeitformat at whatever a new clsLCNStatusbereich holds, and no limits are
                ' set for this range.
                Select Case CInt(.Item("Quelle"))
                    Case 0 'Zeit

                        statusbereich.Zeitformat = ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Zeit


                    Case 1 'Datum
                        statusbereich.Zeitformat = ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_lang

                    Case 2 'Datum+Zeit
                        statusbereich.Zeitformat = ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_Zeit
                    Case 3 'Wochentag
                        statusbereich.Zeitformat = ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_WTag

                    Case 4 'Kalenderwoche

                        statusbereich.Zeitformat = ZalleRex.clsLCNBaseStatusbereich.eZeitformat.Datum_WTag

                End Select


                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.Farbe.Text = Color.Transparent
                Else
                    statusbereich.Farbe.Text = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.Farbe.Hintergrund = Color.Transparent
                Else
                    statusbereich.Farbe.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If


                sta.Bereiche.Add(statusbereich)

            ElseIf CInt(.Item("Format")) = 7 Then 'String
                statusbereich.Anzeigeart = ZalleRex.GlobalKonstsVars.eSTAAnzeigeart.Text


                ' The place count is the same as for the number display, Laenge plus kommapos, but
                ' no decimals are set.
                statusbereich.Anzeigestellen = .Item("Laenge") + .Item("kommapos")


                If Objektdaten("Forecolorindex") = 255 Then
                    statusbereich.Farbe.Text = Color.Transparent
                Else
                    statusbereich.Farbe.Text = Seite.Palette.Item(Objektdaten("Forecolorindex"))
                End If

                If Objektdaten("backcolorindex") = 255 Then
                    statusbereich.Farbe.Hintergrund = Color.Transparent
                Else
                    statusbereich.Farbe.Hintergrund = Seite.Palette.Item(Objektdaten("backcolorindex"))
                End If


                statusbereich.Format = ImportTE2Textformat(.Item("Objekt_ID"), con)
                statusbereich.Untergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmin)
                statusbereich.Obergrenze = DirectCast(quelle, ZalleRex.clsQuelle).BeispielwertSkaliert(quelle.inputmax)
                sta.Bereiche.Add(statusbereich)



            Else
                ' Reached for formats 9, 10 and any other unknown value; the control is still
                ' added to the page, without ranges.
                myLog.log("Import Statusbereiche fehlt", ZalleRex.clsLog.eLogEintragsTyp.Warnung, sta)

            End If


            ' AutoUpdate and the poll rate are applied for every format. Intervall is set only
            ' when a source exists, which excludes formats 9 and 10.
            sta.AutoUpdate = .Item("UpdatebeiSeitenaufbau")

            If sta.AnzeigeQuelle IsNot Nothing Then
                sta.AnzeigeQuelle.Intervall = .Item("Pollrate")
            End If


            ' The bounds are read from MDraw a second time, after all ranges have been added,
            ' using the same pixel coordinates as before.
            sta.Begrenzung.Bounds = Seite.MDraw.ObjGetBounds(WELRONEX.MetaDraw.CoordType.Pixels)

        End With

        ' sta joins the page only here, so an exception in any step above leaves it out of
        ' TEObjekte even though its Parent was already set.
        Seite.TEObjekte.Add(sta)
    End Sub
#End Region

End Class
