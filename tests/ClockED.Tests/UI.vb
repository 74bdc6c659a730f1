Imports System.Threading

''' <summary>
''' Every test's forms live on one UI thread, as the program's do, so the forms' default
''' instances (My.Forms) are the same from test to test.
''' </summary>
Module UI
    Private Host As Control

    Sub Run(ByVal Work As Action)
        If Host Is Nothing Then
            Dim Ready As New ManualResetEvent(False)
            Dim UIThread As New Thread(Sub()
                                           Host = New Control
                                           Host.CreateControl()
                                           Ready.Set()
                                           Application.Run()
                                       End Sub)
            UIThread.SetApartmentState(ApartmentState.STA)
            UIThread.IsBackground = True
            UIThread.Start()
            Ready.WaitOne()
        End If
        Dim Failure As Exception = Nothing
        Host.Invoke(Sub()
                        Try
                            Work()
                        Catch ex As Exception
                            Failure = ex
                        End Try
                    End Sub)
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>Lets the UI thread run its timers for the given time.</summary>
    Sub Wait(ByVal Milliseconds As Integer)
        Dim Until = DateTime.Now.AddMilliseconds(Milliseconds)
        While DateTime.Now < Until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Answers the next Cypher dialog that opens with OK or Cancel and returns its text as the
    ''' program showed it.
    ''' </summary>
    Function Answer(ByVal Result As DialogResult) As Func(Of String)
        Dim Shown As String = Nothing
        Dim Clicker As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler Clicker.Tick, Sub()
                                     Dim Dialog = Global.Cypher.Cypher.WDialog
                                     If Dialog.Visible Then
                                         Clicker.Stop()
                                         Shown = Dialog.MsgLB.Text
                                         If Result = DialogResult.OK Then Dialog.OK_Button.PerformClick() Else Dialog.Cancel_Button.PerformClick()
                                     End If
                                 End Sub
        Clicker.Start()
        Return Function() Shown
    End Function
End Module
