<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSource
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.tcSource = New System.Windows.Forms.TabControl()
        Me.SuspendLayout()
        '
        'tcSource
        '
        Me.tcSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcSource.Location = New System.Drawing.Point(0, 0)
        Me.tcSource.Name = "tcSource"
        Me.tcSource.SelectedIndex = 0
        Me.tcSource.Size = New System.Drawing.Size(533, 311)
        Me.tcSource.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 311)
        Me.Controls.Add(Me.tcSource)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcSource As System.Windows.Forms.TabControl

End Class
