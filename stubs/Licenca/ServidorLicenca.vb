' Stand-in for the maker's licence server, which can't be reached from here. It answers every
' request, and always refuses: no customer key is handed out and no key licenses anything.
Namespace Licenca

    Public Class ServidorLicenca

        ''' <summary>Asks for the key and licensed version of a customer. Always refused: False, with
        ''' pChave and pVersao left empty.</summary>
        Public Function BuscaChaveCliente(ByVal pCliente As String, ByVal pVersao As String, ByRef pChave As String, ByRef pVersaoLicenca As String) As Boolean
            pChave = ""
            pVersaoLicenca = ""
            Return False
        End Function

        ''' <summary>Asks whether a key licenses a module's feature. Always refused.</summary>
        Public Function VerificaLicenca(ByVal pChave As String, ByVal pModulo As Integer, ByVal pFuncionalidade As Integer) As Boolean
            Return False
        End Function

    End Class

End Namespace
