<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseClass_Header_Form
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
        Me.components = New System.ComponentModel.Container
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.hstBase = New SCSFContrib.CompositeUI.WinForms.Workspaces.HeaderStrip
        Me.lblHeader = New System.Windows.Forms.ToolStripLabel
        Me.bngPrimary = New TALMEBEX.Infrastructure.Control.NavigatorUserControl
        Me.lblmodifiedDate = New System.Windows.Forms.Label
        Me.lblModifiedUser = New System.Windows.Forms.Label
        Me.txtFocus = New System.Windows.Forms.TextBox
        Me.pnlHeader.SuspendLayout()
        Me.hstBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.hstBase)
        Me.pnlHeader.Controls.Add(Me.bngPrimary)
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(800, 85)
        Me.pnlHeader.TabIndex = 0
        '
        'hstBase
        '
        Me.hstBase.AutoSize = False
        Me.hstBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.hstBase.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.hstBase.ForeColor = System.Drawing.Color.White
        Me.hstBase.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.hstBase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeader})
        Me.hstBase.Location = New System.Drawing.Point(0, 60)
        Me.hstBase.Name = "hstBase"
        Me.hstBase.Size = New System.Drawing.Size(800, 25)
        Me.hstBase.TabIndex = 2
        Me.hstBase.Text = "HeaderStrip1"
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(0, 22)
        '
        'bngPrimary
        '
        Me.bngPrimary.BindingSource = Nothing
        Me.bngPrimary.CurrentlyAdding = False
        Me.bngPrimary.CurrentlyEditing = False
        Me.bngPrimary.DateValue = New Date(CType(0, Long))
        Me.bngPrimary.DisplayMember = ""
        Me.bngPrimary.Dock = System.Windows.Forms.DockStyle.Top
        Me.bngPrimary.Location = New System.Drawing.Point(0, 0)
        Me.bngPrimary.MychildNavigator = Nothing
        Me.bngPrimary.MyParentNavigator = Nothing
        Me.bngPrimary.Name = "bngPrimary"
        Me.bngPrimary.NavigatorAddIsEnabled = False
        Me.bngPrimary.NavigatorAddIsUsed = False
        Me.bngPrimary.NavigatorDeleteIsEnabled = False
        Me.bngPrimary.NavigatorDeleteIsUsed = False
        Me.bngPrimary.NavigatorEditIsEnabled = False
        Me.bngPrimary.NavigatorEditIsUsed = False
        Me.bngPrimary.NavigatorLabelText = "<NavigatorLabel Property>"
        Me.bngPrimary.PenEnabled = False
        Me.bngPrimary.PenVisible = False
        Me.bngPrimary.Size = New System.Drawing.Size(800, 25)
        Me.bngPrimary.TabIndex = 0
        Me.bngPrimary.ValueMember = ""
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblmodifiedDate.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmodifiedDate.Location = New System.Drawing.Point(690, 470)
        Me.lblmodifiedDate.Name = "lblmodifiedDate"
        Me.lblmodifiedDate.Size = New System.Drawing.Size(83, 14)
        Me.lblmodifiedDate.TabIndex = 2
        Me.lblmodifiedDate.Text = "                          "
        Me.lblmodifiedDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModifiedUser.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifiedUser.Location = New System.Drawing.Point(10, 470)
        Me.lblModifiedUser.Name = "lblModifiedUser"
        Me.lblModifiedUser.Size = New System.Drawing.Size(658, 14)
        Me.lblModifiedUser.TabIndex = 3
        Me.lblModifiedUser.Text = "                         "
        Me.lblModifiedUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFocus
        '
        Me.txtFocus.Location = New System.Drawing.Point(-20, 91)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(10, 20)
        Me.txtFocus.TabIndex = 401
        Me.txtFocus.TabStop = False
        '
        'BaseClass_Header_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.txtFocus)
        Me.Controls.Add(Me.lblModifiedUser)
        Me.Controls.Add(Me.lblmodifiedDate)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "BaseClass_Header_Form"
        Me.Text = "BaseClass_Header_Form"
        Me.pnlHeader.ResumeLayout(False)
        Me.hstBase.ResumeLayout(False)
        Me.hstBase.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents bngPrimary As TALMEBEX.Infrastructure.Control.NavigatorUserControl
    Public WithEvents pnlHeader As System.Windows.Forms.Panel
    Protected WithEvents lblmodifiedDate As System.Windows.Forms.Label
    Protected WithEvents lblModifiedUser As System.Windows.Forms.Label
    Protected WithEvents hstBase As SCSFContrib.CompositeUI.WinForms.Workspaces.HeaderStrip
    Protected WithEvents lblHeader As System.Windows.Forms.ToolStripLabel
    Protected WithEvents txtFocus As System.Windows.Forms.TextBox
End Class
