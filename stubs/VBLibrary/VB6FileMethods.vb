' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6FileMethods: VB6 file numbers (Open, Print #, Close, FreeFile) on the Visual Basic file
' functions; names are found as Windows finds them (VB6Paths) and lines end in CR LF, as VB6
' wrote them.
Namespace VBLibrary

    Public Module VB6FileMethods

        Public Function FreeFile6(Optional ByVal RangeNumber As Integer = 0) As Integer
            Return FreeFile()
        End Function

        Public Sub FileOpen6(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode, Optional ByVal Access As OpenAccess = OpenAccess.Default, Optional ByVal Share As OpenShare = OpenShare.Default, Optional ByVal RecordLength As Integer = -1)
            FileOpen(FileNumber, VB6Paths.Resolve(FileName), Mode, Access, Share, RecordLength)
        End Sub

        Public Sub FilePrintLine6(ByVal FileNumber As Integer, ByVal Text As String)
            Print(FileNumber, Text & vbCrLf)
        End Sub

        Public Sub FileClose6(ParamArray FileNumbers() As Integer)
            FileClose(FileNumbers)
        End Sub

    End Module

End Namespace
