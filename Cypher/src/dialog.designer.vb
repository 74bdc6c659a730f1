<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dialog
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
        Me.WDialog_TabLayout = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.WebwareAd = New System.Windows.Forms.PictureBox
        Me.MsgLB = New System.Windows.Forms.Label
        Me.MsgIconPIC = New System.Windows.Forms.PictureBox
        Me.AdCycle = New System.Windows.Forms.Timer
        Me.DownloadAds = New System.ComponentModel.BackgroundWorker
        Me.Spec_AdCycle = New System.Windows.Forms.Timer
        Me.WDialog_TabLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'WDialog_TabLayout
        '
        Me.WDialog_TabLayout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WDialog_TabLayout.BackColor = System.Drawing.Color.Transparent
        Me.WDialog_TabLayout.ColumnCount = 2
        Me.WDialog_TabLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.WDialog_TabLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.WDialog_TabLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.WDialog_TabLayout.Controls.Add(Me.OK_Button, 0, 0)
        Me.WDialog_TabLayout.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.WDialog_TabLayout.Location = New System.Drawing.Point(200, 74)
        Me.WDialog_TabLayout.MaximumSize = New System.Drawing.Size(140, 31)
        Me.WDialog_TabLayout.MinimumSize = New System.Drawing.Size(140, 31)
        Me.WDialog_TabLayout.Name = "WDialog_TabLayout"
        Me.WDialog_TabLayout.RowCount = 1
        Me.WDialog_TabLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.WDialog_TabLayout.Size = New System.Drawing.Size(140, 31)
        Me.WDialog_TabLayout.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(3, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(64, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(74, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(62, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'WebwareAd
        '
        Me.WebwareAd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.WebwareAd.BackColor = System.Drawing.Color.Transparent
        Me.WebwareAd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WebwareAd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.WebwareAd.Location = New System.Drawing.Point(-1, 74)
        Me.WebwareAd.Name = "WebwareAd"
        Me.WebwareAd.Size = New System.Drawing.Size(200, 31)
        Me.WebwareAd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.WebwareAd.TabIndex = 3
        Me.WebwareAd.TabStop = False
        '
        'MsgLB
        '
        Me.MsgLB.AutoEllipsis = True
        Me.MsgLB.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.MsgLB.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsgLB.ForeColor = System.Drawing.Color.Black
        Me.MsgLB.Location = New System.Drawing.Point(93, 0)
        Me.MsgLB.MaximumSize = New System.Drawing.Size(0, 246)
        Me.MsgLB.MinimumSize = New System.Drawing.Size(246, 68)
        Me.MsgLB.Name = "MsgLB"
        Me.MsgLB.Size = New System.Drawing.Size(246, 68)
        Me.MsgLB.TabIndex = 1
        Me.MsgLB.Text = "Stare at my face, for it is the face of evil." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- Edward Hyde"
        Me.MsgLB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MsgLB.UseMnemonic = False
        '
        'MsgIconPIC
        '
        Me.MsgIconPIC.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.MsgIconPIC.Location = New System.Drawing.Point(-1, 0)
        Me.MsgIconPIC.MaximumSize = New System.Drawing.Size(95, 68)
        Me.MsgIconPIC.MinimumSize = New System.Drawing.Size(95, 68)
        Me.MsgIconPIC.Name = "MsgIconPIC"
        Me.MsgIconPIC.Size = New System.Drawing.Size(95, 68)
        Me.MsgIconPIC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.MsgIconPIC.TabIndex = 4
        Me.MsgIconPIC.TabStop = False
        '
        'AdCycle
        '
        Me.AdCycle.Interval = 1000
        '
        'DownloadAds
        '
        '
        'Spec_AdCycle
        '
        Me.Spec_AdCycle.Interval = 1000
        '
        'dialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(339, 104)
        Me.Controls.Add(Me.WebwareAd)
        Me.Controls.Add(Me.WDialog_TabLayout)
        Me.Controls.Add(Me.MsgLB)
        Me.Controls.Add(Me.MsgIconPIC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(345, 130)
        Me.Name = "dialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pelronor Webware Hybrid Dialog Box"
        Me.WDialog_TabLayout.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WDialog_TabLayout As System.Windows.Forms.TableLayoutPanel
    Public WithEvents MsgLB As System.Windows.Forms.Label
    Public WithEvents WebwareAd As System.Windows.Forms.PictureBox
    Public WithEvents MsgIconPIC As System.Windows.Forms.PictureBox
    Public WithEvents OK_Button As System.Windows.Forms.Button
    Public WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents AdCycle As System.Windows.Forms.Timer
    Public WithEvents DownloadAds As System.ComponentModel.BackgroundWorker
    Friend WithEvents Spec_AdCycle As System.Windows.Forms.Timer

End Class
