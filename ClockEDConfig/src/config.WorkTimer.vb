' Settings-form handlers for the work timer, the notification LED colors and a few shared helpers,
' all kept in the registry. Clicking the time box starts a stepwise entry driven by the shared
' WorkStage counter: each Enter stores one of four times, and the last step hands off to the
' workday checklist, whose checked states are saved per item. The color swatches seed the shared
' WorkStage_Color dialog with their current color and store the result as an ARGB integer.
' BridgeFX closes one of the form's pop-up panels chosen by the shared Side field, so callers set
' Side immediately before each call.
Imports Microsoft.Win32

Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On a left release, closes the other panels and then toggles the workday checklist, saving it
    ''' when it hides and reloading it when it shows; any exception is swallowed.
    ''' </summary>
    Private Sub WorkdaySelectLBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = MouseButtons.Left Then
                ' BridgeFX reads Side, so it is set right before each call; Side 1 may first show
                ' the PresetMode(6) prompt before the date/time editor closes.
                Side = 1 : BridgeFX()
                Side = 2 : BridgeFX()
                ' Each item's checked state is saved as a Boolean under its own text prefixed with
                ' "*", e.g. an item shown as X is stored as "*X".
                If WorkdaySLC.Visible = True Then
                    For q = 0 To WorkdaySLC.Items.Count - 1
                        Registry.SetValue(ProgramSTR, "*" + WorkdaySLC.Items.Item(q).ToString, WorkdaySLC.GetItemChecked(q))
                    Next
                    WorkdaySelectLBTN.Focus()
                    WorkdaySLC.Enabled = False : WorkdaySLC.Visible = False
                Else
                    ' Values never saved load as unchecked; only the first seven items are read
                    ' here.
                    For q = 0 To 6
                        WorkdaySLC.SetItemChecked(q, My.Computer.Registry.GetValue(ProgramSTR, "*" + WorkdaySLC.Items.Item(q).ToString, False))
                    Next
                    WorkdaySLC.Enabled = True : WorkdaySLC.Visible = True
                End If
                WorkdaySelectLBTN.BackColor = Color.DarkSeaGreen
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Either placeholder text starts the sequence: WorkStage moves from 0 (set by Leave) to 1, and
    ''' the unmasked "Work Start" label prompts for the first time.
    ''' </summary>
    Private Sub WorkMTB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkMTB.Click
        If WorkMTB.Text = "i.e. 09:00" Or WorkMTB.Text = "You're Done!" Then
            WorkStage += 1
            WorkMTB.Mask = Nothing
            WorkMTB.Text = "Work Start"
            WorkMTB.TextAlign = HorizontalAlignment.Right
        End If
    End Sub

    Private Sub WorkMTB_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkMTB.Leave
        ' The reset is skipped while the workday list has focus, so stage 4 moving focus into the
        ' list does not restart the sequence.
        If WorkMTB.Focused = False And WorkdaySLC.Focused = False Then
            WorkStage = 0
            With WorkMTB
                .TextAlign = HorizontalAlignment.Right
                .Mask = Nothing : .Text = "i.e. 09:00"
            End With
            With WorkdaySLC
                .Enabled = False : .Visible = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the typed time for the current WorkStage, any other key on a prompt label
    ''' opens the mask for typing, and any key once "Select Workdays" shows saves the checklist.
    ''' </summary>
    Private Sub WorkMTB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WorkMTB.KeyDown
        Side = 1 : BridgeFX() : Side = 2 : BridgeFX()
        ' Only a complete entry is accepted: five characters with no blanks left in the "90:00"
        ' mask, and minutes up to 59. Suppressing the key keeps Enter from reaching the box.
        If e.KeyCode = Keys.Enter And WorkMTB.Text.Contains(" ") = False And WorkMTB.TextLength = 5 And Mid(WorkMTB.Text, 4) <= "59" Then
            e.SuppressKeyPress = True
            ' These are string comparisons on fixed-width text: "08:45" passes, while "24:00" or
            ' "29:15" exceeds "23:59" and is ignored. Likewise "10:75" fails because its minutes,
            ' "75", exceed "59".
            If WorkStage = 1 And WorkMTB.Text <= "23:59" Then
                ' Each accepted stage keeps the time, stores it (stages 1 to 4 use #Work1,
                ' #Lunch1, #Lunch2, #Work2), shows the next label unmasked and advances WorkStage.
                WorkStage_1 = WorkMTB.Text
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Work1", WorkMTB.Text)
                With WorkMTB
                    .Mask = Nothing : .Text = "Lunch Start"
                End With
                WorkStage += 1
            ElseIf WorkStage = 2 And WorkMTB.Text <= "23:59" Then
                Workstage_2 = WorkMTB.Text
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Lunch1", WorkMTB.Text)
                With WorkMTB
                    .Mask = Nothing : .Text = "Lunch End"
                End With
                WorkStage += 1
            ElseIf WorkStage = 3 And WorkMTB.Text <= "23:59" Then
                Workstage_3 = WorkMTB.Text
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Lunch2", WorkMTB.Text)
                With WorkMTB
                    .Mask = Nothing : .Text = "Work End"
                End With
                WorkStage += 1
            ElseIf WorkStage = 4 And WorkMTB.Text <= "23:59" Then
                ' Stage 4 stores only to the registry and leaves WorkStage at 4. It then switches
                ' to workday selection, loading the saved checks and focusing the list.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Work2", WorkMTB.Text)
                With WorkMTB
                    .Mask = Nothing : .Text = "Select Workdays" : .TextAlign = HorizontalAlignment.Center
                End With
                WorkdaySLC.Focus()
                For q = 0 To 6
                    WorkdaySLC.SetItemChecked(q, My.Computer.Registry.GetValue(ProgramSTR, "*" + WorkdaySLC.Items.Item(q).ToString, False))
                Next
                WorkdaySLC.Enabled = True : WorkdaySLC.Visible = True
            End If
        ElseIf e.KeyCode <> Keys.Enter And (WorkMTB.Text = "Work Start" Or WorkMTB.Text = "Lunch Start" Or WorkMTB.Text = "Lunch End" Or WorkMTB.Text = "Work End") Then
            WorkMTB.Text = "" : WorkMTB.Mask = "90:00"
        ElseIf WorkMTB.Text = "Select Workdays" Then
            For q = 0 To WorkdaySLC.Items.Count - 1
                My.Computer.Registry.SetValue(ProgramSTR, "*" + WorkdaySLC.Items.Item(q).ToString, WorkdaySLC.GetItemChecked(q))
            Next
            WorkStage = 0 : DescriptionLB.Focus()
        End If
    End Sub

    Private Sub WorkMTB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkMTB.MouseHover
        DescriptionLB.Text = "Here you can set your work times and days. Work Start, Lunch Start, Lunch End, and Work End. Press enter to set the next time in the day."
    End Sub

    ''' <summary>
    ''' Clears the hint set on hover; every hint pair in this file follows the same pattern.
    ''' </summary>
    Private Sub WorkMTB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkMTB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' The caption text is the state. "!Notify" receives WorkMTB.Enabled after it changes, so it
    ''' becomes False on disabling and True on enabling, along with the four color swatches.
    ''' </summary>
    Private Sub WorkTimerCB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkTimer_CB.Click
        Try
            If WorkTimer_CB.Text = "Disable Work Timer" Then
                WorkMTB.Enabled = False : WorkStart_Color.Enabled = False : LunchStart_Color.Enabled = False
                WorkEnd_Color.Enabled = False : NotWork_Color.Enabled = False
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "!Notify", WorkMTB.Enabled)
                WorkTimer_CB.Text = "Enable Work Timer"
            ElseIf WorkTimer_CB.Text = "Enable Work Timer" Then
                WorkMTB.Enabled = True : WorkStart_Color.Enabled = True : LunchStart_Color.Enabled = True
                WorkEnd_Color.Enabled = True : NotWork_Color.Enabled = True
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "!Notify", WorkMTB.Enabled)
                WorkTimer_CB.Text = "Disable Work Timer"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub WorkTimer_CB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkTimer_CB.MouseHover
        DescriptionLB.Text = "Deterimines whether " + Program + " will notify you about your work."
    End Sub

    Private Sub WorkTimer_CB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkTimer_CB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' The swatch seeds the shared dialog with its current color and then takes whatever Color the
    ''' dialog holds afterward; the dialog's result is not checked. The color is stored as an ARGB
    ''' integer under "!WorkStart".
    ''' </summary>
    Private Sub WorkStart_Color_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WorkStart_Color.MouseClick
        If e.Button = MouseButtons.Left Then
            Try
                WorkStage_Color.Color = WorkStart_Color.BackColor : WorkStage_Color.ShowDialog()
                WorkStart_Color.BackColor = WorkStage_Color.Color
                Registry.SetValue(Program_ConfigSTR, "!WorkStart", WorkStart_Color.BackColor.ToArgb)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub WorkStart_Color_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkStart_Color.MouseHover
        DescriptionLB.Text = "Changes the color of " + Program + "'s notification LED: Work Start."
    End Sub

    Private Sub WorkStart_Color_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkStart_Color.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the Work Start swatch, stored under "!LunchStart".
    ''' </summary>
    Private Sub LunchStart_Color_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LunchStart_Color.MouseClick
        If e.Button = MouseButtons.Left Then
            Try
                WorkStage_Color.Color = LunchStart_Color.BackColor : WorkStage_Color.ShowDialog()
                LunchStart_Color.BackColor = WorkStage_Color.Color
                Registry.SetValue(Program_ConfigSTR, "!LunchStart", LunchStart_Color.BackColor.ToArgb)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LunchStart_Color_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LunchStart_Color.MouseHover
        DescriptionLB.Text = "Changes the color of " + Program + "'s notification LED: Lunch Start."
    End Sub

    Private Sub LunchStart_Color_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LunchStart_Color.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the Work Start swatch, stored under "!WorkEnd".
    ''' </summary>
    Private Sub WorkEnd_Color_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WorkEnd_Color.MouseClick
        If e.Button = MouseButtons.Left Then
            Try
                WorkStage_Color.Color = WorkEnd_Color.BackColor : WorkStage_Color.ShowDialog()
                WorkEnd_Color.BackColor = WorkStage_Color.Color
                Registry.SetValue(Program_ConfigSTR, "!WorkEnd", WorkEnd_Color.BackColor.ToArgb)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub WorkEnd_Color_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkEnd_Color.MouseHover
        DescriptionLB.Text = "Changes the color of " + Program + "'s notification LED: Work End."
    End Sub

    Private Sub WorkEnd_Color_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkEnd_Color.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern as the Work Start swatch, stored under "!NotWork".
    ''' </summary>
    Private Sub NotWork_Color_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotWork_Color.MouseClick
        If e.Button = MouseButtons.Left Then
            Try
                WorkStage_Color.Color = NotWork_Color.BackColor : WorkStage_Color.ShowDialog()
                NotWork_Color.BackColor = WorkStage_Color.Color
                Registry.SetValue(Program_ConfigSTR, "!NotWork", NotWork_Color.BackColor.ToArgb)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub NotWork_Color_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotWork_Color.MouseHover
        DescriptionLB.Text = "Changes the color of " + Program + "'s notification LED: Not Work."
    End Sub

    Private Sub NotWork_Color_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotWork_Color.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Closes the panel chosen by Side: 1 is the date/time editor, 2 the icon picker, 3 the workday
    ''' list. Side is then reset, so each call needs Side set again. An exception ends the call
    ''' silently before that reset.
    ''' </summary>
    Public Sub BridgeFX()
        Try
            If Side = 1 Then
                If DateTimeLB.Visible = True Then
                    ' PresetMode(6) is expected to leave its answer in WDialog. On OK the pending
                    ' time is applied by SetTime, and the editor is hidden and SetTD cleared
                    ' either way.
                    PresetMode(6)
                    If WDialog = Windows.Forms.DialogResult.OK Then
                        SetTime()
                    End If
                    DateTimeLB.Visible = False : HourLB.Visible = False : Colon1LB.Visible = False
                    MinuteLB.Visible = False : Colon2LB.Visible = False : SecondLB.Visible = False
                    HMSLB.Visible = False : HMSNumeric.Visible = False
                    DateTimeLB.Enabled = False : HourLB.Enabled = False : MinuteLB.Enabled = False
                    SecondLB.Enabled = False : HMSLB.Enabled = False : HMSNumeric.Enabled = False : SetTD = False
                End If
            ElseIf Side = 2 Then
                SelectIcoPIC.Visible = False : SelectIcoDUD.Visible = False
                SelectIcoPIC.Enabled = False : SelectIcoDUD.Enabled = False
            ElseIf Side = 3 Then
                ' Side 3 only hides and disables the checklist, without saving its checked states.
                With WorkdaySLC
                    .Enabled = False : .Visible = False
                End With
            End If : Side = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the "~Text" ARGB value from the Config key, defaulting to black when it is absent, and
    ''' applies it to the option checkboxes and the date/time editor labels.
    ''' </summary>
    Public Sub TextColor()
        TxtColor = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED\Config", "~Text", Color.Black.ToArgb)
        WorkTimer_CB.ForeColor = Color.FromArgb(TxtColor) : GroupCB.ForeColor = Color.FromArgb(TxtColor)
        SynchronizeCB.ForeColor = Color.FromArgb(TxtColor) : Tray_CB.ForeColor = Color.FromArgb(TxtColor)
        Startup_CB.ForeColor = Color.FromArgb(TxtColor) : Shortcut_CB.ForeColor = Color.FromArgb(TxtColor)
        DateTimeLB.ForeColor = Color.FromArgb(TxtColor) : HourLB.ForeColor = Color.FromArgb(TxtColor)
        Colon1LB.ForeColor = Color.FromArgb(TxtColor) : MinuteLB.ForeColor = Color.FromArgb(TxtColor)
        Colon2LB.ForeColor = Color.FromArgb(TxtColor) : SecondLB.ForeColor = Color.FromArgb(TxtColor)
        HMSLB.ForeColor = Color.FromArgb(TxtColor)
    End Sub

    ''' <summary>
    ''' Seeds the shared color dialog with the stored color for the entry selected in
    ''' CustomizationOptions_Combo, so the dialog opens on the current setting.
    ''' </summary>
    Public Sub DefaultColor()
        Try
            ' The two "&" entries use shortened value names ("~C&E", "~C&NDates"); every other
            ' entry is stored as "~" plus its own text.
            If CustomizationOptions_Combo.Text <> "Compact & Exit" And CustomizationOptions_Combo.Text <> "Config & NDates" Then
                Dim temp As New Color
                If CustomizationOptions_Combo.Text = "Compact Color" Then
                    temp = Color.WhiteSmoke
                ElseIf CustomizationOptions_Combo.Text = "Description" Then
                    temp = Color.DimGray
                ElseIf CustomizationOptions_Combo.Text = "Full Color" Then
                    temp = Color.DimGray
                ElseIf CustomizationOptions_Combo.Text = "Text" Then
                    temp = Color.Black
                End If
                ' For example, "Text" reads "~Text" with black as the fallback, the same value
                ' TextColor applies. An entry matching none of the four leaves temp as an empty
                ' Color.
                WorkStage_Color.Color = Color.FromArgb(My.Computer.Registry.GetValue(Program_ConfigSTR, "~" + CustomizationOptions_Combo.Text, temp.ToArgb))
            Else
                If CustomizationOptions_Combo.Text = "Compact & Exit" Then
                    WorkStage_Color.Color = Color.FromArgb(My.Computer.Registry.GetValue(Program_ConfigSTR, "~C&E", Color.IndianRed.ToArgb))
                ElseIf CustomizationOptions_Combo.Text = "Config & NDates" Then
                    WorkStage_Color.Color = Color.FromArgb(My.Computer.Registry.GetValue(Program_ConfigSTR, "~C&NDates", Color.DimGray.ToArgb))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shift toggles ResetKeyPress and suppresses the key. Red text marks the flag on, black marks
    ''' it off, and the dropdown is closed in both cases.
    ''' </summary>
    Private Sub CustomizationOptions_Combo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CustomizationOptions_Combo.KeyDown
        Try
            If e.KeyCode = Keys.ShiftKey Then
                e.SuppressKeyPress = True
                If ResetKeyPress = False Then
                    ResetKeyPress = True : CustomizationOptions_Combo.ForeColor = Color.IndianRed : CustomizationOptions_Combo.DroppedDown = False
                Else
                    ResetKeyPress = False : CustomizationOptions_Combo.ForeColor = Color.Black : CustomizationOptions_Combo.DroppedDown = False
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only when ProccessesRunning(Program) returns 1 does this show the PresetMode(8) prompt. An
    ''' OK answer relaunches the application through Application.Restart, and failures at either
    ''' level are swallowed.
    ''' </summary>
    Public Sub RestartDialog()
        Try
            If ProccessesRunning(Program) = 1 Then
                PresetMode(8)
                If WDialog = Windows.Forms.DialogResult.OK Then
                    Try : Application.Restart() : Catch ex As Exception : End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
