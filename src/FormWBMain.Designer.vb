<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWBMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWBMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowBalloonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowNewWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MessagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoMessageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NavigateToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TakeScreenShotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErrorMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.UnityStatusIndicator = New Norlezo.LorreTix.Client.GatewayApplication.MouseBlock()
        Me.NorlezoBrowserControl1 = New Norlezo.LorreTix.Client.GatewayApplication.NorlezoBrowserControl()
        Me.MouseBlockPanel = New Norlezo.LorreTix.Client.GatewayApplication.MouseBlock()
        Me.LabelUnityStatus = New System.Windows.Forms.Label()
        Me.PanelUnityContent = New System.Windows.Forms.Panel()
        Me.MenuStrip1.SuspendLayout()
        Me.PanelUnityContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.DebugToolStripMenuItem1, Me.RefreshToolStripMenuItem, Me.ErrorMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1117, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem1, Me.FindToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem1})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.ShowShortcutKeys = False
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        Me.PrintToolStripMenuItem1.ShowShortcutKeys = False
        Me.PrintToolStripMenuItem1.Size = New System.Drawing.Size(89, 22)
        Me.PrintToolStripMenuItem1.Text = "Print"
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.ShowShortcutKeys = False
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(89, 22)
        Me.FindToolStripMenuItem.Text = "Find"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(86, 6)
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.ShowShortcutKeys = False
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(89, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'DebugToolStripMenuItem1
        '
        Me.DebugToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowBalloonToolStripMenuItem, Me.ShowNewWindowToolStripMenuItem, Me.MessagesToolStripMenuItem, Me.NoMessageToolStripMenuItem, Me.NavigateToToolStripMenuItem, Me.LogWindowToolStripMenuItem, Me.ShowSourceToolStripMenuItem, Me.TakeScreenShotToolStripMenuItem})
        Me.DebugToolStripMenuItem1.Name = "DebugToolStripMenuItem1"
        Me.DebugToolStripMenuItem1.ShowShortcutKeys = False
        Me.DebugToolStripMenuItem1.Size = New System.Drawing.Size(50, 20)
        Me.DebugToolStripMenuItem1.Text = "Debug"
        '
        'ShowBalloonToolStripMenuItem
        '
        Me.ShowBalloonToolStripMenuItem.Name = "ShowBalloonToolStripMenuItem"
        Me.ShowBalloonToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ShowBalloonToolStripMenuItem.Text = "Show Balloon"
        '
        'ShowNewWindowToolStripMenuItem
        '
        Me.ShowNewWindowToolStripMenuItem.Name = "ShowNewWindowToolStripMenuItem"
        Me.ShowNewWindowToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ShowNewWindowToolStripMenuItem.Text = "ShowNewWindow"
        '
        'MessagesToolStripMenuItem
        '
        Me.MessagesToolStripMenuItem.Name = "MessagesToolStripMenuItem"
        Me.MessagesToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.MessagesToolStripMenuItem.Text = "Messages"
        '
        'NoMessageToolStripMenuItem
        '
        Me.NoMessageToolStripMenuItem.Name = "NoMessageToolStripMenuItem"
        Me.NoMessageToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.NoMessageToolStripMenuItem.Text = "NoMessage"
        '
        'NavigateToToolStripMenuItem
        '
        Me.NavigateToToolStripMenuItem.Name = "NavigateToToolStripMenuItem"
        Me.NavigateToToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.NavigateToToolStripMenuItem.Text = "Navigate To"
        '
        'LogWindowToolStripMenuItem
        '
        Me.LogWindowToolStripMenuItem.CheckOnClick = True
        Me.LogWindowToolStripMenuItem.Name = "LogWindowToolStripMenuItem"
        Me.LogWindowToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.LogWindowToolStripMenuItem.Text = "Log Window"
        '
        'ShowSourceToolStripMenuItem
        '
        Me.ShowSourceToolStripMenuItem.Name = "ShowSourceToolStripMenuItem"
        Me.ShowSourceToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ShowSourceToolStripMenuItem.Text = "Show Source"
        '
        'TakeScreenShotToolStripMenuItem
        '
        Me.TakeScreenShotToolStripMenuItem.Name = "TakeScreenShotToolStripMenuItem"
        Me.TakeScreenShotToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.TakeScreenShotToolStripMenuItem.Text = "TakeScreenShot"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.RefreshToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshToolStripMenuItem.Image = My.Resources.Resources.Refresh1
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.ShowShortcutKeys = False
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        '
        'ErrorMenuItem
        '
        Me.ErrorMenuItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ErrorMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ErrorMenuItem.Image = My.Resources.Resources.Errortransparent
        Me.ErrorMenuItem.Name = "ErrorMenuItem"
        Me.ErrorMenuItem.Size = New System.Drawing.Size(28, 20)
        Me.ErrorMenuItem.Text = "Show Errors"
        Me.ErrorMenuItem.Visible = False
        '
        'Timer1
        '
        '
        'UnityStatusIndicator
        '
        Me.UnityStatusIndicator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnityStatusIndicator.Location = New System.Drawing.Point(0, 24)
        Me.UnityStatusIndicator.Name = "UnityStatusIndicator"
        Me.UnityStatusIndicator.Size = New System.Drawing.Size(1117, 642)
        Me.UnityStatusIndicator.TabIndex = 8
        '
        'NorlezoBrowserControl1
        '
        Me.NorlezoBrowserControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NorlezoBrowserControl1.Location = New System.Drawing.Point(0, 24)
        Me.NorlezoBrowserControl1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.NorlezoBrowserControl1.Name = "NorlezoBrowserControl1"
        Me.NorlezoBrowserControl1.Size = New System.Drawing.Size(1117, 642)
        Me.NorlezoBrowserControl1.TabIndex = 6
        Me.NorlezoBrowserControl1.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'MouseBlockPanel
        '
        Me.MouseBlockPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MouseBlockPanel.BackColor = System.Drawing.Color.DodgerBlue
        Me.MouseBlockPanel.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.MouseBlockPanel.Location = New System.Drawing.Point(0, 31)
        Me.MouseBlockPanel.Name = "MouseBlockPanel"
        Me.MouseBlockPanel.Size = New System.Drawing.Size(1117, 635)
        Me.MouseBlockPanel.TabIndex = 7
        '
        'LabelUnityStatus
        '
        Me.LabelUnityStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LabelUnityStatus.AutoSize = True
        Me.LabelUnityStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelUnityStatus.Location = New System.Drawing.Point(63, 47)
        Me.LabelUnityStatus.Name = "LabelUnityStatus"
        Me.LabelUnityStatus.Size = New System.Drawing.Size(180, 24)
        Me.LabelUnityStatus.TabIndex = 9
        Me.LabelUnityStatus.Text = "Unity PlaceHolder...."
        '
        'PanelUnityContent
        '
        Me.PanelUnityContent.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelUnityContent.BackColor = System.Drawing.SystemColors.MenuText
        Me.PanelUnityContent.Controls.Add(Me.LabelUnityStatus)
        Me.PanelUnityContent.Location = New System.Drawing.Point(405, 274)
        Me.PanelUnityContent.Name = "PanelUnityContent"
        Me.PanelUnityContent.Size = New System.Drawing.Size(307, 119)
        Me.PanelUnityContent.TabIndex = 10
        Me.PanelUnityContent.Visible = False
        '
        'FormWBMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1117, 666)
        Me.Controls.Add(Me.PanelUnityContent)
        Me.Controls.Add(Me.UnityStatusIndicator)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.NorlezoBrowserControl1)
        Me.Controls.Add(Me.MouseBlockPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormWBMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PrimePractice Loading. . . . "
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.PanelUnityContent.ResumeLayout(False)
        Me.PanelUnityContent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowBalloonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowNewWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MessagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoMessageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NavigateToToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NorlezoBrowserControl1 As NorlezoBrowserControl
    Friend WithEvents MouseBlockPanel As Norlezo.LorreTix.Client.GatewayApplication.MouseBlock
    Friend WithEvents LogWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSourceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeScreenShotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErrorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents UnityStatusIndicator As Norlezo.LorreTix.Client.GatewayApplication.MouseBlock
    Friend WithEvents LabelUnityStatus As System.Windows.Forms.Label
    Friend WithEvents PanelUnityContent As System.Windows.Forms.Panel
End Class
