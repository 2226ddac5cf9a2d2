Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The core libraries through the program's own callers: module options (L_LIB), privileges
''' (L_LIB.L_fVerificaAcesso), eSocial parameters and table checks (CR77LibWS_eSocial), event ids
''' and the events' generation control.
''' </summary>
Public Class CoreTests
    Implements IClassFixture(Of BaseLimpa)

    ''' <summary>
    ''' Every row these tests seed is keyed by this company code, which cleanup then deletes by.
    ''' </summary>
    Private Const ctEmpresa As String = "T6"

    ''' <summary>
    ''' Runs SQL on the shared connection and discards any result.
    ''' </summary>
    Private Shared Sub sExecuta(ByVal pSql As String)
        CR77LibLogin.HSIS.BDConexao.Execute(pSql)
    End Sub

    ' Module options, changed by the master user in the Opções dialog, reach the screens through
    ' L_sCarregaOpcoes: "0" is off, anything else on. Arquivo > Mostra Título toggles the toolbar
    ' captions setting.
    <Fact>
    Public Sub OpcoesDoModulo_LidasPeloCarregaOpcoes()
        Dim f As MDIPrevSocial = Mdi()
        NaTela(Sub()
                   Dim bTitulo As Boolean = CR77LibLogin.HSIS.MostraTituloTBar
                   Dim tmr As New System.Windows.Forms.Timer
                   tmr.Interval = 100
                   AddHandler tmr.Tick, Sub()
                                            Dim frm As Form = Application.OpenForms("frmOpcoes")
                                            ' Ticks that come before the dialog opens do nothing;
                                            ' the timer stops only once the dialog is found, so
                                            ' the edit runs once.
                                            If frm Is Nothing Then Exit Sub
                                            tmr.Stop()
                                            For Each oLinha As DataGridViewRow In CType(frm.Controls("grdOpcoes"), DataGridView).Rows
                                                ' Column 0 holds the option number and column 2 its
                                                ' value; option 3 is switched on.
                                                If CStr(oLinha.Cells(0).Value) = "3" Then oLinha.Cells(2).Value = "1"
                                            Next
                                            CType(frm.Controls("cmdOk"), Button).PerformClick()
                                        End Sub
                   Try
                       tmr.Start()
                       f.mnuOpcoes.PerformClick()
                       ' After the dialog, option 3 reads as ProcGfipFolhaEncerrada on, while
                       ' RetencaoGpsCompet stays off.
                       Assert.True(L_LIB.F_Opcoes.ProcGfipFolhaEncerrada)
                       Assert.False(L_LIB.F_Opcoes.RetencaoGpsCompet)
                       f.mnuArqOpc_004.PerformClick()
                       Assert.Equal(Not bTitulo, CR77LibLogin.HSIS.MostraTituloTBar)
                   Finally
                       tmr.Dispose()
                       ' The caption toggle is clicked again only if it is still changed.
                       If CR77LibLogin.HSIS.MostraTituloTBar <> bTitulo Then f.mnuArqOpc_004.PerformClick()
                       ' The stored option is reset in the database, and L_sCarregaOpcoes reloads
                       ' the shared F_Opcoes from it.
                       sExecuta("UPDATE OPCAO_MODULO SET opmConteudo = '0' WHERE opmNroModulo = 6 AND opmNroOpcao = 3")
                       L_LIB.L_sCarregaOpcoes()
                   End Try
               End Sub)
    End Sub

    ' A user without the access privilege of a resource gets its menu entry disabled and its
    ' screen's string refused; the other privileges of the string still hold.
    <Fact>
    Public Sub Privilegios_AcessoNegadoDesabilitaOMenu()
        Dim f As MDIPrevSocial = Mdi()
        NaTela(Sub()
                   Dim sUsuario As String = CR77LibLogin.HSIS.UsrNome
                   Dim iNivel As Short = CR77LibLogin.HSIS.UsrNivel
                   Dim sPrivilegio As String = CR77LibLogin.HSIS.UsrPrivilegioNivel
                   Try
                       ' TESTEPRIV gets resource GRPS with privilege string 0111. Its first
                       ' position is 0, so access is denied while the other three positions are
                       ' granted.
                       sExecuta("INSERT INTO RECURSO_USUARIO (rcuCodUsuario, rcuNroModulo, rcuTipoRecurso, rcuItemID, rcuPrivilegio) VALUES " &
                                "('TESTEPRIV', " & CR77LibLogin.HSIS.NroModulo & ", 6, 'GRPS', '0111')")
                       CR77LibLogin.HSIS.UsrNome = "TESTEPRIV"
                       CR77LibLogin.HSIS.UsrNivel = 1
                       ' The level string 1111 grants everything; the resource row still overrides
                       ' it for GRPS.
                       CR77LibLogin.HSIS.UsrPrivilegioNivel = "1111"

                       ' The check as a whole succeeds, since only one resource is denied.
                       Assert.True(L_LIB.L_fVerificaAcesso())
                       Assert.Equal("0111", L_LIB.P_Priv.CadGRPS)
                       Assert.False(f.mnuCadOpc(0).Enabled)
                       Assert.True(f.mnuCadastros.Enabled)
                       ' The (1, 1) check is refused, while privINCLUI with 0 is accepted: the
                       ' denial touches only the access position.
                       Assert.False(CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, 1, 1))
                       Assert.True(CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.privINCLUI, 0))
                   Finally
                       CR77LibLogin.HSIS.UsrNome = sUsuario
                       CR77LibLogin.HSIS.UsrNivel = iNivel
                       CR77LibLogin.HSIS.UsrPrivilegioNivel = sPrivilegio
                       ' The disabled state stays on the shared MDI form, so the menu item is
                       ' enabled again by hand.
                       f.mnuCadOpc(0).Enabled = True
                       sExecuta("DELETE FROM RECURSO_USUARIO WHERE rcuCodUsuario = 'TESTEPRIV'")
                   End Try
               End Sub)
    End Sub

    ' The certificate serial is read only where the column exists; the check ignores the case of
    ' the names.
    <Fact>
    Public Sub ExisteColuna_SerialDoCertificado()
        Mdi()
        ' NaTela returns the lambda's value, so the serial is read inside the screen context and
        ' asserted outside it.
        Dim sSerial As String = NaTela(Function()
                                           Try
                                               sExecuta("INSERT INTO ESO_CERTIFICADO_DIGITAL (CodEmpresa, NroFilial, ChaveCript) VALUES ('" & ctEmpresa & "', 1, 'ABC123')")
                                               ' The serial comes back as the ChaveCript value
                                               ' stored for company T6, branch 1.
                                               Return CR77LibWS_eSocial.BuscaSerialCertificado(ctEmpresa, 1)
                                           Finally
                                               sExecuta("DELETE FROM ESO_CERTIFICADO_DIGITAL WHERE CodEmpresa = '" & ctEmpresa & "'")
                                           End Try
                                       End Function)
        Assert.Equal("ABC123", sSerial)
        ' Both a missing column and a missing table return False instead of raising an error.
        Assert.False(NaTela(Function() CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_CERTIFICADO_DIGITAL", "SemColuna")))
        Assert.False(NaTela(Function() CR77Lib.oModObj.CR_fGetExisteTabela("SEM_TABELA", "")))
    End Sub

    ' Global eSocial parameter 4 ("S") lets an event already in a batch go into another.
    <Fact>
    Public Sub ParametroGlobal4_LiberaEventoJaEmLote()
        Mdi()
        NaTela(Sub()
                   Try
                       ' A row in ESO_PROT_CONT_EVT marks the id as already in a batch, so without
                       ' parameter 4 the check returns False.
                       sExecuta("INSERT INTO ESO_PROT_CONT_EVT (CodProtControle, IdEvento) VALUES ('HP" & ctEmpresa & "X', 'ID" & ctEmpresa & "X')")
                       Assert.False(CR77LibWS_eSocial.CR_77VerificaLoteEvento("ID" & ctEmpresa & "X"))
                       sExecuta("INSERT INTO ESO_PARAMETRO_GLOBAL (GloNroSequencial, GloConteudoParam) VALUES (4, 'S')")
                       Assert.True(CR77LibWS_eSocial.CR_77VerificaLoteEvento("ID" & ctEmpresa & "X"))
                   Finally
                       sExecuta("DELETE FROM ESO_PARAMETRO_GLOBAL WHERE GloNroSequencial = 4")
                       sExecuta("DELETE FROM ESO_PROT_CONT_EVT WHERE IdEvento = 'ID" & ctEmpresa & "X'")
                   End Try
               End Sub)
    End Sub

    ' A new event id is recorded with its event (the panel finds the event's type by it), and
    ' two ids made in the same second differ.
    <Fact>
    Public Sub IdEvento_RegistradoComOEvento()
        Mdi()
        NaTela(Sub()
                   ' Two ids are made one right after the other for the same CNPJ, so they likely
                   ' share a second.
                   Dim sId1 As String = CR77Lib.oModObj.CR_f77GetIdEvento(1, "11.222.333/0001-81", "S-2230")
                   Dim sId2 As String = CR77Lib.oModObj.CR_f77GetIdEvento(1, "11.222.333/0001-81", "S-2220")
                   Try
                       Assert.Equal(36, sId1.Length)
                       ' The prefix is ID, inscription type 1, and the CNPJ root 11222333 padded
                       ' with zeros, making 17 of the 36 characters.
                       Assert.StartsWith("ID111222333000000", sId1)
                       Assert.NotEqual(sId1, sId2)
                       ' The lookup by id finds S-2230 for the first id but not for the second,
                       ' which was made for S-2220.
                       Assert.True(CR77LibWS_eSocial.CR_77GetEvento2230(sId1))
                       Assert.False(CR77LibWS_eSocial.CR_77GetEvento2230(sId2))
                   Finally
                       ' Making an id writes a row to ESO_EVENTO_CONTROLE, so both rows are
                       ' removed.
                       sExecuta("DELETE FROM ESO_EVENTO_CONTROLE WHERE Idchave IN ('" & sId1 & "', '" & sId2 & "')")
                   End Try
               End Sub)
    End Sub

    ' An event waits for the employer's S-1000: refused with a message until it was generated.
    <Fact>
    Public Sub GeracaoDeEvento_EsperaOS1000()
        Mdi()
        Mensagens.Clear()
        NaTela(Sub()
                   Dim sEmpresa As String = CR77LibLogin.HSIS.CodEmpresa
                   Try
                       ' T6 has no generation rows, so no event counts as generated at first.
                       CR77LibLogin.HSIS.CodEmpresa = ctEmpresa
                       ' True here means the event is refused. S-1010 is refused while S-1000 is
                       ' missing; once S-1000 is recorded it passes, but S-1200 is then refused
                       ' for lack of S-1010.
                       Assert.True(CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1010"))
                       CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1000")
                       Assert.False(CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1010"))
                       Assert.True(CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1200"))
                   Finally
                       CR77LibLogin.HSIS.CodEmpresa = sEmpresa
                       sExecuta("DELETE FROM ESO_CTR_GER_EVENTO WHERE cgeCodEmpresa = '" & ctEmpresa & "'")
                   End Try
               End Sub)
        ' EndsWith is used because the collected messages may carry a prefix.
        Assert.Contains(Mensagens, Function(m) m.EndsWith("O evento S-1000 ainda não foi gerado para esta empresa! Gere-o antes do evento S-1010."))
        Assert.Contains(Mensagens, Function(m) m.EndsWith("O evento S-1010 ainda não foi gerado para esta empresa! Gere-o antes do evento S-1200."))
    End Sub

    ' The audit keeps the text as written, quotes and brackets included, with user and company.
    <Fact>
    Public Sub Auditoria_RegistraTexto()
        Mdi()
        NaTela(Sub()
                   ' The quote and brackets test escaping, and the Guid makes the text unique so
                   ' that the query finds only this row.
                   Dim sTexto As String = "Teste ' [Core] " & Guid.NewGuid().ToString()
                   Dim rs As ADODB.Recordset
                   Try
                       CR77Lib.oAudit.CR_Registra(sTexto)
                       ' Single quotes are doubled so that the text can sit inside an SQL literal.
                       rs = CR77LibLogin.HSIS.BDConexao.Execute("SELECT audCodEmpresa, audCodUsuario FROM AUDITORIA WHERE audTexto = '" & Replace(sTexto, "'", "''") & "'")
                       Assert.False(rs.EOF)
                       Assert.Equal(CR77LibLogin.HSIS.CodEmpresa, rs.Fields("audCodEmpresa").Value)
                   Finally
                       sExecuta("DELETE FROM AUDITORIA WHERE audTexto = '" & Replace(sTexto, "'", "''") & "'")
                   End Try
               End Sub)
    End Sub

    ' Competences: a month 01 to 12 is valid, whether typed yyyyMM or read from the mask.
    <Fact>
    Public Sub Competencia_MesValido()
        Assert.Equal(CRLib80.crEnumValCompetencia.CR_CompetenciaValida, CR77Lib.oLib.CR_fValidaCompetencia("202403"))
        ' A slash between year and month is accepted as well as plain yyyyMM; month 13 is invalid.
        Assert.Equal(CRLib80.crEnumValCompetencia.CR_CompetenciaValida, CR77Lib.oLib.CR_fValidaCompetencia("2024/03"))
        Assert.Equal(CRLib80.crEnumValCompetencia.crInvalido, CR77Lib.oLib.CR_fValidaCompetencia("202413"))
        ' Format 3 turns dd/MM/yyyy into a quoted yyyy-MM-dd literal: 31/03/2024 becomes
        ' '2024-03-31'.
        Assert.Equal("'2024-03-31'", CR77Lib.oLib.CR_FormatData("31/03/2024", 3))
    End Sub

End Class
