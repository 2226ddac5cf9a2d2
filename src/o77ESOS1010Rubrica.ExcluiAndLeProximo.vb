' Deletes rows from ESO_S1010_TAB_RUBRICA for the object's generation date, time and company, and
' advances a recordset opened elsewhere. Both methods report through mRetorno: Exclui sets 0 on
' success and 2 on any error, and LeProximo sets 1 when there is no recordset or the end is
' reached.
Partial Friend Class o77ESOS1010Rubrica

    ' --------------------------------------------------------------------------------
    '   variaveis "private" para as propriedades desta classe
    ' --------------------------------------------------------------------------------

    ' --------------------------------------------------------------------------------
    '   Metodo dessa classe
    ' --------------------------------------------------------------------------------
    Public Sub Exclui()

        On Error GoTo Erro_Exclui

        Dim vSQL As String

        vSQL = "DELETE FROM ESO_S1010_TAB_RUBRICA"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =" & Chr(36) & "[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =" & Chr(36) & "[" & mCodEmpresa & "]"
        ' Rows whose Exportado is S or E are never deleted, while a null Exportado counts as
        ' deletable.
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> " & Chr(36) & "[S]" & " AND Exportado <> " & Chr(36) & "[E]))"
        ' A zero mCodRubrica deletes every rubric of that generation and company; otherwise the
        ' branch, rubric and operation narrow the match.
        If mCodRubrica <> 0 Then
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND CodRubrica = %" & mCodRubrica
            vSQL = vSQL & " AND Operacao = " & Chr(36) & "[" & mOperacao & "]"
        End If

        With CR77Lib.oSQL
            ' Only the SQL text produced by CR_Traduz is executed; if translation fails, the error
            ' is shown and nothing is deleted.
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

Erro_Exclui:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    Public Sub LeProximo()

        ' Errors are suppressed, so a failing MoveNext still falls through to the EOF check.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

End Class
