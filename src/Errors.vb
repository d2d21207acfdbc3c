''' <summary>
''' Dialog that, on load, shows the text of the log file named for today's date and closes with an
''' OK result from OK_Button.
''' </summary>
Public Class Errors

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Errors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared first; any exception while opening or reading the log is caught and ignored,
        ' leaving the box empty.
        ErrorBox.Text = ""
        Try
            ' The name follows the current local date as month-day-year, so each day reads a
            ' different log file.
            Dim objReader As New System.IO.StreamReader("c:\LanviRen\" + DateTime.Now.ToString("MM-dd-yyyy") + ".log")
            ErrorBox.Text = objReader.ReadToEnd()
            objReader.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
