Namespace WSClientPolling

    ''' <summary>
    ''' This is generated proxy code, so edits here are lost when the proxy is regenerated.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub ClearAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub GetClientAlertsCompletedEventHandler(ByVal sender As Object, ByVal e As GetClientAlertsCompletedEventArgs)

    ''' <summary>
    ''' This is a distinct type from the KillSessionCompletedEventHandler in GatewayApplication.
    ''' Instances of one don't convert to the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.6.81.0")> _
    Public Delegate Sub KillSessionCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
End Namespace
