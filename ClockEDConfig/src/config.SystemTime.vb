#Region "Imports"

Imports System.Media
Imports IWshRuntimeLibrary

#End Region

Partial Public Class config
    Inherits System.Windows.Forms.Form

#Region "Controls"

#End Region

#Region "Global Variables"

    '================================================

    Public Shared ReadOnly Config_Share As New config()

    '================================================

#End Region

#Region "Sub Functions"

    ''' <summary>
    ''' Writes the Set* fields to the system clock two hours earlier. Each call lowers SetH and
    ''' SetDD in place, so two calls without reloading them move the clock back four hours.
    ''' </summary>
    Public Sub SetTime()
        Try
            Dim st As New SYSTEMTIME()
            ' Hours 00 and 01 wrap into the day before, e.g. 01 becomes 23 with SetDD one lower.
            If HourLB.Text = "00" Then
                SetH = 22
                SetDD -= 1
            ElseIf HourLB.Text = "01" Then
                SetH = 23
                SetDD -= 1
            Else
                ' This reads SetH, not the label, so SetH must already hold the shown hour; 14
                ' becomes 12.
                SetH -= 2
            End If
            ' The day before the first of a month is the last day of the month before.
            If SetDD = 0 Then
                Dim DayBefore As Date = New Date(SetYYYY, SetMM, 1).AddDays(-1)
                SetYYYY = DayBefore.Year
                SetMM = DayBefore.Month
                SetDD = DayBefore.Day
            End If
            ' Convert.ToUInt16 throws OverflowException on a negative part, and the empty Catch
            ' then skips both SetSystemTime and the label update, leaving the clock unchanged.
            st.setYYYY = Convert.ToUInt16(SetYYYY)
            st.setMM = Convert.ToUInt16(SetMM)
            st.setDD = Convert.ToUInt16(SetDD)
            st.setH = Convert.ToUInt16(SetH)
            st.setM = Convert.ToUInt16(SetM)
            st.setS = Convert.ToUInt16(SetS)
            SetSystemTime(st)
            ' The Integer is turned into text without padding, so hour 9 shows as "9", not "09".
            If DateTimeLB.Text = "Time" Then HourLB.Text = SetH
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The sync worker's job: Config_Share asks the time server; a time that came back is written
    ''' as the Set editor writes it, and the next sync is due seven days on. No answer writes nothing.
    ''' </summary>
    Private Shared Sub Sync_TimeBW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Sync_TimeBW.DoWork
        Dim ServerTime As DateTime = Config_Share.GetServerDateTime()
        If ServerTime <> DateTime.MinValue Then
            Config_Share.HourLB.Text = Config_Share.SetH.ToString("00")
            Config_Share.SetTime()
            Microsoft.Win32.Registry.SetValue(Config_Share.Program_ConfigSTR, "Sync_Next",
                                              MonthName(ServerTime.AddDays(7).Month) & " " & ServerTime.AddDays(7).Day)
        End If
    End Sub

#End Region

End Class
