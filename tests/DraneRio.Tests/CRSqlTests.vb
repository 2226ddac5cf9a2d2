Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The value macros of oSQL.CR_Traduz, written as the data classes write them, under the
''' program's culture (pt-BR: decimal comma, dd/mm/yyyy dates).
''' </summary>
Public Class CRSqlTests
    Implements IClassFixture(Of BaseLimpa)
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so this holds the culture that was in
    ''' force before the switch to pt-BR, for Dispose to put back.
    ''' </summary>
    Private ReadOnly mCultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        ' Under pt-BR, concatenating a Double or a Date into the SQL text gives a decimal comma
        ' and a day-first date, which is the input CR_Traduz has to convert.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores the captured culture so later tests on this thread don't run under pt-BR.
        Thread.CurrentThread.CurrentCulture = mCultura
    End Sub

    Private Shared Function Traduz(ByVal pSQL As String) As String
        Dim o As New CRSql80.CRSql
        ' A failed translation fails the test and shows CR_MsgErro as the reason.
        Assert.True(o.CR_Traduz(pSQL, False), o.CR_MsgErro)
        Return o.CR_SQLGerado
    End Function

    <Fact>
    Public Sub Texto_AspasDobradasEColchetesDentro()
        Assert.Equal("WHERE a ='D''Ávila [2]' AND b = 'x'", Traduz("WHERE a =$[" & "D'Ávila [2]" & "] AND b = $[x]"))
    End Sub

    <Fact>
    Public Sub Texto_ArrobasEhVazioEVazioEhNull()
        Assert.Equal("nroRecibo <> '' AND x = NULL", Traduz("nroRecibo <> $[@@] AND x = $[" & "" & "]"))
    End Sub

    <Fact>
    Public Sub Decimal_VirgulaDaCulturaViraPonto()
        Dim lValor As Double = 1234.56
        ' Under pt-BR, 1234.56 concatenates as "1234,56", so the input is "VALUES
        ' (#1234,56,%7,%)". The expected output shows the comma inside the # macro read as the
        ' decimal separator, and the comma that follows read as the list separator.
        Dim lSQL As String = "VALUES (#" & lValor & ",%" & 7 & ",%" & "" & ")"
        Assert.Equal("VALUES (1234.56,7,NULL)", Traduz(lSQL))
    End Sub

    <Fact>
    Public Sub Data_DateETextoDdMmAaaa()
        ' A Date with no time part concatenates as its date alone, here "02/03/2024" (2 March),
        ' which must come out as '2024-03-02'.
        Dim lSQL As String = "DataGeracao = @" & CObj(New Date(2024, 3, 2)) & " AND dt = @02/03/2024 10:20:30 AND x = @"
        Assert.Equal("DataGeracao = '2024-03-02' AND dt = '2024-03-02 10:20:30' AND x = NULL", Traduz(lSQL))
    End Sub

    <Fact>
    Public Sub LiteraisMarcadoresENumeroColadoPassam()
        ' The expected text keeps the markers inside the quoted literal and the bare ? unchanged,
        ' and puts a space between %1 and the Order that follows it.
        Assert.Equal("a LIKE '%x@y#z$[w]' AND b = ? AND c = 1 Order By c", Traduz("a LIKE '%x@y#z$[w]' AND b = ? AND c = %1Order By c"))
    End Sub

    <Fact>
    Public Sub MacroSemFecho_Falha()
        Dim o As New CRSql80.CRSql
        Assert.False(o.CR_Traduz("WHERE a = $[abc", False))
        Assert.NotEqual("", o.CR_MsgErro)
    End Sub

End Class
