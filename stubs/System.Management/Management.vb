' Stand-in for System.Management (WMI), whose Mono build throws NotImplementedException. It answers
' the one query the client makes, the Win32_Process list with ProcessId and ParentProcessId, from
' Linux's /proc.
Imports System.IO

Namespace System.Management
    Public Class SelectQuery
        Public Sub New(ByVal className As String)
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly m_Properties As New Dictionary(Of String, Object)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return m_Properties(propertyName)
            End Get
        End Property

        Friend Sub New(ByVal processId As UInteger, ByVal parentProcessId As UInteger)
            m_Properties("ProcessId") = processId
            m_Properties("ParentProcessId") = parentProcessId
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Public Sub New(ByVal query As SelectQuery)
        End Sub

        ''' <summary>One object per running process; /proc/[pid]/stat holds the parent's id after the name in brackets.</summary>
        Public Function [Get]() As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            For Each sDir As String In Directory.GetDirectories("/proc")
                Dim pid As UInteger
                If Not UInteger.TryParse(Path.GetFileName(sDir), pid) Then Continue For
                Try
                    Dim sStat As String = File.ReadAllText(Path.Combine(sDir, "stat"))
                    Dim fields As String() = sStat.Substring(sStat.LastIndexOf(")"c) + 2).Split(" "c)
                    list.Add(New ManagementObject(pid, UInteger.Parse(fields(1))))
                Catch ex As IOException
                    ' The process ended while the list was read.
                End Try
            Next
            Return list
        End Function
    End Class
End Namespace
