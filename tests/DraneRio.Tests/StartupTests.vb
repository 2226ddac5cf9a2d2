Imports Xunit
Imports DraneRio

''' <summary>Start-up: sign-in, company selection, licence.</summary>
Public Class StartupTests
    Implements IClassFixture(Of BaseLimpa)

    ' A wrong password is refused: the start says no and nobody is signed in by it.
    <Fact>
    Public Sub SenhaErradaERecusada()
        Dim bEntrou As Boolean
        Mensagens.Clear()
        bEntrou = NaTela(Function()
                             Acesso = {UsuarioTeste, "errada"}
                             Try
                                 Return CR77LibLogin.CR_f77Inicializa(0, "", 0)
                             Finally
                                 Acesso = {UsuarioTeste, SenhaTeste}
                             End Try
                         End Function)
        Assert.False(bEntrou)
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Usuário ou senha inválidos!"))
    End Sub

    ' The picker lists the user's company; choosing it opens it: session, status bar, caption.
    <Fact>
    Public Sub EscolhaDaEmpresa()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   Assert.Equal("0001 - EMPRESA MODELO LTDA", f.cbEmpresa.List(0))
                   Assert.Equal("0001", CR77LibLogin.HSIS.CodEmpresa)
                   Assert.Equal("0001-EMPRESA MODELO LTDA", f.stBar_Panel2.Text)
                   Assert.EndsWith(" (Produção restrita/Homologação)", f.Text)
                   Assert.False(f.picSelEmp.Visible)
               End Sub)
    End Sub

    ' With no licence key the communication panel builds no batch.
    <Fact>
    Public Sub LoteSemLicencaERecusado()
        Mdi()
        Mensagens.Clear()
        NaTela(Sub() CR77LibWS_eSocial.CR_77GeraLoteXML(False, ""))
        Assert.Contains(Mensagens, Function(m) m.EndsWith("Licença de uso do Painel de Comunicação do eSocial inválida!"))
    End Sub

    ' Arquivo > Bloqueia Módulo: menus off and status BLOQUEADO; a cancelled sign-in leaves it locked,
    ' the user's password unlocks it.
    <Fact>
    Public Sub BloqueioEDesbloqueioDoModulo()
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   f.mnuArqOpc_003.PerformClick()
                   Assert.Equal("BLOQUEADO", f.stBar_Panel3.Text)
                   Assert.False(f.mnuArqOpc_000.Enabled)
                   Acesso = Nothing
                   Try
                       f.mnuArqOpc_003.PerformClick()
                   Finally
                       Acesso = {UsuarioTeste, SenhaTeste}
                   End Try
                   Assert.Equal("BLOQUEADO", f.stBar_Panel3.Text)
                   f.mnuArqOpc_003.PerformClick()
                   Assert.Equal("ATIVO", f.stBar_Panel3.Text)
                   Assert.True(f.mnuArqOpc_000.Enabled)
               End Sub)
    End Sub

    ' A user with access hours (OPER1, level 1): inside today's interval Timer1's tick leaves the
    ' module active; on another weekday it locks it, and the master's sign-in at a tick unlocks it.
    <Fact>
    Public Sub RestricaoDeHorario_BloqueiaSoForaDoIntervalo()
        Dim f As MDIPrevSocial = Mdi()
        Dim oTick As Reflection.MethodInfo = GetType(MDIPrevSocial).GetMethod("Timer1_Timer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.True(EscolheEmpresa("0001"))
        NaTela(Sub()
                   Dim sUsuario As String = CR77LibLogin.HSIS.UsrNome
                   Dim iNivel As Short = CR77LibLogin.HSIS.UsrNivel
                   CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO USUARIO (usrCodUsuario, usrNome, usrSenha, usrNivel, usrRestricaoHorario) VALUES ('OPER1', 'OPERADOR', SHA2('oper1', 256), 1, 1)")
                   CR77LibLogin.HSIS.BDConexao.Execute("INSERT INTO USUARIO_HORARIO (uhoCodUsuario, uhoDiaSemana, uhoHoraInicio, uhoHoraFim) VALUES ('OPER1', " & Weekday(Today) & ", '00:00', '23:59')")
                   Try
                       CR77LibLogin.HSIS.UsrNome = "OPER1"
                       CR77LibLogin.HSIS.UsrNivel = 1
                       CR77LibLogin.PS_sCarregaOpcoes()
                       ' A tick that locks asks for a sign-in at once: cancelled, the module stays locked.
                       Acesso = Nothing
                       oTick.Invoke(f, Nothing)
                       Assert.Equal("ATIVO", f.stBar_Panel3.Text)
                       CR77LibLogin.HSIS.BDConexao.Execute("UPDATE USUARIO_HORARIO SET uhoDiaSemana = " & (Weekday(Today) Mod 7 + 1) & " WHERE uhoCodUsuario = 'OPER1'")
                       oTick.Invoke(f, Nothing)
                       Assert.Equal("BLOQUEADO", f.stBar_Panel3.Text)
                   Finally
                       Acesso = {UsuarioTeste, SenhaTeste}
                       CR77LibLogin.HSIS.UsrNome = sUsuario
                       CR77LibLogin.HSIS.UsrNivel = iNivel
                       oTick.Invoke(f, Nothing)
                       CR77LibLogin.PS_sCarregaOpcoes()
                   End Try
                   Assert.Equal("ATIVO", f.stBar_Panel3.Text)
               End Sub)
    End Sub

    ' Arquivo > Troca de Senha: the new password is stored (and the old one put back the same way).
    <Fact>
    Public Sub TrocaDeSenha()
        Dim f As MDIPrevSocial = Mdi()
        Dim sHash As Func(Of String) = Function() CStr(CR77LibLogin.HSIS.BDConexao.Execute("SELECT usrSenha = SHA2('nova', 256) FROM USUARIO WHERE usrCodUsuario = 'ADMIN'").Fields(0).Value)
        NaTela(Sub()
                   Acesso = {UsuarioTeste, SenhaTeste, "nova"}
                   Try
                       f.mnuArqOpc_002.PerformClick()
                       Assert.Equal("1", sHash())
                       Acesso = {UsuarioTeste, "nova", SenhaTeste}
                       f.mnuArqOpc_002.PerformClick()
                       Assert.Equal("0", sHash())
                   Finally
                       Acesso = {UsuarioTeste, SenhaTeste}
                   End Try
               End Sub)
    End Sub

End Class
