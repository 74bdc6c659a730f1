Imports ClockED.My
Imports Microsoft.Win32

''' <summary>The clock strip, as ClockED.exe starts it: My.Forms' Main.</summary>
Public Class ClockTests
    ''' <summary>
    ''' The clock keeps its run-time state under this per-user key: Mode, Location, work hours, day
    ''' switches and the seen-note markers. The Config subkey beneath it holds colours, the icon,
    ''' the background switches and the report server.
    ''' </summary>
    Public Const RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\ClockED"
    Public Const ConfigSTR As String = RegSTR & "\Config"

    ''' <summary>The running clock, started as the program starts it when it is not running.</summary>
    Public Shared Function Clock() As Main
        ' MyProject.Forms.Main is the default instance, so every test in the run shares one clock
        ' form until it is closed. Clock hands back that same object rather than a new one.
        Dim Strip = MyProject.Forms.Main
        ' The clock is shown only when not already visible, so a clock left open by an earlier
        ' test keeps its state and is not started twice.
        If Not Strip.Visible Then
            Strip.Show()
            UI.Wait(1000)
        End If
        ' The advert file that the banners read is written once the download has failed.
        Dim Until = Now.AddSeconds(20)
        ' Loops until the advert file exists with the same length as the Offline_Ad resource, or
        ' until 20 seconds from the start pass. On timeout it returns the clock anyway and leaves
        ' the verdict to the caller's assertions. Only the length is compared here; the exact
        ' bytes are checked in the advert test.
        While Now < Until AndAlso Not (IO.File.Exists(AdFile()) AndAlso New IO.FileInfo(AdFile()).Length = ClockED.My.Resources.Offline_Ad.Length)
            UI.Wait(100)
        End While
        Return Strip
    End Function

    ''' <summary>A clock started anew in the given mode, so that it reads the settings again.</summary>
    Public Shared Function Restarted(Optional ByVal Mode As String = "O") As Main
        ' Closing the visible clock disposes the default instance, so the next access in Clock
        ' builds a new form that reads the registry afresh. A clock that is already hidden is left
        ' alone.
        If MyProject.Forms.Main.Visible Then MyProject.Forms.Main.Close()
        ' Closing the clock disposes its Notable Dates window and with it Cypher's shared banner;
        ' a program started anew has a new one.
        If Global.Cypher.dialog.NDate_WebwarePic.IsDisposed Then Global.Cypher.dialog.NDate_WebwarePic = New PictureBox
        ' The mode is written before the clock starts so the new form starts in it. "O" is the
        ' full mode and "--" the compact one, as the button texts asserted below show.
        Registry.SetValue(RegSTR, "Mode", Mode)
        Return Clock()
    End Function

    Public Shared Function AdFile() As String
        Return Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing) & "\Pelronor\ClockED\~052312ewwc"
    End Function

    Public Shared Function CypherIcon(ByVal Name As String) As Color
        ' Reads the named icon from Cypher's generated resources class by reflection and samples
        ' the single pixel at (8, 8). The tests compare icons by this one pixel, so a name with no
        ' matching resource property fails with a null reference rather than a mismatch.
        Return CType(GetType(Global.Cypher.My.Resources.Resources).GetProperty(Name).GetValue(Nothing), Icon).ToBitmap.GetPixel(8, 8)
    End Function

    <Fact>
    Public Sub Start_ShowsTimeDateIconColoursAndLocation()
        UI.Run(Sub()
                   ' These settings are written before Restarted because they are expected to take
                   ' effect as the new form starts. The Location DWord of 100 is the X that the
                   ' Point(100, 0) assertion checks.
                   Registry.SetValue(ConfigSTR, "!Icon", "Ico3")
                   Registry.SetValue(ConfigSTR, "~Full Color", Color.Navy.ToArgb)
                   Registry.SetValue(ConfigSTR, "~C&NDates", Color.Teal.ToArgb)
                   Registry.SetValue(RegSTR, "Location", 100, RegistryValueKind.DWord)
                   Dim Strip = Restarted()
                   ' Expects Cypher.dll to be loaded from the folder named by CoreSTR. GetFullPath
                   ' normalises the loaded location so the two paths compare as strings.
                   Assert.Equal(IO.Path.Combine(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing), "Cypher.dll"),
                                IO.Path.GetFullPath(Strip.CypherAssembly.Location))
                   Assert.Equal(Now.ToString("MM/dd"), Strip.DateLB.Text)
                   Assert.Matches("^\d{1,2}:\d{2}:\d{2}$", Strip.TimeLB.Text)
                   ' Computes how many seconds the 12-hour label lags the real time, folded into
                   ' 0..43199 by adding 43200 between two Mods, since VB's Mod keeps the
                   ' dividend's sign. At 14:00:01, a label of "2:00:00" parses as 02:00:00, giving
                   ' 43201, so Behind is 1. A label one second ahead gives -1, then 43199.
                   Dim Behind = ((Now.TimeOfDay - Date.Parse(Strip.TimeLB.Text).TimeOfDay).TotalSeconds Mod 43200 + 43200) Mod 43200
                   ' Accepts a label up to 3 seconds behind or ahead, the latter showing up as
                   ' values above 43197 after the fold.
                   Assert.True(Behind < 3 Or Behind > 43197, Strip.TimeLB.Text)
                   Assert.True(CInt(Strip.TimeLB.Text.Split(":"c)(0)) <= 12)
                   ' The day indicator is expected to be the hollow square before noon and the
                   ' filled one from noon on.
                   Assert.Equal(If(Now.Hour < 12, "▫", "▪"), Strip.DayIndicatorLB.Text)
                   UI.Raise(Strip.DateLB, "OnMouseHover", EventArgs.Empty)
                   Assert.Equal(Date.Today.ToLongDateString, Strip.WorkStageTT.GetToolTip(Strip.DateLB))
                   Assert.Equal(CypherIcon("Ico3"), Strip.Icon.ToBitmap.GetPixel(8, 8))
                   Assert.Equal(Color.Navy.ToArgb, Strip.TimeLB.ForeColor.ToArgb)
                   Assert.Equal(Color.Teal.ToArgb, Strip.NDatesLB.ForeColor.ToArgb)
                   Assert.Equal(Strip.NDatesLB.PreferredHeight, Strip.NDatesLB.Height)
                   Assert.Equal(New Point(100, 0), Strip.Location)
                   Assert.True(Strip.ClockED_Notify.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub TimeFormatWithoutLowerH_Shows24Hours()
        UI.Run(Sub()
                   Dim Strip = Clock()
                   Try
                       ' A format without lower-case h is expected to switch the clock to 24-hour
                       ' display. The Finally block restores the 12-hour format that the start-up
                       ' test's hour and indicator checks need.
                       Registry.SetValue("HKEY_CURRENT_USER\Control Panel\International", "sTimeFormat", "HH:mm:ss")
                       ' Called directly so the new format is read at once rather than on a later
                       ' tick.
                       Strip.Local_Time_Sub()
                       Assert.Equal("", Strip.DayIndicatorLB.Text)
                       Assert.StartsWith(Now.ToString("HH:"), Strip.TimeLB.Text)
                   Finally
                       Registry.SetValue("HKEY_CURRENT_USER\Control Panel\International", "sTimeFormat", "h:mm:ss tt")
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub CompactToggle_ChangesHeightPlaceAndColours()
        UI.Run(Sub()
                   Registry.SetValue(ConfigSTR, "~Compact Color", Color.Maroon.ToArgb)
                   Dim Strip = Restarted()
                   Dim FullBack = Strip.BackgroundImage
                   ' The first click enters compact mode: button "--", height 29, the strip raised
                   ' 11 pixels above the screen top, the compact colour, and a different
                   ' background image.
                   UI.Click(Strip.AboveBTN)
                   Assert.Equal("--", Strip.AboveBTN.Text)
                   Assert.Equal(29, Strip.Height)
                   Assert.Equal(-11, Strip.Location.Y)
                   Assert.Equal(Color.Maroon.ToArgb, Strip.TimeLB.ForeColor.ToArgb)
                   Assert.NotSame(FullBack, Strip.BackgroundImage)
                   Assert.Equal("--", Strip.Mode)
                   UI.Click(Strip.AboveBTN)
                   Assert.Equal("O", Strip.AboveBTN.Text)
                   Assert.Equal(50, Strip.Height)
                   Assert.Equal(0, Strip.Location.Y)
               End Sub)
    End Sub

    <Fact>
    Public Sub Exit_AsksFirst_OKClosesAndSaves()
        UI.Run(Sub()
                   Dim Strip = Restarted()
                   ' Switching to compact first makes the saved Mode "--", which shows the exit
                   ' stores the current mode and not the "O" that Restarted wrote.
                   UI.Click(Strip.AboveBTN)
                   Dim Shown = UI.Answer(DialogResult.Cancel)
                   UI.Click(Strip.CloseBTN)
                   Assert.Equal("ClockED: Confirmation: Are you sure you want to exit?", Shown())
                   ' Cancelling the exit confirmation must leave the clock open; only the OK
                   ' answer below disposes it.
                   Assert.True(Strip.Visible)
                   UI.Answer(DialogResult.OK)
                   UI.Click(Strip.CloseBTN)
                   Assert.True(Strip.IsDisposed)
                   Assert.Equal("--", Registry.GetValue(RegSTR, "Mode", Nothing))
                   ' On exit the clock records its version and executable path under the Launcher
                   ' keys of the user's hive.
                   Assert.Equal(Strip.ProductVersion, Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Current Versions", "ClockED", Nothing))
                   Assert.Equal(Strip.InstallSTR & "ClockED\ClockED.exe", Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher", "ClockED", Nothing))
               End Sub)
    End Sub
End Class

''' <summary>The clock's other jobs: notes, alerts, work timer, theme, adverts, tray and backgrounds.</summary>
Public Class ClockJobTests
    Private Const RegSTR As String = ClockTests.RegSTR
    Private Const ConfigSTR As String = ClockTests.ConfigSTR

    ''' <summary>
    ''' Note files are named with "MM-dd" rather than the label's "MM/dd", since a slash cannot
    ''' appear in a file name.
    ''' </summary>
    Private Shared Function Today() As String
        Return Now.ToString("MM-dd")
    End Function

    ''' <summary>
    ''' A note is a file named by its date in an NDates folder under the given folder. The path is
    ''' returned so each test's Finally block can delete it.
    ''' </summary>
    Private Shared Function WriteNote(ByVal Folder As String, ByVal Name As String, ByVal Text As String) As String
        IO.Directory.CreateDirectory(Folder & "\NDates")
        IO.File.WriteAllText(Folder & "\NDates\" & Name, Text)
        Return Folder & "\NDates\" & Name
    End Function

    Private Shared Sub ForgetSeen()
        For Each Name In {"NDate", "NDate_Time"}
            ' Both markers are deleted so today's notes count as unseen. Each is checked first
            ' because DeleteValue with a single argument throws when the value is missing.
            If Registry.GetValue(RegSTR, Name, Nothing) IsNot Nothing Then Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue(Name)
        Next
    End Sub

    <Fact>
    Public Sub NotableDates_UnseenNoteOpensOnce_ThenTheWindow()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   ForgetSeen()
                   Dim Note = WriteNote(Strip.UsrPref, Today, "Anniversary")
                   Try
                       UI.Wait(300)
                       Dim Shown = UI.Answer(DialogResult.OK)
                       ' The first click on an unseen note shows its text in Dialog mode and
                       ' stores today's name in NDate. The second click therefore opens the
                       ' Notable Dates window instead.
                       UI.Click(Strip.NDatesLB)
                       Assert.Equal("ClockED: Dialog: Anniversary", Shown())
                       Assert.Equal(Today, Registry.GetValue(RegSTR, "NDate", Nothing))
                       Dim Opened As Form = Nothing
                       ' The handler closes the window it catches so the click does not stay
                       ' blocked on it. The assertion then checks that it was the default NDates
                       ' instance.
                       UI.WhenShown(Function(Open) TypeOf Open Is NDates, Sub(Open)
                                                                              Opened = Open
                                                                              Open.Close()
                                                                          End Sub)
                       UI.Click(Strip.NDatesLB)
                       Assert.Same(MyProject.Forms.NDates, Opened)
                   Finally
                       IO.File.Delete(Note)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub NotableDates_SharedAndUserNotesJoin_TimeNoteMarkedSeparately()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   ForgetSeen()
                   ' A time note is named by hour and minute, so past second 50 the minute could
                   ' roll over before the check. At 10:15:55 the 11-second wait moves the test
                   ' into 10:16.
                   If Now.Second > 50 Then UI.Wait(11000)
                   ' The second note lives under InstallSTR\ClockED, where all users share it. The
                   ' third is a time note named "HH.mm MM-dd".
                   Dim Notes = {WriteNote(Strip.UsrPref, Today, "Mine"), WriteNote(Strip.InstallSTR & "\ClockED", Today, "Everyone's"),
                                WriteNote(Strip.UsrPref, Now.ToString("HH.mm ") & Today, "Meeting")}
                   Try
                       UI.Wait(300)
                       Dim Shown = UI.Answer(DialogResult.OK)
                       Strip.Show_NDate()
                       ' Day notes are joined with the shared note first and a blank line between
                       ' them. The time note is kept out of this dialog.
                       Assert.Equal("ClockED: Dialog: Everyone's" & vbCrLf & vbCrLf & "Mine", Shown())
                       Shown = UI.Answer(DialogResult.OK)
                       Strip.Show_NDate()
                       Assert.Equal("ClockED: Dialog: Meeting", Shown())
                       ' A time note is marked seen in NDate_Time under its own file name, apart
                       ' from the NDate day marker.
                       Assert.Equal(Now.ToString("HH.mm ") & Today, Registry.GetValue(RegSTR, "NDate_Time", Nothing))
                   Finally
                       For Each Note In Notes
                           IO.File.Delete(Note)
                       Next
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub NoteAlert_PulsesWhileUnseen_ToneTimerRuns()
        UI.Run(Sub()
                   ' The base colour is set before the restart, so an unseen note should alternate
                   ' between IndianRed and this DimGray.
                   Registry.SetValue(ConfigSTR, "~C&NDates", Color.DimGray.ToArgb)
                   Dim Strip = ClockTests.Restarted()
                   ForgetSeen()
                   Registry.SetValue(RegSTR, "!Notification Tone", "True")
                   Dim Note = WriteNote(Strip.UsrPref, Today, "Pay rent")
                   Try
                       Dim Colours As New HashSet(Of Integer)
                       ' Eight samples about 150 ms apart catch both colours of the pulse. The
                       ' HashSet keeps only the distinct values seen.
                       For i = 1 To 8
                           UI.Wait(150)
                           Colours.Add(Strip.NDatesLB.ForeColor.ToArgb)
                       Next
                       Assert.Contains(Color.IndianRed.ToArgb, Colours)
                       Assert.Contains(Color.DimGray.ToArgb, Colours)
                       Assert.True(Strip.Tone_Time.Enabled)
                       ' Marking today as seen is expected to stop both the pulse and the tone
                       ' timer.
                       Registry.SetValue(RegSTR, "NDate", Today)
                       UI.Wait(400)
                       Assert.Equal(Color.DimGray.ToArgb, Strip.NDatesLB.ForeColor.ToArgb)
                       Assert.False(Strip.Tone_Time.Enabled)
                   Finally
                       IO.File.Delete(Note)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub WorkTimer_LightFollowsTheStage_TooltipsTellHours()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   Registry.SetValue(RegSTR, "!Notify", "True")
                   ' The day switch is "*" plus the first three letters of the English weekday
                   ' name, for example "*Mon".
                   Registry.SetValue(RegSTR, "*" & Now.DayOfWeek.ToString.Substring(0, 3), "True")
                   Registry.SetValue(ConfigSTR, "!WorkStart", Color.Red.ToArgb)
                   Registry.SetValue(ConfigSTR, "!NotWork", Color.Blue.ToArgb)
                   ' With work starting at 00:00 and every later stage at 23:59:59, any time of
                   ' day falls after the work start, so the light shows the WorkStart colour.
                   Registry.SetValue(RegSTR, "#Work1", "00:00")
                   Registry.SetValue(RegSTR, "#Lunch1", "23:59:59")
                   Registry.SetValue(RegSTR, "#Lunch2", "23:59:59")
                   Registry.SetValue(RegSTR, "#Work2", "23:59:59")
                   Try
                       UI.Wait(300)
                       Assert.True(Strip.WorkNotifyLB.Visible)
                       Assert.Equal(Color.Red.ToArgb, Strip.WorkNotifyLB.ForeColor.ToArgb)
                       UI.Raise(Strip.WorkNotifyLB, "OnMouseHover", EventArgs.Empty)
                       Assert.Equal("Workstart: 00:00", Strip.WorkStageTT.GetToolTip(Strip.WorkNotifyLB))
                       ' Hovering shows the current stage, while clicking replaces the tooltip
                       ' with the full work and lunch hours.
                       UI.Click(Strip.WorkNotifyLB)
                       Assert.Equal("Work Hours: 00:00 - 23:59:59 Lunch: 23:59:59 - 23:59:59", Strip.WorkStageTT.GetToolTip(Strip.WorkNotifyLB))
                       ' Moving the work start to 23:59:59 puts the present before it, so the
                       ' light switches to the NotWork colour.
                       Registry.SetValue(RegSTR, "#Work1", "23:59:59")
                       UI.Wait(300)
                       Assert.Equal(Color.Blue.ToArgb, Strip.WorkNotifyLB.ForeColor.ToArgb)
                       Registry.SetValue(RegSTR, "*" & Now.DayOfWeek.ToString.Substring(0, 3), "False")
                       UI.Wait(300)
                       Assert.False(Strip.WorkNotifyLB.Visible)
                   Finally
                       ' Notify is switched back off so the light does not affect later tests. The
                       ' day switch and hours stay as written.
                       Registry.SetValue(RegSTR, "!Notify", "False")
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub LiveTheme_RegistryChangeShowsWithinATick()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Restarted()
                   ' These are written after the restart, so they check that a running clock picks
                   ' up theme changes within the 400 ms wait.
                   Registry.SetValue(ConfigSTR, "~Full Color", Color.Olive.ToArgb)
                   Registry.SetValue(ConfigSTR, "~C&E", Color.Orange.ToArgb)
                   Registry.SetValue(ConfigSTR, "!Icon", "Ico4")
                   UI.Wait(400)
                   Assert.Equal(Color.Olive.ToArgb, Strip.TimeLB.ForeColor.ToArgb)
                   Assert.Equal(Color.Orange.ToArgb, Strip.CloseBTN.ForeColor.ToArgb)
                   Assert.Equal(ClockTests.CypherIcon("Ico4"), Strip.Icon.ToBitmap.GetPixel(8, 8))
               End Sub)
    End Sub

    <Fact>
    Public Sub Adverts_OfflineFileWritten_DialogBannerShowsAnAdvert()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Restarted()
                   ' Here the advert file must match the Offline_Ad resource byte for byte, not
                   ' only in length.
                   Assert.Equal(ClockED.My.Resources.Offline_Ad, IO.File.ReadAllBytes(ClockTests.AdFile()))
                   Dim Banner As Image = Nothing, Link As String = Nothing, Rows As Integer
                   UI.WhenShown(Function(Open) Open Is Global.Cypher.Cypher.WDialog,
                                Sub(Open)
                                    Dim Dialog = Global.Cypher.Cypher.WDialog
                                    Banner = Dialog.WebwareAd.Image
                                    ' Adurl is a private field, read by reflection, and it is
                                    ' expected to hold an http address.
                                    Link = GetType(Global.Cypher.dialog).GetField("Adurl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Dialog)
                                    ' The next rotation reads the advert file again, and the table holds its 15 rows once.
                                    Dialog.AdInterval = 10
                                    UI.Wait(1100)
                                    Rows = CType(GetType(Global.Cypher.dialog).GetField("xDS", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Dialog), Global.Cypher.Adverts).WBinary.Rows.Count
                                    ' Cancel closes the shared dialog that the close request
                                    ' opened, so ClockED_Close returns and the clock stays open.
                                    Dialog.Cancel_Button.PerformClick()
                                End Sub)
                   Strip.ClockED_Close()
                   Assert.NotNull(Banner)
                   Assert.Matches("^http://", Link)
                   Assert.Equal(15, Rows)
                   ' A program without an advert address of its own stores none.
                   Assert.Null(Global.Cypher.Cypher.AdURL("Config"))
                   Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\Config", "AdURL", Nothing))
               End Sub)
    End Sub

    <Fact>
    Public Sub CustomBackgrounds_ShownInTheirModes()
        UI.Run(Sub()
                   Dim Folder = ClockTests.Clock().UsrPref & "\Config\"
                   IO.Directory.CreateDirectory(Folder)
                   For Each Back In {New With {.Name = "Full", .Colour = Color.Blue}, New With {.Name = "Compact", .Colour = Color.Green}}
                       ' Each background is a 297 by 50 bitmap filled with one colour, so any
                       ' pixel identifies it.
                       Using Picture As New Bitmap(297, 50)
                           Graphics.FromImage(Picture).Clear(Back.Colour)
                           ' Backslashes become forward slashes so the path resolves on a file
                           ' system that uses "/".
                           Picture.Save((Folder & Back.Name & "_Background.cnf").Replace("\", "/"), Imaging.ImageFormat.Png)
                       End Using
                       ' A value of 1 switches on the custom background for that mode. The Finally
                       ' block sets both back to 0 but leaves the files in place.
                       Registry.SetValue(ConfigSTR, "~" & Back.Name, 1)
                   Next
                   Try
                       Dim Strip = ClockTests.Restarted()
                       Assert.Equal(Color.Blue.ToArgb, CType(Strip.BackgroundImage, Bitmap).GetPixel(5, 5).ToArgb)
                       UI.Click(Strip.AboveBTN)
                       Assert.Equal(Color.Green.ToArgb, CType(Strip.BackgroundImage, Bitmap).GetPixel(5, 5).ToArgb)
                   Finally
                       Registry.SetValue(ConfigSTR, "~Full", 0)
                       Registry.SetValue(ConfigSTR, "~Compact", 0)
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub TrayIcon_RightClickOpensTheClocksMenuAtTheMouse()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   Assert.True(Strip.ClockED_Notify.Visible)
                   ' The menu capture is set up before the right-click so it sees the menu open.
                   Dim Menu = UI.MenuShown(Strip)
                   UI.Raise(Strip.ClockED_Notify, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                   ' Place is expected to be relative to the strip, so adding the strip's location
                   ' must give the mouse position.
                   Assert.Equal(Control.MousePosition, Menu().Place + New Size(Strip.Location))
               End Sub)
    End Sub
End Class

''' <summary>
''' The work timer's error report, mailed to Debian's SMTP server (python3-aiosmtpd) on this
''' machine, which the ReportServer value names; in a program run of its own.
''' </summary>
Public Class ErrorReportTests
    <Fact>
    Public Sub WorkTimer_BadColour_ResetsHoursAndMailsTheReport()
        ' A fresh random folder serves as the mailbox, so the only message in it is this test's
        ' report.
        Dim Mailbox = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        ' aiosmtpd listens on loopback port 25, and its Mailbox handler stores each message as a
        ' file in the folder's new subfolder.
        Dim Server = Process.Start("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox " & Mailbox)
        Try
            Registry.SetValue(ClockTests.ConfigSTR, "ReportServer", "127.0.0.1")
            Registry.SetValue(ClockTests.RegSTR, "!Notify", "True")
            Registry.SetValue(ClockTests.RegSTR, "*" & Now.DayOfWeek.ToString.Substring(0, 3), "True")
            Registry.SetValue(ClockTests.RegSTR, "#Work1", "00:00")
            ' A colour name stored instead of an ARGB integer is the bad value that makes the work
            ' light fail and offer a report.
            Registry.SetValue(ClockTests.ConfigSTR, "!WorkStart", "Purple")
            ' The pause gives the mail server time to start listening before the clock can send.
            Threading.Thread.Sleep(3000)
            UI.Run(Sub()
                       ' The light's timer ticks every millisecond, so more reports may be offered
                       ' before the colour is mended; each is answered Yes.
                       UI.WhenShown(Function(Open) Open.Text = "ClockED: Error",
                                    Sub(Open)
                                        ' A valid colour is stored first so later ticks stop
                                        ' failing. Every open report is then answered Yes, newest
                                        ' first.
                                        Registry.SetValue(ClockTests.ConfigSTR, "!WorkStart", Color.Purple.ToArgb)
                                        For Each Report In Application.OpenForms.Cast(Of Form).Where(Function(Each_) Each_.Text = "ClockED: Error").Reverse.ToList
                                            ' Ampersands are stripped because a button's text may
                                            ' carry a mnemonic marker.
                                            Report.Controls.OfType(Of Button).First(Function(Item) Item.Text.Replace("&", "") = "Yes").PerformClick()
                                        Next
                                    End Sub)
                       ClockTests.Clock()
                       UI.Wait(2000)
                   End Sub)
            ' After the failure the work hours are expected to be reset to 09:00, 12:00, 13:00 and
            ' 16:30.
            Assert.Equal({"09:00", "12:00", "13:00", "16:30"}, {"#Work1", "#Lunch1", "#Lunch2", "#Work2"}.Select(Function(Name) Registry.GetValue(ClockTests.RegSTR, Name, Nothing)))
            ' Reads the first delivered file in the maildir's new folder and expects the report's
            ' subject line.
            Assert.Contains("Subject: EC-003", IO.File.ReadAllText(IO.Directory.GetFiles(Mailbox & "/new").First))
        Finally
            ' The server is killed in Finally so port 25 is freed even when an assertion fails.
            Server.Kill()
        End Try
    End Sub
End Class
