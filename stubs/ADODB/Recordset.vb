Imports System.Collections.Generic

' Stand-in for ADODB (COM): a forward-only, read-only Recordset. Connection.Execute and
' Command.Execute fill it with all the rows of the result at once. rs("x"), rs!x, rs.Fields("x")
' and rs.Fields.Item("x") give the Field of the current row; names are looked up ignoring case and
' the first column wins when two have the same name. NULL is DBNull.Value, DATE/DATETIME a Date and
' TIME a Date on 1899-12-30 (ADO's zero day).
Namespace ADODB

    Public Class Recordset

        Private mNomes As String()
        Private ReadOnly mLinhas As New List(Of Object())
        Private mPos As Integer
        Private mState As Integer = ObjectStateEnum.adStateClosed
        Private ReadOnly mFields As Fields

        Public Sub New()
            mFields = New Fields(Me)
        End Sub

        Friend Sub Carrega(ByVal pReader As System.Data.Common.DbDataReader)
            ReDim mNomes(pReader.FieldCount - 1)
            For i As Integer = 0 To pReader.FieldCount - 1
                mNomes(i) = pReader.GetName(i)
            Next
            Do While pReader.Read()
                Dim lLinha(pReader.FieldCount - 1) As Object
                For i As Integer = 0 To pReader.FieldCount - 1
                    Dim v As Object = pReader.GetValue(i)
                    If TypeOf v Is TimeSpan Then v = New Date(1899, 12, 30).Add(DirectCast(v, TimeSpan))
                    lLinha(i) = v
                Next
                mLinhas.Add(lLinha)
            Loop
            mPos = 0
            mState = ObjectStateEnum.adStateOpen
        End Sub

        Public ReadOnly Property State() As Integer
            Get
                Return mState
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return mState = ObjectStateEnum.adStateClosed OrElse mPos >= mLinhas.Count
            End Get
        End Property

        Public ReadOnly Property Fields() As Fields
            Get
                Return mFields
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return mFields(Index)
            End Get
        End Property

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            mPos += 1
        End Sub

        Public Sub MoveFirst()
            mPos = 0
        End Sub

        Public Sub Close()
            mState = ObjectStateEnum.adStateClosed
            mLinhas.Clear()
        End Sub

        ' Column number of a name (ignoring case, first match) or of an ordinal; -1 if none.
        Friend Function Coluna(ByVal pIndex As Object) As Integer
            If mNomes Is Nothing Then Return -1
            If TypeOf pIndex Is String Then
                For i As Integer = 0 To mNomes.Length - 1
                    If String.Equals(mNomes(i), DirectCast(pIndex, String), StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Return -1
            End If
            Dim n As Integer = Convert.ToInt32(pIndex)
            If n < 0 OrElse n >= mNomes.Length Then Return -1
            Return n
        End Function

        Friend Function Valor(ByVal pColuna As Integer) As Object
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return mLinhas(mPos)(pColuna)
        End Function

    End Class

    ''' <summary>The COM class name of Recordset (New ADODB.RecordsetClass).</summary>
    Public Class RecordsetClass
        Inherits Recordset
    End Class

End Namespace
