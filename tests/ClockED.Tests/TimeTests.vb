Imports ClockED_Config
Imports Microsoft.Win32

''' <summary>
''' Setting and syncing the time. The system clock stand-in (stubs/Kernel32) records each
''' SetSystemTime in $HOME/SetSystemTime.txt; the time server is inetd's on 127.0.0.1:37, which
''' the test command starts and names in the TimeServer value.
''' </summary>
Public Class TimeTests
    Private Const RegSTR As String = ClockTests.RegSTR
    Private Const ConfigSTR As String = ClockTests.ConfigSTR
    ''' <summary>
    ''' Each recorded SetSystemTime call becomes one line of this file.
    ''' </summary>
    Private Shared ReadOnly Record As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "SetSystemTime.txt")

    ''' <summary>The time server is the one on this machine, even after a test removed the settings.</summary>
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with no recorded times;
        ' File.Delete does not throw when the file is missing.
        IO.File.Delete(Record)
        Registry.SetValue(ConfigSTR, "TimeServer", "127.0.0.1")
    End Sub

    ''' <summary>The times recorded so far, waiting up to Seconds for one when there is none.</summary>
    Private Shared Function Recorded(Optional ByVal Seconds As Integer = 10) As DateTime()
        Dim Until = Now.AddSeconds(Seconds)
        ' Returns as soon as the file appears, or after Seconds; Recorded(1) therefore waits only
        ' one second for a call that should not happen.
        While Now < Until AndAlso Not IO.File.Exists(Record)
            UI.Wait(100)
        End While
        ' The short extra wait lets further lines land before the file is read.
        UI.Wait(300)
        ' No file after the wait means no time was set, and an empty array comes back.
        If Not IO.File.Exists(Record) Then Return {}
        Return IO.File.ReadAllLines(Record).Select(Function(Line)
                                                       ' Each line is read by field name: "wYear=2030
                                                       ' wMonth=3 wDay=9 wHour=12 wMinute=30 wSecond=0"
                                                       ' gives 9 March 2030 12:30:00; a line missing a
                                                       ' field makes CInt fail on the empty match.
                                                       Dim Field = Function(Name As String) CInt(Text.RegularExpressions.Regex.Match(Line, Name & "=(\d+)").Groups(1).Value)
                                                       Return New DateTime(Field("wYear"), Field("wMonth"), Field("wDay"), Field("wHour"), Field("wMinute"), Field("wSecond"))
                                                   End Function).ToArray
    End Function

    ''' <summary>
    ''' The one time recorded for a sync: the server's time now, as GetServerDateTime (8 seconds
    ''' less) and SetTime (2 hours less) compute it.
    ''' </summary>
    Private Shared Sub AssertSynced()
        Dim Times = Recorded()
        Assert.Single(Times)
        ' The recorded time must lie 2 hours and 8 seconds before now, give or take 5 seconds: at
        ' 10:00:00 the range is 07:59:47 to 07:59:57.
        Assert.InRange(Times(0), Now.AddHours(-2).AddSeconds(-13), Now.AddHours(-2).AddSeconds(-3))
    End Sub

    <Fact>
    Public Sub SetEditor_OpensOnNow_CancelRecordsNothing_OKRecordsTheEditedTimeTwoHoursEarlier()
        UI.Run(Sub() ConfigTests.InConfig(Sub(Window)
                                              ' The first click opens the editor with the current
                                              ' hour selected in bold.
                                              UI.Click(Window.SetBTN)
                                              Assert.True(Window.HourLB.Visible And Window.HourLB.Font.Bold)
                                              Assert.Equal(Now.Hour, CInt(Window.HourLB.Text))
                                              ' The second click asks before setting; Cancel
                                              ' closes the editor, and nothing may be recorded.
                                              Dim Asked = UI.Answer(DialogResult.Cancel)
                                              UI.Click(Window.SetBTN)
                                              Assert.Contains("Would you like to set the time?", Asked())
                                              Assert.False(Window.HourLB.Visible)
                                              Assert.Empty(Recorded(1))

                                              ' Opens the editor, sets Hour:30:00 and turns to the date view.
                                              Dim EditTime = Sub(Hour As Integer)
                                                                 ' HMSNumeric edits whichever field was last picked
                                                                 ' by clicking its label, so the order of clicks
                                                                 ' decides which value lands where.
                                                                 UI.Click(Window.SetBTN)
                                                                 Window.HMSNumeric.Value = Hour
                                                                 UI.Click(Window.MinuteLB)
                                                                 Window.HMSNumeric.Value = 30
                                                                 UI.Click(Window.SecondLB)
                                                                 Window.HMSNumeric.Value = 0
                                                                 UI.Click(Window.DateTimeLB)
                                                             End Sub
                                              EditTime(14)
                                              ' In the date view the same labels stand for month,
                                              ' day and year, with the month selected first.
                                              Assert.Equal({"Date", "MM", "True"}, {Window.DateTimeLB.Text, Window.HMSLB.Text, Window.HourLB.Font.Bold.ToString})
                                              Window.HMSNumeric.Value = 3
                                              UI.Click(Window.MinuteLB)
                                              Window.HMSNumeric.Value = 9
                                              UI.Click(Window.SecondLB)
                                              Window.HMSNumeric.Value = 2030
                                              UI.Click(Window.DateTimeLB)
                                              ' Returning to the time view shows the 14:30 entered
                                              ' before, unchanged by the date edits.
                                              Assert.Equal({"Time", "14", "30"}, {Window.DateTimeLB.Text, Window.HourLB.Text, Window.MinuteLB.Text})
                                              UI.Answer(DialogResult.OK)
                                              UI.Click(Window.SetBTN)
                                              Dim Times = Recorded()
                                              Assert.Single(Times)
                                              ' 14:30 on 9 March 2030 is recorded as 12:30, two
                                              ' hours earlier, with 10 seconds allowed for time
                                              ' passing.
                                              Assert.InRange(Times(0), New DateTime(2030, 3, 9, 12, 30, 0), New DateTime(2030, 3, 9, 12, 30, 10))

                                              ' 00:30 on the first of a month is 22:30 on the day before; Tab in the date view changes no time.
                                              IO.File.Delete(Record)
                                              EditTime(0)
                                              ' Month 3, then after the Tab, 1 and year 2030 must
                                              ' give 1 March 2030 at 00:30.
                                              Window.HMSNumeric.Value = 3
                                              UI.Raise(Window.HMSNumeric, "OnKeyUp", New KeyEventArgs(Keys.Tab))
                                              Window.HMSNumeric.Value = 1
                                              UI.Click(Window.SecondLB)
                                              Window.HMSNumeric.Value = 2030
                                              UI.Click(Window.DateTimeLB)
                                              UI.Answer(DialogResult.OK)
                                              UI.Click(Window.SetBTN)
                                              ' Two hours before 00:30 on 1 March 2030 is 22:30 on
                                              ' 28 February, since 2030 is not a leap year, so the
                                              ' subtraction must roll back the day and the month.
                                              Assert.InRange(Recorded().Single, New DateTime(2030, 2, 28, 22, 30, 0), New DateTime(2030, 2, 28, 22, 30, 10))
                                          End Sub))
    End Sub

    <Fact>
    Public Sub InternetSync_AsksThenSyncsThroughTheServer_ClearingDeletesSyncAndNext()
        ' Sync starts at 0 so the first click turns syncing on.
        Registry.SetValue(ConfigSTR, "Sync", 0)
        UI.Run(Sub() ConfigTests.InConfig(Sub(Window)
                                              Dim Asked = UI.Answer(DialogResult.OK)
                                              UI.Click(Window.SynchronizeCB)
                                              Assert.NotEmpty(Asked())
                                              AssertSynced()
                                              Assert.Equal(1, Registry.GetValue(ConfigSTR, "Sync", Nothing))
                                              ' The next sync is set a week ahead, written as
                                              ' month name and day: from 28 March it is "April 4".
                                              Assert.Equal(MonthName(Now.AddDays(7).Month) & " " & Now.AddDays(7).Day, Registry.GetValue(ConfigSTR, "Sync_Next", Nothing))
                                              UI.Click(Window.SynchronizeCB)
                                              ' Clicking again turns syncing off and deletes both
                                              ' values, not just setting them to 0.
                                              Assert.Equal({Nothing, Nothing}, {Registry.GetValue(ConfigSTR, "Sync", Nothing), Registry.GetValue(ConfigSTR, "Sync_Next", Nothing)})
                                          End Sub))
    End Sub

    <Fact>
    Public Sub Sync_InAZoneHalfAnHourOff_TakesTheWholeOffset()
        ' Asia/Kolkata is 5 hours 30 minutes ahead of UTC, and ClearCachedData makes the local
        ' zone reread TZ; the Finally block restores the machine's zone for the tests that follow.
        Environment.SetEnvironmentVariable("TZ", "Asia/Kolkata")
        TimeZoneInfo.ClearCachedData()
        Try
            UI.Run(Sub()
                       ' Sync_Time is called directly, with no dialog, and must still record a
                       ' time inside the window AssertSynced accepts.
                       config.Sync_Time("")
                       AssertSynced()
                   End Sub)
        Finally
            Environment.SetEnvironmentVariable("TZ", Nothing)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub Sync_WithoutAnAnswer_WritesNothing()
        Registry.SetValue(ConfigSTR, "TimeServer", "127.0.0.2")
        ' Sync_Next is removed first, so any value found afterwards could only come from this
        ' sync; DeleteValue with False does not throw when the value is absent.
        Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED\Config", True).DeleteValue("Sync_Next", False)
        UI.Run(Sub()
                   config.Sync_Time("")
                   Assert.Empty(Recorded(3))
                   Assert.Null(Registry.GetValue(ConfigSTR, "Sync_Next", Nothing))
               End Sub)
    End Sub

    <Fact>
    Public Sub ClockSyncMenu_AsksThenSyncs_AndSoDoesAStartOnTheDueDay()
        UI.Run(Sub()
                   Dim Asked = UI.Answer(DialogResult.OK)
                   ClockTests.Clock().ContextMenu_Sync.PerformClick()
                   Assert.NotEmpty(Asked())
                   AssertSynced()
                   ' A sync from the menu must leave no Argument value behind.
                   Assert.Null(Registry.GetValue(RegSTR, "Argument", Nothing))

                   IO.File.Delete(Record)
                   ' The stored due date is set to today, in the same month-name-and-day form, so
                   ' the next start falls on the due day.
                   Registry.SetValue(ConfigSTR, "Sync_Next", MonthName(Now.Month) & " " & Now.Day)
                   Asked = UI.Answer(DialogResult.OK)
                   ClockTests.Restarted()
                   Assert.NotEmpty(Asked())
                   AssertSynced()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClockSetMenu_OpensConfig_WhichClosesAfterTheSet()
        UI.Run(Sub()
                   Dim Closed As Boolean
                   UI.WhenShown(Function(Open) TypeOf Open Is config,
                                Sub(Open)
                                    Dim Window As config = Open
                                    AddHandler Window.FormClosing, Sub() Closed = True
                                    UI.Click(Window.SetBTN)
                                    Window.HMSNumeric.Value = 9
                                    UI.Answer(DialogResult.OK)
                                    UI.Click(Window.SetBTN)
                                    If Not Closed Then Window.Close()
                                End Sub)
                   ClockTests.Clock().ContextMenu_SetTD.PerformClick()
                   Assert.True(Closed)
                   ' Hour 9 entered in the editor is recorded as 7, two hours earlier, as with the
                   ' other sets.
                   Assert.Equal(7, Recorded().Single.Hour)
                   Assert.Null(Registry.GetValue(RegSTR, "Argument", Nothing))
               End Sub)
    End Sub
End Class
