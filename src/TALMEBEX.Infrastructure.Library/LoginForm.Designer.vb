<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents btnLogon As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.btnLogon = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.picAppSettings = New System.Windows.Forms.PictureBox()
        Me.chkConnect = New System.Windows.Forms.CheckBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.llbChangePassword = New System.Windows.Forms.LinkLabel()
        Me.lblClinicList = New System.Windows.Forms.Label()
        Me.stsStatus = New System.Windows.Forms.StatusStrip()
        Me.tslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlChangePassword = New System.Windows.Forms.Panel()
        Me.txtConfirmNewPassword = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNewPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlLogon = New System.Windows.Forms.Panel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtToken = New System.Windows.Forms.TextBox()
        Me.lblToken = New System.Windows.Forms.Label()
        Me.cboClinicList = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.bsLogin = New System.Windows.Forms.BindingSource(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.picSave = New System.Windows.Forms.PictureBox()
        Me.picExit = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpMicr = New System.Windows.Forms.GroupBox()
        Me.cboMICRPrinter = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoConnected = New System.Windows.Forms.RadioButton()
        Me.rdoDisconnected = New System.Windows.Forms.RadioButton()
        Me.lblServerType = New System.Windows.Forms.Label()
        Me.txtAuthorizationKey = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboLocalAgency = New System.Windows.Forms.ComboBox()
        Me.lblLA = New System.Windows.Forms.Label()
        Me.lblClinic = New System.Windows.Forms.Label()
        Me.cboClinic = New System.Windows.Forms.ComboBox()
        Me.txtDisconnectedServer = New System.Windows.Forms.TextBox()
        Me.grpSync = New System.Windows.Forms.GroupBox()
        Me.btnRestore = New System.Windows.Forms.Button()
        Me.txtConnection = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlApplicationSettings = New System.Windows.Forms.Panel()
        Me.bsAgencies = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsClinics = New System.Windows.Forms.BindingSource(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAppSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsStatus.SuspendLayout()
        Me.pnlChangePassword.SuspendLayout()
        Me.pnlLogon.SuspendLayout()
        CType(Me.bsLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMicr.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpSync.SuspendLayout()
        Me.pnlApplicationSettings.SuspendLayout()
        CType(Me.bsAgencies, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsClinics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(8, 84)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(120, 90)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'UsernameLabel
        '
        Me.UsernameLabel.Location = New System.Drawing.Point(144, 84)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(43, 13)
        Me.UsernameLabel.TabIndex = 15
        Me.UsernameLabel.Text = "User ID"
        Me.UsernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Location = New System.Drawing.Point(133, 110)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(53, 13)
        Me.PasswordLabel.TabIndex = 16
        Me.PasswordLabel.Text = "Password"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLogon
        '
        Me.btnLogon.Enabled = False
        Me.btnLogon.Location = New System.Drawing.Point(3, 3)
        Me.btnLogon.Name = "btnLogon"
        Me.btnLogon.Size = New System.Drawing.Size(94, 23)
        Me.btnLogon.TabIndex = 8
        Me.btnLogon.Text = "&Log on"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(106, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(94, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        '
        'picAppSettings
        '
        Me.picAppSettings.Image = CType(resources.GetObject("picAppSettings.Image"), System.Drawing.Image)
        Me.picAppSettings.Location = New System.Drawing.Point(8, 4)
        Me.picAppSettings.Name = "picAppSettings"
        Me.picAppSettings.Size = New System.Drawing.Size(32, 32)
        Me.picAppSettings.TabIndex = 15
        Me.picAppSettings.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picAppSettings, "Application Settings")
        '
        'chkConnect
        '
        Me.chkConnect.AutoSize = True
        Me.chkConnect.Enabled = False
        Me.chkConnect.Location = New System.Drawing.Point(190, 49)
        Me.chkConnect.Name = "chkConnect"
        Me.chkConnect.Size = New System.Drawing.Size(169, 17)
        Me.chkConnect.TabIndex = 0
        Me.chkConnect.Text = "Use Disconnected NDT Server"
        Me.chkConnect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkConnect.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(189, 107)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(159, 21)
        Me.txtPassword.TabIndex = 2
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(189, 81)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(159, 21)
        Me.txtUserID.TabIndex = 1
        '
        'llbChangePassword
        '
        Me.llbChangePassword.AutoSize = True
        Me.llbChangePassword.Enabled = False
        Me.llbChangePassword.Location = New System.Drawing.Point(354, 110)
        Me.llbChangePassword.Name = "llbChangePassword"
        Me.llbChangePassword.Size = New System.Drawing.Size(93, 13)
        Me.llbChangePassword.TabIndex = 14
        Me.llbChangePassword.TabStop = True
        Me.llbChangePassword.Text = "Change Password"
        '
        'lblClinicList
        '
        Me.lblClinicList.AutoSize = True
        Me.lblClinicList.Location = New System.Drawing.Point(137, 161)
        Me.lblClinicList.Name = "lblClinicList"
        Me.lblClinicList.Size = New System.Drawing.Size(49, 13)
        Me.lblClinicList.TabIndex = 18
        Me.lblClinicList.Text = "Log onto"
        Me.lblClinicList.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stsStatus
        '
        Me.stsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslStatus})
        Me.stsStatus.Location = New System.Drawing.Point(0, 362)
        Me.stsStatus.Name = "stsStatus"
        Me.stsStatus.Size = New System.Drawing.Size(994, 22)
        Me.stsStatus.TabIndex = 11
        Me.stsStatus.Text = "StatusStrip1"
        '
        'tslStatus
        '
        Me.tslStatus.Name = "tslStatus"
        Me.tslStatus.Size = New System.Drawing.Size(39, 17)
        Me.tslStatus.Text = "Ready"
        '
        'pnlChangePassword
        '
        Me.pnlChangePassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.pnlChangePassword.Controls.Add(Me.txtConfirmNewPassword)
        Me.pnlChangePassword.Controls.Add(Me.Label2)
        Me.pnlChangePassword.Controls.Add(Me.txtNewPassword)
        Me.pnlChangePassword.Controls.Add(Me.Label1)
        Me.pnlChangePassword.Location = New System.Drawing.Point(65, 189)
        Me.pnlChangePassword.Name = "pnlChangePassword"
        Me.pnlChangePassword.Size = New System.Drawing.Size(414, 119)
        Me.pnlChangePassword.TabIndex = 12
        Me.pnlChangePassword.Visible = False
        '
        'txtConfirmNewPassword
        '
        Me.txtConfirmNewPassword.Location = New System.Drawing.Point(126, 44)
        Me.txtConfirmNewPassword.Name = "txtConfirmNewPassword"
        Me.txtConfirmNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmNewPassword.Size = New System.Drawing.Size(159, 21)
        Me.txtConfirmNewPassword.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Confirm New Password"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNewPassword
        '
        Me.txtNewPassword.Location = New System.Drawing.Point(126, 8)
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword.Size = New System.Drawing.Size(159, 21)
        Me.txtNewPassword.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(46, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "New Password"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLogon
        '
        Me.pnlLogon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLogon.Controls.Add(Me.lblMessage)
        Me.pnlLogon.Controls.Add(Me.txtToken)
        Me.pnlLogon.Controls.Add(Me.lblToken)
        Me.pnlLogon.Controls.Add(Me.cboClinicList)
        Me.pnlLogon.Controls.Add(Me.Panel1)
        Me.pnlLogon.Controls.Add(Me.Panel3)
        Me.pnlLogon.Controls.Add(Me.pnlChangePassword)
        Me.pnlLogon.Controls.Add(Me.picLogo)
        Me.pnlLogon.Controls.Add(Me.chkConnect)
        Me.pnlLogon.Controls.Add(Me.lblClinicList)
        Me.pnlLogon.Controls.Add(Me.UsernameLabel)
        Me.pnlLogon.Controls.Add(Me.llbChangePassword)
        Me.pnlLogon.Controls.Add(Me.PasswordLabel)
        Me.pnlLogon.Controls.Add(Me.txtUserID)
        Me.pnlLogon.Controls.Add(Me.txtPassword)
        Me.pnlLogon.Location = New System.Drawing.Point(500, 0)
        Me.pnlLogon.Name = "pnlLogon"
        Me.pnlLogon.Size = New System.Drawing.Size(496, 358)
        Me.pnlLogon.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(6, 50)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(38, 13)
        Me.lblMessage.TabIndex = 19
        Me.lblMessage.Text = "Label7"
        Me.lblMessage.Visible = False
        '
        'txtToken
        '
        Me.txtToken.Location = New System.Drawing.Point(189, 132)
        Me.txtToken.Name = "txtToken"
        Me.txtToken.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtToken.Size = New System.Drawing.Size(159, 21)
        Me.txtToken.TabIndex = 4
        '
        'lblToken
        '
        Me.lblToken.Location = New System.Drawing.Point(134, 135)
        Me.lblToken.Name = "lblToken"
        Me.lblToken.Size = New System.Drawing.Size(53, 13)
        Me.lblToken.TabIndex = 17
        Me.lblToken.Text = "Token"
        Me.lblToken.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboClinicList
        '
        Me.cboClinicList.AllowNull = False
        Me.cboClinicList.DataSource = Me.bsLogin
        Me.cboClinicList.DisplayMember = "ClinicName"
        Me.cboClinicList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClinicList.FormattingEnabled = True
        Me.cboClinicList.Location = New System.Drawing.Point(189, 158)
        Me.cboClinicList.MyActiveList = Me.bsLogin
        Me.cboClinicList.MyList = Me.bsLogin
        Me.cboClinicList.Name = "cboClinicList"
        Me.cboClinicList.ReadOnly = False
        Me.cboClinicList.Size = New System.Drawing.Size(285, 21)
        Me.cboClinicList.TabIndex = 5
        Me.cboClinicList.Type = TALMEBEX.Infrastructure.Control.AcceptedType.WeakString
        Me.cboClinicList.ValueMember = "Cln_ID"
        '
        'bsLogin
        '
        Me.bsLogin.DataMember = "cStaffClinicsList"
        Me.bsLogin.DataSource = GetType(TALMEBEX.Infrastructure.Interface.BusinessEntities.cLoginDatasetEntity)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.picAppSettings)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 40)
        Me.Panel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Panel3.Controls.Add(Me.btnCancel)
        Me.Panel3.Controls.Add(Me.btnLogon)
        Me.Panel3.Location = New System.Drawing.Point(141, 317)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(206, 28)
        Me.Panel3.TabIndex = 13
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.SystemColors.ControlLight
        Me.pnlHeader.Controls.Add(Me.picSave)
        Me.pnlHeader.Controls.Add(Me.picExit)
        Me.pnlHeader.Controls.Add(Me.Label3)
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(498, 40)
        Me.pnlHeader.TabIndex = 15
        '
        'picSave
        '
        Me.picSave.Image = CType(resources.GetObject("picSave.Image"), System.Drawing.Image)
        Me.picSave.Location = New System.Drawing.Point(426, 8)
        Me.picSave.Name = "picSave"
        Me.picSave.Size = New System.Drawing.Size(24, 24)
        Me.picSave.TabIndex = 8
        Me.picSave.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picSave, "Save And Exit")
        '
        'picExit
        '
        Me.picExit.Image = CType(resources.GetObject("picExit.Image"), System.Drawing.Image)
        Me.picExit.Location = New System.Drawing.Point(459, 4)
        Me.picExit.Name = "picExit"
        Me.picExit.Size = New System.Drawing.Size(32, 32)
        Me.picExit.TabIndex = 7
        Me.picExit.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picExit, "Exit Without Save")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(5, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Application Settings"
        '
        'grpMicr
        '
        Me.grpMicr.Controls.Add(Me.cboMICRPrinter)
        Me.grpMicr.Location = New System.Drawing.Point(4, 62)
        Me.grpMicr.Name = "grpMicr"
        Me.grpMicr.Size = New System.Drawing.Size(471, 54)
        Me.grpMicr.TabIndex = 22
        Me.grpMicr.TabStop = False
        Me.grpMicr.Text = "MICR Printer"
        '
        'cboMICRPrinter
        '
        Me.cboMICRPrinter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboMICRPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMICRPrinter.FormattingEnabled = True
        Me.cboMICRPrinter.Location = New System.Drawing.Point(6, 20)
        Me.cboMICRPrinter.Name = "cboMICRPrinter"
        Me.cboMICRPrinter.Size = New System.Drawing.Size(444, 21)
        Me.cboMICRPrinter.TabIndex = 11
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoConnected)
        Me.GroupBox1.Controls.Add(Me.rdoDisconnected)
        Me.GroupBox1.Controls.Add(Me.lblServerType)
        Me.GroupBox1.Controls.Add(Me.txtAuthorizationKey)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboLocalAgency)
        Me.GroupBox1.Controls.Add(Me.lblLA)
        Me.GroupBox1.Controls.Add(Me.lblClinic)
        Me.GroupBox1.Controls.Add(Me.cboClinic)
        Me.GroupBox1.Controls.Add(Me.txtDisconnectedServer)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(469, 146)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Operating Mode"
        '
        'rdoConnected
        '
        Me.rdoConnected.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdoConnected.AutoSize = True
        Me.rdoConnected.Checked = True
        Me.rdoConnected.Location = New System.Drawing.Point(119, 19)
        Me.rdoConnected.Name = "rdoConnected"
        Me.rdoConnected.Size = New System.Drawing.Size(107, 17)
        Me.rdoConnected.TabIndex = 12
        Me.rdoConnected.TabStop = True
        Me.rdoConnected.Text = "Connected / NDT"
        Me.rdoConnected.UseVisualStyleBackColor = True
        '
        'rdoDisconnected
        '
        Me.rdoDisconnected.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rdoDisconnected.AutoSize = True
        Me.rdoDisconnected.Location = New System.Drawing.Point(236, 19)
        Me.rdoDisconnected.Name = "rdoDisconnected"
        Me.rdoDisconnected.Size = New System.Drawing.Size(89, 17)
        Me.rdoDisconnected.TabIndex = 13
        Me.rdoDisconnected.Text = "Disconnected"
        Me.rdoDisconnected.UseVisualStyleBackColor = True
        '
        'lblServerType
        '
        Me.lblServerType.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblServerType.Location = New System.Drawing.Point(8, 44)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(107, 13)
        Me.lblServerType.TabIndex = 2
        Me.lblServerType.Text = "NDT Server"
        Me.lblServerType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAuthorizationKey
        '
        Me.txtAuthorizationKey.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtAuthorizationKey.Enabled = False
        Me.txtAuthorizationKey.Location = New System.Drawing.Point(121, 116)
        Me.txtAuthorizationKey.Name = "txtAuthorizationKey"
        Me.txtAuthorizationKey.Size = New System.Drawing.Size(116, 21)
        Me.txtAuthorizationKey.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Authorization Key"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboLocalAgency
        '
        Me.cboLocalAgency.DisplayMember = "LocalAgency_FFID_Name"
        Me.cboLocalAgency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalAgency.FormattingEnabled = True
        Me.cboLocalAgency.Location = New System.Drawing.Point(121, 66)
        Me.cboLocalAgency.Name = "cboLocalAgency"
        Me.cboLocalAgency.Size = New System.Drawing.Size(287, 21)
        Me.cboLocalAgency.TabIndex = 15
        Me.cboLocalAgency.ValueMember = "FFAgencyId"
        '
        'lblLA
        '
        Me.lblLA.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLA.AutoSize = True
        Me.lblLA.Location = New System.Drawing.Point(44, 71)
        Me.lblLA.Name = "lblLA"
        Me.lblLA.Size = New System.Drawing.Size(70, 13)
        Me.lblLA.TabIndex = 7
        Me.lblLA.Text = "Local Agency"
        Me.lblLA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClinic
        '
        Me.lblClinic.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblClinic.AutoSize = True
        Me.lblClinic.Location = New System.Drawing.Point(83, 96)
        Me.lblClinic.Name = "lblClinic"
        Me.lblClinic.Size = New System.Drawing.Size(31, 13)
        Me.lblClinic.TabIndex = 8
        Me.lblClinic.Text = "Clinic"
        Me.lblClinic.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboClinic
        '
        Me.cboClinic.DisplayMember = "ClinicIDClinicName"
        Me.cboClinic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClinic.FormattingEnabled = True
        Me.cboClinic.Location = New System.Drawing.Point(121, 91)
        Me.cboClinic.Name = "cboClinic"
        Me.cboClinic.Size = New System.Drawing.Size(288, 21)
        Me.cboClinic.TabIndex = 16
        Me.cboClinic.ValueMember = "FFClinicID"
        '
        'txtDisconnectedServer
        '
        Me.txtDisconnectedServer.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDisconnectedServer.Location = New System.Drawing.Point(121, 41)
        Me.txtDisconnectedServer.Name = "txtDisconnectedServer"
        Me.txtDisconnectedServer.Size = New System.Drawing.Size(192, 21)
        Me.txtDisconnectedServer.TabIndex = 14
        '
        'grpSync
        '
        Me.grpSync.Controls.Add(Me.btnRestore)
        Me.grpSync.Controls.Add(Me.txtConnection)
        Me.grpSync.Controls.Add(Me.Label4)
        Me.grpSync.Controls.Add(Me.txtTimeout)
        Me.grpSync.Controls.Add(Me.Label5)
        Me.grpSync.Location = New System.Drawing.Point(4, 273)
        Me.grpSync.Name = "grpSync"
        Me.grpSync.Size = New System.Drawing.Size(471, 78)
        Me.grpSync.TabIndex = 25
        Me.grpSync.TabStop = False
        Me.grpSync.Text = "Synchronization"
        '
        'btnRestore
        '
        Me.btnRestore.Location = New System.Drawing.Point(278, 45)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(172, 23)
        Me.btnRestore.TabIndex = 20
        Me.btnRestore.Text = "Restore Local WIC Database"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'txtConnection
        '
        Me.txtConnection.Location = New System.Drawing.Point(201, 19)
        Me.txtConnection.MaxLength = 2
        Me.txtConnection.Name = "txtConnection"
        Me.txtConnection.Size = New System.Drawing.Size(53, 21)
        Me.txtConnection.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Local DB Backup / Restore Timeout"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(201, 48)
        Me.txtTimeout.MaxLength = 4
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(53, 21)
        Me.txtTimeout.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Max Parallel Synch Requests"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlApplicationSettings
        '
        Me.pnlApplicationSettings.Controls.Add(Me.grpMicr)
        Me.pnlApplicationSettings.Controls.Add(Me.pnlHeader)
        Me.pnlApplicationSettings.Controls.Add(Me.grpSync)
        Me.pnlApplicationSettings.Controls.Add(Me.GroupBox1)
        Me.pnlApplicationSettings.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlApplicationSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlApplicationSettings.Name = "pnlApplicationSettings"
        Me.pnlApplicationSettings.Size = New System.Drawing.Size(500, 362)
        Me.pnlApplicationSettings.TabIndex = 26
        Me.pnlApplicationSettings.Visible = False
        '
        'LoginForm
        '
        Me.AcceptButton = Me.btnLogon
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(994, 384)
        Me.Controls.Add(Me.pnlApplicationSettings)
        Me.Controls.Add(Me.pnlLogon)
        Me.Controls.Add(Me.stsStatus)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Logon"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAppSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsStatus.ResumeLayout(False)
        Me.stsStatus.PerformLayout()
        Me.pnlChangePassword.ResumeLayout(False)
        Me.pnlChangePassword.PerformLayout()
        Me.pnlLogon.ResumeLayout(False)
        Me.pnlLogon.PerformLayout()
        CType(Me.bsLogin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        CType(Me.picSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMicr.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpSync.ResumeLayout(False)
        Me.grpSync.PerformLayout()
        Me.pnlApplicationSettings.ResumeLayout(False)
        CType(Me.bsAgencies, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsClinics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picAppSettings As System.Windows.Forms.PictureBox
    Friend WithEvents chkConnect As System.Windows.Forms.CheckBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents llbChangePassword As System.Windows.Forms.LinkLabel
    Friend WithEvents lblClinicList As System.Windows.Forms.Label
    Friend WithEvents stsStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlChangePassword As System.Windows.Forms.Panel
    Friend WithEvents txtConfirmNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlLogon As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents picSave As System.Windows.Forms.PictureBox
    Friend WithEvents picExit As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpMicr As System.Windows.Forms.GroupBox
    Friend WithEvents cboMICRPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoConnected As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDisconnected As System.Windows.Forms.RadioButton
    Friend WithEvents lblServerType As System.Windows.Forms.Label
    Friend WithEvents txtAuthorizationKey As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboLocalAgency As System.Windows.Forms.ComboBox
    Friend WithEvents lblLA As System.Windows.Forms.Label
    Friend WithEvents lblClinic As System.Windows.Forms.Label
    Friend WithEvents cboClinic As System.Windows.Forms.ComboBox
    Friend WithEvents txtDisconnectedServer As System.Windows.Forms.TextBox
    Friend WithEvents grpSync As System.Windows.Forms.GroupBox
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents txtConnection As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlApplicationSettings As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents bsLogin As System.Windows.Forms.BindingSource
    Friend WithEvents cboClinicList As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents bsAgencies As System.Windows.Forms.BindingSource
    Friend WithEvents bsClinics As System.Windows.Forms.BindingSource
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtToken As System.Windows.Forms.TextBox
    Friend WithEvents lblToken As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label

End Class
