<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NDates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NDates))
        Me.NDateTxt = New System.Windows.Forms.TextBox
        Me.DatePicker = New System.Windows.Forms.DateTimePicker
        Me.TimeSpecPicBTN = New System.Windows.Forms.PictureBox
        Me.ResetPicBTN = New System.Windows.Forms.PictureBox
        Me.LearnMorePicBTN = New System.Windows.Forms.PictureBox
        Me.DeletePicBTN = New System.Windows.Forms.PictureBox
        Me.SavePicBTN = New System.Windows.Forms.PictureBox
        Me.DelPicBTN = New System.Windows.Forms.PictureBox
        Me.AddPicBTN = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'NDateTxt
        '
        Me.NDateTxt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NDateTxt.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.NDateTxt.Location = New System.Drawing.Point(12, 73)
        Me.NDateTxt.Multiline = True
        Me.NDateTxt.Name = "NDateTxt"
        Me.NDateTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NDateTxt.Size = New System.Drawing.Size(553, 110)
        Me.NDateTxt.TabIndex = 1
        '
        'DatePicker
        '
        Me.DatePicker.CustomFormat = "MM/dd"
        Me.DatePicker.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DatePicker.Location = New System.Drawing.Point(497, 194)
        Me.DatePicker.MaxDate = New Date(2094, 2, 2, 0, 0, 0, 0)
        Me.DatePicker.MinDate = New Date(1994, 2, 2, 0, 0, 0, 0)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(61, 21)
        Me.DatePicker.TabIndex = 6
        Me.DatePicker.TabStop = False
        Me.DatePicker.Value = New Date(2011, 5, 13, 0, 0, 0, 0)
        '
        'TimeSpecPicBTN
        '
        Me.TimeSpecPicBTN.BackColor = System.Drawing.Color.Transparent
        Me.TimeSpecPicBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.TimeSpecPicBTN.Location = New System.Drawing.Point(326, 192)
        Me.TimeSpecPicBTN.Name = "TimeSpecPicBTN"
        Me.TimeSpecPicBTN.Size = New System.Drawing.Size(27, 27)
        Me.TimeSpecPicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TimeSpecPicBTN.TabIndex = 20
        Me.TimeSpecPicBTN.TabStop = False
        '
        'ResetPicBTN
        '
        Me.ResetPicBTN.BackColor = System.Drawing.Color.Transparent
        Me.ResetPicBTN.Image = Global.ClockED.My.Resources.Resources.NDatesTB_Reset
        Me.ResetPicBTN.Location = New System.Drawing.Point(103, 194)
        Me.ResetPicBTN.Name = "ResetPicBTN"
        Me.ResetPicBTN.Size = New System.Drawing.Size(40, 23)
        Me.ResetPicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ResetPicBTN.TabIndex = 19
        Me.ResetPicBTN.TabStop = False
        '
        'LearnMorePicBTN
        '
        Me.LearnMorePicBTN.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LearnMorePicBTN.BackColor = System.Drawing.Color.Transparent
        Me.LearnMorePicBTN.Cursor = System.Windows.Forms.Cursors.Help
        Me.LearnMorePicBTN.Image = CType(resources.GetObject("LearnMorePicBTN.Image"), System.Drawing.Image)
        Me.LearnMorePicBTN.Location = New System.Drawing.Point(450, 44)
        Me.LearnMorePicBTN.Name = "LearnMorePicBTN"
        Me.LearnMorePicBTN.Size = New System.Drawing.Size(106, 16)
        Me.LearnMorePicBTN.TabIndex = 18
        Me.LearnMorePicBTN.TabStop = False
        Me.LearnMorePicBTN.Visible = False
        '
        'DeletePicBTN
        '
        Me.DeletePicBTN.BackColor = System.Drawing.Color.Transparent
        Me.DeletePicBTN.Image = Global.ClockED.My.Resources.Resources.NDatesTB_Del
        Me.DeletePicBTN.Location = New System.Drawing.Point(60, 194)
        Me.DeletePicBTN.Name = "DeletePicBTN"
        Me.DeletePicBTN.Size = New System.Drawing.Size(40, 23)
        Me.DeletePicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DeletePicBTN.TabIndex = 17
        Me.DeletePicBTN.TabStop = False
        '
        'SavePicBTN
        '
        Me.SavePicBTN.BackColor = System.Drawing.Color.Transparent
        Me.SavePicBTN.Image = CType(resources.GetObject("SavePicBTN.Image"), System.Drawing.Image)
        Me.SavePicBTN.Location = New System.Drawing.Point(17, 194)
        Me.SavePicBTN.Name = "SavePicBTN"
        Me.SavePicBTN.Size = New System.Drawing.Size(40, 23)
        Me.SavePicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.SavePicBTN.TabIndex = 16
        Me.SavePicBTN.TabStop = False
        '
        'DelPicBTN
        '
        Me.DelPicBTN.BackColor = System.Drawing.Color.Transparent
        Me.DelPicBTN.Image = CType(resources.GetObject("DelPicBTN.Image"), System.Drawing.Image)
        Me.DelPicBTN.Location = New System.Drawing.Point(209, 194)
        Me.DelPicBTN.Name = "DelPicBTN"
        Me.DelPicBTN.Size = New System.Drawing.Size(26, 23)
        Me.DelPicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DelPicBTN.TabIndex = 15
        Me.DelPicBTN.TabStop = False
        '
        'AddPicBTN
        '
        Me.AddPicBTN.BackColor = System.Drawing.Color.Transparent
        Me.AddPicBTN.Image = Global.ClockED.My.Resources.Resources.Add_Delete_Back_Small_Add
        Me.AddPicBTN.Location = New System.Drawing.Point(184, 194)
        Me.AddPicBTN.Name = "AddPicBTN"
        Me.AddPicBTN.Size = New System.Drawing.Size(26, 23)
        Me.AddPicBTN.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.AddPicBTN.TabIndex = 14
        Me.AddPicBTN.TabStop = False
        '
        'NDates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(576, 223)
        Me.Controls.Add(Me.TimeSpecPicBTN)
        Me.Controls.Add(Me.ResetPicBTN)
        Me.Controls.Add(Me.LearnMorePicBTN)
        Me.Controls.Add(Me.DeletePicBTN)
        Me.Controls.Add(Me.SavePicBTN)
        Me.Controls.Add(Me.DelPicBTN)
        Me.Controls.Add(Me.AddPicBTN)
        Me.Controls.Add(Me.DatePicker)
        Me.Controls.Add(Me.NDateTxt)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NDates"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ClockED: Notable Dates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NDateTxt As System.Windows.Forms.TextBox
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents AddPicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents DelPicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents SavePicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents DeletePicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents LearnMorePicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents ResetPicBTN As System.Windows.Forms.PictureBox
    Friend WithEvents TimeSpecPicBTN As System.Windows.Forms.PictureBox
End Class
