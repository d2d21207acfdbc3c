Imports System.Threading
''' <summary>
''' The start: SOLTEVIA.exe &lt;server&gt; [inactivelogout | &lt;session id&gt;].
''' </summary>
Public Module Main
    Public Class CommandLineArgs
        Public SessionID As String = String.Empty
    End Class

    Public MainCommandLineArgs As New CommandLineArgs

    Public Sub Main(ByVal args As String())
        AddHandler Application.ThreadException, AddressOf LogThreadException
        Application.EnableVisualStyles()
        Application.Run(CreateMainForm(args))
    End Sub

    ''' <summary>
    ''' Every handler in the program logs and goes on; exceptions that reach the message loop do too.
    ''' </summary>
    Public Sub LogThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Logger.Write(LogType.Error, "Unhandled: " & e.Exception.ToString)
    End Sub

    ''' <summary>
    ''' The second argument is either inactivelogout (the restart after an inactivity logout) or a session
    ''' id, which opens the Ent page for that session.
    ''' </summary>
    Public Function CreateMainForm(ByVal args As String()) As FormWBMain
        Logger.Write(LogType.Informational, "Start: " & String.Join(" ", args))
        Dim f As New FormWBMain
        f.sServerName = args(0)
        MainCommandLineArgs.SessionID = String.Empty
        If args.Length > 1 Then
            If args(1).ToLower = "inactivelogout" Then
                f.MustShowInactiveMessage = True
            Else
                MainCommandLineArgs.SessionID = args(1)
            End If
        End If
        Return f
    End Function
End Module
