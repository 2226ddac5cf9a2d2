''' <summary>
''' Return codes of the data classes' lookups (Retorno): 0 when the row was found.
''' </summary>
Module DAO

    Public Enum RetConsulta
        CR_SUCESSO = 0
    End Enum

End Module
