Imports ClockED.My

Public Class ClockTests
    <Fact>
    Public Sub Start_ShowsTimeAndDate()
        UI.Run(Sub()
                   Dim Clock = MyProject.Forms.Main
                   Clock.Show()
                   UI.Wait(1500)
                   Assert.NotNull(Clock.CypherAssembly)
                   Assert.Equal(IO.Path.Combine(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Pelronor", "CoreSTR", Nothing), "Cypher.dll"),
                                IO.Path.GetFullPath(Clock.CypherAssembly.Location))
                   Assert.Equal(Now.ToString("MM/dd"), Clock.DateLB.Text)
                   Assert.Matches("^\d{1,2}:\d{2}:\d{2}$", Clock.TimeLB.Text)
                   Dim Behind = ((Now.TimeOfDay - Date.Parse(Clock.TimeLB.Text).TimeOfDay).TotalSeconds Mod 43200 + 43200) Mod 43200
                   Assert.True(Behind < 3 Or Behind > 43197, Clock.TimeLB.Text)
               End Sub)
    End Sub
End Class
