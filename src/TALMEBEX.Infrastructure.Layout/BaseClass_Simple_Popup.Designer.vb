<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseClass_Simple_Popup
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
        Me.lblModifiedUser = New System.Windows.Forms.Label()
        Me.lblModifiedDate = New System.Windows.Forms.Label()
        Me.barBaseStatus = New System.Windows.Forms.StatusStrip()
        Me.lblBaseStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.barBaseStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModifiedUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedUser.Location = New System.Drawing.Point(10, 285)
        Me.lblModifiedUser.Name = "lblModifiedUser"
        Me.lblModifiedUser.Size = New System.Drawing.Size(463, 14)
        Me.lblModifiedUser.TabIndex = 5
        Me.lblModifiedUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModifiedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedDate.Location = New System.Drawing.Point(495, 285)
        Me.lblModifiedDate.Name = "lblModifiedDate"
        Me.lblModifiedDate.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblModifiedDate.Size = New System.Drawing.Size(83, 14)
        Me.lblModifiedDate.TabIndex = 4
        Me.lblModifiedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'barBaseStatus
        '
        Me.barBaseStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblBaseStatus})
        Me.barBaseStatus.Location = New System.Drawing.Point(0, 308)
        Me.barBaseStatus.Name = "barBaseStatus"
        Me.barBaseStatus.Size = New System.Drawing.Size(604, 22)
        Me.barBaseStatus.SizingGrip = False
        Me.barBaseStatus.TabIndex = 6
        Me.barBaseStatus.Text = "StatusStrip1"
        '
        'lblBaseStatus
        '
        Me.lblBaseStatus.AutoSize = False
        Me.lblBaseStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblBaseStatus.Name = "lblBaseStatus"
        Me.lblBaseStatus.Size = New System.Drawing.Size(590, 17)
        Me.lblBaseStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BaseClass_Simple_Popup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(604, 330)
        Me.Controls.Add(Me.barBaseStatus)
        Me.Controls.Add(Me.lblModifiedUser)
        Me.Controls.Add(Me.lblModifiedDate)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BaseClass_Simple_Popup"
        Me.Text = "BaseClass_Simple_Popup"
        Me.barBaseStatus.ResumeLayout(False)
        Me.barBaseStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents lblModifiedUser As System.Windows.Forms.Label
    Protected WithEvents lblModifiedDate As System.Windows.Forms.Label
    Protected WithEvents barBaseStatus As System.Windows.Forms.StatusStrip
    Public WithEvents lblBaseStatus As System.Windows.Forms.ToolStripStatusLabel
End Class
