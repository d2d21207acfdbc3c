Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
''' <summary>
''' Proxy of the real-time alerts web service (WS_RealtimeAlerts.asmx), in the form wsdl.exe generates.
''' </summary>
<System.Web.Services.WebServiceBinding(Name:="WS_RealtimeAlertsSoap", [Namespace]:=WebServiceHelper.SERVICE_NAMESPACE)> _
Public Class WS_RealtimeAlerts
    Inherits SoapHttpClientProtocol

    ''' <summary>
    ''' Invoke looks up this method by the name it is given, so that string must match the method's
    ''' name; Wrapped and Literal put the call in one element named after the method in the service
    ''' namespace.
    ''' </summary>
    <SoapDocumentMethod(WebServiceHelper.SERVICE_NAMESPACE & "GetEnabledRealTimeAlerts", RequestNamespace:=WebServiceHelper.SERVICE_NAMESPACE, ResponseNamespace:=WebServiceHelper.SERVICE_NAMESPACE, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function GetEnabledRealTimeAlerts() As ActiveLorreTixEvent()
        ' The service takes no arguments, so the array is empty (upper bound -1); results(0) is
        ' the deserialized return value.
        Dim results() As Object = Me.Invoke("GetEnabledRealTimeAlerts", New Object(-1) {})
        Return CType(results(0), ActiveLorreTixEvent())
    End Function

    <SoapDocumentMethod(WebServiceHelper.SERVICE_NAMESPACE & "ProcessRealTimeAlert", RequestNamespace:=WebServiceHelper.SERVICE_NAMESPACE, ResponseNamespace:=WebServiceHelper.SERVICE_NAMESPACE, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function ProcessRealTimeAlert(ByVal LorreTixEventResponse As XmlElement) As String
        ' The XmlElement is sent as the content of the single LorreTixEventResponse parameter
        ' element.
        Dim results() As Object = Me.Invoke("ProcessRealTimeAlert", New Object() {LorreTixEventResponse})
        Return CType(results(0), String)
    End Function

    Public Function BeginProcessRealTimeAlert(ByVal LorreTixEventResponse As XmlElement, ByVal callback As AsyncCallback, ByVal asyncState As Object) As IAsyncResult
        ' Returns immediately; the caller must pass the returned IAsyncResult to
        ' EndProcessRealTimeAlert to get the answer.
        Return Me.BeginInvoke("ProcessRealTimeAlert", New Object() {LorreTixEventResponse}, callback, asyncState)
    End Function

    Public Function EndProcessRealTimeAlert(ByVal asyncResult As IAsyncResult) As String
        ' EndInvoke rethrows any error of the call here rather than in the callback.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

    ''' <summary>
    ''' The object as XML, as XmlSerializer writes it for the given type.
    ''' </summary>
    Public Function Serialize(ByVal oObject As Object, ByVal oType As Type) As String
        ' A StringWriter reports UTF-16, so the XML declaration written says utf-16 whatever
        ' encoding the text is later sent in.
        Dim writer As New IO.StringWriter
        Dim oSer As New XmlSerializer(oType)
        oSer.Serialize(writer, oObject)
        Return writer.ToString()
    End Function
End Class

Public Class ProcessRealTimeAlertCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As String
        Get
            ' Throws if the call failed or was cancelled, so check Error and Cancelled before
            ' reading Result.
            Me.RaiseExceptionIfNecessary()
            Return CType(Me.results(0), String)
        End Get
    End Property
End Class
