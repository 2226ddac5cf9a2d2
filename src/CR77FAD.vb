''' <summary>
''' The module options and the general parameters (CR77Lib.oFAD). A module option is a value kept
''' by module and option number in OPCAO_MODULO (the options screen edits them); the general
''' parameters are kept by number in PARAMETRO_GLOBAL, PARAMETRO_EMPRESA and PARAMETRO_FILIAL.
''' Both lookups return 0 when the value was found, 1 when it is missing (the value is then "")
''' and 2 on a failure.
''' </summary>
Public Class CR77FAD

    Public Function CR_fGetOpcaoModulo(ByVal pNroModulo As Integer, ByVal pNroOpcao As Integer, ByRef pConteudo As String) As Short
        Return fLeValor("SELECT opmConteudo AS Conteudo FROM OPCAO_MODULO WHERE opmNroModulo = %" & pNroModulo & " AND opmNroOpcao = %" & pNroOpcao, pConteudo)
    End Function

    ''' <summary>
    ''' A general parameter: pNivel 0 global, 1 of the company pCodEmpresa, 2 of its branch
    ''' pNroFilial.
    ''' </summary>
    Public Function CR_fGetParamGEF(ByVal pNivel As Short, ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pNroParam As Integer, ByRef pConteudo As String) As Short
        Select Case pNivel
            Case 0
                Return fLeValor("SELECT parGloConteudoParam AS Conteudo FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = %" & pNroParam, pConteudo)
            Case 1
                Return fLeValor("SELECT parEmpConteudoParam AS Conteudo FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = $[" & pCodEmpresa & "] AND parEmpNroSequencial = %" & pNroParam, pConteudo)
            Case Else
                Return fLeValor("SELECT parFilConteudoParam AS Conteudo FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = $[" & pCodEmpresa & "] AND parFilNroFilial = %" & pNroFilial & " AND parFilNroSequencial = %" & pNroParam, pConteudo)
        End Select
    End Function

    Private Function fLeValor(ByVal pSql As String, ByRef pConteudo As String) As Short
        Dim rs As ADODB.Recordset
        On Error GoTo TrataErro
        pConteudo = ""
        rs = CR77Lib.CR_fConsulta(pSql, "CR77FAD")
        If rs Is Nothing Then Return 2
        If rs.EOF Then
            fLeValor = 1
        Else
            pConteudo = Trim("" & rs.Fields("Conteudo").Value)
            fLeValor = 0
        End If
        rs.Close()
        Exit Function
TrataErro:
        fLeValor = 2
    End Function

End Class
