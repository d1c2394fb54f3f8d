Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox ' Addition 20110817
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox ' Addition 20110817
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox ' Addition 20110817
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox ' Addition 20110817
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents minuteRefreshButton As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents dayBox As System.Windows.Forms.TextBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents minuteChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

    Public Minutenwerte_H(1500) As Double
    Public Minutenwerte_I1(1500) As Double
    Public Minutenwerte_I2(1500) As Double
    Public IstWertError As Boolean
    ' ergänzend zum Ursprungsprojekt:
    Public Zaehlerheute_h As Double
    Public Zaehlerheute_I1 As Double

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then My.Settings.Standort = "Home"
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then My.Settings.Standort = "Pellarex"
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then My.Settings.Standort = "unbekannt"
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick ' fragt im Timer die Zählerwerte ab und zeichnet sie in Form auf
        Static ErsterDurchlauf As Boolean = True
        Static ZeObj As Double = 0 ' letzter Wert zur Ermittlung der durchschnittlichen stromerzeugung
        Dim Ertrag_kw As Double
        Static ZeitObj As DateTime ' Zeit des letzten Wertes
        Static Zeit As DateTime ' Zeit des aktuellen Wertes
        Static Zaehlerstand As Double
        If ErsterDurchlauf Then
            ' The interval setting is in seconds; the timer expects milliseconds.
            Timer3.Interval = My.Settings.AktIntervall * 1000
        End If
        If RadioButton1.Checked Then
            Zaehlerstand = Istwert(IstWertError)
            ' Example: meter 12345.60, baseline 12300.00 in TextBox8, nothing since the reading
            ' gives 45.60.
            Ertrag_kw = Zaehlerstand - Val(TextBox8.Text.Replace(",", ".")) - EinpSeitAblesung() ' Änderung 20110817
            Zeit = Now
            If IstWertError Then
                Label20.Text = "Fehler: keine Verbindung zum Photon Logger (Standort " & My.Settings.Standort & ")"
            Else
                Label20.Text = Ertrag_kw.ToString("###0.00") & "    (Aktualisiert: " & Now.ToString & ", Standort " & My.Settings.Standort & ")"
                ' Per-site divisor; the same divisor scales this site's series in the minute
                ' chart.
                Label25.Text = (Ertrag_kw / 11.27).ToString("#0.00")
                ' ZeObj = 0 means no earlier value yet, so the first reading only sets the
                ' baseline for the rate, which is renewed once at least a minute has passed.
                If ZeObj = 0 Or (Zeit - ZeitObj).TotalMinutes >= 1 Then
                    ' Example: a rise of 0.5 over 120 seconds gives 0.5 * 1000 / 120 * 3600 =
                    ' 15000.
                    If Not ZeObj = 0 Then Label23.Text = ((Ertrag_kw - ZeObj) * 1000 / (Zeit - ZeitObj).TotalSeconds * 3600).ToString("###0")
                    ZeObj = Ertrag_kw
                    ZeitObj = Zeit
                End If
                Label28.Text = Zaehlerstand.ToString("#####.##")
                ' The meter value taken as this site's starting point for the current output.
                Zaehlerheute_h = Zaehlerstand - Ertrag_kw
            End If

        ElseIf RadioButton2.Checked Then
            Zaehlerstand = Istwert(IstWertError)
            Ertrag_kw = Zaehlerstand - Val(TextBox9.Text.Replace(",", ".")) - EinpSeitAblesung() ' Änderung 20110817
            Zeit = Now
            If IstWertError Then
                Label20.Text = "Fehler: keine Verbindung zum Photon Logger (Standort " & My.Settings.Standort & ")"
            Else
                Label20.Text = Ertrag_kw.ToString("###0.00") & "    (Aktualisiert: " & Now.ToString & ", Standort " & My.Settings.Standort & ")"
                Label25.Text = (Ertrag_kw / 29.88).ToString("#0.00")
                If ZeObj = 0 Or (Zeit - ZeitObj).TotalMinutes >= 1 Then
                    If Not ZeObj = 0 Then Label23.Text = ((Ertrag_kw - ZeObj) * 1000 / (Zeit - ZeitObj).TotalSeconds * 3600).ToString("###0")
                    ZeObj = Ertrag_kw
                    ZeitObj = Zeit
                End If
                Label28.Text = Zaehlerstand.ToString("#####.##")
                Zaehlerheute_I1 = Zaehlerstand - Ertrag_kw
            End If

        ElseIf RadioButton3.Checked Then
            Label20.Text = "unbekannt"
        End If
    End Sub

    Private Function EinpSeitAblesung() As Double ' Funktion Änderung 20110817
        Dim Wert As Double = 0
        If RadioButton1.Checked And Not TextBox6.Text = "" Then ' bei Ausfall der Netzeinspeisung den letzten als richtig erkannten Zählerstand heranziehen
            ' The text is converted to a Date by the current culture; text that isn't a date
            ' throws here.
            Dim ZP As Date = TextBox6.Text
            ' Ertragswerte_H holds only the month shown in monthBox, so the sum is taken only when
            ' the stored day, today and monthBox are all in the same month; otherwise nothing is
            ' subtracted.
            If ZP.Month = Today.Month And Today.Month = Val(monthBox.Text) Then ' Jahreszeiten ignorieren
                ' Example: stored day 14 and today 16 sum days 14, 15 and 16.
                For ZAZ = ZP.Day To Today.Day
                    Wert = Wert + Ertragswerte_H(ZAZ)
                Next
                Return Wert
            Else
                Return 0
            End If
        ElseIf RadioButton2.Checked And Not TextBox7.Text = "" Then ' bei Ausfall der Netzeinspeisung den letzten als richtig erkannten Zählerstand heranziehen
            Dim ZP As Date = TextBox7.Text
            If ZP.Month = Today.Month And Today.Month = Val(monthBox.Text) Then ' Jahreszeiten ignorieren
                For ZAZ = ZP.Day To Today.Day
                    Wert = Wert + Ertragswerte_I1(ZAZ)
                Next
                Return Wert
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick ' zählerstand aktualisieren, nachts einmal im Intervall. Siehe auch Timer3 und TextBox6
        Static ErsterDurchlauf As Boolean = True

        If ErsterDurchlauf Then
            ' 10 minutes in milliseconds.
            Timer4.Interval = 10 * 60 * 1000
        End If
        Dim Nachtstand As Double
        ' Between 21:00 and 06:59 the meter reading becomes the new baseline. Before midnight the
        ' stored day is tomorrow, after midnight today, so it always names the first day whose
        ' yield comes after the baseline.
        If (Now.Hour > 20 Or Now.Hour < 7) And RadioButton1.Checked Then
            Nachtstand = Istwert(IstWertError)
            If Not IstWertError Then
                If Now.Hour > 20 Then ' Vor Mitternacht schon den nächsten Tag festhalten
                    TextBox6.Text = Today.AddDays(1).Date.ToString
                Else ' Nach Mitternacht noch den vergangegenen Tag beobachten
                    TextBox6.Text = Today.Date.ToString
                End If
                TextBox8.Text = Nachtstand.ToString

            End If
        End If
        If (Now.Hour > 20 Or Now.Hour < 7) And RadioButton2.Checked Then
            Nachtstand = Istwert(IstWertError)
            If Not IstWertError Then
                If Now.Hour > 20 Then ' Vor Mitternacht schon den nächsten Tag festhalten
                    TextBox7.Text = Today.AddDays(1).Date.ToString
                Else ' Nach Mitternacht noch den vergangegenen Tag beobachten
                    TextBox7.Text = Today.Date.ToString
                End If
                TextBox9.Text = Nachtstand.ToString

            End If
        End If
    End Sub

    Private Sub TextBox10_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox10.Leave
        ' Values under 10 only reset the text to "10"; the setting and the running interval stay
        ' as they were.
        If Val(TextBox10.Text) >= 10 Then ' sinnvolles minimum für den Zeitintervall, um den Server nicht zu überlasten
            My.Settings.AktIntervall = TextBox10.Text
            Timer3.Interval = My.Settings.AktIntervall * 1000
            Timer3.Start()
        Else : TextBox10.Text = "10" ' sinnvolles minimum für den Zeitintervall, um den Server nicht zu überlasten
        End If

    End Sub

#Region "Änderungen"
    Private Sub Datenkorrektur() ' Änderung 20110817 setzt die Ertraege des aktuell gewählten zeitraumes jeweils durch die Korrekturwerte
        For a = 1 To kwAZ
            If Val(yearBox.Text) = kw(a).j And Val(monthBox.Text) = kw(a).m And kw(a).t > 0 Then ' tageswert ersetzen
                Select Case kw(a).a
                    Case "H"
                        Ertragswerte_H(kw(a).t) = kw(a).w
                        ErtragswerteM_H(kw(a).m) = 0
                        ' Summing all 31 slots relies on days past the month's end staying zero; a
                        ' leftover value there would inflate the month total.
                        For d = 1 To 31 ' auch für Tage welche Monate mit zu wenig Tagen mit eingeschlossen
                            ErtragswerteM_H(kw(a).m) = ErtragswerteM_H(kw(a).m) + Ertragswerte_H(d)
                        Next
                    Case "I"
                        Ertragswerte_I1(kw(a).t) = kw(a).w
                        ErtragswerteM_I1(kw(a).m) = 0
                        For d = 1 To 31 ' auch für Tage welche Monate mit zu wenig Tagen mit eingeschlossen
                            ErtragswerteM_I1(kw(a).m) = ErtragswerteM_I1(kw(a).m) + Ertragswerte_I1(d)
                        Next
                    Case "T"
                        Ertragswerte_I2(kw(a).t) = kw(a).w
                        ErtragswerteM_I2(kw(a).m) = 0
                        For d = 1 To 31 ' auch für Tage welche Monate mit zu wenig Tagen mit eingeschlossen
                            ErtragswerteM_I2(kw(a).m) = ErtragswerteM_I2(kw(a).m) + Ertragswerte_I2(d)
                        Next
                End Select
            End If
        Next
        ' This pass runs after all day corrections, so a month value (day field 0) overrides the
        ' sum just rebuilt from the days. It matches on year only, so it applies to whichever
        ' month is loaded.
        For a = 1 To kwAZ
            If Val(yearBox.Text) = kw(a).j Then
                If kw(a).t = 0 Then ' monatswert ersetzen
                    Select Case kw(a).a
                        Case "H"
                            ErtragswerteM_H(kw(a).m) = kw(a).w
                        Case "I"
                            ErtragswerteM_I1(kw(a).m) = kw(a).w
                        Case "T"
                            ErtragswerteM_I2(kw(a).m) = kw(a).w
                    End Select
                End If
            End If
        Next
    End Sub

    Private Sub DatenkorrekturwerteEinlesen() ' liest die Korrekturwerte aus einem File ein. Jede Zeile hat diese Spalten: Tag Monat Jahr Typ (H, I oder T) Korrekturwert 
        ' das File Korrekturwerte.txt muss im aktuellen Arbeitsverzeichnis liegen.
        Dim PFadFile As String = Environment.CurrentDirectory & "\Korrekturwerte.txt"
        If File.Exists(PFadFile) Then
            ' The first pass only counts non-comment lines to size kw; the second pass must skip
            ' exactly the same lines, or AZ would run past kwAZ.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(PFadFile) ' Verbindung mit File zum Zählen der Einträge
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                ' Dot and space both split fields, so a line with day.month.year, type and value
                ' gives five fields. A value written with a decimal dot splits in two; the second
                ' pass joins the parts again.
                MyReader.SetDelimiters(".", " ") ' Trennzeichen für die Funktion
                kwAZ = 0
                Dim currentRow() As String
                While Not MyReader.EndOfData ' liest bis zum Ende des Files
                    Try
                        currentRow = MyReader.ReadFields() ' einträge lesen
                        If Not currentRow(0).Substring(0, 1) = "'" Then ' Kommentarzeilen beginnen mit "'"
                            kwAZ += 1
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
                ReDim kw(kwAZ)
            End Using
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser("Korrekturwerte.txt") ' Verbindung mit File zum Einlesen der Einträge
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(".", " ") ' Trennzeichen für die Funktion
                Dim currentRow() As String
                Dim AZ As Integer = 1
                While Not MyReader.EndOfData ' liest bis zum Ende des Files
                    Try
                        currentRow = MyReader.ReadFields() ' einträge lesen
                        If Not currentRow(0).Substring(0, 1) = "'" Then ' Kommentarzeilen beginnen mit "'"
                            ' A day field of 0 marks a month correction in Datenkorrektur.
                            kw(AZ).t = currentRow(0)
                            kw(AZ).m = currentRow(1)
                            kw(AZ).j = currentRow(2)
                            kw(AZ).a = currentRow(3)
                            kw(AZ).w = Val(String.Join(".", currentRow, 4, currentRow.Length - 4).Replace(",", "."))
                            AZ += 1
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
            End Using
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Dieser Sub schaltet von einem Tag zum vorherigen zurück unter Einbezug der tatsächlichen Monatslänge
        Dim DibMo As Integer = DateTime.DaysInMonth(yearBox.Text, monthBox.Text) ' die Anzahl Tage im gewählten Monat in der Variable DibMo abspeichern
        Dim DeT As Integer = dayBox.Text ' bereitet Variable DeT zum abspeichern des gewählten Tages vor
        ' Going back from day 1 wraps to the last day of the same month; year and month are not
        ' changed. A day of 0 or less stays as it is.
        If DeT > 1 Then ' Betrachtung der unterschiedlichen Fälle
            DeT -= 1
        ElseIf DeT = 1 Then
            DeT = DibMo
        End If
        dayBox.Text = DeT.ToString ' Reinschreiben des geänderten values in das Datum Textfeld
        Grafikaktualisierung() ' Sub Grafikaktualisierung mit der Zahländerung durchlaufen
        statusBox.Text = ""
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Dieser Sub schaltet von einem Tag zum nächsten voran unter Einbezug der tatsächlichen Monatslänge
        Dim DibMo As Integer = DateTime.DaysInMonth(yearBox.Text, monthBox.Text) ' die Anzahl Tage im gewählten Monat in der Variable DibMo abspeichern
        Dim DeT As Integer = dayBox.Text ' bereitet Variable DeT zum abspeichern des gewählten Tages vor
        ' Going forward from the last day wraps to day 1 of the same month.
        If DeT < DibMo Then ' Betrachtung der unterschiedlichen Fälle
            DeT += 1
        Else : DeT = 1
        End If
        dayBox.Text = DeT.ToString ' Reinschreiben des geänderten values in das Datum Textfeld
        Grafikaktualisierung() ' Sub Grafikaktualisierung mit der Zahländerung durchlaufen
        statusBox.Text = ""
    End Sub

    Private Sub minuteRefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles minuteRefreshButton.Click
        ' ruft den Inhalt, wenn das Minutenfile vorhanden ist, aus dem File selber ab. Sonst wird die Seite in der Webseite aktualisiert.
        ' setzt bei vorhandenen Daten oder nach ausgeführtem Leseversuch die diversen Komponenten wieder wirksam, welche beim Minutenwertabholversuch
        ' gesperrt wurden
        Dim aktDatum As Date
        ' Runs only while no web sequence is in progress. The controls stay disabled during the
        ' attempt and are enabled again on every path.
        If WebStatus = "Idle" Then
            minuteRefreshButton.Enabled = False
            Button10.Enabled = False ' Funktion im Zusammenhang mit Rückzahl/vorauszahl von tagen, siehe oben.
            Button11.Enabled = False ' Funktion im Zusammenhang mit Rückzahl/vorauszahl von tagen, siehe oben.
            dayBox.Enabled = False
            ' Files are read only when all three device files exist and CheckBox2 is checked;
            ' otherwise the values come from the web page. saveLocation must end with a path
            ' separator, since it is joined directly to the file name.
            If Not (File.Exists(saveLocation.Text & "1596_" & yearBox.Text & "_" & _
                           monthBox.Text & "_" & dayBox.Text & "_min.txt") And _
                           File.Exists(saveLocation.Text & "1675_" & yearBox.Text & "_" & _
                           monthBox.Text & "_" & dayBox.Text & "_min.txt") And _
                           File.Exists(saveLocation.Text & "1665_" & yearBox.Text & "_" & _
                           monthBox.Text & "_" & dayBox.Text & "_min.txt")) _
                           Or Not CheckBox2.Checked Then ' Für die drei Geräte, wenn welche fehlen ladet dieser Prozess normal aus der Internetseite aktualisiert
                aktDatum = aktDatum.AddDays(CInt(dayBox.Text) - aktDatum.Day) ' Aktuelles Datum für differenz-Berechnung zum letzten Aktualisierungsstand auf Zahl der Abhol-Variablen anpassen
                aktDatum = aktDatum.AddMonths(CInt(monthBox.Text) - aktDatum.Month) ' Aktuelles Datum für differenz-Berechnung zum letzten Aktualisierungsstand auf Zahl der Abhol-Variablen anpassen
                aktDatum = aktDatum.AddYears(CInt(yearBox.Text) - aktDatum.Year) ' Aktuelles Datum für differenz-Berechnung zum letzten Aktualisierungsstand auf Zahl der Abhol-Variablen anpassen
                If aktDatum.CompareTo(Aktualisierungsstand_H) <= 0 Or Not CheckBox2.Checked Then ' Kontrollieren, ob Minuten-Aktualisierung möglich, oder ausser Bereich
                    If WebStatus = "Idle" Then
                        ' Marks the web sequence as busy and disables refreshButton, so no second
                        ' sequence can start alongside it.
                        WebStatus = "Minutenwerte"
                        Navigate(urlBox.Text)
                        Status = "Minutenwerte: Loginseite angefordert"
                        statusBox.Text = Status
                        refreshButton.Enabled = False
                    End If
                Else
                    MessageBox.Show("Minutenwerte sind erst nach erfolgreicher Aktualisierung der Tageswerte für diesen Tag verfügbar")
                End If
                minuteRefreshButton.Enabled = True ' blockierungen wieder aufheben
                Button10.Enabled = True ' blockierungen wieder aufheben
                Button11.Enabled = True ' blockierungen wieder aufheben
                dayBox.Enabled = True ' blockierungen wieder aufheben
            Else
                MinutenwerteAnzeigen()
                minuteRefreshButton.Enabled = True ' blockierungen wieder aufheben
                Button10.Enabled = True ' blockierungen wieder aufheben
                Button11.Enabled = True ' blockierungen wieder aufheben
                dayBox.Enabled = True ' blockierungen wieder aufheben
            End If
        End If
    End Sub

    Private Sub MinutenwerteAnzeigen()
        DatenfileFehlt = False
        Minutenwerte_EinlesenAusFile() ' holt die Minutenwerte aus dem Minutenfile ab.
        ' With no data file and CheckBox2 checked, the chart shows only the date and a
        ' missing-file title, and no series.
        If DatenfileFehlt And CheckBox2.Checked Then
            minuteChart.Titles.Clear()
            minuteChart.Series.Clear()
            minuteChart.Titles.Add(dayBox.Text & "." & monthBox.Text & "." & yearBox.Text)
            minuteChart.Titles(0).Font = New Drawing.Font("Arial", 16) ' Schriftart und -grösse für Titel 1 
            minuteChart.Titles.Add("Datenfile fehlt")
        Else
            minuteChart.Series.Clear()
            minuteChart.Series.Add("Pellarex")
            minuteChart.ChartAreas(0).AxisX.Title = "Zeit (Darstellbereich ein Tag ohne einige dunkle Nachtstunden)"
            minuteChart.ChartAreas(0).AxisY.Title = "Minutenerträge in kWh"
            minuteChart.Series("Pellarex").ChartType = DataVisualization.Charting.SeriesChartType.Line
            minuteChart.Series.Add("Anlage Nord")
            minuteChart.Series("Anlage Nord").ChartType = DataVisualization.Charting.SeriesChartType.Line
            minuteChart.Series.Add("Home")
            minuteChart.Series("Home").ChartType = DataVisualization.Charting.SeriesChartType.Line

            ' Indices 300 to 1200 give 901 points per series, so each minute array needs at least
            ' 1201 elements. As minutes of the day these are 05:00 to 20:00.
            For a = 300 To 1200 ' nachts gibt es keinen Ertrag und somit keine Grafik in der Nacht - Die Datenkorrektur am Tag tangiert uns hier nicht, da die Minutenerträge gleich bleiben

                'Daily Data, geliefert in kW
                minuteChart.Series("Home").Points.AddY(Minutenwerte_H(a) / 11.27)
                'Daily Data, geliefert in kW
                minuteChart.Series("Pellarex").Points.AddY(Minutenwerte_I1(a) / 29.88)
                'Daily Data, geliefert in kW
                minuteChart.Series("Anlage Nord").Points.AddY(Minutenwerte_I2(a) / 84.04)

            Next a

            ' Titles are cleared after the series are filled, so only one date title remains.
            minuteChart.Titles.Clear()
            minuteChart.Titles.Add(dayBox.Text & "." & monthBox.Text & "." & yearBox.Text)
            minuteChart.Titles(0).Font = New Drawing.Font("Arial", 16) ' Schriftart und -grösse für Titel
            minuteChart.Series("Home").Points.Invalidate() ' Neuzeichnen anstossen
            minuteChart.Series("Anlage Nord").Points.Invalidate() ' Neuzeichnen anstossen
            minuteChart.Series("Pellarex").Points.Invalidate() ' Neuzeichnen anstossen
        End If

    End Sub
#End Region
End Class
