Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports _2011_02_25_SelteLio_Webseite_auslesen
Imports Chart = System.Windows.Forms.DataVisualization.Charting.Chart

''' <summary>
''' Merkt sich den Text jeder Meldung (MessageBox, MsgBox) und schließt sie mit OK. Der Zeitgeber
''' läuft im Thread der Form, also auch in der Schleife der Meldung; anders als "xdotool key Return"
''' trifft er nie ein anderes Fenster, das auf demselben Display den Fokus hat.
''' </summary>
Friend Class Meldungen
    Implements IDisposable
    ''' <summary>
    ''' Message texts in the order the timer found them; the tests check their count and their
    ''' content.
    ''' </summary>
    Public ReadOnly Texte As New List(Of String)
    ''' <summary>
    ''' Starts ticking as soon as a Meldungen exists, so it must be created before the form shows
    ''' any dialog, and ended by its Using block.
    ''' </summary>
    Private WithEvents Uhr As New Timer With {.Interval = 500, .Enabled = True}

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        ' ToList takes a snapshot first, because setting DialogResult closes the box and so
        ' changes Application.OpenForms while it is being walked.
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
            ' The text is read from the private field before the box closes.
            Texte.Add(CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            ' Setting DialogResult ends the modal loop of the box just as pressing OK would.
            box.DialogResult = DialogResult.OK
        Next
    End Sub

    ''' <summary>
    ''' Only stops further ticks; Texte can still be read afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class

''' <summary>
''' Die Ansichten von 001 auf Datenfiles im Datenordner, bedient wie ein Benutzer. Die Erwartungen
''' sind aus den Daten gerechnet: kWp je Anlage, 950 kWh/kWp im Jahr, verteilt nach Verteil.
''' </summary>
Public Class AnsichtenTests

    ''' <summary>
    ''' Ids, KWp and the delegates' k are parallel: index k names the same plant everywhere, and the
    ''' asserts hard-code 11.27 for k = 0 and 29.88 and 84.04 for the others.
    ''' </summary>
    Friend Shared ReadOnly Ids() As Integer = {1596, 1675, 1665}
    Friend Shared ReadOnly KWp() As Double = {11.27, 29.88, 84.04}
    ''' <summary>
    ''' Monthly shares of the year in percent; they add up to exactly 100, so the target for month i
    ''' is 950 * Verteil(i - 1) / 100 = 9.5 * Verteil(i - 1) kWh/kWp, e.g. January 28.5.
    ''' </summary>
    Friend Shared ReadOnly Verteil() As Double = {3, 5, 8, 11, 13, 13, 13, 12, 9, 7, 3.5, 2.5}

    ''' <summary>Tagestabellen der drei Anlagen k = 0..2 für die Tage 1..bis; gibt die drei Summen.</summary>
    Friend Shared Function Tage(ByVal ordner As String, ByVal jahr As Integer, ByVal monat As Integer, ByVal bis As Integer, ByVal wert As Func(Of Integer, Integer, Double)) As Double()
        For k = 0 To 2
            ' Copies the loop variable so the lambda does not capture k itself.
            Dim a = k
            Tagestabelle(ordner, Ids(k), jahr, monat, Enumerable.Range(1, bis).ToDictionary(Function(t) t, Function(t) wert(a, t)))
        Next
        ' The sums call wert again instead of reading the tables, so wert must give the same value
        ' each time; e.g. (k + 1) * t over 31 days gives 496, 992, 1488.
        Return Enumerable.Range(0, 3).Select(Function(k) Enumerable.Range(1, bis).Sum(Function(t) wert(k, t))).ToArray
    End Function

    ''' <summary>Monatstabellen der drei Anlagen; Monate mit dem Wert 0 fehlen.</summary>
    Private Shared Sub Monate(ByVal ordner As String, ByVal jahr As Integer, ByVal wert As Func(Of Integer, Integer, Double))
        For k = 0 To 2
            Dim a = k
            ' Months whose value is 0 are left out of the table, so "0" means "no entry", not a
            ' stored zero.
            Monatstabelle(ordner, Ids(k), jahr, Enumerable.Range(1, 12).Where(Function(i) wert(a, i) <> 0).ToDictionary(Function(i) i, Function(i) wert(a, i)))
        Next
    End Sub

    ''' <summary>Wählt wie ein Benutzer den Reiter des Knopfes und klickt ihn.</summary>
    Private Shared Sub Klicken(ByVal knopf As Button)
        Dim seite = TryCast(knopf.Parent, TabPage)
        ' A button outside a TabPage is clicked without changing tabs.
        If seite IsNot Nothing Then CType(seite.Parent, TabControl).SelectedTab = seite
        Warten(50)
        knopf.PerformClick()
        Warten(50)
    End Sub

    ''' <summary>Löst ein geschütztes Ereignis des Steuerelements aus (OnKeyDown, OnLeave).</summary>
    Private Shared Sub Ausloesen(ByVal c As Control, ByVal methode As String, ByVal e As EventArgs)
        ' The method is looked up on Control but invoked on c, so overrides in the control's own
        ' class run; methode must take exactly one argument of the type of e.
        GetType(Control).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Warten(50)
    End Sub

    Friend Shared Function Zeile(ByVal lv As ListView, ByVal i As Integer) As String()
        ' Includes the item's own text as column 0; day lists have rows 0..30 for days, 31 for the
        ' sum and 32 for the month row, month lists 0..11, 12 for the sum and 13..15 for the year
        ' rows.
        Return lv.Items(i).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray
    End Function

    Friend Shared Function Y(ByVal c As Chart, ByVal serie As String) As Double()
        Return c.Series(serie).Points.Select(Function(p) p.YValues(0)).ToArray
    End Function

    Friend Shared Function Titel(ByVal c As Chart) As String
        ' Joins the titles with "|", so "1/2024|Datenfile fehlt" means two titles.
        Return String.Join("|", Enumerable.Range(0, c.Titles.Count).Select(Function(i) c.Titles(i).Text))
    End Function

    ''' <summary>Wie das Programm: unter 0,05 leer, sonst zwei Nachkommastellen.</summary>
    Friend Shared Function N(ByVal x As Double) As String
        ' Negative values are below 0.05 too and also become a single space; 3 / 11.27 = 0.266
        ' gives "0.27" with the culture's decimal separator.
        Return If(x < 0.05, " ", x.ToString("##0.00"))
    End Function

    ''' <summary>Die Spalten Name, Ho, In, TV (kWh) und nHo, nIn, nTV (kWh/kWp) einer Zeile.</summary>
    Private Shared Function Spalten(ByVal name As String, ByVal v() As Double) As IEnumerable(Of String)
        ' Seven strings: name, the three kWh values as whole numbers ("####" turns 0 into ""),
        ' then the three values per kWp through N; v must hold exactly three values in Ids order.
        Return {name}.Concat(v.Select(Function(x) Format(x, "####"))).Concat(v.Select(Function(x, k) N(x / KWp(k))))
    End Function

    ''' <summary>Home je kWp geteilt durch Intego bzw. TV Vital je kWp; 0 ohne Teiler.</summary>
    Private Shared Function Quoten(ByVal v() As Double) As Double()
        ' For k = 1 and 2: (v(0) / 11.27) / (v(k) / KWp(k)); e.g. v = {3, 3, 7} gives 29.88 /
        ' 11.27 = 2.651 for k = 1; a zero divisor gives 0, which N shows as " ".
        Return {1, 2}.Select(Function(k) If(v(k) = 0, 0, v(0) / KWp(0) / (v(k) / KWp(k)))).ToArray
    End Function

    Friend Shared Sub Gleich(ByVal erwartet As IEnumerable(Of Double), ByVal ist As Double())
        ' The counts are compared first, since Zip stops at the shorter sequence and would hide
        ' extra or missing points.
        Assert.Equal(erwartet.Count, ist.Length)
        Assert.All(erwartet.Zip(ist, Function(a, b) Math.Abs(a - b)), Sub(d) Assert.InRange(d, 0, 0.000001))
    End Sub

    <Fact>
    Public Sub Monat_und_Jahr_blaettern_mit_Jahreswechsel()
        Dim ordner = NeuerDatenordner()
        Dim j = Gestern.Year
        Dim jan = Tage(ordner, j, 1, 31, Function(k, t) (k + 1) * t)
        ' Sums per plant: January 496, 992, 1488; December of the previous year 3596, 7192, 10788;
        ' previous January 2046, 4092, 6138.
        Dim dez = Tage(ordner, j - 1, 12, 31, Function(k, t) (k + 1) * (100 + t))
        Dim janVorjahr = Tage(ordner, j - 1, 1, 31, Function(k, t) (k + 1) * (50 + t))
        Monate(ordner, j, Function(k, i) If(i = 1, jan(k), 0))
        Monate(ordner, j - 1, Function(k, i) If(i = 1, janVorjahr(k), If(i = 12, dez(k), 0)))
        For Each id In Ids
            Minutentabelle(ordner, id, New Date(j - 1, 12, 1), Function(mi) 7)
        Next
        Dim f = Starten(ordner)
        Try
            f.dayBox.Text = "1"
            ' Each Button5 click steps one month back, so Gestern.Month - 1 clicks land on January
            ' of the current year.
            For i = 2 To Gestern.Month
                Klicken(f.Button5)
            Next
            Dim pruefen = Sub(monat As Integer, jahr As Integer, summe() As Double, jahresSumme As Double)
                Assert.Equal({monat.ToString, jahr.ToString}, {f.monthBox.Text, f.yearBox.Text})
                Dim mj = monat & "/" & jahr
                Assert.Equal({mj, mj, jahr.ToString, jahr.ToString}, {f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart}.Select(Function(c) Titel(c)))
                ' All sums are whole numbers, so ToString matches the "####" columns; the month
                ' lists' row 12 carries the year sum.
                Assert.Equal(summe.Concat({summe(0), jahresSumme, jahresSumme}).Select(Function(x) x.ToString), Zeile(f.dayList, 31).Skip(1).Take(3).Concat({Zeile(f.dayCompareList, 31)(1), Zeile(f.monthList, 12)(1), Zeile(f.monthCompareList, 12)(1)}))
                ' The Home day chart holds values per kWp, so its points add up to the Home month
                ' sum / 11.27.
                Assert.Equal(summe(0) / 11.27, Y(f.dayChart, "Home").Sum(), 6)
                Assert.StartsWith("1." & monat & "." & jahr, Titel(f.minuteChart))
            End Sub
            pruefen(1, j, jan, jan(0))
            ' One month back from January crosses into December of the previous year.
            Klicken(f.Button5)
            ' That year's Home sum is January plus December: 2046 + 3596 = 5642.
            pruefen(12, j - 1, dez, janVorjahr(0) + dez(0))
            ' The minute chart shows 1.12. of the previous year, the only day with a minute table;
            ' its constant 7 kWh per minute appears as 7 / 11.27.
            Assert.Equal(7 / 11.27, Y(f.minuteChart, "Home")(0), 6)
            Klicken(f.Button6)
            pruefen(1, j, jan, jan(0))
            ' Button8 and Button9 move one year back and forward while keeping month and day.
            Klicken(f.Button8)
            pruefen(1, j - 1, janVorjahr, janVorjahr(0) + dez(0))
            Klicken(f.Button9)
            pruefen(1, j, jan, jan(0))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Tagesgrafik_und_Tagesvergleich_rechnen_je_Tag_mit_0_ohne_Teiler()
        Dim ordner = NeuerDatenordner()
        Dim m = Gestern.Month, laenge = Date.DaysInMonth(Gestern.Year, m)
        ' Tage 1..5; Intego liefert am Tag 2 nichts, TV Vital am Tag 4 nichts.
        Dim wert = Function(k As Integer, t As Integer) As Double
            If t > 5 Or (k = 1 And t = 2) Or (k = 2 And t = 4) Then Return 0
            ' Home gives 3, 5, 7, 9, 11 (sum 35), Intego 3, 0, 9, 12, 15 (39), TV Vital 7, 12, 17,
            ' 0, 27 (63).
            Return If(k = 0, 2 * t + 1, If(k = 1, 3 * t, 5 * t + 2))
        End Function
        Dim summe = Tage(ordner, Gestern.Year, m, 5, wert)
        Dim f = Starten(ordner)
        Try
            ' Month target in kWh/kWp; for June 950 * 13 / 100 = 123.5.
            Dim soll = 950 * Verteil(m - 1) / 100
            Dim prozent = Function(v() As Double, teil As Double) v.Select(Function(x, k) (x / KWp(k) / teil * 100).ToString("###"))
            ' All 31 rows exist even in shorter months; days after 5 hold zeros.
            For t = 1 To 31
                Dim tag = t
                Dim v = Enumerable.Range(0, 3).Select(Function(k) wert(k, tag)).ToArray
                Dim name = If(t < 10, "  " & t, t.ToString)
                Dim tagesgrafik = Spalten(name, v).ToArray
                ' In the daily view the Home kWh column uses N's two decimals, not the
                ' whole-number format of Spalten.
                tagesgrafik(1) = N(v(0))
                ' In June (30 days) the daily target is 4.1167, so Home on day 1 gives 0.2662 /
                ' 4.1167 * 100 = 6.47 → "6".
                Assert.Equal(tagesgrafik.Concat(prozent(v, soll / laenge)), Zeile(f.dayList, t - 1))
                Assert.Equal(Spalten(name, v).Concat(Quoten(v).Select(AddressOf N)), Zeile(f.dayCompareList, t - 1))
                Dim p = f.dayCompareChart.Series("Home/Intego").Points(t - 1)
                ' X is Home's raw kWh, Y the two quotients of Quoten.
                Assert.Equal({v(0), Quoten(v)(0), Quoten(v)(1)}, {p.XValue, p.YValues(0), f.dayCompareChart.Series("Home/TV Vital").Points(t - 1).YValues(0)})
            Next
            ' Column 7 is the first quotient column; Intego's empty day 2 gives 0 in the chart and
            ' " " in the list.
            Assert.Equal({0.0, " "}, {f.dayCompareChart.Series("Home/Intego").Points(1).YValues(0), Zeile(f.dayCompareList, 1)(7)})
            Dim s = Spalten("Summe", summe).ToArray
            Assert.Equal(s.Concat(prozent(summe, soll)), Zeile(f.dayList, 31))
            Assert.Equal(s.Concat(Quoten(summe).Select(AddressOf N)), Zeile(f.dayCompareList, 31))
            ' Monat: Anteil der Tage ohne Ertrag (über 0,05) plus die Erfüllung der Summe.
            Dim ohne() As Double = {laenge - 5, laenge - 4, laenge - 4}
            ' Days without yield: Home from day 6 on, Intego also on day 2, TV Vital also on day
            ' 4. In June Home gives 25 / 30 * 100 + 35 / 11.27 / 123.5 * 100 = 83.33 + 2.51 →
            ' "86".
            Assert.Equal(summe.Select(Function(x, k) (ohne(k) / laenge * 100 + x / KWp(k) / soll * 100).ToString("###")), Zeile(f.dayList, 32).Skip(7))
            For Each serie In {"Home", "Intego", "TV Vital"}
                Dim k = Array.IndexOf({"Home", "Intego", "TV Vital"}, serie)
                Gleich(Enumerable.Range(1, 31).Select(Function(t) wert(k, t) / KWp(k)), Y(f.dayChart, serie))
            Next
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Monatsgrafik_und_Monatsvergleich_mit_Jahr_roll_und_Konsistenz()
        Dim ordner = NeuerDatenordner()
        Dim m = Gestern.Month, j = Gestern.Year - 1, g = Gestern.Day, laenge = Date.DaysInMonth(Gestern.Year, m)
        ' Day values of 1 up to yesterday make yesterday the last day with data.
        Tage(ordner, Gestern.Year, m, g, Function(k, t) 1)
        ' Vorvorjahr voll, Vorjahr ohne den Monat m. Tagestabellen im Vorjahr: a und m zu groß (rot),
        ' b zu klein (grün), c stimmt; sonst fehlen sie (Tagessumme 0: grün).
        Dim alt = Function(k As Integer, i As Integer) As Double
            Return (k + 1) * (20 + i)
        End Function
        Dim wert = Function(k As Integer, i As Integer) As Double
            ' Month m is 0 and is therefore left out of the month table; the 3 * k * i term makes
            ' the plants differ beyond a constant factor.
            Return If(i = m, 0, (k + 1) * (40 + i) + 3 * k * i)
        End Function
        Monate(ordner, j - 1, alt)
        Monate(ordner, j, wert)
        ' Takes three months from 1..4 that are not m.
        Dim mon = {1, 2, 3, 4}.Where(Function(i) i <> m).ToArray
        Dim a = mon(0), b = mon(1), c = mon(2)
        ' Ten days of wert / 10 + 0.3 add up to the month value + 3, so the days exceed the month
        ' entry; b falls short by 3 and c matches.
        Tage(ordner, j, a, 10, Function(k, t) wert(k, a) / 10 + 0.3)
        Tage(ordner, j, b, 10, Function(k, t) wert(k, b) / 10 - 0.3)
        Tage(ordner, j, c, 10, Function(k, t) wert(k, c) / 10)
        ' Month m has full day data but no month entry, so its day sum is larger than the entry's
        ' 0.
        Tage(ordner, j, m, Date.DaysInMonth(j, m), Function(k, t) 1)
        Dim f = Starten(ordner)
        Try
            Klicken(f.Button8)
            ' Der Stand bleibt der von gestern, obwohl der Monat m des Vorjahres bis zum Ende Daten hat.
            Assert.Equal({m.ToString, j.ToString, Gestern.ToString("dd.MM.yyyy"), "Daten aktuell"}, {f.monthBox.Text, f.yearBox.Text, f.Label2.Text, f.Label1.Text})
            For i = 1 To 12
                Dim monat = i
                Dim w = Enumerable.Range(0, 3).Select(Function(k) wert(k, monat)).ToArray
                Dim name = If(i < 10, "  " & i, i.ToString)
                ' January Home gives 41 / 11.27 = 3.638 against a target of 28.5 → "13"; in month
                ' m all three values are 0, which gives "", " " and "".
                Assert.Equal(Spalten(name, w).Concat(w.Select(Function(x, k) (x / KWp(k) / (9.5 * Verteil(monat - 1)) * 100).ToString("###"))), Zeile(f.monthList, i - 1))
                Assert.Equal(Spalten(name, w).Concat(Quoten(w).Select(AddressOf N)), Zeile(f.monthCompareList, i - 1))
                Dim p = f.monthCompareChart.Series("Home/Pellarex").Points(i - 1)
                Assert.Equal({w(0), Quoten(w)(0), w(2) / 84.04}, {p.XValue, p.YValues(0), f.monthChart.Series("Halle West").Points(i - 1).YValues(0)})
                Dim farbe = If(i = a Or i = m, "Red", If(i = c, "", "LimeGreen"))
                ' Default colours are named "WindowText" and are mapped to "", the same value used
                ' for the matching month c; columns 1..3 in both lists make six cells.
                Assert.Equal(Enumerable.Repeat(farbe, 6), {f.monthList, f.monthCompareList}.SelectMany(Function(l) Enumerable.Range(1, 3).Select(Function(k) l.Items(monat - 1).SubItems(k).ForeColor.Name.Replace("WindowText", ""))))
                ' Die Zellfarben werden nur ohne den Stil der Zeile gezeichnet, auch im Januar.
                Assert.Equal({False, False}, {f.monthList.Items(monat - 1).UseItemStyleForSubItems, f.monthCompareList.Items(monat - 1).UseItemStyleForSubItems})
            Next
            Dim s = Enumerable.Range(0, 3).Select(Function(k) Enumerable.Range(1, 12).Sum(Function(i) wert(k, i))).ToArray
            Dim ns = s.Select(Function(x, k) x / KWp(k)).ToArray
            ' The sum row compares with the whole year's 950 kWh/kWp.
            Assert.Equal(Spalten("Summe", s).Concat(ns.Select(Function(x) (x / 950 * 100).ToString("###"))), Zeile(f.monthList, 12))
            Assert.Equal(Spalten("Summe", s).Concat(Quoten(s).Select(AddressOf N)), Zeile(f.monthCompareList, 12))
            ' Jahr: Erfüllung + Anteil des leeren Monats m + der Rest des Monats nach dem Stand (gestern).
            Dim jahr = ns.Select(Function(x) x / 950 * 100 + Verteil(m - 1) + Verteil(m - 1) * (laenge - g) / laenge).ToArray
            Assert.Equal({"Jahr", "%", "", "", "", "", ""}.Concat(jahr.Select(Function(x) x.ToString("###"))), Zeile(f.monthList, 13))
            ' One percent of 950 is 9.5 kWh/kWp, so x * 9.5 turns the percentages into kWh/kWp.
            Assert.Equal({"Jahr", "kWh", j.ToString, "", "", "", ""}.Concat(jahr.Select(Function(x) (x * 9.5).ToString("###"))), Zeile(f.monthList, 14))
            ' roll.: Januar bis m-1 aus diesem Jahr, m bis Dezember aus dem Vorjahr.
            Dim roll = Enumerable.Range(0, 3).Select(Function(k) (Enumerable.Range(1, 12).Sum(Function(i) If(i < m, wert(k, i), alt(k, i))) / KWp(k)).ToString("####0"))
            Assert.Equal({"Jahr", "kWh", "roll.", m.ToString, (j - 1).ToString, (m - 1).ToString, j.ToString}.Concat(roll), Zeile(f.monthList, 15))
            Gleich(Enumerable.Range(1, 12).Select(Function(i) wert(0, i) / 11.27), Y(f.monthChart, "Home"))
            ' Ein Jahr weiter zurück fehlt das Vorjahr: roll. ist unbekannt.
            Klicken(f.Button8)
            Assert.Equal({"unbek.", "unbek.", "unbek."}, Zeile(f.monthList, 15).Skip(7))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Korrekturwerte_ersetzen_Tag_und_Monat_und_melden_falsche_Zeile()
        Dim ordner = NeuerDatenordner()
        Beispieldaten(ordner)
        Dim m = Gestern.Month, mj = "." & Gestern.Month & "." & Gestern.Year, g = Gestern.Day
        ' The first line is a comment; day 0 stands for the month entry; the last line cannot be
        ' parsed.
        File.WriteAllLines(ordner & "Korrekturwerte.txt", {"' Tag 3 Home, Monat Intego, eine kaputte Zeile", "3" & mj & " H 50", "0" & mj & " I 500", "2" & mj & " T ""7""x"})
        Using meldungen As New Meldungen
            Dim f = Starten(ordner)
            Try
                ' Beide Durchgänge durch das File melden die kaputte Zeile.
                Assert.Equal(2, meldungen.Texte.Count)
                Assert.All(meldungen.Texte, Sub(t) Assert.EndsWith("is not valid and will be skipped.", t))
                ' Home: Tag 3 wird 50, die Summe der Tage und der Monat folgen ihm.
                Dim summe = Format(g * (g + 1) / 2 - If(g >= 3, 3, 0) + 50, "####")
                Assert.Equal({"50,00", summe, "50", summe}, {Zeile(f.dayList, 2)(1), Zeile(f.dayList, 31)(1), Zeile(f.dayCompareList, 2)(1), Zeile(f.dayCompareList, 31)(1)})
                ' In the month row Home follows its corrected day sum, while Intego takes the
                ' month correction of 500.
                Assert.Equal({summe, "500", summe, "500"}, Zeile(f.monthList, m - 1).Skip(1).Take(2).Concat(Zeile(f.monthCompareList, m - 1).Skip(1).Take(2)))
                ' Grau: der Tag 3 bei Home, nicht der Tag 2 bei TV Vital (kaputte Zeile, Wert unverändert).
                Assert.Equal(If(g >= 2, "6", ""), Zeile(f.dayList, 1)(3))
                For Each liste In {f.dayList, f.dayCompareList}
                    ' Gainsboro marks the corrected cell (row 2 is day 3, column 1 is Home); the
                    ' rejected cell keeps the list background.
                    Assert.Equal({Color.Gainsboro, liste.BackColor}, {liste.Items(2).SubItems(1).BackColor, liste.Items(1).SubItems(3).BackColor})
                Next
                ' Monat: nur der Monatseintrag ist grau; der Tageseintrag stimmt mit seinen Tagen überein.
                For Each liste In {f.monthList, f.monthCompareList}
                    Dim zeile = liste.Items(m - 1)
                    ' Home's month cell shows the normal foreground because the corrected days and
                    ' the month entry agree.
                    Assert.Equal({liste.BackColor, Color.Gainsboro, liste.ForeColor}, {zeile.SubItems(1).BackColor, zeile.SubItems(2).BackColor, zeile.SubItems(1).ForeColor})
                Next
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Minutenwerte_mit_Tag_vor_zurueck_Enter_Verlassen_und_Aktualisieren()
        Dim ordner = NeuerDatenordner()
        Dim m = Gestern.Month, j = Gestern.Year
        Dim wert = Function(k As Integer, tag As Integer, minute As Integer) As Double
            ' The values differ by day and plant, so a wrong day or series shows up in the
            ' comparison.
            Return minute Mod 97 + 10 * tag + k
        End Function
        For tag = 1 To 2
            For k = 0 To 2
                Dim d = tag, a = k
                Minutentabelle(ordner, Ids(k), New Date(j, m, tag), Function(mi) wert(a, d, mi))
            Next
        Next
        ' The delegate changes a setting on the object it receives before the form starts.
        Dim f = Starten(ordner, Sub(e) e.MinAktNurBeiVollstDaten = True)
        Try
            ' Punkt p ist Zeile 300 + p des Files; nach vier Kopfzeilen steht dort die Minute 295 + p.
            Dim pruefen = Sub(tag As Integer)
                Assert.Equal(tag & "." & m & "." & j, Titel(f.minuteChart))
                For k = 0 To 2
                    Dim a = k
                    Gleich(Enumerable.Range(0, 901).Select(Function(p) wert(a, tag, 295 + p) / KWp(a)), Y(f.minuteChart, {"Home", "Pellarex", "TV Vital"}(k)))
                Next
            End Sub
            f.TabControl1.SelectedTab = f.TabPage7
            f.dayBox.Text = "1"
            ' Enter in dayBox loads the typed day.
            Ausloesen(f.dayBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            pruefen(1)
            Klicken(f.Button11)
            pruefen(2)
            Klicken(f.Button10)
            ' Button10 steps back from day 1 to the last day of the same month, where no table
            ' exists.
            Klicken(f.Button10)
            Assert.Equal(Date.DaysInMonth(j, m) & "." & m & "." & j & "|Datenfile fehlt", Titel(f.minuteChart))
            ' Button11 steps from the last day to day 1 of the same month.
            Klicken(f.Button11)
            pruefen(1)
            For Each eingabe In {"40", ""}
                f.dayBox.Text = eingabe
                Ausloesen(f.dayBox, "OnLeave", EventArgs.Empty)
                ' An invalid or empty day is reset to the last valid day when the box is left.
                Assert.Equal("1", f.dayBox.Text)
            Next
            f.dayBox.Text = "2"
            Ausloesen(f.dayBox, "OnLeave", EventArgs.Empty)
            Assert.Equal("2", f.dayBox.Text)
            ' Leaving the box with a valid day keeps the text but does not redraw;
            ' minuteRefreshButton does that.
            pruefen(1)
            Klicken(f.minuteRefreshButton)
            pruefen(2)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Minutenvergleich_zeigt_Tage_meldet_gleiche_und_Reset_leert()
        Dim ordner = NeuerDatenordner()
        Dim d1 = Today.AddDays(-3), d2 = Today.AddDays(-5)
        For Each d In {d1, d2}
            Dim tag = d.Day
            ' Plant 1675 is index 1, hence the division by 29.88 below.
            Minutentabelle(ordner, 1675, d, Function(mi) mi / 10 + tag)
        Next
        Using meldungen As New Meldungen
            Dim f = Starten(ordner)
            Try
                f.TabControl1.SelectedTab = f.TabPage8
                Warten(50)
                f.RadioButton5.PerformClick()
                f.DateTimePicker1.Value = d1
                ' Each chosen day becomes a series named by its long date.
                Assert.Equal({d1.ToLongDateString}, f.minuteCompareChart.Series.Select(Function(x) x.Name))
                f.DateTimePicker2.Value = d2
                Assert.Empty(meldungen.Texte)
                ' Punkt p ist die Datenzeile 300 + p, also die Minute 299 + p, mal 1/29,88 (Intego).
                For Each d In {d1, d2}
                    Dim tag = d.Day
                    Gleich(Enumerable.Range(0, 901).Select(Function(p) ((299 + p) / 10 + tag) / 29.88), Y(f.minuteCompareChart, d.ToLongDateString))
                Next
                f.DateTimePicker3.Value = d1
                ' Choosing a day that is already shown gives one message and adds no series.
                Assert.Equal({"Fehler: Zwei gleiche Tage gewählt!"}, meldungen.Texte)
                Assert.Equal(2, f.minuteCompareChart.Series.Count)
                Klicken(f.Button14)
                ' Button14 removes every series.
                Assert.Equal(0, f.minuteCompareChart.Series.Count)
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Hilfe_zeigt_den_Hilfetext()
        Using meldungen As New Meldungen
            Dim f = Starten(NeuerDatenordner())
            Try
                Klicken(f.Button2)
                Assert.Equal(1, meldungen.Texte.Count)
                ' The help text arrives as a message box, captured by Meldungen.
                Assert.StartsWith("Das Tool visualisiert Solarertragsdaten", meldungen.Texte(0))
                Assert.Contains("Korrekturwerte.txt", meldungen.Texte(0))
            Finally
                f.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Fehlende_Tabellen_zeigen_Datenfile_fehlt()
        Dim f = Starten(NeuerDatenordner(), Sub(e) e.MinAktNurBeiVollstDaten = True)
        Try
            Dim mj = Gestern.Month & "/" & Gestern.Year & "|Datenfile fehlt"
            ' With an empty data folder every chart title gets the second title "Datenfile fehlt".
            Assert.Equal({mj, mj, mj, mj}, {f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart}.Select(Function(c) Titel(c)))
            Dim tag = f.dayBox.Text & "." & Gestern.Month & "." & Gestern.Year
            Assert.Equal({tag & "|Datenfile fehlt", "Daten nicht aktuell"}, {Titel(f.minuteChart), f.Label1.Text})
            ' Ohne "nur bei vollständigen Daten" zeichnet die Minutenansicht Nullen.
            f.CheckBox2.Checked = False
            Warten(50)
            Assert.Equal(tag, Titel(f.minuteChart))
            ' The minute chart has 901 points, here all zero.
            Assert.Equal(901, Y(f.minuteChart, "Home").Count(Function(x) x = 0))
            ' Ein leeres Jahr zählt als fehlende Tabelle.
            f.yearBox.Text = ""
            ' Setting the checkbox back triggers a redraw with the empty year, so the titles read
            ' "m/" without a year.
            f.CheckBox2.Checked = True
            Warten(50)
            Assert.All({f.dayChart, f.dayCompareChart, f.monthChart, f.monthCompareChart}, Sub(c) Assert.Equal(Gestern.Month & "/|Datenfile fehlt", Titel(c)))
        Finally
            f.Close()
        End Try
    End Sub

End Class
