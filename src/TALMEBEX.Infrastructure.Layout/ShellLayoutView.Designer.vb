<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShellLayoutView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me._mainMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me._mainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.leftWorkSpace = New SCSFContrib.CompositeUI.WinForms.Workspaces.OutlookBarWorkspace()
        Me.infoWorkSpace = New Microsoft.Practices.CompositeUI.WinForms.TabWorkspace()
        Me._mainStatusStrip = New System.Windows.Forms.StatusStrip()
        Me._statusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlLeftHolder = New System.Windows.Forms.Panel()
        Me.splLeft = New System.Windows.Forms.Splitter()
        Me.pnlBottomHolder = New System.Windows.Forms.Panel()
        Me.splBottom = New System.Windows.Forms.Splitter()
        Me.pnlMainHolder = New System.Windows.Forms.Panel()
        Me.mainWorkspace = New Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me._mainMenuStrip.SuspendLayout()
        Me._mainStatusStrip.SuspendLayout()
        Me.pnlLeftHolder.SuspendLayout()
        Me.pnlBottomHolder.SuspendLayout()
        Me.pnlMainHolder.SuspendLayout()
        Me.SuspendLayout()
        '
        '_mainMenuStrip
        '
        Me._mainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me._mainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me._mainMenuStrip.Name = "_mainMenuStrip"
        Me._mainMenuStrip.Size = New System.Drawing.Size(1020, 24)
        Me._mainMenuStrip.TabIndex = 0
        Me._mainMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._exitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        '_exitToolStripMenuItem
        '
        Me._exitToolStripMenuItem.Name = "_exitToolStripMenuItem"
        Me._exitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me._exitToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me._exitToolStripMenuItem.Text = "E&xit"
        '
        '_mainToolStrip
        '
        Me._mainToolStrip.Location = New System.Drawing.Point(0, 24)
        Me._mainToolStrip.Name = "_mainToolStrip"
        Me._mainToolStrip.Size = New System.Drawing.Size(1020, 25)
        Me._mainToolStrip.TabIndex = 1
        Me._mainToolStrip.Text = "ToolStrip1"
        '
        'leftWorkSpace
        '
        Me.leftWorkSpace.BackColor = System.Drawing.Color.White
        Me.leftWorkSpace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.leftWorkSpace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.leftWorkSpace.Location = New System.Drawing.Point(0, 0)
        Me.leftWorkSpace.Name = "leftWorkSpace"
        Me.leftWorkSpace.Size = New System.Drawing.Size(213, 649)
        Me.leftWorkSpace.TabIndex = 0
        '
        'infoWorkSpace
        '
        Me.infoWorkSpace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.infoWorkSpace.Location = New System.Drawing.Point(0, 0)
        Me.infoWorkSpace.Name = "infoWorkSpace"
        Me.infoWorkSpace.SelectedIndex = 0
        Me.infoWorkSpace.Size = New System.Drawing.Size(802, 139)
        Me.infoWorkSpace.TabIndex = 0
        '
        '_mainStatusStrip
        '
        Me._mainStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._statusLabel})
        Me._mainStatusStrip.Location = New System.Drawing.Point(0, 698)
        Me._mainStatusStrip.Name = "_mainStatusStrip"
        Me._mainStatusStrip.Size = New System.Drawing.Size(1020, 22)
        Me._mainStatusStrip.TabIndex = 3
        Me._mainStatusStrip.Text = "StatusStrip1"
        '
        '_statusLabel
        '
        Me._statusLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me._statusLabel.Name = "_statusLabel"
        Me._statusLabel.Size = New System.Drawing.Size(43, 17)
        Me._statusLabel.Text = "Ready"
        '
        'pnlLeftHolder
        '
        Me.pnlLeftHolder.Controls.Add(Me.leftWorkSpace)
        Me.pnlLeftHolder.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftHolder.Location = New System.Drawing.Point(0, 49)
        Me.pnlLeftHolder.Name = "pnlLeftHolder"
        Me.pnlLeftHolder.Size = New System.Drawing.Size(213, 649)
        Me.pnlLeftHolder.TabIndex = 5
        '
        'splLeft
        '
        Me.splLeft.Location = New System.Drawing.Point(213, 49)
        Me.splLeft.Name = "splLeft"
        Me.splLeft.Size = New System.Drawing.Size(5, 649)
        Me.splLeft.TabIndex = 6
        Me.splLeft.TabStop = False
        '
        'pnlBottomHolder
        '
        Me.pnlBottomHolder.AutoScroll = True
        Me.pnlBottomHolder.AutoScrollMinSize = New System.Drawing.Size(795, 133)
        Me.pnlBottomHolder.Controls.Add(Me.infoWorkSpace)
        Me.pnlBottomHolder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomHolder.Location = New System.Drawing.Point(218, 559)
        Me.pnlBottomHolder.Name = "pnlBottomHolder"
        Me.pnlBottomHolder.Size = New System.Drawing.Size(802, 139)
        Me.pnlBottomHolder.TabIndex = 7
        '
        'splBottom
        '
        Me.splBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splBottom.Location = New System.Drawing.Point(218, 554)
        Me.splBottom.Name = "splBottom"
        Me.splBottom.Size = New System.Drawing.Size(802, 5)
        Me.splBottom.TabIndex = 8
        Me.splBottom.TabStop = False
        '
        'pnlMainHolder
        '
        Me.pnlMainHolder.AutoScroll = True
        Me.pnlMainHolder.AutoScrollMinSize = New System.Drawing.Size(795, 495)
        Me.pnlMainHolder.Controls.Add(Me.mainWorkspace)
        Me.pnlMainHolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMainHolder.Location = New System.Drawing.Point(218, 49)
        Me.pnlMainHolder.Name = "pnlMainHolder"
        Me.pnlMainHolder.Size = New System.Drawing.Size(802, 505)
        Me.pnlMainHolder.TabIndex = 9
        '
        'mainWorkspace
        '
        Me.mainWorkspace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainWorkspace.Location = New System.Drawing.Point(0, 0)
        Me.mainWorkspace.Name = "mainWorkspace"
        Me.mainWorkspace.Size = New System.Drawing.Size(802, 505)
        Me.mainWorkspace.TabIndex = 0
        Me.mainWorkspace.Text = "DeckWorkspace1"
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.hpHelp.SetShowHelp(Me, True)
        '
        'ShellLayoutView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMainHolder)
        Me.Controls.Add(Me.splBottom)
        Me.Controls.Add(Me.pnlBottomHolder)
        Me.Controls.Add(Me.splLeft)
        Me.Controls.Add(Me.pnlLeftHolder)
        Me.Controls.Add(Me._mainStatusStrip)
        Me.Controls.Add(Me._mainToolStrip)
        Me.Controls.Add(Me._mainMenuStrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ShellLayoutView"
        Me.Size = New System.Drawing.Size(1020, 720)
        Me._mainMenuStrip.ResumeLayout(False)
        Me._mainMenuStrip.PerformLayout()
        Me._mainStatusStrip.ResumeLayout(False)
        Me._mainStatusStrip.PerformLayout()
        Me.pnlLeftHolder.ResumeLayout(False)
        Me.pnlBottomHolder.ResumeLayout(False)
        Me.pnlMainHolder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents _mainMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mainToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents _mainStatusStrip As System.Windows.Forms.StatusStrip
    Private WithEvents _statusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents leftWorkSpace As SCSFContrib.CompositeUI.WinForms.Workspaces.OutlookBarWorkspace
    Friend WithEvents infoWorkSpace As Microsoft.Practices.CompositeUI.WinForms.TabWorkspace
    Friend WithEvents pnlLeftHolder As System.Windows.Forms.Panel
    Friend WithEvents splLeft As System.Windows.Forms.Splitter
    Friend WithEvents pnlBottomHolder As System.Windows.Forms.Panel
    Friend WithEvents splBottom As System.Windows.Forms.Splitter
    Friend WithEvents pnlMainHolder As System.Windows.Forms.Panel
    Friend WithEvents mainWorkspace As Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace
    Friend WithEvents hpHelp As HelpProvider
End Class
