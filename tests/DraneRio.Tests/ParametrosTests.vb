Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The eSocial parameters: the data classes as the event screens use them, and the parameter
''' screens opened from the main window's menu (Cadastros, Parâmetros eSocial).
''' </summary>
Public Class ParametrosTests
    Implements IClassFixture(Of BaseLimpa)

    ' A branch parameter saved, read back and deleted as the event screens and the branch screen
    ' use o77ParametroFilialEsocial; number 0 reads all the branch's parameters in order.
    <Fact>
    Public Sub ParametroDeFilialGravadoLidoEExcluido()
        Mdi()
        NaTela(Sub()
                   Dim oParFil As New o77ParametroFilialEsocial
                   Dim aNumeros As New List(Of Short)

                   oParFil.BD = CR77LibLogin.HSIS.BDConexao
                   oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse
                   oParFil.FilCodEmpresa = "0001"
                   oParFil.FilNroFilial = 1
                   oParFil.FilNroSequencial = 640
                   oParFil.FilNomeParam = "Rubrica Qtde.Dias"
                   oParFil.FilConteudoParam = "0123"
                   Assert.False(oParFil.BuscaChave())
                   oParFil.Salva(1)
                   Assert.Equal(0, oParFil.Retorno)

                   oParFil.FilConteudoParam = ""
                   oParFil.MontaSet()
                   Assert.Equal(0, oParFil.Retorno)
                   Assert.Equal("0123", oParFil.FilConteudoParam)

                   oParFil.FilNroSequencial = 0
                   oParFil.MontaSet()
                   Do While oParFil.Retorno = 0
                       aNumeros.Add(oParFil.FilNroSequencial)
                       oParFil.LeProximo()
                   Loop
                   Assert.Equal(New Short() {630, 640, 900}, aNumeros.ToArray())

                   oParFil.FilNroSequencial = 640
                   oParFil.Exclui()
                   oParFil.MontaSet()
                   Assert.Equal(1, oParFil.Retorno)
               End Sub)
    End Sub

    ' An S-3000 exclusion written as the S-2400 screen writes it (BuscaChave, then Salva(Insert));
    ' the same receipt again in the same generation is refused; read back and deleted.
    <Fact>
    Public Sub ExclusaoDeEventoGravadaLidaEExcluida()
        Dim dHoje As Date = Today
        Mdi()
        Mensagens.Clear()
        NaTela(Sub()
                   Dim ObjExclEventos As New o77EsoExclEventos

                   With ObjExclEventos
                       .BDConexao = CR77LibLogin.HSIS.BDConexao
                       .BDClasse = CR77LibLogin.HSIS.BDClasse
                       .DataGeracao = CStr(dHoje) : .HoraGeracao = "10:20:30"
                       .CodEmpresa = "0001" : .NroFilial = 1
                       .IndExportacao = "S" : .Exportado = ""
                       .Evento = "S-2400" : .versao = "8.0" : .tpAmb = 2 : .procEmi = 1 : .verProc = "8.0"
                       .tpInscricao = 1 : .nrInscricao = "11222333"
                       .nrReciboEvento = "1.1.0000000000000000001"
                       .cpfTrab = "12345678909" : .nisTrab = ""
                       .indApuracao = 0 : .perApuracao = ""
                       Assert.False(.BuscaChave())
                       .idEvento = "ID1112223330000002026121410203000001"
                       .nrReciboRetorno = ""
                       .Salva(o77EsoExclEventos.enumTipoSalvamento.Insert)
                       Assert.Equal(0, .Retorno)

                       Assert.True(.BuscaChave())
                       .Salva(o77EsoExclEventos.enumTipoSalvamento.Insert)
                       Assert.Equal(2, .Retorno)
                   End With

                   Dim oLida As New o77EsoExclEventos
                   With oLida
                       .BDConexao = CR77LibLogin.HSIS.BDConexao
                       .BDClasse = CR77LibLogin.HSIS.BDClasse
                       .DataGeracao = dHoje : .HoraGeracao = "10:20:30" : .CodEmpresa = "0001"
                       .MontaSet()
                       Assert.Equal(0, .Retorno)
                       Assert.Equal("S-2400", .Evento)
                       Assert.Equal("12345678909", .cpfTrab)
                       Assert.Equal("ID1112223330000002026121410203000001", .idEvento)
                       Assert.Equal("", .Exportado)
                       .Exclui()
                       Assert.False(.BuscaChave())
                   End With
               End Sub)
        Assert.Single(Mensagens)
    End Sub

    ' Global parameters from the menu: the list shows the stored rows; a new number 9 with "X" is
    ' refused by the dialog, with "S" it is saved; an edit left with Sair keeps it; then deleted
    ' from the list.
    <Fact>
    Public Sub ParametroGlobalIncluidoEExcluidoPelaTela()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpcParam_000.PerformClick()
                   Dim oLista As f77ParametroGlobalESocial = Aberta(Of f77ParametroGlobalESocial)()
                   Try
                       Assert.Equal("1", oLista.grCot.TextMatrix(1, 0))

                       NoDialogo(Of f77ParametroGlobalESocialEdita)(oLista, Sub(d)
                           d.txNroParam.Text = "9"
                           d.txDenom.Text = "eSocial(Não Informação Atestado S-2230-Afast. Temporário)"
                           d.txContParam.Text = "X"
                           Clica(d.CRTBAR1, "SALVA")
                           Assert.False(d.IsDisposed)
                           d.txContParam.Text = "S"
                           Clica(d.CRTBAR1, "SALVA")
                       End Sub)
                       Clica(oLista.CRTBAR1, "INCLUI")
                       Falhou()
                       Assert.Equal("S", Valor("SELECT GloConteudoParam FROM ESO_PARAMETRO_GLOBAL WHERE GloNroSequencial = 9"))

                       ' Edited to "X" and left with Sair, not Salvar: nothing is stored.
                       ClicaLinha(oLista.grCot, Linha(oLista.grCot, "9"))
                       NoDialogo(Of f77ParametroGlobalESocialEdita)(oLista, Sub(d)
                           d.txContParam.Text = "X"
                           Clica(d.CRTBAR1, "SAI")
                       End Sub)
                       Clica(oLista.CRTBAR1, "EDITA")
                       Falhou()
                       Assert.Equal("S", Valor("SELECT GloConteudoParam FROM ESO_PARAMETRO_GLOBAL WHERE GloNroSequencial = 9"))

                       ClicaLinha(oLista.grCot, Linha(oLista.grCot, "9"))
                       Clica(oLista.CRTBAR1, "EXCLUI")
                       Assert.Null(Valor("SELECT GloConteudoParam FROM ESO_PARAMETRO_GLOBAL WHERE GloNroSequencial = 9"))
                       Assert.Equal(0, Linha(oLista.grCot, "9"))
                   Finally
                       oLista.Close()
                   End Try
               End Sub)
        Assert.Contains(Mensagens, Function(m) m.Contains("exclusivamente com 'S' ou 'N'"))
    End Sub

    ' Company parameters from the menu: parameter 5 (the batch folder) altered through the dialog
    ' is saved for the open company, and the audit row holds the folder as typed.
    <Fact>
    Public Sub ParametroDeEmpresaAlteradoPelaTela()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   Dim sAntes As String = Valor("SELECT EmpConteudoParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 5")
                   f.mnuCadOpcParam_001.PerformClick()
                   Dim oLista As f77ParametroEmpresaESocial = Aberta(Of f77ParametroEmpresaESocial)()
                   Try
                       ClicaLinha(oLista.grCot, Linha(oLista.grCot, "5"))
                       NoDialogo(Of f77ParametroEmpresaESocialEdita)(oLista, Sub(d)
                           Assert.False(d.txNroParam.Enabled)
                           d.txContParam.Text = "\tmp\dranerio\Lote\"
                           Clica(d.CRTBAR1, "SALVA")
                       End Sub)
                       Clica(oLista.CRTBAR1, "EDITA")
                       Falhou()
                       Assert.Equal("\tmp\dranerio\Lote\", Valor("SELECT EmpConteudoParam FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 5"))
                       Assert.Equal("\tmp\dranerio\Lote\", oLista.grCot.TextMatrix(Linha(oLista.grCot, "5"), 2))
                       Assert.EndsWith("Conteúdo: \tmp\dranerio\Lote\", Valor("SELECT audTexto FROM AUDITORIA WHERE audTexto LIKE 'Parâmetros eSocial Empresa/%' ORDER BY audDataHora DESC LIMIT 1"))
                   Finally
                       oLista.Close()
                       CR77LibLogin.HSIS.BDConexao.Execute("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = '" & sAntes & "' WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 5")
                   End Try
               End Sub)
    End Sub

    ' Branch parameters from the menu: the first branch is listed; a new parameter 650 with "3" is
    ' refused by the dialog, with "2" it is saved for that branch.
    <Fact>
    Public Sub ParametroDeFilialIncluidoPelaTela()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        Mensagens.Clear()
        NaTela(Sub()
                   f.mnuCadOpcParam_002.PerformClick()
                   Dim oLista As f77ParametroFilialESocial = Aberta(Of f77ParametroFilialESocial)()
                   Try
                       Assert.StartsWith("0001 - ", oLista.cbFilial.Text)
                       Assert.NotEqual(0, Linha(oLista.grCot, "630"))

                       NoDialogo(Of f77ParametroFilialESocialEdita)(oLista, Sub(d)
                           d.txNroParam.Text = "650"
                           d.txDenom.Text = "Eventos de Remuneração baseados no Rateio por Lotação"
                           d.txContParam.Text = "3"
                           Clica(d.CRTBAR1, "SALVA")
                           Assert.False(d.IsDisposed)
                           d.txContParam.Text = "2"
                           Clica(d.CRTBAR1, "SALVA")
                       End Sub)
                       Clica(oLista.CRTBAR1, "INCLUI")
                       Falhou()
                       Assert.Equal("2", Valor("SELECT FilConteudoParam FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 650"))
                       Assert.NotEqual(0, Linha(oLista.grCot, "650"))
                   Finally
                       oLista.Close()
                       CR77LibLogin.HSIS.BDConexao.Execute("DELETE FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = '0001' AND FilNroFilial = 1 AND FilNroSequencial = 650")
                   End Try
               End Sub)
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Parâmetro inválido!"))
    End Sub

    ' The branch's digital certificate from the branch screen: saved into ESO_CERTIFICADO_DIGITAL,
    ' shown again when the screen is reopened, then deleted.
    <Fact>
    Public Sub CertificadoGravadoEExcluido()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   f.mnuCadOpcParam_002.PerformClick()
                   Dim oLista As f77ParametroFilialESocial = Aberta(Of f77ParametroFilialESocial)()
                   Try
                       NoDialogo(Of f77ParametroFilESocialCertificado)(oLista, Sub(d)
                           Clica(d.CRTBAR1, "INCLUI")
                           d.txtRazao.Text = "EMPRESA MODELO LTDA"
                           d.txtCNPJ.Text = "11222333000181"
                           d.txtData.Text = "31/12/2099"
                           Clica(d.CRTBAR1, "SALVA")
                       End Sub)
                       oLista.cmdCertificado.PerformClick()
                       Falhou()
                       Assert.Equal("11222333000181", Valor("SELECT CNPJ FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '0001' AND NroFilial = 1"))

                       NoDialogo(Of f77ParametroFilESocialCertificado)(oLista, Sub(d)
                           Assert.Equal("EMPRESA MODELO LTDA", d.txtRazao.Text)
                           Clica(d.CRTBAR1, "EXCLUI")
                       End Sub)
                       oLista.cmdCertificado.PerformClick()
                       Falhou()
                       Assert.Null(Valor("SELECT CNPJ FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '0001' AND NroFilial = 1"))
                   Finally
                       oLista.Close()
                   End Try
               End Sub)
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

    Private Shared Function Aberta(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ' Clicks a toolbar button as a user does: nothing happens when it is hidden or disabled.
    Private Shared Sub Clica(ByVal oBarra As CRToolBar80.CRTBAR, ByVal sChave As String)
        oBarra.Controls.OfType(Of ToolStrip)().Single().Items(sChave).PerformClick()
    End Sub

    ' Clicks a grid row as a user does: the row becomes current and the grid raises Click.
    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        oGrade.Row = iLinha
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oGrade, New Object() {EventArgs.Empty})
    End Sub

    ' The grid row whose first column is sNumero, or 0.
    Private Shared Function Linha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal sNumero As String) As Integer
        For i As Integer = 1 To oGrade.Rows - 1
            If oGrade.TextMatrix(i, 0) = sNumero Then Return i
        Next
        Return 0
    End Function

    ' The first column of the first row, or Nothing when there is no row.
    Private Shared Function Valor(ByVal sSQL As String) As String
        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
        If rs.EOF Then Return Nothing
        Return CStr(rs.Fields(0).Value)
    End Function

End Class
