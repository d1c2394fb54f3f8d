Imports System.Net.Mail
Imports System.Math
Imports System.IO


Partial Public Class Form1
  Inherits System.Windows.Forms.Form


  Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
    Static first As Boolean = True ' solange das Flag gesetzt ist, wird der Intervall der Timer3-Aktivitäten auf die vorgegebene Zeit gesetzt
    Static Stichzaehler_I1_alt As Double = 0
    Static Stichzeit_I1_alt As Date
    Dim Ertrag_kw As Double
    If first Then
      ' The setting is in seconds; Timer.Interval takes milliseconds.
      Timer3.Interval = My.Settings.AktIntervall * 1000
    End If

    If RadioButton1.Checked Then
      Zaehlerstand_I1 = Istwert(IstWertError)
      ' Today's yield is the current meter reading minus the reading typed into TextBox8, minus
      ' the daily yields summed since that reading's date. The comma is replaced because Val only
      ' reads a dot as the decimal separator.
      Ertrag_kw = Zaehlerstand_I1 - Val(TextBox8.Text.Replace(",", ".")) - EinpSeitAblesung()
      Stichzeit_I1 = Now
      If IstWertError Then
        Label20.Text = "Fehler: keine Verbindung zum Photon Logger (Standort " & My.Settings.Standort & ")"
      Else
        Label20.Text = Ertrag_kw.ToString("###0.00") & "    (Aktualisiert: " & Now.ToString & ", Standort " & My.Settings.Standort & ")"
        ' Yield per installed kWp. For example, 56.35 kWh / 11.27 = 5.00.
        Label25.Text = (Ertrag_kw / 11.27).ToString("#0.00")
        ' A new sample is stored on the first run (no previous value yet) or once at least a minute
        ' has passed, so the power below is averaged over at least a minute.
        If Stichzaehler_I1_alt = 0 Or (Stichzeit_I1 - Stichzeit_I1_alt).TotalMinutes >= 1 Then
          ' On the first sample there is no previous value, so only the reference point is stored.
          If Stichzaehler_I1_alt <> 0 Then
            ' The difference is in kWh over the elapsed seconds; ×1000 and ×3600/s turn it into
            ' watts. For example, 0.05 kWh more after 60 s gives 0.05*1000/60*3600 = 3000 W.
            Label23.Text = ((Ertrag_kw - Stichzaehler_I1_alt) * 1000 / (Stichzeit_I1 - Stichzeit_I1_alt).TotalSeconds * 3600).ToString("###0")
          End If
          Stichzaehler_I1_alt = Ertrag_kw
          Stichzeit_I1_alt = Stichzeit_I1
        End If
        Label28.Text = Zaehlerstand_I1.ToString("#####.##")
        ' This is the meter reading at the start of today: the current reading minus today's
        ' yield.
        Zaehlerheute_h = Zaehlerstand_I1 - Ertrag_kw
      End If
    ElseIf RadioButton2.Checked Then
      Zaehlerstand_I1 = Istwert(IstWertError)
      Ertrag_kw = Zaehlerstand_I1 - Val(TextBox9.Text.Replace(",", ".")) - EinpSeitAblesung()
      Stichzeit_I1 = Now
      If IstWertError Then
        Label20.Text = "Fehler: keine Verbindung zum Photon Logger (Standort " & My.Settings.Standort & ")"
      Else
        Label20.Text = Ertrag_kw.ToString("###0.00") & "    (Aktualisiert: " & Now.ToString & ", Standort " & My.Settings.Standort & ")"
        Label25.Text = (Ertrag_kw / 29.88).ToString("#0.00")
        If Stichzaehler_I1_alt = 0 Or (Stichzeit_I1 - Stichzeit_I1_alt).TotalMinutes >= 1 Then
          If Stichzaehler_I1_alt <> 0 Then
            Label23.Text = ((Ertrag_kw - Stichzaehler_I1_alt) * 1000 / (Stichzeit_I1 - Stichzeit_I1_alt).TotalSeconds * 3600).ToString("###0")
          End If
          Stichzaehler_I1_alt = Ertrag_kw
          Stichzeit_I1_alt = Stichzeit_I1
        End If
        Label28.Text = Zaehlerstand_I1.ToString("#####.##")
        Zaehlerheute_I1 = Zaehlerstand_I1 - Ertrag_kw
      End If
    ElseIf RadioButton3.Checked Then  '// egal ob H oder I1 oder I2 !
      Label20.Text = "unbekannt"
    End If
  End Sub
  Private Function EinpSeitAblesung() As Double
    Dim Tag As Integer
    Dim Ertrag As Double = 0
    Dim Ablesedatum As Date
    If RadioButton1.Checked And Not TextBox6.Text = "" Then   'beim Aufruf des Programm sind die Textboxen noch leer, daher dort Sonderbehandlung
      Ablesedatum = TextBox6.Text

      ' Only sums when the reading date and the displayed month are both the current month,
      ' because the daily arrays are indexed by day of the displayed month. For example, read on
      ' the 5th and today the 12th gives days 5 to 12, which is 8 values.
      If Ablesedatum.Month = Today.Month And Today.Month = Val(monthBox.Text) Then
        For Tag = Ablesedatum.Day To Today.Day
          Ertrag = Ertrag + Ertragswerte_H(Tag)
        Next
        Return Ertrag
      Else : Return 0
      End If
    ElseIf RadioButton2.Checked And Not TextBox7.Text = "" Then
      Ablesedatum = TextBox7.Text
      If Ablesedatum.Month = Today.Month And Today.Month = Val(monthBox.Text) Then
        For Tag = Ablesedatum.Day To Today.Day
          Ertrag = Ertrag + Ertragswerte_I1(Tag)
        Next
        Return Ertrag
      Else : Return 0
      End If

    Else : Return 0
    End If

  End Function
  Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
    Static first4 As Boolean = True
    Dim Nachtstand As Double
    If first4 Then
      Timer4.Interval = 600000 ' es reichen ein paar Minuten
    End If
    ' Takes the reading only from 21:00 to 06:59. Timer4 repeats every 10 minutes, so the last
    ' night reading overwrites the earlier ones.
    If (Now.Hour > 20 Or Now.Hour < 7) And RadioButton1.Checked Then
      Nachtstand = Istwert(IstWertError)
      If Not IstWertError Then
        ' After 21:00 the reading is dated for the following day; before 07:00 it is dated today.
        If Now.Hour > 20 Then
          TextBox6.Text = Today.AddDays(1).Date.ToString
        Else : TextBox6.Text = Today.Date.ToString
        End If
        TextBox8.Text = Nachtstand.ToString
      End If
    End If

    If (Now.Hour > 20 Or Now.Hour < 7) And RadioButton2.Checked Then
      Nachtstand = Istwert(IstWertError)
      If Not IstWertError Then
        If Now.Hour > 20 Then ' also abends möchte ich für den Folgetag ablesen
          TextBox7.Text = Today.AddDays(1).Date.ToString
        Else : TextBox7.Text = Today.Date.ToString
        End If
        TextBox9.Text = Nachtstand.ToString
      End If
    End If
  End Sub

  Private Sub TextBox10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Leave
    ' The interval is in seconds with a minimum of 10; smaller entries are reset to 10 and the
    ' timer is not changed.
    If Val(TextBox10.Text) >= 10 Then
      My.Settings.AktIntervall = TextBox10.Text
      Timer3.Interval = My.Settings.AktIntervall * 1000
      Timer3.Start()
    Else
      TextBox10.Text = "10"
    End If
  End Sub

  Private Sub Datenkorrektur()
    'Wenn im Hauptprogramm die Daten Anlasogemäß eingelesen wurden,
    'soll dieses Unterprogramm Unplausibilitäten im Datenmaterial korrigieren
    'Dazu dienen die Werte aus der Datei Korrekturwerte.txt
    'die Anzahl der Datensätze wird in kwAZ gespeichert
    'für jeden Datensatz sind folgende Werte in Klammen abgelegt:
    ' (tag, monat, jahr, wertart, wert)
    'wertart kann "I", "H" oder "T" sein
    'tag = 0 bei Monatswerten
    'Wir müssen also nur prüfen, ob es Datensätze gibt, die zu dem eingelessenen
    'Werten passen und die Werte ggf. austauschen


    Dim i, Tag_in_Monat As Int32
    ' First pass: only day records for the displayed year and month. Each one replaces the day
    ' value and then rebuilds that month's total from slots 1 to 31.
    For i = 1 To kwAZ
      If Val(yearBox.Text) = kw(i).j And Val(monthBox.Text) = kw(i).m And kw(i).t > 0 Then
        Select Case kw(i).a
          Case Is = "H"
            Ertragswerte_H(kw(i).t) = kw(i).w
            ErtragswerteM_H(kw(i).m) = 0
            For Tag_in_Monat = 1 To 31
              ErtragswerteM_H(kw(i).m) = ErtragswerteM_H(kw(i).m) + Ertragswerte_H(Tag_in_Monat)
            Next
          Case Is = "I"
            Ertragswerte_I1(kw(i).t) = kw(i).w
            ErtragswerteM_I1(kw(i).m) = 0
            For Tag_in_Monat = 1 To 31
              ErtragswerteM_I1(kw(i).m) = ErtragswerteM_I1(kw(i).m) + Ertragswerte_I1(Tag_in_Monat)
            Next
          Case Is = "T"
            Ertragswerte_I2(kw(i).t) = kw(i).w
            ErtragswerteM_I2(kw(i).m) = 0
            For Tag_in_Monat = 1 To 31
              ErtragswerteM_I2(kw(i).m) = ErtragswerteM_I2(kw(i).m) + Ertragswerte_I2(Tag_in_Monat)
            Next
        End Select


      End If
    Next i

    ' Month records (day 0) are applied in a second pass, after the day corrections, so that they
    ' override the month sums rebuilt above.
    For i = 1 To kwAZ
      If Val(yearBox.Text) = kw(i).j Then
        If kw(i).t = 0 Then
          Select Case kw(i).a
            Case Is = "H"
              ErtragswerteM_H(kw(i).m) = kw(i).w
            Case Is = "I"
              ErtragswerteM_I1(kw(i).m) = kw(i).w
            Case Is = "T"
              ErtragswerteM_I2(kw(i).m) = kw(i).w
          End Select
        End If
      End If
    Next
  End Sub

  Private Sub DatenkorrekturwerteEinlesen()

    Dim Line As String() 'jede Line wird hier erstmal in ihre Formatelemente zerlegt und danach für die weitere Verarbeitung verwendet

    Dim txtpath As String = System.Environment.CurrentDirectory & "\Korrekturwerte.txt"  'Korrekturwertefile im .exe Verzeichnis

    If System.IO.File.Exists(txtpath) Then ' wenn das file existiert, dann..
      Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(txtpath) ' das Datenfile wird geöfnet
        MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        ' Day, month, year, value type and value are separated by either a dot or a space.
        MyReader.SetDelimiters(".", " ")  ' die beiden Trennzeichen . und <leerzeichen>
        ' The file is read twice. This first pass only counts the records so kw can be sized; the
        ' second pass fills them.
        kwAZ = 0
        'Anzahl der Datensätze aus dem File einlesen

        Do While Not MyReader.EndOfData
          Try
            Line = MyReader.ReadFields()
            ' Lines starting with an apostrophe are comment lines. The same test is used in the
            ' second pass, so the count matches the number of records filled.
            If Not Line(0).Substring(0, 1) = "'" Then kwAZ = kwAZ + 1 ' Daten aus dem File einlesen, in Line() abspeichern und die Anzahl der Datensätze
          Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
            MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
          End Try
        Loop

        ' jetzt Array kw redimensionieren
        ReDim kw(kwAZ) ' jetzt ist das Array kw() so groß wie die Datensätze aus dem File
      End Using

      ' alle Datensätze kw einlesen
      Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser("Korrekturwerte.txt")
        MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        MyReader.SetDelimiters(".", " ")  ' die beiden Trennzeichen . und <leerzeichen>
        Dim i As Integer = 1
        Do While Not MyReader.EndOfData
          Try
            Line = MyReader.ReadFields() ' Daten aus dem File einlesen und in Line() abspeichern
            ' Records fill kw from index 1 up to kwAZ; slot 0 stays unused.
            If Not Line(0).Substring(0, 1) = "'" Then
              kw(i).t = Line(0)
              kw(i).m = Line(1)
              kw(i).j = Line(2)
              kw(i).a = Line(3)
              ' A value with a dot was split into fields 4 and 5; they are joined again, and a
              ' decimal comma becomes a dot, which Val reads.
              kw(i).w = Val(String.Join(".", Line, 4, Line.Length - 4).Replace(",", "."))
              i = i + 1
            End If
          Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
            MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
          End Try
        Loop

      End Using
    End If
  End Sub

  Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
    Dim TageImMonat As Integer = Date.DaysInMonth(yearBox.Text, monthBox.Text)
    Dim wertInt As Int32 = CInt(dayBox.Text)
    ' Day 1 wraps around to the last day of the displayed month.
    If wertInt > 1 Then
      wertInt = wertInt - 1
    ElseIf wertInt = 1 Then
      wertInt = TageImMonat
    End If
    dayBox.Text = wertInt.ToString
    Grafikaktualisierung()
    statusBox.Text = ""
  End Sub

  Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
    Dim TageImMonat As Integer = Date.DaysInMonth(yearBox.Text, monthBox.Text)
    Dim wertInt As Int32 = CInt(dayBox.Text)
    ' The last day of the month wraps around to day 1.
    If wertInt < TageImMonat Then
      wertInt = wertInt + 1
    Else : wertInt = 1
    End If
    dayBox.Text = wertInt.ToString
    Grafikaktualisierung()
    statusBox.Text = ""
  End Sub

  Private Sub minuteRefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles minuteRefreshButton.Click
    Dim datum As Date  ' datum.day, datum.month, datum.year als Ausgangsdatum für die Färfrage der Minutenwerte
    If WebStatus = "Idle" Then
      minuteRefreshButton.Enabled = False ' solange die Minutenwerte nicht da sind, diesen Button deaktivieren
      Button10.Enabled = False
      Button11.Enabled = False
      dayBox.Enabled = False

      Dim file_vorhanden As Boolean
      file_vorhanden = (IO.File.Exists(saveLocation.Text & "1596_" & yearBox.Text & "_" & monthBox.Text _
                & "_" & dayBox.Text & "_min.txt"))
      file_vorhanden = file_vorhanden And (IO.File.Exists(saveLocation.Text & "1675_" & yearBox.Text & "_" & monthBox.Text _
                & "_" & dayBox.Text & "_min.txt"))
      file_vorhanden = file_vorhanden And (IO.File.Exists(saveLocation.Text & "1665_" & yearBox.Text & "_" & monthBox.Text _
                & "_" & dayBox.Text & "_min.txt"))

      ' Fetches from the web if any of the three day files is missing. An unchecked CheckBox2
      ' forces a fetch even when all files exist.
      If Not file_vorhanden Or Not CheckBox2.Checked Then
        datum = datum.AddDays(CInt(dayBox.Text) - datum.Day)
        datum = datum.AddMonths(CInt(monthBox.Text) - datum.Month)
        datum = datum.AddYears(CInt(yearBox.Text) - datum.Year)


        ' With CheckBox2 checked, minute values are only requested for dates not later than the
        ' last successful daily update.
        If datum.CompareTo(Aktualisierungsstand_H) <= 0 Or Not CheckBox2.Checked Then
          ' WebStatus works as a single-job lock: a new navigation starts only while it is "Idle".
          If WebStatus = "Idle" Then
            WebStatus = "Minutenwerte"
            Navigate(urlBox.Text)
            Status = "Minutenwerte start"
            statusBox.Text = Status
            refreshButton.Enabled = False
          End If
        Else : MessageBox.Show("Minutenwerte sind erst nach erfolgreicher Aktualisierung der Tageswerte für diesen Tag verfügbar")
        End If

        minuteRefreshButton.Enabled = True ' erst wenn die Minutenwerte da sind, diesen Button reaktiviere
        Button10.Enabled = True
        Button11.Enabled = True
        dayBox.Enabled = True
      Else
        MinutenwerteAnzeigen()
        minuteRefreshButton.Enabled = True ' erst wenn die Minutenwerte da sind, diesen Button reaktiviere
        Button10.Enabled = True
        Button11.Enabled = True
        dayBox.Enabled = True
      End If
    End If
  End Sub

  Private Sub MinutenwerteAnzeigen()
    DatenfileFehlt = False
    Minutenwerte_EinlesenAusFile()

    If DatenfileFehlt And CheckBox2.Checked Then
      minuteChart.Titles.Clear()
      minuteChart.Series.Clear()
      minuteChart.Titles.Add(dayBox.Text & "." & monthBox.Text & "." & yearBox.Text)
      minuteChart.Titles(0).Font = New System.Drawing.Font("Arial", 16)
      minuteChart.Titles.Add("Datenfile fehlt")

    Else

      minuteChart.Series.Clear()
      minuteChart.Series.Add("Pellarex")
      minuteChart.ChartAreas.Item(0).AxisX.Title = "Zeit (Darstellbereich ein Tag ohne einige dunkle Nachtstunden)"
      minuteChart.ChartAreas.Item(0).AxisY.Title = "Minutenerträge in kWh"
      minuteChart.Series.Item("Pellarex").ChartType = DataVisualization.Charting.SeriesChartType.Line
      minuteChart.Series.Add("TV Vital")
      minuteChart.Series.Item("TV Vital").ChartType = DataVisualization.Charting.SeriesChartType.Line
      minuteChart.Series.Add("Home")
      minuteChart.Series.Item("Home").ChartType = DataVisualization.Charting.SeriesChartType.Line
      ' The index is the minute of the day: 300 to 1200 is 05:00 to 20:00, 901 points per series.
      For n = 300 To 1200
        ' Each plant is divided by its own divisor, so plants of different size plot on the same
        ' scale.
        minuteChart.Series.Item("Home").Points.AddY(Minutenwerte_H(n) / 11.27)
        minuteChart.Series.Item("Pellarex").Points.AddY(Minutenwerte_I1(n) / 29.88)
        minuteChart.Series.Item("TV Vital").Points.AddY(Minutenwerte_I2(n) / 84.04)
      Next n
      minuteChart.Titles.Clear()
      minuteChart.Titles.Add(dayBox.Text & "." & monthBox.Text & "." & yearBox.Text)
      minuteChart.Titles(0).Font = New System.Drawing.Font("Arial", 16)

      minuteChart.Series.Item("Home").Points.Invalidate()
      minuteChart.Series.Item("TV Vital").Points.Invalidate()
      minuteChart.Series.Item("Pellarex").Points.Invalidate()
    End If
  End Sub

  Private Sub Minutenwerte_EinlesenAusFile()
    'Funktion liest Minutenwerte aus dem file 
    Dim filenamezusatz As String   ' hier werden die Minutenwerte in ein file gespeichert, das wird dann für den Sourcefile  verwendet
    Dim i As Integer

    'alle Minutenwerte erstmal auf Null setzen
    For i = 0 To 1500
      Minutenwerte_I1(i) = 0
      Minutenwerte_I2(i) = 0
      Minutenwerte_H(i) = 0
    Next
    filenamezusatz = "_" & yearBox.Text & "_" & monthBox.Text & "_" & dayBox.Text & "_min.txt"  ' Minutenwerte
    Try
      Minutenwerte_H = readFileToArray(id_H & filenamezusatz, 1500, -1, 5)
      Minutenwerte_I1 = readFileToArray(id_I1 & filenamezusatz, 1500, -1, 5)
      Minutenwerte_I2 = readFileToArray(id_I2 & filenamezusatz, 1500, -1, 5)
      Datenkorrektur() 'Datei Korrekturwerte.txt wird zum Bereinigen der Daten verwendet
    Catch ex As IO.FileNotFoundException
      DatenfileFehlt = True
    End Try
  End Sub

  Private Sub dayBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dayBox.Leave
    Dim TageImMonat As Integer = Date.DaysInMonth(yearBox.Text, monthBox.Text)
    If Val(dayBox.Text) < 1 Or Val(dayBox.Text) > TageImMonat Then
      dayBox.Text = "1"
    End If
  End Sub

  Private Sub dayBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dayBox.KeyDown

    If e.KeyCode = Keys.Enter Then
      e.SuppressKeyPress = True
      Dim TageImMonat As Integer = Date.DaysInMonth(yearBox.Text, monthBox.Text)
      If Val(dayBox.Text) < 1 Or Val(dayBox.Text) > TageImMonat Then
        dayBox.Text = "1"
      End If
      Grafikaktualisierung()
    End If
  End Sub

  Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
    Grafikaktualisierung()
  End Sub

  Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
    Dim TageImMonat As Integer = Date.DaysInMonth(yearBox.Text, monthBox.Text)
    Dim xsicher As String


    xsicher = dayBox.Text

    If WebStatus = "Idle" Then
      ' For the current month, only days up to yesterday are fetched. On the 1st of the month the
      ' loop runs zero times.
      If Today.Month = Val(monthBox.Text) And Today.Year = Val(yearBox.Text) Then
        TageImMonat = Today.Day - 1
      End If
      For x1 = 1 To TageImMonat
        ' A fetch finishes asynchronously, and WebStatus returns to "Idle" only when it is done.
        ' Pumping messages here lets that happen before the next day is started.
        Do While Not WebStatus = "Idle"
          Application.DoEvents()
        Loop
        Label29.Text = "Bitte warten bis Abschluß Aktualisierung, im Moment läuft Tag " & x1.ToString
        Label29.Refresh()
        dayBox.Text = x1.ToString
        minuteRefreshButton.PerformClick()
      Next
      Label29.Text = ""
      ' Restores the day that was shown before the month run, once the last day is fetched.
      Do While Not WebStatus = "Idle"
        Application.DoEvents()
      Loop
      dayBox.Text = xsicher
    End If
  End Sub


  Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
    ' The first change, the initial fill, is ignored. Every later change sets the refresh interval
    ' to 1000 s.
    Static exit_flag As Boolean = True
    If exit_flag Then
      exit_flag = False
      Exit Sub
    End If
    TextBox10.Text = "1000"
    TextBox10.Refresh()
    My.Settings.AktIntervall = TextBox10.Text
    Timer3.Interval = My.Settings.AktIntervall * 1000
  End Sub
  Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged, TextBox8.TextChanged
    ' One static flag serves both TextBox8 and TextBox9, so only the very first change of either
    ' box is ignored.
    Static exit_bit As Boolean = True

    If exit_bit Then
      exit_bit = False
      Exit Sub
    End If
    loggerstand_changed = True
  End Sub


  Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
    ' Hides the form and leaves only the tray icon visible.
    NotifyIcon1.Visible = False
    Me.Visible = False
    NotifyIcon1.Visible = True
  End Sub


  Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
    ' The buttons are kept exclusive by hand. Unchecking the others fires their handlers before
    ' Anlage is set here, so the final value is this button's index (1 to 3), or 0 when none is
    ' checked.
    If RadioButton4.Checked = True Then ' wenn dieser Button gedrückt wurde (also checked wird), dann..
      RadioButton5.Checked = False ' dann bitte alle weiteren Button unchecked setzen
      RadioButton6.Checked = False
      Anlage = 1 ' jetzt die Anlage auf den gerade gültigen Index setzen
    ElseIf Anlage = 1 Then ' Falls aber der Button, eben der gerade gedrückte, der aktiv war und unchecked wurde, dann
      Anlage = 0 ' bitte Anlage Null setzen.
    End If
  End Sub

  Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
    If RadioButton5.Checked = True Then ' wenn dieser Button gedrückt wurde (also checked wird), dann..
      RadioButton4.Checked = False ' dann bitte alle weiteren Button unchecked setzen
      RadioButton6.Checked = False
      Anlage = 2 ' jetzt die Anlage auf den gerade gültigen Index setzen
    ElseIf Anlage = 2 Then ' Falls aber der Button, eben der gerade gedrückte, der aktiv war und unchecked wurde, dann
      Anlage = 0 ' bitte Anlage Null setzen.
    End If
  End Sub

  Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
    If RadioButton6.Checked = True Then ' wenn dieser Button gedrückt wurde (also checked wird), dann..
      RadioButton5.Checked = False ' dann bitte alle weiteren Button unchecked setzen
      RadioButton4.Checked = False
      Anlage = 3 ' jetzt die Anlage auf den gerade gültigen Index setzen
    ElseIf Anlage = 3 Then ' Falls aber der Button, eben der gerade gedrückte, der aktiv war und unchecked wurde, dann
      Anlage = 0 ' bitte Anlage Null setzen.
    End If
  End Sub
End Class
