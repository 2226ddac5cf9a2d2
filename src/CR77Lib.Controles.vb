' The names some screens give the shared controls' settings without qualifying them.
Partial Module CR77Lib

    ' Toolbar buttons. These screens click Cancelar after a save or a delete, or on an empty grid
    ' row, to clear and lock the screen again.
    Public Const CRTB_CANCELAR As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const redSair As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const crToolbarChamaFiltro As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const CR_TBAR_BUSCA_PROXIMO As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar

    Public Enum crTBBotoes
        TBBotaoRefresh = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    End Enum

    ' The worker selector's settings for "all".
    Public Const crTodos As CRSelMat80.crEnumTipoCadastro = CRSelMat80.crEnumTipoCadastro.crCadastroTodos
    Public Const crTodosPessoa As CRSelMat80.crEnumTipoPessoa = CRSelMat80.crEnumTipoPessoa.crPessoaTodas
    Public Const crTodasSituacoes As CRSelMat80.crEnumUltimaSituacao = CRSelMat80.crEnumUltimaSituacao.crSituacaoTodas

End Module
