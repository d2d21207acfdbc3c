' Exposes a COM-visible object whose methods let the hosted page raise workflow events, read the
' enabled real-time alerts, show messages, log out, print-preview and find frame documents;
' MainForm and WBC must be assigned before any of these are called. RaiseLorreTixEvent matches the
' first argument against the form's enabled event sources. It posts the remaining arguments to the
' workflow web service and returns the response XML. When that response reports an event raised
' with real-time alerts enabled, the whole response goes to the form, and each alert-enabled
' EventResponse goes asynchronously to the real-time alerts service. End_ProcessRealTimeAlert
' marshals each result back to the form's thread.
Imports System
Imports System.Drawing
Imports System.Web
Imports System.Windows.Forms
Imports System.Xml
Imports System.Threading.Thread

Imports SHDocVw


<ComClass(ExternalReferenceClass.ClassId, ExternalReferenceClass.InterfaceId, ExternalReferenceClass.EventsId)>  _
Partial Public Class ExternalReferenceClass
	''' <summary>
	''' Appended to MainForm.sServerName to form the full workflow service URL for each
	''' RaiseLorreTixEvent call.
	''' </summary>
	Const m_WS_WorkFlow As String = "/PrimePractice/WorkFlow/WS_Workflow.asmx"
	Friend Const m_WS_RealTimeAlerts As String = "/PrimePractice/WorkFlow/WS_RealtimeAlerts.asmx"
	''' <summary>
	''' One proxy is shared by GetActiveAlerts, ProcessRealTimeAlerts and End_ProcessRealTimeAlert;
	''' its Url is reset from the current server name on each ProcessRealTimeAlerts call.
	''' </summary>
	Private m_WS_RealTimeAlerts_Proxy As New WS_RealtimeAlerts
#Region "COM GUIDs"
	' These  GUIDs provide the COM identity for this class 
	' and its COM interfaces. If you change them, existing 
	' clients will no longer be able to access the class.
	Public Const ClassId As String = "d1d68cd8-8cd9-4491-baaf-110fccc1138c"
	Public Const InterfaceId As String = "b06120fb-f325-4d5f-9cca-76c6541299e3"
	Public Const EventsId As String = "f2819716-f25c-45aa-8cd3-7f723887f41b"
#End Region
    Friend MainForm As FormWBMain
    Friend WBC As NorlezoBrowserControl

    ''' <summary>
    ''' Returns the form's enabled alerts serialized by the proxy, or the literal text "Nothing"
    ''' when the form has none loaded.
    ''' </summary>
    Public Function GetActiveAlerts() As String
		Try
			If MainForm.EnabledRealTimeAlerts IsNot Nothing Then
				Return m_WS_RealTimeAlerts_Proxy.Serialize(MainForm.EnabledRealTimeAlerts, MainForm.EnabledRealTimeAlerts.GetType())
			Else
				Return "Nothing"
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' params is late-bound: params(0) is the event source, and params(i) is sent under the matched
	''' event's Parameter(i - 1).Name, so {"Src", "a", "b"} sends "a" as Parameter(0) and "b" as
	''' Parameter(1); the caller always gets back a string.
	''' </summary>
	Public Function RaiseLorreTixEvent(ByVal params) As String
		Dim sWebService As String = MainForm.sServerName & m_WS_WorkFlow
		Dim oCurrentNorlezoActiveLorreTixEvent As ActiveLorreTixEvent = Nothing
		Try
			Dim doc As New XmlDocument

			Dim sParameterKeyName As String = ""
			Dim iParameter As Integer = 0

			Dim iIndex As Integer
			If MainForm.EnabledRealTimeAlerts IsNot Nothing Then
				' Linear search where the first match wins; Exit For leaves
				' oCurrentNorlezoActiveLorreTixEvent on the matched event, which the parameter
				' loop below depends on.
				For iIndex = 0 To MainForm.EnabledRealTimeAlerts.Length - 1
					oCurrentNorlezoActiveLorreTixEvent = MainForm.EnabledRealTimeAlerts(iIndex)
					If oCurrentNorlezoActiveLorreTixEvent.LorreTixEventSource = params(0) Then
						sParameterKeyName = CStr(params(0))
						Exit For
					End If
				Next
				If sParameterKeyName = "" Then
					Return "Events Not Enabled"
				End If
			Else
				Return "Events Not Ready"
			End If

            Dim sParameterName As String = ""
            Dim sParameterValue As String = ""

            'New WS
            Dim ph As New WebServiceHelper(sWebService, sParameterKeyName)
            Dim i As Integer
            Try
                ' More values than the event defines parameters makes Parameter(i - 1) fail; the
                ' inner Catch logs that and returns the exception text.
                For i = 1 To params.Length - 1
                    sParameterName = oCurrentNorlezoActiveLorreTixEvent.Parameter(i - 1).Name
                    sParameterValue = CStr(params(i))
                    ph.Parameters.AddParameter(sParameterName, sParameterValue)
                Next
				Dim sEventRaised As String = ph.CallWebService().OuterXml
				doc.LoadXml(sEventRaised)
				If Not doc Is Nothing Then
					Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(doc.NameTable)
					' Binds the prefix "x" to the response namespace so the XPath in
					' ProcessRealTimeAlerts can select the namespaced child elements.
					nsmgr.AddNamespace("x", "urn:Norlezo:LorreTix:DataContracts:Workflow:Event:2010:09")
					Dim oRootLorreTixEventsResponse As XmlElement = doc.DocumentElement
					' Both attributes must be present and equal "true" in any case; otherwise the
					' response is returned without any alert processing.
					If oRootLorreTixEventsResponse.HasAttribute("EventRaised") Then
						If oRootLorreTixEventsResponse.GetAttribute("EventRaised").ToLower = "true" Then
							If oRootLorreTixEventsResponse.HasAttribute("RealTimeAlertEnabled") Then
								If oRootLorreTixEventsResponse.GetAttribute("RealTimeAlertEnabled").ToLower = "true" Then
									' Load Programs response and show those results as well
									MainForm.RealTimeAlert_ProgramsToProcess(sEventRaised)
									' The alert calls are only started here, so RaiseLorreTixEvent
									' returns before any alert result arrives.
									ProcessRealTimeAlerts(oRootLorreTixEventsResponse, nsmgr)
								End If
							End If
						End If
					End If
					Return doc.OuterXml
				End If

			Catch ex As Exception
				' A failure here is logged, and its text goes back to the page like the errors below.
				Logger.Write(LogType.Error, "SOLTEVIA Failed in ExternalReferenceClass.RaiseLorreTixEvent, parameter list is incorrect: " & ex.ToString)
				Return ex.ToString
			End Try
			Return ph.CallWebService.OuterXml
		Catch ex As Exception
			' Errors are returned as text instead of thrown, so the page script receives the
			' failure as the method's result.
			Return ex.ToString
		End Try
	End Function
	Private Sub ProcessRealTimeAlerts(ByVal oLorreTixEventResponse As XmlElement, ByRef ns2 As XmlNamespaceManager)
		Try
			m_WS_RealTimeAlerts_Proxy.Url = MainForm.sServerName & m_WS_RealTimeAlerts
			Dim oLorreTixEventResponseList As XmlNodeList
			' The XPath value test is case-sensitive, unlike the ToLower checks in
			' RaiseLorreTixEvent, so only 'true' exactly selects a response.
			oLorreTixEventResponseList = oLorreTixEventResponse.SelectNodes("x:EventResponses/x:EventResponse[@RealTimeAlertEnabled='true']", ns2)
			For Each node As XmlNode In oLorreTixEventResponseList
				' Removing the default namespace declaration from the node's text makes the
				' reparsed element unqualified before it is sent to the proxy.
				Dim sFix As String = "xmlns=""urn:Norlezo:LorreTix:DataContracts:Workflow:Event:2010:09"""
				Dim sResponse As String = node.OuterXml
				sResponse = sResponse.Replace(sFix, "")

				Dim docResponse As New XmlDocument
				docResponse.LoadXml(sResponse)
				Dim oResponse As XmlElement = docResponse.DocumentElement
				' Each selected node becomes its own request, with the element also passed as
				' state; completions can arrive in any order.
				m_WS_RealTimeAlerts_Proxy.BeginProcessRealTimeAlert(oResponse, New AsyncCallback(AddressOf Me.End_ProcessRealTimeAlert), oResponse)
			Next
		Catch ex As Exception
			' An exception stops the remaining nodes; it is logged and not rethrown, so
			' RaiseLorreTixEvent still returns its response.
			Logger.Write(LogType.Error, "SOLTEVIA Failed in ExternalReferenceClass.ProcessRealTimeAlerts: " & ex.ToString)
		End Try
	End Sub
	''' <summary>
	''' Matches the signature of MainForm.RealTimeAlert_ProgramResults so it can be passed to
	''' Control.Invoke.
	''' </summary>
	Private Delegate Sub RealTimeAlertsDelegate(ByVal Norlezo_Workflow_DataContracts_LorreTixEventResponse As String)
	''' <summary>
	''' Callback of BeginProcessRealTimeAlert, on a thread-pool thread: the result goes to the page on the
	''' window's thread.
	''' </summary>
	Private Sub End_ProcessRealTimeAlert(ByVal ar As IAsyncResult)
		Try
			Dim sResult As String = m_WS_RealTimeAlerts_Proxy.EndProcessRealTimeAlert(ar)
			' Invoke blocks this pool thread until the form's thread has run the handler; if the
			' form is gone, the exception is only logged.
			MainForm.Invoke(New RealTimeAlertsDelegate(AddressOf MainForm.RealTimeAlert_ProgramResults), sResult)
		Catch ex As Exception
			Logger.Write(LogType.Error, "SOLTEVIA Failed in ExternalReferenceClass.End_ProcessRealTimeAlert: " & ex.ToString)
		End Try
	End Sub
	Public Sub ShowMessage(ByVal text As String)
		MessageBox.Show(text)

	End Sub
	Public Sub LogoutCalled()
		' Lets the page call logout safely before a form has been attached.
		If MainForm IsNot Nothing Then
			MainForm.StopPolling()
			MainForm.CloseAllChildForms()
		End If
	End Sub
	Sub PrintPreview()
		Try
			' Requires the ActiveX browser to exist; any failure of the command is swallowed, so
			' the page gets no feedback.
			If WBC IsNot Nothing AndAlso WBC.ActiveXInstance IsNot Nothing Then
				WBC.ActiveXInstance.ExecWB(OLECMDID.OLECMDID_PRINTPREVIEW, OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)
			End If
		Catch ex As Exception

		End Try
	End Sub
	Function GetFrameDocument(ByVal sFrame As String) As Object
		Try
			' Starts the search at the top-level browser; any exception yields Nothing, the same
			' as no matching frame.
			Return GetFrameDocumentByName(sFrame, WBC.axIWebBrowser)
		Catch ex As Exception
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Depth-first search: enumerates the objects embedded in each document's OLE container, treats
	''' each that casts to IWebBrowser2 as a frame, and compares its window name; otherwise it
	''' recurses into that frame. Embeddings that fail the cast are skipped by the empty Catch, and
	''' the first match in enumeration order wins.
	''' </summary>
	Private Function GetFrameDocumentByName(ByVal sFrame As String, ByVal pdisp As Object) As mshtml.HTMLDocument
		Dim browser As Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.IWebBrowser2
		Dim cont As Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.IOleContainer
		Dim ienum As mshtml.IEnumUnknown
		Dim unk As Object, nFetched As UInt32

		browser = DirectCast(pdisp, Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.IWebBrowser2)
		ienum = Nothing
		cont = DirectCast(browser.Document, Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.IOleContainer)
		cont.EnumObjects(Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.tagOLECONTF.OLECONTF_EMBEDDINGS, ienum)
		unk = Nothing
		' Fetches one object at a time; the loop relies on unk coming back as Nothing when the
		' enumeration is exhausted.
		ienum.RemoteNext(1, unk, nFetched)
		While unk IsNot Nothing
			Try
                browser = DirectCast(unk, Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.UnsafeNativeMethods.IWebBrowser2)

                If browser.Document.parentWindow.name = sFrame Then
                    Return DirectCast(browser.Document, mshtml.HTMLDocument)
                Else
                    Dim document As Object = GetFrameDocumentByName(sFrame, browser)
                    If document IsNot Nothing Then
                        Return DirectCast(document, mshtml.HTMLDocument)
                    End If
                End If
			Catch
			End Try
			ienum.RemoteNext(1, unk, nFetched)
		End While
		Return Nothing

	End Function
End Class
