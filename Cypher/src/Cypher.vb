' Shows one shared message dialog in preset modes, picking its icon, mode string and message from
' a Result value, and writes an advert address to the current user's registry. All three show
' functions reuse the same WDialog instance and the shared dialog.ModeSTR, so any icon, text or
' mode a call does not set stays as the previous call left it. Each call blocks in ShowDialog and
' returns the button pressed.
#Region "Libraries"
Imports Cypher.UAC
Imports Microsoft.Win32
#End Region

Public Class Cypher
#Region "Presets"
    Enum Result
        Confirm_Mode
        Del_Custom_Mode
        Dialog_Mode
        Error_Mode
        Exit_Mode
        Reset_Mode
        SetTime_Mode
        SyncTime_Mode
        Theme_Mode
        UAC_ConfirmSync_mode
    End Enum

    Public Shared WDialog As New dialog

    ''' <summary>
    ''' Mode 0 gives a warning icon and any other value an error icon; ModeSTR is not set here.
    ''' </summary>
    Public Shared Function WDialog_Show(ByVal Mode As Integer, ByVal Text As String) As DialogResult
        If Mode = 0 Then
            WDialog.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
        Else
            WDialog.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
        End If

        WDialog.MsgLB.Text = Text
        Return WDialog.ShowDialog()
    End Function

    Public Shared Function PresetMode_Text(ByVal Code As String, ByVal Mode As Integer, Optional ByVal TextCode As String = Nothing) As DialogResult
        ' Or evaluates every comparison, which is harmless here because each is a plain integer
        ' test. The Result values run from 0 to 9 in declaration order, so Confirm_Mode is 0.
        If Mode = Result.Confirm_Mode Or Mode = Result.Del_Custom_Mode Or Mode = Result.Exit_Mode Or Mode = Result.Reset_Mode Then
            WDialog.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
            dialog.ModeSTR = "Confirmation"
        ElseIf Mode = Result.Dialog_Mode Then
            WDialog.MsgIconPIC.Image = SystemIcons.Information.ToBitmap
            dialog.ModeSTR = "Dialog"
        ElseIf Mode = Result.Error_Mode AndAlso Code IsNot Nothing AndAlso Code.EndsWith("F") Then
            WDialog.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
            dialog.ModeSTR = "Fatal Error"
        ElseIf Mode = Result.Error_Mode Then
            WDialog.MsgIconPIC.Image = SystemIcons.Error.ToBitmap
            dialog.ModeSTR = "Error"
        End If

        If Mode = Result.Confirm_Mode Then
            WDialog.MsgLB.Text = Code

        ElseIf Mode = Result.Del_Custom_Mode Then
            ' Code must not be Nothing here, because EndsWith is called on it. For example, Full
            ' becomes Deleting : Full Background and MenuText becomes Deleting : MenuText Color.
            If Code = "Full" Or Code = "Compact" Or Code = "Config" Then
                Code &= " Background"
            ElseIf (Code.EndsWith("Description") = True Or Code.EndsWith("Exit") = True) Or Code.EndsWith("NDates") = True Or Code.EndsWith("Text") = True Then
                Code &= " Color"
            End If
            WDialog.MsgLB.Text = "Deleting : " & Code

        ElseIf Mode = Result.Dialog_Mode Then
            WDialog.MsgLB.Text = Code

        ElseIf Mode = Result.Error_Mode AndAlso Code IsNot Nothing AndAlso Code.EndsWith("F") Then
            WDialog.MsgLB.Text = "Error Code: #" & Code

        ElseIf Mode = Result.Error_Mode Then
            WDialog.MsgLB.Text = "Error Code: #" & Code
            ' Comparing with Nothing treats an empty TextCode the same as Nothing, so both give
            ' only Error Code: #5, while TextCode Missing gives Error Code: #5 - Missing.
            If TextCode <> Nothing Then
                WDialog.MsgLB.Text &= " - " & TextCode
            End If

        ElseIf Mode = Result.Reset_Mode Then
            WDialog.MsgLB.Text = "Are you sure you wish to reset " & Code & "?"

        End If
        ' Exit_Mode sets the icon above but has no text branch, so the label keeps its last text.
        Return WDialog.ShowDialog()
    End Function

    ''' <summary>
    ''' Takes no text. Del_Custom_Mode and Dialog_Mode only change the icon and ModeSTR, and the
    ''' other handled modes supply a fixed message.
    ''' </summary>
    Public Shared Function PresetMode(ByVal Mode As Integer) As DialogResult
        If Mode = Result.Del_Custom_Mode Or Mode = Result.Exit_Mode Or Mode = Result.Theme_Mode Then
            WDialog.MsgIconPIC.Image = SystemIcons.Warning.ToBitmap
            dialog.ModeSTR = "Confirmation"
        ElseIf Mode = Result.Dialog_Mode Or Mode = Result.SetTime_Mode Or Mode = Result.SyncTime_Mode Or Mode = Result.UAC_ConfirmSync_mode Then
            WDialog.MsgIconPIC.Image = SystemIcons.Information.ToBitmap
            dialog.ModeSTR = "Dialog"
        End If


        If Mode = Result.Exit_Mode Then
            WDialog.MsgLB.Text = "Are you sure you want to exit?"

        ElseIf Mode = Result.SetTime_Mode Then
            WDialog.MsgLB.Text = "Would you like to set the time?"

        ElseIf Mode = Result.SyncTime_Mode Then
            Dim SNTPAdr = "time.nist.gov"
            WDialog.MsgLB.Text = "Synchronize local time with '" & SNTPAdr & "'?"

        ElseIf Mode = Result.Theme_Mode Then
            WDialog.MsgLB.Text = "Restart required to activate."

        ElseIf Mode = Result.UAC_ConfirmSync_mode Then
            ' The shield is added only when the process is not running as administrator.
            If VistaSecurity.IsAdmin() = False Then
                VistaSecurity.AddShieldToButton(WDialog.OK_Button)
            End If
            WDialog.MsgLB.Text = "Do you wish to synchronize clock with time server?"

        End If

        Return WDialog.ShowDialog()
    End Function
#End Region

#Region "Registry"
    ''' <summary>
    ''' No return type is declared, so it returns Object, and the result is always Nothing.
    ''' </summary>
    Shared Function AdURL(ByVal Program As String)

        Dim AdURLBytes() As Byte = Nothing

        If Program = "ClockED" Then
            ' A byte array is stored as REG_BINARY, here holding UTF-16 text. Another program has
            ' no advert address, and nothing is stored.
            AdURLBytes = System.Text.Encoding.Unicode.GetBytes("http://ads.example/wh/clocked.exml")
            ' SetValue creates the key under the current user's hive if it is missing.
            Registry.SetValue("HKEY_CURRENT_USER\Software\Pelronor\" & Program, "AdURL", AdURLBytes)
        End If
        Return Nothing
    End Function
#End Region


End Class
