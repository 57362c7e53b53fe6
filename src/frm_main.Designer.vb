Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports System.IO.Path

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_main))
        Me.step1 = New System.Windows.Forms.PictureBox
        Me.step2 = New System.Windows.Forms.PictureBox
        Me.step3 = New System.Windows.Forms.PictureBox
        Me.step4 = New System.Windows.Forms.PictureBox
        Me.step5 = New System.Windows.Forms.PictureBox
        Me.step6 = New System.Windows.Forms.PictureBox
        Me.step7 = New System.Windows.Forms.PictureBox
        Me.lbStep1 = New System.Windows.Forms.Label
        Me.lbStep2 = New System.Windows.Forms.Label
        Me.lbStep3 = New System.Windows.Forms.Label
        Me.lbStep4 = New System.Windows.Forms.Label
        Me.lbStep5 = New System.Windows.Forms.Label
        Me.lbStep6 = New System.Windows.Forms.Label
        Me.lbStep7 = New System.Windows.Forms.Label
        Me.Pic_deep = New System.Windows.Forms.PictureBox
        Me.Button_prev = New System.Windows.Forms.Button
        Me.Panel1_discover = New System.Windows.Forms.Panel
        Me.PBxDiscovery = New System.Windows.Forms.PictureBox
        Me.pbDiscovery = New System.Windows.Forms.ProgressBar
        Me.lvwNAS = New System.Windows.Forms.ListView
        Me.Button_next = New System.Windows.Forms.Button
        Me.Button_reload = New System.Windows.Forms.Button
        Me.Panel2_login = New System.Windows.Forms.Panel
        Me.txtUserPWD = New System.Windows.Forms.TextBox
        Me.lblUserPWD = New System.Windows.Forms.Label
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.Panel3_network = New System.Windows.Forms.Panel
        Me.Panel3_ip = New System.Windows.Forms.Panel
        Me.setgroup = New System.Windows.Forms.GroupBox
        Me.DNSBox = New System.Windows.Forms.TextBox
        Me.lbDNSServer = New System.Windows.Forms.Label
        Me.GWBox = New System.Windows.Forms.TextBox
        Me.MaskBox = New System.Windows.Forms.TextBox
        Me.IPBox = New System.Windows.Forms.TextBox
        Me.lbGatewayIP = New System.Windows.Forms.Label
        Me.lbNetmask = New System.Windows.Forms.Label
        Me.lbIPaddress = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbtndhcp = New System.Windows.Forms.RadioButton
        Me.rbtnfip = New System.Windows.Forms.RadioButton
        Me.tbNasName = New System.Windows.Forms.TextBox
        Me.lbHostName = New System.Windows.Forms.Label
        Me.Panel4_service = New System.Windows.Forms.Panel
        Me.cbxtime = New System.Windows.Forms.CheckBox
        Me.cbxitune = New System.Windows.Forms.CheckBox
        Me.cbxFtp = New System.Windows.Forms.CheckBox
        Me.Panel5_hd = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tvHD = New System.Windows.Forms.TreeView
        Me.gbxFormat = New System.Windows.Forms.GroupBox
        Me.rdxRaid5 = New System.Windows.Forms.RadioButton
        Me.lb_raidsz = New System.Windows.Forms.Label
        Me.rdxJBOD = New System.Windows.Forms.RadioButton
        Me.rdxRaid1 = New System.Windows.Forms.RadioButton
        Me.rdxRaid0 = New System.Windows.Forms.RadioButton
        Me.lb_raidst = New System.Windows.Forms.Label
        Me.Panel6_changepw = New System.Windows.Forms.Panel
        Me.txCfPW = New System.Windows.Forms.TextBox
        Me.lbConfirmAgain = New System.Windows.Forms.Label
        Me.txSetPW = New System.Windows.Forms.TextBox
        Me.lbNewPassword = New System.Windows.Forms.Label
        Me.Panel7_complete = New System.Windows.Forms.Panel
        Me.Button_ie = New System.Windows.Forms.Button
        Me.Button_donext = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Button_apply = New System.Windows.Forms.Button
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer5 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer6 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer7 = New System.Windows.Forms.Timer(Me.components)
        Me.lbWzVersion = New System.Windows.Forms.Label
        Me.Label_header = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button_bw = New System.Windows.Forms.Button
        Me.Panel_upload = New System.Windows.Forms.Panel
        Me.PB_upload = New System.Windows.Forms.PictureBox
        Me.lbStep_upgrade = New System.Windows.Forms.Label
        Me.step_upgrade = New System.Windows.Forms.PictureBox
        Me.Panel_N12_Check = New System.Windows.Forms.Panel
        Me.rdxN12UpAll = New System.Windows.Forms.RadioButton
        Me.rdxN12Conf = New System.Windows.Forms.RadioButton
        Me.cbxN12UserData = New System.Windows.Forms.CheckBox
        Me.LbN12UpAll = New System.Windows.Forms.Label
        Me.lbStep_upmode = New System.Windows.Forms.Label
        Me.stepN12 = New System.Windows.Forms.PictureBox
        Me.Timer8 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer9 = New System.Windows.Forms.Timer(Me.components)
        Me.Label_Msg = New System.Windows.Forms.Label
        Me.Timer10 = New System.Windows.Forms.Timer(Me.components)
        Me.Button_End = New System.Windows.Forms.Button
        Me.Timer11 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer12 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBarCount = New System.Windows.Forms.ProgressBar
        Me.PBXCount = New System.Windows.Forms.PictureBox
        Me.Panel1_discover.SuspendLayout()
        Me.Panel2_login.SuspendLayout()
        Me.Panel3_network.SuspendLayout()
        Me.Panel3_ip.SuspendLayout()
        Me.setgroup.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4_service.SuspendLayout()
        Me.Panel5_hd.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbxFormat.SuspendLayout()
        Me.Panel6_changepw.SuspendLayout()
        Me.Panel7_complete.SuspendLayout()
        Me.Panel_upload.SuspendLayout()
        Me.Panel_N12_Check.SuspendLayout()
        Me.SuspendLayout()
        '
        'step1
        '
        Me.step1.AccessibleDescription = resources.GetString("step1.AccessibleDescription")
        Me.step1.AccessibleName = resources.GetString("step1.AccessibleName")
        Me.step1.Anchor = CType(resources.GetObject("step1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step1.BackColor = System.Drawing.Color.Transparent
        Me.step1.BackgroundImage = CType(resources.GetObject("step1.BackgroundImage"), System.Drawing.Image)
        Me.step1.Dock = CType(resources.GetObject("step1.Dock"), System.Windows.Forms.DockStyle)
        Me.step1.Enabled = CType(resources.GetObject("step1.Enabled"), Boolean)
        Me.step1.Font = CType(resources.GetObject("step1.Font"), System.Drawing.Font)
        Me.step1.Image = CType(resources.GetObject("step1.Image"), System.Drawing.Image)
        Me.step1.ImeMode = CType(resources.GetObject("step1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step1.Location = CType(resources.GetObject("step1.Location"), System.Drawing.Point)
        Me.step1.Name = "step1"
        Me.step1.RightToLeft = CType(resources.GetObject("step1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step1.Size = CType(resources.GetObject("step1.Size"), System.Drawing.Size)
        Me.step1.SizeMode = CType(resources.GetObject("step1.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step1.TabIndex = CType(resources.GetObject("step1.TabIndex"), Integer)
        Me.step1.TabStop = False
        Me.step1.Text = resources.GetString("step1.Text")
        Me.step1.Visible = CType(resources.GetObject("step1.Visible"), Boolean)
        '
        'step2
        '
        Me.step2.AccessibleDescription = resources.GetString("step2.AccessibleDescription")
        Me.step2.AccessibleName = resources.GetString("step2.AccessibleName")
        Me.step2.Anchor = CType(resources.GetObject("step2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step2.BackColor = System.Drawing.Color.Transparent
        Me.step2.BackgroundImage = CType(resources.GetObject("step2.BackgroundImage"), System.Drawing.Image)
        Me.step2.Dock = CType(resources.GetObject("step2.Dock"), System.Windows.Forms.DockStyle)
        Me.step2.Enabled = CType(resources.GetObject("step2.Enabled"), Boolean)
        Me.step2.Font = CType(resources.GetObject("step2.Font"), System.Drawing.Font)
        Me.step2.Image = CType(resources.GetObject("step2.Image"), System.Drawing.Image)
        Me.step2.ImeMode = CType(resources.GetObject("step2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step2.Location = CType(resources.GetObject("step2.Location"), System.Drawing.Point)
        Me.step2.Name = "step2"
        Me.step2.RightToLeft = CType(resources.GetObject("step2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step2.Size = CType(resources.GetObject("step2.Size"), System.Drawing.Size)
        Me.step2.SizeMode = CType(resources.GetObject("step2.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step2.TabIndex = CType(resources.GetObject("step2.TabIndex"), Integer)
        Me.step2.TabStop = False
        Me.step2.Text = resources.GetString("step2.Text")
        Me.step2.Visible = CType(resources.GetObject("step2.Visible"), Boolean)
        '
        'step3
        '
        Me.step3.AccessibleDescription = resources.GetString("step3.AccessibleDescription")
        Me.step3.AccessibleName = resources.GetString("step3.AccessibleName")
        Me.step3.Anchor = CType(resources.GetObject("step3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step3.BackColor = System.Drawing.Color.Transparent
        Me.step3.BackgroundImage = CType(resources.GetObject("step3.BackgroundImage"), System.Drawing.Image)
        Me.step3.Dock = CType(resources.GetObject("step3.Dock"), System.Windows.Forms.DockStyle)
        Me.step3.Enabled = CType(resources.GetObject("step3.Enabled"), Boolean)
        Me.step3.Font = CType(resources.GetObject("step3.Font"), System.Drawing.Font)
        Me.step3.Image = CType(resources.GetObject("step3.Image"), System.Drawing.Image)
        Me.step3.ImeMode = CType(resources.GetObject("step3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step3.Location = CType(resources.GetObject("step3.Location"), System.Drawing.Point)
        Me.step3.Name = "step3"
        Me.step3.RightToLeft = CType(resources.GetObject("step3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step3.Size = CType(resources.GetObject("step3.Size"), System.Drawing.Size)
        Me.step3.SizeMode = CType(resources.GetObject("step3.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step3.TabIndex = CType(resources.GetObject("step3.TabIndex"), Integer)
        Me.step3.TabStop = False
        Me.step3.Text = resources.GetString("step3.Text")
        Me.step3.Visible = CType(resources.GetObject("step3.Visible"), Boolean)
        '
        'step4
        '
        Me.step4.AccessibleDescription = resources.GetString("step4.AccessibleDescription")
        Me.step4.AccessibleName = resources.GetString("step4.AccessibleName")
        Me.step4.Anchor = CType(resources.GetObject("step4.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step4.BackColor = System.Drawing.Color.Transparent
        Me.step4.BackgroundImage = CType(resources.GetObject("step4.BackgroundImage"), System.Drawing.Image)
        Me.step4.Dock = CType(resources.GetObject("step4.Dock"), System.Windows.Forms.DockStyle)
        Me.step4.Enabled = CType(resources.GetObject("step4.Enabled"), Boolean)
        Me.step4.Font = CType(resources.GetObject("step4.Font"), System.Drawing.Font)
        Me.step4.Image = CType(resources.GetObject("step4.Image"), System.Drawing.Image)
        Me.step4.ImeMode = CType(resources.GetObject("step4.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step4.Location = CType(resources.GetObject("step4.Location"), System.Drawing.Point)
        Me.step4.Name = "step4"
        Me.step4.RightToLeft = CType(resources.GetObject("step4.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step4.Size = CType(resources.GetObject("step4.Size"), System.Drawing.Size)
        Me.step4.SizeMode = CType(resources.GetObject("step4.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step4.TabIndex = CType(resources.GetObject("step4.TabIndex"), Integer)
        Me.step4.TabStop = False
        Me.step4.Text = resources.GetString("step4.Text")
        Me.step4.Visible = CType(resources.GetObject("step4.Visible"), Boolean)
        '
        'step5
        '
        Me.step5.AccessibleDescription = resources.GetString("step5.AccessibleDescription")
        Me.step5.AccessibleName = resources.GetString("step5.AccessibleName")
        Me.step5.Anchor = CType(resources.GetObject("step5.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step5.BackColor = System.Drawing.Color.Transparent
        Me.step5.BackgroundImage = CType(resources.GetObject("step5.BackgroundImage"), System.Drawing.Image)
        Me.step5.Dock = CType(resources.GetObject("step5.Dock"), System.Windows.Forms.DockStyle)
        Me.step5.Enabled = CType(resources.GetObject("step5.Enabled"), Boolean)
        Me.step5.Font = CType(resources.GetObject("step5.Font"), System.Drawing.Font)
        Me.step5.Image = CType(resources.GetObject("step5.Image"), System.Drawing.Image)
        Me.step5.ImeMode = CType(resources.GetObject("step5.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step5.Location = CType(resources.GetObject("step5.Location"), System.Drawing.Point)
        Me.step5.Name = "step5"
        Me.step5.RightToLeft = CType(resources.GetObject("step5.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step5.Size = CType(resources.GetObject("step5.Size"), System.Drawing.Size)
        Me.step5.SizeMode = CType(resources.GetObject("step5.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step5.TabIndex = CType(resources.GetObject("step5.TabIndex"), Integer)
        Me.step5.TabStop = False
        Me.step5.Text = resources.GetString("step5.Text")
        Me.step5.Visible = CType(resources.GetObject("step5.Visible"), Boolean)
        '
        'step6
        '
        Me.step6.AccessibleDescription = resources.GetString("step6.AccessibleDescription")
        Me.step6.AccessibleName = resources.GetString("step6.AccessibleName")
        Me.step6.Anchor = CType(resources.GetObject("step6.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step6.BackColor = System.Drawing.Color.Transparent
        Me.step6.BackgroundImage = CType(resources.GetObject("step6.BackgroundImage"), System.Drawing.Image)
        Me.step6.Dock = CType(resources.GetObject("step6.Dock"), System.Windows.Forms.DockStyle)
        Me.step6.Enabled = CType(resources.GetObject("step6.Enabled"), Boolean)
        Me.step6.Font = CType(resources.GetObject("step6.Font"), System.Drawing.Font)
        Me.step6.Image = CType(resources.GetObject("step6.Image"), System.Drawing.Image)
        Me.step6.ImeMode = CType(resources.GetObject("step6.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step6.Location = CType(resources.GetObject("step6.Location"), System.Drawing.Point)
        Me.step6.Name = "step6"
        Me.step6.RightToLeft = CType(resources.GetObject("step6.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step6.Size = CType(resources.GetObject("step6.Size"), System.Drawing.Size)
        Me.step6.SizeMode = CType(resources.GetObject("step6.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step6.TabIndex = CType(resources.GetObject("step6.TabIndex"), Integer)
        Me.step6.TabStop = False
        Me.step6.Text = resources.GetString("step6.Text")
        Me.step6.Visible = CType(resources.GetObject("step6.Visible"), Boolean)
        '
        'step7
        '
        Me.step7.AccessibleDescription = resources.GetString("step7.AccessibleDescription")
        Me.step7.AccessibleName = resources.GetString("step7.AccessibleName")
        Me.step7.Anchor = CType(resources.GetObject("step7.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.step7.BackColor = System.Drawing.Color.Transparent
        Me.step7.BackgroundImage = CType(resources.GetObject("step7.BackgroundImage"), System.Drawing.Image)
        Me.step7.Dock = CType(resources.GetObject("step7.Dock"), System.Windows.Forms.DockStyle)
        Me.step7.Enabled = CType(resources.GetObject("step7.Enabled"), Boolean)
        Me.step7.Font = CType(resources.GetObject("step7.Font"), System.Drawing.Font)
        Me.step7.Image = CType(resources.GetObject("step7.Image"), System.Drawing.Image)
        Me.step7.ImeMode = CType(resources.GetObject("step7.ImeMode"), System.Windows.Forms.ImeMode)
        Me.step7.Location = CType(resources.GetObject("step7.Location"), System.Drawing.Point)
        Me.step7.Name = "step7"
        Me.step7.RightToLeft = CType(resources.GetObject("step7.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.step7.Size = CType(resources.GetObject("step7.Size"), System.Drawing.Size)
        Me.step7.SizeMode = CType(resources.GetObject("step7.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.step7.TabIndex = CType(resources.GetObject("step7.TabIndex"), Integer)
        Me.step7.TabStop = False
        Me.step7.Text = resources.GetString("step7.Text")
        Me.step7.Visible = CType(resources.GetObject("step7.Visible"), Boolean)
        '
        'lbStep1
        '
        Me.lbStep1.AccessibleDescription = resources.GetString("lbStep1.AccessibleDescription")
        Me.lbStep1.AccessibleName = resources.GetString("lbStep1.AccessibleName")
        Me.lbStep1.Anchor = CType(resources.GetObject("lbStep1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep1.AutoSize = CType(resources.GetObject("lbStep1.AutoSize"), Boolean)
        Me.lbStep1.BackColor = System.Drawing.Color.Transparent
        Me.lbStep1.Dock = CType(resources.GetObject("lbStep1.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep1.Enabled = CType(resources.GetObject("lbStep1.Enabled"), Boolean)
        Me.lbStep1.Font = CType(resources.GetObject("lbStep1.Font"), System.Drawing.Font)
        Me.lbStep1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbStep1.Image = CType(resources.GetObject("lbStep1.Image"), System.Drawing.Image)
        Me.lbStep1.ImageAlign = CType(resources.GetObject("lbStep1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep1.ImageIndex = CType(resources.GetObject("lbStep1.ImageIndex"), Integer)
        Me.lbStep1.ImeMode = CType(resources.GetObject("lbStep1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep1.Location = CType(resources.GetObject("lbStep1.Location"), System.Drawing.Point)
        Me.lbStep1.Name = "lbStep1"
        Me.lbStep1.RightToLeft = CType(resources.GetObject("lbStep1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep1.Size = CType(resources.GetObject("lbStep1.Size"), System.Drawing.Size)
        Me.lbStep1.TabIndex = CType(resources.GetObject("lbStep1.TabIndex"), Integer)
        Me.lbStep1.Text = resources.GetString("lbStep1.Text")
        Me.lbStep1.TextAlign = CType(resources.GetObject("lbStep1.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep1.Visible = CType(resources.GetObject("lbStep1.Visible"), Boolean)
        '
        'lbStep2
        '
        Me.lbStep2.AccessibleDescription = resources.GetString("lbStep2.AccessibleDescription")
        Me.lbStep2.AccessibleName = resources.GetString("lbStep2.AccessibleName")
        Me.lbStep2.Anchor = CType(resources.GetObject("lbStep2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep2.AutoSize = CType(resources.GetObject("lbStep2.AutoSize"), Boolean)
        Me.lbStep2.BackColor = System.Drawing.Color.Transparent
        Me.lbStep2.Dock = CType(resources.GetObject("lbStep2.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep2.Enabled = CType(resources.GetObject("lbStep2.Enabled"), Boolean)
        Me.lbStep2.Font = CType(resources.GetObject("lbStep2.Font"), System.Drawing.Font)
        Me.lbStep2.ForeColor = System.Drawing.Color.Black
        Me.lbStep2.Image = CType(resources.GetObject("lbStep2.Image"), System.Drawing.Image)
        Me.lbStep2.ImageAlign = CType(resources.GetObject("lbStep2.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep2.ImageIndex = CType(resources.GetObject("lbStep2.ImageIndex"), Integer)
        Me.lbStep2.ImeMode = CType(resources.GetObject("lbStep2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep2.Location = CType(resources.GetObject("lbStep2.Location"), System.Drawing.Point)
        Me.lbStep2.Name = "lbStep2"
        Me.lbStep2.RightToLeft = CType(resources.GetObject("lbStep2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep2.Size = CType(resources.GetObject("lbStep2.Size"), System.Drawing.Size)
        Me.lbStep2.TabIndex = CType(resources.GetObject("lbStep2.TabIndex"), Integer)
        Me.lbStep2.Text = resources.GetString("lbStep2.Text")
        Me.lbStep2.TextAlign = CType(resources.GetObject("lbStep2.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep2.Visible = CType(resources.GetObject("lbStep2.Visible"), Boolean)
        '
        'lbStep3
        '
        Me.lbStep3.AccessibleDescription = resources.GetString("lbStep3.AccessibleDescription")
        Me.lbStep3.AccessibleName = resources.GetString("lbStep3.AccessibleName")
        Me.lbStep3.Anchor = CType(resources.GetObject("lbStep3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep3.AutoSize = CType(resources.GetObject("lbStep3.AutoSize"), Boolean)
        Me.lbStep3.BackColor = System.Drawing.Color.Transparent
        Me.lbStep3.Dock = CType(resources.GetObject("lbStep3.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep3.Enabled = CType(resources.GetObject("lbStep3.Enabled"), Boolean)
        Me.lbStep3.Font = CType(resources.GetObject("lbStep3.Font"), System.Drawing.Font)
        Me.lbStep3.ForeColor = System.Drawing.Color.Black
        Me.lbStep3.Image = CType(resources.GetObject("lbStep3.Image"), System.Drawing.Image)
        Me.lbStep3.ImageAlign = CType(resources.GetObject("lbStep3.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep3.ImageIndex = CType(resources.GetObject("lbStep3.ImageIndex"), Integer)
        Me.lbStep3.ImeMode = CType(resources.GetObject("lbStep3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep3.Location = CType(resources.GetObject("lbStep3.Location"), System.Drawing.Point)
        Me.lbStep3.Name = "lbStep3"
        Me.lbStep3.RightToLeft = CType(resources.GetObject("lbStep3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep3.Size = CType(resources.GetObject("lbStep3.Size"), System.Drawing.Size)
        Me.lbStep3.TabIndex = CType(resources.GetObject("lbStep3.TabIndex"), Integer)
        Me.lbStep3.Text = resources.GetString("lbStep3.Text")
        Me.lbStep3.TextAlign = CType(resources.GetObject("lbStep3.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep3.Visible = CType(resources.GetObject("lbStep3.Visible"), Boolean)
        '
        'lbStep4
        '
        Me.lbStep4.AccessibleDescription = resources.GetString("lbStep4.AccessibleDescription")
        Me.lbStep4.AccessibleName = resources.GetString("lbStep4.AccessibleName")
        Me.lbStep4.Anchor = CType(resources.GetObject("lbStep4.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep4.AutoSize = CType(resources.GetObject("lbStep4.AutoSize"), Boolean)
        Me.lbStep4.BackColor = System.Drawing.Color.Transparent
        Me.lbStep4.Dock = CType(resources.GetObject("lbStep4.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep4.Enabled = CType(resources.GetObject("lbStep4.Enabled"), Boolean)
        Me.lbStep4.Font = CType(resources.GetObject("lbStep4.Font"), System.Drawing.Font)
        Me.lbStep4.ForeColor = System.Drawing.Color.Black
        Me.lbStep4.Image = CType(resources.GetObject("lbStep4.Image"), System.Drawing.Image)
        Me.lbStep4.ImageAlign = CType(resources.GetObject("lbStep4.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep4.ImageIndex = CType(resources.GetObject("lbStep4.ImageIndex"), Integer)
        Me.lbStep4.ImeMode = CType(resources.GetObject("lbStep4.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep4.Location = CType(resources.GetObject("lbStep4.Location"), System.Drawing.Point)
        Me.lbStep4.Name = "lbStep4"
        Me.lbStep4.RightToLeft = CType(resources.GetObject("lbStep4.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep4.Size = CType(resources.GetObject("lbStep4.Size"), System.Drawing.Size)
        Me.lbStep4.TabIndex = CType(resources.GetObject("lbStep4.TabIndex"), Integer)
        Me.lbStep4.Text = resources.GetString("lbStep4.Text")
        Me.lbStep4.TextAlign = CType(resources.GetObject("lbStep4.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep4.Visible = CType(resources.GetObject("lbStep4.Visible"), Boolean)
        '
        'lbStep5
        '
        Me.lbStep5.AccessibleDescription = resources.GetString("lbStep5.AccessibleDescription")
        Me.lbStep5.AccessibleName = resources.GetString("lbStep5.AccessibleName")
        Me.lbStep5.Anchor = CType(resources.GetObject("lbStep5.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep5.AutoSize = CType(resources.GetObject("lbStep5.AutoSize"), Boolean)
        Me.lbStep5.BackColor = System.Drawing.Color.Transparent
        Me.lbStep5.Dock = CType(resources.GetObject("lbStep5.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep5.Enabled = CType(resources.GetObject("lbStep5.Enabled"), Boolean)
        Me.lbStep5.Font = CType(resources.GetObject("lbStep5.Font"), System.Drawing.Font)
        Me.lbStep5.ForeColor = System.Drawing.Color.Black
        Me.lbStep5.Image = CType(resources.GetObject("lbStep5.Image"), System.Drawing.Image)
        Me.lbStep5.ImageAlign = CType(resources.GetObject("lbStep5.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep5.ImageIndex = CType(resources.GetObject("lbStep5.ImageIndex"), Integer)
        Me.lbStep5.ImeMode = CType(resources.GetObject("lbStep5.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep5.Location = CType(resources.GetObject("lbStep5.Location"), System.Drawing.Point)
        Me.lbStep5.Name = "lbStep5"
        Me.lbStep5.RightToLeft = CType(resources.GetObject("lbStep5.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep5.Size = CType(resources.GetObject("lbStep5.Size"), System.Drawing.Size)
        Me.lbStep5.TabIndex = CType(resources.GetObject("lbStep5.TabIndex"), Integer)
        Me.lbStep5.Text = resources.GetString("lbStep5.Text")
        Me.lbStep5.TextAlign = CType(resources.GetObject("lbStep5.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep5.Visible = CType(resources.GetObject("lbStep5.Visible"), Boolean)
        '
        'lbStep6
        '
        Me.lbStep6.AccessibleDescription = resources.GetString("lbStep6.AccessibleDescription")
        Me.lbStep6.AccessibleName = resources.GetString("lbStep6.AccessibleName")
        Me.lbStep6.Anchor = CType(resources.GetObject("lbStep6.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep6.AutoSize = CType(resources.GetObject("lbStep6.AutoSize"), Boolean)
        Me.lbStep6.BackColor = System.Drawing.Color.Transparent
        Me.lbStep6.Dock = CType(resources.GetObject("lbStep6.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep6.Enabled = CType(resources.GetObject("lbStep6.Enabled"), Boolean)
        Me.lbStep6.Font = CType(resources.GetObject("lbStep6.Font"), System.Drawing.Font)
        Me.lbStep6.ForeColor = System.Drawing.Color.Black
        Me.lbStep6.Image = CType(resources.GetObject("lbStep6.Image"), System.Drawing.Image)
        Me.lbStep6.ImageAlign = CType(resources.GetObject("lbStep6.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep6.ImageIndex = CType(resources.GetObject("lbStep6.ImageIndex"), Integer)
        Me.lbStep6.ImeMode = CType(resources.GetObject("lbStep6.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep6.Location = CType(resources.GetObject("lbStep6.Location"), System.Drawing.Point)
        Me.lbStep6.Name = "lbStep6"
        Me.lbStep6.RightToLeft = CType(resources.GetObject("lbStep6.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep6.Size = CType(resources.GetObject("lbStep6.Size"), System.Drawing.Size)
        Me.lbStep6.TabIndex = CType(resources.GetObject("lbStep6.TabIndex"), Integer)
        Me.lbStep6.Text = resources.GetString("lbStep6.Text")
        Me.lbStep6.TextAlign = CType(resources.GetObject("lbStep6.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep6.Visible = CType(resources.GetObject("lbStep6.Visible"), Boolean)
        '
        'lbStep7
        '
        Me.lbStep7.AccessibleDescription = resources.GetString("lbStep7.AccessibleDescription")
        Me.lbStep7.AccessibleName = resources.GetString("lbStep7.AccessibleName")
        Me.lbStep7.Anchor = CType(resources.GetObject("lbStep7.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lbStep7.AutoSize = CType(resources.GetObject("lbStep7.AutoSize"), Boolean)
        Me.lbStep7.BackColor = System.Drawing.Color.Transparent
        Me.lbStep7.Dock = CType(resources.GetObject("lbStep7.Dock"), System.Windows.Forms.DockStyle)
        Me.lbStep7.Enabled = CType(resources.GetObject("lbStep7.Enabled"), Boolean)
        Me.lbStep7.Font = CType(resources.GetObject("lbStep7.Font"), System.Drawing.Font)
        Me.lbStep7.ForeColor = System.Drawing.Color.Black
        Me.lbStep7.Image = CType(resources.GetObject("lbStep7.Image"), System.Drawing.Image)
        Me.lbStep7.ImageAlign = CType(resources.GetObject("lbStep7.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lbStep7.ImageIndex = CType(resources.GetObject("lbStep7.ImageIndex"), Integer)
        Me.lbStep7.ImeMode = CType(resources.GetObject("lbStep7.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lbStep7.Location = CType(resources.GetObject("lbStep7.Location"), System.Drawing.Point)
        Me.lbStep7.Name = "lbStep7"
        Me.lbStep7.RightToLeft = CType(resources.GetObject("lbStep7.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lbStep7.Size = CType(resources.GetObject("lbStep7.Size"), System.Drawing.Size)
        Me.lbStep7.TabIndex = CType(resources.GetObject("lbStep7.TabIndex"), Integer)
        Me.lbStep7.Text = resources.GetString("lbStep7.Text")
        Me.lbStep7.TextAlign = CType(resources.GetObject("lbStep7.TextAlign"), System.Drawing.ContentAlignment)
        Me.lbStep7.Visible = CType(resources.GetObject("lbStep7.Visible"), Boolean)
        '
        'Pic_deep
        '
        Me.Pic_deep.AccessibleDescription = resources.GetString("Pic_deep.AccessibleDescription")
        Me.Pic_deep.AccessibleName = resources.GetString("Pic_deep.AccessibleName")
        Me.Pic_deep.Anchor = CType(resources.GetObject("Pic_deep.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Pic_deep.BackColor = System.Drawing.Color.Transparent
        Me.Pic_deep.BackgroundImage = CType(resources.GetObject("Pic_deep.BackgroundImage"), System.Drawing.Image)
        Me.Pic_deep.Dock = CType(resources.GetObject("Pic_deep.Dock"), System.Windows.Forms.DockStyle)
        Me.Pic_deep.Enabled = CType(resources.GetObject("Pic_deep.Enabled"), Boolean)
        Me.Pic_deep.Font = CType(resources.GetObject("Pic_deep.Font"), System.Drawing.Font)
        Me.Pic_deep.Image = CType(resources.GetObject("Pic_deep.Image"), System.Drawing.Image)
        Me.Pic_deep.ImeMode = CType(resources.GetObject("Pic_deep.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Pic_deep.Location = CType(resources.GetObject("Pic_deep.Location"), System.Drawing.Point)
        Me.Pic_deep.Name = "Pic_deep"
        Me.Pic_deep.RightToLeft = CType(resources.GetObject("Pic_deep.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Pic_deep.Size = CType(resources.GetObject("Pic_deep.Size"), System.Drawing.Size)
        Me.Pic_deep.SizeMode = CType(resources.GetObject("Pic_deep.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Pic_deep.TabIndex = CType(resources.GetObject("Pic_deep.TabIndex"), Integer)
        Me.Pic_deep.TabStop = False
        Me.Pic_deep.Text = resources.GetString("Pic_deep.Text")
        Me.Pic_deep.Visible = CType(resources.GetObject("Pic_deep.Visible"), Boolean)
        '
        'Button_prev
        '
        Me.Button_prev.AccessibleDescription = resources.GetString("Button_prev.AccessibleDescription")
        Me.Button_prev.AccessibleName = resources.GetString("Button_prev.AccessibleName")
        Me.Button_prev.Anchor = CType(resources.GetObject("Button_prev.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Button_prev.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Button_prev.BackgroundImage = CType(resources.GetObject("Button_prev.BackgroundImage"), System.Drawing.Image)
        Me.Button_prev.Dock = CType(resources.GetObject("Button_prev.Dock"), System.Windows.Forms.DockStyle)
        Me.Button_prev.Enabled = CType(resources.GetObject("Button_prev.Enabled"), Boolean)
        Me.Button_prev.FlatStyle = CType(resources.GetObject("Button_prev.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.Button_prev.Font = CType(resources.GetObject("Button_prev.Font"), System.Drawing.Font)
        Me.Button_prev.ForeColor = System.Drawing.Color.White
        Me.Button_prev.Image = CType(resources.GetObject("Button_prev.Image"), System.Drawing.Image)
        Me.Button_prev.ImageAlign = CType(resources.GetObject("Button_prev.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Button_prev.ImageIndex = CType(resources.GetObject("Button_prev.ImageIndex"), Integer)
        Me.Button_prev.ImeMode = CType(resources.GetObject("Button_prev.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Button_prev.Location = CType(resources.GetObject("Button_prev.Location"), System.Drawing.Point)
        Me.Button_prev.Name = "Button_prev"
        Me.Button_prev.RightToLeft = CType(resources.GetObject("Button_prev.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Button_prev.Size = CType(resources.GetObject("Button_prev.Size"), System.Drawing.Size)
        Me.Button_prev.TabIndex = CType(resources.GetObject("Button_prev.TabIndex"), Integer)
        Me.Button_prev.Text = resources.GetString("Button_prev.Text")
        Me.Button_prev.TextAlign = CType(resources.GetObject("Button_prev.TextAlign"), System.Drawing.ContentAlignment)
        Me.Button_prev.Visible = CType(resources.GetObject("Button_prev.Visible"), Boolean)
        '
        'Panel1_discover
        '
        Me.Panel1_discover.AccessibleDescription = resources.GetString("Panel1_discover.AccessibleDescription")
        Me.Panel1_discover.AccessibleName = resources.GetString("Panel1_discover.AccessibleName")
        Me.Panel1_discover.Anchor = CType(resources.GetObject("Panel1_discover.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Panel1_discover.AutoScroll = CType(resources.GetObject("Panel1_discover.AutoScroll"), Boolean)
        Me.Panel1_discover.AutoScrollMargin = CType(resources.GetObject("Panel1_discover.AutoScrollMargin"), System.Drawing.Size)
        Me.Panel1_discover.AutoScrollMinSize = CType(resources.GetObject("Panel1_discover.AutoScrollMinSize"), System.Drawing.Size)
        Me.Panel1_discover.BackColor = System.Drawing.Color.Transparent
        Me.Panel1_discover.BackgroundImage = CType(resources.GetObject("Panel1_discover.BackgroundImage"), System.Drawing.Image)
        Me.Panel1_discover.Controls.Add(Me.PBxDiscovery)
        Me.Panel1_discover.Controls.Add(Me.pbDiscovery)
        Me.Panel1_discover.Controls.Add(Me.lvwNAS)
        Me.Panel1_discover.Dock = CType(resources.GetObject("Panel1_discover.Dock"), System.Windows.Forms.DockStyle)
        Me.Panel1_discover.Enabled = CType(resources.GetObject("Panel1_discover.Enabled"), Boolean)
        Me.Panel1_discover.Font = CType(resources.GetObject("Panel1_discover.Font"), System.Drawing.Font)
        Me.Panel1_discover.ImeMode = CType(resources.GetObject("Panel1_discover.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Panel1_discover.Location = CType(resources.GetObject("Panel1_discover.Location"), System.Drawing.Point)
        Me.Panel1_discover.Name = "Panel1_discover"
        Me.Panel1_discover.RightToLeft = CType(resources.GetObject("Panel1_discover.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Panel1_discover.Size = CType(resources.GetObject("Panel1_discover.Size"), System.Drawing.Size)
        Me.Panel1_discover.TabIndex = CType(resources.GetObject("Panel1_discover.TabIndex"), Integer)
        Me.Panel1_discover.Text = resources.GetString("Panel1_discover.Text")
        Me.Panel1_discover.Visible = CType(resources.GetObject("Panel1_discover.Visible"), Boolean)
        '
        'PBxDiscovery
        '
        Me.PBxDiscovery.AccessibleDescription = resources.GetString("PBxDiscovery.AccessibleDescription")
        Me.PBxDiscovery.AccessibleName = resources.GetString("PBxDiscovery.AccessibleName")
        Me.PBxDiscovery.Anchor = CType(resources.GetObject("PBxDiscovery.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PBxDiscovery.BackColor = System.Drawing.Color.White
        Me.PBxDiscovery.BackgroundImage = CType(resources.GetObject("PBxDiscovery.BackgroundImage"), System.Drawing.Image)
        Me.PBxDiscovery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PBxDiscovery.Dock = CType(resources.GetObject("PBxDiscovery.Dock"), System.Windows.Forms.DockStyle)
        Me.PBxDiscovery.Enabled = CType(resources.GetObject("PBxDiscovery.Enabled"), Boolean)
        Me.PBxDiscovery.Font = CType(resources.GetObject("PBxDiscovery.Font"), System.Drawing.Font)
        Me.PBxDiscovery.Image = CType(resources.GetObject("PBxDiscovery.Image"), System.Drawing.Image)
        Me.PBxDiscovery.ImeMode = CType(resources.GetObject("PBxDiscovery.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PBxDiscovery.Location = CType(resources.GetObject("PBxDiscovery.Location"), System.Drawing.Point)
        Me.PBxDiscovery.Name = "PBxDiscovery"
        Me.PBxDiscovery.RightToLeft = CType(resources.GetObject("PBxDiscovery.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PBxDiscovery.Size = CType(resources.GetObject("PBxDiscovery.Size"), System.Drawing.Size)
        Me.PBxDiscovery.SizeMode = CType(resources.GetObject("PBxDiscovery.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PBxDiscovery.TabIndex = CType(resources.GetObject("PBxDiscovery.TabIndex"), Integer)
        Me.PBxDiscovery.TabStop = False
        Me.PBxDiscovery.Text = resources.GetString("PBxDiscovery.Text")
        Me.PBxDiscovery.Visible = CType(resources.GetObject("PBxDiscovery.Visible"), Boolean)
        '
        'pbDiscovery
        '
        Me.pbDiscovery.AccessibleDescription = resources.GetString("pbDiscovery.AccessibleDescription")
        Me.pbDiscovery.AccessibleName = resources.GetString("pbDiscovery.AccessibleName")
        Me.pbDiscovery.Anchor = CType(resources.GetObject("pbDiscovery.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.pbDiscovery.BackgroundImage = CType(resources.GetObject("pbDiscovery.BackgroundImage"), System.Drawing.Image)
        Me.pbDiscovery.Dock = CType(resources.GetObject("pbDiscovery.Dock"), System.Windows.Forms.DockStyle)
        Me.pbDiscovery.Enabled = CType(resources.GetObject("pbDiscovery.Enabled"), Boolean)
        Me.pbDiscovery.Font = CType(resources.GetObject("pbDiscovery.Font"), System.Drawing.Font)
        Me.pbDiscovery.ImeMode = CType(resources.GetObject("pbDiscovery.ImeMode"), System.Windows.Forms.ImeMode)
        Me.pbDiscovery.Location = CType(resources.GetObject("pbDiscovery.Location"), System.Drawing.Point)
        Me.pbDiscovery.Name = "pbDiscovery"
        Me.pbDiscovery.RightToLeft = CType(resources.GetObject("pbDiscovery.RightToLeft"), System.Windows.Forms.RightToLeft)
        InitializeLoginAndNetwork()
        InitializeServiceAndDisks()
        InitializePasswordAndComplete()
        InitializeInitModeAndForm()
    End Sub
#End Region

End Class
