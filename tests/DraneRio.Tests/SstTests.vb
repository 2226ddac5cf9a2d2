Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The occupational health and safety events (S-2210, S-2230, S-2220, S-2221, S-2240, S-2245),
''' opened from the main window's menu eSocial, Eventos (mnueSocEventos), and the SST integration
''' screen, on data the tests enter for company 0001, branch 1: two workers (persons 93001 and
''' 93002, lotação LSST) with an accident, a leave, health exams, a risk map and a training. The
''' generations are filtered on that lotação, as a user ticks it, so that the other parts' workers
''' of the company stay out.
''' </summary>
Public Class SstTests
    Implements IClassFixture(Of BaseLimpa)
    Implements IDisposable

    ''' <summary>
    ''' Shared, because xUnit makes a new SstTests instance for each test while the rows of aDados
    ''' must be entered only once in the run. The first fMdi sets it after every statement has run.
    ''' Later fMdi calls then skip the plain INSERTs.
    ''' </summary>
    Private Shared mDados As Boolean

    ' The workers and the registers the generations read, entered once for the test database.
    Private Shared ReadOnly aDados As String() = {
        "INSERT IGNORE INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ('0001', 'S-1000', '2024-01-10', 0)",
        "INSERT IGNORE INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppESParticipaESocial, tppESTipoVinculo, tppESTipoCategoria) VALUES ('SE', 'EMPREGADO SST', 1, 1, 1)",
        "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES " &
            "('0001', 93001, 'ANA PEREIRA', 1, 3001, 0, '1'), ('0001', 93002, 'BRUNO COSTA', 1, 3002, 0, '1')",
        "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa) VALUES (93001, 'ANA PEREIRA', 1, 'SE'), (93002, 'BRUNO COSTA', 1, 'SE')",
        "INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo) VALUES " &
            "(93001, '52998224725', '12065893125', '1985-05-17', '0'), (93002, '11144477735', '17033259504', '1990-02-10', '1')",
        "INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo) VALUES (93001, 3001, 'C01'), (93002, 3002, 'C01')",
        "INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuESCodCateg, pfuDtInicioContrato, pfuCodLotacao) VALUES (93001, '101', '2015-03-02', 'LSST'), (93002, '101', '2018-07-01', 'LSST')",
        "INSERT INTO ESO_CAD_TRABALHADOR (CodEmpresa, NroFilial, chvIdentificacao, cpfTrab, Evento, Exportado, nrReciboRetorno) VALUES " &
            "('0001', 1, '93001', '52998224725', 'S-2200', 'S', '1.1.0000000000000093001'), ('0001', 1, '93002', '11144477735', 'S-2200', 'S', '1.1.0000000000000093002')",
        "INSERT INTO MEDICO (medCodEmpresa, medCodMedico, medNome, medCPF, medNIS, medNrCRM, medUFCRM, medTpProfissional, medNroFilialResp) VALUES " &
            "('0001', 9301, 'JOSE MEDICO', '39053344705', '10987654321', '12345', 'SP', 1, 1)",
        "INSERT INTO TIPO_AFASTAMENTO (tafTipoAfastamento, tafDenominacao, tafESCodESocial, tafESContemplaCAT, tafESIntegraESocial) VALUES " &
            "('10', 'ACIDENTE DE TRABALHO', '01', 1, 1), ('15', 'DOENCA', '03', 0, 1)",
        "INSERT INTO HIST_ACIDTRAB_DOENCA_OCUP (hacCodPessoa, hacDataInicioAfast, hacTipoAfastamento, hacHoraAcidente, hacNroHorasTrab, hacEspecifTipoAcidente, hacTipoCAT, " &
            "hacRegPolicial, hacESCodSitGeradora, hacESIniciativaCAT, hacESObservacao1, hacEspLocAcid, hacESTpLogradouro, hacESDescLogradouro, hacESNrLogradouro, hacESBairro, " &
            "hacESCEP, hacCodMunicipio, hacEstadoAcid, hacLocalAtingido, hacAcidDoenca, hacAgCauAcid) VALUES " &
            "(93001, '2024-11-05', '10', '08:30', '4:30', '1', 1, 0, '200004300', 1, 'QUEDA DA ESCADA', 'ESCADA DO DEPOSITO', 'R', 'RUA DAS FLORES', '12', 'CENTRO', " &
            "'01001000', '3550308', 'SP', '753030000(12345E)-MAO&', 1, '302010300-ESCADA&')",
        "INSERT INTO SAU_CONSULTA (sacCodEmpresa, sacCodPessoa, sacDataConsulta, sacHoraConsulta, sacCodCID, sacCodMedico, sacDataAfastamento, sacTipoAfastamento, sacMotivo, " &
            "sacNroDiasAfastamento, sacInternacao, sacAfastamento, sacDescComplLesao, sacDiagnostico, sacESCodCNES) VALUES " &
            "('0001', 93001, '2024-11-05', '09:15', 'S626', 9301, '2024-11-05', '10', '706050000-FRATURA', 5, 0, 1, 'FRATURA NO DEDO', 'FRATURA', '1234567')",
        "INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafDataInicioAfast, hafTipoAfastamento, hafDataRetorno, hafObservacao, hafESIntegraESocial, hafESEstIndEstabilidade) VALUES " &
            "(93002, '2024-11-12', '15', '2024-11-20', 'REPOUSO', 1, 0)",
        "INSERT IGNORE INTO CARACTERISTICA (carCodCarac, carCodigo, carDescricao, carCodPTE) VALUES ('PARECMED', 'AP', 'APTO', '1')",
        "INSERT INTO EXAME_MEDICO (exmCodEmpresa, exmCodExameMedico, exmDenominacao, exmTipoExame) VALUES ('0001', 501, 'EXAME CLINICO', 1), ('0001', 502, 'AUDIOMETRIA', 2)",
        "INSERT INTO EXAME_MEDICO_PESSOA (expCodPessoa, expCodExameMedico, expDataExame, expTipoExameOcup, expParecer, expESProcRealizado, expObsProcMedTerap, expExameRefSeq, expResNorAlt, expResEstAgr) VALUES " &
            "(93001, 501, '2024-11-08', 4, 'AP', '0295', 'SEM ALTERACOES', 1, 1, 0), (93001, 502, '2024-11-07', NULL, NULL, '0281', 'PERDA LEVE', 2, 2, 1), " &
            "(93002, 501, '2024-11-11', 4, 'AP', '0211', 'SEM ALTERACOES', 1, 1, 0)",
        "INSERT INTO SAU_ASO (asoCodEmpresa, asoCodPessoa, asoCodExameMedico, asoDataExame, asoTipoReg, asoCodExameMedicoCompl, asoDataExameCompl) VALUES " &
            "('0001', 93001, 501, '2024-11-08', 1, 501, '2024-11-08'), ('0001', 93001, 501, '2024-11-08', 3, 502, '2024-11-07'), ('0001', 93002, 501, '2024-11-11', 1, 501, '2024-11-11')",
        "INSERT INTO SAU_AVALIACAO (avlCodPessoa, avlCodExameMedico, avlDataExame, avlCodMedico) VALUES (93001, 501, '2024-11-08', 9301), (93002, 501, '2024-11-11', 9301)",
        "INSERT INTO RGL_HIST_EXM_CAGED (rheCodPessoa, rheDataOcorrencia, rheOcorrencia, rheNroExame, rheDataExame, rheCNPJLab, rheUFCRM, rheCRM, rheCodSeqlExame, rheNmMedico, rheIndRecusa) VALUES " &
            "(93002, '2024-11-10', '01', '1', '2024-11-09', '12345678000195', 'SP', '54321', 'AB123456789', 'DRA LABORATORIO', '0')",
        "INSERT IGNORE INTO LOTACAO (lotCodEmpresa, lotCodLotacao, lotDenominacao, lotHabilitado) VALUES ('0001', 'LSST', 'SEGURANCA DO TRABALHO', 0)",
        "INSERT IGNORE INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES (11, '3'), (12, '2')",
        "INSERT IGNORE INTO EQUIPAMENTO (eqpCodEmpresa, eqpCodEquipamento, eqpTpEpiEpc) VALUES ('0001', 101, 1)",
        "INSERT INTO SAU_CAD_RISCO (rscCodEmpresa, rscCodGrupoRisco, rscCodRisco, rscDenominacao) VALUES ('0001', 1, 1, 'RUIDO CONTINUO')",
        "INSERT INTO SAU_LOT_CARGO_RISCO (lcrCodEmpresa, lcrNroFilial, lcrCodLotacao, lcrCodCargo, lcrCodGrupoRisco, lcrCodRisco, lcrDataRegistro, lcrCodFtRiscoAmb, lcrTpAval, " &
            "lcrIntConc, lcrLimiteTolerancia, lcrUnMed, lcrTecMedicao, lcrInsalubridade, lcrPericulosidade, lcrAposentEsp, lcrUtilizaEPC, lcrEficaciaEpc, lcrUtilizaEPI) VALUES " &
            "('0001', 1, 'LSST', 'C01', 1, 1, '2024-01-15', '02.01.001', 1, 85.5, 82.5, 4, 'NHO-01', 1, 0, 0, 1, '', 2)",
        "INSERT INTO SAU_LOT_CARGO_RISCO_EQP (lceCodEmpresa, lceNroFilial, lceCodLotacao, lceCodCargo, lceCodGrupoRisco, lceCodRisco, lceDataRegistro, lceCodEquipamento, lceNroCA, " &
            "lceDescrEquipamento, lceESEficaciaEpiEpc, lceESReqEPIMedProtecao, lceESReqEPICodFuncionamento, lceESReqEPIPrazoValidade, lceESReqEPIPeriodoTroca, lceESReqEPIHigienizacao, " &
            "lceESReqEPIUsoIninterrupto) VALUES ('0001', 1, 'LSST', 'C01', 1, 1, '2024-01-15', '101', '12345', 'PROTETOR AURICULAR', 1, 1, 1, 1, 1, 1, 1)",
        "INSERT INTO SAU_PPP_CAD_RESP (prcCodEmpresa, prcNroFilial, prcTipoResponsavel, prcDataInicio, prcCPF, prcNIT, prcNomeResponsavel, prcTpProfis, prcCRMCREA, prcUfOC, prcHabilitado) VALUES " &
            "('0001', 1, 1, '2024-01-01', '39053344705', '10987654321', 'CARLA ENGENHEIRA', 2, '98765', 'SP', 0)",
        "INSERT INTO SAU_REG_AMB_OBS (raoCodEmpresa, raoNroFilial, raoNroSeql, raoMetErg1, raoObs1) VALUES ('0001', 1, 0, 'RULA', 'AVALIACAO ANUAL')",
        "INSERT INTO CRG_ATIV_PE_IN_AP (capCodEmpresa, capNroFilial, capCodLotacao, capCodCargo, capSequencia, capCodAtvPeInAp) VALUES ('0001', 1, 'LSST', 'C01', 1, '01.001')",
        "INSERT INTO RGL_ATIV_PE_IN_AP (rapCodPessoa, rapCodCargo, rapSequencia, rapCodAtvPeInAp) VALUES (93001, 'C01', 1, '02.003')",
        "INSERT INTO TRN_CURSO (crsCodEmpresa, crsCodCurso, crscodTreiCap, crsCargaHoraria, crsmodTreiCap, crstpTreiCap, crsObservacao1) VALUES ('0001', 'CRS1', '1006', 8, 1, 2, 'NR-35')",
        "INSERT INTO TRN_EVENTO (eveCodEmpresa, eveCodEvento, eveCodCurso, eveDataInicio) VALUES ('0001', 'EV1', 'CRS1', '2024-11-14')",
        "INSERT INTO CRL_TREINAMENTO (CodEmpresa, CodEvento, CodCurso, CodPessoa) VALUES ('0001', 'EV1', 'CRS1', 93002)",
        "INSERT INTO TRN_EVENTO_INSTRUTOR (eviCodEmpresa, eviCodCurso, eviCodEvento, eviCodDisciplina, eviSequencia, eviCodInstrutor) VALUES ('0001', 'CRS1', 'EV1', '00000000', 1, 'IN2')",
        "INSERT INTO TRN_INSTRUTOR (insCodEmpresa, insCodInstrutor, insOrigem, insNome, insFormProf, insNacProf) VALUES ('0001', 'IN2', 1, 'PAULO INSTRUTOR', 'ENGENHEIRO DE SEGURANCA', 1)",
        "INSERT INTO TRN_INSTRUTOR_DADO (indCodEmpresa, indCodInstrutor, indNumeroCPF, indCodCBO) VALUES ('0001', 'IN2', '86288366757', '214915')"}

    ' Whether the test entered the branch's parameter 3 (the start of the obligations), which the
    ' S-2240 generation requires; it is taken out again when the test ends.
    Private mParametro3 As Boolean

    ' The main window with company 0001 open and the test data entered. The company works in the
    ' restricted-production environment of branch parameter 630 (2), where the SST events go only
    ' for workers whose S-2200 was accepted.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes each test's instance when the test ends. Only the instance whose fMdi
        ' inserted branch parameter 3 removes it, so a row that was already there stays. The next
        ' test's fMdi finds it missing and enters it again.
        If Not mParametro3 Then Exit Sub
        ' Runs through NaTela like every other use of HSIS.BDConexao in this class, so the
        ' program's connection is used from the program's thread.
        NaTela(Sub() HSIS.BDConexao.Execute("DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 3"))
    End Sub

    ''' <summary>
    ''' Every test calls this first and outside NaTela, because Mdi and EscolheEmpresa call NaTela
    ''' themselves. The order is: sign in (Mdi), open company 0001, enter the data, make sure branch
    ''' parameter 3 exists, then copy branch parameter 630 into the library. Its result is seldom
    ''' used, because the event screens reach the window through Mdi again.
    ''' </summary>
    Private Function fMdi() As MDIPrevSocial
        Dim f As MDIPrevSocial = Mdi()
        ' EscolheEmpresa gives False when no picker entry starts with "0001 - ". The test then
        ' stops here, before any data is entered.
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   ' Depends on the shared flag, so each statement of aDados runs once. The INSERT
                   ' IGNORE lines tolerate rows that the start-up database may already hold. The
                   ' plain INSERTs rely on BaseLimpa having emptied their tables for this class.
                   If Not mDados Then
                       For Each sSQL As String In aDados
                           HSIS.BDConexao.Execute(sSQL)
                       Next
                       ' Set only after the last statement has run. If one statement throws, the
                       ' flag stays False and the next test runs the whole list again.
                       mDados = True
                   End If
                   ' Valor returns COUNT(*) as text, so the comparison is with the string "0" and
                   ' not a number.
                   If Valor("SELECT COUNT(*) FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 3") = "0" Then
                       HSIS.BDConexao.Execute("INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('0001', 1, 3, 'Início da obrigação', '2024-01')")
                       ' Recorded per instance so that Dispose removes exactly what this test
                       ' added.
                       mParametro3 = True
                   End If
                   ' Copies the branch's parameter 630 into the library's current environment,
                   ' which the generation and export code read.
                   ' S2220_Exportacao_EmProducaoMarcaSoOAssinado changes this global and puts the
                   ' old value back in its Finally.
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = Val(Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630"))
               End Sub)
        Return f
    End Function

#Region "S-2210 and S-2230 (f77ESOSAfastLegais)"

    ' S-2210 from the accident history: the CAT of worker 93001 with its body part, causing agent
    ' and the consultation that attended it; the generation listed and shown in the grid.
    <Fact>
    Public Sub S2210_Geracao()
        ' Opens the session and the company and makes sure the shared data exists before the
        ' screen is opened.
        fMdi()
        ' The whole test runs on the program's thread. An Assert failing inside throws there, and
        ' NaTela rethrows the inner exception on the test thread with its original stack, so xUnit
        ' reports the assertion itself.
        NaTela(Sub()
                   ' Opened through the main window's menu, as a user opens it. Aberta then finds
                   ' the new instance.
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       ' Type 0 selects S-2210. After sGeraAfast the new generation is chosen in
                       ' lstLista and the grid shows its rows.
                       sGeraAfast(o, 0)
                       ' lstLista.Text is the chosen generation's line. fGeracao turns its date
                       ' and time into the WHERE condition shared by the event table and its
                       ' detail tables.
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Exactly one CAT, because only worker 93001 has a row in
                       ' HIST_ACIDTRAB_DOENCA_OCUP.
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                       Assert.Equal("52998224725", Valor("SELECT cpfTrab FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                       Assert.Equal("JOSE MEDICO", Valor("SELECT nomeMedico FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                       ' The source hours are '4:30'. LPAD to four characters makes the check read
                       ' "0430" whether or not the leading zero is stored, and matches the
                       ' <hrsTrabAntesAcid> the export writes.
                       Assert.Equal("0430", Valor("SELECT LPAD(horasTrabAntesAcidente, 4, '0') FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                       ' The source text '753030000(12345E)-MAO&' gives only its leading code. The
                       ' text in parentheses and after the dash is not part of codParteAtingida.
                       Assert.Equal("753030000", Valor("SELECT codParteAtingida FROM ESO_ACID_TRAB_PART_ATINGIDA WHERE " & sGeracao))
                       ' The laterality of that body part; S2210_AgentesEPartesAtingidas shows the
                       ' same value as "1 - Esquerda".
                       Assert.Equal("1", Valor("SELECT lateralidade FROM ESO_ACID_TRAB_PART_ATINGIDA WHERE " & sGeracao))
                       ' From hacAgCauAcid '302010300-ESCADA&': the code before the dash.
                       Assert.Equal("302010300", Valor("SELECT codAgenteCausador FROM ESO_ACID_TRAB_AG_CAUSADOR WHERE " & sGeracao))
                       ' The grid of the chosen generation (CmdBusca_Click): name in column 32, key in 9.
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93001")
                       ' Linha returns 0 when no row matches. Row 0 is the header and is never
                       ' searched, so 0 means the worker is absent.
                       Assert.NotEqual(0, iLinha)
                       ' Column 32 holds the worker's name on the S-2210 layout. S2230_Geracao
                       ' reads the name from column 31.
                       Assert.Equal("ANA PEREIRA", o.GridHeader.TextMatrix(iLinha, 32))
                       ' Export becomes available once a generation is chosen and shown.
                       Assert.True(o.cmdExportacao.Enabled)
                   Finally
                       ' Closed in Finally even after a failed assertion, so that the next test's
                       ' Aberta finds a single instance of the screen.
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-2230 from the leave history: the start and the return of worker 93002's leave.
    <Fact>
    Public Sub S2230_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       ' Type 1 selects S-2230. The same generation also produces S-2210 rows, and
                       ' sGeraAfast has cleared both tables first.
                       sGeraAfast(o, 1)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' TpOcrAfast 1 is the leave's start row. Its reason '03' comes from
                       ' tafESCodESocial of leave type '15' in TIPO_AFASTAMENTO.
                       Assert.Equal("03", Valor("SELECT codMotAfastamento FROM ESO_AFAST_TEMPORARIO WHERE TpOcrAfast = 1 AND chvIdentificacao = '93002' AND " & sGeracao))
                       ' TpOcrAfast 3 is the return row. DATE_FORMAT makes the comparison text,
                       ' independent of how the recordset renders a date.
                       Assert.Equal("2024-11-20", Valor("SELECT DATE_FORMAT(dtRetorno, '%Y-%m-%d') FROM ESO_AFAST_TEMPORARIO WHERE TpOcrAfast = 3 AND chvIdentificacao = '93002' AND " & sGeracao))
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93002")
                       Assert.NotEqual(0, iLinha)
                       ' Column 31 on the S-2230 layout; the S-2210 layout has the name in column
                       ' 32.
                       Assert.Equal("BRUNO COSTA", o.GridHeader.TextMatrix(iLinha, 31))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The return receipt of a CAT typed and saved.
    <Fact>
    Public Sub S2210_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' The row must be current before EDITA, because the edit works on the
                       ' grid's chosen row.
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       ' Clica does nothing when the button is disabled. If editing were not
                       ' enabled here, the text typed below would never be saved and the assertion
                       ' would fail.
                       Clica(o.CRTBAR1, "EDITA")
                       ' txCampo(4) is the field whose value the assertion reads back from
                       ' nrReciboRetorno.
                       o.txCampo(4).Text = "1.2.0000000000000000210"
                       Clica(o.CRTBAR1, "SALVA")
                       ' Read from the database, so it proves that SALVA wrote the value and not
                       ' only that the field shows it.
                       Assert.Equal("1.2.0000000000000000210", Valor("SELECT nrReciboRetorno FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation chosen in the list deleted, after the confirmation, with its CAT's
    ' body parts and causing agents.
    <Fact>
    Public Sub S2210_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' EXCLUI asks for confirmation. Sessao's timer answers that message box
                       ' with its leftmost button, because Responde is left Nothing here.
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                       ' The detail tables share the generation's date and time. An empty count in
                       ' each shows that the deletion reached them along with ESO_ACID_TRABALHO.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_ACID_TRAB_AG_CAUSADOR WHERE " & sGeracao))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_ACID_TRAB_PART_ATINGIDA WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-3000: a leave with a return receipt ticked in the exclusion mode gives an exclusion event
    ' and is marked excluded.
    <Fact>
    Public Sub S2230_Exclusao_S3000()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 1)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Only the start row (TpOcrAfast 1) is marked as sent with a receipt, so it
                       ' is the one row that qualifies for S-3000.
                       HSIS.BDConexao.Execute("UPDATE ESO_AFAST_TEMPORARIO SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002230' WHERE TpOcrAfast = 1 AND " & sGeracao)
                       ' Removes an exclusion left by an earlier run with the same receipt, so the
                       ' assertion below can only see the one this test makes.
                       HSIS.BDConexao.Execute("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002230'")
                       ' Moving to -1 first makes the selection of 0 a real change. The grid is
                       ' then read again and shows the row just marked as sent.
                       o.lstLista.ListIndex = -1
                       o.lstLista.ListIndex = 0
                       ' A row clicked enables the exclusion mode; in it a click ticks the row.
                       Dim iLinha As Integer = Linha(o.GridHeader, 63, "1.2.0000000000000002230")
                       ' The first click on the row enables cmdExcluiEvento.
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdExcluiEvento.PerformClick()
                       ' In the exclusion mode the same click ticks the row. Without it
                       ' cmdGeraExclEvento would have no row to exclude.
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdGeraExclEvento.PerformClick()
                       Assert.Equal("S-2230", Valor("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002230'"))
                       ' 'E' marks the source row as excluded. The S-3000 row above carries the
                       ' event name and the receipt it cancels.
                       Assert.Equal("E", Valor("SELECT Exportado FROM ESO_AFAST_TEMPORARIO WHERE TpOcrAfast = 1 AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export of S-2210 (pGeraXML2210): a signed S2210_<id>.xml with the CAT's body part and causing
    ' agent, and the row marked as sent.
    <Fact>
    Public Sub S2210_Exportacao()
        fMdi()
        ' A new, empty folder for each export test, so the files read afterwards can only come
        ' from this test.
        Dim sPasta As String = fPastaXml()
        ' Declared outside the lambda so the id read on the program's thread is available after
        ' NaTela returns.
        Dim sId As String = Nothing
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' idEvento is part of the export's file name, S2210_<id>.xml.
                       sId = Valor("SELECT idEvento FROM ESO_ACID_TRABALHO WHERE " & sGeracao)
                       o.cmdExportacao.PerformClick()
                       ' The row is marked as sent once the export has run.
                       Assert.Equal("S", Valor("SELECT Exportado FROM ESO_ACID_TRABALHO WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
        ' Read on the test thread after the screen is closed. The folder from fPastaXml ends with
        ' a separator, so plain concatenation gives the full path.
        Dim sXml As String = File.ReadAllText(sPasta & "S2210_" & sId & ".xml")
        Assert.Contains("<codParteAting>753030000</codParteAting>", sXml)
        Assert.Contains("<codAgntCausador>302010300</codAgntCausador>", sXml)
        Assert.Contains("<hrsTrabAntesAcid>0430</hrsTrabAntesAcid>", sXml)
        Assert.Contains("<nmEmit>JOSE MEDICO</nmEmit>", sXml)
        ' Only checks that an XML signature element is present, not that it verifies.
        Assert.Contains("<Signature", sXml)
    End Sub

    ' Export of S-2230 (pGeraXML2230): one signed file per occurrence of the generation.
    <Fact>
    Public Sub S2230_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 1)
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        ' The folder holds only this test's files, so the count is that of this export alone.
        Dim aArquivos As String() = Directory.GetFiles(sPasta, "S2230_*.xml")
        ' Two files are expected for this generation, and one of them must carry the return date
        ' of worker 93002's leave.
        Assert.Equal(2, aArquivos.Length)
        Assert.True(aArquivos.Any(Function(a) File.ReadAllText(a).Contains("<dtTermAfast>2024-11-20</dtTermAfast>")))
    End Sub

    ' The causing agents and the body parts of the CAT on the grid's row, in their dialogs.
    <Fact>
    Public Sub S2210_AgentesEPartesAtingidas()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 0)
                       ' The dialogs show the details of the grid's current row, so the worker's
                       ' row is clicked first.
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       ' NoDialogo reads the dialog while cmdAgenteCausador's modal loop is
                       ' running, then closes it so PerformClick returns. Row 1 is the first data
                       ' row under the header.
                       NoDialogo(Of f77ESOSAfastLegaisAgCausador)(Sub() o.cmdAgenteCausador.PerformClick(),
                                                                 Sub(f) Assert.Equal("302010300", f.grCot.TextMatrix(1, 0)))
                       NoDialogo(Of f77ESOSAfastLegaisParteAting)(Sub() o.cmdParteAtingida.PerformClick(),
                                                                 Sub(f)
                                                                     Assert.Equal("753030000", f.grCot.TextMatrix(1, 0))
                                                                     ' Column 2 shows the laterality with its
                                                                     ' description; the database holds only the "1".
                                                                     Assert.Equal("1 - Esquerda", f.grCot.TextMatrix(1, 2))
                                                                 End Sub)
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' A CAT already accepted (exported, with its receipt) is generated again only as a
    ' rectification of that receipt when the rectification option is chosen; otherwise it is left out.
    <Fact>
    Public Sub S2210_JaEnviada_SoComoRetificacao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       sGeraAfast(o, 0)
                       ' Marks every CAT of the company as accepted with a receipt. Without a
                       ' WHERE on the generation, it reaches the one row that sGeraAfast produced.
                       HSIS.BDConexao.Execute("UPDATE ESO_ACID_TRABALHO SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000000999' WHERE CodEmpresa = '0001'")
                       ' The tab is set again before each generation, as sGeraAfast does, because
                       ' the generation's fields are on tab 1.
                       o.SSTab1.Tab = 1
                       ' Without the rectification option, a CAT that was already accepted is
                       ' skipped.
                       o.opRet_000.Value = True
                       o.cmdAtualizacao.PerformClick()
                       ' Still one row, so the second generation added nothing for the accepted
                       ' CAT.
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_ACID_TRABALHO WHERE CodEmpresa = '0001'"))
                       o.SSTab1.Tab = 1
                       ' With the rectification option the same CAT is generated again as a new
                       ' row.
                       o.opRet_001.Value = True
                       o.cmdAtualizacao.PerformClick()
                       ' The new row is told apart by Exportado being NULL, since the earlier row
                       ' was marked 'S'. indRetificacao is "2" there.
                       Assert.Equal("2", Valor("SELECT indRetificacao FROM ESO_ACID_TRABALHO WHERE CodEmpresa = '0001' AND Exportado IS NULL"))
                       ' The rectification carries the receipt of the accepted CAT it replaces.
                       Assert.Equal("1.2.0000000000000000999", Valor("SELECT nrRecibo FROM ESO_ACID_TRABALHO WHERE CodEmpresa = '0001' AND Exportado IS NULL"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' In the restricted-production environment a worker whose S-2200 was not accepted is left out.
    <Fact>
    Public Sub S2230_TrabalhadorSemS2200Aceito_FicaDeFora()
        fMdi()
        NaTela(Sub()
                   ' Opened before the Try, so a failure to open leaves nothing to close or
                   ' restore.
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   ' The check runs in the restricted-production environment (branch parameter
                   ' 630 = 2) only; other tests may have entered another, restored at the end.
                   Dim sAmbiente As String = Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
                   ' Forces the restricted-production environment, the only one in which the check
                   ' for an accepted S-2200 applies.
                   HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_FILIAL SET FilConteudoParam = '2' WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
                   ' Without a return receipt, worker 93002's S-2200 counts as not accepted.
                   HSIS.BDConexao.Execute("UPDATE ESO_CAD_TRABALHADOR SET nrReciboRetorno = NULL WHERE CodEmpresa = '0001' AND cpfTrab = '11144477735'")
                   Try
                       ' Cleared first, so a count of zero below can only mean that this
                       ' generation left the worker out.
                       sLimpa("ESO_AFAST_TEMPORARIO")
                       o.SSTab1.Tab = 1
                       o.txeDataInicial.Text = "01112024"
                       o.txeDataFinal.Text = "30112024"
                       ' The lotação filter keeps the company's other workers out; 93002 is in
                       ' LSST and would otherwise be generated.
                       sFiltraLotacao(o.lstDados(1))
                       o.cmdAtualizacao.PerformClick()
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_AFAST_TEMPORARIO WHERE CodEmpresa = '0001' AND chvIdentificacao = '93002'"))
                   Finally
                       ' Both changes are put back even if the assertion fails. The other tests
                       ' need 93002's S-2200 accepted and the original environment.
                       HSIS.BDConexao.Execute("UPDATE ESO_CAD_TRABALHADOR SET nrReciboRetorno = '1.1.0000000000000093002' WHERE CodEmpresa = '0001' AND cpfTrab = '11144477735'")
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_FILIAL SET FilConteudoParam = '" & sAmbiente & "' WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' An interval across two months is refused before anything is generated.
    <Fact>
    Public Sub S2210_IntervaloEmDuasCompetencias_Recusa()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       ' Both tables are emptied, so a zero count below shows that nothing was
                       ' generated at all, not just nothing new.
                       sLimpa("ESO_ACID_TRABALHO", "ESO_AFAST_TEMPORARIO")
                       ' Cleared so the assertion sees only the messages of this click.
                       Mensagens.Clear()
                       o.SSTab1.Tab = 1
                       o.txeDataInicial.Text = "01112024"
                       ' The interval runs from November into December, so its two ends fall in
                       ' different months.
                       o.txeDataFinal.Text = "05122024"
                       o.cmdAtualizacao.PerformClick()
                       ' The refusal is a message box. Sessao's timer answers it and records its
                       ' title and text in Mensagens.
                       Assert.Contains(Mensagens, Function(m) m.Contains("devem pertencer à mesma competência"))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_ACID_TRABALHO WHERE CodEmpresa = '0001'"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Without the S-1000 generated for the company the SST events are not generated.
    <Fact>
    Public Sub S2210_SemS1000_Recusa()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   ' A NULL generation date makes the company's S-1000 count as not generated.
                   HSIS.BDConexao.Execute("UPDATE ESO_CTR_GER_EVENTO SET cgeDataGeracao = NULL WHERE cgeCodEmpresa = '0001' AND cgeEvento = 'S-1000'")
                   Try
                       sLimpa("ESO_ACID_TRABALHO", "ESO_AFAST_TEMPORARIO")
                       Mensagens.Clear()
                       o.SSTab1.Tab = 1
                       o.txeDataInicial.Text = "01112024"
                       o.txeDataFinal.Text = "30112024"
                       o.cmdAtualizacao.PerformClick()
                       Assert.Contains(Mensagens, Function(m) m.Contains("O evento S-1000 ainda não foi gerado"))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_ACID_TRABALHO WHERE CodEmpresa = '0001'"))
                   Finally
                       ' Restores the generation date that aDados inserted, so the following tests
                       ' can generate again.
                       HSIS.BDConexao.Execute("UPDATE ESO_CTR_GER_EVENTO SET cgeDataGeracao = '2024-01-10' WHERE cgeCodEmpresa = '0001' AND cgeEvento = 'S-1000'")
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Shared and called inside NaTela. Mdi calls NaTela again, which is Control.Invoke on the
    ''' program's own thread, and that runs the delegate directly.
    ''' </summary>
    Private Shared Function fAbreAfast() As f77ESOSAfastLegais
        ' mnueSocEventos_006 is the menu item that opens this screen; its Click shows the form.
        Mdi().mnueSocEventos_006.PerformClick()
        ' Aberta requires exactly one open instance, which holds because every test closes its
        ' screen in Finally.
        Return Aberta(Of f77ESOSAfastLegais)()
    End Function

    ' Generates S-2210 and S-2230 of November 2024 and shows the events of pTipo (0 S-2210,
    ' 1 S-2230); the new generation is the first of the list, chosen.
    Private Shared Sub sGeraAfast(ByVal o As f77ESOSAfastLegais, ByVal pTipo As Short)
        ' All tables of both events are emptied before generating. The new generation is then the
        ' only one the list shows, so index 0 picks it.
        sLimpa("ESO_ACID_TRABALHO", "ESO_ACID_TRAB_AG_CAUSADOR", "ESO_ACID_TRAB_PART_ATINGIDA", "ESO_AFAST_TEMPORARIO")
        ' pTipo indexes the option array: 0 is S-2210 and 1 is S-2230.
        o.opTipoEvento(pTipo).Value = True
        ' The generation's fields are on the second tab.
        o.SSTab1.Tab = 1
        ' The masked dates are typed without separators, as ddmmyyyy. Together they cover the
        ' whole of November.
        o.txeDataInicial.Text = "01112024"
        o.txeDataFinal.Text = "30112024"
        ' Ticks LSST and unticks every other lotação before the generation runs.
        sFiltraLotacao(o.lstDados(1))
        o.cmdAtualizacao.PerformClick()
        ' Choosing the generation fills GridHeader with its rows; the tests read the grid after
        ' this.
        o.lstLista.ListIndex = 0
    End Sub

#End Region

#Region "S-2220 and S-2221 (f77ESOMonitSauTrab)"

    ' S-2220 from the health register: the periodic ASO of worker 93001 with its reference exam
    ' and its complementary exam, the examining and the responsible doctor.
    <Fact>
    Public Sub S2220_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Worker 93001's reference exam has expTipoExameOcup 4, which the
                       ' generation writes as tpASO 2.
                       Assert.Equal("2", Valor("SELECT tpASO FROM ESO_MONIT_SAU_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' The verdict 'AP' is looked up in CARACTERISTICA (carCodCarac 'PARECMED'),
                       ' whose carCodPTE '1' becomes resultadoASO.
                       Assert.Equal("1", Valor("SELECT resultadoASO FROM ESO_MONIT_SAU_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       Assert.Equal("JOSE MEDICO", Valor("SELECT nomeMedico FROM ESO_MONIT_SAU_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' Ordered by ordemExame: the reference exam (expExameRefSeq 1, procedure
                       ' 0295) comes before the complementary one (0281). Worker 93002's 0211 is
                       ' kept out by the chvIdentificacao filter.
                       Assert.Equal("0295,0281", Valor("SELECT GROUP_CONCAT(procRealizado ORDER BY ordemExame) FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' Exam 502 has expResNorAlt 2 and expResEstAgr 1, which give indResultado
                       ' 3. S2220_Exames shows it as "3 - Estável".
                       Assert.Equal("3", Valor("SELECT indResultado FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE codExame = '502' AND " & sGeracao))
                       Assert.NotEqual(0, Linha(o.GridHeader, 9, "93001"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-2221 from the toxicological exams of the history the CAGED keeps (worker 93002).
    <Fact>
    Public Sub S2221_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 1)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' The toxicological exam comes from RGL_HIST_EXM_CAGED of worker 93002 and
                       ' is stored with its own event name.
                       Assert.Equal("S-2221", Valor("SELECT Evento FROM ESO_EXAME_TOX_TRAB WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       ' dtASO takes rheDataExame, not rheDataOcorrencia, which is one day later.
                       Assert.Equal("2024-11-09", Valor("SELECT DATE_FORMAT(dtASO, '%Y-%m-%d') FROM ESO_EXAME_TOX_TRAB WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       Assert.NotEqual(0, Linha(o.GridHeader, 9, "93002"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The receipt of the ASO being rectified typed and saved.
    <Fact>
    Public Sub S2220_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       Clica(o.CRTBAR1, "EDITA")
                       ' On this screen txCampo(9) is saved to nrRecibo, the receipt being
                       ' rectified. The accident screen's txCampo(4) goes to nrReciboRetorno.
                       o.txCampo(9).Text = "1.2.0000000000000000220"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.2.0000000000000000220", Valor("SELECT nrRecibo FROM ESO_MONIT_SAU_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation deleted after the confirmation, with the ASOs' exams.
    <Fact>
    Public Sub S2220_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB WHERE " & sGeracao))
                       ' The exams table shares the generation's date and time, so one count per
                       ' table covers the whole generation.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB_EXAMES WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-3000 of an ASO with a return receipt.
    <Fact>
    Public Sub S2220_Exclusao_S3000()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Marks every ASO of the generation as accepted; the worker's row below is
                       ' the one excluded.
                       HSIS.BDConexao.Execute("UPDATE ESO_MONIT_SAU_TRAB SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002220' WHERE " & sGeracao)
                       HSIS.BDConexao.Execute("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002220'")
                       o.lstLista.ListIndex = -1
                       o.lstLista.ListIndex = 0
                       ' Column 9 holds the worker's key here. Only one ASO row exists per worker,
                       ' so no receipt column is needed to find it.
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93001")
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdExcluiEvento.PerformClick()
                       ClicaLinha(o.GridHeader, iLinha)
                       ' Generates the S-3000 for the ticked row. The assertions check both the
                       ' new exclusion and the source row's mark.
                       o.cmdGeraExclEvento.PerformClick()
                       Assert.Equal("S-2220", Valor("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002220'"))
                       Assert.Equal("E", Valor("SELECT Exportado FROM ESO_MONIT_SAU_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export of S-2220 and S-2221: a signed file for each worker's ASO, with that ASO's exams only,
    ' and one for the toxicological exam.
    <Fact>
    Public Sub S2220_S2221_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       ' Exports the chosen S-2220 generation.
                       o.cmdExportacao.PerformClick()
                       ' Switching to S-2221 reloads lstLista with that event's generations, so
                       ' the first is chosen again before exporting.
                       o.opTipoEvento(1).Value = True
                       o.lstLista.ListIndex = 0
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Dim aAso As String() = Directory.GetFiles(sPasta, "S2220_*.xml").Select(Function(f) File.ReadAllText(f)).ToArray()
        ' Single also proves that exactly one file exists for the worker's ASO.
        Dim sAso As String = aAso.Single(Function(x) x.Contains("<cpfTrab>52998224725</cpfTrab>"))
        Assert.Contains("<procRealizado>0281</procRealizado>", sAso)
        ' Procedure 0211 belongs to worker 93002's ASO and must not be carried into worker 93001's
        ' file.
        Assert.DoesNotContain("<procRealizado>0211</procRealizado>", sAso)
        Assert.Contains("<Signature", sAso)
        sAso = aAso.Single(Function(x) x.Contains("<cpfTrab>11144477735</cpfTrab>"))
        Assert.Contains("<procRealizado>0211</procRealizado>", sAso)
        Assert.DoesNotContain("<procRealizado>0281</procRealizado>", sAso)
        ' Exactly one toxicological file, for worker 93002.
        Assert.Single(Directory.GetFiles(sPasta, "S2221_*.xml"))
    End Sub

    ' In production an ASO is marked exported only once its file is signed: a refused signature
    ' leaves both to the next export. Exams without a result indicator (null) don't stop the batch.
    <Fact>
    Public Sub S2220_Exportacao_EmProducaoMarcaSoOAssinado()
        ' Declared outside the lambda and read inside it, so Finally can restore the environment
        ' that fMdi set.
        Dim iAmbiente As Integer
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       ' No WHERE: every exam loses its result indicator. The export must still
                       ' run the whole batch with these NULLs.
                       HSIS.BDConexao.Execute("UPDATE ESO_MONIT_SAU_TRAB_EXAMES SET indResultado = NULL")
                       iAmbiente = CR77LibWS_eSocial.gTipoAmbAtualeSocial
                       ' 1 is taken as production for this test, where the export marks a row only
                       ' after its file is signed.
                       CR77LibWS_eSocial.gTipoAmbAtualeSocial = 1
                       ' A certificate serial for which this test expects the signature to be
                       ' refused.
                       CR77LibWS_eSocial.vSerialCertificado = "0A0B0C"
                       o.cmdExportacao.PerformClick()
                       ' After the refused signature, no ASO has been marked as exported.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB WHERE Exportado = 'S'"))
                       ' Back to the empty serial that fPastaXml sets, so the second export signs
                       ' with the certificate path from the environment.
                       CR77LibWS_eSocial.vSerialCertificado = ""
                       o.cmdExportacao.PerformClick()
                   Finally
                       ' Restored even on failure, because the global would otherwise carry
                       ' production into the tests that follow.
                       CR77LibWS_eSocial.gTipoAmbAtualeSocial = iAmbiente
                       o.Close()
                   End Try
               End Sub)
        ' Two rows, one ASO per worker, both marked by the second export.
        Assert.Equal("2", Valor("SELECT COUNT(*) FROM ESO_MONIT_SAU_TRAB WHERE Exportado = 'S'"))
        ' Covers every S2220 file in the folder, including any left by the refused export, so no
        ' unsigned file remains.
        Assert.All(Directory.GetFiles(sPasta, "S2220_*.xml"), Sub(f) Assert.Contains("<Signature", File.ReadAllText(f)))
    End Sub

    ' The exams of the ASO on the grid's row, in their dialog.
    <Fact>
    Public Sub S2220_Exames()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOMonitSauTrab = fAbreMonit()
                   Try
                       sGeraMonit(o, 0)
                       ' The exams dialog shows the ASO of the grid's current row.
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       NoDialogo(Of f77ESOMonitSauTrabExames)(Sub() o.cmdExames.PerformClick(),
                                                              Sub(f)
                                                                  Assert.Equal("501", f.grCot.TextMatrix(1, 0))
                                                                  Assert.Equal("502", f.grCot.TextMatrix(2, 0))
                                                                  ' Row 2 is the complementary exam 502, and column 9
                                                                  ' shows its result with the description.
                                                                  Assert.Equal("3 - Estável", f.grCot.TextMatrix(2, 9))
                                                              End Sub)
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function fAbreMonit() As f77ESOMonitSauTrab
        ' mnueSocEventos_008 opens the S-2220/S-2221 screen.
        Mdi().mnueSocEventos_008.PerformClick()
        Return Aberta(Of f77ESOMonitSauTrab)()
    End Function

    ' Generates S-2220 and S-2221 of November 2024 and shows the events of pTipo (0 S-2220,
    ' 1 S-2221); the new generation is the first of the list, chosen.
    Private Shared Sub sGeraMonit(ByVal o As f77ESOMonitSauTrab, ByVal pTipo As Short)
        ' Emptying all three tables leaves the new generation as the only one listed, whichever
        ' event pTipo shows.
        sLimpa("ESO_MONIT_SAU_TRAB", "ESO_MONIT_SAU_TRAB_EXAMES", "ESO_EXAME_TOX_TRAB")
        ' 0 is S-2220 and 1 is S-2221.
        o.opTipoEvento(pTipo).Value = True
        o.SSTab1.Tab = 1
        o.txeDataInicial.Text = "01112024"
        o.txeDataFinal.Text = "30112024"
        ' Only LSST is ticked, so the company's other workers stay out of the generation.
        sFiltraLotacao(o.lstDados(1))
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = 0
    End Sub

#End Region

#Region "S-2240 (f77ESOCondAmbFatRisco)"

    ' S-2240 from the risk map: both workers of lotação LSST exposed to the noise of the map, with
    ' its hearing protector, the activity codes (the worker's own ones for 93001, the cargo's for
    ' 93002) and the responsible for the environmental records.
    <Fact>
    Public Sub S2240_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Both workers are in lotação LSST with cargo C01, which is the one line of
                       ' SAU_LOT_CARGO_RISCO, so each gets one event.
                       Assert.Equal("2", Valor("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB WHERE " & sGeracao))
                       ' The environment's code joins the company and the lotação: '0001' followed
                       ' by 'LSST'.
                       Assert.Equal("0001LSST", Valor("SELECT CodAmbiente FROM ESO_COND_AMB_TRAB_ATIV WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' Worker 93001 has its own activity in RGL_ATIV_PE_IN_AP, and that replaces
                       ' the cargo's.
                       Assert.Equal("02.003", Valor("SELECT codAtiv FROM ESO_COND_AMB_TRAB_COD_ATIV WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' Worker 93002 has no activity of its own, so the cargo's activity from
                       ' CRG_ATIV_PE_IN_AP is used.
                       Assert.Equal("01.001", Valor("SELECT codAtiv FROM ESO_COND_AMB_TRAB_COD_ATIV WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       ' The agent comes from lcrCodFtRiscoAmb of the risk line.
                       Assert.Equal("02.01.001", Valor("SELECT codAgente FROM ESO_COND_AMB_TRAB_RISCO WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' Equipment 101 of the risk line, with the description and CA number of
                       ' SAU_LOT_CARGO_RISCO_EQP.
                       Assert.Equal("PROTETOR AURICULAR", Valor("SELECT dscEpi1 FROM ESO_COND_AMB_TRAB_EPI WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       Assert.Equal("12345", Valor("SELECT caEPI FROM ESO_COND_AMB_TRAB_EPI WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       ' The value the generation writes for the responsible of SAU_PPP_CAD_RESP,
                       ' the branch's one register.
                       Assert.Equal("4", Valor("SELECT ideOC FROM ESO_COND_AMB_TRAB_RESP WHERE chvIdentificacao = '93001' AND " & sGeracao))
                       Assert.NotEqual(0, Linha(o.GridHeader, 9, "93002"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The receipt of the event being rectified typed and saved.
    <Fact>
    Public Sub S2240_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       Clica(o.CRTBAR1, "EDITA")
                       ' txCampo(9) is saved to nrRecibo, as on the S-2220 screen.
                       o.txCampo(9).Text = "1.2.0000000000000000240"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.2.0000000000000000240", Valor("SELECT nrRecibo FROM ESO_COND_AMB_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation deleted after the confirmation, with the events' details.
    <Fact>
    Public Sub S2240_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB WHERE " & sGeracao))
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB_RISCO WHERE " & sGeracao))
                       ' The details share the generation's date and time. The activity and risk
                       ' tables stand for all of them here.
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_COND_AMB_TRAB_COD_ATIV WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-3000 of an S-2240 with a return receipt.
    <Fact>
    Public Sub S2240_Exclusao_S3000()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' Only worker 93001's event is marked as accepted, so only it can be
                       ' excluded.
                       HSIS.BDConexao.Execute("UPDATE ESO_COND_AMB_TRAB SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002240' WHERE chvIdentificacao = '93001' AND " & sGeracao)
                       HSIS.BDConexao.Execute("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002240'")
                       o.lstLista.ListIndex = -1
                       o.lstLista.ListIndex = 0
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93001")
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdExcluiEvento.PerformClick()
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdGeraExclEvento.PerformClick()
                       Assert.Equal("S-2240", Valor("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002240'"))
                       ' Filtered by worker, because worker 93002's row in the same generation is
                       ' left as generated.
                       Assert.Equal("E", Valor("SELECT Exportado FROM ESO_COND_AMB_TRAB WHERE chvIdentificacao = '93001' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export of S-2240: a signed file per worker with the risk factor (its tolerance limit with
    ' its decimals) and its EPI.
    <Fact>
    Public Sub S2240_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Dim aArquivos As String() = Directory.GetFiles(sPasta, "S2240_*.xml")
        ' One file per worker: the two S-2240 events of the generation.
        Assert.Equal(2, aArquivos.Length)
        ' Either file will do, because both workers share the one risk line and its EPI.
        Dim sXml As String = File.ReadAllText(aArquivos(0))
        Assert.Contains("<codFatRis>02.01.001</codFatRis>", sXml)
        ' The stored tolerance limit 82.5 keeps its decimal place in the XML.
        Assert.Contains("<limTol>82.5</limTol>", sXml)
        Assert.Contains("<caEPI>12345</caEPI>", sXml)
        Assert.Contains("<Signature", sXml)
    End Sub

    ' The environments and activities, the risk factors with their equipment and the
    ' responsibles of the worker on the grid's row, in their dialogs.
    <Fact>
    Public Sub S2240_Dialogos()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOCondAmbFatRisco = fAbreCond()
                   Try
                       sGeraCond(o)
                       ' Each dialog below shows the details of worker 93001, the grid's current
                       ' row.
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93001"))
                       NoDialogo(Of f77EsoCondAmbFatRiscoAtiv)(Sub() o.cmdAmbientes.PerformClick(),
                                                              Sub(f)
                                                                  Assert.Equal("0001LSST", f.grCot.TextMatrix(1, 0))
                                                                  ' Column 2 shows the worker's own activity, the same
                                                                  ' one the generation chose.
                                                                  Assert.Equal("02.003", f.grCot.TextMatrix(1, 2))
                                                              End Sub)
                       NoDialogo(Of f77ESOCondAmbFatRiscoRiscos)(Sub() o.cmdFatRisco.PerformClick(),
                                                                Sub(f)
                                                                    ' get_TextMatrix is the accessor form of the same
                                                                    ' grid property that TextMatrix reads elsewhere.
                                                                    Assert.Equal("RUIDO CONTINUO", f.grCot.get_TextMatrix(1, 2))
                                                                    Assert.Equal("1-Critério quantitativo", f.grCot.get_TextMatrix(1, 5))
                                                                    ' The EPI dialog shows the equipment of the current
                                                                    ' risk row, so row 1 is clicked first.
                                                                    ClicaLinha(f.grCot, 1)
                                                                    ' A nested NoDialogo: its timer ticks inside the
                                                                    ' risk dialog's modal loop. It closes the EPI
                                                                    ' dialog, then the outer lambda returns and the
                                                                    ' outer timer closes the risk dialog.
                                                                    NoDialogo(Of f77ESOCondAmbFatRiscoEpi)(Sub() f.cmdEpi.PerformClick(),
                                                                                                          Sub(e)
                                                                                                              Assert.Equal("101", e.grCot.TextMatrix(1, 0))
                                                                                                              Assert.Equal("12345", e.grCot.TextMatrix(1, 3))
                                                                                                          End Sub)
                                                                End Sub)
                       NoDialogo(Of f77ESOCondAmbFatRiscoReg)(Sub() o.cmdRespRegAmb.PerformClick(),
                                                             Sub(f) Assert.Contains("CARLA ENGENHEIRA", Enumerable.Range(0, f.grCot.Cols).Select(Function(c) f.grCot.get_TextMatrix(1, c))))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function fAbreCond() As f77ESOCondAmbFatRisco
        ' mnueSocEventos_010 opens the S-2240 screen.
        Mdi().mnueSocEventos_010.PerformClick()
        Return Aberta(Of f77ESOCondAmbFatRisco)()
    End Function

    ' Generates S-2240 of November 2024; the new generation is the first of the list, chosen.
    Private Shared Sub sGeraCond(ByVal o As f77ESOCondAmbFatRisco)
        ' All six S-2240 tables are emptied, so the new generation is the only one listed.
        sLimpa("ESO_COND_AMB_TRAB", "ESO_COND_AMB_TRAB_ATIV", "ESO_COND_AMB_TRAB_COD_ATIV", "ESO_COND_AMB_TRAB_RISCO", "ESO_COND_AMB_TRAB_EPI", "ESO_COND_AMB_TRAB_RESP")
        o.SSTab1.Tab = 1
        o.txeDataInicial.Text = "01112024"
        o.txeDataFinal.Text = "30112024"
        sFiltraLotacao(o.lstDados(1))
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = 0
    End Sub

#End Region

#Region "S-2245 (f77ESOS2245TreiCap)"

    ' S-2245 from the training register: worker 93002 took the course's event of 14/11/2024,
    ' given by an external instructor.
    <Fact>
    Public Sub S2245_Geracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' From crscodTreiCap of the course of event EV1, which worker 93002
                       ' attended.
                       Assert.Equal("1006", Valor("SELECT codTreiCap FROM ESO_S2245_TREI_CAP WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       ' The instructor of event EV1 is IN2, whose CPF is in TRN_INSTRUTOR_DADO.
                       Assert.Equal("86288366757", Valor("SELECT cpfProf FROM ESO_S2245_TREI_CAP_PROF WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       ' Instructor IN2 is registered with insOrigem 1, and the generation writes
                       ' tpProf 2 for that origin.
                       Assert.Equal("2", Valor("SELECT tpProf FROM ESO_S2245_TREI_CAP_PROF WHERE chvIdentificacao = '93002' AND " & sGeracao))
                       Assert.NotEqual(0, Linha(o.GridHeader, 9, "93002"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The receipt of the event being rectified typed and saved.
    <Fact>
    Public Sub S2245_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93002"))
                       Clica(o.CRTBAR1, "EDITA")
                       ' txCampo(9) is saved to nrRecibo on this screen too.
                       o.txCampo(9).Text = "1.2.0000000000000000245"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.2.0000000000000000245", Valor("SELECT nrRecibo FROM ESO_S2245_TREI_CAP WHERE chvIdentificacao = '93002' AND " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The whole generation deleted after the confirmation.
    <Fact>
    Public Sub S2245_ExclusaoDaGeracao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S2245_TREI_CAP WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-3000 of a training with a return receipt.
    <Fact>
    Public Sub S2245_Exclusao_S3000()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       Dim sGeracao As String = fGeracao(o.lstLista.Text)
                       ' No worker filter: only worker 93002 attended the training, so the
                       ' generation has one row.
                       HSIS.BDConexao.Execute("UPDATE ESO_S2245_TREI_CAP SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002245' WHERE " & sGeracao)
                       HSIS.BDConexao.Execute("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002245'")
                       o.lstLista.ListIndex = -1
                       o.lstLista.ListIndex = 0
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93002")
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdExcluiEvento.PerformClick()
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdGeraExclEvento.PerformClick()
                       Assert.Equal("S-2245", Valor("SELECT Evento FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000002245'"))
                       Assert.Equal("E", Valor("SELECT Exportado FROM ESO_S2245_TREI_CAP WHERE " & sGeracao))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Export of S-2245: a signed file with the training and its instructor.
    <Fact>
    Public Sub S2245_Exportacao()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Dim sXml As String = File.ReadAllText(Directory.GetFiles(sPasta, "S2245_*.xml").Single())
        Assert.Contains("<codTreiCap>1006</codTreiCap>", sXml)
        Assert.Contains("<cpfProf>86288366757</cpfProf>", sXml)
        Assert.Contains("<Signature", sXml)
    End Sub

    ' A training without a course code is still exported.
    <Fact>
    Public Sub S2245_ExportacaoSemCodigo()
        fMdi()
        Dim sPasta As String = fPastaXml()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       ' Removes the course code after generating, so the export meets a training
                       ' without one.
                       HSIS.BDConexao.Execute("UPDATE ESO_S2245_TREI_CAP SET codTreiCap = NULL WHERE " & fGeracao(o.lstLista.Text))
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        ' A single file shows the export did not skip the training.
        Assert.Single(Directory.GetFiles(sPasta, "S2245_*.xml"))
    End Sub

    ' Seleciona Todos marks a row sent to eSocial (with a return receipt).
    <Fact>
    Public Sub S2245_SelecionaTodos()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       HSIS.BDConexao.Execute("UPDATE ESO_S2245_TREI_CAP SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002245' WHERE " & fGeracao(o.lstLista.Text))
                       o.lstLista.ListIndex = -1
                       o.lstLista.ListIndex = 0
                       Dim iLinha As Integer = Linha(o.GridHeader, 9, "93002")
                       ClicaLinha(o.GridHeader, iLinha)
                       o.cmdExcluiEvento.PerformClick()
                       o.cmdSelecionaTodos.PerformClick()
                       ' Row and Col pick the cell whose CellPicture is read; column 0 holds the
                       ' tick.
                       o.GridHeader.Row = iLinha
                       o.GridHeader.Col = 0
                       ' Assert.Same compares references: the cell must hold the very picture of
                       ' picOk.
                       Assert.Same(o.picOk.Picture, o.GridHeader.CellPicture)
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' The professionals of the training on the grid's row, in their dialog.
    <Fact>
    Public Sub S2245_Profissionais()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS2245TreiCap = fAbreTrei()
                   Try
                       sGeraTrei(o)
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 9, "93002"))
                       ' On this screen cmdExames opens the professionals dialog of the current
                       ' row.
                       NoDialogo(Of f77ESOS2245TreiCapProf)(Sub() o.cmdExames.PerformClick(),
                                                           Sub(f) Assert.Contains("PAULO INSTRUTOR", Enumerable.Range(0, f.grCot.Cols).Select(Function(c) f.grCot.get_TextMatrix(1, c))))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    Private Shared Function fAbreTrei() As f77ESOS2245TreiCap
        ' mnueSocEventos_012 opens the S-2245 screen.
        Mdi().mnueSocEventos_012.PerformClick()
        Return Aberta(Of f77ESOS2245TreiCap)()
    End Function

    ' Generates S-2245 of November 2024; the new generation is the first of the list, chosen.
    Private Shared Sub sGeraTrei(ByVal o As f77ESOS2245TreiCap)
        ' Both S-2245 tables are emptied, so the new generation is the first and only entry.
        sLimpa("ESO_S2245_TREI_CAP", "ESO_S2245_TREI_CAP_PROF")
        o.SSTab1.Tab = 1
        o.txeDataInicial.Text = "01112024"
        o.txeDataFinal.Text = "30112024"
        sFiltraLotacao(o.lstDados(1))
        o.cmdAtualizacao.PerformClick()
        o.lstLista.ListIndex = 0
    End Sub

#End Region

#Region "SST integration (f77ESOIntegraSST)"

    ' The integration screen from the menu: the hand-overs of the company listed with their log,
    ' a receipt corrected and saved, and an event deleted (Excluir is enabled once Alterar is clicked);
    ' Excluir again, with no row chosen, does nothing.
    <Fact>
    Public Sub IntegraSST_ListaEditaExclui()
        fMdi()
        NaTela(Sub()
                   ' Both tables are emptied so the screen lists only the hand-overs entered here.
                   sLimpa("ESO_INTEGRA_SST", "ESO_INTEGRA_SST_LOG")
                   ' Both hand-overs share a generation date and time, so they appear as one
                   ' generation with two grid rows.
                   HSIS.BDConexao.Execute("INSERT INTO ESO_INTEGRA_SST (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, idEvento, Evento, tpAmb, procEmi, verProc, cpfTrab, matricula, CodPessoa, idEventoTerc) VALUES " &
                                          "('2024-11-20', '09:00:00', '0001', 1, 'ID1112223330001812024112009000000001', 'S2220', 1, 1, '1.0', '52998224725', '3001', 93001, 'SST-77'), " &
                                          "('2024-11-20', '09:00:00', '0001', 1, 'ID1112223330001812024112009000000002', 'S2240', 1, 1, '1.0', '11144477735', '3002', 93002, 'SST-78')")
                   ' The log shares that date and time. indexSeq orders it, so List(1) is the
                   ' second entry.
                   HSIS.BDConexao.Execute("INSERT INTO ESO_INTEGRA_SST_LOG (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, indexSeq, textoLog) VALUES " &
                                          "('2024-11-20', '09:00:00', '0001', 1, 1, 'ASO RECEBIDO'), ('2024-11-20', '09:00:00', '0001', 1, 2, 'CONDICAO AMBIENTAL RECEBIDA')")
                   ' Opened from the menu, with no event, so every hand-over of the company is
                   ' listed.
                   Mdi().mnueSocialTipoEventos_015.PerformClick()
                   Dim o As f77ESOIntegraSST = Aberta(Of f77ESOIntegraSST)()
                   Try
                       ' Choosing the generation fills both the grid and lstLog.
                       o.lstLista.ListIndex = 0
                       Assert.Equal("CONDICAO AMBIENTAL RECEBIDA", o.lstLog.List(1))
                       ' Column 7 holds idEventoTerc, the identifier sent by the outside system.
                       Dim iLinha As Integer = Linha(o.GridHeader, 7, "SST-77")
                       ClicaLinha(o.GridHeader, iLinha)
                       ' EDITA enables txtRecibo. Without it SALVA would save nothing and the
                       ' assertion would fail.
                       Clica(o.CRTBAR1, "EDITA")
                       o.txtRecibo.Text = "1.2.0000000000000007777"
                       Clica(o.CRTBAR1, "SALVA")
                       Assert.Equal("1.2.0000000000000007777", Valor("SELECT nroRecibo FROM ESO_INTEGRA_SST WHERE idEventoTerc = 'SST-77'"))
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 7, "SST-78"))
                       Clica(o.CRTBAR1, "EDITA")
                       ' EXCLUI is enabled only after EDITA. Its confirmation is answered with the
                       ' first button by Sessao's timer.
                       Clica(o.CRTBAR1, "EXCLUI")
                       ' One hand-over is left: SST-77, whose receipt was saved above.
                       Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_INTEGRA_SST WHERE CodEmpresa = '0001'"))
                       ' Pressed again, with no row chosen, Excluir does nothing.
                       Mensagens.Clear()
                       Clica(o.CRTBAR1, "EXCLUI")
                       ' No message box at all, not even a confirmation, was raised by the second
                       ' EXCLUI.
                       Assert.Empty(Mensagens)
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' Opened by an event screen whose events come from the outside system (company parameter 10),
    ' it lists that event's hand-overs only.
    <Fact>
    Public Sub IntegraSST_PelaTelaDoEvento_SoOEvento()
        fMdi()
        NaTela(Sub()
                   sLimpa("ESO_INTEGRA_SST")
                   ' Two hand-overs of different events and days; only SST-80 is an S2210.
                   HSIS.BDConexao.Execute("INSERT INTO ESO_INTEGRA_SST (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, idEvento, Evento, idEventoTerc) VALUES " &
                                          "('2024-11-21', '10:00:00', '0001', 1, 'ID1', 'S2210', 'SST-80'), ('2024-11-22', '10:00:00', '0001', 1, 'ID2', 'S2230', 'SST-81')")
                   ' Company parameter 10 set to 'S' makes the event screens hand over to the
                   ' integration screen.
                   HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = 'S' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 10")
                   Dim o As f77ESOSAfastLegais = fAbreAfast()
                   Try
                       o.SSTab1.Tab = 1
                       ' With parameter 10 on, the generation click opens f77ESOIntegraSST for
                       ' this event instead of generating.
                       o.cmdAtualizacao.PerformClick()
                       Dim f As f77ESOIntegraSST = Aberta(Of f77ESOIntegraSST)()
                       ' One generation only: the hand-over of the other event (SST-81) is left
                       ' out.
                       Assert.Equal(1, f.lstLista.ListCount)
                       f.lstLista.ListIndex = 0
                       Assert.NotEqual(0, Linha(f.GridHeader, 7, "SST-80"))
                       ' Closed inside the Try, so it is not left open for another test's Aberta.
                       f.Close()
                   Finally
                       ' Put back even when an assertion fails, since the other tests of this
                       ' screen generate their events themselves.
                       HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = 'N' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 10")
                       o.Close()
                   End Try
               End Sub)
    End Sub

#End Region

#Region "Helpers"

    ' Ticks the tests' lotação in a generation's lotação filter (lstDados(1)).
    Private Shared Sub sFiltraLotacao(ByVal pLista As VBLibrary.VB6CheckedListBox)
        ' Sets Selected on every row, unticking all but LSST, so ticks left from an earlier
        ' generation don't widen the filter.
        For i As Integer = 0 To pLista.ListCount - 1
            ' The space after the code keeps a lotação such as "LSST2 - ..." from matching; only
            ' the exact code "LSST" does.
            pLista.Selected(i) = pLista.List(i).StartsWith("LSST ")
        Next
    End Sub

    ' A new folder for the XML files, as company parameter 4 gives it, and the test certificate.
    Private Shared Function fPastaXml() As String
        ' A GUID in format "N" (32 hex digits) gives a new folder on every call. The trailing
        ' separator lets callers and the library add a file name by plain concatenation.
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-sst-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sPasta)
        NaTela(Sub()
                   ' The library's globals are set on the program's thread, where the export reads
                   ' them.
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   ' The certificate path comes from the environment variable
                   ' DRANERIO_CERTIFICADO. If it is unset the path is Nothing.
                   CR77LibWS_eSocial.vCaminhoCertificado = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")
               End Sub)
        Return sPasta
    End Function

    ' Empties the event's tables for the company, so that each test starts from the data alone.
    Private Shared Sub sLimpa(ByVal ParamArray aTabelas() As String)
        For Each sTabela As String In aTabelas
            ' Each table named must have a CodEmpresa column. The names are joined into the SQL as
            ' given.
            HSIS.BDConexao.Execute("DELETE FROM " & sTabela & " WHERE CodEmpresa = '0001'")
        Next
    End Sub

    ' The condition of a generation listed as "dd/mm/yyyy - hh:mm:ss - ...".
    Private Shared Function fGeracao(ByVal sLinha As String) As String
        ' Left(10) is the date, parsed by CDate and rewritten as yyyy-MM-dd. Mid(sLinha, 14, 8)
        ' skips the 13 characters of "dd/mm/yyyy - " and takes the time. For example, "dd/mm/yyyy
        ' - 09:15:00 - ..." gives HoraGeracao = '09:15:00'. An empty line, when no generation is
        ' chosen, makes CDate throw.
        Return "CodEmpresa = '0001' AND DataGeracao = '" & CDate(Left(sLinha, 10)).ToString("yyyy-MM-dd") & "' AND HoraGeracao = '" & Mid(sLinha, 14, 8) & "'"
    End Function

    ' Clicks a toolbar button as a user does: nothing happens when it is hidden or disabled.
    Private Shared Sub Clica(ByVal oBarra As CRToolBar80.CRTBAR, ByVal sChave As String)
        ' The bar must hold exactly one ToolStrip. Items(sChave) finds the button by its Name and
        ' gives Nothing for an unknown key.
        oBarra.Controls.OfType(Of ToolStrip)().Single().Items(sChave).PerformClick()
    End Sub

    ' Raises a control's Click as a user's click does.
    Private Shared Sub Clique(ByVal oControle As Control)
        ' Reflection reaches the protected OnClick, so the control's Click handlers run without a
        ' real mouse event, as Sessao.Dispara does.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControle, New Object() {EventArgs.Empty})
    End Sub

    ' Clicks a grid row: the row becomes current and the grid raises Click.
    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        ' Row is set before Click, so the handlers read the clicked row as current.
        oGrade.Row = iLinha
        Clique(oGrade)
    End Sub

    ' The grid row whose column iCol holds sTexto, or 0.
    Private Shared Function Linha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iCol As Integer, ByVal sTexto As String) As Integer
        ' Starts at 1 to skip the header row, which is why 0 can mean not found. The match is
        ' exact and case-sensitive.
        For i As Integer = 1 To oGrade.Rows - 1
            If oGrade.TextMatrix(i, iCol) = sTexto Then Return i
        Next
        Return 0
    End Function

    ' Opens a modal dialog through pAbre and, while it is up, runs pLe on it and closes it.
    Private Shared Sub NoDialogo(Of T As Form)(ByVal pAbre As Action, ByVal pLe As Action(Of T))
        ' A Windows Forms timer on the program's thread. pAbre blocks in the dialog's modal loop,
        ' which still dispatches its Tick.
        Dim tmr As New Timer
        Dim oErro As Exception = Nothing
        Dim bAberto As Boolean = False
        tmr.Interval = 50
        AddHandler tmr.Tick, Sub()
                                 Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                 ' The form may be listed before it is shown. Waiting for Visible
                                 ' reads it once it is up.
                                 If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                 ' Stopped before pLe, so a tick during pLe (which may open a
                                 ' nested dialog and run messages) doesn't enter again.
                                 tmr.Stop()
                                 bAberto = True
                                 Try
                                     pLe(f)
                                 Catch ex As Exception
                                     ' Kept rather than thrown, because an exception leaving Tick
                                     ' would go to the modal loop and not to the test.
                                     oErro = ex
                                 End Try
                                 ' Closing ends the modal loop, so pAbre returns below.
                                 f.Close()
                             End Sub
        tmr.Start()
        pAbre()
        ' Stopped again in case the dialog never appeared and the first Tick never stopped it.
        tmr.Stop()
        tmr.Dispose()
        ' A failed assertion from pLe is rethrown here, on the caller's side of the dialog.
        If oErro IsNot Nothing Then Throw oErro
        ' Fails the test when pAbre returned without ever showing a T dialog.
        Assert.True(bAberto)
    End Sub

    Private Shared Function Aberta(Of T As Form)() As T
        ' Single throws when no instance or more than one is open, which is why every test closes
        ' its screens in Finally.
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    Private Shared Function Valor(ByVal sSQL As String) As String
        ' Uses the program's connection, so it sees the same database as the screens.
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(sSQL)
        ' No row gives Nothing, which no expected string equals.
        If rs.EOF Then Return Nothing
        ' Only the first column of the first row is read. A NULL there makes CStr throw, so the
        ' queries here select values that are set.
        Return CStr(rs.Fields(0).Value)
    End Function

#End Region

End Class
