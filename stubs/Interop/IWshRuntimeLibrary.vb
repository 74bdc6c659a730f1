' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary), with only the members that
' Config calls. Save writes the shortcut file at the given path as lines of Name=Value recording
' TargetPath, Description and IconLocation.
Namespace IWshRuntimeLibrary
    Public Interface IWshShortcut
        Property TargetPath As String
        Property Description As String
        Property IconLocation As String
        Sub Save()
    End Interface

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As IWshShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Friend Class WshShortcut
        Implements IWshShortcut

        Private ReadOnly FullName As String

        Friend Sub New(ByVal PathLink As String)
            FullName = PathLink
        End Sub

        Public Property TargetPath As String Implements IWshShortcut.TargetPath
        Public Property Description As String Implements IWshShortcut.Description
        Public Property IconLocation As String Implements IWshShortcut.IconLocation

        Public Sub Save() Implements IWshShortcut.Save
            IO.File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Description=" & Description, "IconLocation=" & IconLocation})
        End Sub
    End Class
End Namespace
