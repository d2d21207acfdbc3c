' Mirrors the WinINet cache entry record for marshalling; sequential layout keeps fields in
' declaration order so each lands at its native offset, and the four FILETIME fields hold the
' entry's timestamps.
Imports System.Runtime.InteropServices
<StructLayout(LayoutKind.Sequential)> Friend Structure INTERNET_CACHE_ENTRY_INFO
    <MarshalAs(UnmanagedType.U4)> Public dwStructSize As Integer
    <MarshalAs(UnmanagedType.LPTStr)> Public lpszSourceUrlName As String
    <MarshalAs(UnmanagedType.LPTStr)> Public lpszLocalFileName As String
    <MarshalAs(UnmanagedType.U4)> Public CacheEntryType As Integer
    <MarshalAs(UnmanagedType.U4)> Public dwUseCount As Integer
    <MarshalAs(UnmanagedType.U4)> Public dwHitRate As Integer
    ''' <summary>
    ''' The size splits across two 32-bit halves: dwSizeHigh * 4294967296 + dwSizeLow, so high 1 and
    ''' low 10 mean 4294967306 bytes.
    ''' </summary>
    <MarshalAs(UnmanagedType.U4)> Public dwSizeLow As Integer
    <MarshalAs(UnmanagedType.U4)> Public dwSizeHigh As Integer
    Public LastModifiedTime As ComTypes.FILETIME
    Public ExpireTime As ComTypes.FILETIME
    Public LastAccessTime As ComTypes.FILETIME
    Public LastSyncTime As ComTypes.FILETIME
    Public lpHeaderInfo As IntPtr
    <MarshalAs(UnmanagedType.U4)> Public dwHeaderInfoSize As Integer
    <MarshalAs(UnmanagedType.LPTStr)> Public lpszFileExtension As String
    <MarshalAs(UnmanagedType.U4)> Public dwReserved As Integer
End Structure
