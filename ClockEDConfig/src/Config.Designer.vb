Partial Class config
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(config))
        Me.Shortcut_CB = New System.Windows.Forms.CheckBox()
        Me.DescriptionLB = New System.Windows.Forms.Label()
        Me.Startup_CB = New System.Windows.Forms.CheckBox()
        Me.Tray_CB = New System.Windows.Forms.CheckBox()
        Me.WorkTimer_CB = New System.Windows.Forms.Label()
        Me.WorkMTB = New System.Windows.Forms.MaskedTextBox()
        Me.WorkStage_Color = New System.Windows.Forms.ColorDialog()
        Me.WorkStart_Color = New System.Windows.Forms.Button()
        Me.LunchStart_Color = New System.Windows.Forms.Button()
        Me.WorkEnd_Color = New System.Windows.Forms.Button()
        Me.NotWork_Color = New System.Windows.Forms.Button()
        Me.SkinDialog = New System.Windows.Forms.OpenFileDialog()
        Me.CustomizationOptions_Combo = New System.Windows.Forms.ComboBox()
        Me.ResetBTN = New System.Windows.Forms.Button()
        Me.GroupCB = New System.Windows.Forms.CheckBox()
        Me.PackageBTN = New System.Windows.Forms.Label()
        Me.LocateBTN = New System.Windows.Forms.Label()
        Me.SetBTN = New System.Windows.Forms.Button()
        Me.SynchronizeCB = New System.Windows.Forms.CheckBox()
        Me.NotifyToneLB = New System.Windows.Forms.Label()
        Me.HMSLB = New System.Windows.Forms.Label()
        Me.HMSNumeric = New System.Windows.Forms.NumericUpDown()
        Me.HourLB = New System.Windows.Forms.Label()
        Me.MinuteLB = New System.Windows.Forms.Label()
        Me.SecondLB = New System.Windows.Forms.Label()
        Me.Colon2LB = New System.Windows.Forms.Label()
        Me.Colon1LB = New System.Windows.Forms.Label()
        Me.DateTimeLB = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.LocateDialog = New System.Windows.Forms.OpenFileDialog()
        Me.LocateTheme = New System.Windows.Forms.FolderBrowserDialog()
        Me.SelectIcoPIC = New System.Windows.Forms.PictureBox()
        Me.ConfigStrip = New System.Windows.Forms.PictureBox()
        Me.SetTimer = New System.Windows.Forms.Timer()
        Me.SelectIcoDUD = New System.Windows.Forms.DomainUpDown()
        Me.LocationLBTN = New System.Windows.Forms.Label()
        Me.SuspendLayout
        '
        'Shortcut_CB
        '
        Me.Shortcut_CB.AutoSize = true
        Me.Shortcut_CB.BackColor = System.Drawing.Color.Transparent
        Me.Shortcut_CB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Shortcut_CB.Location = New System.Drawing.Point(266, 97)
        Me.Shortcut_CB.Name = "Shortcut_CB"
        Me.Shortcut_CB.Size = New System.Drawing.Size(104, 18)
        Me.Shortcut_CB.TabIndex = 0
        Me.Shortcut_CB.TabStop = false
        Me.Shortcut_CB.Text = "Display shortcut"
        Me.Shortcut_CB.UseVisualStyleBackColor = false
        '
        'DescriptionLB
        '
        Me.DescriptionLB.AutoEllipsis = true
        Me.DescriptionLB.AutoSize = true
        Me.DescriptionLB.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLB.ForeColor = System.Drawing.Color.DimGray
        Me.DescriptionLB.Location = New System.Drawing.Point(12, 130)
        Me.DescriptionLB.MaximumSize = New System.Drawing.Size(445, 50)
        Me.DescriptionLB.MinimumSize = New System.Drawing.Size(445, 35)
        Me.DescriptionLB.Name = "DescriptionLB"
        Me.DescriptionLB.Size = New System.Drawing.Size(445, 35)
        Me.DescriptionLB.TabIndex = 2
        Me.DescriptionLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Startup_CB
        '
        Me.Startup_CB.AutoSize = true
        Me.Startup_CB.BackColor = System.Drawing.Color.Transparent
        Me.Startup_CB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Startup_CB.Location = New System.Drawing.Point(266, 74)
        Me.Startup_CB.Name = "Startup_CB"
        Me.Startup_CB.Size = New System.Drawing.Size(97, 18)
        Me.Startup_CB.TabIndex = 3
        Me.Startup_CB.TabStop = false
        Me.Startup_CB.Text = "Run on startup"
        Me.Startup_CB.UseVisualStyleBackColor = false
        '
        'Tray_CB
        '
        Me.Tray_CB.AutoSize = true
        Me.Tray_CB.BackColor = System.Drawing.Color.Transparent
        Me.Tray_CB.Enabled = false
        Me.Tray_CB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Tray_CB.Location = New System.Drawing.Point(266, 51)
        Me.Tray_CB.Name = "Tray_CB"
        Me.Tray_CB.Size = New System.Drawing.Size(82, 18)
        Me.Tray_CB.TabIndex = 7
        Me.Tray_CB.TabStop = false
        Me.Tray_CB.Text = "Start in tray"
        Me.Tray_CB.UseVisualStyleBackColor = false
        Me.Tray_CB.Visible = false
        '
        'WorkTimer_CB
        '
        Me.WorkTimer_CB.AutoSize = true
        Me.WorkTimer_CB.BackColor = System.Drawing.Color.Transparent
        Me.WorkTimer_CB.Location = New System.Drawing.Point(16, 10)
        Me.WorkTimer_CB.MaximumSize = New System.Drawing.Size(100, 14)
        Me.WorkTimer_CB.MinimumSize = New System.Drawing.Size(100, 14)
        Me.WorkTimer_CB.Name = "WorkTimer_CB"
        Me.WorkTimer_CB.Size = New System.Drawing.Size(100, 14)
        Me.WorkTimer_CB.TabIndex = 12
        Me.WorkTimer_CB.Text = "Enable Work Timer"
        Me.WorkTimer_CB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WorkMTB
        '
        Me.WorkMTB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WorkMTB.Location = New System.Drawing.Point(30, 28)
        Me.WorkMTB.Name = "WorkMTB"
        Me.WorkMTB.Size = New System.Drawing.Size(91, 20)
        Me.WorkMTB.TabIndex = 13
        Me.WorkMTB.TabStop = false
        Me.WorkMTB.Text = "i.e. 09:00"
        Me.WorkMTB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.WorkMTB.ValidatingType = GetType(Date)
        '
        'WorkStage_Color
        '
        Me.WorkStage_Color.AnyColor = true
        Me.WorkStage_Color.FullOpen = true
        Me.WorkStage_Color.SolidColorOnly = true
        '
        'WorkStart_Color
        '
        Me.WorkStart_Color.BackColor = System.Drawing.Color.Purple
        Me.WorkStart_Color.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.WorkStart_Color.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.WorkStart_Color.Location = New System.Drawing.Point(27, 52)
        Me.WorkStart_Color.Name = "WorkStart_Color"
        Me.WorkStart_Color.Size = New System.Drawing.Size(16, 16)
        Me.WorkStart_Color.TabIndex = 14
        Me.WorkStart_Color.TabStop = false
        Me.WorkStart_Color.UseVisualStyleBackColor = false
        '
        'LunchStart_Color
        '
        Me.LunchStart_Color.BackColor = System.Drawing.Color.SkyBlue
        Me.LunchStart_Color.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.LunchStart_Color.Location = New System.Drawing.Point(47, 52)
        Me.LunchStart_Color.Name = "LunchStart_Color"
        Me.LunchStart_Color.Size = New System.Drawing.Size(16, 16)
        Me.LunchStart_Color.TabIndex = 15
        Me.LunchStart_Color.TabStop = false
        Me.LunchStart_Color.UseVisualStyleBackColor = false
        '
        'WorkEnd_Color
        '
        Me.WorkEnd_Color.BackColor = System.Drawing.Color.Silver
        Me.WorkEnd_Color.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.WorkEnd_Color.Location = New System.Drawing.Point(67, 52)
        Me.WorkEnd_Color.Name = "WorkEnd_Color"
        Me.WorkEnd_Color.Size = New System.Drawing.Size(16, 16)
        Me.WorkEnd_Color.TabIndex = 17
        Me.WorkEnd_Color.TabStop = false
        Me.WorkEnd_Color.UseVisualStyleBackColor = false
        '
        'NotWork_Color
        '
        Me.NotWork_Color.BackColor = System.Drawing.Color.WhiteSmoke
        Me.NotWork_Color.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.NotWork_Color.Location = New System.Drawing.Point(87, 52)
        Me.NotWork_Color.Name = "NotWork_Color"
        Me.NotWork_Color.Size = New System.Drawing.Size(16, 16)
        Me.NotWork_Color.TabIndex = 18
        Me.NotWork_Color.TabStop = false
        Me.NotWork_Color.UseVisualStyleBackColor = false
        '
        'SkinDialog
        '
        Me.SkinDialog.CheckPathExists = false
        Me.SkinDialog.DereferenceLinks = false
        Me.SkinDialog.Filter = "Image Files|*.jpg; *.jpeg; *.png; *.gif; *.bmp|All Files|*.*"
        '
        'CustomizationOptions_Combo
        '
        Me.CustomizationOptions_Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CustomizationOptions_Combo.FormattingEnabled = true
        Me.CustomizationOptions_Combo.Items.AddRange(New Object() {"Icon", "Compact", "Compact Color", "Compact & Exit", "Config", "Config & NDates", "Description", "Full", "Full Color", "Text"})
        Me.CustomizationOptions_Combo.Location = New System.Drawing.Point(11, 74)
        Me.CustomizationOptions_Combo.Name = "CustomizationOptions_Combo"
        Me.CustomizationOptions_Combo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CustomizationOptions_Combo.Size = New System.Drawing.Size(110, 22)
        Me.CustomizationOptions_Combo.TabIndex = 28
        Me.CustomizationOptions_Combo.TabStop = false
        '
        'ResetBTN
        '
        Me.ResetBTN.BackColor = System.Drawing.Color.Transparent
        Me.ResetBTN.Location = New System.Drawing.Point(376, 93)
        Me.ResetBTN.Name = "ResetBTN"
        Me.ResetBTN.Size = New System.Drawing.Size(81, 23)
        Me.ResetBTN.TabIndex = 6
        Me.ResetBTN.TabStop = false
        Me.ResetBTN.Text = "Reset"
        Me.ResetBTN.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ResetBTN.UseVisualStyleBackColor = false
        '
        'GroupCB
        '
        Me.GroupCB.AutoSize = true
        Me.GroupCB.BackColor = System.Drawing.Color.Transparent
        Me.GroupCB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupCB.Location = New System.Drawing.Point(266, 28)
        Me.GroupCB.Name = "GroupCB"
        Me.GroupCB.Size = New System.Drawing.Size(56, 18)
        Me.GroupCB.TabIndex = 29
        Me.GroupCB.TabStop = false
        Me.GroupCB.Text = "Group"
        Me.GroupCB.UseVisualStyleBackColor = false
        '
        'PackageBTN
        '
        Me.PackageBTN.AutoSize = true
        Me.PackageBTN.BackColor = System.Drawing.Color.Gainsboro
        Me.PackageBTN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PackageBTN.Location = New System.Drawing.Point(12, 99)
        Me.PackageBTN.MinimumSize = New System.Drawing.Size(55, 16)
        Me.PackageBTN.Name = "PackageBTN"
        Me.PackageBTN.Size = New System.Drawing.Size(55, 16)
        Me.PackageBTN.TabIndex = 33
        Me.PackageBTN.Text = "Package"
        Me.PackageBTN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LocateBTN
        '
        Me.LocateBTN.AutoSize = true
        Me.LocateBTN.BackColor = System.Drawing.Color.Gainsboro
        Me.LocateBTN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocateBTN.Location = New System.Drawing.Point(66, 99)
        Me.LocateBTN.MinimumSize = New System.Drawing.Size(55, 16)
        Me.LocateBTN.Name = "LocateBTN"
        Me.LocateBTN.Size = New System.Drawing.Size(55, 16)
        Me.LocateBTN.TabIndex = 34
        Me.LocateBTN.Text = "Locate"
        Me.LocateBTN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SetBTN
        '
        Me.SetBTN.BackColor = System.Drawing.Color.Transparent
        Me.SetBTN.Location = New System.Drawing.Point(376, 67)
        Me.SetBTN.Name = "SetBTN"
        Me.SetBTN.Size = New System.Drawing.Size(81, 23)
        Me.SetBTN.TabIndex = 35
        Me.SetBTN.TabStop = false
        Me.SetBTN.Text = "Set"
        Me.SetBTN.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SetBTN.UseVisualStyleBackColor = false
        '
        'SynchronizeCB
        '
        Me.SynchronizeCB.AutoSize = true
        Me.SynchronizeCB.BackColor = System.Drawing.Color.Transparent
        Me.SynchronizeCB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SynchronizeCB.Location = New System.Drawing.Point(266, 51)
        Me.SynchronizeCB.Name = "SynchronizeCB"
        Me.SynchronizeCB.Size = New System.Drawing.Size(90, 18)
        Me.SynchronizeCB.TabIndex = 36
        Me.SynchronizeCB.TabStop = false
        Me.SynchronizeCB.Text = "Internet Sync"
        Me.SynchronizeCB.UseVisualStyleBackColor = false
        '
        'NotifyToneLB
        '
        Me.NotifyToneLB.AutoSize = true
        Me.NotifyToneLB.BackColor = System.Drawing.Color.Gainsboro
        Me.NotifyToneLB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NotifyToneLB.Location = New System.Drawing.Point(376, 29)
        Me.NotifyToneLB.MinimumSize = New System.Drawing.Size(66, 16)
        Me.NotifyToneLB.Name = "NotifyToneLB"
        Me.NotifyToneLB.Size = New System.Drawing.Size(66, 16)
        Me.NotifyToneLB.TabIndex = 37
        Me.NotifyToneLB.Text = "Notify Tone"
        Me.NotifyToneLB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'HMSLB
        '
        Me.HMSLB.AutoSize = true
        Me.HMSLB.BackColor = System.Drawing.Color.Transparent
        Me.HMSLB.Enabled = false
        Me.HMSLB.Font = New System.Drawing.Font("Arial", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.HMSLB.Location = New System.Drawing.Point(176, 73)
        Me.HMSLB.Name = "HMSLB"
        Me.HMSLB.Size = New System.Drawing.Size(15, 15)
        Me.HMSLB.TabIndex = 46
        Me.HMSLB.Text = "H"
        Me.HMSLB.Visible = false
        '
        'HMSNumeric
        '
        Me.HMSNumeric.Enabled = false
        Me.HMSNumeric.Location = New System.Drawing.Point(196, 72)
        Me.HMSNumeric.Maximum = New Decimal(New Integer() {2994, 0, 0, 0})
        Me.HMSNumeric.Name = "HMSNumeric"
        Me.HMSNumeric.Size = New System.Drawing.Size(41, 20)
        Me.HMSNumeric.TabIndex = 45
        Me.HMSNumeric.TabStop = false
        Me.HMSNumeric.Visible = false
        '
        'HourLB
        '
        Me.HourLB.AutoSize = true
        Me.HourLB.BackColor = System.Drawing.Color.Transparent
        Me.HourLB.Enabled = false
        Me.HourLB.Location = New System.Drawing.Point(168, 56)
        Me.HourLB.Name = "HourLB"
        Me.HourLB.Size = New System.Drawing.Size(19, 14)
        Me.HourLB.TabIndex = 47
        Me.HourLB.Text = "00"
        Me.HourLB.Visible = false
        '
        'MinuteLB
        '
        Me.MinuteLB.AutoSize = true
        Me.MinuteLB.BackColor = System.Drawing.Color.Transparent
        Me.MinuteLB.Enabled = false
        Me.MinuteLB.Location = New System.Drawing.Point(193, 56)
        Me.MinuteLB.Name = "MinuteLB"
        Me.MinuteLB.Size = New System.Drawing.Size(19, 14)
        Me.MinuteLB.TabIndex = 48
        Me.MinuteLB.Text = "00"
        Me.MinuteLB.Visible = false
        '
        'SecondLB
        '
        Me.SecondLB.AutoSize = true
        Me.SecondLB.BackColor = System.Drawing.Color.Transparent
        Me.SecondLB.Enabled = false
        Me.SecondLB.Location = New System.Drawing.Point(218, 56)
        Me.SecondLB.Name = "SecondLB"
        Me.SecondLB.Size = New System.Drawing.Size(19, 14)
        Me.SecondLB.TabIndex = 49
        Me.SecondLB.Text = "00"
        Me.SecondLB.Visible = false
        '
        'Colon2LB
        '
        Me.Colon2LB.AutoSize = true
        Me.Colon2LB.BackColor = System.Drawing.Color.Transparent
        Me.Colon2LB.Location = New System.Drawing.Point(210, 56)
        Me.Colon2LB.MaximumSize = New System.Drawing.Size(8, 14)
        Me.Colon2LB.Name = "Colon2LB"
        Me.Colon2LB.Size = New System.Drawing.Size(8, 14)
        Me.Colon2LB.TabIndex = 50
        Me.Colon2LB.Text = ":"
        Me.Colon2LB.Visible = false
        '
        'Colon1LB
        '
        Me.Colon1LB.AutoSize = true
        Me.Colon1LB.BackColor = System.Drawing.Color.Transparent
        Me.Colon1LB.Location = New System.Drawing.Point(185, 56)
        Me.Colon1LB.MaximumSize = New System.Drawing.Size(8, 14)
        Me.Colon1LB.Name = "Colon1LB"
        Me.Colon1LB.Size = New System.Drawing.Size(8, 14)
        Me.Colon1LB.TabIndex = 51
        Me.Colon1LB.Text = ":"
        Me.Colon1LB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Colon1LB.Visible = false
        '
        'DateTimeLB
        '
        Me.DateTimeLB.AutoSize = true
        Me.DateTimeLB.BackColor = System.Drawing.Color.Transparent
        Me.DateTimeLB.Enabled = false
        Me.DateTimeLB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.DateTimeLB.Location = New System.Drawing.Point(127, 50)
        Me.DateTimeLB.Name = "DateTimeLB"
        Me.DateTimeLB.Size = New System.Drawing.Size(35, 14)
        Me.DateTimeLB.TabIndex = 52
        Me.DateTimeLB.Text = "Time"
        Me.DateTimeLB.Visible = false
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Enabled = false
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ComboBox1.FormattingEnabled = true
        Me.ComboBox1.Items.AddRange(New Object() {"GMT - 12:00", "GMT - 11:00", "GMT - 10:00", "GMT - 09:00", "GMT - 08:00", "GMT - 07:00", "GMT - 06:00", "GMT - 05:00", "GMT - 04:00", "GMT - 03:00", "GMT - 02:00", "GMT - 01:00", "GMT", "GMT + 01:00", "GMT + 02:00", "GMT + 03:00", "GMT + 04:00", "GMT + 05:00", "GMT + 06:00", "GMT + 07:00", "GMT + 08:00", "GMT + 09:00", "GMT + 10:00", "GMT + 11:00", "GMT + 12:00", "GMT + 13:00"})
        Me.ComboBox1.Location = New System.Drawing.Point(130, 96)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(130, 20)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.TabStop = false
        Me.ComboBox1.Visible = false
        '
        'Button2
        '
        Me.Button2.Enabled = false
        Me.Button2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Button2.Location = New System.Drawing.Point(130, 72)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(39, 18)
        Me.Button2.TabIndex = 54
        Me.Button2.Text = "GMT"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.UseVisualStyleBackColor = true
        Me.Button2.Visible = false
        '
        'LocateTheme
        '
        Me.LocateTheme.ShowNewFolderButton = false
        '
        'SelectIcoPIC
        '
        Me.SelectIcoPIC.BackColor = System.Drawing.Color.Gainsboro
        Me.SelectIcoPIC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SelectIcoPIC.Enabled = false
        Me.SelectIcoPIC.Location = New System.Drawing.Point(130, 42)
        Me.SelectIcoPIC.Name = "SelectIcoPIC"
        Me.SelectIcoPIC.Size = New System.Drawing.Size(97, 50)
        Me.SelectIcoPIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.SelectIcoPIC.TabIndex = 56
        Me.SelectIcoPIC.TabStop = false
        Me.SelectIcoPIC.Visible = false
        '
        'ConfigStrip
        '
        Me.ConfigStrip.Image = My.Resources.Resources.Strip_New
        Me.ConfigStrip.Location = New System.Drawing.Point(12, 125)
        Me.ConfigStrip.Name = "ConfigStrip"
        Me.ConfigStrip.Size = New System.Drawing.Size(445, 1)
        Me.ConfigStrip.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ConfigStrip.TabIndex = 4
        Me.ConfigStrip.TabStop = false
        '
        'SetTimer
        '
        Me.SetTimer.Interval = 1000
        '
        'SelectIcoDUD
        '
        Me.SelectIcoDUD.Enabled = false
        Me.SelectIcoDUD.Items.Add("Classic")
        Me.SelectIcoDUD.Items.Add("Halloween")
        Me.SelectIcoDUD.Items.Add("Ebony & Ivory")
        Me.SelectIcoDUD.Items.Add("Ebony & Silver")
        Me.SelectIcoDUD.Location = New System.Drawing.Point(130, 96)
        Me.SelectIcoDUD.Name = "SelectIcoDUD"
        Me.SelectIcoDUD.Size = New System.Drawing.Size(97, 20)
        Me.SelectIcoDUD.TabIndex = 55
        Me.SelectIcoDUD.Text = "Select One"
        Me.SelectIcoDUD.Visible = false
        '
        'LocationLBTN
        '
        Me.LocationLBTN.BackColor = System.Drawing.Color.Gainsboro
        Me.LocationLBTN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LocationLBTN.Location = New System.Drawing.Point(376, 48)
        Me.LocationLBTN.Name = "LocationLBTN"
        Me.LocationLBTN.Size = New System.Drawing.Size(81, 16)
        Me.LocationLBTN.TabIndex = 58
        Me.LocationLBTN.Text = "Location"
        Me.LocationLBTN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Me.ClientSize = New System.Drawing.Size(469, 174)
        Me.Controls.Add(Me.LocationLBTN)
        Me.Controls.Add(Me.NotifyToneLB)
        Me.Controls.Add(Me.SynchronizeCB)
        Me.Controls.Add(Me.SetBTN)
        Me.Controls.Add(Me.ResetBTN)
        Me.Controls.Add(Me.CustomizationOptions_Combo)
        Me.Controls.Add(Me.LocateBTN)
        Me.Controls.Add(Me.PackageBTN)
        Me.Controls.Add(Me.GroupCB)
        Me.Controls.Add(Me.NotWork_Color)
        Me.Controls.Add(Me.WorkEnd_Color)
        Me.Controls.Add(Me.LunchStart_Color)
        Me.Controls.Add(Me.WorkStart_Color)
        Me.Controls.Add(Me.WorkMTB)
        Me.Controls.Add(Me.WorkTimer_CB)
        Me.Controls.Add(Me.Tray_CB)
        Me.Controls.Add(Me.ConfigStrip)
        Me.Controls.Add(Me.Startup_CB)
        Me.Controls.Add(Me.DescriptionLB)
        Me.Controls.Add(Me.Shortcut_CB)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.HMSNumeric)
        Me.Controls.Add(Me.DateTimeLB)
        Me.Controls.Add(Me.HMSLB)
        Me.Controls.Add(Me.HourLB)
        Me.Controls.Add(Me.MinuteLB)
        Me.Controls.Add(Me.SecondLB)
        Me.Controls.Add(Me.Colon1LB)
        Me.Controls.Add(Me.Colon2LB)
        Me.Controls.Add(Me.SelectIcoDUD)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.SelectIcoPIC)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(475, 200)
        Me.MinimumSize = New System.Drawing.Size(475, 200)
        Me.Name = "config"
        Me.ShowInTaskbar = false
        Me.Text = "Configuration"
        Me.ResumeLayout(false)
        Me.PerformLayout

    End Sub
End Class
