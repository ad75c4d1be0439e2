' Stand-in for a page engine, a host this machine lacks. With MONO_BROWSER_ENGINE=webkit, Mono's
' WebBrowser loads the assembly mono-webkit and creates this class. It reads a page from disk or
' over http(s) and hands it to HtmlAgilityPack for the DOM (Node.vb). It draws nothing: the browser
' pane stays blank.
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Text.RegularExpressions
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' The engine Mono's WebBrowser creates. Visual Basic can't declare IWebBrowser's CreateNewWindow
    ''' event, whose delegate returns a value, so this class can't implement IWebBrowser itself: its
    ''' attribute hands out a proxy of Engine, which answers IWebBrowser's calls instead.
    ''' </summary>
    <Engine>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    ''' <summary>
    ''' Makes the proxy whenever a WebBrowser is created.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return New Engine().GetTransparentProxy()
        End Function
    End Class

    ''' <summary>
    ''' The stand-in engine: IWebBrowser's calls reach Invoke, and it is the INavigation that
    ''' Navigation returns.
    ''' </summary>
    Public Class Engine
        Inherits RealProxy
        Implements IRemotingTypeInfo, INavigation

        Private page As Node
        Private ReadOnly handlers As New Hashtable

        Public Sub New()
            MyBase.New(GetType(WebBrowser))
        End Sub

        ''' <summary>
        ''' Answers IWebBrowser's calls: Load returns True, Document is the page loaded last,
        ''' Navigation is this engine and an event keeps its handlers. Every other call (the focus,
        ''' resize and shutdown calls among them) does nothing.
        ''' </summary>
        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            End If
            Dim called As IMethodCallMessage = msg
            Dim result As Object = Nothing
            Dim name As String = called.MethodName.Substring(called.MethodName.IndexOf("_") + 1)
            If called.MethodName = "Load" Or called.MethodName = "get_Initialized" Then
                result = True
            ElseIf called.MethodName = "get_Offline" Then
                result = False
            ElseIf called.MethodName = "get_Document" Then
                result = page
            ElseIf called.MethodName = "get_Navigation" Then
                result = Me
            ElseIf called.MethodName.StartsWith("add_") Then
                handlers(name) = [Delegate].Combine(handlers(name), called.Args(0))
            ElseIf called.MethodName.StartsWith("remove_") Then
                handlers(name) = [Delegate].Remove(handlers(name), called.Args(0))
            End If
            Return New ReturnMessage(result, Nothing, 0, Nothing, called)
        End Function

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser)
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        ''' <summary>
        ''' Loads the page and raises LoadStarted, LoadCommited and LoadFinished with its absolute
        ''' address. An empty address is about:blank. Any other text than an http(s), file or about
        ''' address is a file path, whose backslashes are folder marks; a #fragment stays in the
        ''' address. A page that cannot be read or fetched loads as an empty page at that address,
        ''' so Go never throws into the form.
        ''' </summary>
        Public Sub Go(ByVal url As String) Implements INavigation.Go
            Dim address As Uri = Nothing
            Dim html As String = ""
            If url = "" Then url = "about:blank"
            If Not (Regex.IsMatch(url, "^(https?|file|about):", RegexOptions.IgnoreCase) AndAlso Uri.TryCreate(url, UriKind.Absolute, address)) Then
                Dim file As String = url.Split("#"c)(0)
                address = New Uri(New Uri(System.IO.Path.GetFullPath(file.Replace("\", "/"))).AbsoluteUri & url.Substring(file.Length))
            End If
            Try
                Dim data As Byte() = {}
                If address.IsFile Then
                    data = System.IO.File.ReadAllBytes(address.LocalPath)
                ElseIf address.Scheme <> "about" Then
                    data = New System.Net.WebClient().DownloadData(address)
                End If
                ' The page is decoded with the charset it names, else UTF-8.
                Dim charset As Match = Regex.Match(System.Text.Encoding.ASCII.GetString(data), "charset=[""']?([\w-]+)", RegexOptions.IgnoreCase)
                If charset.Success Then
                    html = System.Text.Encoding.GetEncoding(charset.Groups(1).Value).GetString(data)
                Else
                    html = System.Text.Encoding.UTF8.GetString(data)
                End If
            Catch ex As System.Exception
            End Try
            Dim doc As New HtmlAgilityPack.HtmlDocument
            doc.LoadHtml(html)
            ' Values of only letters, digits, -, _ and . are written bare, as Internet Explorer's
            ' innerHTML writes them (class=jou>), which the program's patterns read.
            For Each element As HtmlAgilityPack.HtmlNode In doc.DocumentNode.Descendants()
                For Each attribute As HtmlAgilityPack.HtmlAttribute In element.Attributes
                    If Regex.IsMatch(attribute.Value, "^[A-Za-z0-9_.-]+$") Then attribute.QuoteType = HtmlAgilityPack.AttributeValueQuote.None
                Next
            Next
            page = New Node(doc.DocumentNode, address.AbsoluteUri)
            DirectCast(handlers("LoadStarted"), LoadStartedEventHandler)?.Invoke(Me, New LoadStartedEventArgs(page.Url, ""))
            DirectCast(handlers("LoadCommited"), LoadCommitedEventHandler)?.Invoke(Me, New LoadCommitedEventArgs(page.Url))
            DirectCast(handlers("LoadFinished"), LoadFinishedEventHandler)?.Invoke(Me, New LoadFinishedEventArgs(page.Url))
        End Sub

        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        ''' <summary>
        ''' Loads the page's address again (the form's Refresh).
        ''' </summary>
        Public Sub Reload() Implements INavigation.Reload
            If page Is Nothing Then Go("") Else Go(page.Url)
        End Sub

        Public Sub Reload(ByVal [option] As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function

        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function

        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
        End Sub

        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
        End Sub

        Public Sub Home() Implements INavigation.Home
        End Sub

        Public Sub [Stop]() Implements INavigation.Stop
        End Sub

        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
    End Class
End Namespace
