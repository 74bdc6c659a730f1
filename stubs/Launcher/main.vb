''' <summary>
''' Stand-in for the Launcher, the maker's program that groups its programs, which this project
''' does not hold. Started alone it shows a small window titled Launcher (under Mono, from a copy
''' of the runtime named Launcher, so that the clock finds it by name); Launch_HC shows a
''' program's Help Centre as a plain message; "Launcher.exe call" plays the Launcher's part as
''' ClockED's host: it loads ClockED.exe from InstallSTR\ClockED, shows the clock clone that
''' ClockED's Launcher class exposes and calls that class's member named call.
''' </summary>
Public Class main
    Inherits Form

    Public Sub New()
        Text = "Launcher"
        ClientSize = New Size(240, 60)
    End Sub

    Public Shared Sub Main(ByVal Args() As String)
        Dim Runtime As String = Process.GetCurrentProcess().MainModule.FileName
        If Args.Length > 0 Then
            Application.Run(Host(Args(0)))
        ElseIf Type.GetType("Mono.Runtime") IsNot Nothing AndAlso IO.Path.GetFileName(Runtime) <> "Launcher" Then
            ' Mono names another program's process after its runtime's file. So that the clock
            ' finds a process named Launcher, this runs again under a copy of the runtime so named.
            Dim Named As String = IO.Path.Combine(IO.Path.GetTempPath(), "Launcher-" & Environment.UserName, "Launcher")
            If Not IO.File.Exists(Named) Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Named))
                IO.File.Copy(Runtime, Named)
            End If
            Process.Start(New ProcessStartInfo(Named, """" & Assembly.GetExecutingAssembly().Location & """") With {.UseShellExecute = False})
        Else
            Application.Run(New main)
        End If
    End Sub

    Public Shared Function Launch_HC(ByVal Program As String) As Object
        MessageBox.Show("The Help Centre for " & Program & ".", Program & " Help Centre")
        Return Nothing
    End Function

    ''' <summary>The program that the Launcher hosts, whose name the shared dialog shows.</summary>
    Public Shared Property GetProgram As String

    ''' <summary>Shows ClockED's clock clone, calls Call on ClockED's Launcher class and returns the clone.</summary>
    Public Shared Function Host(ByVal [Call] As String) As Form
        Dim InstallSTR As String = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "InstallSTR", Nothing)
        Dim ClockED As Type = Assembly.LoadFrom(InstallSTR & "ClockED\ClockED.exe").GetType("ClockED.Launcher")
        Dim Members = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        GetProgram = ClockED.Assembly.GetName().Name
        Dim Clone As Form = ClockED.GetProperty("Launcher_ClockED_Clone", Members).GetValue(Nothing)
        Clone.Show()
        ClockED.InvokeMember([Call], Members Or BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {"Launcher"})
        Return Clone
    End Function
End Class
