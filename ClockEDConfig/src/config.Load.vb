Imports System.Reflection
Imports Microsoft.Win32

Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One setup for every instance: the form shown by Start_Config or by Config.exe alone, and
    ''' the shared Config_Share that the sync worker uses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Program must be set first, because every registry key and file path below is built from
        ' it.
        Program = "ClockED"
        ProgramSTR = "HKEY_CURRENT_USER\Software\Pelronor\" & Program
        Program_ConfigSTR = ProgramSTR & "\Config"
        ' GetValue returns the fallback only when the value is missing from an existing key.
        InstallStr = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", "C:\Program Files\Pelronor\")
        CoreSTR = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\")
        ' With the defaults this gives C:\Program Files\Pelronor\ClockED\ClockED.exe, which
        ' Startup_CB writes into the Run key.
        ProgramPath = InstallStr & Program & "\" & Program & ".exe"
        ' The per-user AppData folder plus \Pelronor\ClockED; the reset deletes this whole folder.
        UsrFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\User Shell Folders",
            "AppData", Nothing) & "\Pelronor\" & Program
        UsrPref = UsrFolder & "\Config\"
        Try
            AssemblyPath = CoreSTR & "\Cypher.dll"
            ' If loading fails, the message is shown and construction continues, so later
            ' reflection calls through MyAssembly throw instead; CustomIcon absorbs that in its
            ' own Try.
            MyAssembly = [Assembly].LoadFrom(AssemblyPath)
        Catch ex As Exception
            MessageBox.Show("Error Code: #001C-F" & ControlChars.NewLine & "The Cypher could not be located.", Program & ": Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Both fonts are derived from HourLB's font, so only the style differs between the two.
        BoldSelect = New Font(HourLB.Font, FontStyle.Bold)
        NormSelect = New Font(HourLB.Font, FontStyle.Regular)

        ' The label is built in code rather than the designer; BringToFront keeps it above
        ' designer controls. IndianRed means off until config_Load reads the stored tone flag.
        PlayToneLBTN = New Label
        With PlayToneLBTN
            .Location = New Point(441, 29)
            .Size = New Size(16, 16)
            .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            .BackColor = Drawing.Color.IndianRed
        End With
        Controls.Add(PlayToneLBTN)
        PlayToneLBTN.BringToFront()
        AddHandler PlayToneLBTN.MouseDown, AddressOf PlayTone_MouseDown
        AddHandler PlayToneLBTN.MouseHover, AddressOf PlayTone_MouseHover
        AddHandler PlayToneLBTN.MouseLeave, AddressOf PlayToneLBTN_MouseLeave
        AddHandler PlayToneLBTN.MouseClick, AddressOf PlayToneLBTN_MouseClick
        AddHandler PlayToneLBTN.MouseDoubleClick, AddressOf PlayToneLBTN_MouseDoubleClick

        ' Its MouseDown handler turns it ForestGreen while it is pressed.
        WorkdaySelectLBTN = New Label
        With WorkdaySelectLBTN
            .Location = New Point(107, 52)
            .Size = New Size(14, 16)
            .BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            .BackColor = Drawing.Color.DarkSeaGreen
        End With
        Controls.Add(WorkdaySelectLBTN)
        AddHandler WorkdaySelectLBTN.MouseDown, AddressOf WorkdaySelectLBTN_MouseDown
        AddHandler WorkdaySelectLBTN.MouseHover, AddressOf WorkdaySelectLBTN_MouseHover
        AddHandler WorkdaySelectLBTN.MouseLeave, AddressOf WorkdaySelectLBTN_MouseLeave
        AddHandler WorkdaySelectLBTN.MouseUp, AddressOf WorkdaySelectLBTN_MouseUp

        ' The items are in Sunday-first order, so index 0 is Sun. The list starts hidden and
        ' disabled, and CheckOnClick toggles an item with a single click.
        WorkdaySLC = New CheckedListBox
        With WorkdaySLC
            .Items.AddRange(New Object() {"Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat"})
            .Location = New Point(130, 10)
            .Size = New Size(97, 110)
            .CheckOnClick = True
            .Enabled = False : .Visible = False
        End With
        Controls.Add(WorkdaySLC)
        WorkdaySLC.BringToFront()

        ' The arrows are only created here; a click on LocationLBTN lays them out and adds them to
        ' Controls, and Location_Done removes them.
        Locate_LeftLBTN = New Label
        Locate_RightLBTN = New Label
        ' The handler takes no parameters, which VB's relaxed delegate conversion allows.
        AddHandler LocationLBTN.MouseLeave, AddressOf LocationLBTN_MouseLeave
        AddHandler Me.MouseHover, AddressOf config_MouseHover
        ' The close handler saves X and Y, which config_Load reads back to place the form.
        AddHandler Me.FormClosed, AddressOf main_config_FormClosed
    End Sub

    ''' <summary>
    ''' Shows what is stored. The Run, shortcut and sync boxes are set with their handlers
    ''' detached, since those handlers write or delete the stored values.
    ''' </summary>
    Private Sub config_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception ends the load silently, so controls not yet reached keep their designer
        ' values.
        Try
            ' The flag is stored as the string "True" or "False", and a missing value counts as
            ' off.
            If My.Computer.Registry.GetValue(ProgramSTR, "!Notify", "False") = "True" Then
                WorkTimer_CB.Text = "Disable Work Timer"
            Else
                WorkTimer_CB.Text = "Enable Work Timer"
            End If
            ' The button text doubles as the state flag, and the colour buttons are enabled only
            ' when WorkMTB is.
            WorkMTB.Enabled = WorkTimer_CB.Text = "Disable Work Timer" : WorkStart_Color.Enabled = WorkMTB.Enabled
            LunchStart_Color.Enabled = WorkMTB.Enabled : WorkEnd_Color.Enabled = WorkMTB.Enabled : NotWork_Color.Enabled = WorkMTB.Enabled
            ' Colours are stored as ARGB integers; when a value is absent, the named colour's ARGB
            ' is used.
            WorkStart_Color.BackColor = Color.FromArgb(Registry.GetValue(Program_ConfigSTR, "!WorkStart", Color.Purple.ToArgb))
            LunchStart_Color.BackColor = Color.FromArgb(Registry.GetValue(Program_ConfigSTR, "!LunchStart", Color.SkyBlue.ToArgb))
            WorkEnd_Color.BackColor = Color.FromArgb(Registry.GetValue(Program_ConfigSTR, "!WorkEnd", Color.Silver.ToArgb))
            NotWork_Color.BackColor = Color.FromArgb(Registry.GetValue(Program_ConfigSTR, "!NotWork", Color.WhiteSmoke.ToArgb))

            RemoveHandler Startup_CB.CheckStateChanged, AddressOf Startup_CB_CheckStateChanged
            ' The box is checked when any value named Program exists under Run, whatever path it
            ' holds.
            Startup_CB.Checked = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run", Program, Nothing) IsNot Nothing
            AddHandler Startup_CB.CheckStateChanged, AddressOf Startup_CB_CheckStateChanged
            RemoveHandler Shortcut_CB.CheckedChanged, AddressOf Shortcut_CB_CheckedChanged
            Shortcut_CB.Checked = FileIO.FileSystem.FileExists(My.Computer.FileSystem.SpecialDirectories.Desktop & "\" & Program & ".lnk")
            AddHandler Shortcut_CB.CheckedChanged, AddressOf Shortcut_CB_CheckedChanged
            RemoveHandler SynchronizeCB.CheckStateChanged, AddressOf SynchronizeCB_CheckstateChanged
            ' Sync holds a CheckState as a DWord, and only 1 reads as checked, so a stored 2
            ' (indeterminate) shows as unchecked.
            SynchronizeCB.Checked = Registry.GetValue(Program_ConfigSTR, "Sync", 0) = 1
            AddHandler SynchronizeCB.CheckStateChanged, AddressOf SynchronizeCB_CheckstateChanged
            ' GroupCB is set without detaching its handler, which only writes the same state back
            ' to Group.
            GroupCB.Checked = Registry.GetValue(Program_ConfigSTR, "Group", 0) = 1

            If Registry.GetValue(ProgramSTR, "!Notification Tone", "False") = "True" Then
                PlayToneLBTN.BackColor = Drawing.Color.SkyBlue
            Else
                PlayToneLBTN.BackColor = Drawing.Color.IndianRed
            End If
            DescriptionLB.ForeColor = Color.FromArgb(Registry.GetValue(Program_ConfigSTR, "~Description", Color.DimGray.ToArgb))
            TextColor()
            CustomIcon()
            ' The custom background is used only when "~Config" is 1 and the file exists;
            ' otherwise the built-in brand image is shown.
            If Registry.GetValue(Program_ConfigSTR, "~Config", 0) = 1 And FileIO.FileSystem.FileExists(UsrPref & "\Config_Background.cnf") Then
                Me.BackgroundImage = Bitmap.FromFile((UsrPref & "\Config_Background.cnf").Replace("\", IO.Path.DirectorySeparatorChar))
            Else
                Me.BackgroundImage = My.Resources.ClockED_Back_Brand
            End If
            ' The stored position is applied only when X exists, and Y falls back to 0.
            ' StartPosition must be Manual, or Windows Forms ignores Location.
            If Registry.GetValue(Program_ConfigSTR, "X", Nothing) IsNot Nothing Then
                StartPosition = FormStartPosition.Manual
                Location = New Point(Registry.GetValue(Program_ConfigSTR, "X", 0), Registry.GetValue(Program_ConfigSTR, "Y", 0))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Invokes the static PresetMode_Text on Cypher.Cypher through reflection. The result goes into
    ''' the shared field WDialog, which callers also read directly after the call to test for
    ''' DialogResult.OK.
    ''' </summary>
    Protected Friend Function PresetMode_Text(Code As String, Mode As Integer, Optional Text As String = Nothing)
        TypesInAssembly = MyAssembly.GetType("Cypher.Cypher")
        WDialog = TypesInAssembly.InvokeMember("PresetMode_Text", BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {Code, Mode, Text})
        Return WDialog
    End Function

    ''' <summary>
    ''' Works like PresetMode_Text but passes only the mode; SynchronizeCB uses mode 7 and then
    ''' checks WDialog.
    ''' </summary>
    Protected Friend Function PresetMode(Mode As Integer)
        TypesInAssembly = MyAssembly.GetType("Cypher.Cypher")
        WDialog = TypesInAssembly.InvokeMember("PresetMode", BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {Mode})
        Return WDialog
    End Function

    ''' <summary>
    ''' Shows the icon named by "!Icon" (Ico1 to Ico4 in Cypher's resources) on the form and in the
    ''' icon picker.
    ''' </summary>
    Public Sub CustomIcon()
        Try
            ' The stored name is used as a static resource property name. An unknown name makes
            ' InvokeMember throw, the Catch absorbs it, and the icon stays as it was.
            TypesInAssembly = MyAssembly.GetType("Cypher.My.Resources.Resources")
            ApplicationIco = TypesInAssembly.InvokeMember(Registry.GetValue(Program_ConfigSTR, "!Icon", "Ico1"), BindingFlags.GetProperty,
                                                          Nothing, Nothing, New Object() {})
            Me.Icon = ApplicationIco
            SelectIcoPIC.Image = ApplicationIco.ToBitmap
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Counts the running processes with the given name, returning 0 when there are none.
    ''' </summary>
    Public Function ProccessesRunning(ByVal Processname As String) As Integer
        Return Process.GetProcessesByName(Processname).Length
    End Function
End Class
