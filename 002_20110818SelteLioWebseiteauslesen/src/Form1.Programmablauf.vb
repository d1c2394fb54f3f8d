' Manages the form's program flow: at startup it loads the saved settings into the controls, sets
' monthBox and yearBox to yesterday's month, runs the display chain and shows the tray icon.
' AktualisierungPrüfen turns the day tables Ertragswerte_H, _I1 and _I2 into the
' Aktualisierungsstand dates and the status text in Label1. Timer1, Timer2 and CheckBox1 read that
' exact text to decide on automatic refreshes. On closing, the settings are saved back, and when
' CheckBox3 is set, UploadSonnenertrag writes the Home yields to two script files and uploads
' them. Istwert separately reads a live value from the selected site's logger web page.
Imports System.Net
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in Form1_Load from Environment.GetCommandLineArgs, so element 0 holds the program
    ''' path and any arguments follow it.
    ''' </summary>
    Public arguments() As String

    ''' <summary>
    ''' Acts only when monthBox and yearBox show yesterday's month. Otherwise the status labels and
    ''' tray icon stay as they were, but the tooltip text is still rebuilt.
    ''' </summary>
    Private Sub AktualisierungPrüfen()

        'Kontrolle auf aktualisierte Werte
        If Today.AddDays(-1).Month = Val(monthBox.Text) And Today.AddDays(-1).Year = Val(yearBox.Text) Then
            'Prüfe Werte von hinten, nur oberste Anlage im Laufenden Monat gibt Datenstand IN Download Datum an
            For i = 31 To 1 Step -1
                ' Scans the day table from day 31 down, and the first day above 0.05 counts as the
                ' latest loaded day. Setting i to 1 lets Next step it to 0, which ends the loop.
                ' If no day qualifies, the date from an earlier call is kept.
                If Ertragswerte_H(i) > 0.05 Then
                    ' Maps day index i to a date in yesterday's month. With yesterday being day
                    ' 17, i = 17 gives Today.AddDays(-1) and i = 10 gives Today.AddDays(-8), which
                    ' is day 10.
                    Aktualisierungsstand_H = Today.AddDays(0 - Today.AddDays(-1).Day + i - 1)
                    i = 1
                    Label2.Text = Aktualisierungsstand_H.ToString("dd.MM.yyyy")
                    ' Only day numbers are compared. A match means this station has data up to
                    ' yesterday.
                    If Today.AddDays(-1).Day = Aktualisierungsstand_H.Day Then
                        Label8.Text = "aktuell"
                        Label8.BackColor = Color.Lime
                    Else
                        Label8.Text = "nicht aktuell"
                        Label8.BackColor = Color.Red
                    End If
                End If
            Next

            For i = 31 To 1 Step -1
                ' Same scan for the second station, which feeds Label7 and Label10.
                If Ertragswerte_I1(i) > 0.05 Then
                    Aktualisierungsstand_I1 = Today.AddDays(0 - Today.AddDays(-1).Day + i - 1)
                    i = 1
                    Label7.Text = Aktualisierungsstand_I1.ToString("dd.MM.yyyy")
                    If Today.AddDays(-1).Day = Aktualisierungsstand_I1.Day Then
                        Label10.Text = "aktuell"
                        Label10.BackColor = Color.Lime
                    Else
                        Label10.Text = "nicht aktuell"
                        Label10.BackColor = Color.Red
                    End If
                End If
            Next
            For i = 31 To 1 Step -1
                ' Same scan for the third station, which feeds Label6 and Label9.
                If Ertragswerte_I2(i) > 0.05 Then
                    Aktualisierungsstand_I2 = Today.AddDays(0 - Today.AddDays(-1).Day + i - 1)
                    i = 1
                    Label6.Text = Aktualisierungsstand_I2.ToString("dd.MM.yyyy")
                    If Today.AddDays(-1).Day = Aktualisierungsstand_I2.Day Then
                        Label9.Text = "aktuell"
                        Label9.BackColor = Color.Lime
                    Else
                        Label9.Text = "nicht aktuell"
                        Label9.BackColor = Color.Red
                    End If
                End If
            Next
            ' All three stations current gives green, at least one gives yellow, and none gives
            ' red with the exclamation tray icon. Timer1_Tick, Timer2_Tick and
            ' CheckBox1_CheckedChanged compare Label1.Text with the exact string "Daten aktuell",
            ' so these texts must stay in step.
            If Today.AddDays(-1).Day = Aktualisierungsstand_H.Day And Today.AddDays(-1).Day = Aktualisierungsstand_I1.Day And Today.AddDays(-1).Day = Aktualisierungsstand_I2.Day Then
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

        Dim Monatsname As String

        ' Index 0 is left empty so month numbers 1 to 12 index directly. monthBox.Text is
        ' converted to an integer implicitly, so a non-numeric box raises an exception here.
        Dim Monatsnamen(12) As String
        Monatsnamen(0) = ""
        Monatsnamen(1) = "Januar"
        Monatsnamen(2) = "Februar"
        Monatsnamen(3) = "März"
        Monatsnamen(4) = "April"
        Monatsnamen(5) = "Mai"
        Monatsnamen(6) = "Juni"
        Monatsnamen(7) = "Juli"
        Monatsnamen(8) = "August"
        Monatsnamen(9) = "September"
        Monatsnamen(10) = "Oktober"
        Monatsnamen(11) = "November"
        Monatsnamen(12) = "Dezember"
        ' Names are cut to five characters to keep the tooltip short. Januar becomes Janua, while
        ' Mai stays as it is.
        If Monatsnamen(monthBox.Text).Length >= 5 Then
            Monatsname = Monatsnamen(monthBox.Text).Substring(0, 5)
        Else
            Monatsname = Monatsnamen(monthBox.Text)
        End If

        Dim NotifyText As String
        ' NotifyWerte 0 to 2 follow the month name and 3 to 5 follow yesterday's day number. The #
        ' formats print no digits for a zero value.
        NotifyText = "kWh Ho-In-TV" & vbCrLf & Monatsname & ": " & Format(NotifyWerte(0), "####") & "-" & Format(NotifyWerte(1), "####") & "-" & Format(NotifyWerte(2), "####") & vbCrLf & Today.AddDays(-1).Day.ToString & ":     " & Format(NotifyWerte(3), "###") & "-" & Format(NotifyWerte(4), "###") & "-" & Format(NotifyWerte(5), "###")
        ' NotifyIcon.Text accepts fewer than 64 characters, so a longer text is replaced by a
        ' fixed notice.
        If NotifyText.Length < 64 Then
            NotifyIcon1.Text = NotifyText
        Else
            NotifyIcon1.Text = "Inhalt zu groß für Anzeige"
        End If

    End Sub


    Private Sub Grafikaktualisierung()

        ' Each display routine works on the month set in monthBox and yearBox.
        Tagesgrafik()
        Tagesvergleich()
        ' Before Monatsgrafik, whose "Jahr" forecast reads Aktualisierungsstand_* set here.
        AktualisierungPrüfen()
        Monatsgrafik()
        Monatsvergleich()
        MinutenwerteAnzeigen()

        ' The auto-refresh box is reset from the saved value. If this changes CheckBox1,
        ' CheckBox1_CheckedChanged fires and may start a refresh.
        My.Settings.Reload()
        CheckBox1.Checked = My.Settings.Aktualisierung
        ' With start-minimised set, the form is hidden and the tray icon is shown again, so only
        ' the tray entry remains.
        If CheckBox4.Checked = True Then
            NotifyIcon1.Visible = False
            Me.Visible = False
            NotifyIcon1.Visible = True
            Me.Hide()
        End If

    End Sub


    Private Sub Hilfe_Button(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MessageBox.Show("Das Tool visualisiert Solarertragsdaten der drei Anlagen Pellarex, Turnhalle Nord und Zenlalio privat (Home)." & vbCrLf & vbCrLf & "'Aktualisieren' lädt Daten des aktuell eingestellten Monats für drei Anlagen neu." & vbCrLf & vbCrLf & "'Startseite' und 'Abmelden' wird nur in Fällen unvollständiger Abmeldung benötigt." & vbCrLf & vbCrLf & "'Tagesgrafik' zeigt absolute und spezifische Erträge für aktuellen Monat. Die Werte in der Zeile 'Monat' sind dabei Hochrechnungen in % auf den Gesamtmonat, wenn ab dem morgigen Tag Sollwerte erzielt werden." & vbCrLf & vbCrLf & "'Tagesvergleich' zeigt Verhältnis der spezifischen Anlagenerträge sortiert nach Tagen unterschiedlicher Ertragssträrke." & vbCrLf & vbCrLf & "'Monatsgrafik' und 'Monatsertrag' funktionieren analog. Rot markierte Monatswerte zeigen Abweichungen zu dem aus der Summe der Tageswerte berechneten Monatswert. Grau hinterlegte Zellen zeigen manuell korrigierte Werte (dort sind auch oft zusätzlich Abweichungen zu finden). Die Werte in der Zeile 'Jahr' bei 'Monatsgrafik' sind Hochrechnungen in % auf das Gesamtjahr, wenn ab dem morgigen Tag Sollwerte erzielt werden. In der Zeile mit ""roll."" werden rollierend die Jahressummen vom Vormonat des eingestellten Monats bis 12 Monate zurück angegeben." & vbCrLf & vbCrLf & " Ho: Home   In: Pellarex   TV: Turnhalle Nord  (alle Werte in kWh pro Tag oder Monat) " & vbCrLf & vbCrLf & " nHo, nIn, nTV: spezifische (normierte) Ertragswerte in kWh/kWp" & vbCrLf & vbCrLf & " % Ho, % In, % TV: Ertragswerte in Prozent des erwarteten Tageswerts (aus Monatsverteilung, alle Tage im Monat haben gleichen Erwartungswert, Anlage hat 950 kWh/kWp)" & vbCrLf & vbCrLf & " n(H/I), n(H/T): Quotient der Ertragswerte von Home und Pellarex oder Home und Turnhalle Nord." & vbCrLf & vbCrLf & " Minutenwerte: Erlaubt Detailanzeige eines Einzeltages. Beim ersten Laden Aktualisieren drücken, Anzeige dauert etwas." & vbCrLf & vbCrLf & "Daten aktuell: Wenn die Daten von Zenlalio Home vom Vortag geladen sind, wird der Stand als aktuell betrachtet. Dies sollte bis ca. 9 Uhr Folgetag möglich sein. Trotzdem können natürlich einzelne alte Monate fehlen, dies wird dann in der Monatsansicht angezeigt." & vbCrLf & vbCrLf & "Der Gebrauch des Korrekturwerte.txt Files, das im Verzeichnis des *.exe liegen muss, ist im File selbst beschrieben. Hellgrau hinterlegte Tabellenwerte markieren jeweils Einträge, die durch das Korrekturfile überschrieben wurden. Falls im Laufenden Monat Tageskorrekturen vorgenommen wurden, aber keine Monatskorrektur, wird der Monatswert auf die Summe der korrigierten Tageswerte angepasst, ohne als grau hinterlegt gekennzeichnet zu sein. Am Monatsende muss der Monatswert dann manuell korrigiert werden." & vbCrLf & vbCrLf & "Während eines Datendownloads sollte man kein Datum ändern, könnte zum Abspeichern in falschen Files führen")

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Periodic auto-refresh clicks the refresh button while auto-refresh is on and the status
        ' is anything other than fully current.
        If Label1.Text <> "Daten aktuell" And CheckBox1.Checked Then
            Me.refreshButton.PerformClick()
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            ' Switching auto-refresh on refreshes at once only if the button is enabled and a
            ' non-current status has been set. An empty Label1 means no status yet, so nothing
            ' fires.
            If Me.refreshButton.Enabled And Label1.Text <> "Daten aktuell" And Label1.Text <> "" Then
                Me.refreshButton.PerformClick()
            End If
            Timer1.Start()
        Else
            Timer1.Stop()
        End If

    End Sub

    Private Sub BalloonAnzeigen()

        With NotifyIcon1
            ' The success balloon stays for 3000 ms.
            .BalloonTipIcon = ToolTipIcon.Info
            .BalloonTipText = "Daten wurden erfolgreich aktualisiert"
            .BalloonTipTitle = "PV Anlagenvergleich"
            .ShowBalloonTip(3000)
        End With
    End Sub

    Private Sub NotifyAnzeigen()

        NotifyIcon1.Visible = True

    End Sub

    Private Sub ContextExit(ByVal sender As Object, ByVal e As EventArgs)
        ' Handler for the tray menu entry Beenden, which is added in Form1_Load. Application.Exit
        ' still raises Form1_FormClosing, so the settings are saved and the upload step runs.
        Application.Exit()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Anlage = 1
        RadioButton4.Checked = True

        My.Settings.Reload()
        saveLocation.Text = My.Settings.Speicherort
        ' Calls the Leave handler directly so a saved path without a trailing backslash gets one
        ' before any file path is built from it.
        saveLocation_Leave(saveLocation, EventArgs.Empty)
        TextBox6.Text = My.Settings.LogDatHome
        TextBox7.Text = My.Settings.LogDatPellarex
        TextBox8.Text = My.Settings.LogStandHome
        TextBox9.Text = My.Settings.LogStandPellarex
        TextBox10.Text = My.Settings.AktIntervall.ToString()
        CheckBox2.Checked = My.Settings.MinAktNurBeiVollstDaten
        CheckBox1.Checked = My.Settings.Aktualisierung
        CheckBox3.Checked = My.Settings.UploadHomeNachSonnenertrag
        CheckBox4.Checked = My.Settings.MinimiertStarten

        If My.Settings.Standort = "Home" Then
            RadioButton1.Checked = True
        ElseIf My.Settings.Standort = "Pellarex" Then
            RadioButton2.Checked = True
        ElseIf My.Settings.Standort = "unbekannt" Then
            RadioButton3.Checked = True
        End If

        ' Close runs FormClosing at once, which keeps the configured folder as Speicherort; the
        ' rest of Load runs with the fallback folder.
        If System.IO.Directory.Exists(saveLocation.Text) = False Then
            MessageBox.Show("Es existiert kein Verzeichnis " & saveLocation.Text & ", bitte anlegen.")
            Me.Close()
            saveLocation.Text = "c:\temp\"
        End If
        Me.Text = "PV Anlagenvergleich Version 1.22"
        WindowState = FormWindowState.Maximized
        ' The boxes start on yesterday's month, which is the month AktualisierungPrüfen checks, so
        ' the first display run also sets the data status.
        monthBox.Text = Today.AddDays(-1).Month.ToString
        yearBox.Text = Today.AddDays(-1).Year.ToString
        DatenkorrekturwerteEinlesen()
        Grafikaktualisierung()
        NotifyAnzeigen()
        ' The Beenden entry is added to the tray menu at runtime and wired to ContextExit.
        Dim menuItem As New ToolStripMenuItem("Beenden")
        ContextMenuStrip1.Items.Add(menuItem)
        AddHandler menuItem.Click, AddressOf ContextExit

        arguments = System.Environment.GetCommandLineArgs()

        ' From the third of the month on, the minute view opens on the day before yesterday; for
        ' example, on the 18th dayBox gets 16. On the 1st and 2nd, dayBox is left unchanged.
        If Today.Day > 2 Then
            dayBox.Text = (Today.Day - 2).ToString()
            MinutenwerteAnzeigen()
        End If

        Timer2.Start()
        Timer3.Start()
        Timer4.Start()


        Me.Hide()


    End Sub

    Private Sub NotifyIcon1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click


        ' Setting TopMost briefly brings the restored window in front of other windows before
        ' releasing it again.
        TopMost = True
        WindowState = FormWindowState.Maximized
        Visible = True
        Focus()
        TopMost = False

    End Sub

    ''' <summary>
    ''' Reads the current live value from the logger of the site chosen by RadioButton1 or
    ''' RadioButton2. IWE is the failure flag. It is reset to False, then set True with 0.0 returned
    ''' when no site is selected, the logger does not answer the ping, or the page lacks the
    ''' expected marks.
    ''' </summary>
    Private Function Istwert(ByRef IWE As Boolean) As Double
        Dim Istwertseite As String
        Dim ErgebnisGefunden As Boolean
        Dim Start, Middle, Stop1 As Integer
        Dim wclient As New System.Net.WebClient
        IWE = False
        wclient.Credentials = New NetworkCredential("root", "root")
        If RadioButton1.Checked Then
            Try
                ' A ping exception is swallowed here and counts as no answer.
                ErgebnisGefunden = My.Computer.Network.Ping(My.Settings.LoggerHome)
            Catch ex As System.Exception
            End Try


            If ErgebnisGefunden = True Then
                ' Download errors are not caught in this function and reach the caller.
                Istwertseite = wclient.DownloadString("http://" & My.Settings.LoggerHome & "/cgi-bin/menu.cgi?mode=data")
            Else
                IWE = True
                Return 0.0
            End If

        ElseIf RadioButton2.Checked Then
            ' Unlike the Home branch, a ping exception here is not caught and reaches the caller.
            ErgebnisGefunden = My.Computer.Network.Ping(My.Settings.LoggerPellarex)


            If ErgebnisGefunden = True Then
                Istwertseite = wclient.DownloadString("http://" & My.Settings.LoggerPellarex & "/cgi-bin/menu.cgi?mode=data")
            Else
                IWE = True
                Return 0.0
            End If

        Else
            IWE = True
            Return 0.0
        End If
        ' A page without these marks (an error or login page) gives no reading.
        Try
            ' Finds "Feed", then the next "value", the "=" after it and the following "read".
            ' Substring skips two characters after "=" and drops four before "read", so ="12.5"
            ' read yields 12.5, which Val turns into a number. A missing mark makes IndexOf return
            ' -1, which makes the next IndexOf or Substring throw ArgumentOutOfRangeException.
            Middle = Istwertseite.IndexOf("Feed")
            Middle = Istwertseite.IndexOf("value", Middle)
            Start = Istwertseite.IndexOf("=", Middle)
            Stop1 = Istwertseite.IndexOf("read", Start)
            Return Val(Istwertseite.Substring(Start + 2, Stop1 - Start - 4))
        Catch ex As ArgumentOutOfRangeException
            IWE = True
            Return 0.0
        End Try
    End Function

    Private Sub Browser_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Browser.NewWindow

        Dim sb As New System.Text.StringBuilder

        ' Only reports the Cancel flag of the new-window request and leaves it unchanged.
        sb.AppendFormat("{0} = {1}", "Cancel", e.Cancel)
        sb.AppendLine()

        MessageBox.Show(sb.ToString(), "NewWindow Event")

    End Sub


    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Static keeps Ausgelöst across ticks, so the check runs on the first tick only and later
        ' ticks do nothing. The startup refresh also requires WebStatus to be "Idle".
        Static Ausgelöst As Boolean = True
        If Ausgelöst Then
            Ausgelöst = False
            If Label1.Text <> "Daten aktuell" And WebStatus = "Idle" And CheckBox1.Checked Then
                Me.refreshButton.PerformClick()
            End If
        End If

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.Aktualisierung = CheckBox1.Checked
        My.Settings.Speicherort = saveLocation.Text
        ' Without manual edits, the current site's counter reading and today's date are stored.
        ' With loggerstand_changed set, the four text boxes are saved as edited. For a Standort
        ' other than Home or Pellarex, the first case stores no reading.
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
        ' A non-numeric interval is ignored, so the previous setting is kept.
        If IsNumeric(TextBox10.Text) Then My.Settings.AktIntervall = TextBox10.Text
        My.Settings.MinAktNurBeiVollstDaten = CheckBox2.Checked
        My.Settings.UploadHomeNachSonnenertrag = CheckBox3.Checked
        My.Settings.MinimiertStarten = CheckBox4.Checked
        My.Settings.Save()
        ' Runs after Save, so the settings are already stored when the upload step starts.
        UploadSonnenertrag()
        ' Das Tray-Symbol wird abgebaut, solange die Nachrichtenschleife noch läuft.
        NotifyIcon1.Dispose()

    End Sub

    ''' <summary>
    ''' When CheckBox3 is set, writes the Home station's month and day yields, scaled by 1000, into
    ''' months.js and days_hist.js in the save folder and uploads both to FtpAdresse. monthBox and
    ''' yearBox are left changed afterwards.
    ''' </summary>
    Private Sub UploadSonnenertrag()
        Dim javascript As String = ""
        If CheckBox3.Checked Then
            ' Sets the boxes to the month of the latest loaded Home day. Tagesgrafik then runs for
            ' that month, and ms1 is read right after it.
            monthBox.Text = Aktualisierungsstand_H.Month.ToString()
            yearBox.Text = Aktualisierungsstand_H.Year.ToString()
            Tagesgrafik()

            Dim monatswert_int As Integer
            ' CInt rounds the month total before scaling. For example, 412.7 becomes 413 and is
            ' written as 413000.
            monatswert_int = CInt(ms1) * 1000
            ' The first line carries the latest loaded day as d.MM.yyyy together with its month
            ' total.
            javascript = "mo[mx++]=""" & Aktualisierungsstand_H.Day & "." & Aktualisierungsstand_H.Month.ToString("00") & "." & Aktualisierungsstand_H.Year & "|"
            javascript += monatswert_int.ToString()
            javascript += """" & vbCrLf

            ' Adds five lines for the five months before yesterday's month, each dated on its last
            ' day through DaysInMonth. Months in yearBox's year come from ErtragswerteM_H and the
            ' others from VorjahrErtragswerteM_H. With yesterday in March, i = 3 reaches December
            ' and reads VorjahrErtragswerteM_H(12).
            For i = 1 To 5
                javascript += "mo[mx++]=""" & System.DateTime.DaysInMonth(Today.AddDays(-1).AddMonths(-i).Year, Today.AddDays(-1).AddMonths(-i).Month) & "." & Today.AddDays(-1).AddMonths(-i).Month.ToString("00") & "." & Today.AddDays(-1).AddMonths(-i).Year & "|"
                If Today.AddDays(-1).AddMonths(-i).Year = Val(yearBox.Text) Then
                    javascript += (ErtragswerteM_H(Today.AddDays(-1).AddMonths(-i).Month) * 1000).ToString()
                Else
                    javascript += (VorjahrErtragswerteM_H(Today.AddDays(-1).AddMonths(-i).Month) * 1000).ToString()
                End If
                javascript += """" & vbCrLf
            Next
            ' The file is overwritten rather than appended and is written as ASCII.
            Dim out1 As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "months.js", False, Encoding.ASCII)
            out1.Write(javascript)
            out1.Close()
            javascript = ""
            ' Copies the reference month's days before Tagesgrafik loads the previous month.
            ' The day table holds the days 1 to 31.
            Dim tempertrag_h(35) As Double
            For i = 1 To 31
                tempertrag_h(i) = Ertragswerte_H(i)
            Next
            ' Loads the previous month. monthBox is then set back so the loop below can tell
            ' reference-month days from previous-month days, while yearBox stays on the previous
            ' month's year.
            monthBox.Text = Aktualisierungsstand_H.AddMonths(-1).Month.ToString
            yearBox.Text = Aktualisierungsstand_H.AddMonths(-1).Year.ToString
            Tagesgrafik()
            monthBox.Text = Aktualisierungsstand_H.Month.ToString
            ' Writes 27 day lines going back from the latest loaded day. With that day being the
            ' 10th, j = 0 to 9 read the copied days 10 to 1, and j = 10 to 26 read the previous
            ' month's table. Each line ends with ;0000.
            For j = 0 To 26

                javascript += "da[dx++]=""" & Aktualisierungsstand_H.AddDays(-j).Day.ToString("00") & "." & Aktualisierungsstand_H.AddDays(-j).Month.ToString("00") & "." & Aktualisierungsstand_H.AddDays(-j).Year & "|"
                If Aktualisierungsstand_H.AddDays(-j).Month = Val(monthBox.Text) Then
                    javascript += (tempertrag_h(Aktualisierungsstand_H.AddDays(-j).Day) * 1000).ToString()
                Else
                    javascript += (Ertragswerte_H(Aktualisierungsstand_H.AddDays(-j).Day) * 1000).ToString()
                End If
                javascript += ";0000""" & vbCrLf
            Next
            out1 = My.Computer.FileSystem.OpenTextFileWriter(saveLocation.Text + "days_hist.js", False, Encoding.ASCII)
            out1.Write(javascript)
            out1.Close()
            Try
                ' Each upload shows a progress dialog and has a 5000 ms timeout. A failure shows a
                ' message and does not stop the second upload.
                My.Computer.Network.UploadFile(saveLocation.Text + "months.js", My.Settings.FtpAdresse & "months.js", "<ftp-user>", "<ftp-password>", True, 5000)
            Catch ex As Exception
                MessageBox.Show("Exception: " & ex.Message)
            End Try

            Try
                My.Computer.Network.UploadFile(saveLocation.Text + "days_hist.js", My.Settings.FtpAdresse & "days_hist.js", "<ftp-user>", "<ftp-password>", True, 5000)
            Catch ex As Exception
                MessageBox.Show("Exception: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub saveLocation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveLocation.Leave

        ' The trailing backslash lets file names be appended directly, as UploadSonnenertrag does
        ' with months.js and days_hist.js.
        If saveLocation.Text.EndsWith("\") = False Then
            saveLocation.AppendText("\")
        End If

    End Sub

End Class
