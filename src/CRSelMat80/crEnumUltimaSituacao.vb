Namespace Global.CRSelMat80

    ''' <summary>
    ''' Which registrations the worker selector lists by their last situation (MATRIC.Situacao):
    ''' all, whatever the current or most recent situation, or only the active ones (last
    ''' situation other than '3', the termination).
    ''' </summary>
    Public Enum crEnumUltimaSituacao
        crSituacaoTodas = 0
        crSituacaoAtiva = 1

        crTodas = crSituacaoTodas
        crTodos = crSituacaoTodas
        crEnumTodas = crSituacaoTodas
        crEnumUltimaSituacao_Todos = crSituacaoTodas
        crTodasNormal_Rescisao = crSituacaoTodas
        crUSitTodas = crSituacaoTodas
        crIgnora = crSituacaoTodas
        Nulo = crSituacaoTodas
        tsTodos = crSituacaoTodas

        crAtivas = crSituacaoAtiva
        crEnumAtiva = crSituacaoAtiva
        crUltSituacaoATIVO = crSituacaoAtiva
        SAtiva = crSituacaoAtiva
        crAdmitido = crSituacaoAtiva
    End Enum

End Namespace
