''' <summary>
''' A pop-up browser window whose first navigation decides what happens to it. A "chrome" or "unity"
''' target sends the URL to an external browser process and closes the form. Certain site paths
''' either show this form and register it with the main form under its target name, or defer to an
''' already open window. Every other URL goes to the system's default handler. MainForm must be set
''' before that first navigation; later, user close requests succeed only once the browser control
''' agrees to quit.
''' </summary>
Public Class FormWBModeless
    ''' <summary>
    ''' Set whenever the form closes itself after routing a navigation, so FormClosing lets that
    ''' close through without asking the browser control to quit.
    ''' </summary>
    Dim bNavToClose As Boolean = False
    Public MainForm As FormWBMain
    Public sTargetName As String
    ''' <summary>
    ''' Only the first Navigating event is routed; any later navigation loads normally in this
    ''' window.
    ''' </summary>
    Dim bIsFirstNav As Boolean = True
    Public ShowErrors As Boolean = False
    Dim frmToShow As Form

#Region "web browser events"
    'client to host window
    Private Sub NorlezoBrowserControl1_ClientToHostWindow(ByVal s As System.Drawing.Size) Handles NorlezoBrowserControl1.ClientToHostWindow
        Try
            ' Converts the page's requested client area into an outer window size, so borders and
            ' caption don't shrink the page.
            Me.Size = Me.SizeFromClientSize(s)
            Me.CenterToScreen()
        Catch ex As Exception
            Logger.Write(LogType.Error, "ClientToHostWindow: " & ex.ToString)
        End Try
    End Sub

    'navigating event
    Private Sub NorlezoBrowserControl1_Navigating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles NorlezoBrowserControl1.Navigating
        Try
            If bIsFirstNav Then
                bIsFirstNav = False
                ' The target frame name is the key the main form uses to find, add and remove this
                ' window.
                sTargetName = e.TargetFrameName
                Dim u As Uri = e.Url
                ' Both sides are lowercased, so "Chrome" or "UNITY" also match.
                If (String.Equals(sTargetName.ToLower, "chrome")) Or (String.Equals(sTargetName.ToLower, "unity")) Then
                    'hide this and fire chrome frameless or one per user
                    Me.Hide()
                    ' Cancelling keeps the embedded control from loading the page that the
                    ' external process will show.
                    e.Cancel = True
                    Dim sNavUrl As String = e.Url.AbsoluteUri
                    ' The main form is told first, then polling is stopped and the Refresh item
                    ' hidden until the process exits.
                    MainForm.UnityStarted()

                    ' The directory is the assembly path with "\SOLTEVIA.exe" removed, and
                    ' chrome.exe is expected in its browser subfolder.
                    Dim sLaunchDir As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\SOLTEVIA.exe", "")

                    Dim pr As Process = Process.Start(IO.Path.Combine(sLaunchDir, "browser\chrome.exe"), "--app=" & sNavUrl)
                    ' Exited is only raised when this is enabled, and that handler restores the
                    ' Refresh menu on the main window's thread.
                    pr.SynchronizingObject = MainForm
                    pr.EnableRaisingEvents = True
                    MainForm.FocusOn(pr)
                    With MainForm
                        .RefreshToolStripMenuItem.Enabled = False
                        .RefreshToolStripMenuItem.Visible = False
                        .StopPolling()

                        ' The handler restores Refresh and calls UnityStopped when the external
                        ' browser exits.
                        AddHandler pr.Exited, Sub()
                                                  .RefreshToolStripMenuItem.Visible = True
                                                  .RefreshToolStripMenuItem.Enabled = True
                                                  .UnityStopped()
                                              End Sub
                    End With
                    ' Set before Close so FormClosing doesn't cancel the close.
                    bNavToClose = True
                    Me.Close()
                Else
                    'look for existing window and activate it
                    If (u.Segments.Length > 1 AndAlso (u.Segments(1).ToLower = "primepractice/" Or u.Segments(1).ToLower = "primehelp/")) Or _
                        (u.Segments.Length = 1 And u.ToString.Contains("mobile.clinichub.example")) Then
                        ' Keeps one window per target: if one exists, this form closes instead of
                        ' showing a duplicate.
                        Dim frmToCheck As FormWBModeless = MainForm.GetFormByTarget(sTargetName)
                        If frmToCheck Is Nothing Then
                            Me.Show()
                            MainForm.AddFormToCollection(Me)
                        Else
                            frmToShow = frmToCheck
                            Me.Hide()
                            bNavToClose = True
                            e.Cancel = True
                            Me.Close()
                        End If
                    Else
                        Me.Hide()
                        e.Cancel = True
                        ' Only http and https URLs are handed to the shell; other schemes are just
                        ' logged.
                        If String.Equals(u.Scheme, Uri.UriSchemeHttp, StringComparison.OrdinalIgnoreCase) OrElse _
                            String.Equals(u.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then
                            Process.Start(e.Url.ToString)
                        Else
                            Logger.Write(LogType.Error, "SOLTEVIA Modeless Init: unsupported URL scheme " & u.Scheme)
                        End If
                        bNavToClose = True
                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "SOLTEVIA Modeless Init: " & ex.ToString)
        End Try
    End Sub
#End Region

    Private Sub NorlezoBrowserControl1_DocumentTitleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NorlezoBrowserControl1.DocumentTitleChanged
        Try
            Me.Text = NorlezoBrowserControl1.DocumentTitle
        Catch ex As Exception
            Logger.Write(LogType.Error, "DocumentTitleChanged" & ex.ToString)
        End Try
    End Sub

    Private Sub FormWBModeless_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            If NorlezoBrowserControl1.Document IsNot Nothing Then
                NorlezoBrowserControl1.Document.Focus()
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "FormWBModeless_activated: " & ex.ToString)
        End Try
    End Sub

    Private Sub FormWBModeless_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' A user close is cancelled first and allowed only if QuitWBControl returns True,
            ' which also drops the window from the main form.
            If Not bNavToClose Then
                e.Cancel = True
                If NorlezoBrowserControl1.QuitWBControl Then
                    MainForm.RemoveFormByTarget(sTargetName)
                    bNavToClose = True
                    e.Cancel = False
                End If
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "ModelessWindowClose_FormClosing: " & ex.ToString)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Me.Icon = My.Resources.NotifyIcon
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The child shares this window's main form and error setting; returning its Application in
    ''' ppDisp makes the control load the new window there, where the child's own first Navigating
    ''' routes it.
    ''' </summary>
    Private Sub NorlezoBrowserControl1_GMTNewWindow(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal URL As String) Handles NorlezoBrowserControl1.DORBENONewWindow
        Try
            Dim frmChild As New FormWBModeless
            frmChild.MainForm = MainForm
            frmChild.ShowErrors = ShowErrors
            frmChild.NorlezoBrowserControl1.ExternalRef.MainForm = MainForm
            frmChild.Show()
            ppDisp = frmChild.NorlezoBrowserControl1.Application
        Catch ex As Exception
            Logger.Write(LogType.Error, "GMTNewWindowModeless: " & ex.ToString)
        End Try
    End Sub

    Private Sub NorlezoBrowserControl1_InputShieldStatusChanged(ByVal bShield As Boolean) Handles NorlezoBrowserControl1.InputShieldStatusChanged
        ShowShield(bShield)
    End Sub

    Private Sub NorlezoBrowserControl1_CaughtError(ByVal sErr As String) Handles NorlezoBrowserControl1.CaughtError
        ' The error menu is always revealed, but the dialog appears only when ShowErrors is set.
        MainForm.ErrorMenuItem.Visible = True
        If ShowErrors Then MsgBox(sErr, MsgBoxStyle.Critical, "Error")
    End Sub

    ''' <summary>
    ''' True sends the browser behind sibling controls so they cover it; False brings it back to the
    ''' front.
    ''' </summary>
    Public Sub ShowShield(bShield As Boolean)
        If bShield Then
            NorlezoBrowserControl1.SendToBack()
        Else
            NorlezoBrowserControl1.BringToFront()
        End If
    End Sub

End Class
