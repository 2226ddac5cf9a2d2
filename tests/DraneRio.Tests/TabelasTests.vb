Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The eSocial table events (S-1000 .. S-1080), opened from the main window's menu eSocial,
''' Tabelas (mnueSocTabelas), on data the tests enter for company 0001: its branch 1 with the
''' employer's parameters and a software house, payroll rubrics and event rows of each table.
''' </summary>
Public Class TabelasTests
    Implements IClassFixture(Of BaseLimpa)

    ' The data of the tests, entered once for the test database: the branch's parameters (the
    ' S-1000 reads them all), a software house, rubrics of the payroll with a judicial process, and
    ' the control row saying the S-1000 was generated (the other tables require it).
    Private Shared mDados As Boolean

    Private Shared ReadOnly aDados As String() = {
        "DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial IN (1, 3, 10, 20, 40, 50, 210, 220, 230, 260, 540, 550)",
        "INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('0001', 1, 1, 'Início', '2024-01'), " &
            "('0001', 1, 3, 'Início da obrigação', '2024-01'), ('0001', 1, 10, 'Classificação tributária', '99'), ('0001', 1, 20, 'Natureza Jurídica', '2062'), " &
            "('0001', 1, 40, 'Cooperativa', '0'), ('0001', 1, 50, 'Construtora', '0'), ('0001', 1, 210, 'Nome', 'MARIA RESPONSAVEL'), " &
            "('0001', 1, 220, 'CPF', '52998224725'), ('0001', 1, 230, 'Telefone', '2133334444'), ('0001', 1, 260, 'Email', 'rh@modelo.com.br'), " &
            "('0001', 1, 540, 'Desoneração', '0'), ('0001', 1, 550, 'Regime eletrônico', '0')",
        "DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '0001'",
        "INSERT INTO PARAMETRO_ESOCIAL_FIL_SHOUSE (parFilCodEmpresa, parFilNroFilial, parFilNroDetalhe, parFilNroSequencial, parFilConteudoParam) VALUES " &
            "('0001', 1, 1, 10, '44555666000177'), ('0001', 1, 1, 20, 'SISTEMAS FOLHA LTDA'), ('0001', 1, 1, 30, 'JOAO SUPORTE'), " &
            "('0001', 1, 1, 40, '2122223333'), ('0001', 1, 1, 50, 'SUPORTE@FOLHA.COM.BR')",
        "INSERT INTO RUBRICA (rubCodEmpresa, rubCodigoRubrica, rubDenominacao, rubTipo, rubESNatRub, rubESINSS, rubESIRRF, rubESFGTS, rubESContrSind, rubESNroProcessoINSS) VALUES " &
            "('0001', 7001, 'SALARIO BASE', 'P', 1000, 11, 11, 11, 11, '00099988820244025101'), ('0001', 7050, 'INSS FOLHA', 'D', 9201, 31, 31, 0, 0, NULL), " &
            "('0001', 7099, 'LIQUIDO FOLHA', 'I', 0, 0, 0, 0, 0, NULL)",
        "INSERT IGNORE INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNrProcesso, eprTpProcesso, eprCodSusp) VALUES ('0001', '00099988820244025101', 2, '0000000000001')",
        "INSERT IGNORE INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ('0001', 'S-1000', '2024-01-10', 0)"}

    ' The main window with company 0001 open and the test data entered, in the environment of
    ' branch parameter 630.
    Private Shared Function fMdi() As MDIPrevSocial
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   If Not mDados Then
                       For Each sSQL As String In aDados
                           HSIS.BDConexao.Execute(sSQL)
                       Next
                       mDados = True
                   End If
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = Val(Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630"))
               End Sub)
        Return f
    End Function

    ' S-1000 from the menu: the employer's row of the branch built from the company, the branch and
    ' its parameters, with the software house of the branch's parameters.
    <Fact>
    Public Sub S1000_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       Assert.Equal("I", Valor("SELECT Operacao FROM ESO_S1000_TAB_EMPREGADOR WHERE " & fGeracao(o.lstLista.Text)))
                       Assert.Equal("EMPRESA MODELO LTDA", Valor("SELECT nomeRazao FROM ESO_S1000_TAB_EMPREGADOR WHERE " & fGeracao(o.lstLista.Text)))
                       Assert.Equal("MARIA RESPONSAVEL", Valor("SELECT nomeContato FROM ESO_S1000_TAB_EMPREGADOR WHERE " & fGeracao(o.lstLista.Text)))
                       Assert.Equal("SISTEMAS FOLHA LTDA", Valor("SELECT nomeRazaoSH FROM ESO_S1000_TAB_EMPR_SHOUSE WHERE " & fGeracao(o.lstLista.Text)))
                       ' The generation shown: its fields and its software house in the grid.
                       Assert.Equal("EMPRESA MODELO LTDA", o.txcampo(17).Text)
                       Assert.Equal("SISTEMAS FOLHA LTDA", o.grdSHouseS1000.TextMatrix(1, 0))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The generation chosen in the list, its return receipt typed and saved.
    <Fact>
    Public Sub S1000_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EDITA")
                       o.txcampo(49).Text = "1.1.0000000000000000001"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.1.0000000000000000001", Valor("SELECT nroRecibo FROM ESO_S1000_TAB_EMPREGADOR WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The generation chosen in the list, opened to edit, deleted after the confirmation.
    <Fact>
    Public Sub S1000_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EDITA")
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1000_TAB_EMPREGADOR WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export: a signed S1000_<id>.xml in the folder of company parameter 4, with the software
    ' house, and the row marked as sent.
    <Fact>
    Public Sub S1000_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       o.cmdExportacao.PerformClick()
                       Assert.Equal("S", Valor("SELECT Exportado FROM ESO_S1000_TAB_EMPREGADOR WHERE " & fGeracao(o.lstLista.Text)))
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Dim aArquivos As String() = Directory.GetFiles(sPasta, "S1000_*.xml")
        Assert.Single(aArquivos)
        Dim sXml As String = File.ReadAllText(aArquivos(0))
        Assert.Contains("<nmRazao>EMPRESA MODELO LTDA</nmRazao>", sXml)
        Assert.Contains("<Signature", sXml)
    End Sub

    ' The special S-1000 of the production-restricted environment: with "exclui" ticked, saving
    ' adds the event that wipes the employer's data there, after two confirmations.
    <Fact>
    Public Sub S1000_EspecialProducaoRestrita()
        fMdi()
        NaTela(Sub()
                   Dim sAmbiente As String = fAmbiente("2")
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       Assert.True(o.frmExclui.Visible)
                       Clica(o.CRTBAR1, "EDITA")
                       o.chkExclui.Value = 1
                       ' The new event takes the time of the save: a second after the generation's.
                       Threading.Thread.Sleep(1100)
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("2", Valor("SELECT tpAmb FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = '0001' AND nomeRazao = 'RemoverEmpregadorDaBaseDeDadosDaProducaoRestrita' AND Operacao = 'I'"))
                       Assert.Equal(0, CInt(o.chkExclui.Value))
                   Finally
                       o.Close()
                       fAmbiente(sAmbiente)
                   End Try
               End Sub)
    End Sub

    ' A generation after an accepted one (exported with receipt) whose classification changed: the
    ' new inclusion carries the change key with position 18 (classTrib) set.
    <Fact>
    Public Sub S1000_AlteracaoMarcaOCampo()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       HSIS.BDConexao.Execute("UPDATE ESO_S1000_TAB_EMPREGADOR SET Exportado = 'S', nroRecibo = '1.1.0000000000000000001' WHERE " & fGeracao(o.lstLista.Text))
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_FILIAL SET FilConteudoParam = '1' WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 10")
                       sGeraDeNovo(o)
                       Dim sChave As String = Valor("SELECT ChaveAlteracao FROM ESO_S1000_TAB_EMPREGADOR WHERE Operacao = 'I' AND " & fGeracao(o.lstLista.Text))
                       Assert.Equal("1", Mid(sChave, 18, 1))
                       Assert.Equal("1", Valor("SELECT classTrib FROM ESO_S1000_TAB_EMPREGADOR WHERE Operacao = 'I' AND " & fGeracao(o.lstLista.Text)))
                   Finally
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_FILIAL SET FilConteudoParam = '99' WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 10")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Nothing changed since the accepted generation: no new generation, and the summary says so.
    <Fact>
    Public Sub S1000_SemAlteracaoNaoGera()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sGera1000(o)
                       HSIS.BDConexao.Execute("UPDATE ESO_S1000_TAB_EMPREGADOR SET Exportado = 'S', nroRecibo = '1.1.0000000000000000001' WHERE " & fGeracao(o.lstLista.Text))
                       sGeraDeNovo(o)
                       Assert.Equal("1", Valor("SELECT COUNT(DISTINCT HoraGeracao) FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = '0001'"))
                       Assert.Contains("NÃO foi gerado", File.ReadAllText(HSIS.DiretorioTemp & "Log_S1000_" & Right("0000" & HSIS.NroEstacao, 4) & ".txt"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Without the employer's branch (company parameter 1) the generation stops with the message and
    ' writes nothing.
    <Fact>
    Public Sub S1000_SemFilialDoEmpregador()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1000TabInfEmpregador = fAbre1000()
                   Try
                       sLimpa("ESO_S1000_TAB_EMPREGADOR", "ESO_S1000_TAB_EMPR_SHOUSE")
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = '' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 1")
                       Mensagens.Clear()
                       o.cmdAtualizacao.PerformClick()
                       Assert.Contains(Mensagens, Function(m) m.Contains("Defina a filial matriz/empregador"))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = '0001'"))
                   Finally
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = '1' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 1")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-1010 from the menu: one row a rubric of the payroll with a nature, with its incidences and
    ' the judicial process of its contribution; the generation's rubrics listed in the grid.
    <Fact>
    Public Sub S1010_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Assert.Equal("I", Valor("SELECT Operacao FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND " & sGeracao))
                       Assert.Equal("11", Valor("SELECT codIncidCP FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND " & sGeracao))
                       Assert.Equal("J", Valor("SELECT tpProcessoCP0 FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND " & sGeracao))
                       Assert.Equal("2", Valor("SELECT indProvDesc FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7050 AND " & sGeracao))
                       ' A rubric without a nature is left out.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7099 AND " & sGeracao))
                       Dim iLinha As Integer = Linha(o.GridHeader, 5, "7001")
                       Assert.NotEqual(0, iLinha)
                       Assert.Equal("SALARIO BASE", o.GridHeader.TextMatrix(iLinha, 6))
                       Assert.Equal("00099988820244025101", o.GridHeader.TextMatrix(iLinha, 31))
                       Assert.True(o.cmdExportacao.Enabled)
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' A rubric of the grid, its return receipt typed and saved on the row; the validity end left
    ' empty stays empty (no mask prompts).
    <Fact>
    Public Sub S1010_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 5, "7050"))
                       Clica(o.CRTBAR1, "EDITA")
                       o.txCampo(15).Text = "1.1.0000000000000001010"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.1.0000000000000001010", Valor("SELECT nroRecibo FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7050 AND " & sGeracao))
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7050 AND dtFimValidade IS NULL AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Another operation typed on a row saves it, after the confirmation, as a new event of that
    ' operation in a new generation; the original row stays.
    <Fact>
    Public Sub S1010_NovoEventoDaOperacao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 5, "7050"))
                       Clica(o.CRTBAR1, "EDITA")
                       o.txCampo(5).Text = "E"
                       ' The new event takes the time of the save: a second after the generation's.
                       Threading.Thread.Sleep(1100)
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodEmpresa = '0001' AND CodRubrica = 7050 AND Operacao = 'E'"))
                       Assert.Equal("I", Valor("SELECT Operacao FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7050 AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation chosen in the list deleted.
    <Fact>
    Public Sub S1010_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export: one signed S1010_<id>.xml a rubric in the folder of company parameter 4, the rows
    ' marked as sent.
    <Fact>
    Public Sub S1010_Exportacao()
        Dim iRubricas As Integer
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim sParam4 As String = Valor("SELECT EmpConteudoParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 4")
                   HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = '" & sPasta & "' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 4")
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       o.cmdExportacao.PerformClick()
                       iRubricas = CInt(Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE " & fGeracao(o.lstLista.Text)))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE Exportado <> 'S' AND " & fGeracao(o.lstLista.Text)))
                   Finally
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = '" & sParam4 & "' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 4")
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal(iRubricas, Directory.GetFiles(sPasta, "S1010_*.xml").Length)
        Dim sXml As String = String.Join("", Directory.GetFiles(sPasta, "S1010_*.xml").Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("<dscRubr>SALARIO BASE</dscRubr>", sXml)
        Assert.Contains("<nrProc>00099988820244025101</nrProc>", sXml)
    End Sub

    ' F4 on the grid: the spreadsheet "S1010" with the generation's rubrics.
    <Fact>
    Public Sub S1010_Planilha()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       File.Delete(HSIS.DiretorioTemp & "S1010.xml")
                       o.GridHeader.Row = 1
                       o.GridHeader.Col = 0
                       Tecla(o, Keys.F4)
                       Assert.Contains("SALARIO BASE", File.ReadAllText(HSIS.DiretorioTemp & "S1010.xml"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' A rubric accepted by the eSocial (exported with receipt) whose name changed: the next
    ' generation includes it again with position 6 of the change key set and ends the old one.
    <Fact>
    Public Sub S1010_AlteracaoDaRubrica()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sGera1010(o)
                       HSIS.BDConexao.Execute("UPDATE ESO_S1010_TAB_RUBRICA SET Exportado = 'S', nroRecibo = '1.1.0000000000000001011' WHERE " & fGeracao(o.lstLista.Text))
                       HSIS.BDConexao.Execute("UPDATE RUBRICA SET rubDenominacao = 'SALARIO MENSAL' WHERE rubCodEmpresa = '0001' AND rubCodigoRubrica = 7001")
                       sGeraDeNovo(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Assert.Equal("SALARIO MENSAL", Valor("SELECT descRubrica FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND Operacao = 'I' AND " & sGeracao))
                       Assert.Equal("1", Mid(Valor("SELECT ChaveAlteracao FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND Operacao = 'I' AND " & sGeracao), 6, 1))
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7001 AND Operacao IN ('A', 'E') AND " & sGeracao))
                       ' The unchanged rubric is not generated again.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodRubrica = 7050 AND " & sGeracao))
                   Finally
                       HSIS.BDConexao.Execute("UPDATE RUBRICA SET rubDenominacao = 'SALARIO BASE' WHERE rubCodEmpresa = '0001' AND rubCodigoRubrica = 7001")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Without the environment (branch parameter 630) the generation stops with the message and
    ' writes nothing.
    <Fact>
    Public Sub S1010_SemAmbiente()
        fMdi()
        NaTela(Sub()
                   Dim sAmbiente As String = Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
                   Dim o As f77ESOS1010TabRubricas = fAbre1010()
                   Try
                       sLimpa("ESO_S1010_TAB_RUBRICA")
                       HSIS.BDConexao.Execute("DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
                       Mensagens.Clear()
                       o.cmdAtualizacao.PerformClick()
                       Assert.Contains(Mensagens, Function(m) m.Contains("Informe o parametro de Filial nº 630"))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1010_TAB_RUBRICA WHERE CodEmpresa = '0001'"))
                   Finally
                       HSIS.BDConexao.Execute("INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('0001', 1, 630, 'Ambiente', '" & sAmbiente & "')")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function fAbre1010() As f77ESOS1010TabRubricas
        Mdi().mnueSocTabelas_002.PerformClick()
        Return Aberta(Of f77ESOS1010TabRubricas)()
    End Function

    ' Generates the S-1010 of the current month; the new generation is the first of the list, chosen.
    Private Shared Sub sGera1010(ByVal o As f77ESOS1010TabRubricas)
        sLimpa("ESO_S1010_TAB_RUBRICA")
        o.txeCompet.Text = ""
        o.txeCompet.Text = Today.ToString("yyyyMM")
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = 0
    End Sub

    ' S-1060 from the menu: the risk map of the health register (two lotações with a risk each)
    ' built for the month and turned into one work environment a lotação, named after it, in the
    ' branch's inscription.
    <Fact>
    Public Sub S1060_Geracao()
        fMdi()
        NaTela(Sub()
                   HSIS.BDConexao.Execute("INSERT IGNORE INTO LOTACAO (lotCodEmpresa, lotCodLotacao, lotDenominacao, lotHabilitado) VALUES ('0001', 'L71', 'ESCRITORIO CENTRAL', 0), ('0001', 'L72', 'OFICINA', 0)")
                   HSIS.BDConexao.Execute("INSERT IGNORE INTO SAU_LOT_CARGO_RISCO (lcrCodEmpresa, lcrNroFilial, lcrCodLotacao, lcrCodCargo, lcrCodGrupoRisco, lcrCodRisco, lcrDataRegistro, lcrCodFtRiscoAmb, lcrDscFatRisc) VALUES " &
                                          "('0001', 1, 'L71', 'C1', 1, 1, '2024-01-15', '09.01.001', 'AUSENCIA DE RISCO'), ('0001', 1, 'L72', 'C1', 2, 5, '2024-01-15', '02.01.001', 'RUIDO CONTINUO')")
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060(False)
                   Try
                       o.cmdAtualizacao.PerformClick()
                       o.lstLista.ListIndex = 0
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Assert.Equal("OFICINA", Valor("SELECT nmAmb FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodAmbiente = '0001L72' AND Operacao = 'I' AND " & sGeracao))
                       Assert.Equal("11222333000181", Valor("SELECT nrInscAmbiente FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodAmbiente = '0001L71' AND Operacao = 'I' AND " & sGeracao))
                       Assert.NotEqual(0, Linha(o.GridHeader, 18, "0001L71"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-1060 of January 2024 (the obligation start): the environment registered in March starts
    ' in March; the next one, registered in January, keeps the obligation start.
    <Fact>
    Public Sub S1060_GeracaoInicioValidade()
        fMdi()
        NaTela(Sub()
                   HSIS.BDConexao.Execute("INSERT IGNORE INTO LOTACAO (lotCodEmpresa, lotCodLotacao, lotDenominacao, lotHabilitado) VALUES ('0001', 'L71', 'ESCRITORIO CENTRAL', 0), ('0001', 'L72', 'OFICINA', 0)")
                   HSIS.BDConexao.Execute("DELETE FROM SAU_LOT_CARGO_RISCO WHERE lcrCodEmpresa = '0001' AND lcrCodLotacao IN ('L71', 'L72')")
                   HSIS.BDConexao.Execute("INSERT INTO SAU_LOT_CARGO_RISCO (lcrCodEmpresa, lcrNroFilial, lcrCodLotacao, lcrCodCargo, lcrCodGrupoRisco, lcrCodRisco, lcrDataRegistro, lcrCodFtRiscoAmb, lcrDscFatRisc) VALUES " &
                                          "('0001', 1, 'L71', 'C1', 1, 1, '2024-03-15', '09.01.001', 'AUSENCIA DE RISCO'), ('0001', 1, 'L72', 'C1', 2, 5, '2024-01-15', '02.01.001', 'RUIDO CONTINUO')")
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060(False)
                   Try
                       o.txeCompet.Text = "202401"
                       o.cmdAtualizacao.PerformClick()
                       Assert.Equal("2024-01", Valor("SELECT dtIniValidade FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodAmbiente = '0001L72' AND Operacao = 'I'"))
                       Assert.Equal("2024-03", Valor("SELECT dtIniValidade FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodAmbiente = '0001L71' AND Operacao = 'I'"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' With company parameter 10 (automatic XML of the events) the generation is left to the SST
    ' integration screen, opened on the S-1060 events; nothing is generated here.
    <Fact>
    Public Sub S1060_GeracaoPelaIntegracaoSST()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060(False)
                   Try
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = 'S' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 10")
                       o.cmdAtualizacao.PerformClick()
                       Aberta(Of f77ESOIntegraSST)().Close()
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodEmpresa = '0001'"))
                   Finally
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = 'N' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 10")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-1060: the generation of two work environments chosen in the list, one of them edited on
    ' the grid and its return receipt saved.
    <Fact>
    Public Sub S1060_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060()
                   Try
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Assert.NotEqual(0, Linha(o.GridHeader, 18, "AMB02"))
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 18, "AMB01"))
                       Assert.Equal("AMB01-ESCRITORIO ADMINISTRATIVO", o.txCampo(20).Text)
                       Clica(o.CRTBAR1, "EDITA")
                       o.txCampo(14).Text = "1.1.0000000000000001060"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.1.0000000000000001060", Valor("SELECT nroRecibo FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodAmbiente = 'AMB01' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation chosen in the list deleted.
    <Fact>
    Public Sub S1060_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060()
                   Try
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1060_TAB_AMB_TRABALHO WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export through CR77LibWS_eSocial.pGeraXML1060: one signed S1060_<id>.xml an environment. The
    ' screen exports only once the S-1000 has its receipt.
    <Fact>
    Public Sub S1060_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   HSIS.BDConexao.Execute("INSERT IGNORE INTO ESO_S1000_TAB_EMPREGADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, Operacao, Exportado, nroRecibo) " &
                                          "VALUES ('2024-01-10', '08:00:00', '0001', 1, 'I', 'S', '1.1.0000000000000001000')")
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060()
                   Try
                       Assert.True(o.cmdExportacao.Enabled)
                       o.cmdExportacao.PerformClick()
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1060_TAB_AMB_TRABALHO WHERE Exportado IS NULL AND " & fGeracao(o.lstLista.Text)))
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal(2, Directory.GetFiles(sPasta, "S1060_*.xml").Length)
        Dim sXml As String = String.Join("", Directory.GetFiles(sPasta, "S1060_*.xml").Select(Function(f) File.ReadAllText(f)))
        Assert.Contains("<nmAmb>ESCRITORIO</nmAmb>", sXml)
    End Sub

    ' F4 on the grid: the spreadsheet "S1060" with the generation's environments.
    <Fact>
    Public Sub S1060_Planilha()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060()
                   Try
                       File.Delete(HSIS.DiretorioTemp & "S1060.xml")
                       o.GridHeader.Row = 1
                       o.GridHeader.Col = 0
                       Tecla(o, Keys.F4)
                       Assert.Contains("GALPAO DE PRODUCAO", File.ReadAllText(HSIS.DiretorioTemp & "S1060.xml"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The generation refuses an interval whose start is not a date: the message, and nothing read.
    <Fact>
    Public Sub S1060_IntervaloInvalido()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1060AmbTrabalho = fAbre1060()
                   Try
                       o.txeDataInicial.Text = ""
                       Mensagens.Clear()
                       o.cmdAtualizacao.PerformClick()
                       Assert.Equal("Crítica", Split(Assert.Single(Mensagens), ":")(0))
                       Assert.Equal("2", Valor("SELECT COUNT(*) FROM ESO_S1060_TAB_AMB_TRABALHO WHERE CodEmpresa = '0001'"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Opens the S-1060 screen on a generation of two work environments entered as the generation
    ' writes them, today at 10:00:00, chosen in the list (with pEntra; else on none).
    Private Shared Function fAbre1060(Optional ByVal pEntra As Boolean = True) As f77ESOS1060AmbTrabalho
        sLimpa("ESO_S1060_TAB_AMB_TRABALHO")
        Dim sHoje As String = Today.ToString("yyyy-MM-dd")
        Dim sAmb As Integer = CR77LibWS_eSocial.gTipoAmbAtualeSocial
        If pEntra Then HSIS.BDConexao.Execute("INSERT INTO ESO_S1060_TAB_AMB_TRABALHO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, CodAmbiente, IdentAmbiente, Operacao, IndExportacao, " &
            "Evento, idEvento, tpAmb, procEmi, verProc, tpInscricao, nrInscricao, dtIniValidade, tpInscAmbiente, nrInscAmbiente, LocalAmbiente, DescrAmbiente0, nmAmb, ChaveAlteracao) VALUES " &
            "('" & sHoje & "', '10:00:00', '0001', 1, 'AMB01', '0', 'I', 'S', 'S-1060', 'ID1112223330000002024010110000000001', " & sAmb & ", 1, 'Humanus_8.0', 1, '11222333', '2024-01', 1, '11222333000181', 1, 'ESCRITORIO ADMINISTRATIVO', 'ESCRITORIO', REPEAT('0', 40)), " &
            "('" & sHoje & "', '10:00:00', '0001', 1, 'AMB02', '0', 'I', 'S', 'S-1060', 'ID1112223330000002024010110000000002', " & sAmb & ", 1, 'Humanus_8.0', 1, '11222333', '2024-01', 1, '11222333000181', 1, 'GALPAO DE PRODUCAO', 'PRODUCAO', REPEAT('0', 40))")
        Mdi().mnueSocTabelas_008.PerformClick()
        Dim o As f77ESOS1060AmbTrabalho = Aberta(Of f77ESOS1060AmbTrabalho)()
        o.txeCompet.Text = ""
        o.txeCompet.Text = Today.ToString("yyyyMM")
        If pEntra Then o.lstLista.ListIndex = 0
        Return o
    End Function

    ' S-1005 from the menu: the generation of two establishments listed, one edited and saved.
    <Fact>
    Public Sub S1005_Edicao()
        sEdicao(1, "ESO_S1005_TAB_ESTABELECIMENTO", "IdentEstabelecimento", "idChvEstabelecimento", "nrInscEstab")
    End Sub

    ' S-1005: one establishment of the grid deleted; the other stays.
    <Fact>
    Public Sub S1005_Exclusao()
        sExclusao(1, "ESO_S1005_TAB_ESTABELECIMENTO", "IdentEstabelecimento", "idChvEstabelecimento", "nrInscEstab")
    End Sub

    <Fact>
    Public Sub S1020_Edicao()
        sEdicao(3, "ESO_S1020_TAB_LOTACAO", "codLotacao", "idChvLotacao", "fpas")
    End Sub

    <Fact>
    Public Sub S1020_Exclusao()
        sExclusao(3, "ESO_S1020_TAB_LOTACAO", "codLotacao", "idChvLotacao", "fpas")
    End Sub

    <Fact>
    Public Sub S1030_Edicao()
        sEdicao(4, "ESO_S1030_TAB_CARGO", "codCargo", Nothing, "descCargo")
    End Sub

    <Fact>
    Public Sub S1030_Exclusao()
        sExclusao(4, "ESO_S1030_TAB_CARGO", "codCargo", Nothing, "descCargo")
    End Sub

    <Fact>
    Public Sub S1050_Edicao()
        sEdicao(7, "ESO_S1050_TAB_HORARIO", "codJornada", Nothing, "descJornada")
    End Sub

    <Fact>
    Public Sub S1050_Exclusao()
        sExclusao(7, "ESO_S1050_TAB_HORARIO", "codJornada", Nothing, "descJornada")
    End Sub

    <Fact>
    Public Sub S1070_Edicao()
        sEdicao(10, "ESO_S1070_TAB_PROCESSO", "IdentProcesso", "idChvProcesso", "nrProcesso")
    End Sub

    <Fact>
    Public Sub S1070_Exclusao()
        sExclusao(10, "ESO_S1070_TAB_PROCESSO", "IdentProcesso", "idChvProcesso", "nrProcesso")
    End Sub

    ' A table screen opened from menu item iMenu on two rows of sTabela (keys "A1" and "A2", field
    ' sDescricao "D01" and "D02"); the row "A1" chosen on the grid, its field sDescricao and its
    ' receipt typed and saved.
    Private Shared Sub sEdicao(ByVal iMenu As Integer, ByVal sTabela As String, ByVal sChave As String, ByVal sChave2 As String, ByVal sDescricao As String)
        fMdi()
        NaTela(Sub()
                   Dim o As Object = fAbreTabela(iMenu, sTabela, sChave, sChave2, sDescricao)
                   Try
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Assert.NotEqual(0, Linha(o.GridHeader, 4, "A2"))
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 4, "A1"))
                       Assert.Equal("D01", o.txCampo(8).Text)
                       Clica(o.CRTBAR1, "EDITA")
                       o.txCampo(8).Text = "X99"
                       o.txCampo(9).Text = "1.1.0000000000000000009"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("X99", Valor("SELECT " & sDescricao & " FROM " & sTabela & " WHERE " & sChave & " = 'A1' AND " & sGeracao))
                       Assert.Equal("1.1.0000000000000000009", Valor("SELECT nroRecibo FROM " & sTabela & " WHERE " & sChave & " = 'A1' AND " & sGeracao))
                       Assert.Equal("D02", Valor("SELECT " & sDescricao & " FROM " & sTabela & " WHERE " & sChave & " = 'A2' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The row "A1" chosen on the grid, opened to edit and deleted after the confirmation; "A2"
    ' stays listed.
    Private Shared Sub sExclusao(ByVal iMenu As Integer, ByVal sTabela As String, ByVal sChave As String, ByVal sChave2 As String, ByVal sDescricao As String)
        fMdi()
        NaTela(Sub()
                   Dim o As Object = fAbreTabela(iMenu, sTabela, sChave, sChave2, sDescricao)
                   Try
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 4, "A1"))
                       Clica(o.CRTBAR1, "EDITA")
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM " & sTabela & " WHERE " & sChave & " = 'A1' AND " & sGeracao))
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM " & sTabela & " WHERE " & sChave & " = 'A2' AND " & sGeracao))
                       Assert.Equal(0, Linha(o.GridHeader, 4, "A1"))
                       Assert.NotEqual(0, Linha(o.GridHeader, 4, "A2"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Enters two rows in sTabela, today at 09:00:00, opens the screen of menu item iMenu and chooses
    ' the generation in the list.
    Private Shared Function fAbreTabela(ByVal iMenu As Integer, ByVal sTabela As String, ByVal sChave As String, ByVal sChave2 As String, ByVal sDescricao As String) As Form
        Dim i As Integer
        Dim o As Form
        sLimpa(sTabela)
        For i = 1 To 2
            HSIS.BDConexao.Execute("INSERT INTO " & sTabela & " (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, " & sChave & If(sChave2 Is Nothing, "", ", " & sChave2) &
                ", Operacao, IndExportacao, Evento, idEvento, tpAmb, dtIniValidade, " & sDescricao & ") VALUES ('" & Today.ToString("yyyy-MM-dd") & "', '09:00:00', '0001', 1, 'A" & i & "'" &
                If(sChave2 Is Nothing, "", ", 'C" & i & "'") & ", 'I', 'S', 'S-1000', 'ID10000000000000020240101090000000" & i & "', " & CR77LibWS_eSocial.gTipoAmbAtualeSocial & ", '2024-01', 'D0" & i & "')")
        Next
        CallByName(Mdi(), "mnueSocTabelas_" & Format(iMenu, "000"), CallType.Get).PerformClick()
        o = Application.OpenForms.Cast(Of Form)().Last()
        CallByName(o, "txeCompet", CallType.Get).Text = ""
        CallByName(o, "txeCompet", CallType.Get).Text = Today.ToString("yyyyMM")
        CallByName(o, "lstLista", CallType.Get).ListIndex = 0
        Return o
    End Function

    ' The branch's software houses from the branch parameter screen: one included under the next
    ' detail number, its five sequences saved, then deleted.
    <Fact>
    Public Sub SoftwareHouseIncluidaEExcluida()
        fMdi()
        NaTela(Sub()
                   Mdi().mnuCadOpcParam_002.PerformClick()
                   Dim oLista As f77ParametroFilialESocial = Aberta(Of f77ParametroFilialESocial)()
                   Try
                       NoDialogo(Of f77ParametroFilESocialSHouse)(oLista, Sub(d)
                           Assert.Equal("SISTEMAS FOLHA LTDA", d.grCot.TextMatrix(Linha(d.grCot, 0, "1"), 2))
                           Clica(d.CRTBAR1, "INCLUI")
                           d.txCampo(0).Text = "55666777000188"
                           d.txCampo(1).Text = "OUTRA SOFTWARE HOUSE LTDA"
                           d.txCampo(2).Text = "ANA CONTATO"
                           d.txCampo(3).Text = "2144445555"
                           d.txCampo(4).Text = "contato@outra.com.br"
                           Clica(d.CRTBAR1, "SALVA")
                           d.Close()
                       End Sub)
                       oLista.cmdSoftwareHouse.PerformClick()
                       Falhou()
                       Assert.Equal("OUTRA SOFTWARE HOUSE LTDA", Valor("SELECT parFilConteudoParam FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '0001' AND parFilNroFilial = 1 AND parFilNroDetalhe = 2 AND parFilNroSequencial = 20"))
                       Assert.Equal("5", Valor("SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '0001' AND parFilNroDetalhe = 2"))

                       NoDialogo(Of f77ParametroFilESocialSHouse)(oLista, Sub(d)
                           ClicaLinha(d.grCot, Linha(d.grCot, 0, "2"))
                           Assert.Equal("ANA CONTATO", d.txCampo(2).Text)
                           Clica(d.CRTBAR1, "EXCLUI")
                           d.Close()
                       End Sub)
                       oLista.cmdSoftwareHouse.PerformClick()
                       Falhou()
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '0001' AND parFilNroDetalhe = 2"))
                       Assert.Equal("5", Valor("SELECT COUNT(*) FROM PARAMETRO_ESOCIAL_FIL_SHOUSE WHERE parFilCodEmpresa = '0001' AND parFilNroDetalhe = 1"))
                   Finally
                       oLista.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function fAbre1000() As f77ESOS1000TabInfEmpregador
        Mdi().mnueSocTabelas_000.PerformClick()
        Return Aberta(Of f77ESOS1000TabInfEmpregador)()
    End Function

    ' Generates the S-1000 of the current month; the new generation is the first of the list, chosen.
    Private Shared Sub sGera1000(ByVal o As f77ESOS1000TabInfEmpregador)
        sLimpa("ESO_S1000_TAB_EMPREGADOR", "ESO_S1000_TAB_EMPR_SHOUSE")
        o.txeCompet.Text = ""
        o.txeCompet.Text = Today.ToString("yyyyMM")
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = 0
    End Sub

    ' Sets branch parameter 630 (the environment) and the session's environment to pAmbiente;
    ' gives back the one it had.
    Private Shared Function fAmbiente(ByVal pAmbiente As String) As String
        Dim sAnterior As String = Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
        HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_FILIAL SET FilConteudoParam = '" & pAmbiente & "' WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
        CR77LibWS_eSocial.gTipoAmbAtualeSocial = Val(pAmbiente)
        Return sAnterior
    End Function

    ' A later generation, a second after the last: it is then the first of the list, chosen.
    Private Shared Sub sGeraDeNovo(ByVal o As Object)
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = -1
        o.lstLista.ListIndex = 0
    End Sub

    ' A new folder for the XML files, as company parameter 4 gives it, and the test certificate.
    Private Shared Function fPastaXml() As String
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-tabelas-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sPasta)
        NaTela(Sub()
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   CR77LibWS_eSocial.vCaminhoCertificado = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")
               End Sub)
        Return sPasta
    End Function

    ' Empties the event's tables for the company, so that each test starts from the data alone.
    Private Shared Sub sLimpa(ByVal ParamArray aTabelas() As String)
        For Each sTabela As String In aTabelas
            HSIS.BDConexao.Execute("DELETE FROM " & sTabela & " WHERE CodEmpresa = '0001'")
        Next
    End Sub

    ' The condition of a generation listed as "dd/mm/yyyy - hh:mm:ss - ...".
    Private Shared Function fGeracao(ByVal sLinha As String) As String
        Return "CodEmpresa = '0001' AND DataGeracao = '" & CDate(Left(sLinha, 10)).ToString("yyyy-MM-dd") & "' AND HoraGeracao = '" & Mid(sLinha, 14, 8) & "'"
    End Function

    ' Clicks a toolbar button as a user does, who can click it only while it is shown and enabled.
    Private Shared Sub Clica(ByVal oBarra As CRToolBar80.CRTBAR, ByVal sChave As String)
        Dim oBotao As ToolStripItem = oBarra.Controls.OfType(Of ToolStrip)().Single().Items(sChave)
        Assert.True(oBotao.Available And oBotao.Enabled, sChave & " não está habilitado")
        oBotao.PerformClick()
    End Sub

    Private Shared mFalha As Exception

    ' Runs pAcao on the modal dialog that the next click opens: posted to the screen's thread, it
    ' runs once the dialog is up. A failure is kept for Falhou and closes the dialog.
    Private Shared Sub NoDialogo(Of T As Form)(ByVal oTela As Form, ByVal pAcao As Action(Of T))
        mFalha = Nothing
        oTela.BeginInvoke(New Action(Sub()
                                         Dim d As T = Aberta(Of T)()
                                         Try
                                             pAcao(d)
                                         Catch ex As Exception
                                             mFalha = ex
                                             If Not d.IsDisposed Then d.DialogResult = DialogResult.Cancel
                                         End Try
                                     End Sub))
    End Sub

    Private Shared Sub Falhou()
        If mFalha IsNot Nothing Then Throw New Exception("No diálogo: " & mFalha.Message, mFalha)
    End Sub

    ' A key pressed on the form, as the user presses it.
    Private Shared Sub Tecla(ByVal f As Form, ByVal pTecla As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {New KeyEventArgs(pTecla)})
    End Sub

    ' Raises a control's Click as a user's click does.
    Private Shared Sub Clique(ByVal oControle As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControle, New Object() {EventArgs.Empty})
    End Sub

    ' Clicks a grid row: the row becomes current and the grid raises Click.
    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        oGrade.Row = iLinha
        Clique(oGrade)
    End Sub

    ' The grid row whose column iCol holds sTexto, or 0.
    Private Shared Function Linha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iCol As Integer, ByVal sTexto As String) As Integer
        For i As Integer = 1 To oGrade.Rows - 1
            If oGrade.TextMatrix(i, iCol) = sTexto Then Return i
        Next
        Return 0
    End Function

    Private Shared Function Aberta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    Private Shared Function Valor(ByVal sSQL As String) As String
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(sSQL)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value)
    End Function

End Class
