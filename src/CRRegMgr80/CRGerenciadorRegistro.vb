Imports Microsoft.Win32

Namespace Global.CRRegMgr80

    ''' <summary>
    ''' The registry manager (oRegistry): values under HKEY\CR_PermanentKey\CR_SubKey\section. Failures
    ''' are reported by the return value, never raised.
    ''' </summary>
    Public Class CRGerenciadorRegistro

        Public CR_HKEY As crEnumTipoHKEY = crEnumTipoHKEY.chHKEY_LOCAL_MACHINE
        Public CR_PermanentKey As String = ""
        Public CR_SubKey As String = ""

        ''' <summary>Writes pValor as value pChave of section pSecao. True when written.</summary>
        Public Function CR_GravaValor(ByVal pSecao As String, ByVal pChave As String, ByVal pValor As String) As Boolean
            Try
                Using oChave As RegistryKey = fRaiz().CreateSubKey(fCaminho(pSecao))
                    oChave.SetValue(pChave, pValor)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Reads value pChave of section pSecao; "" when it isn't there.</summary>
        Public Function CR_LeValor(ByVal pSecao As String, ByVal pChave As String) As String
            Try
                Using oChave As RegistryKey = fRaiz().OpenSubKey(fCaminho(pSecao))
                    If oChave Is Nothing Then Return ""
                    Return CStr(oChave.GetValue(pChave, ""))
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Private Function fRaiz() As RegistryKey
            Select Case CR_HKEY
                Case crEnumTipoHKEY.chHKEY_LOCAL_MACHINE
                    Return Registry.LocalMachine
            End Select
            Return Nothing
        End Function

        Private Function fCaminho(ByVal pSecao As String) As String
            Return CR_PermanentKey & "\" & CR_SubKey & "\" & pSecao
        End Function

    End Class

End Namespace
