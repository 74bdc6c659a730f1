' Handles the options window's controls, turning each click or check change into a registry value,
' a copied sound file or a desktop shortcut, while hovering a control fills DescriptionLB with
' help text and leaving clears it. Several labels act as buttons whose BackColor or Text doubles
' as their state: MouseDown sets a pressed color, MouseClick acts only when that pressed color is
' present, and MouseLeave restores the idle color. The location editor swaps the Location label
' for a left arrow, a Center label and a right arrow, which shift or reset the stored Location
' value until a right-click restores the single label. The synchronization and reset options need
' administrator rights, so without them an argument string is stored under ProgramSTR before
' UAC.VistaSecurity.RestartElevated is called. Many handlers swallow exceptions, and a few report
' them through PresetMode_Text.
Imports Microsoft.Win32

Partial Public Class config
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"
    ' Public

    ' Private
#End Region

#Region "Controls"
    ''' <summary>
    ''' Label used as a two-state toggle: SkyBlue means the tone is on and IndianRed means it is
    ''' off, with SteelBlue and Firebrick as their pressed forms set by PlayTone_MouseDown.
    ''' </summary>
    Public WithEvents PlayToneLBTN As System.Windows.Forms.Label
    ''' <summary>
    ''' Label whose left press turns it ForestGreen; none of these handlers gives it another color
    ''' afterwards.
    ''' </summary>
    Public WithEvents WorkdaySelectLBTN As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' Stores the form's screen position as X and Y under the Config key, then hides and disposes
    ''' the form; a registry failure skips the hiding and disposing as well.
    ''' </summary>
    Private Sub main_config_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED\Config", "X", Me.Location.X)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED\Config", "Y", Me.Location.Y)
            Me.Visible = False
            Me.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the help text when the pointer rests on the form itself rather than on one of the
    ''' option controls.
    ''' </summary>
    Private Sub config_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        DescriptionLB.Text = Nothing
    End Sub

#Region "MINIMIZE"
    Private Sub Tray_CB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_CB.CheckStateChanged
        Try
            ' Stores the box's CheckState as Minimize under the program's key on every change,
            ' including changes made from code.
            Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\" & Program, "Minimize", Me.Tray_CB.CheckState)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Tray_CB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_CB.MouseHover
        DescriptionLB.Text = "You can specify whether " & Program & " should start minimized in the notification tray."
    End Sub

    Private Sub Tray_CB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray_CB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

#End Region

#Region "NOTIFICATION TONE"
    Private Sub NotifyToneLB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyToneLB.MouseDown
        Try
            ' Gives the pressed look: the sunken border lasts until MouseUp or MouseLeave restores
            ' FixedSingle. The dialog's title and WAV-only filter are set here, and MouseUp
            ' retitles it before showing it.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                NotifyToneLB.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                LocateDialog.Title = Program & " Configuration Utility"
                LocateDialog.Filter = "WAV Audio Files (*.wav)|*.wav"
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NotifyToneLB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyToneLB.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                NotifyToneLB.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                LocateDialog.Title = "Select Notification Tone"
                LocateDialog.ShowDialog()
                ' The chosen WAV is copied into UsrPref as Tone.wav, overwriting any earlier tone,
                ' so the playback in this file always uses that fixed name; any failure here or in
                ' playback skips the color and registry update below.
                FileIO.FileSystem.CopyFile(LocateDialog.FileName, UsrPref & "\Tone.wav", True)
                ' WaitToComplete blocks the form until the sample has finished playing.
                My.Computer.Audio.Play(UsrPref & "\Tone.wav", AudioPlayMode.WaitToComplete)
                PlayToneLBTN.BackColor = Drawing.Color.SkyBlue
                ' Choosing a tone also switches the tone on, matching the SkyBlue color set just
                ' above.
                Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\" & Program, "!Notification Tone", "True")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NotifyToneLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyToneLB.MouseHover
        DescriptionLB.Text = "Change the tone that signals NDates."
    End Sub

    Private Sub NotifyToneLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyToneLB.MouseLeave
        NotifyToneLB.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Acts only on a pressed color, so it does something only after PlayTone_MouseDown: Firebrick
    ''' (pressed while off) tries to turn the tone on, SteelBlue (pressed while on) turns it off,
    ''' and an idle color leaves everything unchanged.
    ''' </summary>
    Sub PlayToneLBTN_MouseClick()
        Try
            With PlayToneLBTN
                If .BackColor = Drawing.Color.Firebrick Then
                    ' If tone is not found.
                    If FileIO.FileSystem.FileExists(UsrPref & "\Tone.wav") = False Then
                        ' Prompt for tone selection.
                        PresetMode_Text("You are required to first select a tone.", 2, Nothing)
                        ' WDialog holds the answer to the prompt just shown; only OK leads to the
                        ' file dialog, and cancelling that dialog skips the copy.
                        If WDialog = Windows.Forms.DialogResult.OK Then
                            LocateDialog.Title = Program & " Configuration Utility"
                            LocateDialog.Filter = "WAV Audio Files (*.wav)|*.wav"
                            If LocateDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then

                            Else
                                FileIO.FileSystem.CopyFile(LocateDialog.FileName, UsrPref & "\Tone.wav", True)
                                My.Computer.Audio.Play(UsrPref & "\Tone.wav", AudioPlayMode.WaitToComplete)
                            End If
                        End If
                    End If
                    ' If tone is found.
                    If FileIO.FileSystem.FileExists(UsrPref & "\Tone.wav") Then
                        ' The tone is switched on only when Tone.wav exists at this point, whether
                        ' it was already present or was just copied; otherwise the label returns
                        ' to the idle off color and the stored setting stays as it was.
                        My.Computer.Registry.SetValue(ProgramSTR, "!Notification Tone", "True")
                        .BackColor = Drawing.Color.SkyBlue
                    Else
                        .BackColor = Drawing.Color.IndianRed
                    End If
                ElseIf .BackColor = Drawing.Color.SteelBlue Then
                    ' Turning the tone off keeps Tone.wav in UsrPref, so turning it on later needs
                    ' no new selection.
                    My.Computer.Registry.SetValue(ProgramSTR, "!Notification Tone", "False")
                    .BackColor = Drawing.Color.IndianRed
                End If
            End With
        Catch ex As Exception
            ' ErrorToString without an argument gives the message of the current Err object, which
            ' is then shown through PresetMode_Text.
            PresetMode_Text(ErrorToString, 2, Nothing)
        End Try
    End Sub

    Sub PlayToneLBTN_MouseDoubleClick()
        ' A quick second press arrives as a double-click rather than a click, so it is routed to
        ' the same toggle logic; PlayTone_MouseDown has set the pressed color again by then.
        PlayToneLBTN_MouseClick()
    End Sub

    Private Sub PlayTone_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            With PlayToneLBTN
                ' Maps each idle color to its pressed form; any other color is left alone.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If .BackColor = Drawing.Color.SkyBlue Then
                        .BackColor = Drawing.Color.SteelBlue
                    ElseIf .BackColor = Drawing.Color.IndianRed Then
                        .BackColor = Drawing.Color.Firebrick
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PlayTone_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        DescriptionLB.Text = "Enables or disables the Notable Date Tone."
    End Sub

    Private Sub PlayToneLBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With PlayToneLBTN
                ' Undoes a pressed color so that the label shows the real toggle state again after
                ' a press that was not completed on it.
                If .BackColor = Drawing.Color.SteelBlue Then
                    .BackColor = Drawing.Color.SkyBlue
                ElseIf .BackColor = Drawing.Color.Firebrick Then
                    .BackColor = Drawing.Color.IndianRed
                End If
            End With
            DescriptionLB.Text = Nothing
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "LOCATION"
    Public WithEvents Locate_LeftLBTN As Label
    Public WithEvents Locate_RightLBTN As Label

    ''' <summary>
    ''' Leaves edit mode by removing both arrow labels and giving LocationLBTN back its full span:
    ''' the left arrow at 376–391, Center at 391–441 and the right arrow at 441–456 cover the same
    ''' strip as the 81-pixel label from 376 to 456.
    ''' </summary>
    Public Sub Location_Done()
        Me.Controls.Remove(Locate_LeftLBTN)
        LocationLBTN.Visible = False
        Me.Controls.Remove(Locate_RightLBTN)
        With LocationLBTN
            .Location = New Drawing.Point(376, 48)
            .Size = New Drawing.Size(81, 16)
            ' Setting the text back to "Location" switches LocationLBTN_MouseClick, MouseDown and
            ' MouseHover back to normal mode.
            .Text = "Location"
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Shared handler that clears the help text.
    ''' </summary>
    Private Sub Description_Nothing(ByVal sender As Object, ByVal e As System.EventArgs)
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' The label's Text is the mode flag. "Location" means normal mode, where a left click opens
    ''' the editor; any other text means edit mode, where a left click stores a centered position. A
    ''' right click closes the editor in either mode.
    ''' </summary>
    Public Sub LocationLBTN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LocationLBTN.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If LocationLBTN.Text = "Location" Then
                    ' Each arrow is set up while hidden and added to the form's controls, and all
                    ' three labels become visible together at the end.
                    With Locate_LeftLBTN
                        .Visible = False
                        .Enabled = True
                        .Location = New Point(376, 48)
                        .Size = New Size(16, 16)
                        .BackColor = Drawing.Color.IndianRed
                        .ForeColor = Drawing.Color.Black
                        .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                        .Text = "◄"
                        .TextAlign = ContentAlignment.TopCenter
                        .BringToFront()
                        Me.Controls.Add(Locate_LeftLBTN)
                    End With
                    With Locate_RightLBTN
                        .Visible = False
                        .Enabled = True
                        .Location = New Point(441, 48)
                        .Size = New Size(16, 16)
                        .BackColor = Drawing.Color.IndianRed
                        .ForeColor = Drawing.Color.Black
                        .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                        .Text = "►"
                        .TextAlign = ContentAlignment.TopCenter
                        .BringToFront()
                        Me.Controls.Add(Locate_RightLBTN)
                    End With
                    With LocationLBTN
                        .Visible = False
                        .Location = New Point(391, 48)
                        .Size = New Size(51, 16)
                        .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                        .Text = "Center"
                        ' Sent to the back so that the one-pixel overlaps at 391 and 441 are drawn
                        ' by the arrows.
                        .SendToBack()
                    End With

                    Locate_RightLBTN.Visible = True
                    LocationLBTN.Visible = True
                    Locate_LeftLBTN.Visible = True
                Else
                    ' Left edge that centers a 297-pixel-wide window in the work area: on a
                    ' 1920-pixel work area this is 960 - 148.5 = 811.5.
                    Dim Current_Width As Double = ((My.Computer.Screen.WorkingArea.Width / 2) - (297 / 2))
                    Dim Registry_Location As Integer = Registry.GetValue(ProgramSTR, "Location", Current_Width)
                    ' The centered value replaces whatever Location held and is stored as a DWord.
                    Registry.SetValue(ProgramSTR, "Location", Current_Width, RegistryValueKind.DWord)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                Location_Done()
            End If
            ' Runs after both buttons and undoes either pressed look set by
            ' LocationLBTN_MouseDown.
            LocationLBTN.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            LocationLBTN.BackColor = Drawing.Color.Gainsboro
        Catch ex As Exception
            PresetMode_Text(ErrorToString, 2, Nothing)
        End Try
    End Sub

    Public Sub LocationLBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LocationLBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The pressed look depends on the mode: a sunken border in normal mode and a Silver
            ' background in edit mode.
            If LocationLBTN.Text = "Location" Then
                LocationLBTN.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            Else
                LocationLBTN.BackColor = Drawing.Color.Silver
            End If
        End If
    End Sub

    Private Sub LocationLBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LocationLBTN.MouseHover
        Dim DescriptionText As String = Nothing
        If LocationLBTN.Text = "Location" Then
            DescriptionText = "Change the horizontal location of ClockED."
        Else
            DescriptionText = "Move ClockED to the center of the screen. Right-click when you are finished."
        End If
        DescriptionLB.Text = DescriptionText
    End Sub

    Private Sub LocationLBTN_MouseLeave()
        Try
            ' Clears the Silver pressed look left from edit mode along with the help text.
            LocationLBTN.BackColor = Drawing.Color.Gainsboro
            DescriptionLB.Text = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Locate_LeftLBTN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_LeftLBTN.MouseClick
        Try
            ' Moves only when the press began on this arrow, which MouseDown marks with Firebrick;
            ' each click or double-click is one 10-pixel step.
            If e.Button = Windows.Forms.MouseButtons.Left And Locate_LeftLBTN.BackColor = Drawing.Color.Firebrick Then
                Dim Current_Width As Double = ((My.Computer.Screen.WorkingArea.Width / 2) - (297 / 2))
                ' With no stored value the centered default is used. Its Double is converted to
                ' Integer by rounding half to even, so 811.5 becomes 812 and the first left click
                ' stores 802.
                Dim Registry_Location As Integer = Registry.GetValue(ProgramSTR, "Location", Current_Width)
                ' Moves only while the stored value is positive: from 5 a click stores -5, and
                ' after that neither arrow changes it.
                If Registry_Location > 0 Then
                    Registry.SetValue(ProgramSTR, "Location", Registry_Location - 10, RegistryValueKind.DWord)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                Location_Done()
            End If
        Catch ex As Exception

        End Try
        ' Reset outside the Try so the idle color returns even when reading or writing the
        ' registry fails.
        Locate_LeftLBTN.BackColor = Drawing.Color.IndianRed
    End Sub

    Private Sub Locate_LeftLBTN_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_LeftLBTN.MouseDoubleClick
        ' A double-click counts as one more step, so two quick clicks move 20 pixels.
        Locate_LeftLBTN_MouseClick(sender, e)
    End Sub

    Sub Locate_LeftLBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_LeftLBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Firebrick marks a press in progress; MouseClick checks for it, and the click itself
            ' or MouseLeave restores IndianRed.
            Locate_LeftLBTN.BackColor = Drawing.Color.Firebrick
        End If
    End Sub

    Private Sub Locate_LeftLBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Locate_LeftLBTN.MouseHover
        DescriptionLB.Text = "Move ClockED left. Right-click when you are finished."
    End Sub

    Private Sub Locate_LeftLBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Locate_LeftLBTN.MouseLeave
        Try
            Locate_LeftLBTN.BackColor = Drawing.Color.IndianRed
            DescriptionLB.Text = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Locate_RightLBTN_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_RightLBTN.MouseClick
        Try
            ' Mirrors the left arrow but adds 10 instead of subtracting it, and again nothing is
            ' written unless the current value is above 0.
            If e.Button = Windows.Forms.MouseButtons.Left And Locate_RightLBTN.BackColor = Drawing.Color.Firebrick Then
                Dim Current_Width As Double = ((My.Computer.Screen.WorkingArea.Width / 2) - (297 / 2))
                Dim Registry_Location As Integer = Registry.GetValue(ProgramSTR, "Location", Current_Width)
                If Registry_Location > 0 Then
                    Registry.SetValue(ProgramSTR, "Location", Registry_Location + 10, RegistryValueKind.DWord)
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                Location_Done()
            End If
        Catch ex As Exception

        End Try
        ' Reset outside the Try so the idle color returns whatever happened above.
        Locate_RightLBTN.BackColor = Drawing.Color.IndianRed
    End Sub

    Private Sub Locate_RightLBTN_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_RightLBTN.MouseDoubleClick
        Locate_RightLBTN_MouseClick(sender, e)
    End Sub

    Sub Locate_RightLBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Locate_RightLBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Locate_RightLBTN.BackColor = Drawing.Color.Firebrick
        End If
    End Sub

    Private Sub Locate_RightLBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Locate_RightLBTN.MouseHover
        DescriptionLB.Text = "Move ClockED right. Right-click when you are finished."
    End Sub

    Private Sub Locate_RightLBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Locate_RightLBTN.MouseLeave
        Try
            Locate_RightLBTN.BackColor = Drawing.Color.IndianRed
            DescriptionLB.Text = Nothing
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Startup_CB"
    Private Sub Startup_CB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Startup_CB.CheckStateChanged
        Try
            If Startup_CB.Checked Then
                ' Checking adds a Run value named after the program with ProgramPath as its
                ' command, which Windows runs when the user signs in.
                Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, ProgramPath)
            Else
                ' DeleteValue throws when no such value exists; the empty Catch swallows that, and
                ' the box keeps its new state either way.
                Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue(Program)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Startup_CB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Startup_CB.MouseHover
        DescriptionLB.Text = "Indicates whether to start " & Program & " when the system starts."
    End Sub

    Private Sub Startup_CB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Startup_CB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

#End Region

#Region "Shortcut_CB"
    Private Sub Shortcut_CB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shortcut_CB.CheckedChanged
        Dim Shortcut_Path As String

        ' The file name is built from Program, so creating and deleting both address the same
        ' desktop file.
        Shortcut_Path = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Program & ".lnk"
        Try
            If Shortcut_CB.Checked Then
                ' Uses the Windows Script Host COM object to write a .lnk file pointing at the
                ' running executable.
                Dim Shell As New IWshRuntimeLibrary.WshShell
                Dim Shortcut As IWshRuntimeLibrary.IWshShortcut
                Shortcut = Shell.CreateShortcut(Shortcut_Path)
                With Shortcut
                    .TargetPath = Application.ExecutablePath
                    .Description = "Pelronor " & Program
                    ' The icon path joins the CoreSTR folder from the local machine hive, which
                    ' has a built-in default when the value is absent, with Resources and the
                    ' !Icon name from the Config key; the default Ico1 gives
                    ' ...\Resources\Ico1.ico.
                    .IconLocation = Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Resources\" & Registry.GetValue(ProgramSTR & "\Config", "!Icon", "Ico1") & ".ico"
                    .Save()
                End With
            Else
                ' Unchecking deletes the file; if it is already gone, the exception puts the box
                ' back to checked.
                FileIO.FileSystem.DeleteFile(Shortcut_Path)
            End If
        Catch ex As Exception
            ' The box goes back to its state before the change, without running this handler again.
            RemoveHandler Shortcut_CB.CheckedChanged, AddressOf Shortcut_CB_CheckedChanged
            If Shortcut_CB.Checked Then
                Shortcut_CB.Checked = False
            Else
                Shortcut_CB.Checked = True
            End If
            AddHandler Shortcut_CB.CheckedChanged, AddressOf Shortcut_CB_CheckedChanged

        End Try

    End Sub

    Private Sub Shortcut_CB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shortcut_CB.MouseHover
        DescriptionLB.Text = "Creates or deletes a shortcut for " & Program & " on the desktop."
    End Sub

    Private Sub Shortcut_CB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Shortcut_CB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

#End Region

#Region "GroupCB"

    Private Sub GroupCB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupCB.CheckStateChanged
        Try
            ' Stored as a DWord: Unchecked 0, Checked 1, Indeterminate 2.
            My.Computer.Registry.SetValue(Program_ConfigSTR, "Group", GroupCB.CheckState, RegistryValueKind.DWord)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GroupCB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupCB.MouseHover
        DescriptionLB.Text = "Recommended: Specify whether " & Program & " should use Launcher's notification icon while both are running."
    End Sub

    Private Sub GroupCB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupCB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

#End Region

#Region "Time Servers"

    Private Sub SynchronizeCB_CheckstateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynchronizeCB.CheckStateChanged
        Try
            ' Try to avoid "unauthorized exception" by Windows Firewall alert.
            If Registry.GetValue(Program_ConfigSTR, "Sync", 0) = 0 And SynchronizeCB.Checked Then
                ' Without administrator rights nothing is stored for Sync; instead /ST-A is
                ' written as the Argument value and the program restarts elevated.
                If UAC.VistaSecurity.IsAdmin Then
                    PresetMode(7)
                    If WDialog = Windows.Forms.DialogResult.OK Then
                        ' After OK in the dialog from PresetMode(7), one synchronization runs at
                        ' once and Sync is stored as 1, so later changes take the deleting branch.
                        Sync_Time("")
                        SynchronizeCB.Checked = True
                        Registry.SetValue(Program_ConfigSTR, "Sync", SynchronizeCB.CheckState, RegistryValueKind.DWord)
                    Else
                        ' Unchecking here raises this handler again; with Sync still 0 and the box
                        ' unchecked, that call goes to the deleting branch, whose errors are
                        ' ignored.
                        SynchronizeCB.Checked = False
                    End If
                Else
                    ' Concatenate argument to Registry.
                    Registry.SetValue(ProgramSTR, "Argument", "/ST-A")
                    ' Restart elevated.
                    UAC.VistaSecurity.RestartElevated()
                End If
            Else
                Try
                    Registry.CurrentUser.OpenSubKey("Software\Pelronor\" & Program & "\Config", True).DeleteValue("Sync")
                    Registry.CurrentUser.OpenSubKey("Software\Pelronor\" & Program & "\Config", True).DeleteValue("Sync_Next")
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            PresetMode_Text(ErrorToString, 2, Nothing)
        End Try
    End Sub

    Private Sub SynchronizeCB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynchronizeCB.MouseHover
        DescriptionLB.Text = "Synchronize the time with an Internet Time Server. If enabled, synchronization will occur every 7 days."
    End Sub

    Private Sub SynchronizeCB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynchronizeCB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

#End Region

#Region "Button"
    Private Sub ResetBTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetBTN.Click
        Try
            ' Reset needs administrator rights; without them /CA is stored as the Argument value
            ' and the program restarts elevated.
            If UAC.VistaSecurity.IsAdmin Then
                PresetMode_Text(Program, 5, Nothing)
                If WDialog = Windows.Forms.DialogResult.OK Then
                    ' Application.Exit returns to this handler, so the clean-up below still runs.
                    ' The steps share one Try: if the settings key is already missing,
                    ' DeleteSubKeyTree throws and the Run value and UsrFolder are left in place.
                    Application.Exit()
                    ' Delete shortcut.
                    Dim Shortcut_Path As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Program & ".lnk"
                    ' The existence check avoids the exception DeleteFile raises for a missing
                    ' shortcut, which would stop the remaining steps.
                    If FileIO.FileSystem.FileExists(Shortcut_Path) = True Then FileIO.FileSystem.DeleteFile(Shortcut_Path)
                    ' Delete settings in the Registry.
                    Registry.CurrentUser.DeleteSubKeyTree("Software\Pelronor\" & Program)
                    ' Delete startup reference.
                    Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue(Program, False)
                    ' Delete UsrFolder
                    FileIO.FileSystem.DeleteDirectory(UsrFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            Else
                Registry.SetValue(ProgramSTR, "Argument", "/CA")
                UAC.VistaSecurity.RestartElevated()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ResetBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetBTN.MouseHover
        DescriptionLB.Text = "This option reverts " & Program & " to its default configuration. If " & Program & " is running it will be forced to close. This cannot be undone."
    End Sub

    Private Sub ResetBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetBTN.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub
#End Region

#Region "Workday Select Box"
    Private Sub WorkdaySelectLBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                WorkdaySelectLBTN.BackColor = Drawing.Color.ForestGreen
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub WorkdaySelectLBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        DescriptionLB.Text = "Allows the selection of workdays."
    End Sub

    Private Sub WorkdaySelectLBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        DescriptionLB.Text = Nothing
    End Sub

#End Region

End Class
