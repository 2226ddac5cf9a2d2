' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6FixedString: the VBLibrary name of a VB6 fixed-length string; it behaves as FixedString.
Namespace VBLibrary

    Public Class VB6FixedString
        Inherits Global.FixedString

        Public Sub New(ByVal Length As Integer)
            MyBase.New(Length)
        End Sub

    End Class

End Namespace
