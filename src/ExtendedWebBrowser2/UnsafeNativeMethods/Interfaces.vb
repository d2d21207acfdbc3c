' Declares the COM contracts needed to host the browser control: the browser's event interface
' with its resize and new-window callbacks, the OLE container interface for enumerating embedded
' objects, a helper for showing HTML dialogs, and the flags that enumeration takes.
' DWebBrowserEvents2 is dispatch-only, so its members are matched by DispId rather than order;
' IOleContainer derives from IUnknown, so its methods must keep vtable order, and PreserveSig
' makes each return its HRESULT as an Integer.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports mshtml
Namespace ExtendedWebBrowser2.UnsafeNativeMethods

    <ComImport(), Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0)> Public Interface DWebBrowserEvents2
        <MethodImpl(MethodImplOptions.PreserveSig Or MethodImplOptions.InternalCall), DispId(&H10C)> Sub ClientToHostWindow(<[In](), Out()> ByRef CX As Integer, <[In](), Out()> ByRef CY As Integer)
        ''' <summary>
        ''' Both ByRef values go back to the browser: setting Cancel to True stops the new window,
        ''' and ppDisp can receive another browser object to open it in.
        ''' </summary>
        <MethodImpl(MethodImplOptions.PreserveSig Or MethodImplOptions.InternalCall), DispId(&HFB)> Sub NewWindow2(<[In](), Out(), MarshalAs(UnmanagedType.IDispatch)> ByRef ppDisp As Object, <[In](), Out()> ByRef Cancel As Boolean)
        <MethodImpl(MethodImplOptions.PreserveSig Or MethodImplOptions.InternalCall), DispId(&H111)> Sub NewWindow3(<[In](), Out(), MarshalAs(UnmanagedType.IDispatch)> ByRef ppDisp As Object, <[In](), Out()> ByRef Cancel As Boolean, <[In]()> ByVal dwFlags As UInteger, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal bstrUrlContext As String, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal bstrUrl As String)
    End Interface

    <ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown), Guid("0000011B-0000-0000-C000-000000000046")> Public Interface IOleContainer
        <PreserveSig()> Function ParseDisplayName(<[In](), MarshalAs(UnmanagedType.Interface)> ByVal pbc As Object, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal pszDisplayName As String, <Out(), MarshalAs(UnmanagedType.LPArray)> ByRef pchEaten As Integer(), <Out(), MarshalAs(UnmanagedType.LPArray)> ByRef ppmkOut As Object()) As Integer
        ''' <summary>
        ''' Flags combine with Or, e.g. EMBEDDINGS Or LINKS gives 3; a zero return means the
        ''' enumerator was placed in ppenum.
        ''' </summary>
        <PreserveSig()> Function EnumObjects(<[In](), MarshalAs(UnmanagedType.U4)> ByVal grfFlags As tagOLECONTF, ByRef ppenum As IEnumUnknown) As Integer
        <PreserveSig()> Function LockContainer(ByVal fLock As Boolean) As Integer
    End Interface

    <ComImportAttribute(), InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual), TypeLibType(TypeLibTypeFlags.FHidden), Guid("429AF92C-A51F-11d2-861E-00C04FA35C89")> Public Interface IHostDialogHelper
        <MethodImpl(MethodImplOptions.PreserveSig Or MethodImplOptions.InternalCall), DispId(0)> Sub ShowHTMLDialog(<[In]()> ByVal hwndParent As IntPtr, <Out()> ByVal pMk As Object, <[In]()> ByVal pvarArgIn As Object, <[In]()> ByVal pchOptions As String, <[In]()> ByVal pvarArgOut As Object, <Out()> ByRef punkHost As Object)
    End Interface

    Public Enum tagOLECONTF As Integer
        OLECONTF_EMBEDDINGS = 1
        OLECONTF_LINKS = 2
        OLECONTF_OTHERS = 4
        OLECONTF_ONLYUSER = 8
        OLECONTF_ONLYIFRUNNING = 16
    End Enum
End Namespace
