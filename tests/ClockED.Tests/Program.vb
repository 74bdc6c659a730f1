Imports System.Threading
Imports Xunit.Runners

''' <summary>
''' Runs this assembly's tests one at a time and prints "N passed, N failed".
''' </summary>
Module Program
    Private ReadOnly Finished As New ManualResetEvent(False)
    Private Passed, Failed As Integer

    Function Main() As Integer
        Using Runner = AssemblyRunner.WithoutAppDomain(Reflection.Assembly.GetExecutingAssembly().Location)
            Runner.OnTestPassed = Sub(Info) Passed += 1
            Runner.OnTestFailed = Sub(Info)
                                      Failed += 1
                                      Console.WriteLine("FAILED " & Info.TestDisplayName & ": " & Info.ExceptionMessage & vbLf & Info.ExceptionStackTrace)
                                  End Sub
            Runner.OnExecutionComplete = Sub(Info) Finished.Set()
            Runner.Start(parallel:=False)
            Finished.WaitOne()
            While Runner.Status <> AssemblyRunnerStatus.Idle
                Thread.Sleep(50)
            End While
        End Using
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Environment.Exit(If(Failed = 0 And Passed > 0, 0, 1))
        Return 0
    End Function
End Module
