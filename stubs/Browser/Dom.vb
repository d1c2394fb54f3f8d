' Stand-in for a browser engine behind Mono's System.Windows.Forms.WebBrowser (see WebBrowser.vb).
' This file: the document model the control reads, over a page parsed by HtmlAgilityPack:
' DocumentElement, All (document.all: the html element first, then every element in document
' order), elements by id, attributes, OuterHTML/InnerHTML/InnerText, Title and Url. A text/plain
' answer becomes a document holding the text in a <pre>, as a browser shows it.
' Scripts: Mono's HtmlElement.InvokeMember("click") asks the element for its Owner and then runs
' "eval ('click()');" on that document, so the document remembers which element asked last; a
' click on a submit button (or an image input) posts its form. HtmlDocument.InvokeScript(
' "__doPostBack", {target, argument}) does what ASP.NET's postback script does: it sets
' __EVENTTARGET and __EVENTARGUMENT in the page's form and submits it. No other script runs.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports HtmlAgilityPack
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    Partial Public Class Document
        Implements IDocument

        Friend ReadOnly Browser As Motor
        Friend ReadOnly Seite As New HtmlDocument()
        Private ReadOnly adresse As String
        Private ReadOnly knoten As New Dictionary(Of HtmlNode, Element)
        ' The element whose Owner was asked last (see the top of this file).
        Friend Aufrufer As Element

        Friend Sub New(ByVal browser As Motor, ByVal adresse As String, ByVal art As String, ByVal text As String)
            Me.Browser = browser
            Me.adresse = adresse
            If art.ToLowerInvariant().StartsWith("text/plain") Then
                text = "<html><head><title></title></head><body><pre>" & WebUtility.HtmlEncode(text) & "</pre></body></html>"
            End If
            Seite.LoadHtml(text)
            If Seite.DocumentNode.SelectSingleNode("//html") Is Nothing Then
                Seite.LoadHtml("<html><head><title></title></head><body>" & text & "</body></html>")
            End If
        End Sub

        Friend Function Huelle(ByVal node As HtmlNode) As Element
            If node Is Nothing OrElse node.NodeType <> HtmlNodeType.Element Then Return Nothing
            Dim e As Element = Nothing
            If Not knoten.TryGetValue(node, e) Then
                e = New Element(Me, node)
                knoten(node) = e
            End If
            Return e
        End Function

        Friend Function Sammlung(ByVal nodes As IEnumerable(Of HtmlNode)) As ElementCollection
            Dim c As New ElementCollection()
            For Each n In nodes
                If n.NodeType = HtmlNodeType.Element Then c.Add(Huelle(n))
            Next
            Return c
        End Function

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return Huelle(Seite.DocumentNode.SelectSingleNode("//html"))
            End Get
        End Property

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Return Huelle(Seite.DocumentNode.SelectSingleNode("//body"))
            End Get
        End Property

        Public Property Title As String Implements IDocument.Title
            Get
                Dim t = Seite.DocumentNode.SelectSingleNode("//title")
                Return If(t Is Nothing, "", HtmlEntity.DeEntitize(t.InnerText).Trim())
            End Get
            Set(ByVal value As String)
                ' Setting the title throws NotSupportedException in this stub, unlike a browser
                ' DOM, where assigning document.title changes the title.
                Throw New NotSupportedException("IDocument.Title")
            End Set
        End Property

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return adresse
            End Get
        End Property

        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return Me
            End Get
        End Property

        Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
            Return Huelle(Seite.GetElementbyId(id))
        End Function

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return Sammlung(Seite.DocumentNode.Descendants(name.ToLowerInvariant()))
        End Function

        Public Function InvokeScript(ByVal script As String) As String Implements IDocument.InvokeScript
            Dim m = Regex.Match(script, "^eval \('(\w+)\((.*)\)'\);$", RegexOptions.Singleline)
            ' A script that does not fit the eval form throws NotSupportedException here, where a
            ' browser engine would evaluate the script.
            If Not m.Success Then Throw New NotSupportedException("Skript: " & script)
            Dim args = Regex.Matches(m.Groups(2).Value, """([^""]*)""|([^,]+)").Cast(Of Match)().
                Select(Function(a) If(a.Groups(1).Success, a.Groups(1).Value, a.Groups(2).Value.Trim())).ToList()
            Select Case m.Groups(1).Value
                Case "click"
                    If Aufrufer IsNot Nothing Then Aufrufer.Klicken()
                Case "__doPostBack"
                    PostBack(If(args.Count > 0, args(0), ""), If(args.Count > 1, args(1), ""))
                Case Else
                    Throw New NotSupportedException("Skript: " & script)
            End Select
            Return ""
        End Function

        ' ASP.NET's __doPostBack: the page's form gets __EVENTTARGET and __EVENTARGUMENT and is sent.
        Friend Sub PostBack(ByVal ziel As String, ByVal argument As String)
            Dim form = Seite.DocumentNode.Descendants("form").FirstOrDefault()
            If form Is Nothing Then Exit Sub
            For Each feld In {"__EVENTTARGET", "__EVENTARGUMENT"}
                If form.Descendants("input").FirstOrDefault(Function(i) i.GetAttributeValue("name", "") = feld) Is Nothing Then
                    form.AppendChild(HtmlNode.CreateNode("<input type=""hidden"" name=""" & feld & """ id=""" & feld & """ value="""" />"))
                End If
            Next
            For Each i In form.Descendants("input")
                If i.GetAttributeValue("name", "") = "__EVENTTARGET" Then i.SetAttributeValue("value", ziel)
                If i.GetAttributeValue("name", "") = "__EVENTARGUMENT" Then i.SetAttributeValue("value", argument)
            Next
            Absenden(form, Nothing)
        End Sub

        ' Sends a form as a browser does: its named fields (checked boxes only, the pressed submit
        ' button only), form-encoded, by its method to its action.
        Friend Sub Absenden(ByVal form As HtmlNode, ByVal knopf As HtmlNode)
            Dim teile As New List(Of String)
            For Each f In form.Descendants().Where(Function(n) n.Name = "input" OrElse n.Name = "select" OrElse n.Name = "textarea")
                Dim name = HtmlEntity.DeEntitize(f.GetAttributeValue("name", ""))
                If name = "" OrElse f.Attributes("disabled") IsNot Nothing Then Continue For
                Dim wert As String
                Select Case f.Name
                    Case "select"
                        Dim o = f.Descendants("option").FirstOrDefault(Function(x) x.Attributes("selected") IsNot Nothing)
                        If o Is Nothing Then o = f.Descendants("option").FirstOrDefault()
                        If o Is Nothing Then Continue For
                        wert = If(o.Attributes("value") IsNot Nothing, o.GetAttributeValue("value", ""), o.InnerText)
                    Case "textarea"
                        wert = f.InnerText
                    Case Else
                        Dim typ = f.GetAttributeValue("type", "text").ToLowerInvariant()
                        If (typ = "checkbox" OrElse typ = "radio") AndAlso f.Attributes("checked") Is Nothing Then Continue For
                        If (typ = "submit" OrElse typ = "image" OrElse typ = "button" OrElse typ = "reset") AndAlso f IsNot knopf Then Continue For
                        If typ = "image" Then
                            teile.Add(Kodieren(name & ".x") & "=1") : teile.Add(Kodieren(name & ".y") & "=1")
                            Continue For
                        End If
                        wert = f.GetAttributeValue("value", "")
                End Select
                teile.Add(Kodieren(name) & "=" & Kodieren(HtmlEntity.DeEntitize(wert)))
            Next
            Dim daten = String.Join("&", teile)
            Dim ziel = New Uri(New Uri(adresse), HtmlEntity.DeEntitize(form.GetAttributeValue("action", adresse))).AbsoluteUri
            If form.GetAttributeValue("method", "get").ToLowerInvariant() = "post" Then
                Browser.Laden(ziel, daten)
            Else
                Dim ohne = ziel.Split("?"c)(0)
                Browser.Laden(ohne & "?" & daten)
            End If
        End Sub

        Private Shared Function Kodieren(ByVal s As String) As String
            Return Uri.EscapeDataString(s).Replace("%20", "+")
        End Function

        ' The document's own hash, so that the control's HtmlDocument equality works.
        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode, INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class

    Partial Public Class Element
        Implements IElement

        Private ReadOnly dokument As Document
        Friend ReadOnly Knoten As HtmlNode

        Friend Sub New(ByVal dokument As Document, ByVal knoten As HtmlNode)
            Me.dokument = dokument
            Me.Knoten = knoten
        End Sub

        ' A click: a submit button posts its form, a postback link runs the postback, a link
        ' navigates; other elements do nothing.
        Friend Sub Klicken()
            Dim typ = Knoten.GetAttributeValue("type", If(Knoten.Name = "button", "submit", "text")).ToLowerInvariant()
            If (Knoten.Name = "input" OrElse Knoten.Name = "button") AndAlso (typ = "submit" OrElse typ = "image") Then
                Dim form = Knoten.Ancestors("form").FirstOrDefault()
                If form IsNot Nothing Then dokument.Absenden(form, Knoten)
            ElseIf Knoten.Name = "a" Then
                Dim href = HtmlEntity.DeEntitize(Knoten.GetAttributeValue("href", ""))
                Dim m = Regex.Match(href, "^javascript:__doPostBack\('([^']*)','([^']*)'\)")
                If m.Success Then
                    dokument.PostBack(m.Groups(1).Value, m.Groups(2).Value)
                ElseIf href <> "" AndAlso Not href.StartsWith("javascript:") Then
                    dokument.Browser.Laden(New Uri(New Uri(dokument.Url), href).AbsoluteUri)
                End If
            End If
        End Sub

        ' document.all for the html element (itself first), otherwise the element's descendants.
        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                If Knoten.Name = "html" Then Return dokument.Sammlung(Knoten.DescendantsAndSelf())
                Return dokument.Sammlung(Knoten.Descendants())
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return dokument.Sammlung(Knoten.ChildNodes)
            End Get
        End Property

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return dokument.Sammlung(Knoten.Descendants(name.ToLowerInvariant()))
        End Function

        ' A missing attribute reads as "" (the control compares element ids without a null check).
        Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
            Return HtmlEntity.DeEntitize(Knoten.GetAttributeValue(name.ToLowerInvariant(), ""))
        End Function

        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Return Knoten.Attributes(name.ToLowerInvariant()) IsNot Nothing
        End Function

        Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
            Knoten.SetAttributeValue(name.ToLowerInvariant(), WebUtility.HtmlEncode(value))
        End Sub

        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return Knoten.OuterHtml
            End Get
            Set(ByVal value As String)
                ' Setting outerHTML throws in this stub, unlike a browser DOM, where it replaces
                ' the element with the parsed markup.
                Throw New NotSupportedException("IElement.OuterHTML")
            End Set
        End Property

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return Knoten.InnerHtml
            End Get
            Set(ByVal value As String)
                ' Setting innerHTML throws in this stub, unlike a browser DOM, where it replaces
                ' the element's children with the parsed markup.
                Throw New NotSupportedException("IElement.InnerHTML")
            End Set
        End Property

        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlEntity.DeEntitize(Knoten.InnerText)
            End Get
            Set(ByVal value As String)
                ' Setting innerText throws in this stub, unlike a browser DOM, where it replaces
                ' the element's content with the given text.
                Throw New NotSupportedException("IElement.InnerText")
            End Set
        End Property

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return Knoten.Name.ToUpperInvariant()
            End Get
        End Property

        ' Asked by HtmlElement.InvokeMember just before its script runs (see the top of this file).
        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                dokument.Aufrufer = Me
                Return dokument
            End Get
        End Property

        Public ReadOnly Property Parent As INode Implements INode.Parent
            Get
                Return dokument.Huelle(Knoten.ParentNode)
            End Get
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElement.GetHashCode, INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class

    ' A list of elements, as document.all and the other collections give them.
    Public Class ElementCollection
        Inherits ArrayList
        Implements IElementCollection

        Public Property ItemElement(ByVal index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return CType(MyBase.Item(index), IElement)
            End Get
            Set(ByVal value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Property ItemNode(ByVal index As Integer) As INode Implements INodeList.Item
            Get
                Return CType(MyBase.Item(index), INode)
            End Get
            Set(ByVal value As INode)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class

End Namespace
