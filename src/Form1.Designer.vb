Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AWTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkShowChat = New System.Windows.Forms.CheckBox()
        Me.chkEnterExit = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkChatFilter = New System.Windows.Forms.CheckBox()
        Me.btnLoadChatfilter = New System.Windows.Forms.Button()
        Me.btnEditChatFilter = New System.Windows.Forms.Button()
        Me.txtNewUserDays = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkOptionsDisabled = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLocalChat = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtMaxJumps = New System.Windows.Forms.TextBox()
        Me.chkJumpPoints = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkLogEject = New System.Windows.Forms.CheckBox()
        Me.chkWhisper = New System.Windows.Forms.CheckBox()
        Me.chkAllowEject = New System.Windows.Forms.CheckBox()
        Me.chkAnnounceAll = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkAnnounceEjectRights = New System.Windows.Forms.CheckBox()
        Me.btnDefaultColor = New System.Windows.Forms.Button()
        Me.chkAnnouncePSRights = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkNameDB = New System.Windows.Forms.CheckBox()
        Me.chkItalicBotInfo = New System.Windows.Forms.CheckBox()
        Me.chkBoldBotInfo = New System.Windows.Forms.CheckBox()
        Me.chkItalicBot = New System.Windows.Forms.CheckBox()
        Me.btnBotColorInfo = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkTab = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkShowBotName = New System.Windows.Forms.CheckBox()
        Me.txtBotName = New System.Windows.Forms.TextBox()
        Me.chkBoldBot = New System.Windows.Forms.CheckBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.btnBotColor = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkGeoIP = New System.Windows.Forms.CheckBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtUsersDBDays = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.chkUsersDB = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtUpdateMinute = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtUpdateHour = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtUpdateDays = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.chkLoadStartup = New System.Windows.Forms.CheckBox()
        Me.chkRestoreChat = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCitNum = New System.Windows.Forms.TextBox()
        Me.btnKillBot = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnLogIn = New System.Windows.Forms.Button()
        Me.txtPpw = New System.Windows.Forms.TextBox()
        Me.chkSavePass = New System.Windows.Forms.CheckBox()
        Me.txtWorld = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkAnnounceNewUsers = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnShowNamesEject = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkAdminEjects = New System.Windows.Forms.CheckBox()
        Me.btnEject = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtEject = New System.Windows.Forms.TextBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.chkMute = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnShowNamesBuild = New System.Windows.Forms.Button()
        Me.chkAllowAdminBuild = New System.Windows.Forms.CheckBox()
        Me.chkAllowBuild = New System.Windows.Forms.CheckBox()
        Me.btnBuildRights = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtBuildRights = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnShowNamesAdmins = New System.Windows.Forms.Button()
        Me.chkAwiAdmin = New System.Windows.Forms.CheckBox()
        Me.btnAdmins = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAdmins = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.lblMusic = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.lblDJ = New System.Windows.Forms.Label()
        Me.txtShoutCast = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtSHOUTdjid = New System.Windows.Forms.TextBox()
        Me.chkSHOUTdj = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.chkSHOUTenable = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtSHOUTobjID = New System.Windows.Forms.TextBox()
        Me.txtSHOUTupdateTime = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnQuery = New System.Windows.Forms.Button()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.lblPic = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtPicID = New System.Windows.Forms.TextBox()
        Me.txtPicChange = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtPicsUpdate = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtPicsURL = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkPics = New System.Windows.Forms.CheckBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.tmrFlipPictures = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowNamesOfTheAddedCitnumsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rtfLog = New System.Windows.Forms.RichTextBox()
        Me.TabControl1.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.TabPage2.SuspendLayout
        Me.GroupBox7.SuspendLayout
        Me.GroupBox6.SuspendLayout
        Me.GroupBox5.SuspendLayout
        Me.TabPage3.SuspendLayout
        Me.GroupBox8.SuspendLayout
        Me.GroupBox14.SuspendLayout
        Me.GroupBox13.SuspendLayout
        Me.GroupBox12.SuspendLayout
        Me.GroupBox11.SuspendLayout
        Me.GroupBox9.SuspendLayout
        Me.GroupBox10.SuspendLayout
        Me.ContextMenuStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'Timer1
        '
        Me.Timer1.Enabled = true
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(859, 354)
        Me.TabControl1.TabIndex = 92
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.chkShowChat)
        Me.TabPage1.Controls.Add(Me.chkEnterExit)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.txtNewUserDays)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.chkAnnounceNewUsers)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(851, 328)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'chkShowChat
        '
        Me.chkShowChat.AutoSize = true
        Me.chkShowChat.Checked = true
        Me.chkShowChat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowChat.Location = New System.Drawing.Point(268, 305)
        Me.chkShowChat.Name = "chkShowChat"
        Me.chkShowChat.Size = New System.Drawing.Size(78, 17)
        Me.chkShowChat.TabIndex = 94
        Me.chkShowChat.Text = "Show Chat"
        Me.chkShowChat.UseVisualStyleBackColor = true
        '
        'chkEnterExit
        '
        Me.chkEnterExit.AutoSize = true
        Me.chkEnterExit.Checked = true
        Me.chkEnterExit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnterExit.Location = New System.Drawing.Point(268, 282)
        Me.chkEnterExit.Name = "chkEnterExit"
        Me.chkEnterExit.Size = New System.Drawing.Size(153, 17)
        Me.chkEnterExit.TabIndex = 93
        Me.chkEnterExit.Text = "Show Enter/Exit messages"
        Me.chkEnterExit.UseVisualStyleBackColor = true
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Enabled = false
        Me.Label19.Location = New System.Drawing.Point(533, 302)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(130, 13)
        Me.Label19.TabIndex = 90
        Me.Label19.Text = "Days that a user is ""new"":"
        Me.Label19.Visible = false
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkChatFilter)
        Me.GroupBox4.Controls.Add(Me.btnLoadChatfilter)
        Me.GroupBox4.Controls.Add(Me.btnEditChatFilter)
        Me.GroupBox4.Location = New System.Drawing.Point(259, 221)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.GroupBox4.Size = New System.Drawing.Size(247, 58)
        Me.GroupBox4.TabIndex = 89
        Me.GroupBox4.TabStop = false
        '
        'chkChatFilter
        '
        Me.chkChatFilter.AutoSize = true
        Me.chkChatFilter.Location = New System.Drawing.Point(9, 14)
        Me.chkChatFilter.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkChatFilter.Name = "chkChatFilter"
        Me.chkChatFilter.Size = New System.Drawing.Size(109, 17)
        Me.chkChatFilter.TabIndex = 0
        Me.chkChatFilter.Text = "Enable Chat Filter"
        Me.chkChatFilter.UseVisualStyleBackColor = true
        '
        'btnLoadChatfilter
        '
        Me.btnLoadChatfilter.Location = New System.Drawing.Point(115, 30)
        Me.btnLoadChatfilter.Name = "btnLoadChatfilter"
        Me.btnLoadChatfilter.Size = New System.Drawing.Size(119, 23)
        Me.btnLoadChatfilter.TabIndex = 2
        Me.btnLoadChatfilter.Text = "Load chat filter to bot"
        Me.btnLoadChatfilter.UseVisualStyleBackColor = true
        '
        'btnEditChatFilter
        '
        Me.btnEditChatFilter.Location = New System.Drawing.Point(9, 30)
        Me.btnEditChatFilter.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnEditChatFilter.Name = "btnEditChatFilter"
        Me.btnEditChatFilter.Size = New System.Drawing.Size(98, 23)
        Me.btnEditChatFilter.TabIndex = 1
        Me.btnEditChatFilter.Text = "Edit Chat Filter"
        Me.btnEditChatFilter.UseVisualStyleBackColor = true
        '
        'txtNewUserDays
        '
        Me.txtNewUserDays.Enabled = false
        Me.txtNewUserDays.Location = New System.Drawing.Point(669, 299)
        Me.txtNewUserDays.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtNewUserDays.MaxLength = 2
        Me.txtNewUserDays.Name = "txtNewUserDays"
        Me.txtNewUserDays.Size = New System.Drawing.Size(24, 20)
        Me.txtNewUserDays.TabIndex = 89
        Me.txtNewUserDays.Text = "14"
        Me.txtNewUserDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtNewUserDays.Visible = false
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkOptionsDisabled)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtLocalChat)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.txtMaxJumps)
        Me.GroupBox3.Controls.Add(Me.chkJumpPoints)
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.chkLogEject)
        Me.GroupBox3.Controls.Add(Me.chkWhisper)
        Me.GroupBox3.Controls.Add(Me.chkAllowEject)
        Me.GroupBox3.Controls.Add(Me.chkAnnounceAll)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.chkAnnounceEjectRights)
        Me.GroupBox3.Controls.Add(Me.btnDefaultColor)
        Me.GroupBox3.Controls.Add(Me.chkAnnouncePSRights)
        Me.GroupBox3.Location = New System.Drawing.Point(512, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.GroupBox3.Size = New System.Drawing.Size(324, 273)
        Me.GroupBox3.TabIndex = 87
        Me.GroupBox3.TabStop = false
        '
        'chkOptionsDisabled
        '
        Me.chkOptionsDisabled.AutoSize = true
        Me.chkOptionsDisabled.Location = New System.Drawing.Point(11, 157)
        Me.chkOptionsDisabled.Name = "chkOptionsDisabled"
        Me.chkOptionsDisabled.Size = New System.Drawing.Size(294, 17)
        Me.chkOptionsDisabled.TabIndex = 89
        Me.chkOptionsDisabled.Text = "Disable Local chat/Mute/User location (Improves speed)"
        Me.chkOptionsDisabled.UseVisualStyleBackColor = true
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.Location = New System.Drawing.Point(190, 135)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 88
        Me.Label12.Text = "meters"
        '
        'txtLocalChat
        '
        Me.txtLocalChat.Location = New System.Drawing.Point(160, 132)
        Me.txtLocalChat.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtLocalChat.MaxLength = 3
        Me.txtLocalChat.Name = "txtLocalChat"
        Me.txtLocalChat.Size = New System.Drawing.Size(24, 20)
        Me.txtLocalChat.TabIndex = 7
        Me.txtLocalChat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(8, 135)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(152, 13)
        Me.Label11.TabIndex = 86
        Me.Label11.Text = "Distance local chat can reach:"
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(37, 112)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(117, 13)
        Me.Label10.TabIndex = 85
        Me.Label10.Text = "Max Jump Points/User:"
        '
        'txtMaxJumps
        '
        Me.txtMaxJumps.Location = New System.Drawing.Point(160, 109)
        Me.txtMaxJumps.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtMaxJumps.MaxLength = 3
        Me.txtMaxJumps.Name = "txtMaxJumps"
        Me.txtMaxJumps.Size = New System.Drawing.Size(24, 20)
        Me.txtMaxJumps.TabIndex = 6
        Me.txtMaxJumps.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkJumpPoints
        '
        Me.chkJumpPoints.AutoSize = true
        Me.chkJumpPoints.Location = New System.Drawing.Point(11, 92)
        Me.chkJumpPoints.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkJumpPoints.Name = "chkJumpPoints"
        Me.chkJumpPoints.Size = New System.Drawing.Size(156, 17)
        Me.chkJumpPoints.TabIndex = 5
        Me.chkJumpPoints.Text = "Allow Jump Points (Citizens)"
        Me.chkJumpPoints.UseVisualStyleBackColor = true
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(233, 54)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "View Ejects"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'chkLogEject
        '
        Me.chkLogEject.AutoSize = true
        Me.chkLogEject.Location = New System.Drawing.Point(40, 58)
        Me.chkLogEject.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkLogEject.Name = "chkLogEject"
        Me.chkLogEject.Size = New System.Drawing.Size(187, 17)
        Me.chkLogEject.TabIndex = 2
        Me.chkLogEject.Text = "Log ejects to a ""Eject_Log.txt"" file"
        Me.chkLogEject.UseVisualStyleBackColor = true
        '
        'chkWhisper
        '
        Me.chkWhisper.AutoSize = true
        Me.chkWhisper.Location = New System.Drawing.Point(11, 75)
        Me.chkWhisper.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkWhisper.Name = "chkWhisper"
        Me.chkWhisper.Size = New System.Drawing.Size(98, 17)
        Me.chkWhisper.TabIndex = 4
        Me.chkWhisper.Text = "Allow Whispers"
        Me.chkWhisper.UseVisualStyleBackColor = true
        '
        'chkAllowEject
        '
        Me.chkAllowEject.AutoSize = true
        Me.chkAllowEject.Location = New System.Drawing.Point(11, 34)
        Me.chkAllowEject.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkAllowEject.Name = "chkAllowEject"
        Me.chkAllowEject.Size = New System.Drawing.Size(282, 17)
        Me.chkAllowEject.TabIndex = 1
        Me.chkAllowEject.Text = "Allow Eject through the bot (For those with eject rights)"
        Me.chkAllowEject.UseVisualStyleBackColor = true
        '
        'chkAnnounceAll
        '
        Me.chkAnnounceAll.AutoSize = true
        Me.chkAnnounceAll.Location = New System.Drawing.Point(11, 229)
        Me.chkAnnounceAll.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkAnnounceAll.Name = "chkAnnounceAll"
        Me.chkAnnounceAll.Size = New System.Drawing.Size(223, 17)
        Me.chkAnnounceAll.TabIndex = 11
        Me.chkAnnounceAll.Text = "Send Enter/Leave messages to everyone"
        Me.chkAnnounceAll.UseVisualStyleBackColor = true
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Default chat color for all users:"
        '
        'chkAnnounceEjectRights
        '
        Me.chkAnnounceEjectRights.AutoSize = true
        Me.chkAnnounceEjectRights.Location = New System.Drawing.Point(11, 195)
        Me.chkAnnounceEjectRights.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkAnnounceEjectRights.Name = "chkAnnounceEjectRights"
        Me.chkAnnounceEjectRights.Size = New System.Drawing.Size(266, 17)
        Me.chkAnnounceEjectRights.TabIndex = 8
        Me.chkAnnounceEjectRights.Text = "Send Enter/Leave messages to all with Eject rights"
        Me.chkAnnounceEjectRights.UseVisualStyleBackColor = true
        '
        'btnDefaultColor
        '
        Me.btnDefaultColor.Location = New System.Drawing.Point(164, 12)
        Me.btnDefaultColor.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnDefaultColor.Name = "btnDefaultColor"
        Me.btnDefaultColor.Size = New System.Drawing.Size(20, 20)
        Me.btnDefaultColor.TabIndex = 0
        Me.btnDefaultColor.UseVisualStyleBackColor = true
        '
        'chkAnnouncePSRights
        '
        Me.chkAnnouncePSRights.AutoSize = true
        Me.chkAnnouncePSRights.Location = New System.Drawing.Point(11, 212)
        Me.chkAnnouncePSRights.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkAnnouncePSRights.Name = "chkAnnouncePSRights"
        Me.chkAnnouncePSRights.Size = New System.Drawing.Size(269, 17)
        Me.chkAnnouncePSRights.TabIndex = 9
        Me.chkAnnouncePSRights.Text = "Send Enter/Leave messages to all Public Speakers"
        Me.chkAnnouncePSRights.UseVisualStyleBackColor = true
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkNameDB)
        Me.GroupBox2.Controls.Add(Me.chkItalicBotInfo)
        Me.GroupBox2.Controls.Add(Me.chkBoldBotInfo)
        Me.GroupBox2.Controls.Add(Me.chkItalicBot)
        Me.GroupBox2.Controls.Add(Me.btnBotColorInfo)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.chkTab)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.chkShowBotName)
        Me.GroupBox2.Controls.Add(Me.txtBotName)
        Me.GroupBox2.Controls.Add(Me.chkBoldBot)
        Me.GroupBox2.Controls.Add(Me.txtPrefix)
        Me.GroupBox2.Controls.Add(Me.btnBotColor)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(259, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(247, 212)
        Me.GroupBox2.TabIndex = 86
        Me.GroupBox2.TabStop = false
        '
        'chkNameDB
        '
        Me.chkNameDB.AutoSize = true
        Me.chkNameDB.Location = New System.Drawing.Point(9, 105)
        Me.chkNameDB.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.chkNameDB.Name = "chkNameDB"
        Me.chkNameDB.Size = New System.Drawing.Size(169, 17)
        Me.chkNameDB.TabIndex = 79
        Me.chkNameDB.Text = "Use a Citnum/Name database"
        Me.chkNameDB.UseVisualStyleBackColor = true
        '
        'chkItalicBotInfo
        '
        Me.chkItalicBotInfo.AutoSize = true
        Me.chkItalicBotInfo.Location = New System.Drawing.Point(130, 193)
        Me.chkItalicBotInfo.Name = "chkItalicBotInfo"
        Me.chkItalicBotInfo.Size = New System.Drawing.Size(69, 17)
        Me.chkItalicBotInfo.TabIndex = 9
        Me.chkItalicBotInfo.Text = "Italic font"
        Me.chkItalicBotInfo.UseVisualStyleBackColor = true
        '
        'chkBoldBotInfo
        '
        Me.chkBoldBotInfo.AutoSize = true
        Me.chkBoldBotInfo.Location = New System.Drawing.Point(35, 193)
        Me.chkBoldBotInfo.Name = "chkBoldBotInfo"
        Me.chkBoldBotInfo.Size = New System.Drawing.Size(68, 17)
        Me.chkBoldBotInfo.TabIndex = 8
        Me.chkBoldBotInfo.Text = "Bold font"
        Me.chkBoldBotInfo.UseVisualStyleBackColor = true
        '
        'chkItalicBot
        '
        Me.chkItalicBot.AutoSize = true
        Me.chkItalicBot.Location = New System.Drawing.Point(130, 151)
        Me.chkItalicBot.Name = "chkItalicBot"
        Me.chkItalicBot.Size = New System.Drawing.Size(69, 17)
        Me.chkItalicBot.TabIndex = 6
        Me.chkItalicBot.Text = "Italic font"
        Me.chkItalicBot.UseVisualStyleBackColor = true
        '
        'btnBotColorInfo
        '
        Me.btnBotColorInfo.Location = New System.Drawing.Point(175, 170)
        Me.btnBotColorInfo.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnBotColorInfo.Name = "btnBotColorInfo"
        Me.btnBotColorInfo.Size = New System.Drawing.Size(20, 20)
        Me.btnBotColorInfo.TabIndex = 7
        Me.btnBotColorInfo.UseVisualStyleBackColor = true
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(6, 174)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(163, 13)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "Color on on other info/messages:"
        '
        'chkTab
        '
        Me.chkTab.AutoSize = true
        Me.chkTab.Location = New System.Drawing.Point(9, 88)
        Me.chkTab.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chkTab.Name = "chkTab"
        Me.chkTab.Size = New System.Drawing.Size(232, 17)
        Me.chkTab.TabIndex = 3
        Me.chkTab.Text = "Add a ""tab"" on chat even without bot name"
        Me.chkTab.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(6, 19)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(187, 13)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "Prefix to use with bot communications:"
        '
        'chkShowBotName
        '
        Me.chkShowBotName.AutoSize = true
        Me.chkShowBotName.Location = New System.Drawing.Point(9, 42)
        Me.chkShowBotName.Name = "chkShowBotName"
        Me.chkShowBotName.Size = New System.Drawing.Size(231, 17)
        Me.chkShowBotName.TabIndex = 1
        Me.chkShowBotName.Text = "Show the name of the bot on bot messages"
        Me.chkShowBotName.UseVisualStyleBackColor = true
        '
        'txtBotName
        '
        Me.txtBotName.Location = New System.Drawing.Point(93, 62)
        Me.txtBotName.MaxLength = 16
        Me.txtBotName.Name = "txtBotName"
        Me.txtBotName.Size = New System.Drawing.Size(100, 20)
        Me.txtBotName.TabIndex = 2
        '
        'chkBoldBot
        '
        Me.chkBoldBot.AutoSize = true
        Me.chkBoldBot.Location = New System.Drawing.Point(35, 151)
        Me.chkBoldBot.Name = "chkBoldBot"
        Me.chkBoldBot.Size = New System.Drawing.Size(68, 17)
        Me.chkBoldBot.TabIndex = 5
        Me.chkBoldBot.Text = "Bold font"
        Me.chkBoldBot.UseVisualStyleBackColor = true
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(198, 16)
        Me.txtPrefix.MaxLength = 3
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(35, 20)
        Me.txtPrefix.TabIndex = 0
        Me.txtPrefix.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnBotColor
        '
        Me.btnBotColor.Location = New System.Drawing.Point(175, 128)
        Me.btnBotColor.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnBotColor.Name = "btnBotColor"
        Me.btnBotColor.Size = New System.Drawing.Size(20, 20)
        Me.btnBotColor.TabIndex = 4
        Me.btnBotColor.UseVisualStyleBackColor = true
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(6, 65)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Bot Name:"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(6, 132)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(147, 13)
        Me.Label7.TabIndex = 76
        Me.Label7.Text = "Color on enter/exit messages:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkGeoIP)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.txtUsersDBDays)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.chkUsersDB)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.txtUpdateMinute)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtUpdateHour)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtUpdateDays)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.chkAutoUpdate)
        Me.GroupBox1.Controls.Add(Me.chkLoadStartup)
        Me.GroupBox1.Controls.Add(Me.chkRestoreChat)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtCitNum)
        Me.GroupBox1.Controls.Add(Me.btnKillBot)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnLogIn)
        Me.GroupBox1.Controls.Add(Me.txtPpw)
        Me.GroupBox1.Controls.Add(Me.chkSavePass)
        Me.GroupBox1.Controls.Add(Me.txtWorld)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(247, 316)
        Me.GroupBox1.TabIndex = 85
        Me.GroupBox1.TabStop = false
        '
        'chkGeoIP
        '
        Me.chkGeoIP.AutoSize = true
        Me.chkGeoIP.Checked = true
        Me.chkGeoIP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGeoIP.Enabled = false
        Me.chkGeoIP.Location = New System.Drawing.Point(16, 240)
        Me.chkGeoIP.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.chkGeoIP.Name = "chkGeoIP"
        Me.chkGeoIP.Size = New System.Drawing.Size(179, 17)
        Me.chkGeoIP.TabIndex = 106
        Me.chkGeoIP.Text = "Use and download GeoLite data"
        Me.chkGeoIP.UseVisualStyleBackColor = true
        '
        'Label32
        '
        Me.Label32.AutoSize = true
        Me.Label32.Location = New System.Drawing.Point(184, 219)
        Me.Label32.Margin = New System.Windows.Forms.Padding(0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(29, 13)
        Me.Label32.TabIndex = 105
        Me.Label32.Text = "days"
        '
        'txtUsersDBDays
        '
        Me.txtUsersDBDays.Location = New System.Drawing.Point(155, 216)
        Me.txtUsersDBDays.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtUsersDBDays.MaxLength = 2
        Me.txtUsersDBDays.Name = "txtUsersDBDays"
        Me.txtUsersDBDays.Size = New System.Drawing.Size(25, 20)
        Me.txtUsersDBDays.TabIndex = 103
        Me.txtUsersDBDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = true
        Me.Label33.Location = New System.Drawing.Point(36, 219)
        Me.Label33.Margin = New System.Windows.Forms.Padding(0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(119, 13)
        Me.Label33.TabIndex = 104
        Me.Label33.Text = "Look for updates every:"
        '
        'chkUsersDB
        '
        Me.chkUsersDB.AutoSize = true
        Me.chkUsersDB.Location = New System.Drawing.Point(16, 199)
        Me.chkUsersDB.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.chkUsersDB.Name = "chkUsersDB"
        Me.chkUsersDB.Size = New System.Drawing.Size(157, 17)
        Me.chkUsersDB.TabIndex = 102
        Me.chkUsersDB.Text = "Download Citnum/Name db"
        Me.chkUsersDB.UseVisualStyleBackColor = true
        '
        'Label17
        '
        Me.Label17.AutoSize = true
        Me.Label17.Location = New System.Drawing.Point(211, 178)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(35, 13)
        Me.Label17.TabIndex = 101
        Me.Label17.Text = "(local)"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(49, 258)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(125, 23)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "Check for updates now"
        Me.Button3.UseVisualStyleBackColor = true
        '
        'txtUpdateMinute
        '
        Me.txtUpdateMinute.Location = New System.Drawing.Point(184, 175)
        Me.txtUpdateMinute.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtUpdateMinute.MaxLength = 2
        Me.txtUpdateMinute.Name = "txtUpdateMinute"
        Me.txtUpdateMinute.Size = New System.Drawing.Size(25, 20)
        Me.txtUpdateMinute.TabIndex = 8
        Me.txtUpdateMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = true
        Me.Label16.Location = New System.Drawing.Point(174, 178)
        Me.Label16.Margin = New System.Windows.Forms.Padding(0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(10, 13)
        Me.Label16.TabIndex = 98
        Me.Label16.Text = ":"
        '
        'txtUpdateHour
        '
        Me.txtUpdateHour.Location = New System.Drawing.Point(149, 175)
        Me.txtUpdateHour.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtUpdateHour.MaxLength = 2
        Me.txtUpdateHour.Name = "txtUpdateHour"
        Me.txtUpdateHour.Size = New System.Drawing.Size(25, 20)
        Me.txtUpdateHour.TabIndex = 7
        Me.txtUpdateHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = true
        Me.Label15.Location = New System.Drawing.Point(36, 178)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 13)
        Me.Label15.TabIndex = 96
        Me.Label15.Text = "Time of day to update:"
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(184, 157)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 95
        Me.Label14.Text = "days"
        '
        'txtUpdateDays
        '
        Me.txtUpdateDays.Location = New System.Drawing.Point(155, 154)
        Me.txtUpdateDays.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtUpdateDays.MaxLength = 2
        Me.txtUpdateDays.Name = "txtUpdateDays"
        Me.txtUpdateDays.Size = New System.Drawing.Size(25, 20)
        Me.txtUpdateDays.TabIndex = 6
        Me.txtUpdateDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Location = New System.Drawing.Point(36, 157)
        Me.Label13.Margin = New System.Windows.Forms.Padding(0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(119, 13)
        Me.Label13.TabIndex = 93
        Me.Label13.Text = "Look for updates every:"
        '
        'chkAutoUpdate
        '
        Me.chkAutoUpdate.AutoSize = true
        Me.chkAutoUpdate.Location = New System.Drawing.Point(16, 137)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(176, 17)
        Me.chkAutoUpdate.TabIndex = 5
        Me.chkAutoUpdate.Text = "Install bot updates automatically"
        Me.chkAutoUpdate.UseVisualStyleBackColor = true
        '
        'chkLoadStartup
        '
        Me.chkLoadStartup.AutoSize = true
        Me.chkLoadStartup.Location = New System.Drawing.Point(16, 91)
        Me.chkLoadStartup.Margin = New System.Windows.Forms.Padding(3, 3, 3, 1)
        Me.chkLoadStartup.Name = "chkLoadStartup"
        Me.chkLoadStartup.Size = New System.Drawing.Size(170, 17)
        Me.chkLoadStartup.TabIndex = 3
        Me.chkLoadStartup.Text = "Log in bot on computer startup"
        Me.chkLoadStartup.UseVisualStyleBackColor = true
        '
        'chkRestoreChat
        '
        Me.chkRestoreChat.AutoSize = true
        Me.chkRestoreChat.Location = New System.Drawing.Point(16, 110)
        Me.chkRestoreChat.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.chkRestoreChat.Name = "chkRestoreChat"
        Me.chkRestoreChat.Size = New System.Drawing.Size(203, 17)
        Me.chkRestoreChat.TabIndex = 4
        Me.chkRestoreChat.Text = "Turn off/on regular chat automatically"
        Me.chkRestoreChat.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(10, 0, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Citizen Number:"
        '
        'txtCitNum
        '
        Me.txtCitNum.Location = New System.Drawing.Point(107, 13)
        Me.txtCitNum.Name = "txtCitNum"
        Me.txtCitNum.Size = New System.Drawing.Size(100, 20)
        Me.txtCitNum.TabIndex = 0
        '
        'btnKillBot
        '
        Me.btnKillBot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnKillBot.Enabled = false
        Me.btnKillBot.Location = New System.Drawing.Point(107, 287)
        Me.btnKillBot.Name = "btnKillBot"
        Me.btnKillBot.Size = New System.Drawing.Size(75, 23)
        Me.btnKillBot.TabIndex = 11
        Me.btnKillBot.Text = "Kill bot"
        Me.btnKillBot.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(13, 42)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "Privilege Pw:"
        '
        'btnLogIn
        '
        Me.btnLogIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnLogIn.Location = New System.Drawing.Point(16, 287)
        Me.btnLogIn.Name = "btnLogIn"
        Me.btnLogIn.Size = New System.Drawing.Size(75, 23)
        Me.btnLogIn.TabIndex = 10
        Me.btnLogIn.Text = "Log in bot"
        Me.btnLogIn.UseVisualStyleBackColor = true
        '
        'txtPpw
        '
        Me.txtPpw.Location = New System.Drawing.Point(107, 39)
        Me.txtPpw.MaxLength = 12
        Me.txtPpw.Name = "txtPpw"
        Me.txtPpw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPpw.Size = New System.Drawing.Size(100, 20)
        Me.txtPpw.TabIndex = 1
        '
        'chkSavePass
        '
        Me.chkSavePass.AutoSize = true
        Me.chkSavePass.Checked = true
        Me.chkSavePass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSavePass.Location = New System.Drawing.Point(9, 0)
        Me.chkSavePass.Name = "chkSavePass"
        Me.chkSavePass.Size = New System.Drawing.Size(155, 17)
        Me.chkSavePass.TabIndex = 3
        Me.chkSavePass.Text = "Save password (encrypted)"
        Me.chkSavePass.UseVisualStyleBackColor = true
        Me.chkSavePass.Visible = false
        '
        'txtWorld
        '
        Me.txtWorld.Enabled = false
        Me.txtWorld.Location = New System.Drawing.Point(107, 65)
        Me.txtWorld.Name = "txtWorld"
        Me.txtWorld.Size = New System.Drawing.Size(100, 20)
        Me.txtWorld.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(13, 68)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "World:"
        '
        'chkAnnounceNewUsers
        '
        Me.chkAnnounceNewUsers.AutoSize = true
        Me.chkAnnounceNewUsers.Enabled = false
        Me.chkAnnounceNewUsers.Location = New System.Drawing.Point(520, 282)
        Me.chkAnnounceNewUsers.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkAnnounceNewUsers.Name = "chkAnnounceNewUsers"
        Me.chkAnnounceNewUsers.Size = New System.Drawing.Size(269, 17)
        Me.chkAnnounceNewUsers.TabIndex = 10
        Me.chkAnnounceNewUsers.Text = "Let Public Speakers know when a new user enters "
        Me.chkAnnounceNewUsers.UseVisualStyleBackColor = true
        Me.chkAnnounceNewUsers.Visible = false
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.CheckBox2)
        Me.TabPage2.Controls.Add(Me.CheckBox1)
        Me.TabPage2.Controls.Add(Me.chkMute)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(851, 328)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Rights"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnShowNamesEject)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.chkAdminEjects)
        Me.GroupBox7.Controls.Add(Me.btnEject)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.txtEject)
        Me.GroupBox7.Location = New System.Drawing.Point(222, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(210, 316)
        Me.GroupBox7.TabIndex = 97
        Me.GroupBox7.TabStop = false
        '
        'btnShowNamesEject
        '
        Me.btnShowNamesEject.Location = New System.Drawing.Point(134, 55)
        Me.btnShowNamesEject.Name = "btnShowNamesEject"
        Me.btnShowNamesEject.Size = New System.Drawing.Size(50, 20)
        Me.btnShowNamesEject.TabIndex = 97
        Me.btnShowNamesEject.Text = "Names"
        Me.btnShowNamesEject.UseVisualStyleBackColor = true
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 36)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(178, 16)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "(Except cits added to World Rights)"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAdminEjects
        '
        Me.chkAdminEjects.Location = New System.Drawing.Point(6, 245)
        Me.chkAdminEjects.Name = "chkAdminEjects"
        Me.chkAdminEjects.Size = New System.Drawing.Size(198, 41)
        Me.chkAdminEjects.TabIndex = 95
        Me.chkAdminEjects.Text = "Allow Admins to add/delete users to Eject Rights"
        Me.chkAdminEjects.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAdminEjects.UseVisualStyleBackColor = true
        '
        'btnEject
        '
        Me.btnEject.Location = New System.Drawing.Point(47, 216)
        Me.btnEject.Name = "btnEject"
        Me.btnEject.Size = New System.Drawing.Size(82, 23)
        Me.btnEject.TabIndex = 94
        Me.btnEject.Text = "Reload"
        Me.btnEject.UseVisualStyleBackColor = true
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label20.Location = New System.Drawing.Point(7, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(177, 20)
        Me.Label20.TabIndex = 93
        Me.Label20.Text = "Eject Rights"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtEject
        '
        Me.txtEject.Location = New System.Drawing.Point(47, 55)
        Me.txtEject.Multiline = true
        Me.txtEject.Name = "txtEject"
        Me.txtEject.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEject.Size = New System.Drawing.Size(82, 155)
        Me.txtEject.TabIndex = 92
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = true
        Me.CheckBox2.Location = New System.Drawing.Point(611, 190)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(216, 17)
        Me.CheckBox2.TabIndex = 96
        Me.CheckBox2.Text = "Allow Global Mute for those with PS also"
        Me.CheckBox2.UseVisualStyleBackColor = true
        Me.CheckBox2.Visible = false
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = true
        Me.CheckBox1.Location = New System.Drawing.Point(574, 167)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(253, 17)
        Me.CheckBox1.TabIndex = 95
        Me.CheckBox1.Text = "Allow Global Mute (instead of eject) (Eject rights)"
        Me.CheckBox1.UseVisualStyleBackColor = true
        Me.CheckBox1.Visible = false
        '
        'chkMute
        '
        Me.chkMute.AutoSize = true
        Me.chkMute.Location = New System.Drawing.Point(526, 144)
        Me.chkMute.Name = "chkMute"
        Me.chkMute.Size = New System.Drawing.Size(301, 17)
        Me.chkMute.TabIndex = 94
        Me.chkMute.Text = "Allow Mute (Increases the workload for the bot and server)"
        Me.chkMute.UseVisualStyleBackColor = true
        Me.chkMute.Visible = false
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnShowNamesBuild)
        Me.GroupBox6.Controls.Add(Me.chkAllowAdminBuild)
        Me.GroupBox6.Controls.Add(Me.chkAllowBuild)
        Me.GroupBox6.Controls.Add(Me.btnBuildRights)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.txtBuildRights)
        Me.GroupBox6.Location = New System.Drawing.Point(438, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(210, 316)
        Me.GroupBox6.TabIndex = 93
        Me.GroupBox6.TabStop = false
        '
        'btnShowNamesBuild
        '
        Me.btnShowNamesBuild.Location = New System.Drawing.Point(134, 54)
        Me.btnShowNamesBuild.Name = "btnShowNamesBuild"
        Me.btnShowNamesBuild.Size = New System.Drawing.Size(50, 20)
        Me.btnShowNamesBuild.TabIndex = 97
        Me.btnShowNamesBuild.Text = "Names"
        Me.btnShowNamesBuild.UseVisualStyleBackColor = true
        '
        'chkAllowAdminBuild
        '
        Me.chkAllowAdminBuild.Location = New System.Drawing.Point(6, 273)
        Me.chkAllowAdminBuild.Name = "chkAllowAdminBuild"
        Me.chkAllowAdminBuild.Size = New System.Drawing.Size(198, 22)
        Me.chkAllowAdminBuild.TabIndex = 96
        Me.chkAllowAdminBuild.Text = "Allow Admins to add/delete builders"
        Me.chkAllowAdminBuild.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAllowAdminBuild.UseVisualStyleBackColor = true
        '
        'chkAllowBuild
        '
        Me.chkAllowBuild.Location = New System.Drawing.Point(6, 245)
        Me.chkAllowBuild.Name = "chkAllowBuild"
        Me.chkAllowBuild.Size = New System.Drawing.Size(198, 22)
        Me.chkAllowBuild.TabIndex = 95
        Me.chkAllowBuild.Text = "Allow bot to change build rights"
        Me.chkAllowBuild.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAllowBuild.UseVisualStyleBackColor = true
        '
        'btnBuildRights
        '
        Me.btnBuildRights.Location = New System.Drawing.Point(49, 216)
        Me.btnBuildRights.Name = "btnBuildRights"
        Me.btnBuildRights.Size = New System.Drawing.Size(82, 23)
        Me.btnBuildRights.TabIndex = 94
        Me.btnBuildRights.Text = "Reload"
        Me.btnBuildRights.UseVisualStyleBackColor = true
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label18.Location = New System.Drawing.Point(7, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(177, 20)
        Me.Label18.TabIndex = 93
        Me.Label18.Text = "Build Rights"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtBuildRights
        '
        Me.txtBuildRights.Location = New System.Drawing.Point(49, 55)
        Me.txtBuildRights.Multiline = true
        Me.txtBuildRights.Name = "txtBuildRights"
        Me.txtBuildRights.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBuildRights.Size = New System.Drawing.Size(82, 155)
        Me.txtBuildRights.TabIndex = 92
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnShowNamesAdmins)
        Me.GroupBox5.Controls.Add(Me.chkAwiAdmin)
        Me.GroupBox5.Controls.Add(Me.btnAdmins)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.txtAdmins)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(210, 316)
        Me.GroupBox5.TabIndex = 92
        Me.GroupBox5.TabStop = false
        '
        'btnShowNamesAdmins
        '
        Me.btnShowNamesAdmins.Location = New System.Drawing.Point(134, 54)
        Me.btnShowNamesAdmins.Name = "btnShowNamesAdmins"
        Me.btnShowNamesAdmins.Size = New System.Drawing.Size(50, 20)
        Me.btnShowNamesAdmins.TabIndex = 92
        Me.btnShowNamesAdmins.Text = "Names"
        Me.btnShowNamesAdmins.UseVisualStyleBackColor = true
        '
        'chkAwiAdmin
        '
        Me.chkAwiAdmin.Location = New System.Drawing.Point(6, 253)
        Me.chkAwiAdmin.Name = "chkAwiAdmin"
        Me.chkAwiAdmin.Size = New System.Drawing.Size(198, 22)
        Me.chkAwiAdmin.TabIndex = 2
        Me.chkAwiAdmin.Text = "Allow #1 privs to admin rights"
        Me.chkAwiAdmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAwiAdmin.UseVisualStyleBackColor = true
        '
        'btnAdmins
        '
        Me.btnAdmins.Location = New System.Drawing.Point(46, 216)
        Me.btnAdmins.Name = "btnAdmins"
        Me.btnAdmins.Size = New System.Drawing.Size(82, 23)
        Me.btnAdmins.TabIndex = 1
        Me.btnAdmins.Text = "Reload"
        Me.btnAdmins.UseVisualStyleBackColor = true
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(178, 20)
        Me.Label9.TabIndex = 91
        Me.Label9.Text = "Admins"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtAdmins
        '
        Me.txtAdmins.Location = New System.Drawing.Point(46, 55)
        Me.txtAdmins.Multiline = true
        Me.txtAdmins.Name = "txtAdmins"
        Me.txtAdmins.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAdmins.Size = New System.Drawing.Size(82, 155)
        Me.txtAdmins.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.btnQuery)
        Me.TabPage3.Controls.Add(Me.GroupBox9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(851, 328)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Misc"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.GroupBox14)
        Me.GroupBox8.Controls.Add(Me.GroupBox13)
        Me.GroupBox8.Controls.Add(Me.txtShoutCast)
        Me.GroupBox8.Controls.Add(Me.Label23)
        Me.GroupBox8.Controls.Add(Me.GroupBox12)
        Me.GroupBox8.Controls.Add(Me.GroupBox11)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(430, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(416, 319)
        Me.GroupBox8.TabIndex = 84
        Me.GroupBox8.TabStop = false
        Me.GroupBox8.Text = "SHOUTcast settings"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.lblMusic)
        Me.GroupBox14.Location = New System.Drawing.Point(6, 78)
        Me.GroupBox14.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(397, 30)
        Me.GroupBox14.TabIndex = 87
        Me.GroupBox14.TabStop = false
        '
        'lblMusic
        '
        Me.lblMusic.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMusic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMusic.Location = New System.Drawing.Point(6, 11)
        Me.lblMusic.Name = "lblMusic"
        Me.lblMusic.Size = New System.Drawing.Size(385, 16)
        Me.lblMusic.TabIndex = 1
        Me.lblMusic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMusic.UseMnemonic = false
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.lblDJ)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 45)
        Me.GroupBox13.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(397, 30)
        Me.GroupBox13.TabIndex = 86
        Me.GroupBox13.TabStop = false
        '
        'lblDJ
        '
        Me.lblDJ.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblDJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDJ.Location = New System.Drawing.Point(6, 10)
        Me.lblDJ.Name = "lblDJ"
        Me.lblDJ.Size = New System.Drawing.Size(385, 16)
        Me.lblDJ.TabIndex = 85
        Me.lblDJ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDJ.UseMnemonic = false
        '
        'txtShoutCast
        '
        Me.txtShoutCast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtShoutCast.Location = New System.Drawing.Point(112, 22)
        Me.txtShoutCast.Name = "txtShoutCast"
        Me.txtShoutCast.Size = New System.Drawing.Size(291, 20)
        Me.txtShoutCast.TabIndex = 83
        Me.txtShoutCast.Text = "Http://203.0.113.10:8010"
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 25)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 13)
        Me.Label23.TabIndex = 82
        Me.Label23.Text = "Server to read from:"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label28)
        Me.GroupBox12.Controls.Add(Me.txtSHOUTdjid)
        Me.GroupBox12.Controls.Add(Me.chkSHOUTdj)
        Me.GroupBox12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox12.Location = New System.Drawing.Point(6, 233)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(399, 82)
        Me.GroupBox12.TabIndex = 81
        Me.GroupBox12.TabStop = false
        Me.GroupBox12.Text = "Stream Title:"
        '
        'Label28
        '
        Me.Label28.AutoSize = true
        Me.Label28.Location = New System.Drawing.Point(14, 39)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(276, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Object ID(s) of the object(s) that will show the stream title:"
        '
        'txtSHOUTdjid
        '
        Me.txtSHOUTdjid.Location = New System.Drawing.Point(17, 55)
        Me.txtSHOUTdjid.Name = "txtSHOUTdjid"
        Me.txtSHOUTdjid.Size = New System.Drawing.Size(374, 20)
        Me.txtSHOUTdjid.TabIndex = 9
        Me.txtSHOUTdjid.Text = "3000485"
        '
        'chkSHOUTdj
        '
        Me.chkSHOUTdj.AutoSize = true
        Me.chkSHOUTdj.Location = New System.Drawing.Point(11, 19)
        Me.chkSHOUTdj.Name = "chkSHOUTdj"
        Me.chkSHOUTdj.Size = New System.Drawing.Size(224, 17)
        Me.chkSHOUTdj.TabIndex = 2
        Me.chkSHOUTdj.Text = "Enable updating sign with the current Title"
        Me.chkSHOUTdj.UseVisualStyleBackColor = true
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkSHOUTenable)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.Label26)
        Me.GroupBox11.Controls.Add(Me.txtSHOUTobjID)
        Me.GroupBox11.Controls.Add(Me.txtSHOUTupdateTime)
        Me.GroupBox11.Controls.Add(Me.Label27)
        Me.GroupBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox11.Location = New System.Drawing.Point(6, 114)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(399, 113)
        Me.GroupBox11.TabIndex = 74
        Me.GroupBox11.TabStop = false
        Me.GroupBox11.Text = "Now Playing:"
        '
        'chkSHOUTenable
        '
        Me.chkSHOUTenable.AutoSize = true
        Me.chkSHOUTenable.Location = New System.Drawing.Point(17, 19)
        Me.chkSHOUTenable.Name = "chkSHOUTenable"
        Me.chkSHOUTenable.Size = New System.Drawing.Size(227, 17)
        Me.chkSHOUTenable.TabIndex = 0
        Me.chkSHOUTenable.Text = "Enable updating sign with the current song"
        Me.chkSHOUTenable.UseVisualStyleBackColor = true
        '
        'Label24
        '
        Me.Label24.AutoSize = true
        Me.Label24.Location = New System.Drawing.Point(8, 68)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(249, 13)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Object ID(s) of the object(s) that will show the song:"
        '
        'Label26
        '
        Me.Label26.AutoSize = true
        Me.Label26.Location = New System.Drawing.Point(188, 48)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(197, 13)
        Me.Label26.TabIndex = 10
        Me.Label26.Text = "(Too short update intervals may be bad )"
        '
        'txtSHOUTobjID
        '
        Me.txtSHOUTobjID.Location = New System.Drawing.Point(11, 84)
        Me.txtSHOUTobjID.Name = "txtSHOUTobjID"
        Me.txtSHOUTobjID.Size = New System.Drawing.Size(374, 20)
        Me.txtSHOUTobjID.TabIndex = 7
        Me.txtSHOUTobjID.Text = "3000485"
        '
        'txtSHOUTupdateTime
        '
        Me.txtSHOUTupdateTime.Location = New System.Drawing.Point(151, 45)
        Me.txtSHOUTupdateTime.MaxLength = 2
        Me.txtSHOUTupdateTime.Name = "txtSHOUTupdateTime"
        Me.txtSHOUTupdateTime.Size = New System.Drawing.Size(31, 20)
        Me.txtSHOUTupdateTime.TabIndex = 9
        Me.txtSHOUTupdateTime.Text = "5"
        Me.txtSHOUTupdateTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = true
        Me.Label27.Location = New System.Drawing.Point(8, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(137, 13)
        Me.Label27.TabIndex = 8
        Me.Label27.Text = "Seconds between updates:"
        '
        'btnQuery
        '
        Me.btnQuery.Location = New System.Drawing.Point(303, 294)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(121, 23)
        Me.btnQuery.TabIndex = 83
        Me.btnQuery.Text = "Query Object ID"
        Me.btnQuery.UseVisualStyleBackColor = true
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label22)
        Me.GroupBox9.Controls.Add(Me.GroupBox10)
        Me.GroupBox9.Controls.Add(Me.Label31)
        Me.GroupBox9.Controls.Add(Me.txtPicID)
        Me.GroupBox9.Controls.Add(Me.txtPicChange)
        Me.GroupBox9.Controls.Add(Me.Label30)
        Me.GroupBox9.Controls.Add(Me.txtPicsUpdate)
        Me.GroupBox9.Controls.Add(Me.Label29)
        Me.GroupBox9.Controls.Add(Me.txtPicsURL)
        Me.GroupBox9.Controls.Add(Me.Label25)
        Me.GroupBox9.Controls.Add(Me.chkPics)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(416, 193)
        Me.GroupBox9.TabIndex = 73
        Me.GroupBox9.TabStop = false
        Me.GroupBox9.Text = "Flip Pictures"
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label22.Location = New System.Drawing.Point(14, 161)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(252, 13)
        Me.Label22.TabIndex = 84
        Me.Label22.Text = "(Seperate the ID numbers with a space or a comma)"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblPic)
        Me.GroupBox10.Location = New System.Drawing.Point(161, 9)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(242, 30)
        Me.GroupBox10.TabIndex = 83
        Me.GroupBox10.TabStop = false
        '
        'lblPic
        '
        Me.lblPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPic.Location = New System.Drawing.Point(6, 11)
        Me.lblPic.Name = "lblPic"
        Me.lblPic.Size = New System.Drawing.Size(230, 16)
        Me.lblPic.TabIndex = 0
        Me.lblPic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPic.UseMnemonic = false
        '
        'Label31
        '
        Me.Label31.AutoSize = true
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 122)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(258, 13)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "Object ID(s) of the object(s) that will show the picture:"
        '
        'txtPicID
        '
        Me.txtPicID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPicID.Location = New System.Drawing.Point(17, 138)
        Me.txtPicID.Name = "txtPicID"
        Me.txtPicID.Size = New System.Drawing.Size(386, 20)
        Me.txtPicID.TabIndex = 14
        Me.txtPicID.Text = "2999724"
        '
        'txtPicChange
        '
        Me.txtPicChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPicChange.Location = New System.Drawing.Point(223, 99)
        Me.txtPicChange.MaxLength = 3
        Me.txtPicChange.Name = "txtPicChange"
        Me.txtPicChange.Size = New System.Drawing.Size(31, 20)
        Me.txtPicChange.TabIndex = 12
        Me.txtPicChange.Text = "10"
        Me.txtPicChange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label30
        '
        Me.Label30.AutoSize = true
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 102)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(178, 13)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Seconds between changing picture:"
        '
        'txtPicsUpdate
        '
        Me.txtPicsUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPicsUpdate.Location = New System.Drawing.Point(223, 73)
        Me.txtPicsUpdate.MaxLength = 3
        Me.txtPicsUpdate.Name = "txtPicsUpdate"
        Me.txtPicsUpdate.Size = New System.Drawing.Size(31, 20)
        Me.txtPicsUpdate.TabIndex = 10
        Me.txtPicsUpdate.Text = "5"
        Me.txtPicsUpdate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.AutoSize = true
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(203, 13)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "Minutes between updating folder content:"
        '
        'txtPicsURL
        '
        Me.txtPicsURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPicsURL.Location = New System.Drawing.Point(154, 47)
        Me.txtPicsURL.Name = "txtPicsURL"
        Me.txtPicsURL.Size = New System.Drawing.Size(193, 20)
        Me.txtPicsURL.TabIndex = 3
        Me.txtPicsURL.Text = "http://pictures.example/toons/"
        '
        'Label25
        '
        Me.Label25.AutoSize = true
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 50)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(134, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "URL to the selected folder:"
        '
        'chkPics
        '
        Me.chkPics.AutoSize = true
        Me.chkPics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkPics.Location = New System.Drawing.Point(17, 19)
        Me.chkPics.Name = "chkPics"
        Me.chkPics.Size = New System.Drawing.Size(138, 17)
        Me.chkPics.TabIndex = 1
        Me.chkPics.Text = "Enable picture changes"
        Me.chkPics.UseVisualStyleBackColor = true
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtLog.BackColor = System.Drawing.Color.White
        Me.txtLog.Location = New System.Drawing.Point(16, 372)
        Me.txtLog.Multiline = true
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = true
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(851, 156)
        Me.txtLog.TabIndex = 88
        Me.txtLog.WordWrap = false
        '
        'tmrFlipPictures
        '
        Me.tmrFlipPictures.Enabled = true
        Me.tmrFlipPictures.Interval = 1000
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowNamesOfTheAddedCitnumsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(258, 26)
        '
        'ShowNamesOfTheAddedCitnumsToolStripMenuItem
        '
        Me.ShowNamesOfTheAddedCitnumsToolStripMenuItem.Name = "ShowNamesOfTheAddedCitnumsToolStripMenuItem"
        Me.ShowNamesOfTheAddedCitnumsToolStripMenuItem.Size = New System.Drawing.Size(257, 22)
        Me.ShowNamesOfTheAddedCitnumsToolStripMenuItem.Text = "Show names of the added citnums"
        '
        'rtfLog
        '
        Me.rtfLog.AcceptsTab = true
        Me.rtfLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.rtfLog.BackColor = System.Drawing.Color.White
        Me.rtfLog.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.rtfLog.HideSelection = false
        Me.rtfLog.Location = New System.Drawing.Point(16, 372)
        Me.rtfLog.Name = "rtfLog"
        Me.rtfLog.ReadOnly = true
        Me.rtfLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtfLog.Size = New System.Drawing.Size(851, 156)
        Me.rtfLog.TabIndex = 93
        Me.rtfLog.Text = ""
        Me.rtfLog.Visible = false
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 535)
        Me.Controls.Add(Me.rtfLog)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.TabControl1)
        Me.MinimumSize = New System.Drawing.Size(887, 568)
        Me.Name = "Form1"
        Me.Text = "ChatBot"
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.TabPage1.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage2.PerformLayout
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.GroupBox6.ResumeLayout(false)
        Me.GroupBox6.PerformLayout
        Me.GroupBox5.ResumeLayout(false)
        Me.GroupBox5.PerformLayout
        Me.TabPage3.ResumeLayout(false)
        Me.GroupBox8.ResumeLayout(false)
        Me.GroupBox8.PerformLayout
        Me.GroupBox14.ResumeLayout(false)
        Me.GroupBox13.ResumeLayout(false)
        Me.GroupBox12.ResumeLayout(false)
        Me.GroupBox12.PerformLayout
        Me.GroupBox11.ResumeLayout(false)
        Me.GroupBox11.PerformLayout
        Me.GroupBox9.ResumeLayout(false)
        Me.GroupBox9.PerformLayout
        Me.GroupBox10.ResumeLayout(false)
        Me.ContextMenuStrip1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
