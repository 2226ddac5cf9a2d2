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

End Class
