' Fetches daily and per-minute yield data from a web portal into semicolon-separated table files
' under saveLocation.Text, and draws a chart comparing the minute values of up to three chosen
' days. The browser handlers load portal pages and act on them. getFromPVLog and getMinFromPVLog
' write the day and minute tables. Minutenvergleich_EinlesenAusFile reads one minute table back
' into the shared Minutenvergleich array, scaled by a per-plant factor.
' DateTimePicker1_ValueChanged calls that reader once per picker whose date is not today, and
' copies the array into a chart series before the next call overwrites it.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public arguments() As String

    ''' <summary>
    ''' Holds 1, 2 or 3 from RadioButton4 to 6; 0 when none is checked.
    ''' </summary>
    Public Anlage As Integer
    Public loggerstand_changed As Boolean '=True wenn der Loggerstand der Aktuellen Tabelle geändert wurde

    ''' <summary>
    ''' Indexes 0 to 1500, enough for the 1440 minutes of a day counted from 1.
    ''' </summary>
    Public Minutenwerte_H(1500) As Double
    Public Minutenwerte_I1(1500) As Double
    Public Minutenwerte_I2(1500) As Double
    Public IstWertError As Boolean
    Public Zaehlerheute_h As Double
    Public Zaehlerheute_I1 As Double
    Public Zaehlerstand_I1 As Double
    Public Stichzeit_I1 As Date

    ''' <summary>
    ''' A single shared buffer that each read overwrites. Element n is the n-th data row of a minute
    ''' table, counted from 1.
    ''' </summary>
    Public Minutenvergleich(1500) As Double

    Private Sub Navigate(ByVal address As String)

        ' Empty input and the blank page are ignored, so no navigation is started for them.
        If String.IsNullOrEmpty(address) Then
            Exit Sub
        End If

        If address.Equals("about:blank") Then
            Exit Sub
        End If

        If Not address.StartsWith("http://") And Not address.StartsWith("https://") Then
            address = "http://" & address
        End If

        ' An address that still cannot be parsed is dropped silently and the current page stays.
        Try
            Browser.Navigate(New Uri(address))
        Catch ex As System.UriFormatException
            Exit Sub
        End Try
    End Sub

    Private Sub Browser_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles Browser.Navigated
        ' Keeps urlBox in step with the page actually shown, including redirects and clicked
        ' links.
        urlBox.Text = Browser.Url.ToString()
    End Sub

    Private Sub urlBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles urlBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Navigate(urlBox.Text)
        End If
    End Sub

    Private Sub logoutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logoutButton.Click
        ' Does nothing when no page is loaded or the page has no element with that id. Otherwise
        ' it clicks the page's own logout control through the DOM.
        If Browser.Document Is Nothing OrElse Browser.Document.All("userLogin_btnLogout") Is Nothing Then
            Exit Sub
        End If
        Browser.Document.All("userLogin_btnLogout").InvokeMember("click")
    End Sub

    Private Sub refreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshButton.Click
        ' A run starts only from the "Idle" state. The DocumentCompleted handler is called
        ' directly with Nothing for sender and e. Disabling the button keeps a second run from
        ' starting until it is enabled again.
        If WebStatus = "Idle" Then
            WebStatus = "Photon"
            Status = "Home: pv-log.com"
            Browser_DocumentCompleted(Nothing, Nothing)

            statusBox.Text = Status
            refreshButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Liest days_hist.js der PV-Log-Anlage und schreibt daraus die Tagestabellen id_Jahr_Monat_0_t.txt.
    ''' </summary>
    Private Sub getFromPVLog(ByVal anlage As Integer, ByVal id As Integer)
        Dim req = Net.WebRequest.Create("http://www.pv-log.com/Anlage/" & anlage & ".php?File=days_hist.js")
        Dim a1 As New List(Of String)
        Using sr As New StreamReader(req.GetResponse.GetResponseStream)
            While Not sr.EndOfStream
                ' Strips the script wrapper da[dx++]=" and all quotes, leaving only the delimited
                ' fields of each line.
                a1.Add(sr.ReadLine().Replace("da[dx++]=""", "").Replace("""", ""))
            End While
        End Using
        ' Lines are handled in the reverse of the order received, so rows are appended to the
        ' files in that order.
        a1.Reverse()
        ' The first pass creates or overwrites every month file with its five header lines.
        ' Without this, a rerun would append duplicate rows to the old files.
        For Each str As String In a1
            ' Splitting on ";", "." and "|" leaves the month in field 1, the year in field 2 and
            ' the value in field 3, as the file name and header require.
            Dim dumy = str.Split({";"c, "."c, "|"c})
            IO.File.WriteAllText(saveLocation.Text & id & "_" & dumy(2).Trim & "_" & CInt(dumy(1)) & "_0_t.txt", _
                                 "PV-Log " & anlage & vbLf & "Solaranlage" & vbLf & "--------" & vbLf & "Tag; Monat; Jahr; Einspeisung in kWh" & vbLf & " " & vbLf)
        Next
        For Each str As String In a1
            Dim dumy = str.Split({";"c, "."c, "|"c})
            ' Divides by 1000 for the kWh column, for example 12345 becomes 12.345. The result
            ' uses the current culture's decimal separator.
            dumy(3) = (CInt(dumy(3)) / 1000).ToString
            ' Joining all fields with "; " puts day, month, year and value in separate columns
            ' under the header.
            IO.File.AppendAllText(saveLocation.Text & id & "_" & dumy(2).Trim & "_" & CInt(dumy(1)) & "_0_t.txt", Join(dumy, "; ") & Environment.NewLine)
        Next
    End Sub

    ''' <summary>
    ''' Liest die Minutenwerte des Tages in dayBox (Zeilen da[dx++]="HH:mm|W") und schreibt die
    ''' Minutentabelle id_Jahr_Monat_Tag_min.txt: vier Kopfzeilen, dann eine Zeile je Minute.
    ''' </summary>
    Private Sub getMinFromPVLog(ByVal anlage As Integer, ByVal id As Integer)
        ' CInt and the Date constructor throw on text that is not a number or not a valid date.
        Dim tag As New Date(CInt(yearBox.Text), CInt(monthBox.Text), CInt(dayBox.Text))
        Dim req = Net.WebRequest.Create("http://www.pv-log.com/Anlage/" & anlage & ".php?File=min_day.js&Datum=" & tag.ToString("dd.MM.yyyy"))
        ' Exactly four header lines, which Minutenvergleich_EinlesenAusFile skips.
        Dim tabelle As String = "PV-Log " & anlage & vbLf & "Minutenwerte" & vbLf & "--------" & vbLf & "Zeit; Tag; Monat; Jahr; Leistung in W" & vbLf
        Using sr As New StreamReader(req.GetResponse.GetResponseStream)
            While Not sr.EndOfStream
                ' "HH:mm|W" splits into hour, minute and power.
                Dim dumy = sr.ReadLine().Replace("da[dx++]=""", "").Replace("""", "").Split({":"c, "|"c})
                ' Each row has six fields, hour; minute; day; month; year; power, so the power
                ' lands in field 5, where the reader looks for it.
                tabelle &= dumy(0) & "; " & dumy(1) & "; " & tag.Day & "; " & tag.Month & "; " & tag.Year & "; " & dumy(2) & vbLf
            End While
        End Using
        ' Month and day are not zero-padded, for example 5 February 2011 gives
        ' id_2011_2_5_min.txt. The reader builds the same name.
        IO.File.WriteAllText(saveLocation.Text & id & "_" & tag.Year & "_" & tag.Month & "_" & tag.Day & "_min.txt", tabelle)
    End Sub

    ''' <summary>
    ''' Liest eine Tabelle (Felder mit ";" getrennt) in ein Array der Länge length + 1. counterfield
    ''' ist das Feld mit dem Index, -1 heißt: kein Indexfeld, der Index ist die Zeilennummer im File.
    ''' </summary>
    Private Function readFileToArray(ByVal filename As String, ByVal length As Integer, ByVal counterfield As Integer, ByVal valuefield As Integer) As Double()
        Dim allLines As String() = IO.File.ReadAllLines(filename)
        ' Has length + 1 elements. Index 0 is never written because indexes of 0 or less are
        ' skipped.
        Dim myArray(length) As Double
        Dim minute As Integer
        Dim zeile As Integer = 0

        For Each line As String In allLines
            zeile += 1
            ' Spaces are removed before splitting, so "5; 2; 2011; 7" becomes the fields 5, 2,
            ' 2011 and 7.
            Dim stuff() As String = line.Replace(" ", "").Split(New Char() {";"c})
            If counterfield < 0 Then
                ' Uses the 1-based line number, header lines included.
                minute = zeile
            Else
                ' Val reads the leading number, so "05" gives 5. A row too short for the field
                ' gives 0 and is skipped below.
                minute = If(stuff.Length > counterfield, Val(stuff(counterfield)), 0)
            End If
            ' Skips rows without the value field, rows with an empty value, and header lines,
            ' whose index evaluates to 0.
            If stuff.Length < valuefield + 1 OrElse stuff(valuefield) = "" OrElse minute <= 0 Then
                Continue For
            End If
            ' The string is converted to Double in the current culture. An index above length
            ' throws. Example: counterfield 0 and valuefield 3 on "5;2;2011;7" store 7 in
            ' myArray(5).
            myArray(minute) = stuff(valuefield)
        Next

        Return myArray
    End Function

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker3.ValueChanged, DateTimePicker2.ValueChanged, DateTimePicker1.ValueChanged


        ' A picker left at today counts as unused, so only equal dates other than today are
        ' rejected.
        If (DateTimePicker1.Text = DateTimePicker2.Text And DateTimePicker1.Value.Date <> Today.Date) Or (DateTimePicker1.Text = DateTimePicker3.Text And DateTimePicker1.Value.Date <> Today.Date) Or (DateTimePicker3.Text = (DateTimePicker2.Text) And DateTimePicker2.Value.Date <> Today.Date) Then 'letztes Datum darf einem vorherigen Datum entsprechen, sofern es die ist, von welchem die Zeit angezeigt wird
            MessageBox.Show("Fehler: Zwei gleiche Tage gewählt!")

        Else
            ' Redraws only when at least one picker holds a day other than today.
            If DateTimePicker1.Value.Date <> Today.Date Or DateTimePicker2.Value.Date <> Today.Date Or DateTimePicker3.Value.Date <> Today.Date Then

                ' Series are rebuilt on every change and named by the picker text. The duplicate
                ' check above keeps Series.Add from getting a name twice.
                minuteCompareChart.Series.Clear()

                minuteCompareChart.ChartAreas(0).AxisX.Title = "Zeit (Darstellbereich ein Tag ohne einige dunkle Nachtstunden)"
                minuteCompareChart.ChartAreas(0).AxisY.Title = "Minutenerträge in kWh"

                minuteCompareChart.Titles.Clear()
                minuteCompareChart.Titles.Add("Vergleich verschiedener Tage")

                minuteCompareChart.Titles(0).Font = New System.Drawing.Font("Arial", 16)
                minuteCompareChart.Titles(0).Alignment = ContentAlignment.TopCenter

                If DateTimePicker1.Value.Date <> Today.Date Then
                    minuteCompareChart.Series.Add(DateTimePicker1.Text)
                    minuteCompareChart.Series(DateTimePicker1.Text).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    ' Reset before the read, which sets it when the file is missing. In that case
                    ' the array stays all zero and the series is a flat line.
                    DatenfileFehlt = False
                    Minutenvergleich_EinlesenAusFile(DateTimePicker1.Value, Anlage)
                    ' Plots elements 300 to 1200 as 901 points at X = 1, 2, 3 and so on. With one
                    ' row per minute from midnight these are the rows for 04:59 to 19:59.
                    For Punkte As Integer = 300 To 1200
                        minuteCompareChart.Series(DateTimePicker1.Text).Points.AddY(Minutenvergleich(Punkte))
                    Next
                    ' Asks the chart to repaint with the new points.
                    minuteCompareChart.Series(DateTimePicker1.Text).Points.Invalidate()
                End If


                If DateTimePicker2.Value.Date <> Today.Date Then

                    minuteCompareChart.Series.Add(DateTimePicker2.Text)
                    minuteCompareChart.Series(DateTimePicker2.Text).ChartType = DataVisualization.Charting.SeriesChartType.Line

                    DatenfileFehlt = False
                    Minutenvergleich_EinlesenAusFile(DateTimePicker2.Value, Anlage)
                    For Punkte As Integer = 300 To 1200
                        minuteCompareChart.Series(DateTimePicker2.Text).Points.AddY(Minutenvergleich(Punkte))
                    Next
                    minuteCompareChart.Series(DateTimePicker2.Text).Points.Invalidate()

                End If

                If DateTimePicker3.Value.Date <> Today.Date Then
                    minuteCompareChart.Series.Add(DateTimePicker3.Text)
                    minuteCompareChart.Series(DateTimePicker3.Text).ChartType = DataVisualization.Charting.SeriesChartType.Line

                    DatenfileFehlt = False
                    Minutenvergleich_EinlesenAusFile(DateTimePicker3.Value, Anlage)

                    For Punkte As Integer = 300 To 1200
                        minuteCompareChart.Series(DateTimePicker3.Text).Points.AddY(Minutenvergleich(Punkte))

                    Next
                    minuteCompareChart.Series(DateTimePicker3.Text).Points.Invalidate()

                End If

            End If

        End If

    End Sub

    Private Sub Minutenvergleich_EinlesenAusFile(ByVal Datum As Date, ByVal Anlage As Integer)

        Dim DateiNamensanfang As String
        Dim Jahr As String
        Dim Monat As String
        Dim Tag As String
        Dim Korrekturwert As Double

        Jahr = Datum.Year.ToString
        Monat = Datum.Month.ToString
        Tag = Datum.Day.ToString

        'Festlegen des Wechselrichternamens sowie der Korrketurfaktors
        Select Case Anlage
            ' The plant number chooses the file prefix and the factor that every minute value is
            ' multiplied by.
            Case 1
                DateiNamensanfang = "1596_"
                Korrekturwert = 0.08873114463176575
            Case 2
                DateiNamensanfang = "1675_"
                Korrekturwert = 0.03346720214190094
            Case 3
                DateiNamensanfang = "1665_"
                Korrekturwert = 0.011899095668729176

            ' Any other number gives a file name that does not match, and the factor keeps its
            ' default of 0.
            Case Else
                DateiNamensanfang = "Fehler"
        End Select

        '************************ Vor dem Einlesen Minutenvergleich auf 0 setzen! *********************************
        For j As Integer = 0 To 1500
            ' Clearing the array keeps values from the previously read day out of rows this file
            ' lacks.
            Minutenvergleich(j) = 0
        Next

        '************************Minutenvergleich einlesen, dabei nur gültige Einträge lesen (stunde > 0) *******************************************
        If System.IO.File.Exists(saveLocation.Text & DateiNamensanfang & Jahr & "_" & Monat & "_" & Tag & "_min.txt") = True Then

            Using MyReader As New TextFieldParser(saveLocation.Text & DateiNamensanfang & Jahr & "_" & Monat & "_" & Tag & "_min.txt")
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim currentRow As String()
                Dim counter As Integer

                'Skippen der Kopfzeile
                For counter = 1 To 4
                    'If any lines are corrupt, report an error and continue parsing. 
                    Try
                        ' The four header lines are read and discarded. A malformed one is
                        ' reported but still counts as one of the four.
                        currentRow = MyReader.ReadFields()
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                Next

                'Hintergrund Halbe las bis es data giebt...
                counter = 1
                While Not MyReader.EndOfData
                    'Loop through all fields in the file. 
                    'If any lines are corrupt, report an error and continue parsing. 
                    Try
                        currentRow = MyReader.ReadFields()
                        ' The row counter advances even for skipped rows, so each element index
                        ' stays equal to the row number.
                        If Val(currentRow(0)) > 0 Then
                            If currentRow(5) <> "" Then
                                ' Field 5 is the power. The string-times-Double product is
                                ' converted in the current culture. More than 1500 data rows would
                                ' overrun the array, and that exception is not caught here.
                                Minutenvergleich(counter) = currentRow(5) * Korrekturwert
                            Else
                                Minutenvergleich(counter) = 0 ' wenn value leer sein soll
                            End If
                        End If
                        ' A malformed line throws before this point, so it does not advance the
                        ' counter.
                        counter = counter + 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While
            End Using

            ' Runs only after a file has been read into the array.
            Datenkorrektur()

        Else
            DatenfileFehlt = True
        End If

    End Sub

    'Am Anfang immer alle 3 Boxen im Vergeichsdiagramm mit dem heutigen Datum füllen, um zu sehen, daß dann, wenn man sie gleich lass, es Quatsch wäre!
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Each assignment raises ValueChanged. With all three pickers at today that handler draws
        ' nothing, and the series are cleared afterwards.
        DateTimePicker1.Value = Today.Date
        DateTimePicker2.Value = Today.Date
        DateTimePicker3.Value = Today.Date
        minuteCompareChart.Series.Clear()
    End Sub

End Class
