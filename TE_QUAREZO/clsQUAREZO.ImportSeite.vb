' Imports one page of a TE2 project from an SQLite database and its MetaDraw page file into a
' clsSeite. ImportTE2Seite reads the page row, page settings and background image, then loads the
' drawing file. It then walks the drawing objects from last to first twice. The first pass imports
' buttons, status displays, images and untagged shapes, and the second pass imports the remaining
' text fields. ImportTE2FindButtonbeschriftung, called for navigation buttons, turns an
' overlapping text field into the button label and clears that object's tag so the second pass
' skips it, which is why the passes must run in this order.
Imports System.IO
Imports ZalleRex

Partial Public Class clsQUAREZO
    Inherits ZalleRex.clsDALRETROGeraet


        ''' <summary>
        ''' Seitenname is matched with LIKE, so % and _ in it act as wildcards. The connection must
        ''' point to a file-based database, because page files, image files and the database are
        ''' expected in the same directory.
        ''' </summary>
        Public Sub ImportTE2Seite(ByVal con As Mono.Data.Sqlite.SqliteConnection, ByVal Seitenname As String)
            Dim id As Integer = 0
            Dim S As clsSeite = New clsSeite
            With S
                'Suchen und laden der Objektdaten
                Dim da As New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Seiten where Bezeichnung like ?", con)
                da.SelectCommand.Parameters.AddWithValue("?", Seitenname)
                Dim dt As New DataTable
                da.Fill(dt)
                ' Requires at least one matching Seiten row; when several match, only the first is
                ' used. Its ID later selects the page's rows in the Objekte table.
                Dim sourceRow As DataRow = dt.Rows(0)
                id = CInt(sourceRow("ID"))

                'Suchen und Prüfen der Seitendaten
                If Not System.IO.File.Exists(Path.GetDirectoryName(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(con.ConnectionString).DataSource) & "\" & sourceRow("filename")) Then
                    myLog.log("Seitendatei nicht gefunden : " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Fehler, Me)
                    Exit Sub
                End If

                .Parent = Me
                .Buttondarstellung.Darstellung = ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
                .Bezeichnung = sourceRow("Bezeichnung")
                ' Quittungston alone gives acoustic feedback. Invertieren then overrides it with
                ' optical, or with acoustic plus optical when both flags are set. With neither
                ' flag set, Tastenquittung keeps its existing value.
                If CBool(sourceRow("Quittungston")) Then .Tastenquittung = clsDALRETROBaseSeite.eTastenquittung.akustisch
                If CBool(sourceRow("invertieren")) Then
                    If CBool(sourceRow("Quittungston")) Then
                        .Tastenquittung = clsDALRETROBaseSeite.eTastenquittung.akustisch_optisch
                    Else
                        .Tastenquittung = clsDALRETROBaseSeite.eTastenquittung.optisch
                    End If
                End If
                .TouchzeitLang = sourceRow("ZeitTastelang")
                If Not sourceRow.IsNull("PreSeitenmakro") Then
                    Dim i As Integer = -1
                    ' A value that does not parse as an integer leaves PreSeitenmakro unassigned
                    ' instead of storing the TryParse result of 0.
                    If Int32.TryParse(sourceRow("PreSeitenmakro"), i) Then .PreSeitenmakro = i
                End If
                If Not sourceRow.IsNull("PostSeitenmakro") Then
                    Dim i As Integer = -1
                    If Int32.TryParse(sourceRow("PostSeitenmakro"), i) Then .PostSeitenmakro = i
                End If
                .Backlightsaver = sourceRow("ZeitBacklightoff")
                ' A set flag only assigns the target "Start"; a cleared flag leaves Zielseite
                ' unchanged.
                If CBool(sourceRow("geheaufStartseite")) Then .Zielseite = "Start"
                ' Colour index 255 stands for transparent, and any other value indexes the page
                ' palette. The same convention is used for the button colours below.
                If sourceRow("Backcolorindex") = 255 Then
                    .Hintergrundfarbe = Color.Transparent
                Else
                    .Hintergrundfarbe = .Palette(CInt(sourceRow("Backcolorindex")))
                End If

                'Zuweisen des Hintergrundes -------------------------------------------------------------------------------------------

                .MDraw = New WELRONEX.MetaDraw.MetaDraw
                ' The drawing must be loaded here because the object loops, ImportTE2Shape and the
                ' button imports all read the MetaDraw's current object.
                .MDraw.LoadPicture((Path.GetDirectoryName(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(con.ConnectionString).DataSource) & "\") & sourceRow("filename"))
                If Not sourceRow.IsNull("Hintergrundbild_ID") Then
                    da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Bilder where ID=?", con)
                    da.SelectCommand.Parameters.AddWithValue("?", sourceRow("Hintergrundbild_ID"))
                    ' The DataTable is reused, so its rows are cleared before each new Fill.
                    dt.Clear()
                    da.Fill(dt)
                    If dt.Rows.Count > 0 Then
                        Dim id_bausteine As Integer = dt.Rows(0)("Baustein_ID")

                        ' A Baustein_ID of zero or less skips the background lookup without
                        ' logging.
                        If id_bausteine > 0 Then
                            Dim dt_bausteine As New DataTable
                            da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Bildbausteine where ID=" & id_bausteine, con)
                            da.Fill(dt_bausteine)

                            If dt_bausteine.Rows.Count > 0 Then
                                ' Hintergrundbild is set to the original file name even when the
                                ' copy below fails, so the page refers to the file by name inside
                                ' the Dateien folder.
                                .Hintergrundbild = dt_bausteine.Rows(0)("origFilename")
                                Dim sourceFile As String = System.IO.Path.GetDirectoryName(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(con.ConnectionString).DataSource) & "\" & .Hintergrundbild
                                Dim targetFile As String = Basispfad & "\Dateien\" & .Hintergrundbild
                                If System.IO.File.Exists(sourceFile) Then
                                    ' The file is copied into Basispfad\Dateien and overwrites an
                                    ' existing file of the same name. A missing source file is
                                    ' only logged.
                                    System.IO.File.Copy(sourceFile, targetFile, True)
                                Else
                                    myLog.log(.Hintergrundbild, "E_1003", clsLog.eLogEintragsTyp.Fehler, S)
                                End If
                            Else
                                myLog.log("Bildbaustein nicht in DB gefunden " & id_bausteine, clsLog.eLogEintragsTyp.Fehler, S)
                            End If
                            dt_bausteine = Nothing

                            da.Dispose()
                        End If
                    Else
                        myLog.log("Hintergrundbild nicht in DB gefunden " & sourceRow("Hintergrundbild_ID"), clsLog.eLogEintragsTyp.Fehler, S)
                    End If
                End If

                'Suchen und laden der Objektdaten
                da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Objekte where Seiten_ID=" & id, con)
                dt.Clear()
                da.Fill(dt)
                ' The progress display is created with the count returned by ObjCount for the
                ' Container handle. Both passes below advance it with pi.Inc for each tagged
                ' object that has a matching row.
                Dim pi As ZalleRex.ctlProgressinfo = ZalleRex.GlobalKonstsVars.Info.GetProgressinfo("", .MDraw.ObjCount(WELRONEX.MetaDraw.ObjHandle.Container), False)

                Dim Trenner() As Char = {"/"}

                'Grafikobjekte durchsuchen und importieren
                'Alle Objekte ausser Writer behandeln

                Dim eobjekttyp As eTE2Objekttypen
                ' Iteration starts at the last object and steps with Prev until the handle is no
                ' longer above ObjHandle.Valid.
                .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Last)
                ' The first pass can be cancelled through the progress display; the second pass
                ' has no cancel check.
                While (.MDraw.Current > WELRONEX.MetaDraw.ObjHandle.Valid And Not ZalleRex.GlobalKonstsVars.Info.ProgressCanceled)
                ' Processes pending UI messages so the progress display updates and a cancel
                ' request can be registered between objects.
                Application.DoEvents()
                Try
                    

                    ' Tagged objects carry "ID/Type". For example, a tag of "17/Navigationsbutton"
                    ' splits into ID 17 and the type name. The split limit of 2 keeps any further
                    ' slashes in the second part.
                    If .MDraw.ObjTag <> "" Then

                        Try
                            ' An ID without a row in this page's Objekte table is not imported.
                            ' Its type is then read from the tag only so the warning can name it.
                            If dt.Select("ID=" & .MDraw.ObjTag.Split(Trenner, 2)(0)).Length = 0 Then
                                eobjekttyp = [Enum].Parse(GetType(eTE2Objekttypen), .MDraw.ObjTag.Split(Trenner, 2)(1))
                                myLog.log("Objekt nicht gefunden für " & eobjekttyp.ToString(), clsLog.eLogEintragsTyp.Warnung, S)
                            Else
                                sourceRow = dt.Select("ID=" & .MDraw.ObjTag.Split(Trenner, 2)(0))(0)
                                ' For matched objects, the type comes from the database row rather
                                ' than from the tag.
                                eobjekttyp = [Enum].Parse(GetType(eTE2Objekttypen), sourceRow("Objekttyp"))
                                pi.Inc(eobjekttyp.ToString & " " & sourceRow("Bezeichnung"))

                                Select Case eobjekttyp
                                    Case eTE2Objekttypen.Navigationsbutton
                                        myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                                        ImportTE2NavButton(sourceRow, S, con)
                                    Case eTE2Objekttypen.Steuerbutton
                                        myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                                        ImportTE2SteuerButton(sourceRow, S, con)
                                    Case eTE2Objekttypen.Timerbutton
                                        myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                                        ImportTE2TimerButton(sourceRow, S, con)
                                    Case eTE2Objekttypen.Statusanzeige
                                        myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                                        ImportTE2Statuscontrol(sourceRow, S, con)
                                    ' Text fields are deliberately skipped here and imported in
                                    ' the second pass, after buttons have claimed their label text
                                    ' fields.
                                    Case eTE2Objekttypen.Textfeld
                                    Case eTE2Objekttypen.Bild_Icon
                                        myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                                        ImportTE2Bild(sourceRow, S, con)
                                    Case Else
                                        myLog.log("Import fehlt für " & eobjekttyp.ToString(), clsLog.eLogEintragsTyp.Warnung, S)
                                End Select
                            End If
                        Catch ex As Exception
                            ' An error in one object is logged, and the loop continues with the
                            ' next object.
                            myLog.log("Fehlerbei Import: " & ex.ToString, clsLog.eLogEintragsTyp.Fehler, S)
                        End Try
                    Else
                        ' Untagged objects are dispatched by their MetaDraw object type. Lines,
                        ' rectangles and rounded rectangles become shapes, while bitmaps and
                        ' containers are ignored without a warning.
                        myLog.log("Import " & .MDraw.ObjType.ToString, clsLog.eLogEintragsTyp.Info, S)
                        Select Case .MDraw.ObjType
                            Case WELRONEX.MetaDraw.ObjectTypes.Line
                                ImportTE2Shape(S)
                                'Shape
                            Case WELRONEX.MetaDraw.ObjectTypes.Rectangle, WELRONEX.MetaDraw.ObjectTypes.RoundRect
                                ImportTE2Shape(S)
                            Case WELRONEX.MetaDraw.ObjectTypes.Bitmap 'möglicherweise Hitliste-Kopfdaten
                            Case WELRONEX.MetaDraw.ObjectTypes.Container
                            Case Else
                                myLog.log("Import fehlt für" & .MDraw.ObjType.ToString, clsLog.eLogEintragsTyp.Warnung, S)
                        End Select
                    End If
                    ' The Prev step appears both here and in the outer Catch, so a failing object
                    ' is never visited again and the loop always terminates.
                    .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Prev)
                    Catch ex As Exception
                    ZalleRex.GlobalKonstsVars.Info.ShowFehler(ex, "Fehler bei Import")
                    .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Prev)
                    End Try
                End While

                'Variante 1 --------------------------------------------------------------------------------
                .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Last)
                While (.MDraw.Current > WELRONEX.MetaDraw.ObjHandle.Valid)
                    ' Objects whose tag was cleared by ImportTE2FindButtonbeschriftung, or whose
                    ' ID has no row, are passed over in this pass.
                    If .MDraw.ObjTag <> "" AndAlso dt.Select("ID=" & .MDraw.ObjTag.Split(Trenner, 2)(0)).Length > 0 Then
                    sourceRow = dt.Select("ID=" & .MDraw.ObjTag.Split(Trenner, 2)(0))(0)
                    eobjekttyp = [Enum].Parse(GetType(eTE2Objekttypen), sourceRow("Objekttyp"))
                    pi.Inc(eobjekttyp.ToString & " " & sourceRow("Bezeichnung"))

                    Dim t2 As clsDALRETROText

                    Select Case eobjekttyp
                        Case eTE2Objekttypen.Textfeld
                            myLog.log("Import " & eobjekttyp.ToString & " " & sourceRow("Bezeichnung"), clsLog.eLogEintragsTyp.Info, S)
                            ' Only text fields are handled in this pass. Each imported text is
                            ' added to the page's object list here, not inside ImportTE2Systext.
                            t2 = ImportTE2Systext(sourceRow, S, con)
                            .TEObjekte.Add(t2)
                    End Select
                    End If
                    .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Prev)
                End While

                ' The page is saved only after both passes have added all objects.
                .Save()

                da.Dispose()
                dt = Nothing
                ZalleRex.GlobalKonstsVars.Info.ProgressStop(pi, False)
            End With

        End Sub

    ''' <summary>
    ''' Builds a shape from the MetaDraw's current object, so the caller must position the drawing
    ''' on the object first. A rounded rectangle is imported as a plain rectangle type. A
    ''' transparent fill selects the outline variant, and any other fill selects the filled variant.
    ''' </summary>
    Private Sub ImportTE2Shape(ByVal Seite As clsSeite)
        'Shape Seite
        Dim Shape As New clsDALRETROShape
        Shape.MDraw = Seite.MDraw
        Shape.Parent = Seite

        With Shape.MDraw
            Shape.Begrenzung.Bounds = .ObjGetBounds()
            ' Runs after Begrenzung.Bounds is assigned, so it works with the current object's
            ' bounds.
            Shape.SetStartEndpunktLinie()
            Select Case .ObjType
                Case WELRONEX.MetaDraw.ObjectTypes.RoundRect
                    If .FillStyle = WELRONEX.MetaDraw.FillStyle.Transparent Then
                        Shape.ShapeTyp = clsDALRETROShape.eShapeTypen.Rectangle
                    Else
                        Shape.ShapeTyp = clsDALRETROShape.eShapeTypen.FilledRectangle
                    End If
                Case WELRONEX.MetaDraw.ObjectTypes.Rectangle
                    If .FillStyle = WELRONEX.MetaDraw.FillStyle.Transparent Then
                        Shape.ShapeTyp = clsDALRETROShape.eShapeTypen.Rectangle
                    Else
                        Shape.ShapeTyp = clsDALRETROShape.eShapeTypen.FilledRectangle
                    End If
                Case WELRONEX.MetaDraw.ObjectTypes.Line
                    Shape.ShapeTyp = clsDALRETROShape.eShapeTypen.Line
            End Select

            Select Case .ObjType
                Case WELRONEX.MetaDraw.ObjectTypes.RoundRect, WELRONEX.MetaDraw.ObjectTypes.Rectangle
                    ' For rectangles, the fill colour becomes the foreground and the line colour
                    ' becomes the border with width 1. Lines get only a line colour and a border
                    ' width of 0.
                    Shape.Vordergrund = .FillColor
                    Shape.Rahmenfarbe = .LineColor
                    Shape.Rahmen = 1
                Case WELRONEX.MetaDraw.ObjectTypes.Line
                    Shape.Linienfarbe = .LineColor
                    Shape.Rahmen = 0
            End Select
        End With
        Seite.TEObjekte.Add(Shape)
    End Sub

    ''' <summary>
    ''' Builds a navigation button from its Objekte row and the first NavButtons row with the same
    ''' Objekt_ID; that NavButtons row must exist. Bounds come from the MetaDraw's current object,
    ''' which the caller has positioned on the button.
    ''' </summary>
    Private Sub ImportTE2NavButton(ByVal Objektdaten As DataRow, ByVal Seite As clsSeite, ByVal con As Mono.Data.Sqlite.SqliteConnection)
        'Navbutton Seite
        Dim dt As New DataTable
        Dim da As New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM NavButtons where Objekt_ID=?", con)
        da.SelectCommand.Parameters.AddWithValue("?", Objektdaten("ID"))
        da.Fill(dt)

        With Seite
            Dim nav As New clsDALRETRONavigationsbutton
            nav.Parent = Seite

            nav.Bezeichnung = Objektdaten("Bezeichnung")
            ' Names containing "Kopie" are replaced through SetNewBezeichnung, and the new name is
            ' logged.
            If InStr(nav.Bezeichnung, "Kopie") > 0 Then
                nav.SetNewBezeichnung()
                myLog.log("Button umbenannt zu" & nav.Bezeichnung, clsLog.eLogEintragsTyp.Info, nav)
            End If
            nav.QuelleButtondarstellung = ZalleRex.GlobalKonstsVars.eDALRETROQuelleButtonDarstellung.individuell
            nav.Buttondarstellung.Darstellung = ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
            nav.Begrenzung.Bounds = Seite.MDraw.ObjGetBounds()


            ' Backcolor =  Anzeigebereich
            ' Forecolor =  Rahmen
            ' Specialcolor = Invertierung

            If Objektdaten("Forecolorindex") = 255 Then
                nav.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            Else
                nav.Buttondarstellung.ButtonFarbeSimple.Rahmen = .Palette(CInt(Objektdaten("Forecolorindex")))
            End If
            If Objektdaten("Backcolorindex") = 255 Then
                nav.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
            Else
                nav.Buttondarstellung.ButtonFarbeSimple.Vordergrund = .Palette(CInt(Objektdaten("Backcolorindex")))
            End If
            If Objektdaten("Specialcolorindex1") = 255 Then
                nav.Buttondarstellung.ButtonFarbeSimple.Invertierung = Color.Transparent
            Else
                nav.Buttondarstellung.ButtonFarbeSimple.Invertierung = .Palette(CInt(Objektdaten("Specialcolorindex1")))
            End If

            ' With a frame, the border width is 1 unless both the frame and fill colours are
            ' transparent. In that case only the plain block style is set again. Without a frame,
            ' the border width is 0, and fill and frame become transparent, overriding the palette
            ' colours set above.
            If CBool(dt.Rows(0)("hatrahmen")) Then

                If Objektdaten("Forecolorindex") = 255 And Objektdaten("Backcolorindex") = 255 Then
                    nav.Buttondarstellung.Darstellung = ZalleRex.GlobalKonstsVars.eTouchButtonDarstellung.einfaches_Bloecke
                Else
                    nav.Buttondarstellung.Rahmen = 1
                End If

            Else
                nav.Buttondarstellung.Rahmen = 0
                nav.Buttondarstellung.ButtonFarbeSimple.Vordergrund = Color.Transparent
                nav.Buttondarstellung.ButtonFarbeSimple.Rahmen = Color.Transparent
            End If


            Dim Zielseite_ID As Integer
            Zielseite_ID = dt.Rows(0)("Zielseiten_ID")

            ' A positive ID is resolved to the target page's name through the Seiten table. -1
            ' assigns 0, and 0 or other negative values leave Zielseite unchanged.
            Select Case Zielseite_ID
                Case Is > 0
                    da = New Mono.Data.Sqlite.SqliteDataAdapter("SELECT * FROM Seiten where ID=" & Zielseite_ID, con)
                    dt.Clear()
                    da.Fill(dt)
                    If dt.Rows.Count > 0 Then
                        nav.Zielseite = dt.Rows(0)("Bezeichnung")
                    Else
                        myLog.log("Zielseite nicht gefunden ID:" & Zielseite_ID, clsLog.eLogEintragsTyp.Warnung, nav)
                    End If
                Case -1
                    nav.Zielseite = 0
            End Select
            ' Must run while the MetaDraw's current object is still the button, because the label
            ' search starts from that object.
            ImportTE2FindButtonbeschriftung(Objektdaten, con, nav, Seite)

            .TEObjekte.Add(nav)
            da.Dispose()
            dt = Nothing
        End With

    End Sub

    ''' <summary>
    ''' Sets the label of button b from the first tagged text field, in selection order from the
    ''' last selected object, that the overlap query selects around the current drawing object. The
    ''' label is empty when none is found. It looks up object rows in the same Objekte table as
    ''' Objektdaten, and it restores the MetaDraw's current object for the caller's loop.
    ''' </summary>
    Private Sub ImportTE2FindButtonbeschriftung(ByVal Objektdaten As DataRow, ByVal con As Mono.Data.Sqlite.SqliteConnection, ByVal b As clsDALRETROTouchbutton, ByVal Seite As clsSeite)
        b.Beschriftung = ""
        With Seite
            ' The current handle is saved because the deselect walk and the selection walk both
            ' move the cursor.
            Dim Ursprung As Long = .MDraw.Current

            .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.First)
            ' Clears the selection flag of every object it visits, starting from First and
            ' stepping with Prev, so the following walk sees only objects selected by the overlap
            ' query.
            While (.MDraw.Current > WELRONEX.MetaDraw.ObjHandle.Valid)
                .MDraw.ObjSelected = False
                .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.Prev)
            End While
            ' Restored before the query because ObjectsOverlappedBy is called for
            ' ObjHandle.Current, which must be the button again.
            .MDraw.Current = Ursprung
            ' The Partly and Select flags are combined. The returned count t only decides whether
            ' the selected objects are searched.
            Dim t As Integer = .MDraw.ObjectsOverlappedBy(WELRONEX.MetaDraw.ObjHandle.Current, CType(WELRONEX.MetaDraw.OverlappedFlags.Partly Or WELRONEX.MetaDraw.OverlappedFlags.Select, WELRONEX.MetaDraw.OverlappedFlags))
            If t > 0 Then

                .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.LastSelected)
                Dim dt As DataTable = Objektdaten.Table
                Dim Trenner() As Char = {"/"}
                Dim sourceRow As DataRow
                Dim eobjekttyp As eTE2Objekttypen
                Try


                    While (.MDraw.Current > WELRONEX.MetaDraw.ObjHandle.Valid)
                        If .MDraw.ObjTag <> "" Then
                            ' An ID without a row makes the indexer throw. The Catch below then
                            ' logs the error and leaves the label as found so far.
                            sourceRow = dt.Select("ID=" & .MDraw.ObjTag.Split(Trenner, 2)(0))(0)
                            eobjekttyp = [Enum].Parse(GetType(eTE2Objekttypen), sourceRow("Objekttyp"))
                            If eobjekttyp = eTE2Objekttypen.Textfeld Then
                                ' The imported text is only used to copy its text, format raster
                                ' and text colour into the button. It is not added to the page.
                                Dim t2 As clsDALRETROText = ImportTE2Systext(sourceRow, Seite, con)
                                b.Beschriftung = t2.Beschriftung
                                b.Buttondarstellung.TextFormatRaster = t2.Format
                                b.Buttondarstellung.ButtonFarbeSimple.Text = t2.Textfarbe
                                t2 = Nothing
                                ' Clearing the tag stops the second pass in ImportTE2Seite from
                                ' also importing this text field as standalone text.
                                .MDraw.ObjTag = ""
                                Exit While
                            End If
                        End If
                        .MDraw.ObjMove(WELRONEX.MetaDraw.ObjMove.PrevSelected)
                    End While
                Catch ex As Exception
                    myLog.log(ex.ToString, clsLog.eLogEintragsTyp.Fehler, b)
                End Try

                dt = Nothing
                ' Returns the cursor to the button so the caller's Prev step continues from there.
                .MDraw.Current = Ursprung
            End If

        End With
    End Sub

End Class
