Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

' The CAGED and SEFIP files, generated through their screens' own buttons for March 2024: three
' workers of company 0001, one hired in the month, one dismissed in it and one employed before.
' The dismissed one has no FGTS termination cause and the hired one no cargo, which the code
' reports as occurrences.
Public Class CagedGfipTests
    Implements IClassFixture(Of BaseLimpa)

    <Fact>
    Public Sub Caged_GravaArquivoComCabecalhoEstabelecimentoEMovimentos()
        ' Each call makes a fresh, uniquely named temporary folder, so no file from an earlier run
        ' can be read by mistake.
        Dim sArquivo As String = fArquivoNovo("CGED2024.M03")
        Dim asLinhas() As String

        ' sDados resets and loads the company's data before the screen opens.
        sDados()
        sGeraCaged(sArquivo)

        asLinhas = File.ReadAllLines(sArquivo)
        ' Every record is fixed-width, at 240 characters.
        Assert.True(asLinhas.All(Function(l) l.Length = 240))
        Assert.Equal(New String() {"A", "B", "C", "C"}, asLinhas.Select(Function(l) l.Substring(0, 1)).ToArray())
        ' Numbered 00001 upward in file order; the header counts one B and two C records.
        Assert.Equal(New String() {"00001", "00002", "00003", "00004"}, asLinhas.Select(Function(l) l.Substring(16, 5)).ToArray())
        ' The competence month and year in the header, at zero-based offsets 9 and 11.
        Assert.Equal("03", asLinhas(0).Substring(9, 2))
        Assert.Equal("2024", asLinhas(0).Substring(11, 4))
        Assert.Equal("0000100002", asLinhas(0).Substring(138, 10))
        ' Record B carries the branch CNPJ that sDados writes into FILIAL.
        Assert.Equal("11222333000181", asLinhas(1).Substring(2, 14))
        ' The C records: PIS, movement type (10 first job, 31 dismissal) and dismissal day.
        Dim oAdm As String = asLinhas.Single(Function(l) l.StartsWith("C") And l.Substring(21, 11) = "22222222222")
        Dim oDem As String = asLinhas.Single(Function(l) l.StartsWith("C") And l.Substring(21, 11) = "33333333333")
        Assert.Equal("10", oAdm.Substring(65, 2))
        ' The admission date in ddmmyyyy form, from the '2024-03-04' that sTrabalhador entered for
        ' 9002.
        Assert.Equal("04032024", oAdm.Substring(57, 8))
        Assert.Equal("31", oDem.Substring(65, 2))
        ' Day 20 of the dismissal, from 9003's '2024-03-20'.
        Assert.Equal("20", oDem.Substring(67, 2))
        ' CBO 252105 comes from cargo ANALISTA in CES_CARGO.
        Assert.Equal("252105", oDem.Substring(130, 6))
        ' Worker 9002 has no cargo. The C record is still written, and the code logs one
        ' occurrence for that person.
        Assert.Equal(1, fConta("SELECT COUNT(*) FROM CAGED_OCORR WHERE cgdCodEmpresa = ? AND cgdCodPessoa = 9002 AND cgdOcorrencia = 'Código de Cargo inválido'", HSIS.CodEmpresa))
    End Sub

    <Fact>
    Public Sub Caged_TelefoneDaFilialForaDoFormato_NaoGravaRegistros()
        Dim sArquivo As String = fArquivoNovo("CGED2024.M03")

        sDados()
        ' Overwrites the '21-55551234' that sDados set with a phone that has no hyphen.
        sExecuta("UPDATE FILIAL SET filTelefone = '2125551234' WHERE filCodEmpresa = ? AND filNroFilial = 1", HSIS.CodEmpresa)
        ' Clears the message list so the assertion sees only messages from this generation.
        Mensagens.Clear()
        sGeraCaged(sArquivo)

        Assert.Contains(Mensagens, Function(m) m.Contains("Telefone da filial fora do formato DDD-número!"))
        ' No support rows and an empty file show that the check stops the run before any record is
        ' written. FileInfo.Length also requires the file to exist, so the test expects the file
        ' to be created even then.
        Assert.Equal(0, fConta("SELECT COUNT(*) FROM CAGED_APOIO WHERE capCodEmpresa = ?", HSIS.CodEmpresa))
        Assert.Equal(0, New FileInfo(sArquivo).Length)
    End Sub

    <Fact>
    Public Sub Sefip_GravaArquivoDaCompetencia()
        Dim sArquivo As String = fArquivoNovo("SEFIP.RE")
        Dim asLinhas() As String
        ' Declared outside the lambdas so the form created inside NaTela can be used by the later
        ' calls.
        Dim f As f77Gfip8 = Nothing

        sDados()
        Mdi()
        NaTela(Sub()
                   f = New f77Gfip8
                   f.Show()
                   ' Collection code 115 is the grpCodRecolhimento of GPS group 1 in sDados.
                   sPreencheSefip(f, "115")
               End Sub)
        ' Called outside NaTela because sClicaSalvando runs the click itself and needs its timer
        ' running meanwhile.
        sClicaSalvando(f.cmdGeraSefip, sArquivo)
        NaTela(Sub() f.Close())

        asLinhas = File.ReadAllLines(sArquivo)
        ' SEFIP records are 360 characters and each ends in "*".
        Assert.True(asLinhas.All(Function(l) l.Length = 360 And l.EndsWith("*")))
        ' Not reported before, each worker's address goes out in a 14 (changes are generated).
        Assert.Equal(New String() {"00", "10", "12", "14", "14", "14", "30", "30", "30", "90"}, asLinhas.Select(Function(l) l.Substring(0, 2)).ToArray())
        ' Header: responsible's registration, competence and collection code.
        Assert.Equal("11222333000181", asLinhas(0).Substring(55, 14))
        ' The competence 202403 followed by collection code 115, at offset 291.
        Assert.Equal("202403115", asLinhas(0).Substring(291, 9))
        ' "1" followed by the 14-digit CNPJ 11222333000181.
        Assert.Equal("111222333000181", asLinhas(1).Substring(2, 15))
        ' Workers in PIS order, category 01, pay without 13th salary in cents.
        Dim asTrab() As String = asLinhas.Where(Function(l) l.StartsWith("30")).ToArray()
        Assert.Equal(New String() {"11111111111", "22222222222", "33333333333"}, asTrab.Select(Function(l) l.Substring(32, 11)).ToArray())
        ' Pay of 3000.00 is 300000 cents, zero-padded to 15 digits.
        Assert.True(asTrab.All(Function(l) l.Substring(51, 2) = "01" And l.Substring(167, 15) = "000000000300000"))
        ' The dismissed worker has no FGTS cause: an occurrence and no movement record.
        Assert.Equal(1, fConta("SELECT COUNT(*) FROM REMAG_OCORR WHERE rocCodEmpresa = ? AND rocCodPessoa = 9003 AND rocOcorrencia = 'Rescisão sem Motivo Cadastrado'", HSIS.CodEmpresa))
        ' What was reported becomes the next month's baseline.
        Assert.Equal(3, fConta("SELECT COUNT(*) FROM REMAG_LOG WHERE rmlDataCompet = 202403 AND rmlCodPessoa BETWEEN 9001 AND 9003"))
    End Sub

    <Fact>
    Public Sub SefipRateio_GravaUmRegistroPorTomadorDoRateio()
        Dim sArquivo As String = fArquivoNovo("SEFIP.RE")
        Dim asLinhas() As String
        Dim f As f77Gfip8Rateio = Nothing

        sDados()
        ' Worker 9001 is apportioned between lotação 1 (its own GPS group) and lotação 2, the GPS
        ' group of a service taker.
        sExecuta("INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao, grpCodFPAS, grpCodTerceiros, grpAliqSAT, grpCodRecolhimento, grpTipoRecolhimento," &
                 " grpTipoEmpresaTomador, grpcodcgctomador, grpRazaoSocialTomador, grpCodCEIRecolhCEI, grpCodCeiTomador) VALUES (?, 2, 'TOMADOR', 515, '0115', 2, 150, 1, '1'," &
                 " '44555666000199', 'CLIENTE SA', '', '')", HSIS.CodEmpresa)
        ' Two rows of 1500 each for worker 9001, one per lotação, which add up to his 3000 pay.
        For Each sLotac As String In New String() {"1", "2"}
            sExecuta("INSERT INTO RATEIO_LOTAC (rtlCodEmpresa, rtlCodPessoa, rtlNroFilial, rtlCodLotacao, rtlDataCompet, rtlTipoFolha, rtlTipoFolhaSecund, rtlDtInicVigencia," &
                     " rtlDtFimVigencia, rtlCaracFolha, rtlCodigoRubrica, rtlValorMonetario) VALUES (?, 9001, 1, ?, 202403, '0101', '0101', '2024-03-01', '2024-03-31', 1, 1, 1500)",
                     HSIS.CodEmpresa, sLotac)
        Next
        Mdi()
        NaTela(Sub()
                   f = New f77Gfip8Rateio
                   f.Show()
                   ' Collection code 150 matches GPS group 2 inserted above.
                   sPreencheSefip(f, "150")
               End Sub)
        sClicaSalvando(f.cmdGeraSefip, sArquivo)
        NaTela(Sub() f.Close())

        asLinhas = File.ReadAllLines(sArquivo)
        Assert.True(asLinhas.All(Function(l) l.Length = 360))
        ' Each service taker gets its 20 and 21 and the worker's share of the pay in a 30 line.
        Dim asTom() As String = asLinhas.Where(Function(l) l.StartsWith("20")).Select(Function(l) l.Substring(17, 15)).ToArray()
        ' "1" followed by each CNPJ: the company's own CNPJ first, then the service taker's.
        Assert.Equal(New String() {"111222333000181", "144555666000199"}, asTom)
        Dim asTrab() As String = asLinhas.Where(Function(l) l.StartsWith("30") And l.Substring(32, 11) = "11111111111").Select(Function(l) l.Substring(17, 15) & l.Substring(167, 15)).ToArray()
        ' Each line joins the taker's registration with the worker's pay. For example,
        ' "144555666000199" followed by "000000000150000" is 1500.00 for the service taker.
        Assert.Equal(New String() {"111222333000181000000000150000", "144555666000199000000000150000"}, asTrab)
    End Sub

    ' The CAGED screen with competence 2024/03 processed monthly (not by admission dates), every
    ' person type, generated into pArquivo.
    Private Sub sGeraCaged(ByVal pArquivo As String)
        Dim f As f77Caged40Port768 = Nothing

        Mdi()
        NaTela(Sub()
                   f = New f77Caged40Port768
                   f.Show()
                   f.txeCompet.Text = "2024/03"
                   ' Setting Text from code raises no LostFocus, so the handler is run directly.
                   sChama(f, "txeCompet_LostFocus")
                   f.opGeracao(1).Value = True
                   f.cmdSelTodos.PerformClick()
               End Sub)
        ' Kept outside NaTela for the same reason as in the SEFIP tests: the click and its save
        ' dialog are handled inside sClicaSalvando.
        sClicaSalvando(f.cmdGeraCaged, pArquivo)
        NaTela(Sub() f.Close())
    End Sub

    ' The SEFIP screen's fields for March 2024: competence, the month's payroll marked as GFIP in
    ' the grid, collection code, category 01, FGTS and social security collected on time.
    Private Sub sPreencheSefip(ByVal f As Object, ByVal pCodRec As String)
        ' f is typed Object and bound late, so the same steps work on both f77Gfip8 and
        ' f77Gfip8Rateio.
        f.txeCompet.Text = "2024/03"
        sChama(f, "txeCompet_LostFocus")
        ' The steps follow the user's order: the competence first, then the payroll search that
        ' fills grCot, and only then the click on row 1, column 2.
        sChama(f, "sBuscaFolhas")
        f.grCot.Row = 1
        f.grCot.Col = 2
        sChama(f, "grCot_Click")
        f.txCodRec.Text = pCodRec
        f.txCategTra.Text = "01"
        f.opIndRecFgts(0).Value = True
        f.opIndRecGrps(0).Value = True
    End Sub

    ' Runs one of the screen's own event procedures or routines.
    Private Sub sChama(ByVal f As Object, ByVal pMetodo As String)
        ' Only non-public instance methods are found. If the name isn't found, GetMethod returns
        ' Nothing and the Invoke call fails. Invoke passes no arguments, so each named method must
        ' take none.
        f.GetType().GetMethod(pMetodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    ' Clicks pBotao and answers the save dialog it opens with pArquivo.
    Private Sub sClicaSalvando(ByVal pBotao As Button, ByVal pArquivo As String)
        ' PerformClick does not return while the modal save dialog is open, so a timer answers it
        ' from another thread, checking every 200 ms.
        Dim tmr As Timers.Timer = New Timers.Timer(200)

        AddHandler tmr.Elapsed, Sub()
                                    Try
                                        NaTela(Sub()
                                                   ' Takes a copy of the list, because clicking Save
                                                   ' closes a form while the loop is running.
                                                   For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                       If d.Modal AndAlso d.GetType().FullName.EndsWith("DialogForm") Then
                                                           ' Stopped before the dialog is filled, so a later
                                                           ' tick can't act on it a second time.
                                                           tmr.Stop()
                                                           ' The exact-type check excludes ComboBox subclasses.
                                                           ' The first plain ComboBox with DropDown style is
                                                           ' the one that takes the file name.
                                                           d.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = pArquivo
                                                           ' Finds the button by its caption "Save".
                                                           d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                                       End If
                                                   Next
                                               End Sub)
                                    Catch
                                    End Try
                                End Sub
        tmr.Start()
        NaTela(Sub() pBotao.PerformClick())
        ' Stops the timer once the click returns, whether or not a dialog appeared.
        tmr.Stop()
    End Sub

    ' Company 0001's parameters, GPS group, payroll of March 2024 and the three workers, each with
    ' pay 3000.00 in that payroll.
    Private Sub sDados()
        Dim sEmp As String

        Mdi()
        ' Read after Mdi, whose sign-in sets the company for the session.
        sEmp = HSIS.CodEmpresa
        For Each sTabela As String In New String() {"PARAMETRO_EMPRESA WHERE parEmpCodEmpresa", "PARAMETRO_FILIAL WHERE parFilCodEmpresa", "GPRS WHERE grpCodEmpresa",
                                                    "PARAMCALC WHERE pclCodEmpresa", "TIPOFOLHA WHERE tflCodEmpresa", "CES_CARGO WHERE CodEmpresa", "RGL_HORARIO WHERE CodEmpresa",
                                                    "RGL_GRUPO_HORARIO WHERE CodEmpresa", "RUBRICA WHERE rubCodEmpresa", "FICHAFINANC_HEADER WHERE fihCodEmpresa",
                                                    "RATEIO_LOTAC WHERE rtlCodEmpresa", "MATRICULA_EXTERNA WHERE mteCodEmpresa", "HIST_MOVIMENTACAO WHERE hmvCodEmpresa"}
            ' Each fragment ends in its key column, so appending " = ?" deletes the company's
            ' rows, with the code bound as the parameter.
            sExecuta("DELETE FROM " & sTabela & " = ?", sEmp)
        Next
        For Each sTabela As String In New String() {"PESSOA_PESS WHERE pesCodPessoa", "PESSOA_FISICA WHERE pfiCodPessoa", "PESSOA_FUNC WHERE pfuCodPessoa",
                                                    "PESSOA_FIS_FUNC WHERE pffCodPessoa", "FICHAFINANC_DETALHE WHERE finCodPessoa", "REMAG_LOG WHERE rmlCodPessoa"}
            ' Persons above 9000 cover 9001 to 9003 created below, and also any other person codes
            ' above 9000.
            sExecuta("DELETE FROM " & sTabela & " > 9000")
        Next
        ' These rows are not keyed by company, so they are removed by their own keys before being
        ' inserted again below.
        sExecuta("DELETE FROM GRUPAMENTO_RUBRICA WHERE grrCodGrupo = 12")
        sExecuta("DELETE FROM TIPO_PESSOA WHERE tppCodTipoPessoa = 'EMP'")

        ' Branch 1 gets a full address and a phone in DDD-number form, which the phone test then
        ' replaces.
        sExecuta("UPDATE FILIAL SET filCGCCompleto = '11222333000181', filEndRua = 'RUA DAS FLORES', filEndNumero = '10', filEndComplem = '', filEndBairro = 'CENTRO'," &
                 " filEndCidade = 'RIO DE JANEIRO', filEndEstado = 'RJ', filEndCEP = '20000000', filTelefone = '21-55551234' WHERE filCodEmpresa = ? AND filNroFilial = 1", sEmp)
        ' SEFIP (company 3-6, 10-13; branch 1-3, 6-8) and CAGED (company 15-18; branch 10-13).
        For Each a As String() In {New String() {"3", "1"}, New String() {"4", "1"}, New String() {"5", "MARIA CONTATO"}, New String() {"6", "2155551234"},
                                   New String() {"10", "rh@empresa.com.br"}, New String() {"11", "1"}, New String() {"12", "1"}, New String() {"13", "11222333000181"},
                                   New String() {"15", "1"}, New String() {"16", "1"}, New String() {"18", "1"}}
            ' Each pair is the parameter's sequence number and its content.
            sExecuta("INSERT INTO PARAMETRO_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpConteudoParam) VALUES (?, ?, ?)", sEmp, a(0), a(1))
        Next
        For Each a As String() In {New String() {"1", "12345678901234"}, New String() {"2", "1"}, New String() {"3", "6201501"}, New String() {"6", "1"},
                                   New String() {"7", "N"}, New String() {"8", "N"}, New String() {"10", "2"}, New String() {"11", "2"}, New String() {"12", "2"},
                                   New String() {"13", "6201501"}}
            sExecuta("INSERT INTO PARAMETRO_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilConteudoParam) VALUES (?, 1, ?, ?)", sEmp, a(0), a(1))
        Next
        sExecuta("INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao, grpCodFPAS, grpCodTerceiros, grpAliqSAT, grpCodRecolhimento, grpTipoRecolhimento, grpTipoEmpresaTomador," &
                 " grpCodCEIRecolhCEI, grpcodcgctomador, grpCodCeiTomador) VALUES (?, 1, 'MATRIZ', 515, '0115', 2, 115, 1, '0', '', '', '')", sEmp)
        sExecuta("INSERT INTO TIPOFOLHA (tflCodEmpresa, tflCodFolha, tflDenominacao, tflTipoFolha) VALUES (?, '0101', 'FOLHA MENSAL', 1)", sEmp)
        sExecuta("INSERT INTO PARAMCALC (pclCodEmpresa, pclDataCompetencia, pclCodFolha, pclDtInicVigencia, pclCaracFolha, pclDtFimVigencia, pclValidFolha, pclReserva)" &
                 " VALUES (?, 202403, 101, '2024-03-01', 1, '2024-03-31', 0, '1')", sEmp)
        sExecuta("INSERT INTO RUBRICA (rubCodEmpresa, rubCodigoRubrica, rubDenominacao, rubVinculacao) VALUES (?, 1, 'SALARIO', 'RemCaged')", sEmp)
        ' The SEFIP with apportionment by lotação (module option 6/8 = 1).
        sExecuta("DELETE FROM OPCAO_MODULO WHERE opmNroModulo = 6 AND opmNroOpcao = 8")
        sExecuta("INSERT INTO OPCAO_MODULO (opmNroModulo, opmNroOpcao, opmConteudo) VALUES (6, 8, '1')")
        sExecuta("INSERT INTO GRUPAMENTO_RUBRICA (grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica, grrFatorMultipl, grrFatorDivisao) VALUES (12, 3, 1, 1, 1)")
        ' CBO 252105 is what the CAGED C record carries for the ANALISTA cargo.
        sExecuta("INSERT INTO CES_CARGO (CodEmpresa, CodCargo, Denominacao, CodCBO) VALUES (?, 'ANALISTA', 'ANALISTA', '252105')", sEmp)
        sExecuta("INSERT INTO RGL_GRUPO_HORARIO (CodEmpresa, CodGrupo, CHMensal, CHSemanal) VALUES (?, 1, 220, 44)", sEmp)
        sExecuta("INSERT INTO RGL_HORARIO (CodEmpresa, CodHorario, CodGrupo, TipoJornada) VALUES (?, 1, 1, 0)", sEmp)
        sExecuta("INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro) VALUES ('EMP', 'EMPREGADO', 1, 1)")

        ' 9001 employed since 2020; 9002 hired on 04/03/2024 as first job, with no cargo; 9003
        ' dismissed on 20/03/2024 without cause (CAGED 31) and with no FGTS cause.
        sTrabalhador(sEmp, 9001, "JOAO DA SILVA", "11111111111", "2020-01-10", "ANALISTA", Nothing, Nothing)
        sTrabalhador(sEmp, 9002, "MARIA SOUZA", "22222222222", "2024-03-04", Nothing, Nothing, "10")
        sTrabalhador(sEmp, 9003, "PEDRO SANTOS", "33333333333", "2019-06-01", "ANALISTA", "2024-03-20", Nothing)
    End Sub

    Private Sub sTrabalhador(ByVal pEmp As String, ByVal pCod As Integer, ByVal pNome As String, ByVal pPis As String, ByVal pAdmissao As String,
                             ByVal pCargo As String, ByVal pRescisao As String, ByVal pTpAdmCaged As String)
        ' The external registration is the code minus 9000, so 9002 becomes 2. The same value is
        ' used for pesMatrExterna and pffNroRegistro.
        sExecuta("INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES (?, ?, ?, 1, ?, 0, '1')",
                 pEmp, pCod, pNome, pCod - 9000)
        sExecuta("INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesTipoPessoa, pesEndRua, pesEndNumero, pesEndBairro, pesEndCidade," &
                 " pesEndEstado, pesEndCEP) VALUES (?, ?, 1, ?, 'EMP', 'RUA A', '1', 'CENTRO', 'RIO DE JANEIRO', 'RJ', '20000001')", pCod, pNome, pCod - 9000)
        ' The CPF is "0000000" followed by the code, so 9001 gives the 11 digits 00000009001.
        sExecuta("INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo, pfiGrauInstrucao, pfiCTPSNumero, pfiCTPSSerie," &
                 " pfiCTPSEstado, pfiDeficFisico) VALUES (?, ?, ?, '1990-05-15', '1', '40', '1234567', '00012', 'RJ', 0)", pCod, "0000000" & pCod, pPis)
        sExecuta("INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuESCodCateg, pfuTipoSalario) VALUES (?, '1', ?, '101', '2')", pCod, pAdmissao)
        ' CAGED cause "31" is entered only when a dismissal date is given. Otherwise the cause is
        ' Nothing, like the cargo and admission type passed as Nothing.
        sExecuta("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo, pffCodHorario, pffDtRescisao, pffValorSalario, pffRacaCor, pffCAGEDTpAdmissao," &
                 " pffCAGEDCausaResc) VALUES (?, ?, ?, 1, ?, 3000, '2', ?, ?)", pCod, pCod - 9000, pCargo, pRescisao, pTpAdmCaged, If(pRescisao Is Nothing, Nothing, "31"))
        ' The payroll header and detail place each worker in the 202403 monthly payroll, with
        ' 3000.00 in rubric 1.
        sExecuta("INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia," &
                 " fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGRPS, fihDataPagto) VALUES (?, ?, 202403, '0101', '0101', '2024-03-01', '2024-03-31', 1, 1, '1', 1, '2024-04-05')",
                 pEmp, pCod)
        sExecuta("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finDtFimVigencia, finCaracFolha," &
                 " finCodigoRubrica, finValorMonetario) VALUES (?, 202403, '0101', '0101', '2024-03-01', '2024-03-31', 1, 1, 3000)", pCod)
    End Sub

    ''' <summary>
    ''' Each value is appended as a 255-character varchar input parameter and bound to the ? marks
    ''' in order, numbers included. Statements with no ? run with no parameters.
    ''' </summary>
    Private Sub sExecuta(ByVal pSQL As String, ParamArray pValores() As Object)
        Dim oCmd As New ADODB.Command

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSQL
        For Each vValor As Object In pValores
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, vValor))
        Next
        oCmd.Execute()
    End Sub

    Private Function fConta(ByVal pSQL As String, ParamArray pValores() As Object) As Integer
        Dim oCmd As New ADODB.Command

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSQL
        For Each vValor As Object In pValores
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, vValor))
        Next
        ' Returns the first column of the first row, converted to Integer. It is used here only
        ' for COUNT(*).
        Return CInt(oCmd.Execute().Fields(0).Value)
    End Function

    Private Function fArquivoNovo(ByVal pNome As String) As String
        ' The "N" format gives 32 hex digits with no hyphens. Only the folder is created; the file
        ' is left for the screen to write.
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-caged-gfip-" & Guid.NewGuid().ToString("N"))

        Directory.CreateDirectory(sPasta)
        Return Path.Combine(sPasta, pNome)
    End Function

End Class
