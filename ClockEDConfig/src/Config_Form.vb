' Lets the user set a clock's time and date by hand or from a network time server, and packs or
' unpacks a theme folder through the Windows Shell. Three labels show hour, minute and second in
' the time view, and month, day and year otherwise. Selecting one makes it bold, names it in HMSLB
' and loads its value into the HMSNumeric spinner. Spinner changes, label edits, SetTimer ticks
' and GetServerDateTime all read and write the shared SetH, SetM, SetS, SetMM, SetDD and SetYYYY
' fields. HMSLB.Text and DateTimeLB.Text decide which field a change reaches. Writing a label's
' Text fires its TextChanged handler and writing HMSNumeric.Value fires ValueChanged, so one
' update can pass from label to spinner to field and back.
Partial Public Class config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Eight 16-bit fields in the order year, month, day of week, day, hour, minute, second, setNS,
    ''' the same order and width as the Win32 SYSTEMTIME record. Reordering or retyping them breaks
    ''' any sequential marshalling against that record.
    ''' </summary>
    Public Structure SYSTEMTIME
        Dim setYYYY As UInt16
        Dim setMM As UInt16
        Dim setDoW As UInt16
        Dim setDD As UInt16
        Dim setH As UInt16
        Dim setM As UInt16
        Dim setS As UInt16
        Dim setNS As UInt16
    End Structure

    ''' <summary>
    ''' Selects the middle field: minute in the time view, day in the date view. It is public and
    ''' parameterless so the Tab handler can move here without an event. HMSLB gets its caption and
    ''' position per view because the captions differ in width. Any exception, such as a value the
    ''' spinner rejects, ends the method quietly and keeps the steps already done.
    ''' </summary>
    Public Sub MinuteLB_Click()
        Try
            HourLB.Font = NormSelect
            MinuteLB.Font = BoldSelect
            SecondLB.Font = NormSelect
            HMSLB.Location = New Point(196, 72)
            NotYYYY()
            If DateTimeLB.Text = "Time" Then
                HMSLB.Text = "M"
                HMSLB.Location = New Point(174, 73)
                ' Zero-pads single digits, so 7 becomes "07". The label's TextChanged parses the
                ' text back, so padding leaves SetM unchanged.
                If SetM < 10 Then
                    MinuteLB.Text = 0 & SetM
                Else
                    MinuteLB.Text = SetM
                End If

                HMSNumeric.Value = SetM
            Else
                ' A day kept from a longer month is clamped first, so the spinner is loaded with a
                ' day the month has. For example, day 31 after switching to February 2023 becomes
                ' 28.
                If SetDD > DateTime.DaysInMonth(SetYYYY, SetMM) Then
                    SetDD = DateTime.DaysInMonth(SetYYYY, SetMM)
                    MinuteLB.Text = SetDD
                    HMSNumeric.Value = SetDD
                End If
                HMSLB.Text = "DD"
                HMSLB.Location = New Point(168, 73)
                If SetDD < 10 Then
                    MinuteLB.Text = 0 & SetDD
                Else
                    MinuteLB.Text = SetDD
                End If

                HMSNumeric.Value = SetDD
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Event entry that delegates to the parameterless overload.
    ''' </summary>
    Private Sub MinuteLB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinuteLB.Click
        MinuteLB_Click()
    End Sub

    ''' <summary>
    ''' Validates minute or day text, whether typed or assigned, and stores it. Comparing Text with
    ''' numbers converts the string implicitly, so non-numeric text throws, the exception is
    ''' swallowed and the field stays unchanged. Out-of-range text is replaced by the stored value,
    ''' so minute "75" is put back to SetM. That reassignment re-enters this handler with valid
    ''' text.
    ''' </summary>
    Private Sub MinuteLB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinuteLB.TextChanged
        Try
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "M" Then
                    If MinuteLB.Text <= 59 Then
                        If MinuteLB.Text < 10 Then
                            SetM = MinuteLB.Text
                            SetM.ToString.Remove(0, 1)
                        Else
                            SetM = MinuteLB.Text
                        End If
                    Else
                        MinuteLB.Text = SetM
                        HMSNumeric.Value = SetM
                    End If
                    HMSNumeric.Value = SetM
                End If
            ElseIf HMSLB.Text = "DD" Then
                Dim daysInMonth As Integer = Date.DaysInMonth(SetYYYY, SetMM)
                If MinuteLB.Text <= daysInMonth And MinuteLB.Text >= 1 Then
                    If MinuteLB.Text < 10 Then
                        SetDD = MinuteLB.Text
                        SetDD.ToString.Remove(0, 1)
                    Else
                        SetDD = MinuteLB.Text
                        HMSNumeric.Value = SetDD
                    End If
                Else
                    MinuteLB.Text = SetDD
                    HMSNumeric.Value = SetDD
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hover help names the field according to the view; MouseLeave clears it.
    ''' </summary>
    Private Sub MinuteLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinuteLB.MouseHover
        If DateTimeLB.Text = "Time" Then
            DescriptionLB.Text = "Adjust the minute."
        Else
            DescriptionLB.Text = "Adjust the day."
        End If
    End Sub

    Private Sub MinuteLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MinuteLB.MouseLeave

        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Selects the right-hand field: second in the time view, year in the date view. Only the year
    ''' branch widens HMSNumeric and shifts it to fit four digits; the time branch calls NotYYYY
    ''' instead.
    ''' </summary>
    Public Sub SecondLB_Click()
        Try
            HourLB.Font = NormSelect
            MinuteLB.Font = NormSelect
            SecondLB.Font = BoldSelect
            HMSLB.Location = New Point(196, 72)
            If DateTimeLB.Text = "Time" Then
                HMSLB.Text = "S"
                HMSLB.Location = New Point(176, 73)
                If SetS < 10 Then
                    SecondLB.Text = 0 & SetS
                Else
                    SecondLB.Text = SetS
                End If
                NotYYYY()
                HMSNumeric.Value = SetS
            Else
                HMSLB.Text = "YYYY"
                HMSLB.Location = New Point(152, 73)

                ' The year is shown without zero-padding, unlike the other fields.
                SecondLB.Text = SetYYYY
                HMSNumeric.Width = 57
                HMSNumeric.Location = New Point(192, 72)
                HMSNumeric.Value = SetYYYY
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Event entry that delegates to the parameterless overload.
    ''' </summary>
    Private Sub SecondLB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondLB.Click
        SecondLB_Click()
    End Sub

    ''' <summary>
    ''' Uses the same scheme as MinuteLB_TextChanged: seconds 0 to 59 in the time view and years
    ''' 1994 to 2094 in the date view. Anything else is put back to the stored value.
    ''' </summary>
    Private Sub SecondLB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondLB.TextChanged
        Try
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "S" Then
                    If SecondLB.Text <= 59 Then
                        If SecondLB.Text < 10 Then
                            SetS = SecondLB.Text
                            SetS.ToString.Remove(0, 1)
                        Else
                            SetS = SecondLB.Text
                        End If
                    Else
                        SecondLB.Text = SetS
                        HMSNumeric.Value = SetS
                    End If
                    HMSNumeric.Value = SetS
                End If
            ElseIf HMSLB.Text = "YYYY" Then
                If SecondLB.Text <= 2094 And SecondLB.Text >= 1994 Then
                    SetYYYY = SecondLB.Text
                Else
                    SecondLB.Text = SetYYYY
                    HMSNumeric.Value = SetYYYY
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SecondLB_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondLB.MouseHover
        If DateTimeLB.Text = "Time" Then
            DescriptionLB.Text = "Adjust the second."
        Else
            DescriptionLB.Text = "Adjust the year."
        End If
    End Sub
    Private Sub SecondLB_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SecondLB.MouseLeave
        DescriptionLB.Text = Nothing
    End Sub

    ''' <summary>
    ''' Advances the held clock by one second per tick, carrying into minutes and hours and wrapping
    ''' hour 23 to 0; the date never changes here. In the time view each field is read back from its
    ''' padded label. Traced from 23:59:59: SetS 60 becomes 0 with SetM 60, which becomes 0 with
    ''' SetH 24, which becomes 0, showing 00:00:00. In the date view the same carries run without
    ''' touching the labels, which show the date.
    ''' </summary>
    Private Sub SetTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetTimer.Tick
        If DateTimeLB.Text = "Time" Then
            SetS = SetS + 1
            If SetS > 59 Then
                SetM = SetM + 1
                SetS = 0
                SecondLB.Text = "00"
            ElseIf SetS < 10 Then
                SecondLB.Text = 0 & SetS
            Else
                SecondLB.Text = SetS
            End If
            SetS = SecondLB.Text

            If SetM > 59 Then
                SetH = SetH + 1
                SetM = 0
                MinuteLB.Text = "00"
            ElseIf SetM < 10 Then
                MinuteLB.Text = 0 & SetM
            Else
                MinuteLB.Text = SetM
            End If
            SetM = MinuteLB.Text

            If SetH > 23 Then
                SetH = 0
                HourLB.Text = "00"
            ElseIf SetH < 10 Then
                HourLB.Text = 0 & SetH
            Else
                HourLB.Text = SetH
            End If
            SetH = HourLB.Text
            SemiSelect()
        Else
            SetS = SetS + 1
            If SetS > 59 Then
                SetS = 0
                SetM = SetM + 1
            End If
            If SetM > 59 Then
                SetM = 0
                SetH = SetH + 1
            End If
            If SetH > 23 Then SetH = 0
        End If
    End Sub

    ''' <summary>
    ''' On focus, reloads the spinner from the stored field that HMSLB names. The spinner then
    ''' starts from any value the timer or the server has since changed.
    ''' </summary>
    Private Sub HMSNumeric_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HMSNumeric.Enter
        Try
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "H" Then
                    HMSNumeric.Value = SetH
                ElseIf HMSLB.Text = "M" Then
                    HMSNumeric.Value = SetM
                ElseIf HMSLB.Text = "S" Then
                    HMSNumeric.Value = SetS
                End If
            ElseIf HMSLB.Text = "MM" Then
                HMSNumeric.Value = SetMM
            ElseIf HMSLB.Text = "DD" Then
                HMSNumeric.Value = SetDD
            ElseIf HMSLB.Text = "YYYY" Then
                HMSNumeric.Value = SetYYYY
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HMSNumeric_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HMSNumeric.KeyUp
        ' Tab commits the spinner value to the time field whose label is bold (in the date view the
        ' spinner has already stored it). It then selects the next field in the cycle hour, minute,
        ' second, hour.
        If e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            If HourLB.Font.Style = FontStyle.Bold Then
                If DateTimeLB.Text = "Time" Then SetH = HMSNumeric.Value
                MinuteLB_Click()
            ElseIf MinuteLB.Font.Style = FontStyle.Bold Then
                If DateTimeLB.Text = "Time" Then SetM = HMSNumeric.Value
                SecondLB_Click()
            ElseIf SecondLB.Font.Style = FontStyle.Bold Then
                If DateTimeLB.Text = "Time" Then SetS = HMSNumeric.Value
                HourLB_Click()
            End If
            ' Selects as many characters as the value has digits, 4 for 2024, so typing replaces
            ' the whole value.
            HMSNumeric.Select(0, HMSNumeric.Value.ToString.Count)
        End If
    End Sub

    ''' <summary>
    ''' Pushes the spinner value to the label and field that HMSLB names. In the date view, month
    ''' goes to HourLB and day to MinuteLB, both zero-padded, and year goes to SecondLB unpadded.
    ''' Each label write fires that label's TextChanged, which range-checks the value again.
    ''' </summary>
    Private Sub HMSNumeric_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HMSNumeric.ValueChanged
        Try
            If DateTimeLB.Text = "Time" Then
                If HMSLB.Text = "H" Then
                    If HMSNumeric.Value < 10 Then
                        HourLB.Text = 0 & HMSNumeric.Value
                    Else
                        HourLB.Text = HMSNumeric.Value
                    End If
                    SetH = HMSNumeric.Value
                ElseIf HMSLB.Text = "M" Then
                    If HMSNumeric.Value < 10 Then
                        MinuteLB.Text = 0 & HMSNumeric.Value
                    Else
                        MinuteLB.Text = HMSNumeric.Value
                    End If
                    SetM = HMSNumeric.Value
                ElseIf HMSLB.Text = "S" Then
                    If HMSNumeric.Value < 10 Then
                        SecondLB.Text = 0 & HMSNumeric.Value
                    Else
                        SecondLB.Text = HMSNumeric.Value
                    End If
                    SetS = HMSNumeric.Value
                End If
            ElseIf HMSLB.Text = "MM" Then
                If HMSNumeric.Value < 10 Then
                    HourLB.Text = 0 & HMSNumeric.Value
                Else
                    HourLB.Text = HMSNumeric.Value
                End If
                SetMM = HMSNumeric.Value
            ElseIf HMSLB.Text = "DD" Then
                If HMSNumeric.Value < 10 Then
                    MinuteLB.Text = 0 & HMSNumeric.Value
                Else
                    MinuteLB.Text = HMSNumeric.Value
                End If
                SetDD = HMSNumeric.Value
            ElseIf HMSLB.Text = "YYYY" Then
                SecondLB.Text = HMSNumeric.Value
                SetYYYY = HMSNumeric.Value
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fixed ZipHeader bytes as a new Program_Theme.zip on the desktop, replacing any
    ''' older file. The Windows Shell then opens that file as a folder and copies every item of the
    ''' UsrPref folder into it, with option 4 hiding the progress dialog. Any failure is swallowed
    ''' and the call simply returns.
    ''' </summary>
    Protected Friend Sub Zip_Theme()
        Try
            Dim ZipHeader() As Byte = New Byte() {&H50, &H4B, &H5, &H6, &H0, &H0, &H0, &H0, _
                                                  &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                                                  &H0, &H0, &H0, &H0, &H0, &H0, &H0}
            FileIO.FileSystem.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Desktop _
                                            + "\" + Program + "_Theme.zip", ZipHeader, False)
            Dim Shell As Shell32.Shell = New Shell32.Shell
            Dim FilesToZip As Shell32.Folder = Shell.NameSpace(UsrPref)
            Dim Zip As Shell32.Folder = Shell.NameSpace(My.Computer.FileSystem.SpecialDirectories.Desktop _
                                            + "\" + Program + "_Theme.zip")
            Zip.CopyHere(FilesToZip.Items, 4)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The reverse of Zip_Theme: the shell opens the archive chosen in SkinDialog as a folder and
    ''' copies its items into UsrPref, with the progress dialog hidden. SkinDialog.FileName must
    ''' already be set. Failures are swallowed.
    ''' </summary>
    Protected Friend Sub Unzip_Theme()
        Try
            Dim Shell As Shell32.Shell = New Shell32.Shell
            Dim ZipOpened As Shell32.Folder = Shell.NameSpace(UsrPref)
            Dim TmpTheme As Shell32.Folder = Shell.NameSpace(SkinDialog.FileName)
            ZipOpened.CopyHere(TmpTheme.Items, 4)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks a time server on port 37 for the current time, converts the reply to local time, stores
    ''' its parts in the Set fields and returns it.
    ''' </summary>
    Public Function GetServerDateTime() As DateTime
        Dim ReturnedDateTime As DateTime = DateTime.MinValue
        Dim buf(1023) As [Byte]
        buf.Initialize()
        ' Row i holds a host name in column 0 and its IP address in column 1; only column 1 is
        ' used to connect.
        Dim nistServer(13, 1) As String
        ' Gives the order in which rows are tried; each of its 13 entries is tried at most once.
        Dim randNum() As Integer = New Integer() {1, 2, 4, 8, 9, 6, 11, 5, 10, 0, 3, 7, 12}

        nistServer(0, 0) = "time-a.nist.gov"
        nistServer(0, 1) = "129.6.15.28"
        nistServer(1, 0) = "time-b.nist.gov"
        nistServer(1, 1) = "129.6.15.29"
        nistServer(2, 0) = "time-a.timefreq.bldrdoc.gov"
        nistServer(2, 1) = "132.163.4.101"
        nistServer(3, 0) = "time-b.timefreq.bldrdoc.gov"
        nistServer(3, 1) = "132.163.4.102"
        nistServer(4, 0) = "time-c.timefreq.bldrdoc.gov"
        nistServer(4, 1) = "132.163.4.103"
        nistServer(5, 0) = "utcnist.colorado.edu"
        nistServer(5, 1) = "128.138.140.44"
        nistServer(6, 0) = "time.nist.gov"
        nistServer(6, 1) = "192.43.244.18"
        nistServer(7, 0) = "time-nw.nist.gov"
        nistServer(7, 1) = "131.107.1.10"
        nistServer(8, 0) = "nist1.symmetricom.com"
        nistServer(8, 1) = "69.25.96.13"
        nistServer(9, 0) = "nist1-dc.glassey.com"
        nistServer(9, 1) = "216.200.93.8"
        nistServer(10, 0) = "nist1-ny.glassey.com"
        nistServer(10, 1) = "208.184.49.9"
        nistServer(11, 0) = "nist1-sj.glassey.com"
        nistServer(11, 1) = "207.126.98.204"
        nistServer(12, 0) = "nist1.aol-ca.truetime.com"
        nistServer(12, 1) = "207.200.81.113"
        nistServer(13, 0) = "nist1.aol-va.truetime.com"
        nistServer(13, 1) = "64.236.96.53"

        ' A "TimeServer" value under the Config key names the one address to ask instead.
        Dim TimeServer As Object = Microsoft.Win32.Registry.GetValue(Program_ConfigSTR, "TimeServer", Nothing)
        Dim hostname As String
        ' nSize is reset so that if every connection fails, the size test below fails and nothing
        ' is decoded.
        nSize = 0
        ' Without a TimeServer value the loop tries 13 servers in randNum order; with one it runs
        ' once. The first server that connects and answers ends the loop, whatever the size of its
        ' reply.
        For serverIndex = 0 To If(TimeServer Is Nothing, 12, 0)
            ' The time service listens on port 37.
            ' We are going to query multiple servers until we
            ' get a successful response.
            hostname = If(TimeServer, nistServer(randNum(serverIndex), 1))
            ' IPAddress.Parse accepts only an address literal and runs outside the Try, so a
            ' TimeServer value holding a host name throws to the caller.
            Dim endPoint As New System.Net.IPEndPoint _
                      (System.Net.IPAddress.Parse(hostname), 37)
            Dim TimeSocket As System.Net.Sockets.Socket
            TimeSocket = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
                       System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.IP)
            Try
                ' Connecting also results in the server spitting out time data...
                TimeSocket.Connect(endPoint)
                ' A single Receive reads up to 1024 bytes, and its count is what the size test
                ' checks.
                nSize = TimeSocket.Receive(buf)
                TimeSocket.Close()
            Catch ex As Exception
                ' A failed connect or read moves on to the next server.
                Continue For
            End Try
            Exit For
        Next

        ' Only a 4-byte reply is decoded. Any other size, or a reply that does not decode, returns
        ' DateTime.MinValue and leaves the Set fields as they were.
        If nSize = 4 Then
            Try
                Dim differenceRequired As Double
                Dim rawTime As Integer
                Dim timer As UInteger
                ' The reply is a 32-bit big-endian count of seconds since 1900. It is read as an
                ' Int32 and swapped to host order. It is then masked to its unsigned value,
                ' because counts of 2^31 or more come out negative as an Int32.
                rawTime = System.BitConverter.ToInt32(buf, 0)
                rawTime = System.Net.IPAddress.NetworkToHostOrder(rawTime)
                timer = CType(rawTime And &HFFFFFFFFL, UInteger)
                ReturnedDateTime = DateTime.Parse("1900-01-01 00:00:00")
                ' Adds the count less 8 seconds. For example, bytes 00 00 0E 10 give 3600, which
                ' yields 1900-01-01 00:59:52 before the zone offset.
                ReturnedDateTime = ReturnedDateTime.AddSeconds(CType(timer - 8UL, Long))
                ' The offset is the local zone's offset from UTC, in hours. For example, UTC+5:30
                ' gives 5.5.
                differenceRequired = DateTimeOffset.Now.Offset.TotalHours
                ReturnedDateTime = ReturnedDateTime.AddHours(differenceRequired)
                ' These writes change the shared fields that the labels, the spinner and the timer
                ' use.
                SetH = ReturnedDateTime.Hour
                SetM = ReturnedDateTime.Minute
                SetS = ReturnedDateTime.Second
                SetMM = ReturnedDateTime.Month
                SetDD = ReturnedDateTime.Day
                SetYYYY = ReturnedDateTime.Year
            Catch
                ReturnedDateTime = DateTime.MinValue
            End Try
        End If
        Return ReturnedDateTime
    End Function

End Class
