Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Net
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by all three series of the compare chart and refilled for each day.
    ''' </summary>
    Public Minutenvergleich(1500) As Double

    Public loggerstand_changed As Boolean '=True wenn der Loggerstand der Aktuellen Tabelle geändert wurde


    ''' <summary>
    ''' Holds 1, 2 or 3 from RadioButton4 to 6, which picks the file prefix and the scale factor. It
    ''' is 0 when none is checked.
    ''' </summary>
    Public Anlage As Integer 'ist 1 für Leistungsmesserdaten 1 und 3 für Leistungsmesserdaten 3, wird für Vergleichsdiagramm benötigt

    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents minuteCompareChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker

    Private Sub Minutenwerte_EinlesenAusFile()


        '************************ Vor dem Einlesen minutenwerte H auf 0 setzen! *********************************
        For j As Integer = 0 To 1500
            Minutenwerte_I1(j) = 0
            Minutenwerte_I2(j) = 0
            Minutenwerte_H(j) = 0
        Next


        '************************Minutenwerte einlesen, dabei nur gültige Einträge lesen (stunde > 0)*************************
        ' andere Hälfe P_DC*****************
        If System.IO.File.Exists(saveLocation.Text & "1596_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt") = True Then
            Using MyReader As New TextFieldParser(saveLocation.Text & "1596_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt")
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim currentRow As String()
                Dim counter As Integer

                'Skippen der Kopfzeile
                For counter = 1 To 4
                    'If any lines are corrupt, report an error and continue parsing. 
                    Try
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
                        ' Each data row needs at least six fields, since only
                        ' MalformedLineException is caught here.
                        If Val(currentRow(0)) > 0 Then

                            If currentRow(5) <> "" Then

                                ' The string converts to Double implicitly, using the current
                                ' culture.
                                Minutenwerte_H(counter) = currentRow(5)

                            Else
                                Minutenwerte_H(counter) = 0 ' wenn value leer sein soll

                            End If

                        End If
                        ' counter counts rows read, not the minute in column 0. A row with column
                        ' 0 at or below zero still takes a slot, which keeps the 0 from the reset.
                        ' A malformed line throws before this increment and takes no slot, so
                        ' later rows shift one place earlier.
                        counter = counter + 1

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While
            End Using 'ende von meinreader

            Datenkorrektur()

        Else
            ' DatenfileFehlt is only set here, never cleared, so it stays True until a caller
            ' resets it.
            DatenfileFehlt = True
        End If

        ' I-----------
        If System.IO.File.Exists(saveLocation.Text & "1675_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt") = True Then
            Using MyReader As New TextFieldParser(saveLocation.Text & "1675_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt")
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim currentRow As String()
                Dim counter As Integer

                'Skippen der Kopfzeile
                For counter = 1 To 4
                    'If any lines are corrupt, report an error and continue parsing. 
                    Try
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
                        If Val(currentRow(0)) > 0 Then

                            If currentRow(5) <> "" Then

                                Minutenwerte_I1(counter) = currentRow(5)

                            Else
                                Minutenwerte_I1(counter) = 0 ' wenn value leer sein soll

                            End If


                        End If
                        counter = counter + 1

                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While
            End Using 'ende von meinreader

            Datenkorrektur()

        Else
            DatenfileFehlt = True
        End If


        ' I-----------
        If System.IO.File.Exists(saveLocation.Text & "1665_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt") = True Then
            Using MyReader As New TextFieldParser(saveLocation.Text & "1665_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt")
                MyReader.TextFieldType = FieldType.Delimited
                MyReader.SetDelimiters(";")

                Dim currentRow As String()
                Dim counter As Integer

                'Skippen der Kopfzeile
                For counter = 1 To 4
                    'If any lines are corrupt, report an error and continue parsing. 
                    Try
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
                        If Val(currentRow(0)) > 0 Then

                            If currentRow(5) <> "" Then

                                Minutenwerte_I2(counter) = currentRow(5)

                            Else
                                Minutenwerte_I2(counter) = 0 ' wenn value leer sein soll

                            End If


                        End If
                        counter = counter + 1


                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While

            End Using 'ende von meinreader

            Datenkorrektur()


        Else
            DatenfileFehlt = True
        End If

    End Sub '(Ende Minutenwerte_EinlesenAusFile)


    '####################################################################################################
    '################################### Private Subs und Funktionen: ###################################
    '####################################################################################################


    Private Sub dayBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dayBox.Leave
        Dim month_length As Integer
        ' DaysInMonth converts the box texts implicitly, and a non-numeric year or month throws.
        ' Year 2012 and month 2 give 29, so day 30 is reset to 1.
        month_length = Date.DaysInMonth(yearBox.Text, monthBox.Text)
        If Val(dayBox.Text) < 1 Or Val(dayBox.Text) > month_length Then dayBox.Text = "1"
    End Sub

    Private Sub dayBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dayBox.KeyDown

        If e.KeyCode = Keys.Enter Then

            e.SuppressKeyPress = True 'Verhindere den "Beep" der bei KeyCode=Keys.Enter auftritt!
            Dim month_length As Integer
            month_length = Date.DaysInMonth(yearBox.Text, monthBox.Text)
            If Val(dayBox.Text) < 1 Or Val(dayBox.Text) > month_length Then dayBox.Text = "1"

            Grafikaktualisierung()

        End If


    End Sub


    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Grafikaktualisierung()
    End Sub

    '-------- Die nächste Procedur automatische Tagesaktualisierung ---------
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        Dim month_length As Integer
        month_length = Date.DaysInMonth(yearBox.Text, monthBox.Text)

        Dim xsicher As String
        xsicher = dayBox.Text

        If WebStatus = "Idle" Then

            ' For the current month only days up to yesterday are refreshed. On the first of the
            ' month this gives 0 and the loop does not run.
            If Today.Month = Val(monthBox.Text) And Today.Year = Val(yearBox.Text) Then month_length = Today.Day - 1

            For Tag As Integer = 1 To month_length

                'Warten bis Status wieder idling
                While WebStatus <> "Idle"
                    Application.DoEvents()
                End While


                Label29.Text = "Bitte warten bis Abschluß Aktualisierung, im Moment läuft Tag " & Tag.ToString
                Label29.Refresh()

                ' Setting the text directly skips the dayBox Leave check; Tag never exceeds
                ' month_length here.
                dayBox.Text = Tag.ToString
                minuteRefreshButton.PerformClick()

            Next


            Label29.Text = ""

            ' Restores the day shown before the run.
            While WebStatus <> "Idle" : Application.DoEvents() : End While
            dayBox.Text = xsicher
        End If


    End Sub '(End Procedur automatische Tagesaktualisierung)

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        ' Static, so it survives calls: the first text change is ignored and every later one
        ' resets the interval.
        Static nochst_gelesen As Boolean = True
        ' Also wenn zweimal das sub hintereinander aufgerufen wird, wars das minutenintervall und muss nicht aktualisiert werden
        If nochst_gelesen = True Then

            nochst_gelesen = False
            Exit Sub
        Else
            'Das würde dann bedeuten, daß das wetterintervall geädert wurde

            TextBox10.Text = "1000"
            TextBox10.Refresh()
            My.Settings.AktIntervall = TextBox10.Text
            ' The setting holds seconds, so "1000" gives 1,000,000 ms, about 16.7 minutes.
            Timer3.Interval = My.Settings.AktIntervall * 1000

        End If ' (in welchem fall von nochst gelesen bin ich?)


    End Sub


    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged, TextBox8.TextChanged

        ' One Static flag is shared by TextBox8 and TextBox9, so only the first change across both
        ' boxes is ignored, not the first of each.
        Static exit_bit As Boolean = True

        If exit_bit = True Then

            exit_bit = False
            Exit Sub

        Else

            loggerstand_changed = True

        End If

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        NotifyIcon1.Visible = False
        Me.Visible = False

        NotifyIcon1.Visible = True
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ' Unchecking clears Anlage only if it still holds this button's number. When switching
        ' from 1 to 2, the later unchecked event of button 1 therefore does not wipe the new
        ' value. Nothing (0) sends the reader into its Case Else.
        If RadioButton4.Checked = True Then RadioButton5.Checked = False : RadioButton6.Checked = False : Anlage = 1 Else If Anlage = 1 Then Anlage = Nothing

    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked = True Then RadioButton4.Checked = False : RadioButton6.Checked = False : Anlage = 2 Else If Anlage = 2 Then Anlage = Nothing

    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then RadioButton5.Checked = False : RadioButton4.Checked = False : Anlage = 3 Else If Anlage = 3 Then Anlage = Nothing

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker3.ValueChanged, DateTimePicker2.ValueChanged, DateTimePicker1.ValueChanged


        ' Series are named by the picker text, so two equal days would add a second series of the
        ' same name. A picker left on today counts as unused and may repeat another.
        If (DateTimePicker1.Text = DateTimePicker2.Text And DateTimePicker1.Value.Date <> Today.Date) Or (DateTimePicker1.Text = DateTimePicker3.Text And DateTimePicker1.Value.Date <> Today.Date) Or (DateTimePicker3.Text = (DateTimePicker2.Text) And DateTimePicker2.Value.Date <> Today.Date) Then 'letztes Datum darf einem vorherigen Datum entsprechen, sofern es die ist, von welchem die Zeit angezeigt wird
            MessageBox.Show("Fehler: Zwei gleiche Tage gewählt!")

        Else
            ' Only redraws when at least one slot holds a day other than today; otherwise the old
            ' series remain.
            If DateTimePicker1.Value.Date <> Today.Date Or DateTimePicker2.Value.Date <> Today.Date Or DateTimePicker3.Value.Date <> Today.Date Then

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
                    DatenfileFehlt = False
                    Minutenvergleich_EinlesenAusFile(DateTimePicker1.Value, Anlage)
                    ' Minutenvergleich is one shared buffer, so each day must be plotted here
                    ' before the next read overwrites it. Indices 300 to 1200 give 901 points per
                    ' series.
                    For Punkte As Integer = 300 To 1200
                        minuteCompareChart.Series(DateTimePicker1.Text).Points.AddY(Minutenvergleich(Punkte))
                    Next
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
        ' No leading zeros, so 5 August 2011 gives "2011_8_5".
        Monat = Datum.Month.ToString
        Tag = Datum.Day.ToString

        'Festlegen des Wechselrichternamens sowie der Korrketurfaktors
        Select Case Anlage
            Case 1
                DateiNamensanfang = "1596_"
                ' Column 5 is multiplied by this factor per inverter, e.g. a raw 10 for Anlage 1
                ' plots as about 0.887.
                Korrekturwert = 0.08873114463176575
            Case 2
                DateiNamensanfang = "1675_"
                Korrekturwert = 0.03346720214190094
            Case 3
                DateiNamensanfang = "1665_"
                Korrekturwert = 0.011899095668729176

            Case Else
                ' With Anlage 0 the path starts with "Fehler" and Korrekturwert stays 0, so every
                ' point of that series is 0.
                DateiNamensanfang = "Fehler"
        End Select

        '************************ Vor dem Einlesen Minutenvergleich auf 0 setzen! *********************************
        For j As Integer = 0 To 1500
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
                        If Val(currentRow(0)) > 0 Then
                            If currentRow(5) <> "" Then
                                Minutenvergleich(counter) = currentRow(5) * Korrekturwert
                            Else
                                Minutenvergleich(counter) = 0 ' wenn value leer sein soll
                            End If
                        End If
                        counter = counter + 1
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While
            End Using

            Datenkorrektur()

        Else
            ' Callers set DatenfileFehlt to False before each call, so True afterwards means this
            ' one day had no file.
            DatenfileFehlt = True
        End If

    End Sub

    'Am Anfang immer alle 3 Boxen im Vergeichsdiagramm mit dem heutigen Datum füllen, um zu sehen, daß dann, wenn man sie gleich lass, es Quatsch wäre!
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Today marks a slot as unused. Each assignment can fire ValueChanged while the other
        ' pickers still hold older days, and the Clear below removes what those redraws added.
        DateTimePicker1.Value = Today.Date
        DateTimePicker2.Value = Today.Date
        DateTimePicker3.Value = Today.Date
        minuteCompareChart.Series.Clear()
    End Sub

    Private Function getStreamFromURL(ByVal url As String) As StreamReader
        Return New StreamReader(HttpWebRequest.Create(url).GetResponse().GetResponseStream())

    End Function

    ' Gets all content from a Stream and saves it as a String
    Private Function getStringFromURL(ByVal url As String) As String
        ' Synchronous, so the form waits until the whole response is read. The reader closes the
        ' response afterwards.
        Using sr As StreamReader = getStreamFromURL(url)
            Return sr.ReadToEnd()
        End Using
    End Function

    ' Reads the file "filename" from the current workdirectory. It breaks
    ' the file down into lines and checks half colon seperated fields and fills
    ' that number into an array that gets returned at the end of the function. This
    ' function was made for this wind/solar application in particular, but could be
    ' optimised as the need arises. Therefore you need to provide the lefgth of the array
    ' that represents the hole day i case of our application probably 24*60+1
    Private Function readFileToArray(ByVal filename As String, ByVal length As Integer, ByVal counterfield As Integer, ByVal valuefield As Integer) As Double()

        Dim allLines As String()
        allLines = IO.File.ReadAllLines(filename)

        ' Dim myArray(length) gives length + 1 entries, 0 to length. With 24*60 that is 1441 slots
        ' for minutes 1 to 1440.
        Dim myArray(length) As Double

        For i = 0 To length
            myArray(i) = 0.0
        Next

        Dim minute As Integer

        For Each line As String In allLines
            ' Some ACS logfiles have whitespace in them. We must delete them,
            ' because later on we use this info to calculate the time.
            Dim lineWithoutWhitespace As String = line.Replace(" ", "")

            Dim stuff() As String = lineWithoutWhitespace.Split(New Char() {";"c})
            ' A line without a counterfield column (an empty line) gives 0 and is skipped below.
            minute = If(stuff.Length > counterfield, Val(stuff(counterfield)), 0)

            ' If the line doesn't contain any intressting parts, don't consider it...
            If stuff.Length < valuefield + 1 Then
                Continue For
            End If

            ' ... the same if the value we are intressted in is empty...
            If stuff(valuefield) = "" Then
                Continue For
            End If

            ' ... or invalid
            If minute <= 0 Then
                Continue For
            End If

            ' fill in the right value into the right place...
            myArray(minute) = stuff(valuefield)
        Next

        Return myArray

    End Function

    Public Structure Korrekturwerte
        Public t As Integer
        Public m As Integer
        Public j As Integer
        Public a As String
        Public w As Double
    End Structure

End Class
