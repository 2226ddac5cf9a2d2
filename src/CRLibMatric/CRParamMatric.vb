Namespace Global.CRLibMatric

    ''' <summary>
    ''' The settings a screen gives the worker selector (MATRIC) before CR_fStartMATRIC starts it.
    ''' They stay from one screen to the next until a screen sets them again.
    ''' </summary>
    Public Class CRParamMatric
        Public Cadastro As CRSelMat80.crEnumTipoCadastro
        Public Pessoa As CRSelMat80.crEnumTipoPessoa
        Public Situacao As CRSelMat80.crEnumUltimaSituacao
        Public PermiteSelecao As Boolean
        Public TituloQuadro As String = "Seleção Individual"
    End Class

End Namespace
