' Shows a modal message dialog whose icon, caption and text are set by one of several mode entry
' points, and rotates a clickable advert banner on it while it is open. A caller picks Webware,
' PresetMode or PresetMode_Text; each fills MsgLB and the shared ModeSTR and then calls
' ShowDialog. The Load handler then builds the title from Program and ModeSTR, sizes the label and
' form around the text, and starts AdCycle. AdCycle_Tick and the shared Spec_AdCycle_Tick count
' timer ticks. On every eleventh tick they step a slot through 1 to 15, wrapping, and show that
' slot's image bytes from the Adverts data set, keeping its URL for clicks. FormClosed resets the
' label, sizes and advert state so the next showing starts from the same base.
Imports Microsoft.Win32

Public Class dialog
    Public enum DialogMode
        Confirm_Mode = 0
        Del_Custom_Mode = 1
        Dialog_Mode = 2
        Error_Mode = 3
        Exit_Mode = 4
        Reset_Mode = 5
        SetTime_Mode = 6
        SyncTime_Mode = 7
        Theme_Mode = 8
        UAC_ConfirmSync_mode = 9
    End enum
    ''' <summary>
    ''' Code text inserted into the ErrorMD message; set it before calling Webware in Error_Mode, or
    ''' the message shows an empty code.
    ''' </summary>
    Public Shared ErrorCD As String = Nothing
    ''' <summary>
    ''' AppData folder path read from the per-user shell folder settings; GetValue yields Nothing
    ''' when it is absent. AdCycle_Enable builds its image paths on it.
    ''' </summary>
    Public Shared AppDataSTR = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "AppData", Nothing)
    ''' <summary>
    ''' Per-instance AppData path from the volatile environment key; the advert data file path in
    ''' AdCycle_Tick and Spec_AdCycle_Tick is built on it.
    ''' </summary>
    Public AppData = Registry.GetValue("HKEY_CURRENT_USER\Volatile Environment", "APPDATA", Nothing)
    Public Shared RegSTR = "HKEY_CURRENT_USER\Software\Pelronor\" & Application.ProductName
    ''' <summary>
    ''' Program name shown in the title and used in advert paths; shared, and set by dialog_Load on
    ''' each showing.
    ''' </summary>
    Public Shared Program = Nothing
    ''' <summary>
    ''' Caption suffix chosen by the mode methods and read by dialog_Load, which builds the title as
    ''' Program &amp; ": " &amp; ModeSTR.
    ''' </summary>
    Public Shared ModeSTR As String = Nothing
    ''' <summary>
    ''' Object name for Del_Custom_Mode in Webware; DelCust_SubMD calls EndsWith on it, so it must
    ''' be set, not Nothing, before that mode is used.
    ''' </summary>
    Public Shared CustObject As String = Nothing
    Public Shared DelCustCD As String = Nothing
    Public Shared MsgTXT As String = Nothing
    ''' <summary>
    ''' Point size for MsgLB, chosen from the message length by DelCust_SubMD and SynchTimeMD.
    ''' </summary>
    Public FTSize As Single = 10
    Public Shared LearnMoreURL = "http://www.evrnetwork.example/webwarehybrid.htm"
    ''' <summary>
    ''' Random source and result for AdCycle_Enable's one-off file-based banner pick.
    ''' </summary>
    Public AdSpace As New System.Random()
    Public AdSpaceValue As Integer = 0
    Public AdInterval As Integer = 1
    ''' <summary>
    ''' Shared banner and one-second timer for the second advert cycle, which NDate_Webware places
    ''' and starts.
    ''' </summary>
    Public Shared WithEvents NDate_WebwarePic As New PictureBox
    Public Shared WithEvents NDates_AdTimer As New Timer
    ''' <summary>
    ''' Shared counterparts of the instance advert state: random source, tick count, current slot (0
    ''' means not chosen yet) and the URL used on click.
    ''' </summary>
    Public Shared Spec_AdSpace As New System.Random()
    Public Shared Spec_AdSpaceValue As Integer = 0
    Public Shared Spec_AdInterval As Integer = 1
    Public Shared Spec_AdVal As Integer = 0
    Public Shared Spec_AdURL As String = Nothing
    Public Shared XDS2 As New Adverts

    ''' <summary>
    ''' Turns the advert timer on and loads one random banner from image files, trying .png before
    ''' .gif; any failure is swallowed and the banner stays as it was.
    ''' </summary>
    Public Sub AdCycle_Enable()
        Try
            AdCycle.Enabled = True
            ' Next excludes its upper bound, so the slot is 1 to 15.
            AdSpaceValue = AdSpace.Next(1, 16)
            ' For slot 7 the path ends in "\Webware_Adverts\Ad_7", and the extension is added
            ' below.
            Dim Path = AppDataSTR & "\Pelronor\" & Program & "\Webware_Adverts\Ad_" & AdSpaceValue
            If FileIO.FileSystem.FileExists(Path & ".png") Then
                WebwareAd.Image = Bitmap.FromFile(Path & ".png")
            ElseIf FileIO.FileSystem.FileExists(Path & ".gif") Then
                WebwareAd.Image = Bitmap.FromFile(Path & ".gif")
            End If
            ' Starting the count at 1 means the tick loop reaches 10 after nine ticks and swaps
            ' the banner on the tenth.
            AdInterval = 1
        Catch ex As Exception

        End Try
    End Sub

#Region " WDialog MODES "
    ''' <summary>
    ''' Sets up the form for one mode and shows it modally, returning the result chosen by the OK or
    ''' Cancel handler. Caption becomes ModeSTR for the title. Del_Custom_Mode ignores Text and uses
    ''' CustObject, and Error_Mode ignores it and uses ErrorCD. Modes not listed here show the
    ''' dialog with whatever icon and text it already holds.
    ''' </summary>
    Public Function Webware(Text As String, Caption As String, Mode As DialogMode) As DialogResult

        ModeSTR = Caption
        If Mode = DialogMode.Confirm_Mode Then
            ConfirmationMD()
            MsgLB.Text = Text
        ElseIf Mode = DialogMode.Del_Custom_Mode Then 'Reserve for messages objects that that cannot be deleted or need to be cleared and be replaced
            DelCust_SubMD()
        ElseIf Mode = DialogMode.Dialog_Mode Then
            ' The text must be set before DialogMD, because DialogMD prefixes two spaces to the
            ' label's current text.
            MsgLB.Text = Text
            DialogMD()
        ElseIf Mode = DialogMode.Error_Mode Then
            ErrorMD()
        End If
        Return ShowDialog()

    End Function

    ''' <summary>
    ''' Shows the dialog with a fixed message per mode, and one of two icon and caption groups.
    ''' Confirm_Mode, Error_Mode and Reset_Mode match no branch, so they keep the icon, caption and
    ''' text left from before. Dialog_Mode sets only the icon and caption.
    ''' </summary>
    Public Function PresetMode(Mode As DialogMode) As DialogResult

        If Mode = DialogMode.Del_Custom_Mode Or Mode = DialogMode.Exit_Mode Or Mode = DialogMode.Theme_Mode Then
            Me.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
            ModeSTR = "Confirmation"
        ElseIf Mode = DialogMode.Dialog_Mode Or Mode = DialogMode.SetTime_Mode Or Mode = DialogMode.SyncTime_Mode Or Mode = DialogMode.UAC_ConfirmSync_mode Then
            Me.MsgIconPIC.Image = SystemIcons.Information.ToBitmap
            ModeSTR = "Dialog"
        End If
        If Mode = DialogMode.Exit_Mode Then
            MsgLB.Text = "Are you sure you want to exit?"
        ElseIf Mode = DialogMode.SetTime_Mode Then
            MsgLB.Text = "Would you like to set the time?"
        ElseIf Mode = DialogMode.UAC_ConfirmSync_mode Then
            ' On the UAC confirmation the OK button gets a shield when IsAdmin reports False.
            If UAC.VistaSecurity.IsAdmin = False Then
                UAC.VistaSecurity.AddShieldToButton(Me.OK_Button)
            End If
            MsgLB.Text = "Do you wish to synchronize clock with time server?"
        ElseIf Mode = DialogMode.SyncTime_Mode Then
            Dim TimeServ As String = "time.nist.gov"
            MsgLB.Text = "Synchronize local time with '" & TimeServ & "'?"
        ElseIf Mode = DialogMode.Theme_Mode Then
            Me.MsgLB.Text = "Restart required to activate."
        End If
        Return MyBase.ShowDialog()

    End Function

    ''' <summary>
    ''' Like PresetMode, but the caller supplies the message content in Code, with optional extra
    ''' text for errors. The icon and caption follow the mode, and an error code ending in "F" is
    ''' captioned "Fatal Error". Example: Code "12F", Error_Mode, TextCode "disk" gives caption
    ''' "Fatal Error" and text "Error Code: #12F - disk".
    ''' </summary>
    Public Function PresetMode_Text(Code As String, Mode As DialogMode, Optional TextCode As String = Nothing) As DialogResult

        If Mode = DialogMode.Confirm_Mode Or Mode = DialogMode.Del_Custom_Mode Or Mode = DialogMode.Exit_Mode Or Mode = DialogMode.Reset_Mode Then
            Me.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
            ModeSTR = "Confirmation"
        ElseIf Mode = DialogMode.Dialog_Mode Then
            Me.MsgIconPIC.Image = SystemIcons.Information.ToBitmap
            ModeSTR = "Dialog"
        ElseIf Mode = DialogMode.Error_Mode AndAlso Code IsNot Nothing AndAlso Code.EndsWith("F") = True Then
            Me.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
            ModeSTR = "Fatal Error"
        ElseIf Mode = DialogMode.Error_Mode Then
            Me.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
            ModeSTR = "Error"
        End If
        If Mode = DialogMode.Confirm_Mode Then
            MsgLB.Text = Code
        ElseIf Mode = DialogMode.Del_Custom_Mode Then
            ' "Full", "Compact" and "Config" gain " Background", and names with the listed endings
            ' gain " Color". For example, "MenuText" shows "Deleting : MenuText Color".
            If Code = "Full" Or Code = "Compact" Or Code = "Config" Then
                Code = Code & " Background"
            ElseIf Code.EndsWith("Description") Or Code.EndsWith("Exit") Or Code.EndsWith("NDates") Or Code.EndsWith("Text") Then
                Code = Code & " Color"
            End If
            MsgLB.Text = "Deleting : " & Code
        ElseIf Mode = DialogMode.Dialog_Mode Then
            MsgLB.Text = Code
        ElseIf Mode = DialogMode.Error_Mode Then
            MsgLB.Text = "Error Code: #" & Code
            ' VB compares a string with Nothing as with the empty string, so an empty TextCode
            ' also adds no suffix.
            If TextCode <> Nothing Then
                MsgLB.Text &= " - " & TextCode
            End If
        ElseIf Mode = DialogMode.Error_Mode And Code.EndsWith("F") = True Then
            MsgLB.Text = "Error Code: #" & Code
        ElseIf Mode = DialogMode.Reset_Mode Then
            ' Example: Code "settings" shows "Are you sure you wish to reset settings?".
            MsgLB.Text = "Are you sure you wish to reset " & Code & "?"
        End If
        Return MyBase.ShowDialog()

    End Function

    ' ERROR; Purpose: Initiate the ERROR Dialog Symbol and Message
    Public Sub ErrorMD()

        Text = Text & " - Error"
        Me.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
        ' When ErrorCD is Nothing, VB concatenation treats it as empty, and the text reads "Error
        ' Code:  A fatal error…".
        MsgLB.Text = "Error Code: " & ErrorCD & " A fatal error occurred. Send bug report?"

    End Sub

    'Purpose: Initiate the DEL_CUSTOM Dialog Font Type & Size, and Message
    Public Sub DelCust_SubMD()

        ' The two checks never both apply: the three names do not end in any listed suffix, and
        ' neither do they once " Background" is added.
        If CustObject = "Full" Or CustObject = "Compact" Or CustObject = "Config" Then
            CustObject = CustObject & " Background"
        End If
        If CustObject.EndsWith("Description") Or CustObject.EndsWith("Exit") Or CustObject.EndsWith("NDates") Or CustObject.EndsWith("Text") Then
            CustObject = CustObject & " Color"
        End If
        ' Example: "Compact" becomes "Deleting : Compact Background", 11 + 18 = 29 characters, so
        ' the font is 9 pt.
        DelCustCD = ("Deleting : " & CustObject)
        ' The length measured is the message shown. At 40 characters or more the font is 8.5 pt,
        ' otherwise 9 pt.
        If DelCustCD.Length >= 40 Then
            FTSize = 8.5
        Else
            FTSize = 9
        End If
        ' The label keeps its font family, but the size and a regular style are replaced.
        Dim MsgFont As New Font(MsgLB.Font.Name, FTSize, FontStyle.Regular, GraphicsUnit.Point)
        With MsgLB
            .Font = MsgFont
            .Text = DelCustCD
        End With
    End Sub

    ''' <summary>
    ''' Marks the form as a plain dialog with the information icon, and indents the label text
    ''' already set by the caller.
    ''' </summary>
    Public Sub DialogMD()
        Text = Text & " - Dialog"
        Me.MsgIconPIC.Image = SystemIcons.Information.ToBitmap
        MsgLB.Text = "  " & MsgLB.Text
    End Sub

    ''' <summary>
    ''' Sets up the synchronize prompt, with a font picked from the server name's length;
    ''' "time.nist.gov" is 13 characters, below 20, so 9 pt.
    ''' </summary>
    Public Sub SynchTimeMD()

        DialogMD()
        Dim TimeServ As String = "time.nist.gov"
        If TimeServ.Length >= 20 Then
            FTSize = 8.5
        Else
            FTSize = 9
        End If
        Dim MsgFont As New Font(MsgLB.Font.Name, FTSize, FontStyle.Regular, GraphicsUnit.Point)
        With MsgLB
            .Font = MsgFont
            ' This replaces the text indented by DialogMD with its own three-space prefix.
            .Text = "   Synchronize with '" & TimeServ & "'?"
        End With
    End Sub

    ' CONFIRMATION; Purpose: Initiate the Confirmation Dialog Symbol
    Public Sub ConfirmationMD()
        ' Only the warning icon is set; the caller supplies the text.
        Me.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
    End Sub

    Public Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' This value becomes the return of ShowDialog in the mode methods.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
#Region " DIALOG FORM LOADED "
    '====================================
    'SUB: DIALOG CLOSED
    '-------------------
    'CLOSED DIALOG FORM
    Private Sub dialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Restores the base layout and advert state after each showing, with exceptions ignored.
        ' The next showing, whether on this instance or on the shared state, then starts from
        ' fixed sizes and a fresh random slot.
        Try

            MsgTXT = Nothing
            With MsgLB
                .Size = MsgLB.MinimumSize 'If the font is ever too big, it cannot get smaller and will always remain large next run if this is not present
                .Text = Nothing
                .TextAlign = ContentAlignment.MiddleLeft 'Because it displays the last message centered on dialog form opening
            End With
            ' Base form and icon sizes; dialog_Load only grows them, so they must be restored
            ' here.
            Me.Size = New Size(345, 130)
            Me.MsgIconPIC.Size = New Size(95, 68)
            Me.MsgIconPIC.Image = Nothing
            ' Nothing assigns 0 to these Integers, and AdVal 0 is what makes AdCycle_Tick pick a
            ' new random slot.
            Me.AdInterval = Nothing
            Me.AdVal = Nothing
            Me.Adurl = Nothing
            ' Stops ticks from swapping banners on the closed form.
            Me.AdCycle.Enabled = False
        Catch ex As Exception
        End Try

    End Sub
#End Region
#Region " AD CYCLE "
    '=======================
    'DIALOG LOAD
    '=======================
    Private Sub dialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The form stays hidden while its title, icon and sizes are set, and is shown again at the
        ' end of this handler.
        Me.Visible = False
        ' Setting the count to 10 and calling the tick handler directly shows the first banner at
        ' once, before the timer starts.
        AdInterval = 10
        AdCycle_Tick(sender, e)
        AdCycle.Enabled = True
        Dim IconDATA

        If Application.ProductName = "Launcher" Then
            ' When running as the launcher, the program name is read by reflection from the
            ' launcher's main type, in the Launcher's folder (CoreSTR). The icon name comes from its
            ' registry config, with Ico1 as the default.
            Dim LauncherSTR As Reflection.Assembly = Nothing, Instance As Type = Nothing, Caption = Nothing
            ' Registry path of the launcher folder, with a fixed default when the value is
            ' missing.
            Dim CoreSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", "C:\Program Files\Pelronor\Launcher\")
            LauncherSTR = System.Reflection.Assembly.LoadFrom(CoreSTR & "\Launcher.exe")
            Instance = LauncherSTR.GetType("Launcher.main")
            ' The program name comes from the GetProgram property on the loaded type, invoked
            ' through reflection.
            Caption = Instance.InvokeMember("GetProgram", Reflection.BindingFlags.GetProperty, Type.DefaultBinder, "", New Object() {})
            ' The icon name is read from that program's Config key, default "Ico1", and is loaded
            ' as CoreSTR\Resources\<name>.ico.
            IconDATA = Registry.GetValue("HKEY_CURRENT_USER\Software\Pelronor\" & Caption & "\Config", "!Icon", "Ico1")
            Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(CoreSTR & "\Resources\" & IconDATA & ".ico")
            Program = Caption
        Else
            ' Other products take the icon of the first open form, so at least one form must
            ' already be open.
            Me.Icon = Application.OpenForms(0).Icon
            Program = Application.ProductName
        End If
        ' Example: Program "Editor" with ModeSTR "Confirmation" gives the title "Editor:
        ' Confirmation".
        Text = Program & ": " & ModeSTR
        Dim NoSize As Size
        ' An empty Size as MaximumSize means no limit in WinForms, which lets the label, icon and
        ' form grow to fit.
        MsgLB.MaximumSize = NoSize
        MsgLB.Size = MsgLB.PreferredSize
        Me.MsgIconPIC.MaximumSize = NoSize
        ' The icon box is as tall as the label, so both stay level.
        Me.MsgIconPIC.Height = Me.MsgLB.Height
        Me.MaximumSize = NoSize
        ' The form keeps at least its minimum size, which Mono's PreferredSize leaves out.
        Me.Size = New Size(Math.Max(Me.PreferredSize.Width, Me.MinimumSize.Width), Math.Max(Me.PreferredSize.Height, Me.MinimumSize.Height))
        Me.Width = Me.Width - 2
        ' A label taller than the base icon height of 68 gets 10 extra pixels and sets the form
        ' height. Example: a label 80 high becomes 90, the form 152, and the icon 90.
        If MsgLB.Height > 68 Then
            MsgLB.Height += 10
            Me.Height = MsgLB.Height + 62
            Me.MsgIconPIC.Height = Me.MsgLB.Height
        End If
        Me.Visible = True

    End Sub
#Region " ADVERT CYCLE - WEBWARE HYBRID "
    '==================================
    '~~~---=== WEBWARE HYBRID ===---~~~
    '==================================
    Dim ms As New IO.MemoryStream
    ''' <summary>
    ''' Last advert URL, used by WebwareAd_MouseUp; it is not cleared when a slot has no data.
    ''' </summary>
    Dim Adurl As String = Nothing
    ''' <summary>
    ''' Image format and stream used by GetByteArrayFromImage; ms is shared across calls.
    ''' </summary>
    Dim co As Imaging.ImageFormat
    Dim xDS As New Adverts
    Dim generator As New Random
    ''' <summary>
    ''' Current advert slot, 1 to 15; 0 means none has been chosen on this showing.
    ''' </summary>
    Dim AdVal As Integer = 0
    ''' <summary>
    ''' Counts ticks until AdInterval is 10, then advances the slot and shows its image. After
    ''' AdInterval is reset to 0, ten ticks bring it back to 10 and the eleventh shows the next
    ''' banner. Errors are swallowed and leave the banner as it was.
    ''' </summary>
    Private Sub AdCycle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdCycle.Tick
        Try
            If AdInterval = 10 Then
                ' The first slot is random (1 to 15), and each later one steps by one, so 15 wraps
                ' to 1 and 7 becomes 8.
                If AdVal = Nothing Then
                    AdVal = generator.Next(1, 16)
                ElseIf AdVal = 15 Then
                    AdVal = 1
                Else
                    AdVal = AdVal + 1
                End If
                Dim AdImage As Byte() = Nothing
                ' The data file is read only for one product. For any other product, xDS must be
                ' filled elsewhere before any ads appear.
                ' The tables are emptied first, so that each reading holds the file's rows once.
                If Application.ProductName = "ClockED" Then
                    WDialog.xDS.Clear()
                    WDialog.xDS.ReadXml(AppData & "\Pelronor\ClockED\~052312ewwc", XmlReadMode.IgnoreSchema)
                End If
                If xDS.WBinary.Rows.Count > 0 Then
                    ' Rows is indexed with AdVal - 1, so slot 3 reads the third row and its _03
                    ' columns. A table with fewer rows throws here, the Catch absorbs it, and the
                    ' banner stays as it was.
                    Dim xDRow As Adverts.WBinaryRow = xDS.WBinary.Rows((AdVal - 1))
                    ' Each slot reads only its own numbered pair of columns, and only when both
                    ' the image and the URL are present.
                    If AdVal = 1 And xDRow.Is_01AdvertNull = False And xDRow.Is_01AdvertURLNull = False Then
                        AdImage = xDRow._01Advert
                        Adurl = xDRow._01AdvertURL
                    ElseIf AdVal = 2 And xDRow.Is_02AdvertNull = False And xDRow.Is_02AdvertURLNull = False Then
                        AdImage = xDRow._02Advert
                        Adurl = xDRow._02AdvertURL
                    ElseIf AdVal = 3 And xDRow.Is_03AdvertNull = False And xDRow.Is_03AdvertURLNull = False Then
                        AdImage = xDRow._03Advert
                        Adurl = xDRow._03AdvertURL
                    ElseIf AdVal = 4 And xDRow.Is_04AdvertNull = False And xDRow.Is_04AdvertURLNull = False Then
                        AdImage = xDRow._04Advert
                        Adurl = xDRow._04AdvertURL
                    ElseIf AdVal = 5 And xDRow.Is_05AdvertNull = False And xDRow.Is_05AdvertURLNull = False Then
                        AdImage = xDRow._05Advert
                        Adurl = xDRow._05AdvertURL
                    ElseIf AdVal = 6 And xDRow.Is_06AdvertNull = False And xDRow.Is_06AdvertURLNull = False Then
                        AdImage = xDRow._06Advert
                        Adurl = xDRow._06AdvertURL
                    ElseIf AdVal = 7 And xDRow.Is_07AdvertNull = False And xDRow.Is_07AdvertURLNull = False Then
                        AdImage = xDRow._07Advert
                        Adurl = xDRow._07AdvertURL
                    ElseIf AdVal = 8 And xDRow.Is_08AdvertNull = False And xDRow.Is_08AdvertURLNull = False Then
                        AdImage = xDRow._08Advert
                        Adurl = xDRow._08AdvertURL
                    ElseIf AdVal = 9 And xDRow.Is_09AdvertNull = False And xDRow.Is_09AdvertURLNull = False Then
                        AdImage = xDRow._09Advert
                        Adurl = xDRow._09AdvertURL
                    ElseIf AdVal = 10 And xDRow.Is_10AdvertNull = False And xDRow.Is_10AdvertURLNull = False Then
                        AdImage = xDRow._10Advert
                        Adurl = xDRow._10AdvertURL
                    ElseIf AdVal = 11 And xDRow.Is_11AdvertNull = False And xDRow.Is_11AdvertURLNull = False Then
                        AdImage = xDRow._11Advert
                        Adurl = xDRow._11AdvertURL
                    ElseIf AdVal = 12 And xDRow.Is_12AdvertNull = False And xDRow.Is_12AdvertURLNull = False Then
                        AdImage = xDRow._12Advert
                        Adurl = xDRow._12AdvertURL
                    ElseIf AdVal = 13 And xDRow.Is_13AdvertNull = False And xDRow.Is_13AdvertURLNull = False Then
                        AdImage = xDRow._13Advert
                        Adurl = xDRow._13AdvertURL
                    ElseIf AdVal = 14 And xDRow.Is_14AdvertNull = False And xDRow.Is_14AdvertURLNull = False Then
                        AdImage = xDRow._14Advert
                        Adurl = xDRow._14AdvertURL
                    ElseIf AdVal = 15 And xDRow.Is_15AdvertNull = False And xDRow.Is_15AdvertURLNull = False Then
                        AdImage = xDRow._15Advert
                        Adurl = xDRow._15AdvertURL
                    End If
                End If
                ' If the image or URL column for this slot is null, AdImage stays Nothing and the
                ' banner is cleared, but Adurl keeps its last value.
                WebwareAd.Image = GetImageFromByteArray(AdImage)
                AdImage = Nothing
                ' Resetting to 0 restarts the eleven-tick wait.
                AdInterval = Nothing
            Else
                AdInterval = AdInterval + 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Encodes img into the shared stream ms with format co. It then sizes an array to ms.Length,
    ''' rewinds, and copies the stream's whole content into it.
    ''' </summary>
    Function GetByteArrayFromImage(ByVal img As Bitmap) As Byte()
        img.Save(ms, co)
        Dim bytes As Byte() = New Byte(CInt(ms.Length - 1)) {}
        ms.Seek(0, IO.SeekOrigin.Begin)
        ms.Read(bytes, 0, CInt(ms.Length))
        Return bytes
    End Function
    ''' <summary>
    ''' Opens the advert link on a left click and the fixed information link on a right click; other
    ''' buttons do nothing. The cursor shows AppStarting while the process starts, then Hand.
    ''' CallerType is late bound and must have a Cursor property. Errors from Process.Start are
    ''' swallowed.
    ''' </summary>
    Public Sub WebwareHybrid_GoTo_URL(ByVal CallerType As Object, ByVal URL As String, ByVal sender As Object, ByVal e As MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                ' Only absolute http or https links are started, and an empty or Nothing URL is
                ' skipped.
                If URL <> Nothing AndAlso IsWebUrl(URL) Then
                    CallerType.Cursor = Cursors.AppStarting
                    Process.Start(URL)
                    CallerType.Cursor = Cursors.Hand
                End If
            Catch ex As Exception
            End Try
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                ' This parses as (LearnMoreURL = Nothing) = False, true when the link is not
                ' empty.
                If LearnMoreURL = Nothing = False Then
                    CallerType.Cursor = Cursors.AppStarting
                    Process.Start(LearnMoreURL)
                    CallerType.Cursor = Cursors.Hand
                End If
            Catch ex As Exception
            End Try
        End If


    End Sub
    Private Shared Function IsWebUrl(ByVal URL As String) As Boolean
        Dim Target As Uri = Nothing
        Return Uri.TryCreate(URL, UriKind.Absolute, Target) AndAlso (Target.Scheme = Uri.UriSchemeHttp OrElse Target.Scheme = Uri.UriSchemeHttps)
    End Function
    Private Sub WebwareAd_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WebwareAd.MouseUp
        WebwareHybrid_GoTo_URL(WebwareAd, Adurl, sender, e)
    End Sub
#End Region
#Region " MONTH/YEAR CYCLER "
    '=========================
    '~~~---=== NWEBWARE ====---~~~
    '==================================
    Public Shared Sub NDate_Webware()
        ' Places the shared banner at (12, 14) with size 552 x 53 and starts its one-second timer.
        ' It shows the first banner at once through a direct tick, then counts from 0, so a new
        ' banner follows every eleven seconds.
        With NDate_WebwarePic
            .BackColor = Color.Transparent
            .Cursor = Cursors.Hand
            .Location = New Point(12, 14)
            .Size = New Size(552, 53)
            WDialog.Spec_AdCycle.Enabled = True
        End With
        With NDates_AdTimer
            .Interval = 1000
            .Enabled = True
            .Start()
        End With
        Spec_AdInterval = 10
        Dim sender = Nothing, e As EventArgs = Nothing
        Spec_AdCycle_Tick(sender, e)
        ' Spec_AdInterval is already 0 after the direct tick shows a banner; this also sets it to
        ' 0 when the tick failed first.
        Spec_AdInterval = Nothing
    End Sub

    Public Shared Sub NDate_WebwarePic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NDate_WebwarePic.MouseUp
        ' Clicks go to the shared handler with the URL of the slot last loaded by the shared
        ' cycle.
        WDialog.WebwareHybrid_GoTo_URL(NDate_WebwarePic, Spec_AdURL, sender, e)
    End Sub
    ''' <summary>
    ''' The shared copy of the advert tick, working on the WBinary1 table and the Spec_ state.
    ''' Unlike the instance handler, it reports errors in a message box.
    ''' </summary>
    Private Shared Sub Spec_AdCycle_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NDates_AdTimer.Tick
        Try
            If Spec_AdInterval = 10 Then
                If Spec_AdVal = Nothing Then
                    Spec_AdVal = Spec_AdSpace.Next(1, 16)
                ElseIf Spec_AdVal = 15 Then
                    Spec_AdVal = 1
                Else
                    Spec_AdVal = Spec_AdVal + 1
                End If
                Dim AdImage As Byte() = Nothing
                If Application.ProductName = "ClockED" Then
                    WDialog.xDS.Clear()
                    WDialog.xDS.ReadXml(WDialog.AppData & "\Pelronor\ClockED\~052312ewwc", XmlReadMode.IgnoreSchema)
                End If
                ' As above, Spec_AdVal picks both the row and the column; a table with fewer rows
                ' leaves the banner empty for this slot.
                If WDialog.xDS.WBinary1.Rows.Count >= Spec_AdVal Then
                    Dim xDRow As Adverts.WBinary1Row = WDialog.xDS.WBinary1.Rows((Spec_AdVal - 1))
                    ' And evaluates both checks, so the order of the URL and image tests makes no
                    ' difference.
                    If Spec_AdVal = 1 And xDRow.Is_01AdvertURL1Null = False And xDRow.Is_01Advert1Null = False Then
                        AdImage = xDRow._01Advert1
                        Spec_AdURL = xDRow._01AdvertURL1
                    ElseIf Spec_AdVal = 2 And xDRow.Is_02Advert1Null = False And xDRow.Is_02AdvertURL1Null = False Then
                        AdImage = xDRow._02Advert1
                        Spec_AdURL = xDRow._02AdvertURL1
                    ElseIf Spec_AdVal = 3 And xDRow.Is_03Advert1Null = False And xDRow.Is_03AdvertURL1Null = False Then
                        AdImage = xDRow._03Advert1
                        Spec_AdURL = xDRow._03AdvertURL1
                    ElseIf Spec_AdVal = 4 And xDRow.Is_04Advert1Null = False And xDRow.Is_04AdvertURL1Null = False Then
                        AdImage = xDRow._04Advert1
                        Spec_AdURL = xDRow._04AdvertURL1
                    ElseIf Spec_AdVal = 5 And xDRow.Is_05Advert1Null = False And xDRow.Is_05AdvertURL1Null = False Then
                        AdImage = xDRow._05Advert1
                        Spec_AdURL = xDRow._05AdvertURL1
                    ElseIf Spec_AdVal = 6 And xDRow.Is_06Advert1Null = False And xDRow.Is_06AdvertURL1Null = False Then
                        AdImage = xDRow._06Advert1
                        Spec_AdURL = xDRow._06AdvertURL1
                    ElseIf Spec_AdVal = 7 And xDRow.Is_07Advert1Null = False And xDRow.Is_07AdvertURL1Null = False Then
                        AdImage = xDRow._07Advert1
                        Spec_AdURL = xDRow._07AdvertURL1
                    ElseIf Spec_AdVal = 8 And xDRow.Is_08Advert1Null = False And xDRow.Is_08AdvertURL1Null = False Then
                        AdImage = xDRow._08Advert1
                        Spec_AdURL = xDRow._08AdvertURL1
                    ElseIf Spec_AdVal = 9 And xDRow.Is_09Advert1Null = False And xDRow.Is_09AdvertURL1Null = False Then
                        AdImage = xDRow._09Advert1
                        Spec_AdURL = xDRow._09AdvertURL1
                    ElseIf Spec_AdVal = 10 And xDRow.Is_10Advert1Null = False And xDRow.Is_10AdvertURL1Null = False Then
                        AdImage = xDRow._10Advert1
                        Spec_AdURL = xDRow._10AdvertURL1
                    ElseIf Spec_AdVal = 11 And xDRow.Is_11Advert1Null = False And xDRow.Is_11AdvertURL1Null = False Then
                        AdImage = xDRow._11Advert1
                        Spec_AdURL = xDRow._11AdvertURL1
                    ElseIf Spec_AdVal = 12 And xDRow.Is_12Advert1Null = False And xDRow.Is_12AdvertURL1Null = False Then
                        AdImage = xDRow._12Advert1
                        Spec_AdURL = xDRow._12AdvertURL1
                    ElseIf Spec_AdVal = 13 And xDRow.Is_13Advert1Null = False And xDRow.Is_13AdvertURL1Null = False Then
                        AdImage = xDRow._13Advert1
                        Spec_AdURL = xDRow._13AdvertURL1
                    ElseIf Spec_AdVal = 14 And xDRow.Is_14Advert1Null = False And xDRow.Is_14AdvertURL1Null = False Then
                        AdImage = xDRow._14Advert1
                        Spec_AdURL = xDRow._14AdvertURL1
                    ElseIf Spec_AdVal = 15 And xDRow.Is_15Advert1Null = False And xDRow.Is_15AdvertURL1Null = False Then
                        AdImage = xDRow._15Advert1
                        Spec_AdURL = xDRow._15AdvertURL1
                    End If
                End If
                ' When no slot data was found, AdImage is Nothing and the banner is cleared, while
                ' Spec_AdURL keeps its last value.
                NDate_WebwarePic.Image = WDialog.GetImageFromByteArray(AdImage)
                AdImage = Nothing
                Spec_AdInterval = Nothing
            Else
                Spec_AdInterval = Spec_AdInterval + 1
            End If
        Catch ex As Exception
            ' ErrorToString without an argument returns the message of the current error.
            MsgBox(ErrorToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes an encoded image byte array into a Bitmap, and returns Nothing when bytes is
    ''' Nothing. Bytes that are not a readable image make Image.FromStream throw, which reaches the
    ''' caller's Catch.
    ''' </summary>
    Public Function GetImageFromByteArray(ByVal bytes() As Byte) As Bitmap
        ' Is binds tighter than Not, so this reads as Not (bytes Is Nothing).
        If (Not (bytes) Is Nothing) Then
            ' The image is copied into a Bitmap of its own, which paints under Mono in every picture box.
            Return New Bitmap(Image.FromStream(New IO.MemoryStream(bytes)))
        End If
        Return Nothing
    End Function
#End Region
#End Region

End Class
