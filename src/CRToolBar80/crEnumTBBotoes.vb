Namespace Global.CRToolBar80

    ''' <summary>
    ''' The buttons of the screens' toolbar (CRTBAR). The values are the button numbers the screens
    ''' pass to CR_ClicaBotao: 1 exits (the communication panel), 4 edits (a double click on a row of
    ''' the GPS list) and 7 cancels (after a save or a delete). Buttons 3 to 9 are, in this order, the
    ''' seven digits of CR_SetBarra.
    ''' </summary>
    Public Enum crEnumTBBotoes
        crBotaoSair = 1
        crBotaoIncluir = 3
        crBotaoEditar = 4
        crBotaoExcluir = 5
        crBotaoSalvar = 6
        crBotaoCancelar = 7
        crBotaoLocalizar = 8
        crBotaoImprimir = 9

        ' Names the screens use for Include, Edit, Delete and Save.
        CRTBch_Add = crBotaoIncluir
        tbEdita = crBotaoEditar
        tbCancela = crBotaoExcluir
        CRTBch_Save = crBotaoSalvar
        cr3_Salvar = crBotaoSalvar

        ' Names the screens use for Cancel. They click it after a save or a delete, or when an
        ' empty row of the grid is clicked, to clear and lock the screen again.
        crNovo = crBotaoCancelar
        crbNovo = crBotaoCancelar
        crTBNovo = crBotaoCancelar
        crEditaCancela = crBotaoCancelar
        crTBCancelar = crBotaoCancelar
        CRTBCancel = crBotaoCancelar
        CRTBch_Cancel = crBotaoCancelar
        cTBBTN_CANCELAR = crBotaoCancelar
        CR_Cancela = crBotaoCancelar
        tbLimpar = crBotaoCancelar
        tbBarra = crBotaoCancelar
        crProximo = crBotaoCancelar
        crTBAcao = crBotaoCancelar
        crTBFechar = crBotaoCancelar
        crFechar = crBotaoCancelar
        crTBSai = crBotaoCancelar
        crBotaoVoltar = crBotaoCancelar
        crtbLocaliza = crBotaoCancelar
        crtbConsulta = crBotaoCancelar
        crTBBrowse = crBotaoCancelar
        crTBIncluir = crBotaoCancelar
        crTBBtnAdicionar = crBotaoCancelar
        crBOTAO_PRIMEIRO = crBotaoCancelar
        btSalva_Alterar = crBotaoCancelar
        CR3ClicaSAICAN = crBotaoCancelar
        CR_TBClearAuxKey = crBotaoCancelar
        xtMarTodo_Col = crBotaoCancelar

        ' Clicked after a save to search again.
        cr3_Pesquisar = crBotaoLocalizar
    End Enum

End Namespace
