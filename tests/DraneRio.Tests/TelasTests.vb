Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The screens the main window's menus open that the first commit names but doesn't hold: S-1260 and
''' S-2260 over their data classes, the GRRF file, and a walk over every menu item that opens a window.
''' </summary>
Public Class TelasTests
    Implements IClassFixture(Of BaseLimpa)

    ' S-1260 from the menu: the generation of two invoices listed, one chosen, its receipt typed and
    ' saved.
    <Fact>
    Public Sub S1260_Edicao()
        ' fMdi sets gTipoAmbAtualeSocial from branch parameter 630 before fAbre1260 runs, and
        ' fAbre1260 writes that value into the tpAmb of the rows it inserts.
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1260MensalComProducao = fAbre1260()
                   Try
                       ' The row is found by its content: column 10 holds the invoice number, and
                       ' fAbre1260 gives event ID1260A number "100". The grid's order therefore
                       ' doesn't matter. A missing row gives 0, the title row, and the assertion
                       ' on the next line then fails.
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 10, "100"))
                       ' Clicking the row loads the event into the fields; field 9 shows its
                       ' idEvento.
                       Assert.Equal("ID1260A", o.txCampo(9).Text)
                       ' Fields are typed only after EDITA. Clica fails with the key's name if the
                       ' button is hidden or disabled, for example when the screen is not in the
                       ' state that allows editing.
                       Clica(o.CRTBAR1, "EDITA")
                       o.txCampo(13).Text = "1.1.0000000000000001260"
                       Clica(o.CRTBAR1, "SALVA")
                       ' The receipt typed into field 13 must reach nrRecibo of the chosen event
                       ' only.
                       Assert.Equal("1.1.0000000000000001260", Valor("SELECT nrRecibo FROM ESO_S1260_MENSAL_COM_PRODUCAO WHERE idEvento = 'ID1260A'"))
                       ' COALESCE turns a NULL receipt into '', so the other event passes whether
                       ' its receipt is NULL or empty. Valor would not take a NULL here.
                       Assert.Equal("", Valor("SELECT COALESCE(nrRecibo, '') FROM ESO_S1260_MENSAL_COM_PRODUCAO WHERE idEvento = 'ID1260B'"))
                   Finally
                       ' The screen is closed in Finally, so a failed assertion still leaves no
                       ' S-1260 window behind. Otherwise Aberta would find two such windows in the
                       ' next test and Single would throw.
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-1260: the event of one invoice deleted after the confirmation; the other stays listed.
    <Fact>
    Public Sub S1260_Exclusao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77ESOS1260MensalComProducao = fAbre1260()
                   Try
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 10, "100"))
                       Clica(o.CRTBAR1, "EDITA")
                       ' The confirmation that follows EXCLUI is not answered here. COUNT(*) comes
                       ' back through Valor as the text "0".
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S1260_MENSAL_COM_PRODUCAO WHERE idEvento = 'ID1260A'"))
                       ' After the deletion the grid is searched again: 0 means no row holds
                       ' invoice "100", while invoice "200" (event ID1260B) is still listed.
                       Assert.Equal(0, Linha(o.GridHeader, 10, "100"))
                       Assert.NotEqual(0, Linha(o.GridHeader, 10, "200"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-2260 from the menu: the generation of two calls listed, one chosen, its end and receipt typed
    ' and saved.
    <Fact>
    Public Sub S2260_Edicao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77EsoS2260ConvTrabInterm = fAbre2260()
                   Try
                       ' Column 5 of this grid holds codConv, which fAbre2260 builds as "CONV" &
                       ' a(0).
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 5, "CONV1"))
                       ' Field 6 shows the worker's name of the chosen call.
                       Assert.Equal("ANA INTERMITENTE", o.txCampo(6).Text)
                       Clica(o.CRTBAR1, "EDITA")
                       ' The end date is typed as dd/MM/yyyy. The check below reads it back from
                       ' the table as 2024-01-15, so the screen converts the format on save.
                       o.txCampo(10).Text = "15/01/2024"
                       ' Field 17 takes the receipt, which the query below reads from nrRecibo.
                       o.txCampo(17).Text = "1.1.0000000000000002260"
                       Clica(o.CRTBAR1, "SALVA")
                       ' Both values are read in one query, joined with '|', so one assertion
                       ' covers the date and the receipt of CONV1.
                       Assert.Equal("2024-01-15|1.1.0000000000000002260", Valor("SELECT CONCAT(dtFim, '|', nrRecibo) FROM ESO_S2260_CONVTRABINTERM WHERE codConv = 'CONV1'"))
                       ' CONV2 keeps the dtFim it was inserted with: '2024-01-' & "20". This shows
                       ' the save touched only the chosen row.
                       Assert.Equal("2024-01-20", Valor("SELECT CAST(dtFim AS CHAR) FROM ESO_S2260_CONVTRABINTERM WHERE codConv = 'CONV2'"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' S-2260: one call deleted after the confirmation; the other stays listed.
    <Fact>
    Public Sub S2260_Exclusao()
        fMdi()
        NaTela(Sub()
                   Dim o As f77EsoS2260ConvTrabInterm = fAbre2260()
                   Try
                       ClicaLinha(o.GridHeader, Linha(o.GridHeader, 5, "CONV1"))
                       Clica(o.CRTBAR1, "EDITA")
                       Clica(o.CRTBAR1, "EXCLUI")
                       Assert.Equal("0", Valor("SELECT COUNT(*) FROM ESO_S2260_CONVTRABINTERM WHERE codConv = 'CONV1'"))
                       ' Linha returns 0 because CONV1 is gone from the refreshed grid; CONV2's
                       ' row stays non-zero.
                       Assert.Equal(0, Linha(o.GridHeader, 5, "CONV1"))
                       Assert.NotEqual(0, Linha(o.GridHeader, 5, "CONV2"))
                   Finally
                       o.Close()
                   End Try
               End Sub)
    End Sub

    ' GRRF from the Rescisão menu for February 2024: the worker dismissed with cause I1 goes into the
    ' file with his pay of the month less the paid notice; the one dismissed for cause (J) doesn't.
    <Fact>
    Public Sub Grrf_GravaArquivoDasRescisoesDoPeriodo()
        ' The file goes in a new folder named with a Guid in "N" form, 32 hex digits with no
        ' dashes. A GRRF.RE left by an earlier run can therefore never be the file read below.
        Dim sArquivo As String = Path.Combine(Path.GetTempPath(), "dranerio-grrf-" & Guid.NewGuid().ToString("N"), "GRRF.RE")
        ' o is declared outside the lambdas because it is set in one NaTela call, closed in
        ' another and its button is passed to sClicaSalvando.
        Dim o As f77Grrf = Nothing
        Dim asLinhas() As String

        ' The folder has to exist before the save dialog is given a path inside it.
        Directory.CreateDirectory(Path.GetDirectoryName(sArquivo))
        fMdi()
        NaTela(Sub()
                   ' sDadosGrrf inserts two dismissed workers, 9101 and 9102, both dismissed on
                   ' 2024-02-15, which falls inside the period typed below.
                   sDadosGrrf()
                   Mdi().mnuRescOpc_001.PerformClick()
                   ' Aberta requires exactly one f77Grrf open; the menu click must have opened it.
                   o = Aberta(Of f77Grrf)()
                   o.txeDtIni.Text = "01/02/2024"
                   o.txeDtFim.Text = "29/02/2024"
                   ' The collection date typed here comes back in the header record at offset 291
                   ' as "05032024".
                   o.txeDtRecol.Text = "05/03/2024"
                   o.cmdBusca.PerformClick()
                   ' The search lists one worker out of the two inserted.
                   Assert.Equal(1, o.lstColab.ListCount)
               End Sub)
        ' The generate click is not wrapped in NaTela here. sClicaSalvando makes the click itself,
        ' with a pool-thread timer that answers the save dialog the click opens.
        sClicaSalvando(o.cmdGeraGrrf, sArquivo)
        NaTela(Sub() o.Close())

        ' The file is read only after sClicaSalvando has returned, which happens once the click
        ' and its save dialog are done.
        asLinhas = File.ReadAllLines(sArquivo)
        ' Every record must be exactly 360 characters long and end with "*".
        Assert.True(asLinhas.All(Function(l) l.Length = 360 And l.EndsWith("*")))
        ' The first two characters give each record's type. Exactly four records come out, in the
        ' order 00, 10, 40, 90, so the file holds a single 40 record: one worker.
        Assert.Equal(New String() {"00", "10", "40", "90"}, asLinhas.Select(Function(l) l.Substring(0, 2)).ToArray())
        Assert.Equal("05032024", asLinhas(0).Substring(291, 8))
        ' Characters 3 to 16 of the 10 record hold the branch's filCGCCompleto, which sDadosGrrf
        ' sets to "11222333000181".
        Assert.Equal("11222333000181", asLinhas(1).Substring(3, 14))
        Dim s40 As String = asLinhas(2)
        ' sDadosGrrf builds the PIS as a(0) & "0000001": for worker 9101 that is "9101" &
        ' "0000001" = "91010000001".
        Assert.Equal("91010000001", s40.Substring(32, 11))
        ' The cause comes from pffFGTSCausaResc, so finding "I1" here also shows the 40 record
        ' belongs to 9101 and not to 9102 ("J").
        Assert.Equal("I1", s40.Substring(162, 2))
        ' The dismissal date 2024-02-15 of PESSOA_FIS_FUNC appears as ddMMyyyy.
        Assert.Equal("15022024", s40.Substring(164, 8))
        Assert.Equal("2", s40.Substring(175, 1))
        ' The data give 3000.00 over rubrics 91 (2500) and 92 (500), all in subgroup 3 of group
        ' 12, with rubric 92 also in subgroup 18. 3000.00 less 500.00 is 2500.00, written as cents
        ' with no separator and zero-padded to 15 digits: 250000.
        Assert.Equal("000000000250000", s40.Substring(223, 15))
        ' The 500.00 of rubric 92, in the same 15-digit cents form.
        Assert.Equal("000000000050000", s40.Substring(238, 15))
    End Sub

    ' Every menu item of the main window that opens a screen, clicked as a user clicks it: a window
    ' opens (a modal one is closed once it is up). Item 13 is clicked in the production environment.
    <Fact>
    Public Sub MenuAbreJanelas()
        ' fMdi selects company 0001 and sets the environment that fAbreJanela saves and restores
        ' around each click.
        Dim f As MDIPrevSocial = fMdi()
        Dim aSemJanela As New List(Of String)

        ' Items that open nothing are collected rather than asserted one by one, so a single
        ' failure names every item that opened no window.
        For Each sItem As String In aItens
            If fAbreJanela(f, sItem) Is Nothing Then aSemJanela.Add(sItem)
        Next
        Assert.Empty(aSemJanela)
    End Sub

    ' The menu items whose handler opens a screen.
    Private Shared ReadOnly aItens As String() = {
        "mnuCadOpc_000", "mnuCadOpc_001", "mnuCadOpcParam_000", "mnuCadOpcParam_001", "mnuCadOpcParam_002", "mnuCadOpc_004", "mnuCadOpc_005",
        "mnuCadOpc_006", "mnuCadOpc_008", "mnuCadOpc_009", "mnuCadOpc_011",
        "mnuOperOpc_000", "mnuOperOpc_001", "mnuOperOpc_002", "mnuOperOpc_004", "mnuOperOpc_008", "mnuRescOpc_001", "mnuRescOpc_002",
        "mnueSocTabelas_000", "mnueSocTabelas_001", "mnueSocTabelas_002", "mnueSocTabelas_003", "mnueSocTabelas_004", "mnueSocTabelas_005",
        "mnueSocTabelas_006", "mnueSocTabelas_007", "mnueSocTabelas_008", "mnueSocTabelas_010", "mnueSocTabelas_011",
        "mnueSocEventos_000", "mnueSocEventos_001", "mnueSocEventos_002", "mnueSocEventos_004", "mnueSocEventos_006", "mnueSocEventos_008",
        "mnueSocEventos_010", "mnueSocEventos_012", "mnueSocEventos_014", "mnueSocEventos_016", "mnueSocEventos_018", "mnueSocEventos_020",
        "mnueSocEventos_022",
        "mnueSocMensal_000", "mnueSocMensal_001", "mnueSocMensal_002", "mnueSocMensal_003", "mnueSocMensal_004", "mnueSocMensal_005",
        "mnueSocMensal_006", "mnueSocMensal_007", "mnueSocMensal_009", "mnueSocMensal_011", "mnueSocMensal_013", "mnueSocMensal_015",
        "mnueSocBnfPrev_000", "mnueSocBnfPrev_001",
        "mnueSocialTipoEventos_006", "mnueSocialTipoEventosCadINI_001", "mnueSocialTipoEventosCadINI_002", "mnueSocialTipoEventos_009",
        "mnueSocialTipoEventos_011", "mnueSocialTipoEventos_013", "mnueSocialTipoEventos_015",
        "mnuHistOpc_000", "mnuRelatOpc_000", "mnuAjuOpc_002"}

    ' Clicks the menu item with every other screen closed; the class of the window it opened, or
    ' Nothing. A modal window is closed from the queue once it is up (message boxes are the
    ' fixture's).
    Private Shared Function fAbreJanela(ByVal f As MDIPrevSocial, ByVal sItem As String) As String
        ' sJanela is filled either by the queued closer, when a modal window comes up, or after
        ' the click from the visible windows; it stays Nothing if neither finds one.
        Dim sJanela As String = Nothing
        ' iAmbiente keeps the environment in force before the click, so that switching it for one
        ' item doesn't carry over to the items after it.
        Dim iAmbiente As Integer
        NaTela(Sub()
                   ' Every non-modal screen is closed first. A visible window found after the
                   ' click can then only be the one this item opened.
                   sFechaJanelas(f)
                   ' The main window's timer sets the environment again from parameter 630.
                   iAmbiente = CR77LibWS_eSocial.gTipoAmbAtualeSocial
                   If sItem = "mnueSocialTipoEventos_013" Then CR77LibWS_eSocial.gTipoAmbAtualeSocial = 1
                   ' BeginInvoke only queues the closer. It runs when a message loop next pumps,
                   ' which is inside ShowDialog's loop if the click opens a modal window, so that
                   ' window is already up when it is looked for. After a non-modal click it runs
                   ' later and finds no modal form.
                   f.BeginInvoke(New Action(Sub()
                                                For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                    ' Two kinds of modal form are not counted: forms
                                                    ' with a private msgbox_text field, which are
                                                    ' message boxes, and the one named DialogoAcesso.
                                                    ' Only a screen counts.
                                                    If d.Modal AndAlso d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing AndAlso d.Name <> "DialogoAcesso" Then
                                                        ' The class name is kept before Close, so a modal
                                                        ' screen counts as opened even though it is gone by
                                                        ' the time the click returns.
                                                        sJanela = d.GetType().Name
                                                        d.Close()
                                                    End If
                                                Next
                                            End Sub))
                   ' CallByName reads the menu item field of the main window by its name, and
                   ' PerformClick raises Click as a user's click does. A name the window lacks
                   ' throws here.
                   CType(CallByName(f, sItem, CallType.Get), ToolStripItem).PerformClick()
                   ' The environment is put back only once PerformClick has returned, after any
                   ' modal window has been closed.
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = iAmbiente
                   ' For a non-modal screen the name is that of the first visible open form other
                   ' than the main window.
                   If sJanela Is Nothing Then sJanela = Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f AndAlso x.Visible).Select(Function(x) x.GetType().Name).FirstOrDefault()
               End Sub)
        ' The screen is closed after its name has been taken, so the next item starts with only
        ' the main window open.
        NaTela(Sub() sFechaJanelas(f))
        Return sJanela
    End Function

    ''' <summary>
    ''' Modal forms are skipped. ToArray takes a copy first because closing a form removes it from
    ''' Application.OpenForms while it is being walked.
    ''' </summary>
    Private Shared Sub sFechaJanelas(ByVal f As MDIPrevSocial)
        For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If d IsNot f AndAlso Not d.Modal Then d.Close()
        Next
    End Sub

    ' The main window with company 0001 open, in the environment of its branch parameter 630.
    Private Shared Function fMdi() As MDIPrevSocial
        Dim f As MDIPrevSocial = Mdi()
        ' EscolheEmpresa must report success, or the queries for company 0001 below would run
        ' against the wrong session.
        Assert.True(EscolheEmpresa("0001"))
        ' Parameter 630 is read as text from the branch parameters of company 0001, branch 1, and
        ' Val turns it into the number the library variable holds.
        NaTela(Sub() CR77LibWS_eSocial.gTipoAmbAtualeSocial = Val(Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 630")))
        Return f
    End Function

    ' Two invoices of one generation of the current month (today at 09:00:00), each its own event;
    ' the S-1260 screen opened from the menu on that generation.
    Private Shared Function fAbre1260() As f77ESOS1260MensalComProducao
        Dim o As f77ESOS1260MensalComProducao
        ' Earlier S-1260 rows of the company are removed, so the generation listed holds just the
        ' two events inserted next.
        HSIS.BDConexao.Execute("DELETE FROM ESO_S1260_MENSAL_COM_PRODUCAO WHERE CodEmpresa = '0001'")
        ' Each pair is a suffix and an invoice number: "A" and "B" make idEvento ID1260A/ID1260B
        ' and the buyer's name, while "100" and "200" go into numDoctoNF, the column the tests
        ' search.
        For Each a As String() In {New String() {"A", "100"}, New String() {"B", "200"}}
            ' Both rows share today's DataGeracao, HoraGeracao 09:00:00 and Competencia today as
            ' yyyyMM, which makes them one generation. tpAmb is the environment fMdi set.
            HSIS.BDConexao.Execute("INSERT INTO ESO_S1260_MENSAL_COM_PRODUCAO (DataGeracao, HoraGeracao, CodEmpresa, Competencia, NroFilial, IndExportacao, Evento, idEvento," &
                " indRetificacao, indApuracao, perApuracao, tpAmb, InscricaoEmp, InscricaoProd, InscricaoAdquirente, nomeAdquirente, serieNF, numDoctoNF, dtEmissaoNF, vlrBruto) VALUES ('" &
                Today.ToString("yyyy-MM-dd") & "', '09:00:00', '0001', " & Today.ToString("yyyyMM") & ", 1, 'S', 'S-1260', 'ID1260" & a(0) & "', 1, 1, '" & Today.ToString("yyyy-MM") &
                "', " & CR77LibWS_eSocial.gTipoAmbAtualeSocial & ", '111222333', '212345678901', '144555666000199', 'COOPERATIVA " & a(0) & "', '1', '" & a(1) & "', '" &
                Today.ToString("yyyy-MM-dd") & "', 1500)")
        Next
        Mdi().mnueSocMensal_005.PerformClick()
        o = Aberta(Of f77ESOS1260MensalComProducao)()
        ' Blanking the box first makes the next assignment a real change of Text. TextChanged
        ' therefore fires even if the box already held this month.
        o.txeCompet.Text = ""
        o.txeCompet.Text = Today.ToString("yyyyMM")
        ' The first entry of the list is chosen; after the delete at the top, the only generation
        ' of the company in this month is the one just inserted.
        o.lstLista.ListIndex = 0
        Return o
    End Function

    ' Two calls of intermittent workers in one generation of the current month (today at 09:00:00);
    ' the S-2260 screen opened from the menu on that generation.
    Private Shared Function fAbre2260() As f77EsoS2260ConvTrabInterm
        Dim o As f77EsoS2260ConvTrabInterm
        ' Earlier S-2260 rows of company 0001 are cleared, so only the two calls below are listed.
        HSIS.BDConexao.Execute("DELETE FROM ESO_S2260_CONVTRABINTERM WHERE CodEmpresa = '0001'")
        ' Each triple is a suffix for the CPF, key, registration, idEvento and codConv, then a
        ' name, then the day of January that ends the call: 10 for CONV1 and 20 for CONV2.
        For Each a As String() In {New String() {"1", "ANA INTERMITENTE", "10"}, New String() {"2", "BRUNO INTERMITENTE", "20"}}
            HSIS.BDConexao.Execute("INSERT INTO ESO_S2260_CONVTRABINTERM (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, matricula, IndExportacao," &
                " Evento, idEvento, tpAmb, nomeTrab, codConv, dtInicio, dtFim) VALUES ('" & Today.ToString("yyyy-MM-dd") & "', '09:00:00', '0001', 1, '5299822472" & a(0) &
                "', 'C" & a(0) & "', 'M" & a(0) & "', 'S', 'S-2260', 'ID2260" & a(0) & "', " & CR77LibWS_eSocial.gTipoAmbAtualeSocial & ", '" & a(1) & "', 'CONV" & a(0) &
                "', '2024-01-02', '2024-01-" & a(2) & "')")
        Next
        ' Menu item mnueSocEventos_016 opens the S-2260 screen; Aberta then requires exactly one
        ' of them open.
        Mdi().mnueSocEventos_016.PerformClick()
        o = Aberta(Of f77EsoS2260ConvTrabInterm)()
        o.txeCompet.Text = ""
        o.txeCompet.Text = Today.ToString("yyyyMM")
        o.lstLista.ListIndex = 0
        Return o
    End Function

    ' Company 0001's responsible (company parameters 3 to 6, 10, 11), branch 1 with its CNAE, and two
    ' workers dismissed in February 2024: 9101 with cause I1, his notice paid, pay 3000.00 of which
    ' 500.00 is the notice; 9102 with cause J.
    Private Shared Sub sDadosGrrf()
        ' The company parameters are deleted before they are inserted, so reruns don't collide on
        ' the same rows.
        HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '0001' AND parEmpNroSequencial IN (3, 4, 5, 6, 10, 11)")
        HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpConteudoParam) VALUES ('0001', 3, '1'), ('0001', 4, '1'), " &
            "('0001', 5, 'MARIA CONTATO'), ('0001', 6, '2155551234'), ('0001', 10, 'rh@empresa.com.br'), ('0001', 11, '1')")
        ' Branch 1's parameter 3 is replaced the same way, by delete then insert.
        HSIS.BDConexao.Execute("DELETE FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '0001' AND parFilNroFilial = 1 AND parFilNroSequencial = 3")
        HSIS.BDConexao.Execute("INSERT INTO PARAMETRO_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilConteudoParam) VALUES ('0001', 1, 3, '6201501')")
        ' The branch's registration number set here is what record 10 of the file must carry at
        ' offset 3.
        HSIS.BDConexao.Execute("UPDATE FILIAL SET filCGCCompleto = '11222333000181', filEndRua = 'RUA DAS FLORES', filEndNumero = '10', filEndBairro = 'CENTRO'," &
            " filEndCidade = 'RIO DE JANEIRO', filEndEstado = 'RJ', filEndCEP = '20000000', filTelefone = '21-55551234' WHERE filCodEmpresa = '0001' AND filNroFilial = 1")
        ' Each entry holds a table and the start of its WHERE clause; appending " IN (9101, 9102)"
        ' completes it. Both workers are thus cleared from every table before they are inserted
        ' again.
        For Each sTabela As String In {"MATRICULA_EXTERNA WHERE mteCodPessoa", "PESSOA_PESS WHERE pesCodPessoa", "PESSOA_FISICA WHERE pfiCodPessoa", "PESSOA_FUNC WHERE pfuCodPessoa",
                                       "PESSOA_FIS_FUNC WHERE pffCodPessoa", "SELECAO_RESCISAO WHERE rscCodPessoa", "FICHAFINANC_HEADER WHERE fihCodPessoa", "FICHAFINANC_DETALHE WHERE finCodPessoa"}
            HSIS.BDConexao.Execute("DELETE FROM " & sTabela & " IN (9101, 9102)")
        Next
        ' Rubrics 91 and 92 are put in subgroup 3 of group 12, and 92 also in subgroup 18. Both
        ' multiply and divide factors are 1, so the values count as they are.
        HSIS.BDConexao.Execute("DELETE FROM GRUPAMENTO_RUBRICA WHERE grrCodGrupo = 12 AND grrCodigoRubrica IN (91, 92)")
        HSIS.BDConexao.Execute("INSERT INTO GRUPAMENTO_RUBRICA (grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica, grrFatorMultipl, grrFatorDivisao) VALUES (12, 3, 91, 1, 1), (12, 3, 92, 1, 1), (12, 18, 92, 1, 1)")
        For Each a As String() In {New String() {"9101", "CARLOS DEMITIDO", "I1"}, New String() {"9102", "DAVI JUSTA CAUSA", "J"}}
            ' Both workers get a company registration in branch 1, with mteCandidato 0 and
            ' mteUltSituacao '3'.
            HSIS.BDConexao.Execute("INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteCodPessoa, mteNomeExtenso, mteNroFilial, mteCandidato, mteUltSituacao) VALUES ('0001', " & a(0) & ", '" & a(1) & "', 1, 0, '3')")
            HSIS.BDConexao.Execute("INSERT INTO PESSOA_PESS (pesCodPessoa, pesNomeExtenso, pesNroFilial) VALUES (" & a(0) & ", '" & a(1) & "', 1)")
            ' The CPF ends with the last two digits of the code (Right(a(0), 2)). The PIS is the
            ' code followed by "0000001".
            HSIS.BDConexao.Execute("INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiDataNascim, pfiSexo, pfiCTPSNumero, pfiCTPSSerie) VALUES (" &
                a(0) & ", '529982247" & Right(a(0), 2) & "', '" & a(0) & "0000001', '1990-05-15', '1', '1234567', '00012')")
            HSIS.BDConexao.Execute("INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuDtInicioContrato) VALUES (" & a(0) & ", '2020-01-10')")
            ' Both workers are dismissed on 2024-02-15 with their own FGTS cause: "I1" for 9101
            ' and "J" for 9102.
            HSIS.BDConexao.Execute("INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffDtRescisao, pffFGTSCausaResc, pffFGTSDtOpcao) VALUES (" & a(0) & ", '2024-02-15', '" & a(2) & "', '2020-01-10')")
        Next
        ' Only 9101 gets a termination selection, with rscAvisoIndenizado 1.
        HSIS.BDConexao.Execute("INSERT INTO SELECAO_RESCISAO (rscCodPessoa, rscDataRescisao, rscAvisoIndenizado) VALUES (9101, '2024-02-15', 1)")
        ' Only 9101 has a payroll record for February 2024 (202402); 9102 has no pay lines at all.
        HSIS.BDConexao.Execute("INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihCaracFolha, fihNroFilial)" &
            " VALUES ('0001', 9101, 202402, '0101', '0101', '2024-02-01', 1, 1)")
        ' The payroll lines are 2500 on rubric 91 and 500 on rubric 92, which adds up to the
        ' 3000.00 of pay.
        HSIS.BDConexao.Execute("INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finTipoFolha, finTipoFolhaSecund, finDtInicVigencia, finCaracFolha, finCodigoRubrica, finValorMonetario)" &
            " VALUES (9101, 202402, '0101', '0101', '2024-02-01', 1, 91, 2500), (9101, 202402, '0101', '0101', '2024-02-01', 1, 92, 500)")
    End Sub

    ' Clicks pBotao and answers the save dialog it opens with pArquivo.
    Private Shared Sub sClicaSalvando(ByVal pBotao As Button, ByVal pArquivo As String)
        ' A System.Timers.Timer raises Elapsed on a pool thread. It keeps firing every 200 ms
        ' while the click below is blocked inside the save dialog.
        Dim tmr As Timers.Timer = New Timers.Timer(200)

        AddHandler tmr.Elapsed, Sub()
                                    Try
                                        NaTela(Sub()
                                                   For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                       ' The save dialog is recognized by its type name
                                                       ' ending in "DialogForm".
                                                       If d.Modal AndAlso d.GetType().FullName.EndsWith("DialogForm") Then
                                                           ' The timer is stopped before the dialog is
                                                           ' answered, so a later tick can't answer it a second
                                                           ' time.
                                                           tmr.Stop()
                                                           ' The file name box is the control of exactly type
                                                           ' ComboBox whose style is DropDown.
                                                           d.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = pArquivo
                                                           ' The dialog is confirmed through the button whose
                                                           ' caption is "Save".
                                                           d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                                       End If
                                                   Next
                                               End Sub)
                                    Catch
                                    End Try
                                End Sub
        ' The timer starts before the click because PerformClick returns only once the dialog it
        ' opens has closed.
        tmr.Start()
        NaTela(Sub() pBotao.PerformClick())
        ' The timer is stopped again if the click returned without a dialog having been answered.
        tmr.Stop()
    End Sub

    ' Clicks a toolbar button as a user does, who can click it only while it is shown and enabled.
    Private Shared Sub Clica(ByVal oBarra As CRToolBar80.CRTBAR, ByVal sChave As String)
        ' The toolbar holds exactly one ToolStrip, or Single throws. Its buttons are found by key.
        Dim oBotao As ToolStripItem = oBarra.Controls.OfType(Of ToolStrip)().Single().Items(sChave)
        ' Available is False for a hidden button. The message gives the key of the button that
        ' could not be clicked.
        Assert.True(oBotao.Available And oBotao.Enabled, sChave & " não está habilitado")
        oBotao.PerformClick()
    End Sub

    ' Clicks a grid row: the row becomes current and the grid raises Click.
    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        ' The row is made current before Click fires, so the screen's Click handling reads this
        ' row.
        oGrade.Row = iLinha
        ' OnClick is protected, so it is reached by reflection on Control. Invoke dispatches
        ' virtually, so an override in the grid runs and the grid raises Click as a mouse click
        ' would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oGrade, New Object() {EventArgs.Empty})
    End Sub

    ' The grid row whose column iCol holds sTexto, or 0.
    Private Shared Function Linha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iCol As Integer, ByVal sTexto As String) As Integer
        ' The search starts at row 1, past the title row. The first row with exactly sTexto wins.
        For i As Integer = 1 To oGrade.Rows - 1
            If oGrade.TextMatrix(i, iCol) = sTexto Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Single throws when no window of type T is open or when more than one is. This is why every
    ''' test closes the screens it opened.
    ''' </summary>
    Private Shared Function Aberta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ''' <summary>
    ''' The first column of the first row comes back as text, through CStr; a COUNT gives "0", and
    ''' no rows give Nothing.
    ''' </summary>
    Private Shared Function Valor(ByVal sSQL As String) As String
        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(sSQL)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value)
    End Function

End Class
