Imports System.IO
Imports System.Reflection
Imports _2011_02_25_SelteLio_Webseite_auslesen

''' <summary>Die Web-Abrufe, die nur dieser Teil so hat; die gemeinsamen in tests/DownloadHilfen.vb.</summary>
Partial Public Class DownloadTests

    ''' <summary>
    ''' Port number for this part of the class. The 002 part of the same class sets 18100, so the
    ''' two parts never share a value.
    ''' </summary>
    Private Shared port As Integer = 18200

    ''' <summary>
    ''' The theory runs once with the PV-log box cleared and once with it checked, and the expected
    ''' tables differ between the two runs.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Aktualisieren_holt_Tages_und_Monatstabellen_der_drei_Anlagen(ByVal pvLog As Boolean)
        Dim ordner = NeuerDatenordner()
        Dim dienst = PortaleStarten(ordner)
        Dim f = Starten(ordner)
        Try
            f.integoPVLogBox.Checked = pvLog
            f.refreshButton.PerformClick()
            ' The click returns before the download finishes. The button stays disabled until the
            ' work is done, and the wait below relies on that.
            Assert.False(f.refreshButton.Enabled)
            ' Both conditions must hold, because Idle alone could be seen before the button is
            ' enabled again. On timeout the message carries the form's Status.
            Assert.True(WartenBis(Function() f.WebStatus = "Idle" AndAlso f.refreshButton.Enabled), "Status: " & f.Status)
            ' Mit PV-Log kommt 1665 von pv-log.com und vom Portal; Pellarex wird übersprungen.
            For Each id In If(pvLog, {1596, 1665}, {1596, 1675, 1665})
                ' A day table is located by the month shown in monthBox, with 0 and "t" as the
                ' other arguments. A month table uses month 0 and "m".
                Assert.True(File.Exists(Datei(f, id, f.monthBox.Text, 0, "t")), id & " Tage")
            Next
            ' Plant 1596 has no month table in either run.
            For Each id In If(pvLog, {1665}, {1675, 1665})
                Assert.True(File.Exists(Datei(f, id, 0, 0, "m")), id & " Monate")
            Next
            Dim gestern = Today.AddDays(-1)
            ' First throws if no row starts with yesterday's day and "; ", so a missing row fails
            ' the test here.
            Dim zeile = File.ReadAllLines(Datei(f, 1665, f.monthBox.Text, 0, "t")).First(Function(z) z.StartsWith(gestern.Day & "; "))
            ' The expected value is computed with the current culture's format. For the 10th of
            ' March: 10 Mod 7 = 3, 8 + 4.5 + 3 = 15.5, and 0.8 × 15.5 = 12.4, shown as 12.400.
            Assert.EndsWith((0.8 * (8 + (gestern.Day Mod 7) * 1.5 + gestern.Month)).ToString("0.000"), zeile)
            Assert.Equal("Datendownload erfolgreich.", f.statusBox.Text)
            ' Label11 must hold text that parses as a date.
            Assert.True(IsDate(f.Label11.Text))
            ' The overall label is checked only in the run without PV-log.
            If Not pvLog Then Assert.Equal("Daten aktuell", f.Label1.Text)
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    <Fact>
    Public Sub Loginseite_schon_angemeldet_meldet_ab_und_endet()
        Dim ordner = NeuerDatenordner()
        Dim dienst = PortaleStarten(ordner)
        Dim f = Starten(ordner)
        Try
            ' Von Hand angemeldet: die Startseite zeigt danach keine Anmeldefelder mehr.
            f.urlBox.Text = "https://photon-control.net/pages/index.aspx?lang=1"
            ' Button1 is followed by a wait until the loaded document contains the customer-number
            ' field.
            f.Button1.PerformClick()
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.All("userLogin_txtKdNr") IsNot Nothing))
            ' The fields are filled and the login button is clicked through the DOM, just as a
            ' user would do by hand.
            f.Browser.Document.All("userLogin_txtKdNr").SetAttribute("value", "CUSTOMER_NUMBER")
            f.Browser.Document.All("userLogin_txtZugangsCode").SetAttribute("value", "ACCESS_CODE")
            f.Browser.Document.All("userLogin_btnLogin").InvokeMember("click")
            ' A page titled "Status" marks the session as logged in.
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.Title = "Status"))
            f.CheckBox2.Checked = False
            Zeigen(f.minuteRefreshButton)
            f.minuteRefreshButton.PerformClick()
            ' WebStatus switches synchronously inside the click, before any page has loaded.
            Assert.Equal("Minutenwerte", f.WebStatus)
            Assert.True(WartenBis(Function() f.WebStatus = "Idle"))
            ' This part ends on a "login page requested" status. The 002 part expects a logout
            ' message instead.
            Assert.Equal("Minutenwerte: Loginseite angefordert", f.statusBox.Text)
            ' The login field showing up again proves that the session was logged out.
            Assert.True(WartenBis(Function() f.Browser.Document IsNot Nothing AndAlso f.Browser.Document.All("userLogin_txtKdNr") IsNot Nothing), "abgemeldet")
        Finally
            f.Close()
            PortaleBeenden(dienst)
        End Try
    End Sub

    <Fact>
    Public Sub Minuten_Aktualisieren_nach_dem_letzten_Tagesstand_meldet_sich()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        ' Message texts shown while the form runs are collected here until the Using block ends.
        Using meldungen As New Meldungen
            Dim f = Starten(ordner)
            Try
                f.CheckBox2.Checked = True
                ' Today's date is set, which lies after the last day the day tables cover. The
                ' minute refresh is therefore refused with exactly one message, and no web request
                ' starts.
                f.dayBox.Text = Today.Day.ToString
                f.monthBox.Text = Today.Month.ToString
                f.yearBox.Text = Today.Year.ToString
                Zeigen(f.minuteRefreshButton)
                f.minuteRefreshButton.PerformClick()
                Assert.Equal({"Minutenwerte sind erst nach erfolgreicher Aktualisierung der Tageswerte für diesen Tag verfügbar"}, meldungen.Texte)
                Assert.Equal("Idle", f.WebStatus)
            Finally
                f.Close()
            End Try
        End Using
    End Sub

End Class
