' Extends the WinForms web browser so that, while any http or https navigation is pending in some
' frame, keyboard input is blocked and InputShieldStatusChanged reports the change.
' AttachInterfaces hooks the native browser's events. BeforeNavigate, NavigateError and
' DocumentComplete feed BlockChange, which keeps pending navigations in m_htCurrentFrameNavs keyed
' by frame name, and a one-shot timer clears them all if none finish within BlockTimeout. Once the
' top document loads, the control becomes the document's UI handler and gives scripts ExternalRef
' as their external object, and script errors go to a daily log file and the CaughtError event. It
' also relays new-window requests and collects the markup of every frame.
Imports mshtml
Imports SHDocVw
Imports mshtml.HTMLDocument
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Security
Imports MsHtmHstInterop

''' <summary>
''' Implementing IDocHostUIHandler lets DocumentComplete pass this control to SetUIHandler; from
''' then on the browser calls the members in the IDocHost region for its UI decisions.
''' </summary>
<System.Security.SuppressUnmanagedCodeSecurity()> _
Public Class NorlezoBrowserControl
    Inherits System.Windows.Forms.WebBrowser
    Implements IDocHostUIHandler

#Region "Declarations"
    Private Const WM_MBUTTONDOWN = &H207
    Private Const WM_MBUTTONUP = &H208
    Private Const WM_MBUTTONDBLCLK = &H209
    ''' <summary>
    ''' One pending navigation: the URL and frame key given when it began, and the start time used
    ''' to log how long it took.
    ''' </summary>
    Private Structure NavDetail

        Dim URL As String
        Dim Frame As String
        Dim StartTime As DateTime

    End Structure
    ''' <summary>
    ''' Native browser object, set by AttachInterfaces and cleared by DetachInterfaces; members that
    ''' reach the page through it throw into their catch blocks while it is Nothing.
    ''' </summary>
    Public axIWebBrowser As SHDocVw.WebBrowser
    ''' <summary>
    ''' Stored by NewWindow3, then consumed and emptied by NewWindow2.
    ''' </summary>
    Private NewWindowURL As String

    Public Event NewWindowAll(ByRef ppDisp As Object)
    Public Event DORBENONewWindow(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal URL As String)
    Public Event ClientToHostWindow(ByVal s As System.Drawing.Size)
    Public Event CaughtError(ByVal sErr As String)
    Public Event BeforeNavigateCustom(ByVal sURL As String, ByVal sTarget As String)
    Public Event InputShieldStatusChanged(ByVal bShield As Boolean)
    Public IsBlockEnabled As Boolean = True


    'Adding Norlezo External Reference Class 
    'for GCM so that the Native Javascript methods converted to .Net 
    '(that interacted with Silverlight) can be called.
    Public ExternalRef As ExternalReferenceClass
    ''' <summary>
    ''' Cleared by BlockChange while navigations are pending; TranslateAccelerator swallows every
    ''' accelerator key while it is False.
    ''' </summary>
    Public CanAcceptKeyboardInput As Boolean = True
    ''' <summary>
    ''' Milliseconds the shield may stay up without another navigation event; each BlockChange that
    ''' leaves one or more entries pending restarts this one-shot countdown.
    ''' </summary>
    Public BlockTimeout As Integer = 5000

    ''' <summary>
    ''' True until the first top-level DocumentComplete registers this control as the UI handler, so
    ''' SetUIHandler runs only once.
    ''' </summary>
    Private bNotAttachedCustomDocHandler As Boolean = True

    Public Sub New()
        MyBase.New()
        Try
            ' Created with no due time, so it does nothing until BlockChange starts it; its
            ' callback runs on a thread-pool thread.
            m_timeout = New Threading.Timer(AddressOf ResetStatus)
            m_htCurrentFrameNavs = New Collections.Hashtable
            ' InitDoc runs first, so any exception it throws skips the ExternalRef setup below.
            InitDoc()

            ExternalRef = New ExternalReferenceClass
            ExternalRef.WBC = Me

            Me.IsWebBrowserContextMenuEnabled = True
        Catch ex As Exception
            Logger.Write(LogType.Error, ex.ToString)
        End Try
    End Sub

    Public Sub InitDoc()
        ' about:blank has neither the http nor the https scheme, so IsBlockingUrl ignores it and
        ' the shield is not raised.
        Navigate("about:blank")
        WaitForComplete()
    End Sub

    Public Sub WaitForComplete()
        Dim dTimeBegin As DateTime = DateTime.Now
        ' Polls ReadyState about every 20 ms for at most 4000 ms and returns silently on timeout;
        ' DoEvents pumps messages, so this class's browser event handlers can run during the wait.
        While DateTime.Now.Subtract(dTimeBegin).TotalMilliseconds < 4000
            If axIWebBrowser.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE Then
                Exit While
            End If
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub
#End Region

#Region "Properties/Methods"
    ''' <summary>
    ''' The timer calls this off the UI thread, so it marshals to the control's thread with Invoke
    ''' before the shield state changes and events are raised.
    ''' </summary>
    Public Sub ResetStatus(ByVal state As Object)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New ResetShieldCounterDelegate(AddressOf ResetShieldCounter))
            Else
                ResetShieldCounter()
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "ResetStatus: " & ex.ToString)
        End Try
    End Sub

    Public Sub ResetShieldCounter()
        Try
            ' Reset clears every pending navigation, which drops the count to zero and lowers the
            ' shield.
            BlockChange(enumBlockChange.Reset, "TimeOut Called", "None")
        Catch ex As Exception
            Logger.Write(LogType.Error, "ResetShieldCounter: " & ex.ToString)
        End Try
    End Sub

    Private Function IsBlockingUrl(ByVal url) As Boolean
        ' A relative or malformed URL makes the Uri constructor throw; callers catch and log it,
        ' so such navigations are never tracked. Uri reports the scheme in lower case, so an
        ' upper-case HTTPS matches as well.
        Dim u As New Uri(url)
        Return (u.Scheme = "http" Or u.Scheme = "https") _
                    And Not IsPolling(u)
    End Function

    Private Sub BeforeNavigate(ByVal pDisp As Object, ByRef URL As Object, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef headers As Object, ByRef Cancel As Boolean)
        Try
            If IsBlockingUrl(URL) Then
                BlockChange(enumBlockChange.Begin, URL, TargetFrameName)
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "BeforeNav: " & ex.ToString)
        End Try
    End Sub

    Private Function IsPolling(ByVal u As Uri) As Boolean
        ' Any URL containing transport=polling anywhere is excluded from tracking, so such
        ' requests never raise the shield.
        Return u.ToString().Contains("transport=polling")
    End Function

    Private Sub ClientToHostWindowRaise(ByRef Cx As Integer, ByRef Cy As Integer)
        Try
            RaiseEvent ClientToHostWindow(New System.Drawing.Size(Cx, Cy))
        Catch ex As Exception
            Logger.Write(LogType.Error, "ClientToHostRaise: " & ex.ToString)
        End Try
    End Sub

    Private Sub WindowClosing(ByVal IsChildWindow As Boolean, ByRef cancel As Boolean)
        Try
            ' Cancelling stops the browser from closing its own window; the form holding the
            ' control is closed instead. With no parent form, FindForm returns Nothing and the
            ' exception is logged.
            cancel = True
            Me.FindForm.Close()
        Catch ex As Exception
            Logger.Write(LogType.Error, "WindowClosing: " & ex.ToString)
        End Try

    End Sub

    Protected Overrides Sub DetachInterfaces()
        Try
            Me.axIWebBrowser = Nothing
            MyBase.DetachInterfaces()
        Catch ex As Exception
            Logger.Write(LogType.Error, "DetachInterfaces: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of DetachInterfaces: keeps the browser object the ActiveX host hands over and
    ''' attaches the handlers to its events.
    ''' </summary>
    Protected Overrides Sub AttachInterfaces(ByVal nativeActiveXObject As Object)
        Try
            Me.axIWebBrowser = CType(nativeActiveXObject, SHDocVw.WebBrowser)
            AddHandler axIWebBrowser.BeforeNavigate2, AddressOf BeforeNavigate
            AddHandler axIWebBrowser.NavigateError, AddressOf NavigateError
            AddHandler axIWebBrowser.DocumentComplete, AddressOf DocumentComplete
            AddHandler axIWebBrowser.WindowClosing, AddressOf WindowClosing
            AddHandler axIWebBrowser.NewWindow2, AddressOf NewWindow2
            AddHandler axIWebBrowser.NewWindow3, AddressOf NewWindow3
            AddHandler axIWebBrowser.ClientToHostWindow, AddressOf ClientToHostWindowRaise
            MyBase.AttachInterfaces(nativeActiveXObject)
        Catch ex As Exception
            Logger.Write(LogType.Error, "AttachInterfaces: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Completes the navigation that BeforeNavigate began for this URL, under its frame key. When the top
    ''' document is in, this control becomes its UI handler (once) and its window's errors go to
    ''' WinOnError.
    ''' </summary>
    Private Sub DocumentComplete(ByVal pDisp As Object, ByRef URL As Object)
        Try
            ' Entries are keyed by frame, but this event gives only a URL, so the first entry
            ' whose stored URL equals it is completed. If the loaded URL differs from the one
            ' recorded at BeforeNavigate, nothing is removed here and the entry waits for an error
            ' or the reset timer.
            For Each nd As NavDetail In m_htCurrentFrameNavs.Values
                If nd.URL = URL Then
                    BlockChange(enumBlockChange.Complete, URL, nd.Frame)
                    Exit For
                End If
            Next
            ' pDisp is the browser object whose document finished; only the top-level one is
            ' axIWebBrowser itself.
            If pDisp Is axIWebBrowser Then
                If bNotAttachedCustomDocHandler Then
                    CType(axIWebBrowser.Document, ICustomDoc).SetUIHandler(Me)
                    bNotAttachedCustomDocHandler = False
                End If
                ' Attached on each top-level completion, so every loaded page's script errors
                ' reach WinOnError.
                AddHandler Me.Document.Window.Error, AddressOf WinOnError
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "DocumentComplete: " & ex.ToString)
        End Try
    End Sub

    'REMOVE THE UNESSACARY MSG BOX WHEN CLOSING IE6
    Public Function QuitWBControl() As Boolean
        Dim bReturn As Boolean = True
        Dim bQuitFail As Boolean = True
        Try
            ' ONUNLOAD lets the page's unload handling run; bReturn is passed as the output
            ' argument and its value becomes the result. If ExecWB throws, the result stays True.
            axIWebBrowser.ExecWB(OLECMDID.OLECMDID_ONUNLOAD, OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, 0, bReturn)
            bQuitFail = bReturn
        Catch ex As Exception
            Logger.Write(LogType.Error, "QuitWBControl: " & ex.ToString)
        End Try
        QuitWBControl = bQuitFail
    End Function

    Public ReadOnly Property Application() As Object
        Get
            Try
                Return axIWebBrowser.Application
            Catch ex As Exception
                Logger.Write(LogType.Error, "Property Application Get: " & ex.ToString)
            End Try
            Return Nothing
        End Get
    End Property

    Private Sub RaiseNewWindow(ByRef ppDisp As Object, ByRef cancel As Boolean, ByVal URL As String)
        Try
            RaiseEvent DORBENONewWindow(ppDisp, cancel, URL)
        Catch ex As Exception
            Logger.Write(LogType.Error, "RaiseNewWindow: " & ex.ToString)
        End Try
    End Sub

    Private Sub RaiseClientToHost(ByVal Cx As Object, ByVal cy As Object)
        Try
            RaiseEvent ClientToHostWindow(New System.Drawing.Size(CInt(Cx), CInt(cy)))
        Catch ex As Exception
            Logger.Write(LogType.Error, "RaiseClientToHost: " & ex.ToString)
        End Try
    End Sub

    Public Sub NewWindow2(ByRef ppDisp As Object, ByRef Cancel As Boolean)
        Try
            Logger.Write(LogType.Informational, "New Window Called")
            ' The handler may set ppDisp to a browser of its own or set Cancel, and both flow back
            ' ByRef to the native event. The URL is only present if NewWindow3 stored it
            ' beforehand, and it is emptied so the next window does not reuse it.
            RaiseEvent DORBENONewWindow(ppDisp, Cancel, NewWindowURL)
            NewWindowURL = ""
        Catch ex As Exception
            Logger.Write(LogType.Error, "NewWindow2: " & ex.ToString)
        End Try
    End Sub

    Public Sub NewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
        Try
            NewWindowURL = bstrUrl
        Catch ex As Exception
            Logger.Write(LogType.Error, "NewWindow3: " & ex.ToString)
        End Try
    End Sub

    Private Sub NavigateError(ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, ByRef Cancel As Boolean)
        Try
            ' Only navigations that BeforeNavigate could have tracked are passed on, under the
            ' frame name the error reports.
            If IsBlockingUrl(URL) Then
                BlockChange(enumBlockChange.Error, URL, Frame)
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "NavError: " & ex.ToString)
        End Try
    End Sub

    Public Sub WinOnError(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementErrorEventArgs)
        WriteError(e.Description, e.Url.ToString, e.LineNumber)
        ' Marking the error handled stops the browser from showing its own script-error dialog.
        e.Handled = True
    End Sub
    Public Sub KillEvent(ByVal window As HTMLWindow2, ByVal url As String)
        Try
            ' InStr returns 0 when url is not part of this window's address, so the search
            ' descends into child frames depth-first; in the matching window the current event, if
            ' any, gets returnValue True and stops bubbling.
            If InStr(window.location.href, url) < 1 Then
                For i = 0 To window.document.frames.length - 1
                    KillEvent(window.document.frames.item(i), url)
                Next
            Else
                If window.event IsNot Nothing Then
                    window.event.returnValue = True
                    window.event.cancelBubble = True
                End If
            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "KillEvent:" & ex.ToString)
        End Try
    End Sub
    Public Sub WriteError(ByVal Description As String, ByVal URL As String, ByVal line As Integer)

        Try
            ' Goes from the document to its window and back to get the top-level HTMLDocument
            ' whose window KillEvent starts from.
            Dim HTML As mshtml.HTMLDocument = axIWebBrowser.Document.parentWindow.document
            KillEvent(HTML.parentWindow, URL)
            Dim path As String = "c:\DORBENOUpLoad\"
            ' Appends to one file per day, named month-day-year.log; if the folder does not exist
            ' the writer throws, the catch logs it and CaughtError is not raised.
            Dim writer As IO.StreamWriter = New IO.StreamWriter(path & Date.Now.ToString("MM-dd-yyyy") & ".log", True)
            writer.WriteLine(Date.Now)
            writer.WriteLine("Page: " & URL)
            writer.WriteLine("Error at line: " & line.ToString())
            writer.WriteLine("Description: " & Description)
            writer.WriteLine("")
            writer.Close()
            RaiseEvent CaughtError("Page: " & URL & vbCrLf & "Error at line: " & line.ToString() & vbCrLf & "Description: " & Description)
        Catch ex As Exception
            Logger.Write(LogType.Error, "WriteError:" & ex.ToString)
        End Try
    End Sub

    Private Sub NorlezoBrowserControl_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        Try

            ' Ctrl+F opens the browser's own find dialog through ExecWB; other keys pass through
            ' untouched.
            If (e.Control AndAlso e.KeyCode = Keys.F) Then

                axIWebBrowser.ExecWB(OLECMDID.OLECMDID_FIND, OLECMDEXECOPT.OLECMDEXECOPT_DODEFAULT, Reflection.Missing.Value, Reflection.Missing.Value)

            End If
        Catch ex As Exception
            Logger.Write(LogType.Error, "NorlezoBrowserControl_PreviewKeyDown: " & ex.ToString)
        End Try
    End Sub
 
#End Region

#Region "IDocHost"
    Public Sub EnableModeless(ByVal fEnable As Integer) Implements MsHtmHstInterop.IDocHostUIHandler.EnableModeless

    End Sub

    Public Sub FilterDataObject(ByVal pDO As MsHtmHstInterop.IDataObject, ByRef ppDORet As MsHtmHstInterop.IDataObject) Implements MsHtmHstInterop.IDocHostUIHandler.FilterDataObject

    End Sub

    Public Sub GetDropTarget(ByVal pDropTarget As MsHtmHstInterop.IDropTarget, ByRef ppDropTarget As MsHtmHstInterop.IDropTarget) Implements MsHtmHstInterop.IDocHostUIHandler.GetDropTarget
        Try

            ppDropTarget = pDropTarget
        Catch ex As Exception
            Logger.Write(LogType.Error, "GetDropTarget: " & ex.ToString)
        End Try
    End Sub

    Public Sub GetExternal(ByRef ppDispatch As Object) Implements MsHtmHstInterop.IDocHostUIHandler.GetExternal
        Try
            ' Whatever script reads as window.external is ExternalRef, so its public members are
            ' callable from the page.
            ppDispatch = ExternalRef
        Catch ex As Exception
            Logger.Write(LogType.Error, "GetExternal: " & ex.ToString)
        End Try
    End Sub

    Public Sub GetHostInfo(ByRef pInfo As MsHtmHstInterop._DOCHOSTUIINFO) Implements MsHtmHstInterop.IDocHostUIHandler.GetHostInfo
        Try
            ' Zero clears every DOCHOSTUIFLAG option, leaving the browser's default behaviour.
            pInfo.dwFlags = 0
        Catch ex As Exception
            Logger.Write(LogType.Error, "GetHostInfo: " & ex.ToString)
        End Try
    End Sub

    Public Sub GetOptionKeyPath(ByRef pchKey As String, ByVal dw As UInteger) Implements MsHtmHstInterop.IDocHostUIHandler.GetOptionKeyPath

    End Sub

    Public Sub HideUI() Implements MsHtmHstInterop.IDocHostUIHandler.HideUI

    End Sub

    Public Sub OnDocWindowActivate(ByVal fActivate As Integer) Implements MsHtmHstInterop.IDocHostUIHandler.OnDocWindowActivate

    End Sub

    Public Sub OnFrameWindowActivate(ByVal fActivate As Integer) Implements MsHtmHstInterop.IDocHostUIHandler.OnFrameWindowActivate

    End Sub

    Public Sub ResizeBorder(ByRef prcBorder As MsHtmHstInterop.tagRECT, ByVal pUIWindow As MsHtmHstInterop.IOleInPlaceUIWindow, ByVal fRameWindow As Integer) Implements MsHtmHstInterop.IDocHostUIHandler.ResizeBorder

    End Sub

    ''' <summary>
    ''' An empty body returns S_OK, which the browser takes to mean the host showed the menu, so its
    ''' own context menu does not appear.
    ''' </summary>
    Public Sub ShowContextMenu(ByVal dwID As UInteger, ByRef ppt As MsHtmHstInterop.tagPOINT, ByVal pcmdtReserved As Object, ByVal pdispReserved As Object) Implements MsHtmHstInterop.IDocHostUIHandler.ShowContextMenu

    End Sub

    Public Sub ShowUI(ByVal dwID As UInteger, ByVal pActiveObject As MsHtmHstInterop.IOleInPlaceActiveObject, ByVal pCommandTarget As MsHtmHstInterop.IOleCommandTarget, ByVal pFrame As MsHtmHstInterop.IOleInPlaceFrame, ByVal pDoc As MsHtmHstInterop.IOleInPlaceUIWindow) Implements MsHtmHstInterop.IDocHostUIHandler.ShowUI

    End Sub

    ''' <summary>
    ''' The sub has no return value, so the HRESULT reaches the browser through a thrown
    ''' COMException carrying it as ErrorCode: 0 (S_OK) means the key was handled and is dropped, 1
    ''' (S_FALSE) lets the browser process it.
    ''' </summary>
    Public Sub TranslateAccelerator(ByRef lpmsg As MsHtmHstInterop.tagMSG, ByRef pguidCmdGroup As System.Guid, ByVal nCmdID As UInteger) Implements MsHtmHstInterop.IDocHostUIHandler.TranslateAccelerator
        Try
            Logger.Write(LogType.Informational, "TA: " & lpmsg.message.ToString)
            'THROW 1 we can handle
            If CanAcceptKeyboardInput = False Then
                Logger.Write(LogType.Informational, "TA: Not Can Accept Focus")
                Throw New System.Runtime.InteropServices.COMException("", 0)  ' S_OK              0x00000000  
            End If
            Dim kb As New Microsoft.VisualBasic.Devices.Keyboard()
            ' 256 is WM_KEYDOWN, so Ctrl+N is swallowed.
            If kb.CtrlKeyDown = True AndAlso lpmsg.message = 256 AndAlso (lpmsg.wParam And &HFF) = Keys.N Then
                Logger.Write(LogType.Informational, "TA: CTRL KD and N")
                Throw New System.Runtime.InteropServices.COMException("", 0)  ' S_OK              0x00000000  
            End If
            Logger.Write(LogType.Informational, "TA: NO CTRL KD and N")
            Throw New System.Runtime.InteropServices.COMException("", 1)
            '0x00000001	S_FALSE	Default action should be taken.
        Catch ex As COMException
            Logger.Write(LogType.Informational, "TA: COM Catch")
            ' The two intended results are rethrown so they reach the caller as HRESULTs; any
            ' other error is logged and the sub returns normally, which the interop layer reports
            ' as S_OK.
            If (ex.ErrorCode = 0 Or ex.ErrorCode = 1) Then
                Logger.Write(LogType.Informational, "TA: COM Catch O or 1")
                Throw
            Else
                Logger.Write(LogType.Error, "TranslateAccelCOMCatch: " & ex.ToString)
            End If

        Catch ex As Exception
            Logger.Write(LogType.Error, "TranslateAccel: " & ex.ToString)
        End Try
        Logger.Write(LogType.Informational, "TA: END")
    End Sub

    Public Sub TranslateUrl(ByVal dwTranslate As UInteger, ByRef pchURLIn As UShort, ByVal ppchURLOut As IntPtr) Implements MsHtmHstInterop.IDocHostUIHandler.TranslateUrl

    End Sub

    Public Sub UpdateUI() Implements MsHtmHstInterop.IDocHostUIHandler.UpdateUI

    End Sub
#End Region

#Region "Block change"

    Private Sub NorlezoBrowserControl_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles Me.ProgressChanged


    End Sub

    ''' <summary>
    ''' All changes to the pending table, the timer and the shield happen here. Example: frames A
    ''' and B begin, the count goes 1 then 2, the shield rises and the timer restarts; A completes,
    ''' leaving 1, so the shield event fires True again and the timer restarts; B completes, leaving
    ''' 0, so the timer stops and the shield falls.
    ''' </summary>
    Public Sub BlockChange(ByVal eBC As enumBlockChange, ByVal sURL As String, ByVal sTargetFrame As String)
        Try
            Dim nd As NavDetail
            ' A navigation with no frame name shares this key with every other one, so only one of
            ' them is tracked at a time.
            If sTargetFrame Is Nothing Then
                nd.Frame = "(no frame name)"
            Else
                nd.Frame = sTargetFrame
            End If

            nd.URL = sURL

            SyncLock m_htCurrentFrameNavs
                Select Case eBC
                    Case enumBlockChange.Begin
                        ' A second Begin for a busy frame keeps the first entry with its URL and
                        ' start time; only the shield logic below runs again.
                        If m_htCurrentFrameNavs.Contains(nd.Frame) Then
                            'NOTHING SHOULD BE shielding anyways
                            Logger.Write(LogType.Informational, "Navigate REinitiated: frm: " & nd.Frame & ":" & nd.URL)
                        Else
                            Logger.Write(LogType.Informational, "Navigate Initiated: frm: " & nd.Frame & ":" & nd.URL)
                            nd.StartTime = DateTime.Now
                            m_htCurrentFrameNavs.Add(nd.Frame, nd)
                        End If
                    Case enumBlockChange.Complete, enumBlockChange.Error

                        ' Completion and error are matched by frame key, not by URL, so any
                        ' completion for that frame ends the entry.
                        If m_htCurrentFrameNavs.Contains(nd.Frame) Then
                            
                            Dim ndStart As NavDetail = CType(m_htCurrentFrameNavs.Item(nd.Frame), NavDetail)
                            m_htCurrentFrameNavs.Remove(nd.Frame)


                            If eBC = enumBlockChange.Complete Then
                                Logger.Write(LogType.Informational, "Nav Complete: frm: " & nd.Frame & ":Loaded " & DateTime.Now.Subtract(ndStart.StartTime).TotalMilliseconds.ToString & " ms " & nd.URL)
                            ElseIf eBC = enumBlockChange.Error Then
                                Logger.Write(LogType.Informational, "Nav Errored: frm: " & nd.Frame & ":Loaded " & DateTime.Now.Subtract(ndStart.StartTime).TotalMilliseconds.ToString & " ms " & nd.URL)
                            End If

                        Else
                            If eBC = enumBlockChange.Complete Then
                                Logger.Write(LogType.Informational, "Nav Complete non-tracked: frm: " & nd.Frame & ":" & nd.URL)
                            ElseIf eBC = enumBlockChange.Error Then
                                Logger.Write(LogType.Informational, "Nav Errored non-tracked: frm: " & nd.Frame & ":" & nd.URL)
                            End If
                        End If
                    Case enumBlockChange.Reset
                        Logger.Write(LogType.Informational, "Navigate block timeout elasped.  All navigates cleared")
                        m_htCurrentFrameNavs.Clear()

                End Select
                Logger.Write(LogType.Informational, "BC: IsBlockEnabled: " & IsBlockEnabled.ToString)
                ' When IsBlockEnabled is False only the count-zero branch runs, so the shield is
                ' lowered but never raised.
                If IsBlockEnabled = True Or m_htCurrentFrameNavs.Count = 0 Then
                    Logger.Write(LogType.Informational, "BC: HT Count: " & m_htCurrentFrameNavs.Count.ToString)
                    ' Count 1 is reached both by the first Begin and by the second-to-last finish,
                    ' so the shield event can fire True while the shield is already up.
                    If m_htCurrentFrameNavs.Count = 1 Then
                        'show timer if nav change count
                        m_timeout.Change(BlockTimeout, Threading.Timeout.Infinite)
                        CanAcceptKeyboardInput = False
                        RaiseEvent InputShieldStatusChanged(True)
                    ElseIf m_htCurrentFrameNavs.Count = 0 Then
                        m_timeout.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                        CanAcceptKeyboardInput = True
                        RaiseEvent InputShieldStatusChanged(False)
                    Else
                        ' Two or more pending: the shield stays up and the deadline moves
                        ' BlockTimeout milliseconds further out.
                        m_timeout.Change(BlockTimeout, Threading.Timeout.Infinite)
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            Logger.Write(LogType.Error, "BlockChange: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the timer with a fresh, unstarted one under the table lock, dropping any pending
    ''' reset; the entries and the shield state are left unchanged, and exceptions are ignored.
    ''' </summary>
    Friend Sub StopTimer()
        Try
            SyncLock m_htCurrentFrameNavs
                m_timeout.Dispose()
                m_timeout = New Threading.Timer(AddressOf ResetStatus)
                Logger.Write(LogType.Informational, "Stopped Reset timeout")
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns one string per window, the top window first and then each frame depth-first, or
    ''' Nothing if the top document cannot be read.
    ''' </summary>
    Public Function GetSource() As Collections.Specialized.StringCollection
        Try
            Dim scReturn As New Collections.Specialized.StringCollection
            GenerateWindowSource(scReturn, axIWebBrowser.Document.parentWindow)
            Return scReturn
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Private Sub GenerateWindowSource(ByRef SourceContainer As Specialized.StringCollection, ByVal IEWin As IHTMLWindow2)
        Try
            Dim aElementCurrent As Object
            ' Each entry starts with the window's address on its own line, followed by the
            ' outerHTML of each top-level node of its document.
            Dim sWindowSource As String = IEWin.location.toString & vbCrLf

            If Not IEWin Is Nothing Then
                aElementCurrent = CObj(IEWin.document).firstChild
                While aElementCurrent IsNot Nothing
                    sWindowSource &= aElementCurrent.outerHTML
                    aElementCurrent = aElementCurrent.nextSibling
                End While

                SourceContainer.Add(sWindowSource)

                ' Each frame is read in its own call, so a frame that throws, for example on
                ' access denied, is skipped with its subframes while its siblings are still read.
                For i = 0 To IEWin.document.frames.length - 1
                    GenerateWindowSource(SourceContainer, IEWin.document.frames.item(i))
                Next
            End If
        Catch
            'gives accessed denied errors, do not throw anything yet
        End Try
    End Sub

#End Region


#Region "Variables"
    ''' <summary>
    ''' Pending navigations keyed by frame name with NavDetail values; BlockChange and StopTimer
    ''' also lock on it.
    ''' </summary>
    Private m_htCurrentFrameNavs As Hashtable
    ''' <summary>
    ''' One-shot timer that calls ResetStatus; BlockChange starts, restarts and stops it through
    ''' Change.
    ''' </summary>
    Private m_timeout As Threading.Timer
    Private Delegate Sub ResetShieldCounterDelegate()

    ''' <summary>
    ''' Events fed to BlockChange: Begin from BeforeNavigate, Complete from DocumentComplete, Error
    ''' from NavigateError, and Reset from the timer.
    ''' </summary>
    Public Enum enumBlockChange
        Begin
        Complete
        Reset
        [Error]
    End Enum
#End Region

End Class
