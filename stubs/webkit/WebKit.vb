' Stand-in for a browser engine: Mono's WebBrowser control has none here. With
' MONO_BROWSER_ENGINE=webkit, Mono loads the assembly mono-webkit and makes Mono.WebKit.WebBrowser
' its engine. This one draws nothing. It fetches each page with WebClient (so through http_proxy),
' keeps the page's text as served as the document's body, lists its <a> elements, follows an <a>'s
' href when it is clicked, and raises the load events behind the control's Document, Url and
' DocumentCompleted. Visual Basic cannot implement Mono's engine interfaces (one event's delegate
' returns a value), so each object is handed out as a proxy that forwards calls by name to the
' plain classes below.
Imports System.Net
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>The engine class that Mono creates; it becomes a proxy to an Engine.</summary>
    <Forwarded>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Friend Class ForwardedAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New Forwarder(serverType, New Engine()).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    ''' <summary>Hands each call on to a plain object's member of the same name.</summary>
    Friend Class Forwarder
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly target As Node

        Friend Sub New(ByVal type As Type, ByVal target As Node)
            MyBase.New(type)
            Me.target = target
        End Sub

        Friend Shared Function [As](Of T)(ByVal target As Node) As T
            Return CType(New Forwarder(GetType(T), target).GetTransparentProxy(), T)
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return True
        End Function

        Public Overrides Function Invoke(ByVal message As IMessage) As IMessage
            If TypeOf message Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(CType(message, IConstructionCallMessage), CType(GetTransparentProxy(), MarshalByRefObject))
            End If
            Dim c = CType(message, IMethodCallMessage)
            Try
                Dim result As Object
                If c.MethodName.StartsWith("add_") OrElse c.MethodName.StartsWith("remove_") Then
                    target.Listen(c.MethodName, CType(c.Args(0), [Delegate]))
                    result = Nothing
                Else
                    result = target.GetType().InvokeMember(c.MethodName, BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Instance, Nothing, target, c.Args)
                End If
                Dim returns = CType(c.MethodBase, MethodInfo).ReturnType
                If TypeOf result Is Node AndAlso returns.IsInterface Then result = New Forwarder(returns, CType(result, Node)).GetTransparentProxy()
                Return New ReturnMessage(result, Nothing, 0, c.LogicalCallContext, c)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, c)
            Catch ex As System.Exception
                Return New ReturnMessage(ex, c)
            End Try
        End Function
    End Class

    ''' <summary>Keeps the handlers added to its events.</summary>
    Friend MustInherit Class Node
        Private ReadOnly handlers As New Dictionary(Of String, [Delegate])

        Friend Sub Listen(ByVal accessor As String, ByVal handler As [Delegate])
            Dim name = accessor.Substring(accessor.IndexOf("_"c) + 1)
            Dim current As [Delegate] = Nothing
            handlers.TryGetValue(name, current)
            handlers(name) = If(accessor.StartsWith("add_"), [Delegate].Combine(current, handler), [Delegate].Remove(current, handler))
        End Sub

        Friend Sub Raise(ByVal name As String, ByVal e As EventArgs)
            Dim handler As [Delegate] = Nothing
            If handlers.TryGetValue(name, handler) AndAlso handler IsNot Nothing Then handler.DynamicInvoke(Me, e)
        End Sub
    End Class

    Friend Class Engine
        Inherits Node

        Public ReadOnly Property Document As Page
        Public ReadOnly Property Navigation As New Navigation(Me)

        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            Return True
        End Function

        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
        End Sub

        Public Sub Activate()
        End Sub

        Public Sub Deactivate()
        End Sub

        Public Sub FocusIn(ByVal focus As FocusOption)
        End Sub

        Public Sub FocusOut()
        End Sub

        Public Sub Shutdown()
        End Sub

        ''' <summary>Loads url after the caller returns, as a browser does.</summary>
        Friend Sub Go(ByVal url As String)
            Dim context = SynchronizationContext.Current
            If context Is Nothing Then
                Fetch(url)
            Else
                context.Post(Sub() Fetch(url), Nothing)
            End If
        End Sub

        ''' <summary>Loads url; what the program's handlers throw goes to its thread exception handler.</summary>
        Private Sub Fetch(ByVal url As String)
            If Not Uri.IsWellFormedUriString(url, UriKind.Absolute) Then url = "http://" & url
            url = New Uri(url).AbsoluteUri
            Try
                Dim starting As New LoadStartedEventArgs(url, "")
                Raise("LoadStarted", starting)
                If starting.Cancel Then Return
                _Document = New Page(Me, url, Download(url))
                Raise("LoadCommited", New LoadCommitedEventArgs(url))
                Raise("LoadFinished", New LoadFinishedEventArgs(url))
            Catch ex As TargetInvocationException
                Windows.Forms.Application.OnThreadException(ex.InnerException)
            End Try
        End Sub

        ''' <summary>The page's text; where there is none, the error page that a browser shows.</summary>
        Private Shared Function Download(ByVal url As String) As String
            Try
                Using client As New Client()
                    Return client.DownloadString(url)
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using reader As New IO.StreamReader(ex.Response.GetResponseStream(), Text.Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            Catch ex As WebException
                Return "<HTML><BODY>" & WebUtility.HtmlEncode(url & ": " & ex.Message) & "</BODY></HTML>"
            End Try
        End Function
    End Class

    ''' <summary>A WebClient that trusts the stub server's own certificate for https pages.</summary>
    Friend Class Client
        Inherits WebClient

        Friend Sub New()
            Encoding = Text.Encoding.UTF8
        End Sub

        Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
            Dim request = CType(MyBase.GetWebRequest(address), HttpWebRequest)
            request.ServerCertificateValidationCallback = Function(sender, certificate, chain, errors) errors = Security.SslPolicyErrors.None OrElse certificate.Subject = "CN=stub server"
            Return request
        End Function
    End Class

    Friend Class Navigation
        Inherits Node

        Private ReadOnly engine As Engine

        Friend Sub New(ByVal engine As Engine)
            Me.engine = engine
        End Sub

        Public Sub Go(ByVal url As String)
            engine.Go(url)
        End Sub

        Public Sub Reload(ByVal options As ReloadOption)
            If engine.Document IsNot Nothing Then engine.Go(engine.Document.Url)
        End Sub
    End Class

    ''' <summary>A loaded page; its body is the whole text as served.</summary>
    Friend Class Page
        Inherits Node

        Public ReadOnly Property Url As String
        Public ReadOnly Property Body As Element
        Friend ReadOnly Engine As Engine

        Friend Sub New(ByVal engine As Engine, ByVal url As String, ByVal html As String)
            Me.Engine = engine
            Me.Url = url
            Body = New Element(Me, html)
        End Sub

        Public Function GetElementsByTagName(ByVal name As String) As Elements
            Dim found As New Elements()
            For Each tag As Match In Regex.Matches(Body.OuterHTML, "<" & name & "\b[^>]*>[\s\S]*?</" & name & ">", RegexOptions.IgnoreCase)
                found.Add(Forwarder.As(Of IElement)(New Element(Me, tag.Value)))
            Next
            Return found
        End Function

        Public Function InvokeScript(ByVal script As String) As String
            Return Nothing
        End Function
    End Class

    ''' <summary>Elements, each already a proxy, as IElementCollection hands them out.</summary>
    Friend Class Elements
        Inherits Node

        Private ReadOnly items As New List(Of Object)

        Friend Sub Add(ByVal item As Object)
            items.Add(item)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Friend Class Element
        Inherits Node

        Private ReadOnly page As Page
        Public ReadOnly Property OuterHTML As String

        Friend Sub New(ByVal page As Page, ByVal html As String)
            Me.page = page
            OuterHTML = html
        End Sub

        Public ReadOnly Property InnerHTML As String
            Get
                Return Regex.Replace(OuterHTML, "^<[^>]*>|</[^>]*>$", "")
            End Get
        End Property

        ''' <summary>A document that runs script on this element: Mono's HtmlElement.InvokeMember asks for it.</summary>
        Public ReadOnly Property Owner As Node
            Get
                Return New Script(Me)
            End Get
        End Property

        Public Function GetAttribute(ByVal name As String) As String
            Dim value = Regex.Match(Regex.Match(OuterHTML, "^<[^>]*>").Value, "\s" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            Return value.Groups(1).Value & value.Groups(2).Value & value.Groups(3).Value
        End Function

        ''' <summary>A click follows the element's link.</summary>
        Friend Sub Click()
            Dim href = GetAttribute("href")
            If href <> "" Then page.Engine.Go(New Uri(New Uri(page.Url), WebUtility.HtmlDecode(href)).AbsoluteUri)
        End Sub
    End Class

    Friend Class Script
        Inherits Node

        Private ReadOnly element As Element

        Friend Sub New(ByVal element As Element)
            Me.element = element
        End Sub

        Public Function InvokeScript(ByVal script As String) As String
            If script.Contains("click()") Then element.Click()
            Return Nothing
        End Function
    End Class
End Namespace
