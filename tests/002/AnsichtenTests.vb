Imports System.IO
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting
Imports _2011_08_18_SelteLio_Webseite_auslesen

' Daten und Hilfen der Ansichtstests von 002.
Friend Module Ansichten
    ''' <summary>
    ''' The order is fixed: index k = 0, 1, 2 selects the plant here, its kWp in kWp() and its
    ''' series name in the tests.
    ''' </summary>
    Public ReadOnly Ids() As Integer = {1596, 1675, 1665}
    ''' <summary>
    ''' Divisors that turn a plant's kWh into specific yield in kWh/kWp.
    ''' </summary>
    Public ReadOnly kWp() As Double = {11.27, 29.88, 84.04}
    ' Anteil jedes Monats am Jahresertrag (950 kWh/kWp) in Prozent.
    Public ReadOnly Anteil() As Double = {3, 5, 8, 11, 13, 13, 13, 12, 9, 7, 3.5, 2.5}

    ' Ertrag der Anlage k (0 Home, 1 Pellarex, 2 TV) am Tag t des Monats m im Jahr j.
    Public Function Wert(k As Integer, j As Integer, m As Integer, t As Integer) As Double
        ' Mod binds tighter than +, so j Mod 2 adds 0 or 1 and m / 4 is a fractional division.
        ' Example: k = 0, j = 2011, m = 6, t = 5 gives 5 + 1.5 + 1 = 7.5.
        Return (k + 1) * t + m / 4 + j Mod 2
    End Function

    ' Monatsertrag, wie ihn Daten schreibt: die Tage bis gestern.
    Public Function Ist(k As Integer, j As Integer, m As Integer) As Double
        ' A month that starts after yesterday has yielded nothing yet.
        If New Date(j, m, 1) > Gestern Then Return 0
        ' Yesterday's month sums only up to yesterday's day, and every earlier month sums all its
        ' days. This matches Daten when its bis is Gestern.
        Dim bis = If(j = Gestern.Year And m = Gestern.Month, Gestern.Day, Date.DaysInMonth(j, m))
        Return Enumerable.Range(1, bis).Sum(Function(t) Wert(k, j, m, t))
    End Function

    ' Tagestabellen der drei Anlagen für die Tage von ... bis, Monatstabellen mit ihren Summen.
    Public Sub Daten(ordner As String, von As Date, bis As Date)
        For k = 0 To 2
            For j = von.Year To bis.Year
                Dim monate As New Dictionary(Of Integer, Double)
                For m = 1 To 12
                    Dim tage As New Dictionary(Of Integer, Double)
                    For t = 1 To Date.DaysInMonth(j, m)
                        ' Only days inside the closed range von to bis get an entry, so partial
                        ' months at both ends still produce a table.
                        If New Date(j, m, t) >= von And New Date(j, m, t) <= bis Then tage(t) = Wert(k, j, m, t)
                    Next
                    ' A month with no day in range gets neither a day table nor a key in monate.
                    If tage.Count = 0 Then Continue For
                    Tagestabelle(ordner, Ids(k), j, m, tage)
                    ' The month value written is exactly the sum of the day values written, so
                    ' month and day tables agree unless a test rewrites one of them.
                    monate(m) = tage.Values.Sum()
                Next
                ' One month table per plant and year, holding only the months that had days.
                Monatstabelle(ordner, Ids(k), j, monate)
            Next
        Next
    End Sub

    ' Minutenwert der Anlage k am Tag d in Datenzeile z (1 = erste Zeile nach dem Kopf).
    Public Function MinWert(k As Integer, d As Integer, z As Integer) As Double
        ' Example: k = 1, d = 27, z = 300 gives 2·300/100 + 27 = 33.
        Return (k + 1) * z / 100 + d
    End Function

    Public Sub Minuten(ordner As String, tag As Date)
        For k = 0 To 2
            ' kk holds this iteration's value, so the lambda does not read the shared loop
            ' variable.
            Dim kk = k
            ' minute + 1 is passed on as z, the row number that MinWert expects.
            Minutentabelle(ordner, Ids(k), tag, Function(minute) MinWert(kk, tag.Day, minute + 1))
        Next
    End Sub

    ' Die Minutengrafik zeigt im Punkt i die Datenzeile 300 + i durch die kWp der Anlage.
    Public Sub MinutenGezeigt(c As Chart, d As Integer)
        For k = 0 To 2
            ' Minute-chart series names in the same k order as Ids.
            Dim reihe = c.Series({"Home", "Pellarex", "Anlage Nord"}(k))
            ' 901 points cover rows 300 to 1200.
            Assert.Equal(901, reihe.Points.Count)
            For Each i In {0, 450, 900}
                ' Example: k = 0, d = 28, i = 450 reads row 750, giving 7.5 + 28 = 35.5, divided
                ' by 11.27.
                Assert.Equal(MinWert(k, d, 300 + i) / kWp(k), reihe.Points(i).YValues(0), 9)
            Next
        Next
    End Sub

    ' Anzeige eines spezifischen Werts: leer unter 0,05.
    Public Function Z(f As Double) As String
        ' Values below 0.05 return a single space, not an empty string, and tests compare against
        ' that exact text. Other values are formatted with two decimals in the current culture.
        Return If(f < 0.05, " ", f.ToString("##0.00"))
    End Function

    Public Function Zelle(l As ListView, zeile As Integer, spalte As Integer) As ListViewItem.ListViewSubItem
        ' There is no range check. A missing row or column throws from the collection indexer.
        Return l.Items(zeile).SubItems(spalte)
    End Function

    Public Function Texte(l As ListView, zeile As Integer, ParamArray spalten() As Integer) As String()
        ' Returns the texts of the listed columns of one row, in the order the columns are passed.
        Return spalten.Select(Function(s) l.Items(zeile).SubItems(s).Text).ToArray()
    End Function

    ' Löst ein Ereignis eines Steuerelements aus wie Windows Forms (OnKeyDown, OnLeave).
    Public Sub Ausloesen(c As Control, methode As String, e As EventArgs)
        ' methode must name a non-public instance method of Control that takes one argument.
        ' Otherwise GetMethod returns Nothing and the call fails with a NullReferenceException.
        GetType(Control).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' Führt aktion aus, schließt jedes Meldungsfenster, das dabei aufgeht, und gibt ihre Texte zurück.
    Public Function Meldungen(aktion As Action) As List(Of String)
        Dim texte As New List(Of String)
        ' Tick makes this a Windows Forms timer. Its handler runs on the UI thread only while
        ' messages are pumped, for example inside a modal window that aktion opens.
        Using uhr As New Timer With {.Interval = 300}
            AddHandler uhr.Tick, Sub()
                                     ' Every open form other than Form1 is treated as a message
                                     ' window. ToList takes a snapshot because Close changes
                                     ' OpenForms while the loop runs.
                                     For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not TypeOf x Is Form1).ToList()
                                         ' The text is read from a private field named
                                         ' msgbox_text. A window type without that field makes
                                         ' GetField return Nothing and the tick fail.
                                         texte.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                         box.Close()
                                     Next
                                 End Sub
            uhr.Start()
            ' Runs synchronously. Windows opened here are closed by the ticks before aktion can
            ' return.
            aktion()
        End Using
        Return texte
    End Function

    ' Tippt Monat und Jahr ein und klickt knopf.
    Public Sub Blaettern(f As Form1, monat As Integer, jahr As Integer, knopf As Button)
        f.monthBox.Text = monat.ToString
        f.yearBox.Text = jahr.ToString
        ' The button moves away from the typed month and year, so tests type the month next to the
        ' one they want.
        knopf.PerformClick()
    End Sub
End Module

Public Class AnsichtenTests

    <Fact>
    Public Sub Monat_und_Jahr_blaettern_zeichnen_alle_Ansichten_neu()
        Dim ordner = NeuerDatenordner()
        ' Complete day and month tables for 2010 and 2011, so every month browsed to has data.
        Daten(ordner, #1/1/2010#, #12/31/2011#)
        Dim f = Starten(ordner)
        Try
            ' Checks that all four charts and the minute title follow the month and year shown in
            ' the boxes.
            Dim zeigt = Sub(m As Integer, j As Integer)
                            Assert.Equal(m & "|" & j, f.monthBox.Text & "|" & f.yearBox.Text)
                            Assert.Equal(Wert(0, j, m, 1) / 11.27, f.dayChart.Series("Home").Points(0).YValues(0), 9)
                            ' In the comparison chart, Home's raw day-2 yield is the X value, not
                            ' the Y value.
                            Assert.Equal(Wert(0, j, m, 2), f.dayCompareChart.Series("Home/Pellarex").Points(1).XValue)
                            Assert.Equal(Ist(2, j, m) / 84.04, f.monthChart.Series("TV Vital").Points(m - 1).YValues(0), 9)
                            ' Compared to six decimals, because the X value is an unscaled kWh
                            ' sum.
                            Assert.Equal(Ist(0, j, m), f.monthCompareChart.Series("Home/Intego").Points(m - 1).XValue, 6)
                            Assert.EndsWith("." & m & "." & j, f.minuteChart.Titles(0).Text)
                        End Sub
            ' Typing 2/2011 and pressing Button5 leads to 1/2011, one month back.
            Blaettern(f, 2, 2011, f.Button5)
            zeigt(1, 2011)
            ' Januar: die rollierende Summe ist das ganze Vorjahr.
            For k = 0 To 2
                Dim vorjahr = Enumerable.Range(1, 12).Sum(Function(m) Ist(k, 2010, m))
                ' Row 15 holds the rolling sum per plant in columns 7 to 9, formatted "####0".
                Assert.Equal((vorjahr / kWp(k)).ToString("####0"), Zelle(f.monthList, 15, 7 + k).Text)
            Next
            ' From January, one month back crosses into December of the previous year.
            f.Button5.PerformClick()
            zeigt(12, 2010)
            ' Ohne Tabellen von 2009 ist die rollierende Summe unbekannt.
            Assert.Equal({"unbek.", "unbek.", "unbek."}, Texte(f.monthList, 15, 7, 8, 9))
            ' Button6 moves one month forward, Button8 one year back and Button9 one year forward.
            f.Button6.PerformClick()
            zeigt(1, 2011)
            f.Button8.PerformClick()
            zeigt(1, 2010)
            f.Button9.PerformClick()
            zeigt(1, 2011)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Tagesgrafik_und_Tagesvergleich_rechnen_aus_den_Tagestabellen()
        Dim ordner = NeuerDatenordner()
        Daten(ordner, #1/1/2010#, #12/31/2011#)
        ' Pellarex fehlt am 5. Juni 2011: dort ist der Teiler des Verhältnisses H/I 0.
        Tagestabelle(ordner, 1675, 2011, 6, Enumerable.Range(1, 30).Where(Function(t) t <> 5).ToDictionary(Function(t) t, Function(t) Wert(1, 2011, 6, t)))
        Dim f = Starten(ordner)
        Try
            ' Typing May and pressing Button6 moves to June 2011.
            Blaettern(f, 5, 2011, f.Button6)
            Dim h = Function(t As Integer) Wert(0, 2011, 6, t)
            ' The June target is 950 · 13/100 = 123.5 kWh/kWp.
            Dim soll = 950 * 13 / 100 ' Juni
            Dim summe = Enumerable.Range(1, 30).Sum(h)
            Dim summeI = Enumerable.Range(1, 30).Where(Function(t) t <> 5).Sum(Function(t) Wert(1, 2011, 6, t))
            ' 33 rows: 31 day rows even for a 30-day month, the sum row 31 and the projection row
            ' 32.
            Assert.Equal(33, f.dayList.Items.Count)
            ' Row 4 is day 5, with its label padded to three characters. Plant 1675's raw cell is
            ' empty and its specific cell is a space. Example: h(5) = 7.5 gives 7.5/11.27 ≈ 0.666,
            ' and against the daily target 123.5/30 ≈ 4.117 that is about 16 percent.
            Assert.Equal({"  5", Z(h(5)), "", Wert(2, 2011, 6, 5).ToString("####"), Z(h(5) / 11.27), " ", (h(5) / 11.27 / (soll / 30) * 100).ToString("###"), ""},
                         Texte(f.dayList, 4, 0, 1, 2, 3, 4, 5, 7, 8))
            Assert.Equal({"Summe", summe.ToString("####"), summeI.ToString("####"), (summe / 11.27 / soll * 100).ToString("###")}, Texte(f.dayList, 31, 0, 1, 2, 7))
            ' Monat: Hochrechnung plus Anteil der Tage ohne Ertrag (Pellarex: 1 von 30).
            Assert.Equal({(summe / 11.27 / soll * 100).ToString("###"), (100 / 30 + summeI / 29.88 / soll * 100).ToString("###")}, Texte(f.dayList, 32, 7, 8))
            ' The chart also has 31 points, independent of the month's length.
            Assert.Equal(31, f.dayChart.Series("Home").Points.Count)
            Assert.Equal(h(3) / 11.27, f.dayChart.Series("Home").Points(2).YValues(0), 9)
            ' The missing day is drawn as 0.
            Assert.Equal(0, f.dayChart.Series("Pellarex").Points(4).YValues(0))
            ' Tagesvergleich: n(H/I) und n(H/T), 0 (leer) wo Pellarex fehlt.
            Dim hi = (h(1) / 11.27) / (Wert(1, 2011, 6, 1) / 29.88)
            Dim ht = (h(1) / 11.27) / (Wert(2, 2011, 6, 1) / 84.04)
            Assert.Equal({Z(hi), Z(ht)}, Texte(f.dayCompareList, 0, 7, 8))
            ' Day 5 has a zero divisor and shows a space. The sum row's ratio is taken from the
            ' month sums, not from the day ratios.
            Assert.Equal({" ", Z((summe / 11.27) / (summeI / 29.88))}, {Zelle(f.dayCompareList, 4, 7).Text, Zelle(f.dayCompareList, 31, 7).Text})
            With f.dayCompareChart.Series("Home/Pellarex").Points
                Assert.Equal(hi, .Item(0).YValues(0), 9)
                ' The point keeps Home's raw yield as X and gets 0 as Y.
                Assert.Equal({h(5), 0.0}, {.Item(4).XValue, .Item(4).YValues(0)})
            End With
            Assert.Equal(ht, f.dayCompareChart.Series("Home/TV Vital").Points(0).YValues(0), 9)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Monatsgrafik_und_Monatsvergleich_mit_Jahr_und_rollierender_Summe()
        Dim ordner = NeuerDatenordner()
        Dim j = Gestern.Year, m = Gestern.Month
        ' Day and month tables from January of last year through yesterday. Ist therefore matches
        ' what is on disk for both years.
        Daten(ordner, New Date(j - 1, 1, 1), Gestern)
        Dim f = Starten(ordner)
        Try
            Dim tageImMonat = Date.DaysInMonth(j, m)
            For k = 0 To 2
                Dim kk = k
                Dim summe = Enumerable.Range(1, 12).Sum(Function(mm) Ist(kk, j, mm))
                Dim prozent = summe / kWp(k) / 950 * 100
                ' Month row m − 1: raw kWh in columns 1 to 3, specific yield in 4 to 6, and
                ' percent of the month's target in 7 to 9.
                Assert.Equal({Ist(k, j, m).ToString("####"), Z(Ist(k, j, m) / kWp(k)), (Ist(k, j, m) / kWp(k) / (950 * Anteil(m - 1) / 100) * 100).ToString("###")}, Texte(f.monthList, m - 1, 1 + k, 4 + k, 7 + k))
                ' Row 12 holds the year's sums.
                Assert.Equal({summe.ToString("####"), prozent.ToString("###")}, Texte(f.monthList, 12, 1 + k, 7 + k))
                ' Jahr: bisher erreicht + Anteile der leeren Monate + der Rest dieses Monats nach gestern.
                Dim jahr = prozent + Anteil.Skip(m).Sum() + Anteil(m - 1) * (tageImMonat - Gestern.Day) / tageImMonat
                Assert.Equal(jahr.ToString("###"), Zelle(f.monthList, 13, 7 + k).Text)
                ' Row 14 converts the row-13 percentage back to kWh/kWp with the 950 kWh/kWp
                ' reference.
                Assert.Equal((jahr * 950 / 100).ToString("###"), Zelle(f.monthList, 14, 7 + k).Text)
                ' roll.: Januar bis Vormonat dieses Jahres, dieser Monat bis Dezember des Vorjahres.
                Dim roll = Enumerable.Range(1, 12).Sum(Function(mm) If(mm < m, Ist(kk, j, mm), Ist(kk, j - 1, mm)))
                Assert.Equal((roll / kWp(k)).ToString("####0"), Zelle(f.monthList, 15, 7 + k).Text)
                ' Month-chart series names differ from those of the minute chart for k = 1.
                Assert.Equal(Ist(k, j, 1) / kWp(k), f.monthChart.Series({"Home", "Intego", "TV Vital"}(k)).Points(0).YValues(0), 9)
            Next
            ' Monatsvergleich: Verhältnisse der spezifischen Erträge.
            Dim n = Function(k As Integer, mm As Integer) Ist(k, j, mm) / kWp(k)
            Assert.Equal({Z(n(0, 1) / n(1, 1)), Z(n(0, 1) / n(2, 1))}, Texte(f.monthCompareList, 0, 7, 8))
            Dim s = Function(k As Integer) Enumerable.Range(1, 12).Sum(Function(mm) Ist(k, j, mm)) / kWp(k)
            Assert.Equal({Z(s(0) / s(1)), Z(s(0) / s(2))}, Texte(f.monthCompareList, 12, 7, 8))
            Assert.Equal(n(0, m) / n(2, m), f.monthCompareChart.Series("Home/TV Vital").Points(m - 1).YValues(0), 9)
            ' The compare list has only the twelve months and the sum row, without the extra rows
            ' of the month list.
            Assert.Equal(13, f.monthCompareList.Items.Count)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Korrekturwerte_ersetzen_Tage_und_Monate_und_melden_falsche_Zeilen()
        Dim ordner = NeuerDatenordner()
        Dim j = Gestern.Year, m = Gestern.Month
        Daten(ordner, New Date(j - 1, 1, 1), Gestern)
        Dim tmj = "." & m & "." & j & " "
        ' The file goes into the current directory, not into the data folder, and the form picks
        ' it up there while loading.
        File.WriteAllLines(Path.Combine(Environment.CurrentDirectory, "Korrekturwerte.txt"), {
            "' Tag.Monat.Jahr Anlage Wert; Tag 0 ersetzt den Monat",
            "1" & tmj & "H 50", "1" & tmj & "T ""7""x", "1" & tmj & "I 30", "0" & tmj & "I 1"})
        Dim f As Form1 = Nothing
        ' The form is built inside Meldungen, so windows raised while loading are collected. f is
        ' assigned within the lambda.
        Dim gemeldet = Meldungen(Sub() f = Starten(ordner))
        Try
            ' Die falsche Zeile wird beim Zählen und beim Lesen gemeldet und übersprungen.
            Assert.Equal(2, gemeldet.Count)
            Assert.All(gemeldet, Sub(t) Assert.Contains("is not valid and will be skipped", t))
            For Each liste In {f.dayList, f.dayCompareList}
                ' Corrected H shows two decimals in the day list and a whole number in the compare
                ' list. T keeps its generated value.
                Assert.Equal({If(liste Is f.dayList, "50,00", "50"), "30", Wert(2, j, m, 1).ToString("####")}, Texte(liste, 0, 1, 2, 3))
                ' Corrected cells are grey. T's cell is not, because its line was skipped.
                Assert.Equal({Color.Gainsboro, Color.Gainsboro}, {Zelle(liste, 0, 1).BackColor, Zelle(liste, 0, 2).BackColor})
                Assert.NotEqual(Color.Gainsboro, Zelle(liste, 0, 3).BackColor)
                ' Per-cell colours only apply when the item does not force its own style onto the
                ' subitems.
                Assert.False(liste.Items(0).UseItemStyleForSubItems)
            Next
            ' H: der Monat ist die Summe der berichtigten Tage, ohne grau und ohne Marke.
            Dim monatH = Ist(0, j, m) - Wert(0, j, m, 1) + 50
            Assert.Equal(monatH.ToString("####"), Zelle(f.dayList, 31, 1).Text)
            For Each liste In {f.monthList, f.monthCompareList}
                Assert.Equal(monatH.ToString("####"), Zelle(liste, m - 1, 1).Text)
                Assert.NotEqual(Color.Gainsboro, Zelle(liste, m - 1, 1).BackColor)
                Assert.NotEqual(Color.Red, Zelle(liste, m - 1, 1).ForeColor)
                ' I: der Monatswert geht vor die Summe der Tage, ist grau und weicht von ihnen ab.
                Assert.Equal({"1", "Gainsboro", "Red"}, {Zelle(liste, m - 1, 2).Text, Zelle(liste, m - 1, 2).BackColor.Name, Zelle(liste, m - 1, 2).ForeColor.Name})
            Next
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Minutenwerte_mit_Tag_zurueck_vor_Enter_Verlassen_und_Aktualisieren()
        Dim ordner = NeuerDatenordner()
        Minuten(ordner, #2/28/2011#)
        Minuten(ordner, #2/1/2011#)
        Dim f = Starten(ordner)
        Try
            ' Selecting the minute tab and waiting lets the tab draw before input is simulated.
            f.TabControl1.SelectedTab = f.TabPage7
            Warten()
            f.monthBox.Text = "2" : f.yearBox.Text = "2011" : f.dayBox.Text = "28"
            ' Enter in dayBox loads the typed date, just as the Windows Forms key handler would.
            Ausloesen(f.dayBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("28.2.2011", f.minuteChart.Titles(0).Text)
            MinutenGezeigt(f.minuteChart, 28)
            ' Button11 steps one day forward, wrapping from the 28th to the 1st in February 2011.
            f.Button11.PerformClick()
            Assert.Equal("1.2.2011", f.minuteChart.Titles(0).Text)
            MinutenGezeigt(f.minuteChart, 1)
            ' Button10 steps one day back, wrapping from the 1st to the month's last day, then to
            ' the 27th, where no files exist yet.
            f.Button10.PerformClick()
            MinutenGezeigt(f.minuteChart, 28)
            f.Button10.PerformClick()
            ' A date without files adds a second title saying the data file is missing.
            Assert.Equal({"27.2.2011", "Datenfile fehlt"}, f.minuteChart.Titles.Select(Function(t) t.Text))
            ' Aktualisieren liest die Dateien, sobald alle drei da sind (CheckBox2 gesetzt).
            Minuten(ordner, #2/27/2011#)
            f.minuteRefreshButton.PerformClick()
            MinutenGezeigt(f.minuteChart, 27)
            ' After the refresh, the controls it uses are enabled again.
            Assert.True(f.minuteRefreshButton.Enabled And f.Button10.Enabled And f.dayBox.Enabled)
            f.dayBox.Text = "29"
            Ausloesen(f.dayBox, "OnLeave", EventArgs.Empty)
            ' Day 29 does not exist in February 2011, so leaving the box resets it to 1.
            Assert.Equal("1", f.dayBox.Text)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Minutenvergleich_zeigt_bis_drei_Tage_einer_Anlage()
        Dim ordner = NeuerDatenordner()
        For Each d In {#2/1/2011#, #2/27/2011#, #2/28/2011#}
            Minuten(ordner, d)
        Next
        Dim f = Starten(ordner)
        Try
            f.TabControl1.SelectedTab = f.TabPage8
            Warten()
            ' Die anderen Wähler stehen noch auf heute (mit Uhrzeit): ungenutzt, keine Meldung.
            Assert.Empty(Meldungen(Sub()
                                       ' The radio button selects the plant with index 1, whose
                                       ' values are checked below against its 29.88 kWp.
                                       f.RadioButton5.PerformClick()
                                       f.DateTimePicker1.Value = #2/1/2011#
                                       f.DateTimePicker2.Value = #2/27/2011#
                                       f.DateTimePicker3.Value = #2/28/2011#
                                   End Sub))
            Dim reihen = f.minuteCompareChart.Series
            ' Each series is named after its picker's text.
            Assert.Equal({f.DateTimePicker1.Text, f.DateTimePicker2.Text, f.DateTimePicker3.Text}, reihen.Select(Function(r) r.Name))
            Dim tage = {1, 27, 28}
            For r = 0 To 2
                Assert.Equal(901, reihen(r).Points.Count)
                For Each i In {0, 450, 900}
                    ' Series r shows the chosen day tage(r) with the same row offset of 300 as the
                    ' minute chart.
                    Assert.Equal(MinWert(1, tage(r), 300 + i) / 29.88, reihen(r).Points(i).YValues(0), 9)
                Next
            Next
            ' Choosing a day already picked raises exactly one message.
            Dim gemeldet = Meldungen(Sub() f.DateTimePicker3.Value = #2/1/2011#)
            Assert.Equal({"Fehler: Zwei gleiche Tage gewählt!"}, gemeldet)
            ' Button14 clears all series and resets the pickers to today's date without a time
            ' part.
            f.Button14.PerformClick()
            Assert.Equal(0, reihen.Count)
            Assert.Equal({Today, Today, Today}, {f.DateTimePicker1.Value, f.DateTimePicker2.Value, f.DateTimePicker3.Value})
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Hilfe_zeigt_den_Hilfetext()
        Dim f = Starten(NeuerDatenordner())
        Try
            ' Exactly one window opens, and its text names the correction file.
            Dim gemeldet = Meldungen(Sub() f.Button2.PerformClick())
            Assert.Single(gemeldet)
            Assert.StartsWith("Das Tool visualisiert Solarertragsdaten der drei Anlagen", gemeldet(0))
            Assert.Contains("Korrekturwerte.txt", gemeldet(0))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Fehlende_Tabellen_zeigen_Datenfile_fehlt()
        Dim f = Starten(NeuerDatenordner())
        Try
            For Each c In {f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart, f.minuteChart}
                ' Without data, every chart carries the missing-file text as its second title and
                ' has no series.
                Assert.Equal("Datenfile fehlt", c.Titles(1).Text)
                Assert.Equal(0, c.Series.Count)
            Next
            ' Ohne CheckBox2 zeichnet die Minutengrafik auch ohne Dateien, mit Nullen.
            f.CheckBox2.Checked = False
            ' Without CheckBox2, the minute chart draws three series of zeros under a single
            ' title.
            Assert.Equal(1, f.minuteChart.Titles.Count)
            Assert.Equal(3, f.minuteChart.Series.Count)
            Assert.All(f.minuteChart.Series("Home").Points, Sub(p) Assert.Equal(0, p.YValues(0)))
            ' Ein leeres Jahr zählt als fehlende Tabelle, statt aus dem Jahr zu rechnen.
            f.yearBox.Text = ""
            f.CheckBox2.Checked = True
            For Each c In {f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart}
                Assert.Equal("Datenfile fehlt", c.Titles(1).Text)
            Next
        Finally
            ' CheckBox2 is restored before closing, whether or not the test failed.
            f.CheckBox2.Checked = True
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Monat_und_Summe_seiner_Tage_weichen_ab_rot_oder_gruen()
        Dim ordner = NeuerDatenordner()
        Daten(ordner, #1/1/2010#, #12/31/2011#)
        ' H Februar 1 kWh über den Tagen (grün), I März 1 kWh darunter (rot), T April 0,4 darüber (gleich),
        ' T Mai ohne Tagestabelle (grün).
        Dim abweichung = {New Double() {0, 1, 0, 0}, New Double() {0, 0, -1, 0}, New Double() {0, 0, 0, 0.4}}
        For k = 0 To 2
            Dim kk = k
            ' Each plant's 2011 month table is rewritten with the generated sums plus these
            ' offsets.
            Monatstabelle(ordner, Ids(k), 2011, Enumerable.Range(1, 12).ToDictionary(Function(m) m, Function(m) Ist(kk, 2011, m) + If(m <= 4, abweichung(kk)(m - 1), 0)))
        Next
        ' Without its day table, plant 1665's May is flagged as a deviation, in green.
        File.Delete(ordner & "1665_2011_5_0_t.txt")
        Dim f = Starten(ordner)
        Try
            ' Typing 7/2012 and pressing Button8 moves to July 2011.
            Blaettern(f, 7, 2012, f.Button8)
            For Each liste In {f.monthList, f.monthCompareList}
                Dim farbe = Function(m As Integer, k As Integer) Zelle(liste, m - 1, k + 1).ForeColor
                Assert.Equal({Color.LimeGreen, Color.Red, Color.LimeGreen}, {farbe(2, 0), farbe(3, 1), farbe(5, 2)})
                ' An offset of 0.4 keeps the list's normal colour, as January's zero offset does,
                ' while offsets of 1 are coloured.
                Assert.Equal(liste.ForeColor, farbe(4, 2))
                Assert.Equal(liste.ForeColor, farbe(1, 0))
            Next
        Finally
            f.Close()
        End Try
    End Sub

End Class
