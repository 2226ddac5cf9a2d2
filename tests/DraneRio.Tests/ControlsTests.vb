Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>The maker's shared controls: toolbar, worker selector, generation summary.</summary>
Public Class ControlsTests
    Implements IClassFixture(Of BaseLimpa)

    ' The parameter editor in insert mode: typing enables Salvar (the screen's Change handler sets
    ' the bar), Salvar without a number is refused and the screen stays, Cancelar closes it with
    ' return code 0.
    <Fact>
    Public Sub CliqueNaBarraChegaAoTratadorDaTela()
        ' Mensagens is emptied before the screen runs so the count checked at the end covers only
        ' what this test raised.
        Mdi()
        Mensagens.Clear()
        NaTela(Sub()
                   Dim f As f77ParametroGlobalESocialEdita
                   Dim oBarra As ToolStrip
                   ' The mode and return code live on L_LIB and are shared with other tests, so
                   ' their values are kept here and put back at the end of the lambda.
                   Dim iModo As Short = L_LIB.P_ModoOperacao
                   Dim iRetorno As Short = L_LIB.P_CodRetorno

                   L_LIB.P_ModoOperacao = 1
                   L_LIB.P_CodRetorno = 99
                   f = New f77ParametroGlobalESocialEdita
                   f.Show()
                   ' Single throws unless CRTBAR1 holds exactly one ToolStrip, so a changed
                   ' toolbar layout fails here rather than later.
                   oBarra = f.CRTBAR1.Controls.OfType(Of ToolStrip)().Single()
                   ' Before anything is typed in insert mode, Salvar is disabled, Cancelar is
                   ' enabled and Incluir is hidden (Available False, not just disabled).
                   Assert.False(oBarra.Items("SALVA").Enabled)
                   Assert.True(oBarra.Items("CANCELA").Enabled)
                   Assert.False(oBarra.Items("INCLUI").Available)

                   ' Setting Text raises the screen's change handling, and that handling is what
                   ' enables Salvar on the bar.
                   f.txDenom.Text = "Parâmetro de teste"
                   Assert.True(oBarra.Items("SALVA").Enabled)
                   oBarra.Items("SALVA").PerformClick()
                   Assert.False(f.IsDisposed)
                   Assert.Equal(99, L_LIB.P_CodRetorno)

                   ' Cancelar both disposes the form and sets the return code to 0.
                   oBarra.Items("CANCELA").PerformClick()
                   Assert.True(f.IsDisposed)
                   Assert.Equal(0, L_LIB.P_CodRetorno)
                   L_LIB.P_ModoOperacao = iModo
                   L_LIB.P_CodRetorno = iRetorno
               End Sub)
        ' Exactly one message is expected: the refusal of the save; Cancelar adds none.
        Assert.Single(Mensagens)
    End Sub

    ' The S-2299 print screen's selector lists the active workers of the open company (no
    ' candidates, no terminated, no legal persons, nobody of another company); typing a listed
    ' registration number chooses the worker, and the screen switches to the individual print.
    <Fact>
    Public Sub SeletorListaOsTrabalhadoresDaEmpresa()
        Mdi()
        ' The selector filters by the open company, so company 0001 must be chosen first.
        Assert.True(EscolheEmpresa("0001"))
        Try
            NaTela(Sub()
                       With CR77LibLogin.HSIS.BDConexao
                           .Execute("INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur) VALUES ('TF', 'TESTE FISICA', 1), ('TJ', 'TESTE JURIDICA', 2)")
                           ' Five rows each change one thing from the active worker 990001: a
                           ' terminated situation '3', the candidate flag, the legal-person type
                           ' TJ, and company 0002. Only 990001 should be listed.
                           .Execute("INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa) VALUES (990001, 'TF'), (990002, 'TF'), (990003, 'TF'), (990004, 'TJ'), (990005, 'TF')")
                           .Execute("INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteNroFilial, mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, mteCandidato, mteUltSituacao) VALUES " &
                                    "('0001', 1, 990001, 99001, 'TESTE ATIVO', 0, '1'), ('0001', 1, 990002, 99002, 'TESTE DEMITIDO', 0, '3'), " &
                                    "('0001', 1, 990003, 99003, 'TESTE CANDIDATO', 1, '1'), ('0001', 1, 990004, 99004, 'TESTE PRESTADORA', 0, '1'), " &
                                    "('0002', 1, 990005, 99005, 'TESTE OUTRA EMPRESA', 0, '1')")
                       End With

                       Dim f As New f77ESOS2299ImpressaoFecham
                       Dim oQuadro As Control
                       Dim aNomes As String()
                       Dim txMatricula As TextBox

                       f.Show()
                       oQuadro = f.CRMATR1.Controls(0)
                       ' Items are matched by prefix plus a space because each entry's text
                       ' continues after the name.
                       aNomes = oQuadro.Controls.OfType(Of ComboBox)().Single().Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
                       Assert.Contains(aNomes, Function(s) s.StartsWith("TESTE ATIVO "))
                       Assert.DoesNotContain(aNomes, Function(s) s.StartsWith("TESTE DEMITIDO ") Or s.StartsWith("TESTE CANDIDATO ") Or
                                                              s.StartsWith("TESTE PRESTADORA ") Or s.StartsWith("TESTE OUTRA EMPRESA "))

                       ' Before any worker is chosen, option 2 is not selected.
                       Assert.False(f.optOpc(2).Value)
                       txMatricula = oQuadro.Controls.OfType(Of TextBox)().Single()
                       txMatricula.Text = "99001"
                       ' OnKeyDown is protected on Control, so it is called through reflection to
                       ' deliver Enter without a real keystroke or focus.
                       GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(txMatricula, New Object() {New KeyEventArgs(Keys.Enter)})
                       ' Registration 99001 resolves to person 990001 and that person's name.
                       Assert.Equal(990001, f.CRMATR1.CR_oCodPessoa)
                       Assert.Equal("TESTE ATIVO", f.CRMATR1.CR_oNomePessoa)
                       Assert.True(f.optOpc(2).Value)
                       f.Close()
                   End Sub)
        Finally
            ' Cleanup runs in its own NaTela call so that it still happens after a failed
            ' assertion. Rows are deleted in reverse order of insertion: registrations, then
            ' persons, then types.
            NaTela(Sub()
                       With CR77LibLogin.HSIS.BDConexao
                           .Execute("DELETE FROM MATRICULA_EXTERNA WHERE mteCodPessoa BETWEEN 990001 AND 990005")
                           .Execute("DELETE FROM PESSOA_PESS WHERE pesCodPessoa BETWEEN 990001 AND 990005")
                           .Execute("DELETE FROM TIPO_PESSOA WHERE tppCodTipoPessoa IN ('TF', 'TJ')")
                       End With
                   End Sub)
        End Try
    End Sub

    ' F4 on the S-1060 screen's grid exports it to a spreadsheet named S1060, saved in the
    ' temporary folder with the grid's headings.
    <Fact>
    Public Sub F4ExportaAGradeParaPlanilha()
        Dim sArquivo As String
        Dim sPlanilha As String

        Mdi()
        ' DiretorioTemp is joined without a separator, so the path is right only if that folder
        ' value ends with one.
        sArquivo = CR77LibLogin.HSIS.DiretorioTemp & "S1060.xml"
        File.Delete(sArquivo)
        NaTela(Sub()
                   Dim f As New f77ESOS1060AmbTrabalho
                   f.Show()
                   f.GridHeader.Row = 0
                   f.GridHeader.Col = 0
                   ' The key goes to the form rather than the grid, so the form's own key handling
                   ' receives F4.
                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {New KeyEventArgs(Keys.F4)})
                   f.Close()
               End Sub)
        sPlanilha = File.ReadAllText(sArquivo)
        Assert.Contains("Name=""S1060""", sPlanilha)
        ' The angle brackets make the headings match element content and not attribute text.
        Assert.Contains(">Data<", sPlanilha)
        Assert.Contains(">Exportado<", sPlanilha)
    End Sub

    ' The CAGED screen's mirror report goes to the report engine with the company's selection and
    ' name (the engine's stand-in writes the job to rrescg.txt in the temporary folder).
    <Fact>
    Public Sub ImpressaoDoEspelhoDoCaged()
        Dim sArquivo As String

        Mdi()
        Assert.True(EscolheEmpresa("0001"))
        sArquivo = CR77LibLogin.HSIS.DiretorioTemp & "rrescg.txt"
        File.Delete(sArquivo)
        NaTela(Sub()
                   Dim f As New f77Caged40Port768
                   f.Show()
                   ' chkGlobal is unchecked before the report is requested; the expected selection
                   ' formula then limits CAGED_ESPELHO to company 0001.
                   f.chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                   f.cmdRelEsp.PerformClick()
                   f.Close()
               End Sub)
        ' Contains on the array of lines needs a whole line to match exactly.
        Assert.Contains("Selection formula: {CAGED_ESPELHO.cgeCodEmpresa} = '0001'", File.ReadAllLines(sArquivo))
        Assert.Contains("Formula 0: NomEmpr= 'EMPRESA MODELO LTDA'", File.ReadAllLines(sArquivo))
    End Sub

    ' A summary is written to <temp folder><name><station in four digits>.txt, and each new
    ' summary starts its file again.
    <Fact>
    Public Sub ResumoGravaOArquivoDaEstacao()
        Dim oResumo As CRResMgr80.CRGerenciadorResumos
        ' The path ends with a separator because CR_DirTemp is joined directly to the file name.
        Dim sPasta As String = Path.Combine(Path.GetTempPath(), "dranerio-resumo") & Path.DirectorySeparatorChar
        ' Prefix Log_S9999_ plus station 7 as 0007 plus .txt gives this name.
        Dim sArquivo As String = sPasta & "Log_S9999_0007.txt"

        Directory.CreateDirectory(sPasta)
        ' Each pass builds a new manager writing to the same file, so the second pass must replace
        ' the first pass's lines.
        For Each sLinha As String In {"primeira geração", "segunda geração"}
            oResumo = New CRResMgr80.CRGerenciadorResumos
            With oResumo
                .CR_DirTemp = sPasta
                .CR_NomeArquivo = "Log_S9999_"
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeNumerico
                .CR_NroEstacao = 7
                .CR_Titulo = "Resumo de teste"
                .CR_GravaTexto(sLinha)
                .CR_GravaTexto("Geração concluída")
            End With
        Next
        ' The file must hold exactly the second pass's two texts: nothing from the first pass, and
        ' no line with the title.
        Assert.Equal({"segunda geração", "Geração concluída"}, File.ReadAllLines(sArquivo))
    End Sub

End Class
