Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit
Imports DraneRio

''' <summary>
''' The benefits (S-2400 .. S-2420) from the main window's menu: the benefit register (Cadastros,
''' Beneficiário Previdenciário), the beneficiaries' screen (S-2400/S-2405) and the benefits' screen
''' (S-2410/S-2416/S-2420), on beneficiaries the tests enter in company 0001: a retired servant
''' (94001) and a pensioner with a dependant (94002) for the events, two more (94003, 94004) for the
''' register.
''' </summary>
Public Class BeneficiosTests
    Implements IClassFixture(Of BaseLimpa)

    Private Const Cpf1 As String = "94001000199"
    Private Const Cpf2 As String = "94002000214"

    Private Shared mPessoas As Boolean

    Private Shared ReadOnly aPessoas As String() = {
        "INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppESParticipaESocial, tppESTipoVinculo, tppESTipoCategoria) VALUES ('BP', 'BENEFICIARIO RPPS', 1, 1, 1, 1, 10)",
        "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa, pesEndRua, pesEndNumero, pesEndCEP, pesESResidExterior) VALUES " &
            "(94001, 'ANTONIO APOSENTADO', 1, 'BP', 'RUA A', '10', '20010000', 0), (94002, 'BEATRIZ PENSIONISTA', 1, 'BP', 'RUA B', '20', '20020000', 0)",
        "INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo) VALUES " &
            "(94001, '" & Cpf1 & "', '12065893125', '1950-04-12', '1'), (94002, '" & Cpf2 & "', '', '1960-08-30', '0')",
        "INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffESMatrESocial) VALUES (94001, 941, 9941), (94002, 942, 9942)",
        "INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao) VALUES (94001, 'L01'), (94002, 'L01')",
        "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES " &
            "('0001', 94001, 'ANTONIO APOSENTADO', 1, 9401, 0, '1'), ('0001', 94002, 'BEATRIZ PENSIONISTA', 1, 9402, 0, '1')",
        "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa) VALUES (94003, 'CARLOS SERVIDOR', 1, 'BP')",
        "INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito) VALUES (94003, '94003000340')",
        "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES " &
            "('0001', 94003, 'CARLOS SERVIDOR', 1, 9403, 0, '1'), ('0001', 94004, 'DORA PENSIONISTA', 1, 9404, 0, '1')",
        "INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa) VALUES (94004, 'DORA PENSIONISTA', 1, 'BP')",
        "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte) VALUES " &
            "(94001, 1, '0101', '5550001', '2024-05-02', 5200.00, 1, 0, 0)",
        "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte, " &
            "cbpPenMorteCpfInst, cbpPenMorteDtObito, cbpDataAlteracao, cbpIndSuspensao, cbpMtvSuspensao, cbpDescrSuspensao, cbpDataFim, cbpMotivoFim) VALUES " &
            "(94002, 1, '0601', '5550002', '2023-06-01', 3100.00, 1, 0, 1, '52998224725', '2023-05-20', '2024-05-10', 1, 1, 'RECADASTRAMENTO', '2024-05-25', '01')",
        "INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depCPFNumeroDigito, depSexoDepend, depESTpDepESocial, depValidoIRRF, depIdadeLimiteIRRF) VALUES " &
            "(94002, 1, 'CAIO FILHO', '2010-01-15', '94004000475', '0', '03', 1, 21)",
        "INSERT INTO CARACTERISTICA (carCodCarac, carCodigo, carDescricao) VALUES ('TPBNPRPP', '0101', 'APOSENTADORIA POR IDADE'), ('TPBNPRPP', '0601', 'PENSAO POR MORTE'), " &
            "('TPCEBNPR', '01', 'OBITO')"}

    ' What the generations read, set again for each test (other tests change them): the employer's
    ' S-1000 generated and branch parameter 4 (first month of the events). The tests' rows are of
    ' restricted production (tpAmb 2), the session's environment.
    Private Shared ReadOnly aParametros As String() = {
        "DELETE FROM ESO_CTR_GER_EVENTO WHERE cgeCodEmpresa = '0001' AND cgeEvento = 'S-1000'",
        "INSERT INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ('0001', 'S-1000', '2024-01-10', 0)",
        "DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 4",
        "INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('0001', 1, 4, 'Início dos eventos', '202401')"}

    ' The main window with company 0001 open and the beneficiaries entered.
    Private Shared Function fMdi() As MDIPrevSocial
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   If Not mPessoas Then
                       For Each sSQL As String In aPessoas
                           HSIS.BDConexao.Execute(sSQL)
                       Next
                       mPessoas = True
                   End If
                   For Each sSQL As String In aParametros
                       HSIS.BDConexao.Execute(sSQL)
                   Next
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
               End Sub)
        Return f
    End Function

    ' The benefit register from the menu: a new benefit of the servant, his person chosen in the
    ' selector (which fills the next sequence and the eSocial registration), saved.
    <Fact>
    Public Sub CadastroDeBeneficio_Inclui()
        Dim f As MDIPrevSocial = fMdi()
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpc_004.PerformClick()
                   Dim o As f77CadBenefPrevid = Aberta(Of f77CadBenefPrevid)()
                   Try
                       Clica(o.CRTBAR1, "INCLUI")
                       EscolhePessoa(o.CRMATR1, "9403")
                       Assert.Equal("1", o.txNroSeq.Text)
                       o.txTipoBenef.Text = "0101"
                       o.txNroBenef.Text = "1122334455"
                       o.txeDataInicio.Text = "01/03/2024"
                       o.txVlrBenef.Text = "4.250,75"
                       o.cbTpPlanRP.ListIndex = 1
                       Clica(o.CRTBAR1, "SALVA")
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("0101|1122334455|2024-03-01|4250.7500|1", Valor("SELECT CONCAT_WS('|', cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP) FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 94003 AND cbpNroSeqlBenef = 1"))
        Assert.Empty(Mensagens)
    End Sub

    ' A benefit opened from the tree (the screen opens it for editing), ended on 31/05/2024 by death
    ' and saved: the end is stored, the rest of the benefit stays.
    <Fact>
    Public Sub CadastroDeBeneficio_Altera()
        Dim f As MDIPrevSocial = fMdi()
        Executa("DELETE FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 94004 AND cbpNroSeqlBenef = 1",
                "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte, cbpPenMorteCpfInst) VALUES " &
                    "(94004, 1, '0601', '7770001', '2022-02-01', 2100.00, 2, 1, 2, '52998224725')")
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpc_004.PerformClick()
                   Dim o As f77CadBenefPrevid = Aberta(Of f77CadBenefPrevid)()
                   Try
                       ClicaNo(o.LWMatr, "P94004@1")
                       Assert.Equal("7770001", o.txNroBenef.Text)
                       o.txeDataFim.Text = "31/05/2024"
                       o.txMotivoFim.Text = "01"
                       Clica(o.CRTBAR1, "SALVA")
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("2024-05-31|01|0601|2100.0000|2|1|2|52998224725", Valor("SELECT CONCAT_WS('|', cbpDataFim, cbpMotivoFim, cbpTipoBenef, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte, cbpPenMorteCpfInst) " &
                                                                             "FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 94004 AND cbpNroSeqlBenef = 1"))
        Assert.Empty(Mensagens)
    End Sub

    ' A benefit opened from the tree and deleted, confirmed.
    <Fact>
    Public Sub CadastroDeBeneficio_Exclui()
        Dim f As MDIPrevSocial = fMdi()
        Executa("DELETE FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 94004 AND cbpNroSeqlBenef = 2",
                "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio) VALUES (94004, 2, '0101', '7770002', '2021-01-01')")
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpc_004.PerformClick()
                   Dim o As f77CadBenefPrevid = Aberta(Of f77CadBenefPrevid)()
                   Try
                       ClicaNo(o.LWMatr, "P94004@2")
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Empty(CType(o.LWMatr, TreeView).Nodes.Find("P94004@2", True))
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Null(Valor("SELECT cbpNroBenef FROM CAD_BENEF_PREVIDENCIA WHERE cbpCodPessoa = 94004 AND cbpNroSeqlBenef = 2"))
        Assert.Single(Mensagens)
    End Sub

    ' A new benefit without its type is refused, and so is one whose end date is no date: nothing
    ' is saved.
    <Fact>
    Public Sub CadastroDeBeneficio_SemTipoOuComDataInvalida_Recusa()
        Dim f As MDIPrevSocial = fMdi()
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpc_004.PerformClick()
                   Dim o As f77CadBenefPrevid = Aberta(Of f77CadBenefPrevid)()
                   Try
                       Clica(o.CRTBAR1, "INCLUI")
                       EscolhePessoa(o.CRMATR1, "9403")
                       o.txeDataInicio.Text = "01/04/2024"
                       o.txNroBenef.Text = "8880001"
                       Clica(o.CRTBAR1, "SALVA")
                       o.txTipoBenef.Text = "0101"
                       o.txeDataFim.Text = "31/02/2024"
                       Clica(o.CRTBAR1, "SALVA")
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal({"Crítica: Informe o tipo de benefício!", "Crítica: Data inválida! Informe uma data válida."}, Mensagens.ToArray())
        Assert.Null(Valor("SELECT cbpNroBenef FROM CAD_BENEF_PREVIDENCIA WHERE cbpNroBenef = '8880001'"))
    End Sub

    ' S-2400 from the menu, on the reference date 20/05/2024 for the two beneficiaries picked in
    ' the selector: the servant, never sent and marked incapable by nothing, gets an S-2400; the
    ' pensioner, sent before under her former name, gets an S-2405 with her dependant.
    <Fact>
    Public Sub S2400_Geracao()
        Dim f As MDIPrevSocial = fMdi()
        Executa("DELETE FROM ESO_CAD_BENEFICIARIO WHERE chvIdentificacao IN ('94001', '94002')",
                "DELETE FROM ESO_CAD_BENEFICIARIO_DEP WHERE chvIdentificacao IN ('94001', '94002')",
                "INSERT INTO ESO_CAD_BENEFICIARIO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, Evento, idEvento, Exportado, tpAmb, nomeTrab, sexo, nrReciboRetorno) VALUES " &
                    "('2024-02-01', '09:00:00', '0001', 1, '" & Cpf2 & "', '94002', 'S-2400', 'ID1000', 'S', 2, 'BEATRIZ ANTIGA', 'F', '1.2.0000000000000000002')")
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnueSocBnfPrev_000.PerformClick()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = Aberta(Of f77ESOS2400BeneficiarioEntPubl)()
                   Try
                       o.SSTab1.Tab = 1
                       EscolhePessoa(o.CRMATR1, "9401")
                       EscolhePessoa(o.CRMATR1, "9402")
                       o.lstDados(3).Selected(0) = True
                       o.lstDados(3).Selected(1) = True
                       o.txeDataReferencia.Text = "20/05/2024"
                       o.cmdAtualizacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("S-2400|" & Cpf1 & "|ANTONIO APOSENTADO|M|1|N", Valor("SELECT CONCAT_WS('|', Evento, cpfTrab, nomeTrab, sexo, indRetificacao, incFisMen) FROM ESO_CAD_BENEFICIARIO WHERE chvIdentificacao = '94001'"))
        Assert.Equal("S-2405|BEATRIZ PENSIONISTA|F|2024-05-20", Valor("SELECT CONCAT_WS('|', Evento, nomeTrab, sexo, dtAlteracao) FROM ESO_CAD_BENEFICIARIO WHERE chvIdentificacao = '94002' AND Exportado IS NULL"))
        Assert.Equal("03|CAIO FILHO|94004000475|M|S", Valor("SELECT CONCAT_WS('|', tpDep, nomeDep, cpfDep, sexoDep, depIRRF) FROM ESO_CAD_BENEFICIARIO_DEP WHERE chvIdentificacao = '94002'"))
        Assert.Empty(Mensagens)
    End Sub

    ' A reference date before the first month of the events (branch parameter 4) is refused:
    ' nothing is generated.
    <Fact>
    Public Sub S2400_GeracaoAntesDoInicioDosEventos_Recusa()
        Dim f As MDIPrevSocial = fMdi()
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnueSocBnfPrev_000.PerformClick()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = Aberta(Of f77ESOS2400BeneficiarioEntPubl)()
                   Try
                       o.SSTab1.Tab = 1
                       o.txeDataReferencia.Text = "15/12/2023"
                       o.cmdAtualizacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal({"Crítica: ATENÇÃO - Eventos de Alteração não podem ser gerados com data inferior a 01/01/2024!"}, Mensagens.ToArray())
        Assert.Null(Valor("SELECT Evento FROM ESO_CAD_BENEFICIARIO WHERE DtGeracao = '2023-12-15'"))
    End Sub

    ' The communication panel opens the S-2400 screen on one event (CR_IdEvento; the panel named the
    ' screen by its old name): the event's generation is listed and its rows shown.
    <Fact>
    Public Sub S2400_AbertaPeloPainelNoEvento()
        fMdi()
        Executa(fBeneficiario("S-2400", "30", "ID1240030"))
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = Global.DraneRio.My.MyProject.Forms.f77ESOS2400BeneficiarioEntPubl
                   o.CR_IdEvento = "ID1240030"
                   o.Show()
                   Try
                       Assert.Equal("30/05/2024 - 10:00:00 - 0001", o.lstLista.List(0))
                       Assert.Equal("ID1240030", o.GridHeader.TextMatrix(1, 20))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-2400 exported from the screen: the generation chosen in the month's list is written as one
    ' signed file per beneficiary, with the beneficiary's birth and address and no benefit (which
    ' S-2410 carries); the row is marked exported.
    <Fact>
    Public Sub S2400_Exportacao()
        Dim sPasta As String = fPastaXML()
        Dim f As MDIPrevSocial = fMdi()
        Dim oDoc As XmlDocument
        Executa(fBeneficiario("S-2400", "21", "ID1240001"))
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 0, "21/05/2024 - 10:00:00")
                   Try
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " "))
        oDoc = fXML(sPasta & "S2400_ID1240001.xml", "evtCdBenPrRP")
        Assert.Equal(Cpf1, No(oDoc, "//e:ideBenef/e:cpfBenef"))
        Assert.Equal("ANTONIO APOSENTADO", No(oDoc, "//e:ideBenef/e:nmBenefic"))
        Assert.Equal("1950-04-12", No(oDoc, "//e:dadosNasc/e:dtNascto"))
        Assert.Equal("RUA A", No(oDoc, "//e:endereco/e:brasil/e:dscLograd"))
        Assert.Null(No(oDoc, "//e:infoBeneficio"))
        Assert.Equal("S", Valor("SELECT Exportado FROM ESO_CAD_BENEFICIARIO WHERE idEvento = 'ID1240001'"))
    End Sub

    ' S-2405 exported from the screen (option S-2405): the pensioner's new register with the date of
    ' the change, her address and the dependant of the same generation.
    <Fact>
    Public Sub S2405_Exportacao()
        Dim sPasta As String = fPastaXML()
        Dim f As MDIPrevSocial = fMdi()
        Dim oDoc As XmlDocument
        Executa(fBeneficiario("S-2405", "22", "ID1240502"))
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 1, "22/05/2024 - 10:00:00")
                   Try
                       o.cmdExportacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " "))
        oDoc = fXML(sPasta & "S2405_ID1240502.xml", "evtCdBenefAlt")
        Assert.Equal(Cpf2, No(oDoc, "//e:ideBenef/e:cpfBenef"))
        Assert.Equal("2024-05-22", No(oDoc, "//e:alteracao/e:dtAlteracao"))
        Assert.Equal("BEATRIZ PENSIONISTA", No(oDoc, "//e:dadosBenef/e:nmBenefic"))
        Assert.Equal("20010000", No(oDoc, "//e:dadosBenef/e:endereco/e:brasil/e:cep"))
        Assert.Equal("CAIO FILHO", No(oDoc, "//e:dadosBenef/e:dependente/e:nmDep"))
    End Sub

    ' An S-2400 edited on the screen: the row clicked in the grid, Editar, the return receipt typed,
    ' Salvar.
    <Fact>
    Public Sub S2400_Edicao()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficiario("S-2400", "23", "ID1240003"))
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 0, "23/05/2024 - 10:00:00")
                   Try
                       ClicaLinha(o.GridHeader, 1)
                       Clica(o.CRTBAR1, "EDITA")
                       o.txcampo(4).Text = "1.2.0000000000000000023"
                       Clica(o.CRTBAR1, "SALVA")
                   Finally
                       If Not o.IsDisposed Then o.Close()
                   End Try
               End Sub)
        Assert.Equal("1.2.0000000000000000023", Valor("SELECT nrReciboRetorno FROM ESO_CAD_BENEFICIARIO WHERE idEvento = 'ID1240003'"))
    End Sub

    ' A whole S-2400 generation deleted from the screen: the generation chosen in the list,
    ' Excluir, confirmed.
    <Fact>
    Public Sub S2400_Exclusao()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficiario("S-2400", "24", "ID1240004"))
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 0, "24/05/2024 - 10:00:00")
                   Try
                       Clica(o.CRTBAR1, "EXCLUI")
                   Finally
                       If Not o.IsDisposed Then o.Close()
                   End Try
               End Sub)
        Assert.Contains(Mensagens, Function(m) m.Contains("exclusão de toda geração Data: 24/05/2024"))
        Assert.Null(Valor("SELECT idEvento FROM ESO_CAD_BENEFICIARIO WHERE DataGeracao = '2024-05-24'"))
    End Sub

    ' The S-3000 of an S-2400 accepted by the eSocial: exclusion mode, all rows with a receipt
    ' marked, the exclusion generated; the S-2400 is marked E.
    <Fact>
    Public Sub S2400_ExclusaoDeEventoS3000()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficiario("S-2400", "25", "ID1240005"))
        Executa("UPDATE ESO_CAD_BENEFICIARIO SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000000025' WHERE idEvento = 'ID1240005'",
                "DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000000025'")
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 0, "25/05/2024 - 10:00:00")
                   Try
                       ClicaLinha(o.GridHeader, 1)
                       o.cmdExcluiEvento.PerformClick()
                       o.cmdSelecionaTodos.PerformClick()
                       o.cmdGeraExclEvento.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("S-2400|" & Cpf1, Valor("SELECT CONCAT_WS('|', Evento, cpfTrab) FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000000025'"))
        Assert.Equal("E", Valor("SELECT Exportado FROM ESO_CAD_BENEFICIARIO WHERE idEvento = 'ID1240005'"))
        Assert.Contains(Mensagens, Function(m) m.Contains("Foi gerado o evento de exclusão"))
    End Sub

    ' The dependants of an S-2405 from the screen's button: the dependant clicked in the dialog,
    ' Editar, the name changed, Salvar.
    <Fact>
    Public Sub S2405_DependenteEditado()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficiario("S-2405", "26", "ID1240506"))
        NaTela(Sub()
                   Dim o As f77ESOS2400BeneficiarioEntPubl = fAbre2400(f, 1, "26/05/2024 - 10:00:00")
                   Try
                       ClicaLinha(o.GridHeader, 1)
                       NoDialogo(Of f77ESOS2400BenefEntPublDep)(o, Sub(d)
                           Assert.Equal("CAIO FILHO", d.grCot.TextMatrix(1, 2))
                           ClicaLinha(d.grCot, 1)
                           Clica(d.CRTBAR1, "EDITA")
                           d.txCampo(1).Text = "CAIO DE SOUZA FILHO"
                           Clica(d.CRTBAR1, "SALVA")
                           Clica(d.CRTBAR1, "SAI")
                       End Sub)
                       o.cmdDependentes.PerformClick()
                       Falhou()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("CAIO DE SOUZA FILHO", Valor("SELECT nomeDep FROM ESO_CAD_BENEFICIARIO_DEP WHERE DataGeracao = '2024-05-26'"))
    End Sub

    ' S-2410/S-2416/S-2420 from the menu for May 2024 and the two beneficiaries picked in the
    ' selector: the servant's benefit began in May (S-2410); the pension, begun before the first
    ' month of the events (an initial register), was suspended and ended in May (S-2410, S-2416,
    ' S-2420), each row in the month's competence.
    <Fact>
    Public Sub S2410_Geracao()
        Dim f As MDIPrevSocial = fMdi()
        Executa("DELETE FROM ESO_S2410_BENEF_PREVID WHERE chvIdentificacao IN ('94001', '94002')",
                "DELETE FROM ESO_S2416_BENEF_PREVID WHERE chvIdentificacao IN ('94001', '94002')",
                "DELETE FROM ESO_S2420_BENEF_PREVID WHERE chvIdentificacao IN ('94001', '94002')")
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnueSocBnfPrev_001.PerformClick()
                   Dim o As f77EsoS2410BeneficiosPrevid = Aberta(Of f77EsoS2410BeneficiosPrevid)()
                   Try
                       o.SSTab1.Tab = 1
                       o.SSTab2.Tab = 3
                       EscolhePessoa(o.CRMATR1, "9401")
                       EscolhePessoa(o.CRMATR1, "9402")
                       o.lstDados(3).Selected(0) = True
                       o.lstDados(3).Selected(1) = True
                       o.txeCompetFiltro.Text = "202405"
                       o.cmdAtualizacao.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("S-2410|" & Cpf1 & "|N|5550001|2024-05-02|0101|5200.0000|1", Valor("SELECT CONCAT_WS('|', Evento, cpfBenef, cadIni, nrBenef, dtBenef, tpBenef, vrBenef, tpPlanRP) FROM ESO_S2410_BENEF_PREVID WHERE chvIdentificacao = '94001'"))
        Assert.Equal("S|1|52998224725|202405", Valor("SELECT CONCAT_WS('|', cadIni, tpPenMorte, cpfInst, Competencia) FROM ESO_S2410_BENEF_PREVID WHERE chvIdentificacao = '94002'"))
        Assert.Equal("S-2416|2024-05-10|S|01|RECADASTRAMENTO", Valor("SELECT CONCAT_WS('|', Evento, dtBenef, indSuspensao, mtvSuspensao, dscSuspensao) FROM ESO_S2416_BENEF_PREVID WHERE chvIdentificacao = '94002'"))
        Assert.Equal("S-2420|2024-05-25|01", Valor("SELECT CONCAT_WS('|', Evento, dtBenef, mtvTermino) FROM ESO_S2420_BENEF_PREVID WHERE chvIdentificacao = '94002'"))
        Assert.Null(Valor("SELECT Evento FROM ESO_S2416_BENEF_PREVID WHERE chvIdentificacao = '94001'"))
    End Sub

    ' The export of each event of the benefits' screen writes that event: the S-2410 of the
    ' servant, the S-2416 (suspended) and the S-2420 of the pension, each signed.
    <Fact>
    Public Sub S2410_S2416_S2420_Exportacao()
        Dim sPasta As String = fPastaXML()
        Dim f As MDIPrevSocial = fMdi()
        Dim oDoc As XmlDocument
        Executa(fBeneficio("27", "S", ""))
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77EsoS2410BeneficiosPrevid
                   For iOpcao As Short = 0 To 2
                       o = fAbre2410(f, iOpcao, "27/05/2024 - 10:00:00")
                       Try
                           o.cmdExportacao.PerformClick()
                       Finally
                           o.Close()
                       End Try
                   Next
               End Sub)
        Assert.Equal(3, Mensagens.Where(Function(m) m.EndsWith("Arquivos XML gerados com sucesso em " & sPasta & " ")).Count())
        oDoc = fXML(sPasta & "S2410_ID241027.xml", "evtCdBenIn")
        Assert.Equal(Cpf1, No(oDoc, "//e:beneficiario/e:cpfBenef"))
        Assert.Equal("2024-05-02", No(oDoc, "//e:infoBenInicio/e:dtIniBeneficio"))
        Assert.Equal("0101", No(oDoc, "//e:dadosBeneficio/e:tpBeneficio"))
        Assert.Equal("5200", No(oDoc, "//e:dadosBeneficio/e:vrBeneficio"))
        Assert.Null(No(oDoc, "//e:dadosBeneficio/e:infoPenMorte"))
        oDoc = fXML(sPasta & "S2416_ID241627.xml", "evtCdBenAlt")
        Assert.Equal("5550002", No(oDoc, "//e:ideBeneficio/e:nrBeneficio"))
        Assert.Equal("01", No(oDoc, "//e:suspensao/e:mtvSuspensao"))
        oDoc = fXML(sPasta & "S2420_ID242027.xml", "evtCdBenTerm")
        Assert.Equal("2024-05-25", No(oDoc, "//e:infoBenTermino/e:dtTermBeneficio"))
        Assert.Equal("01", No(oDoc, "//e:infoBenTermino/e:mtvTermino"))
    End Sub

    ' A whole S-2410 generation deleted from the screen, confirmed.
    <Fact>
    Public Sub S2410_Exclusao()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficio("28", "", ""))
        NaTela(Sub()
                   Dim o As f77EsoS2410BeneficiosPrevid = fAbre2410(f, 0, "28/05/2024 - 10:00:00")
                   Try
                       Clica(o.CRTBAR1, "EXCLUI")
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Null(Valor("SELECT idEvento FROM ESO_S2410_BENEF_PREVID WHERE DataGeracao = '2024-05-28'"))
        Assert.NotNull(Valor("SELECT idEvento FROM ESO_S2416_BENEF_PREVID WHERE DataGeracao = '2024-05-28'"))
    End Sub

    ' The S-3000 of an S-2416 accepted by the eSocial, from the benefits' screen.
    <Fact>
    Public Sub S2416_ExclusaoDeEventoS3000()
        Dim f As MDIPrevSocial = fMdi()
        Executa(fBeneficio("29", "S", "1.2.0000000000000000029"))
        Executa("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000000029'")
        Mensagens.Clear()
        NaTela(Sub()
                   Dim o As f77EsoS2410BeneficiosPrevid = fAbre2410(f, 1, "29/05/2024 - 10:00:00")
                   Try
                       ClicaLinha(o.GridHeader, 1)
                       o.cmdExcluiEvento.PerformClick()
                       o.cmdSelecionaTodos.PerformClick()
                       o.cmdGeraExclEvento.PerformClick()
                   Finally
                       o.Close()
                   End Try
               End Sub)
        Assert.Equal("S-2416|" & Cpf2, Valor("SELECT CONCAT_WS('|', Evento, cpfTrab) FROM ESO_EXCLUSAO_EVENTOS WHERE nrReciboEvento = '1.2.0000000000000000029'"))
        Assert.Equal("E", Valor("SELECT Exportado FROM ESO_S2416_BENEF_PREVID WHERE idEvento = 'ID241629'"))
        Assert.Contains(Mensagens, Function(m) m.Contains("Foi gerado o evento de exclusão"))
    End Sub

    ' Chooses the person of registration pMatricula in a screen's selector, as typing the number and
    ' Enter does.
    Private Shared Sub EscolhePessoa(ByVal oSeletor As CRSelMat80.CRMATR, ByVal pMatricula As String)
        Dim txMatricula As TextBox = oSeletor.Controls(0).Controls.OfType(Of TextBox)().Single()
        txMatricula.Text = pMatricula
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txMatricula, New Object() {New KeyEventArgs(Keys.Enter)})
    End Sub

    ' An S-2400 or S-2405 row of the servant (the pensioner for S-2405, with her dependant) in a
    ' generation of May 2024 made on the day pDia at 10:00:00.
    Private Shared Function fBeneficiario(ByVal pEvento As String, ByVal pDia As String, ByVal pId As String) As String()
        Dim sChave As String = If(pEvento = "S-2400", "94001", "94002")
        Return New String() {
            "DELETE FROM ESO_CAD_BENEFICIARIO WHERE DataGeracao = '2024-05-" & pDia & "'",
            "DELETE FROM ESO_CAD_BENEFICIARIO_DEP WHERE DataGeracao = '2024-05-" & pDia & "'",
            "INSERT INTO ESO_CAD_BENEFICIARIO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, CodPessoa, chvIdentificacao, matricula, DtGeracao, IndExportacao, Evento, idEvento, " &
                "indRetificacao, tpAmb, procEmi, verProc, tpInscricao, nrInscricao, nomeTrab, dtAlteracao, sexo, racaCor, estadoCivil, incFisMen, dtNascto, paisNascto, paisNacionalidade, " &
                "tpLogradouroEndBR, descLogradouroEndBR, nrLogradouroEndBR, cepEndBR, codMunicipioEndBR, ufEndBR) VALUES ('2024-05-" & pDia & "', '10:00:00', '0001', 1, '" &
                If(pEvento = "S-2400", Cpf1, Cpf2) & "', " & sChave & ", '" & sChave & "', '" & sChave & "', '2024-05-" & pDia & "', 'S', '" & pEvento & "', '" & pId & "', 1, 2, 1, '8.0', 1, '11222333', '" &
                If(pEvento = "S-2400", "ANTONIO APOSENTADO', '2024-05-" & pDia & "', 'M", "BEATRIZ PENSIONISTA', '2024-05-" & pDia & "', 'F") & "', 1, 2, 'N', '1950-04-12', '105', '105', 'R', 'RUA A', '10', '20010000', '3304557', 'RJ')",
            "INSERT INTO ESO_CAD_BENEFICIARIO_DEP (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, NroDependente, tpDep, nomeDep, dtNascto, cpfDep, sexoDep, depIRRF, incFisMen) VALUES " &
                "('2024-05-" & pDia & "', '10:00:00', '0001', 1, '" & sChave & "', 1, '03', 'CAIO FILHO', '2010-01-15', '94004000475', 'M', 'S', 'N')"}
    End Function

    ' A generation of May 2024 made on the day pDia at 10:00:00 with one event of each kind: the
    ' S-2410 of the servant, the S-2416 and the S-2420 of the pension; pExportado and
    ' pRecibo (the return receipt) on each.
    Private Shared Function fBeneficio(ByVal pDia As String, ByVal pExportado As String, ByVal pRecibo As String) As String()
        Dim sComum As String = "DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial, cpfTrab, CodPessoa, chvIdentificacao, matricula, ESTipoCategoria, ESTipoVinculo, IndExportacao, " &
                               "Exportado, Evento, idEvento, indRetificacao, tpAmb, procEmi, verProc, tpInscricao, nrInscricao, nomeTrab, cpfBenef, nrBenef, dtBenef, tpBenef, nrReciboRetorno"
        Dim sGeracao As String = "'2024-05-" & pDia & "', '10:00:00', '0001', 202405, 1, "
        Dim sFim As String = "1, 1, 'S', '" & pExportado & "', "
        Return New String() {
            "DELETE FROM ESO_S2410_BENEF_PREVID WHERE DataGeracao = '2024-05-" & pDia & "'",
            "DELETE FROM ESO_S2416_BENEF_PREVID WHERE DataGeracao = '2024-05-" & pDia & "'",
            "DELETE FROM ESO_S2420_BENEF_PREVID WHERE DataGeracao = '2024-05-" & pDia & "'",
            "INSERT INTO ESO_S2410_BENEF_PREVID (" & sComum & ", cadIni, vrBenef, tpPlanRP, indDecJud, tpPenMorte) VALUES (" & sGeracao & "'" & Cpf1 & "', 9401, '94001', '9941', " & sFim &
                "'S-2410', 'ID2410" & pDia & "', 1, 2, 1, '8.0', 1, '11222333', 'ANTONIO APOSENTADO', '" & Cpf1 & "', '5550001', '2024-05-02', '0101', '" & pRecibo & "', 'N', 5200, 1, 'N', 0)",
            "INSERT INTO ESO_S2416_BENEF_PREVID (" & sComum & ", tpPlanRP, indDecJud, indSuspensao, tpPenMorte, mtvSuspensao, dscSuspensao) VALUES (" & sGeracao & "'" & Cpf2 & "', 9402, '94002', '9942', " & sFim &
                "'S-2416', 'ID2416" & pDia & "', 1, 2, 1, '8.0', 1, '11222333', 'BEATRIZ PENSIONISTA', '" & Cpf2 & "', '5550002', '2024-05-10', '0601', '" & pRecibo & "', 1, 'N', 'S', 1, '01', 'RECADASTRAMENTO')",
            "INSERT INTO ESO_S2420_BENEF_PREVID (" & sComum & ", mtvTermino) VALUES (" & sGeracao & "'" & Cpf2 & "', 9402, '94002', '9942', " & sFim &
                "'S-2420', 'ID2420" & pDia & "', 1, 2, 1, '8.0', 1, '11222333', 'BEATRIZ PENSIONISTA', '" & Cpf2 & "', '5550002', '2024-05-25', '0601', '" & pRecibo & "', '01')"}
    End Function

    ' The benefits' screen from the menu, on the event of option pOpcao (0 S-2410, 1 S-2416, 2
    ' S-2420) of May 2024, with the generation pGeracao ("dd/mm/yyyy - hh:mm:ss") chosen in the list.
    Private Shared Function fAbre2410(ByVal f As MDIPrevSocial, ByVal pOpcao As Short, ByVal pGeracao As String) As f77EsoS2410BeneficiosPrevid
        Dim o As f77EsoS2410BeneficiosPrevid
        f.mnueSocBnfPrev_001.PerformClick()
        o = Aberta(Of f77EsoS2410BeneficiosPrevid)()
        o.txeCompet.Text = "202405"
        o.opAlter(pOpcao).Value = True
        o.lstLista.ListIndex = Enumerable.Range(0, o.lstLista.ListCount).First(Function(i) o.lstLista.List(i).StartsWith(pGeracao))
        Return o
    End Function

    ' The beneficiaries' screen from the menu, on the event of option pOpcao (0 S-2400, 1 S-2405)
    ' of May 2024, with the generation pGeracao ("dd/mm/yyyy - hh:mm:ss") chosen in the list.
    Private Shared Function fAbre2400(ByVal f As MDIPrevSocial, ByVal pOpcao As Short, ByVal pGeracao As String) As f77ESOS2400BeneficiarioEntPubl
        Dim o As f77ESOS2400BeneficiarioEntPubl
        f.mnueSocBnfPrev_000.PerformClick()
        o = Aberta(Of f77ESOS2400BeneficiarioEntPubl)()
        o.opAlter(pOpcao).Value = True
        o.txeCompet.Text = "202405"
        o.lstLista.ListIndex = Enumerable.Range(0, o.lstLista.ListCount).First(Function(i) o.lstLista.List(i).StartsWith(pGeracao))
        Return o
    End Function

    ' A new folder for the XML files as company parameter 4, and the test certificate, as the
    ' company choice loads them.
    Private Function fPastaXML() As String
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-xml-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(sPasta)
        Mdi()
        Executa("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 4",
                "INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpConteudoParam) VALUES ('0001', 4, '" & sPasta & "')")
        NaTela(Sub()
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = sPasta
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   CR77LibWS_eSocial.vCaminhoCertificado = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")
               End Sub)
        Return sPasta
    End Function

    ' A signed event file, its signature checked; its elements are read with the prefix "e".
    Private Function fXML(ByVal pArquivo As String, ByVal pEvento As String) As XmlDocument
        Dim oDoc As New XmlDocument
        Dim oAssinatura As Security.Cryptography.Xml.SignedXml
        oDoc.PreserveWhitespace = True
        oDoc.Load(pArquivo)
        Assert.Equal("http://www.esocial.gov.br/schema/evt/" & pEvento & "/v_S_01_02_00", oDoc.DocumentElement.NamespaceURI)
        oAssinatura = New Security.Cryptography.Xml.SignedXml(oDoc)
        oAssinatura.LoadXml(CType(oDoc.GetElementsByTagName("Signature", Security.Cryptography.Xml.SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.True(oAssinatura.CheckSignature(New Security.Cryptography.X509Certificates.X509Certificate2(Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO"), ""), True))
        Return oDoc
    End Function

    ' The text of the element at pCaminho (prefix "e" for the event's namespace), or Nothing.
    Private Function No(ByVal oDoc As XmlDocument, ByVal pCaminho As String) As String
        Dim oNs As New XmlNamespaceManager(oDoc.NameTable)
        oNs.AddNamespace("e", oDoc.DocumentElement.NamespaceURI)
        Dim oNo As XmlNode = oDoc.SelectSingleNode(pCaminho, oNs)
        Return If(oNo Is Nothing, Nothing, oNo.InnerText)
    End Function

    ' Clicks the tree's node of key pChave as a user does.
    Private Shared Sub ClicaNo(ByVal oArvore As VBLibrary.VB6TreeView, ByVal pChave As String)
        Dim oNo As TreeNode = CType(oArvore, TreeView).Nodes.Find(pChave, True).Single()
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oArvore, New Object() {New TreeNodeMouseClickEventArgs(oNo, MouseButtons.Left, 1, 0, 0)})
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

    ' Clicks a grid row as a user does: the row becomes current and the grid raises Click.
    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        oGrade.Row = iLinha
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oGrade, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function Aberta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ' Clicks a toolbar button as a user does: nothing happens when it is hidden or disabled.
    Private Shared Sub Clica(ByVal oBarra As CRToolBar80.CRTBAR, ByVal sChave As String)
        oBarra.Controls.OfType(Of ToolStrip)().Single().Items(sChave).PerformClick()
    End Sub

    Private Shared Sub Executa(ParamArray pSQL() As String)
        NaTela(Sub()
                   For Each sSQL As String In pSQL
                       HSIS.BDConexao.Execute(sSQL)
                   Next
               End Sub)
    End Sub

    ' The first column of the first row, or Nothing when there is no row.
    Private Shared Function Valor(ByVal sSQL As String) As String
        Return NaTela(Function()
                          Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(sSQL)
                          If rs.EOF Then Return Nothing
                          Return CStr(rs.Fields(0).Value)
                      End Function)
    End Function

End Class
