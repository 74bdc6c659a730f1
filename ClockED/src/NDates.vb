' Lets the user write a note for a calendar day, or for a day and a time, and keeps each note as a
' text file in an NDates folder under Main.UsrPref. The file name comes from the picker: "MM-dd"
' for a day note and "HH.mm MM-dd" for a timed note. SetTimeInt reads DatePicker into the shared
' date fields, builds the file paths CompleteLB and CompleteTLB, and builds the heading text
' NDateSTR; most handlers call it before they read, save or delete a file. Typing sets Changes,
' and Save_Changes asks whether to save before a picker change, a mode switch or closing. Saving a
' changed note or deleting one can also remove the NDate or NDate_Time registry value under the
' current user.
Option Explicit On
Imports Microsoft.Win32

Public Class NDates

    ''' <summary>
    ''' Path of the day-only note file, such as "...\NDates\05-13" (no year, so the same day in
    ''' every year shares one file); set by SetTimeInt, NDates_Save and ConfirmMethod.
    ''' </summary>
    Public CompleteLB As String
    ''' <summary>
    ''' Path of the timed note file, such as "...\NDates\14.05 05-13", built from the picker's
    ''' 24-hour hour and minute followed by month and day.
    ''' </summary>
    Public CompleteTLB As String
    ''' <summary>
    ''' Shared, so it is built from Main.UsrPref once, when the class's shared fields are first
    ''' initialised; the other methods rebuild the folder path from Main.UsrPref each time.
    ''' </summary>
    Private Shared FCont As String = Main.UsrPref & "\NDates\"
    ''' <summary>
    ''' True once a key is typed into NDateTxt; cleared after a save, a delete, a close or any
    ''' Save_Changes call, and it alone decides whether Save_Changes prompts.
    ''' </summary>
    Dim Changes As Boolean

    ''' <summary>
    ''' These fields have no type, so they are Object; "0 &amp; 5" concatenates to the string "05",
    ''' so the date parts hold padded strings below 10 and plain Integers from 10 up.
    ''' </summary>
    Public MonthSTR = Nothing
    Public MonthInt = Nothing
    Public DayInt = Nothing
    Public YearInt = Nothing

    ''' <summary>
    ''' Padded the same way as the date parts; on the 12-hour display path HourInt can later hold
    ''' the shifted hour shown to the user.
    ''' </summary>
    Public HourInt = Nothing
    Public MinuteInt = Nothing
    ''' <summary>
    ''' " AM" or " PM" in 12-hour clock style, Nothing in 24-hour style, so appending it to the
    ''' heading adds nothing there.
    ''' </summary>
    Public IndicateStr = Nothing
    ''' <summary>
    ''' Chooses between the day-only file (CompleteLB) and the timed file (CompleteTLB) and the
    ''' matching picker format; TimeSpecPicBTN toggles it, and closing the form or deleting a note
    ''' sets it back to False.
    ''' </summary>
    Public TimeSpecific As Boolean = False
    ''' <summary>
    ''' Heading for the selected date, built by SetTimeInt; it is shown when no file exists and
    ''' appended by the add button.
    ''' </summary>
    Dim NDateSTR = Nothing

    ''' <summary>
    ''' Replaced by the picture box that NDates_Webware fetches by reflection.
    ''' </summary>
    Public WebwarePic As New PictureBox

    'Converts the month integer to string value.
    Public Sub MonthSTR_Sub()
        ' MonthInt may be an Integer or a padded string here; a value that matches none of 1 to 12
        ' leaves MonthSTR as it was.
        If MonthInt = 1 Then
            MonthSTR = "January"
        ElseIf MonthInt = 2 Then
            MonthSTR = "February"
        ElseIf MonthInt = 3 Then
            MonthSTR = "March"
        ElseIf MonthInt = 4 Then
            MonthSTR = "April"
        ElseIf MonthInt = 5 Then
            MonthSTR = "May"
        ElseIf MonthInt = 6 Then
            MonthSTR = "June"
        ElseIf MonthInt = 7 Then
            MonthSTR = "July"
        ElseIf MonthInt = 8 Then
            MonthSTR = "August"
        ElseIf MonthInt = 9 Then
            MonthSTR = "September"
        ElseIf MonthInt = 10 Then
            MonthSTR = "October"
        ElseIf MonthInt = 11 Then
            MonthSTR = "November"
        ElseIf MonthInt = 12 Then
            MonthSTR = "December"
        End If
    End Sub

    ''' <summary>
    ''' Fills the month, day, year, hour and minute fields from the current clock, padding single
    ''' digits with a leading zero, and moves the picker to today.
    ''' </summary>
    Public Sub NDates_Start()
        Try

            ' For example, in May this gives the string "05", and in November the Integer 11.
            If Date.Now.Month < 10 Then
                MonthInt = 0 & Date.Now.Month
            Else
                MonthInt = Date.Now.Month
            End If
            If Date.Now.Day < 10 Then
                DayInt = 0 & Date.Now.Day
            Else
                DayInt = Date.Now.Day
            End If

            YearInt = Date.Now.Year

            If Date.Now.Hour < 10 Then
                HourInt = 0 & Date.Now.Hour
            Else
                HourInt = Date.Now.Hour
            End If

            If Date.Now.Minute < 10 Then
                MinuteInt = 0 & Date.Now.Minute
            Else
                MinuteInt = Date.Now.Minute
            End If

            ' Builds a "MM/dd/yyyy" string such as "05/13/2024" for CDate; if the conversion
            ' throws, the empty Catch leaves the picker unchanged.
            DatePicker.Value = CDate(MonthInt & "/" & DayInt & "/" & YearInt)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the type "Cypher.dialog" in Main.CypherAssembly, reads its NDate_WebwarePic
    ''' property into WebwarePic, adds that control to the form, then invokes its NDate_Webware
    ''' method; any failure on the way is swallowed, so the form loads without it.
    ''' </summary>
    Public Sub NDates_Webware()
        Try
            Main.TypesInCypher = Main.CypherAssembly.GetType("Cypher.dialog")
            WebwarePic = CType(Main.TypesInCypher.InvokeMember("NDate_WebwarePic", Reflection.BindingFlags.GetProperty, Nothing, "", Nothing), PictureBox)
            Me.Controls.Add(WebwarePic)
            Main.TypesInCypher.InvokeMember("NDate_Webware", Reflection.BindingFlags.InvokeMethod, Nothing, "", Nothing)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetTimeInt()
        ' MonthInt is first set unpadded so that MonthSTR_Sub can match it to a month name; it is
        ' padded again just below for the file names.
        MonthInt = DatePicker.Value.Month
        MonthSTR_Sub()

        If DatePicker.Value.Month < 10 Then
            MonthInt = 0 & DatePicker.Value.Month
        Else
            MonthInt = DatePicker.Value.Month
        End If

        If DatePicker.Value.Day < 10 Then
            DayInt = 0 & DatePicker.Value.Day
        Else
            DayInt = DatePicker.Value.Day
        End If

        YearInt = DatePicker.Value.Year

        ' Day-only example: 13 May 2024 gives CompleteLB "...\NDates\05-13" and the heading "May
        ' 13, 2024 - [Enter Notable Date or Reminder]".
        If TimeSpecific = False Then
            CompleteLB = Main.UsrPref & "\NDates\" & MonthInt & "-" & DayInt
            NDateSTR = MonthSTR & " " & DayInt & ", " & YearInt & " - [Enter Notable Date or Reminder]"
        Else
            If DatePicker.Value.Hour < 10 Then
                HourInt = 0 & DatePicker.Value.Hour
            Else
                HourInt = DatePicker.Value.Hour
            End If

            If DatePicker.Value.Minute < 10 Then
                MinuteInt = 0 & DatePicker.Value.Minute
            Else
                MinuteInt = DatePicker.Value.Minute
            End If
            ' Built while HourInt still holds the padded 24-hour value, so 09:05 gives "09.05
            ' 05-13".
            CompleteTLB = Main.UsrPref & "\NDates\" & HourInt & "." & MinuteInt & " " & MonthInt & "-" & DayInt

            ' A ClockStyle starting with lowercase "h" is taken as a 12-hour clock, so AM/PM is
            ' added.
            If Main.ClockStyle.StartsWith("h") Then
                IndicateStr = " "
                If DatePicker.Value.Hour = 0 Then
                    HourInt = 12
                    IndicateStr = IndicateStr & "AM"
                ElseIf DatePicker.Value.Hour < 12 Then
                    IndicateStr = IndicateStr & "AM"
                ElseIf DatePicker.Value.Hour = 12 Then
                    IndicateStr = IndicateStr & "PM"
                ElseIf DatePicker.Value.Hour > 12 Then
                    ' The hour is shifted only after CompleteTLB is built, so the file name keeps
                    ' the 24-hour value. For example, 14:05 gives the file "14.05 05-13" but the
                    ' text "2:05 PM". Hour 0 is shown as 12 with AM.
                    HourInt = HourInt - 12
                    IndicateStr = IndicateStr & "PM"
                End If
            Else
                IndicateStr = Nothing
            End If

            ' HourInt.ToString shows a shifted hour without padding, such as "2:05 PM", while
            ' morning hours keep their pad, such as "09:05 AM".
            NDateSTR = MonthSTR & " " & DayInt & ", " & YearInt & " " & HourInt.ToString & ":" & MinuteInt & IndicateStr & " - [Enter Notable Date or Reminder]"
        End If
        ' Only moves the caret to the end of the current text; the text box itself is not changed
        ' here.
        NDateTxt.SelectionStart = NDateTxt.Text.Count
    End Sub

    ''' <summary>
    ''' Rebuilds the paths and heading from the picker, then puts the heading into the text box;
    ''' callers use it when no note file exists for the selected date.
    ''' </summary>
    Public Sub Date_Time()
        SetTimeInt()
        If TimeSpecific = True Then
            If Main.ClockStyle.StartsWith("h") Then
                IndicateStr = " "
                If DatePicker.Value.Hour < 12 Then
                    IndicateStr = IndicateStr & "AM"
                ElseIf DatePicker.Value.Hour > 12 Then
                    HourInt = HourInt - 12
                    IndicateStr = IndicateStr & "PM"
                End If
            End If
        End If
        ' The box gets NDateSTR as SetTimeInt built it and loses whatever text it held.
        NDateTxt.Text = NDateSTR
    End Sub

    ''' <summary>
    ''' Offers to save unsaved edits, then returns the form to day-only mode on today's date, so the
    ''' next time it is shown it starts from a known state.
    ''' </summary>
    Private Sub NDates_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            Save_Changes()
            TimeSpecPicBTN.Image = Nothing
            TimeSpecific = False
            ' With TimeSpecific False this restores the "MM/dd" picker layout and reloads the day
            ' note or its heading.
            TimeSpecific_CheckState()
            ' Cleared before the picker is reset, so the ValueChanged handler that may fire on the
            ' next line finds no changes and does not prompt again.
            Changes = False

            DatePicker.Value = Date.Now
            SetTimeInt()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order matters: NDates_Start fills DayInt and YearInt, and SetTimeInt sets CompleteLB, and
    ''' the last block needs both to load today's note or its heading.
    ''' </summary>
    Private Sub NDates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.BackgroundImage = My.Resources.NDates_Back
            Me.Icon = Main.Icon
        Catch ex As Exception

        End Try

        NDates_Start()
        NDates_Webware()

        Try
            ' Moving the picker to now and calling SetTimeInt leaves CompleteLB pointing at
            ' today's day file for the read below.
            DatePicker.Value = Date.Now
            SetTimeInt()
        Catch ex As Exception

        End Try

        Try
            ' Main.NetAvail is checked only when a network is up and one of the two ping attempts
            ' succeeds; any exception leaves it unchecked.
            If My.Computer.Network.IsAvailable Then
                If My.Computer.Network.Ping("http://pelronor.com/") Then
                    Main.NetAvail.Checked = True
                ElseIf My.Computer.Network.Ping("Http://pelronor.com/") Then
                    Main.NetAvail.Checked = True
                Else
                    Main.NetAvail.Checked = False
                End If
            ElseIf My.Computer.Network.IsAvailable = False Then
                Main.NetAvail.Checked = False
            End If
        Catch ex As Exception
            Main.NetAvail.Checked = False
        End Try

        Try
            ' Makes sure the NDates folder exists before any note file is read or written.
            If Not My.Computer.FileSystem.FileExists(FCont) Then
                My.Computer.FileSystem.CreateDirectory(FCont)
            End If

            ' Shows today's saved note if there is one; otherwise it shows a heading built from
            ' the values NDates_Start set.
            If My.Computer.FileSystem.FileExists(CompleteLB) Then
                NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteLB)
            Else
                MonthSTR_Sub()
                NDateTxt.Text = MonthSTR & " " & DayInt & ", " & YearInt & " - [Enter Notable Date or Reminder]"
            End If
            ' Caret to the end and scroll, so the latest text is visible.
            NDateTxt.SelectionStart = NDateTxt.Text.Count
            NDateTxt.ScrollToCaret()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NDateTxt_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NDateTxt.KeyPress
        ' Any typed character marks the note unsaved for Save_Changes.
        Changes = True
    End Sub

    Private Sub LearnMorePicBTN_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LearnMorePicBTN.MouseClick
        ' Left click widens the button from 10 to 106 pixels one step at a time; any other button
        ' narrows it back. Widths other than 10 or 106 leave it as it is.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If LearnMorePicBTN.Width = 10 Then
                Do While LearnMorePicBTN.Width <> 106
                    LearnMorePicBTN.Width += 1
                Loop
            End If

        Else
            If LearnMorePicBTN.Width = 106 Then
                Do While LearnMorePicBTN.Width <> 10
                    LearnMorePicBTN.Width -= 1
                Loop
            End If
        End If
    End Sub

    Private Sub LearnMorePicBTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LearnMorePicBTN.MouseHover
        ' Uses the tooltip component owned by Main, so all of this form's tooltips share its
        ' settings.
        Main.WorkStageTT.SetToolTip(LearnMorePicBTN, "Learn more about WebwareHybrid™")
        Main.WorkStageTT.GetToolTip(LearnMorePicBTN)
    End Sub

    ''' <summary>
    ''' Writes NDateTxt to the file for the current mode, replacing the file's contents. If a file
    ''' already exists and its text differs from the box, it first removes the NDate or NDate_Time
    ''' registry value under the current user.
    ''' </summary>
    Public Sub NDates_Save()
        Try
            If Not My.Computer.FileSystem.FileExists(Main.UsrPref & "\NDates\") Then
                My.Computer.FileSystem.CreateDirectory(Main.UsrPref & "\NDates\")
            End If

            Dim SaveOtTime As String
            ' Current month, day, hour and minute as two-digit strings; for example, 5 becomes
            ' "05" through Insert(0, "0").
            Dim CurrentMC As String = Date.Now.Month
            If CurrentMC < 10 Then
                CurrentMC = CurrentMC.Insert(0, "0")
            End If

            Dim CurrentD As String = Date.Now.Day
            If CurrentD < 10 Then
                CurrentD = CurrentD.Insert(0, "0")
            End If

            Dim CurrentHC As String = Date.Now.Hour
            If CurrentHC < 10 Then
                CurrentHC = CurrentHC.Insert(0, "0")
            End If

            Dim CurrentMinC As String = Date.Now.Minute
            If CurrentMinC < 10 Then
                CurrentMinC = CurrentMinC.Insert(0, "0")
            End If

            ' Timed mode uses CompleteTLB as last built by SetTimeInt or ConfirmMethod, while the
            ' day branch rebuilds CompleteLB from MonthInt and DayInt.
            If TimeSpecific = True Then

                If My.Computer.FileSystem.FileExists(CompleteTLB) Then
                    SaveOtTime = My.Computer.FileSystem.ReadAllText(CompleteTLB)
                    Dim RegCTLB As String = CurrentHC & "." & CurrentMinC & " " & CurrentMC & "-" & CurrentD
                    Dim ReadText As String = NDateTxt.Text
                    Try
                        ' Same text leaves the registry alone. Different text removes the value;
                        ' if the key or value is missing, the inner Catch absorbs the exception
                        ' and the write below still runs.
                        If SaveOtTime = ReadText Then

                        Else
                            Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("NDate_Time")
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' The False argument overwrites the file rather than appending to it.
                My.Computer.FileSystem.WriteAllText(CompleteTLB, NDateTxt.Text, False)
            Else
                CompleteLB = Main.UsrPref & "\NDates\" & MonthInt & "-" & DayInt

                If My.Computer.FileSystem.FileExists(CompleteLB) Then
                    SaveOtTime = My.Computer.FileSystem.ReadAllText(CompleteLB)
                    Dim RegCLB As String = CurrentMC & "-" & CurrentD
                    Dim ReadText As String = NDateTxt.Text
                    Try
                        If SaveOtTime = ReadText Then

                        Else
                            Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("NDate")
                        End If
                    Catch ex As Exception

                    End Try
                End If
                My.Computer.FileSystem.WriteAllText(CompleteLB, NDateTxt.Text, False)
            End If
            ' Cleared only after a write succeeds; any exception on the way skips this and shows
            ' error 1014 instead.
            Changes = False
        Catch ex As Exception
            Main.PresetMode_Text("1014", 3, "The Notable Date could not be saved.")
        End Try
    End Sub

    Private Sub SavePicBTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SavePicBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                SavePicBTN.Image = My.Resources.NDatesTB_Save_Pressed
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub SavePicBTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePicBTN.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(SavePicBTN, "Save the Notable Date")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SavePicBTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePicBTN.MouseLeave
        SavePicBTN.Image = My.Resources.NDatesTB_Save
    End Sub

    Private Sub SavePicBTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SavePicBTN.MouseUp
        ' SetTimeInt runs first so the save targets the date and time now in the picker, not the
        ' one from the last refresh.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SetTimeInt()
            NDates_Save()
            SavePicBTN.Image = My.Resources.NDatesTB_Save
        End If
    End Sub

    ''' <summary>
    ''' Restores the unpressed delete image; the mouse-leave handler and the end of a delete click
    ''' both call it.
    ''' </summary>
    Public Sub DeleteNDate_Normal()
        Try
            DeletePicBTN.Image = My.Resources.NDatesTB_Del
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeletePicBTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeletePicBTN.MouseDown
        Try
            DeletePicBTN.Image = My.Resources.NDatesTB_Del_Pressed
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeletePicBTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletePicBTN.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(DeletePicBTN, "Delete the Notable Date")
        Catch ex As Exception

        End Try
    End Sub


    Private Sub DeletePicBTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletePicBTN.MouseLeave
        DeleteNDate_Normal()
    End Sub

    ''' <summary>
    ''' Asks for confirmation through Main.PresetMode_Text and reads the answer from Main.WDialog;
    ''' only OK deletes anything.
    ''' </summary>
    Private Sub DeletePicBTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DeletePicBTN.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                Main.PresetMode_Text("Delete this Notable Date?", 0, Nothing)
                If Main.WDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        ' Rebuilds the paths so the delete targets what the picker shows now.
                        SetTimeInt()

                        If TimeSpecific = True And My.Computer.FileSystem.FileExists(CompleteTLB) = True Then
                            Try
                                MsgBox(CompleteTLB)
                                My.Computer.FileSystem.DeleteFile(CompleteTLB)
                                ' The registry value is removed only when the stored value matches
                                ' the end of the deleted file's path, so a stored value naming
                                ' another note is kept.
                                If CompleteTLB.EndsWith(CStr(Registry.GetValue(Main.RegSTR, "NDate_Time", Nothing))) Then
                                    Registry.CurrentUser.OpenSubKey(Main.RegVal_Current, True).DeleteValue("NDate_Time")
                                End If
                            Catch ex As Exception

                            End Try
                        ElseIf TimeSpecific = False And My.Computer.FileSystem.FileExists(CompleteLB) = True Then
                            Try
                                My.Computer.FileSystem.DeleteFile(CompleteLB)
                                If CompleteLB.EndsWith(CStr(Registry.GetValue(Main.RegSTR, "NDate", Nothing))) Then
                                    Registry.CurrentUser.OpenSubKey(Main.RegVal_Current, True).DeleteValue("NDate")
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            ' Shown when the current mode has no file for the selected date, error
                            ' 1013.
                            Main.PresetMode_Text("1013", 3, "The Notable Date does not exist.")
                        End If
                    Catch ex As Exception

                    End Try
                    ' After a confirmed delete, the form always goes back to day-only mode,
                    ' whichever mode the deleted note was in.
                    TimeSpecific = False
                    TimeSpecific_CheckState()
                    ' NDateSTR was just rebuilt by TimeSpecific_CheckState's call to SetTimeInt as
                    ' the day-only heading, and it replaces whatever that call loaded.
                    NDateTxt.Text = NDateSTR
                    NDateTxt.SelectionStart = NDateTxt.Text.Count
                    Changes = False
                End If

            Catch ex As Exception

            End Try
            ' Runs whether or not the user confirmed, so the button never stays in its pressed
            ' image.
            DeleteNDate_Normal()
        End If
    End Sub

    ''' <summary>
    ''' Restores the unpressed reset image, used on mouse leave and after a confirmed reset.
    ''' </summary>
    Friend Sub ResetNDates_Normal()
        Try
            ResetPicBTN.Image = My.Resources.NDatesTB_Reset
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ResetPicBTN_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ResetPicBTN.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ResetPicBTN.Image = My.Resources.NDatesTB_Reset_Pressed
        End If
    End Sub

    Private Sub ResetPicBTN_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetPicBTN.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(ResetPicBTN, "Reset all Notification values")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ResetPicBTN_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetPicBTN.MouseLeave
        ResetNDates_Normal()
    End Sub

    ''' <summary>
    ''' After confirmation, removes both the NDate and NDate_Time registry values; each is in its
    ''' own Try, so a missing first value does not stop the second.
    ''' </summary>
    Private Sub ResetPicBTN_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ResetPicBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Main.PresetMode_Text("Would you like to reset all notifications?", 2, Nothing)
                If Main.WDialog = Windows.Forms.DialogResult.OK Then
                    Try
                        Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("NDate")
                    Catch ex As Exception

                    End Try
                    Try
                        Registry.CurrentUser.OpenSubKey("Software\Pelronor\ClockED", True).DeleteValue("NDate_Time")
                    Catch ex As Exception

                    End Try
                    ResetNDates_Normal()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "New Date Display"
    Private Sub AddPicBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AddPicBTN.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                AddPicBTN.Image = My.Resources.Add_Delete_Back_Small_AddPress_
                DelPicBTN.Image = My.Resources.Add_Delete_BackSmall_Del_Add_Press
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AddPicBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPicBTN.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(AddPicBTN, "Add another occurrence")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only acts once the placeholder has been replaced by real text. It saves the current note,
    ''' then appends a blank line and a fresh heading for another entry.
    ''' </summary>
    Private Sub AddPicBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AddPicBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If NDateTxt.Text.Contains("[Enter Notable Date or Reminder]") = False Then
                    ' The length before the append marks where the new heading starts, for the
                    ' selection below.
                    Dim CharCount As Integer = NDateTxt.Text.Count
                    If TimeSpecific = False Or TimeSpecific = True Then
                        NDates_Save()
                        NDateTxt.Text &= vbNewLine & vbNewLine & NDateSTR
                    End If

                    If TimeSpecific = True Then
                        ' Selects 35 characters at a fixed offset past the old text, inside the
                        ' appended heading; the offset is larger in timed mode, where the heading
                        ' also carries the time.
                        NDateTxt.Select(CharCount + 23, 35)
                    ElseIf TimeSpecific = False Then
                        NDateTxt.Select(CharCount + 17, 35)
                    End If
                Else
                    ' The text still has a placeholder, so the previous entry has not been filled
                    ' in yet.
                    Main.PresetMode_Text("An occurrence has already been added.", 2, Nothing)
                End If

                AddPicBTN.Image = My.Resources.Add_Delete_Back_Small_Add
                DelPicBTN.Image = My.Resources.Add_Delete_Back_Small_Del_

                NDateTxt.SelectionStart = NDateTxt.Text.Count
                NDateTxt.ScrollToCaret()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DelPicBTN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DelPicBTN.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                DelPicBTN.Image = My.Resources.Add_Delete_BackSmall_DelPress
                AddPicBTN.Image = My.Resources.Add_Delete_Back_Small__Add_Del_Press_
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DelPicBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelPicBTN.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(DelPicBTN, "Delete occurrence")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Drops unsaved entries by reloading the saved file for the current mode; with no file, it
    ''' clears the box and shows the bare heading through Date_Time.
    ''' </summary>
    Private Sub DelPicBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DelPicBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If TimeSpecific = False And My.Computer.FileSystem.FileExists(CompleteLB) = True Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteLB)
                ElseIf TimeSpecific = True And My.Computer.FileSystem.FileExists(CompleteTLB) = True Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteTLB)
                ElseIf (TimeSpecific = False And My.Computer.FileSystem.FileExists(CompleteLB) = False) Or (TimeSpecific = True And My.Computer.FileSystem.FileExists(CompleteTLB) = False) Then
                    NDateTxt.Text = Nothing
                    Date_Time()
                End If

                DelPicBTN.Image = My.Resources.Add_Delete_Back_Small_Del_
                AddPicBTN.Image = My.Resources.Add_Delete_Back_Small_Add

                NDateTxt.SelectionStart = NDateTxt.Text.Count
                NDateTxt.ScrollToCaret()
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Specific Time"
    ''' <summary>
    ''' Called after TimeSpecific changes. It offers to save edits, rebuilds the paths for the new
    ''' mode, sets the picker's format, position and width, and loads that mode's note or heading.
    ''' </summary>
    Friend Sub TimeSpecific_CheckState()
        Try
            Save_Changes()
            SetTimeInt()
            If TimeSpecific = True Then
                ' 12-hour style uses "hh:mm tt" in a wider picker at x 473; 24-hour style uses
                ' "HH:mm" at x 497 with width 61, the same place and size as the day-only "MM/dd"
                ' picker.
                DatePicker.Format = DateTimePickerFormat.Custom
                If Main.ClockStyle.StartsWith("h") = True Then
                    With DatePicker
                        .CustomFormat = "hh:mm tt"
                        .Location = New System.Drawing.Point(473, 194)
                        .Width = 86
                    End With
                Else
                    With DatePicker
                        .CustomFormat = "HH:mm"
                        .Location = New System.Drawing.Point(497, 194)
                        .Width = 61
                    End With
                End If

                If My.Computer.FileSystem.FileExists(CompleteTLB) = True Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteTLB)
                Else
                    Date_Time()
                End If
            ElseIf TimeSpecific = False Then
                TimeSpecPicBTN.Image = Nothing
                DatePicker.CustomFormat = "MM/dd"
                DatePicker.Format = DateTimePickerFormat.Custom
                DatePicker.Location = New System.Drawing.Point(497, 194)
                DatePicker.Width = 61
                If My.Computer.FileSystem.FileExists(CompleteLB) = True Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteLB)
                Else
                    Date_Time()
                End If
            End If


            NDateTxt.SelectionStart = NDateTxt.Text.Count
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TimeSpecPicBTN_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeSpecPicBTN.MouseHover
        Try
            ' The hover image shows whether the option is on, so the user sees its state under the
            ' pointer.
            If TimeSpecific = False Then
                TimeSpecPicBTN.Image = My.Resources.NDatesTB_Time_Check_Hover
            Else
                TimeSpecPicBTN.Image = My.Resources.NDatesTB_Time_Check_Hover_Checked
            End If
            Main.WorkStageTT.SetToolTip(TimeSpecPicBTN, "Specifies if the Notable Date is time specific")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TimeSpecPicBTN_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeSpecPicBTN.MouseLeave
        ' With the option off the button shows no image; only the checked state has a resting
        ' image.
        If TimeSpecific = False Then
            TimeSpecPicBTN.Image = Nothing
        Else
            TimeSpecPicBTN.Image = My.Resources.NDatesTB_Time_Check_Checked
        End If
    End Sub

    Private Sub TimeSpecPicBTN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TimeSpecPicBTN.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Flips the flag and shows the hover form of the new state, since the pointer is
                ' still over the button, then applies the new mode.
                If TimeSpecific = False Then
                    TimeSpecific = True
                    TimeSpecPicBTN.Image = My.Resources.NDatesTB_Time_Check_Hover_Checked
                ElseIf TimeSpecific = True Then
                    TimeSpecific = False
                    TimeSpecPicBTN.Image = My.Resources.NDatesTB_Time_Check_Hover
                End If
                TimeSpecific_CheckState()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "DateTimePicker"

    Private Sub DatePicker_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatePicker.MouseHover
        Try
            Main.WorkStageTT.SetToolTip(DatePicker, "Sets the date/time the Notable Date occurs")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each picker change offers to save edits for the previous date, then loads the note for the
    ''' new date or shows its heading.
    ''' </summary>
    Private Sub DatePicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatePicker.ValueChanged
        Try
            ' Runs before SetTimeInt, while CompleteTLB, MonthInt and DayInt still describe the
            ' previous date, so an accepted save goes to the note that was being edited.
            Save_Changes()
            SetTimeInt()

            If TimeSpecific = False Then
                If My.Computer.FileSystem.FileExists(CompleteLB) Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteLB)
                Else
                    Date_Time()
                End If
            ElseIf TimeSpecific = True Then
                If My.Computer.FileSystem.FileExists(CompleteTLB) Then
                    NDateTxt.Text = My.Computer.FileSystem.ReadAllText(CompleteTLB)
                Else
                    Date_Time()
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Pads the picker's date parts and rebuilds the file path for the current mode. If that file
    ''' exists and differs from the text box, it asks whether to save. Unlike SetTimeInt, it leaves
    ''' MonthSTR and NDateSTR as they are.
    ''' </summary>
    Public Sub ConfirmMethod()
        If DatePicker.Value.Month < 10 Then
            MonthInt = 0 & DatePicker.Value.Month
        Else
            MonthInt = DatePicker.Value.Month
        End If

        If DatePicker.Value.Day < 10 Then
            DayInt = 0 & DatePicker.Value.Day
        Else
            DayInt = DatePicker.Value.Day
        End If

        YearInt = DatePicker.Value.Year

        If TimeSpecific = False Then
            CompleteLB = Main.UsrPref & "\NDates\" & MonthInt & "-" & DayInt
            ' With no saved file for the date, nothing is asked and nothing is saved.
            If My.Computer.FileSystem.FileExists(CompleteLB) Then
                Dim ReadText = My.Computer.FileSystem.ReadAllText(CompleteLB)
                If ReadText <> NDateTxt.Text Then
                    Main.PresetMode_Text("Save NDate?", 2, Nothing)
                    If Main.WDialog = Windows.Forms.DialogResult.OK Then
                        NDates_Save()
                    End If
                End If
            End If
        Else
            ' The file name takes the picker's 24-hour hour, as SetTimeInt builds it; HourInt may
            ' hold the 12-hour one shown. MinuteInt is the value left by the last SetTimeInt call.
            If DatePicker.Value.Hour < 10 Then
                HourInt = 0 & DatePicker.Value.Hour
            Else
                HourInt = DatePicker.Value.Hour
            End If
            CompleteTLB = Main.UsrPref & "\NDates\" & HourInt & "." & MinuteInt & " " & MonthInt & "-" & DayInt

            If My.Computer.FileSystem.FileExists(CompleteTLB) Then
                Dim ReadText = My.Computer.FileSystem.ReadAllText(CompleteTLB)
                If ReadText <> NDateTxt.Text Then
                    Main.PresetMode_Text("Save NDate?", 2, Nothing)
                    If Main.WDialog = Windows.Forms.DialogResult.OK Then
                        NDates_Save()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prompts only when typing has marked the note unsaved; on OK it saves through NDates_Save.
    ''' </summary>
    Public Sub Save_Changes()
        If Changes = True Then
            Main.PresetMode_Text("Save the changes before you continue?", 0, Nothing)
            If Main.WDialog = Windows.Forms.DialogResult.OK Then
                NDates_Save()
            End If
        End If
        ' Cleared whether the user accepts or declines, so declined edits are not asked about
        ' again until the next keystroke.
        Changes = False
    End Sub
End Class
