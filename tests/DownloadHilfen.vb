Imports System.IO
Imports System.Reflection

''' <summary>
''' Die Web-Abrufe gegen die Stand-ins: die Browser-Engine stubs/Browser
''' (MONO_BROWSER_ENGINE=webkit) und den Portal-Server stubs/Portale, den jeder Test auf einem
''' eigenen Port startet und über http_proxy anspricht; kein echter Host wird erreicht. Hier die Hilfen
''' und die Tests, die in beiden Teilen gleich laufen.
''' </summary>
Partial Public Class DownloadTests

    ''' <summary>
    ''' The list holds comma-separated pairs joined by a colon and is passed unchanged as the
    ''' server's last argument. A test passes another list to get a rejected login.
    ''' </summary>
    Private Const Konten As String = "KUNDENNUMMER_1:ZUGANGSCODE_1,KUNDENNUMMER_2:ZUGANGSCODE_2,CUSTOMER_NUMBER:ACCESS_CODE"

    ''' <summary>Ertragsdatei für den Server: drei Anlagen, die letzten 400 Tage bis gestern.</summary>
    Friend Shared Function Ertraege(ByVal ordner As String) As String
        Dim datei = Path.Combine(ordner, "ertraege.txt")
        Dim zeilen As New List(Of String)
        ' The loop counts n down from 400, so the oldest day is written first and the last line is
        ' yesterday.
        For n = 400 To 1 Step -1
            Dim tag = Today.AddDays(-n)
            ' Each value is F * (8 + (Day Mod 7) * 1.5 + Month). For plant 1675 on 10 March: 1.3 *
            ' (8 + 3 * 1.5 + 3) = 20.15, written as "20.150" with an invariant point.
            For Each a In {New With {.Id = 1596, .F = 1.0}, New With {.Id = 1675, .F = 1.3}, New With {.Id = 1665, .F = 0.8}}
                zeilen.Add(a.Id & ";" & tag.ToString("yyyy-MM-dd") & ";" & (a.F * (8 + (tag.Day Mod 7) * 1.5 + tag.Month)).ToString("0.000", Globalization.CultureInfo.InvariantCulture))
            Next
        Next
        File.WriteAllLines(datei, zeilen)
        Return datei
    End Function

    ''' <summary>Startet den Server und leitet die Web-Abrufe dieses Prozesses zu ihm.</summary>
    Friend Shared Function PortaleStarten(ByVal ordner As String, Optional ByVal konto As String = Konten) As Process
        ' Each start takes the next port, so a server left over from an earlier test never blocks
        ' this one.
        port += 1
        ' The server receives its port, the yields file and the account list. DienstStarten
        ' returns once the port accepts connections.
        Dim dienst = DienstStarten("mono", """" & Stubs("Portale/bin/Debug/net48/Portale.exe") & """ " & port & " """ & Ertraege(ordner) & """ " & konto, port)
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
        ' The default proxy is re-read after the environment changes, so WebRequest uses the new
        ' http_proxy.
        Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        Return dienst
    End Function

    Friend Shared Sub PortaleBeenden(ByVal dienst As Process)
        ' Clearing both variables and re-reading the proxy lets later tests run without the local
        ' server.
        Environment.SetEnvironmentVariable("http_proxy", Nothing)
        Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", Nothing)
        Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
        ' The process is killed only if it is still running, then its handle is released.
        If Not dienst.HasExited Then dienst.Kill()
        dienst.Dispose()
    End Sub

    <Fact>
    Public Sub Minuten_Aktualisieren_holt_die_drei_Minutentabellen()
        Dim ordner = NeuerDatenordner()
        Dim dienst = PortaleStarten(ordner)
        Dim f = Starten(ordner)
        Try
            f.CheckBox2.Checked = False
            f.dayBox.Text = Today.AddDays(-1).Day.ToString
            ' PerformClick acts only on visible buttons, so the button's tab is selected first.
            Zeigen(f.minuteRefreshButton)
            f.minuteRefreshButton.PerformClick()
            ' The run counts as finished when WebStatus is back to "Idle" and refreshButton is
            ' enabled again. The failure message shows the last Status.
            Assert.True(WartenBis(Function() f.WebStatus = "Idle" AndAlso f.refreshButton.Enabled), "Status: " & f.Status)
            For Each id In {1596, 1675, 1665}
                Dim zeilen = File.ReadAllLines(Datei(f, id, f.monthBox.Text, f.dayBox.Text, "min"))
                Assert.True(zeilen.Length >= 1444, id & ": " & zeilen.Length)
            Next
            Assert.Equal("Minutenwerte: Abmelden gesamt erfolgreich.", f.statusBox.Text)
            Dim punkte = f.minuteChart.Series("Home").Points
            Assert.True(punkte.Count > 0 AndAlso punkte.Max(Function(p) p.YValues(0)) > 0)
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    <Fact>
    Public Sub Ganzen_Monat_aktualisieren_holt_jeden_Tag_bis_gestern()
        Dim ordner = NeuerDatenordner()
        Dim dienst = PortaleStarten(ordner)
        Dim f = Starten(ordner)
        Try
            f.CheckBox2.Checked = False
            Dim vorher = f.dayBox.Text
            ' In the current month, the last expected day is yesterday; otherwise it is every day
            ' of the shown month, for example 31 for March.
            Dim letzter = If(Today.Month = CInt(f.monthBox.Text), Today.Day - 1, Date.DaysInMonth(CInt(f.yearBox.Text), CInt(f.monthBox.Text)))
            Zeigen(f.Button12)
            f.Button12.PerformClick()
            ' The timeout is 600 seconds because each day of the month is fetched separately.
            Assert.True(WartenBis(Function() f.WebStatus = "Idle" AndAlso f.refreshButton.Enabled, 600), "Status: " & f.Status)
            For tag = 1 To letzter
                For Each id In {1596, 1675, 1665}
                    Assert.True(File.Exists(Datei(f, id, f.monthBox.Text, tag, "min")), id & " Tag " & tag)
                Next
            Next
            ' After the whole month is fetched, dayBox must show the day it showed before.
            Assert.Equal(vorher, f.dayBox.Text)
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    <Fact>
    Public Sub Startseite_Enter_und_Abmelden()
        Dim ordner = NeuerDatenordner()
        Dim dienst = PortaleStarten(ordner)
        Dim f = Starten(ordner)
        Try
            f.urlBox.Text = "photon-control.net/pages/index.aspx?lang=1"
            f.Button1.PerformClick()
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.Title = "Anmeldung"))
            Assert.Equal("http://photon-control.net/pages/index.aspx?lang=1", f.urlBox.Text)
            f.Browser.Document.All("userLogin_txtKdNr").SetAttribute("value", "KUNDENNUMMER_1")
            f.Browser.Document.All("userLogin_txtZugangsCode").SetAttribute("value", "ZUGANGSCODE_1")
            f.Browser.Document.All("userLogin_btnLogin").InvokeMember("click")
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.Title = "Status"))
            ' Enter in urlBox
            f.urlBox.Text = "https://photon-control.net/pages/showStat.aspx?lang=1"
            ' OnKeyDown is not public, so Enter is delivered by reflection as if it were typed in
            ' urlBox.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.urlBox, {New KeyEventArgs(Keys.Enter)})
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.Title = "Auswertung"))
            f.logoutButton.PerformClick()
            ' Logging out is confirmed by the login field appearing again.
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.All("userLogin_txtKdNr") IsNot Nothing))
            Assert.StartsWith("https://photon-control.net/pages/index.aspx", f.urlBox.Text)
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    ' Abgelehnte Anmeldung (beide Teile): der Code prüft sie nicht; der Lauf wartet in "Wertetabelle stop"
    ' auf eine Tabelle, die ohne Anmeldung nicht kommt, und speichert keine Anmeldeseite als Tabelle.
    <Fact>
    Public Sub Abgelehnte_Anmeldung_speichert_keine_Tabelle()
        Dim ordner = NeuerDatenordner()
        ' The server knows only this pair, so the form's login is rejected.
        Dim dienst = PortaleStarten(ordner, "NIEMAND:NICHTS")
        Dim f = Starten(ordner)
        Try
            f.CheckBox2.Checked = False
            Zeigen(f.minuteRefreshButton)
            f.minuteRefreshButton.PerformClick()
            Assert.True(WartenBis(Function() f.Status.EndsWith(": Wertetabelle stop")), "Status: " & f.Status)
            ' The extra two seconds show that the status stays stopped rather than moving on.
            Warten(2000)
            Assert.EndsWith(": Wertetabelle stop", f.Status)
            Assert.Equal("Minutenwerte", f.WebStatus)
            Assert.False(File.Exists(Datei(f, 1675, f.monthBox.Text, f.dayBox.Text, "min")))
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    ''' <summary>Wartet (mit laufender Nachrichtenschleife), bis bedingung gilt; höchstens sekunden.</summary>
    Friend Shared Function WartenBis(ByVal bedingung As Func(Of Boolean), Optional ByVal sekunden As Integer = 60) As Boolean
        ' Between checks, Warten keeps the message loop running, so the form can react while the
        ' test waits.
        Dim ende = Now.AddSeconds(sekunden)
        While Now < ende
            If bedingung() Then Return True
            Warten(50)
        End While
        ' The condition is checked once more after the deadline, so one that becomes true during
        ' the last wait still counts.
        Return bedingung()
    End Function

    ''' <summary>Holt die Registerkarte mit c nach vorn (PerformClick wirkt nur auf sichtbare Knöpfe).</summary>
    Friend Shared Sub Zeigen(ByVal c As Control)
        Dim p = c.Parent
        ' The loop climbs the parents to the enclosing TabPage. A control on no tab leaves p as
        ' Nothing, and nothing is selected.
        While p IsNot Nothing AndAlso Not TypeOf p Is TabPage
            p = p.Parent
        End While
        If p IsNot Nothing Then CType(p.Parent, TabControl).SelectedTab = CType(p, TabPage)
        Warten(100)
    End Sub

    Private Shared Function Datei(ByVal f As Form1, ByVal id As Integer, ByVal m As Object, ByVal d As Object, ByVal art As String) As String
        ' The name is plain concatenation and relies on saveLocation ending in a separator, for
        ' example 1596_2011_3_14_min.txt for the minute file of 14 March 2011.
        Return f.saveLocation.Text & id & "_" & f.yearBox.Text & "_" & m & "_" & d & "_" & art & ".txt"
    End Function

End Class
