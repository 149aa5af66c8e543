<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeClinic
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
        Me.components = New System.ComponentModel.Container()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.llbClinicRefresh = New System.Windows.Forms.LinkLabel()
        Me.lstClinics = New System.Windows.Forms.ListBox()
        Me.bsClinic = New System.Windows.Forms.BindingSource(Me.components)
        Me.stsStatus = New System.Windows.Forms.StatusStrip()
        Me.tslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        CType(Me.bsClinic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(304, 232)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cance&l"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(204, 232)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'llbClinicRefresh
        '
        Me.llbClinicRefresh.AutoSize = True
        Me.llbClinicRefresh.Location = New System.Drawing.Point(12, 9)
        Me.llbClinicRefresh.Name = "llbClinicRefresh"
        Me.llbClinicRefresh.Size = New System.Drawing.Size(108, 13)
        Me.llbClinicRefresh.TabIndex = 11
        Me.llbClinicRefresh.TabStop = True
        Me.llbClinicRefresh.Text = "Refresh My Clinic List"
        Me.llbClinicRefresh.Visible = False
        '
        'lstClinics
        '
        Me.lstClinics.DisplayMember = "ClinicName"
        Me.lstClinics.FormattingEnabled = True
        Me.lstClinics.Location = New System.Drawing.Point(12, 34)
        Me.lstClinics.Name = "lstClinics"
        Me.lstClinics.Size = New System.Drawing.Size(529, 186)
        Me.lstClinics.TabIndex = 12
        Me.lstClinics.ValueMember = "Cln_ID"
        '
        'stsStatus
        '
        Me.stsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslStatus})
        Me.stsStatus.Location = New System.Drawing.Point(0, 262)
        Me.stsStatus.Name = "stsStatus"
        Me.stsStatus.Size = New System.Drawing.Size(553, 22)
        Me.stsStatus.TabIndex = 13
        Me.stsStatus.Text = "StatusStrip1"
        '
        'tslStatus
        '
        Me.tslStatus.Name = "tslStatus"
        Me.tslStatus.Size = New System.Drawing.Size(38, 17)
        Me.tslStatus.Text = "Ready"
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        Me.hpHelp.SetHelpKeyword(Me, "/clinic_services_panels/Change_Clinic_Pop-up.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.hpHelp.SetShowHelp(Me, True)
        '
        'ChangeClinic
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(553, 284)
        Me.Controls.Add(Me.stsStatus)
        Me.Controls.Add(Me.lstClinics)
        Me.Controls.Add(Me.llbClinicRefresh)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ChangeClinic"
        Me.Text = "Change Clinic"
        CType(Me.bsClinic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsStatus.ResumeLayout(False)
        Me.stsStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents llbClinicRefresh As System.Windows.Forms.LinkLabel
    Friend WithEvents lstClinics As System.Windows.Forms.ListBox
    Friend WithEvents bsClinic As System.Windows.Forms.BindingSource
    Friend WithEvents stsStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider

End Class
