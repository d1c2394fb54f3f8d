' Builds the yearly month view for three plants and a comparison view that sets Home against the
' other two. Both views start with Datenwerte_Jahr_EinlesenAusFile. It reads each plant's year
' file for the year in yearBox into ErtragswerteM_* (months at indexes 1 to 12), runs
' Datenkorrektur, then runs DatenkonsistenzPrüfen, which fills Datenkonsistenz by comparing each
' month total with the sum of that month's day values. The views then turn the arrays into
' ListView rows and chart series, colouring cells from Datenkonsistenz and kw. yearBox and
' monthBox are shared state: they choose which files are read, are changed during reading and put
' back afterwards, and DatenfileFehlt reports a missing year file.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '*** Variablen für Auswertung ***
    ' Sized from the start, because a day correction writes the month total before the first
    ' year file is read.
    Public ErtragswerteM_H(13) As Double 'Monateswerte für jeden Anlage vom gewuenschen Jahr
    Public ErtragswerteM_I1(13) As Double 'Monateswerte für jeden Anlage vom gewuenschen Jahr
    Public ErtragswerteM_I2(13) As Double 'Monateswerte für jeden Anlage vom gewuenschen Jahr
    ''' <summary>
    ''' Prior-year month values at indexes 1 to 12, copied in Monatsgrafik and used only for the
    ''' rolling twelve-month row.
    ''' </summary>
    Public VorjahrErtragswerteM_H(12) As Double 'Monateswerte des Vorjahres für jeden Anlage 
    Public VorjahrErtragswerteM_I1(12) As Double 'Monateswerte des Vorjahres  für jeden Anlage 
    Public VorjahrErtragswerteM_I2(12) As Double 'Monateswerte des Vorjahres  für jeden Anlage 
    ''' <summary>
    ''' Per plant, the date whose month and day decide how much of the current month's planned share
    ''' is still added in the year projection of Monatsgrafik.
    ''' </summary>
    Public Aktualisierungsstand_H As Date
    Public Aktualisierungsstand_I1 As Date
    Public Aktualisierungsstand_I2 As Date

    ''' <summary>
    ''' Indexed by plant (1 = H, 2 = I1, 3 = I2) and month 1 to 12; index 0 is unused. 0 means the
    ''' day values add up to more than the month total, 2 means less, and 1 means within 0.5. Both
    ''' views colour 0 red and 2 lime green.
    ''' </summary>
    Public Datenkonsistenz(3, 12) As Integer

    Friend WithEvents monthChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents monthCompareChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents monthList As System.Windows.Forms.ListView
    Friend WithEvents monthCompareList As System.Windows.Forms.ListView

    ''' <summary>
    ''' Fills monthList with 16 rows and monthChart with the per-unit month values of the year in
    ''' yearBox. Rows 0 to 11 are the months and 12 is the sum. Row 13 is the projected year
    ''' fulfilment in percent, 14 the same as a per-unit value, and 15 the rolling twelve months
    ''' ending before the month in monthBox. On a missing year file the chart is reduced to two
    ''' titles and the list keeps its old content.
    ''' </summary>
    Private Sub Monatsgrafik()
        Dim value_H, value_I1, value_I2 As Double

        Dim vorjahr_H, vorjahr_I1, vorjahr_I2 As String

        Dim i As Integer
        Dim j As Integer
        Dim lvi, lvi3, lvi_last As ListViewItem
        Dim lvi_Jahr As ListViewItem
        Dim lvi_VJR As ListViewItem
        ' Built in full before a single AddRange, so the list indexes 0 to 15 used for colouring
        ' below match these slots.
        Dim view(15) As ListViewItem

        Dim ertrJahr_Month_H As Double
        Dim ertrJahr_Month_I1 As Double
        Dim ertrJahr_Month_I2 As Double

        Dim ertrJahr_H_sum As Double
        Dim ertrJahr_I1_sum As Double
        Dim ertrJahr_I2_sum As Double
        ' Sum of the verteil shares of months with almost no yield, added to the year projection
        ' as if those months met plan.
        Dim ertrMonth_H_last_sum As Double 'Ertraege an 0,00 liefernde Tage im Vormonth
        Dim ertrMonth_I1_last_sum As Double 'Ertraege an 0,00 liefernde Tage im Vormonth
        Dim ertrMonth_I2_last_sum As Double 'Ertraege an 0,00 liefernde Tage im Vormonth

        Dim Monatstext As String

        Dim ii As Integer

        Dim Formatiert_value_H, Formatiert_value_I1, Formatiert_value_I2 As String

        ' Cleared first so that only this read decides the check below.
        DatenfileFehlt = False
        Datenwerte_Jahr_EinlesenAusFile()

        If DatenfileFehlt Then
            monthChart.Titles.Clear()
            monthChart.Series.Clear()
            monthChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
            monthChart.Titles.Add("Datenfile fehlt")
            Exit Sub
        End If
        ' BeginUpdate and EndUpdate bracket all adds and colour changes so the list redraws once.
        monthList.BeginUpdate()
        monthList.Items.Clear()

        ertrJahr_H_sum = 0
        ertrJahr_I1_sum = 0
        ertrJahr_I2_sum = 0

        ertrJahr_Month_H = 0
        ertrJahr_Month_I1 = 0
        ertrJahr_Month_I2 = 0

        ertrMonth_H_last_sum = 0
        ertrMonth_I1_last_sum = 0
        ertrMonth_I2_last_sum = 0

        '------ Monatsliste anlegen ------
        For i = 0 To 11
            Dim strings(9) As String

            ii = i + 1 'wegen Array, welches mit 0 beginnt und Monate Zählt, die bei ist 1

            ' The divisors are fixed per plant, and the same three appear in the sum row, the
            ' rolling row, Monatsvergleich and both charts, so changing one means changing all of
            ' them.
            value_H = ErtragswerteM_H(ii) / 11.27
            value_I1 = ErtragswerteM_I1(ii) / 29.88
            value_I2 = ErtragswerteM_I2(ii) / 84.04

            ertrJahr_H_sum += ErtragswerteM_H(ii) 'Kumulierung der Erträge
            ertrJahr_I1_sum += ErtragswerteM_I1(ii)
            ertrJahr_I2_sum += ErtragswerteM_I2(ii)

            If ii < 10 Then
                Monatstext = "  " + ii.ToString
            Else
                Monatstext = ii.ToString
            End If
            ' verteil is 0-based, so month ii uses verteil(i). A month under 0.05 counts as empty,
            ' which covers any month whose value is 0.
            If ErtragswerteM_H(ii) < 0.05 Then ertrMonth_H_last_sum += verteil(i)
            If ErtragswerteM_I1(ii) < 0.05 Then ertrMonth_I1_last_sum += verteil(i)
            If ErtragswerteM_I2(ii) < 0.05 Then ertrMonth_I2_last_sum += verteil(i)

            ' Fulfilment of the month's planned share: value_H 100, erwart_h 1000 and verteil(i)
            ' 10 give an expected 100 and so 100. A zero erwart or verteil makes this Double
            ' division infinite or NaN.
            ertrJahr_Month_H = value_H / (erwart_h * verteil(i) / 100) * 100 'Erfüllung in Prozent
            ertrJahr_Month_I1 = value_I1 / (erwart_i1 * verteil(i) / 100) * 100 'Erfüllung in Prozent
            ertrJahr_Month_I2 = value_I2 / (erwart_i2 * verteil(i) / 100) * 100 'Erfüllung in Prozent


            '------ Anlage "Home" ------
            'ertraegsdaten
            Formatiert_value_H = Format(ErtragswerteM_H(ii), "####")
            ' The "####" pattern rounds to whole numbers and gives an empty string for 0, so empty
            ' months show blank cells; the "###" percent columns behave the same.
            Formatiert_value_I1 = Format(ErtragswerteM_I1(ii), "####")
            Formatiert_value_I2 = Format(ErtragswerteM_I2(ii), "####")


            strings(0) = Monatstext
            strings(1) = Formatiert_value_H
            strings(2) = Formatiert_value_I1
            strings(3) = Formatiert_value_I2
            ' Per-unit values go through Stri_wag, which blanks anything under 0.05.
            strings(4) = Stri_wag(value_H)
            strings(5) = Stri_wag(value_I1)
            strings(6) = Stri_wag(value_I2)
            strings(7) = ertrJahr_Month_H.ToString("###")
            strings(8) = ertrJahr_Month_I1.ToString("###")
            strings(9) = ertrJahr_Month_I2.ToString("###")

            lvi = New ListViewItem(strings)
            view(i) = lvi
        Next
        '------ Monatsliste Ertraege Summe ------
        value_H = ertrJahr_H_sum / 11.27
        ' The sum row compares the year total with the whole of erwart, without a monthly share.
        value_I1 = ertrJahr_I1_sum / 29.88
        value_I2 = ertrJahr_I2_sum / 84.04
        ertrJahr_Month_H = value_H / erwart_h * 100 'Erfüllung in Prozent
        ertrJahr_Month_I1 = value_I1 / erwart_i1 * 100 'Erfüllung in Prozent
        ertrJahr_Month_I2 = value_I2 / erwart_i2 * 100 'Erfüllung in Prozent

        Dim strings1(9) As String

        strings1(0) = "Summe"

        'ertraegsdaten

        Formatiert_value_H = Format(ertrJahr_H_sum, "####")
        Formatiert_value_I1 = Format(ertrJahr_I1_sum, "####")
        Formatiert_value_I2 = Format(ertrJahr_I2_sum, "####")

        strings1(1) = Formatiert_value_H
        strings1(2) = Formatiert_value_I1
        strings1(3) = Formatiert_value_I2
        strings1(4) = Stri_wag(value_H)
        strings1(5) = Stri_wag(value_I1)
        strings1(6) = Stri_wag(value_I2)
        strings1(7) = ertrJahr_Month_H.ToString("###")
        strings1(8) = ertrJahr_Month_I1.ToString("###")
        strings1(9) = ertrJahr_Month_I2.ToString("###")

        lvi_last = New ListViewItem(strings1)
        view(12) = lvi_last
        ' Projected year fulfilment is the percent reached so far, plus the shares of empty
        ' months, plus the part of the shown month's share for the days after the plant's
        ' Aktualisierungsstand day. Example: verteil 10 for the month in monthBox and day 10 of a
        ' 30-day month add 10 * 20 / 30 = 6.67 points. The share comes from monthBox, while the
        ' day count comes from Aktualisierungsstand.
        ertrJahr_Month_H = (value_H) / erwart_h * 100 + _
            ertrMonth_H_last_sum + _
                                (verteil(CInt(monthBox.Text) - 1) _
                                     * (DateTime.DaysInMonth(Aktualisierungsstand_H.Year, Aktualisierungsstand_H.Month) - Aktualisierungsstand_H.Day) _
                                                / DateTime.DaysInMonth(Aktualisierungsstand_H.Year, Aktualisierungsstand_H.Month))
        'Erfüllung in Prozent
        ertrJahr_Month_I1 = (value_I1) / erwart_i1 * 100 + _
            ertrMonth_I1_last_sum + _
                                (verteil(CInt(monthBox.Text) - 1) _
                                     * (DateTime.DaysInMonth(Aktualisierungsstand_I1.Year, Aktualisierungsstand_I1.Month) - Aktualisierungsstand_I1.Day) _
                                                / DateTime.DaysInMonth(Aktualisierungsstand_I1.Year, Aktualisierungsstand_I1.Month))
        'Erfüllung in Prozent
        ertrJahr_Month_I2 = (value_I2) / erwart_i2 * 100 + _
            ertrMonth_I2_last_sum + _
                                 (verteil(CInt(monthBox.Text) - 1) _
                                      * (DateTime.DaysInMonth(Aktualisierungsstand_I2.Year, Aktualisierungsstand_I2.Month) - Aktualisierungsstand_I2.Day) _
                                                 / DateTime.DaysInMonth(Aktualisierungsstand_I2.Year, Aktualisierungsstand_I2.Month))
        'Erfüllung in Prozent

        Dim strings2(9) As String

        strings2(0) = "Jahr"
        strings2(1) = "%"
        strings2(2) = ""
        strings2(3) = ""
        strings2(4) = ""
        strings2(5) = ""
        strings2(6) = ""
        strings2(7) = ertrJahr_Month_H.ToString("###")
        strings2(8) = ertrJahr_Month_I1.ToString("###")
        strings2(9) = ertrJahr_Month_I2.ToString("###")


        lvi3 = New ListViewItem(strings2)
        view(13) = lvi3


        ' Turns each projected percentage back into a per-unit value: 95 percent of an erwart_h of
        ' 1000 gives 950.
        ertrJahr_Month_H = ertrJahr_Month_H * erwart_h / 100 '(spez*Anlagenverteilung)kWp/Monat
        ertrJahr_Month_I1 = ertrJahr_Month_I1 * erwart_i1 / 100 '(spez*Anlagenverteilung)kWp/Monat
        ertrJahr_Month_I2 = ertrJahr_Month_I2 * erwart_i2 / 100 '(spez*Anlagenverteilung)kWp/Monat

        Dim strings3(9) As String

        strings3(0) = "Jahr"
        strings3(1) = "kWh"
        strings3(2) = yearBox.Text
        strings3(3) = ""
        strings3(4) = ""
        strings3(5) = ""
        strings3(6) = ""
        strings3(7) = ertrJahr_Month_H.ToString("###")
        strings3(8) = ertrJahr_Month_I1.ToString("###")
        strings3(9) = ertrJahr_Month_I2.ToString("###")

        lvi_Jahr = New ListViewItem(strings3)
        view(14) = lvi_Jahr



        ' Stays "unbek." when the year is before 2010 or any month of the rolling window is under
        ' 0.05.
        vorjahr_H = "unbek."
        vorjahr_I1 = "unbek."
        vorjahr_I2 = "unbek."
        '------------Monatsliste Ertragswert Vorjahr-------------------
        If Val(yearBox.Text) >= 2010 Then
            ' The year file is read from yearBox, so the box is stepped back one year, the prior
            ' year is read and copied, then the box is restored and the current year read again.
            ' Reading also reruns the consistency check. The final read is what leaves
            ' ErtragswerteM_* and Datenkonsistenz holding the shown year, so the copy must come
            ' before it. The arrays are emptied first, so that a missing file of last year leaves
            ' its months empty ("unbek.") instead of this year's values.
            ReDim ErtragswerteM_H(13), ErtragswerteM_I1(13), ErtragswerteM_I2(13)
            yearBox.Text = (Val(yearBox.Text) - 1).ToString()
            Datenwerte_Jahr_EinlesenAusFile()
            For i = 1 To 12
                VorjahrErtragswerteM_H(i) = ErtragswerteM_H(i)
                VorjahrErtragswerteM_I1(i) = ErtragswerteM_I1(i)
                VorjahrErtragswerteM_I2(i) = ErtragswerteM_I2(i)
            Next
            yearBox.Text = (Val(yearBox.Text) + 1).ToString()
            Datenwerte_Jahr_EinlesenAusFile()

            Dim vollständig_H, vollständig_I1, vollständig_I2 As Boolean

            vollständig_H = True
            vollständig_I1 = True
            vollständig_I2 = True

            'wenn keinnen 0,00 kWh Tag im ganzen Jahr auftrat.

            ertrJahr_H_sum = 0
            ' Reused here for the rolling window; the sum row above has already been built from
            ' the earlier values.
            ertrJahr_I1_sum = 0
            ertrJahr_I2_sum = 0

            ' Months before the one in monthBox come from the shown year. With monthBox 1 this
            ' loop runs zero times and all twelve months come from the prior year.
            For i = 1 To (CInt(monthBox.Text) - 1)
                ertrJahr_H_sum += ErtragswerteM_H(i)
                ertrJahr_I1_sum += ErtragswerteM_I1(i)
                ertrJahr_I2_sum += ErtragswerteM_I2(i)


                If ErtragswerteM_H(i) < 0.05 Then vollständig_H = False
                If ErtragswerteM_I1(i) < 0.05 Then vollständig_I1 = False
                If ErtragswerteM_I2(i) < 0.05 Then vollständig_I2 = False
            Next


            ' The rest, from the month in monthBox to 12, comes from the prior year. For example,
            ' monthBox 4 takes January to March of this year and April to December of last year.
            For i = monthBox.Text To 12
                ertrJahr_H_sum += VorjahrErtragswerteM_H(i)
                ertrJahr_I1_sum += VorjahrErtragswerteM_I1(i)
                ertrJahr_I2_sum += VorjahrErtragswerteM_I2(i)

                If VorjahrErtragswerteM_H(i) < 0.05 Then vollständig_H = False
                If VorjahrErtragswerteM_I1(i) < 0.05 Then vollständig_I1 = False
                If VorjahrErtragswerteM_I2(i) < 0.05 Then vollständig_I2 = False

            Next
            ' Only a window without any near-empty month gets a value, rounded to a whole number.
            If vollständig_H Then vorjahr_H = (ertrJahr_H_sum / 11.27).ToString("####0")
            If vollständig_I1 Then vorjahr_I1 = (ertrJahr_I1_sum / 29.88).ToString("####0")
            If vollständig_I2 Then vorjahr_I2 = (ertrJahr_I2_sum / 84.04).ToString("####0")


        End If

        Dim strings4(9) As String

        strings4(0) = "Jahr"
        strings4(1) = "kWh"
        strings4(2) = "roll."
        ' Columns 2 to 6 label the window: from month monthBox of the prior year to month monthBox
        ' - 1 of the shown year.
        strings4(3) = Val(monthBox.Text).ToString()
        strings4(4) = (Val(yearBox.Text) - 1).ToString()
        strings4(5) = (Val(monthBox.Text) - 1).ToString()
        strings4(6) = Val(yearBox.Text).ToString()
        strings4(7) = vorjahr_H
        strings4(8) = vorjahr_I1
        strings4(9) = vorjahr_I2

        lvi_VJR = New ListViewItem(strings4)
        view(15) = lvi_VJR


        ' Every slot must be filled here, because the loops below address the rows by position.
        monthList.Items.AddRange(view)

        ' Turning off the item style lets each cell keep its own colour from the loops below.
        For i = 0 To 15
            monthList.Items(i).UseItemStyleForSubItems = False
        Next
        ' Only the sum row keeps the item style, so its grey background covers all its cells.
        monthList.Items(12).UseItemStyleForSubItems = True 'für grau Tag ausgrauen für Vgl
        monthList.Items(12).BackColor = Color.Gray 'für grau Tag ausgrauen für Vgl

        ' Datum in Messwert eber farbe /hintergrundfarbe setzen
        For j = 1 To kwAZ
            ' Each kw entry whose j is the shown year and whose t is 0 greys the cell in month row
            ' m - 1. Its a value picks column 1, 2 or 3 for "H", "I" or "T"; other values of a are
            ' ignored.
            If Val(yearBox.Text) = kw(j).j AndAlso kw(j).t = 0 Then
                Select Case kw(j).a
                    Case "H"
                        monthList.Items(kw(j).m - 1).SubItems(1).BackColor = Color.Gainsboro

                    Case "I"
                        monthList.Items(kw(j).m - 1).SubItems(2).BackColor = Color.Gainsboro


                    Case "T"
                        monthList.Items(kw(j).m - 1).SubItems(3).BackColor = Color.Gainsboro
                End Select
            End If
        Next

        For i = 1 To 12
            For j = 1 To 3
                ' Datenkonsistenz row j matches list column j, so each plant's flags colour that
                ' plant's raw month value; flag 1 leaves the default colour.
                If Datenkonsistenz(j, i) = 0 Then monthList.Items(i - 1).SubItems(j).ForeColor = Color.Red
                If Datenkonsistenz(j, i) = 2 Then monthList.Items(i - 1).SubItems(j).ForeColor = Color.LimeGreen
            Next
        Next
        monthList.EndUpdate()
        ' ---------------- Monatsgrafik anlegen ------------------
        monthChart.Series.Clear()
        ' Series names map to arrays: Home to ErtragswerteM_H, Pellarex to I1 and Halle West to
        ' I2. Points are added by Y only, so the X order follows months 1 to 12.
        monthChart.Series.Add("Pellarex")
        monthChart.Series.Add("Halle West")
        monthChart.Series.Add("Home")
        monthChart.ChartAreas(0).AxisX.Title = "Monate im Jahr"
        monthChart.ChartAreas(0).AxisY.Title = "spezifischer Ertrag in kWh/(kWp*d)"

        For j = 1 To 12
            monthChart.Series("Home").Points.AddY(ErtragswerteM_H(j) / 11.27)
            monthChart.Series("Pellarex").Points.AddY(ErtragswerteM_I1(j) / 29.88)
            monthChart.Series("Halle West").Points.AddY(ErtragswerteM_I2(j) / 84.04)
        Next

        ' NaN returns both axis limits to automatic scaling.
        monthChart.ChartAreas(0).AxisY.Maximum = Double.NaN
        monthChart.ChartAreas(0).AxisY.Minimum = Double.NaN

        monthChart.Titles.Clear()

        monthChart.Titles.Add(yearBox.Text)
        monthChart.Titles(0).Font = New Font("Arial", 16)

        ' Only the Home series shows value labels, with one decimal.
        monthChart.Series("Home").IsValueShownAsLabel = True
        monthChart.Series("Home").LabelFormat = "###0.0"

        monthChart.ResetAutoValues()
        monthChart.Invalidate()

    End Sub

    ''' <summary>
    ''' Fills monthCompareList with 13 rows (months in 0 to 11, the sum in 12). Each row shows raw
    ''' and per-unit values of the three plants, plus Home's per-unit value divided by that of I1
    ''' and of I2. monthCompareChart plots these two ratios against Home's raw month value. A
    ''' missing year file leaves the chart with only its two titles.
    ''' </summary>
    Private Sub Monatsvergleich()

        Dim pellarex_grad(35), HalleWest_grad(35) As Double
        ' Index 0 holds year totals and 1 to 12 the months; higher indexes stay unused.
        Dim vergleich1(35), vergleich2(35), vergleich3(35) As Double

        Dim i As Integer
        Dim j As Integer
        Dim lvi, lvi_last As ListViewItem

        Dim Monatstext As String

        Dim vergleich1_last, vergleich2_last As Double

        Dim ii As Integer


        'Datenwerte für alle Anlagen Einlesen Aus MonatsFile---------------------------------
        DatenfileFehlt = False
        Datenwerte_Jahr_EinlesenAusFile()

        If DatenfileFehlt Then
            monthCompareChart.Titles.Clear()
            monthCompareChart.Series.Clear()
            monthCompareChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
            monthCompareChart.Titles.Add("Datenfile fehlt")
            Exit Sub
        End If
        monthCompareList.BeginUpdate()
        monthCompareList.Items.Clear()
        ' Thirteen slots: months in 0 to 11, the sum in 12.
        Dim view1(12) As ListViewItem
        Dim ertr_H_sum, ertr_I1_sum, ertr_I2_sum As Double
        ertr_H_sum = 0
        ertr_I1_sum = 0
        ertr_I2_sum = 0
        For i = 0 To 11
            Dim strings1(8) As String

            ii = i + 1

            If ii < 10 Then
                Monatstext = "  " + ii.ToString
            Else
                Monatstext = ii.ToString
            End If
            vergleich1(ii) = ErtragswerteM_H(ii) / 11.27
            vergleich2(ii) = ErtragswerteM_I1(ii) / 29.88
            vergleich3(ii) = ErtragswerteM_I2(ii) / 84.04

            ertr_H_sum += ErtragswerteM_H(ii)
            ertr_I1_sum += ErtragswerteM_I1(ii)
            ertr_I2_sum += ErtragswerteM_I2(ii)

            ' A zero divisor gives a ratio of 0, which Stri_wag shows as a blank and the chart
            ' plots at 0. Example: per-unit 3.0 for Home and 2.5 for I1 give 1.2.
            If vergleich2(ii) <> 0 Then
                pellarex_grad(ii) = vergleich1(ii) / vergleich2(ii)
            Else
                pellarex_grad(ii) = 0
            End If
            If vergleich3(ii) <> 0 Then
                HalleWest_grad(ii) = vergleich1(ii) / vergleich3(ii)
            Else
                HalleWest_grad(ii) = 0
            End If

            strings1(0) = Monatstext
            strings1(1) = Format(ErtragswerteM_H(ii), "####")
            strings1(2) = Format(ErtragswerteM_I1(ii), "####")
            strings1(3) = Format(ErtragswerteM_I2(ii), "####")
            strings1(4) = Stri_wag(vergleich1(ii))
            strings1(5) = Stri_wag(vergleich2(ii))
            strings1(6) = Stri_wag(vergleich3(ii))
            strings1(7) = Stri_wag(pellarex_grad(ii))
            strings1(8) = Stri_wag(HalleWest_grad(ii))

            lvi = New ListViewItem(strings1)
            view1(i) = lvi

        Next
        ' The sum row ratios come from the year totals, not from an average of the month ratios.
        vergleich1(0) = ertr_H_sum / 11.27
        vergleich2(0) = ertr_I1_sum / 29.88
        vergleich3(0) = ertr_I2_sum / 84.04

        If vergleich2(0) <> 0 Then
            vergleich1_last = vergleich1(0) / vergleich2(0)
        Else
            vergleich1_last = 0
        End If
        If vergleich3(0) <> 0 Then
            vergleich2_last = vergleich1(0) / vergleich3(0)
        Else
            vergleich2_last = 0
        End If


        Dim strings3(8) As String

        strings3(0) = "Summe"
        strings3(1) = Format(ertr_H_sum, "####")
        strings3(2) = Format(ertr_I1_sum, "####")
        strings3(3) = Format(ertr_I2_sum, "###")
        strings3(4) = Stri_wag(vergleich1(0))
        strings3(5) = Stri_wag(vergleich2(0))
        strings3(6) = Stri_wag(vergleich3(0))
        strings3(7) = Stri_wag(vergleich1_last)
        strings3(8) = Stri_wag(vergleich2_last)

        lvi_last = New ListViewItem(strings3)
        view1(12) = lvi_last


        monthCompareList.Items.AddRange(view1)
        For i = 0 To 12
            monthCompareList.Items(i).UseItemStyleForSubItems = False
        Next
        monthCompareList.Items(12).UseItemStyleForSubItems = True 'für grau Tag ausgrauen für Vgl
        monthCompareList.Items(12).BackColor = Color.Gray 'für grau Tag ausgrauen für Vgl


        ' Datum in Messwert eber farbe /hintergrundfarbe setzen
        For j = 1 To kwAZ
            If Val(yearBox.Text) = kw(j).j AndAlso kw(j).t = 0 Then
                Select Case kw(j).a
                    Case "H"
                        monthCompareList.Items(kw(j).m - 1).SubItems(1).BackColor = Color.Gainsboro

                    Case "I"
                        monthCompareList.Items(kw(j).m - 1).SubItems(2).BackColor = Color.Gainsboro

                    Case "T"
                        monthCompareList.Items(kw(j).m - 1).SubItems(3).BackColor = Color.Gainsboro
                End Select
            End If
        Next

        For i = 1 To 12
            For j = 1 To 3
                If Datenkonsistenz(j, i) = 0 Then monthCompareList.Items(i - 1).SubItems(j).ForeColor = Color.Red
                If Datenkonsistenz(j, i) = 2 Then monthCompareList.Items(i - 1).SubItems(j).ForeColor = Color.LimeGreen
            Next
        Next
        monthCompareList.EndUpdate()

        ' ---------------- Monatsgrafik vergleichen anlegen ------------------
        monthCompareChart.Series.Clear()

        monthCompareChart.Series.Add("Home/Pellarex")
        monthCompareChart.ChartAreas(0).AxisX.Title = "Anlagenertrag Home im Monat in kWh"
        monthCompareChart.ChartAreas(0).AxisY.Title = "relativer Ertrag"
        ' The Y range is fixed at 0.7 to 1.3, so ratios outside it fall outside the plot area,
        ' including the 0 written for a zero divisor.
        monthCompareChart.ChartAreas(0).AxisY.Minimum = 0.7
        monthCompareChart.ChartAreas(0).AxisY.Maximum = 1.3


        monthCompareChart.Series("Home/Pellarex").ChartType = DataVisualization.Charting.SeriesChartType.Point

        monthCompareChart.Series.Add("Home/Halle West")
        monthCompareChart.Series("Home/Halle West").ChartType = DataVisualization.Charting.SeriesChartType.Point



        For j = 1 To 12
            ' X is Home's raw month value, so points are placed by yield, not by month.
            monthCompareChart.Series("Home/Pellarex").Points.AddXY(ErtragswerteM_H(j), pellarex_grad(j))
            monthCompareChart.Series("Home/Halle West").Points.AddXY(ErtragswerteM_H(j), HalleWest_grad(j))
        Next

        monthCompareChart.Titles.Clear()
        monthCompareChart.Titles.Add(yearBox.Text)
        monthCompareChart.Titles(0).Font = New Font("Arial", 16)

        monthCompareChart.Series("Home/Pellarex").Points.Invalidate()
        monthCompareChart.Series("Home/Halle West").Points.Invalidate()

    End Sub

    ''' <summary>
    ''' Returns a single space for values under 0.05, negatives included, and otherwise two decimals
    ''' with the current culture's separator; for example, 0.04 gives " " and 3.456 gives 3.46.
    ''' </summary>
    Private Function Stri_wag(ByVal f As Double) As String
        If f < 0.05 Then
            Stri_wag = " "
        Else
            Stri_wag = Format(f, "##0.00")
        End If

    End Function

    ''' <summary>
    ''' Reads each plant's year file for the year in yearBox, corrects the values and rebuilds
    ''' Datenkonsistenz. A FileNotFoundException sets DatenfileFehlt and skips the remaining steps,
    ''' so arrays already replaced keep the new values while the others keep their old ones.
    ''' </summary>
    Private Sub Datenwerte_Jahr_EinlesenAusFile()


        ' With an empty year box nothing is read, and the year counts as a missing file.
        If yearBox.Text = "" Then DatenfileFehlt = True : Exit Sub
        Dim filenamezusatz As String
        ' For yearBox 2011 the suffix is "_2011_0_0_m.txt", appended to each plant's id.
        filenamezusatz = "_" + yearBox.Text + "_0_0_m.txt"

        Try
            ErtragswerteM_H = readFileToArray(id_H & filenamezusatz, 13, 0, 2)
            ErtragswerteM_I1 = readFileToArray(id_I1 & filenamezusatz, 13, 0, 2)
            ErtragswerteM_I2 = readFileToArray(id_I2 & filenamezusatz, 13, 0, 2)
            ' Correction runs before the check, so the check compares the corrected month totals.
            Datenkorrektur()
            DatenkonsistenzPrüfen()
        Catch ex As FileNotFoundException
            ' Only a missing file is caught here; other exceptions reach the caller.
            DatenfileFehlt = True
        End Try
    End Sub

    ''' <summary>
    ''' For each month 1 to 12, reads that month's day values through
    ''' Datenwerte_Monat_EinlesenAusFile and sums days 1 to 31 of Ertragswerte_*. The sum is then
    ''' compared with the month total: 100.8 against 100.0 is 0.8 over and gives 0, 99.0 is 1.0
    ''' under and gives 2, and anything within 0.5 stays 1.
    ''' </summary>
    Private Sub DatenkonsistenzPrüfen()

        Dim monat As Integer
        Dim tag As Integer
        Dim monatssummeHZaehler, monatssummeI1Zaehler, monatssummeI2Zaehler As Double
        Dim nutzmonat As String
        nutzmonat = monthBox.Text


        ' Every flag starts at 1; here monat counts the three plants and tag the twelve months.
        For monat = 1 To 3
            For tag = 1 To 12
                Datenkonsistenz(monat, tag) = 1 '0=fehlerhaft, 1=ok, 2=planwertglaettung
            Next
        Next


        'Toleranzbereich Tageswert-Monatssumme-Prüfung
        For monat = 1 To 12
            monatssummeHZaehler = 0
            monatssummeI1Zaehler = 0
            monatssummeI2Zaehler = 0

            'Datenwerte einlesen
            DatenfileFehlt = False
            ' monthBox is set before each month read and restored after the loop.
            monthBox.Text = monat.ToString
            Datenwerte_Monat_EinlesenAusFile()
            ' With a missing month file the sums stay 0, so any month total above 0.5 is flagged
            ' 2.
            If Not DatenfileFehlt Then
                For tag = 1 To 31
                    monatssummeHZaehler += Ertragswerte_H(tag)
                    monatssummeI1Zaehler += Ertragswerte_I1(tag)
                    monatssummeI2Zaehler += Ertragswerte_I2(tag)
                Next
            End If

            'toleranzbereich
            If monatssummeHZaehler - ErtragswerteM_H(monat) > 0.5 Then
                Datenkonsistenz(1, monat) = 0
            ElseIf (monatssummeHZaehler - ErtragswerteM_H(monat)) < -0.5 Then
                Datenkonsistenz(1, monat) = 2
            End If

            If monatssummeI1Zaehler - ErtragswerteM_I1(monat) > 0.5 Then
                Datenkonsistenz(2, monat) = 0
            ElseIf (monatssummeI1Zaehler - ErtragswerteM_I1(monat)) < -0.5 Then
                Datenkonsistenz(2, monat) = 2
            End If

            If monatssummeI2Zaehler - ErtragswerteM_I2(monat) > 0.5 Then
                Datenkonsistenz(3, monat) = 0
            ElseIf monatssummeI2Zaehler - ErtragswerteM_I2(monat) < -0.5 Then
                Datenkonsistenz(3, monat) = 2
            End If

        Next


        'Anzeige zuruecksetzen
        monthBox.Text = nutzmonat
        ' The month read is repeated for the restored box so Ertragswerte_* hold the shown month
        ' again. DatenfileFehlt is then cleared, so a missing month file never reaches the caller.
        Datenwerte_Monat_EinlesenAusFile()
        DatenfileFehlt = False

    End Sub

    ''' <summary>
    ''' Steps one month back, wrapping from 1 to 12 of the previous year, then redraws. A
    ''' non-numeric monthBox makes the conversion to Integer throw, and a value of 0 or less is left
    ''' unchanged.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim nutzmonat As Integer
        nutzmonat = monthBox.Text
        If nutzmonat > 1 Then
            nutzmonat = nutzmonat - 1
        ElseIf nutzmonat = 1 Then
            nutzmonat = 12
            yearBox.Text = (Val(yearBox.Text) - 1).ToString()
        End If
        monthBox.Text = nutzmonat.ToString
        Grafikaktualisierung()
        statusBox.Text = ""
    End Sub
    ''' <summary>
    ''' Steps one month forward, wrapping from 12 to 1 of the next year, then redraws; values above
    ''' 12 are left unchanged.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim nutzmonat As Integer
        nutzmonat = monthBox.Text
        If nutzmonat < 12 Then
            nutzmonat = nutzmonat + 1
        ElseIf nutzmonat = 12 Then
            nutzmonat = 1
            yearBox.Text = (Val(yearBox.Text) + 1).ToString()
        End If
        monthBox.Text = nutzmonat.ToString
        Grafikaktualisierung()
        statusBox.Text = ""
    End Sub


    ''' <summary>
    ''' Steps one year back and redraws; CInt throws on non-numeric yearBox text.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        yearBox.Text = CStr(CInt(yearBox.Text) - 1)
        Grafikaktualisierung()
        statusBox.Text = ""
    End Sub

    ''' <summary>
    ''' Steps one year forward and redraws.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        yearBox.Text = CStr(CInt(yearBox.Text) + 1)
        Grafikaktualisierung()
        statusBox.Text = ""
    End Sub


End Class
