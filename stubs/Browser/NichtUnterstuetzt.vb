' Stand-in for a browser engine behind Mono's System.Windows.Forms.WebBrowser (the assembly
' mono-webkit that Mono.WebBrowser.Manager loads when MONO_BROWSER_ENGINE=webkit).
' This file: the members of Mono.WebBrowser's navigation and DOM interfaces that nothing in the
' programs calls (written out from the interface assembly); each throws NotSupportedException,
' but Reload, which Mono calls on repaints and which keeps the page.
' The members that are used are in WebBrowser.vb and Dom.vb.
Namespace Mono.WebKit

    Partial Public Class Navigation
        ''' <summary>
        ''' A real engine moves back one entry in its history and returns whether it could; here
        ''' every call throws instead, and Forward and Home do the same.
        ''' </summary>
        Private Function INavigation_Back() As Boolean Implements Global.Mono.WebBrowser.DOM.INavigation.Back
            Throw New NotSupportedException("INavigation.Back")
        End Function
        Private Function INavigation_Forward() As Boolean Implements Global.Mono.WebBrowser.DOM.INavigation.Forward
            Throw New NotSupportedException("INavigation.Forward")
        End Function
        Private Sub INavigation_Home() Implements Global.Mono.WebBrowser.DOM.INavigation.Home
            Throw New NotSupportedException("INavigation.Home")
        End Sub
        ' Mono's WebBrowser.Refresh (called when the form repaints, e.g. behind a message box)
        ' asks for a reload: this engine keeps the loaded page.
        Private Sub INavigation_Reload() Implements Global.Mono.WebBrowser.DOM.INavigation.Reload
        End Sub
        ''' <summary>
        ''' This overload also does nothing and ignores its option, so the loaded page stays as it
        ''' is, whereas a real engine reloads the current page.
        ''' </summary>
        Private Sub INavigation_Reload1(ByVal [option] As Global.Mono.WebBrowser.ReloadOption) Implements Global.Mono.WebBrowser.DOM.INavigation.Reload
        End Sub
        ''' <summary>
        ''' A real engine jumps to a history entry by index; this stub throws instead, and the
        ''' overload below with the relative flag throws as well.
        ''' </summary>
        Private Sub INavigation_Go(ByVal [index] As Integer) Implements Global.Mono.WebBrowser.DOM.INavigation.Go
            Throw New NotSupportedException("INavigation.Go")
        End Sub
        Private Sub INavigation_Go1(ByVal [index] As Integer, ByVal [relative] As Boolean) Implements Global.Mono.WebBrowser.DOM.INavigation.Go
            Throw New NotSupportedException("INavigation.Go")
        End Sub
    End Class

    Partial Public Class Document
        Private Function IDocument_CreateAttribute(ByVal [name] As String) As Global.Mono.WebBrowser.DOM.IAttribute Implements Global.Mono.WebBrowser.DOM.IDocument.CreateAttribute
            Throw New NotSupportedException("IDocument.CreateAttribute")
        End Function
        Private Function IDocument_CreateElement(ByVal [tagName] As String) As Global.Mono.WebBrowser.DOM.IElement Implements Global.Mono.WebBrowser.DOM.IDocument.CreateElement
            Throw New NotSupportedException("IDocument.CreateElement")
        End Function
        Private Function IDocument_GetElement(ByVal [x] As Integer, ByVal [y] As Integer) As Global.Mono.WebBrowser.DOM.IElement Implements Global.Mono.WebBrowser.DOM.IDocument.GetElement
            Throw New NotSupportedException("IDocument.GetElement")
        End Function
        Private Sub IDocument_Write(ByVal [text] As String) Implements Global.Mono.WebBrowser.DOM.IDocument.Write
            Throw New NotSupportedException("IDocument.Write")
        End Sub
        Private ReadOnly Property IDocument_Active() As Global.Mono.WebBrowser.DOM.IElement Implements Global.Mono.WebBrowser.DOM.IDocument.Active
            Get
                Throw New NotSupportedException("IDocument.Active")
            End Get
        End Property
        Private Property IDocument_ActiveLinkColor() As String Implements Global.Mono.WebBrowser.DOM.IDocument.ActiveLinkColor
            Get
                Throw New NotSupportedException("IDocument.ActiveLinkColor")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.ActiveLinkColor")
            End Set
        End Property
        Private ReadOnly Property IDocument_Anchors() As Global.Mono.WebBrowser.DOM.IElementCollection Implements Global.Mono.WebBrowser.DOM.IDocument.Anchors
            Get
                Throw New NotSupportedException("IDocument.Anchors")
            End Get
        End Property
        Private ReadOnly Property IDocument_Applets() As Global.Mono.WebBrowser.DOM.IElementCollection Implements Global.Mono.WebBrowser.DOM.IDocument.Applets
            Get
                Throw New NotSupportedException("IDocument.Applets")
            End Get
        End Property
        Private Property IDocument_Background() As String Implements Global.Mono.WebBrowser.DOM.IDocument.Background
            Get
                Throw New NotSupportedException("IDocument.Background")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.Background")
            End Set
        End Property
        Private Property IDocument_BackColor() As String Implements Global.Mono.WebBrowser.DOM.IDocument.BackColor
            Get
                Throw New NotSupportedException("IDocument.BackColor")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.BackColor")
            End Set
        End Property
        Private Property IDocument_Charset() As String Implements Global.Mono.WebBrowser.DOM.IDocument.Charset
            Get
                Throw New NotSupportedException("IDocument.Charset")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.Charset")
            End Set
        End Property
        Private Property IDocument_Cookie() As String Implements Global.Mono.WebBrowser.DOM.IDocument.Cookie
            Get
                Throw New NotSupportedException("IDocument.Cookie")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.Cookie")
            End Set
        End Property
        Private ReadOnly Property IDocument_DocType() As Global.Mono.WebBrowser.DOM.IDocumentType Implements Global.Mono.WebBrowser.DOM.IDocument.DocType
            Get
                Throw New NotSupportedException("IDocument.DocType")
            End Get
        End Property
        Private ReadOnly Property IDocument_Domain() As String Implements Global.Mono.WebBrowser.DOM.IDocument.Domain
            Get
                Throw New NotSupportedException("IDocument.Domain")
            End Get
        End Property
        Private Property IDocument_ForeColor() As String Implements Global.Mono.WebBrowser.DOM.IDocument.ForeColor
            Get
                Throw New NotSupportedException("IDocument.ForeColor")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.ForeColor")
            End Set
        End Property
        Private ReadOnly Property IDocument_Forms() As Global.Mono.WebBrowser.DOM.IElementCollection Implements Global.Mono.WebBrowser.DOM.IDocument.Forms
            Get
                Throw New NotSupportedException("IDocument.Forms")
            End Get
        End Property
        Private ReadOnly Property IDocument_Images() As Global.Mono.WebBrowser.DOM.IElementCollection Implements Global.Mono.WebBrowser.DOM.IDocument.Images
            Get
                Throw New NotSupportedException("IDocument.Images")
            End Get
        End Property
        Private ReadOnly Property IDocument_Implementation() As Global.Mono.WebBrowser.DOM.IDOMImplementation Implements Global.Mono.WebBrowser.DOM.IDocument.Implementation
            Get
                Throw New NotSupportedException("IDocument.Implementation")
            End Get
        End Property
        Private Property IDocument_LinkColor() As String Implements Global.Mono.WebBrowser.DOM.IDocument.LinkColor
            Get
                Throw New NotSupportedException("IDocument.LinkColor")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.LinkColor")
            End Set
        End Property
        Private ReadOnly Property IDocument_Links() As Global.Mono.WebBrowser.DOM.IElementCollection Implements Global.Mono.WebBrowser.DOM.IDocument.Links
            Get
                Throw New NotSupportedException("IDocument.Links")
            End Get
        End Property
        Private ReadOnly Property IDocument_Stylesheets() As Global.Mono.WebBrowser.DOM.IStylesheetList Implements Global.Mono.WebBrowser.DOM.IDocument.Stylesheets
            Get
                Throw New NotSupportedException("IDocument.Stylesheets")
            End Get
        End Property
        Private Property IDocument_VisitedLinkColor() As String Implements Global.Mono.WebBrowser.DOM.IDocument.VisitedLinkColor
            Get
                Throw New NotSupportedException("IDocument.VisitedLinkColor")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IDocument.VisitedLinkColor")
            End Set
        End Property
        Private ReadOnly Property IDocument_Window() As Global.Mono.WebBrowser.DOM.IWindow Implements Global.Mono.WebBrowser.DOM.IDocument.Window
            Get
                Throw New NotSupportedException("IDocument.Window")
            End Get
        End Property
        Private Event IDocument_LoadStopped As Global.System.EventHandler Implements Global.Mono.WebBrowser.DOM.IDocument.LoadStopped
        Private Function INode_InsertBefore(ByVal [newChild] As Global.Mono.WebBrowser.DOM.INode, ByVal [refChild] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.InsertBefore
            Throw New NotSupportedException("INode.InsertBefore")
        End Function
        Private Function INode_ReplaceChild(ByVal [newChild] As Global.Mono.WebBrowser.DOM.INode, ByVal [oldChild] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.ReplaceChild
            Throw New NotSupportedException("INode.ReplaceChild")
        End Function
        Private Function INode_RemoveChild(ByVal [child] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.RemoveChild
            Throw New NotSupportedException("INode.RemoveChild")
        End Function
        Private Function INode_AppendChild(ByVal [child] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.AppendChild
            Throw New NotSupportedException("INode.AppendChild")
        End Function
        Private Sub INode_FireEvent(ByVal [eventName] As String) Implements Global.Mono.WebBrowser.DOM.INode.FireEvent
            Throw New NotSupportedException("INode.FireEvent")
        End Sub
        Private Function INode_Equals(ByVal [obj] As Object) As Boolean Implements Global.Mono.WebBrowser.DOM.INode.Equals
            Return MyBase.Equals([obj])
        End Function
        Private Sub INode_AttachEventHandler(ByVal [eventName] As String, ByVal [handler] As Global.System.EventHandler) Implements Global.Mono.WebBrowser.DOM.INode.AttachEventHandler
            Throw New NotSupportedException("INode.AttachEventHandler")
        End Sub
        Private Sub INode_DetachEventHandler(ByVal [eventName] As String, ByVal [handler] As Global.System.EventHandler) Implements Global.Mono.WebBrowser.DOM.INode.DetachEventHandler
            Throw New NotSupportedException("INode.DetachEventHandler")
        End Sub
        Private Sub INode_AttachEventHandler1(ByVal [eventName] As String, ByVal [handler] As Global.System.Delegate) Implements Global.Mono.WebBrowser.DOM.INode.AttachEventHandler
            Throw New NotSupportedException("INode.AttachEventHandler")
        End Sub
        Private Sub INode_DetachEventHandler1(ByVal [eventName] As String, ByVal [handler] As Global.System.Delegate) Implements Global.Mono.WebBrowser.DOM.INode.DetachEventHandler
            Throw New NotSupportedException("INode.DetachEventHandler")
        End Sub
        Private ReadOnly Property INode_Attributes() As Global.Mono.WebBrowser.DOM.IAttributeCollection Implements Global.Mono.WebBrowser.DOM.INode.Attributes
            Get
                Throw New NotSupportedException("INode.Attributes")
            End Get
        End Property
        Private ReadOnly Property INode_ChildNodes() As Global.Mono.WebBrowser.DOM.INodeList Implements Global.Mono.WebBrowser.DOM.INode.ChildNodes
            Get
                Throw New NotSupportedException("INode.ChildNodes")
            End Get
        End Property
        Private ReadOnly Property INode_FirstChild() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.FirstChild
            Get
                Throw New NotSupportedException("INode.FirstChild")
            End Get
        End Property
        Private ReadOnly Property INode_LastChild() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.LastChild
            Get
                Throw New NotSupportedException("INode.LastChild")
            End Get
        End Property
        Private ReadOnly Property INode_LocalName() As String Implements Global.Mono.WebBrowser.DOM.INode.LocalName
            Get
                Throw New NotSupportedException("INode.LocalName")
            End Get
        End Property
        Private ReadOnly Property INode_Next() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.Next
            Get
                Throw New NotSupportedException("INode.Next")
            End Get
        End Property
        Private ReadOnly Property INode_Parent() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.Parent
            Get
                Throw New NotSupportedException("INode.Parent")
            End Get
        End Property
        Private ReadOnly Property INode_Previous() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.Previous
            Get
                Throw New NotSupportedException("INode.Previous")
            End Get
        End Property
        Private ReadOnly Property INode_Type() As Global.Mono.WebBrowser.DOM.NodeType Implements Global.Mono.WebBrowser.DOM.INode.Type
            Get
                Throw New NotSupportedException("INode.Type")
            End Get
        End Property
        Private Property INode_Value() As String Implements Global.Mono.WebBrowser.DOM.INode.Value
            Get
                Throw New NotSupportedException("INode.Value")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("INode.Value")
            End Set
        End Property
        Private ReadOnly Property INode_AccessibleObject() As IntPtr Implements Global.Mono.WebBrowser.DOM.INode.AccessibleObject
            Get
                Throw New NotSupportedException("INode.AccessibleObject")
            End Get
        End Property
        Private Event INode_Click As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.Click
        Private Event INode_DoubleClick As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.DoubleClick
        Private Event INode_KeyDown As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyDown
        Private Event INode_KeyPress As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyPress
        Private Event INode_KeyUp As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyUp
        Private Event INode_MouseDown As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseDown
        Private Event INode_MouseEnter As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseEnter
        Private Event INode_MouseLeave As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseLeave
        Private Event INode_MouseMove As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseMove
        Private Event INode_MouseOver As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseOver
        Private Event INode_MouseUp As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseUp
        Private Event INode_OnFocus As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.OnFocus
        Private Event INode_OnBlur As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.OnBlur
    End Class

    Partial Public Class Element
        Private Function IElement_AppendChild(ByVal [child] As Global.Mono.WebBrowser.DOM.IElement) As Global.Mono.WebBrowser.DOM.IElement Implements Global.Mono.WebBrowser.DOM.IElement.AppendChild
            Throw New NotSupportedException("IElement.AppendChild")
        End Function
        Private Sub IElement_Blur() Implements Global.Mono.WebBrowser.DOM.IElement.Blur
            Throw New NotSupportedException("IElement.Blur")
        End Sub
        Private Sub IElement_Focus() Implements Global.Mono.WebBrowser.DOM.IElement.Focus
            Throw New NotSupportedException("IElement.Focus")
        End Sub
        Private Sub IElement_ScrollIntoView(ByVal [alignWithTop] As Boolean) Implements Global.Mono.WebBrowser.DOM.IElement.ScrollIntoView
            Throw New NotSupportedException("IElement.ScrollIntoView")
        End Sub
        Private ReadOnly Property IElement_ClientWidth() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ClientWidth
            Get
                Throw New NotSupportedException("IElement.ClientWidth")
            End Get
        End Property
        Private ReadOnly Property IElement_ClientHeight() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ClientHeight
            Get
                Throw New NotSupportedException("IElement.ClientHeight")
            End Get
        End Property
        Private ReadOnly Property IElement_ScrollHeight() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ScrollHeight
            Get
                Throw New NotSupportedException("IElement.ScrollHeight")
            End Get
        End Property
        Private ReadOnly Property IElement_ScrollWidth() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ScrollWidth
            Get
                Throw New NotSupportedException("IElement.ScrollWidth")
            End Get
        End Property
        Private Property IElement_ScrollLeft() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ScrollLeft
            Get
                Throw New NotSupportedException("IElement.ScrollLeft")
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException("IElement.ScrollLeft")
            End Set
        End Property
        Private Property IElement_ScrollTop() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.ScrollTop
            Get
                Throw New NotSupportedException("IElement.ScrollTop")
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException("IElement.ScrollTop")
            End Set
        End Property
        Private ReadOnly Property IElement_OffsetHeight() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.OffsetHeight
            Get
                Throw New NotSupportedException("IElement.OffsetHeight")
            End Get
        End Property
        Private ReadOnly Property IElement_OffsetWidth() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.OffsetWidth
            Get
                Throw New NotSupportedException("IElement.OffsetWidth")
            End Get
        End Property
        Private ReadOnly Property IElement_OffsetLeft() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.OffsetLeft
            Get
                Throw New NotSupportedException("IElement.OffsetLeft")
            End Get
        End Property
        Private ReadOnly Property IElement_OffsetTop() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.OffsetTop
            Get
                Throw New NotSupportedException("IElement.OffsetTop")
            End Get
        End Property
        Private ReadOnly Property IElement_OffsetParent() As Global.Mono.WebBrowser.DOM.IElement Implements Global.Mono.WebBrowser.DOM.IElement.OffsetParent
            Get
                Throw New NotSupportedException("IElement.OffsetParent")
            End Get
        End Property
        Private Property IElement_OuterText() As String Implements Global.Mono.WebBrowser.DOM.IElement.OuterText
            Get
                Throw New NotSupportedException("IElement.OuterText")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IElement.OuterText")
            End Set
        End Property
        Private Property IElement_Style() As String Implements Global.Mono.WebBrowser.DOM.IElement.Style
            Get
                Throw New NotSupportedException("IElement.Style")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("IElement.Style")
            End Set
        End Property
        Private Property IElement_TabIndex() As Integer Implements Global.Mono.WebBrowser.DOM.IElement.TabIndex
            Get
                Throw New NotSupportedException("IElement.TabIndex")
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException("IElement.TabIndex")
            End Set
        End Property
        Private Property IElement_Disabled() As Boolean Implements Global.Mono.WebBrowser.DOM.IElement.Disabled
            Get
                Throw New NotSupportedException("IElement.Disabled")
            End Get
            Set(ByVal value As Boolean)
                Throw New NotSupportedException("IElement.Disabled")
            End Set
        End Property
        Private ReadOnly Property IElement_ContentStream() As Global.System.IO.Stream Implements Global.Mono.WebBrowser.DOM.IElement.ContentStream
            Get
                Throw New NotSupportedException("IElement.ContentStream")
            End Get
        End Property
        Private Function INode_InsertBefore(ByVal [newChild] As Global.Mono.WebBrowser.DOM.INode, ByVal [refChild] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.InsertBefore
            Throw New NotSupportedException("INode.InsertBefore")
        End Function
        Private Function INode_ReplaceChild(ByVal [newChild] As Global.Mono.WebBrowser.DOM.INode, ByVal [oldChild] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.ReplaceChild
            Throw New NotSupportedException("INode.ReplaceChild")
        End Function
        Private Function INode_RemoveChild(ByVal [child] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.RemoveChild
            Throw New NotSupportedException("INode.RemoveChild")
        End Function
        Private Function INode_AppendChild1(ByVal [child] As Global.Mono.WebBrowser.DOM.INode) As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.AppendChild
            Throw New NotSupportedException("INode.AppendChild")
        End Function
        Private Sub INode_FireEvent(ByVal [eventName] As String) Implements Global.Mono.WebBrowser.DOM.INode.FireEvent
            Throw New NotSupportedException("INode.FireEvent")
        End Sub
        Private Function INode_Equals(ByVal [obj] As Object) As Boolean Implements Global.Mono.WebBrowser.DOM.INode.Equals
            Return MyBase.Equals([obj])
        End Function
        Private Sub INode_AttachEventHandler(ByVal [eventName] As String, ByVal [handler] As Global.System.EventHandler) Implements Global.Mono.WebBrowser.DOM.INode.AttachEventHandler
            Throw New NotSupportedException("INode.AttachEventHandler")
        End Sub
        Private Sub INode_DetachEventHandler(ByVal [eventName] As String, ByVal [handler] As Global.System.EventHandler) Implements Global.Mono.WebBrowser.DOM.INode.DetachEventHandler
            Throw New NotSupportedException("INode.DetachEventHandler")
        End Sub
        Private Sub INode_AttachEventHandler1(ByVal [eventName] As String, ByVal [handler] As Global.System.Delegate) Implements Global.Mono.WebBrowser.DOM.INode.AttachEventHandler
            Throw New NotSupportedException("INode.AttachEventHandler")
        End Sub
        Private Sub INode_DetachEventHandler1(ByVal [eventName] As String, ByVal [handler] As Global.System.Delegate) Implements Global.Mono.WebBrowser.DOM.INode.DetachEventHandler
            Throw New NotSupportedException("INode.DetachEventHandler")
        End Sub
        Private ReadOnly Property INode_Attributes() As Global.Mono.WebBrowser.DOM.IAttributeCollection Implements Global.Mono.WebBrowser.DOM.INode.Attributes
            Get
                Throw New NotSupportedException("INode.Attributes")
            End Get
        End Property
        Private ReadOnly Property INode_ChildNodes() As Global.Mono.WebBrowser.DOM.INodeList Implements Global.Mono.WebBrowser.DOM.INode.ChildNodes
            Get
                Throw New NotSupportedException("INode.ChildNodes")
            End Get
        End Property
        Private ReadOnly Property INode_FirstChild() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.FirstChild
            Get
                Throw New NotSupportedException("INode.FirstChild")
            End Get
        End Property
        Private ReadOnly Property INode_LastChild() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.LastChild
            Get
                Throw New NotSupportedException("INode.LastChild")
            End Get
        End Property
        Private ReadOnly Property INode_LocalName() As String Implements Global.Mono.WebBrowser.DOM.INode.LocalName
            Get
                Throw New NotSupportedException("INode.LocalName")
            End Get
        End Property
        Private ReadOnly Property INode_Next() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.Next
            Get
                Throw New NotSupportedException("INode.Next")
            End Get
        End Property
        Private ReadOnly Property INode_Previous() As Global.Mono.WebBrowser.DOM.INode Implements Global.Mono.WebBrowser.DOM.INode.Previous
            Get
                Throw New NotSupportedException("INode.Previous")
            End Get
        End Property
        Private ReadOnly Property INode_Type() As Global.Mono.WebBrowser.DOM.NodeType Implements Global.Mono.WebBrowser.DOM.INode.Type
            Get
                Throw New NotSupportedException("INode.Type")
            End Get
        End Property
        Private Property INode_Value() As String Implements Global.Mono.WebBrowser.DOM.INode.Value
            Get
                Throw New NotSupportedException("INode.Value")
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException("INode.Value")
            End Set
        End Property
        Private ReadOnly Property INode_AccessibleObject() As IntPtr Implements Global.Mono.WebBrowser.DOM.INode.AccessibleObject
            Get
                Throw New NotSupportedException("INode.AccessibleObject")
            End Get
        End Property
        Private Event INode_Click As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.Click
        Private Event INode_DoubleClick As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.DoubleClick
        Private Event INode_KeyDown As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyDown
        Private Event INode_KeyPress As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyPress
        Private Event INode_KeyUp As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.KeyUp
        Private Event INode_MouseDown As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseDown
        Private Event INode_MouseEnter As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseEnter
        Private Event INode_MouseLeave As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseLeave
        Private Event INode_MouseMove As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseMove
        Private Event INode_MouseOver As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseOver
        Private Event INode_MouseUp As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.MouseUp
        Private Event INode_OnFocus As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.OnFocus
        Private Event INode_OnBlur As Global.Mono.WebBrowser.DOM.NodeEventHandler Implements Global.Mono.WebBrowser.DOM.INode.OnBlur
    End Class

End Namespace
