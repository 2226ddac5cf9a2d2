Imports Xunit
Imports DraneRio

''' <summary>
''' Data on MariaDB through ADODB: a data class of the program (o77ESOS1020Lotacao) saves, finds,
''' reads in order, alters and deletes its rows with its own SQL (CR_Traduz macros).
''' </summary>
Public Class AdodbTests
    Implements IClassFixture(Of BaseLimpa)

    ''' <summary>
    ''' Company code that marks every row this test writes, so the DELETEs before and after touch
    ''' only its own rows.
    ''' </summary>
    Private Const ctEmpresa As String = "T20"

    ''' <summary>
    ''' Builds a lotação on the given key; idChvLotacao is the code plus "_1", e.g. "L2" gives
    ''' "L2_1".
    ''' </summary>
    Private Shared Function Lotacao(ByVal cn As ADODB.Connection, ByVal pCod As String) As o77ESOS1020Lotacao
        Dim o As New o77ESOS1020Lotacao
        o.BDConexao = cn
        o.BDClasse = 3
        o.DataGeracao = New Date(2024, 3, 2)
        o.HoraGeracao = "10:20:30"
        o.CodEmpresa = ctEmpresa
        o.NroFilial = 1
        o.CodLotacao = pCod
        o.idChvLotacao = pCod & "_1"
        o.Operacao = "I"
        Return o
    End Function

    <Fact>
    Public Sub Lotacao_SalvaBuscaLeEmOrdemAlteraExclui()
        Mdi()
        NaTela(Sub() sSalvaBuscaLeEmOrdemAlteraExclui(CR77LibLogin.HSIS.BDConexao))
    End Sub

    Private Shared Sub sSalvaBuscaLeEmOrdemAlteraExclui(ByVal cn As ADODB.Connection)
        ' Clears rows left by an earlier failed run, so the first BuscaChave of each code is
        ' false.
        cn.Execute("DELETE FROM ESO_S1020_TAB_LOTACAO WHERE CodEmpresa = '" & ctEmpresa & "'")
        Try
            ' Inserted out of order, and "L'1 [a]" carries a quote and brackets through the
            ' class's own SQL.
            For Each lCod As String In New String() {"L2", "L'1 [a]", "L3"}
                Dim o As o77ESOS1020Lotacao = Lotacao(cn, lCod)
                o.Evento = "S-1020"
                o.tpAmb = 2
                o.nrInscricao = "12345678000199"
                o.dtIniValidade = "2024-01"
                Assert.False(o.BuscaChave())
                ' Salva(1) on a key not found inserts the row; Salva(2) further down alters a
                ' found one.
                o.Salva(1)
                Assert.Equal(0, o.Retorno)
            Next

            ' A whole generation, in codLotacao order.
            Dim l As New o77ESOS1020Lotacao
            l.BDConexao = cn
            l.BDClasse = 3
            l.DataGeracao = New Date(2024, 3, 2)
            l.HoraGeracao = "10:20:30"
            l.CodEmpresa = ctEmpresa
            l.NroFilial = 1
            ' With no CodLotacao set, MontaSet reads the whole generation; the loop then runs
            ' LeProximo until Retorno leaves 0.
            l.MontaSet()
            Dim lLidos As New List(Of String)
            Do While l.Retorno = 0
                lLidos.Add(l.CodLotacao)
                Assert.Equal(New Date(2024, 3, 2), l.DataGeracao)
                Assert.Equal("S-1020", l.Evento)
                Assert.Equal("", l.dtFimValidade)
                l.LeProximo()
            Loop
            ' "L'1 [a]" comes first because ' sorts before 2.
            Assert.Equal(New String() {"L'1 [a]", "L2", "L3"}, lLidos.ToArray())

            ' Found again, altered, and read back by its key.
            Dim u As o77ESOS1020Lotacao = Lotacao(cn, "L'1 [a]")
            Assert.True(u.BuscaChave())
            u.nrInscricao = "99"
            u.Salva(2)
            Assert.Equal(0, u.Retorno)
            Dim r As o77ESOS1020Lotacao = Lotacao(cn, "L'1 [a]")
            ' With TotalSet off and the full key given, MontaSet reads back just that row.
            r.TotalSet = False
            r.MontaSet()
            Assert.Equal(0, r.Retorno)
            Assert.Equal("99", r.nrInscricao)

            ' Deleted: the key is gone, the others stay.
            Dim d As o77ESOS1020Lotacao = Lotacao(cn, "L2")
            ' A fresh object holding only the key is enough to delete.
            d.Exclui()
            Assert.Equal(0, d.Retorno)
            Assert.False(Lotacao(cn, "L2").BuscaChave())
            Assert.True(Lotacao(cn, "L3").BuscaChave())
        Finally
            ' In Finally, so the rows go even when an assertion fails.
            cn.Execute("DELETE FROM ESO_S1020_TAB_LOTACAO WHERE CodEmpresa = '" & ctEmpresa & "'")
        End Try
    End Sub

End Class
