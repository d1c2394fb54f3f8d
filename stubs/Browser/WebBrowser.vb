' Stand-in for a browser engine behind Mono's System.Windows.Forms.WebBrowser: Mono's control has
' no engine here (no Gecko), so Navigate does nothing and DocumentCompleted never fires. With
' MONO_BROWSER_ENGINE=webkit, Mono.WebBrowser.Manager loads the assembly mono-webkit (next to the
' program) and creates Mono.WebKit.WebBrowser, which implements Mono.WebBrowser.IWebBrowser.
' Mono.WebKit.WebBrowser cannot implement the interface in Visual Basic (its CreateNewWindow event
' has a delegate with a return value, which VB does not allow), so it is a ContextBoundObject
' whose creation hands out a proxy: every call of the interface goes to the engine (Motor) by
' name; adding a handler to an event Motor does not raise does nothing; any other member Motor
' does not have throws NotSupportedException.
' This file: the engine and its navigation. A page is fetched over HTTP on a worker thread, with
' cookies kept, through the proxy in http_proxy when that is set (an https address goes to the
' proxy as a plain request with the absolute address); the finished load is handed to the UI
' thread, so that Navigated and DocumentCompleted come once per load, after the handler that
' navigated has returned. The document is parsed with HtmlAgilityPack (Dom.vb).
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ' What Mono.WebBrowser.Manager creates (Assembly.CreateInstance("Mono.WebKit.WebBrowser")).
    <Vertreter>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    Friend Class VertreterAttribute
        Inherits ProxyAttribute
        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New Vertretung(serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    ' Passes the calls of IWebBrowser to one Motor.
    Friend Class Vertretung
        Inherits RealProxy
        Implements System.Runtime.Remoting.IRemotingTypeInfo
        Private ReadOnly motor As New Motor()

        Public Sub New(ByVal serverType As Type)
            MyBase.New(serverType)
        End Sub

        Public Property TypeName As String Implements System.Runtime.Remoting.IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements System.Runtime.Remoting.IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser) OrElse fromType.IsAssignableFrom(GetType(WebBrowser))
        End Function

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(CType(msg, IConstructionCallMessage), CType(GetTransparentProxy(), MarshalByRefObject))
            End If
            Dim aufruf = CType(msg, IMethodCallMessage)
            Dim name = aufruf.MethodName
            Try
                If name.StartsWith("add_") OrElse name.StartsWith("remove_") Then
                    Dim ereignis = GetType(Motor).GetEvent(name.Substring(name.IndexOf("_"c) + 1))
                    If ereignis IsNot Nothing Then
                        If name.StartsWith("add_") Then
                            ereignis.AddEventHandler(motor, CType(aufruf.Args(0), [Delegate]))
                        Else
                            ereignis.RemoveEventHandler(motor, CType(aufruf.Args(0), [Delegate]))
                        End If
                    End If
                    Return New ReturnMessage(Nothing, Nothing, 0, Nothing, aufruf)
                End If
                Dim typen = CType(aufruf.MethodSignature, Type())
                Dim methode = GetType(Motor).GetMethod(name, BindingFlags.Public Or BindingFlags.Instance, Nothing, typen, Nothing)
                If methode Is Nothing Then Throw New NotSupportedException("IWebBrowser." & name)
                Return New ReturnMessage(methode.Invoke(motor, aufruf.Args), Nothing, 0, Nothing, aufruf)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, aufruf)
            Catch ex As Exception
                Return New ReturnMessage(ex, aufruf)
            End Try
        End Function
    End Class

    ' The engine.
    Public Class Motor

        Private ui As System.Windows.Forms.Control
        Private dokument As Document
        Private ReadOnly navi As Navigation
        Private laufend As Integer
        Friend ReadOnly Cookies As New CookieContainer()

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Public Sub New()
            navi = New Navigation(Me)
        End Sub

        ' Called by the control's constructor on the UI thread: a hidden control of our own carries
        ' the finished loads back to this thread.
        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            ' Unlike a real engine, nothing is drawn into the control's window: the handle, width
            ' and height are ignored and True is always returned, and the hidden control only
            ' serves BeginInvoke.
            ui = New System.Windows.Forms.Control()
            Dim h = ui.Handle
            Return True
        End Function

        ''' <summary>
        ''' Shutdown only makes any pending load be dropped when its result arrives; a request
        ''' already running is not cut off and nothing else is released.
        ''' </summary>
        Public Sub Shutdown()
            Interlocked.Increment(laufend)
        End Sub

        ''' <summary>
        ''' Focus, activation and resizing do nothing in this engine.
        ''' </summary>
        Public Sub FocusIn(ByVal focus As FocusOption)
        End Sub
        Public Sub FocusOut()
        End Sub
        Public Sub Activate()
        End Sub
        Public Sub Deactivate()
        End Sub
        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
        End Sub

        Public ReadOnly Property Initialized As Boolean
            Get
                Return ui IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' No script window is offered: this is always Nothing, even when a document is loaded.
        ''' </summary>
        Public ReadOnly Property Window As IWindow
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Document As IDocument
            Get
                Return dokument
            End Get
        End Property

        ''' <summary>
        ''' Offline is only stored; Laden fetches over the network whatever it holds.
        ''' </summary>
        Public Property Offline As Boolean

        Public ReadOnly Property Navigation As INavigation
            Get
                Return navi
            End Get
        End Property

        ' Starts a load (post Nothing: GET, otherwise POST of the form-encoded body). A later load
        ' replaces one still running.
        Friend Sub Laden(ByVal adresse As String, Optional ByVal post As String = Nothing)
            Dim nr = Interlocked.Increment(laufend)
            ThreadPool.QueueUserWorkItem(
                Sub(o)
                    Dim antwort As Antwort
                    Try
                        antwort = Http.Holen(adresse, post, Cookies)
                    Catch ex As Exception
                        antwort = New Antwort With {.Adresse = adresse, .Art = "text/html",
                            .Text = "<html><head><title>Fehler</title></head><body><h1>Die Seite kann nicht angezeigt werden</h1><p>" &
                                    WebUtility.HtmlEncode(ex.Message) & "</p></body></html>"}
                    End Try
                    Try
                        ui.BeginInvoke(New Action(Sub() Fertig(nr, adresse, antwort)))
                    Catch ex As Exception
                        ' The form is gone.
                    End Try
                End Sub)
        End Sub

        Friend Sub Anhalten()
            Interlocked.Increment(laufend)
        End Sub

        Private Sub Fertig(ByVal nr As Integer, ByVal adresse As String, ByVal antwort As Antwort)
            ' LoadStarted comes only once the response is in, just before LoadCommited and
            ' LoadFinished, so no event marks the time the request is under way; LoadStarted
            ' carries the requested address, the other two the final one after redirects.
            If nr <> laufend Then Exit Sub
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(adresse, ""))
            dokument = New Document(Me, antwort.Adresse, antwort.Art, antwort.Text)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(antwort.Adresse))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(antwort.Adresse))
        End Sub
    End Class

    ' The control's Navigate lands in Go.
    Partial Public Class Navigation
        Implements INavigation
        Private ReadOnly browser As Motor

        Friend Sub New(ByVal browser As Motor)
            Me.browser = browser
        End Sub

        Public Sub Go(ByVal url As String) Implements INavigation.Go
            browser.Laden(url)
        End Sub

        ''' <summary>
        ''' The flags are ignored: loading goes exactly as for the one-argument Go.
        ''' </summary>
        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            browser.Laden(url)
        End Sub

        ''' <summary>
        ''' Stop lets the request run to its end on the worker thread and only discards its result,
        ''' since Fertig then finds a newer number in laufend.
        ''' </summary>
        Public Sub [Stop]() Implements INavigation.Stop
            browser.Anhalten()
        End Sub

        ''' <summary>
        ''' No history is kept: both directions are always False and HistoryCount always 0, whatever
        ''' has been loaded.
        ''' </summary>
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
            Get
                Return 0
            End Get
        End Property
    End Class

    Friend Class Antwort
        Public Adresse As String
        Public Art As String
        Public Text As String
    End Class

    ' A plain HTTP/1.1 client: one connection per request (Connection: close), redirects followed,
    ' cookies in the engine's CookieContainer.
    Friend NotInheritable Class Http
        Private Sub New()
        End Sub

        Friend Shared Function Holen(ByVal adresse As String, ByVal post As String, ByVal cookies As CookieContainer) As Antwort
            Dim proxy = Environment.GetEnvironmentVariable("http_proxy")
            If String.IsNullOrEmpty(proxy) Then proxy = Environment.GetEnvironmentVariable("HTTP_PROXY")
            For schritt = 1 To 10
                Dim uri As New Uri(adresse)
                Dim ziel As String, host As String, port As Integer
                If Not String.IsNullOrEmpty(proxy) Then
                    Dim p As New Uri(If(proxy.Contains("://"), proxy, "http://" & proxy))
                    host = p.Host : port = p.Port : ziel = uri.AbsoluteUri
                ElseIf uri.Scheme = "http" Then
                    host = uri.Host : port = uri.Port : ziel = uri.PathAndQuery
                Else
                    Return Sicher(uri, post, cookies)
                End If
                Dim anfrage As New StringBuilder()
                anfrage.Append(If(post Is Nothing, "GET ", "POST ")).Append(ziel).Append(" HTTP/1.1" & vbCrLf)
                anfrage.Append("Host: " & uri.Authority & vbCrLf)
                anfrage.Append("User-Agent: Mozilla/4.0 (compatible; MSIE 8.0; mono-webkit)" & vbCrLf)
                anfrage.Append("Accept: */*" & vbCrLf)
                Dim keks = cookies.GetCookieHeader(uri)
                If keks <> "" Then anfrage.Append("Cookie: " & keks & vbCrLf)
                Dim rumpf As Byte() = If(post Is Nothing, New Byte() {}, Encoding.UTF8.GetBytes(post))
                If post IsNot Nothing Then
                    anfrage.Append("Content-Type: application/x-www-form-urlencoded" & vbCrLf)
                    anfrage.Append("Content-Length: " & rumpf.Length & vbCrLf)
                End If
                anfrage.Append("Connection: close" & vbCrLf & vbCrLf)
                Dim roh As Byte()
                Using tcp As New TcpClient(host, port), strom = tcp.GetStream(), puffer As New MemoryStream()
                    Dim kopf = Encoding.ASCII.GetBytes(anfrage.ToString())
                    strom.Write(kopf, 0, kopf.Length)
                    strom.Write(rumpf, 0, rumpf.Length)
                    strom.CopyTo(puffer)
                    roh = puffer.ToArray()
                End Using
                Dim ende = Suchen(roh, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf))
                If ende < 0 Then Throw New IOException("Keine gültige Antwort von " & uri.Host)
                Dim zeilen = Encoding.ASCII.GetString(roh, 0, ende).Split({vbCrLf}, StringSplitOptions.None)
                Dim code = CInt(zeilen(0).Split(" "c)(1))
                Dim art = "text/html", ort As String = Nothing, teile = False
                For Each z In zeilen.Skip(1)
                    Dim i = z.IndexOf(":"c)
                    If i < 0 Then Continue For
                    Dim name = z.Substring(0, i).Trim().ToLowerInvariant(), wert = z.Substring(i + 1).Trim()
                    Select Case name
                        Case "set-cookie" : cookies.SetCookies(uri, wert)
                        Case "content-type" : art = wert
                        Case "location" : ort = wert
                        Case "transfer-encoding" : teile = wert.ToLowerInvariant().Contains("chunked")
                    End Select
                Next
                Dim daten = roh.Skip(ende + 4).ToArray()
                If teile Then daten = Entstuecken(daten)
                If (code = 301 OrElse code = 302 OrElse code = 303 OrElse code = 307) AndAlso ort IsNot Nothing Then
                    adresse = New Uri(uri, ort).AbsoluteUri
                    If code <> 307 Then post = Nothing
                    Continue For
                End If
                Return New Antwort With {.Adresse = uri.AbsoluteUri, .Art = art, .Text = Lesen(daten, art)}
            Next
            Throw New IOException("Zu viele Umleitungen")
        End Function

        ' https without a proxy: through the framework's own client.
        Private Shared Function Sicher(ByVal uri As Uri, ByVal post As String, ByVal cookies As CookieContainer) As Antwort
            Dim req = CType(WebRequest.Create(uri), HttpWebRequest)
            req.CookieContainer = cookies
            If post IsNot Nothing Then
                req.Method = "POST"
                req.ContentType = "application/x-www-form-urlencoded"
                Dim rumpf = Encoding.UTF8.GetBytes(post)
                Using s = req.GetRequestStream()
                    s.Write(rumpf, 0, rumpf.Length)
                End Using
            End If
            Using resp = CType(req.GetResponse(), HttpWebResponse), s = resp.GetResponseStream(), m As New MemoryStream()
                s.CopyTo(m)
                Return New Antwort With {.Adresse = resp.ResponseUri.AbsoluteUri, .Art = resp.ContentType, .Text = Lesen(m.ToArray(), resp.ContentType)}
            End Using
        End Function

        Private Shared Function Lesen(ByVal daten As Byte(), ByVal art As String) As String
            Dim kodierung As Encoding = Encoding.UTF8
            Dim i = art.ToLowerInvariant().IndexOf("charset=")
            If i >= 0 Then
                Try
                    kodierung = Encoding.GetEncoding(art.Substring(i + 8).Trim(" "c, """"c, ";"c))
                Catch ex As ArgumentException
                End Try
            End If
            Return kodierung.GetString(daten)
        End Function

        Private Shared Function Suchen(ByVal daten As Byte(), ByVal muster As Byte()) As Integer
            For i = 0 To daten.Length - muster.Length
                Dim j = 0
                While j < muster.Length AndAlso daten(i + j) = muster(j)
                    j += 1
                End While
                If j = muster.Length Then Return i
            Next
            Return -1
        End Function

        Private Shared Function Entstuecken(ByVal daten As Byte()) As Byte()
            Dim aus As New MemoryStream(), pos = 0
            While pos < daten.Length
                Dim zeilenende = Suchen(daten.Skip(pos).ToArray(), {13, 10})
                If zeilenende < 0 Then Exit While
                Dim laenge = Convert.ToInt32(Encoding.ASCII.GetString(daten, pos, zeilenende).Split(";"c)(0).Trim(), 16)
                pos += zeilenende + 2
                If laenge = 0 Then Exit While
                aus.Write(daten, pos, Math.Min(laenge, daten.Length - pos))
                pos += laenge + 2
            End While
            Return aus.ToArray()
        End Function
    End Class

End Namespace
