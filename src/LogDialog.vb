''' <summary>
''' Debug > Log Window: shows each line Logger writes while the program runs. Its handle is made at once
''' so that lines from timer and thread-pool threads are marshalled to its thread even before it is shown.
''' </summary>
Public Class LogDialog
    Inherits System.Windows.Forms.Form
    Friend LogBox As System.Windows.Forms.TextBox

    Public Sub New()
        LogBox = New System.Windows.Forms.TextBox
        LogBox.Multiline = True
        LogBox.ReadOnly = True
        LogBox.ScrollBars = ScrollBars.Both
        LogBox.WordWrap = False
        LogBox.Dock = DockStyle.Fill
        Me.Controls.Add(LogBox)
        Me.ClientSize = New System.Drawing.Size(700, 400)
        Me.Text = "Log Window"
        Me.CreateHandle()
        AddHandler Logger.LineWritten, AddressOf AddLine
    End Sub

    Private Sub AddLine(ByVal sLine As String)
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New Action(Of String)(AddressOf AddLine), sLine)
            Else
                LogBox.AppendText(sLine & vbCrLf)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The close box hides the window, as the menu item does, so that it keeps collecting lines.
    ''' </summary>
    Private Sub LogDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Logger.LineWritten, AddressOf AddLine
        MyBase.Dispose(disposing)
    End Sub
End Class
