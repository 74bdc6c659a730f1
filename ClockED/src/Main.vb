Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' Runs a borderless clock strip docked to the top of the screen that shows the time and date,
''' switches between an expanded and a collapsed layout, flags dated notes and colours a label by
''' working-hour stage. Nearly every setting lives in the registry: HKLM supplies the install
''' folders, the per-user config key supplies colours, icon, layout mode and work times, and an
''' "Argument" value carries a command into ArgumentSub, including across an elevated restart.
''' Dialogs, icons and the ad address come from an external assembly that LoadCypher loads and that
''' is called through reflection, with the dialog outcome left in WDialog. Main_Load builds the form
''' once, and then the Local_Time timer refreshes the clock, notes, tray icon, theme and position on
''' each tick while Notify_Time updates the work label.
''' </summary>
Public Class Main
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Takes the assembly folder from the HKLM install value, or a fixed Program Files path when
    ''' that value is missing, and loads the assembly into CypherAssembly. Every reflection helper
    ''' below reads that field, so this must run before them. Either failure shows an error code and
    ''' asks the application to exit.
    ''' </summary>
    Protected Friend Sub LoadCypher()
        Try
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing) = Nothing Then
                CypherAssemblyPath = "C:\Program Files\Pelronor\Launcher\Cypher.dll"
            Else
                CypherAssemblyPath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\") & "\Cypher.dll"
            End If
            CypherAssembly = System.Reflection.Assembly.LoadFrom(CypherAssemblyPath)
        Catch Ex As IO.FileNotFoundException
            MessageBox.Show("Error Code: #001C-F" & ControlChars.NewLine & "The Cypher could not be located.", MyBase.Text & ": Error",
                                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        Catch Ex As Exception
            MessageBox.Show("Error Code: #002C-F" & ControlChars.NewLine & "The Cypher could not be initiated.", MyBase.Text & ": Error",
                                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End Try
    End Sub
    ''' <summary>
    ''' Calls the external type's shared PresetMode_Text with a code, a mode number and optional
    ''' text, and keeps the returned DialogResult in WDialog. Callers in this class read WDialog
    ''' afterwards and ignore the return value, which compares WDialog with this form's own
    ''' DialogResult property. For example, CheckFonts passes "#0045-F", mode 3 and a message.
    ''' </summary>
    Protected Friend Function PresetMode_Text(Code As String, Mode As Integer, Optional Text As String = Nothing)
        TypesInAssembly = CypherAssembly.GetType("Cypher.Cypher")
        WDialog = TypesInAssembly.InvokeMember("PresetMode_Text",
                                               Reflection.BindingFlags.InvokeMethod,
                                               Nothing, Nothing, New Object() {Code, Mode, Text})
        Return WDialog = DialogResult
    End Function
    ''' <summary>
    ''' Makes the same reflection call for PresetMode with only a mode number. ClockED_Close passes
    ''' mode 4 and Sync_Time passes mode 9, and both go on only when WDialog is DialogResult.OK.
    ''' </summary>
    Protected Friend Function PresetMode(Mode As Integer)
        TypesInAssembly = CypherAssembly.GetType("Cypher.Cypher")
        WDialog = TypesInAssembly.InvokeMember("PresetMode",
                                               Reflection.BindingFlags.InvokeMethod,
                                               Nothing, Nothing, New Object() {Mode})
        Return WDialog = DialogResult
    End Function
    ''' <summary>
    ''' Picks an icon resource from the external assembly by the last character of the "!Icon"
    ''' setting, so "Ico3" gives 3. A value ending in anything but 1 to 4 selects index 0. A missing
    ''' setting leaves ICOSTR as Nothing, so EndsWith throws, the error is swallowed and the current
    ''' icon stays.
    ''' </summary>
    Private Sub LoadICO()
        Try
            Dim ICOSTR As String = My.Computer.Registry.GetValue(ConfigSTR, "!Icon", Nothing)
            Dim intIcon As Integer
            intIcon = 0
            If ICOSTR.EndsWith("1") Then
                intIcon = 1
            ElseIf ICOSTR.EndsWith("2") Then
                intIcon = 2
            ElseIf ICOSTR.EndsWith("3") Then
                intIcon = 3
            ElseIf ICOSTR.EndsWith("4") Then
                intIcon = 4
            End If
            ' LoadCypher runs here as well because CustomIco calls this method before Main_Load
            ' makes its own LoadCypher call.
            LoadCypher()
            TypesInAssembly = CypherAssembly.GetType("Cypher.My.Resources.Resources")
            ' Reads the shared resource property named "Ico" plus the index, for example "Ico3",
            ' and makes it the form icon.
            ApplicationIco = TypesInAssembly.InvokeMember("Ico" & intIcon,
                                                                Reflection.BindingFlags.GetProperty,
                                                                Nothing, Nothing, New Object() {})
            Me.Icon = ApplicationIco
        Catch Ex As Exception
        End Try
    End Sub
    Friend NetAvail As New RadioButton
    ''' <summary>
    ''' Install root from HKLM. It stays Nothing when the value is absent until Essential_2 puts a
    ''' default folder in its place.
    ''' </summary>
    Friend InstallSTR As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", Nothing)
    ''' <summary>
    ''' Folder that holds Launcher.exe and Config.exe, which ConfigUtility, Help_Centre, Launcher
    ''' and ArgumentSub load or start.
    ''' </summary>
    Public CoreSTR As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing)
    ''' <summary>
    ''' These are typed as Object so that GetTimeInt can store zero-padded strings such as "05"
    ''' while Local_Time_Sub stores plain integers. The note paths therefore depend on which of the
    ''' two ran last.
    ''' </summary>
    Public HourINT, MinuteINT, SecondINT, MonthINT, DayINT As Object
    ''' <summary>
    ''' Per-user note file paths for the current date and the current minute, rebuilt on every tick.
    ''' </summary>
    Public NDateStr, NDateStrT As String
    ''' <summary>
    ''' Shared note file for the current date, kept under the install folder instead of the user
    ''' profile.
    ''' </summary>
    Private CommonNDateSTR As String
    Public NotifiedSTR, NotifiedTSTR As Object
    Public RegionSTR As String = Globalization.RegionInfo.CurrentRegion.EnglishName
    Public Lunch, LunchEnd, Work, Time As String
    Public NotificationStatus As Boolean = False
    Friend Notify, NotifyT, chime As Boolean
    Friend ERRCode As String
    Friend ERRMsg As String = ""
    ''' <summary>
    ''' Report mail with an empty body. ERRCode is still Nothing when this initializer runs, so each
    ''' sender sets Subject to the error code just before sending.
    ''' </summary>
    Friend BugReport As New MailMessage("sender@mail.example", "reports@mail.example", ERRCode, ERRMsg)
    ''' <summary>
    ''' The SMTP host comes from the "ReportServer" config value, with a fixed host as the fallback.
    ''' </summary>
    Friend BugClient As New SmtpClient(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED\Config", "ReportServer", "mail.example"))
    'Registry Configuration Values
    Public ConfigSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\ClockED\Config"
    ''' <summary>
    ''' Relative subkey that SetColor uses with Registry.CurrentUser to make sure the config key
    ''' exists.
    ''' </summary>
    Public ConfigSTR2 As Object = "ClockED\Config\"
    ''' <summary>
    ''' Per-user data folder built from the AppData shell folder. Its Config subfolder holds the
    ''' user's files, and RUNTIME holds the working copy made at load.
    ''' </summary>
    Public UsrPref As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\User Shell Folders",
        "AppData", Nothing) & "\Pelronor\ClockED"
    Public UsrPref2 As String = "\Config\"
    Public RegSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\ClockED"
    ''' <summary>
    ''' Icon name last applied. ThemeUpdate compares it with the registry to detect a change.
    ''' </summary>
    Public CustIco As String = My.Computer.Registry.GetValue(ConfigSTR, "!Icon", "Ico1")
    ''' <summary>
    ''' Background image path in the RUNTIME copy. It is used only when CustCompact is set.
    ''' </summary>
    Public CompactBack As Object = UsrPref & "\RUNTIME\Compact_Background.cnf"
    Public CustCompact As Boolean = My.Computer.Registry.GetValue(ConfigSTR, "~Compact", False)
    ''' <summary>
    ''' Stored colours as ARGB integers. These keep the startup values, or the value SetColor writes
    ''' when it resets a zero. The *TXT Color fields are rebuilt from the registry on every
    ''' SetColor, which lets ThemeUpdate spot a difference.
    ''' </summary>
    Public CompactText As Integer = My.Computer.Registry.GetValue(ConfigSTR, "~Compact Color", Drawing.Color.Gainsboro.ToArgb)
    Public FullText As Integer = My.Computer.Registry.GetValue(ConfigSTR, "~Full Color", Drawing.Color.DimGray.ToArgb)
    Public C_NDates As Integer = My.Computer.Registry.GetValue(ConfigSTR, "~C&NDates", Drawing.Color.DimGray.ToArgb)
    Public C_E As Integer = My.Computer.Registry.GetValue(ConfigSTR, "~C&E", Drawing.Color.IndianRed.ToArgb)

    ''' <summary>
    ''' Colours actually applied to the controls, built by SetColor from the stored ARGB values.
    ''' </summary>
    Public FullTXT, CompactTXT, C_NDatesTXT, C_ETXT As Drawing.Color
    Public FullBack As Object = UsrPref & "\RUNTIME\Full_Background.cnf"
    Public CustBack As Boolean = My.Computer.Registry.GetValue(ConfigSTR, "~Full", False)
    ''' <summary>
    ''' Layout mode as stored: "--" for collapsed and "O" for expanded.
    ''' </summary>
    Public Mode As String = My.Computer.Registry.GetValue(RegSTR, "Mode", "O")
    ''' <summary>
    ''' When this is 0 the tray icon is always shown. When it is 1 the icon is hidden while a
    ''' Launcher process runs.
    ''' </summary>
    Public GroupLauncher As Integer = My.Computer.Registry.GetValue(ConfigSTR, "Group", 0)
    Public RegVal_Current As String = "Software\Pelronor\" & Application.ProductName
    'Object Dependant Registry Strings
    Public FontReg As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Fonts", "C:\Windows\Fonts")
    ''' <summary>
    ''' Folder of bundled fonts that the Fonts region loads. Essential_2 recomputes it once
    ''' InstallSTR has a fallback value.
    ''' </summary>
    Public CreateFontSTR As String = InstallSTR & Application.ProductName & "\Resources\Fonts\"
    Dim LoadAssembly As Reflection.Assembly
    Dim TypesInAssembly As Type
    Dim AssemblyObj As DialogResult
    Protected Friend CypherAssembly As System.Reflection.Assembly
    Protected Friend CypherAssemblyPath As String
    Protected Friend TypesInCypher As Type
    ''' <summary>
    ''' Result of the last PresetMode or PresetMode_Text call. Callers read it to decide whether to
    ''' continue.
    ''' </summary>
    Protected Friend WDialog As DialogResult
    Protected Friend ApplicationIco As Icon
    Dim AdURL As Object
    ''' <summary>
    ''' Background worker that downloads the ad file off the UI thread.
    ''' </summary>
    Private WithEvents DownloadAds_BgW As New BackgroundWorker
    ''' <summary>
    ''' Windows short time format. A value that starts with a lowercase "h" selects the 12-hour
    ''' display with the AM/PM marker, and anything else gives the 24-hour display.
    ''' </summary>
    Public ClockStyle As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International",
                                                                "sTimeFormat", "h")
    ''' <summary>
    ''' Re-reads the icon setting, applies it through LoadICO, copies the form icon to the tray icon
    ''' and the notes dialog, then shows the tray icon. LoadICO swallows its own errors, so this
    ''' Catch handles failures in the assignments that follow. It resets the setting to "Ico1" and
    ''' calls itself again to apply it.
    ''' </summary>
    Public Sub CustomIco()
        Try
            CustIco = My.Computer.Registry.GetValue(ConfigSTR, "!Icon", "Ico1")
            LoadICO()
            ClockED_Notify.Icon = Me.Icon
            NDates.Icon = Me.Icon
            ClockED_Notify.Visible = True
        Catch
            My.Computer.Registry.SetValue(ConfigSTR, "!Icon", "Ico1")
            CustomIco()
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes the ad file in the per-user folder. The old file is removed, and then either a
    ''' background download starts or the bundled offline resource is written in its place. The
    ''' offline resource is also written when any step throws.
    ''' </summary>
    Public Sub LoadAds()
        Dim UserPref As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing)
        Try
            If Not IO.Directory.Exists(UserPref & "\Pelronor\ClockED") Then
                IO.Directory.CreateDirectory(UserPref & "\Pelronor\ClockED")
            End If
            Try
                If IO.File.Exists(UserPref & "\Pelronor\ClockED\~052312ewwc") Then
                    ' Attributes are reset to Normal first because the download marks the file
                    ' Hidden, and a read-only flag would make Delete throw.
                    IO.File.SetAttributes(UserPref & "\Pelronor\ClockED\~052312ewwc", IO.FileAttributes.Normal)
                    IO.File.Delete(UserPref & "\Pelronor\ClockED\~052312ewwc")
                End If
            Catch Ex As Exception

            End Try
            If My.Computer.Network.IsAvailable Then
                TypesInAssembly = CypherAssembly.GetType("Cypher.Cypher")
                ' Calls the external AdURL method with the product name. The address that is
                ' actually downloaded is the one read from the registry on the next line.
                AdURL = TypesInAssembly.InvokeMember("AdURL",
                                                     Reflection.BindingFlags.InvokeMethod,
                                                     Nothing, Nothing, New Object() {"ClockED"})
                ' The registry value holds UTF-16 bytes. If it is missing, the conversion receives
                ' Nothing and throws, and the outer Catch writes the offline ad.
                AdURL = ConvertByteArrayToString(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "AdURL", Nothing))
                ' RunWorkerAsync throws if a previous download is still running. The outer Catch
                ' then writes the offline resource.
                DownloadAds_BgW.RunWorkerAsync()
            Else
                IO.File.WriteAllBytes(UserPref & "\Pelronor\ClockED\~052312ewwc", My.Resources.Offline_Ad)
            End If
        Catch Ex As Exception
            IO.File.WriteAllBytes(UserPref & "\Pelronor\ClockED\~052312ewwc", My.Resources.Offline_Ad)
        End Try
    End Sub
    ''' <summary>
    ''' Decodes the bytes as UTF-16 little-endian (Encoding.Unicode), so the bytes 41 00 42 00 give
    ''' "AB". A Nothing array makes GetString throw ArgumentNullException.
    ''' </summary>
    Private Function ConvertByteArrayToString(byteArray As Byte()) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.Unicode
        Dim title As String = enc.GetString(byteArray)
        Return title
    End Function
    ''' <summary>
    ''' Runs on a worker thread, so it touches only the file system and the AdURL field, never the
    ''' controls. It downloads over the ad file and hides it. On any failure it recreates the folder
    ''' if needed and writes the offline resource instead, so a file exists afterwards on both
    ''' paths.
    ''' </summary>
    Private Sub DownloadAds_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles DownloadAds_BgW.DoWork
        Dim UserPref As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing)
        Try
            My.Computer.Network.DownloadFile(AdURL, UserPref & "\Pelronor\ClockED\~052312ewwc")
            IO.File.SetAttributes(UserPref & "\Pelronor\ClockED\~052312ewwc", IO.FileAttributes.Hidden)
        Catch Ex As Exception
            If Not IO.Directory.Exists(UserPref & "\Pelronor\ClockED") Then
                IO.Directory.CreateDirectory(UserPref & "\Pelronor\ClockED")
            End If
            IO.File.WriteAllBytes(UserPref & "\Pelronor\ClockED\~052312ewwc", My.Resources.Offline_Ad)
            IO.File.SetAttributes(UserPref & "\Pelronor\ClockED\~052312ewwc", IO.FileAttributes.Hidden)
        End Try
    End Sub
    ''' <summary>
    ''' Makes sure the config key exists, then writes the default for each colour value that reads
    ''' as 0. VB compares a missing value (Nothing) as equal to 0, so an absent value and a stored 0
    ''' (fully transparent black) are both replaced. The second block turns the four stored ARGB
    ''' integers into the Color fields used by SetColorII, SetBackground and the timers.
    ''' </summary>
    Public Sub SetColor()
        Try
            Registry.CurrentUser.CreateSubKey("Software\Pelronor\" & ConfigSTR2).Close()
            If My.Computer.Registry.GetValue(ConfigSTR, "~Full Color", Nothing) = 0 Then
                My.Computer.Registry.SetValue(ConfigSTR, "~Full Color", Drawing.Color.DimGray.ToArgb)
                FullText = My.Computer.Registry.GetValue(ConfigSTR, "~Full Color", Drawing.Color.DimGray.ToArgb)
            End If
            If My.Computer.Registry.GetValue(ConfigSTR, "~Compact Color", Nothing) = 0 Then
                ' The compact default written here is WhiteSmoke, while the in-memory fallback on
                ' the next line is Gainsboro. The next read returns the value just written.
                My.Computer.Registry.SetValue(ConfigSTR, "~Compact Color", Drawing.Color.WhiteSmoke.ToArgb)
                CompactText = My.Computer.Registry.GetValue(ConfigSTR, "~Compact Color", Drawing.Color.Gainsboro.ToArgb)
            End If
            If My.Computer.Registry.GetValue(ConfigSTR, "~C&NDates", Nothing) = 0 Then
                My.Computer.Registry.SetValue(ConfigSTR, "~C&NDates", Drawing.Color.DimGray.ToArgb)
                C_NDates = My.Computer.Registry.GetValue(ConfigSTR, "~C&NDates", Drawing.Color.DimGray.ToArgb)
            End If
            If My.Computer.Registry.GetValue(ConfigSTR, "~C&E", Nothing) = 0 Then
                My.Computer.Registry.SetValue(ConfigSTR, "~C&E", Drawing.Color.IndianRed.ToArgb)
                C_E = My.Computer.Registry.GetValue(ConfigSTR, "~C&E", Drawing.Color.IndianRed.ToArgb)
            End If
        Catch ex As Exception
            ' ErrorToString with no argument returns the message of the current Err object, which
            ' the Catch has just set.
            MsgBox(ErrorToString)
        End Try
        Try
            FullTXT = Color.FromArgb(My.Computer.Registry.GetValue(ConfigSTR, "~Full Color", Drawing.Color.DimGray.ToArgb))
            CompactTXT = Color.FromArgb(My.Computer.Registry.GetValue(ConfigSTR, "~Compact Color", Drawing.Color.WhiteSmoke.ToArgb))
            C_NDatesTXT = Color.FromArgb(My.Computer.Registry.GetValue(ConfigSTR, "~C&NDates", Drawing.Color.DimGray.ToArgb))
            C_ETXT = Color.FromArgb(My.Computer.Registry.GetValue(ConfigSTR, "~C&E", Drawing.Color.IndianRed.ToArgb))
        Catch ex As Exception
            MsgBox(ErrorToString)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the colour fields to the labels and buttons. AboveBTN.Text tells the two layouts
    ''' apart: "--" means the collapsed layout is showing and "O" means the expanded one.
    ''' </summary>
    Public Sub SetColorII()
        If AboveBTN.Text = "--" Then
            TimeLB.ForeColor = CompactTXT
        Else
            TimeLB.ForeColor = FullTXT
        End If
        DateLB.ForeColor = TimeLB.ForeColor
        DayIndicatorLB.ForeColor = TimeLB.ForeColor
        ConfigBTN.ForeColor = C_NDatesTXT
        NDatesLB.ForeColor = C_NDatesTXT
        AboveBTN.ForeColor = C_ETXT
        CloseBTN.ForeColor = C_ETXT
    End Sub
    ''' <summary>
    ''' Toggles the layout. When the expanded layout is showing ("O") it switches to collapsed,
    ''' otherwise to expanded, and it saves the new state under "Mode". Labels are hidden while the
    ''' form resizes and shown again at the end, and the AM/PM marker and the work label follow
    ''' their own settings.
    ''' </summary>
    Public Sub SetBackground()
        Try
            For Each AH2 As Label In Controls
                AH2.Visible = False
            Next
            If AboveBTN.Text = "O" Then
                'Collapse
                If CustCompact And FileIO.FileSystem.FileExists(CompactBack) Then
                    Me.BackgroundImage = System.Drawing.Image.FromFile(CompactBack.Replace("\", IO.Path.DirectorySeparatorChar))
                Else
                    Me.BackgroundImage = My.Resources.ClockED_Back_Top_
                End If
                ' The height changes by one pixel per pass. The loop ends only when the height
                ' equals 29 exactly, or 50 in the expand branch.
                While Not Me.Height = 29
                    Me.Height = Me.Height - 1
                End While
                AboveBTN.Text = "--"
                ' A Y of -11 pushes part of the strip above the screen edge. TopMost and 0.83
                ' opacity keep the collapsed strip over other windows.
                Me.Location = New Point(Location.X, -11)
                AboveBTN.Location = New Point(256, 15)
                CloseBTN.Location = New Point(275, 15)
                Me.TopMost = True
                TimeLB.ForeColor = CompactTXT
                DateLB.ForeColor = CompactTXT
                ' The config and notes controls are disabled in the collapsed layout.
                ' TimeLB_MouseUp gives access to the notes instead.
                ConfigBTN.Enabled = False
                NDatesLB.Enabled = False
                Me.Opacity = 0.83
            Else
                'Expand
                If CustBack And FileIO.FileSystem.FileExists(FullBack) Then
                    Me.BackgroundImage = System.Drawing.Image.FromFile(FullBack.Replace("\", IO.Path.DirectorySeparatorChar))
                Else
                    Me.BackgroundImage = My.Resources.ClockED_Back
                End If
                While Not Me.Height = 50
                    Me.Height = Me.Height + 1
                End While
                AboveBTN.Text = "O"
                Me.Location = New Point(Location.X, 0)
                AboveBTN.Location = New Point(246, 32)
                CloseBTN.Location = New Point(262, 32)
                Me.TopMost = False
                TimeLB.ForeColor = FullTXT
                DateLB.ForeColor = FullTXT
                ConfigBTN.Enabled = True
                NDatesLB.Enabled = True
                Me.Opacity = 100
            End If
            ' Text now names the layout just applied. Main_Load reads this value back on the next
            ' start.
            My.Computer.Registry.SetValue(RegSTR, "Mode", AboveBTN.Text) 'Save to registry
            For Each AH2 As Label In Controls
                If AH2.Name = "DayIndicatorLB" Then
                    ClockStyle = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International",
                                                               "sTimeFormat", "h")
                    If ClockStyle.StartsWith("h") Then
                        DayIndicatorLB.Visible = True
                    Else
                        DayIndicatorLB.Visible = False
                    End If
                ElseIf AH2.Name = "WorkNotifyLB" Then
                    ' "!Notify" is stored as the string "True" or "False", and assigning it to
                    ' Visible converts it to a Boolean.
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "!Notify", "False")
                Else
                    AH2.Visible = True
                End If
            Next
        Catch EX As Exception

            MessageBox.Show("Error Code: #001EC-F" & ControlChars.NewLine &
                                    "Error: Initiation failure", "ClockED: Error",
                                                 MessageBoxButtons.YesNo, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Re-applies the text colours and the background for the current layout without resizing or
    ''' moving the form. It does not check that the custom image exists. A missing file makes
    ''' FromFile throw, the error is swallowed, and the previous background stays while the colours
    ''' set so far remain.
    ''' </summary>
    Public Sub RefreshBackground()
        Try
            If AboveBTN.Text = "--" Then
                TimeLB.ForeColor = CompactTXT
                DateLB.ForeColor = CompactTXT
                DayIndicatorLB.ForeColor = CompactTXT
                If CustCompact Then
                    Me.BackgroundImage = System.Drawing.Image.FromFile(CompactBack)
                Else
                    Me.BackgroundImage = My.Resources.ClockED_Back_Top_
                End If
            Else
                TimeLB.ForeColor = FullTXT
                DateLB.ForeColor = FullTXT
                DayIndicatorLB.ForeColor = FullTXT
                If CustBack Then
                    Me.BackgroundImage = System.Drawing.Image.FromFile(FullBack)
                Else
                    Me.BackgroundImage = My.Resources.ClockED_Back
                End If
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on every tick. It re-reads the colours, re-applies the icon when "!Icon" no longer
    ''' matches CustIco, and re-applies the colours when a stored colour differs from its startup
    ''' value. The icon test parses as (CustIco = stored) = False, so it is True only when the two
    ''' differ.
    ''' </summary>
    Public Sub ThemeUpdate()
        Try
            SetColor()
            If CustIco = My.Computer.Registry.GetValue(ConfigSTR, "!Icon", "Ico1") = False Then
                CustomIco()
            End If
            ' Compares the startup ARGB integers with the Color fields that SetColor has just
            ' rebuilt. Once a colour differs from its startup value, this branch runs on every
            ' later tick.
            If CompactText <> CompactTXT.ToArgb Or FullText <> FullTXT.ToArgb Or
                C_NDates <> C_NDatesTXT.ToArgb Or C_E <> C_ETXT.ToArgb = True Then
                SetColorII()
                DayIndicator()
            End If
        Catch Ex As Exception
        End Try
    End Sub
    Public WithEvents DayIndicatorLB As New Label
    ''' <summary>
    ''' Sets up the AM/PM marker label: Verdana at 23 px, a fixed 20x24 size at 102,3, and the
    ''' current layout's colour. It then adds the label to the form. It is called again after layout
    ''' switches and theme updates to refresh the colour.
    ''' </summary>
    Public Sub DayIndicator()
        Try
            With DayIndicatorLB
                .Font = New Font("Verdana", 23, FontStyle.Regular, GraphicsUnit.Pixel)
                .Location = New Point(102, 3)
                .Size = New Size(20, 24)
                .MaximumSize = .Size
                .MinimumSize = .Size
                If AboveBTN.Text = "O" Then
                    .ForeColor = FullTXT
                Else
                    .ForeColor = CompactTXT
                End If
                .BackColor = Color.Transparent
                Controls.Add(DayIndicatorLB)
            End With
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The glyph "▫" shows an "AM" tooltip and any other non-empty text shows "PM". Empty text,
    ''' which the 24-hour display leaves, clears the tooltip. Local_Time_Sub sets these glyphs.
    ''' </summary>
    Public Sub DayIndicator_MouseHover() Handles DayIndicatorLB.MouseHover
        Try
            If DayIndicatorLB.Text <> Nothing Then
                Dim Indicator As String = Nothing
                If DayIndicatorLB.Text = "▫" Then
                    Indicator = "AM"
                Else
                    Indicator = "PM"
                End If
                WorkStageTT.SetToolTip(DayIndicatorLB, Indicator)
                WorkStageTT.GetToolTip(DayIndicatorLB)
            Else
                WorkStageTT.SetToolTip(DayIndicatorLB, Nothing)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A left click repeats the tooltip. Any other button opens the context menu at the click point
    ''' relative to the label.
    ''' </summary>
    Private Sub DayIndicator_MouseUp(sender As Object, e As MouseEventArgs) Handles DayIndicatorLB.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                DayIndicator_MouseHover()
            Else
                ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts processes with the given name. GetUpperBound(0) is -1 for an empty array, so adding 1
    ''' gives the count, and VB converts 0 to False and any other count to True. For example, two
    ''' matching processes give 1 + 1 = 2, which is returned as True.
    ''' </summary>
    Public Function ProcessesRunning(ByVal Processname As String) As Boolean 'Check if the process is running
        Try
            Dim CurrentProcess = Process.GetProcessesByName(Processname).GetUpperBound(0)
            Return (CurrentProcess + 1)
        Catch Ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads Config.exe from the core folder into this process and calls its shared Start_Config
    ''' with one empty string. It does this only when the file exists and no process named "Config"
    ''' is running, and it swallows any error.
    ''' </summary>
    Public Sub ConfigUtility()
        Try
            If FileIO.FileSystem.FileExists(CoreSTR & "\Config.exe") _
                            AndAlso Not ProcessesRunning("Config") Then
                LoadAssembly = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Config.exe")
                TypesInAssembly = LoadAssembly.GetType("ClockED_Config.config")
                AssemblyObj = TypesInAssembly.InvokeMember("Start_Config",
                                                           Reflection.BindingFlags.InvokeMethod,
                                                           Nothing, Nothing, New Object() {""})
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When offline it shows code "093" with a message. An administrator gets a confirmation
    ''' through PresetMode(9), and on OK the "/ST-A" command is stored and dispatched at once
    ''' through ArgumentSub. Anyone else gets a message about credentials.
    ''' </summary>
    Public Sub Sync_Time()
        Try
            If Not My.Computer.Network.IsAvailable Then
                PresetMode_Text("093", 3, "Internet access required")
            ElseIf My.Computer.Network.IsAvailable And IsAdmin() = True Then
                PresetMode(9)
                If WDialog = DialogResult.OK Then
                    My.Computer.Registry.SetValue(RegSTR, "Argument", "/ST-A")
                    ArgumentSub()
                End If
            ElseIf My.Computer.Network.IsAvailable And IsAdmin() = False Then
                PresetMode_Text("You currently don't hold the required credentials " & ControlChars.NewLine &
                                "to perform this action.", Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads Launcher.exe into this process and calls its shared Launch_HC with the product name. A
    ''' missing file, type or method is swallowed.
    ''' </summary>
    Public Sub Help_Centre()
        Dim Dialog As CommonDialog = Nothing
        Try
            LoadAssembly = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Launcher.exe")
            TypesInAssembly = LoadAssembly.GetType("Launcher.main")
            Dialog = TypesInAssembly.InvokeMember("Launch_HC",
                                                  Reflection.BindingFlags.InvokeMethod,
                                                  Nothing, Nothing, New Object() {"ClockED"})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Starts Launcher.exe as a separate process when the file exists and no Launcher process is
    ''' running.
    ''' </summary>
    Public Sub Launcher()
        Try
            If FileIO.FileSystem.FileExists(CoreSTR & "\Launcher.exe") _
                            AndAlso Not ProcessesRunning("Launcher") = True Then
                Process.Start(CoreSTR & "\Launcher.exe")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the work label only when "!Notify" is "True" and the flag for today converts to True,
    ''' for example "*Mon" on a Monday. A stored string that is neither "True" nor "False" cannot
    ''' convert to Boolean, so it throws and the label keeps its previous state.
    ''' </summary>
    Public Sub WorkNotification()
        Try
            If My.Computer.Registry.GetValue(RegSTR, "!Notify", "False") = "True" Then
                If DateTime.Now.DayOfWeek = DayOfWeek.Sunday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Sun", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Monday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Mon", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Tuesday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Tue", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Wednesday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Wed", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Thursday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Thu", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Friday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Fri", "False")
                ElseIf DateTime.Now.DayOfWeek = DayOfWeek.Saturday Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "*Sat", "False")
                Else

                End If
            Else
                WorkNotifyLB.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reveals the form at startup after Main_Load has set its height to 0. It hides the labels,
    ''' grows the form one pixel at a time to 50 (expanded) or 29 (collapsed), and then shows the
    ''' labels by the same rules as SetBackground. It runs after SetBackground, so AboveBTN.Text
    ''' already names the current layout.
    ''' </summary>
    Public Sub ClockED_Startup()
        Try
            For Each AH2 As Label In Controls
                AH2.Visible = False
            Next
        Catch Ex As Exception

        End Try
        Try
            If AboveBTN.Text = "O" Then
                'Expand
                While Not Me.Height = 50
                    Me.Height = Me.Height + 1
                End While
            Else
                'Collapse
                While Not Me.Height = 29
                    Me.Height = Me.Height + 1
                End While
            End If
        Catch Ex As Exception
        End Try
        Try
            For Each AH2 As Label In Controls
                If AH2.Name = "DayIndicatorLB" Then
                    ClockStyle = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International",
                                                               "sTimeFormat", "h")
                    If ClockStyle.StartsWith("h") Then
                        DayIndicatorLB.Visible = True
                    Else
                        DayIndicatorLB.Visible = False
                    End If
                ElseIf AH2.Name = "WorkNotifyLB" Then
                    WorkNotifyLB.Visible = My.Computer.Registry.GetValue(RegSTR, "!Notify", "False")
                Else
                    AH2.Visible = True
                End If
            Next
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation with PresetMode(4). On OK it shrinks the form to 3 pixels and then
    ''' closes it, which raises Main_FormClosed.
    ''' </summary>
    Public Sub ClockED_Close()
        PresetMode(4)
        If WDialog = DialogResult.OK Then
            While Not Me.Height = 3
                Me.Height = Me.Height - 1
            End While
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Positions the strip, taking X from the "Location" value and using Y 0 when expanded or -11
    ''' when collapsed. When the value is missing or 0, it stores a centred X: a 1920-pixel screen
    ''' gives 960 - 148.5 = 811.5, written as a DWORD. This call still places the form at X 0
    ''' because LocationX stays 0, and the tick handler's next call picks up the stored value.
    ''' </summary>
    Public Sub Essential_1()
        Try
            Dim LocationX As Integer = My.Computer.Registry.GetValue(RegSTR, "Location", Nothing)
            Dim ReturnVal As Double
            If LocationX = Nothing Then
                ReturnVal = My.Computer.Screen.Bounds.Width / 2 - 148.5
                My.Computer.Registry.SetValue(RegSTR, "Location", ReturnVal, RegistryValueKind.DWord)
            End If
            If AboveBTN.Text = "O" Then
                Me.Location = New Point(LocationX, 0)
            Else
                Me.Location = New Point(LocationX, -11)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Puts default folders in place when the HKLM values are missing, then rebuilds CreateFontSTR
    ''' from InstallSTR. This way the font loader has a path even when the install values are
    ''' absent. When the values exist, the fields keep what their initializers read.
    ''' </summary>
    Public Sub Essential_2()
        Try
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\", "CoreSTR", Nothing) = Nothing Then
                CoreSTR = "C:\Program Files\Pelronor\Launcher\"
            End If
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor\", "InstallSTR", Nothing) = Nothing Then
                InstallSTR = "C:\Program Files\Pelronor\"
            End If
            CreateFontSTR = InstallSTR & Application.ProductName & "\Resources\Fonts\"
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts which of the two required fonts are missing from the Windows Fonts folder. One
    ''' missing font already makes FontsCount 1, which shows code "#0045-F" and ends the
    ''' application.
    ''' </summary>
    Public Sub CheckFonts()
        Try
            Dim FontsSTR, FontsCount As Object
            FontsSTR = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Fonts", Nothing)
            FontsCount = 0
            If Not FileIO.FileSystem.FileExists(FontsSTR & "\liquidcr.ttf") Then
                FontsCount = FontsCount + 1
            End If
            If Not FileIO.FileSystem.FileExists(FontsSTR & "\FELIXTI.TTF") Then
                FontsCount = FontsCount + 1
            End If
            If FontsCount > 0 Then
                PresetMode_Text("#0045-F", 3, "Font(s) not found.")
                Application.ExitThread()
                Application.Exit()
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Carries out the command stored in "Argument", but only when running as administrator, and
    ''' then deletes the value so the command runs once. "/CA-S", "/CA-CS" and "/CA" open the config
    ''' utility, "/ST-A" calls the config assembly's Sync_Time, and "/AF-R" does nothing. Unlike
    ''' ConfigUtility, this does not check for a running Config process.
    ''' </summary>
    Public Sub ArgumentSub()
        Try
            If IsAdmin() = True Then
                Try
                    If My.Computer.Registry.GetValue(RegSTR, "Argument", Nothing) = "/CA-S" Or My.Computer.Registry.GetValue(RegSTR, "Argument", Nothing) = "/CA-CS" Then
                        LoadAssembly = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Config.exe")
                        TypesInAssembly = LoadAssembly.GetType("ClockED_Config.config")
                        AssemblyObj = TypesInAssembly.InvokeMember("Start_Config",
                                                                    Reflection.BindingFlags.InvokeMethod,
                                                                    Nothing, Nothing, New Object() {""})
                    ElseIf My.Computer.Registry.GetValue(RegSTR, "Argument", Nothing) = "/AF-R" Then

                    ElseIf My.Computer.Registry.GetValue(RegSTR, "Argument", Nothing) = "/ST-A" Then
                        LoadAssembly = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Config.exe")
                        TypesInAssembly = LoadAssembly.GetType("ClockED_Config.config")
                        TypesInAssembly.InvokeMember("Sync_Time",
                                                                    Reflection.BindingFlags.InvokeMethod,
                                                                    Nothing, Nothing, New Object() {""})
                    ElseIf My.Computer.Registry.GetValue(RegSTR, "Argument", Nothing) = "/CA" Then
                        LoadAssembly = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Config.exe")
                        TypesInAssembly = LoadAssembly.GetType("ClockED_Config.config")
                        AssemblyObj = TypesInAssembly.InvokeMember("Start_Config",
                                                                    Reflection.BindingFlags.InvokeMethod,
                                                                    Nothing, Nothing, New Object() {""})
                    End If
                Catch Ex As Exception

                End Try
                ' The value is deleted even if the dispatch failed. When no value exists,
                ' DeleteValue throws and the outer Catch swallows it. A non-administrator leaves
                ' the value in place for an elevated instance to pick up at load.
                Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("Argument")
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the layout, the version and the executable path under the launcher key, releases the
    ''' tray icon, notes dialog and background, and deletes the RUNTIME copy made at load. A failure
    ''' in the first block skips the rest of that block. The second block disposes again either way.
    ''' </summary>
    Private Sub Main_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            My.Computer.Registry.SetValue(RegSTR, "Mode", AboveBTN.Text) 'Write user settings
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher\Current Versions",
                                 "ClockED", Me.ProductVersion) 'Save the current ClockED (Version)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\Launcher",
                                          "ClockED", InstallSTR & "ClockED\ClockED.exe") 'Register the launch string for the respective dialog
            ClockED_Notify.Dispose()
            Me.Dispose()
            Me.BackgroundImage.Dispose()
            NDates.Dispose()
            FileIO.FileSystem.DeleteDirectory(UsrPref & "\RUNTIME", DeleteDirectoryOption.DeleteAllContents)
        Catch Ex As Exception
        End Try
        Try
            Me.Dispose()
            MyBase.Dispose()
            Dispose()
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' F1 opens help, F2 the config utility and F3 the launcher. SuppressKeyPress stops the key
    ''' from going on to the controls.
    ''' </summary>
    Private Sub Main_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.F1 Then
            e.SuppressKeyPress = True
            Help_Centre()
        ElseIf e.KeyCode = Keys.F2 Then
            e.SuppressKeyPress = True
            ConfigUtility()
        ElseIf e.KeyCode = Keys.F3 Then
            e.SuppressKeyPress = True
            Launcher()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when the current process token is in the built-in Administrators role.
    ''' Under UAC an unelevated instance gets False, which is why the menu routes commands through
    ''' RestartElevated.
    ''' </summary>
    Friend Shared Function IsAdmin() As Boolean
        Dim id As Security.Principal.WindowsIdentity = Security.Principal.WindowsIdentity.GetCurrent()
        Dim p As Security.Principal.WindowsPrincipal = New Security.Principal.WindowsPrincipal(id)
        Return p.IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
    End Function
    ''' <summary>
    ''' On first run, when "~Icon" is missing, it stores 1 there and "Ico2" as the icon name.
    ''' Essential_2 runs before LoadFonts so that CreateFontSTR has a folder. LoadFonts comes after
    ''' InitializeComponent because it sets fonts on designer controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        CypherAssembly = Nothing
        TypesInCypher = Nothing
        AdURL = Nothing
        InitializeComponent()
        Essential_1()
        Essential_2()
        If My.Computer.Registry.GetValue(ConfigSTR, "~Icon", Nothing) = Nothing Then
            My.Computer.Registry.SetValue(ConfigSTR, "~Icon", 1, RegistryValueKind.DWord)
            My.Computer.Registry.SetValue(ConfigSTR, "!Icon", "Ico2")
        End If
        LoadFonts()
    End Sub
    ''' <summary>
    ''' Builds the form while hidden and then reveals it. The stored mode is inverted into
    ''' AboveBTN.Text because SetBackground toggles: a stored "--" becomes "O", and SetBackground
    ''' then collapses the form and sets "--" again. An InvalidOperationException is ignored
    ''' silently, and other errors are shown.
    ''' </summary>
    Private Sub Main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
        Try
            Essential_1()
            Essential_2()
            CustomIco()
            LoadCypher()
            LoadAds()
            If My.Computer.Registry.GetValue(RegSTR, "Mode", "O") = "--" Then
                AboveBTN.Text = "O"
            Else
                AboveBTN.Text = "--"
            End If
            Local_Time_Sub()
            WorkNotification()
            Try
                If Not IO.Directory.Exists(UsrPref & UsrPref2) Then
                    IO.Directory.CreateDirectory(UsrPref & UsrPref2)
                End If
                ' Copies the user's Config folder to RUNTIME, overwriting existing files.
                ' Backgrounds and the tone check then use the copy, and Main_FormClosed deletes
                ' it.
                FileIO.FileSystem.CopyDirectory(UsrPref & UsrPref2, UsrPref & "\RUNTIME", True)
            Catch Ex As Exception

            End Try
            SetColor()
            SetColorII()
            SetBackground()
            DayIndicator()
        Catch EX As InvalidOperationException

        Catch ex As Exception
            MsgBox(ErrorToString)
        End Try
        ' The height is set to 0 before the form becomes visible so that ClockED_Startup can grow
        ' it into view.
        Me.Height = 0
        Me.Visible = True
        ClockED_Startup()
        ' Runs any command a non-elevated instance stored before RestartElevated started this one.
        ArgumentSub()
        Dim ConfigSyncNext As Object = My.Computer.Registry.GetValue(ConfigSTR, "Sync_Next", Nothing)
        ' "Sync_Next" must hold the full month name and the unpadded day in the current culture,
        ' for example "March 5" on 5 March. A match starts a time sync.
        If ConfigSyncNext = MonthName(DateTime.Now.Month, False) & " " & DateTime.Now.Day Then
            Sync_Time()
        End If
    End Sub
    Private Sub Main_MouseHover(sender As System.Object, e As System.EventArgs) Handles Me.MouseHover
        ' Taking focus on hover lets the form receive the F1 to F3 keys handled in Main_KeyUp
        ' without a click.
        Me.Focus()
    End Sub
    Private Sub Main_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes the time and date labels from the clock. In 12-hour mode, 15:07:05 gets "▪" and "15"
    ''' becomes 3, so the label reads "3:07:05". Hour "00" becomes 12, while "09" keeps its leading
    ''' zero and 12 stays 12. The date is written as "MM/DD", so 5 March gives "03/05". MonthINT and
    ''' DayINT are left as plain integers here, and GetTimeInt later overwrites them.
    ''' </summary>
    Public Sub Local_Time_Sub()
        Try
            ClockStyle = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International",
                                                               "sTimeFormat", "h")
            If ClockStyle.StartsWith("h") Then
                If DateTime.Now.Hour < 12 Then
                    DayIndicatorLB.Text = "▫"
                Else
                    DayIndicatorLB.Text = "▪"
                End If
            Else
                DayIndicatorLB.Text = Nothing
            End If
            HourINT = DateTime.Now.Hour
            MinuteINT = DateTime.Now.Minute
            SecondINT = DateTime.Now.Second
            If HourINT < 10 Then
                TimeLB.Text = 0 & HourINT
            Else
                TimeLB.Text = HourINT
            End If
            If DayIndicatorLB.Text <> Nothing Then
                ' This runs only when the marker was set, that is, in 12-hour mode. The 24-hour
                ' display keeps the padded hour.
                If CDbl(TimeLB.Text) > 12 Then
                    TimeLB.Text = CDbl(TimeLB.Text) - 12
                ElseIf CDbl(TimeLB.Text) = 0 Then
                    TimeLB.Text = 12
                End If
            End If
            TimeLB.Text = TimeLB.Text & ":"
            If MinuteINT < 10 Then
                TimeLB.Text = TimeLB.Text & 0 & MinuteINT
            Else
                TimeLB.Text = TimeLB.Text & MinuteINT
            End If
            TimeLB.Text = TimeLB.Text & ":"
            If SecondINT < 10 Then
                TimeLB.Text = TimeLB.Text & 0 & SecondINT
            Else
                TimeLB.Text = TimeLB.Text & SecondINT
            End If
            MonthINT = DateTime.Now.Month
            DayINT = DateTime.Now.Day
            If MonthINT < 10 Then
                DateLB.Text = 0 & MonthINT & "/"
            Else
                DateLB.Text = MonthINT & "/"
            End If
            If DayINT < 10 Then
                DateLB.Text = DateLB.Text & 0 & DayINT
            Else
                DateLB.Text = DateLB.Text & DayINT
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the notes. Day notes (the common file first, then a blank line, then the user file)
    ''' appear once per date, tracked by an "NDate" value such as "03-05". Minute notes are tracked
    ''' by "NDate_Time" in the same way. When neither applies, the notes dialog opens. It stops any
    ''' playing tone first and relies on the paths and padded values that the tick set.
    ''' </summary>
    Public Sub Show_NDate()
        Try
            My.Computer.Audio.Stop()
            If (FileIO.FileSystem.FileExists(NDateStr) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate", Nothing) = MonthINT & "-" & DayINT) = False) Or
        (FileIO.FileSystem.FileExists(CommonNDateSTR) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate", Nothing) = MonthINT & "-" & DayINT) = False) Then
                ' The date is recorded before the notes are shown, so the next tick finds it and
                ' stops the pulse and the tone.
                My.Computer.Registry.SetValue(RegSTR, "NDate", MonthINT & "-" & DayINT)
                Dim T As String = vbNullString
                If FileIO.FileSystem.FileExists(CommonNDateSTR) Then
                    T = FileIO.FileSystem.ReadAllText(CommonNDateSTR)
                End If
                If FileIO.FileSystem.FileExists(CommonNDateSTR) And FileIO.FileSystem.FileExists(NDateStr) Then
                    T = T & ControlChars.NewLine & ControlChars.NewLine
                End If
                If FileIO.FileSystem.FileExists(NDateStr) Then
                    T = T & FileIO.FileSystem.ReadAllText(NDateStr)
                End If
                PresetMode_Text(T, 2)
            ElseIf FileIO.FileSystem.FileExists(NDateStrT) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate_Time", Nothing) = HourINT & "." & MinuteINT & " " &
                   MonthINT & "-" & DayINT) = False Then
                My.Computer.Registry.SetValue(RegSTR, "NDate_Time", HourINT & "." & MinuteINT & " " &
                                              MonthINT & "-" & DayINT)
                PresetMode_Text(FileIO.FileSystem.ReadAllText(NDateStrT), 2)
            Else
                NDates.ShowDialog()
            End If
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each call flips one element between its normal colour and IndianRed: NDatesLB in the
    ''' expanded layout and TimeLB in the collapsed one. Calling it on every tick makes that element
    ''' blink.
    ''' </summary>
    Public Sub Pulse()
        Try
            If AboveBTN.Text = "O" And NDatesLB.ForeColor = C_NDatesTXT Then
                NDatesLB.ForeColor = Color.IndianRed
            ElseIf AboveBTN.Text = "--" And TimeLB.ForeColor = CompactTXT Then
                TimeLB.ForeColor = Color.IndianRed
            ElseIf AboveBTN.Text = "O" And NDatesLB.ForeColor = Color.IndianRed Then
                NDatesLB.ForeColor = C_NDatesTXT
            ElseIf AboveBTN.Text = "--" And TimeLB.ForeColor = Color.IndianRed Then
                TimeLB.ForeColor = CompactTXT
            Else

            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Zero-pads each value below 10 into a string, so 9:05 on 3 March gives "09", "05" and "03",
    ''' while two-digit values stay integers. Concatenating either kind gives the same text, for
    ''' example "03-14".
    ''' </summary>
    Public Sub GetTimeInt()
        Try
            If DateTime.Now.Month < 10 Then
                MonthINT = 0 & DateTime.Now.Month
            Else
                MonthINT = DateTime.Now.Month
            End If
            If DateTime.Now.Day < 10 Then
                DayINT = 0 & DateTime.Now.Day
            Else
                DayINT = DateTime.Now.Day
            End If
            If DateTime.Now.Hour < 10 Then
                HourINT = 0 & DateTime.Now.Hour
            Else
                HourINT = DateTime.Now.Hour
            End If
            If DateTime.Now.Minute < 10 Then
                MinuteINT = 0 & DateTime.Now.Minute
            Else
                MinuteINT = DateTime.Now.Minute
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' And binds before Or, so the tray icon is shown when grouping is 0, or when grouping is 1 and
    ''' no Launcher process is running.
    ''' </summary>
    Public Sub AlwaysVisible()
        If GroupLauncher = 1 And Not ProcessesRunning("Launcher") Or GroupLauncher = 0 Or Not ProcessesRunning("Config") And
            GroupLauncher = 1 And Not ProcessesRunning("Launcher") Then
            ClockED_Notify.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Main timer. Local_Time_Sub writes the labels and plain integers, then GetTimeInt replaces
    ''' them with padded strings, and the note paths are built from those. Pending notes pulse and
    ''' enable the tone timer, and otherwise the colours are restored and the tone is stopped. The
    ''' tick then handles the tray icon, the theme, the tone setting, a pending "/C" command, the
    ''' position and the folder paths. Any unhandled failure shows "EC-001F" and closes the form.
    ''' </summary>
    Private Sub Local_Time_Tick(sender As System.Object, e As System.EventArgs) Handles Local_Time.Tick
        Try
            Local_Time_Sub()
            Try
                GetTimeInt()
                ' At 14:07 on 5 March this gives the user files "NDates\03-05" and "NDates\14.07
                ' 03-05".
                NDateStr = UsrPref & "\NDates\" & MonthINT & "-" & DayINT
                NDateStrT = UsrPref & "\NDates\" & HourINT & "." & MinuteINT & " " & MonthINT & "-" & DayINT
                CommonNDateSTR = InstallSTR & "\ClockED\NDates\" & MonthINT & "-" & DayINT
                If (FileIO.FileSystem.FileExists(NDateStr) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate", Nothing) = MonthINT & "-" & DayINT) = False) Or
        (FileIO.FileSystem.FileExists(CommonNDateSTR) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate", Nothing) = MonthINT & "-" & DayINT) = False) Then
                    Pulse()
                    Tone_Time.Enabled = True
                ElseIf FileIO.FileSystem.FileExists(NDateStrT) AndAlso (My.Computer.Registry.GetValue(RegSTR, "NDate_Time", Nothing) = HourINT & "." & MinuteINT & " " &
                        MonthINT & "-" & DayINT) = False Then
                    Pulse()
                    Tone_Time.Enabled = True
                Else
                    If AboveBTN.Text = "O" Then
                        TimeLB.ForeColor = FullTXT
                    Else
                        TimeLB.ForeColor = CompactTXT
                    End If
                    NDatesLB.ForeColor = C_NDatesTXT
                    Tone_Time.Enabled = False
                    Tone_Time.Stop()
                End If
            Catch ex As Exception

            End Try
            Try
                ' Grouping is re-read on every tick, so a change takes effect without a restart.
                GroupLauncher = My.Computer.Registry.GetValue(ConfigSTR, "Group", 0)
                If GroupLauncher = 0 Then
                    ClockED_Notify.Visible = True
                ElseIf GroupLauncher = 1 And ProcessesRunning("Launcher") Then
                    ClockED_Notify.Visible = False
                ElseIf Not ProcessesRunning("Launcher") Then
                    CustomIco()
                    ClockED_Notify.Visible = True
                End If
            Catch AG As Exception
            End Try
            ThemeUpdate()
            ' The tone stays off unless the setting is "True", even when notes are pending.
            If My.Computer.Registry.GetValue(RegSTR, "!Notification Tone", "False") <> "True" Then
                Tone_Time.Enabled = False
            End If
            Try
                ' "/C" opens the config utility without the administrator check that ArgumentSub
                ' applies, and then removes the value.
                If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "Argument", Nothing) = "/C" Then
                    ConfigUtility()
                    Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("Argument")
                End If
            Catch AG As Exception

            End Try
            Essential_1()
            Essential_2()
        Catch Ex As Exception
            PresetMode_Text("EC-001F", 3)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Sets the work label colour from the current stage. Time is normalised to 24-hour "HH:MM:SS"
    ''' so that a plain string comparison with the "HH:MM" registry times orders correctly, for
    ''' example "13:05:22" &gt;= "13:00". In 12-hour mode the morning label already matches the
    ''' 24-hour form, except the 12 shown after midnight. Afternoon and post-midnight times are
    ''' rebuilt from the clock.
    ''' </summary>
    Private Sub Notify_Time_Tick(sender As System.Object, e As System.EventArgs) Handles Notify_Time.Tick
        Try
            WorkNotification()
            If ClockStyle.StartsWith("h") Then
                ' A morning label holds the 24-hour time, except in the hour after midnight, shown as 12.
                If DayIndicatorLB.Text = "▫" And Not TimeLB.Text.StartsWith("12") Then
                    Time = TimeLB.Text
                Else
                    Dim CH, CM, CS As String
                    CH = DateTime.Now.Hour.ToString
                    CM = DateTime.Now.Minute.ToString
                    CS = DateTime.Now.Second.ToString
                    ' Comparing the string with a number makes VB convert it to a number, so "7"
                    ' becomes "07".
                    If CH < 10 Then
                        CH = 0 & CH
                    End If
                    If CM < 10 Then
                        CM = 0 & CM
                    End If
                    If CS < 10 Then
                        CS = 0 & CS
                    End If
                    Time = CH & ":" & CM & ":" & CS
                End If
            Else
                Time = TimeLB.Text
            End If
            Work = My.Computer.Registry.GetValue(RegSTR, "#Work1", "09:00")
            Lunch = My.Computer.Registry.GetValue(RegSTR, "#Lunch1", "12:00")
            If WorkNotifyLB.Visible = True Then
                ' Later checks override earlier ones, so the final colour follows the latest stage
                ' reached: work start, lunch start, lunch end, work end. At 14:10 with the
                ' defaults the colour becomes purple, then SkyBlue (past 12:00), then purple again
                ' (past 13:00), and it is not past 16:00, so it ends purple.
                If Time >= Work Then
                    Dim RGB As Integer = My.Computer.Registry.GetValue(ConfigSTR,
                                                                       "!WorkStart", Drawing.Color.Purple.ToArgb)
                    WorkNotifyLB.ForeColor = Drawing.Color.FromArgb(RGB)
                    If Time >= Lunch Or Time = Lunch Then
                        RGB = My.Computer.Registry.GetValue(ConfigSTR, "!LunchStart", Drawing.Color.SkyBlue.ToArgb)
                        WorkNotifyLB.ForeColor = Drawing.Color.FromArgb(RGB)
                    End If
                    Lunch = My.Computer.Registry.GetValue(RegSTR, "#Lunch2", "13:00")
                    If Time >= Lunch Then
                        RGB = My.Computer.Registry.GetValue(ConfigSTR,
                                                                           "!WorkStart", Drawing.Color.Purple.ToArgb)
                        WorkNotifyLB.ForeColor = Drawing.Color.FromArgb(RGB)
                    End If
                    Work = My.Computer.Registry.GetValue(RegSTR, "#Work2", "16:00")
                    If Time = Work Or Time >= Work Then
                        RGB = My.Computer.Registry.GetValue(ConfigSTR,
                                                                           "!WorkEnd", Drawing.Color.Silver.ToArgb)
                        WorkNotifyLB.ForeColor = Drawing.Color.FromArgb(RGB)
                    End If
                ElseIf Time <= Work Then
                    Dim RGB As Integer = My.Computer.Registry.GetValue(ConfigSTR,
                                                                       "!NotWork", Drawing.Color.WhiteSmoke.ToArgb)
                    WorkNotifyLB.ForeColor = Drawing.Color.FromArgb(RGB)
                End If
            End If
        Catch ex As Exception
            ' Any failure resets the four times to defaults and offers to send an "EC-003" report
            ' over SMTP. A failed send is ignored.
            My.Computer.Registry.SetValue(RegSTR, "#Work1", "09:00")
            My.Computer.Registry.SetValue(RegSTR, "#Lunch1", "12:00")
            My.Computer.Registry.SetValue(RegSTR, "#Lunch2", "13:00")
            My.Computer.Registry.SetValue(RegSTR, "#Work2", "16:30")
            If MessageBox.Show("Pelronor® ClockED™ recovered from an error, would you like to send an error report to Pelronor?", "ClockED: Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                Try
                    ERRCode = "EC-003"
                    BugReport.Subject = ERRCode
                    BugClient.Send(BugReport)
                Catch SendEx As Exception

                End Try
            Else
                MessageBox.Show("Please refer to the ClockED: Help Centre™ Documentation to avoid this error in the future. Error Code: EC-003", "ClockED: Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' While the timer is enabled, it plays the tone in the background on each tick. It checks that
    ''' the RUNTIME copy exists but plays the file in the Config folder it was copied from.
    ''' Otherwise it stops the timer.
    ''' </summary>
    Private Sub Tone_Time_Tick(sender As System.Object, e As System.EventArgs) Handles Tone_Time.Tick
        Try
            If My.Computer.Registry.GetValue(RegSTR, "!Notification Tone", "False") = "True" _
                And FileIO.FileSystem.FileExists(UsrPref & "\RUNTIME\Tone.wav") Then
                My.Computer.Audio.Play(UsrPref & UsrPref2 & "Tone.wav", AudioPlayMode.Background)
            Else
                Tone_Time.Stop()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' A left click opens the notes only in the collapsed layout, where NDatesLB is disabled. A
    ''' right click opens the context menu.
    ''' </summary>
    Private Sub TimeLB_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles TimeLB.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left And AboveBTN.Text = "--" Then
                Show_NDate()
            Else
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Me.ClockED_ContextMenu.Show(sender, e.Location)
                End If
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The tooltip shows today's date in the current culture's long format.
    ''' </summary>
    Public Sub Date_ToolTip()
        Try
            WorkStageTT.SetToolTip(DateLB, DateTime.Today.ToLongDateString)
            WorkStageTT.GetToolTip(DateLB)
        Catch Ex As Exception

        End Try
    End Sub
    Private Sub DateLB_MouseHover(sender As System.Object, e As System.EventArgs) Handles DateLB.MouseHover
        Date_ToolTip()
    End Sub
    Private Sub DateLB_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DateLB.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            Else
                Date_ToolTip()
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds the tooltip from the same stage sequence as Notify_Time_Tick, using the Time that
    ''' method last computed, with later stages overwriting earlier ones. The lunch default here is
    ''' 12:30 while the tick uses 12:00, so the two can disagree only when no value is stored.
    ''' </summary>
    Private Sub WorkNotifyLB_MouseHover(sender As System.Object, e As System.EventArgs) Handles WorkNotifyLB.MouseHover
        Try
            If WorkNotifyLB.Visible = True Then
                Work = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Work1", "09:00")
                Lunch = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Lunch1", "12:30")
                LunchEnd = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Lunch2", "13:00")
                If Time >= Work Then
                    WorkStageTT.SetToolTip(WorkNotifyLB, "Workstart: " & Work)
                    If Time >= Lunch Or Time = Lunch Then
                        WorkStageTT.SetToolTip(WorkNotifyLB, "Lunch from " & Lunch & "-" & LunchEnd)
                    End If
                    If Time >= LunchEnd Then
                        WorkStageTT.SetToolTip(WorkNotifyLB, "Lunch has ended.")
                    End If
                    Work = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "#Work2", "16:00")
                    If Time = Work Or Time >= Work Then
                        WorkStageTT.SetToolTip(WorkNotifyLB, "Work has ended.")
                    End If
                ElseIf Time <= Work Then
                    WorkStageTT.SetToolTip(WorkNotifyLB, "Work has not yet begun.")
                End If
                WorkStageTT.GetToolTip(WorkNotifyLB)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A left click shows the configured hours, for example "Work Hours: 9:00 - 17:00 Lunch: 12:30
    ''' - 13:00" when nothing is stored. A failure resets the values and offers an "EC-004" report.
    ''' </summary>
    Private Sub WorkNotifyLB_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles WorkNotifyLB.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Try
                    Dim Work1, Lunch1, Lunch2, Work2 As Object
                    Work1 = My.Computer.Registry.GetValue(RegSTR, "#Work1", "9:00")
                    Lunch1 = My.Computer.Registry.GetValue(RegSTR, "#Lunch1", "12:30")
                    Lunch2 = My.Computer.Registry.GetValue(RegSTR, "#Lunch2", "13:00")
                    Work2 = My.Computer.Registry.GetValue(RegSTR, "#Work2", "17:00")
                    WorkStageTT.SetToolTip(WorkNotifyLB, "Work Hours: " & Work1 & " - " & Work2 &
                                           " Lunch: " & Lunch1 & " - " & Lunch2)
                    WorkStageTT.GetToolTip(WorkNotifyLB)
                Catch ex As Exception
                    My.Computer.Registry.SetValue(RegSTR, "#Work1", "09:00")
                    My.Computer.Registry.SetValue(RegSTR, "#Lunch1", "12:30")
                    My.Computer.Registry.SetValue(RegSTR, "#Lunch2", "13:00")
                    My.Computer.Registry.SetValue(RegSTR, "#Work2", "17:00")
                    If MessageBox.Show("Pelronor® ClockED™ recovered from an error, would you like to send an error report to Pelronor?", "ClockED: Error", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                        Try
                            ERRCode = "EC-004"
                            BugReport.Subject = ERRCode
                            BugClient.Send(BugReport)
                        Catch SendEx As Exception

                        End Try
                    Else
                        MessageBox.Show("Please refer to the ClockED: Help Centre™ Documentation to avoid this error in the future. Error Code: EC-004", "ClockED: Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End Try
            Else
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Toggles the layout, rebuilds the marker for it, and keeps Mode in step with the new text.
    ''' </summary>
    Private Sub AboveBTN_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles AboveBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                SetBackground()
                DayIndicator()
                Mode = AboveBTN.Text
            Else
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CloseBTN_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CloseBTN.MouseUp
        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Goes through the confirmation in ClockED_Close instead of closing directly.
                ClockED_Close()
            Else
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    Private Sub NDatesLB_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles NDatesLB.MouseUp
        Try

            If e.Button = Windows.Forms.MouseButtons.Left Then
                Show_NDate()
            Else
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    Private Sub ConfigBTN_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ConfigBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ConfigUtility()
            Else
                Me.ClockED_ContextMenu.Show(sender, e.Location)
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The tray icon has no control to anchor the menu, so it opens at the cursor converted to the
    ''' form's client coordinates. Controls.Owner is the form itself.
    ''' </summary>
    Private Sub ClockED_Notify_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ClockED_Notify.MouseUp
        Try

            If e.Button = Windows.Forms.MouseButtons.Right Then
                Me.ClockED_ContextMenu.Show(Me.Controls.Owner, Me.PointToClient(Control.MousePosition))
            End If
        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Starts a new copy of this executable through the shell with the "runas" verb, which asks for
    ''' elevation. If the start fails with a Win32Exception, for example because the prompt was
    ''' declined, it returns and this instance keeps running. Otherwise it exits so the elevated
    ''' copy takes over and reads the stored Argument in Main_Load.
    ''' </summary>
    Friend Shared Sub RestartElevated()
        Dim PSI As New ProcessStartInfo()
        PSI.UseShellExecute = True
        PSI.WorkingDirectory = System.Environment.CurrentDirectory
        PSI.FileName = Application.ExecutablePath
        PSI.Verb = "runas"

        Try
            Process.Start(PSI)
        Catch E As Win32Exception
            Return
        End Try

        Application.Exit()
    End Sub
    ''' <summary>
    ''' Stores "/CA-CS". A non-administrator restarts elevated so the new instance dispatches the
    ''' command, and an administrator dispatches it at once.
    ''' </summary>
    Private Sub ContextMenu_SetTD_Click(sender As Object, e As System.EventArgs) Handles ContextMenu_SetTD.Click
        If IsAdmin() = False Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "Argument", "/CA-CS")
            RestartElevated()
        Else
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\ClockED", "Argument", "/CA-CS")
            ArgumentSub()
        End If
    End Sub
    Private Sub ContextMenu_NDates_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_NDates.Click
        Show_NDate()
    End Sub
    Private Sub ContextMenu_Sync_Click(sender As Object, e As EventArgs) Handles ContextMenu_Sync.Click
        Sync_Time()

    End Sub
    Private Sub ContextMenu_HC_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_HC.Click
        Help_Centre()
    End Sub
    Private Sub ContextMenu_Config_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_Config.Click
        ConfigUtility()
    End Sub
    Private Sub ContextMenu_Launcher_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_Launcher.Click
        Launcher()
    End Sub
    Private Sub ContextMenu_Exit_Click(sender As System.Object, e As System.EventArgs) Handles ContextMenu_Exit.Click
        ClockED_Close()
    End Sub
#Region "Fonts"
    ''' <summary>
    ''' Shared fields keep the collection reachable for as long as fonts built from its family are
    ''' in use.
    ''' </summary>
    Private Shared PFC_4th As Text.PrivateFontCollection
    Private Shared FourthTier_Con As FontFamily
    ''' <summary>
    ''' Loads liquidcr at 13 px from the bundled font folder. Each call creates a new collection
    ''' that replaces the shared one. A missing file makes AddFontFile throw, and LoadFonts catches
    ''' it.
    ''' </summary>
    Private Function FourthTier_Font() As Font
        PFC_4th = New Text.PrivateFontCollection()
        PFC_4th.AddFontFile(CreateFontSTR & "liquidcr.ttf")
        FourthTier_Con = PFC_4th.Families(0)
        Return New Font(FourthTier_Con, 13, FontStyle.Regular, GraphicsUnit.Pixel)
    End Function
    Private Shared PFC_3rd As Text.PrivateFontCollection
    Private Shared ThirdTierCon As FontFamily
    ''' <summary>
    ''' Loads FELIXTI at 8 px from the bundled font folder, used for the two small buttons.
    ''' </summary>
    Private Function ThirdTier_Font() As Font
        PFC_3rd = New Text.PrivateFontCollection()
        PFC_3rd.AddFontFile(CreateFontSTR & "FELIXTI.TTF")
        ThirdTierCon = PFC_3rd.Families(0)
        Return New Font(ThirdTierCon, 8, FontStyle.Regular, GraphicsUnit.Pixel)
    End Function
    Private Shared PFC_2ndSub2 As Text.PrivateFontCollection
    Private Shared SecondTierConSub2 As FontFamily
    ''' <summary>
    ''' Loads Verdana at 23 px. It fills the Sub1 fields, not its own Sub2 fields.
    ''' </summary>
    Private Function SecondTierSub2_Font() As Font
        PFC_2ndSub1 = New Text.PrivateFontCollection()
        PFC_2ndSub1.AddFontFile(CreateFontSTR & "verdana.ttf")
        SecondTierConSub1 = PFC_2ndSub1.Families(0)
        Return New Font(SecondTierConSub1, 23, FontStyle.Regular, GraphicsUnit.Pixel)
    End Function
    Private Shared PFC_2ndSub1 As Text.PrivateFontCollection
    Private Shared SecondTierConSub1 As FontFamily
    Private Function SecondTierSub1_Font() As Font
        PFC_2ndSub1 = New Text.PrivateFontCollection()
        PFC_2ndSub1.AddFontFile(CreateFontSTR & "verdana.ttf")
        SecondTierConSub1 = PFC_2ndSub1.Families(0)
        Return New Font(SecondTierConSub1, 13, FontStyle.Regular, GraphicsUnit.Pixel)
    End Function
    Private Shared PFC_2nd As Text.PrivateFontCollection
    Private Shared SecondTierCon As FontFamily
    ''' <summary>
    ''' Loads Verdana at 9.75 px into its own shared collection.
    ''' </summary>
    Private Function SecondTier_Font() As Font
        PFC_2nd = New Text.PrivateFontCollection()
        PFC_2nd.AddFontFile(CreateFontSTR & "verdana.ttf")
        SecondTierCon = PFC_2nd.Families(0)
        Return New Font(SecondTierCon, 9.75, FontStyle.Regular, GraphicsUnit.Pixel)
    End Function
    Private Shared PFC_1st As Text.PrivateFontCollection
    Private Shared FirstTierCon As FontFamily
    ''' <summary>
    ''' Loads the bold Verdana file at 9.75 px, bold style.
    ''' </summary>
    Private Function FirstTier_Font() As Font
        PFC_1st = New Text.PrivateFontCollection()
        PFC_1st.AddFontFile(CreateFontSTR & "verdanab.ttf")
        FirstTierCon = PFC_1st.Families(0)
        Return New Font(FirstTierCon, 9.75, FontStyle.Bold, GraphicsUnit.Pixel)
    End Function
    ''' <summary>
    ''' TimeLB and DateLB share the 13 px font, and CloseBTN and AboveBTN share the 8 px one. An
    ''' exception stops the remaining assignments, and those controls keep their designer fonts.
    ''' </summary>
    Public Sub LoadFonts()
        Try
            TimeLB.Font = FourthTier_Font()
            DateLB.Font = TimeLB.Font
            CloseBTN.Font = ThirdTier_Font()
            AboveBTN.Font = CloseBTN.Font
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
