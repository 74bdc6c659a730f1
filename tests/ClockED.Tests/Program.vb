Imports System.Threading
Imports Xunit.Runners

''' <summary>
''' Runs this assembly's tests one at a time and prints "N passed, N failed".
''' </summary>
Module Program
    ''' <summary>
    ''' OnExecutionComplete sets this event, and Main blocks on it after starting the run.
    ''' </summary>
    Private ReadOnly Finished As New ManualResetEvent(False)
    Private Passed, Failed As Integer

    Function Main() As Integer
        ' A run that Application.Restart started again (see LocateTests) only leaves its mark.
        Dim Restarted = Environment.GetEnvironmentVariable("RESTART_MARK")
        ' A restarted copy writes its mark and returns before any test is found or run.
        If Restarted <> "" Then
            IO.File.WriteAllText(Restarted, "restarted")
            Return 0
        End If
        ' WithoutAppDomain runs the tests in this process, the same process whose Main handles the
        ' restart mark.
        Using Runner = AssemblyRunner.WithoutAppDomain(Reflection.Assembly.GetExecutingAssembly().Location)
            Dim Only = Environment.GetEnvironmentVariable("TEST_FILTER")
            ' TEST_FILTER holds "|"-separated parts, and a test runs if its display name contains
            ' any of them: "Save|Reset" picks both the Save and Reset tests.
            If Only <> "" Then Runner.TestCaseFilter = Function(Test) Only.Split("|"c).Any(Function(Part) Test.DisplayName.Contains(Part))
            Runner.OnTestStarting = Sub(Info) Console.WriteLine("Running " & Info.TestDisplayName)
            Runner.OnTestPassed = Sub(Info) Passed += 1
            Runner.OnTestFailed = Sub(Info)
                                      Failed += 1
                                      Console.WriteLine("FAILED " & Info.TestDisplayName & ": " & Info.ExceptionMessage & vbLf & Info.ExceptionStackTrace)
                                  End Sub
            Runner.OnExecutionComplete = Sub(Info) Finished.Set()
            ' Tests run one at a time, since they share the registry, the note and record files
            ' and the UI thread.
            Runner.Start(parallel:=False)
            ' After ten minutes without completion the run is reported as timed out, and the
            ' counts below are printed as they stand.
            If Not Finished.WaitOne(TimeSpan.FromMinutes(10)) Then Console.WriteLine("Timed out")
            ' Once completion has been signalled, this waits until the runner reports Idle before
            ' the Using block disposes it; after a timeout it does not wait.
            While Runner.Status <> AssemblyRunnerStatus.Idle And Finished.WaitOne(0)
                Thread.Sleep(50)
            End While
        End Using
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        ' The exit code is 0 only when at least one test passed and none failed, so a filter that
        ' matches nothing also exits with 1.
        Environment.Exit(If(Failed = 0 And Passed > 0, 0, 1))
        Return 0
    End Function
End Module
