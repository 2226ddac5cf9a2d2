' Stand-in for ADODB (COM): the Fields of a Recordset, by name (ignoring case; the first column of
' that name) or by ordinal. An unknown name raises ADO's "item cannot be found" error.
Namespace ADODB

    Public Class Fields

        Private ReadOnly mRs As Recordset

        Friend Sub New(ByVal pRs As Recordset)
            mRs = pRs
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim n As Integer = mRs.Coluna(Index)
                If n < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & Convert.ToString(Index))
                Return New Field(mRs, n)
            End Get
        End Property

    End Class

End Namespace
