Namespace WSClientPolling

    ''' <summary>
    ''' This is generated proxy code, so edits here are lost when the proxy is regenerated.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub ClearAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Handlers of this delegate receive GetClientAlertsCompletedEventArgs, so they can read a
    ''' typed ClientAlerts result. ClearAlerts and KillSession handlers get only the plain
    ''' AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub GetClientAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientAlertsCompletedEventArgs)

    ''' <summary>
    ''' This is a distinct type from the KillSessionCompletedEventHandler in GatewayApplication.
    ''' Instances of one don't convert to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub KillSessionCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Proxy of the client-polling web service (WS_ClientPolling.asmx).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0"), _
     System.Web.Services.WebServiceBinding(Name:="WS_ClientPollingSoap", [Namespace]:=WebServiceHelper.SERVICE_NAMESPACE)> _
    Partial Public Class WS_ClientPolling
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Set on the first GetClientAlertsAsync call and reused for every later call. It routes
        ''' each completion through OnGetClientAlertsOperationCompleted.
        ''' </summary>
        Private GetClientAlertsOperationCompleted As System.Threading.SendOrPostCallback

        Public Event GetClientAlertsCompleted As GetClientAlertsCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethod(WebServiceHelper.SERVICE_NAMESPACE & "GetClientAlerts", RequestNamespace:=WebServiceHelper.SERVICE_NAMESPACE, ResponseNamespace:=WebServiceHelper.SERVICE_NAMESPACE, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetClientAlerts() As ClientAlerts
            ' New Object(-1) {} has upper bound -1, so it is an empty array: the request carries
            ' no parameters. Invoke blocks until the response arrives, and a SOAP fault or
            ' transport failure comes out of this call as an exception.
            Dim results() As Object = Me.Invoke("GetClientAlerts", New Object(-1) {})
            ' The wrapped response holds its single return value at index 0.
            Return CType(results(0), ClientAlerts)
        End Function

        Public Overloads Sub GetClientAlertsAsync()
            If (Me.GetClientAlertsOperationCompleted Is Nothing) Then
                Me.GetClientAlertsOperationCompleted = AddressOf Me.OnGetClientAlertsOperationCompleted
            End If
            ' The user state is Nothing, so handlers cannot tell overlapping calls apart. The
            ' result comes back through the callback, not as a return value.
            Me.InvokeAsync("GetClientAlerts", New Object(-1) {}, Me.GetClientAlertsOperationCompleted, Nothing)
        End Sub

        Private Sub OnGetClientAlertsOperationCompleted(ByVal arg As Object)
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, error and cancellation are passed on unchecked; they are only examined when
            ' a handler reads Result. If no handler is attached, RaiseEvent does nothing and the
            ' response is dropped.
            RaiseEvent GetClientAlertsCompleted(Me, New GetClientAlertsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethod(WebServiceHelper.SERVICE_NAMESPACE & "KillSession", RequestNamespace:=WebServiceHelper.SERVICE_NAMESPACE, ResponseNamespace:=WebServiceHelper.SERVICE_NAMESPACE, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub KillSession()
            ' Runs synchronously and discards the empty result array. This class has no
            ' asynchronous form of this call.
            Me.Invoke("KillSession", New Object(-1) {})
        End Sub
    End Class

    ''' <summary>
    ''' The counts the page shows beside its message, task and document-staging icons.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Partial Public Class ClientAlerts
        ''' <summary>
        ''' These fields are filled from the response XML. An element missing from the response
        ''' leaves its field at the Integer default of 0.
        ''' </summary>
        Public UnreadMessages As Integer
        Public OpenTasks As Integer
        Public DocumentsInStaging As Integer
    End Class

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Partial Public Class GetClientAlertsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly, such as OnGetClientAlertsOperationCompleted,
        ''' creates these.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ClientAlerts
            Get
                ' If the call failed, this throws the stored error wrapped in
                ' TargetInvocationException; if it was cancelled, it throws
                ' InvalidOperationException. So results(0) is read only after a successful call.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), ClientAlerts)
            End Get
        End Property
    End Class
End Namespace
