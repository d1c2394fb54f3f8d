' Drives the main form of a tool that compares the solar yields of three plants. At load it
' restores the saved settings, sets the month boxes to yesterday and runs one graphics pass. That
' pass judges how current each plant's daily data is and shows the result in the status labels and
' the tray icon. Timer1, Timer2 and the auto-update checkbox press refreshButton while Label1 does
' not read exactly "Daten aktuell", so that label text works as a shared status flag. monthBox and
' yearBox choose the month that Tagesgrafik loads, and UploadSonnenertrag moves them on purpose.
' On closing, the settings are saved and the yield history can be written to files and uploaded
' over FTP.
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' For each of the three plants, finds the newest day in the loaded month with a yield above
    ''' 0.05. It stores that date and marks the plant current when the date is yesterday's day. It
    ''' then sets the combined status and the tray icon, and always rebuilds the tray tooltip.
    ''' </summary>
    Private Sub AktualisierungPrüfen()
        Dim i, j As Integer
        ' Index 0 is left empty so that the month number from monthBox can be used directly as the
        ' index.
        Dim Monate_String() As String = New String(12) {"", "Januar", "Februar", "März", "April", "Mai", "Juni", "Juli", "August", "September", "Oktober", "November", "Dezember"}
        Dim Monatsbezeichnung As String
        Dim NotifyStr As String

        ' Letztes Updatedatum ermitteln (mit Bezug auf aktuellen Monat)

        If Today.AddDays(-1).Month = Val(monthBox.Text) And Today.AddDays(-1).Year = Val(yearBox.Text) Then
            ' Runs only when the shown month and year are yesterday's; otherwise the status labels
            ' keep their previous state.
            For i = 31 To 1 Step -1
                ' Scanning from day 31 downward, the first value above the threshold is the last
                ' day with data; a plant with no such day keeps its previous Aktualisierungsstand
                ' value.
                If Ertragswerte_H(i) > 0.05 Then
                    ' Turns day i into a date in yesterday's month: today the 15th, yesterday the
                    ' 14th, i = 12 gives Today - 14 + 12 - 1 = Today - 3, the 12th. On the 1st of
                    ' March with yesterday Feb 28, i = 28 gives Feb 28.
                    Aktualisierungsstand_H = Today.AddDays(0 - (Today.AddDays(-1).Day) + i - 1)
                    ' Setting i to 1 lets Next step it to 0, which ends the loop after this hit.
                    i = 1 ' Abbrechen
                    Label2.Text = Aktualisierungsstand_H.ToString("dd.MM.yyyy")
                    ' Only the day of the month is compared, not the full date.
                    If Today.AddDays(-1).Day = Aktualisierungsstand_H.Day Then
                        Label8.Text = "aktuell"
                        Label8.BackColor = Color.Lime
                    Else
                        Label8.Text = "nicht aktuell"
                        Label8.BackColor = Color.Red
                    End If
                End If
            Next i
            ' Same search as above for the plant behind Ertragswerte_I1, shown in Label7 and
            ' Label10.
            For i = 31 To 1 Step -1
                If Ertragswerte_I1(i) > 0.05 Then
                    Aktualisierungsstand_I1 = Today.AddDays(0 - (Today.AddDays(-1).Day) + i - 1)
                    i = 1 ' Abbrechen
                    Label7.Text = Aktualisierungsstand_I1.ToString("dd.MM.yyyy")
                    If Today.AddDays(-1).Day = Aktualisierungsstand_I1.Day Then
                        Label10.Text = "aktuell"
                        Label10.BackColor = Color.Lime
                    Else
                        Label10.Text = "nicht aktuell"
                        Label10.BackColor = Color.Red
                    End If
                End If
            Next i
            ' Same search for Ertragswerte_I2, shown in Label6 and Label9.
            For i = 31 To 1 Step -1
                If Ertragswerte_I2(i) > 0.05 Then
                    Aktualisierungsstand_I2 = Today.AddDays(0 - (Today.AddDays(-1).Day) + i - 1)
                    i = 1 ' Abbrechen
                    Label6.Text = Aktualisierungsstand_I2.ToString("dd.MM.yyyy")
                    If Today.AddDays(-1).Day = Aktualisierungsstand_I2.Day Then
                        Label9.Text = "aktuell"
                        Label9.BackColor = Color.Lime
                    Else
                        Label9.Text = "nicht aktuell"
                        Label9.BackColor = Color.Red
                    End If
                End If
            Next i
            ' Übergreifende Analyse
            If Today.AddDays(-1).Day = Aktualisierungsstand_H.Day And Today.AddDays(-1).Day = Aktualisierungsstand_I1.Day And Today.AddDays(-1).Day = Aktualisierungsstand_I2.Day Then
                ' All three current gives green, at least one gives yellow, none gives red; only
                ' the red case swaps the tray icon for the exclamation icon. Timer1 and Timer2
                ' compare against this exact text.
                Label1.Text = "Daten aktuell"
                Label1.BackColor = Color.Lime
                NotifyIcon1.Icon = Me.Icon
            ElseIf Today.AddDays(-1).Day = Aktualisierungsstand_H.Day Or Today.AddDays(-1).Day = Aktualisierungsstand_I1.Day Or Today.AddDays(-1).Day = Aktualisierungsstand_I2.Day Then
                Label1.Text = "Daten teils aktuell"
                Label1.BackColor = Color.Yellow
                NotifyIcon1.Icon = Me.Icon
            Else
                Label1.Text = "Daten nicht aktuell"
                Label1.BackColor = Color.Red
                NotifyIcon1.Icon = SystemIcons.Exclamation
            End If
        End If

        ' Meldungstext erstellen

        Monatsbezeichnung = Monate_String(CInt(monthBox.Text))
        ' Shortens month names to five letters to keep the tooltip short: "September" becomes
        ' "Septe", while "Mai" stays unchanged.
        If Monatsbezeichnung.Length >= 5 Then
            Monatsbezeichnung = Monatsbezeichnung.Substring(0, 5)
        End If
        ' The first value line holds NotifyWerte 0 to 2 after the month name, and the second holds
        ' NotifyWerte 3 to 5 after yesterday's day number, each in Ho-In-TV order.
        NotifyStr = "kWh Ho-In-TV" & vbCrLf & Monatsbezeichnung & ": " & Format(Me.NotifyWerte(0), "####") & "-" & Format(Me.NotifyWerte(1), "####") & "-" & Format(Me.NotifyWerte(2), "####") & vbCrLf & Today.AddDays(-1).Day & ":     " & Format(Me.NotifyWerte(3), "###") & "-" & Format(Me.NotifyWerte(4), "###") & "-" & Format(Me.NotifyWerte(5), "###")
        ' NotifyIcon.Text accepts at most 63 characters and throws on longer text, so an oversized
        ' message is replaced by a short notice.
        If NotifyStr.Length < 64 Then
            NotifyIcon1.Text = NotifyStr
        Else
            NotifyIcon1.Text = "Inhalt zu groß für Anzeige"
        End If

    End Sub

    ''' <summary>
    ''' Redraws all views in a fixed order, then restores the auto-update checkbox from the saved
    ''' settings and hides the form when a minimized start is wanted.
    ''' </summary>
    Private Sub Grafikaktualisierung()

        Tagesgrafik()
        Tagesvergleich()
        ' Before Monatsgrafik, whose "Jahr" forecast reads Aktualisierungsstand_*.
        AktualisierungPrüfen()
        Monatsgrafik()
        Monatsvergleich()
        MinutenwerteAnzeigen()

        ' Reload replaces the in-memory settings with the saved values. Assigning a different
        ' value to CheckBox1 raises CheckBox1_CheckedChanged, which can start a refresh and the
        ' timer.
        My.Settings.Reload()
        CheckBox1.Checked = My.Settings.Aktualisierung  ' Update überbrückt die Änderung auf Checked

        ' The tray icon is made visible so that the hidden form can be brought back through
        ' NotifyIcon1_Click.
        If CheckBox4.Checked Then ' Minimiertstart gewünscht
            NotifyIcon1.Visible = False
            Me.Visible = False
            NotifyIcon1.Visible = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Shows the German help text in a single message box.
    ''' </summary>
    Private Sub Hilfe_Button(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MessageBox.Show("Das Tool visualisiert Solarertragsdaten der drei Anlagen Pellarex, Turnverein Beispiel und Zenlalio privat (Home)." & vbCrLf & vbCrLf & _
        "'Aktualisieren' lädt Daten des aktuell eingestellten Monats für drei Anlagen neu." & vbCrLf & vbCrLf & _
        "'Startseite' und 'Abmelden' wird nur in Fällen unvollständiger Abmeldung benötigt." & vbCrLf & vbCrLf & _
        "'Tagesgrafik' zeigt absolute und spezifische Erträge für aktuellen Monat. Die Werte in der Zeile 'Monat' sind dabei Hochrechnungen in % auf den Gesamtmonat, wenn ab dem morgigen Tag Sollwerte erzielt werden." & vbCrLf & vbCrLf & _
        "'Tagesvergleich' zeigt Verhältnis der spezifischen Anlagenerträge sortiert nach Tagen unterschiedlicher Ertragssträrke." & vbCrLf & vbCrLf & _
        "'Monatsgrafik' und 'Monatsertrag' funktionieren analog. Rot markierte Monatswerte zeigen Abweichungen zu dem aus der Summe der Tageswerte berechneten Monatswert. Grau hinterlegte Zellen zeigen manuell korrigierte Werte (dort sind auch oft zusätzlich Abweichungen zu finden). Die Werte in der Zeile 'Jahr' bei 'Monatsgrafik' sind Hochrechnungen in % auf das Gesamtjahr, wenn ab dem morgigen Tag Sollwerte erzielt werden. In der Zeile mit ""roll."" werden rollierend die Jahressummen vom Vormonat des eingestellten Monats bis 12 Monate zurück angegeben." & vbCrLf & vbCrLf & _
        " Ho: Home   In: Pellarex   TV: Turnverein Beispiel  (alle Werte in kWh pro Tag oder Monat) " & vbCrLf & vbCrLf & _
        " nHo, nIn, nTV: spezifische (normierte) Ertragswerte in kWh/kWp" & vbCrLf & vbCrLf & _
        " % Ho, % In, % TV: Ertragswerte in Prozent des erwarteten Tageswerts (aus Monatsverteilung, alle Tage im Monat haben gleichen Erwartungswert, Anlage hat 950 kWh/kWp)" & vbCrLf & vbCrLf & _
        " n(H/I), n(H/T): Quotient der Ertragswerte von Home und Pellarex oder Home und Turnverein Beispiel." & vbCrLf & vbCrLf & _
        " Minutenwerte: Erlaubt Detailanzeige eines Einzeltages. Beim ersten Laden Aktualisieren drücken, Anzeige dauert etwas." & vbCrLf & vbCrLf & _
        "Daten aktuell: Wenn die Daten von Zenlalio Home vom Vortag geladen sind, wird der Stand als aktuell betrachtet. Dies sollte bis ca. 9 Uhr Folgetag möglich sein. Trotzdem können natürlich einzelne alte Monate fehlen, dies wird dann in der Monatsansicht angezeigt." & vbCrLf & vbCrLf & _
        "Der Gebrauch des Korrekturwerte.txt Files, das im Verzeichnis des *.exe liegen muss, ist im File selbst beschrieben. Hellgrau hinterlegte Tabellenwerte markieren jeweils Einträge, die durch das Korrekturfile überschrieben wurden. Falls im Laufenden Monat Tageskorrekturen vorgenommen wurden, aber keine Monatskorrektur, wird der Monatswert auf die Summe der korrigierten Tageswerte angepasst, ohne als grau hinterlegt gekennzeichnet zu sein. Am Monatsende muss der Monatswert dann manuell korrigiert werden." & vbCrLf & vbCrLf & _
        "Während eines Datendownloads sollte man kein Datum ändern, könnte zum Abspeichern in falschen Files führen")
    End Sub

    ''' <summary>
    ''' Periodic auto-update, which keeps pressing refreshButton as long as the status text is not
    ''' exactly "Daten aktuell" and auto-update is on.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Label1.Text <> "Daten aktuell" And CheckBox1.Checked Then
            refreshButton.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Turning auto-update on refreshes at once if a refresh is possible and needed, then starts
    ''' the periodic Timer1; turning it off only stops Timer1.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            ' An empty Label1 means no status has been written yet, so no refresh is started in
            ' that case.
            If refreshButton.Enabled = True And Label1.Text <> "Daten aktuell" And Label1.Text <> "" Then
                refreshButton.PerformClick()
            End If
            Timer1.Start()
        Else
            Timer1.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Shows a three-second info balloon on the tray icon.
    ''' </summary>
    Private Sub BalloonAnzeigen()
        With NotifyIcon1
            .BalloonTipIcon = ToolTipIcon.Info
            .BalloonTipText = "Daten wurden erfolgreich aktualisiert"
            .BalloonTipTitle = "PV Anlagenvergleich"

            'Show the balloon.
            .ShowBalloonTip(3000)

        End With
    End Sub

    Private Sub NotifyAnzeigen()

        NotifyIcon1.Visible = True
    End Sub

    ''' <summary>
    ''' Click handler for the "Beenden" context menu item, which Form1_Load attaches with
    ''' AddHandler.
    ''' </summary>
    Private Sub ContextExit(ByVal sender As Object, ByVal e As System.EventArgs)
        'close the application
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Restores the controls from the settings, checks the storage folder, shows yesterday's month,
    ''' reads the correction values, draws all views and starts the timers, and finally hides the
    ''' window.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Anlage = 1 ' immer zuerst Home aktualisieren
        RadioButton4.Checked = True

        My.Settings.Reload()
        saveLocation.Text = My.Settings.Speicherort
        ' Assigning Text does not raise Leave, so the handler is called directly to add the
        ' trailing backslash that the file paths rely on.
        saveLocation_Leave(saveLocation, EventArgs.Empty)
        TextBox6.Text = My.Settings.LogDatHome
        TextBox7.Text = My.Settings.LogDatPellarex
        TextBox8.Text = My.Settings.LogStandHome
        TextBox9.Text = My.Settings.LogStandPellarex
        TextBox10.Text = My.Settings.AktIntervall.ToString
        CheckBox2.Checked = My.Settings.MinAktNurBeiVollstDaten
        CheckBox1.Checked = My.Settings.Aktualisierung
        CheckBox3.Checked = My.Settings.UploadHomeNachSonnenertrag
        CheckBox4.Checked = My.Settings.MinimiertStarten
        ' Checking a radio button raises its CheckedChanged handler, which writes the same
        ' Standort back; any other stored value leaves all three unchecked.
        If My.Settings.Standort = "Home" Then
            RadioButton1.Checked = True
        ElseIf My.Settings.Standort = "Pellarex" Then
            RadioButton2.Checked = True
        ElseIf My.Settings.Standort = "unbekannt" Then
            RadioButton3.Checked = True
        End If
        ' Close runs FormClosing at once, which keeps the configured folder as Speicherort. Close
        ' does not leave this method; the rest of Load still runs with the fallback folder.
        If Directory.Exists(saveLocation.Text) = False Then
            MessageBox.Show("Es existiert kein Verzeichnis " & saveLocation.Text & ", bitte anlegen.")
            Me.Close()
            saveLocation.Text = "c:\temp\"
        End If

        Me.Text = "PV Anlagenvergleich Version 1.22"
        Me.WindowState = FormWindowState.Maximized

        ' Yesterday's month is used so that the condition in AktualisierungPrüfen holds on the
        ' first pass; on the 1st of a month the previous month is shown.
        monthBox.Text = Today.AddDays(-1).Month.ToString
        yearBox.Text = Today.AddDays(-1).Year.ToString

        DatenkorrekturwerteEinlesen()
        Grafikaktualisierung()

        NotifyAnzeigen()

        'Now we can add items to the context menu
        Dim miExit As New ToolStripMenuItem("Beenden")
        ' The exit item goes to the tray icon's context menu, since the form usually runs hidden.
        ContextMenuStrip1.Items.Add(miExit)
        'add an event handler
        AddHandler miExit.Click, AddressOf Me.ContextExit

        ' The first element of GetCommandLineArgs is the program path itself.
        arguments = Environment.GetCommandLineArgs

        ' Minute values are shown for the day before yesterday, e.g. day 10 gives 8; before the
        ' 3rd this is skipped so that dayBox never gets 0 or a negative day.
        If Today.Day > 2 Then
            dayBox.Text = (Today.Day - 2).ToString ' Begrenzung hier nur, wegen Tabellenausgabe
            MinutenwerteAnzeigen()
        End If
        Timer2.Start()
        Timer3.Start()
        Timer4.Start()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' TopMost is switched on and then off again, which lifts the window above the others without
    ''' keeping it on top.
    ''' </summary>
    Private Sub NotifyIcon1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        ' Tool maximieren und in den Vordergrund bringen
        Me.TopMost = True
        Me.WindowState = FormWindowState.Maximized
        Me.Visible = True
        Me.Focus()
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' Reads the current energy value from the logger page of the selected location. On failure it
    ''' returns 0.0 and sets IWE to True, so callers must check IWE before trusting a zero.
    ''' </summary>
    Private Function Istwert(ByRef IWE As Boolean) As Double
        Dim Istwertseite As String
        Dim ErgebnisGefunden As Boolean
        Dim wclient As New WebClient
        Dim s1, s2, s3 As Integer

        IWE = False
        wclient.Credentials = New NetworkCredential("root", "root")
        If RadioButton1.Checked Then ' Home
            Try
                ' An exception from Ping leaves ErgebnisGefunden False, so the logger is then
                ' treated as unreachable.
                ErgebnisGefunden = My.Computer.Network.Ping(My.Settings.LoggerHome)
            Catch ex As Exception
            End Try
            If ErgebnisGefunden Then
                Istwertseite = wclient.DownloadString("http://" & My.Settings.LoggerHome & "/cgi-bin/menu.cgi?mode=data")
            Else
                IWE = True
                Return 0.0
            End If
        ElseIf RadioButton2.Checked Then ' Pellarex
            ErgebnisGefunden = My.Computer.Network.Ping(My.Settings.LoggerPellarex)
            If ErgebnisGefunden Then
                Istwertseite = wclient.DownloadString("http://" & My.Settings.LoggerPellarex & "/cgi-bin/menu.cgi?mode=data")
            Else
                IWE = True
                Return 0.0
            End If
        Else
            ' Any other location choice has no logger address, so no reading is taken.
            IWE = True
            Return 0.0
        End If
        ' Searches step by step from "Feed" so the first "value" after it is used. A page without
        ' these marks (an error or login page) gives no reading.
        Try
            ' If "Feed" is missing, s3 is -1 and the next IndexOf throws
            ' ArgumentOutOfRangeException, which ends up in the Catch below.
            s3 = Istwertseite.IndexOf("Feed") ' irgendwo vor der Energiewertezeile
            s3 = Istwertseite.IndexOf("value", s3) ' Anfang des doppelten = vor Energiewert
            s1 = Istwertseite.IndexOf("=", s3) ' Anfang des Energiewert
            s2 = Istwertseite.IndexOf("read", s1) ' das Ende des Energiewertes
            ' Skips two characters after "=" and stops two characters before "read": with s1 = 100
            ' and s2 = 110 this is Substring(102, 6). Val reads the leading number with a period
            ' as the decimal mark and gives 0 when none is found.
            Return Val(Istwertseite.Substring(s1 + 2, s2 - s1 - 4))
        Catch ex As ArgumentOutOfRangeException
            IWE = True
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Reports the Cancel flag as it arrives; the handler does not change it.
    ''' </summary>
    Private Sub Browser_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Browser.NewWindow
        Dim message As StringBuilder = New StringBuilder
        message.AppendFormat("{0} = {1}", "Cancel", e.Cancel)
        message.AppendLine()
        MessageBox.Show(message.ToString(), "NewWindow Event")
    End Sub

    ''' <summary>
    ''' Acts only on the first tick; the Static flag makes every later tick do nothing.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Update falls geht, aber Minuteneinträge gelöscht sind
        Static initialstart As Boolean = True  ' beim ersten Starten das erste Update initial aktivieren

        If initialstart Then
            initialstart = False
            ' WebStatus must be "Idle" so that the first automatic refresh does not start during a
            ' running download.
            If Label1.Text <> "Daten aktuell" And WebStatus = "Idle" And CheckBox1.Checked Then
                refreshButton.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the settings, then runs the optional upload and removes the tray icon.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Zählerstände bei Home und Pellarex speichern, wenn nicht manuell überschrieben
        ' Datum der Zählerstände bei Home und Pellarex speichern, wenn nicht manuell überschrieben
        ' Intervall für Datenvergleich des letzten Tages speichern, falls geändert.

        My.Settings.Aktualisierung = CheckBox1.Checked
        My.Settings.Speicherort = saveLocation.Text

        ' Without manual edits, today's meter count for the configured location is stored with
        ' today's date; for "unbekannt" neither count is written.
        If loggerstand_changed = False Then
            If My.Settings.Standort = "Home" Then
                My.Settings.LogStandHome = Zaehlerheute_h.ToString
                My.Settings.LogDatHome = Today.Date.ToString
            ElseIf My.Settings.Standort = "Pellarex" Then
                My.Settings.LogStandPellarex = Zaehlerheute_I1.ToString
                My.Settings.LogDatPellarex = Today.Date.ToString
            End If
        Else
            My.Settings.LogDatHome = TextBox6.Text
            My.Settings.LogDatPellarex = TextBox7.Text
            My.Settings.LogStandHome = TextBox8.Text
            My.Settings.LogStandPellarex = TextBox9.Text
        End If

        ' A non-numeric interval leaves the saved value unchanged.
        If IsNumeric(TextBox10.Text) Then My.Settings.AktIntervall = CInt(TextBox10.Text)
        My.Settings.MinAktNurBeiVollstDaten = CheckBox2.Checked
        My.Settings.UploadHomeNachSonnenertrag = CheckBox3.Checked
        My.Settings.MinimiertStarten = CheckBox4.Checked
        ' Saving happens before the upload, so a failing upload cannot lose the settings.
        My.Settings.Save()

        UploadSonnenertrag()
        ' Das Tray-Symbol wird abgebaut, solange die Nachrichtenschleife noch läuft.
        NotifyIcon1.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the latest month and the five months before it to months.js, and the last 27 days to
    ''' days_hist.js, in Wh, then uploads both files. It changes monthBox and yearBox and reloads
    ''' day data through Tagesgrafik as it goes.
    ''' </summary>
    Private Sub UploadSonnenertrag()
        Dim javascript As String = ""
        Dim ertrag_wh As Integer
        Dim Ertragswerte_M_Copy() As Double ' Werte des aktuellen Monats vor dem Laden des Vormonats
        Dim outputFile As StreamWriter
        Dim j, i, k As Integer

        If Not CheckBox3.Checked Then Return

        ' Points the boxes at the month of the last Home data so that Tagesgrafik loads that month
        ' before ms1 and Ertragswerte_H are read.
        monthBox.Text = Aktualisierungsstand_H.Month.ToString
        yearBox.Text = Aktualisierungsstand_H.Year.ToString
        Tagesgrafik()

        ' Neue Monatsangaben speichern
        ertrag_wh = CInt(ms1) * 1000
        ' Each entry has the form mo[mx++]="d.MM.yyyy|Wh". CInt rounds ms1 to whole kWh before the
        ' factor 1000, so 412.6 becomes 413000.
        javascript = "mo[mx++]=""" & Aktualisierungsstand_H.Day & "." & Aktualisierungsstand_H.Month.ToString("00") & "." & Aktualisierungsstand_H.Year & "|"
        javascript = javascript & ertrag_wh.ToString
        javascript = javascript & """" & vbCrLf

        ' The previous months are counted back from yesterday, each dated to its last day, e.g.
        ' February 2024 as 29.02.2024.
        For j = 1 To 5
            javascript = javascript & "mo[mx++]=""" & Date.DaysInMonth(Today.AddDays(-1).AddMonths(-j).Year, Today.AddDays(-1).AddMonths(-j).Month) & "." & Today.AddDays(-1).AddMonths(-j).Month.ToString("00") & "." & Today.AddDays(-1).AddMonths(-j).Year & "|"
            ' A month from an earlier year is taken from the previous-year table: shown year 2024
            ' with j reaching December 2023 reads VorjahrErtragswerteM_H(12).
            If Today.AddDays(-1).AddMonths(-j).Year = Val(yearBox.Text) Then
                javascript = javascript & (ErtragswerteM_H(Today.AddDays(-1).AddMonths(-j).Month) * 1000).ToString
            Else
                javascript = javascript & (VorjahrErtragswerteM_H(Today.AddDays(-1).AddMonths(-j).Month) * 1000).ToString
            End If
            javascript = javascript & """" & vbCrLf
        Next j

        ' Overwrites the file, since append is False.
        outputFile = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text & "months.js", False, System.Text.Encoding.ASCII)
        outputFile.Write(javascript)
        outputFile.Close()

        ' Neue Tagesangaben speichern
        javascript = ""

        ' Copy taken before Tagesgrafik loads the previous month into Ertragswerte_H. Index 0
        ' stays unused; the day table holds the days 1 to 31.
        ReDim Ertragswerte_M_Copy(35)

        ' The current month is copied before the Tagesgrafik call below loads the previous month
        ' into Ertragswerte_H.
        For i = 1 To 31
            Ertragswerte_M_Copy(i) = Ertragswerte_H(i)
        Next i

        ' Moving one month back from Aktualisierungsstand_H also handles a January, whose previous
        ' month lies in the year before.
        monthBox.Text = Aktualisierungsstand_H.AddMonths(-1).Month.ToString
        yearBox.Text = Aktualisierungsstand_H.AddMonths(-1).Year.ToString
        Tagesgrafik() ' Vormonat
        ' The month is reset so that the test in the loop below compares against the current month
        ' again.
        monthBox.Text = Aktualisierungsstand_H.Month.ToString
        ' 27 days always fit into the current month plus the previous one, because every month has
        ' at least 28 days. From 5 March, k = 0 to 4 read the copy and k = 5 reads the last day of
        ' February.
        For k = 0 To 26 ' 27 Datensätze
            javascript = javascript & "da[dx++]=""" & Aktualisierungsstand_H.AddDays(-k).Day.ToString("00") & "." & Aktualisierungsstand_H.AddDays(-k).Month.ToString("00") & "." & Aktualisierungsstand_H.AddDays(-k).Year & "|"
            If Aktualisierungsstand_H.AddDays(-k).Month = Val(monthBox.Text) Then
                javascript = javascript & (Ertragswerte_M_Copy(Aktualisierungsstand_H.AddDays(-k).Day) * 1000).ToString
            Else
                javascript = javascript & (Ertragswerte_H(Aktualisierungsstand_H.AddDays(-k).Day) * 1000).ToString
            End If
            ' Each day entry ends with the fixed suffix ";0000".
            javascript = javascript & ";0000""" & vbCrLf ' Als Sicherung für testscript
        Next k
        outputFile = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text & "days_hist.js", False, System.Text.Encoding.ASCII)
        outputFile.Write(javascript)
        outputFile.Close()

        Try
            ' Each upload has its own Try, so a failed months.js upload still lets days_hist.js be
            ' sent; the last two arguments show a progress dialog and set a 5000 ms timeout.
            My.Computer.Network.UploadFile(saveLocation.Text & "months.js", My.Settings.FtpAdresse & "months.js", "<ftp-user>", "<ftp-password>", True, 5000)
        Catch exMonths As Exception
            MessageBox.Show("Exception: " & exMonths.Message)
        End Try
        Try
            My.Computer.Network.UploadFile(saveLocation.Text & "days_hist.js", My.Settings.FtpAdresse & "days_hist.js", "<ftp-user>", "<ftp-password>", True, 5000)
        Catch exDays As Exception
            MessageBox.Show("Exception: " & exDays.Message)
        End Try

    End Sub

    ''' <summary>
    ''' File names are appended straight to saveLocation.Text, so the path must end with a
    ''' backslash.
    ''' </summary>
    Private Sub saveLocation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveLocation.Leave
        ' Backslash am Ende anfügen

        If saveLocation.Text.EndsWith("\") = False Then
            saveLocation.AppendText("\")
        End If

    End Sub


    ''' <summary>
    ''' Only the button that becomes checked writes Standort, because unchecking the others raises
    ''' their handlers too. The value is stored by Save in Form1_FormClosing.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            My.Settings.Standort = "Home"
        End If
    End Sub


    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            My.Settings.Standort = "Pellarex"
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            My.Settings.Standort = "unbekannt"
        End If
    End Sub
End Class
