' Stand-in for the two web portals the programs read, photon-control.net and pv-log.com, as the
' programs use them; no portal can be reached here. One small HTTP server on 127.0.0.1 that takes
' absolute-form requests ("GET https://photon-control.net/pages/index.aspx HTTP/1.1"), so that
' http_proxy=http://127.0.0.1:<port> points the programs' own addresses at it.
'   Portale.exe <port> <readings file> <accounts>
' readings file: one line "plant;yyyy-MM-dd;kWh" (kWh with a decimal point) per plant and day,
'   "#" starts a comment. Every table is computed from it: a day row is the day's kWh, a month row
'   the sum of its days, the minute values of a day a plain half sine from 6:00 to 20:00 whose
'   energy is the day's kWh.
' accounts: "customer:code,customer:code,..." (or @file with one "customer:code" a line).
' photon-control.net: pages/index.aspx (login form userLogin_txtKdNr, userLogin_txtZugangsCode,
'   userLogin_btnLogin; when logged in only the button userLogin_btnLogout, which every page then
'   has), pages/status.aspx, pages/showStat.aspx (a form posting back ctrTimeline$mnuJahr and
'   ctrTimeline$mnuMonat), pages/chartdata.aspx?id=&d=&m=&y=&group=t|m|min&chartTitle= (prepares
'   WebCharts/<id>_<y>_<m>_<d>_<group>.txt and answers a page holding the chartTitle), WebCharts/
'   (the prepared tables, text/plain, decimal comma). Pages other than index.aspx need a login.
' pv-log.com: Anlage/<n>.php?File=days_hist.js (lines da[dx++]="dd.MM.yyyy|Wh;W", newest first)
'   and Anlage/<n>.php?File=min_day.js&Datum=dd.MM.yyyy (lines da[dx++]="HH:mm|W", one a minute);
'   Anlage 51 is plant 1596, 149 is 1665.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module Server
    Private ReadOnly De As New CultureInfo("de-DE")
    Private ReadOnly Ertraege As New Dictionary(Of Integer, SortedDictionary(Of Date, Double))
    Private ReadOnly Konten As New Dictionary(Of String, String)
    Private ReadOnly Sitzungen As New Dictionary(Of String, Sitzung)
    Private ReadOnly Tabellen As New Dictionary(Of String, String)
    Private ReadOnly PvLog As New Dictionary(Of Integer, Integer) From {{51, 1596}, {149, 1665}}

    Private Class Sitzung
        Public Kunde As String
        Public Jahr As String = ""
        Public Monat As String = ""
    End Class

    Public Sub Main(ByVal args As String())
        If args.Length < 3 Then
            Console.Error.WriteLine("Portale.exe <port> <readings file> <accounts>")
            Environment.Exit(2)
        End If
        For Each zeile In File.ReadAllLines(args(1))
            Dim z = zeile.Split("#"c)(0).Trim()
            If z = "" Then Continue For
            Dim f = z.Split(";"c)
            Dim anlage = CInt(f(0))
            If Not Ertraege.ContainsKey(anlage) Then Ertraege(anlage) = New SortedDictionary(Of Date, Double)
            Ertraege(anlage)(Date.ParseExact(f(1).Trim(), "yyyy-MM-dd", CultureInfo.InvariantCulture)) = Double.Parse(f(2), CultureInfo.InvariantCulture)
        Next
        Dim konto = If(args(2).StartsWith("@"), File.ReadAllLines(args(2).Substring(1)), args(2).Split(","c))
        For Each k In konto
            If k.Contains(":") Then Konten(k.Split(":"c)(0).Trim()) = k.Split(":"c)(1).Trim()
        Next
        Dim hoerer As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        hoerer.Start()
        Console.WriteLine("Portale auf 127.0.0.1:" & args(0))
        While True
            Dim client = hoerer.AcceptTcpClient()
            Dim t As New Thread(Sub() Bedienen(client))
            t.IsBackground = True
            t.Start()
        End While
    End Sub

    Private Sub Bedienen(ByVal client As TcpClient)
        Using client
            Try
                Dim strom = client.GetStream()
                Dim kopf = ZeileLesen(strom)
                If kopf = "" Then Exit Sub
                Dim teile = kopf.Split(" "c)
                Dim methode = teile(0), ziel = teile(1)
                Dim header As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim z = ZeileLesen(strom)
                    If z = "" Then Exit Do
                    Dim i = z.IndexOf(":"c)
                    If i > 0 Then header(z.Substring(0, i).Trim()) = z.Substring(i + 1).Trim()
                Loop
                Dim rumpf = ""
                ' Only a body announced by Content-Length is read, so a chunked request body is
                ' taken as empty here, while an HTTP/1.1 server must accept chunked requests.
                If header.ContainsKey("Content-Length") Then
                    Dim n = CInt(header("Content-Length")), daten(n - 1) As Byte, gelesen = 0
                    While gelesen < n
                        Dim r = strom.Read(daten, gelesen, n - gelesen)
                        If r <= 0 Then Exit While
                        gelesen += r
                    End While
                    rumpf = Encoding.UTF8.GetString(daten, 0, gelesen)
                End If
                If Not ziel.Contains("://") Then ziel = "http://" & If(header.ContainsKey("Host"), header("Host"), "localhost") & ziel
                Dim uri As New Uri(ziel)
                Dim keks = ""
                If header.ContainsKey("Cookie") Then
                    For Each c In header("Cookie").Split(";"c)
                        If c.Trim().StartsWith("ASP.NET_SessionId=") Then keks = c.Trim().Substring(18)
                    Next
                End If
                Dim antwort = Beantworten(methode, uri, Formular(rumpf), keks)
                Console.WriteLine(methode & " " & ziel & " -> " & antwort.Code)
                Dim aus = Encoding.UTF8.GetBytes(antwort.Text)
                Dim sb As New StringBuilder()
                sb.Append("HTTP/1.1 " & antwort.Code & vbCrLf)
                sb.Append("Content-Type: " & antwort.Art & "; charset=utf-8" & vbCrLf)
                sb.Append("Content-Length: " & aus.Length & vbCrLf)
                If antwort.Ort IsNot Nothing Then sb.Append("Location: " & antwort.Ort & vbCrLf)
                ' The session cookie is set without HttpOnly, unlike ASP.NET, which marks
                ' ASP.NET_SessionId as HttpOnly.
                If antwort.Keks IsNot Nothing Then sb.Append("Set-Cookie: ASP.NET_SessionId=" & antwort.Keks & "; path=/" & vbCrLf)
                sb.Append("Connection: close" & vbCrLf & vbCrLf)
                Dim k = Encoding.ASCII.GetBytes(sb.ToString())
                strom.Write(k, 0, k.Length)
                strom.Write(aus, 0, aus.Length)
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
            End Try
        End Using
    End Sub

    Private Function ZeileLesen(ByVal s As Stream) As String
        Dim b As New List(Of Byte)
        Do
            Dim c = s.ReadByte()
            If c < 0 OrElse c = 10 Then Exit Do
            If c <> 13 Then b.Add(CByte(c))
        Loop
        Return Encoding.ASCII.GetString(b.ToArray())
    End Function

    Private Function Formular(ByVal s As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each p In s.TrimStart("?"c).Split("&"c)
            If p = "" Then Continue For
            Dim i = p.IndexOf("="c)
            Dim k = If(i < 0, p, p.Substring(0, i)), v = If(i < 0, "", p.Substring(i + 1))
            d(WebUtility.UrlDecode(k)) = WebUtility.UrlDecode(v)
        Next
        Return d
    End Function

    Private Class Antwort
        Public Code As String = "200 OK"
        Public Art As String = "text/html"
        Public Text As String = ""
        Public Ort As String
        Public Keks As String
    End Class

    Private Function Beantworten(ByVal methode As String, ByVal uri As Uri, ByVal form As Dictionary(Of String, String), ByVal keks As String) As Antwort
        Dim host = uri.Host.ToLowerInvariant()
        Dim q = Formular(uri.Query)
        If host.EndsWith("pv-log.com") Then Return PvLogSeite(uri, q)
        If Not host.EndsWith("photon-control.net") Then Return Fehlt(uri)
        Dim a As New Antwort()
        Dim s As Sitzung = Nothing
        SyncLock Sitzungen
            If keks = "" OrElse Not Sitzungen.TryGetValue(keks, s) Then
                ' ASP.NET session IDs are 24 characters drawn from lowercase letters and the
                ' digits 0 to 5, while this one is 24 hexadecimal digits.
                keks = Guid.NewGuid().ToString("N").Substring(0, 24)
                s = New Sitzung()
                Sitzungen(keks) = s
                a.Keks = keks
            End If
        End SyncLock
        Dim pfad = uri.AbsolutePath.ToLowerInvariant()
        Dim basis = uri.GetLeftPart(UriPartial.Authority)
        ' Login and logout are posted from any page's form.
        If methode = "POST" AndAlso form.ContainsKey("userLogin$btnLogout") Then
            s.Kunde = Nothing
            Return Umleiten(a, basis & "/pages/index.aspx?lang=1")
        End If
        If methode = "POST" AndAlso form.ContainsKey("userLogin$btnLogin") Then
            Dim kd = If(form.ContainsKey("userLogin$txtKdNr"), form("userLogin$txtKdNr"), "")
            Dim code = If(form.ContainsKey("userLogin$txtZugangsCode"), form("userLogin$txtZugangsCode"), "")
            If Konten.ContainsKey(kd) AndAlso Konten(kd) = code Then
                s.Kunde = kd
                Return Umleiten(a, basis & "/pages/status.aspx?lang=1")
            End If
            a.Text = Seite("Anmeldung", LoginFormular("Anmeldung fehlgeschlagen: Kundennummer oder Zugangscode falsch."))
            Return a
        End If
        If pfad = "/pages/index.aspx" Then
            a.Text = Seite("Anmeldung", If(s.Kunde Is Nothing, LoginFormular(""), "<p>Angemeldet als " & s.Kunde & "</p>" & Abmelden()))
            Return a
        End If
        If s.Kunde Is Nothing Then
            If pfad.StartsWith("/pages/") OrElse pfad.StartsWith("/webcharts/") Then Return Umleiten(a, basis & "/pages/index.aspx?lang=1")
            Return Fehlt(uri)
        End If
        Select Case pfad
            Case "/pages/status.aspx"
                a.Text = Seite("Status", "<p>Kunde " & s.Kunde & ": Anlagen " & String.Join(", ", Ertraege.Keys) & "</p>" & Abmelden())
            Case "/pages/showstat.aspx"
                If methode = "POST" Then
                    Dim ereignis = If(form.ContainsKey("__EVENTTARGET"), form("__EVENTTARGET"), "")
                    Dim arg = If(form.ContainsKey("__EVENTARGUMENT"), form("__EVENTARGUMENT"), "")
                    If ereignis = "ctrTimeline$mnuJahr" Then s.Jahr = arg
                    If ereignis = "ctrTimeline$mnuMonat" Then s.Monat = arg
                End If
                Dim jahre = Ertraege.Values.SelectMany(Function(e) e.Keys).Select(Function(d) d.Year).Distinct().OrderBy(Function(j) j)
                Dim sb As New StringBuilder()
                sb.Append("<form method=""post"" action=""showStat.aspx" & WebUtility.HtmlEncode(uri.Query) & """ id=""aspnetForm"">")
                sb.Append("<input type=""hidden"" name=""__EVENTTARGET"" id=""__EVENTTARGET"" value="""" />")
                sb.Append("<input type=""hidden"" name=""__EVENTARGUMENT"" id=""__EVENTARGUMENT"" value="""" />")
                sb.Append("<div id=""ctrTimeline_mnuJahr"">")
                For Each j In jahre
                    sb.Append("<a href=""javascript:__doPostBack('ctrTimeline$mnuJahr','" & j & "')"">" & j & "</a> ")
                Next
                sb.Append("</div><div id=""ctrTimeline_mnuMonat"">")
                For m = 1 To 12
                    sb.Append("<a href=""javascript:__doPostBack('ctrTimeline$mnuMonat','" & m & "')"">" & m & "</a> ")
                Next
                sb.Append("</div><p>Auswahl: Jahr " & s.Jahr & ", Monat " & s.Monat & "</p>")
                sb.Append("<input type=""submit"" name=""userLogin$btnLogout"" id=""userLogin_btnLogout"" value=""Abmelden"" /></form>")
                a.Text = Seite("Auswertung", sb.ToString())
            Case "/pages/chartdata.aspx"
                Dim id = CInt(Val(Wert(q, "id"))), d = CInt(Val(Wert(q, "d"))), m = CInt(Val(Wert(q, "m"))), j = CInt(Val(Wert(q, "y")))
                Dim gruppe = Wert(q, "group")
                Dim name = id & "_" & j & "_" & m & "_" & d & "_" & gruppe & ".txt"
                Dim titel = Wert(q, "chartTitle")
                SyncLock Tabellen
                    Tabellen(name.ToLowerInvariant()) = Tabelle(id, j, m, d, gruppe, titel)
                End SyncLock
                a.Text = Seite(titel, "<h2>" & WebUtility.HtmlEncode(titel) & "</h2><p>Tabelle: <a href=""../WebCharts/" & name & """>" & name & "</a></p>" & Abmelden())
            Case Else
                If pfad.StartsWith("/webcharts/") Then
                    Dim t As String = Nothing
                    SyncLock Tabellen
                        Tabellen.TryGetValue(pfad.Substring(11), t)
                    End SyncLock
                    If t Is Nothing Then Return Fehlt(uri)
                    a.Art = "text/plain"
                    a.Text = t
                Else
                    Return Fehlt(uri)
                End If
        End Select
        Return a
    End Function

    Private Function Wert(ByVal q As Dictionary(Of String, String), ByVal k As String) As String
        Return If(q.ContainsKey(k), q(k), "")
    End Function

    Private Function Umleiten(ByVal a As Antwort, ByVal ort As String) As Antwort
        a.Code = "302 Found"
        a.Ort = ort
        a.Text = Seite("Object moved", "<a href=""" & ort & """>here</a>")
        Return a
    End Function

    Private Function Fehlt(ByVal uri As Uri) As Antwort
        Return New Antwort With {.Code = "404 Not Found", .Text = Seite("404", "<p>Nicht gefunden: " & WebUtility.HtmlEncode(uri.AbsoluteUri) & "</p>")}
    End Function

    Private Function Seite(ByVal titel As String, ByVal inhalt As String) As String
        Return "<!DOCTYPE html><html><head><title>" & WebUtility.HtmlEncode(titel) & "</title></head><body>" & inhalt & "</body></html>"
    End Function

    Private Function LoginFormular(ByVal meldung As String) As String
        Return "<form method=""post"" action=""index.aspx?lang=1"" id=""form1"">" &
            "<input type=""hidden"" name=""__VIEWSTATE"" id=""__VIEWSTATE"" value=""dDwtMTs7Pg=="" />" &
            If(meldung = "", "", "<p class=""fehler"">" & meldung & "</p>") &
            "Kundennummer <input type=""text"" name=""userLogin$txtKdNr"" id=""userLogin_txtKdNr"" value="""" /> " &
            "Zugangscode <input type=""password"" name=""userLogin$txtZugangsCode"" id=""userLogin_txtZugangsCode"" value="""" /> " &
            "<input type=""submit"" name=""userLogin$btnLogin"" id=""userLogin_btnLogin"" value=""Anmelden"" /></form>"
    End Function

    Private Function Abmelden() As String
        Return "<form method=""post"" action=""index.aspx?lang=1"" id=""form1""><input type=""submit"" name=""userLogin$btnLogout"" id=""userLogin_btnLogout"" value=""Abmelden"" /></form>"
    End Function

    Private Function Tage(ByVal id As Integer) As SortedDictionary(Of Date, Double)
        Dim e As SortedDictionary(Of Date, Double) = Nothing
        If Ertraege.TryGetValue(id, e) Then Return e
        Return New SortedDictionary(Of Date, Double)
    End Function

    ' Watt in each minute of a day with the given kWh: a half sine from 6:00 to 20:00.
    Private Function Minuten(ByVal kWh As Double) As Double()
        Dim w(1439) As Double, summe = 0.0
        For i = 361 To 1199
            w(i) = Math.Sin(Math.PI * (i - 360) / 840.0)
            summe += w(i)
        Next
        For i = 0 To 1439
            w(i) = Math.Round(w(i) * kWh * 1000.0 * 60.0 / summe, 1)
        Next
        Return w
    End Function

    Private Function Tabelle(ByVal id As Integer, ByVal j As Integer, ByVal m As Integer, ByVal d As Integer, ByVal gruppe As String, ByVal titel As String) As String
        Dim sb As New StringBuilder()
        Dim e = Tage(id)
        sb.Append(titel.Replace("_", " ").Replace(";", "").Trim() & vbLf)
        Select Case gruppe
            Case "t"
                sb.Append("Tageswerte " & m & "/" & j & vbLf & "--------" & vbLf & "Tag; Monat; Jahr; Einspeisung in kWh" & vbLf)
                For Each t In e.Where(Function(x) x.Key.Year = j AndAlso x.Key.Month = m)
                    sb.Append(t.Key.Day & "; " & m & "; " & j & "; " & t.Value.ToString("0.000", De) & vbLf)
                Next
            Case "m"
                sb.Append("Monatswerte " & j & vbLf & "--------" & vbLf & "Monat; Jahr; Einspeisung in kWh" & vbLf)
                For mo = 1 To 12
                    Dim monat = mo
                    Dim tage = e.Where(Function(x) x.Key.Year = j AndAlso x.Key.Month = monat).ToList()
                    If tage.Count > 0 Then sb.Append(mo & "; " & j & "; " & tage.Sum(Function(x) x.Value).ToString("0.000", De) & vbLf)
                Next
            Case "min"
                sb.Append("Minutenwerte " & d & "." & m & "." & j & vbLf & "--------" & vbLf & "Zeit; Tag; Monat; Jahr; Leistung in W" & vbLf)
                Dim tag As New Date(j, m, d), kWh = 0.0
                e.TryGetValue(tag, kWh)
                Dim w = Minuten(kWh)
                For i = 0 To 1439
                    sb.Append((i \ 60) & "; " & (i Mod 60).ToString("00") & "; " & d & "; " & m & "; " & j & "; " & w(i).ToString("0.0", De) & vbLf)
                Next
        End Select
        Return sb.ToString()
    End Function

    Private Function PvLogSeite(ByVal uri As Uri, ByVal q As Dictionary(Of String, String)) As Antwort
        Dim m = System.Text.RegularExpressions.Regex.Match(uri.AbsolutePath, "^/Anlage/(\d+)\.php$")
        If Not m.Success OrElse Not PvLog.ContainsKey(CInt(m.Groups(1).Value)) Then Return Fehlt(uri)
        Dim e = Tage(PvLog(CInt(m.Groups(1).Value)))
        Dim sb As New StringBuilder()
        Select Case Wert(q, "File")
            Case "days_hist.js"
                For Each t In e.Reverse()
                    Dim w = Minuten(t.Value)
                    sb.Append("da[dx++]=""" & t.Key.ToString("dd.MM.yyyy", CultureInfo.InvariantCulture) & "|" & Math.Round(t.Value * 1000) & ";" & Math.Round(w.Max()) & """" & vbLf)
                Next
            Case "min_day.js"
                Dim tag = Date.ParseExact(Wert(q, "Datum"), "dd.MM.yyyy", CultureInfo.InvariantCulture), kWh = 0.0
                e.TryGetValue(tag, kWh)
                Dim w = Minuten(kWh)
                For i = 0 To 1439
                    sb.Append("da[dx++]=""" & (i \ 60).ToString("00") & ":" & (i Mod 60).ToString("00") & "|" & Math.Round(w(i)) & """" & vbLf)
                Next
            Case Else
                Return Fehlt(uri)
        End Select
        Return New Antwort With {.Art = "application/x-javascript", .Text = sb.ToString()}
    End Function
End Module
