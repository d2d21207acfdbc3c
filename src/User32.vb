Imports System.Runtime.InteropServices
''' <summary>
''' user32.dll's GetLastInputInfo, which the inactivity check calls. dwTime is the tick count of the last
''' input event in the session.
''' </summary>
Public Class User32
    Public Declare Function GetLastInputInfo Lib "user32.dll" (ByRef plii As LASTINPUTINFO) As Boolean
End Class

<StructLayout(LayoutKind.Sequential)> Public Structure LASTINPUTINFO
    Public cbSize As Integer
    Public dwTime As Integer
End Structure
