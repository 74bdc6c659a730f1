<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.TimeLB = New System.Windows.Forms.Label()
        Me.Local_Time = New System.Windows.Forms.Timer()
        Me.CloseBTN = New System.Windows.Forms.Label()
        Me.DateLB = New System.Windows.Forms.Label()
        Me.AboveBTN = New System.Windows.Forms.Label()
        Me.NDatesLB = New System.Windows.Forms.Label()
        Me.ConfigBTN = New System.Windows.Forms.Label()
        Me.ClockED_Notify = New System.Windows.Forms.NotifyIcon()
        Me.Notify_Time = New System.Windows.Forms.Timer()
        Me.WorkNotifyLB = New System.Windows.Forms.Label()
        Me.WorkStageTT = New System.Windows.Forms.ToolTip()
        Me.Tone_Time = New System.Windows.Forms.Timer()
        Me.ClockED_ContextMenu = New System.Windows.Forms.ContextMenu()
        Me.ContextMenu_SetTD = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_NDates = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Sync = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Sep1 = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_HC = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Config = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Launcher = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Sep2 = New System.Windows.Forms.MenuItem()
        Me.ContextMenu_Exit = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'TimeLB
        '
        Me.TimeLB.AutoSize = True
        Me.TimeLB.BackColor = System.Drawing.Color.Transparent
        Me.TimeLB.Font = New System.Drawing.Font("LiquidCrystal", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimeLB.ForeColor = System.Drawing.Color.DimGray
        Me.TimeLB.Location = New System.Drawing.Point(122, 12)
        Me.TimeLB.MaximumSize = New System.Drawing.Size(61, 12)
        Me.TimeLB.MinimumSize = New System.Drawing.Size(53, 12)
        Me.TimeLB.Name = "TimeLB"
        Me.TimeLB.Size = New System.Drawing.Size(53, 12)
        Me.TimeLB.TabIndex = 0
        Me.TimeLB.Text = "13:21:15"
        Me.TimeLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Local_Time
        '
        Me.Local_Time.Enabled = True
        Me.Local_Time.Interval = 250
        '
        'CloseBTN
        '
        Me.CloseBTN.AutoSize = True
        Me.CloseBTN.BackColor = System.Drawing.Color.Transparent
        Me.CloseBTN.Font = New System.Drawing.Font("Felix Titling", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseBTN.ForeColor = System.Drawing.Color.IndianRed
        Me.CloseBTN.Location = New System.Drawing.Point(260, 32)
        Me.CloseBTN.MaximumSize = New System.Drawing.Size(13, 9)
        Me.CloseBTN.MinimumSize = New System.Drawing.Size(13, 9)
        Me.CloseBTN.Name = "CloseBTN"
        Me.CloseBTN.Size = New System.Drawing.Size(13, 9)
        Me.CloseBTN.TabIndex = 2
        Me.CloseBTN.Text = "x"
        '
        'DateLB
        '
        Me.DateLB.AutoSize = True
        Me.DateLB.BackColor = System.Drawing.Color.Transparent
        Me.DateLB.Font = New System.Drawing.Font("LiquidCrystal", 9.749999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateLB.ForeColor = System.Drawing.Color.DimGray
        Me.DateLB.Location = New System.Drawing.Point(12, 12)
        Me.DateLB.MaximumSize = New System.Drawing.Size(40, 12)
        Me.DateLB.MinimumSize = New System.Drawing.Size(40, 12)
        Me.DateLB.Name = "DateLB"
        Me.DateLB.Size = New System.Drawing.Size(40, 12)
        Me.DateLB.TabIndex = 3
        Me.DateLB.Text = "05/13"
        Me.DateLB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AboveBTN
        '
        Me.AboveBTN.AutoSize = True
        Me.AboveBTN.BackColor = System.Drawing.Color.Transparent
        Me.AboveBTN.Font = New System.Drawing.Font("Felix Titling", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AboveBTN.ForeColor = System.Drawing.Color.IndianRed
        Me.AboveBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AboveBTN.Location = New System.Drawing.Point(241, 32)
        Me.AboveBTN.MaximumSize = New System.Drawing.Size(13, 9)
        Me.AboveBTN.MinimumSize = New System.Drawing.Size(13, 9)
        Me.AboveBTN.Name = "AboveBTN"
        Me.AboveBTN.Size = New System.Drawing.Size(13, 9)
        Me.AboveBTN.TabIndex = 4
        Me.AboveBTN.Text = "O"
        '
        'NDatesLB
        '
        Me.NDatesLB.AutoSize = True
        Me.NDatesLB.BackColor = System.Drawing.Color.Transparent
        Me.NDatesLB.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NDatesLB.ForeColor = System.Drawing.Color.DimGray
        Me.NDatesLB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NDatesLB.Location = New System.Drawing.Point(110, 30)
        Me.NDatesLB.Name = "NDatesLB"
        Me.NDatesLB.Size = New System.Drawing.Size(76, 12)
        Me.NDatesLB.TabIndex = 5
        Me.NDatesLB.Text = "Notable Dates"
        '
        'ConfigBTN
        '
        Me.ConfigBTN.AutoSize = True
        Me.ConfigBTN.BackColor = System.Drawing.Color.Transparent
        Me.ConfigBTN.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfigBTN.ForeColor = System.Drawing.Color.Gray
        Me.ConfigBTN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ConfigBTN.Location = New System.Drawing.Point(28, 29)
        Me.ConfigBTN.Name = "ConfigBTN"
        Me.ConfigBTN.Size = New System.Drawing.Size(40, 12)
        Me.ConfigBTN.TabIndex = 6
        Me.ConfigBTN.Text = "Config."
        '
        'ClockED_Notify
        '
        Me.ClockED_Notify.Icon = CType(resources.GetObject("ClockED_Notify.Icon"), System.Drawing.Icon)
        Me.ClockED_Notify.Text = "Pelronor ClockED"
        '
        'Notify_Time
        '
        Me.Notify_Time.Enabled = True
        Me.Notify_Time.Interval = 1
        '
        'WorkNotifyLB
        '
        Me.WorkNotifyLB.AutoSize = True
        Me.WorkNotifyLB.BackColor = System.Drawing.Color.Transparent
        Me.WorkNotifyLB.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WorkNotifyLB.ForeColor = System.Drawing.Color.ForestGreen
        Me.WorkNotifyLB.Location = New System.Drawing.Point(181, 10)
        Me.WorkNotifyLB.Name = "WorkNotifyLB"
        Me.WorkNotifyLB.Size = New System.Drawing.Size(14, 14)
        Me.WorkNotifyLB.TabIndex = 7
        Me.WorkNotifyLB.Text = "●"
        Me.WorkNotifyLB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.WorkNotifyLB.Visible = False
        '
        'WorkStageTT
        '
        Me.WorkStageTT.BackColor = System.Drawing.Color.Khaki
        '
        'Tone_Time
        '
        Me.Tone_Time.Enabled = True
        Me.Tone_Time.Interval = 7000
        '
        'ClockED_ContextMenu
        '
        Me.ClockED_ContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ContextMenu_SetTD, Me.ContextMenu_NDates, Me.ContextMenu_Sync, Me.ContextMenu_Sep1, Me.ContextMenu_HC, Me.ContextMenu_Config, Me.ContextMenu_Launcher, Me.ContextMenu_Sep2, Me.ContextMenu_Exit})
        '
        'ContextMenu_SetTD
        '
        Me.ContextMenu_SetTD.DefaultItem = True
        Me.ContextMenu_SetTD.Index = 0
        Me.ContextMenu_SetTD.Text = "Set Time / Date"
        '
        'ContextMenu_NDates
        '
        Me.ContextMenu_NDates.Index = 1
        Me.ContextMenu_NDates.Text = "Notable Dates"
        '
        'ContextMenu_Sync
        '
        Me.ContextMenu_Sync.Index = 2
        Me.ContextMenu_Sync.Text = "Sync Time / Date"
        '
        'ContextMenu_Sep1
        '
        Me.ContextMenu_Sep1.Index = 3
        Me.ContextMenu_Sep1.Text = "-"
        '
        'ContextMenu_HC
        '
        Me.ContextMenu_HC.Index = 4
        Me.ContextMenu_HC.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.ContextMenu_HC.Text = "Help Centre"
        '
        'ContextMenu_Config
        '
        Me.ContextMenu_Config.Index = 5
        Me.ContextMenu_Config.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.ContextMenu_Config.Text = "Configuration"
        '
        'ContextMenu_Launcher
        '
        Me.ContextMenu_Launcher.Index = 6
        Me.ContextMenu_Launcher.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.ContextMenu_Launcher.Text = "Launcher"
        '
        'ContextMenu_Sep2
        '
        Me.ContextMenu_Sep2.Index = 7
        Me.ContextMenu_Sep2.Text = "-"
        '
        'ContextMenu_Exit
        '
        Me.ContextMenu_Exit.Index = 8
        Me.ContextMenu_Exit.Text = "Exit"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.ClockED_Back
        Me.ClientSize = New System.Drawing.Size(297, 50)
        Me.Controls.Add(Me.ConfigBTN)
        Me.Controls.Add(Me.AboveBTN)
        Me.Controls.Add(Me.NDatesLB)
        Me.Controls.Add(Me.DateLB)
        Me.Controls.Add(Me.CloseBTN)
        Me.Controls.Add(Me.WorkNotifyLB)
        Me.Controls.Add(Me.TimeLB)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Main"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ClockED"
        Me.TransparencyKey = System.Drawing.Color.Chartreuse
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TimeLB As System.Windows.Forms.Label
    Friend WithEvents Local_Time As System.Windows.Forms.Timer
    Friend WithEvents CloseBTN As System.Windows.Forms.Label
    Friend WithEvents DateLB As System.Windows.Forms.Label
    Friend WithEvents AboveBTN As System.Windows.Forms.Label
    Friend WithEvents NDatesLB As System.Windows.Forms.Label
    Friend WithEvents ConfigBTN As System.Windows.Forms.Label
    Friend WithEvents Notify_Time As System.Windows.Forms.Timer
    Friend WithEvents WorkNotifyLB As System.Windows.Forms.Label
    Friend WithEvents WorkStageTT As System.Windows.Forms.ToolTip
    Friend WithEvents Tone_Time As System.Windows.Forms.Timer
    Friend WithEvents ContextMenu_SetTD As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_NDates As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_Sep1 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_HC As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_Config As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_Launcher As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu_Sep2 As System.Windows.Forms.MenuItem
    Public WithEvents ClockED_ContextMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ContextMenu_Sync As System.Windows.Forms.MenuItem
    Private WithEvents ContextMenu_Exit As System.Windows.Forms.MenuItem
    Friend WithEvents ClockED_Notify As System.Windows.Forms.NotifyIcon

End Class
