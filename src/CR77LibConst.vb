''' <summary>
''' Constants of oErr.CR_TrataErros and oFAD.CR_fGetOpcaoModulo read under a name.
''' </summary>
Module CR77LibConst

    ''' <summary>
    ''' How CR_TrataErros treats an error: show it and restore the mouse cursor.
    ''' </summary>
    Public Enum ApoioErros
        Cursores_e_Msg = 1
    End Enum

    ''' <summary>
    ''' Answers of CR_TrataErros.
    ''' </summary>
    Public Enum BotaoAcionado
        botAbortar = MsgBoxResult.Abort
        botRepetir = MsgBoxResult.Retry
        botIgnorar = MsgBoxResult.Ignore
    End Enum

    ''' <summary>
    ''' Option numbers of the module options: 36, the rubric group of the payments of earlier
    ''' periods (with CR77Lib.FADOpcaoModulo.medRTGrupoRubPgAnt, module 6).
    ''' </summary>
    Public Enum Atributos
        generico = 36
    End Enum

End Module
