' Shows a selected month's daily yields for three plants, read from monthBox and yearBox, as a
' table and a chart in two views. Tagesgrafik and Tagesvergleich both clear DatenfileFehlt, call
' Datenwerte_Monat_EinlesenAusFile to refill the shared Ertragswerte arrays from per-plant text
' files, and stop if that flag comes back set. Both then divide each value by a fixed per-plant
' divisor, fill a ListView with day rows plus summary rows, and gray the day cells named in the kw
' correction table. Tagesgrafik also stores month totals and yesterday's values in NotifyWerte and
' ms1 for other code to read.
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numeric prefixes of the monthly data file names, one per plant;
    ''' Datenwerte_Monat_EinlesenAusFile joins each with "_year_month_0_t.txt".
    ''' </summary>
    Public id_H As Integer = 1596
    Public id_I1 As Integer = 1675
    Public id_I2 As Integer = 1665

    ''' <summary>
    ''' Slots 0 to 32; the views read days from index 1 upward, and the loader replaces each array
    ''' as a whole rather than writing into it.
    ''' </summary>
    Public Ertragswerte_H(32) As Double
    Public Ertragswerte_I1(32) As Double
    Public Ertragswerte_I2(32) As Double

    ''' <summary>
    ''' The loader only ever sets this to True, so every caller must reset it to False before
    ''' calling.
    ''' </summary>
    Public DatenfileFehlt As Boolean

    ''' <summary>
    ''' Six slots: 0 to 2 hold the month totals for Ho, In and TV, and 3 to 5 hold the same plants'
    ''' values at yesterday's day number.
    ''' </summary>
    Public NotifyWerte(5) As Double
    ''' <summary>
    ''' Twelve monthly shares of the yearly yield in percent, indexed by month minus one; they add
    ''' up to 100.
    ''' </summary>
    Public verteil() As Double = {3, 5, 8, 11, 13, 13, 13, 12, 9, 7, 3.5, 2.5}
    ''' <summary>
    ''' Expected yearly yield per kWp; together with verteil it gives the expected month and day
    ''' values behind the percent columns.
    ''' </summary>
    Public erwart_h As Double = 950
    Public erwart_i1 As Double = 950
    Public erwart_i2 As Double = 950

    ''' <summary>
    ''' Read from index 1 through kwAZ, so slot 0 is never used by the loops here.
    ''' </summary>
    Public kw() As Korrekturwerte
    Public kwAZ As Integer

    ''' <summary>
    ''' One correction entry: t is the day (0 means the whole month), m the month, j the year, and a
    ''' the plant letter "H", "I" or "T".
    ''' </summary>
    Public Structure Korrekturwerte
        Public t As Integer
        Public m As Integer
        Public j As Integer
        Public a As String
        Public w As Double
    End Structure

    ''' <summary>
    ''' Home month total from the last successful Tagesgrafik run.
    ''' </summary>
    Public ms1 As Double

    Friend WithEvents dayChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents dayCompareChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents dayList As System.Windows.Forms.ListView
    Friend WithEvents dayCompareList As System.Windows.Forms.ListView

    ''' <summary>
    ''' Fills dayList with 31 day rows, a "Summe" row and a "Monat" row, then plots the specific
    ''' daily yields of the three plants in dayChart.
    ''' </summary>
    Private Sub Tagesgrafik()
        'Plot 31 Werte in ein Diagramm 

        Dim wert_H As Double
        Dim wert_I1 As Double
        Dim wert_I2 As Double
        Dim monatsertrag_H As Double = 0
        Dim monatsertrag_I1 As Double = 0
        Dim monatsertrag_I2 As Double = 0

        Dim vz_H As Double = 0
        Dim vz_I1 As Double = 0
        Dim vz_I2 As Double = 0

        Dim hz As String

        ' Must be cleared here because the loader never resets it.
        DatenfileFehlt = False
        Datenwerte_Monat_EinlesenAusFile()

        ' On a missing file the chart keeps only a title and the list keeps its previous rows.
        If (DatenfileFehlt = True) Then
            dayChart.Titles.Clear()
            dayChart.Series.Clear()
            dayChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
            dayChart.Titles.Add("Datenfile fehlt")

            Exit Sub
        End If

        dayList.Items.Clear()               ' Liste vorbereiten
        dayList.View = View.Details
        dayList.LabelEdit = False
        dayList.AllowColumnReorder = True
        dayList.FullRowSelect = True
        dayList.GridLines = True
        dayList.Sorting = Windows.Forms.SortOrder.None

        ' 33 rows: indexes 0 to 30 are days 1 to 31, 31 becomes "Summe" and 32 "Monat".
        Dim liste(32) As ListViewItem


        dayList.BeginUpdate()

        ' alle Spaltenueberschriften setzen
        dayList.Columns(0).Text = "Tag"
        dayList.Columns(1).Text = "Ho"
        dayList.Columns(2).Text = "In"
        dayList.Columns(3).Text = "TV"
        dayList.Columns(4).Text = "nHo"
        dayList.Columns(5).Text = "nIn"
        dayList.Columns(6).Text = "nTV"
        dayList.Columns(7).Text = "% Ho"
        dayList.Columns(8).Text = "% In"
        dayList.Columns(9).Text = "% TV"


        ' Spaltenbreite und Ausrichtung setzen
        dayList.Columns(0).Width = 45
        dayList.Columns(1).Width = 40
        dayList.Columns(2).Width = 40
        dayList.Columns(3).Width = 40

        dayList.Columns(4).Width = 40
        dayList.Columns(5).Width = 40
        dayList.Columns(6).Width = 40

        dayList.Columns(7).Width = 40
        dayList.Columns(8).Width = 40
        dayList.Columns(9).Width = 40

        dayList.Columns(0).TextAlign = HorizontalAlignment.Right
        dayList.Columns(1).TextAlign = HorizontalAlignment.Right
        dayList.Columns(2).TextAlign = HorizontalAlignment.Right
        dayList.Columns(3).TextAlign = HorizontalAlignment.Right

        dayList.Columns(4).TextAlign = HorizontalAlignment.Right
        dayList.Columns(5).TextAlign = HorizontalAlignment.Right
        dayList.Columns(6).TextAlign = HorizontalAlignment.Right

        dayList.Columns(7).TextAlign = HorizontalAlignment.Right
        dayList.Columns(8).TextAlign = HorizontalAlignment.Right
        dayList.Columns(9).TextAlign = HorizontalAlignment.Right

        'die Zeilen schreiben
        For i As Integer = 0 To 31
            Dim k As Integer
            k = i + 1
            ' Single-digit days get two leading spaces in the text.
            If (k < 10) Then
                hz = "  " + k.ToString()
            Else
                hz = k.ToString()
            End If

            'Ertrag pro kWp/d --> Formeln: Ertragswerte_H(k) / 11.27
            Dim Ertrag_pro_kWp_H As Double
            Dim Ertrag_pro_kWp_I1 As Double
            Dim Ertrag_pro_kWp_I2 As Double

            ' The same three divisors appear in the sum row, in Tagesvergleich and in the chart,
            ' so any change must be made in all places.
            Ertrag_pro_kWp_H = Ertragswerte_H(k) / 11.27
            Ertrag_pro_kWp_I1 = Ertragswerte_I1(k) / 29.88
            Ertrag_pro_kWp_I2 = Ertragswerte_I2(k) / 84.04

            ' Monatssummen bilden
            monatsertrag_H = monatsertrag_H + Ertragswerte_H(k)
            monatsertrag_I1 = monatsertrag_I1 + Ertragswerte_I1(k)
            monatsertrag_I2 = monatsertrag_I2 + Ertragswerte_I2(k)

            ' Vorzähler: Tage mit einem Ertrag über 0.05 zählen
            If (Ertragswerte_H(k) > 0.05) Then vz_H = vz_H + 1
            If (Ertragswerte_I1(k) > 0.05) Then vz_I1 = vz_I1 + 1
            If (Ertragswerte_I2(k) > 0.05) Then vz_I2 = vz_I2 + 1

            'normierten Wert berechnen und in Prozent umrechnen
            wert_H = (Ertrag_pro_kWp_H / (erwart_h * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)))) * 100
            wert_I1 = (Ertrag_pro_kWp_I1 / (erwart_i1 * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)))) * 100
            wert_I2 = (Ertrag_pro_kWp_I2 / (erwart_i2 * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)))) * 100


            ' Ten cells matching the ten column headers set above.
            Dim zeiledummiW As String() = New String(9) {}

            zeiledummiW(0) = hz                                             'Tag
            zeiledummiW(1) = Stri_wag(Ertragswerte_H(k))                    'Ho in Wh
            zeiledummiW(2) = Format(Ertragswerte_I1(k), "####")             'In in Wh
            zeiledummiW(3) = Format(Ertragswerte_I2(k), "####")             'TV in Wh


            zeiledummiW(4) = Stri_wag(Ertrag_pro_kWp_H)                     'nHo in Wh/kWp
            zeiledummiW(5) = Stri_wag(Ertrag_pro_kWp_I1)                    'nIn in Wh/kWp
            zeiledummiW(6) = Stri_wag(Ertrag_pro_kWp_I2)                    'nTV in Wh/kWp

            ' The "###" format prints nothing for values that round to zero, so empty days show
            ' blank cells.
            zeiledummiW(7) = wert_H.ToString("###")                         '% Ho
            zeiledummiW(8) = wert_I1.ToString("###")                        '% In
            zeiledummiW(9) = wert_I2.ToString("###")                        '% TV


            Dim newitem1 As New ListViewItem(zeiledummiW)
            liste(i) = newitem1


        Next

        ' Jetzt kommt die Zeile mit der Monatssumme
        Dim Monatssumme_kWpd_H As Double
        Dim Monatssumme_kWpd_I1 As Double
        Dim Monatssumme_kWpd_I2 As Double

        ' Month totals go through the same per-plant divisors as the day rows.
        Monatssumme_kWpd_H = monatsertrag_H / 11.27
        Monatssumme_kWpd_I1 = monatsertrag_I1 / 29.88
        Monatssumme_kWpd_I2 = monatsertrag_I2 / 84.04

        ' Against the expected month without dividing by days; e.g. June expects 950*13/100 =
        ' 123.5, and a total of 1400 gives 1400/11.27 = 124.2, i.e. 101%.
        wert_H = (Monatssumme_kWpd_H / (erwart_h * verteil(CInt(monthBox.Text) - 1) / 100)) * 100
        wert_I1 = (Monatssumme_kWpd_I1 / (erwart_i1 * verteil(CInt(monthBox.Text) - 1) / 100)) * 100
        wert_I2 = (Monatssumme_kWpd_I2 / (erwart_i2 * verteil(CInt(monthBox.Text) - 1) / 100)) * 100


        Dim zeiledummi23(9) As String

        zeiledummi23(0) = "Summe"                               'Tag
        zeiledummi23(1) = Format(monatsertrag_H, "####")        'Ho in Wh
        zeiledummi23(2) = Format(monatsertrag_I1, "####")       'In in Wh
        zeiledummi23(3) = Format(monatsertrag_I2, "####")       'TV in Wh

        zeiledummi23(4) = Stri_wag(Monatssumme_kWpd_H)          'nHo in Wh/kWp
        zeiledummi23(5) = Stri_wag(Monatssumme_kWpd_I1)         'nIn in Wh/kWp
        zeiledummi23(6) = Stri_wag(Monatssumme_kWpd_I2)         'nTV in Wh/kWp

        zeiledummi23(7) = wert_H.ToString("###")                '% Ho
        zeiledummi23(8) = wert_I1.ToString("###")               '% In
        zeiledummi23(9) = wert_I2.ToString("###")               '% TV

        Dim newitem23 As New ListViewItem(zeiledummi23)
        liste(31) = newitem23

        ' Wert merken
        ms1 = monatsertrag_H

        ' jetzt kommt die Zeile mit den Anzahl der Defekttage Vorzähler
        wert_H = ((DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)) - vz_H) / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text))) * 100 + wert_H
        wert_I1 = ((DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)) - vz_I1) / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text))) * 100 + wert_I1
        wert_I2 = ((DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text)) - vz_I2) / DateTime.DaysInMonth(CInt(yearBox.Text), CInt(monthBox.Text))) * 100 + wert_I2

        Dim zeiledummi24(9) As String

        zeiledummi24(0) = "Monat"                                       'Tag
        zeiledummi24(1) = ""                                            'Ho in Wh
        zeiledummi24(2) = ""                                            'In in Wh
        zeiledummi24(3) = ""                                            'TV in Wh

        zeiledummi24(4) = ""                                            'nHo in Wh/kWp
        zeiledummi24(5) = ""                                            'nIn in Wh/kWp
        zeiledummi24(6) = ""                                            'nTV in Wh/kWp

        zeiledummi24(7) = wert_H.ToString("###")
        zeiledummi24(8) = wert_I1.ToString("###")
        zeiledummi24(9) = wert_I2.ToString("###")

        Dim newitem24 As New ListViewItem(zeiledummi24)
        liste(32) = newitem24


        ' All rows are added in one call while the list is still in BeginUpdate.
        dayList.Items.AddRange(liste)

        ' jedes Teilfeld unabhängig formatieren
        For i As Integer = 0 To 32
            dayList.Items(i).UseItemStyleForSubItems = False
        Next

        ' außer der Zeile "Monatssumme"
        dayList.Items(31).UseItemStyleForSubItems = True
        dayList.Items(31).BackColor = Color.Gray


        ' KORREKTURWERTE: Sobald ein Ausfall (a="H", a="I", a="T") im Monat x auftritt, wird der Tag
        ' in der Liste markiert --> Feld mit grauem Hintergrund
        Dim i1 As Integer
        ' Walks the correction entries 1 through kwAZ and marks the matching day cells.
        For i1 = 1 To kwAZ
            'wenn der Ausfall in dem ausgewaehlten Monat auftritt: der Tag t = 0 ist kein Tag, sondern steht für den Monat an sich!

            If ((Val(yearBox.Text) = kw(i1).j) And (Val(monthBox.Text) = kw(i1).m)) AndAlso (kw(i1).t <> 0) Then
                'abhaengig von der Anlage die Spalte markieren
                Select Case kw(i1).a
                    ' "H" grays the Ho column, "I" the In column, "T" the TV column; other letters
                    ' mark nothing.
                    Case "H"
                        dayList.Items(kw(i1).t - 1).SubItems(1).BackColor = Color.Gainsboro
                    Case "I"
                        dayList.Items(kw(i1).t - 1).SubItems(2).BackColor = Color.Gainsboro
                    Case "T"
                        dayList.Items(kw(i1).t - 1).SubItems(3).BackColor = Color.Gainsboro

                End Select
            End If
        Next

        dayList.EndUpdate()

        ' Notify Werte setzen
        NotifyWerte(0) = monatsertrag_H
        NotifyWerte(1) = monatsertrag_I1
        NotifyWerte(2) = monatsertrag_I2

        ' Yesterday's day number indexes the loaded month; e.g. on the 1st it is 30 or 31, the
        ' previous month's last day.
        NotifyWerte(3) = Ertragswerte_H(Today.AddDays(-1).Day)
        NotifyWerte(4) = Ertragswerte_I1(Today.AddDays(-1).Day)
        NotifyWerte(5) = Ertragswerte_I2(Today.AddDays(-1).Day)


        ' The series are created by name and filled in one loop, so the names below must match
        ' these.
        dayChart.Series.Clear()
        dayChart.Series.Add("Intego")
        dayChart.Series.Add("TV Vital")
        dayChart.Series.Add("Home")

        dayChart.ChartAreas(0).AxisX.Title = "Tage im Monat"
        dayChart.ChartAreas(0).AxisY.Title = "spezifischer Ertrag in kWh/(kWp*d)"

        ' die Werte eintragen
        For i1 = 1 To 31
            dayChart.Series("Home").Points.AddY(Ertragswerte_H(i1) / 11.27)
            dayChart.Series("Intego").Points.AddY(Ertragswerte_I1(i1) / 29.88)
            dayChart.Series("TV Vital").Points.AddY(Ertragswerte_I2(i1) / 84.04)
        Next i1

        'Autorange Set 
        dayChart.ChartAreas(0).AxisY.Maximum = Double.NaN
        dayChart.ChartAreas(0).AxisY.Minimum = Double.NaN

        dayChart.Titles.Clear()
        dayChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
        dayChart.Titles(0).Font = New Font("Arial", 16)

        ' Werte eintragen
        dayChart.Series("Home").IsValueShownAsLabel = True
        dayChart.Series("Home").LabelFormat = "#0.0"

        dayChart.Series("Intego").LabelFormat = "#0.0"
        dayChart.Series("TV Vital").LabelFormat = "#0.0"

        ' Recomputes the automatic axis values before the redraw.
        dayChart.ResetAutoValues()
        dayChart.Invalidate()

    End Sub
    ''' <summary>
    ''' Loads the address typed in urlBox, enables refreshButton, then switches to the tab at index
    ''' 5.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Navigate(urlBox.Text)
        refreshButton.Enabled = True

        'Reiter springen
        TabControl1.SelectTab(5)

    End Sub

    ''' <summary>
    ''' Compares Home's specific yield with the other two plants per day: fills dayCompareList with
    ''' 31 day rows and a "Summe" row, and plots the Home/other ratios in dayCompareChart.
    ''' </summary>
    Private Sub Tagesvergleich()
        'Plot 31 Werte in ein Diagramm 

        Dim Verhaeltnis_I1(35) As Double
        Dim Verhaeltnis_I2(35) As Double
        Dim Ertrag_pro_kWp_Y_H(35) As Double
        Dim Ertrag_pro_kWp_Y_I1(35) As Double
        Dim Ertrag_pro_kWp_Y_I2(35) As Double

        Dim monatsertrag_H As Double = 0
        Dim monatsertrag_I1 As Double = 0
        Dim monatsertrag_I2 As Double = 0

        Dim n1 As Double
        Dim n2 As Double

        DatenfileFehlt = False
        Datenwerte_Monat_EinlesenAusFile()

        If (DatenfileFehlt = True) Then
            dayCompareChart.Titles.Clear()
            dayCompareChart.Series.Clear()
            dayCompareChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
            dayCompareChart.Titles.Add("Datenfile fehlt")

            Exit Sub
        End If

        Dim hz As String

        dayCompareList.Items.Clear()
        dayCompareList.View = View.Details
        dayCompareList.LabelEdit = False
        dayCompareList.AllowColumnReorder = True
        dayCompareList.FullRowSelect = True
        dayCompareList.GridLines = True
        dayCompareList.Sorting = Windows.Forms.SortOrder.None
        dayCompareList.BeginUpdate()
        ' 32 rows: 31 day rows, with slot 31 replaced by the sum row; this view has no "Monat"
        ' row.
        Dim liste(31) As ListViewItem
        ' alle Spaltenueberschriften setzen
        dayCompareList.Columns(0).Text = "Tag"
        dayCompareList.Columns(1).Text = "Ho"
        dayCompareList.Columns(2).Text = "In"
        dayCompareList.Columns(3).Text = "TV"
        dayCompareList.Columns(4).Text = "nHo"
        dayCompareList.Columns(5).Text = "nIn"
        dayCompareList.Columns(6).Text = "nTV"
        dayCompareList.Columns(7).Text = "n(H/I)"
        dayCompareList.Columns(8).Text = "n(H/T)"

        ' Spaltenbreite setzen
        dayCompareList.Columns(0).Width = 45
        dayCompareList.Columns(1).Width = 40
        dayCompareList.Columns(2).Width = 40
        dayCompareList.Columns(3).Width = 40

        dayCompareList.Columns(4).Width = 40
        dayCompareList.Columns(5).Width = 40
        dayCompareList.Columns(6).Width = 40

        dayCompareList.Columns(7).Width = 40
        dayCompareList.Columns(8).Width = 45


        'Daten ausrichten
        dayCompareList.Columns(0).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(1).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(2).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(3).TextAlign = HorizontalAlignment.Right

        dayCompareList.Columns(4).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(5).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(6).TextAlign = HorizontalAlignment.Right

        dayCompareList.Columns(7).TextAlign = HorizontalAlignment.Right
        dayCompareList.Columns(8).TextAlign = HorizontalAlignment.Right

        'alle Zeilen schreiben
        For i As Integer = 0 To 31
            Dim k As Integer
            k = i + 1
            If (k < 10) Then
                hz = "  " + k.ToString()
            Else
                hz = k.ToString()
            End If

            'Ertrag pro kWp/d   --> Formeln: Ertragswerte_H(k) / 11.27
            Ertrag_pro_kWp_Y_H(k) = Ertragswerte_H(k) / 11.27
            Ertrag_pro_kWp_Y_I1(k) = Ertragswerte_I1(k) / 29.88
            Ertrag_pro_kWp_Y_I2(k) = Ertragswerte_I2(k) / 84.04


            ' Monatssummen bilden
            monatsertrag_H = monatsertrag_H + Ertragswerte_H(k)
            monatsertrag_I1 = monatsertrag_I1 + Ertragswerte_I1(k)
            monatsertrag_I2 = monatsertrag_I2 + Ertragswerte_I2(k)

            'Division mit 0 ausschliessen
            If (Ertrag_pro_kWp_Y_I1(k) <> 0) Then
                Verhaeltnis_I1(k) = Ertrag_pro_kWp_Y_H(k) / Ertrag_pro_kWp_Y_I1(k)
            Else
                Verhaeltnis_I1(k) = 0
            End If

            If (Ertrag_pro_kWp_Y_I2(k) <> 0) Then
                Verhaeltnis_I2(k) = Ertrag_pro_kWp_Y_H(k) / Ertrag_pro_kWp_Y_I2(k)
            Else
                Verhaeltnis_I2(k) = 0
            End If

            'Array zum Schreiben vorbereiten
            Dim zeiledummi(8) As String

            zeiledummi(0) = hz                                              'Tag
            zeiledummi(1) = Format(Ertragswerte_H(k), "####")               'Ho in Wh
            zeiledummi(2) = Format(Ertragswerte_I1(k), "####")              'In in Wh
            zeiledummi(3) = Format(Ertragswerte_I2(k), "####")              'TV in Wh
            zeiledummi(4) = Stri_wag(Ertrag_pro_kWp_Y_H(k))                 'nHo in Wh/kWp
            zeiledummi(5) = Stri_wag(Ertrag_pro_kWp_Y_I1(k))                'nIn in Wh/kWp
            zeiledummi(6) = Stri_wag(Ertrag_pro_kWp_Y_I2(k))                'nTV in Wh/kWp
            zeiledummi(7) = Stri_wag(Verhaeltnis_I1(k))                     'n(H/I)
            zeiledummi(8) = Stri_wag(Verhaeltnis_I2(k))                     'n(H/T)


            Dim newitem1 As New ListViewItem(zeiledummi)
            liste(i) = newitem1

        Next

        ' Summe
        Ertrag_pro_kWp_Y_H(0) = monatsertrag_H / 11.27
        Ertrag_pro_kWp_Y_I1(0) = monatsertrag_I1 / 29.88
        Ertrag_pro_kWp_Y_I2(0) = monatsertrag_I2 / 84.04

        ' Same zero guard for the month ratio; e.g. totals 1400 and 3700 give 124.2/123.8 = 1.00.
        If (Ertrag_pro_kWp_Y_I1(0) <> 0) Then
            n1 = Ertrag_pro_kWp_Y_H(0) / Ertrag_pro_kWp_Y_I1(0)
        Else
            n1 = 0
        End If

        If (Ertrag_pro_kWp_Y_I2(0) <> 0) Then
            n2 = Ertrag_pro_kWp_Y_H(0) / Ertrag_pro_kWp_Y_I2(0)
        Else
            n2 = 0
        End If

        Dim zeiledummi23(8) As String

        zeiledummi23(0) = "Summe"                               'Tag
        zeiledummi23(1) = Format(monatsertrag_H, "####")        'Ho in Wh
        zeiledummi23(2) = Format(monatsertrag_I1, "####")       'In in Wh
        zeiledummi23(3) = Format(monatsertrag_I2, "####")       'TV in Wh
        zeiledummi23(4) = Stri_wag(Ertrag_pro_kWp_Y_H(0))       'nHo in Wh/kWp
        zeiledummi23(5) = Stri_wag(Ertrag_pro_kWp_Y_I1(0))      'nIn in Wh/kWp
        zeiledummi23(6) = Stri_wag(Ertrag_pro_kWp_Y_I2(0))      'nTV in Wh/kWp
        zeiledummi23(7) = Stri_wag(n1)                          'n(H/I)
        zeiledummi23(8) = Stri_wag(n2)                          'n(H/T)

        Dim newitem23 As New ListViewItem(zeiledummi23)
        ' The gray is set here and again after adding, once the row's item style is switched back
        ' on.
        newitem23.BackColor = Color.Gray
        liste(31) = newitem23

        dayCompareList.Items.AddRange(liste)

        ' jedes Teilfeld unabhängig formatieren
        For i As Integer = 0 To 31
            dayCompareList.Items(i).UseItemStyleForSubItems = False
        Next

        ' außer der Zeile "Monatssumme"
        dayCompareList.Items(31).UseItemStyleForSubItems = True
        dayCompareList.Items(31).BackColor = Color.Gray

        ' KORREKTURWERTE: Sobald ein Ausfall (a="H", a="I", a="T") im Monat x auftritt, wird der Tag
        ' in der Liste markiert --> Feld mit grauem Hintergrund
        For i1 As Integer = 1 To kwAZ
            'wenn der Ausfall in dem ausgewaehlten Monat auftritt: der Tag t = 0 ist kein Tag, sondern steht für den Monat an sich!

            If ((Val(yearBox.Text) = kw(i1).j) And (Val(monthBox.Text) = kw(i1).m)) AndAlso (kw(i1).t <> 0) Then
                'abhaengig von der Anlage die Spalte markieren
                Select Case kw(i1).a
                    Case "H"
                        dayCompareList.Items(kw(i1).t - 1).SubItems(1).BackColor = Color.Gainsboro
                    Case "I"
                        dayCompareList.Items(kw(i1).t - 1).SubItems(2).BackColor = Color.Gainsboro
                    Case "T"
                        dayCompareList.Items(kw(i1).t - 1).SubItems(3).BackColor = Color.Gainsboro

                End Select
            End If
        Next
        dayCompareList.EndUpdate()

        ' Vergleichsdiagramm
        dayCompareChart.Series.Clear()
        dayCompareChart.Series.Add("Home/Intego")

        dayCompareChart.ChartAreas(0).AxisX.Title = "Anlagenertrag Home am Tag in kWh"
        dayCompareChart.ChartAreas(0).AxisY.Title = "relativer Ertrag"
        ' The Y range is fixed to 0.7 to 1.3, so ratios outside it, such as the 0 from the zero
        ' guard, fall off the visible area.
        dayCompareChart.ChartAreas(0).AxisY.Minimum = 0.7
        dayCompareChart.ChartAreas(0).AxisY.Maximum = 1.3

        dayCompareChart.Series("Home/Intego").ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        dayCompareChart.Series.Add("Home/TV Vital")
        dayCompareChart.Series("Home/TV Vital").ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point

        ' die Werte eintragen
        For i As Integer = 1 To 31
            dayCompareChart.Series("Home/Intego").Points.AddXY(Ertragswerte_H(i), Verhaeltnis_I1(i))
            dayCompareChart.Series("Home/TV Vital").Points.AddXY(Ertragswerte_H(i), Verhaeltnis_I2(i))
        Next

        dayCompareChart.Titles.Clear()
        dayCompareChart.Titles.Add(monthBox.Text + "/" + yearBox.Text)
        dayCompareChart.Titles(0).Font = New Font("Arial", 16)

        ' Forces the point series to be redrawn with the new data.
        dayCompareChart.Series("Home/Intego").Points.Invalidate()
        dayCompareChart.Series("Home/TV Vital").Points.Invalidate()

    End Sub

    ''' <summary>
    ''' Loads the three plants' daily values for the month in monthBox and yearBox; the callers use
    ''' DatenfileFehlt to learn whether it succeeded.
    ''' </summary>
    Private Sub Datenwerte_Monat_EinlesenAusFile()

        Dim filenamezusatz As String
        ' With no year it returns without touching the arrays, and the month counts as a missing
        ' file.
        If (yearBox.Text = "") Then
            DatenfileFehlt = True
            Exit Sub
        End If

        ' The month text is used as typed; e.g. year 2010, month 7 gives "_2010_7_0_t.txt" after
        ' each plant id.
        filenamezusatz = "_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"
        ' The files are read in order, so if a later one is missing the earlier arrays already
        ' hold the new month while the rest keep the old data, and Datenkorrektur is skipped.
        Try
            Ertragswerte_H = readFileToArray(id_H & filenamezusatz, 32, 0, 3)
            Ertragswerte_I1 = readFileToArray(id_I1 & filenamezusatz, 32, 0, 3)
            Ertragswerte_I2 = readFileToArray(id_I2 & filenamezusatz, 32, 0, 3)
            ' Day entries of Korrekturwerte.txt replace the days just read, as the gray cells claim.
            Datenkorrektur()
        Catch ex As IO.FileNotFoundException
            DatenfileFehlt = True
        End Try

    End Sub


End Class
