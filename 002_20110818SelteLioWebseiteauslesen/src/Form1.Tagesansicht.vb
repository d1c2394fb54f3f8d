Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public id_H As Integer = 1596, id_I1 As Integer = 1675, id_I2 As Integer = 1665
    Public Ertragswerte_H(32), Ertragswerte_I1(32), Ertragswerte_I2(32) As Double
    Public DatenfileFehlt As Boolean
    ''' <summary>
    ''' Indices 0 to 2 hold the monthly sums and 3 to 5 the single-day yields of H, I1 and I2.
    ''' </summary>
    Public NotifyWerte(5) As Double
    ''' <summary>
    ''' Indexed by month - 1, holding each month's share of the yearly expectation in percent, so
    ''' twelve entries are needed.
    ''' </summary>
    Public verteil() As Double = {3, 5, 8, 11, 13, 13, 13, 12, 9, 7, 3.5, 2.5}
    Public erwart_h As Double = 950, erwart_i1 As Double = 950, erwart_i2 As Double = 950
    ''' <summary>
    ''' Read from index 1 to kwAZ; index 0 is never used.
    ''' </summary>
    Public kw() As Korrekturwerte
    Public kwAZ As Integer
    Public ms1 As Double

    Friend WithEvents saveLocation As System.Windows.Forms.TextBox
    '---------------------------------------------------------------

    '---------------------------------------------------------------
    'Tagesgrafik

    Private Sub Tagesgrafik()
        Dim Ertrag_pro_kWp_H, Ertrag_pro_kWp_I1, Ertrag_pro_kWp_I2 As Double
        Dim tag As Integer 'Schlüsselwert für viewed file,
        Dim PV_text As String
        Dim u, v, w, x, y, z, a, b, c As Double
        Dim subitem As ListViewItem
        Dim Datenwerte() As String

        'liest die Monatsdaten auf die Arrays Ertragswerte_H, Ertragswerte_I1 und Ertragswerte_I2 ein
        DatenfileFehlt = False
        Datenwerte_Monat_EinlesenAusFile()

        If DatenfileFehlt Then
            dayChart.Titles.Clear()
            dayChart.Series.Clear()
            dayChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            dayChart.Titles.Add("Datenfile fehlt")
        Else
            'REM Tagesravgleich Home und Pellarex
            'REM ==============================
            u = 0 'Summenwert Monat H
            v = 0 'Summenwert Monat I1
            w = 0 'Summenwert Monat I2
            x = 0 'Prozentwert Monat H
            y = 0 'Prozentwert Monat I1
            z = 0 'Prozentwert Monat I2
            a = 0 'Anzahl Tage > 0,05 Ertrag Monat H
            b = 0 'Anzahl Tage > 0,05 Ertrag Monat I1
            c = 0 'Anzahl Tage > 0,05 Ertrag Monat I2
            'REM ---------------------------------------------------------------
            dayList.Items.Clear()

            'flickernde Controls
            'Listview neu laden
            dayList.View = View.Details
            dayList.LabelEdit = False
            dayList.AllowColumnReorder = True
            dayList.FullRowSelect = True
            dayList.GridLines = True
            dayList.Sorting = SortOrder.None
            Dim item(32) As ListViewItem

            'REM Sacheinbringen und Datenkonverterung

            'The BeginUpdate() method prevents the ListView from flickering each 
            'time an item is added by disabling painting of the control until after 
            'EndUpdate() has been invoked

            dayList.BeginUpdate()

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
            For tag = 0 To 31
                ' Turns the day's yield into a specific yield, using the divisor the chart axis
                ' title gives as kWp: 56.35 kWh / 11.27 = 5.0. The same divisors appear again in
                ' the sums and in the chart and must stay in step.
                Ertrag_pro_kWp_H = Ertragswerte_H(tag + 1) / 11.27
                Ertrag_pro_kWp_I1 = Ertragswerte_I1(tag + 1) / 29.88
                Ertrag_pro_kWp_I2 = Ertragswerte_I2(tag + 1) / 84.04
                u = u + Ertragswerte_H(tag + 1)
                v = v + Ertragswerte_I1(tag + 1)
                w = w + Ertragswerte_I2(tag + 1)
                If Ertragswerte_H(tag + 1) > 0.05 Then a = a + 1
                If Ertragswerte_I1(tag + 1) > 0.05 Then b = b + 1
                If Ertragswerte_I2(tag + 1) > 0.05 Then c = c + 1

                'TESTPHASE
                x = Ertrag_pro_kWp_H / (erwart_h * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(yearBox.Text, monthBox.Text)) * 100
                y = Ertrag_pro_kWp_I1 / (erwart_i1 * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(yearBox.Text, monthBox.Text)) * 100
                z = Ertrag_pro_kWp_I2 / (erwart_i2 * verteil(CInt(monthBox.Text) - 1) / 100 / DateTime.DaysInMonth(yearBox.Text, monthBox.Text)) * 100
                'TESTPHASE ENDE

                PV_text = CStr(tag + 1)
                If tag + 1 < 10 Then PV_text = "  " + PV_text

                ' Create a string array to hold the data for each row. 
                Datenwerte = New String(9) {}
                Datenwerte(0) = PV_text
                Datenwerte(1) = Stri_wag(Ertragswerte_H(tag + 1))
                ' The "####" pattern formats zero as an empty string, so days without yield show a
                ' blank cell.
                Datenwerte(2) = Format(Ertragswerte_I1(tag + 1), "####")
                Datenwerte(3) = Format(Ertragswerte_I2(tag + 1), "####")
                Datenwerte(4) = Stri_wag(Ertrag_pro_kWp_H)
                Datenwerte(5) = Stri_wag(Ertrag_pro_kWp_I1)
                Datenwerte(6) = Stri_wag(Ertrag_pro_kWp_I2)

                Datenwerte(7) = x.ToString("###")
                Datenwerte(8) = y.ToString("###")
                Datenwerte(9) = z.ToString("###")

                ' Instantiate a subitem with its appropriate fields.
                subitem = New ListViewItem(Datenwerte)

                ' Add the newly created subitem to the ListView.
                item(tag) = subitem
            Next tag
            Ertrag_pro_kWp_H = u / 11.27
            Ertrag_pro_kWp_I1 = v / 29.88
            Ertrag_pro_kWp_I2 = w / 84.04
            x = Ertrag_pro_kWp_H / (erwart_h * verteil(CInt(monthBox.Text) - 1) / 100) * 100
            y = Ertrag_pro_kWp_I1 / (erwart_i1 * verteil(CInt(monthBox.Text) - 1) / 100) * 100
            z = Ertrag_pro_kWp_I2 / (erwart_i2 * verteil(CInt(monthBox.Text) - 1) / 100) * 100

            ' Create a string array to hold the data for each row. 
            Datenwerte = New String(9) {}
            Datenwerte(0) = "Summe"
            Datenwerte(1) = Format(u, "####")
            Datenwerte(2) = Format(v, "####")
            Datenwerte(3) = Format(w, "####")
            Datenwerte(4) = Stri_wag(Ertrag_pro_kWp_H)
            Datenwerte(5) = Stri_wag(Ertrag_pro_kWp_I1)
            Datenwerte(6) = Stri_wag(Ertrag_pro_kWp_I2)
            Datenwerte(7) = x.ToString("###")
            Datenwerte(8) = y.ToString("###")
            Datenwerte(9) = z.ToString("###")

            ' Instantiate a subitem  with its appropriate fields.
            Dim olditem As System.Windows.Forms.ListViewItem
            olditem = New ListViewItem(Datenwerte)

            ' Add the newly created e subitem to the ListView.
            item(31) = olditem
            ' Keeps the Home monthly sum in kWh, including the 32nd entry.
            ms1 = u
            ' The month row adds the percentage of calendar days that did not exceed 0.05 to the
            ' monthly share. Example: 30 days with 27 productive days adds 10 points. a, b and c
            ' count all 32 entries, not only the calendar days.
            x = (DateTime.DaysInMonth(yearBox.Text, monthBox.Text) - a) / DateTime.DaysInMonth(yearBox.Text, monthBox.Text) * 100 + x
            y = (DateTime.DaysInMonth(yearBox.Text, monthBox.Text) - b) / DateTime.DaysInMonth(yearBox.Text, monthBox.Text) * 100 + y
            z = (DateTime.DaysInMonth(yearBox.Text, monthBox.Text) - c) / DateTime.DaysInMonth(yearBox.Text, monthBox.Text) * 100 + z

            ' Create a string array to hold the data for each row. 
            Datenwerte = New String(9) {}
            Datenwerte(0) = "Monat"
            Datenwerte(1) = ""
            Datenwerte(2) = ""
            Datenwerte(3) = ""
            Datenwerte(4) = ""
            Datenwerte(5) = ""
            Datenwerte(6) = ""
            Datenwerte(7) = x.ToString("###")
            Datenwerte(8) = y.ToString("###")
            Datenwerte(9) = z.ToString("###")

            ' Instantiate a subitem  with its appropriate fields.
            subitem = New ListViewItem(Datenwerte)

            ' Add the newly created List View item  subitem to the ListView.
            item(32) = subitem

            'add the items to the ListView
            dayList.Items.AddRange(item)

            For tag = 0 To 32
                ' Sub-item back colors are only drawn when UseItemStyleForSubItems is False, and
                ' the Gainsboro marking below relies on that.
                dayList.Items.Item(tag).UseItemStyleForSubItems = False
            Next
            ' The sum row goes back to the item style so the gray covers the whole row.
            dayList.Items.Item(31).UseItemStyleForSubItems = True
            dayList.Items.Item(31).BackColor = Drawing.Color.Gray
            For tag = 1 To kwAZ
                If Val(yearBox.Text) = kw(tag).j And Val(monthBox.Text) = kw(tag).m Then
                    If kw(tag).t Then
                        Select Case kw(tag).a
                            Case "H"
                                dayList.Items.Item(kw(tag).t - 1).SubItems(1).BackColor = Drawing.Color.Gainsboro
                            Case "I"
                                dayList.Items.Item(kw(tag).t - 1).SubItems(2).BackColor = Drawing.Color.Gainsboro
                            Case "T"
                                dayList.Items.Item(kw(tag).t - 1).SubItems(3).BackColor = Drawing.Color.Gainsboro
                        End Select
                    End If
                End If
            Next
            dayList.EndUpdate()

            NotifyWerte(0) = u
            NotifyWerte(1) = v
            NotifyWerte(2) = w
            ' Uses yesterday's day from the current date, not the month shown. With day n stored
            ' at index n, this is the day before today; on the 1st it is the last day of the
            ' previous month, the month shown after the start. NotifyWerte needs at least six
            ' entries.
            NotifyWerte(3) = Ertragswerte_H(Today.AddDays(-1).Day)
            NotifyWerte(4) = Ertragswerte_I1(Today.AddDays(-1).Day)
            NotifyWerte(5) = Ertragswerte_I2(Today.AddDays(-1).Day)

            'Bar-Diagramm Tagesgrafik Monat
            'REM Liniendiagramm
            'REM ================================

            'The Chart.Series collection stores Series objects. A Series is a group of data points. It is similar to a column or row of data on a spreadsheet.
            'Each Series holds a collection of values and has its own properties that specify how to display the values that it stores. You may use one or more 
            'Series to plot data for your chart.
            'To configure a series simply change the properties of the Series object just as you would change the properties of any control. 
            'The Chart.Series collection items are specified by their zero-based index. You may use methods in the collection to add Series to the collection 
            'or clear the items in the collection.

            dayChart.Series.Clear()

            dayChart.Series.Add("Pellarex")
            dayChart.Series.Add("TV Vital")
            dayChart.Series.Add("Home")
            dayChart.ChartAreas(0).AxisX.Title = "Tage im Monat"
            dayChart.ChartAreas(0).AxisY.Title = "spezifischer Ertrag in kWh/(kWp*d)"
            ' Only days 1 to 31 are plotted; index 32 appears in neither chart.
            For tag = 1 To 31
                dayChart.Series("Home").Points.AddY(Ertragswerte_H(tag) / 11.27)
                dayChart.Series("Pellarex").Points.AddY(Ertragswerte_I1(tag) / 29.88)
                dayChart.Series("TV Vital").Points.AddY(Ertragswerte_I2(tag) / 84.04)
            Next tag

            ' NaN returns both axis limits to automatic scaling for each new month.
            dayChart.ChartAreas(0).AxisY.Maximum = Double.NaN
            dayChart.ChartAreas(0).AxisY.Minimum = Double.NaN

            'Add a title
            dayChart.Titles.Clear()
            dayChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            dayChart.Titles(0).Font = New Font("Arial", 16)

            ' Only the Home series shows value labels; the other two formats take effect only if
            ' labels are switched on.
            dayChart.Series("Home").IsValueShownAsLabel = True
            dayChart.Series("Home").LabelFormat = "#0.0"
            dayChart.Series("Pellarex").LabelFormat = "#0.0"
            dayChart.Series("TV Vital").LabelFormat = "#0.0"

            ' Recomputes the automatic axis values after the points were replaced.
            dayChart.ResetAutoValues()
            dayChart.Invalidate()
            '------------------------------------------------------------------------------------------------
        End If
    End Sub


    '---------------------------------------------------------------
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Navigate to the URL currently specified in the TextBox.
        Navigate(urlBox.Text)

        refreshButton.Enabled = True 'aktivieren der Refresh-Funktion
        ' SelectTab(5) requires at least six tabs.
        TabControl1.SelectTab(5)
    End Sub

    Private Sub Tagesvergleich()
        Dim verh_H_I1(0 To 35), verh_H_I2(0 To 35) As Double
        Dim Ertrag_pro_kWp_Y_H(0 To 35), Ertrag_pro_kWp_Y_I1(0 To 35), Ertrag_pro_kWp_Y_I2(0 To 35) As Double
        Dim tag As Integer 'Schlüsselwert für viewed file,
        Dim PV_text As String
        Dim u, v, w As Double
        Dim verh_Summe_H_I1, verh_Summe_H_I2 As Double

        Dim subitem As ListViewItem
        Dim Datenwerte() As String

        'liest die Monatsdaten auf die Arrays Ertragswerte_H, Ertragswerte_I1 und Ertragswerte_I2 ein
        DatenfileFehlt = False
        Datenwerte_Monat_EinlesenAusFile()

        If DatenfileFehlt Then
            dayCompareChart.Titles.Clear()
            dayCompareChart.Series.Clear()
            dayCompareChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            dayCompareChart.Titles.Add("Datenfile fehlt")
        Else

            dayCompareList.Items.Clear()

            'flickernde Controls
            'Listview neu laden
            dayCompareList.View = View.Details
            dayCompareList.LabelEdit = False
            dayCompareList.AllowColumnReorder = True
            dayCompareList.FullRowSelect = True
            dayCompareList.GridLines = True
            dayCompareList.Sorting = SortOrder.None

            'The BeginUpdate() method prevents the ListView from flickering each 
            'time an item is added by disabling painting of the control until after 
            'EndUpdate() has been invoked
            dayCompareList.BeginUpdate()

            Dim item(31) As ListViewItem

            'REM Sacheinbringen und Datenkonverterung
            'REM ===================================
            dayCompareList.Columns(0).Text = "Tag"
            dayCompareList.Columns(1).Text = "Ho"
            dayCompareList.Columns(2).Text = "In"
            dayCompareList.Columns(3).Text = "TV"
            dayCompareList.Columns(4).Text = "nHo"
            dayCompareList.Columns(5).Text = "nIn"
            dayCompareList.Columns(6).Text = "nTV"
            dayCompareList.Columns(7).Text = "n(H/I)"
            dayCompareList.Columns(8).Text = "n(H/T)"
            dayCompareList.Columns(0).Width = 45
            dayCompareList.Columns(1).Width = 40
            dayCompareList.Columns(2).Width = 40
            dayCompareList.Columns(3).Width = 40
            dayCompareList.Columns(4).Width = 40
            dayCompareList.Columns(5).Width = 40
            dayCompareList.Columns(6).Width = 40
            dayCompareList.Columns(7).Width = 40
            dayCompareList.Columns(8).Width = 45
            dayCompareList.Columns(0).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(1).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(2).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(3).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(4).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(5).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(6).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(7).TextAlign = HorizontalAlignment.Right
            dayCompareList.Columns(8).TextAlign = HorizontalAlignment.Right
            u = 0
            v = 0
            w = 0
            For tag = 0 To 31
                Ertrag_pro_kWp_Y_H(tag + 1) = Ertragswerte_H(tag + 1) / 11.27
                Ertrag_pro_kWp_Y_I1(tag + 1) = Ertragswerte_I1(tag + 1) / 29.88
                Ertrag_pro_kWp_Y_I2(tag + 1) = Ertragswerte_I2(tag + 1) / 84.04
                u = u + Ertragswerte_H(tag + 1)
                v = v + Ertragswerte_I1(tag + 1)
                w = w + Ertragswerte_I2(tag + 1)
                ' A zero denominator stores Nothing, which for a Double is 0. With the fixed axis
                ' range of 0.7 to 1.3, such days fall outside the visible area of the comparison
                ' chart.
                If Ertrag_pro_kWp_Y_I1(tag + 1) = 0 Then
                    verh_H_I1(tag + 1) = Nothing
                Else
                    ' Ratio of specific yields. Example: Home 50 kWh gives 4.44, Pellarex 120 kWh
                    ' gives 4.02, so the ratio is 1.10.
                    verh_H_I1(tag + 1) = Ertrag_pro_kWp_Y_H(tag + 1) / Ertrag_pro_kWp_Y_I1(tag + 1)
                End If
                If Ertrag_pro_kWp_Y_I2(tag + 1) = 0 Then
                    verh_H_I2(tag + 1) = Nothing
                Else
                    verh_H_I2(tag + 1) = Ertrag_pro_kWp_Y_H(tag + 1) / Ertrag_pro_kWp_Y_I2(tag + 1)
                End If

                PV_text = CStr(tag + 1)
                If tag + 1 < 10 Then PV_text = "  " + PV_text

                ' Create a string array to hold the data for each row. 
                Datenwerte = New String(8) {}
                Datenwerte(0) = PV_text
                Datenwerte(1) = Format(Ertragswerte_H(tag + 1), "####")
                Datenwerte(2) = Format(Ertragswerte_I1(tag + 1), "####")
                Datenwerte(3) = Format(Ertragswerte_I2(tag + 1), "####")
                Datenwerte(4) = Stri_wag(Ertrag_pro_kWp_Y_H(tag + 1))
                Datenwerte(5) = Stri_wag(Ertrag_pro_kWp_Y_I1(tag + 1))
                Datenwerte(6) = Stri_wag(Ertrag_pro_kWp_Y_I2(tag + 1))
                Datenwerte(7) = Stri_wag(verh_H_I1(tag + 1))
                Datenwerte(8) = Stri_wag(verh_H_I2(tag + 1))

                ' Instantiate a subitem  with its appropriate fields.
                subitem = New ListViewItem(Datenwerte)

                ' Add the newly created subitem to the ListView.
                item(tag) = subitem
            Next tag
            ' Index 0 holds the monthly sums, while days use indices 1 to 32.
            Ertrag_pro_kWp_Y_H(0) = u / 11.27
            Ertrag_pro_kWp_Y_I1(0) = v / 29.88
            Ertrag_pro_kWp_Y_I2(0) = w / 84.04
            If Ertrag_pro_kWp_Y_I1(0) = 0 Then
                verh_Summe_H_I1 = Nothing
            Else
                verh_Summe_H_I1 = Ertrag_pro_kWp_Y_H(0) / Ertrag_pro_kWp_Y_I1(0)
            End If
            If Ertrag_pro_kWp_Y_I2(0) = 0 Then
                verh_Summe_H_I2 = Nothing
            Else
                verh_Summe_H_I2 = Ertrag_pro_kWp_Y_H(0) / Ertrag_pro_kWp_Y_I2(0)
            End If

            ' Create a string array to hold the data for each row. 
            Datenwerte = New String(8) {}
            Datenwerte(0) = "Summe"
            Datenwerte(1) = Format(u, "####")
            Datenwerte(2) = Format(v, "####")
            Datenwerte(3) = Format(w, "####")
            Datenwerte(4) = Stri_wag(Ertrag_pro_kWp_Y_H(0))
            Datenwerte(5) = Stri_wag(Ertrag_pro_kWp_Y_I1(0))
            Datenwerte(6) = Stri_wag(Ertrag_pro_kWp_Y_I2(0))
            Datenwerte(7) = Stri_wag(verh_Summe_H_I1)
            Datenwerte(8) = Stri_wag(verh_Summe_H_I2)

            ' Instantiate a subitem  with its appropriate fields.
            Dim olditem As ListViewItem
            olditem = New ListViewItem(Datenwerte)
            olditem.BackColor = Drawing.Color.Gray

            ' Add the newly created e subitem to the ListView.
            item(31) = olditem
            'add the items to the ListView
            dayCompareList.Items.AddRange(item)

            For tag = 0 To 31
                dayCompareList.Items.Item(tag).UseItemStyleForSubItems = False
            Next
            dayCompareList.Items.Item(31).UseItemStyleForSubItems = True
            dayCompareList.Items.Item(31).BackColor = Drawing.Color.Gray
            For tag = 1 To kwAZ
                If Val(yearBox.Text) = kw(tag).j And Val(monthBox.Text) = kw(tag).m Then
                    If kw(tag).t Then
                        Select Case kw(tag).a
                            Case "H"
                                dayCompareList.Items.Item(kw(tag).t - 1).SubItems(1).BackColor = Drawing.Color.Gainsboro
                            Case "I"
                                dayCompareList.Items.Item(kw(tag).t - 1).SubItems(2).BackColor = Drawing.Color.Gainsboro
                            Case "T"
                                dayCompareList.Items.Item(kw(tag).t - 1).SubItems(3).BackColor = Drawing.Color.Gainsboro
                        End Select
                    End If
                End If
            Next

            dayCompareList.EndUpdate()

            '___________________________________________________________________________________

            'REM Liniendiagramm Tagesvergleich
            'REM ================================

            'The Chart.Series collection stores Series objects. A Series is a group of data points. It is similar to a column or row of data on a spreadsheet.
            'Each Series holds a collection of values and has its own properties that specify how to display the values that it stores. You may use one or more 
            'Series to plot data for your chart.
            'To configure a series simply change the properties of the Series object just as you would change the properties of any control. 
            'The Chart.Series collection items are specified by their zero-based index. You may use methods in the collection to add Series to the collection 
            'or clear the items in the collection.
            dayCompareChart.Series.Clear()
            dayCompareChart.Series.Add("Home/Pellarex")
            dayCompareChart.ChartAreas(0).AxisX.Title = "Anlagenertrag Home am Tag in kWh"
            dayCompareChart.ChartAreas(0).AxisY.Title = "relativer Ertrag"
            ' Fixed range: ratios below 0.7 or above 1.3 are not shown.
            dayCompareChart.ChartAreas(0).AxisY.Minimum = 0.7
            dayCompareChart.ChartAreas(0).AxisY.Maximum = 1.3
            dayCompareChart.Series("Home/Pellarex").ChartType = DataVisualization.Charting.SeriesChartType.Point

            dayCompareChart.Series.Add("Home/TV Vital")
            dayCompareChart.Series("Home/TV Vital").ChartType = DataVisualization.Charting.SeriesChartType.Point
            For tag = 1 To 31
                ' X is Home's absolute daily yield in kWh, Y the ratio of specific yields.
                dayCompareChart.Series("Home/Pellarex").Points.AddXY(Ertragswerte_H(tag), verh_H_I1(tag))
                dayCompareChart.Series("Home/TV Vital").Points.AddXY(Ertragswerte_H(tag), verh_H_I2(tag))
            Next

            'Add a title
            dayCompareChart.Titles.Clear()
            dayCompareChart.Titles.Add(monthBox.Text & "/" & yearBox.Text)
            dayCompareChart.Titles(0).Font = New Font("Arial", 16)
            dayCompareChart.Series("Home/Pellarex").Points.Invalidate()
            dayCompareChart.Series("Home/TV Vital").Points.Invalidate()
            '------------------------------------------------------------------------------------------------
        End If
    End Sub

    'Datenwerte_Monat_Einlesen zum Einlesen der Day-Files
    '----------------------------------------------------
    Private Sub Datenwerte_Monat_EinlesenAusFile()

        Dim filenamezusatz As String
        ' With an empty year nothing is read, and the year counts as a missing file.
        If yearBox.Text = "" Then DatenfileFehlt = True : Exit Sub
        ' Month and year go into the name as typed, so "8" and "08" name different files.
        ' saveLocation must end with a path separator because nothing is inserted between it and
        ' the id. Example: id 123, year 2011 and month 8 give 123_2011_8_0_t.txt after
        ' saveLocation.
        filenamezusatz = "_" + yearBox.Text + "_" + monthBox.Text + "_0_t.txt"

        Try
            'id_H id_I1 id_I2 
            Ertragswerte_H = readFileToArray(saveLocation.Text & id_H & filenamezusatz, 32, 0, 3)
            Ertragswerte_I1 = readFileToArray(saveLocation.Text & id_I1 & filenamezusatz, 32, 0, 3)
            Ertragswerte_I2 = readFileToArray(saveLocation.Text & id_I2 & filenamezusatz, 32, 0, 3)
            ' Runs only after all three files were read; a missing file skips it.
            Datenkorrektur()
        Catch e As System.IO.FileNotFoundException
            DatenfileFehlt = True

        End Try
    End Sub

End Class
