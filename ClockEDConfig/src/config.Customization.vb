' Handles the customization part of the config form, where the user picks background images,
' colors and an icon, and packages the current theme. A choice in CustomizationOptions_Combo
' either writes a registry value under Program_ConfigSTR and copies an image into the UsrPref
' folder, or, when ResetKeyPress is set, deletes that value and file. The icon is picked in two
' steps: SelectIcoDUD previews a resource icon and SelectIcoPIC's mouse-up saves or cancels it.
' PackageBTN reads the registry values and files that these handlers write, stores them in a
' theme_settings row as XML, then calls Zip_Theme. Hover handlers put help text in DescriptionLB
' and leave handlers clear it.
Partial Public Class config
    Inherits System.Windows.Forms.Form

    Private Sub CustomizationOptions_Combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomizationOptions_Combo.SelectedIndexChanged
        Try
            ' FileExists is False for a folder as well as for a missing path, so this runs on each
            ' selection. CreateDirectory does nothing when the folder already exists, so UsrPref
            ' is in place before any CopyFile below.
            If Not FileIO.FileSystem.FileExists(UsrPref) Then
                FileIO.FileSystem.CreateDirectory(UsrPref)
            End If
            Side = 2
            BridgeFX()
            ' ResetKeyPress picks between setting the chosen option and reverting it in the Else
            ' branch. It is cleared there, so each reset covers only one selection.
            If ResetKeyPress = False Then
                If CustomizationOptions_Combo.Text = "Icon" Then
                    Try
                        ' For Icon, BridgeFX runs again with Side 1 and then Side 3, and
                        ' CustomIcon is called, before the picker controls are shown. Enabling and
                        ' showing them is undone in SelectIcoPIC_MouseUp.
                        Side = 1
                        BridgeFX()
                        Side = 3
                        BridgeFX()
                        CustomIcon()
                        SelectIcoPIC.Enabled = True
                        SelectIcoDUD.Enabled = True
                        SelectIcoPIC.Visible = True
                        SelectIcoDUD.Visible = True
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Compact" Then
                    Try
                        ' The chosen image is copied to a fixed name, Compact_Background.cnf, and
                        ' overwrites any earlier copy. The registry flag is a DWORD 1 named "~"
                        ' plus the item text, and RestartDialog follows. If the user cancels,
                        ' nothing is copied or written.
                        SkinDialog.Filter = "Image Files|*.jpg; *.jpeg; *.png; *.gif; *.bmp"
                        SkinDialog.Title = "Select Compact Background"
                        If Not SkinDialog.ShowDialog = DialogResult.Cancel Then
                            FileIO.FileSystem.CopyFile(SkinDialog.FileName, UsrPref & "\Compact_Background.cnf", True)
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.SelectedItem, 1, Microsoft.Win32.RegistryValueKind.DWord)
                            RestartDialog()
                        End If
                    Catch ex As Exception
                        ' A failed copy or registry write shows the error code through
                        ' PresetMode_Text and closes the application instead of carrying on with a
                        ' half-saved option.
                        PresetMode_Text("#1003C-F", 3, Nothing)
                        Application.ExitThread()
                        Application.Exit()
                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Compact Color" Then
                    Try
                        DefaultColor()
                        ' And does not short-circuit, so both tests run. Cancel or a Chartreuse
                        ' pick both reach the Else branch. There the handler calls itself, which
                        ' repeats the folder check and BridgeFX and reopens the dialog until an
                        ' accepted color is confirmed.
                        If WorkStage_Color.ShowDialog = DialogResult.OK And Not WorkStage_Color.Color.ToArgb = Color.Chartreuse.ToArgb Then
                            ' Colors are stored as the signed ARGB integer. For example, opaque
                            ' white is &HFFFFFFFF, which is stored as -1.
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.Text, WorkStage_Color.Color.ToArgb)
                        Else
                            PresetMode_Text("#1006C", 3, "Invalid color.")
                            CustomizationOptions_Combo_SelectedIndexChanged(sender, e)
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Compact & Exit" Then
                    Try
                        DefaultColor()
                        If WorkStage_Color.ShowDialog = DialogResult.OK Then
                            ' This value is named "~C&E" and not "~" plus the item text. The reset
                            ' branch and PackageBTN_MouseUp use the same name, so all three must
                            ' change together.
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~C&E", WorkStage_Color.Color.ToArgb)
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Config" Then
                    Try
                        SkinDialog.Filter = "Image Files|*.jpg; *.jpeg; *.png; *.gif; *.bmp"
                        SkinDialog.Title = "Select Configuration Utility Background"
                        If Not SkinDialog.ShowDialog = DialogResult.Cancel Then
                            ' The form's current image may have been loaded from
                            ' Config_Background.cnf by Bitmap.FromFile, which keeps the file open.
                            ' It is disposed first so CopyFile can overwrite that file. The path's
                            ' backslashes become the platform separator before the file is loaded
                            ' again.
                            Me.BackgroundImage.Dispose()
                            FileIO.FileSystem.CopyFile(SkinDialog.FileName, UsrPref & "\Config_Background.cnf", True)
                            Me.BackgroundImage = Bitmap.FromFile((UsrPref & "\Config_Background.cnf").Replace("\", IO.Path.DirectorySeparatorChar))
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.SelectedItem, 1, Microsoft.Win32.RegistryValueKind.DWord)
                        End If
                    Catch ex As Exception
                        PresetMode_Text("#1005C-F", 3, Nothing)
                        Application.ExitThread()
                        Application.Exit()
                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Config & NDates" Then
                    Try
                        DefaultColor()
                        If WorkStage_Color.ShowDialog = DialogResult.OK Then
                            ' As with Compact & Exit, this value has its own fixed name,
                            ' "~C&NDates", which the reset and packaging code both use.
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~C&NDates", WorkStage_Color.Color.ToArgb)
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Description" Then
                    Try
                        DefaultColor()
                        If WorkStage_Color.ShowDialog = DialogResult.OK Then
                            ' Description applies the color to DescriptionLB at once. Text stores
                            ' its color first and then calls TextColor. The other color options
                            ' only store their value.
                            DescriptionLB.ForeColor = WorkStage_Color.Color
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.Text, WorkStage_Color.Color.ToArgb)
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Full" Then
                    Try
                        SkinDialog.Filter = "Image Files|*.jpg; *.jpeg; *.png; *.gif; *.bmp"
                        SkinDialog.Title = "Select Full Background"
                        If Not SkinDialog.ShowDialog = DialogResult.Cancel Then
                            FileIO.FileSystem.CopyFile(SkinDialog.FileName, UsrPref & "\Full_Background.cnf", True)
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.SelectedItem, 1, Microsoft.Win32.RegistryValueKind.DWord)
                            RestartDialog()
                        End If
                    Catch ex As Exception
                        PresetMode_Text("#1004C-F", 3, "Cannot complete request.")
                        Application.ExitThread()
                        Application.Exit()
                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Full Color" Then
                    Try
                        DefaultColor()
                        ' This is the same Chartreuse and cancel rule as Compact Color: a rejected
                        ' pick shows "#1006C" and the handler calls itself to ask again.
                        If WorkStage_Color.ShowDialog = DialogResult.OK And Not WorkStage_Color.Color.ToArgb = Color.Chartreuse.ToArgb Then
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.Text, WorkStage_Color.Color.ToArgb)
                        Else
                            PresetMode_Text("#1006C", 3, "Invalid color.")
                            CustomizationOptions_Combo_SelectedIndexChanged(sender, e)
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf CustomizationOptions_Combo.Text = "Text" Then
                    Try
                        DefaultColor()
                        If WorkStage_Color.ShowDialog = DialogResult.OK Then
                            My.Computer.Registry.SetValue(Program_ConfigSTR, "~" & CustomizationOptions_Combo.Text, WorkStage_Color.Color.ToArgb)
                            TextColor()
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Else 'RESET MODE
                ResetKeyPress = False
                CustomizationOptions_Combo.ForeColor = Color.Black
                ' ColorSTR is relative to HKEY_CURRENT_USER, unlike Program_ConfigSTR, which is
                ' passed to Registry.SetValue and GetValue.
                Dim ColorSTR As String = "Software\Pelronor\ClockED\Config"
                ' PresetMode_Text is called with mode 1 and the selected item's name. The reset
                ' goes ahead only if WDialog is DialogResult.OK afterwards.
                PresetMode_Text(CustomizationOptions_Combo.SelectedItem.ToString, 1, Nothing)
                If WDialog = DialogResult.OK Then
                    With CustomizationOptions_Combo 'RESETS THE COLORS FOR FULL,COMPACT,CONFIG
                        If .Text = "Icon" Then
                            ' DeleteValue throws when the value is absent. An option that was
                            ' never set therefore ends in the outer Catch, and nothing below this
                            ' point runs for that selection.
                            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED\Config", True).DeleteValue("!Icon")
                        ElseIf .Text = "Compact & Exit" Then
                            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ColorSTR, True).DeleteValue("~C&E")
                        ElseIf .Text = "Config & NDates" Then
                            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ColorSTR, True).DeleteValue("~C&NDates")
                        ' Options whose registry name is "~" plus the item text are grouped here.
                        ' Compact & Exit and Config & NDates are handled above because their names
                        ' are fixed abbreviations.
                        ElseIf .Text = "Compact" Or .Text = "Compact Color" Or .Text = "Config" Or .Text = "Description" Or .Text = "Full" Or .Text = "Full Color" Or .Text = "Text" Then
                            Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED\Config", True).DeleteValue("~" & CustomizationOptions_Combo.Text)
                        End If
                    End With
                    If CustomizationOptions_Combo.Text = "Icon" Then
                        ' Icon is deleted a second time, under a key path built from Program
                        ' rather than the fixed path used above.
                        Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Pelronor\" & Program & "\Config", True).DeleteValue("!Icon")
                    End If
                    If CustomizationOptions_Combo.Text = "Compact" Then
                        FileIO.FileSystem.DeleteFile(UsrPref & "Compact_Background.cnf")
                    ElseIf CustomizationOptions_Combo.Text = "Full" Then
                        FileIO.FileSystem.DeleteFile(UsrPref & "Full_Background.cnf")
                    ElseIf CustomizationOptions_Combo.Text = "Config" Then
                        ' The background is swapped to the built-in ClockED_Back_Brand resource
                        ' and the old image is disposed before the file is deleted, so the form no
                        ' longer holds the file open.
                        Me.BackgroundImage.Dispose()
                        Me.BackgroundImage = My.Resources.ClockED_Back_Brand
                        FileIO.FileSystem.DeleteFile(UsrPref & "Config_Background.cnf")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CustomizationOptions_Combo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomizationOptions_Combo.MouseHover
        Try
            ' Shown on hover; it tells the user that holding Shift while choosing an option
            ' reverts it, which is the ResetKeyPress branch of the selection handler.
            DescriptionLB.Text = "Customize the images and icons shown in " & Program & " and Config. Tip: To revert any option, tap 'Shift' and click the option you want to revert."
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CustomizationOptions_Combo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomizationOptions_Combo.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    Private Sub SelectIcoDUD_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectIcoDUD.SelectedItemChanged
        Try
            TypesInAssembly = MyAssembly.GetType("Cypher.My.Resources.Resources")
            ' The property name comes from the 0-based index plus one. In VB, + binds tighter than
            ' &, so index 2 gives "Ico3". The static property is read by reflection on
            ' "Cypher.My.Resources.Resources" in MyAssembly. If that property is missing, or the
            ' cast to Icon fails, the Catch leaves the preview as it was.
            Dim SelectedIco As Icon = CType(TypesInAssembly.InvokeMember("Ico" & SelectIcoDUD.SelectedIndex + 1, System.Reflection.BindingFlags.GetProperty, Type.DefaultBinder, "", New Object() {}), Icon)
            SelectIcoPIC.Image = SelectedIco.ToBitmap
            ' The picked icon becomes the form icon at once as a preview. It is saved only by a
            ' left click on SelectIcoPIC, and a right click restores it through CustomIcon.
            Me.Icon = SelectedIco
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SelectIcoPIC_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectIcoPIC.MouseHover
        DescriptionLB.Text = "Left-Click the icon you want to use. Right-Click to cancel."
    End Sub

    Private Sub SelectIcoPIC_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectIcoPIC.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    Private Sub SelectIcoPIC_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SelectIcoPIC.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' "Select One" is the placeholder text. A click while it is still shown does
                ' nothing, and the picker stays open.
                If SelectIcoDUD.Text <> "Select One" Then
                    Try
                        ' The icon is stored as the resource name string, such as "Ico3", which is
                        ' also the default PackageBTN_MouseUp uses when no icon was saved.
                        Microsoft.Win32.Registry.SetValue(Program_ConfigSTR, "!Icon", "Ico" & SelectIcoDUD.SelectedIndex + 1)
                        ' The Shortcut_CB handler is called directly with Nothing arguments to act
                        ' on the new icon, but only when that box is already checked.
                        If Shortcut_CB.Checked = True Then
                            Shortcut_CB_CheckedChanged(Nothing, Nothing)
                        End If
                        SelectIcoPIC.Visible = False
                        SelectIcoDUD.Visible = False
                        SelectIcoPIC.Enabled = False
                        SelectIcoDUD.Enabled = False
                    Catch ex As Exception

                    End Try
                End If
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                If SelectIcoDUD.Text <> "Select One" Then
                    Try
                        ' A right click discards the preview by calling CustomIcon, then hides and
                        ' disables the picker, the same way a saved choice does.
                        CustomIcon()
                        SelectIcoPIC.Visible = False
                        SelectIcoDUD.Visible = False
                        SelectIcoPIC.Enabled = False
                        SelectIcoDUD.Enabled = False
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PackageBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PackageBTN.MouseDown
        ' This turns silver while pressed and goes back to Gainsboro on a completed package or on
        ' MouseLeave. Any mouse button triggers it, but only a left release packages.
        PackageBTN.BackColor = Color.Silver
    End Sub

    Private Sub PackageBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PackageBTN.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                PresetMode_Text("Packaging : Theme", 2, Nothing)
                ' The theme is built only when WDialog is DialogResult.OK after the "Packaging :
                ' Theme" prompt.
                If WDialog = DialogResult.OK Then
                    Dim ClockEDSTR As String = "HKEY_CURRENT_USER\Software\Pelronor\" & Program
                    Dim AddTheme As New theme_settings
                    Dim AddThemeRow As theme_settings.MainRow = AddTheme.Main.NewMainRow()

                    With AddThemeRow
                        ' Registry.GetValue returns the given default when the value is missing,
                        ' so an unset option is packaged as its default color or "Ico3". The names
                        ' read here must match the names the selection handler writes.
                        .Icon = My.Computer.Registry.GetValue(Program_ConfigSTR, "!Icon", "Ico3")
                        .CColor = My.Computer.Registry.GetValue(Program_ConfigSTR, "~Compact Color", Color.WhiteSmoke.ToArgb)
                        .CEColor = My.Computer.Registry.GetValue(Program_ConfigSTR, "~C&E", Color.IndianRed.ToArgb)
                        .CNColor = My.Computer.Registry.GetValue(Program_ConfigSTR, "~C&NDates", Color.DimGray.ToArgb)
                        .Description = My.Computer.Registry.GetValue(Program_ConfigSTR, "~Description", Color.DimGray.ToArgb)
                        .FColor = My.Computer.Registry.GetValue(Program_ConfigSTR, "~Full Color", Color.DimGray.ToArgb)
                        .Text = My.Computer.Registry.GetValue(Program_ConfigSTR, "~Text", Color.Black.ToArgb)

                        .NotWork = Microsoft.Win32.Registry.GetValue(Program_ConfigSTR, "!NotWork", Color.WhiteSmoke.ToArgb)
                        .WorkStart = Microsoft.Win32.Registry.GetValue(Program_ConfigSTR, "!WorkStart", Color.Purple.ToArgb)
                        .LunchStart = Microsoft.Win32.Registry.GetValue(Program_ConfigSTR, "!LunchStart", Color.SkyBlue.ToArgb)
                        .WorkEnd = Microsoft.Win32.Registry.GetValue(Program_ConfigSTR, "!WorkEnd", Color.Silver.ToArgb)
                        ' The background flags depend only on whether each copied .cnf file exists
                        ' in UsrPref, not on the "~Compact", "~Config" or "~Full" registry flags.
                        ' A present file raises the count by one, and a missing file sets it to 0.
                        If FileIO.FileSystem.FileExists(UsrPref & "\Compact_Background.cnf") Then
                            .Compact += 1
                        Else
                            .Compact = 0
                        End If
                        If FileIO.FileSystem.FileExists(UsrPref & "\Config_Background.cnf") Then
                            .Config += 1
                        Else
                            .Config = 0
                        End If
                        If FileIO.FileSystem.FileExists(UsrPref & "\Full_Background.cnf") Then
                            .Full += 1
                        Else
                            .Full = 0
                        End If
                        ' Tone is stored as the string "True" or "False" depending on whether
                        ' Tone.wav exists in UsrPref.
                        If FileIO.FileSystem.FileExists(UsrPref & "\Tone.wav") Then
                            .Tone = Boolean.TrueString
                        Else
                            .Tone = Boolean.FalseString
                        End If
                    End With

                    AddTheme.Main.AddMainRow(AddThemeRow)
                    ' The row is written without a schema to a file named after Program in
                    ' UsrPref. Zip_Theme runs after that write.
                    AddTheme.WriteXml(UsrPref & Program & "_ThemeInfo.cnf", XmlWriteMode.IgnoreSchema)

                    Zip_Theme()
                    PackageBTN.BackColor = Color.Gainsboro
                End If
            Catch ex As Exception
                ' Any failure while reading, writing or zipping shows error code "#1001C-F" and
                ' closes the application. The button is then left silver because the Gainsboro
                ' reset above is skipped.
                PresetMode_Text("#1001C-F", 3, Nothing)
                Application.ExitThread()
                Application.Exit()
            End Try
        End If
    End Sub

    Private Sub PackageBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PackageBTN.MouseHover
        DescriptionLB.Text = "Package the theme that " & Program & " is currently using."
    End Sub

    Private Sub PackageBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PackageBTN.MouseLeave
        ' Leaving the button also resets its color, so a press that is dragged off PackageBTN does
        ' not stay silver.
        PackageBTN.BackColor = Color.Gainsboro
        DescriptionLB.Text = Nothing
    End Sub

    Private Sub LocateBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LocateBTN.MouseDown
        ' Unlike PackageBTN, only the left button changes LocateBTN's color.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            LocateBTN.BackColor = Color.Silver
        End If
    End Sub
End Class
