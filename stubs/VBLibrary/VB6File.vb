' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6File: a file of the Scripting FileSystemObject (VB6FileSystemObject.GetFile,
' VB6Folder.Files): its Name and its Size in bytes.
Namespace VBLibrary

    Public Class VB6File

        Private ReadOnly mInfo As System.IO.FileInfo

        Friend Sub New(ByVal Info As System.IO.FileInfo)
            mInfo = Info
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mInfo.Name
            End Get
        End Property

        Public ReadOnly Property Size As Long
            Get
                mInfo.Refresh()
                Return mInfo.Length
            End Get
        End Property

    End Class

End Namespace
