' Stand-in für den Photon-Datenlogger einer Anlage (Home oder Pellarex), den Istwert abfragt:
' ein kleiner HTTP-Server, der cgi-bin/menu.cgi?mode=data mit einer Seite beantwortet, in der nach
' "Feed" der Zählerstand als value="<kWh>" read... steht. Der Zähler wächst mit der Laufzeit.
'   mono Logger.exe [Adresse=127.0.0.1] [Port=80] [Startstand kWh=10000] [Leistung kW=3.6]
Imports System.Globalization
Imports System.Net
Imports System.Text

Module Logger

    Sub Main(ByVal args() As String)
        Dim adresse As String = If(args.Length > 0, args(0), "127.0.0.1")
        Dim port As String = If(args.Length > 1, args(1), "80")
        Dim startstand As Double = If(args.Length > 2, Double.Parse(args(2), CultureInfo.InvariantCulture), 10000)
        Dim leistung As Double = If(args.Length > 3, Double.Parse(args(3), CultureInfo.InvariantCulture), 3.6)
        Dim beginn As Date = Now
        Dim server As New HttpListener
        server.Prefixes.Add("http://" & adresse & ":" & port & "/")
        server.Start()
        Console.WriteLine("Logger bereit auf " & adresse & ":" & port)
        Do
            Dim anfrage = server.GetContext()
            Dim seite As String
            If anfrage.Request.Url.AbsolutePath = "/cgi-bin/menu.cgi" AndAlso anfrage.Request.QueryString("mode") = "data" Then
                Dim stand As Double = startstand + leistung * (Now - beginn).TotalHours
                seite = "<html><head><title>Photon Logger</title></head><body><table>" &
                        "<tr><td>Feed</td><td><input type=""text"" value=""" & stand.ToString("0.000", CultureInfo.InvariantCulture) & """ readonly></td></tr>" &
                        "</table></body></html>"
            Else
                anfrage.Response.StatusCode = 404
                seite = "<html><body>nicht gefunden</body></html>"
            End If
            Dim daten = Encoding.ASCII.GetBytes(seite)
            anfrage.Response.ContentType = "text/html"
            anfrage.Response.OutputStream.Write(daten, 0, daten.Length)
            anfrage.Response.Close()
        Loop
    End Sub

End Module
