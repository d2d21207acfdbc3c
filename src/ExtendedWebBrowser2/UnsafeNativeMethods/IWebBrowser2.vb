' Exposes the web browser control's automation interface to managed code, matched by its GUID,
' covering navigation, window geometry and bars, stored properties, and command status and
' execution. With no InterfaceType attribute the runtime treats it as dual and calls members
' through the vtable, so the declaration order here must follow the native interface, while each
' DispId names the member for late-bound callers. QueryStatusWB and ExecWB take their command
' types from NativeMethods.
Imports Norlezo.LorreTix.Client.GatewayApplication.ExtendedWebBrowser2.NativeMethods
Imports System.Runtime.InteropServices
Namespace ExtendedWebBrowser2.UnsafeNativeMethods
    <ComImport(), System.Security.SuppressUnmanagedCodeSecurity(), TypeLibType(TypeLibTypeFlags.FOleAutomation Or TypeLibTypeFlags.FHidden Or TypeLibTypeFlags.FDual), Guid("D30C1661-CDAF-11d0-8A3E-00C04FC9E26E")> Public Interface IWebBrowser2
        <DispId(100)> Sub GoBack()
        <DispId(101)> Sub GoForward()
        <DispId(102)> Sub GoHome()
        <DispId(103)> Sub GoSearch()
        ''' <summary>
        ''' The optional arguments are VARIANTs passed by reference; a caller passes Nothing for any
        ''' it leaves out, which arrives as an empty VARIANT.
        ''' </summary>
        <DispId(104)> Sub Navigate(<[In]()> ByVal Url As String, <[In]()> ByRef flags As Object, <[In]()> ByRef targetFrameName As Object, <[In]()> ByRef postData As Object, <[In]()> ByRef headers As Object)
        <DispId(-550)> Sub Refresh()
        <DispId(105)> Sub Refresh2(<[In]()> ByRef level As Object)
        <DispId(106)> Sub [Stop]()
        <DispId(200)> ReadOnly Property [Application]() As <MarshalAs(UnmanagedType.IDispatch)> Object
        <DispId(201)> ReadOnly Property Parent() As <MarshalAs(UnmanagedType.IDispatch)> Object
        <DispId(202)> ReadOnly Property Container() As <MarshalAs(UnmanagedType.IDispatch)> Object
        <DispId(203)> ReadOnly Property Document() As <MarshalAs(UnmanagedType.IDispatch)> Object
        <DispId(204)> ReadOnly Property TopLevelContainer() As Boolean
        <DispId(205)> ReadOnly Property [Type]() As String
        <DispId(206)> Property Left() As Integer
        <DispId(207)> Property Top() As Integer
        <DispId(208)> Property Width() As Integer
        <DispId(209)> Property Height() As Integer
        <DispId(210)> ReadOnly Property LocationName() As String
        <DispId(211)> ReadOnly Property LocationURL() As String
        <DispId(212)> ReadOnly Property Busy() As Boolean
        <DispId(300)> Sub Quit()
        <DispId(301)> Sub ClientToWindow(ByRef pcx As Integer, ByRef pcy As Integer)
        <DispId(302)> Sub PutProperty(<[In]()> ByVal [property] As String, <[In]()> ByVal vtValue As Object)
        ''' <summary>
        ''' As the Default property, this lets a caller write browser(name) to read a value stored
        ''' earlier under the same name by PutProperty.
        ''' </summary>
        <DispId(303)> Default Property [GetProperty](<[In]()> ByVal [property] As String) As Object
        <DispId(0)> ReadOnly Property Name() As String
        <DispId(-515)> ReadOnly Property HWND() As Integer
        <DispId(400)> ReadOnly Property FullName() As String
        <DispId(401)> ReadOnly Property Path() As String
        <DispId(402)> Property Visible() As Boolean
        <DispId(403)> Property StatusBar() As Boolean
        <DispId(404)> Property StatusText() As String
        <DispId(405)> Property ToolBar() As Integer
        <DispId(406)> Property MenuBar() As Boolean
        <DispId(407)> Property FullScreen() As Boolean
        ''' <summary>
        ''' Navigate2 differs from Navigate only in taking the URL as a VARIANT as well.
        ''' </summary>
        <DispId(500)> Sub Navigate2(<[In]()> ByRef URL As Object, <[In]()> ByRef flags As Object, <[In]()> ByRef targetFrameName As Object, <[In]()> ByRef postData As Object, <[In]()> ByRef headers As Object)
        ''' <summary>
        ''' Returns OLECMDF bits for a command; test OLECMDF_ENABLED with And before calling ExecWB,
        ''' e.g. a result of 3 has SUPPORTED and ENABLED set.
        ''' </summary>
        <DispId(501)> Function QueryStatusWB(<[In]()> ByVal cmdID As OLECMDID) As OLECMDF
        ''' <summary>
        ''' pvaOut is a raw pointer rather than a VARIANT, so a caller with no output passes
        ''' IntPtr.Zero, while pvaIn goes by reference as a VARIANT.
        ''' </summary>
        <DispId(502)> Sub ExecWB(<[In]()> ByVal cmdID As OLECMDID, <[In]()> ByVal cmdexecopt As OLECMDEXECOPT, ByRef pvaIn As Object, ByVal pvaOut As IntPtr)
        <DispId(503)> Sub ShowBrowserBar(<[In]()> ByRef pvaClsid As Object, <[In]()> ByRef pvarShow As Object, <[In]()> ByRef pvarSize As Object)
        <DispId(-525)> ReadOnly Property ReadyState() As WebBrowserReadyState
        <DispId(550)> Property Offline() As Boolean
        <DispId(551)> Property Silent() As Boolean
        <DispId(552)> Property RegisterAsBrowser() As Boolean
        <DispId(553)> Property RegisterAsDropTarget() As Boolean
        <DispId(554)> Property TheaterMode() As Boolean
        <DispId(555)> Property AddressBar() As Boolean
        <DispId(556)> Property Resizable() As Boolean
    End Interface
End Namespace
