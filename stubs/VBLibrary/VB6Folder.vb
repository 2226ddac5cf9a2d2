' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Folder: a folder of the Scripting FileSystemObject (VB6FileSystemObject.GetFolder): the
' files in it.
Namespace VBLibrary

    Public Class VB6Folder

        Private ReadOnly mInfo As System.IO.DirectoryInfo

        Friend Sub New(ByVal Info As System.IO.DirectoryInfo)
            mInfo = Info
        End Sub

        Public ReadOnly Property Files As List(Of VB6File)
            Get
                Return mInfo.GetFiles().Select(Function(f) New VB6File(f)).ToList()
            End Get
        End Property

    End Class

End Namespace
