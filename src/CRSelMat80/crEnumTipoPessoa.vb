Namespace Global.CRSelMat80

    ''' <summary>
    ''' Which kinds of person the worker selector lists (MATRIC.Pessoa): all, or only natural
    ''' persons (person types whose tppTipoFisJur is 1).
    ''' </summary>
    Public Enum crEnumTipoPessoa
        crPessoaTodas = 0
        crPessoaFisica = 1

        crTodasPessoas = crPessoaTodas
        crEnumPessoaTodos = crPessoaTodas
        crEnumTipoPessoa_Todos = crPessoaTodas
        crEnumTodos = crPessoaTodas
        crTodas = crPessoaTodas
        crTPesTodas = crPessoaTodas
        crIgnora = crPessoaTodas
        Nulo = crPessoaTodas
        tpTodos = crPessoaTodas

        crPessoaFis = crPessoaFisica
        crTipoPessoaFISICA = crPessoaFisica
        tpFisica = crPessoaFisica
    End Enum

End Namespace
