<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWBModeless
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.NorlezoBrowserControl1 = New Norlezo.LorreTix.Client.GatewayApplication.NorlezoBrowserControl()
        Me.MouseBlockPanel = New Norlezo.LorreTix.Client.GatewayApplication.MouseBlock()
        Me.SuspendLayout()
        '
        'NorlezoBrowserControl1
        '
        Me.NorlezoBrowserControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NorlezoBrowserControl1.Location = New System.Drawing.Point(0, 0)
        Me.NorlezoBrowserControl1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.NorlezoBrowserControl1.Name = "NorlezoBrowserControl1"
        Me.NorlezoBrowserControl1.Size = New System.Drawing.Size(814, 445)
        Me.NorlezoBrowserControl1.TabIndex = 0
        '
        'MouseBlockPanel
        '
        Me.MouseBlockPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MouseBlockPanel.BackColor = System.Drawing.Color.RoyalBlue
        Me.MouseBlockPanel.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.MouseBlockPanel.Location = New System.Drawing.Point(0, 0)
        Me.MouseBlockPanel.Name = "MouseBlockPanel"
        Me.MouseBlockPanel.Size = New System.Drawing.Size(814, 445)
        Me.MouseBlockPanel.TabIndex = 1
        '
        'FormWBModeless
        '
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(814, 445)
        Me.Controls.Add(Me.NorlezoBrowserControl1)
        Me.Controls.Add(Me.MouseBlockPanel)
        Me.Name = "FormWBModeless"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NorlezoBrowserControl1 As NorlezoBrowserControl
    Friend WithEvents MouseBlockPanel As MouseBlock
End Class
