' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Paths (internal): finds a path as Windows would for the VB6 code, on a system whose file
' names are case-sensitive and separated by "/": backslashes become the separator and each
' existing part is matched without regard to case. Parts that don't exist stay as written.
Imports System.IO

Namespace VBLibrary

    Friend Module VB6Paths

        Friend Function Resolve(ByVal PathText As String) As String
            If String.IsNullOrEmpty(PathText) OrElse Path.DirectorySeparatorChar = "\"c Then Return PathText
            Dim parts() As String = PathText.Replace("\"c, "/"c).Split("/"c)
            Dim current As String = If(parts(0) = "", "/", parts(0))
            Dim found As Boolean = parts(0) = "" OrElse Directory.Exists(current)
            For i As Integer = 1 To parts.Length - 1
                Dim part As String = parts(i)
                If part = "" Then Continue For
                Dim candidate As String = Path.Combine(current, part)
                If found AndAlso Not File.Exists(candidate) AndAlso Not Directory.Exists(candidate) AndAlso part.IndexOfAny({"*"c, "?"c}) < 0 Then
                    Dim match As String = Directory.EnumerateFileSystemEntries(current).FirstOrDefault(Function(e) String.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase))
                    If match IsNot Nothing Then candidate = match Else found = False
                End If
                current = candidate
            Next
            If PathText.EndsWith("\") OrElse PathText.EndsWith("/") Then current &= "/"
            Return current
        End Function

    End Module

End Namespace
