' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6SpecialMethods: ByVal6 passes a copy where VB6 passed an argument ByVal (so a ByRef
' parameter can't write back to a property or field).
Namespace VBLibrary

    Public Module VB6SpecialMethods

        Public Function ByVal6(Of T)(ByVal Value As T) As T
            Return Value
        End Function

    End Module

End Namespace
