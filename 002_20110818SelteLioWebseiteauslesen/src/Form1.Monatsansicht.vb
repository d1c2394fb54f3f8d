Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Dimensionierung
    ''' <summary>
    ''' Monthly totals at indexes 1–12. Sized from the start, because a day correction writes the
    ''' month total before the first year file is read.
    ''' </summary>
    Public ErtragswerteM_H(13), ErtragswerteM_I1(13), ErtragswerteM_I2(13) As Double
    ''' <summary>
    ''' Must hold index 12. These are filled only while building the rolling total.
    ''' </summary>
    Public VorjahrErtragswerteM_H(12), VorjahrErtragswerteM_I1(12), VorjahrErtragswerteM_I2(12) As Double
    Public Aktualisierungsstand_H, Aktualisierungsstand_I1, Aktualisierungsstand_I2 As Date  'Aktualisierungsstand der Website
    ''' <summary>
    ''' Index 1–3 is the plant column H, I1, I2, matching sub-items 1–3 of both lists, and index 0
    ''' is not used.
    ''' </summary>
    Public Datenkonsistenz(3, 12) As Integer     '(3,12)Array zum Speichern der Info, ob die Arraywerte im *_m.txt File mit denen aus den *_*_m.txt Daten übereinstimmen
    '0 bedeutet inkonsistent in *_m.txt; 1 bedeutet andere Datenquelle fehlt; 2 bedeutet inkonsistent in *_*_m.txt
    Private Sub Monatsgrafik()
        Dim monatswertH, monatswertI1, monatswertI2 As Double       'die gerechneten monatlichen spezifischen Erträge
        Dim monat As Integer
        Dim Monatstext As String
        Dim wagerechneteSymbole(15) As ListViewItem
        Dim monatszeile As ListViewItem
        Dim SummeKumuliertH, SummeKumuliertI1, SummeKumuliertI2 As Double
        Dim ertrJahr_Month_H, ertrJahr_Month_I1, ertrJahr_Month_I2 As Double
        Dim Summe_Verteilung_LeerwerteH, Summe_Verteilung_LeerwerteI1, Summe_Verteilung_LeerwerteI2 As Double
        Dim Szeilenwerte_Kopie() As String
        Dim jahrszeile As ListViewItem, jahrwertw As ListViewItem
        Dim vorjahrHN, vorjahrI1N, vorjahrI2N As Double
        Dim vorjahrHokay, vorjahrI1okay, vorjahrI2okay As Boolean
        Dim vorjahrsymbolHN, vorjahrsymbolI1N, vorjahrsymbolI2N As String
        Dim iM As Integer
        Dim kw_tabellen_index As Integer
        Dim anlage As String
        Dim spalte As Integer
        DatenfileFehlt = False
        Call Datenwerte_Jahr_EinlesenAusFile()      'Datendateien
        ' On a missing year file only the chart titles change, and monthList keeps the rows of the
        ' previous call.
        If DatenfileFehlt Then
            monthChart.Titles.Clear()
            monthChart.Series.Clear()
            monthChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            monthChart.Titles.Add("Datenfile fehlt")
            Exit Sub
        End If


        monthList.BeginUpdate()
        monthList.Items.Clear()
        SummeKumuliertH = 0
        SummeKumuliertI1 = 0
        SummeKumuliertI2 = 0
        ertrJahr_Month_H = 0
        ertrJahr_Month_I1 = 0
        ertrJahr_Month_I2 = 0
        Summe_Verteilung_LeerwerteH = 0
        Summe_Verteilung_LeerwerteI1 = 0
        Summe_Verteilung_LeerwerteI2 = 0


        ' monat is 0-based for verteil and the row slot, and iM is 1-based for the yield arrays.
        For monat = 0 To 11
            iM = monat + 1
            ' The same divisor per plant (11.27 for H, 29.88 for I1, 84.04 for I2) is used in the
            ' list, the chart and the rolling total, so change them together.
            monatswertH = ErtragswerteM_H(iM) / 11.27
            monatswertI1 = ErtragswerteM_I1(iM) / 29.88
            monatswertI2 = ErtragswerteM_I2(iM) / 84.04
            SummeKumuliertH = SummeKumuliertH + ErtragswerteM_H(iM)
            SummeKumuliertI1 = SummeKumuliertI1 + ErtragswerteM_I1(iM)
            SummeKumuliertI2 = SummeKumuliertI2 + ErtragswerteM_I2(iM)      'kumulierte Summe des Momats
            ' Two leading spaces keep one-digit months aligned with 10–12.
            If iM < 10 Then
                Monatstext = "  " & iM.ToString
            Else
                Monatstext = iM.ToString
            End If
            ' This uses the same 0.05 empty threshold as Stri_wag and the rolling check. The
            ' shares of these months are later added to the forecast as if they were met.
            If ErtragswerteM_H(iM) < 0.05 Then  'Summen der Verteilungswerte der Monate mit leeren Daten bilden
                Summe_Verteilung_LeerwerteH = Summe_Verteilung_LeerwerteH + verteil(monat)
            End If
            If ErtragswerteM_I1(iM) < 0.05 Then
                Summe_Verteilung_LeerwerteI1 = Summe_Verteilung_LeerwerteI1 + verteil(monat)
            End If
            If ErtragswerteM_I2(iM) < 0.05 Then
                Summe_Verteilung_LeerwerteI2 = Summe_Verteilung_LeerwerteI2 + verteil(monat)
            End If

            ' Share of the month's expected yield in percent, with verteil read as a percentage of
            ' the yearly expectation. Example: erwart_h 1000, verteil 10 and monatswertH 90 give
            ' 90 / 100 * 100 = 90.
            ertrJahr_Month_H = monatswertH / (erwart_h * verteil(monat) / 100) * 100
            ertrJahr_Month_I1 = monatswertI1 / (erwart_i1 * verteil(monat) / 100) * 100
            ertrJahr_Month_I2 = monatswertI2 / (erwart_i2 * verteil(monat) / 100) * 100
            Szeilenwerte_Kopie = New String() {Monatstext, _
                                      Format(ErtragswerteM_H(iM), "####"), _
                                      Format(ErtragswerteM_I1(iM), "####"), _
                                      Format(ErtragswerteM_I2(iM), "####"), _
                                      Stri_wag(monatswertH), _
                                      Stri_wag(monatswertI1), _
                                      Stri_wag(monatswertI2), _
                                      ertrJahr_Month_H.ToString("###"), _
                                      ertrJahr_Month_I1.ToString("###"), _
                                      ertrJahr_Month_I2.ToString("###")}
            monatszeile = New ListViewItem(Szeilenwerte_Kopie)
            wagerechneteSymbole(monat) = monatszeile
        Next
        monatswertH = SummeKumuliertH / 11.27                   'Anzeigen der kumulierten Summe des Jahres
        monatswertI1 = SummeKumuliertI1 / 29.88
        monatswertI2 = SummeKumuliertI2 / 84.04
        ' Yearly share in percent, e.g. 800 against erwart_h 1000 gives 80.
        ertrJahr_Month_H = monatswertH / erwart_h * 100
        ertrJahr_Month_I1 = monatswertI1 / erwart_i1 * 100
        ertrJahr_Month_I2 = monatswertI2 / erwart_i2 * 100
        'also bisherige Summe + eigener Erwartungswert "Hochrechnung"

        Szeilenwerte_Kopie = New String() {"Summe", _
                                      Format(SummeKumuliertH, "####"), _
                                      Format(SummeKumuliertI1, "####"), _
                                      Format(SummeKumuliertI2, "####"), _
                                      Stri_wag(monatswertH), _
                                      Stri_wag(monatswertI1), _
                                      Stri_wag(monatswertI2), _
                                      ertrJahr_Month_H.ToString("###"), _
                                      ertrJahr_Month_I1.ToString("###"), _
                                      ertrJahr_Month_I2.ToString("###")}
        monatszeile = New ListViewItem(Szeilenwerte_Kopie)
        wagerechneteSymbole(12) = monatszeile

        'hochrechnung
        ertrJahr_Month_H = monatswertH / erwart_h * 100 + Summe_Verteilung_LeerwerteH + verteil(CInt(monthBox.Text) - 1) * (DateTime.DaysInMonth(Aktualisierungsstand_H.Year, Aktualisierungsstand_H.Month) - Aktualisierungsstand_H.Day) / DateTime.DaysInMonth(Aktualisierungsstand_H.Year, Aktualisierungsstand_H.Month)
        ertrJahr_Month_I1 = monatswertI1 / erwart_i1 * 100 + Summe_Verteilung_LeerwerteI1 + verteil(CInt(monthBox.Text) - 1) * (DateTime.DaysInMonth(Aktualisierungsstand_I1.Year, Aktualisierungsstand_I1.Month) - Aktualisierungsstand_I1.Day) / DateTime.DaysInMonth(Aktualisierungsstand_I1.Year, Aktualisierungsstand_I1.Month)
        ertrJahr_Month_I2 = monatswertI2 / erwart_i2 * 100 + Summe_Verteilung_LeerwerteI2 + verteil(CInt(monthBox.Text) - 1) * (DateTime.DaysInMonth(Aktualisierungsstand_I2.Year, Aktualisierungsstand_I2.Month) - Aktualisierungsstand_I2.Day) / DateTime.DaysInMonth(Aktualisierungsstand_I2.Year, Aktualisierungsstand_I2.Month)

        Szeilenwerte_Kopie = New String() {"Jahr", _
                                    "%", _
                                    "", "", "", "", "", _
                                    ertrJahr_Month_H.ToString("###"), _
                                    ertrJahr_Month_I1.ToString("###"), _
                                    ertrJahr_Month_I2.ToString("###")}
        jahrszeile = New ListViewItem(Szeilenwerte_Kopie)
        wagerechneteSymbole(13) = jahrszeile        'Die Jahresabweichung in % wird angegeben

        ' Turns the forecast percentage back into the unit of erwart_*, e.g. 95 % of 1000 gives
        ' 950.
        ertrJahr_Month_H = ertrJahr_Month_H * erwart_h / 100
        ertrJahr_Month_I1 = ertrJahr_Month_I1 * erwart_i1 / 100
        ertrJahr_Month_I2 = ertrJahr_Month_I2 * erwart_i2 / 100
        Szeilenwerte_Kopie = New String() {"Jahr", _
                                    "kWh", _
                                    yearBox.Text, _
                                    "", "", "", "", _
                                    ertrJahr_Month_H.ToString("###"), _
                                    ertrJahr_Month_I1.ToString("###"), _
                                    ertrJahr_Month_I2.ToString("###")}
        jahrwertw = New ListViewItem(Szeilenwerte_Kopie)
        wagerechneteSymbole(14) = jahrwertw     'die Jahresabweichung in kWh wird angegeben
        'Die Jahresabweichung in kWh zum Vorjahr wird angegeben - hier muß neu nach dem vorjahr Datenwert gesucht werden
        'Zuerst Vorjahr Neueinlesen
        vorjahrsymbolHN = "unbek.": vorjahrsymbolI1N = "unbek.": vorjahrsymbolI2N = "unbek."     'Vorbereitung automatische Suche Vorjahr
        ' Below 2010 no previous year is read, and all three rolling cells stay "unbek.".
        If Val(yearBox.Text) >= 2010 Then      'vorjahr untersuchen maximal möglich
            ' The year files are located through yearBox.Text, so the box is stepped back one year
            ' to read the previous year and must be restored at once. Every later line reads the
            ' year from it again. The arrays are emptied first, so that a missing file of last year
            ' leaves its months empty ("unbek.") instead of this year's values.
            ReDim ErtragswerteM_H(13), ErtragswerteM_I1(13), ErtragswerteM_I2(13)
            yearBox.Text = (Val(yearBox.Text) - 1).ToString
            Call Datenwerte_Jahr_EinlesenAusFile()  'Vorjahr-Daten einlesen
            For iM = 1 To 12
                VorjahrErtragswerteM_H(iM) = ErtragswerteM_H(iM) 'eingelesenene Vorjahrdaten sichern in eigenes Array
                VorjahrErtragswerteM_I1(iM) = ErtragswerteM_I1(iM)
                VorjahrErtragswerteM_I2(iM) = ErtragswerteM_I2(iM)
            Next
            yearBox.Text = (Val(yearBox.Text) + 1).ToString
            ' Reading the current year again restores ErtragswerteM_* and Datenkonsistenz to the
            ' displayed year. The rolling sum and the colour marks below depend on that.
            Call Datenwerte_Jahr_EinlesenAusFile()  'aktuelles Jahr einlesen
            vorjahrHokay = True 'wurde kein Leerwert im Vorjahr gefunden?
            vorjahrI1okay = True
            vorjahrI2okay = True
            vorjahrHN = 0            'Suche läuft mit diesen Zeilen zwischen Januar und Vormonat
            vorjahrI1N = 0
            vorjahrI2N = 0
            ' The rolling total covers the twelve months before the selected month: January to the
            ' previous month from this year, the rest from last year. Example: month 5 of 2012
            ' sums Jan–Apr 2012 and May–Dec 2011, and month 1 takes all of last year.
            For iM = 1 To CInt(monthBox.Text) - 1       'Zuerst werden die Vorjahreszeilen Januar- Vormonat hochgerechnet
                vorjahrHN = vorjahrHN + ErtragswerteM_H(iM)
                vorjahrI1N = vorjahrI1N + ErtragswerteM_I1(iM)
                vorjahrI2N = vorjahrI2N + ErtragswerteM_I2(iM)
                ' A month below 0.05 counts as empty. One empty month in the span turns the total
                ' into "unbek." rather than a short sum.
                If ErtragswerteM_H(iM) < 0.05 Then vorjahrHokay = False
                If ErtragswerteM_I1(iM) < 0.05 Then vorjahrI1okay = False
                If ErtragswerteM_I2(iM) < 0.05 Then vorjahrI2okay = False
            Next
            For iM = CInt(monthBox.Text) To 12                               'jetzt werden die Vorjahreszeilen ab Vormonat aufsummiert
                vorjahrHN = vorjahrHN + VorjahrErtragswerteM_H(iM)
                vorjahrI1N = vorjahrI1N + VorjahrErtragswerteM_I1(iM)
                vorjahrI2N = vorjahrI2N + VorjahrErtragswerteM_I2(iM)
                If VorjahrErtragswerteM_H(iM) < 0.05 Then vorjahrHokay = False
                If VorjahrErtragswerteM_I1(iM) < 0.05 Then vorjahrI1okay = False
                If VorjahrErtragswerteM_I2(iM) < 0.05 Then vorjahrI2okay = False
            Next

            If vorjahrHokay Then
                ' "####0" keeps a zero total visible as "0", where "####" would leave the cell
                ' empty.
                vorjahrsymbolHN = (vorjahrHN / 11.27).ToString("####0")
            End If
            If vorjahrI1okay Then
                vorjahrsymbolI1N = (vorjahrI1N / 29.88).ToString("####0")
            End If
            If vorjahrI2okay Then
                vorjahrsymbolI2N = (vorjahrI2N / 84.04).ToString("####0")
            End If
        End If

        Szeilenwerte_Kopie = New String() {"Jahr", _
                                    "kWh", _
                                    "roll.", _
                                    Val(monthBox.Text).ToString, (Val(yearBox.Text) - 1).ToString, (Val(monthBox.Text) - 1).ToString, Val(yearBox.Text).ToString, _
                                    vorjahrsymbolHN, vorjahrsymbolI1N, vorjahrsymbolI2N}
        jahrwertw = New ListViewItem(Szeilenwerte_Kopie)
        wagerechneteSymbole(15) = jahrwertw     'die Jahresabweichung in kWh wird angegeben

        ' Rows 0–11 are the months, so Items(m - 1) addresses month m. Rows 12 to 15 are the sum,
        ' the forecast in %, the forecast and the rolling total.
        monthList.Items.AddRange(wagerechneteSymbole)
        For iM = 0 To 15
            ' Sub-item colours only show when UseItemStyleForSubItems is False. The sum row is
            ' switched back so its gray covers the whole row.
            monthList.Items(iM).UseItemStyleForSubItems = False
        Next

        monthList.Items(12).UseItemStyleForSubItems = True
        monthList.Items(12).BackColor = Color.Gray

        For kw_tabellen_index = 1 To kwAZ               'kw_tabellen_index
            If Val(yearBox.Text) = kw(kw_tabellen_index).j Then 'Auf jeden Fall nur gültige Korrekturwerte eintragen, nicht solche für fremde Jahre
                If kw(kw_tabellen_index).t = 0 Then         'stimmt der Korrekturwerte-Typ? Nur fehlende Werte dürfen nachträglich geändert werden
                    anlage = kw(kw_tabellen_index).a
                    If anlage = "H" Then                                                                                            'Wenn ja, dann Zellfarbe ändern.
                        monthList.Items(kw(kw_tabellen_index).m - 1).SubItems(1).BackColor = Color.Gainsboro        'Farbe ändern
                    ElseIf anlage = "I" Then
                        monthList.Items(kw(kw_tabellen_index).m - 1).SubItems(2).BackColor = Color.Gainsboro
                    ElseIf anlage = "T" Then
                        monthList.Items(kw(kw_tabellen_index).m - 1).SubItems(3).BackColor = Color.Gainsboro
                    End If
                End If
            End If
        Next

        For monat = 1 To 12
            For spalte = 1 To 3
                ' Datenkonsistenz holds the check of the last year read, which at this point is
                ' the displayed year after the re-read above.
                If Datenkonsistenz(spalte, monat) = 0 Then                                  'Falls kein Eintrag kommt, stimmt das Datenarray mit dem Datenfile überein jetzt inkonsistent-> Farbe rot
                    monthList.Items(monat - 1).SubItems(spalte).ForeColor = Color.Red
                ElseIf Datenkonsistenz(spalte, monat) = 2 Then                                 'Konsistent, aber der Anlagenertrag konnte schon korrigt werden-> Diese Änderungen im Grafikdatenzeitfile fehlen noch-> Farbe grün
                    monthList.Items(monat - 1).SubItems(spalte).ForeColor = Color.LimeGreen
                End If
            Next
        Next

        monthList.EndUpdate()

        monthChart.Series.Clear()                                       'erst löschen der Kurven
        monthChart.Series.Add("Intego")                                 'dann neue Serien vorbereiten
        monthChart.Series.Add("TV Vital")                                 'dann neue Serien vorbereiten
        monthChart.Series.Add("Home")                                 'dann neue Serien vorbereiten
        monthChart.ChartAreas(0).AxisX.Title = "Monate im Jahr"         'Wie nennt man die grafische X-mit dem namen 0 - Achse
        monthChart.ChartAreas(0).AxisY.Title = "spezifischer Ertrag in kWh/(kWp*d)" 'Wie nennt man die grafische Y-mit dem namen 0 - Achse
        For monat = 1 To 12
            ' Home takes the H data although its series is added last. The series names, not the
            ' order, link data and curve.
            monthChart.Series("Home").Points.AddY(ErtragswerteM_H(monat) / 11.27)   'Für die Kurve 0 jetzt die Einträge machen dafür erstmals auf Punkte und damit .AddY()
            monthChart.Series("Intego").Points.AddY(ErtragswerteM_I1(monat) / 29.88) 'Y-Wert wird hinzugefügt, X-wird fortlaufend ergänzt
            monthChart.Series("TV Vital").Points.AddY(ErtragswerteM_I2(monat) / 84.04) 'Y-Wert wird hinzugefügt, X-wird fortlaufend ergänzt
        Next

        'Damit sich die Kurven gut zeigen werden, sie so geskaliert, daß jede Kurve den dargestellten Bereich ausfüllt
        'Als Skalierungsingredienzien werden hier die eigentlichen Erträge benutzt.
        'Der Maximal- bzw Minimalwert ist also nicht zwangsläufig ein Tageswert
        monthChart.ChartAreas(0).AxisY.Maximum = Double.NaN 'nun wird in y-Achse auf automatische Skalierung umgeschaltet
        ' NaN returns both limits to automatic scaling. ResetAutoValues below recomputes them for
        ' the new points.
        monthChart.ChartAreas(0).AxisY.Minimum = Double.NaN 'sonst wäre der Minimalwert der Kurven im Bild immer eingespannt in den 80% bis 120%-Grenzen
        monthChart.Titles.Clear()
        monthChart.Titles.Add(yearBox.Text)
        monthChart.Titles(0).Font = New Font("Arial", 16.0F)
        monthChart.Series("Home").IsValueShownAsLabel = True
        monthChart.Series("Home").LabelFormat = "###0.0"

        monthChart.ResetAutoValues()
        monthChart.Invalidate()

    End Sub
    Private Sub Monatsvergleich()
        Dim monatswertH(35), monatswertI1(35), monatswertI2(35) As Double 'die Speicherung der monatlichen spezifischen Erträge
        Dim verh_H_I1(35), verh_H_I2(35) As Double 'die Speicherung der monatlichen Ertragsverhältnisse
        Dim monat As Integer
        Dim Monatstext As String
        Dim wagerechneteSymbole(12) As ListViewItem
        Dim monatszeile As ListViewItem
        Dim SummeKumuliertH, SummeKumuliertI1, SummeKumuliertI2, verh_Summe_H_I1, verh_Summe_H_I2 As Double
        Dim Szeilenwerte_Kopie() As String
        Dim spalte As Integer
        Dim kw_tabellen_index As Integer
        Dim anlage As String
        DatenfileFehlt = False
        Call Datenwerte_Jahr_EinlesenAusFile()      'Datendateien
        If DatenfileFehlt Then
            monthCompareChart.Titles.Clear()
            monthCompareChart.Series.Clear()
            monthCompareChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            monthCompareChart.Titles.Add("Datenfile fehlt")
            Exit Sub
        End If

        monthCompareList.BeginUpdate()
        monthCompareList.Items.Clear()

        SummeKumuliertH = 0
        SummeKumuliertI1 = 0
        SummeKumuliertI2 = 0

        For monat = 0 To 11
            If monat + 1 < 10 Then
                Monatstext = "  " & (monat + 1).ToString
            Else
                Monatstext = (monat + 1).ToString
            End If
            monatswertH(monat + 1) = ErtragswerteM_H(monat + 1) / 11.27        ' Für Werte in der Liste nach kWh/kWp umrechnen und Zellformatierung anpassen
            monatswertI1(monat + 1) = ErtragswerteM_I1(monat + 1) / 29.88       'Intego
            monatswertI2(monat + 1) = ErtragswerteM_I2(monat + 1) / 84.04       'TV Vital Boxen
            SummeKumuliertH = SummeKumuliertH + ErtragswerteM_H(monat + 1)
            SummeKumuliertI1 = SummeKumuliertI1 + ErtragswerteM_I1(monat + 1)
            SummeKumuliertI2 = SummeKumuliertI2 + ErtragswerteM_I2(monat + 1)      'kumulierte Summe des Momats

            ' Buggyfix-Anlage als Referenzanladen eintragen-Falls I1 kW Null ist, Anlage eintragen-sonst geht der Wert null verloren
            If monatswertI1(monat + 1) <> 0 Then
                ' verh_H_I1 holds Home/Intego and verh_H_I2 holds Home/TV
                ' Vital. A zero divisor gives 0, which Stri_wag shows as blank, instead of
                ' Infinity or NaN. Example: 4.0 against 3.2 gives 1.25.
                verh_H_I1(monat + 1) = monatswertH(monat + 1) / monatswertI1(monat + 1)
            Else : verh_H_I1(monat + 1) = 0
            End If
            'Buggyfix-Anlage als Referenzanladen eintragen-Falls I2 kW Null ist, Anlage eintragen-sonst geht der Wert null verloren
            If monatswertI2(monat + 1) <> 0 Then
                verh_H_I2(monat + 1) = monatswertH(monat + 1) / monatswertI2(monat + 1)
            Else : verh_H_I2(monat + 1) = 0
            End If

            Szeilenwerte_Kopie = New String() {Monatstext, _
                                      Format(ErtragswerteM_H(monat + 1), "####"), _
                                      Format(ErtragswerteM_I1(monat + 1), "####"), _
                                      Format(ErtragswerteM_I2(monat + 1), "####"), _
                                      Stri_wag(monatswertH(monat + 1)), _
                                      Stri_wag(monatswertI1(monat + 1)), _
                                      Stri_wag(monatswertI2(monat + 1)), _
                                      Stri_wag(verh_H_I1(monat + 1)), _
                                      Stri_wag(verh_H_I2(monat + 1))}
            monatszeile = New ListViewItem(Szeilenwerte_Kopie)
            wagerechneteSymbole(monat) = monatszeile
        Next 'für monat = 1 To 12
        ' Index 0 holds the yearly values and months use 1–12. The remaining slots of the 36 stay
        ' unused.
        monatswertH(0) = SummeKumuliertH / 11.27                   'Anzeigen der kumulierten Summe des Jahres
        monatswertI1(0) = SummeKumuliertI1 / 29.88
        monatswertI2(0) = SummeKumuliertI2 / 84.04
        'Summenverhältnis Home/Intego eintragen
        If monatswertI1(0) <> 0 Then
            verh_Summe_H_I1 = monatswertH(0) / monatswertI1(0)     'Der Wert müßte im Prinzip dasselbe sein wie den Spaltenwert der erste Spalte, weil beide auf Januar bis zum heutigen Monat phase kumuliert sind
        Else : verh_Summe_H_I1 = 0
        End If

        'Summenverhältnis Home/TV Vital eintragen
        If monatswertI2(0) <> 0 Then
            verh_Summe_H_I2 = monatswertH(0) / monatswertI2(0)     'Der Wert müßte im Prinzip dasselbe sein wie den Spaltenwert der erste Spalte, weil beide auf Januar bis zum heutigen Monat phase kumuliert sind
        Else : verh_Summe_H_I2 = 0
        End If

        Szeilenwerte_Kopie = New String() {"Summe", _
                                      Format(SummeKumuliertH, "####"), _
                                      Format(SummeKumuliertI1, "####"), _
                                      Format(SummeKumuliertI2, "###"), _
                                      Stri_wag(monatswertH(0)), _
                                      Stri_wag(monatswertI1(0)), _
                                      Stri_wag(monatswertI2(0)), _
                                      Stri_wag(verh_Summe_H_I1), _
                                      Stri_wag(verh_Summe_H_I2)}
        monatszeile = New ListViewItem(Szeilenwerte_Kopie)
        wagerechneteSymbole(12) = monatszeile

        monthCompareList.Items.AddRange(wagerechneteSymbole)
        For spalte = 0 To 12
            monthCompareList.Items(spalte).UseItemStyleForSubItems = False
        Next
        monthCompareList.Items(12).UseItemStyleForSubItems = True
        monthCompareList.Items(12).BackColor = Color.Gray
        For kw_tabellen_index = 1 To kwAZ               'kw_tabellen_index
            If Val(yearBox.Text) = kw(kw_tabellen_index).j Then 'Auf jeden Fall nur gültige Korrekturwerte eintragen, nicht solche für fremde Jahre

                If kw(kw_tabellen_index).t = 0 Then         'stimmt der Korrekturwerte-Typ? Nur fehlende Werte dürfen nachträglich geändert werden
                    anlage = kw(kw_tabellen_index).a
                    If anlage = "H" Then                                                                                            'Wenn ja, dann Zellfarbe ändern.
                        monthCompareList.Items(kw(kw_tabellen_index).m - 1).SubItems(1).BackColor = Color.Gainsboro        'Farbe ändern
                    ElseIf anlage = "I" Then
                        monthCompareList.Items(kw(kw_tabellen_index).m - 1).SubItems(2).BackColor = Color.Gainsboro
                    ElseIf anlage = "T" Then
                        monthCompareList.Items(kw(kw_tabellen_index).m - 1).SubItems(3).BackColor = Color.Gainsboro
                    End If
                End If
            End If
        Next

        'Farbmarkierung der inkonsistenten Felder
        For monat = 1 To 12
            For spalte = 1 To 3
                If Datenkonsistenz(spalte, monat) = 0 Then                                  'Falls kein Eintrag kommt, stimmt das Datenarray mit dem Datenfile überein jetzt inkonsistent-> Farbe rot
                    monthCompareList.Items(monat - 1).SubItems(spalte).ForeColor = Color.Red
                ElseIf Datenkonsistenz(spalte, monat) = 2 Then                                 'Konsistent, aber der Anlagenertrag konnte schon korrigt werden-> Diese Änderungen im Grafikdatenzeitfile fehlen noch-> Farbe grün
                    monthCompareList.Items(monat - 1).SubItems(spalte).ForeColor = Color.LimeGreen
                End If
            Next
        Next
        monthCompareList.EndUpdate()                                  'Grafikupdate des Listing für Monthcompare


        monthCompareChart.Series.Clear()                                       'erst löschen der Kurven
        monthCompareChart.Series.Add("Home/Intego")                                 'dann neue Serien vorbereiten
        monthCompareChart.ChartAreas(0).AxisX.Title = "Anlagenertrag Home im Monat in kWh"         'Wie nennt man die grafische X-mit dem namen 0 - Achse
        monthCompareChart.ChartAreas(0).AxisY.Title = "relativer Ertrag" 'Wie nennt man die grafische Y-mit dem namen 0 - Achse
        ' Ratios outside 0.7–1.3 fall off the plot, including the 0 written for months without a
        ' divisor.
        monthCompareChart.ChartAreas(0).AxisY.Minimum = 0.7 'Dieser Diagrammtyp eignet sich besser wenn jeder Wert seinen eigenen Diagrammraum erhälät-deswegen die Fixierung der Mini/Maxwerte. obwohl es ja irgendwo Mittelwerte gibt
        monthCompareChart.ChartAreas(0).AxisY.Maximum = 1.3
        monthCompareChart.Series("Home/Intego").ChartType = DataVisualization.Charting.SeriesChartType.Point
        monthCompareChart.Series.Add("Home/TV Vital")                                 'dann neue Serien vorbereiten 
        monthCompareChart.Series("Home/TV Vital").ChartType = DataVisualization.Charting.SeriesChartType.Point
        For monat = 1 To 12
            'Für die ersten Serie jetzt die Einträge machen
            monthCompareChart.Series("Home/Intego").Points.AddXY(ErtragswerteM_H(monat), verh_H_I1(monat)) ' Da keine Liniendiagramm, aber dennoch "bluelines" werden alle Werte grundsätzlich in beide Richtungen angegeben
            monthCompareChart.Series("Home/TV Vital").Points.AddXY(ErtragswerteM_H(monat), verh_H_I2(monat))
        Next
        monthCompareChart.Titles.Clear()
        monthCompareChart.Titles.Add(yearBox.Text)
        monthCompareChart.Titles(0).Font = New Font("Arial", 16.0F)

        monthCompareChart.Series("Home/Intego").Points.Invalidate()
        monthCompareChart.Series("Home/TV Vital").Points.Invalidate()

    End Sub

    Private Function Stri_wag(f As Double) As String        'Anzeigefunktion Monatsgrafik, macht "Leerkurven" lesbar 
        ' Zero, negative and near-zero values show as a blank cell, so empty months leave no 0.00
        ' in the list.
        If f < 0.05 Then
            Return " "
        Else
            Return Format(f, "##0.00")
        End If
    End Function
    Private Sub Datenwerte_Jahr_EinlesenAusFile()
        Dim Monatsdatenfilename As String
        ' With an empty year box nothing is read, and the year counts as a missing file.
        If yearBox.Text = "" Then DatenfileFehlt = True : Exit Sub
        ' The path is saveLocation, the plant id and this suffix joined directly, e.g. id 7 and
        ' year 2012 give "7_2012_0_0_m.txt". saveLocation must therefore end with a separator.
        Monatsdatenfilename = "_" & yearBox.Text & "_0_0_m.txt"      'in Jahresdaten steht das Jahr in der Mitte, 
        Try
            ErtragswerteM_H = readFileToArray(saveLocation.Text & id_H & Monatsdatenfilename, 13, 0, 2)      'Die Werte einlesen
            ErtragswerteM_I1 = readFileToArray(saveLocation.Text & id_I1 & Monatsdatenfilename, 13, 0, 2)
            ErtragswerteM_I2 = readFileToArray(saveLocation.Text & id_I2 & Monatsdatenfilename, 13, 0, 2)
            ' Correction runs before the check, so the consistency marks compare the corrected
            ' monthly values.
            Call Datenkorrektur() 'Korrekturdatei mit Sollvorgaben b.z.w. Dubletten von SelteLio-Wechselrichtertauschen   
            Call DatenkonsistenzPrüfen()
        Catch ex As System.IO.FileNotFoundException
            DatenfileFehlt = True 'Bei einem Fehler wird True-Zuweisung ausgeführt
        End Try
    End Sub
    Private Sub DatenkonsistenzPrüfen()
        Dim anlage As Integer    'Laufvariable für Anlagenspalte
        Dim monat As Integer    'Laufvariable Monat
        Dim anlagensumme As Integer    'Laufvariable für Anlagenspalte
        Dim summeH, summeI1, summeI2 As Double
        Dim monaturspr As String
        monaturspr = monthBox.Text
        For anlage = 1 To 3
            For monat = 1 To 12
                Datenkonsistenz(anlage, monat) = 1                                          'Zuerst mit dem Standardwert 1 initialisieren
            Next
        Next
        For monat = 1 To 12
            summeH = 0
            summeI1 = 0                                                                     ' Die Monatstageswerte aufsummeiren für den Fall eines Vergleichs
            summeI2 = 0
            DatenfileFehlt = False
            ' Changing monthBox.Text is how the month reader is pointed at another month. The
            ' original value is kept in monaturspr and put back after the loop.
            monthBox.Text = monat.ToString                                                  'Das muß sein, damit die Textbox ..
            Call Datenwerte_Monat_EinlesenAusFile()                                         ' ... auf den richtigen Monat verweist
            ' When the day file is missing the sums stay 0, so any month total above 0.5 is marked
            ' 2.
            If DatenfileFehlt = False Then
                ' Ertragswerte_* must have indexes up to 31.
                For anlagensumme = 1 To 31                                                  'Achtung, hier wurde von 0 auf 1 umgestellt
                    summeH = summeH + Ertragswerte_H(anlagensumme)
                    summeI1 = summeI1 + Ertragswerte_I1(anlagensumme)                       ' Die Monatstageswerte aufsummeiren für den Fall eines Vergleichs
                    summeI2 = summeI2 + Ertragswerte_I2(anlagensumme)
                Next
            End If
            ' Beyond ±0.5 the daily sum and the monthly total disagree. A higher daily sum gives 0
            ' (red), a higher monthly total gives 2 (green), and anything within the band stays 1.
            ' Example: days summing to 120.3 against a month of 119.6 differ by 0.7 and give 0.
            If (summeH - ErtragswerteM_H(monat)) > 0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten)
                Datenkonsistenz(1, monat) = 0
            ElseIf (summeH - ErtragswerteM_H(monat)) < -0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten
                Datenkonsistenz(1, monat) = 2                                   'Prüfung auf Vergleich( SelteLio -fehlerhaftes Nachladen von Leistungsdaten
            End If
            If (summeI1 - ErtragswerteM_I1(monat)) > 0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten
                Datenkonsistenz(2, monat) = 0
            ElseIf (summeI1 - ErtragswerteM_I1(monat)) < -0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten
                Datenkonsistenz(2, monat) = 2                                   'Prüfung auf Vergleich( SelteLio -fehlerhaftes Nachladen von Leistungsdaten
            End If
            If (summeI2 - ErtragswerteM_I2(monat)) > 0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten
                Datenkonsistenz(3, monat) = 0
            ElseIf (summeI2 - ErtragswerteM_I2(monat)) < -0.5 Then          ' Prüfung auf Gleichheit (kleine Rundungsfehler können auftreten
                Datenkonsistenz(3, monat) = 2                                   'Prüfung auf Vergleich( SelteLio -fehlerhaftes Nachladen von Leistungsdaten
            End If
            'hier wird der alte Monatsdatenwert mit dem aufsummierten Wert verglichen
        Next monat
        monthBox.Text = monaturspr                                                                                  'Müssen die falschen Eigenschaften wieder überschrieben werden
        ' Re-reading the original month leaves Ertragswerte_* holding the displayed month rather
        ' than December.
        Call Datenwerte_Monat_EinlesenAusFile()                                         ' ... auf den richtigen Monat verweist
        ' A missing day file never reaches the caller through DatenfileFehlt. Only a missing year
        ' file sets it there.
        DatenfileFehlt = False      'Vorbehandlung, damit normales Arbeiten wieder zugelassen werden kann
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim monatneu As Integer
        monatneu = monthBox.Text
        ' A month below 1 is left unchanged, and a non-numeric month box throws on the conversion.
        If monatneu > 1 Then
            monatneu = monatneu - 1
        ElseIf monatneu = 1 Then
            monatneu = 12
            yearBox.Text = (Val(yearBox.Text) - 1).ToString
        End If
        monthBox.Text = monatneu.ToString
        Call Grafikaktualisierung()

        statusBox.Text = ""
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim monatneu As Integer
        monatneu = monthBox.Text
        If monatneu < 12 Then
            monatneu = monatneu + 1
        ElseIf monatneu = 12 Then
            monatneu = 1
            yearBox.Text = (Val(yearBox.Text) + 1).ToString
        End If
        monthBox.Text = monatneu.ToString
        Call Grafikaktualisierung()
        statusBox.Text = ""
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' CInt throws on an empty or non-numeric year box, while the month buttons use Val there,
        ' which yields 0.
        yearBox.Text = CStr(CInt(yearBox.Text) - 1)
        Call Grafikaktualisierung()
        statusBox.Text = ""
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        yearBox.Text = CStr(CInt(yearBox.Text) + 1)
        Call Grafikaktualisierung()
        statusBox.Text = ""
    End Sub

End Class
