''' <summary>
''' Appends each line, with its time and LogType, to the day's log c:\LanviRen\MM-dd-yyyy.log (the file the
''' Errors dialog reads) and hands it to the log window. Timer and thread-pool threads call it too, so the
''' file is written under a lock.
''' </summary>
Public NotInheritable Class Logger
    Private Const LOG_FOLDER As String = "c:\LanviRen\"
    Private Shared ReadOnly m_Lock As New Object
    Public Shared Event LineWritten(ByVal sLine As String)

    Public Shared Sub Write(ByVal eType As LogType, ByVal sText As String)
        Dim dNow As DateTime = DateTime.Now
        Dim sLine As String = dNow.ToString("HH:mm:ss.fff") & " " & eType.ToString & ": " & sText
        Try
            ' The folder is taken from the full path so that Mono's backslash mapping (MONO_IOMAP) applies.
            Dim sFile As String = IO.Path.GetFullPath(LOG_FOLDER & dNow.ToString("MM-dd-yyyy") & ".log")
            SyncLock m_Lock
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sFile))
                IO.File.AppendAllText(sFile, sLine & vbCrLf)
            End SyncLock
        Catch ex As Exception
            ' A log that cannot be written must not fail the caller, which is often a Catch block.
        End Try
        RaiseEvent LineWritten(sLine)
    End Sub
End Class
''' <summary>
''' This handler runs when the asynchronous KillSession call completes. Check e.Error and
''' e.Cancelled before acting on the outcome.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Delegate Sub KillSessionCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
''' <summary>
''' Handlers must take the specific event args type, not the base AsyncCompletedEventArgs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCode("wsdl", "2.0.50727.3038")> _
Public Delegate Sub ProcessRealTimeAlertCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessRealTimeAlertCompletedEventArgs)
