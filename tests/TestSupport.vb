Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>

''' <summary>
''' The stub server (started once, on a free loopback port), the stand-in browser handed to a control as
''' its ActiveX host would, and a bounded message pump for the window's thread.
''' </summary>
Module TestSupport
    Private m_ServerUrl As String

    Public Function ServerUrl() As String
        If m_ServerUrl Is Nothing Then
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            Dim port As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            StubServer.Start(port)
            m_ServerUrl = "http://127.0.0.1:" & port
            AddHandler Application.ThreadException, AddressOf Main.LogThreadException
        End If
        ' As on the program's window thread, asynchronous web-service calls complete on it.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Return m_ServerUrl
    End Function

    Public Function CallsSince(ByVal n As Integer) As List(Of String)
        SyncLock StubServer.Calls
            Return StubServer.Calls.Skip(n).ToList()
        End SyncLock
    End Function

    Public Function CallCount() As Integer
        SyncLock StubServer.Calls
            Return StubServer.Calls.Count
        End SyncLock
    End Function

    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not condition() AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return condition()
    End Function

    Public Function Member(ByVal o As Object, ByVal sName As String) As Object
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim f As FieldInfo = o.GetType().GetField(sName, flags)
        If f Is Nothing Then f = o.GetType().GetField("_" & sName, flags)
        Return f.GetValue(o)
    End Function

    Private Sub CallProtected(ByVal ctl As WebBrowser, ByVal sMethod As String, ByVal arg As Object)
        GetType(WebBrowser).GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {arg})
    End Sub

    ''' <summary>
    ''' Hands the control the stand-in browser through AttachInterfaces, and gives it the window.external
    ''' that its New makes once InitDoc has found a browser.
    ''' </summary>
    Public Function Attach(ByVal ctl As NorlezoBrowserControl) As StandInBrowser
        Dim b As New StandInBrowser
        CallProtected(ctl, "AttachInterfaces", b)
        ctl.ExternalRef = New ExternalReferenceClass
        ctl.ExternalRef.WBC = ctl
        Return b
    End Function

    Public Function Browser(ByVal f As FormWBMain) As StandInBrowser
        Return CType(f.NorlezoBrowserControl1.axIWebBrowser, StandInBrowser)
    End Function

    ''' <summary>Sub Main's window for the stub server, with the stand-in browser, loaded.</summary>
    Public Function LoadedMainForm() As FormWBMain
        Dim f As FormWBMain = Main.CreateMainForm({ServerUrl()})
        Attach(f.NorlezoBrowserControl1)
        f.Show()
        Return f
    End Function

    ''' <summary>The first page is in: the control's DocumentCompleted, raised as the browser would.</summary>
    Public Sub PageLoaded(ByVal f As FormWBMain)
        CallProtected(f.NorlezoBrowserControl1, "OnDocumentCompleted", New WebBrowserDocumentCompletedEventArgs(New Uri(ServerUrl() & "/primepractice/default.aspx")))
    End Sub

    Public Sub SetPollInterval(ByVal f As FormWBMain, ByVal ms As Integer)
        CType(Member(Member(f, "Notification"), "PollTimer"), System.Windows.Forms.Timer).Interval = ms
    End Sub

    ''' <summary>A modeless window's first navigation, as its browser raises it.</summary>
    Public Function Navigating(ByVal m As FormWBModeless, ByVal sUrl As String, ByVal sTarget As String) As WebBrowserNavigatingEventArgs
        Dim e As New WebBrowserNavigatingEventArgs(New Uri(sUrl), sTarget)
        CallProtected(m.NorlezoBrowserControl1, "OnNavigating", e)
        Return e
    End Function

    ''' <summary>A loaded main window is never closed here (its close ends the process): polls stop and it is disposed.</summary>
    Public Sub Discard(ByVal f As FormWBMain)
        f.StopPolling()
        f.Dispose()
    End Sub

    Public Function TodaysLog() As String
        Return IO.File.ReadAllText("c:\LanviRen\" & DateTime.Now.ToString("MM-dd-yyyy") & ".log")
    End Function
End Module
