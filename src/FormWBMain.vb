' Hosts the client's main browser window. On load it opens a start page on sServerName, choosing
' the path and SID query from the command-line session ID or from DomainUserSID. The first
' completed page creates Notification and starts a thread-pool loop that polls the session's
' last-input time; after AccessTimeout without input, that loop logs the user out and restarts the
' executable. Public wrappers push alert text and counts into the page through InvokeScript, and
' pop-up FormWBModeless windows are tracked in frmAllDialogs by target name. Closing passes
' through the pop-ups, the browser and a page script, then kills child processes and this process.
Imports System.Threading
Imports Norlezo.LorreTix.Client.GatewayApplication.ClientMessaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization


Public Class FormWBMain
    ''' <summary>
    ''' Win32 imports used by FocusOn to restore and raise another process's main window.
    ''' </summary>
    Public Declare Function SetForegroundWindow Lib "user32.dll" ( _
            ByVal hWin As IntPtr) As Boolean

    Public Declare Function ShowWindow Lib "user32.dll" ( _
            ByVal hWin As IntPtr, _
            ByVal showCmd As Integer) As Boolean

    ''' <summary>
    ''' Passed to ShowWindow so a minimized window is restored before SetForegroundWindow raises it.
    ''' </summary>
    Const SHOW_WINDOW_RESTORE As Integer = 9

    Public Property EnabledRealTimeAlerts As ActiveLorreTixEvent() = Nothing
    ''' <summary>
    ''' Paths appended to sServerName: STARTING_PATH for a normal start, STARTING_PATH_ENT when a
    ''' session ID came on the command line, and AUDITLOG_PATH, which is shown just before an
    ''' inactivity logout.
    ''' </summary>
    Const STARTING_PATH As String = "/primepractice/default.aspx"
    Const STARTING_PATH_ENT As String = "/primepractice/Ent.asp"
    Const AUDITLOG_PATH As String = "/PrimePractice/reportautomaticlogout.aspx"

    Public sServerName As String
    Public UserName As String
    Public Password As String
    Public ShowErrors As Boolean = False

    Private Notification As Notification
    ''' <summary>
    ''' Stays an empty TimeSpan until the first DocumentCompleted copies My.Settings.AccessTimeout
    ''' into it.
    ''' </summary>
    Private AccessTimeout As New TimeSpan
    Public DomainUserSID As String = ""
    Public DebugData As String = ""
    ''' <summary>
    ''' Guard that lets only the first DocumentCompleted create Notification and start the
    ''' inactivity thread.
    ''' </summary>
    Private bAccessTimeoutIsActive As Boolean = False
    ''' <summary>
    ''' Time of the last detected user input, written and read by the worker loop in
    ''' ActivityTimeoutCheck.
    ''' </summary>
    Private tsLastAccess As DateTime

    ''' <summary>
    ''' Created in Load, so any call that uses it before Load throws, and the error is only logged.
    ''' </summary>
    Private frmAllDialogs As List(Of FormWBModeless)
    Private LoggerForm As New LogDialog

    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' When this is True at load time, Load shows the inactivity-logout message box.
    ''' </summary>
    Friend MustShowInactiveMessage As Boolean
    Private bHasStartedInactivityTimeout As Boolean = False
    ''' <summary>
    ''' Holds the last error text shown in a box, so the same error twice in a row is shown only
    ''' once.
    ''' </summary>
    Private LastError As String = ""
    Public TitlePrefix As String = ""


    Public Sub New()

        InitializeComponent()
        NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        NotifyIcon1.Icon = My.Resources.NotifyIcon
        ' Notification is still Nothing here, so StopPolling inside UnityStopped throws and is
        ' only logged; the lasting effect is UnityStatusIndicator sent to the back.
        UnityStopped()
        KeyPreview = True
        AddHandler NorlezoBrowserControl1.DocumentCompleted, AddressOf NorlezoBrowserControl1_DocumentCompleted
    End Sub
    ''' <summary>
    ''' The first loaded page starts the alerts (Notification) and the inactivity check; later pages do
    ''' nothing here.
    ''' </summary>
    Private Sub NorlezoBrowserControl1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        Try
            If bAccessTimeoutIsActive Then Exit Sub
            bAccessTimeoutIsActive = True
            Notification = New Notification(Me)
            tsLastAccess = DateTime.Now
            AccessTimeout = My.Settings.AccessTimeout
            ' The check loop occupies a pool thread for the rest of the form's life and returns
            ' only when the timeout fires.
            ThreadPool.QueueUserWorkItem(AddressOf ActivityTimeoutCheck)
        Catch ex As Exception
            Logger.Write(LogType.Error, "DocumentCompleted: " + ex.ToString)
        End Try
    End Sub
    Private Sub FormWBMain_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Try
            ' Moving focus into the page document lets keyboard input reach the page after the
            ' window is reactivated.
            If (NorlezoBrowserControl1.Document IsNot Nothing) Then
                NorlezoBrowserControl1.Document.Focus()
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "FormWBMain_Activated: " + ex.ToString)
        End Try
    End Sub
    Private Function GetGMTCVersion() As String
        ' ProductVersion of the running assembly file, sent as GMTGCVERSION in the start URL.
        Return FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).ProductVersion
    End Function
    Private Sub FormWBMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' The session is ended only when Notification exists; KillChildProcesses then ends
            ' this process too, so nothing runs after it.
            If Not Me.Notification Is Nothing Then
                Me.Notification.KillSession()
                KillChildProcesses()
            End If

        Catch ex As Exception
            Logger.Write(LogType.Error, "FormClosedAppSettingsSave: " + ex.ToString)
            KillChildProcesses()
        End Try
    End Sub
    Private Sub FormWBMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            e.Cancel = False
            ' Pop-ups are closed before the browser or the page is asked whether exit is allowed,
            ' so a later cancel leaves them closed.
            CloseAllChildForms()
            ' A False from QuitWBControl keeps the form open.
            If Not NorlezoBrowserControl1.QuitWBControl() Then
                e.Cancel = True
                Exit Sub
            End If
            Dim aCanExit As Object
            ' The page script can veto closing: a Nothing result lets the close continue, and any
            ' value that converts to False cancels it.
            aCanExit = NorlezoBrowserControl1.Document.InvokeScript("ClientFrameCanNavigate", Nothing)
            If Not aCanExit Is Nothing Then
                If Not CBool(aCanExit) Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Kills child processes and then this process, so the process ends here rather than
            ' through a normal close.
            KillChildProcesses()
        Catch ex As Exception
            Logger.Write(LogType.Error, "FormClosing: " + ex.ToString)
            KillChildProcesses()
        End Try
    End Sub


    Private Sub FormWBMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        frmAllDialogs = New List(Of FormWBModeless)
        Dim sBrowserLocation As String
        ' Without a command-line session the default page opens, with SID added only when
        ' DomainUserSID is set; for an empty DomainUserSID the URL is sServerName, then
        ' STARTING_PATH, then "?GMTGCVERSION=" and the version.
        If Main.MainCommandLineArgs.SessionID = String.Empty Then
            If Me.DomainUserSID <> String.Empty Then
                sBrowserLocation = Me.sServerName & STARTING_PATH & "?SID=" & Me.DomainUserSID & "&GMTGCVERSION=" & GetGMTCVersion()
            Else
                sBrowserLocation = Me.sServerName & STARTING_PATH & "?GMTGCVERSION=" & GetGMTCVersion()
            End If
            NorlezoBrowserControl1.Navigate(sBrowserLocation, Nothing, Nothing, "SOLTEVIA:TRUE")
        Else
            ' With a session ID the Ent page opens, and that ID is sent as SID in place of
            ' DomainUserSID.
            NorlezoBrowserControl1.Navigate(Me.sServerName & STARTING_PATH_ENT & "?SID=" & Main.MainCommandLineArgs.SessionID & "&GMTGCVERSION=" & GetGMTCVersion(), Nothing, Nothing, "SOLTEVIA:TRUE")
        End If


        Me.SetStartupPosition(Me, Screen.PrimaryScreen.WorkingArea)
        NotifyIcon1.Text = "LorreTix: " & sServerName


        ' The tray icon is shown only for starts without a session ID.
        If Main.MainCommandLineArgs.SessionID = String.Empty Then
            Me.NotifyIcon1.Visible = True
        End If

        Me.BringToFront()
        Me.Focus()

        If MustShowInactiveMessage Then
            MessageBox.Show("You have exceeded the inactivity limit and have been logged out of LorreTix.", "Inactivity Message", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        NorlezoBrowserControl1.ExternalRef.MainForm = Me

    End Sub


    Private Sub NorlezoBrowserControl1_CaughtError(sErr As String) Handles NorlezoBrowserControl1.CaughtError
        ' Once shown, the error menu item stays visible; only its image is reset later by
        ' Timer1_Tick.
        ErrorMenuItem.Visible = True
        ErrorMenuItem.Image = My.Resources.ErrorIcon1
        If ShowErrors Then
            ' Comparing against LastError suppresses an immediate repeat, but a different error in
            ' between lets the first message show again.
            If sErr <> LastError Then
                MsgBox(sErr, MsgBoxStyle.Critical, "Error")
                LastError = sErr
            End If
        End If

        ' Five seconds later Timer1_Tick stops the timer and swaps in the transparent image; each
        ' new error restarts the five seconds.
        Timer1.Interval = 5000
        Timer1.Start()


    End Sub
    Private Sub NorlezoBrowserControl1_DocumentTitleChanged(sender As Object, e As EventArgs) Handles NorlezoBrowserControl1.DocumentTitleChanged
        Try
            ' With an empty TitlePrefix the title starts with ": ".
            Me.Text = TitlePrefix & ": " & NorlezoBrowserControl1.DocumentTitle
        Catch ex As Exception
            Logger.Write(LogType.Error, "DocTitleChanged: " + ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the first pop-up whose sTargetName equals sTarget, after restoring it and bringing
    ''' it forward, or Nothing when none matches or the loop throws.
    ''' </summary>
    Public Function GetFormByTarget(ByVal sTarget As String) As FormWBModeless
        Try
            For Each f As FormWBModeless In Me.frmAllDialogs
                If sTarget = f.sTargetName Then
                    f.WindowState = FormWindowState.Normal
                    f.BringToFront()
                    f.Refresh()
                    Return f
                End If
            Next
        Catch ex As Exception
            Logger.Write(LogType.Error, "New Window Reuse: " + ex.ToString)
        End Try
        Return Nothing
    End Function
    Public Sub AddFormToCollection(f As FormWBModeless)
        Try
            Me.frmAllDialogs.Add(f)
        Catch ex As Exception
            Logger.Write(LogType.Error, "AddFormToCol: " + ex.ToString)
        End Try

    End Sub
    Public Sub RemoveFormByTarget(ByVal sTarget As String)
        Try
            For Each f As FormWBModeless In Me.frmAllDialogs
                If sTarget = f.sTargetName Then
                    ' Leaving right after Remove keeps the For Each enumerator from running over
                    ' the changed list; only the first match is removed.
                    Me.frmAllDialogs.Remove(f)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Logger.Write(LogType.Error, "RemoveFormByTarget: " + ex.ToString)
        End Try
    End Sub
    Public Sub CloseAllChildForms()
        Try
            ' Closing through a copy keeps the loop valid if closing a child removes it from
            ' frmAllDialogs.
            Dim ListFrms As New List(Of FormWBModeless)
            For Each f As FormWBModeless In Me.frmAllDialogs
                ListFrms.Add(f)
            Next

            For Each f As FormWBModeless In ListFrms
                f.Close()
            Next

        Catch ex As Exception
            Logger.Write(LogType.Error, "CloseAllChildForms: " + ex.ToString)
            ' A failure while closing pop-ups ends the whole process through KillChildProcesses.
            KillChildProcesses()
        End Try
    End Sub
    Private Sub NorlezoBrowserControl1_GMTNewWindow(ByRef ppDisp As Object, ByRef Cancel As Boolean, URL As String) Handles NorlezoBrowserControl1.DORBENONewWindow
        Try


            ' Each new-window request gets a fresh FormWBModeless, which is not added to
            ' frmAllDialogs here.
            Dim form1 As New FormWBModeless
            form1.ShowErrors = Me.ShowErrors
            form1.MainForm = Me
            form1.Show()
            form1.NorlezoBrowserControl1.ExternalRef.MainForm = Me
            ' Handing back the new form's browser Application as ppDisp makes the requested window
            ' open inside that form.
            ppDisp = form1.NorlezoBrowserControl1.Application
        Catch ex As Exception
            Logger.Write(LogType.Error, "GMTNewWin_WBMain" & ex.ToString)
        End Try


    End Sub

    Private Sub SetStartupPosition(ByRef f As Form, ByVal wa As Rectangle)
        Try
            ' Size is capped at 1024 by 768 and shrunk to the working area when that is smaller;
            ' for example, a 1366 by 728 area gives a width of 1024 and a height of 728.
            If wa.Height < 768 Then
                f.Height = wa.Height
            Else
                f.Height = 768
            End If
            If wa.Width < 1024 Then
                f.Width = wa.Width
            Else
                f.Width = 1024
            End If
            f.Location = wa.Location
            f.StartPosition = FormStartPosition.CenterScreen
            f.Refresh()
        Catch ex As Exception
            Logger.Write(LogType.Error, "SetStart: " + ex.ToString)
        End Try
    End Sub

    Private Sub ShowBalloonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowBalloonToolStripMenuItem.Click
        Try
            NotifyIcon1.ShowBalloonTip(30000, "Norlezo LorreTix", "This is a test message", ToolTipIcon.Info)
        Catch ex As Exception
            Logger.Write(LogType.Error, ex.ToString)
        End Try

    End Sub
    Private Sub PrintToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem1.Click
        Try
            ' PROMPTUSER shows the print dialog before printing the current page.
            NorlezoBrowserControl1.axIWebBrowser.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER, "", 0)
        Catch ex As Exception
            Logger.Write(LogType.Error, "Print: " + ex.ToString)
        End Try

    End Sub
    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Me.Close()

    End Sub
    Private Sub MessagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MessagesToolStripMenuItem.Click
        Try

            Dim arguments(0) As Object
            arguments(0) = 3
            Me.NorlezoBrowserControl1.Document.InvokeScript("ChangeMessageIcon", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, ex.ToString)
        End Try

    End Sub
    Private Sub NoMessageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NoMessageToolStripMenuItem.Click
        ' Unlike its neighbours this handler has no Try, so a missing Document raises out of the
        ' click handler.
        Dim arguments(0) As Object
        arguments(0) = 0
        Me.NorlezoBrowserControl1.Document.InvokeScript("ChangeMessageIcon", arguments)
    End Sub
    ''' <summary>
    ''' Passes the response string unchanged to the page script of the same name; failures, such as
    ''' no loaded document, are only logged.
    ''' </summary>
    Public Sub RealTimeAlert_ProgramsToProcess(ByVal sLorreTixEventResponse As String)
        Try

            Dim arguments(0) As Object
            arguments(0) = sLorreTixEventResponse
            Me.NorlezoBrowserControl1.Document.InvokeScript("RealTimeAlert_ProgramsToProcess", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, "RealTimeAlert_ProgramsToProcess: " + ex.ToString)
        End Try


    End Sub
    Public Sub RealTimeAlert_ProgramResults(ByVal sLorreTixEventResponse As String)
        Try

            Dim arguments(0) As Object
            arguments(0) = sLorreTixEventResponse
            Me.NorlezoBrowserControl1.Document.InvokeScript("RealTimeAlert_ProgramResults", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, "RealTimeAlert_ProgramResults: " + ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' This wrapper and the two after it pass a count to a page script; all three log errors and do
    ''' nothing else.
    ''' </summary>
    Public Sub SetMessageIcon(ByVal Count As Integer)
        Try

            Dim arguments(0) As Object
            arguments(0) = Count
            Me.NorlezoBrowserControl1.Document.InvokeScript("ChangeMessageIcon", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, "SetMessage: " + ex.ToString)
        End Try

    End Sub
    Public Sub SetTaskIcon(ByVal Count As Integer)
        Try

            Dim arguments(0) As Object
            arguments(0) = Count
            Me.NorlezoBrowserControl1.Document.InvokeScript("UpdateTaskCount", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, "SetTaskIcon: " + ex.ToString)
        End Try

    End Sub
    Public Sub SetDocStagingIcon(ByVal Count As Integer)
        Try

            Dim arguments(0) As Object
            arguments(0) = Count
            Me.NorlezoBrowserControl1.Document.InvokeScript("UpdateDocStaging", arguments)
        Catch ex As Exception
            Logger.Write(LogType.Error, "SetDocStagingIcon: " + ex.ToString)
        End Try

    End Sub

    Private Sub ActivityTimeoutCheck(ByVal state As Object)

        Dim bActivityTimeoutCalled As Boolean
        Dim dwLastKnownTime As Integer = 0
        Dim inputInfo As LASTINPUTINFO

        While (True)
            Try

                ' Polling every 10 seconds means a timeout is noticed up to about 10 seconds after
                ' the limit is reached.
                Thread.Sleep(10000)

                inputInfo = New LASTINPUTINFO
                inputInfo.dwTime = 0
                inputInfo.cbSize = Marshal.SizeOf(GetType(LASTINPUTINFO))

                Call User32.GetLastInputInfo(inputInfo)

                ' The first pass only records dwTime; on later passes any change in it counts as
                ' input and resets tsLastAccess.
                If dwLastKnownTime <> 0 And Not (inputInfo.dwTime = dwLastKnownTime) Then
                    tsLastAccess = DateTime.Now
                End If

                ' For example, with a 15-minute AccessTimeout and no input, the loop exits on the
                ' first poll at least 15 minutes after tsLastAccess.
                If System.DateTime.Now.Subtract(tsLastAccess) >= AccessTimeout Then
                    bActivityTimeoutCalled = True
                    Exit While
                End If
                ' An exception in a pass skips this update, is swallowed, and polling continues on
                ' the next pass.
                dwLastKnownTime = inputInfo.dwTime
            Catch ex As Exception
            End Try
        End While


        'Write System Status
        If bActivityTimeoutCalled Then
            ' The audit page is opened on the UI thread and given 4 seconds before the session is
            ' killed.
            InvokeIfNecessary(Sub() NorlezoBrowserControl1.Navigate(Me.sServerName & AUDITLOG_PATH))
            Threading.Thread.Sleep(4000)

            Me.Notification.KillSession()
            ' Starts a new instance of this executable with the server name and "inactivelogout"
            ' as arguments, then the tray icon is removed and End stops this process.
            System.Diagnostics.Process.Start(Application.ExecutablePath, sServerName & " inactivelogout")
            InvokeIfNecessary(Sub()
                                  Me.NotifyIcon1.Visible = False
                                  Me.NotifyIcon1.Dispose()
                              End Sub)
            Threading.Thread.Sleep(4000)
            End
        End If
    End Sub
    Private Sub StartMessageReciever()
    End Sub

    Private Sub NavigateToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NavigateToToolStripMenuItem.Click
        ' Navigates to whatever text is typed in the input box, with the same last argument as the
        ' start navigation in Load.
        Me.NorlezoBrowserControl1.Navigate(InputBox("New Server"), Nothing, Nothing, "SOLTEVIA:TRUE")
    End Sub
    Private Sub FindToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FindToolStripMenuItem.Click
        Try
            NorlezoBrowserControl1.axIWebBrowser.ExecWB(SHDocVw.OLECMDID.OLECMDID_FIND, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT)
        Catch ex As Exception
            Logger.Write(LogType.Error, "Find: " + ex.ToString)
        End Try
    End Sub
    Private Sub RefreshToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click
        Try
            ' Stops polling and sends the indicator back before the current URL is reloaded.
            UnityStopped()
            NorlezoBrowserControl1.Navigate(NorlezoBrowserControl1.Url)
        Catch ex As Exception
            Logger.Write(LogType.Error, "Refresh: " + ex.ToString)
        End Try
    End Sub
    Public Sub StopPolling()
        Try
            ' Throws before the first DocumentCompleted, because Notification is still Nothing;
            ' the error is only logged.
            Notification.StopPolling()
        Catch ex As Exception
            Logger.Write(LogType.Error, "StopPolling: " + ex.ToString)
        End Try
    End Sub
    Private Sub NorlezoBrowserControl1_InputShieldStatusChanged(bShield As Boolean) Handles NorlezoBrowserControl1.InputShieldStatusChanged
        Me.ShowShield(bShield)
    End Sub

    ''' <summary>
    ''' The indicator's z-order is its only state: brought to the front here, sent to the back by
    ''' UnityStopped.
    ''' </summary>
    Public Sub UnityStarted()
        InvokeIfNecessary(Sub()
                              UnityStatusIndicator.BringToFront()
                          End Sub)
    End Sub

    Public Sub UnityStopped()
        Try
            Notification.StopPolling()
        Catch ex As Exception
            Logger.Write(LogType.Error, "StopPolling: " + ex.ToString)
        End Try
        InvokeIfNecessary(Sub()
                              UnityStatusIndicator.SendToBack()
                          End Sub)
    End Sub


    ''' <summary>
    ''' Each call adds another pair of click handlers, so several live processes can each respond to
    ''' a click on the indicator.
    ''' </summary>
    Sub FocusOn(ByVal proc As Process)
        Dim focusHandler As New EventHandler(
            Sub(s As Object, e As EventArgs)
                Call ShowWindow(proc.MainWindowHandle, SHOW_WINDOW_RESTORE)
                Call SetForegroundWindow(proc.MainWindowHandle)
            End Sub)

        AddHandler UnityStatusIndicator.Click, focusHandler
        AddHandler UnityStatusIndicator.DoubleClick, focusHandler

        ' Exited is raised only if EnableRaisingEvents is set on proc, and then on a worker
        ' thread unless proc has a SynchronizingObject. Without it the click handlers stay attached.
        AddHandler proc.Exited,
            Sub()
                RemoveHandler UnityStatusIndicator.Click, focusHandler
                RemoveHandler UnityStatusIndicator.DoubleClick, focusHandler
            End Sub

    End Sub
    ''' <summary>
    ''' Invoke blocks the caller until the UI thread has run the action; the worker thread in
    ''' ActivityTimeoutCheck depends on this to order its steps.
    ''' </summary>
    Private Sub InvokeIfNecessary(ByVal action As Action)
        If Me.InvokeRequired Then
            Me.Invoke(action)
        Else
            action.Invoke()
        End If
    End Sub
    Public Sub ShowShield(ByVal bShield As Boolean)
        Try
            If bShield Then
                ' Raising MouseBlockPanel puts it above the other controls; sending it back lets
                ' them be reached again.
                MouseBlockPanel.BringToFront()
            Else
                MouseBlockPanel.SendToBack()
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "ShowShield: " + ex.ToString)
        End Try
    End Sub
    Private Sub LogWindowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogWindowToolStripMenuItem.Click
        ' The single LoggerForm instance is reused: it is shown or hidden according to the item's
        ' Checked state and never recreated.
        If LogWindowToolStripMenuItem.Checked Then
            LoggerForm.Show(Me)
        Else
            LoggerForm.Hide()
        End If
    End Sub
    Private Sub ShowSourceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowSourceToolStripMenuItem.Click
        Dim f As New FormSource
        f.Show(Me)
        f.CreateSourceTabs(NorlezoBrowserControl1.GetSource())
    End Sub
    Private Sub TakeScreenShotToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TakeScreenShotToolStripMenuItem.Click

        Try
            ' Copies the screen area under the form's bounds, including any window lying over it,
            ' and saves it to a fixed file path, replacing the earlier file each time.
            Using bit As New Bitmap(Me.Size.Width, Me.Size.Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb), g As Graphics = Drawing.Graphics.FromImage(bit)
                g.CopyFromScreen(Me.Location.X, Me.Location.Y, 0, 0, Me.Size, CopyPixelOperation.SourceCopy)
                bit.Save("c:\tggg.bmp")
            End Using
        Catch ex As Exception
            Logger.Write(LogType.Error, "TakeScreenShot: " + ex.ToString)
        End Try

    End Sub

    Private Sub TestToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ErrorMenuItem.Click
        Dim f As New Errors
        f.Show(Me)
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        ErrorMenuItem.Image = My.Resources.Errortransparent
    End Sub
    Private Function Serialize(ByRef oObject As Object) As String
        Dim stmReader As StreamReader = Nothing
        Dim stmData As MemoryStream = Nothing

        Try

            ' The serializer is built from the runtime type of oObject, so derived objects
            ' serialize with their own members.
            Dim oSer As New XmlSerializer(oObject.GetType())

            stmData = New MemoryStream

            ' Serialize the data into the memory stream.
            oSer.Serialize(stmData, oObject)

            ' The stream is rewound after writing so the reader starts at the beginning of the
            ' XML.
            stmData.Seek(0, SeekOrigin.Begin)
            stmReader = New StreamReader(stmData)
            Serialize = stmReader.ReadToEnd()

        Catch exp As Exception

            ' Only the type name and the original message are kept; the original exception object
            ' is not attached.
            Throw New Exception("Error in " & Me.GetType().FullName & ".Serialize: " & exp.Message & vbCrLf)

        Finally

            ' Make sure we release all resources even if
            ' we had an exception that prevented normal processing.
            If stmReader IsNot Nothing Then stmReader.Dispose()
            ' Disposing the reader has already closed stmData, and a second Dispose of a
            ' MemoryStream does no harm.
            If stmData IsNot Nothing Then stmData.Dispose()

        End Try

    End Function


    ''' <summary>
    ''' Finds this process's direct children through WMI Win32_Process, kills each one, and then
    ''' kills this process.
    ''' </summary>
    Private Sub KillChildProcesses()
        Try
            Dim procCurrentProcess As Process = System.Diagnostics.Process.GetCurrentProcess()
            Dim intCurrentProcess As Integer = procCurrentProcess.Id

            Dim wmiSelectQuery As New System.Management.SelectQuery("Win32_Process")
            Dim wmiMOSearcher As New System.Management.ManagementObjectSearcher(wmiSelectQuery)
            For Each o As System.Management.ManagementObject In wmiMOSearcher.Get()
                ' This is a late-bound comparison of the WMI ParentProcessId value with the
                ' current process ID, so only direct children match.
                If o("ParentProcessId") = intCurrentProcess Then
                    Dim proc As Process = System.Diagnostics.Process.GetProcessById(CInt(o("ProcessId")))
                    proc.Kill()
                End If
            Next

            Dim CurrentProc As Process = System.Diagnostics.Process.GetProcessById(intCurrentProcess)
            ' Killing the current process ends it at once, so callers never return from this call
            ' on this path.
            CurrentProc.Kill()

        Catch ex As Exception
            ' The fallback repeats the child kill without killing this process, and exceptions
            ' raised here are not caught.
            Dim intCurrentProcess As Integer = System.Diagnostics.Process.GetCurrentProcess().Id
            Dim wmiSelectQuery As New System.Management.SelectQuery("Win32_Process")
            Dim wmiMOSearcher As New System.Management.ManagementObjectSearcher(wmiSelectQuery)
            For Each o As System.Management.ManagementObject In wmiMOSearcher.Get()
                If o("ParentProcessId") = intCurrentProcess Then
                    Dim proc As Process = System.Diagnostics.Process.GetProcessById(CInt(o("ProcessId")))
                    proc.Kill()
                End If
            Next
        End Try
    End Sub
End Class
