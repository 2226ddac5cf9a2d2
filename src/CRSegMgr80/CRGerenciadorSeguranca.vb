Namespace Global.CRSegMgr80

    ''' <summary>
    ''' The company restrictions of the signed-in user (CR77Lib.oSegMgr), kept in USUARIO_EMPRESA:
    ''' a user with no row there may open every company; a user with rows only the companies
    ''' listed, each with a restriction type.
    ''' </summary>
    Public Class CRGerenciadorSeguranca

        ''' <summary>
        ''' 0 when the user may open every company, 1 when restricted to a list.
        ''' </summary>
        Public ReadOnly Property CR_Restricao As Short
            Get
                Dim rs As ADODB.Recordset
                rs = DraneRio.CR77Lib.CR_fConsulta("SELECT COUNT(*) AS Qtde FROM USUARIO_EMPRESA WHERE uemCodUsuario = $[" & DraneRio.CR77LibLogin.HSIS.UsrNome & "]", "CR_Restricao")
                If rs Is Nothing Then Return 1
                CR_Restricao = If(CInt(rs.Fields("Qtde").Value) = 0, 0, 1)
                rs.Close()
            End Get
        End Property

        ''' <summary>
        ''' The user's restriction type at a company: 0 with no restriction.
        ''' </summary>
        Public Function CR_TipoRestricao(ByVal pCodEmpresa As String) As Short
            Dim rs As ADODB.Recordset
            CR_TipoRestricao = 0
            rs = DraneRio.CR77Lib.CR_fConsulta("SELECT uemTipoRestricao FROM USUARIO_EMPRESA WHERE uemCodUsuario = $[" & DraneRio.CR77LibLogin.HSIS.UsrNome & "] AND uemCodEmpresa = $[" & pCodEmpresa & "]", "CR_TipoRestricao")
            If rs Is Nothing Then Exit Function
            If Not rs.EOF Then CR_TipoRestricao = CShort(Val("" & rs.Fields("uemTipoRestricao").Value))
            rs.Close()
        End Function

        ''' <summary>
        ''' The codes of the companies the user may open, separated by commas and each between
        ''' pAspas ("" for bare codes). pTipoRestricao other than 0 keeps only the companies of that
        ''' restriction type; pOrdenado 1 lists them in code order.
        ''' </summary>
        Public Function CR_GetStrRestricao(ByVal pAspas As String, ByVal pTipoRestricao As Short, ByVal pOrdenado As Short) As String
            Dim rs As ADODB.Recordset
            Dim sSql As String
            Dim sLista As String = ""
            If CR_Restricao = 0 Then
                sSql = "SELECT empCodEmpresa AS CodEmpresa FROM EMPRESA"
            Else
                sSql = "SELECT uemCodEmpresa AS CodEmpresa FROM USUARIO_EMPRESA WHERE uemCodUsuario = $[" & DraneRio.CR77LibLogin.HSIS.UsrNome & "]"
                If pTipoRestricao <> 0 Then sSql = sSql & " AND uemTipoRestricao = %" & pTipoRestricao
            End If
            If pOrdenado = 1 Then sSql = sSql & " ORDER BY 1"
            rs = DraneRio.CR77Lib.CR_fConsulta(sSql, "CR_GetStrRestricao")
            If rs Is Nothing Then Return ""
            Do While Not rs.EOF
                If sLista <> "" Then sLista = sLista & ","
                sLista = sLista & pAspas & Trim("" & rs.Fields("CodEmpresa").Value) & pAspas
                rs.MoveNext()
            Loop
            rs.Close()
            Return sLista
        End Function

    End Class

End Namespace
