' Provides the handlers behind the theme-import button and the manual date/time editor of the
' config form. A chosen theme archive is unpacked into the preference folder, its info file is
' read, and its first record is written to the registry before the application restarts. The
' editor reuses three labels (HourLB, MinuteLB, SecondLB) for either H:M:S or MM.DD.YYYY, switched
' by DateTimeLB's text. A bold font marks the selected component, HMSLB names it, and HMSNumeric
' edits it. The values are held in the shared SetH/SetM/SetS/SetMM/SetDD/SetYYYY fields, and SetTD
' records whether editing is in progress.
Imports System.IO
Imports System.IO.Compression
Imports System.ComponentModel
Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works only for a left click. The whole import sits in one Try, so any failure in the dialog,
    ''' unpacking, XML read or registry writes ends in the error message and exit in the Catch.
    ''' </summary>
    Private Sub LocateBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LocateBTN.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                'Locating File
                Dim REG_UInt32 As Object = Microsoft.Win32.RegistryValueKind.DWord
                ' Both value kinds are held as Object and passed to every SetValue call below as
                ' the RegistryValueKind argument.
                Dim REG_String As Object = Microsoft.Win32.RegistryValueKind.String
                SkinDialog.Title() = "Locate Theme"
                SkinDialog.Filter = "Theme Files|*.zip|All Files|*.*"
                If SkinDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' The import goes ahead only when WDialog is OK after PresetMode(8). Otherwise
                    ' nothing is changed and only the button colour is reset.
                    PresetMode(8)
                    If WDialog = DialogResult.OK Then
                        ''Disposing of Forms
                        Application.OpenForms.Item(0).Visible = False
                        With Application.OpenForms.Item(0)
                            .Visible = False
                            .Icon = Nothing
                            .BackgroundImage.Dispose()
                            .BackColor = Color.White
                        End With
                        Me.Visible = False
                        Me.BackgroundImage.Dispose()
                        Me.BackgroundImage = My.Resources.ClockED_Back_Brand

                        ''Readies Preference Folders
                        If FileIO.FileSystem.DirectoryExists(UsrPref) = True Then
                            ' Clearing and recreating UsrPref means the unpacked theme never mixes
                            ' with files from an earlier theme.
                            FileIO.FileSystem.DeleteDirectory(UsrPref, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        End If
                        FileIO.FileSystem.CreateDirectory(UsrPref)

                        ''Unpacks Theme
                        Unzip_Theme()

                        ''Registry Overview
                        Dim ProgramNotifyTone_STR As String
                        ' The notification tone is written under a key built from Program,
                        ' separate from Program_ConfigSTR. Registry.SetValue creates a missing
                        ' key.
                        ProgramNotifyTone_STR = "HKEY_CURRENT_USER\Software\Pelronor\" & Program & "\"
                        'Work Archives
                        Dim Program_WorkArchive As New theme_settings
                        ' The info file is expected in UsrPref after Unzip_Theme. IgnoreSchema
                        ' loads the rows into the typed theme_settings tables without applying any
                        ' schema in the file.
                        Program_WorkArchive.ReadXml(UsrPref & Program & "_ThemeInfo.cnf", System.Data.XmlReadMode.IgnoreSchema)
                        ' Only the first row of Main is used. With zero rows no registry value is
                        ' written, but the restart below still happens.
                        If Program_WorkArchive.Main.Rows.Count > 0 Then
                            Dim Record1 As theme_settings.MainRow = Program_WorkArchive.Main.Rows(0)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!Icon", Record1.Icon, REG_String)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Compact Color", Record1.CColor, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~C&E", Record1.CEColor, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~C&NDates", Record1.CNColor, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Description", Record1.Description, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Full Color", Record1.FColor, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Text", Record1.Text, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!NotWork", Record1.NotWork, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!WorkStart", Record1.WorkStart, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!LunchStart", Record1.LunchStart, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!WorkEnd", Record1.WorkEnd, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Config", Record1.Config, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Compact", Record1.Compact, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "~Full", Record1.Full, REG_UInt32)
                            Microsoft.Win32.Registry.SetValue(ProgramNotifyTone_STR, "!Notification Tone", Record1.Tone, REG_String)
                        End If

                        ''Restart To Enforce
                        Application.Restart()
                    End If
                End If
            Catch ex As Exception
                ' Any exception shows error code "#1002C-F" through PresetMode_Text and then ends
                ' the message loop and the application.
                PresetMode_Text("#1002C-F", 3, Nothing)
                Application.ExitThread()
                Application.Exit()
            End Try
            ' Runs after the Try whether the dialog was cancelled or declined, so the button
            ' returns to its resting colour.
            LocateBTN.BackColor = Color.Gainsboro
        End If
    End Sub
    ''' <summary>
    ''' Shows help text for the import button while the pointer rests on it. MouseLeave clears it
    ''' again.
    ''' </summary>
    Private Sub LocateBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocateBTN.MouseHover
        DescriptionLB.Text = "Locate a downloaded or archived theme that has been packaged."
    End Sub
    Private Sub LocateBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocateBTN.MouseLeave
        LocateBTN.BackColor = Color.Gainsboro
        DescriptionLB.Text = Nothing
    End Sub
    ''' <summary>
    ''' Starts time editing from a shared context: it reaches the controls and fields through Config
    ''' and does the same thing as the first-click branch of SetBTN_MouseUp. Errors are silently
    ''' ignored.
    ''' </summary>
    Public Shared Sub SetBTN_Sub()
        Try
            Config.SetTimer.Enabled = True
            Config.SetTD = True
            ' Each component is read from a separate DateTime.Now call, so a call made exactly at
            ' a rollover, such as midnight, can mix values from two moments.
            Config.SetH = DateTime.Now.Hour
            Config.SetM = DateTime.Now.Minute
            Config.SetS = DateTime.Now.Second
            Config.SetMM = DateTime.Now.Month
            Config.SetDD = DateTime.Now.Day
            Config.SetYYYY = DateTime.Now.Year
            Config.DateTimeLB.Enabled = True
            Config.HourLB.Enabled = True
            Config.MinuteLB.Enabled = True
            Config.SecondLB.Enabled = True
            Config.HMSLB.Enabled = True
            Config.HMSNumeric.Enabled = True
            Config.DateTimeLB.Text = "Time"
            Config.HMSLB.Text = "H"
            Config.HMSNumeric.Value = Config.SetH
            ' Values below 10 get a leading zero through string concatenation, e.g. hour 7 gives
            ' "0" & "7" = "07".
            If Config.SetH < 10 Then
                Config.HourLB.Text = 0 & CStr(Config.SetH)
            Else
                Config.HourLB.Text = CStr(Config.SetH)
            End If
            If Config.SetM < 10 Then
                Config.MinuteLB.Text = 0 & CStr(Config.SetM)
            Else
                Config.MinuteLB.Text = CStr(Config.SetM)
            End If
            If Config.SetS < 10 Then
                Config.SecondLB.Text = 0 & CStr(Config.SetS)
            Else
                Config.SecondLB.Text = CStr(Config.SetS)
            End If
            ' The bold font marks hour as the selected component. SemiSelect and HourLB_Click test
            ' the font style for the same reason.
            Config.HourLB.Font = Config.BoldSelect
            Config.MinuteLB.Font = Config.NormSelect
            Config.SecondLB.Font = Config.NormSelect
            Config.DateTimeLB.Visible = True
            Config.HourLB.Visible = True
            Config.Colon1LB.Visible = True
            Config.MinuteLB.Visible = True
            Config.Colon2LB.Visible = True
            Config.SecondLB.Visible = True
            Config.HMSLB.Visible = True
            Config.HMSNumeric.Visible = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The string argument is not used. The result is the dialog result of showing Config modally.
    ''' </summary>
    Public Shared Function Start_Config(ByVal Str As String) As System.Windows.Forms.DialogResult
        Return Config.ShowDialog
    End Function
    ''' <summary>
    ''' Starts the Sync_TimeBW background worker and returns Nothing at once. If the worker is
    ''' already running, RunWorkerAsync throws, and the exception is swallowed, so a second request
    ''' is dropped.
    ''' </summary>
    Public Shared Function Sync_Time(ByVal str As String) As Object
        Try
            Sync_TimeBW.RunWorkerAsync()
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Copies HMSNumeric's value into whichever time field has the bold label. Date fields are not
    ''' handled here.
    ''' </summary>
    Sub SemiSelect()
        If HourLB.Font.Style = FontStyle.Bold Then
            SetH = HMSNumeric.Value
        ElseIf MinuteLB.Font.Style = FontStyle.Bold Then
            SetM = HMSNumeric.Value
        ElseIf SecondLB.Font.Style = FontStyle.Bold Then
            SetS = HMSNumeric.Value
        End If
        ' Selects all the digits in the spinner so that typing replaces them, e.g. value 45
        ' selects 2 characters from position 0.
        HMSNumeric.Select(0, HMSNumeric.Value.ToString.Count)
    End Sub
    ''' <summary>
    ''' Reads the user's sTimeFormat and reports 24 when it starts with "HH", otherwise 12. For
    ''' example, "HH:mm:ss" gives 24 and "h:mm:ss tt" gives 12. The default "hh" applies only when
    ''' the value name is absent.
    ''' </summary>
    Sub ClockStyle()
        Dim TimeFormatLB As Label
        Dim TimeFormat As Int32 = 0
        If Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sTimeFormat", "hh").ToString.StartsWith("HH") Then
            TimeFormat = 24
        Else
            TimeFormat = 12
        End If
        ' A new label is created and added on every call, so repeated calls stack labels at the
        ' same point.
        TimeFormatLB = New Label()
        With TimeFormatLB
            .Text = TimeFormat
            .Location = New Point(155, 73)
        End With
        Controls.Add(TimeFormatLB)
    End Sub
    ''' <summary>
    ''' Sets the spinner to the narrow width and position used for every component. HourLB_Click and
    ''' DateTimeLB_Click call this first.
    ''' </summary>
    Sub NotYYYY()
        HMSNumeric.Width = 41
        HMSNumeric.Location = New Point(196, 72)
    End Sub
    Private Sub SetBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetBTN.MouseHover
        DescriptionLB.Text = "Changes the local date and time that " & Program & " uses. These settings don't affect those of an Internet time server."
    End Sub
    Private Sub SetBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetBTN.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub
    ''' <summary>
    ''' A left click runs BridgeFX with Side 2 and then Side 3 and enables SetTimer, then either
    ''' restarts with elevation or toggles editing. A right click runs BridgeFX with Side 1.
    ''' </summary>
    Private Sub SetBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SetBTN.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Try
                ' BridgeFX gets its mode only through the shared Side field, so Side must be set
                ' before each call.
                Side = 2
                BridgeFX()
                Side = 3
                BridgeFX()
                SetTimer.Enabled = True
                ' Without admin rights, "/CA-S" is stored under ProgramSTR's Argument value before
                ' RestartElevated is called, so the marker is in the registry before the new
                ' process starts.
                If UAC.VistaSecurity.IsAdmin = False Then
                    Microsoft.Win32.Registry.SetValue(ProgramSTR, "Argument", "/CA-S")
                    UAC.VistaSecurity.RestartElevated()
                Else
                    ' SetTD false means this click starts editing: the fields are seeded from the
                    ' current clock and the editor is shown in time view with hour selected.
                    If SetTD = False Then
                        SetTD = True
                        SetH = DateTime.Now.Hour
                        SetM = DateTime.Now.Minute
                        SetS = DateTime.Now.Second
                        SetMM = DateTime.Now.Month
                        SetDD = DateTime.Now.Day
                        SetYYYY = DateTime.Now.Year
                        DateTimeLB.Enabled = True
                        HourLB.Enabled = True
                        MinuteLB.Enabled = True
                        SecondLB.Enabled = True
                        HMSLB.Enabled = True
                        HMSNumeric.Enabled = True
                        DateTimeLB.Text = "Time"
                        HMSLB.Text = "H"
                        HMSNumeric.Value = SetH
                        If SetH < 10 Then
                            HourLB.Text = 0 & CStr(SetH)
                        Else
                            HourLB.Text = CStr(SetH)
                        End If
                        If SetM < 10 Then
                            MinuteLB.Text = 0 & CStr(SetM)
                        Else
                            MinuteLB.Text = CStr(SetM)
                        End If
                        If SetS < 10 Then
                            SecondLB.Text = 0 & CStr(SetS)
                        Else
                            SecondLB.Text = CStr(SetS)
                        End If
                        HourLB.Font = BoldSelect
                        MinuteLB.Font = NormSelect
                        SecondLB.Font = NormSelect
                        DateTimeLB.Visible = True
                        HourLB.Visible = True
                        Colon1LB.Visible = True
                        MinuteLB.Visible = True
                        Colon2LB.Visible = True
                        SecondLB.Visible = True
                        HMSLB.Visible = True
                        HMSNumeric.Visible = True
                    Else
                        ' A second click applies the edit. SetTime runs only when WDialog is OK
                        ' after PresetMode(6), but the editor is hidden and SetTD cleared either
                        ' way.
                        PresetMode(6)
                        If WDialog = DialogResult.OK Then
                            SetTime()
                        End If
                        ' When the stored Argument is "/CA-CS", the form closes after the time is
                        ' applied.
                        If Microsoft.Win32.Registry.GetValue(ProgramSTR, "Argument", Nothing) = "/CA-CS" Then
                            Close()
                        End If
                        DateTimeLB.Visible = False
                        HourLB.Visible = False
                        Colon1LB.Visible = False
                        MinuteLB.Visible = False
                        Colon2LB.Visible = False
                        SecondLB.Visible = False
                        HMSLB.Visible = False
                        HMSNumeric.Visible = False
                        DateTimeLB.Enabled = False
                        HourLB.Enabled = False
                        MinuteLB.Enabled = False
                        SecondLB.Enabled = False
                        HMSLB.Enabled = False
                        HMSNumeric.Enabled = False
                        SetTD = False
                    End If
                End If
            Catch ex As Exception
            End Try
        ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then
            Try
                Side = 1
                BridgeFX()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Switches the shared labels between time and date view and always resets the selection to the
    ''' first component (hour or month).
    ''' </summary>
    Private Sub DateTimeLB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimeLB.Click
        Try
            HourLB.Font = BoldSelect
            MinuteLB.Font = NormSelect
            SecondLB.Font = NormSelect
            HMSLB.Location = New Point(196, 72)
            NotYYYY()
            If DateTimeLB.Text = "Time" Then
                DateTimeLB.Text = "Date"
                ' Date view shows month.day.year in the three labels, e.g. month 3, day 9, year
                ' 2024 gives "03", "09", "2024", with "." separators.
                If SetMM < 10 Then
                    HourLB.Text = 0 & CStr(SetMM)
                Else
                    HourLB.Text = CStr(SetMM)
                End If
                Colon1LB.Text = "."
                If SetDD < 10 Then
                    MinuteLB.Text = 0 & CStr(SetDD)
                Else
                    MinuteLB.Text = CStr(SetDD)
                End If
                Colon2LB.Text = "."
                SecondLB.Text = CStr(SetYYYY)
                HMSNumeric.Value = SetMM
                ' HMSLB is moved to fit its text, (164,73) for "MM" and (176,73) for "H".
                HMSLB.Location = New Point(164, 73)
                HMSLB.Text = "MM"
            Else
                DateTimeLB.Text = "Time"
                If SetH < 10 Then
                    HourLB.Text = 0 & CStr(SetH)
                Else
                    HourLB.Text = CStr(SetH)
                End If
                Colon1LB.Text = ":"
                If SetM < 10 Then
                    MinuteLB.Text = 0 & CStr(SetM)
                Else
                    MinuteLB.Text = CStr(SetM)
                End If
                Colon2LB.Text = ":"
                If SetS < 10 Then
                    SecondLB.Text = 0 & CStr(SetS)
                Else
                    SecondLB.Text = CStr(SetS)
                End If
                HMSNumeric.Value = SetH
                HMSLB.Location = New Point(176, 73)
                HMSLB.Text = "H"
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DateTimeLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimeLB.MouseHover
        DescriptionLB.Text = "Changes the 'Date' component to the 'Time' component and vice versa."
    End Sub
    Private Sub DateTimeLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimeLB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub
    ''' <summary>
    ''' Cycles the selection to the next component: H to M to S and back to H, or MM to DD to YYYY
    ''' and back to MM.
    ''' </summary>
    Private Sub HMSLB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HMSLB.Click
        Try
            If HMSLB.Text = "H" Or HMSLB.Text = "MM" Then
                MinuteLB_Click()
            ElseIf HMSLB.Text = "M" Or HMSLB.Text = "DD" Then
                SecondLB_Click()
            ElseIf HMSLB.Text = "S" Or HMSLB.Text = "YYYY" Then
                HourLB_Click()
            End If
            ' HMSLB.Text is read again after the click routine runs, so the message reflects the
            ' component that routine left selected.
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "H" Then
                    DescriptionLB.Text = "You are currently adjusting the hour."
                ElseIf HMSLB.Text = "M" Then
                    DescriptionLB.Text = "You are currently adjusting the minute(s)."
                ElseIf HMSLB.Text = "S" Then
                    DescriptionLB.Text = "You are currently adjusting the second(s)."
                End If
            Else
                If HMSLB.Text = "MM" Then
                    DescriptionLB.Text = "You are currently adjusting the month."
                ElseIf HMSLB.Text = "DD" Then
                    DescriptionLB.Text = "You are currently adjusting the day."
                ElseIf HMSLB.Text = "YYYY" Then
                    DescriptionLB.Text = "You are currently adjusting the year."
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Gives the same messages as the end of HMSLB_Click. A text that does not match the current
    ''' view leaves DescriptionLB unchanged.
    ''' </summary>
    Private Sub HMSLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles HMSLB.MouseHover
        If DateTimeLB.Text = "Time" Then
            If HMSLB.Text = "H" Then
                DescriptionLB.Text = "You are currently adjusting the hour."
            ElseIf HMSLB.Text = "M" Then
                DescriptionLB.Text = "You are currently adjusting the minute(s)."
            ElseIf HMSLB.Text = "S" Then
                DescriptionLB.Text = "You are currently adjusting the second(s)."
            End If
        Else
            If HMSLB.Text = "MM" Then
                DescriptionLB.Text = "You are currently adjusting the month."
            ElseIf HMSLB.Text = "DD" Then
                DescriptionLB.Text = "You are currently adjusting the day."
            ElseIf HMSLB.Text = "YYYY" Then
                DescriptionLB.Text = "You are currently adjusting the year."
            End If
        End If
    End Sub
    Private Sub HMSLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HMSLB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub
    ''' <summary>
    ''' Parameterless overload, so HMSLB_Click can select the first component without event
    ''' arguments. The Click handler below forwards to it.
    ''' </summary>
    Public Sub HourLB_Click()
        Try
            HourLB.Font = BoldSelect
            MinuteLB.Font = NormSelect
            SecondLB.Font = NormSelect
            ' NotYYYY resets the spinner's size. HMSLB's location set here is replaced inside each
            ' branch below.
            HMSLB.Location = New Point(196, 72)
            NotYYYY()
            If DateTimeLB.Text = "Time" Then
                HMSLB.Text = "H"
                HMSLB.Location = New Point(174, 73)
                If SetH < 10 Then
                    HourLB.Text = 0 & CStr(SetH)
                Else
                    HourLB.Text = CStr(SetH)
                End If
                ' If the stored value lies outside the spinner's Minimum/Maximum, assigning Value
                ' throws and the Catch silently ends the routine.
                HMSNumeric.Value = SetH
            Else
                HMSLB.Text = "MM"
                HMSLB.Location = New Point(164, 73)
                If SetMM < 10 Then
                    HourLB.Text = 0 & CStr(SetMM)
                Else
                    HourLB.Text = CStr(SetMM)
                End If
                HMSNumeric.Value = SetMM
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub HourLB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HourLB.Click
        HourLB_Click()
    End Sub
    ''' <summary>
    ''' Validates text typed into the first label against the active component: hour 0–23 in time
    ''' view, month 1–12 in date view. Comparisons convert the label text to a number implicitly, so
    ''' non-numeric text throws and is ignored by the Catch.
    ''' </summary>
    Private Sub HourLB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HourLB.TextChanged
        Try
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "H" Then
                    ' Out-of-range text, e.g. "25", writes the stored value back into the label.
                    ' That assignment raises TextChanged again, and the second pass accepts the
                    ' restored value.
                    If HourLB.Text <= 23 Then
                        If HourLB.Text < 10 Then
                            SetH = HourLB.Text
                            SetH.ToString.Remove(0, 1)
                        Else
                            SetH = HourLB.Text
                        End If
                    Else
                        HourLB.Text = SetH
                        HMSNumeric.Value = SetH
                    End If
                    HMSNumeric.Value = SetH
                End If
            Else
                If HMSLB.Text = "MM" Then
                    ' Months outside 1 to 12, such as "0" or "13", are rejected the same way and
                    ' restored from SetMM.
                    If HourLB.Text <= 12 And HourLB.Text >= 1 Then
                        If HourLB.Text < 10 Then
                            SetMM = HourLB.Text
                            SetMM.ToString.Remove(0, 1)
                        Else
                            SetMM = HourLB.Text
                        End If
                    Else
                        HourLB.Text = SetMM
                        HMSNumeric.Value = SetMM
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Hover help for the first label depends on the view, because the same label shows the hour in
    ''' time view and the month in date view.
    ''' </summary>
    Private Sub HourLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles HourLB.MouseHover
        If DateTimeLB.Text = "Time" Then
            DescriptionLB.Text = "Adjust the hour."
        Else
            DescriptionLB.Text = "Adjust the month."
        End If
    End Sub
    Private Sub HourLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HourLB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub
End Class
