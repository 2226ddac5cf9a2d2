' Reads the certificate key stored for one company and branch in the eSocial certificate table. It
' returns an empty string when the key column or a matching row is missing, and re-raises any
' error with this routine's name added to its source.
Partial Module CR77LibWS_eSocial

    Public Function BuscaSerialCertificado(pEmpresa As String, pFilial As Integer) As String
        Const SUB_NAME As String = "CR77LibWS_eSocial.BuscaSerialCertificado"
        '--------------------------------------------------------------------------------------------------
        'Objetivo: Retornar o serial do Certificado Selecionado na configuração do eSocial
        'Parametros: pEmpresa   - Codigo da Empresa
        '            pFilial    - Numero da Filial
        '--------------------------------------------------------------------------------------------------
        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim sRet As String

        On Error GoTo trataerro

        sRet = ""

        ' The column check comes first, so a schema without chavecript returns "" instead of
        ' failing the query.
        If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_CERTIFICADO_DIGITAL", "chavecript") Then
            sSql = ""
            sSql = sSql & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
            ' Single quotes are doubled so that a code such as AB'C becomes 'AB''C' and stays
            ' inside the SQL literal.
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
            sSql = sSql & " AND NroFilial = " & pFilial
            oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
            If Not oRs.EOF Then
                ' Prefixing "" turns a Null field into an empty string. Only the first matching
                ' row is read.
                sRet = "" & oRs.Fields("chavecript").Value
            End If
            oRs.Close()
        End If
        '---------------------------------------------------------------------------------------
        GoTo trata_final
trataerro:
        ' oRs may still be unset if the failure happened before or inside Execute, so it is tested
        ' for Nothing first.
        If oRs IsNot Nothing AndAlso oRs.State = ADODB.ObjectStateEnum.adStateOpen Then oRs.Close()
        ' Err.Raise leaves the function, so the return below runs only on success.
        Err.Raise(29501, SUB_NAME & "." & Err.Source, Err.Description)

trata_final:
        BuscaSerialCertificado = sRet

    End Function

End Module
