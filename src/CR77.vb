''' <summary>
''' Answers of oErr.CR_TrataErros under the GFIP screens' names.
''' </summary>
Module CR77

    Public Enum Retorno
        Retry = MsgBoxResult.Retry
        Ignore = MsgBoxResult.Ignore
    End Enum

End Module
