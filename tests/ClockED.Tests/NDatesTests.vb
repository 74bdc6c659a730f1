Imports Microsoft.Win32

''' <summary>The Notable Dates window, opened from the clock as a person opens it.</summary>
Public Class NDatesTests
    Private Const RegSTR As String = ClockTests.RegSTR

    ''' <summary>Opens the window from the clock (with today's notes seen), lets Act use it, and closes it.</summary>
    Private Shared Sub InWindow(ByVal Act As Action(Of NDates))
        Dim Strip = ClockTests.Clock()
        ' Today's date goes in as MM-dd and today's time and date as "HH.mm MM-dd" (at 14:05 on 9
        ' March: "03-09" and "14.05 03-09"); the second form matches the names NoteFile builds for
        ' time-specific notes.
        Registry.SetValue(RegSTR, "NDate", Now.ToString("MM-dd"))
        Registry.SetValue(RegSTR, "NDate_Time", Now.ToString("HH.mm MM-dd"))
        ' The handler is registered before Show_NDate, the call that brings the window up, so Act
        ' runs against the live window and the window is closed once Act returns.
        UI.WhenShown(Function(Open) TypeOf Open Is NDates, Sub(Open)
                                                               Act(Open)
                                                               Open.Close()
                                                           End Sub)
        Strip.Show_NDate()
    End Sub

    Private Shared Function NoteFile(ByVal Day As Date, Optional ByVal Time As String = "") As String
        ' Only month and day name the file, with an optional time prefix: 9 March with Time "14.05
        ' " gives UsrPref\NDates\14.05 03-09, and without a time UsrPref\NDates\03-09, so the same
        ' day in any year maps to one file.
        Return ClockTests.Clock().UsrPref & "\NDates\" & Time & Day.ToString("MM-dd")
    End Function

    Private Shared Function Placeholder(ByVal Day As Date) As String
        ' Invariant culture keeps the month name English whatever the machine's culture is: 9
        ' March 2030 gives "March 09, 2030 - [Enter Notable Date or Reminder]".
        Return Day.ToString("MMMM dd, yyyy", Globalization.CultureInfo.InvariantCulture) & " - [Enter Notable Date or Reminder]"
    End Function

    <Fact>
    Public Sub Save_WritesTheNoteOfThePickedDate()
        ' Each test uses its own number of days ahead of today, so the note files they write and
        ' delete never coincide with each other or with today's notes.
        Dim Day = Date.Today.AddDays(3)
        UI.Run(Sub() InWindow(Sub(Window)
                                  Window.DatePicker.Value = Day
                                  ' An empty day shows the placeholder, not an empty box.
                                  Assert.Equal(Placeholder(Day), Window.NDateTxt.Text)
                                  Window.NDateTxt.Text = "Dentist"
                                  UI.Click(Window.SavePicBTN)
                                  ' After the save, the file holds just the typed text, with no
                                  ' placeholder or date.
                                  Assert.Equal("Dentist", IO.File.ReadAllText(NoteFile(Day)))
                                  ' A note that cannot be written is reported.
                                  IO.Directory.CreateDirectory(NoteFile(Day.AddDays(1)))
                                  ' The directory created just above occupies the next day's note
                                  ' path, so saving that day's note cannot write a file there.
                                  Window.DatePicker.Value = Day.AddDays(1)
                                  ' The answer is queued before the click because the error box
                                  ' opens during the click; Shown() then gives the text of the box
                                  ' it answered.
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  UI.Click(Window.SavePicBTN)
                                  Assert.Equal("ClockED: Error: Error Code: #1014 - The Notable Date could not be saved.", Shown())
                              End Sub))
    End Sub

    <Fact>
    Public Sub TimeSpecificNote_SavedUnderTheHourAndMinute()
        Dim Day = Date.Today.AddDays(4)
        UI.Run(Sub() InWindow(Sub(Window)
                                  UI.Click(Window.TimeSpecPicBTN)
                                  Assert.True(Window.TimeSpecific)
                                  ' Time-specific mode must keep the picker inside the window's
                                  ' client area.
                                  Assert.True(Window.ClientRectangle.Contains(Window.DatePicker.Bounds), "The time picker lies outside the window.")
                                  ' 14:05 shows as "2:05 PM" in the placeholder but is saved with
                                  ' the 24-hour prefix "14.05 ".
                                  Window.DatePicker.Value = Day.AddHours(14).AddMinutes(5)
                                  Assert.Equal(Day.ToString("MMMM dd, yyyy", Globalization.CultureInfo.InvariantCulture) & " 2:05 PM - [Enter Notable Date or Reminder]", Window.NDateTxt.Text)
                                  Window.NDateTxt.Text = "Call"
                                  UI.Click(Window.SavePicBTN)
                                  Assert.Equal("Call", IO.File.ReadAllText(NoteFile(Day, "14.05 ")))
                                  ' The confirmation offers the changed text for the same file.
                                  Window.NDateTxt.Text = "Call back"
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  ' ConfirmMethod is called directly; answering OK overwrites the
                                  ' same time-prefixed file rather than creating a new one.
                                  Window.ConfirmMethod()
                                  Assert.Equal("ClockED: Dialog: Save NDate?", Shown())
                                  Assert.Equal("Call back", IO.File.ReadAllText(NoteFile(Day, "14.05 ")))
                                  ' Hour 0 shows as "12:05 AM", not "0:05".
                                  Window.DatePicker.Value = Day.AddMinutes(5)
                                  Assert.Equal(Day.ToString("MMMM dd, yyyy", Globalization.CultureInfo.InvariantCulture) & " 12:05 AM - [Enter Notable Date or Reminder]", Window.NDateTxt.Text)
                                  UI.Click(Window.TimeSpecPicBTN)
                              End Sub))
    End Sub

    <Fact>
    Public Sub ChangingTheDate_ShowsThatDatesNoteOrThePlaceholder()
        Dim Day = Date.Today.AddDays(5)
        ' File.WriteAllText does not create missing folders, so NDates is created first; Clock()
        ' is called here only to learn UsrPref.
        IO.Directory.CreateDirectory(ClockTests.Clock().UsrPref & "\NDates")
        IO.File.WriteAllText(NoteFile(Day), "Exam")
        UI.Run(Sub() InWindow(Sub(Window)
                                  Window.DatePicker.Value = Day
                                  ' A day with a file shows the file's text.
                                  Assert.Equal("Exam", Window.NDateTxt.Text)
                                  Window.DatePicker.Value = Day.AddDays(1)
                                  ' Moving to a day without a file replaces the previous note with
                                  ' that day's placeholder rather than keeping the old text.
                                  Assert.Equal(Placeholder(Day.AddDays(1)), Window.NDateTxt.Text)
                              End Sub))
    End Sub

    <Fact>
    Public Sub TypedText_IsOfferedForSavingBeforeTheDateChanges()
        Dim Day = Date.Today.AddDays(7)
        UI.Run(Sub() InWindow(Sub(Window)
                                  Window.DatePicker.Value = Day
                                  Window.NDateTxt.Text = "Trip"
                                  ' The key press follows the text change as typing would, so the
                                  ' window counts the text as typed; the later date change then
                                  ' asks first, and OK saves "Trip" under the old day, not the new
                                  ' one.
                                  UI.Raise(Window.NDateTxt, "OnKeyPress", New KeyPressEventArgs("p"c))
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  Window.DatePicker.Value = Day.AddDays(1)
                                  Assert.Equal("ClockED: Confirmation: Save the changes before you continue?", Shown())
                                  Assert.Equal("Trip", IO.File.ReadAllText(NoteFile(Day)))
                              End Sub))
    End Sub

    <Fact>
    Public Sub AddOccurrence_RefusedWhilePlaceholderUnfilled_RevertRestoresSavedText()
        Dim Day = Date.Today.AddDays(9)
        UI.Run(Sub() InWindow(Sub(Window)
                                  Window.DatePicker.Value = Day
                                  Window.NDateTxt.Text = "Gym"
                                  UI.Click(Window.AddPicBTN)
                                  ' Add saves the current text and appends a blank line and a
                                  ' fresh placeholder, but the file keeps only "Gym": the
                                  ' placeholder is never written.
                                  Assert.Equal("Gym" & vbCrLf & vbCrLf & Placeholder(Day), Window.NDateTxt.Text)
                                  Assert.Equal("Gym", IO.File.ReadAllText(NoteFile(Day)))
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  ' A second Add while the appended placeholder is still unfilled
                                  ' is refused with a message instead.
                                  UI.Click(Window.AddPicBTN)
                                  Assert.Equal("ClockED: Dialog: An occurrence has already been added.", Shown())
                                  UI.Click(Window.DelPicBTN)
                                  ' DelPicBTN drops the unsaved addition and restores the saved
                                  ' text.
                                  Assert.Equal("Gym", Window.NDateTxt.Text)
                              End Sub))
    End Sub

    <Fact>
    Public Sub Delete_AsksFirst_ThenSaysWhenThereIsNone()
        Dim Day = Date.Today.AddDays(10)
        IO.Directory.CreateDirectory(ClockTests.Clock().UsrPref & "\NDates")
        IO.File.WriteAllText(NoteFile(Day), "Old")
        UI.Run(Sub() InWindow(Sub(Window)
                                  Window.DatePicker.Value = Day
                                  ' Cancel on the confirmation must leave the file in place.
                                  Dim Shown = UI.Answer(DialogResult.Cancel)
                                  UI.Click(Window.DeletePicBTN)
                                  Assert.True(IO.File.Exists(NoteFile(Day)))
                                  Shown = UI.Answer(DialogResult.OK)
                                  UI.Click(Window.DeletePicBTN)
                                  Assert.Equal("ClockED: Confirmation: Delete this Notable Date?", Shown())
                                  Assert.False(IO.File.Exists(NoteFile(Day)))
                                  ' After the delete the day shows its placeholder again.
                                  Assert.Equal(Placeholder(Day), Window.NDateTxt.Text)
                                  ' Deleting when no file exists brings up two boxes in turn, the
                                  ' confirmation and then error #1013; the two queued answers are
                                  ' used in that order, and the expected string joins both texts
                                  ' with " | ".
                                  Shown = UI.Answer(DialogResult.OK, DialogResult.OK)
                                  UI.Click(Window.DeletePicBTN)
                                  Assert.Equal("ClockED: Confirmation: Delete this Notable Date? | ClockED: Error: Error Code: #1013 - The Notable Date does not exist.", Shown())
                              End Sub))
    End Sub

    <Fact>
    Public Sub Reset_ForgetsWhichNotesWereSeen()
        UI.Run(Sub() InWindow(Sub(Window)
                                  Dim Shown = UI.Answer(DialogResult.OK)
                                  ' OK removes both values InWindow wrote; Registry.GetValue
                                  ' returns the given default, Nothing here, once a value is gone.
                                  UI.Click(Window.ResetPicBTN)
                                  Assert.Equal("ClockED: Dialog: Would you like to reset all notifications?", Shown())
                                  Assert.Null(Registry.GetValue(RegSTR, "NDate", Nothing))
                                  Assert.Null(Registry.GetValue(RegSTR, "NDate_Time", Nothing))
                              End Sub))
    End Sub

    <Fact>
    Public Sub AdvertBanner_ShowsAnAdvertFromCypher()
        UI.Run(Sub() InWindow(Sub(Window)
                                  ' The banner must be one of the window's own child controls.
                                  Assert.Contains(Window.WebwarePic, Window.Controls.Cast(Of Control))
                                  ' The pause lets the window paint before its pixels are read
                                  ' back from the screen.
                                  UI.Wait(500)
                                  ' The screen where the banner sits shows the advert's image.
                                  Dim Seen As New Bitmap(1, 1)
                                  ' One screen pixel, 20 px into the banner in each direction, is
                                  ' compared with the image's pixel at (20, 20), so the check
                                  ' expects the image drawn at its own size from the banner's
                                  ' top-left corner.
                                  Graphics.FromImage(Seen).CopyFromScreen(Window.WebwarePic.PointToScreen(New Point(20, 20)), Point.Empty, Seen.Size)
                                  Assert.Equal(CType(Window.WebwarePic.Image, Bitmap).GetPixel(20, 20).ToArgb, Seen.GetPixel(0, 0).ToArgb)
                              End Sub))
    End Sub

    <Fact>
    Public Sub AdvertBanner_FileWithFewerAdvertsThanTheSlot_ShowsNoMessage()
        UI.Run(Sub()
                   ClockTests.Clock()
                   ' The advert file's bytes are kept so that the Finally block can restore it
                   ' unchanged for later tests.
                   Dim Full = IO.File.ReadAllBytes(ClockTests.AdFile())
                   Dim Ads As New Global.Cypher.Adverts
                   ' IgnoreSchema loads the data into the typed set's existing tables without
                   ' reading a schema from the file.
                   Ads.ReadXml(ClockTests.AdFile(), XmlReadMode.IgnoreSchema)
                   ' Every row but the first is removed, leaving a single advert.
                   While Ads.WBinary1.Rows.Count > 1
                       Ads.WBinary1.Rows.RemoveAt(1)
                   End While
                   Ads.WriteXml(ClockTests.AdFile())
                   ' Setting Spec_AdVal to 1 while only one row remains asks for a slot the file
                   ' no longer has.
                   Global.Cypher.dialog.Spec_AdVal = 1
                   Try
                       ' Any message box throws here and fails the test, so only a silent result
                       ' can pass.
                       UI.WhenShown(Function(Open) Open.GetType.Name = "MessageBoxForm", Sub(Open) Throw New Exception("A message box: " & Open.Text))
                       Global.Cypher.dialog.NDate_Webware()
                       Assert.Null(Global.Cypher.dialog.NDate_WebwarePic.Image)
                   Finally
                       IO.File.WriteAllBytes(ClockTests.AdFile(), Full)
                   End Try
               End Sub)
    End Sub
End Class
