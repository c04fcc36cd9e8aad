' Stand-in for the browser engine Mono's System.Windows.Forms.WebBrowser asks for (assembly
' mono-webkit, type Mono.WebKit.WebBrowser, chosen by MONO_BROWSER_ENGINE=webkit), which does not
' exist for Mono here, so the control would stay dead. Visual Basic cannot implement
' Mono.WebBrowser.IWebBrowser (its CreateNewWindow event returns Boolean), so the public type is a
' ContextBoundObject whose proxy claims the interface and forwards each call by name to Engine; the
' DOM objects are handed out through the same forwarding proxy.
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

Namespace Mono.WebKit

    <Forward>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class ForwardAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return CType(New Forwarder(serverType, GetType(IWebBrowser), New Engine()).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    ' Forwards every call on the proxy to the method of the same name and argument count on Target.
    ' A member Target lacks answers "" for strings and the default value otherwise; an interface-typed
    ' result is wrapped in a proxy of that interface.
    Public Class Forwarder
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Target As Object
        Private ReadOnly Claimed As Type

        Public Sub New(proxied As Type, claimed As Type, target As Object)
            MyBase.New(proxied)
            Me.Claimed = claimed
            Me.Target = target
        End Sub

        Public Shared Function Wrap(target As Object, iface As Type) As Object
            If target Is Nothing OrElse iface.IsInstanceOfType(target) Then Return target
            Return New Forwarder(iface, iface, target).GetTransparentProxy()
        End Function

        Public Shared Function Unwrap(o As Object) As Object
            If o IsNot Nothing AndAlso RemotingServices.IsTransparentProxy(o) Then
                Dim f As Forwarder = TryCast(RemotingServices.GetRealProxy(o), Forwarder)
                If f IsNot Nothing Then Return f.Target
            End If
            Return o
        End Function

        ''' <summary>
        ''' Nothing in this code sets TypeName, so it stays Nothing.
        ''' </summary>
        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            ' The object argument o is ignored. A cast passes whenever the claimed interface
            ' equals or derives from fromType, whatever Target really implements.
            Return fromType.IsAssignableFrom(Claimed)
        End Function

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then Return New Constructed(CType(msg, IConstructionCallMessage), GetTransparentProxy())
            Dim c As IMethodCallMessage = CType(msg, IMethodCallMessage)
            Dim args As Object() = c.Args.Select(AddressOf Unwrap).ToArray()
            Dim info As MethodInfo = TryCast(c.MethodBase, MethodInfo)
            Dim rt As Type = If(info Is Nothing, GetType(Void), info.ReturnType)
            ' Only the name and the argument count pick the method, never the parameter types. Of
            ' two overloads with the same count, whichever GetMethods lists first is called.
            Dim m As MethodInfo = Target.GetType().GetMethods().FirstOrDefault(Function(x) x.Name = c.MethodName AndAlso Not x.IsStatic AndAlso x.GetParameters().Length = args.Length)
            Dim result As Object = Nothing
            Try
                If m IsNot Nothing Then
                    result = m.Invoke(Target, args)
                ElseIf rt Is GetType(String) Then
                    result = ""
                ElseIf rt.IsValueType AndAlso rt IsNot GetType(Void) Then
                    result = Activator.CreateInstance(rt)
                End If
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, c)
            End Try
            If rt.IsInterface Then result = Wrap(result, rt)
            Return New ReturnMessage(result, Nothing, 0, c.LogicalCallContext, c)
        End Function
    End Class

    ' The answer to the constructor call: the proxy itself is the new object (Mono lacks
    ' RealProxy.InitializeServerObject).
    Public Class Constructed
        Implements IConstructionReturnMessage

        Private ReadOnly Call1 As IConstructionCallMessage
        Private ReadOnly Made As Object
        Private ReadOnly Props As New Hashtable()

        Public Sub New(c As IConstructionCallMessage, made As Object)
            Call1 = c
            Me.Made = made
        End Sub

        Public ReadOnly Property Properties As IDictionary Implements IMessage.Properties
            Get
                Return Props
            End Get
        End Property
        ''' <summary>
        ''' Whatever arguments the construction call carried, the answer reports none: ArgCount is
        ''' fixed at 0, and Args, OutArgs and OutArgCount are empty.
        ''' </summary>
        Public ReadOnly Property ArgCount As Integer Implements IMethodMessage.ArgCount
            Get
                Return 0
            End Get
        End Property
        Public ReadOnly Property Args As Object() Implements IMethodMessage.Args
            Get
                Return New Object() {}
            End Get
        End Property
        Public ReadOnly Property HasVarArgs As Boolean Implements IMethodMessage.HasVarArgs
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property LogicalCallContext As LogicalCallContext Implements IMethodMessage.LogicalCallContext
            Get
                Return Call1.LogicalCallContext
            End Get
        End Property
        Public ReadOnly Property MethodBase As MethodBase Implements IMethodMessage.MethodBase
            Get
                Return Call1.MethodBase
            End Get
        End Property
        Public ReadOnly Property MethodName As String Implements IMethodMessage.MethodName
            Get
                Return Call1.MethodName
            End Get
        End Property
        Public ReadOnly Property MethodSignature As Object Implements IMethodMessage.MethodSignature
            Get
                Return Call1.MethodSignature
            End Get
        End Property
        Public ReadOnly Property TypeName As String Implements IMethodMessage.TypeName
            Get
                Return Call1.TypeName
            End Get
        End Property
        Public ReadOnly Property Uri As String Implements IMethodMessage.Uri
            Get
                Return Call1.Uri
            End Get
        End Property
        Public ReadOnly Property Exception As System.Exception Implements IMethodReturnMessage.Exception
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property OutArgCount As Integer Implements IMethodReturnMessage.OutArgCount
            Get
                Return 0
            End Get
        End Property
        Public ReadOnly Property OutArgs As Object() Implements IMethodReturnMessage.OutArgs
            Get
                Return New Object() {}
            End Get
        End Property
        Public ReadOnly Property ReturnValue As Object Implements IMethodReturnMessage.ReturnValue
            Get
                Return Made
            End Get
        End Property
        ''' <summary>
        ''' GetArg, GetArgName, GetOutArg and GetOutArgName ignore their index and always give
        ''' Nothing.
        ''' </summary>
        Public Function GetArg(argNum As Integer) As Object Implements IMethodMessage.GetArg
            Return Nothing
        End Function
        Public Function GetArgName(index As Integer) As String Implements IMethodMessage.GetArgName
            Return Nothing
        End Function
        Public Function GetOutArg(argNum As Integer) As Object Implements IMethodReturnMessage.GetOutArg
            Return Nothing
        End Function
        Public Function GetOutArgName(index As Integer) As String Implements IMethodReturnMessage.GetOutArgName
            Return Nothing
        End Function
    End Class

End Namespace
