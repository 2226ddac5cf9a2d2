Namespace Global.CRResMgr80

    ''' <summary>
    ''' How CRGerenciadorResumos names its file (CR_Formato). Every screen expects the same name,
    ''' which its summary prints: the name given plus the station number in four digits, ".txt"
    ''' (station 7: "Log_S1202_0007.txt"). The screens know it under these names.
    ''' </summary>
    Public Enum crEnumRESNomeArquivo
        crResNomeEstacao = 0

        crResNomeArqNroEstacao = crResNomeEstacao
        crResNomeFixoEstacao = crResNomeEstacao
        crResNomeEst = crResNomeEstacao
        crResIDEstacao = crResNomeEstacao
        crResNomeNumerico = crResNomeEstacao
        crResNomeAnoMesSemDia = crResNomeEstacao
        crResAcresTimeNomeArquivo = crResNomeEstacao
        crREStmp = crResNomeEstacao
        crNomeSimples = crResNomeEstacao
        crNomeComData = crResNomeEstacao
        CR_RES_SEM_DATA = crResNomeEstacao
        CR_RES_SEM_CODPROG = crResNomeEstacao
        crArqPersonalizado = crResNomeEstacao
        crEnumFormatoTexto = crResNomeEstacao
        MediumNumberLetterFive = crResNomeEstacao
    End Enum

End Namespace
