' Stand-in for the interop assemblies of Internet Explorer's COM type libraries (SHDocVw, mshtml and
' MsHtmHstInterop), which exist only on Windows. It declares the types the client uses, with only the
' members it calls and the real enumeration values; it does no work of its own.
Namespace SHDocVw
    Public Enum OLECMDID
        OLECMDID_PRINT = 6
        OLECMDID_PRINTPREVIEW = 7
        OLECMDID_FIND = 32
        OLECMDID_ONUNLOAD = 37
    End Enum

    ''' <summary>
    ''' The real enum also has DONTPROMPTUSER (2) and SHOWHELP (3).
    ''' </summary>
    Public Enum OLECMDEXECOPT
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
    End Enum

    Public Enum tagREADYSTATE
        READYSTATE_UNINITIALIZED = 0
        READYSTATE_LOADING = 1
        READYSTATE_LOADED = 2
        READYSTATE_INTERACTIVE = 3
        READYSTATE_COMPLETE = 4
    End Enum

    ''' <summary>The browser object with its DWebBrowserEvents2 events.</summary>
    Public Interface WebBrowser
        ReadOnly Property ReadyState As tagREADYSTATE
        ReadOnly Property Application As Object
        ReadOnly Property Document As Object
        Sub ExecWB(ByVal cmdID As OLECMDID, ByVal cmdexecopt As OLECMDEXECOPT, Optional ByRef pvaIn As Object = Nothing, Optional ByRef pvaOut As Object = Nothing)

        Event BeforeNavigate2(ByVal pDisp As Object, ByRef URL As Object, ByRef Flags As Object, ByRef TargetFrameName As Object, ByRef PostData As Object, ByRef Headers As Object, ByRef Cancel As Boolean)
        Event NavigateError(ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, ByRef Cancel As Boolean)
        Event DocumentComplete(ByVal pDisp As Object, ByRef URL As Object)
        Event WindowClosing(ByVal IsChildWindow As Boolean, ByRef Cancel As Boolean)
        Event NewWindow2(ByRef ppDisp As Object, ByRef Cancel As Boolean)
        Event NewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
        Event ClientToHostWindow(ByRef CX As Integer, ByRef CY As Integer)
    End Interface
End Namespace

Namespace mshtml
    ''' <summary>
    ''' A class with a settable field here; in the mshtml interop assembly HTMLDocument is an
    ''' interface whose parentWindow is a read-only property returning IHTMLWindow2.
    ''' </summary>
    Public Class HTMLDocument
        Public parentWindow As HTMLWindow2
    End Class

    Public Interface HTMLWindow2
        ReadOnly Property location As Object
        ReadOnly Property document As Object
        ReadOnly Property [event] As Object
    End Interface

    Public Interface IHTMLWindow2
        ReadOnly Property location As Object
        ReadOnly Property document As Object
    End Interface

    Public Interface IEnumUnknown
        Sub RemoteNext(ByVal celt As UInteger, ByRef rgelt As Object, ByRef pceltFetched As UInteger)
    End Interface
End Namespace

Namespace MsHtmHstInterop
    ''' <summary>
    ''' Declared with no members, unlike the COM interfaces of these names.
    ''' </summary>
    Public Interface IDataObject
    End Interface
    Public Interface IDropTarget
    End Interface
    Public Interface IOleInPlaceUIWindow
    End Interface
    Public Interface IOleInPlaceActiveObject
    End Interface
    Public Interface IOleCommandTarget
    End Interface
    Public Interface IOleInPlaceFrame
    End Interface

    ''' <summary>
    ''' The real DOCHOSTUIINFO also has cbSize, dwDoubleClick, pchHostCss and pchHostNS.
    ''' </summary>
    Public Structure _DOCHOSTUIINFO
        Public dwFlags As UInteger
    End Structure

    Public Structure tagRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Public Structure tagPOINT
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' The real MSG also has hwnd, lParam, time and pt.
    ''' </summary>
    Public Structure tagMSG
        Public message As UInteger
        Public wParam As UInteger
    End Structure

    Public Interface IDocHostUIHandler
        Sub ShowContextMenu(ByVal dwID As UInteger, ByRef ppt As tagPOINT, ByVal pcmdtReserved As Object, ByVal pdispReserved As Object)
        Sub GetHostInfo(ByRef pInfo As _DOCHOSTUIINFO)
        Sub ShowUI(ByVal dwID As UInteger, ByVal pActiveObject As IOleInPlaceActiveObject, ByVal pCommandTarget As IOleCommandTarget, ByVal pFrame As IOleInPlaceFrame, ByVal pDoc As IOleInPlaceUIWindow)
        Sub HideUI()
        Sub UpdateUI()
        Sub EnableModeless(ByVal fEnable As Integer)
        Sub OnDocWindowActivate(ByVal fActivate As Integer)
        Sub OnFrameWindowActivate(ByVal fActivate As Integer)
        Sub ResizeBorder(ByRef prcBorder As tagRECT, ByVal pUIWindow As IOleInPlaceUIWindow, ByVal fRameWindow As Integer)
        Sub TranslateAccelerator(ByRef lpmsg As tagMSG, ByRef pguidCmdGroup As Guid, ByVal nCmdID As UInteger)
        Sub GetOptionKeyPath(ByRef pchKey As String, ByVal dw As UInteger)
        Sub GetDropTarget(ByVal pDropTarget As IDropTarget, ByRef ppDropTarget As IDropTarget)
        Sub GetExternal(ByRef ppDispatch As Object)
        Sub TranslateUrl(ByVal dwTranslate As UInteger, ByRef pchURLIn As UShort, ByVal ppchURLOut As IntPtr)
        Sub FilterDataObject(ByVal pDO As IDataObject, ByRef ppDORet As IDataObject)
    End Interface

    Public Interface ICustomDoc
        Sub SetUIHandler(ByVal pUIHandler As IDocHostUIHandler)
    End Interface
End Namespace
