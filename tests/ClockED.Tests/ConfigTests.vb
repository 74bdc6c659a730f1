Imports ClockED_Config
Imports Microsoft.Win32

''' <summary>The configuration window, opened from the clock as a person opens it.</summary>
Public Class ConfigTests
    ''' <summary>
    ''' RegSTR and ConfigSTR are taken from ClockTests, so this class reads and writes the same
    ''' registry keys that the clock tests seed and check.
    ''' </summary>
    Private Const RegSTR As String = ClockTests.RegSTR
    Private Const ConfigSTR As String = ClockTests.ConfigSTR
    ''' <summary>
    ''' This is the per-user Run key, whose values Windows starts at logon; the tests read and
    ''' expect its "ClockED" value.
    ''' </summary>
    Private Const RunSTR As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>Opens the window with the clock's Config label, lets Act use it, and closes it.</summary>
    Public Shared Sub InConfig(ByVal Act As Action(Of config))
        ' AboveBTN is clicked only when its text is not "O", so a strip that already shows "O" is
        ' left as it is before ConfigBTN is clicked.
        Dim Strip = ClockTests.Clock()
        If Strip.AboveBTN.Text <> "O" Then UI.Click(Strip.AboveBTN)
        ' The handler is registered before the ConfigBTN click so it is already waiting when the
        ' config form appears. It matches that form by type, runs Act while the window is still
        ' open, and then closes it; closing is what stores the window position checked in the
        ' first test.
        UI.WhenShown(Function(Open) TypeOf Open Is config, Sub(Open)
                                                               Act(Open)
                                                               Open.Close()
                                                           End Sub)
        UI.Click(Strip.ConfigBTN)
    End Sub

    ''' <summary>
    ''' Runs Job with every open form refusing Application.Exit, which the job calls, so that the
    ''' tests' UI thread goes on.
    ''' </summary>
    Private Shared Sub KeepRunning(ByVal Job As Action)
        ' Or keeps a cancel already set by another handler, and only ApplicationExitCall adds one.
        ' For example, Cancel False with reason UserClosing gives False Or False, so a plain Close
        ' still goes through.
        Dim Refuse As FormClosingEventHandler = Sub(Sender, e) e.Cancel = e.Cancel Or e.CloseReason = CloseReason.ApplicationExitCall
        ' The open forms are copied into a list before handlers are attached, so the same forms
        ' lose the handler in Finally; forms that Job opens are not in the list and are not
        ' protected.
        Dim Open = Application.OpenForms.Cast(Of Form).ToList
        Open.ForEach(Sub(Item) AddHandler Item.FormClosing, Refuse)
        Try
            Job()
        Finally
            ' Finally removes the handler even when an assertion inside Job throws, so later
            ' closes, such as the one in InConfig, are not refused.
            Open.ForEach(Sub(Item) RemoveHandler Item.FormClosing, Refuse)
        End Try
    End Sub

    Private Shared Function Desktop() As String
        Return My.Computer.FileSystem.SpecialDirectories.Desktop
    End Function

    <Fact>
    Public Sub Open_ShowsStoredSettings_ChangesNone_CloseSavesPosition()
        ' Each setting the window displays is seeded with a distinct known value: switches as the
        ' strings "True" or "False", colours as ARGB integers, and flags as 1.
        Registry.SetValue(RegSTR, "!Notify", "True")
        Registry.SetValue(ConfigSTR, "!WorkStart", Color.Red.ToArgb)
        Registry.SetValue(RunSTR, "ClockED", "/somewhere/ClockED.exe")
        Registry.SetValue(ConfigSTR, "Group", 1)
        Registry.SetValue(ConfigSTR, "Sync", 1)
        Registry.SetValue(ConfigSTR, "Sync_Next", "December 1")
        Registry.SetValue(RegSTR, "!Notification Tone", "True")
        Registry.SetValue(ConfigSTR, "~Description", Color.Navy.ToArgb)
        Registry.SetValue(ConfigSTR, "~Text", Color.Maroon.ToArgb)
        Registry.SetValue(ConfigSTR, "!Icon", "Ico2")
        UI.Run(Sub()
                   InConfig(Sub(Window)
                                ' With "!Notify" set to "True", the timer switch offers to disable
                                ' it and the time box is enabled.
                                Assert.Equal("Disable Work Timer", Window.WorkTimer_CB.Text)
                                Assert.True(Window.WorkMTB.Enabled)
                                Assert.Equal(Color.Red.ToArgb, Window.WorkStart_Color.BackColor.ToArgb)
                                Assert.True(Window.Startup_CB.Checked)
                                Assert.True(Window.GroupCB.Checked)
                                Assert.True(Window.SynchronizeCB.Checked)
                                ' SkyBlue marks the tone as on; the tone tests expect IndianRed
                                ' when it is off.
                                Assert.Equal(Color.SkyBlue, Window.PlayToneLBTN.BackColor)
                                Assert.Equal(Color.Navy.ToArgb, Window.DescriptionLB.ForeColor.ToArgb)
                                ' The "~Text" colour is expected as the fore colour of Startup_CB,
                                ' so text colour is checked on that control.
                                Assert.Equal(Color.Maroon.ToArgb, Window.Startup_CB.ForeColor.ToArgb)
                                ' Icons are compared by the single pixel at (8, 8) against the
                                ' colour ClockTests.CypherIcon gives for the same icon name.
                                Assert.Equal(ClockTests.CypherIcon("Ico2"), Window.Icon.ToBitmap.GetPixel(8, 8))
                                ' The workday list runs Sun to Sat, so index 0 is Sun, 1 is Mon
                                ' and 2 is Tue, as the workday test relies on.
                                Assert.Equal({"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"}, Window.WorkdaySLC.Items.Cast(Of String))
                                ' The window is moved before Act returns; InConfig then closes it,
                                ' and the closing is expected to store 70 and 80 as X and Y.
                                Window.Location = New Point(70, 80)
                            End Sub)
                   ' Opening and closing the window must leave these four seeded values exactly as
                   ' they were written.
                   Assert.Equal({"/somewhere/ClockED.exe", 1, 1, "December 1"}, {Registry.GetValue(RunSTR, "ClockED", Nothing), Registry.GetValue(ConfigSTR, "Group", Nothing),
                                Registry.GetValue(ConfigSTR, "Sync", Nothing), Registry.GetValue(ConfigSTR, "Sync_Next", Nothing)})
                   Assert.Equal({70, 80}, {Registry.GetValue(ConfigSTR, "X", Nothing), Registry.GetValue(ConfigSTR, "Y", Nothing)})
                   Dim Opened As config = Nothing
                   ' F2 released on the clock must open the window a second time; the handler,
                   ' registered before the key is raised, records the form and closes it, and
                   ' NotNull shows it appeared.
                   UI.WhenShown(Function(Open) TypeOf Open Is config, Sub(Open)
                                                                          Opened = Open
                                                                          Open.Close()
                                                                      End Sub)
                   UI.Raise(ClockTests.Clock(), "OnKeyUp", New KeyEventArgs(Keys.F2))
                   Assert.NotNull(Opened)
               End Sub)
        ' Sync is set back to 0 so the value seeded here does not carry into other tests that
        ' share the key.
        Registry.SetValue(ConfigSTR, "Sync", 0)
    End Sub

    <Fact>
    Public Sub ConfigExeAlone_ShowsItsWindow()
        ' The configuration program is started on its own under mono. WorkingDirectory is the test
        ' output folder so that the bare "Config.exe" resolves there, and UseShellExecute False
        ' runs mono directly with that argument.
        Dim Alone = Process.Start(New ProcessStartInfo("mono", "Config.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        Try
            ' A process that is still running after six seconds counts as a shown window, and an
            ' exit within that time fails the check. Finally kills it whether or not the assertion
            ' passes.
            Threading.Thread.Sleep(6000)
            Assert.False(Alone.HasExited)
        Finally
            Alone.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Only OnKeyDown is raised, with no KeyPress or KeyUp, so the control's handling must respond
    ''' to the key-down alone.
    ''' </summary>
    Private Shared Sub Key(ByVal Box As Control, ByVal Code As Keys)
        UI.Raise(Box, "OnKeyDown", New KeyEventArgs(Code))
    End Sub

    <Fact>
    Public Sub WorkTimer_SwitchesAndTakesHoursInFourStages_ThenWorkdays()
        ' The timer starts off, so the first click on the switch must turn it on and store "True".
        Registry.SetValue(RegSTR, "!Notify", "False")
        UI.Run(Sub() InConfig(Sub(Window)
                                  UI.Click(Window.WorkTimer_CB)
                                  Assert.Equal("True", Registry.GetValue(RegSTR, "!Notify", Nothing))
                                  ' Clicking the time box starts entry with the prompt "Work
                                  ' Start".
                                  UI.Click(Window.WorkMTB)
                                  Assert.Equal("Work Start", Window.WorkMTB.Text)
                                  ' Stages and Times are paired by index. For stage 0, the text
                                  ' "08:30" plus Enter must be stored as "#Work1" = "08:30", and
                                  ' the four stages run through lunch to the end of work.
                                  Dim Stages = {"#Work1", "#Lunch1", "#Lunch2", "#Work2"}
                                  Dim Times = {"08:30", "12:15", "13:00", "17:45"}
                                  For Stage = 0 To 3
                                      Key(Window.WorkMTB, Keys.D0)
                                      ' During stage 1, "24:00" is entered first. The box must
                                      ' still show "24:00" after Enter, and only the 12:15 entered
                                      ' afterwards is checked under "#Lunch1".
                                      If Stage = 1 Then
                                          Window.WorkMTB.Text = "24:00"
                                          Key(Window.WorkMTB, Keys.Enter)
                                          Assert.Equal("24:00", Window.WorkMTB.Text)
                                      End If
                                      Window.WorkMTB.Text = Times(Stage)
                                      Key(Window.WorkMTB, Keys.Enter)
                                      Assert.Equal(Times(Stage), Registry.GetValue(RegSTR, Stages(Stage), Nothing))
                                  Next
                                  ' Once four times are entered, the prompt switches to workday
                                  ' selection and the checklist appears.
                                  Assert.Equal("Select Workdays", Window.WorkMTB.Text)
                                  Assert.True(Window.WorkdaySLC.Visible)
                                  ' Mon is checked and Tue cleared; the key A on the time box must
                                  ' then store them as "*Mon" "True" and "*Tue" "False".
                                  Window.WorkdaySLC.SetItemChecked(1, True)
                                  Window.WorkdaySLC.SetItemChecked(2, False)
                                  Key(Window.WorkMTB, Keys.A)
                                  Assert.Equal({"True", "False"}, {Registry.GetValue(RegSTR, "*Mon", Nothing), Registry.GetValue(RegSTR, "*Tue", Nothing)})
                                  ' WorkdaySelectLBTN hides and shows the list on alternate
                                  ' clicks. Checking Sun while the list is shown and clicking
                                  ' again must store "*Sun" as "True".
                                  UI.Click(Window.WorkdaySelectLBTN)
                                  Assert.False(Window.WorkdaySLC.Visible)
                                  UI.Click(Window.WorkdaySelectLBTN)
                                  Assert.True(Window.WorkdaySLC.Visible)
                                  Window.WorkdaySLC.SetItemChecked(0, True)
                                  UI.Click(Window.WorkdaySelectLBTN)
                                  Assert.Equal("True", Registry.GetValue(RegSTR, "*Sun", Nothing))
                                  ' Turning the timer off stores "False" and disables the time
                                  ' box.
                                  UI.Click(Window.WorkTimer_CB)
                                  Assert.Equal("False", Registry.GetValue(RegSTR, "!Notify", Nothing))
                                  Assert.False(Window.WorkMTB.Enabled)
                              End Sub))
    End Sub

    <Fact>
    Public Sub LedColours_ChosenInTheColourDialog()
        ' The window opens with the work timer on, as in the first test, before the colour buttons
        ' are used.
        Registry.SetValue(RegSTR, "!Notify", "True")
        UI.Run(Sub() InConfig(Sub(Window)
                                  Dim Buttons = {Window.WorkStart_Color, Window.LunchStart_Color, Window.WorkEnd_Color, Window.NotWork_Color}
                                  Dim Names = {"!WorkStart", "!LunchStart", "!WorkEnd", "!NotWork"}
                                  Dim Colours = {Color.Gold, Color.Coral, Color.Plum, Color.Tan}
                                  For Each i In Enumerable.Range(0, 4)
                                      ' A colour is queued for the WorkStage_Color dialog before
                                      ' each button click, and the click stores its ARGB under the
                                      ' paired name. For i = 2, WorkEnd_Color stores Plum under
                                      ' "!WorkEnd".
                                      Dialogs.ChooseColour(Window.WorkStage_Color, Colours(i))
                                      UI.Click(Buttons(i))
                                      Assert.Equal(Colours(i).ToArgb, Registry.GetValue(ConfigSTR, Names(i), Nothing))
                                  Next
                              End Sub))
    End Sub

    <Fact>
    Public Sub IconPicker_LeftClickSaves_RightClickCancels()
        ' With "Ico1" stored, the picker must first show Ico1.
        Registry.SetValue(ConfigSTR, "!Icon", "Ico1")
        UI.Run(Sub() InConfig(Sub(Window)
                                  Window.CustomizationOptions_Combo.SelectedItem = "Icon"
                                  Assert.True(Window.SelectIcoPIC.Visible)
                                  Assert.Equal(ClockTests.CypherIcon("Ico1"), CType(Window.SelectIcoPIC.Image, Bitmap).GetPixel(8, 8))
                                  ' Index n previews the icon "Ico" & n + 1, so index 3 shows Ico4
                                  ' without storing it.
                                  Window.SelectIcoDUD.SelectedIndex = 3
                                  Assert.Equal(ClockTests.CypherIcon("Ico4"), CType(Window.SelectIcoPIC.Image, Bitmap).GetPixel(8, 8))
                                  ' A right click discards the preview: the stored icon stays
                                  ' "Ico1" and the window's own icon returns to Ico1.
                                  UI.Click(Window.SelectIcoPIC, MouseButtons.Right)
                                  Assert.Equal("Ico1", Registry.GetValue(ConfigSTR, "!Icon", Nothing))
                                  Assert.Equal(ClockTests.CypherIcon("Ico1"), Window.Icon.ToBitmap.GetPixel(8, 8))
                                  ' The selection is cleared before "Icon" is chosen again,
                                  ' because re-selecting the item that is already selected raises
                                  ' no change and would not bring the picker back.
                                  Window.CustomizationOptions_Combo.SelectedIndex = -1
                                  Window.CustomizationOptions_Combo.SelectedItem = "Icon"
                                  ' Index 2 followed by a left click must store "Ico3" and hide
                                  ' the picker.
                                  Window.SelectIcoDUD.SelectedIndex = 2
                                  UI.Click(Window.SelectIcoPIC)
                                  Assert.Equal("Ico3", Registry.GetValue(ConfigSTR, "!Icon", Nothing))
                                  Assert.False(Window.SelectIcoPIC.Visible)
                              End Sub))
    End Sub

    <Fact>
    Public Sub Backgrounds_CopiedToUsrPrefWithTheirFlags()
        ' A 469 by 174 plain purple PNG in the temp folder serves as the chosen background file
        ' for every option.
        Dim Picture = IO.Path.Combine(IO.Path.GetTempPath(), "back.png")
        Using Image As New Bitmap(469, 174)
            Graphics.FromImage(Image).Clear(Color.Purple)
            Image.Save(Picture, Imaging.ImageFormat.Png)
        End Using
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' For each option, the queued file is copied byte for byte to
                                  ' UsrPref\<option>_Background.cnf and the "~<option>" flag is
                                  ' set to 1. Config comes last, so the window's own background
                                  ' ends up purple.
                                  For Each Back In {"Compact", "Full", "Config"}
                                      Dialogs.ChooseFile(Picture)
                                      Window.CustomizationOptions_Combo.SelectedItem = Back
                                      Assert.Equal(IO.File.ReadAllBytes(Picture), IO.File.ReadAllBytes(Window.UsrPref & "\" & Back & "_Background.cnf"))
                                      Assert.Equal(1, Registry.GetValue(ConfigSTR, "~" & Back, Nothing))
                                  Next
                                  Assert.Equal(Color.Purple.ToArgb, CType(Window.BackgroundImage, Bitmap).GetPixel(5, 5).ToArgb)
                              End Sub))
        ' The three flags are set back to 0 so the backgrounds chosen here are not used in later
        ' tests.
        For Each Name In {"~Compact", "~Full", "~Config"}
            Registry.SetValue(ConfigSTR, Name, 0)
        Next
    End Sub

    <Fact>
    Public Sub Colours_SavedUnderTheirNames_ChartreuseRefused_ShiftReverts()
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' Options and Names are paired by index, and the blue channel 30
                                  ' + i keeps each stored value distinct. For i = 5, "Text" is
                                  ' stored as ARGB (255, 10, 20, 35), the fore colour then
                                  ' expected on Startup_CB.
                                  Dim Options = {"Compact Color", "Compact & Exit", "Config & NDates", "Description", "Full Color", "Text"}
                                  Dim Names = {"~Compact Color", "~C&E", "~C&NDates", "~Description", "~Full Color", "~Text"}
                                  For Each i In Enumerable.Range(0, 6)
                                      Dialogs.ChooseColour(Window.WorkStage_Color, Color.FromArgb(255, 10, 20, 30 + i))
                                      Window.CustomizationOptions_Combo.SelectedItem = Options(i)
                                      Assert.Equal(Color.FromArgb(255, 10, 20, 30 + i).ToArgb, Registry.GetValue(ConfigSTR, Names(i), Nothing))
                                  Next
                                  Assert.Equal(Color.FromArgb(255, 10, 20, 35).ToArgb, Window.Startup_CB.ForeColor.ToArgb)
                                  ' Chartreuse as the colour dialog returns it, without the colour's name.
                                  Dialogs.ChooseColour(Window.WorkStage_Color, Color.FromArgb(127, 255, 0))
                                  ' The answer is queued before the selection that shows the
                                  ' message, and Shown returns the text that was displayed.
                                  ' Chartreuse and then Gold are both queued for one selection, so
                                  ' after the refusal the dialog is expected to be used a second
                                  ' time, and Gold is what gets stored.
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  Dialogs.ChooseColour(Window.WorkStage_Color, Color.Gold)
                                  Window.CustomizationOptions_Combo.SelectedItem = "Full Color"
                                  Assert.Equal("ClockED: Error: Error Code: ##1006C - Invalid color.", Shown())
                                  Assert.Equal(Color.Gold.ToArgb, Registry.GetValue(ConfigSTR, "~Full Color", Nothing))
                                  ' Shift pressed on the combo turns the next selection into a
                                  ' deletion. After OK on the confirmation, "~C&E" is removed, and
                                  ' ResetKeyPress is expected to be False once it has been used.
                                  Key(Window.CustomizationOptions_Combo, Keys.ShiftKey)
                                  Shown = UI.Answer(DialogResult.OK)
                                  Window.CustomizationOptions_Combo.SelectedItem = "Compact & Exit"
                                  Assert.Equal("ClockED: Confirmation: Deleting : Compact & Exit Color", Shown())
                                  Assert.Null(Registry.GetValue(ConfigSTR, "~C&E", Nothing))
                                  Assert.False(Window.ResetKeyPress)
                              End Sub))
    End Sub

    <Fact>
    Public Sub Package_ZipsTheThemeAndItsSettings()
        ' The package is expected on the desktop under the name ClockED_Theme.zip.
        Dim Zip = Desktop() & "/ClockED_Theme.zip"
        UI.Run(Sub() ClockTests.Clock())
        Registry.SetValue(ConfigSTR, "!Icon", "Ico4")
        Registry.SetValue(ConfigSTR, "~Text", Color.Teal.ToArgb)
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' A three-byte Full_Background.cnf is placed in UsrPref so the
                                  ' package has a background to include; it is deleted after
                                  ' packaging so it does not affect other tests.
                                  IO.Directory.CreateDirectory(Window.UsrPref)
                                  IO.File.WriteAllBytes(Window.UsrPref & "\Full_Background.cnf", {1, 2, 3})
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  UI.Click(Window.PackageBTN)
                                  Assert.Equal("ClockED: Dialog: Packaging : Theme", Shown())
                                  IO.File.Delete(Window.UsrPref & "\Full_Background.cnf")
                              End Sub))
        ' The archive is opened once to check the entry names and again to read the settings entry
        ' as XML.
        Using Archive = IO.Compression.ZipFile.OpenRead(Zip)
            Assert.Contains("ClockED_ThemeInfo.cnf", Archive.Entries.Select(Function(Entry) Entry.Name))
            Assert.Contains("Full_Background.cnf", Archive.Entries.Select(Function(Entry) Entry.Name))
        End Using
        Using Archive = IO.Compression.ZipFile.OpenRead(Zip)
            Dim Theme As New theme_settings
            ' IgnoreSchema loads the XML into the typed dataset's own tables. "Full" is expected
            ' as "1" while a Full_Background.cnf is present, even though this test does not set
            ' "~Full".
            Theme.ReadXml(Archive.GetEntry("ClockED_ThemeInfo.cnf").Open(), XmlReadMode.IgnoreSchema)
            Dim Row As theme_settings.MainRow = Theme.Main.Rows(0)
            Assert.Equal({"Ico4", Color.Teal.ToArgb.ToString, "1"}, {Row.Icon, Row.Text.ToString, Row.Full.ToString})
        End Using
    End Sub

    <Fact>
    Public Sub NotifyTone_ChosenToneCopied_ButtonSwitchesItOffAndOn()
        Dim Tone = IO.Path.Combine(IO.Path.GetTempPath(), "chime.wav")
        ' A minimal PCM WAV file: the RIFF size is 36 + 800, the fmt chunk is 16 bytes (format 1,
        ' one channel, 8000 Hz, byte rate 16000 = 8000 × 2, block align 2, 16 bits), and the data
        ' chunk holds 800 zero bytes, that is 400 silent samples or 0.05 s.
        Using Wave As New IO.BinaryWriter(IO.File.Create(Tone))
            Wave.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : Wave.Write(36 + 800) : Wave.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            Wave.Write(16) : Wave.Write(CShort(1)) : Wave.Write(CShort(1)) : Wave.Write(8000) : Wave.Write(16000) : Wave.Write(CShort(2)) : Wave.Write(CShort(16))
            Wave.Write(Text.Encoding.ASCII.GetBytes("data")) : Wave.Write(800) : Wave.Write(New Byte(799) {})
        End Using
        ' The tone starts off, so choosing one must switch it on.
        Registry.SetValue(RegSTR, "!Notification Tone", "False")
        UI.Run(Sub() InConfig(Sub(Window)
                                  IO.Directory.CreateDirectory(Window.UsrPref)
                                  ' Any earlier Tone.wav is removed so the comparison checks a
                                  ' copy made by this click.
                                  If IO.File.Exists(Window.UsrPref & "\Tone.wav") Then IO.File.Delete(Window.UsrPref & "\Tone.wav")
                                  Dialogs.ChooseFile(Tone)
                                  ' Clicking the tone label uses the queued file, copies it to
                                  ' UsrPref\Tone.wav, stores "True" and colours the play button
                                  ' SkyBlue.
                                  UI.Click(Window.NotifyToneLB)
                                  Assert.Equal(IO.File.ReadAllBytes(Tone), IO.File.ReadAllBytes(Window.UsrPref & "\Tone.wav"))
                                  Assert.Equal("True", Registry.GetValue(RegSTR, "!Notification Tone", Nothing))
                                  Assert.Equal(Color.SkyBlue, Window.PlayToneLBTN.BackColor)
                                  ' The play button switches the tone off (IndianRed, "False") and
                                  ' on again with each click.
                                  UI.Click(Window.PlayToneLBTN)
                                  Assert.Equal("False", Registry.GetValue(RegSTR, "!Notification Tone", Nothing))
                                  Assert.Equal(Color.IndianRed, Window.PlayToneLBTN.BackColor)
                                  UI.Click(Window.PlayToneLBTN)
                                  Assert.Equal("True", Registry.GetValue(RegSTR, "!Notification Tone", Nothing))
                              End Sub))
    End Sub

    <Fact>
    Public Sub NotifyTone_WithoutATone_AsksForOne()
        Registry.SetValue(RegSTR, "!Notification Tone", "False")
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' With no Tone.wav present, a click asks for a tone first.
                                  ' Cancel is queued as the answer, so the tone stays off and the
                                  ' button stays IndianRed.
                                  If IO.File.Exists(Window.UsrPref & "\Tone.wav") Then IO.File.Delete(Window.UsrPref & "\Tone.wav")
                                  Dim Shown = UI.Answer(DialogResult.Cancel)
                                  UI.Click(Window.PlayToneLBTN)
                                  Assert.Equal("ClockED: Dialog: You are required to first select a tone.", Shown())
                                  Assert.Equal("False", Registry.GetValue(RegSTR, "!Notification Tone", Nothing))
                                  Assert.Equal(Color.IndianRed, Window.PlayToneLBTN.BackColor)
                              End Sub))
    End Sub

    <Fact>
    Public Sub Location_ArrowsMoveTheClockByTen_CentreCentres_RightClickEnds()
        ' The clock position is seeded as the DWord 300, so each arrow step can be checked against
        ' a known start.
        Registry.SetValue(RegSTR, "Location", 300, RegistryValueKind.DWord)
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' The first click enters placing mode: the arrows appear and the
                                  ' button's text becomes "Center". Left then moves 300 to 290,
                                  ' and two Right clicks move it to 310.
                                  UI.Click(Window.LocationLBTN)
                                  Assert.True(Window.Locate_LeftLBTN.Visible)
                                  Assert.Equal("Center", Window.LocationLBTN.Text)
                                  UI.Click(Window.Locate_LeftLBTN)
                                  Assert.Equal(290, Registry.GetValue(RegSTR, "Location", Nothing))
                                  UI.Click(Window.Locate_RightLBTN)
                                  UI.Click(Window.Locate_RightLBTN)
                                  Assert.Equal(310, Registry.GetValue(RegSTR, "Location", Nothing))
                                  ' Clicking "Center" stores the working-area width / 2 - 148.5
                                  ' rounded with Math.Round's default to-even rule. A width of
                                  ' 1920 gives 811.5, which becomes 812; a width of 1366 gives
                                  ' 534.5, which becomes 534.
                                  UI.Click(Window.LocationLBTN)
                                  Assert.Equal(CInt(Math.Round(My.Computer.Screen.WorkingArea.Width / 2 - 148.5)), Registry.GetValue(RegSTR, "Location", Nothing))
                                  ' A right click on an arrow leaves placing mode: the text
                                  ' returns to "Location" and the arrow is removed from the
                                  ' window's controls.
                                  UI.Click(Window.Locate_LeftLBTN, MouseButtons.Right)
                                  Assert.Equal("Location", Window.LocationLBTN.Text)
                                  Assert.DoesNotContain(Window.Locate_LeftLBTN, Window.Controls.Cast(Of Control))
                              End Sub))
    End Sub

    <Fact>
    Public Sub RunOnStartup_Shortcut_Group_Stored()
        UI.Run(Sub() InConfig(Sub(Window)
                                  ' Startup is cleared first if set, so the next click always
                                  ' checks it; the Run value must then equal ProgramPath, and
                                  ' unchecking removes it.
                                  If Window.Startup_CB.Checked Then UI.Click(Window.Startup_CB)
                                  UI.Click(Window.Startup_CB)
                                  Assert.Equal(Window.ProgramPath, Registry.GetValue(RunSTR, "ClockED", Nothing))
                                  UI.Click(Window.Startup_CB)
                                  Assert.Null(Registry.GetValue(RunSTR, "ClockED", Nothing))
                                  ' The shortcut box is set through Checked rather than clicked.
                                  ' The .lnk is read as text lines, and one of them must be the
                                  ' expected Description line.
                                  Window.Shortcut_CB.Checked = True
                                  Assert.Contains("Description=Pelronor ClockED", IO.File.ReadAllLines(Desktop() & "/ClockED.lnk"))
                                  Window.Shortcut_CB.Checked = False
                                  Assert.False(IO.File.Exists(Desktop() & "/ClockED.lnk"))
                                  ' A shortcut removed by hand is not made again when the box is cleared.
                                  Window.Shortcut_CB.Checked = True
                                  IO.File.Delete(Desktop() & "/ClockED.lnk")
                                  Window.Shortcut_CB.Checked = False
                                  Assert.False(IO.File.Exists(Desktop() & "/ClockED.lnk"))
                                  ' Group follows the same pattern as startup: cleared first, then
                                  ' 1 when checked and 0 when unchecked.
                                  If Window.GroupCB.Checked Then UI.Click(Window.GroupCB)
                                  UI.Click(Window.GroupCB)
                                  Assert.Equal(1, Registry.GetValue(ConfigSTR, "Group", Nothing))
                                  UI.Click(Window.GroupCB)
                                  Assert.Equal(0, Registry.GetValue(ConfigSTR, "Group", Nothing))
                              End Sub))
    End Sub

    <Fact>
    Public Sub Reset_AfterConfirmation_RemovesSettingsShortcutRunValueAndUserFolder_WithOrWithoutARunValue()
        ' Reset runs twice, once with a Run value present and once without, so both cases must end
        ' with no value.
        For Each Startup In {True, False}
            UI.Run(Sub()
                       InConfig(Sub(Window)
                                        ' Startup is clicked only when its state differs, so the
                                        ' Run value exists exactly when Startup is True.
                                        If Window.Startup_CB.Checked <> Startup Then UI.Click(Window.Startup_CB)
                                        Window.Shortcut_CB.Checked = True
                                        IO.Directory.CreateDirectory(Window.UsrPref)
                                        Dim Shown = UI.Answer(DialogResult.OK)
                                        ' The reset is run inside KeepRunning so the exit it
                                        ' triggers is refused, leaving this window open for the
                                        ' checks and for InConfig to close it.
                                        KeepRunning(Sub() UI.Click(Window.ResetBTN))
                                        Assert.Equal("ClockED: Confirmation: Are you sure you wish to reset ClockED?", Shown())
                                        Assert.False(IO.Directory.Exists(Window.UsrFolder))
                                        Assert.Null(Registry.GetValue(RunSTR, "ClockED", Nothing))
                                        Assert.False(IO.File.Exists(Desktop() & "/ClockED.lnk"))
                                        ' OpenSubKey returns Nothing for a missing key, so a null
                                        ' result shows the program's whole settings key was
                                        ' removed.
                                        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED"))
                                    End Sub)
                   End Sub)
        Next
    End Sub
End Class

''' <summary>Locate ends in Application.Restart, so it has a program run of its own.</summary>
Public Class LocateTests
    <Fact>
    Public Sub Locate_UnpacksTheChosenTheme_WritesItsSettingsBack_Restarts()
        ' The theme row gives Olive to every colour field, 0 to the three background flags, "Ico2"
        ' as the icon and the tone off, so the values written back can each be told apart.
        Dim Theme As New theme_settings
        Dim Row = Theme.Main.NewMainRow
        Row.Icon = "Ico2"
        Row.Tone = "False"
        For Each Name In {"CColor", "CEColor", "CNColor", "Description", "FColor", "Text", "NotWork", "WorkStart", "LunchStart", "WorkEnd", "Config", "Compact", "Full"}
            Row(Name) = If({"Config", "Compact", "Full"}.Contains(Name), 0, Color.Olive.ToArgb)
        Next
        Theme.Main.AddMainRow(Row)
        Dim Zip = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".zip")
        ' The entry stream is listed second in the Using, so it is disposed before the archive;
        ' the entry must be closed before the archive finishes writing.
        Using Archive = IO.Compression.ZipFile.Open(Zip, IO.Compression.ZipArchiveMode.Create), Entry = Archive.CreateEntry("ClockED_ThemeInfo.cnf").Open()
            Theme.WriteXml(Entry)
        End Using
        ' A random marker path is passed to the program through the RESTART_MARK environment
        ' variable; the test then polls every 100 ms, for up to 20 seconds, for a file to appear
        ' at that path.
        Dim Mark = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("RESTART_MARK", Mark)
        Dim UsrPref As String = Nothing
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   ' Inside the handler, UsrPref is captured for the later check, and the theme
                   ' file and an OK answer are queued before LocateBTN is clicked; the message
                   ' text is not examined.
                   UI.WhenShown(Function(Open) TypeOf Open Is config, Sub(Open)
                                                                          UsrPref = CType(Open, config).UsrPref
                                                                          Dialogs.ChooseFile(Zip)
                                                                          UI.Answer(DialogResult.OK)
                                                                          UI.Click(CType(Open, config).LocateBTN)
                                                                      End Sub)
                   UI.Click(Strip.ConfigBTN)
               End Sub)
        Dim Until = Now.AddSeconds(20)
        While Now < Until AndAlso Not IO.File.Exists(Mark)
            Threading.Thread.Sleep(100)
        End While
        Assert.True(IO.File.Exists(Mark))
        Assert.True(IO.File.Exists(UsrPref & "/ClockED_ThemeInfo.cnf"))
        ' The unpacked theme's Icon, Text and Full fields must reach the registry as "!Icon",
        ' "~Text" and "~Full".
        Assert.Equal({"Ico2", Color.Olive.ToArgb, 0}, {Registry.GetValue(ClockTests.ConfigSTR, "!Icon", Nothing), Registry.GetValue(ClockTests.ConfigSTR, "~Text", Nothing), Registry.GetValue(ClockTests.ConfigSTR, "~Full", Nothing)})
    End Sub
End Class
