' Stand-in DOM for the stand-in page engine (WebBrowser.vb): one class wraps HtmlAgilityPack's
' nodes as both the document and its elements. Only what Mono's WebBrowser reads for the program
' works (Url, Title, Body, GetElementsByTagName, InnerHTML, GetAttribute); every other member is
' bare.
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    Public Class Node
        Implements IDocument, IElement

        Private ReadOnly html As HtmlAgilityPack.HtmlNode
        Private ReadOnly address As String

        Public Sub New(ByVal node As HtmlAgilityPack.HtmlNode, ByVal url As String)
            html = node
            address = url
        End Sub

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return address
            End Get
        End Property

        ''' <summary>
        ''' The title element's text, or "" when the page has none.
        ''' </summary>
        Public Property Title As String Implements IDocument.Title
            Get
                ' Only the getter reads the page: a value set to Title is dropped in this stub,
                ' unlike a DOM document, where setting the title changes the page's title element.
                Dim found As HtmlAgilityPack.HtmlNode = html.SelectSingleNode("//title")
                If found Is Nothing Then Return ""
                Return found.InnerText
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Dim found As HtmlAgilityPack.HtmlNode = html.SelectSingleNode("//body")
                If found Is Nothing Then Return Nothing
                Return New Node(found, address)
            End Get
        End Property

        ''' <summary>
        ''' The descendants with that tag name, in page order.
        ''' </summary>
        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName, IElement.GetElementsByTagName
            Dim found As New ElementCollection
            For Each element As HtmlAgilityPack.HtmlNode In html.Descendants(name.ToLower())
                found.Add(New Node(element, address))
            Next
            Return found
        End Function

        ''' <summary>
        ''' The element's content, re-written by HtmlAgilityPack: tag names in lower case, and
        ''' attribute values of only letters, digits, -, _ and . without quotes (WebBrowser.vb's Go).
        ''' </summary>
        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                ' Only the getter reads the page: a value set to InnerHTML is dropped in this
                ' stub, unlike a DOM element, where setting innerHTML replaces the element's
                ' content.
                Return html.InnerHtml
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' The attribute as the page holds it, or "" when the element has none. A src is given as
        ''' an absolute address, resolved against the page's, as Internet Explorer gives it.
        ''' </summary>
        Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
            Dim value As String = html.GetAttributeValue(name, "")
            Dim resolved As Uri = Nothing
            If name.ToLower() = "src" AndAlso value <> "" AndAlso Uri.TryCreate(New Uri(address), value, resolved) Then Return resolved.AbsoluteUri
            Return value
        End Function

        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode, IDocument.GetHashCode, IElement.GetHashCode
            Return MyBase.GetHashCode()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function

        ' The document's bare members.
        Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function

        ''' <summary>
        ''' Gives Nothing for every tag name in this stub, where a DOM document's createElement
        ''' returns a new element.
        ''' </summary>
        Public Function CreateElement(ByVal tagName As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function

        Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function

        ''' <summary>
        ''' Gives Nothing for every id in this stub, even when the page has an element with that id,
        ''' unlike a DOM document's getElementById.
        ''' </summary>
        Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
            Return Nothing
        End Function

        Public Function InvokeScript(ByVal script As String) As String Implements IDocument.InvokeScript
            Return Nothing
        End Function

        Public Sub Write(ByVal text As String) Implements IDocument.Write
        End Sub

        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Background As String Implements IDocument.Background
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

        ' The element's bare members.
        Public Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function

        Public Sub Blur() Implements IElement.Blur
        End Sub

        Public Sub Focus() Implements IElement.Focus
        End Sub

        ''' <summary>
        ''' False for every name in this stub, even for an attribute that GetAttribute reads, unlike
        ''' a DOM element's hasAttribute.
        ''' </summary>
        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Return False
        End Function

        Public Sub ScrollIntoView(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub

        ''' <summary>
        ''' The value is dropped in this stub, where a DOM element's setAttribute adds or changes
        ''' the attribute.
        ''' </summary>
        Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
        End Sub

        Public ReadOnly Property All As IElementCollection Implements IElement.All
        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ContentStream As System.IO.Stream Implements IElement.ContentStream
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public Property InnerText As String Implements IElement.InnerText
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public Property OuterHTML As String Implements IElement.OuterHTML
        Public Property OuterText As String Implements IElement.OuterText
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        ''' <summary>
        ''' TagName is never set, so it stays Nothing in this stub, where a DOM element gives its
        ''' tag name.
        ''' </summary>
        Public ReadOnly Property TagName As String Implements IElement.TagName

        ' The node's bare members.
        Public Function AppendChild(ByVal child As INode) As INode Implements INode.AppendChild
            Return Nothing
        End Function

        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub

        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler
        End Sub

        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub

        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.DetachEventHandler
        End Sub

        Public Sub FireEvent(ByVal eventName As String) Implements INode.FireEvent
        End Sub

        Public Function InsertBefore(ByVal newChild As INode, ByVal refChild As INode) As INode Implements INode.InsertBefore
            Return Nothing
        End Function

        Public Function RemoveChild(ByVal child As INode) As INode Implements INode.RemoveChild
            Return Nothing
        End Function

        Public Function ReplaceChild(ByVal newChild As INode, ByVal oldChild As INode) As INode Implements INode.ReplaceChild
            Return Nothing
        End Function

        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Parent As INode Implements INode.Parent
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value

        Public Event Click As NodeEventHandler Implements INode.Click
        Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
        Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
        Public Event OnFocus As NodeEventHandler Implements INode.OnFocus
    End Class

    ''' <summary>
    ''' The elements GetElementsByTagName finds; Mono's WebBrowser walks them with For Each.
    ''' </summary>
    Public Class ElementCollection
        Inherits System.Collections.ArrayList
        Implements IElementCollection

        Public Property Element(ByVal index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Property Node(ByVal index As Integer) As INode Implements INodeList.Item
            Get
                Return MyBase.Item(index)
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
