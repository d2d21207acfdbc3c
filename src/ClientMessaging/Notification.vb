Namespace ClientMessaging
    ''' <summary>
    ''' The main window's link to the server's alerts. It loads the enabled real-time alerts once, then polls
    ''' the client-polling service on a timer and hands the counts to the page's icons. Created on the
    ''' window's thread, so the timer and the poll results run there too.
    ''' </summary>
    Public Class Notification
        ''' <summary>
        ''' Appended to the server name taken from args(0) in Main to form the polling URL.
        ''' </summary>
        Const m_WS_ClientPolling As String = "/PrimePractice/WorkFlow/WS_ClientPolling.asmx"
        ''' <summary>
        ''' 30 seconds; a Windows Forms timer first ticks a full interval after Start, so no counts
        ''' arrive before then.
        ''' </summary>
        Const POLL_INTERVAL As Integer = 30000
        Private MainForm As FormWBMain
        Private WithEvents m_WS_ClientPolling_Proxy As New WSClientPolling.WS_ClientPolling
        Private WithEvents PollTimer As New System.Windows.Forms.Timer

        Public Sub New(ByVal MainForm As FormWBMain)
            Me.MainForm = MainForm
            m_WS_ClientPolling_Proxy.Url = MainForm.sServerName & m_WS_ClientPolling
            ' Fetched once and synchronously; on failure the error is only logged,
            ' EnabledRealTimeAlerts keeps its prior value and polling still starts.
            Try
                Dim proxy As New WS_RealtimeAlerts
                proxy.Url = MainForm.sServerName & ExternalReferenceClass.m_WS_RealTimeAlerts
                MainForm.EnabledRealTimeAlerts = proxy.GetEnabledRealTimeAlerts()
            Catch ex As Exception
                Logger.Write(LogType.Error, "GetEnabledRealTimeAlerts: " & ex.ToString)
            End Try
            PollTimer.Interval = POLL_INTERVAL
            PollTimer.Start()
        End Sub

        Private Sub PollTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PollTimer.Tick
            Try
                ' Returns at once; results arrive in GetClientAlertsCompleted, so only errors
                ' raised while sending are caught here.
                m_WS_ClientPolling_Proxy.GetClientAlertsAsync()
            Catch ex As Exception
                Logger.Write(LogType.Error, "GetClientAlertsAsync: " & ex.ToString)
            End Try
        End Sub

        Private Sub GetClientAlertsCompleted(ByVal sender As Object, ByVal e As WSClientPolling.GetClientAlertsCompletedEventArgs) Handles m_WS_ClientPolling_Proxy.GetClientAlertsCompleted
            Try
                ' An exception, including one from reading e.Result, is logged and skips the
                ' remaining setters, leaving those icons at their previous counts.
                Dim alerts As WSClientPolling.ClientAlerts = e.Result
                MainForm.SetMessageIcon(alerts.UnreadMessages)
                MainForm.SetTaskIcon(alerts.OpenTasks)
                MainForm.SetDocStagingIcon(alerts.DocumentsInStaging)
            Catch ex As Exception
                Logger.Write(LogType.Error, "GetClientAlerts: " & ex.ToString)
            End Try
        End Sub

        Public Sub StopPolling()
            ' Later ticks stop, but a poll already sent still completes and updates the icons.
            PollTimer.Stop()
        End Sub

        Public Sub KillSession()
            Try
                ' Blocks the window's thread until the server answers; a failure is only logged
                ' and polling continues.
                m_WS_ClientPolling_Proxy.KillSession()
            Catch ex As Exception
                Logger.Write(LogType.Error, "KillSession: " & ex.ToString)
            End Try
        End Sub
    End Class
End Namespace
