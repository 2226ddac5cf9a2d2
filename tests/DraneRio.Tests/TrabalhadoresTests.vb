Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio
Imports DraneRio.CR77LibLogin

' The worker event screens: admissions and the initial load (S-2190, S-2200, S-2300), the
' alterations (S-2205, S-2206, S-2306) and the terminations (S-2299, S-2399) with their closing
' reports, opened from the main window's menus and driven through their own handlers. Each test
' enters its workers (persons 92001..92004, person types 92/93, payroll 0301 of 2024/04).
Public Class TrabalhadoresTests
    Implements IClassFixture(Of BaseLimpa)
    Implements IDisposable

    ''' <summary>
    ''' The folder ends with the directory separator, so names can be appended to it directly. xUnit
    ''' builds a new instance for each test, so each test gets its own folder, and the XML files
    ''' counted in it are that test's alone.
    ''' </summary>
    Private ReadOnly mPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-trab-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' The company of the session; every statement of the test is scoped to it.
    ''' </summary>
    Private mEmp As String
    ''' <summary>
    ''' mTemp holds the session's temp folder so that Dispose can put it back.
    ''' </summary>
    Private mTemp As String

    Public Sub New()
        ' Mdi is called before HSIS.CodEmpresa is read.
        Mdi()
        mEmp = HSIS.CodEmpresa
        Directory.CreateDirectory(mPasta)
        ' Entries that contain a space already carry their own WHERE clause, ESO_CTR_GER_EVENTO
        ' with its cgeCodEmpresa column. The others are limited to the company by CodEmpresa.
        For Each t In {"ESO_CAD_TRABALHADOR", "ESO_CAD_TRABALHADOR_DEP", "ESO_EXCLUSAO_EVENTOS", "ESO_CTR_GER_EVENTO WHERE cgeCodEmpresa = '" & mEmp & "'",
                       "ESO_S2299_REMUN", "ESO_S2299_REMUN_REC", "ESO_S2299_REMUN_REC_ITENS", "ESO_S2299_REMUN_PROC_JUDICIAL",
                       "ESO_S2299_REMUN_OUTR_REM_MV", "ESO_S2299_REMUN_REC_PA", "ESO_S2299_REMUN_REC_ITENS_PA",
                       "ESO_S2399_REMUN", "ESO_S2399_REMUN_REC", "ESO_S2399_REMUN_REC_ITENS"}
            Sql("DELETE FROM " & If(t.Contains(" "), t, t & " WHERE CodEmpresa = '" & mEmp & "'"))
        Next
        ' The company is given control rows for S-1000, S-1010 and S-1020, dated 2024-01-01 with
        ' cgeAlterado 0.
        For Each e In {"S-1000", "S-1010", "S-1020"}
            Sql("INSERT INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ('" & mEmp & "', '" & e & "', '2024-01-01', 0)")
        Next
        ' Branch 1: eSocial since 2018/01, periodic events since 2018/05, restricted environment,
        ' payroll items read from the payroll record (650 = 1); company: XML folder.
        Parametro(1, "201801") : Parametro(2, "201805") : Parametro(630, "2") : Parametro(650, "1")
        ' mAntes is filled by its field initializer before this body runs. Its statements are
        ' replayed in order in Dispose: the delete first, then the insert of the old row, if any.
        mAntes.Add("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '" & mEmp & "' AND EmpNroSequencial = 4")
        ' The old row is read back with its name and content, so that it can be restored exactly
        ' as it was.
        If Valor("SELECT COUNT(*) FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '" & mEmp & "' AND EmpNroSequencial = 4") <> "0" Then
            mAntes.Add("INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpNomeParam, EmpConteudoParam) VALUES ('" & mEmp & "', 4, '" &
                       Valor("SELECT EmpNomeParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '" & mEmp & "' AND EmpNroSequencial = 4") & "', '" &
                       Valor("SELECT EmpConteudoParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '" & mEmp & "' AND EmpNroSequencial = 4") & "')")
        End If
        Sql("DELETE FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '" & mEmp & "' AND EmpNroSequencial = 4")
        ' Company parameter 4 now points at mPasta, the folder every XML of the test is looked for
        ' in.
        Sql("INSERT INTO ESO_PARAMETRO_EMPRESA (EmpCodEmpresa, EmpNroSequencial, EmpConteudoParam) VALUES ('" & mEmp & "', 4, '" & mPasta & "')")
        Sql("DELETE FROM TIPO_PESSOA WHERE tppCodTipoPessoa IN ('92', '93')")
        ' Person type 92 has tppESTipoVinculo 1 and category 1; type 93 has 2 and 7. SemVinculo
        ' later moves persons to 93.
        Sql("INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppESParticipaESocial, tppESTipoVinculo, tppESTipoCategoria, tppESTpRegimePrev) VALUES ('92', 'EMPREGADO', 1, 1, 1, 1, 1), ('93', 'SEM VINCULO', 1, 1, 2, 7, 1)")
        Sql("DELETE FROM CARACTERISTICA WHERE carCodCarac = 'TIPOSAL' AND carCodigo = '92'")
        Sql("INSERT INTO CARACTERISTICA (carCodCarac, carCodigo, carDescricao, carCodPTE) VALUES ('TIPOSAL', '92', 'MENSALISTA', '5')")
        Sql("DELETE FROM RGL_HORARIO WHERE CodEmpresa = '" & mEmp & "' AND CodHorario = 92")
        ' Schedule 92 belongs to group 92, which the next insert gives 220 monthly and 44 weekly
        ' hours. Pessoa puts every person on this schedule.
        Sql("INSERT INTO RGL_HORARIO (CodEmpresa, CodHorario, CodGrupo, TipoJornada, ESTipoJornada) VALUES ('" & mEmp & "', 92, 92, 0, 2)")
        Sql("DELETE FROM RGL_GRUPO_HORARIO WHERE CodEmpresa = '" & mEmp & "' AND CodGrupo = 92")
        Sql("INSERT INTO RGL_GRUPO_HORARIO (CodEmpresa, CodGrupo, CHMensal, CHSemanal) VALUES ('" & mEmp & "', 92, 220, 44)")
        Sql("DELETE FROM GPRS WHERE grpCodEmpresa = '" & mEmp & "' AND grpCodGRPS = 92")
        Sql("INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpNroFilial, grpDenominacao, grpESTipoRecolhimento) VALUES ('" & mEmp & "', 92, 1, 'GPS MATRIZ', 1)")
        ' The three persons differ in CPF, start date and category. 92003 has an empty category,
        ' which the admissions test expects to be left out.
        Pessoa(92001, "MARIA DA SILVA", "52998224725", "92", "101", "2024-03-04")
        Pessoa(92002, "JOSE DOS SANTOS", "39053344705", "92", "101", "2024-03-11")
        Pessoa(92003, "ANA SEM CATEGORIA", "11144477735", "92", "", "2024-03-12")
        ' Only 92001 has a dependent. Its chvIdentificacao shows up as "92001_1", the person's
        ' code and dependent number 1.
        Sql("INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depCPFNumeroDigito, depSexoDepend, depESTpDepESocial, depValidoIRRF, depIdadeLimiteIRRF, depESDepPrevid, depESDepPrevidpermanente, depESDepPrevidIdadeLim) VALUES (92001, 1, 'JOAO DA SILVA', '2012-02-10', '86288366757', '0', '03', 1, 21, 1, 0, 21)")
        ' The collected messages are cleared, so the Assert.Contains checks see only what this
        ' test produced.
        Mensagens.Clear()
        NaTela(Sub()
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = mPasta
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   ' The certificate path comes from the environment variable
                   ' DRANERIO_CERTIFICADO, and the serial is left empty.
                   CR77LibWS_eSocial.vCaminhoCertificado = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")
                   ' The session's temp folder (where the save dialogs open and the reports go) is the
                   ' test's own: the system's holds thousands of entries that Mono's dialog lists.
                   mTemp = HSIS.DiretorioTemp
                   ' The old value is kept in mTemp before the temp folder is switched to mPasta.
                   HSIS.DiretorioTemp = mPasta
               End Sub)
    End Sub

    ' The screens a test opened are closed after it, so that the next one opens them afresh; a save
    ' dialog it waited for in vain is not answered in another test. The branch and company
    ' parameters and the temp folder go back to what they were.
    Public Sub Dispose() Implements IDisposable.Dispose
        NaTela(Sub()
                   ' tmrArquivo is stopped first, before any form is closed.
                   If tmrArquivo IsNot Nothing Then tmrArquivo.Stop()
                   HSIS.DiretorioTemp = mTemp
                   ' The main window stays open; every other form is closed, working from a copy
                   ' taken with ToArray.
                   For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not TypeOf x Is MDIPrevSocial).ToArray()
                       f.Close()
                   Next
               End Sub)
        ' The statements recorded in mAntes run in the order they were added, putting each
        ' parameter back.
        For Each oAntes In mAntes
            Sql(oAntes)
        Next
    End Sub

    ' ---- S-2190 / S-2200 / S-2300: f77ESOS2100CadInicialVinc --------------------------------------

    <Fact>
    Public Sub S2200_Admissoes_GeraOsTrabalhadoresComDependentesEPulaOSemCategoria()
        ' Admissoes generates the S-2200 events for March 2024 and lists the generation.
        Admissoes()

        ' ORDER BY nomeTrab gives a fixed order. Person 92003 is missing because it has no
        ' category, and the other two carry category 101 and their person code as matricula.
        Assert.Equal("JOSE DOS SANTOS/S-2200/92002/101;MARIA DA SILVA/S-2200/92001/101",
                     Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento, '/', matricula, '/', codCateg ORDER BY nomeTrab SEPARATOR ';') FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
        Assert.Equal("92001_1/JOAO DA SILVA/03", Valor("SELECT CONCAT(chvIdentificacao, '/', nomeDep, '/', tpDep) FROM ESO_CAD_TRABALHADOR_DEP WHERE " & Meus))
        ' The worker whose register has no eSocial category is left out with a message.
        Assert.Contains(Mensagens, Function(m) m.Contains("sem categoria do eSocial") AndAlso m.Contains("ANA SEM CATEGORIA"))
    End Sub

    ''' <summary>
    ''' The period chosen ends before the eSocial start of parameter 1 ("201801"), and the message
    ''' quotes that start as 01/01/2018.
    ''' </summary>
    <Fact>
    Public Sub S2200_AntesDoInicioDoESocial_NaoGera()
        Dim f As f77ESOS2100CadInicialVinc = AbreCadastro(1)
        NaTela(Sub()
                   f.txeDataInicial.Text = "01/12/2017"
                   f.txeDataFinal.Text = "31/12/2017"
                   ' Chama runs the private click handler by name, just as the button's Click
                   ' would.
                   Chama(f, "cmdAtualizacao_Click")
               End Sub)

        Assert.Contains(Mensagens, Function(m) m.Contains("S-2200 não pode ser gerado com data inferior a 01/01/2018"))
        ' The refusal leaves no row at all.
        Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2200_Grade_AlteraORegistroDoTrabalhador()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        NaTela(Sub()
                   ' Row 2 is 92001's event, since the grid sorts by name and column 29 shows the
                   ' name.
                   Clica(f, 2)
                   Assert.Equal("MARIA DA SILVA", f.GridHeader.TextMatrix(2, 29))
                   Assert.Equal("S", f.txCampo(0).Text)
                   ' Editing has to be switched on before the fields are typed into.
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                   ' Field 3 is saved to indRetificacao and field 2 to nrRecibo, as the query
                   ' after the save shows.
                   f.txCampo(3).Text = "2"
                   f.txCampo(2).Text = "1.1.0000000000000000001"
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
               End Sub)

        Assert.Equal("2/1.1.0000000000000000001", Valor("SELECT CONCAT(indRetificacao, '/', nrRecibo) FROM ESO_CAD_TRABALHADOR WHERE nomeTrab = 'MARIA DA SILVA'"))
    End Sub

    ''' <summary>
    ''' NoDialogo is set up before the click that opens the dependents dialog. The dialog is modal,
    ''' so the click blocks until it closes, and NoDialogo's timer acts inside the dialog's own
    ''' loop.
    ''' </summary>
    <Fact>
    Public Sub S2200_Dependentes_AlteraODependenteNoDialogo()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        Dim sLido As String = ""
        NaTela(Sub()
                   Clica(f, 2)
                   NoDialogo(Of f77ESOS2100CadInicialVincDep)(Sub(d)
                                                                 ' Row 1 of the dialog's grid is read before editing:
                                                                 ' column 2 holds the dependent's name, column 4 the
                                                                 ' CPF.
                                                                 sLido = d.grCot.TextMatrix(1, 2) & "/" & d.grCot.TextMatrix(1, 4)
                                                                 d.grCot.Row = 1
                                                                 ' grCot_Click loads the chosen row into the dialog's
                                                                 ' fields.
                                                                 Chama(d, "grCot_Click")
                                                                 d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                                                                 d.txCampo(1).Text = "JOAO PEDRO DA SILVA"
                                                                 d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                                                             End Sub)
                   ' This returns only once NoDialogo has closed the dialog.
                   Chama(f, "cmdDependentes_Click")
               End Sub)

        Assert.Equal("JOAO DA SILVA/86288366757", sLido)
        Assert.Equal("JOAO PEDRO DA SILVA", Valor("SELECT nomeDep FROM ESO_CAD_TRABALHADOR_DEP WHERE " & Meus))
    End Sub

    ''' <summary>
    ''' Export writes one file per event into the XML folder, mPasta, and marks each row Exported =
    ''' 'S'.
    ''' </summary>
    <Fact>
    Public Sub S2200_Exportacao_GravaUmXmlAssinadoPorTrabalhador()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        NaTela(Sub() Chama(f, "cmdExportacao_Click"))

        Assert.Equal(2, Directory.GetFiles(mPasta, "S2200_ID*.xml").Length)
        Assert.Equal("S,S", Valor("SELECT GROUP_CONCAT(Exportado) FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
        ' The file of 92001 is found by the idEvento stored for it, as S2200_<idEvento>.xml.
        Dim sXml As String = File.ReadAllText(Directory.GetFiles(mPasta, "S2200_" & Valor("SELECT idEvento FROM ESO_CAD_TRABALHADOR WHERE nomeTrab = 'MARIA DA SILVA'") & ".xml")(0))
        Assert.Contains("<cpfTrab>52998224725</cpfTrab>", sXml)
        Assert.Contains("<nmDep>JOAO DA SILVA</nmDep>", sXml)
        ' Only the presence of a signature element is checked.
        Assert.Contains("<Signature", sXml)
    End Sub

    ''' <summary>
    ''' Only 92001 is given a return receipt.
    ''' </summary>
    <Fact>
    Public Sub S2200_S3000_ExcluiSoEventoComRecibo()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        ' The receipt is set straight in the table; lstLista_Click then reloads the grid so the
        ' screen sees it.
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000000009' WHERE nomeTrab = 'MARIA DA SILVA'")
        NaTela(Sub()
                   Chama(f, "lstLista_Click")
                   ' Row 1 is 92002's event.
                   Clica(f, 1)
                   ' cmdExcluiEvento_Click switches the grid to choosing events for exclusion.
                   Chama(f, "cmdExcluiEvento_Click")
                   ' Ticking 92002's row is refused, because it has no return receipt.
                   Clica(f, 1)
                   Clica(f, 2)
                   ' The S-3000 row takes the receipt, event and CPF of 92001. That event's
                   ' Exportado turns to "E".
                   Chama(f, "cmdGeraExclEvento_Click")
               End Sub)

        ' JOSE has no receipt: his row can't be ticked.
        Assert.Contains(Mensagens, Function(m) m.Contains("Somente registros com Recibo de Retorno"))
        Assert.Equal("S-2200/1.2.0000000000000000009/52998224725", Valor("SELECT CONCAT(Evento, '/', nrReciboEvento, '/', cpfTrab) FROM ESO_EXCLUSAO_EVENTOS"))
        Assert.Equal("E", Valor("SELECT Exportado FROM ESO_CAD_TRABALHADOR WHERE nomeTrab = 'MARIA DA SILVA'"))
    End Sub

    <Fact>
    Public Sub S2200_ExcluiGeracao_MantemOsJaExportados()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        ' Only 92001 is marked as exported.
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S' WHERE nomeTrab = 'MARIA DA SILVA'")
        NaTela(Sub()
                   Chama(f, "lstLista_Click")
                   ' Excluir deletes the whole generation after the confirmation.
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoExcluir)
               End Sub)

        Assert.Contains(Mensagens, Function(m) m.Contains("confirma a exclusão de toda geração"))
        ' Only 92001's exported event survives. Its dependent row stays too, counted below.
        Assert.Equal("MARIA DA SILVA", Valor("SELECT GROUP_CONCAT(nomeTrab) FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
        Assert.Equal("1", Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR_DEP WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2200_Grade_PaginaEmBlocosDe1500()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        ' 1501 more workers in the generation, named after MARIA so that she opens the second block.
        Sql("INSERT INTO ESO_CAD_TRABALHADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao, nomeTrab, Evento, tpAmb, DtGeracao, cadIni) " &
            "SELECT DataGeracao, HoraGeracao, CodEmpresa, NroFilial, CONCAT('X', i), CONCAT('AAA ', LPAD(i, 4, '0')), Evento, tpAmb, DtGeracao, cadIni FROM ESO_CAD_TRABALHADOR, " &
            "(SELECT a.d + 10 * b.d + 100 * c.d + 1000 * e.d AS i FROM " & Digitos("a") & ", " & Digitos("b") & ", " & Digitos("c") & ", " & Digitos("e") & ") n " &
            "WHERE nomeTrab = 'MARIA DA SILVA' AND i BETWEEN 1 AND 1499")
        ' The inserted copies are named 'AAA 0001' to 'AAA 1499': four digit tables give i from 0
        ' to 9999, and BETWEEN keeps 1499 of them. Sorted by name, 1501 rows follow: AAA 0001..AAA
        ' 1499 in rows 1 to 1499, then 92002 in row 1500, and 92001 alone in the second block. Its
        ' row 2 is therefore empty.
        Dim sPrimeira As String = "", sSegunda As String = ""
        NaTela(Sub()
                   Chama(f, "lstLista_Click")
                   ' Column 29 is read for the first row and for row 1500, the last row of the
                   ' first block.
                   sPrimeira = f.GridHeader.TextMatrix(1, 29) & "/" & f.GridHeader.TextMatrix(1500, 29)
                   ' cmpProximo_Click loads the next block of the generation.
                   Chama(f, "cmpProximo_Click")
                   sSegunda = f.GridHeader.TextMatrix(1, 29) & "/" & f.GridHeader.TextMatrix(2, 29)
               End Sub)

        Assert.Equal("AAA 0001/JOSE DOS SANTOS", sPrimeira)
        Assert.Equal("MARIA DA SILVA/", sSegunda)
    End Sub

    <Fact>
    Public Sub S2200_F4_LevaAGradeParaPlanilha()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        ' DiretorioTemp is mPasta by now, so the sheet goes to this test's folder. It is deleted
        ' first, so the read below proves this run wrote it.
        Dim sPlanilha As String = HSIS.DiretorioTemp & "S2200.xml"
        File.Delete(sPlanilha)
        NaTela(Sub()
                   f.GridHeader.Row = 1
                   f.GridHeader.Col = 29
                   ' Form_KeyDown takes the key code and the shift state as Short, so F4 is passed
                   ' with shift 0.
                   Chama(f, "Form_KeyDown", CShort(Keys.F4), 0S)
               End Sub)

        Dim sTexto As String = File.ReadAllText(sPlanilha)
        Assert.Contains("JOSE DOS SANTOS", sTexto)
        Assert.Contains("MARIA DA SILVA", sTexto)
    End Sub

    <Fact>
    Public Sub S2300_SemVinculo_GeraEExporta()
        ' SemVinculo makes 92001 and 92002 workers without a bond before the S-2300 screen, option
        ' 2, is opened.
        SemVinculo()
        Dim f As f77ESOS2100CadInicialVinc = AbreCadastro(2)
        NaTela(Sub()
                   f.txeDataInicial.Text = "01/03/2024"
                   f.txeDataFinal.Text = "31/03/2024"
                   Chama(f, "cmdAtualizacao_Click")
                   f.txeCompet.Text = "202403"
                   f.lstLista.ListIndex = 0
                   Chama(f, "lstLista_Click")
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        ' The events come out as S-2300 with cadIni "N": generated by period, not as an initial
        ' load.
        Assert.Equal("JOSE DOS SANTOS/S-2300/N;MARIA DA SILVA/S-2300/N",
                     Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento, '/', cadIni ORDER BY nomeTrab SEPARATOR ';') FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
        Assert.Equal(2, Directory.GetFiles(mPasta, "S2300_ID*.xml").Length)
    End Sub

    <Fact>
    Public Sub S2190_RegistroPreliminar_GeraEExporta()
        ' Option 0 opens the S-2190 screen.
        Dim f As f77ESOS2100CadInicialVinc = AbreCadastro(0)
        NaTela(Sub()
                   f.txeDataInicial.Text = "01/03/2024"
                   f.txeDataFinal.Text = "31/03/2024"
                   Chama(f, "cmdAtualizacao_Click")
                   f.txeCompet.Text = "202403"
                   f.lstLista.ListIndex = 0
                   Chama(f, "lstLista_Click")
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        ' The preliminary record needs no category: all three workers go.
        Assert.Equal("3", Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR WHERE Evento = 'S-2190' AND " & Meus))
        Assert.Equal(3, Directory.GetFiles(mPasta, "S2190_ID*.xml").Length)
    End Sub

    ''' <summary>
    ''' pMenu picks the initial-load menu entry: 1 for S-2200, 2 for S-2300. The S-2300 case first
    ''' moves the workers to the type without a bond.
    ''' </summary>
    <Theory>
    <InlineData(1S, "S-2200")>
    <InlineData(2S, "S-2300")>
    Public Sub CargaInicial_GeraComCadIni(ByVal pMenu As Short, ByVal pEvento As String)
        If pEvento = "S-2300" Then SemVinculo()
        Dim m As MDIPrevSocial = Mdi()
        Dim f As f77ESOS2100CadInicialVinc = Nothing
        NaTela(Sub()
                   ' The initial-load entry takes a single reference date instead of a period.
                   Chama(m, "mnueSocialTipoEventosCadINI_click", pMenu)
                   f = Application.OpenForms.OfType(Of f77ESOS2100CadInicialVinc)().Last()
                   f.txeDataReferencia.Text = "31/03/2024"
                   Chama(f, "cmdAtualizacao_Click")
               End Sub)

        ' Initial-load events carry cadIni "S". Person 92003 is missing in both cases.
        Assert.Equal("JOSE DOS SANTOS/" & pEvento & "/S;MARIA DA SILVA/" & pEvento & "/S",
                     Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento, '/', cadIni ORDER BY nomeTrab SEPARATOR ';') FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
        ' This test closes its own screen; Dispose would close it too.
        NaTela(Sub() f.Close())
    End Sub

    ' ---- S-2205 / S-2206 / S-2306: f77ESOS2205AltCadVinc ----------------------------------------

    <Fact>
    Public Sub S2205_GeraSoOsTrabalhadoresAlteradosEExporta()
        ' The admissions are generated and the screen closed, so the alteration screen is the only
        ' one Alteracoes has to find.
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        NaTela(Sub() f.Close())
        ' Every event gets a return receipt built from its CPF. The alteration generation can then
        ' use the sent S-2200 as the base it compares against.
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = CONCAT('1.1.', cpfTrab)")
        ' The name is changed both in the person record and in the registration.
        Sql("UPDATE PESSOA_PESS SET pesNomeExtenso = 'MARIA DA SILVA SOUZA' WHERE pesCodPessoa = 92001")
        Sql("UPDATE MATRICULA_EXTERNA SET mteNomeExtenso = 'MARIA DA SILVA SOUZA' WHERE mteCodPessoa = 92001")
        ' Only the salary of 92002 changes.
        Sql("UPDATE PESSOA_FIS_FUNC SET pffValorSalario = 4000 WHERE pffCodPessoa = 92002")
        Dim g As f77ESOS2205AltCadVinc = Alteracoes()
        Dim sArquivos As String = ""
        NaTela(Sub()
                   ' Option 0 (S-2205) and then option 1 (S-2206): each is listed and exported in
                   ' turn.
                   For i As Short = 0 To 1
                       Opcao(g, i)
                       g.lstLista.ListIndex = 0
                       Chama(g, "lstLista_Click")
                       Chama(g, "cmdExportacao_Click")
                   Next
               End Sub)

        ' The name went into an S-2205, the salary into an S-2206; nothing else changed.
        Assert.Equal("MARIA DA SILVA SOUZA/S-2205;JOSE DOS SANTOS/S-2206",
                     Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento ORDER BY Evento SEPARATOR ';') FROM ESO_CAD_TRABALHADOR WHERE Evento <> 'S-2200' AND " & Meus))
        Assert.Single(Directory.GetFiles(mPasta, "S2205_ID*.xml"))
        Assert.Single(Directory.GetFiles(mPasta, "S2206_ID*.xml"))
        ' The new salary 4000 goes out as vrSalFx with no decimals.
        Assert.Contains("<vrSalFx>4000</vrSalFx>", File.ReadAllText(Directory.GetFiles(mPasta, "S2206_ID*.xml")(0)))
    End Sub

    <Fact>
    Public Sub S2205_SoOCelular_GeraAlteracao()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        NaTela(Sub() f.Close())
        ' As before, the S-2200 events are given receipts so that they can serve as the base for
        ' alterations.
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = CONCAT('1.1.', cpfTrab)")
        Sql("UPDATE PESSOA_PESS SET pesTelCelular = '11988887777' WHERE pesCodPessoa = 92001")
        Alteracoes()

        ' The alternative phone is compared with its own earlier value.
        Assert.Equal("MARIA DA SILVA/S-2205", Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento) FROM ESO_CAD_TRABALHADOR WHERE Evento <> 'S-2200' AND " & Meus))
    End Sub

    <Fact>
    Public Sub S2205_SemEventoAnterior_NaoGera()
        ' No S-2200 was sent for the workers: nothing to alter.
        Dim g As f77ESOS2205AltCadVinc = Alteracoes()

        ' With no S-2200 generated earlier, the generation inserts nothing, not even alteration
        ' rows.
        Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_CAD_TRABALHADOR WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2205_AlteraS3000EExcluiGeracao()
        Dim f As f77ESOS2100CadInicialVinc = Admissoes()
        NaTela(Sub() f.Close())
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = CONCAT('1.1.', cpfTrab)")
        ' The street changes for both workers, so the S-2205 generation holds two rows.
        Sql("UPDATE PESSOA_PESS SET pesEndRua = 'AVENIDA BRASIL' WHERE pesCodPessoa IN (92001, 92002)")
        Dim g As f77ESOS2205AltCadVinc = Alteracoes()
        NaTela(Sub()
                   ' Right after the generation the list is the S-2205 option's, as the screen shows it.
                   g.lstLista.ListIndex = 0
                   Chama(g, "lstLista_Click")
                   ' Row 1 is 92002's S-2205, as the query below shows.
                   Clica(g, 1)
                   g.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                   ' Field 2 holds the receipt, saved to nrRecibo.
                   g.txCampo(2).Text = "1.1.0000000000000000005"
                   g.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
               End Sub)
        Assert.Equal("1.1.0000000000000000005", Valor("SELECT nrRecibo FROM ESO_CAD_TRABALHADOR WHERE Evento = 'S-2205' AND nomeTrab = 'JOSE DOS SANTOS'"))

        ' Only 92002's S-2205 gets a return receipt, which makes it the only one that can be
        ' ticked for exclusion.
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = '1.1.2205' WHERE Evento = 'S-2205' AND nomeTrab = 'JOSE DOS SANTOS'")
        NaTela(Sub()
                   Chama(g, "lstLista_Click")
                   Clica(g, 1)
                   ' Exclusion mode, a tick on row 1 and the generation of the S-3000 follow, and
                   ' the list is then reloaded before the generation is deleted.
                   Chama(g, "cmdExcluiEvento_Click")
                   Clica(g, 1)
                   Chama(g, "cmdGeraExclEvento_Click")
                   Chama(g, "lstLista_Click")
                   g.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoExcluir)
               End Sub)

        Assert.Equal("S-2205/1.1.2205", Valor("SELECT CONCAT(Evento, '/', nrReciboEvento) FROM ESO_EXCLUSAO_EVENTOS"))
        ' The generation is gone but for the row marked for exclusion.
        Assert.Equal("JOSE DOS SANTOS/E", Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Exportado) FROM ESO_CAD_TRABALHADOR WHERE Evento = 'S-2205'"))
    End Sub

    <Fact>
    Public Sub S2306_GeraAAlteracaoDoSemVinculoEExporta()
        SemVinculo()
        Dim f As f77ESOS2100CadInicialVinc = AbreCadastro(2)
        NaTela(Sub()
                   f.txeDataInicial.Text = "01/03/2024"
                   f.txeDataFinal.Text = "31/03/2024"
                   Chama(f, "cmdAtualizacao_Click")
                   ' The S-2300 events are generated and the screen closed before the alterations
                   ' screen is opened.
                   f.Close()
               End Sub)
        Sql("UPDATE ESO_CAD_TRABALHADOR SET Exportado = 'S', nrReciboRetorno = CONCAT('1.1.', cpfTrab)")
        ' The salary of 92001 changes to 1800.
        Sql("UPDATE PESSOA_FIS_FUNC SET pffValorSalario = 1800 WHERE pffCodPessoa = 92001")
        Dim g As f77ESOS2205AltCadVinc = Alteracoes()
        NaTela(Sub()
                   ' Option 2 selects S-2306.
                   Opcao(g, 2)
                   g.lstLista.ListIndex = 0
                   Chama(g, "lstLista_Click")
                   Chama(g, "cmdExportacao_Click")
               End Sub)

        ' Only 92001's salary changed, so there is only one S-2306.
        Assert.Equal("MARIA DA SILVA/S-2306", Valor("SELECT GROUP_CONCAT(nomeTrab, '/', Evento) FROM ESO_CAD_TRABALHADOR WHERE Evento <> 'S-2300' AND " & Meus))
        Assert.Single(Directory.GetFiles(mPasta, "S2306_ID*.xml"))
    End Sub

    ' ---- S-2299: f77ESOS2299Deslig and f77ESOS2299ImpressaoFecham ---------------------------------

    <Fact>
    Public Sub S2299_GeraDesligamentosDaFolhaDeRescisao()
        Folha()
        ' Menu 20 opens the S-2299 screen. Desligamentos ticks the payroll and generates the
        ' terminations of 2024/04.
        Dim f As f77ESOS2299Deslig = Desligamentos(20)

        ' mtvDeslig comes from rscESCausaRscESocial ("02"), and dtDeslig from the termination date
        ' 2024-04-15.
        Assert.Equal("JOSE DOS SANTOS/02/2024-04-15;MARIA DA SILVA/02/2024-04-15",
                     Valor("SELECT GROUP_CONCAT(nomeTrab, '/', mtvDeslig, '/', dtDeslig ORDER BY nomeTrab SEPARATOR ';') FROM ESO_S2299_REMUN WHERE " & Meus))
        ' Net pay is the payment's value; the other rubrics are its items.
        Assert.Equal("92001/1900.0000;92002/1901.0000", Valor("SELECT GROUP_CONCAT(chvIdentificacao, '/', vrRec ORDER BY chvIdentificacao SEPARATOR ';') FROM ESO_S2299_REMUN_REC WHERE " & Meus))
        ' Only rubric 101 becomes an item. Its value is c - 90001: 2000 for 92001 and 2001 for
        ' 92002. Rubric 900, worth c - 90101 (1900 and 1901), is the payment's vrRec instead.
        Assert.Equal("92001/101/2000.0000;92002/101/2001.0000", Valor("SELECT GROUP_CONCAT(chvIdentificacao, '/', codRubr, '/', vrRubr ORDER BY chvIdentificacao SEPARATOR ';') FROM ESO_S2299_REMUN_REC_ITENS WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2299_SemParametro650_NaoGera()
        Folha()
        ' Parameter 650 is removed for every branch. Dispose puts it back from the statements
        ' Parametro(650, "1") recorded.
        Sql("DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilNroSequencial = 650")
        Desligamentos(20)

        Assert.Contains(Mensagens, Function(m) m.Contains("Informe o parametro de Filial nº 650"))
        ' The message leaves the generation empty.
        Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S2299_REMUN WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2299_AlteraEDetalhaPelosDialogos()
        Folha()
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        ' The judicial process is attached to 92001's termination by copying that row's key
        ' columns.
        Sql("INSERT INTO ESO_S2299_REMUN_PROC_JUDICIAL (DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ProcJudTpTrib, ProcJudNrProcJud, ProcJudCodSusp) " &
            "SELECT DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, 2, '00012345620244010001', '1' FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'")
        Dim sRubrica As String = "", sProcesso As String = ""
        NaTela(Sub()
                   ListaDesligamentos(f)
                   ' Row 2 is 92001, whose receipt the query below finds.
                   Clica(f, 2)
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                   ' Field 9 is saved to nrRecibo.
                   f.txCampo(9).Text = "1.1.0000000000000000077"
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                   ' The row is clicked again after the save, before the payment dialog is opened.
                   Clica(f, 2)
                   NoDialogo(Of f77EsoS2299RemRec)(Sub(d)
                                                       ' Row 1 of the payment dialog's grid gives rubric
                                                       ' code and value. The value is formatted with "."
                                                       ' for thousands and "," for decimals, as in
                                                       ' "2.000,00".
                                                       sRubrica = d.grCot.TextMatrix(1, 4) & "/" & d.grCot.TextMatrix(1, 8)
                                                       d.grCot.Row = 1
                                                       Chama(d, "grCot_Click")
                                                       d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                                                       ' The value is typed with a comma as decimal
                                                       ' separator, "2100,50", and is stored as 2100.5000.
                                                       d.txCampo(3).Text = "2100,50"
                                                       d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                                                   End Sub)
                   Chama(f, "cmdRemPerApur_Click")
                   NoDialogo(Of f77EsoS2299ProcJud)(Sub(d)
                                                        ' Column 0 shows the tax type as code and
                                                        ' description, "2-Contribuição Prev."; column 1
                                                        ' shows the process number.
                                                        sProcesso = d.grCot.TextMatrix(1, 0) & "/" & d.grCot.TextMatrix(1, 1)
                                                        d.grCot.Row = 1
                                                        Chama(d, "grCot_Click")
                                                        d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                                                        ' Field 0 is saved to ProcJudCodSusp.
                                                        d.txCampo(0).Text = "92"
                                                        d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                                                    End Sub)
                   Chama(f, "cmdProcJud_Click")
               End Sub)

        Assert.Equal("1.1.0000000000000000077", Valor("SELECT nrRecibo FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'"))
        Assert.Equal("101/2.000,00", sRubrica)
        Assert.Equal("2100.5000", Valor("SELECT CONCAT(vrRubr) FROM ESO_S2299_REMUN_REC_ITENS WHERE chvIdentificacao = '92001'"))
        Assert.Equal("2-Contribuição Prev./00012345620244010001", sProcesso)
        Assert.Equal("92", Valor("SELECT ProcJudCodSusp FROM ESO_S2299_REMUN_PROC_JUDICIAL WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2299_OutrosVinculosEPeriodosAnteriores_AlteraNosDialogos()
        Folha()
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        ' These key columns tie each child row to its termination. Each insert copies them from
        ' 92001's row, so every child hangs on that event.
        Dim sChave As String = "DataGeracao, HoraGeracao, CodEmpresa, Competencia, chvIdentificacao"
        Sql("INSERT INTO ESO_S2299_REMUN_OUTR_REM_MV (" & sChave & ", OutrRemTpInsc, OutrRemNrInsc, OutrRemVlrRemunOE, CodCateg) SELECT " & sChave & ", 1, '99888777000155', 1500, '101' FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'")
        Sql("INSERT INTO ESO_S2299_REMUN_REC_PA (" & sChave & ", ideChavePeriodo, ideRecPgto, dtAcConv, tpAcConv) SELECT " & sChave & ", 'ACORDO1', 'REC1', '2024-02-10', 'E' FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'")
        Sql("INSERT INTO ESO_S2299_REMUN_REC_ITENS_PA (" & sChave & ", ideChavePeriodo, perRef, ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, codRubr, vrRubr) SELECT " & sChave & ", 'ACORDO1', '2024-01', 1, '11222333000181', 'L01', '101', 120 FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'")
        Dim sVinculo As String = "", sPeriodo As String = ""
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Clica(f, 2)
                   NoDialogo(Of f77EsoS2299OutrosVinculos)(Sub(d)
                                                               ' Column 1 holds the other employer's registration
                                                               ' number; column 3 holds the amount, in the same
                                                               ' "1.500,00" format.
                                                               sVinculo = d.grCot.TextMatrix(1, 1) & "/" & d.grCot.TextMatrix(1, 3)
                                                               d.grCot.Row = 1
                                                               Chama(d, "grCot_Click")
                                                               d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                                                               d.txCampo(1).Text = "1600"
                                                               d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                                                           End Sub)
                   Chama(f, "cmdOutrosVinc_Click")
                   NoDialogo(Of f77EsoS2299RemRecPAnt)(Sub(d)
                                                           ' Column 0 is dtAcConv shown as dd/MM/yyyy, column 2
                                                           ' is perRef, and column 8 is the value.
                                                           sPeriodo = d.grCot.TextMatrix(1, 0) & "/" & d.grCot.TextMatrix(1, 2) & "/" & d.grCot.TextMatrix(1, 8)
                                                           d.grCot.Row = 1
                                                           Chama(d, "grCot_Click")
                                                           d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                                                           ' Field 3 is saved to vrRubr of the earlier-period
                                                           ' item.
                                                           d.txCampo(3).Text = "130"
                                                           d.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                                                       End Sub)
                   Chama(f, "cmdRemPerAnt_Click")
               End Sub)

        Assert.Equal("99888777000155/1.500,00", sVinculo)
        Assert.Equal("1600.0000", Valor("SELECT CONCAT(OutrRemVlrRemunOE) FROM ESO_S2299_REMUN_OUTR_REM_MV WHERE " & Meus))
        Assert.Equal("10/02/2024/2024-01/120,00", sPeriodo)
        Assert.Equal("130.0000", Valor("SELECT CONCAT(vrRubr) FROM ESO_S2299_REMUN_REC_ITENS_PA WHERE " & Meus))
    End Sub

    <Fact>
    Public Sub S2299_Exportacao_GravaXmlComAsVerbasRescisorias()
        Folha()
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        Assert.Equal(2, Directory.GetFiles(mPasta, "S2299_ID*.xml").Length)
        ' The file of 92002 is read through its idEvento. Its rubric 101 value of 2001 appears
        ' without trailing zeros.
        Dim sXml As String = File.ReadAllText(Directory.GetFiles(mPasta, "S2299_" & Valor("SELECT idEvento FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92002'") & ".xml")(0))
        Assert.Contains("<mtvDeslig>02</mtvDeslig>", sXml)
        Assert.Contains("<codRubr>101</codRubr>", sXml)
        Assert.Contains("<vrRubr>2001</vrRubr>", sXml)
    End Sub

    ' A "PV" pension (user field of global parameter 45) keeps the percentage (parameter 10's
    ' field) and the amount (parameter 46's field) with indicator 3.
    <Fact>
    Public Sub S2299_PensaoPV_ExportaPercentualEValor()
        Folha()
        ' The restore statements are recorded before anything is changed. They remove the global
        ' parameters and the user-field values again in Dispose.
        mAntes.Add("DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial IN (10, 45, 46)")
        mAntes.Add("DELETE FROM VALOR_CAMPO_USUARIO WHERE vcuCodPessoa = 92001")
        Sql("DELETE FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial IN (10, 45, 46)")
        ' Global parameters 45, 10 and 46 hold the numbers of the user fields read: 801, 802 and
        ' 803.
        Sql("INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES (45, '801'), (10, '802'), (46, '803')")
        ' 92001's field 801 holds "PV", field 802 the percentage 30 and field 803 the amount
        ' 450.5.
        Sql("INSERT INTO VALOR_CAMPO_USUARIO (vcuCodPessoa, vcuNroCampo, vcuString, vcuValorDbl) VALUES (92001, 801, 'PV', 0), (92001, 802, '', 30), (92001, 803, '', 450.5)")
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        Dim sXml As String = File.ReadAllText(Directory.GetFiles(mPasta, "S2299_" & Valor("SELECT idEvento FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'") & ".xml")(0))
        Assert.Contains("<pensAlim>3</pensAlim><percAliment>30</percAliment><vrAlim>450.5</vrAlim>", sXml)
    End Sub

    <Fact>
    Public Sub S2299_S3000ERetorno5001()
        Folha()
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        ' Only 92001's termination gets a return receipt.
        Sql("UPDATE ESO_S2299_REMUN SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002299' WHERE chvIdentificacao = '92001'")
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Clica(f, 2)
                   ' cmd5001_Click writes the S-5001 return into ESO_TEMP_RETORNO_5000 under this
                   ' station's number, together with the event's receipt and CPF.
                   Chama(f, "cmd5001_Click")
                   ' Exclusion mode follows, with 92001's row ticked and the S-3000 generated.
                   Chama(f, "cmdExcluiEvento_Click")
                   Clica(f, 2)
                   Chama(f, "cmdGeraExclEvento_Click")
               End Sub)

        Assert.Equal("S-2299/S-5001/1.2.0000000000000002299/52998224725", Valor("SELECT CONCAT(Evento, '/', EventoRetorno, '/', nrRecibo, '/', cpfTrab) FROM ESO_TEMP_RETORNO_5000 WHERE NroEstacao = " & HSIS.NroEstacao))
        Assert.Equal("S-2299/1.2.0000000000000002299", Valor("SELECT CONCAT(Evento, '/', nrReciboEvento) FROM ESO_EXCLUSAO_EVENTOS"))
        Assert.Equal("E", Valor("SELECT Exportado FROM ESO_S2299_REMUN WHERE chvIdentificacao = '92001'"))
    End Sub

    <Fact>
    Public Sub S2299_Fechamento_ImprimeEGravaOArquivo()
        Folha()
        Dim f As f77ESOS2299Deslig = Desligamentos(20)
        ' Every termination is marked exported in environment 2. Only 92001 then gets a receipt.
        Sql("UPDATE ESO_S2299_REMUN SET Exportado = 'S', tpAmb = 2")
        Sql("UPDATE ESO_S2299_REMUN SET nrReciboRetorno = '1.1.99' WHERE chvIdentificacao = '92001'")
        Dim sArquivo As String = mPasta & "fechamento2299.csv"
        NaTela(Sub()
                   ' Imprimir opens the closing-report screen; Last picks the newest one.
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoImprimir)
                   Dim r As f77ESOS2299ImpressaoFecham = Application.OpenForms.OfType(Of f77ESOS2299ImpressaoFecham)().Last()
                   r.txeCompet.Text = "202404"
                   ' Option 0 prints. The printing leaves rr2299.txt in the temp folder, whose
                   ' text the check below searches.
                   r.optOpc(0).Value = True
                   r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoImprimir)
                   ' Option 3 writes the file, whose save dialog RespondeArquivo is set up to
                   ' answer before the click.
                   r.optOpc(3).Value = True
                   RespondeArquivo(sArquivo)
                   r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoImprimir)
                   r.Close()
               End Sub)

        ' The last event of each CPF: 2 with a receipt, 1 without.
        Assert.Equal("JOSE DOS SANTOS/1;MARIA DA SILVA/2", Valor("SELECT GROUP_CONCAT(nomeTrab, '/', UltEvtCompet ORDER BY nomeTrab SEPARATOR ';') FROM ESO_S2299_REMUN WHERE " & Meus))
        ' rr2299.txt holds a selection formula that keeps only the events with UltEvtCompet = 2.
        Assert.Contains("{ESO_S2299_REMUN.UltEvtCompet} = 2", File.ReadAllText(Path.Combine(HSIS.DiretorioTemp, "rr2299.txt")))
        Dim asLinhas() As String = File.ReadAllLines(sArquivo)
        ' A title line and one data line: only 92001, the worker with the receipt, goes into the
        ' file.
        Assert.Equal(2, asLinhas.Length)
        ' The line starts with company, branch, competence, the CPF with a hyphen before its last
        ' two digits, and the name.
        Assert.StartsWith(mEmp & ";1;202404;529982247-25;MARIA DA SILVA;", asLinhas(1))
    End Sub

    ' ---- S-2399: f77ESOS2399Deslig and f77ESOS2399ImpressaoFecham ---------------------------------

    <Fact>
    Public Sub S2399_GeraSoQuemTemInicioNoESocialEExporta()
        SemVinculo()
        Folha()
        ' In the restricted environment only the worker whose S-2300 came back is terminated.
        Sql("INSERT INTO ESO_CAD_TRABALHADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, Evento, nrReciboRetorno) VALUES ('2024-03-31', '10:00:00', '" & mEmp & "', 1, '52998224725', '92001_1', 'S-2300', '1.1.2300')")
        ' Menu 22 opens the S-2399 screen.
        Dim f As f77ESOS2399Deslig = Desligamentos(22)
        NaTela(Sub()
                   ListaDesligamentos(f)
                   ' 92001 is the only termination, so it is row 1.
                   Clica(f, 1)
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoEditar)
                   f.txCampo(9).Text = "1.1.0000000000000000088"
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoSalvar)
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        ' The receipt typed into field 9 and the export's "S" both end up on the row.
        Assert.Equal("MARIA DA SILVA/1.1.0000000000000000088/S", Valor("SELECT GROUP_CONCAT(nomeTrab, '/', nrRecibo, '/', Exportado) FROM ESO_S2399_REMUN WHERE " & Meus))
        Assert.Equal("92001/101/2000.0000", Valor("SELECT GROUP_CONCAT(chvIdentificacao, '/', codRubr, '/', vrRubr) FROM ESO_S2399_REMUN_REC_ITENS WHERE " & Meus))
        Assert.Contains("<codRubr>101</codRubr>", File.ReadAllText(Directory.GetFiles(mPasta, "S2399_ID*.xml").Single()))
    End Sub

    ' A termination without pay items goes out all the same, with no ideEstabLot.
    <Fact>
    Public Sub S2399_SemItens_Exporta()
        SemVinculo()
        Folha()
        Sql("INSERT INTO ESO_CAD_TRABALHADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, Evento, nrReciboRetorno) VALUES ('2024-03-31', '10:00:00', '" & mEmp & "', 1, '52998224725', '92001_1', 'S-2300', '1.1.2300')")
        Dim f As f77ESOS2399Deslig = Desligamentos(22)
        ' The items are deleted after the generation and before the list is loaded, so the export
        ' sees a termination with none.
        Sql("DELETE FROM ESO_S2399_REMUN_REC_ITENS WHERE " & Meus)
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Chama(f, "cmdExportacao_Click")
               End Sub)

        Assert.Equal("S", Valor("SELECT GROUP_CONCAT(Exportado) FROM ESO_S2399_REMUN WHERE " & Meus))
        Assert.DoesNotContain("<ideEstabLot>", File.ReadAllText(Directory.GetFiles(mPasta, "S2399_ID*.xml").Single()))
    End Sub

    <Fact>
    Public Sub S2399_DialogosS3000EFechamento()
        SemVinculo()
        Folha()
        Sql("INSERT INTO ESO_CAD_TRABALHADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, Evento, nrReciboRetorno) VALUES ('2024-03-31', '10:00:00', '" & mEmp & "', 1, '52998224725', '92001_1', 'S-2300', '1.1.2300')")
        Dim f As f77ESOS2399Deslig = Desligamentos(22)
        ' Every S-2399 gets a return receipt, so the exclusion below can tick it.
        Sql("UPDATE ESO_S2399_REMUN SET Exportado = 'S', nrReciboRetorno = '1.2.0000000000000002399'")
        Dim sRubrica As String = ""
        Dim iProcessos As Integer, iVinculos As Integer
        Dim sArquivo As String = mPasta & "fechamento2399.csv"
        NaTela(Sub()
                   ListaDesligamentos(f)
                   Clica(f, 1)
                   ' The dialogs here are only read, then closed by NoDialogo.
                   NoDialogo(Of f77ESOS2399RemRec)(Sub(d) sRubrica = d.grCot.TextMatrix(1, 4) & "/" & d.grCot.TextMatrix(1, 8))
                   Chama(f, "cmdRemPerApur_Click")
                   NoDialogo(Of f77ESOS2399ProcJud)(Sub(d) iProcessos = d.grCot.Rows)
                   Chama(f, "cmdProcJud_Click")
                   NoDialogo(Of f77ESOS2399OutrosVinculos)(Sub(d) iVinculos = d.grCot.Rows)
                   Chama(f, "cmdOutrosVinc_Click")
                   Chama(f, "cmdExcluiEvento_Click")
                   Clica(f, 1)
                   Chama(f, "cmdGeraExclEvento_Click")
                   ' The exclusion changed Exportado; setting it back to 'S' keeps the termination
                   ' in the closing file.
                   Sql("UPDATE ESO_S2399_REMUN SET Exportado = 'S'")
                   f.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoImprimir)
                   Dim r As f77ESOS2399ImpressaoFecham = Application.OpenForms.OfType(Of f77ESOS2399ImpressaoFecham)().Last()
                   r.txeCompet.Text = "202404"
                   r.optOpc(3).Value = True
                   RespondeArquivo(sArquivo)
                   r.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoImprimir)
                   r.Close()
               End Sub)

        Assert.Equal("101/2.000,00", sRubrica)
        ' Empty lists keep one blank row under the titles.
        Assert.Equal(2, iProcessos)
        Assert.Equal(2, iVinculos)
        Assert.Equal("S-2399/1.2.0000000000000002399", Valor("SELECT CONCAT(Evento, '/', nrReciboEvento) FROM ESO_EXCLUSAO_EVENTOS"))
        Assert.StartsWith(mEmp & ";1;202404;529982247-25;MARIA DA SILVA;", File.ReadAllLines(sArquivo)(1))
    End Sub

    ' ---- Data and the screens' way in -------------------------------------------------------------

    ' The rows of this test's workers (the event tables hold whatever else the database holds).
    Private Const Meus As String = "chvIdentificacao LIKE '9200%'"

    Private Sub Sql(ByVal pSql As String)
        HSIS.BDConexao.Execute(pSql)
    End Sub

    ''' <summary>
    ''' Concatenating with "" turns a NULL field into "", and no row also gives "". This is unlike
    ''' TelasTests.Valor, which returns Nothing.
    ''' </summary>
    Private Function Valor(ByVal pSql As String) As String
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(pSql)
        If rs.EOF Then Return ""
        Return "" & rs.Fields(0).Value
    End Function

    ' Statements that put back what the test changed in the shared parameters.
    Private ReadOnly mAntes As New List(Of String)

    ''' <summary>
    ''' The current row, if any, is read before it is overwritten. Its delete and its reinsertion
    ''' with the old name and content go into mAntes, in that order.
    ''' </summary>
    Private Sub Parametro(ByVal pNro As Integer, ByVal pValor As String)
        Dim sChave As String = " WHERE FilCodEmpresa = '" & mEmp & "' AND FilNroFilial = 1 AND FilNroSequencial = " & pNro
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute("SELECT * FROM ESO_PARAMETRO_FILIAL" & sChave)
        mAntes.Add("DELETE FROM ESO_PARAMETRO_FILIAL" & sChave)
        If Not rs.EOF Then mAntes.Add("INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam) VALUES ('" & mEmp & "', 1, " & pNro & ", '" & rs.Fields("FilNomeParam").Value & "', '" & rs.Fields("FilConteudoParam").Value & "')")
        Sql("DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '" & mEmp & "' AND FilNroFilial = 1 AND FilNroSequencial = " & pNro)
        ' The new row is written without FilNomeParam.
        Sql("INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilConteudoParam) VALUES ('" & mEmp & "', 1, " & pNro & ", '" & pValor & "')")
    End Sub

    ''' <summary>
    ''' The person is first cleared from every table keyed by the code, dependents and payroll
    ''' included, so that a rerun starts clean.
    ''' </summary>
    Private Sub Pessoa(ByVal pCod As Integer, ByVal pNome As String, ByVal pCPF As String, ByVal pTipo As String, ByVal pCateg As String, ByVal pInicio As String)
        For Each t In {"MATRICULA_EXTERNA WHERE mteCodPessoa", "PESSOA_PESS WHERE pesCodPessoa", "PESSOA_FISICA WHERE pfiCodPessoa", "PESSOA_FIS_FUNC WHERE pffCodPessoa",
                       "PESSOA_FUNC WHERE pfuCodPessoa", "DEPENDENTE WHERE depCodPessoa", "SELECAO_RESCISAO WHERE rscCodPessoa", "FICHAFINANC_HEADER WHERE fihCodPessoa",
                       "FICHAFINANC_DETALHE WHERE finCodPessoa"}
            Sql("DELETE FROM " & t & " = " & pCod)
        Next
        ' The external number and, below, pffNroRegistro are the code less 92000: 92001 gives 1.
        ' pffESMatrESocial is the code itself, which is why the events show 92001 as matricula.
        Sql("INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES ('" & mEmp & "', " & pCod & ", '" & pNome & "', 1, " & (pCod - 92000) & ", 0, '1')")
        Sql("INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa, pesEndRua, pesEndNumero, pesEndCEP, pesESResidExterior) VALUES (" & pCod & ", '" & pNome & "', 1, '" & pTipo & "', 'RUA DAS FLORES', '12', '01001000', 0)")
        Sql("INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo) VALUES (" & pCod & ", '" & pCPF & "', '12065893125', '1985-05-17', '0')")
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffValorSalario, pffESTpRegimeJor, pffCodHorario, pffESMatrESocial) VALUES (" & pCod & ", " & (pCod - 92000) & ", 3500.25, 1, 92, " & pCod & ")")
        ' Every person is on lotação L01, GRPS 92 and salary type 92. pCateg goes into
        ' pfuESCodCateg, empty for 92003.
        Sql("INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuESCodCateg, pfuDtInicioContrato, pfuCodLotacao, pfuCodGRPS, pfuTipoSalario) VALUES (" & pCod & ", '" & pCateg & "', '" & pInicio & "', 'L01', 92, '92')")
    End Sub

    ' MARIA and JOSE as workers without employment bond (person type 93, category 721).
    Private Sub SemVinculo()
        ' Both persons move to type 93 and category 721.
        Sql("UPDATE PESSOA_PESS SET pesTipoPessoa = '93' WHERE pesCodPessoa IN (92001, 92002)")
        Sql("UPDATE PESSOA_FUNC SET pfuESCodCateg = '721' WHERE pfuCodPessoa IN (92001, 92002)")
    End Sub

    ' The termination payroll 03.01 of 2024/04 for MARIA and JOSE: balance of salary (rubric 101,
    ' 2000.00/2001.00) and net pay (rubric 900), dismissed on 15/04/2024 without cause (code 02).
    Private Sub Folha()
        Sql("DELETE FROM TIPOFOLHA WHERE tflCodEmpresa = '" & mEmp & "' AND tflCodFolha = '0301'")
        ' The payroll type is stored as text '0301'. PARAMCALC, FOLHA_PROCESSO and the payroll
        ' records below use it as the number 301 or as the same text.
        Sql("INSERT INTO TIPOFOLHA (tflCodEmpresa, tflCodFolha, tflDenominacao, tflTipoFolha, tflESTpRegPrev, tflESTpFolhaESocial) VALUES ('" & mEmp & "', '0301', 'RESCISAO', 3, 1, 1)")
        Sql("DELETE FROM PARAMCALC WHERE pclCodEmpresa = '" & mEmp & "' AND pclDataCompetencia = 202404")
        Sql("INSERT INTO PARAMCALC (pclCodEmpresa, pclDataCompetencia, pclCodFolha, pclDtInicVigencia, pclCaracFolha, pclDtFimVigencia, pclValidFolha) VALUES ('" & mEmp & "', 202404, 301, '2024-04-01', 1, '2024-04-30', 0)")
        Sql("DELETE FROM FOLHA_PROCESSO WHERE fprNroProcesso = 61 AND fprCodFolha = 301")
        Sql("INSERT INTO FOLHA_PROCESSO (fprNroProcesso, fprCodigo, fprCodFolha) VALUES (61, '000', 301)")
        Sql("DELETE FROM RUBRICA WHERE rubCodEmpresa = '" & mEmp & "' AND rubCodigoRubrica IN (101, 900)")
        ' Rubric 101 is a provento with rubESNatRub 1000. Rubric 900 is the net pay ('L').
        Sql("INSERT INTO RUBRICA (rubCodEmpresa, rubCodigoRubrica, rubDenominacao, rubTipo, rubESNatRub, rubESCompEvento, rubVinculacao) VALUES ('" & mEmp & "', 101, 'SALDO DE SALARIO', 'P', 1000, 1, 'Provento'), ('" & mEmp & "', 900, 'LIQUIDO', 'L', 0, 0, 'Liquido')")
        For Each c In {92001, 92002}
            Sql("UPDATE MATRICULA_EXTERNA SET mteUltSituacao = '3' WHERE mteCodPessoa = " & c)
            Sql("UPDATE PESSOA_FIS_FUNC SET pffDtRescisao = '2024-04-15' WHERE pffCodPessoa = " & c)
            ' Both terminations are dated 2024-04-15 with payment on 2024-04-20,
            ' rscAvisoIndenizado 0 and cause '02'.
            Sql("INSERT INTO SELECAO_RESCISAO (rscCodPessoa, rscDataRescisao, rscDataPagamento, rscAvisoIndenizado, rscESCausaRscESocial, rscESDiretorNaoEmpregado) VALUES (" & c & ", '2024-04-15', '2024-04-20', 0, '02', 1)")
            ' The header's person type is copied from PESSOA_PESS, so it follows SemVinculo if
            ' that ran first.
            Sql("INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGRPS, fihTipoPessoa, fihNroMatrExterno, fihDataPagto, fihHorasDia, fihESIndSimples, fihESGrauExp) " &
                "SELECT '" & mEmp & "', " & c & ", 202404, '0301', '0301', '2024-04-01', '2024-04-30', 1, 1, 'L01', 92, pesTipoPessoa, " & (c - 92000) & ", '2024-04-20', 8, 0, 1 FROM PESSOA_PESS WHERE pesCodPessoa = " & c)
            ' The values come from the code: rubric 101 is c - 90001 (92001 gives 2000, 92002
            ' gives 2001), and rubric 900 is c - 90101 (1900 and 1901).
            Sql("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finDtFimVigencia, finCaracFolha, finCodigoRubrica, finValorReferencia, finValorMonetario) VALUES " &
                "(" & c & ", 202404, '0301', '0301', '2024-04-01', '2024-04-30', 1, 101, 15, " & (c - 90001) & "), (" & c & ", 202404, '0301', '0301', '2024-04-01', '2024-04-30', 1, 900, 0, " & (c - 90101) & ")")
        Next
    End Sub

    Private Sub Chama(ByVal pObjeto As Object, ByVal pNome As String, ParamArray pArgs() As Object)
        ' IgnoreCase lets handler names be written in any case. With no arguments Nothing is
        ' passed, which Invoke takes for a method without parameters.
        pObjeto.GetType().GetMethod(pNome, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase).Invoke(pObjeto, If(pArgs.Length = 0, Nothing, pArgs))
    End Sub

    ' A click on a row of the screen's event grid.
    Private Sub Clica(ByVal f As Object, ByVal pLinha As Integer)
        ' f is typed Object, so the grid is reached late-bound. Row and RowSel are both set,
        ' leaving the selection on this single row before the screen's own Click handler runs.
        f.GridHeader.Row = pLinha
        f.GridHeader.RowSel = pLinha
        Chama(f, "GridHeader_Click")
    End Sub

    Private Function Digitos(ByVal pNome As String) As String
        ' A derived table holding the digits 0 to 9 under the given alias. Four of them, joined
        ' and weighted 1, 10, 100 and 1000, yield every number from 0 to 9999.
        Return "(SELECT 0 AS d UNION SELECT 1 UNION SELECT 2 UNION SELECT 3 UNION SELECT 4 UNION SELECT 5 UNION SELECT 6 UNION SELECT 7 UNION SELECT 8 UNION SELECT 9) " & pNome
    End Function

    ' The S-2190/S-2200/S-2300 screen from the events menu (0 S-2190, 1 S-2200, 2 S-2300).
    Private Function AbreCadastro(ByVal pMenu As Short) As f77ESOS2100CadInicialVinc
        Dim m As MDIPrevSocial = Mdi()
        ' Last picks the newest instance if more than one screen of this type is open.
        Return NaTela(Function()
                          Chama(m, "mnueSocEventos_Click", pMenu)
                          Return Application.OpenForms.OfType(Of f77ESOS2100CadInicialVinc)().Last()
                      End Function)
    End Function

    ' The admissions of 2024/03, generated and listed.
    Private Function Admissoes() As f77ESOS2100CadInicialVinc
        Dim f As f77ESOS2100CadInicialVinc = AbreCadastro(1)
        NaTela(Sub()
                   f.txeDataInicial.Text = "01/03/2024"
                   f.txeDataFinal.Text = "31/03/2024"
                   Chama(f, "cmdAtualizacao_Click")
                   ' The competence and the first list entry select the generation just made.
                   f.txeCompet.Text = "202403"
                   f.lstLista.ListIndex = 0
                   Chama(f, "lstLista_Click")
               End Sub)
        Return f
    End Function

    ' The alterations up to 30/04/2024, generated; the list shows this month's generations.
    Private Function Alteracoes() As f77ESOS2205AltCadVinc
        Dim m As MDIPrevSocial = Mdi()
        Return NaTela(Function()
                          ' Menu 4 opens the alterations screen. The generation runs with
                          ' reference date 30/04/2024.
                          Chama(m, "mnueSocEventos_Click", 4S)
                          Dim g As f77ESOS2205AltCadVinc = Application.OpenForms.OfType(Of f77ESOS2205AltCadVinc)().Last()
                          g.txeDataReferencia.Text = "30/04/2024"
                          Chama(g, "cmdAtualizacao_Click")
                          g.txeCompet.Text = Format(Today, "yyyyMM")
                          Return g
                      End Function)
    End Function

    ' A click on the screen's event option (0 S-2205, 1 S-2206, 2 S-2306).
    Private Sub Opcao(ByVal g As f77ESOS2205AltCadVinc, ByVal pIndice As Short)
        ' The option is set and its handler is called with the same index, as a user's click would
        ' do.
        g.opAlter(pIndice).Value = True
        Chama(g, "opAlter_Click", pIndice)
    End Sub

    ' The S-2299 (menu 20) or S-2399 (menu 22) screen, with payroll 03.01 ticked and generated.
    Private Function Desligamentos(ByVal pMenu As Short) As Object
        Dim m As MDIPrevSocial = Mdi()
        Return NaTela(Function()
                          Chama(m, "mnueSocEventos_Click", pMenu)
                          ' The screen type follows pMenu: f77ESOS2299Deslig for 20,
                          ' f77ESOS2399Deslig for anything else. It is returned as Object so both
                          ' screens share the late-bound steps below.
                          Dim f As Object = Application.OpenForms.Cast(Of Form)().Last(Function(x) If(pMenu = 20, TypeOf x Is f77ESOS2299Deslig, TypeOf x Is f77ESOS2399Deslig))
                          f.txeCompetFiltro.Text = "202404"
                          f.txeDataInicial.Text = "01/04/2024"
                          f.txeDataFinal.Text = "30/04/2024"
                          f.grCot.Row = 1
                          ' Row 1 of the payroll grid is clicked before cmdAtualizacao_Click
                          ' generates for 04/2024.
                          Chama(f, "grCot_Click")
                          Chama(f, "cmdAtualizacao_Click")
                          Return f
                      End Function)
    End Function

    Private Sub ListaDesligamentos(ByVal f As Object)
        ' The competence selects the month's generations, and clicking the first entry loads its
        ' events into the grid.
        f.txeCompet.Text = "202404"
        f.lstLista.ListIndex = 0
        Chama(f, "lstLista_Click")
    End Sub

    ' Runs pAcao on the T that a modal Show opens, then closes it (call on the program's thread).
    Private Sub NoDialogo(Of T As Form)(ByVal pAcao As Action(Of T))
        ' A Windows Forms timer ticks on the program's thread, and it keeps ticking inside the
        ' modal loop of ShowDialog, so it sees the dialog once it is visible.
        Dim tmr As New Timer
        tmr.Interval = 50
        AddHandler tmr.Tick, Sub()
                                 Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                 If f Is Nothing Then Exit Sub
                                 ' The timer is stopped and disposed before the action runs, so
                                 ' nothing the action opens can start it acting a second time.
                                 tmr.Stop()
                                 tmr.Dispose()
                                 Try
                                     pAcao(f)
                                 Finally
                                     ' The dialog is closed even when the action throws, so the
                                     ' ShowDialog call that opened it returns.
                                     f.Close()
                                 End Try
                             End Sub
        tmr.Start()
    End Sub

End Class
