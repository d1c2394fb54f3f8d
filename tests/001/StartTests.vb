Imports _2011_02_25_SelteLio_Webseite_auslesen
Imports Einstellungen = _2011_02_25_SelteLio_Webseite_auslesen.My.MySettings

Public Class StartTests

    <Fact>
    Public Sub Start_zeigt_den_Monat_von_gestern()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        ' Pellarex hat gestern nichts geliefert (wenn gestern nicht der 1. war); Minutenwerte von vorgestern.
        Dim m = Gestern.Month, j = Gestern.Year, g = Gestern.Day, lahm = g > 1
        ' Plant 1675 gets 2·t kWh for each day before g and 0 on day g. Its last productive day is
        ' therefore g − 1, which is what Label7 and Label10 reflect.
        If lahm Then Tagestabelle(ordner, 1675, j, m, Enumerable.Range(1, g).ToDictionary(Function(t) t, Function(t) If(t = g, 0, 2.0 * t)))
        Dim vorgestern = Today.AddDays(-2)
        For Each id In AnsichtenTests.Ids
            ' Every plant gets a minute table for the day before yesterday, with value minute /
            ' 100.
            Minutentabelle(ordner, id, vorgestern, Function(mi) mi / 100)
        Next
        Dim f = Starten(ordner)
        Try
            Dim stand = Function(d As Date) d.ToString("dd.MM.yyyy")
            Assert.Equal({m.ToString, j.ToString}, {f.monthBox.Text, f.yearBox.Text})
            ' Label2, Label7 and Label6 show each plant's last date in dd.MM.yyyy. Only plant 1675
            ' lags one day, and only when lahm is True.
            Assert.Equal({stand(Gestern), stand(Gestern.AddDays(If(lahm, -1, 0))), stand(Gestern)}, {f.Label2.Text, f.Label7.Text, f.Label6.Text})
            Assert.Equal({"aktuell", If(lahm, "nicht aktuell", "aktuell"), "aktuell"}, {f.Label8.Text, f.Label10.Text, f.Label9.Text})
            Assert.Equal(If(lahm, "Daten teils aktuell", "Daten aktuell"), f.Label1.Text)
            ' Jede Ansicht gefüllt; Home liefert am Tag t genau t kWh.
            Dim mj = m & "/" & j
            ' Both day charts are titled month/year and both month charts only the year.
            Assert.Equal({mj, mj, j.ToString, j.ToString}, {f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart}.Select(Function(c) AnsichtenTests.Titel(c)))
            Assert.Equal({AnsichtenTests.N(g), g.ToString}, {AnsichtenTests.Zeile(f.dayList, g - 1)(1), AnsichtenTests.Zeile(f.dayCompareList, g - 1)(1)})
            ' Home's month sum is the triangular number g(g + 1)/2. For g = 15 that is 120, in
            ' both the month list and the compare list.
            Assert.Equal({g * (g + 1) / 2, g * (g + 1) / 2}.Select(Function(x) x.ToString), {AnsichtenTests.Zeile(f.monthList, m - 1)(1), AnsichtenTests.Zeile(f.monthCompareList, m - 1)(1)})
            ' Jahr % (Home) schon beim Start mit dem Stand gestern: Erfüllung + leere Monate + Rest des Monats.
            Dim summe = Enumerable.Range(1, m).Sum(Function(i) If(i = m, g, Date.DaysInMonth(j, i)) * (If(i = m, g, Date.DaysInMonth(j, i)) + 1) / 2)
            Dim laenge = Date.DaysInMonth(j, m)
            ' The sum is divided by Home's 11.27 kWp and by 950 kWh/kWp to get a percentage. Then
            ' the shares of the months after m are added, plus the unused part of month m's share
            ' scaled by (length − g)/length.
            Dim jahr = summe / 11.27 / 950 * 100 + AnsichtenTests.Verteil.Skip(m).Sum() + AnsichtenTests.Verteil(m - 1) * (laenge - g) / laenge
            Assert.Equal(jahr.ToString("###"), AnsichtenTests.Zeile(f.monthList, 13)(7))
            ' From the 3rd of the month on, the day before yesterday lies in the same month as
            ' yesterday. Only then is the minute chart checked.
            If Today.Day > 2 Then
                Assert.Equal(vorgestern.ToString("d.M.yyyy"), AnsichtenTests.Titel(f.minuteChart))
                ' The expected value 2.95 comes from the generator value 295/100, divided by
                ' Home's 11.27 kWp.
                Assert.Equal(2.95 / 11.27, AnsichtenTests.Y(f.minuteChart, "Home")(0), 9)
            End If
        Finally
            f.Close()
        End Try
    End Sub

End Class
