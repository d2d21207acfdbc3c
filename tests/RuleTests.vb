Imports System.Runtime.InteropServices
Imports System.Web.Services.Protocols

''' <summary>The rules, branches and error paths the jobs rest on, related cases grouped.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Before the first page, events answer "Events Not Ready" and alerts answer "Nothing".
    ''' Afterwards an event that is not enabled is refused, and errors come back as returned text
    ''' rather than exceptions.
    ''' </summary>
    <Fact>
    Public Sub ExternalReference_AnswersNotReadyNothingNotEnabledAndFaultsAsText()
        Dim f As FormWBMain = LoadedMainForm()
        Dim ext As ExternalReferenceClass = f.NorlezoBrowserControl1.ExternalRef
        Assert.Equal("Events Not Ready", ext.RaiseLorreTixEvent(New Object() {"PatientCheckIn", "12", "A"}))
        Assert.Equal("Nothing", ext.GetActiveAlerts())
        PageLoaded(f)
        Assert.Equal("Events Not Enabled", ext.RaiseLorreTixEvent(New Object() {"ClaimSubmitted", "9"}))
        ' Only PatientID is supplied here, so the reply names VisitType as missing.
        Assert.Contains("Missing parameter VisitType", ext.RaiseLorreTixEvent(New Object() {"PatientCheckIn", "12"}))
        Dim n As Integer = CallCount()
        ' Four values against two parameters fail with an IndexOutOfRange text before any call
        ' reaches the server.
        Assert.Contains("IndexOutOfRange", ext.RaiseLorreTixEvent(New Object() {"PatientCheckIn", "12", "A", "extra"}))
        Assert.DoesNotContain(CallsSince(n), Function(c) c.StartsWith("RaiseEvent"))
        Discard(f)
    End Sub

    ''' <summary>
    ''' A second PageLoaded must reuse the same Notification object and must not fetch the enabled
    ''' alerts again. The inactivity check is switched on with a 15-minute timeout.
    ''' </summary>
    <Fact>
    Public Sub DocumentCompleted_StartsAlertsAndInactivityCheckOnlyOnce()
        Dim f As FormWBMain = LoadedMainForm()
        Dim n As Integer = CallCount()
        PageLoaded(f)
        Dim first As Object = Member(f, "Notification")
        PageLoaded(f)
        Assert.Same(first, Member(f, "Notification"))
        Assert.Equal(1, CallsSince(n).Where(Function(c) c = "GetEnabledRealTimeAlerts").Count())
        Assert.True(CBool(Member(f, "bAccessTimeoutIsActive")))
        Assert.Equal(TimeSpan.FromMinutes(15), Member(f, "AccessTimeout"))
        Discard(f)
    End Sub

    <Fact>
    Public Sub Shield_CountsOneNavigationPerFrameAndSkipsPolling()
        Dim f As FormWBMain = LoadedMainForm()
        Dim ctl As NorlezoBrowserControl = f.NorlezoBrowserControl1
        Dim shield As New List(Of Boolean)
        AddHandler ctl.InputShieldStatusChanged, Sub(b) shield.Add(b)
        Dim sUrl As String = ServerUrl() & "/primepractice/default.aspx"

        ' A polling-transport request is not a page navigation, so it raises no shield event at
        ' all.
        Browser(f).RaiseBeforeNavigate2(ServerUrl() & "/socket.io/?EIO=3&transport=polling", Nothing)
        Assert.Empty(shield)
        Browser(f).RaiseBeforeNavigate2(sUrl, "main")
        Browser(f).RaiseBeforeNavigate2(sUrl, "main")
        ' The repeated navigation in frame "main" and the error each report the shield up. A
        ' single DocumentComplete still lowers it, so the repeat was not counted as a second
        ' pending page.
        Browser(f).RaiseNavigateError(sUrl, "never begun")
        Assert.Equal({True, True, True}, shield)
        Assert.False(ctl.CanAcceptKeyboardInput)
        Browser(f).RaiseDocumentComplete(sUrl)
        Assert.Equal({True, True, True, False}, shield)
        Assert.True(ctl.CanAcceptKeyboardInput)
        Discard(f)
    End Sub

    <Fact>
    Public Sub Shield_FallsAtTheTimeoutAndNeverRisesWhenBlockingIsOff()
        Dim f As FormWBMain = LoadedMainForm()
        Dim ctl As NorlezoBrowserControl = f.NorlezoBrowserControl1
        Dim shield As New List(Of Boolean)
        AddHandler ctl.InputShieldStatusChanged, Sub(b) shield.Add(b)
        ' With a 200 ms BlockTimeout and no DocumentComplete for either frame, the shield must
        ' fall by itself within the 3 s pump.
        ctl.BlockTimeout = 200
        Browser(f).RaiseBeforeNavigate2(ServerUrl() & "/primepractice/a.aspx", "a")
        Browser(f).RaiseBeforeNavigate2(ServerUrl() & "/primepractice/b.aspx", "b")
        Assert.True(Pump(Function() ctl.CanAcceptKeyboardInput, 3000))
        Assert.Equal({True, False}, shield)

        shield.Clear()
        ' Once blocking is off, a navigation leaves keyboard input accepted. The later
        ' DocumentComplete still reports False once.
        ctl.IsBlockEnabled = False
        Browser(f).RaiseBeforeNavigate2(ServerUrl() & "/primepractice/a.aspx", "a")
        Assert.True(ctl.CanAcceptKeyboardInput)
        Browser(f).RaiseDocumentComplete(ServerUrl() & "/primepractice/a.aspx")
        Assert.Equal({False}, shield)
        Discard(f)
    End Sub

    <Fact>
    Public Sub TranslateAccelerator_HandlesEveryKeyBehindTheShieldAndLeavesOthersToTheBrowser()
        Dim f As FormWBMain = LoadedMainForm()
        Dim host As MsHtmHstInterop.IDocHostUIHandler = f.NorlezoBrowserControl1
        ' Message 256 is the Win32 WM_KEYDOWN message.
        Dim msg As New MsHtmHstInterop.tagMSG With {.message = 256, .wParam = 65}
        ' The test reads the method's answer as the ErrorCode of the thrown COMException. It is 1
        ' before any navigation and 0 while the shield is up.
        Dim answer As Func(Of Integer) = Function() Assert.Throws(Of Runtime.InteropServices.COMException)(Sub() host.TranslateAccelerator(msg, Guid.Empty, 0)).ErrorCode
        Assert.Equal(1, answer())
        Browser(f).RaiseBeforeNavigate2(ServerUrl() & "/primepractice/default.aspx", Nothing)
        Assert.Equal(0, answer())
        Discard(f)
    End Sub

    <Fact>
    Public Sub WebServiceHelper_ThrowsSoapFaultsAndHttpErrors()
        Dim sWorkflow As String = ServerUrl() & "/PrimePractice/WorkFlow/WS_Workflow.asmx"
        ' An unknown event against the workflow service surfaces the server's SOAP fault message.
        ' A missing .asmx page instead fails as a WebException.
        Dim ex As SoapException = Assert.Throws(Of SoapException)(Function() New WebServiceHelper(sWorkflow, "NoSuchEvent").CallWebService())
        Assert.Equal("Unknown event source NoSuchEvent", ex.Message)
        Assert.Throws(Of Net.WebException)(Function() New WebServiceHelper(ServerUrl() & "/PrimePractice/none.asmx", "NoSuchEvent").CallWebService())
    End Sub

    <Fact>
    Public Sub Modeless_RoutesOnlyItsFirstNavigation()
        Dim f As FormWBMain = LoadedMainForm()
        Dim help As New FormWBModeless With {.MainForm = f}
        help.Show()
        Assert.False(Navigating(help, ServerUrl() & "/PrimeHelp/index.htm", "help").Cancel)
        Assert.Same(help, f.GetFormByTarget("help"))
        ' Only the first navigation is routed. This later ftp request is neither cancelled nor
        ' re-registered, and the window keeps target "help".
        Assert.False(Navigating(help, "ftp://127.0.0.1/later.pdf", "elsewhere").Cancel)
        Assert.Equal("help", help.sTargetName)

        Dim mobile As New FormWBModeless With {.MainForm = f}
        mobile.Show()
        ' A first navigation to an outside https address is allowed and registered under its
        ' target like any other.
        Assert.False(Navigating(mobile, "https://mobile.clinichub.example", "mobile").Cancel)
        Assert.Same(mobile, f.GetFormByTarget("mobile"))
        f.CloseAllChildForms()
        Assert.True(help.IsDisposed AndAlso mobile.IsDisposed)
        Discard(f)
    End Sub

    <Fact>
    Public Sub CacheEntryRecord_MarshalsInTheNativeLayout()
        Dim t As Type = GetType(INTERNET_CACHE_ENTRY_INFO)
        ' The offset is checked for both pointer sizes: 44 bytes on 64-bit and 32 bytes on 32-bit.
        Assert.Equal(If(IntPtr.Size = 8, 44, 32), Marshal.OffsetOf(t, "LastModifiedTime").ToInt32())
        Dim p As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(t))
        Try
            ' The memory from AllocHGlobal holds no earlier structure, so fDeleteOld is False. The
            ' Finally block frees that memory even when an assert fails.
            Marshal.StructureToPtr(New INTERNET_CACHE_ENTRY_INFO With {.dwSizeHigh = 1, .lpHeaderInfo = New IntPtr(&H1234)}, p, False)
            Dim entry As INTERNET_CACHE_ENTRY_INFO = CType(Marshal.PtrToStructure(p, t), INTERNET_CACHE_ENTRY_INFO)
            Assert.Equal(New IntPtr(&H1234), entry.lpHeaderInfo)
            Assert.Equal(1, entry.dwSizeHigh)
        Finally
            Marshal.FreeHGlobal(p)
        End Try
    End Sub
End Class
