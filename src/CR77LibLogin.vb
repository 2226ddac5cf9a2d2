''' <summary>
''' The session of the program: the signed-in user, the chosen company and the database connection.
''' HSIS is read as a type (Imports CR77LibLogin.HSIS) and as an object (HSIS.CodEmpresa), so its
''' members are Shared. ZENTATRA is the same session under its other name.
''' </summary>
Module CR77LibLogin

    Public Class HSIS
        Public Shared BDConexao As ADODB.Connection
        Public Shared BDClasse As Short = 3
        Public Shared BDCnxString As String = ""
        Public Shared CodEmpresa As String = ""
        Public Shared NomeEmpresa As String = ""
        Public Shared UsrNome As String = ""
        Public Shared UsrNivel As Short
        Public Shared UsrNomeNivel As String = ""
        Public Shared UsrPrivilegioNivel As String = ""
        Public Shared NroEstacao As Integer
        Public Shared NroModulo As Short = 77
        Public Shared CustomID As String = ""
        Public Shared VERSAO As String = "8.0"
        Public Shared DiretorioTemp As String = ""
        Public Shared Drive As String = ""
        Public Shared MostraTituloTBar As Boolean = True
    End Class

    Public Class ZENTATRA
        Inherits HSIS
    End Class

End Module
