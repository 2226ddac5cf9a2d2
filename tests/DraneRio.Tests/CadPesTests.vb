Imports Xunit
Imports DraneRio
Imports DraneRio.CR77LibLogin

''' <summary>
''' The personnel register (oCadPes, as MDIPrevSocial creates it) and its data classes, read the
''' way the worker screens read them. Each test enters its own rows (persons 91xxx, company "T9").
''' </summary>
Public Class CadPesTests
    Implements IClassFixture(Of BaseLimpa)

    ''' <summary>
    ''' The company the test rows are entered under. The other-company test uses "T8" to put a
    ''' person outside it.
    ''' </summary>
    Private Const Emp As String = "T9"

    Public Sub New()
        ' The main window's Load signs in and creates and connects oCadPes (Sessao).
        Mdi()
    End Sub

    ''' <summary>
    ''' Runs the text as given on the session's connection. Values go into the text by
    ''' concatenation, with no parameters.
    ''' </summary>
    Private Sub Sql(ByVal pSql As String)
        HSIS.BDConexao.Execute(pSql)
    End Sub

    ''' <summary>
    ''' Clears the person from every table EntraTrabalhador and the dependant tests fill, so rows
    ''' left by an earlier run can't duplicate keys or add extra dependants.
    ''' </summary>
    Private Sub ApagaPessoa(ByVal pCodPessoa As Integer)
        Sql("DELETE FROM MATRICULA_EXTERNA WHERE mteCodPessoa = " & pCodPessoa)
        Sql("DELETE FROM PESSOA_PESS WHERE pesCodPessoa = " & pCodPessoa)
        Sql("DELETE FROM PESSOA_FISICA WHERE pfiCodPessoa = " & pCodPessoa)
        Sql("DELETE FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & pCodPessoa)
        Sql("DELETE FROM PESSOA_FUNC WHERE pfuCodPessoa = " & pCodPessoa)
        Sql("DELETE FROM DEPENDENTE WHERE depCodPessoa = " & pCodPessoa)
    End Sub

    ''' <summary>
    ''' Enters one worker in the five tables the register reads. The S2200 test reads these values
    ''' back: registration 7001 in branch 2, the given CPF with a fixed PIS, registration 55, salary
    ''' 3500.25, schedule 10, category 101 and contract start 2015-03-02.
    ''' </summary>
    Private Sub EntraTrabalhador(ByVal pCodPessoa As Integer, ByVal pEmpresa As String, ByVal pCPF As String)
        ApagaPessoa(pCodPessoa)
        Sql("INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteNroMatrExterno, mteCandidato, mteUltSituacao) VALUES ('" & pEmpresa & "', " & pCodPessoa & ", 'MARIA DA SILVA', 2, 7001, 0, '1')")
        Sql("INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial, pesTipoPessoa, pesEndRua, pesEndNumero, pesEndCEP, pesESResidExterior) VALUES (" & pCodPessoa & ", 'MARIA DA SILVA', 2, '01', 'RUA DAS FLORES', '12', '01001000', 0)")
        Sql("INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo) VALUES (" & pCodPessoa & ", '" & pCPF & "', '12065893125', '1985-05-17', '0')")
        Sql("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffValorSalario, pffESTpRegimeJor, pffCodHorario) VALUES (" & pCodPessoa & ", 55, 3500.25, 1, 10)")
        Sql("INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuESCodCateg, pfuDtInicioContrato, pfuCodLotacao) VALUES (" & pCodPessoa & ", '101', '2015-03-02', 'L01')")
    End Sub

    ''' <summary>
    ''' Sets the keys on the session's register and reads the personal data before the functional
    ''' data, in the order the screen uses.
    ''' </summary>
    Private Sub LeTrabalhador(ByVal pCodPessoa As Integer)
        ' As f77ESOS2100CadInicialVinc reads each worker of the branch.
        NaTela(Sub()
                   ' The read goes through F_LEGAIS.oCadPes while the assertions check oCadPes, so
                   ' the tests expect both names to reach the same register.
                   With F_LEGAIS.oCadPes
                       .CR_iPessoaFisica = True
                       .CR_EEMCodEmpresa = Emp
                       .CR_EEMCodPessoa = pCodPessoa
                       .CR_BuscaDadosPessoais()
                       .CR_BuscaDadosFuncionais()
                   End With
               End Sub)
    End Sub

    <Fact>
    Public Sub S2200_LeTrabalhadorComDependente()
        ' The dependant row below belongs to person 91001. It fills every field that the screen's
        ' loop reads back.
        EntraTrabalhador(91001, Emp, "52998224725")
        Sql("INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depCPFNumeroDigito, depSexoDepend, depESTpDepESocial, depValidoIRRF, depIdadeLimiteIRRF, depESDepPrevid, depESDepPrevidpermanente, depESDepPrevidIdadeLim) VALUES (91001, 1, 'JOAO DA SILVA', '2012-02-10', '11144477735', '0', '03', 1, 21, 1, 0, 21)")

        LeTrabalhador(91001)

        With oCadPes
            ' Retorno 0 means the worker was found. The other-company test expects 1 for a person
            ' it doesn't find.
            Assert.Equal(0, CInt(.CR_oRetorno))
            Assert.Equal("52998224725", .CR_PFICPFNumeroDigito)
            Assert.Equal("12065893125", .CR_PFIPISNumeroDigito)
            Assert.Equal("MARIA DA SILVA", .CR_EEMNomeExtenso)
            Assert.Equal(7001, .CR_EEMNroMatricula)
            Assert.Equal(2S, .CR_EEMNroFilial)
            Assert.Equal("101", .CR_PFUESCodCateg)
            Assert.Equal(55, .CR_PFFNroRegistro)
            Assert.Equal(3500.25, .CR_PFFValorSalario)
            Assert.Equal(1S, .CR_PFFESTpRegimeJor)
            Assert.Equal("10", .CR_PFFCodHorario)
            ' #3/2/2015# is a VB literal in month/day order, so it is 2 March 2015, the
            ' '2015-03-02' that EntraTrabalhador entered.
            Assert.Equal(#3/2/2015#, CDate(.CR_PFUDtInicioContrato))
            Assert.Equal(#5/17/1985#, CDate(.CR_PFIDataNascimento))
            Assert.Equal("RUA DAS FLORES", .CR_PESEndRua)
            ' A date the register does not hold is no date, so the screen leaves it out.
            Assert.False(IsDate(.CR_PFUDtTerminoContrato))
        End With

        ' The screen's dependant loop.
        Dim oDep As New o76Dependente
        ' The dependant class gets the session's connection and database class before any read.
        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse
        Dim lidos As New List(Of String)
        NaTela(Sub()
                   With oDep
                       .CodPessoa = 91001
                       ' With TotalSet True only CodPessoa is given. MontaSet positions on the
                       ' first dependant, and LeProximo advances until Retorno leaves 0. The
                       ' not-found test instead sets NroDepend with TotalSet False to look up a
                       ' single dependant.
                       .TotalSet = True
                       .MontaSet()
                       Do While .Retorno = 0
                           ' The date is formatted as yyyy-MM-dd so the pt-BR culture can't change
                           ' the string. ValidoIRRF, stored as 1, reads back as True.
                           lidos.Add(.NroDepend & "|" & .NomeDepend & "|" & .ESTpDepESocial & "|" & .CPFNumeroDigito & "|" & Format(CDate(.DataNascDep), "yyyy-MM-dd") & "|" & .SexoDepend & "|" & .ValidoIRRF & "|" & .IdadeLimiteIRRF & "|" & .ESDepPrevid & "|" & .ESDepPrevidIdadeLim)
                           .LeProximo()
                       Loop
                   End With
               End Sub)
        ' Person 91001 has exactly one dependant, so the loop must yield exactly one line.
        Assert.Equal({"1|JOAO DA SILVA|03|11144477735|2012-02-10|0|True|21|1|21"}, lidos.ToArray())
    End Sub

    <Fact>
    Public Sub PessoaDeOutraEmpresa_NaoEncontradaENadaDoTrabalhadorAnterior()
        EntraTrabalhador(91002, Emp, "52998224725")
        ' Person 91003 is entered only under company T8 and has a different CPF, so nothing ties
        ' it to company T9.
        EntraTrabalhador(91003, "T8", "39053344705")

        LeTrabalhador(91002)
        Assert.Equal(0, CInt(oCadPes.CR_oRetorno))

        ' Person 91003 is only in company T8: the screen skips it as missing from the register,
        ' and nothing of the worker read before is left.
        LeTrabalhador(91003)
        ' Retorno 1 marks the person as not found. The empty strings and the zero show that the
        ' fields were cleared rather than left holding person 91002's values.
        Assert.Equal(1, CInt(oCadPes.CR_oRetorno))
        Assert.Equal("", oCadPes.CR_PFICPFNumeroDigito)
        Assert.Equal("", oCadPes.CR_EEMNomeExtenso)
        Assert.Equal(0, oCadPes.CR_PFFNroRegistro)
    End Sub

    <Fact>
    Public Sub DependenteNaoEncontrado_SemTipoESocial()
        EntraTrabalhador(91004, Emp, "52998224725")
        ' Dependant 1 has eSocial type '01' and no dates. Dependant 3 does not exist.
        Sql("INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depESTpDepESocial, depESPlanPrivSaude) VALUES (91004, 1, 'ANA', '01', 0)")

        ' As the S-2299 screen looks up the dependant of each health-plan line.
        Dim oDep As New o76Dependente
        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse
        oDep.CodPessoa = 91004
        oDep.NroDepend = 1
        ' With TotalSet False and both keys set, MontaSet looks up that single dependant.
        oDep.TotalSet = False
        NaTela(Sub() oDep.MontaSet())
        Assert.Equal("01", oDep.ESTpDepESocial)

        ' Dependant 3 is missing, so Retorno becomes 1 and ESTpDepESocial is emptied. The '01'
        ' from the previous lookup does not remain.
        oDep.NroDepend = 3
        NaTela(Sub() oDep.MontaSet())
        Assert.Equal(1, CInt(oDep.Retorno))
        Assert.Equal("", oDep.ESTpDepESocial)
    End Sub

    <Fact>
    Public Sub JornadasDoHorario_DiasComAsMesmasHorasFormamUmaJornada()
        ' Clears the company's schedule days so only the six rows below form the journeys.
        Sql("DELETE FROM RGL_HORARIO_DIA WHERE CodEmpresa = '" & Emp & "'")
        ' Days 1 to 4 run 08:00 to 17:00 with a break from 12:00 to 13:00. Day 5 ends at 16:00,
        ' and day 6 runs 08:00 to 12:00 with no break. The expected codes "1234", "5" and "6" show
        ' that consecutive days with identical hours join into one journey named by its day
        ' numbers.
        Sql("INSERT INTO RGL_HORARIO_DIA (CodEmpresa, CodHorario, DiaSemana, HrEntrada, HrSaida, HrIniIntervalo, HrFimIntervalo) VALUES " &
            "('T9',10,1,'08:00','17:00','12:00','13:00'),('T9',10,2,'08:00','17:00','12:00','13:00'),('T9',10,3,'08:00','17:00','12:00','13:00')," &
            "('T9',10,4,'08:00','17:00','12:00','13:00'),('T9',10,5,'08:00','16:00','12:00','13:00'),('T9',10,6,'08:00','12:00',NULL,NULL)")

        ' As f77ESOS2100CadInicialVinc walks the journeys of a fixed schedule.
        Dim oHorarDia As New o76HorarioDia
        oHorarDia.BDConexao = HSIS.BDConexao
        oHorarDia.BDClasse = HSIS.BDClasse
        oHorarDia.CodEmpresa = Emp
        oHorarDia.CodHorario = "10"
        oHorarDia.TotalSet = True
        ' CtrFaseGer starts at 0 before the first call. Each later call of BuscaJornadaseSocial
        ' returns the next journey, with no separate read-next, until Retorno leaves 0.
        oHorarDia.CtrFaseGer = 0
        Dim jornadas As New List(Of String)
        NaTela(Sub()
                   oHorarDia.BuscaJornadaseSocial()
                   Do While oHorarDia.Retorno = 0
                       jornadas.Add(oHorarDia.CodJorESocial)
                       oHorarDia.BuscaJornadaseSocial()
                   Loop
               End Sub)
        Assert.Equal({"1234", "5", "6"}, jornadas.ToArray())
    End Sub

    <Fact>
    Public Sub Filiais_HabilitadoZeroSoAsAtivasENoveTodas()
        Sql("DELETE FROM FILIAL WHERE filCodEmpresa = '" & Emp & "'")
        ' Branch 1 has filHabilitado 0, branch 2 has 1 and branch 3 has NULL.
        Sql("INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filCGCCompleto, filHabilitado) VALUES ('T9', 1, '11222333000181', 0), ('T9', 2, '11222333000262', 1), ('T9', 3, '11222333000343', NULL)")

        Dim oFilial As New o76Filial
        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse
        Dim lidas As New List(Of String)
        NaTela(Sub()
                   ' The same object is read twice, with Habilitado 9 and then 0, resetting its
                   ' keys each pass. Pass 9 returns all three branches. Pass 0 returns branches 1
                   ' and 3, so NULL reads like 0 and branch 2 (value 1) is left out.
                   For Each hab As Short In {9S, 0S}
                       With oFilial
                           .CodEmpresa = Emp
                           .Habilitado = hab
                           .TotalSet = True
                           .MontaSet()
                           Do While .Retorno = 0
                               ' The pass value prefixes each line so the two reads can be told
                               ' apart in the single list.
                               lidas.Add(hab & ":" & .NroFilial & "=" & .CGCCompleto)
                               .LeProximo()
                           Loop
                       End With
                   Next
               End Sub)
        Assert.Equal({"9:1=11222333000181", "9:2=11222333000262", "9:3=11222333000343", "0:1=11222333000181", "0:3=11222333000343"}, lidas.ToArray())
    End Sub

    <Fact>
    Public Sub Afastamento_AchadoPelaDataDeInicioETipo()
        Sql("DELETE FROM HIST_AFASTAMENTO WHERE hafCodPessoa = 91005")
        ' Both leaves have type '03' and differ only in start date, so the lookup has to use the
        ' date as well as the type.
        Sql("INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafDataInicioAfast, hafTipoAfastamento, hafDataRetorno, hafESTpAcidenteTransito, hafObservacao) VALUES " &
            "(91005, '2024-02-01', '03', '2024-03-10', 2, 'ACIDENTE'), (91005, '2024-01-02', '03', '2024-01-05', 0, 'OUTRO')")

        ' As f77ESOSAfastLegais looks up each leave it sends (S-2230); a leave not found is
        ' reported and skipped.
        Dim oHstAfa As New o76HistoricoAfastamento
        oHstAfa.BD = HSIS.BDConexao
        oHstAfa.TipoBanco = HSIS.BDClasse
        oHstAfa.CodPessoa = 91005
        ' #2/1/2024# is 1 February 2024, the row with return date 2024-03-10, not the 2 January
        ' leave.
        oHstAfa.DataInicioAfast = #2/1/2024#
        oHstAfa.TipoAfastamento = "03"
        oHstAfa.TotalSet = False
        NaTela(Sub() oHstAfa.MontaSet())
        Assert.Equal(0, CInt(oHstAfa.Retorno))
        Assert.Equal(#3/10/2024#, CDate(oHstAfa.DataRetorno))
        Assert.Equal(2S, oHstAfa.ESTpAcidenteTransito)
        Assert.Equal("ACIDENTE", oHstAfa.Observacao)

        ' Same person and start date but type "05": no row matches, Retorno is non-zero and
        ' Observacao is cleared instead of keeping "ACIDENTE".
        oHstAfa.TipoAfastamento = "05"
        NaTela(Sub() oHstAfa.MontaSet())
        Assert.NotEqual(0, CInt(oHstAfa.Retorno))
        Assert.Equal("", oHstAfa.Observacao)
    End Sub

End Class
