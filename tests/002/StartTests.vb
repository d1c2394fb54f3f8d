Imports _2011_08_18_SelteLio_Webseite_auslesen
Imports Einstellungen = _2011_08_18_SelteLio_Webseite_auslesen.My.MySettings

Public Class StartTests

    <Fact>
    Public Sub Start_zeigt_den_Monat_von_gestern()
        ' NeuerDatenordner gives each test its own empty folder and makes it the working
        ' directory, so tables from other tests cannot be read here.
        Dim ordner = NeuerDatenordner()
        Dim j = Gestern.Year, m = Gestern.Month
        Daten(ordner, New Date(j - 1, 1, 1), Gestern)
        ' Die dritte Anlage endet einen Tag früher (am Monatsersten: am Ersten).
        Dim endeTV = Math.Max(1, Gestern.Day - 1)
        Tagestabelle(ordner, 1665, j, m, Enumerable.Range(1, endeTV).ToDictionary(Function(t) t, Function(t) Wert(2, j, m, t)))
        Dim vorgestern = Today.AddDays(-2)
        ' The day before yesterday is in the same month as yesterday only when today is after the
        ' 2nd, so only then is its minute table written and checked on the chart.
        If Today.Day > 2 Then Minuten(ordner, vorgestern)
        Dim f = Starten(ordner)
        Try
            Assert.Equal(m & "|" & j, f.monthBox.Text & "|" & f.yearBox.Text)
            Assert.Equal(33, f.dayList.Items.Count)
            Assert.Equal(Z(Wert(0, j, m, Gestern.Day)), Zelle(f.dayList, Gestern.Day - 1, 1).Text)
            Assert.Equal(Wert(1, j, m, Gestern.Day).ToString("####"), Zelle(f.dayCompareList, Gestern.Day - 1, 2).Text)
            Assert.Equal(Ist(0, j, m).ToString("####"), Zelle(f.monthList, m - 1, 1).Text)
            Assert.Equal(Ist(2, j, m).ToString("####"), Zelle(f.monthCompareList, m - 1, 3).Text)
            If Today.Day > 2 Then MinutenGezeigt(f.minuteChart, vorgestern.Day)
            Dim datum = Gestern.ToString("dd.MM.yyyy")
            ' This is false except when yesterday was the 1st, because endeTV then equals
            ' Gestern.Day.
            Dim tvAktuell = endeTV = Gestern.Day
            Assert.Equal({datum, datum, New Date(j, m, endeTV).ToString("dd.MM.yyyy")}, {f.Label2.Text, f.Label7.Text, f.Label6.Text})
            Assert.Equal({"aktuell", "aktuell", If(tvAktuell, "aktuell", "nicht aktuell")}, {f.Label8.Text, f.Label10.Text, f.Label9.Text})
            Assert.Equal(If(tvAktuell, "Daten aktuell", "Daten teils aktuell"), f.Label1.Text)
            ' Derselbe Monat des Vorjahres ändert den Stand nicht.
            f.Button8.PerformClick()
            Assert.Equal({datum, If(tvAktuell, "Daten aktuell", "Daten teils aktuell")}, {f.Label2.Text, f.Label1.Text})
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the form open for the next
            ' test.
            f.Close()
        End Try
    End Sub

End Class
