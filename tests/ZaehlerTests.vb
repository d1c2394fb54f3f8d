Imports System.IO
Imports System.Reflection

''' <summary>
''' Zählerstand vom Logger, Speichern und Hochladen beim Schließen, Tray. Der Logger-Stand-in
''' (stubs/Logger) läuft auf 127.0.0.1:80 mit festem Stand 10000 kWh, der FTP-Stand-in ist
''' Debians pyftpdlib auf 127.0.0.1:2121.
''' </summary>
Public Class ZaehlerTests

    Private Shared Function LoggerStarten() As Process
        ' DienstStarten waits until the logger accepts connections on port 80, the port its
        ' arguments name.
        Return DienstStarten("mono", """" & Stubs("Logger/bin/Debug/net48/Logger.exe") & """ 127.0.0.1 80 10000 0", 80)
    End Function

    Friend Shared Sub AmLogger(ByVal s As Einstellungen)
        s.Standort = "Home"
        ' The stored reading is 9950, 50 below the logger's 10000, so the expected yield is 50.
        s.LogStandHome = "9950"
    End Sub

    <Fact>
    Public Sub Istwert_zeigt_Ertrag_Leistung_und_Zaehlerstand()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim logger = LoggerStarten()
        Dim f = Starten(ordner, AddressOf AmLogger)
        Try
            ' Waiting 2.5 seconds gives the logger read time to finish before the labels are
            ' checked.
            Warten(2500)
            Assert.Equal("10000", f.Label28.Text)
            Assert.StartsWith("50,00    (Aktualisiert: ", f.Label20.Text)
            Assert.EndsWith(", Standort Home)", f.Label20.Text)
            Assert.Equal((50 / 11.27).ToString("#0.00"), f.Label25.Text)
            ' The stored reading, not the logger's, becomes the day's starting value.
            Assert.Equal(9950.0, f.Zaehlerheute_h)
        Finally
            f.Close()
            DienstBeenden(logger)
        End Try
    End Sub

    <Fact>
    Public Sub Istwert_zieht_die_Tage_seit_der_Ablesung_ab()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim logger = LoggerStarten()
        Dim f = Starten(ordner, Sub(s)
                                    AmLogger(s)
                                    s.LogDatHome = Gestern.ToString
                                End Sub)
        Try
            Warten(2500)
            ' Vom Ablesetag bis heute im gezeigten Monat: gestern liefert Home Gestern.Day kWh, heute nichts.
            Dim seit As Double = If(Gestern.Month = Today.Month, Gestern.Day, 0)
            ' For yesterday the 14th in this month, 50 - 14 gives "36,00" under the German culture
            ' the tests run in.
            Assert.StartsWith((50 - seit).ToString("###0.00") & "    (", f.Label20.Text)
        Finally
            f.Close()
            DienstBeenden(logger)
        End Try
    End Sub

    <Fact>
    Public Sub Schliessen_speichert_den_Zaehler_und_laedt_months_und_days_hist_hoch()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim ftpOrdner = Directory.CreateDirectory(ordner & "ftp").FullName
        ' -w allows uploads, -d sets ftpOrdner as the root, and -u and -P set the login the form
        ' uses.
        Dim ftp = DienstStarten("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -w -d """ & ftpOrdner & """ -u ""<ftp-user>"" -P ""<ftp-password>""", 2121)
        Dim logger = LoggerStarten()
        Dim f = Starten(ordner, Sub(s)
                                    AmLogger(s)
                                    s.UploadHomeNachSonnenertrag = True
                                    s.FtpAdresse = "ftp://127.0.0.1:2121/"
                                End Sub)
        Try
            Warten(2500)
            ' Closing the form is what saves the counter and uploads the files.
            f.Close()
            ' Reload reads the settings as saved, not the values still held in memory.
            Einstellungen.Default.Reload()
            Assert.Equal("9950", Einstellungen.Default.LogStandHome)
            Assert.Equal(Today.Date.ToString, Einstellungen.Default.LogDatHome)

            ' Home liefert am Tag t genau t kWh: der Monat bis gestern und der ganze Vormonat in Wh.
            Dim vormonat = Gestern.AddMonths(-1)
            Dim tage = Date.DaysInMonth(vormonat.Year, vormonat.Month)
            Dim months = File.ReadAllLines(Path.Combine(ftpOrdner, "months.js"))
            Assert.Equal(6, months.Length)
            ' Home yields t kWh on day t, so the month's total is Day(Day+1)/2 kWh, given in Wh.
            ' For yesterday the 14th, that is 105 kWh, or 105000.
            Assert.Equal("mo[mx++]=""" & Gestern.Day & "." & Gestern.ToString("MM.yyyy") & "|" & (Gestern.Day * (Gestern.Day + 1) \ 2) * 1000 & """", months(0))
            Assert.Equal("mo[mx++]=""" & tage & "." & vormonat.ToString("MM.yyyy") & "|" & (tage * (tage + 1) \ 2) * 1000 & """", months(1))
            Dim days = File.ReadAllLines(Path.Combine(ftpOrdner, "days_hist.js"))
            ' There are 27 lines, from yesterday back 26 days, newest first, and each holds that
            ' day's t * 1000 Wh.
            Assert.Equal(27, days.Length)
            Assert.Equal("da[dx++]=""" & Gestern.ToString("dd.MM.yyyy") & "|" & Gestern.Day * 1000 & ";0000""", days(0))
            Dim vor26 = Gestern.AddDays(-26)
            Assert.Equal("da[dx++]=""" & vor26.ToString("dd.MM.yyyy") & "|" & vor26.Day * 1000 & ";0000""", days(26))
            ' The uploaded file must be identical to the copy written to the data folder.
            Assert.Equal(File.ReadAllText(ordner & "days_hist.js"), File.ReadAllText(Path.Combine(ftpOrdner, "days_hist.js")))
        Finally
            DienstBeenden(logger)
            DienstBeenden(ftp)
        End Try
    End Sub

    <Fact>
    Public Sub Schliessen_nach_Aenderung_der_Zaehlerfelder_speichert_die_Felder()
        Dim ordner = NeuerDatenordner()
        Dim logger = LoggerStarten()
        Dim f = Starten(ordner, Sub(s)
                                    s.Standort = "Pellarex"
                                    s.LogStandPellarex = "100"
                                End Sub)
        f.TextBox7.Text = "01.12.2011"
        f.TextBox9.Text = "4711,5"
        ' Closing after changing the fields must save them.
        f.Close()
        DienstBeenden(logger)
        ' The second form is started without Starten, so the settings are not reset and the saved
        ' values are read. Timer4 is stopped as Starten does.
        Dim g As New Form1
        g.Show()
        g.Timer4.Stop()
        Warten()
        Try
            Assert.Equal("01.12.2011", g.TextBox7.Text)
            Assert.Equal("4711,5", g.TextBox9.Text)
            ' RadioButton2 is expected to reflect the Pellarex location set at the first start.
            Assert.True(g.RadioButton2.Checked)
        Finally
            g.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Tray_verbirgt_und_holt_das_Fenster_und_zeigt_die_Summen()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim f = Starten(ordner)
        Try
            Warten(1500)
            ' No logger is running, so the actual value stays "unbekannt".
            Assert.Equal("unbekannt", f.Label20.Text)
            ' For plants 1, 2 and 3, the tray text holds 1 + … + Day, then twice and three times
            ' that sum. For yesterday the 4th, it reads 10-20-30.
            Dim summe = Gestern.Day * (Gestern.Day + 1) \ 2
            Assert.Contains(": " & summe & "-" & 2 * summe & "-" & 3 * summe & vbCrLf, f.NotifyIcon1.Text)
            Klicken(f.Button13)
            Assert.False(f.Visible)
            ' OnClick is not public, so a click on the tray icon is raised by reflection.
            GetType(NotifyIcon).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.NotifyIcon1, {EventArgs.Empty})
            Warten()
            Assert.True(f.Visible)
            ' Das Tray-Symbol wird beim Schließen abgebaut, nicht erst vom Finalizer nach der Nachrichtenschleife.
            Dim abgebaut As Boolean = False
            AddHandler f.NotifyIcon1.Disposed, Sub() abgebaut = True
            ' Single requires exactly one menu item named "Beenden".
            Dim beenden = f.ContextMenuStrip1.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Beenden")
            beenden.PerformClick()
            Warten()
            Assert.True(f.IsDisposed OrElse Not f.Visible)
            Assert.True(abgebaut)
        Finally
            If Not f.IsDisposed Then f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Automatische_Aktualisierung_nach_dem_Start_und_stuendlich()
        Dim ordner = NeuerDatenordner()
        Dim dienst = DownloadTests.PortaleStarten(ordner)
        ' With Aktualisierung on, CheckBox1 and Timer1 are expected to be enabled from the start.
        Dim f = Starten(ordner, Sub(s) s.Aktualisierung = True)
        Try
            Assert.True(f.CheckBox1.Checked)
            Assert.True(f.Timer1.Enabled)
            ' Die Daten sind nicht aktuell: kurz nach dem Start läuft "Aktualisieren".
            Assert.True(DownloadTests.WartenBis(Function() Not f.refreshButton.Enabled, 5))
            Assert.True(DownloadTests.WartenBis(Function() f.WebStatus = "Idle" AndAlso f.refreshButton.Enabled))
            Assert.Equal("Daten aktuell", f.Label1.Text)
            ' OnTick is invoked directly instead of waiting an hour for Timer1.
            Dim stuendlich = GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance)
            stuendlich.Invoke(f.Timer1, {EventArgs.Empty})
            ' While Label1 reads "Daten aktuell", a tick starts no refresh.
            Assert.True(f.refreshButton.Enabled)
            f.Label1.Text = "Daten nicht aktuell"
            stuendlich.Invoke(f.Timer1, {EventArgs.Empty})
            ' After the label is changed, the tick starts the refresh at once, so the button is
            ' already disabled when the call returns.
            Assert.False(f.refreshButton.Enabled)
            Assert.True(DownloadTests.WartenBis(Function() f.WebStatus = "Idle" AndAlso f.refreshButton.Enabled))
        Finally
            f.Close()
            DownloadTests.PortaleBeenden(dienst)
        End Try
    End Sub

End Class
