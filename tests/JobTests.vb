Imports System.Threading
Imports System.Xml

''' <summary>One test a job, through the program's own classes as it joins them.</summary>
Public Class JobTests
    ''' <summary>
    ''' The two CreateMainForm calls share Main.MainCommandLineArgs, so each one's session id is
    ''' checked before the next call overwrites it. A second argument of "inactivelogout" sets the
    ''' inactive-message flag and leaves the session id empty. Any other second argument, here
    ''' "S-42", becomes the session id and leaves the flag off.
    ''' </summary>
    <Fact>
    Public Sub Start_GivesTheWindowItsServerInactiveFlagAndSessionId()
        Dim f1 As FormWBMain = Main.CreateMainForm({ServerUrl(), "inactivelogout"})
        Assert.True(f1.MustShowInactiveMessage)
        Assert.Equal("", Main.MainCommandLineArgs.SessionID)
        f1.Dispose()

        Dim f As FormWBMain = Main.CreateMainForm({ServerUrl(), "S-42"})
        Assert.Equal(ServerUrl(), f.sServerName)
        Assert.False(f.MustShowInactiveMessage)
        Assert.Equal("S-42", Main.MainCommandLineArgs.SessionID)
        ' The tray icon text is read only after Show, so the window's Load handling has run first.
        ' It is a fixed prefix followed by the server URL.
        f.Show()
        Assert.Equal("LorreTix: " & ServerUrl(), f.NotifyIcon1.Text)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The server records the event call while RaiseLorreTixEvent is running, but the alert
    ''' processing reaches the server later. The test therefore pumps until one alert call appears,
    ''' then pumps 500 ms more so that a duplicate would also show up.
    ''' </summary>
    <Fact>
    Public Sub RaiseLorreTixEvent_ReturnsTheResponseAndProcessesEachRealTimeAlert()
        Dim f As FormWBMain = LoadedMainForm()
        PageLoaded(f)
        Dim n As Integer = CallCount()
        Dim doc As New XmlDocument
        ' Values follow the event name in the order of its parameters: "12" becomes PatientID and
        ' "A" becomes VisitType, as the recorded call shows.
        doc.LoadXml(f.NorlezoBrowserControl1.ExternalRef.RaiseLorreTixEvent(New Object() {"PatientCheckIn", "12", "A"}))
        Assert.Equal("LorreTixEventsResponse", doc.DocumentElement.LocalName)
        Assert.Equal("true", doc.DocumentElement.GetAttribute("EventRaised"))
        Assert.Contains("RaiseEvent PatientCheckIn PatientID=12 VisitType=A", CallsSince(n))
        Dim alerts As Func(Of String()) = Function() CallsSince(n).Where(Function(c) c.StartsWith("ProcessRealTimeAlert")).ToArray()
        Assert.True(Pump(Function() alerts().Length > 0))
        Pump(Function() False, 500)
        Assert.Equal({"ProcessRealTimeAlert SendWelcomeText ran for PatientCheckIn: PatientID=12, VisitType=A"}, alerts())
        Discard(f)
    End Sub

    <Fact>
    Public Sub GetActiveAlerts_GivesTheEnabledAlertsAsXml()
        Dim f As FormWBMain = LoadedMainForm()
        PageLoaded(f)
        Dim doc As New XmlDocument
        doc.LoadXml(f.NorlezoBrowserControl1.ExternalRef.GetActiveAlerts())
        ' Event sources come back in the server's order. The XPath reads the parameter names of
        ' the first active event only.
        Assert.Equal({"PatientCheckIn", "AppointmentCancelled"}, doc.SelectNodes("//LorreTixEventSource").Cast(Of XmlNode).Select(Function(x) x.InnerText))
        Assert.Equal({"PatientID", "VisitType"}, doc.SelectNodes("//ActiveLorreTixEvent[1]/Parameter/*/Name").Cast(Of XmlNode).Select(Function(x) x.InnerText))
        Discard(f)
    End Sub

    <Fact>
    Public Sub LogoutCalled_ClosesModelessWindowsAndStopsPolling()
        Dim f As FormWBMain = LoadedMainForm()
        PageLoaded(f)
        ' MainForm is set before Show, and the first navigation then registers the window under
        ' target "chart". That registration is what the logout call must tear down.
        Dim m As New FormWBModeless With {.MainForm = f}
        m.Show()
        Navigating(m, ServerUrl() & "/primepractice/chart.aspx", "chart")
        ' A 100 ms poll interval lets two GetClientAlerts calls arrive well inside Pump's default
        ' 5 s limit.
        SetPollInterval(f, 100)
        Dim n As Integer = CallCount()
        Assert.True(Pump(Function() CallsSince(n).Where(Function(c) c.StartsWith("GetClientAlerts")).Count() >= 2))

        f.NorlezoBrowserControl1.ExternalRef.LogoutCalled()
        Assert.True(m.IsDisposed)
        ' The 300 ms pump lets any poll already in flight finish before the counter is read again.
        ' After that, a full second with no poll shows that polling has stopped.
        Pump(Function() False, 300)
        n = CallCount()
        Pump(Function() False, 1000)
        Assert.DoesNotContain(CallsSince(n), Function(c) c.StartsWith("GetClientAlerts"))
        Discard(f)
    End Sub

    <Fact>
    Public Sub AlertPolling_StartsWithTheFirstPageAndEndsWithKillSession()
        Dim f As FormWBMain = LoadedMainForm()
        ' The count is taken before PageLoaded, so the GetEnabledRealTimeAlerts call made by the
        ' first page falls inside CallsSince.
        Dim n As Integer = CallCount()
        PageLoaded(f)
        Assert.Contains("GetEnabledRealTimeAlerts", CallsSince(n))
        SetPollInterval(f, 100)
        Assert.True(Pump(Function() CallsSince(n).Where(Function(c) c.StartsWith("GetClientAlerts")).Count() >= 2))
        ' Member reads the private field by reflection. It tries the plain name first, then the
        ' name with an underscore in front.
        CType(Member(f, "Notification"), ClientMessaging.Notification).KillSession()
        Assert.Contains("KillSession", CallsSince(n))
        Discard(f)
    End Sub

    <Fact>
    Public Sub NewWindow_OpensAModelessWindowThatRegistersItsTarget()
        Dim f As FormWBMain = LoadedMainForm()
        Dim sUrl As String = ServerUrl() & "/primepractice/report.aspx"
        Dim sRaised As String = Nothing
        AddHandler f.NorlezoBrowserControl1.DORBENONewWindow, Sub(ByRef ppDisp As Object, ByRef Cancel As Boolean, URL As String) sRaised = URL
        ' Snapshotting OpenForms before raising NewWindow isolates the one window the event
        ' creates. Single throws if none or more than one appears.
        Dim newWindow As Func(Of FormWBModeless) =
            Function()
                Dim before As FormWBModeless() = Application.OpenForms.OfType(Of FormWBModeless).ToArray()
                Browser(f).RaiseNewWindow(sUrl)
                Return Application.OpenForms.OfType(Of FormWBModeless).Single(Function(m) Not before.Contains(m))
            End Function

        Dim first As FormWBModeless = newWindow()
        Assert.Equal(sUrl, sRaised)
        Assert.Same(f, first.MainForm)
        Assert.False(Navigating(first, sUrl, "report").Cancel)
        Assert.Same(first, f.GetFormByTarget("report"))

        Dim second As FormWBModeless = newWindow()
        ' A second window whose first navigation names an already registered target is cancelled
        ' and disposed. The first window keeps the registration.
        Assert.True(Navigating(second, sUrl, "report").Cancel)
        Assert.True(second.IsDisposed)
        Assert.Same(first, f.GetFormByTarget("report"))

        Dim other As FormWBModeless = newWindow()
        ' A first navigation to a scheme the window does not support is cancelled, its window is
        ' disposed, and the log names the scheme.
        Assert.True(Navigating(other, "ftp://127.0.0.1/report.pdf", "other").Cancel)
        Assert.True(other.IsDisposed)
        Assert.Contains("unsupported URL scheme ftp", TodaysLog())
        ' Discard disposes only the main window, so the modeless windows opened here are closed
        ' first.
        f.CloseAllChildForms()
        Discard(f)
    End Sub

    <Fact>
    Public Sub WindowExternal_TheFirstDocumentGetsTheControlAsUIHandlerWhichHandsOverExternalRef()
        Dim f As FormWBMain = LoadedMainForm()
        Dim sUrl As String = ServerUrl() & "/primepractice/default.aspx"
        Dim doc As New CustomDoc
        ' Only the first DocumentComplete hands the control to the document as its UI handler. The
        ' second document's Handler staying Nothing proves this.
        Browser(f).Document = doc
        Browser(f).RaiseDocumentComplete(sUrl)
        Dim external As Object = Nothing
        doc.Handler.GetExternal(external)
        Assert.Same(f.NorlezoBrowserControl1.ExternalRef, external)
        Assert.Same(f, CType(external, ExternalReferenceClass).MainForm)

        Dim nextDoc As New CustomDoc
        Browser(f).Document = nextDoc
        Browser(f).RaiseDocumentComplete(sUrl)
        Assert.Null(nextDoc.Handler)
        Discard(f)
    End Sub

    <Fact>
    Public Sub InputShield_RisesWithANavigationAndFallsWhenItsPageIsIn()
        Dim f As FormWBMain = LoadedMainForm()
        Dim shield As New List(Of Boolean)
        AddHandler f.NorlezoBrowserControl1.InputShieldStatusChanged, Sub(b) shield.Add(b)
        Dim sUrl As String = ServerUrl() & "/primepractice/default.aspx"
        Browser(f).RaiseBeforeNavigate2(sUrl, Nothing)
        ' In WinForms, child index 0 is the top of the z-order. The mouse block panel therefore
        ' covers the browser while the shield is up.
        Assert.Equal(0, f.Controls.GetChildIndex(f.MouseBlockPanel))
        Assert.False(f.NorlezoBrowserControl1.CanAcceptKeyboardInput)
        Browser(f).RaiseDocumentComplete(sUrl)
        ' A DocumentComplete for the navigated URL lowers the shield, so exactly one raise and one
        ' fall are seen.
        Assert.Equal({True, False}, shield)
        Assert.NotEqual(0, f.Controls.GetChildIndex(f.MouseBlockPanel))
        Assert.True(f.NorlezoBrowserControl1.CanAcceptKeyboardInput)
        Discard(f)
    End Sub

    <Fact>
    Public Sub ClosingAModelessWindow_AsksTheBrowserAndUnregistersItsTarget()
        Dim f As FormWBMain = LoadedMainForm()
        Dim m As New FormWBModeless With {.MainForm = f}
        Dim b As StandInBrowser = Attach(m.NorlezoBrowserControl1)
        m.Show()
        Navigating(m, ServerUrl() & "/primepractice/chart.aspx", "chart")

        ' With CanUnload False, the browser refuses the close. The window survives and keeps its
        ' target registration.
        b.CanUnload = False
        m.Close()
        Assert.False(m.IsDisposed)
        Assert.Same(m, f.GetFormByTarget("chart"))

        b.CanUnload = True
        ' RaiseWindowClosing reports True, and the window is then disposed and its target
        ' unregistered.
        Assert.True(b.RaiseWindowClosing())
        Assert.True(m.IsDisposed)
        Assert.Null(f.GetFormByTarget("chart"))
        Discard(f)
    End Sub

    <Fact>
    Public Sub ErrorsDialog_ShowsTodaysLog()
        ' A Guid makes the line unique, so a match cannot come from an earlier line in the same
        ' day's log. The dialog prefixes each line with its log type.
        Dim sLine As String = "errors dialog " & Guid.NewGuid().ToString()
        Logger.Write(LogType.Warning, sLine)
        Dim d As New Errors
        d.Show()
        Assert.Contains("Warning: " & sLine, d.ErrorBox.Text)
        d.Dispose()
    End Sub

    <Fact>
    Public Sub LogWindow_ShowsALineWrittenWhileItIsOpen()
        Dim f As FormWBMain = Main.CreateMainForm({ServerUrl()})
        f.Show()
        f.LogWindowToolStripMenuItem.PerformClick()
        Dim w As LogDialog = CType(Member(f, "LoggerForm"), LogDialog)
        Assert.True(w.Visible)
        Dim sLine As String = "log window " & Guid.NewGuid().ToString()
        ' The line is written from a pool thread, and the window thread is then pumped until the
        ' text appears. The test therefore does not require the line to show synchronously.
        ThreadPool.QueueUserWorkItem(Sub(state) Logger.Write(LogType.Informational, sLine))
        Assert.True(Pump(Function() w.LogBox.Text.Contains(sLine)))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ShowSource_MakesOneReadOnlyTabPerSource()
        Dim f As New FormSource
        ' One tab is expected per string, in the same order. Each tab's first control is a
        ' read-only TextBox holding that source.
        f.CreateSourceTabs(New Specialized.StringCollection From {"<html>top</html>", "<html>frame</html>"})
        Dim boxes As TextBox() = f.tcSource.TabPages.Cast(Of TabPage).Select(Function(t) CType(t.Controls(0), TextBox)).ToArray()
        Assert.Equal({"<html>top</html>", "<html>frame</html>"}, boxes.Select(Function(t) t.Text))
        Assert.All(boxes, Sub(t) Assert.True(t.ReadOnly))
        f.Dispose()
    End Sub

    ''' <summary>
    ''' A minimal ICustomDoc that keeps whatever UI handler it is given. Handler stays Nothing if
    ''' SetUIHandler is never called.
    ''' </summary>
    Private Class CustomDoc
        Implements MsHtmHstInterop.ICustomDoc
        Public Handler As MsHtmHstInterop.IDocHostUIHandler

        Public Sub SetUIHandler(ByVal pUIHandler As MsHtmHstInterop.IDocHostUIHandler) Implements MsHtmHstInterop.ICustomDoc.SetUIHandler
            Handler = pUIHandler
        End Sub
    End Class
End Class
