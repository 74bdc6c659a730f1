Imports ClockED_Config
Imports Microsoft.Win32

''' <summary>The clock with the Launcher stand-in (stubs/Launcher) in CoreSTR.</summary>
Public Class LauncherTests
    Private Const ConfigSTR As String = ClockTests.ConfigSTR

    ''' <summary>The running Launcher processes, once Seconds have passed or one is found.</summary>
    Private Shared Function Launchers(ByVal Seconds As Integer) As Process()
        Dim Until = Now.AddSeconds(Seconds)
        While Now < Until AndAlso Process.GetProcessesByName("Launcher").Length = 0
            UI.Wait(200)
        End While
        Return Process.GetProcessesByName("Launcher")
    End Function

    <Fact>
    Public Sub HelpCentre_F1AndMenu_ShowTheLaunchersMessageForClockED()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   For Each Open_ As Action In {Sub() UI.Raise(Strip, "OnKeyUp", New KeyEventArgs(Keys.F1)), Sub() Strip.ContextMenu_HC.PerformClick()}
                       Dim Shown As String = Nothing
                       UI.WhenShown(Function(Open) Open.Text.EndsWith("Help Centre"), Sub(Open)
                                                                                         Shown = Open.Text
                                                                                         Open.Close()
                                                                                     End Sub)
                       Open_()
                       Assert.Equal("ClockED Help Centre", Shown)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub Launcher_F3AndMenuStartOne_GroupedTrayIconHidesWhileItRuns()
        Registry.SetValue(ConfigSTR, "Group", 1)
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   UI.Wait(600)
                   Assert.True(Strip.ClockED_Notify.Visible)
                   UI.Raise(Strip, "OnKeyUp", New KeyEventArgs(Keys.F3))
                   Assert.Single(Launchers(20))
                   Strip.ContextMenu_Launcher.PerformClick()
                   UI.Wait(5000)
                   Dim Running = Launchers(0)
                   Try
                       Assert.Single(Running)
                       Assert.False(Strip.ClockED_Notify.Visible)
                   Finally
                       Array.ForEach(Running, Sub(Each_) Each_.Kill())
                       Registry.SetValue(ConfigSTR, "Group", 0)
                   End Try
                   UI.Wait(1000)
                   Assert.True(Strip.ClockED_Notify.Visible)
               End Sub)
    End Sub

    ''' <summary>The Launcher stand-in loads the clock from InstallSTR\ClockED, where the installer puts it.</summary>
    Shared Sub New()
        Dim InstallSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", Nothing)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClockED.exe"), InstallSTR & "ClockED/ClockED.exe", True)
    End Sub

    <Fact>
    Public Sub LauncherCalls_MenuAtTheirPlaces_TitleInAMessage_ConfigOpened()
        UI.Run(Sub()
                   Dim Strip = ClockTests.Clock()
                   Dim Menu = UI.MenuShown(Strip)
                   Assert.Same(Strip, Global.Launcher.main.Host("ClockED_Context"))
                   Assert.Equal((New Point(120, 200), True), Menu())
                   Menu = UI.MenuShown(Strip)
                   Global.Launcher.main.Host("Launcher_NDates")
                   Assert.Equal(New Point(120, 19), Menu().Place)

                   Dim Message As String = Nothing
                   UI.WhenShown(Function(Open) Open.GetType().Name = "MessageBoxForm", Sub(Open)
                                                                                          Message = Open.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Open)
                                                                                          Open.Close()
                                                                                      End Sub)
                   Global.Launcher.main.Host("ClockED_F")
                   Assert.Equal(Strip.Text, Message)

                   Dim Opened As Boolean
                   UI.WhenShown(Function(Open) TypeOf Open Is config, Sub(Open)
                                                                          Opened = True
                                                                          Open.Close()
                                                                      End Sub)
                   Global.Launcher.main.Host("ClockED_Config")
                   Assert.True(Opened)
               End Sub)
    End Sub

    ''' <summary>
    ''' "Launcher.exe ClockED_Context" in a domain of its own, whose program is the Launcher, as when
    ''' it runs: Exit from the menu asks in the clock's name; Cancel keeps the clock, OK ends the run.
    ''' </summary>
    <Fact>
    Public Sub HostedClock_ExitFromTheMenu_AsksInTheClocksName_CancelKeeps_OKEnds()
        Dim CoreSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing)
        Dim Hosted = AppDomain.CreateDomain("Launcher", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Hosted.DoCallBack(AddressOf ChooseExitTwice)
        ' Named as the programs load it, so that Mono, which keeps images by the name they were
        ' loaded under, gives the dialog the same Launcher that runs.
        Hosted.ExecuteAssembly(CoreSTR & "\Launcher.exe", {"ClockED_Context"})
        Assert.Equal("ClockED: Confirmation: Are you sure you want to exit? | ClockED: Confirmation: Are you sure you want to exit?", Hosted.GetData("Shown"))
        Assert.Equal(True, Hosted.GetData("Kept"))
    End Sub

    ''' <summary>
    ''' In the Launcher's domain: once the clone shows, its menu is closed and Exit chosen from it twice,
    ''' answered Cancel, then OK. The menu opens before the Launcher's message loop runs, and Mono's menu
    ''' loop runs no timer then, so the menu is closed and Exit chosen from another thread.
    ''' </summary>
    Private Shared Sub ChooseExitTwice()
        Dim Shown = UI.Answer(DialogResult.Cancel, DialogResult.OK)
        Dim Members = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        Dim Chooser As New Threading.Thread(
            Sub()
                While Application.OpenForms.Count = 0
                    Threading.Thread.Sleep(100)
                End While
                Dim Clone = Application.OpenForms(0)
                Dim Menu As ContextMenu = Clone.GetType().GetProperty("ClockED_ContextMenu", Members).GetValue(Clone)
                Threading.Thread.Sleep(1000)
                Clone.Invoke(Sub() UI.MenuWindow(Menu).Hide())
                Threading.Thread.Sleep(1000)
                Clone.BeginInvoke(Sub()
                                      Dim ExitItem = Menu.MenuItems(Menu.MenuItems.Count - 1)
                                      ExitItem.PerformClick()
                                      AppDomain.CurrentDomain.SetData("Kept", Clone.Visible)
                                      ExitItem.PerformClick()
                                      AppDomain.CurrentDomain.SetData("Shown", Shown())
                                  End Sub)
            End Sub) With {.IsBackground = True}
        Chooser.Start()
    End Sub
End Class

''' <summary>The Cypher example (examples/CypherExample) in a program with a form open, as its Main has.</summary>
Public Class CypherExampleTests
    <Fact>
    Public Sub Example_ShowsEachDialogWithItsIconAndText_PrintsEachResult()
        Dim Shown As New List(Of String)
        Dim Icons = {SystemIcons.Warning, SystemIcons.Warning, SystemIcons.Information, SystemIcons.Error}
        Dim Printed As New IO.StringWriter
        Dim Output = Console.Out
        UI.Run(Sub()
                   Dim Window As New Form
                   Window.Show()
                   Dim Answer As Action = Nothing
                   Answer = Sub() UI.WhenShown(Function(Open) Open Is Global.Cypher.Cypher.WDialog,
                                               Sub(Open)
                                                   Dim Dialog = Global.Cypher.Cypher.WDialog
                                                   ' A text whose last line lies under the banner or the buttons is marked covered.
                                                   Shown.Add(Dialog.MsgLB.Text & If(Dialog.MsgLB.Bottom > Math.Min(Dialog.WebwareAd.Top, Dialog.OK_Button.Parent.Top), " (covered)", ""))
                                                   Assert.Equal(Icons(Shown.Count - 1).ToBitmap.GetPixel(16, 16), CType(Dialog.MsgIconPIC.Image, Bitmap).GetPixel(16, 16))
                                                   If Shown.Count Mod 2 = 1 Then Dialog.OK_Button.PerformClick() Else Dialog.Cancel_Button.PerformClick()
                                                   If Shown.Count < Icons.Length Then Answer()
                                               End Sub)
                   Answer()
                   Console.SetOut(Printed)
                   Try
                       CypherExample.Program.ShowDialogs()
                   Finally
                       Console.SetOut(Output)
                       Window.Close()
                   End Try
               End Sub)
        Assert.Equal({"A warning from WDialog_Show.", "Go on?", "  Something to tell.", "Error Code: #0001 A fatal error occurred. Send bug report?"}, Shown)
        Assert.Equal({"WDialog_Show: OK", "Confirm_Mode: Cancel", "Dialog_Mode: OK", "Error_Mode: Cancel"}, Printed.ToString.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class
