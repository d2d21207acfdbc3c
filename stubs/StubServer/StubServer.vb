' Stand-in for the practice-management web server, which can't be had here. It serves, on 127.0.0.1 and
' the port given on its command line, what the client calls: the start, Ent and automatic-logout pages,
' and the SOAP 1.1 services WS_Workflow, WS_RealtimeAlerts and WS_ClientPolling. Every answer is computed
' from the request and from its own table of event sources and its counters; each call is written to
' standard output (and kept in Calls).
Imports System.IO
Imports System.Net
Imports System.Threading

Public Module StubServer
    Private ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly ServiceNs As XNamespace = "http://tempuri.org/"
    Private ReadOnly EventNs As XNamespace = "urn:Norlezo:LorreTix:DataContracts:Workflow:Event:2010:09"

    ''' <summary>A workflow event source: whether real-time alerts are enabled for it, its parameter names
    ''' in order, and the programs it runs, each with (True) or without a real-time alert.</summary>
    Private Class EventSource
        Public Enabled As Boolean
        Public Parameters As String()
        Public Programs As Dictionary(Of String, Boolean)
    End Class

    Private ReadOnly EventSources As New Dictionary(Of String, EventSource) From {
        {"PatientCheckIn", New EventSource With {.Enabled = True, .Parameters = {"PatientID", "VisitType"},
            .Programs = New Dictionary(Of String, Boolean) From {{"SendWelcomeText", True}, {"UpdateWaitList", False}}}},
        {"AppointmentCancelled", New EventSource With {.Enabled = True, .Parameters = {"AppointmentID"},
            .Programs = New Dictionary(Of String, Boolean) From {{"ReleaseSlot", False}}}},
        {"ClaimSubmitted", New EventSource With {.Enabled = False, .Parameters = {"ClaimID"},
            .Programs = New Dictionary(Of String, Boolean) From {{"AuditClaim", True}}}}}

    ''' <summary>Every call that reached the server, in order, as written to standard output.</summary>
    Public ReadOnly Calls As New List(Of String)
    Private UnreadMessages, OpenTasks, DocumentsInStaging As Integer

    Public Sub Main(ByVal args As String())
        Start(Integer.Parse(args(0)))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Function Start(ByVal port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Record("Listening on http://127.0.0.1:" & port & "/")
        Dim t As New Thread(Sub()
                                While listener.IsListening
                                    Try
                                        Serve(listener.GetContext())
                                    Catch ex As Exception When listener.IsListening
                                        Record("Error: " & ex.Message)
                                    Catch
                                    End Try
                                End While
                            End Sub)
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    Private Sub Record(ByVal sLine As String)
        SyncLock Calls
            Calls.Add(sLine)
            Console.WriteLine(sLine)
        End SyncLock
    End Sub

    Private Sub Serve(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Dim sPath As String = request.Url.AbsolutePath.ToLower
        Dim sBody As String
        Dim status As Integer = 200
        If request.HttpMethod = "GET" AndAlso {"/primepractice/default.aspx", "/primepractice/ent.asp", "/primepractice/reportautomaticlogout.aspx"}.Contains(sPath) Then
            Record("GET " & request.Url.AbsolutePath & " SID=" & request.QueryString("SID") & " GMTGCVERSION=" & request.QueryString("GMTGCVERSION") & " SOLTEVIA=" & request.Headers("SOLTEVIA"))
            context.Response.ContentType = "text/html"
            sBody = Page(If(sPath.EndsWith("logout.aspx"), "Automatic Logout", "PrimePractice")).ToString
        ElseIf request.HttpMethod = "POST" AndAlso sPath.StartsWith("/primepractice/workflow/") Then
            Dim method As XElement = XDocument.Load(request.InputStream).Root.Element(SoapNs + "Body").Elements.First
            Dim result As XElement
            Try
                Select Case Path.GetFileName(sPath)
                    Case "ws_workflow.asmx"
                        result = WorkflowEvent(method)
                    Case "ws_realtimealerts.asmx"
                        result = RealtimeAlerts(method)
                    Case "ws_clientpolling.asmx"
                        result = ClientPolling(method)
                    Case Else
                        Throw New ApplicationException("No such service: " & sPath)
                End Select
            Catch ex As ApplicationException
                Record("Fault " & method.Name.LocalName & ": " & ex.Message)
                status = 500
                result = <soap:Fault xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">
                             <faultcode>soap:Server</faultcode>
                             <faultstring><%= ex.Message %></faultstring>
                         </soap:Fault>
            End Try
            context.Response.ContentType = "text/xml; charset=utf-8"
            sBody = New XDocument(<soap:Envelope xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/"><soap:Body><%= result %></soap:Body></soap:Envelope>).ToString
        Else
            Record(request.HttpMethod & " " & request.Url.AbsolutePath & ": not found")
            status = 404
            sBody = "Not found"
        End If
        context.Response.StatusCode = status
        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(sBody)
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ''' <summary>The page, with the script functions the client invokes on it.</summary>
    Private Function Page(ByVal sTitle As String) As XElement
        Return <html>
                   <head>
                       <title><%= sTitle %></title>
                       <script>
                           function ChangeMessageIcon(n) { document.getElementById('messages').innerText = n; }
                           function UpdateTaskCount(n) { document.getElementById('tasks').innerText = n; }
                           function UpdateDocStaging(n) { document.getElementById('docs').innerText = n; }
                           function RealTimeAlert_ProgramsToProcess(x) { document.getElementById('alerts').innerText += 'To process: ' + x + '\n'; }
                           function RealTimeAlert_ProgramResults(x) { document.getElementById('alerts').innerText += 'Result: ' + x + '\n'; }
                           function ClientFrameCanNavigate() { return true; }
                       </script>
                   </head>
                   <body>
                       <h1><%= sTitle %></h1>
                       <p>Messages <span id="messages">0</span>, tasks <span id="tasks">0</span>, documents in staging <span id="docs">0</span></p>
                       <pre id="alerts"></pre>
                   </body>
               </html>
    End Function

    Private Function Response(ByVal method As XElement, ByVal result As Object) As XElement
        Return New XElement(ServiceNs + (method.Name.LocalName & "Response"), New XElement(ServiceNs + (method.Name.LocalName & "Result"), result))
    End Function

    ''' <summary>WS_Workflow: the method is the event source; its parameters are checked against the table
    ''' and each program of the source answers one EventResponse with the values it was given.</summary>
    Private Function WorkflowEvent(ByVal method As XElement) As XElement
        Dim source As EventSource = Nothing
        If Not EventSources.TryGetValue(method.Name.LocalName, source) Then Throw New ApplicationException("Unknown event source " & method.Name.LocalName)
        Dim values As New List(Of XElement)
        For Each sName As String In source.Parameters
            Dim value As XElement = method.Elements.FirstOrDefault(Function(x) x.Name.LocalName = sName)
            If value Is Nothing Then Throw New ApplicationException("Missing parameter " & sName)
            values.Add(New XElement(EventNs + "Value", New XAttribute("Name", sName), value.Value))
        Next
        Record("RaiseEvent " & method.Name.LocalName & " " & String.Join(" ", values.Select(Function(v) v.@Name & "=" & v.Value)))
        DocumentsInStaging += 1
        OpenTasks += source.Programs.Values.Where(Function(bAlert) Not bAlert).Count()
        Return Response(method, New XElement(EventNs + "LorreTixEventsResponse",
            New XAttribute("EventRaised", True),
            New XAttribute("RealTimeAlertEnabled", source.Programs.ContainsValue(True)),
            New XElement(EventNs + "EventResponses", source.Programs.Select(Function(p) New XElement(EventNs + "EventResponse",
                New XAttribute("LorreTixEventSource", method.Name.LocalName), New XAttribute("Program", p.Key),
                New XAttribute("RealTimeAlertEnabled", p.Value), values)))))
    End Function

    Private Function RealtimeAlerts(ByVal method As XElement) As XElement
        Select Case method.Name.LocalName
            Case "GetEnabledRealTimeAlerts"
                Record("GetEnabledRealTimeAlerts")
                Return Response(method, From s In EventSources Where s.Value.Enabled
                                        Select New XElement(ServiceNs + "ActiveLorreTixEvent",
                                            New XElement(ServiceNs + "LorreTixEventSource", s.Key),
                                            New XElement(ServiceNs + "Parameter", From p In s.Value.Parameters
                                                                                  Select New XElement(ServiceNs + "ActiveLorreTixEventParameter", New XElement(ServiceNs + "Name", p)))))
            Case "ProcessRealTimeAlert"
                Dim alert As XElement = method.Descendants.FirstOrDefault(Function(x) x.Name.LocalName = "EventResponse")
                If alert Is Nothing Then Throw New ApplicationException("Missing parameter EventResponse")
                Dim sResult As String = alert.@Program & " ran for " & alert.@LorreTixEventSource & ": " &
                    String.Join(", ", alert.Elements.Select(Function(v) v.@Name & "=" & v.Value))
                Record("ProcessRealTimeAlert " & sResult)
                UnreadMessages += 1
                Return Response(method, sResult)
        End Select
        Throw New ApplicationException("Unknown method " & method.Name.LocalName)
    End Function

    Private Function ClientPolling(ByVal method As XElement) As XElement
        Select Case method.Name.LocalName
            Case "GetClientAlerts"
                Record("GetClientAlerts " & UnreadMessages & " " & OpenTasks & " " & DocumentsInStaging)
                Return Response(method, {New XElement(ServiceNs + "UnreadMessages", UnreadMessages),
                                         New XElement(ServiceNs + "OpenTasks", OpenTasks),
                                         New XElement(ServiceNs + "DocumentsInStaging", DocumentsInStaging)})
            Case "KillSession"
                Record("KillSession")
                Return New XElement(ServiceNs + "KillSessionResponse")
        End Select
        Throw New ApplicationException("Unknown method " & method.Name.LocalName)
    End Function
End Module
