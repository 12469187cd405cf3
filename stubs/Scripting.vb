' Stand-in for the COM class Scripting.FileSystemObject, which does not exist off Windows.
' Compiled into the exe on a non-Windows build. Here a short (8.3) name is the name itself.
Namespace Global.Scripting
    Public Class FileSystemObject
        Public Function GetFile(ByVal FilePath As String) As FileItem
            If Not IO.File.Exists(FilePath) Then Throw New IO.FileNotFoundException("File not found", FilePath)
            Return New FileItem With {.ShortName = IO.Path.GetFileName(FilePath)}
        End Function

        Public Function GetFolder(ByVal FolderPath As String) As FolderItem
            If Not IO.Directory.Exists(FolderPath) Then Throw New IO.DirectoryNotFoundException("Path not found: " & FolderPath)
            Return New FolderItem With {.ShortPath = FolderPath}
        End Function

        Public Function GetBaseName(ByVal FilePath As String) As String
            Return IO.Path.GetFileNameWithoutExtension(FilePath)
        End Function
    End Class

    Public Class FileItem
        Public ShortName As String
    End Class

    Public Class FolderItem
        Public ShortPath As String
    End Class
End Namespace
