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
''' (94001) and a pensioner with a dependant (94002).
''' </summary>
Public Class BeneficiosTests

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
        "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES ('0001', 94003, 'CARLOS SERVIDOR', 1, 9403, 0, '1')",
        "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte) VALUES " &
            "(94001, 1, '0101', '5550001', '2024-05-02', 5200.00, 1, 0, 0)",
        "INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio, cbpVlrBenef, cbpTpPlanRP, cbpIndDecJud, cbpTpPenMorte, " &
            "cbpPenMorteCpfInst, cbpPenMorteDtObito, cbpDataAlteracao, cbpIndSuspensao, cbpMtvSuspensao, cbpDescrSuspensao, cbpDataFim, cbpMotivoFim) VALUES " &
            "(94002, 1, '0601', '5550002', '2023-06-01', 3100.00, 1, 0, 1, '52998224725', '2023-05-20', '2024-05-10', 1, 1, 'RECADASTRAMENTO', '2024-05-25', '01')",
        "INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depCPFNumeroDigito, depSexoDepend, depESTpDepESocial, depValidoIRRF, depIdadeLimiteIRRF) VALUES " &
            "(94002, 1, 'CAIO FILHO', '2010-01-15', '" & "94003000340" & "', '0', '03', 1, 21)",
        "INSERT INTO CARACTERISTICA (carCodCarac, carCodigo, carDescricao) VALUES ('TPBNPRPP', '0101', 'APOSENTADORIA POR IDADE'), ('TPBNPRPP', '0601', 'PENSAO POR MORTE'), " &
            "('TPCEBNPR', '01', 'OBITO')"}

    ' What the generations read, set again for each test (other tests change them): the employer's
    ' S-1000 generated, branch parameters 4 (first month of the events), 20 and 630 (restricted
    ' production, the session's environment).
    Private Shared ReadOnly aParametros As String() = {
        "DELETE FROM ESO_CTR_GER_EVENTO WHERE cgeCodEmpresa = '0001' AND cgeEvento = 'S-1000'",
        "INSERT INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ('0001', 'S-1000', '2024-01-10', 0)",
        "DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial IN (4, 20, 630)",
        "INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('0001', 1, 4, 'Início dos eventos', '202401'), " &
            "('0001', 1, 20, 'Natureza Jurídica', '1031'), ('0001', 1, 630, 'Ambiente', '2')"}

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

    ' S-2400 from the menu, on the reference date 20/05/2024 for the two beneficiaries picked in
    ' the selector: the servant, never sent, gets an S-2400; the pensioner, sent before under her
    ' former name, gets an S-2405 with her dependant.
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
        Assert.Equal("S-2400|" & Cpf1 & "|ANTONIO APOSENTADO|M|1", Valor("SELECT CONCAT_WS('|', Evento, cpfTrab, nomeTrab, sexo, indRetificacao) FROM ESO_CAD_BENEFICIARIO WHERE chvIdentificacao = '94001'"))
        Assert.Equal("S-2405|BEATRIZ PENSIONISTA|F|2024-05-20", Valor("SELECT CONCAT_WS('|', Evento, nomeTrab, sexo, dtAlteracao) FROM ESO_CAD_BENEFICIARIO WHERE chvIdentificacao = '94002' AND Exportado IS NULL"))
        Assert.Equal("03|CAIO FILHO|94003000340|M|S", Valor("SELECT CONCAT_WS('|', tpDep, nomeDep, cpfDep, sexoDep, depIRRF) FROM ESO_CAD_BENEFICIARIO_DEP WHERE chvIdentificacao = '94002'"))
        Assert.Empty(Mensagens)
    End Sub

    ' Chooses the person of registration pMatricula in a screen's selector, as typing the number and
    ' Enter does.
    Private Shared Sub EscolhePessoa(ByVal oSeletor As CRSelMat80.CRMATR, ByVal pMatricula As String)
        Dim txMatricula As TextBox = oSeletor.Controls(0).Controls.OfType(Of TextBox)().Single()
        txMatricula.Text = pMatricula
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txMatricula, New Object() {New KeyEventArgs(Keys.Enter)})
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
