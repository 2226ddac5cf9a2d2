Namespace Global.CREmpMgr80

    ''' <summary>
    ''' Reads a company of EMPRESA (CR77Lib.oEmp): set CR_BDConexao, CR_BDClasse, CR_CodEmpresa and
    ''' CR_TotalSet (False reads only that company, True the first of all of them in code order),
    ''' call CR_BuscaEmpresas and read CR_RazaoSocial and CR_TipoEmpresa (1 CNPJ, 2 CPF ...) while
    ''' CR_Retorno is 0; CR_Retorno is 1 when the company is missing and 2 on a failure.
    ''' </summary>
    Public Class CRGerenciadorEmpresas

        Public CR_BDConexao As ADODB.Connection
        Public CR_BDClasse As Short
        Public CR_TempPath As String = ""
        Public CR_CodEmpresa As String = ""
        Public CR_TotalSet As Boolean

        ''' <summary>
        ''' Starts at 1, so CR_Retorno reports a missing company until CR_BuscaEmpresas has run
        ''' once.
        ''' </summary>
        Private mRetorno As Short = 1
        Private mRazaoSocial As String = ""
        Private mTipoEmpresa As String = ""

        Public ReadOnly Property CR_Retorno As Short
            Get
                Return mRetorno
            End Get
        End Property

        Public ReadOnly Property CR_RazaoSocial As String
            Get
                Return mRazaoSocial
            End Get
        End Property

        Public ReadOnly Property CR_TipoEmpresa As String
            Get
                Return mTipoEmpresa
            End Get
        End Property

        Public Sub CR_BuscaEmpresas()
            Dim rs As ADODB.Recordset
            Dim sSql As String
            On Error GoTo TrataErro
            ' Failure is assumed first, so every early Exit Sub below leaves CR_Retorno at 2.
            ' Clearing the two texts keeps the previous company's name and type from surviving a
            ' failed or empty search.
            mRetorno = 2
            mRazaoSocial = ""
            mTipoEmpresa = ""
            If CR_BDConexao Is Nothing Then
                DraneRio.CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: CR_BuscaEmpresas", 1)
                Exit Sub
            End If
            sSql = "SELECT empCodEmpresa, empRazaoSocial, empTipoEmpresa FROM EMPRESA"
            ' When CR_TotalSet is True, no WHERE is added. Every company is listed, and only the
            ' first row is read further down. The code is placed inside the $[...] form that
            ' CR_Traduz receives.
            If Not CR_TotalSet Then sSql = sSql & " WHERE empCodEmpresa = $[" & CR_CodEmpresa & "]"
            sSql = sSql & " ORDER BY empCodEmpresa"
            ' CR_Traduz turns sSql into CR_SQLGerado, and only that generated text is executed. On
            ' a failure, its message and text are shown together.
            If Not DraneRio.CR77Lib.oSQL.CR_Traduz(sSql, False) Then
                DraneRio.CR77Lib.oErr.CR_ExibeErros(1019, DraneRio.CR77Lib.oSQL.CR_MsgErro & vbNewLine & DraneRio.CR77Lib.oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: CR_BuscaEmpresas", 0)
                Exit Sub
            End If
            rs = CR_BDConexao.Execute(DraneRio.CR77Lib.oSQL.CR_SQLGerado)
            ' With no row, CR_Retorno becomes 1 and the cleared texts stay empty.
            If rs.EOF Then
                mRetorno = 1
            Else
                ' The ORDER BY makes the first row the lowest code. Overwriting CR_CodEmpresa
                ' tells the caller which company was read when all of them were listed.
                If CR_TotalSet Then CR_CodEmpresa = Trim("" & rs.Fields("empCodEmpresa").Value)
                mRazaoSocial = Trim("" & rs.Fields("empRazaoSocial").Value)
                mTipoEmpresa = Trim("" & rs.Fields("empTipoEmpresa").Value)
                mRetorno = 0
            End If
            rs.Close()
            Exit Sub
' Any run-time error, such as a failed Execute, lands here and turns CR_Retorno into 2.
TrataErro:
            mRetorno = 2
            DraneRio.CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: CR_BuscaEmpresas", 0)
        End Sub

    End Class

End Namespace
