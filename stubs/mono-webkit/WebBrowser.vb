' STAND-IN: the browser engine. Mono's WebBrowser control has no engine on this machine; with
' MONO_BROWSER_ENGINE=webkit it loads the assembly "mono-webkit" and creates
' Mono.WebKit.WebBrowser as its Mono.WebBrowser.IWebBrowser. This one draws nothing: Navigation.Go
' downloads the page with WebClient (so http_proxy applies), raises the load events that the control
' turns into Navigating, Navigated and DocumentCompleted, and offers the page's forms with their
' input and select elements as the DOM (see Dom.vb). Members that the control never calls do nothing.
'
' Visual Basic cannot declare IWebBrowser.CreateNewWindow (an event whose delegate returns a value),
' so the interfaces are served through InterfaceProxy: each call goes to the like-named public
' member of a plain object, and a member that the object lacks does nothing.
Imports System.Reflection
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services

Namespace Mono.WebKit

    ''' <summary>
    ''' The class that Mono.WebBrowser.Manager creates; its instances are the engine's proxy.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Friend Class EngineProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return DirectCast(InterfaceProxy.Create(New Engine, GetType(IWebBrowser)), MarshalByRefObject)
        End Function
    End Class

    ''' <summary>
    ''' Serves an interface by handing each call to the like-named public member of a target object.
    ''' </summary>
    Friend Class InterfaceProxy
        Inherits RealProxy
        Implements System.Runtime.Remoting.IRemotingTypeInfo

        Private ReadOnly m_target As Object
        Private ReadOnly m_types As Type()

        Private Sub New(ByVal target As Object, ByVal types As Type())
            MyBase.New(types(0))
            Me.m_target = target
            Me.m_types = types
        End Sub

        Public Shared Function Create(ByVal target As Object, ByVal ParamArray types As Type()) As Object
            Return New InterfaceProxy(target, types).GetTransparentProxy()
        End Function

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim ctorCall As IConstructionCallMessage = TryCast(msg, IConstructionCallMessage)
            If ctorCall IsNot Nothing Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(ctorCall, DirectCast(GetTransparentProxy(), MarshalByRefObject))
            End If

            Dim methodCall As IMethodCallMessage = DirectCast(msg, IMethodCallMessage)
            Dim mi As MethodInfo = Me.m_target.GetType().GetMethod(methodCall.MethodName, DirectCast(methodCall.MethodSignature, Type()))
            Dim result As Object = Nothing
            Try
                If mi IsNot Nothing Then
                    result = mi.Invoke(Me.m_target, methodCall.Args)
                Else
                    Dim tReturn As Type = DirectCast(methodCall.MethodBase, MethodInfo).ReturnType
                    If tReturn.IsValueType AndAlso tReturn IsNot GetType(Void) Then
                        result = Activator.CreateInstance(tReturn)
                    End If
                End If
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, methodCall)
            End Try
            Return New ReturnMessage(result, Nothing, 0, methodCall.LogicalCallContext, methodCall)
        End Function

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements System.Runtime.Remoting.IRemotingTypeInfo.CanCastTo
            Return fromType.IsAssignableFrom(GetType(MarshalByRefObject)) OrElse Array.Exists(Me.m_types, Function(t) fromType.IsAssignableFrom(t))
        End Function

        Public Property TypeName As String Implements System.Runtime.Remoting.IRemotingTypeInfo.TypeName
    End Class

    ''' <summary>
    ''' What the proxy hands IWebBrowser's calls to.
    ''' </summary>
    Public Class Engine

        Private m_control As System.Windows.Forms.Control
        Private m_document As Object
        Private m_strUrl As String
        Private m_nLoad As Integer

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Public ReadOnly Property Navigation As Object

        Public Sub New()
            Me.Navigation = InterfaceProxy.Create(New Navigator(Me), GetType(INavigation))
        End Sub

        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            Me.m_control = System.Windows.Forms.Control.FromHandle(handle)
            Return True
        End Function

        Public ReadOnly Property Document As Object
            Get
                Return Me.m_document
            End Get
        End Property

        ''' <summary>
        ''' Starts loading the page: LoadStarted now, the download in the background, then
        ''' LoadCommited and LoadFinished on the control's thread. A newer load overrides an older.
        ''' </summary>
        Public Sub Open(ByVal strUrl As String)
            Me.m_strUrl = strUrl
            Me.m_nLoad += 1
            Dim nLoad As Integer = Me.m_nLoad
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(strUrl, ""))
            Dim client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            AddHandler client.DownloadStringCompleted,
                Sub(sender, e)
                    client.Dispose()
                    Dim strHtml As String = If(e.Error Is Nothing, e.Result, "")
                    If Not Me.m_control.IsDisposed Then
                        Me.m_control.BeginInvoke(New Action(Sub() Loaded(nLoad, strUrl, strHtml)))
                    End If
                End Sub
            client.DownloadStringAsync(New Uri(strUrl))
        End Sub

        Private Sub Loaded(ByVal nLoad As Integer, ByVal strUrl As String, ByVal strHtml As String)
            If nLoad <> Me.m_nLoad Then
                Return
            End If
            Me.m_document = InterfaceProxy.Create(New Document(strUrl, strHtml), GetType(IDocument))
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(strUrl))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(strUrl))
        End Sub

        Public Sub Reload()
            If Me.m_strUrl IsNot Nothing Then
                Open(Me.m_strUrl)
            End If
        End Sub

        Public Sub [Stop]()
            Me.m_nLoad += 1
        End Sub

    End Class

    ''' <summary>
    ''' What the proxy hands INavigation's calls to.
    ''' </summary>
    Public Class Navigator

        Private ReadOnly m_engine As Engine

        Public Sub New(ByVal engine As Engine)
            Me.m_engine = engine
        End Sub

        Public Sub Go(ByVal strUrl As String)
            Me.m_engine.Open(strUrl)
        End Sub

        Public Sub Go(ByVal strUrl As String, ByVal flags As LoadFlags)
            Me.m_engine.Open(strUrl)
        End Sub

        Public Sub Reload()
            Me.m_engine.Reload()
        End Sub

        Public Sub Reload(ByVal option_ As ReloadOption)
            Me.m_engine.Reload()
        End Sub

        Public Sub [Stop]()
            Me.m_engine.Stop()
        End Sub

    End Class

End Namespace
