' Stand-in for the Windows shell's COM library Shell32, with only the members that Config calls.
' NameSpace opens a folder or a .zip file as a Folder; CopyHere copies a folder's files into a zip
' file, or a zip file's entries out into a folder, through System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace Shell32
    Public Class Shell
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            Return New Folder(CStr(vDir))
        End Function
    End Class

    Public Class Folder
        Friend ReadOnly FullPath As String

        Friend Sub New(ByVal PathSTR As String)
            FullPath = PathSTR.Replace("\"c, Path.DirectorySeparatorChar).TrimEnd(Path.DirectorySeparatorChar)
        End Sub

        Friend ReadOnly Property IsZip As Boolean
            Get
                Return FullPath.EndsWith(".zip", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public Function Items() As FolderItems
            Return New FolderItems(Me)
        End Function

        ' vOptions are the shell's progress and confirmation flags; nothing is shown here.
        Public Sub CopyHere(ByVal vItem As Object, Optional ByVal vOptions As Object = Nothing)
            Dim Source As Folder = CType(vItem, FolderItems).Source
            If IsZip Then
                Using Archive As ZipArchive = ZipFile.Open(FullPath, ZipArchiveMode.Update)
                    For Each FileSTR In Directory.GetFiles(Source.FullPath)
                        Dim Name As String = Path.GetFileName(FileSTR)
                        If Archive.GetEntry(Name) IsNot Nothing Then Archive.GetEntry(Name).Delete()
                        Archive.CreateEntryFromFile(FileSTR, Name)
                    Next
                End Using
            ElseIf Source.IsZip Then
                Directory.CreateDirectory(FullPath)
                Using Archive As ZipArchive = ZipFile.OpenRead(Source.FullPath)
                    For Each Entry In Archive.Entries
                        Entry.ExtractToFile(Path.Combine(FullPath, Entry.FullName), True)
                    Next
                End Using
            End If
        End Sub
    End Class

    Public Class FolderItems
        Friend ReadOnly Source As Folder

        Friend Sub New(ByVal Source As Folder)
            Me.Source = Source
        End Sub
    End Class
End Namespace
