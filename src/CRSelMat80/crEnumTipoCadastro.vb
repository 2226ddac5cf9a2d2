Namespace Global.CRSelMat80

    ''' <summary>
    ''' Which registrations of the company the worker selector lists (MATRIC.Cadastro): everyone,
    ''' candidates included, or only the registered workers (not candidates).
    ''' </summary>
    Public Enum crEnumTipoCadastro
        crCadastroTodos = 0
        crCadastroFuncional = 1

        crEnumTodos = crCadastroTodos
        crEnumTipoCadastro_Todos = crCadastroTodos
        crTCadTodos = crCadastroTodos
        crTodosCadastros = crCadastroTodos
        crAmbos = crCadastroTodos
        crIgnora = crCadastroTodos
        Nulo = crCadastroTodos
        tcSituacao = crCadastroTodos

        crCadFunc = crCadastroFuncional
        crCadFuncional = crCadastroFuncional
        crTrabalhador = crCadastroFuncional
        crTipoCadastroTRABALHADOR = crCadastroFuncional
        crListaAdmitidos = crCadastroFuncional
        tcServidores = crCadastroFuncional
    End Enum

End Namespace
