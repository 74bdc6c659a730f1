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

#End Region

End Class
