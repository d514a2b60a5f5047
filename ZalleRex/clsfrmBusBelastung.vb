''' <summary>
''' Darstellung der Abfrageintervalle der Statusführenden Objekte
''' </summary>
Public Class clsfrmBusBelastung


#Region "Member"
    Private myaktseite As clsDALRETROBaseSeite
    'Hilfsliste der Alarmanzeigen, Sortierung nach Zeit
    Private aktStatusliste As New ArrayList
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Collects the page's status controls, sizes the chart to the longest LCN polling interval and
    ''' then shows the dialog modally, with the chart already drawn.
    ''' </summary>
    Public Sub ShowBusBelastung(ByVal aktseite As Object)
        myaktseite = aktseite
        'Liste erstellen aller LCN-Geräte, die auf der aktuellen Seite vorhanden sind
        'Liste sortieren nach Intervall
        'Darstellung des Buszustandes
        '1. Darstellungsintervall (oberen Bereich anpassen)
        '2. Dataset erstellen
        '3. Chartobjekt darstellen
        myaktseite.TEObjekte.Filter = clsTEBaseObjektliste.eObjektGruppe.StatusControl
        For Each tmpStatus As clsDALRETROBaseStatusanzeige In myaktseite.TEObjekte
            'viele(  alle) anderen Objekte herausholen
            aktStatusliste.Add(tmpStatus)
        Next
        ' ArrayList.Sort uses the items' own comparison and throws if they have none; the chart
        ' columns follow this order.
        aktStatusliste.Sort()
        'Anzeigeintervall : höchsten Messintervall anschauen,
        '1.  Anzahl Quellen in matrix schreiben
        '2. Dataset erstellen
        '3. Chartobjekt darstellen
        Dim Darstellungsintervall As Integer = 0
        ' The text box shows KGVofIntervallzeiten, but the first chart uses the longest LCN
        ' interval found below. The zeichnen button redraws with the text box value.
        txtIntervall.Text = CStr(myaktseite.KGVofIntervallzeiten())
        'Hilfsliste der Alarmanzeigen, Sortierung nach Zeit aufbauen
        For Each tmpAlarm As clsDALRETROBaseStatusanzeige In aktStatusliste
            ' This test matches the exact type name, so subclasses of clsQuelleLCN do not count.
            ' ShowChart repeats this test in three loops, and all must stay identical so matrix
            ' rows line up with chart columns.
            If tmpAlarm.AnzeigeQuelle.GetType.FullName = GetType(clsQuelleLCN).FullName Then
                If tmpAlarm.AnzeigeQuelle.Intervall > Darstellungsintervall Then
                    Darstellungsintervall = CInt(tmpAlarm.AnzeigeQuelle.Intervall)
                End If
            End If
        Next
        ShowChart(Darstellungsintervall)
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds a matrix of sources by minutes, with 1 where a source is queried in that minute, then
    ''' charts it with a limit line at 10.
    ''' </summary>
    Private Sub ShowChart(ByVal Darstellungsintervall As Integer)
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        'Anzeigeintervall nicht größer als 5 Stunden = 300 Minuten
        'Zeileneinteilung 1 Minute
        If Darstellungsintervall > 300 Then
            Darstellungsintervall = 300
        End If
        ' Zero and negative values become 1, so minutes 0 and 1 are always charted.
        If Darstellungsintervall < 2 Then
            Darstellungsintervall = 1
        End If
        '1.  Anzahl Quellen in LCN-Status-Matrix schreiben
        '2. Dataset erstellen
        '3. Chartobjekt darstellen
        'LCN-Modul in matrix schreiben
        'Alarme sind in chronologischer Reihenfolge eingeordnet
        Dim aktspaltenposition As Integer = 0
        'ermitteln der Anzahl Quellen
        Dim aktquellen As Integer = 0
        'Quell-Array erstellen Die aktuellen Quellen stehen zur Weiterverwendung im 2. Array
        For Each tmpStatus As clsDALRETROBaseStatusanzeige In aktStatusliste
            If tmpStatus.AnzeigeQuelle.GetType.FullName = GetType(clsQuelleLCN).FullName Then
                aktquellen += 1
            End If
        Next
        Dim DarstellungsArray As Array

        ' One row per LCN source plus a spare, and one column per minute including 0. For example,
        ' 3 sources over 60 minutes give 4 x 61 cells, all starting at 0.
        DarstellungsArray = Array.CreateInstance(GetType(Integer), aktquellen + 1, Darstellungsintervall + 1)
        DarstellungsArray.Initialize()
        '--------------------------------------
        'Parse Ausgabearray
        aktspaltenposition = 0
        For Each tmpStatus As clsDALRETROBaseStatusanzeige In aktStatusliste
            If tmpStatus.AnzeigeQuelle.GetType.FullName = GetType(clsQuelleLCN).FullName Then
                ' A source with AutoUpdate counts as a query at minute 0.
                If tmpStatus.AutoUpdate Then
                    DarstellungsArray(aktspaltenposition, 0) = 1
                End If
                ' This guard is needed because a Step of 0 would never end the loop.
                If tmpStatus.AnzeigeQuelle.Intervall > 0 Then
                    ' For example, interval 15 over 60 minutes marks minutes 15, 30, 45 and 60; an
                    ' interval longer than the range marks nothing.
                    For i As Integer = tmpStatus.AnzeigeQuelle.Intervall To Darstellungsintervall Step tmpStatus.AnzeigeQuelle.Intervall
                        DarstellungsArray(aktspaltenposition, i) = 1
                    Next
                End If
                aktspaltenposition += 1
            End If
        Next
        '-----------------------------------
        With ctlChart
            'Skalierung maximale abgefragte Quellen
            Dim aktspitze As Integer = 0
            Dim aktsumme As Integer = 0
            For i As Integer = 0 To Darstellungsintervall
                aktsumme = 0
                For j As Integer = 0 To aktquellen - 1
                    aktsumme += DarstellungsArray(j, i)
                Next
                If aktsumme > aktspitze Then
                    aktspitze = aktsumme
                End If
            Next
            ' The floor of 10 keeps the limit line at 10 inside the chart, so change both
            ' together.
            If aktspitze < 10 Then aktspitze = 10
            ' The result is a multiple of 4 above the peak: 10 gives 12, 11 gives 16, 15 gives 20.
            ' Its half for MajorDivision is then whole.
            aktspitze = CInt((Int((aktspitze + 1) / 4) + 1) * 4) 'auf Vielfaches von 4 aufrunden
            .Plot.Axis(MSChart20Lib.VtChAxisId.VtChAxisIdY).ValueScale.Maximum = aktspitze
            .Plot.Axis(MSChart20Lib.VtChAxisId.VtChAxisIdY).ValueScale.MajorDivision = CShort(aktspitze / 2)

            .chartType = MSChart20Lib.VtChChartType.VtChChartType2dCombination
            .ShowLegend = True
            .RowCount = Darstellungsintervall + 1
            .RowLabelCount = 1
            .ColumnLabelCount = 1
            .ColumnCount = aktquellen + 1
            .Plot.Axis(MSChart20Lib.VtChAxisId.VtChAxisIdX). _
                Tick.Style = MSChart20Lib.VtChAxisTickStyle.VtChAxisTickStyleNone
            Debug.WriteLine("Eintrag der Daten")
            ' Chart columns and rows are 1-based while the matrix is 0-based, hence the offsets
            ' below.
            aktspaltenposition = 1
            For Each tmpstatus As clsDALRETROBaseStatusanzeige In aktStatusliste
                If tmpstatus.AnzeigeQuelle.GetType.FullName = GetType(clsQuelleLCN).FullName Then
                    .Column = aktspaltenposition
                    .ColumnLabel = tmpstatus.AnzeigeQuelle.ToString & " / " & tmpstatus.Bezeichnung
                    Debug.WriteLine(.ColumnLabel)
                    .SeriesColumn = 1
                    'für einen Status in Spalte schreiben alle Aktualisierungszeitpunkte bis zum Ende der Darstellungszeit
                    For i As Integer = 0 To Darstellungsintervall
                        .Row = i + 1
                        .Data = DarstellungsArray(aktspaltenposition - 1, i)
                        .RowLabel = CStr(i)
                    Next
                    aktspaltenposition += 1
                End If
            Next
            'Grenzwert einfügen
            .Column = aktquellen + 1
            .ColumnLabel = "Grenzwert"
            .SeriesColumn = .Column
            'Farbe , Zeichenart festlegen
            .SeriesType = MSChart20Lib.VtChSeriesType.VtChSeriesType2dLine
            .Plot.SeriesCollection(aktquellen + 1).Pen.VtColor.Set(System.Byte.MaxValue, 0, 0)
            'Werte eintragen
            For i As Integer = 0 To Darstellungsintervall
                .Row = i + 1
                .Data = 10
            Next
        End With
        Me.Cursor = Cursors.Default
        ctlChart.Refresh()
    End Sub

    Private Sub cmdOptimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptimize.Click
        'o 	Abfrageintervalle der Statusanzeigen erhöhen, um Busbelastung zu verringern
        'o 	folgende Objekte werden bearbeitet:
        'o 	Statusanzeigen-Objekte (alle Typen)
        Dim mylog As New clsLog
        Me.cmdOptimize.Enabled = False
        'Optimierungsalgorithmus aufrufen
        myaktseite.Statusanfragenbereinigen(mylog)
        txtIntervall.Text = CStr(myaktseite.KGVofIntervallzeiten())
        mylog.Show()
        ShowChart(Integer.Parse(txtIntervall.Text))
        Me.cmdOptimize.Enabled = True
    End Sub

    Private Sub clsfrmBusBelastung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdShowChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowChart.Click
        ' Integer.Parse throws if the text box holds no whole number; ShowChart clamps other
        ' values to 1..300.
        ShowChart(Integer.Parse(txtIntervall.Text))
    End Sub
End Class
