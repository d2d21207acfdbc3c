' Stand-in for Internet Explorer's browser object (the ActiveX WebBrowser), which does not run on this
' machine. It holds the state the client reads and raises the browser's events when it is told to, as
' the browser would; it loads and renders nothing.
Imports SHDocVw

Public Class StandInBrowser
    Implements SHDocVw.WebBrowser

    Public Property ReadyState As tagREADYSTATE = tagREADYSTATE.READYSTATE_COMPLETE Implements SHDocVw.WebBrowser.ReadyState
    Public Property Document As Object Implements SHDocVw.WebBrowser.Document
    ''' <summary>What the page answers to OLECMDID_ONUNLOAD: True lets it unload.</summary>
    Public CanUnload As Boolean = True

    Public ReadOnly Property Application As Object Implements SHDocVw.WebBrowser.Application
        Get
            Return Me
        End Get
    End Property

    Public Sub ExecWB(ByVal cmdID As OLECMDID, ByVal cmdexecopt As OLECMDEXECOPT, Optional ByRef pvaIn As Object = Nothing, Optional ByRef pvaOut As Object = Nothing) Implements SHDocVw.WebBrowser.ExecWB
        If cmdID = OLECMDID.OLECMDID_ONUNLOAD Then pvaOut = CanUnload
    End Sub

    Public Event BeforeNavigate2(ByVal pDisp As Object, ByRef URL As Object, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object, ByRef Cancel As Boolean) Implements SHDocVw.WebBrowser.BeforeNavigate2
    Public Event NavigateError(ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, ByRef Cancel As Boolean) Implements SHDocVw.WebBrowser.NavigateError
    Public Event DocumentComplete(ByVal pDisp As Object, ByRef URL As Object) Implements SHDocVw.WebBrowser.DocumentComplete
    Public Event WindowClosing(ByVal IsChildWindow As Boolean, ByRef Cancel As Boolean) Implements SHDocVw.WebBrowser.WindowClosing
    Public Event NewWindow2(ByRef ppDisp As Object, ByRef Cancel As Boolean) Implements SHDocVw.WebBrowser.NewWindow2
    Public Event NewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String) Implements SHDocVw.WebBrowser.NewWindow3
    Public Event ClientToHostWindow(ByRef CX As Integer, ByRef CY As Integer) Implements SHDocVw.WebBrowser.ClientToHostWindow

    Public Sub RaiseBeforeNavigate2(ByVal URL As String, ByVal TargetFrameName As String)
        RaiseEvent BeforeNavigate2(Me, URL, 0, TargetFrameName, Nothing, Nothing, False)
    End Sub

    Public Sub RaiseDocumentComplete(ByVal URL As String)
        RaiseEvent DocumentComplete(Me, URL)
    End Sub

    Public Sub RaiseNavigateError(ByVal URL As String, ByVal Frame As String)
        RaiseEvent NavigateError(Me, URL, Frame, 404, False)
    End Sub

    ''' <summary>Returns the Cancel the handler set.</summary>
    Public Function RaiseWindowClosing() As Boolean
        Dim cancel As Boolean
        RaiseEvent WindowClosing(False, cancel)
        Return cancel
    End Function

    ''' <summary>A page opens a window: NewWindow3 with its URL, then NewWindow2. Returns the ppDisp a handler gave.</summary>
    Public Function RaiseNewWindow(ByVal URL As String) As Object
        Dim ppDisp As Object = Nothing
        Dim cancel As Boolean
        RaiseEvent NewWindow3(ppDisp, cancel, 0UI, "", URL)
        RaiseEvent NewWindow2(ppDisp, cancel)
        Return ppDisp
    End Function
End Class
