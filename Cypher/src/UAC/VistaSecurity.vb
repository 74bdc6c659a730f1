Imports System.ComponentModel

Namespace UAC
    ''' <summary>
    ''' Elevation helpers for the programs that load Cypher: whether the process runs as an
    ''' administrator, the shield that marks a button whose action needs elevation, and the restart
    ''' with the runas verb.
    ''' </summary>
    Public Class VistaSecurity
        Public Shared Function IsAdmin() As Boolean
            Dim id As Security.Principal.WindowsIdentity = Security.Principal.WindowsIdentity.GetCurrent()
            Dim p As Security.Principal.WindowsPrincipal = New Security.Principal.WindowsPrincipal(id)
            Return p.IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
        End Function

        Public Shared Sub AddShieldToButton(ByVal Button As Button)
            Button.Image = New Icon(SystemIcons.Shield, 16, 16).ToBitmap
            Button.TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Shared Sub RestartElevated()
            Dim PSI As New ProcessStartInfo()
            PSI.UseShellExecute = True
            PSI.WorkingDirectory = System.Environment.CurrentDirectory
            PSI.FileName = Application.ExecutablePath
            PSI.Verb = "runas"

            Try
                Process.Start(PSI)
            Catch E As Win32Exception
                Return
            End Try

            Application.Exit()
        End Sub
    End Class
End Namespace
