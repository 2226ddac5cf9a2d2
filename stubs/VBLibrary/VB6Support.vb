' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Support: copying arrays as VB6 array assignment does, and VB6 OLE colours (&HBBGGRR, or
' &H800000xx for a system colour) as Colors.
Imports System.Drawing

Namespace VBLibrary

    Public Module VB6Support

        ''' <summary>
        ''' A copy of the array: structures are copied, objects shared, as VB6 assignment does;
        ''' with DeepCopy, cloneable objects are cloned too.
        ''' </summary>
        Public Function CloneArray6(Of T)(ByVal Arr As T(), Optional ByVal DeepCopy As Boolean = False) As T()
            If Arr Is Nothing Then Return Nothing
            Dim copy As T() = CType(Arr.Clone(), T())
            If DeepCopy Then
                For i As Integer = 0 To copy.Length - 1
                    Dim cloneable As ICloneable = TryCast(copy(i), ICloneable)
                    If cloneable IsNot Nothing Then copy(i) = CType(cloneable.Clone(), T)
                Next
            End If
            Return copy
        End Function

        Public Function FromOleColor6(ByVal OleColor As Integer) As Color
            Return ColorTranslator.FromOle(OleColor)
        End Function

        Public Function FromOleColor6(ByVal OleColor As Long) As Color
            Return ColorTranslator.FromOle(CInt(If(OleColor > Integer.MaxValue, OleColor - &H100000000L, OleColor)))
        End Function

    End Module

End Namespace
