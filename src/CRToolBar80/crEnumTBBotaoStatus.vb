Namespace Global.CRToolBar80

    ''' <summary>
    ''' State of one toolbar button for CR_SetBotao, with the digits CR_SetBarra uses: 1 shows the
    ''' button enabled, 2 shows it disabled (0 hides it).
    ''' </summary>
    Public Enum crEnumTBBotaoStatus
        crBotaoHabilitado = 1
        crBotaoDesabilitado = 2

        crTBst_Enable = crBotaoHabilitado
        tbEstadoHabilitado = crBotaoHabilitado
        cr1_Ativo = crBotaoHabilitado
        crTBst_Disable = crBotaoDesabilitado
        tbEstadoDesabilitado = crBotaoDesabilitado
    End Enum

End Namespace
