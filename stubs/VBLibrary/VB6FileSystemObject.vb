' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6FileSystemObject: the Scripting FileSystemObject, which CreateObject6 makes for its ProgId.
' Paths are found as Windows finds them: either slash, any letter case. A missing file or
' folder raises VB6's error 53 or 76.
Imports System.Runtime.InteropServices

Namespace VBLibrary

    <ProgId("Scripting.FileSystemObject")>
    Public Class VB6FileSystemObject

        Public Function GetFile(ByVal FilePath As String) As VB6File
            Dim path As String = VB6Paths.Resolve(FilePath)
            If Not System.IO.File.Exists(path) Then Err.Raise(53, "FileSystemObject", "File not found")
            Return New VB6File(New System.IO.FileInfo(path))
        End Function

        Public Function GetFolder(ByVal FolderPath As String) As VB6Folder
            Dim path As String = VB6Paths.Resolve(FolderPath)
            If Not System.IO.Directory.Exists(path) Then Err.Raise(76, "FileSystemObject", "Path not found")
            Return New VB6Folder(New System.IO.DirectoryInfo(path))
        End Function

    End Class

End Namespace
