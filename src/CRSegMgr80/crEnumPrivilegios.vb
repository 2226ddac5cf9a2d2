Namespace Global.CRSegMgr80

    ''' <summary>
    ''' The privileges checked by CR77Lib.CR_f76ChecaUsrPriv. A user's privilege string holds one
    ''' character per privilege, in this order: 1 access (open, read, search), 2 include and alter
    ''' (save, generate), 3 delete, 4 execute (export, print, send). The screens name the four in
    ''' many ways; each name is kept here with the value of its meaning.
    ''' </summary>
    Public Enum crEnumPrivilegios
        crPrivAcesso = 1
        crPrivAcessar = 1
        crPrivLeitura = 1
        crPrvLeitura = 1
        ccPrivPesquisar = 1
        crPrivSel = 1

        crPrivAlteracao = 2
        PrivAltera = 2
        altera = 2
        Alteracao = 2
        Alterar = 2
        crEnumPriv_Altera = 2
        crPrivAlt = 2
        crPrivAlterar = 2
        crPrvAlt = 2
        prAlterar = 2
        priv_Change = 2
        ENS_Alteracao = 2
        crPrivEditar = 2
        crPrivIncluir = 2
        crPrivIns = 2
        privINCLUI = 2
        Inclusao = 2
        prIncluir = 2
        crPrivGravar = 2
        crSalvar = 2
        prvAtualizacao = 2
        xtePriv_AltInc = 2
        CR_PODE_GERAR = 2
        CR_PRIV_MNT = 2
        crASubElemento = 2
        crMove = 2

        crPrivExclusao = 3
        crPrivExc = 3
        crPrivExcluir = 3
        crPrivExclui = 3
        crPrvExc = 3
        Exclusao = 3
        PrivExclui = 3
        exclui = 3
        crExcluir = 3
        crEnumPriv_Exclui = 3
        crExecutaExcluir = 3
        crPrivApagar = 3
        prApagar = 3
        priv_Erase = 3
        xtePriv_Exc = 3

        crPrivExecucao = 4
        crPrivExecuta = 4
        crPRIVEXECUTAR = 4
        PrivExecuta = 4
        crPriv_Executar = 4
        crdExecutar = 4
        crevPrivExecucao = 4
        CR_USR_EXECUTAR = 4
        crPrivFaz = 4
        crPrivExportacao = 4
        crPriExportacao = 4
        CrPrivilExportacao = 4
        crPrivHabExport = 4
        crPrivSaida = 4
        crPrvTotal = 4
        CRSegComercializacao = 4
        prImprimir = 4
    End Enum

    ''' <summary>
    ''' Sub-type of a privilege check; the screens check privileges with no sub-type.
    ''' </summary>
    Public Enum crSubTipoPrivilegioConst
        pr_SemSubTipo = 0
    End Enum

End Namespace
