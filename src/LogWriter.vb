Imports Norlezo.LorreTix.Client.GatewayApplication.VbCustomWebBrowser
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.Serialization.Formatters.Binary
Imports mshtml
Imports Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods
Imports Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.NativeMethods
Imports System.ComponentModel
''' <summary>
''' This handler runs when the asynchronous KillSession call completes. Check e.Error and
''' e.Cancelled before acting on the outcome.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Delegate Sub KillSessionCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
''' <summary>
''' Handlers must take the specific event args type, not the base AsyncCompletedEventArgs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Delegate Sub ProcessRealTimeAlertCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessRealTimeAlertCompletedEventArgs)
