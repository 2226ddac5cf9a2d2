Namespace Global.CRErro80

    ''' <summary>
    ''' Kind of error passed as the style of CR_ExibeErros and CR_Msg (a critical message box).
    ''' </summary>
    Public Enum eTipoErro
        Erro = MsgBoxStyle.Critical
    End Enum

    ''' <summary>
    ''' The error and message handler behind CR77Lib.oErr. The numbered messages of the program are
    ''' kept here; a number with no text of its own is shown with the text the caller passes.
    ''' </summary>
    Public Class CRErro

        Private Shared ReadOnly mMensagens As New Dictionary(Of Integer, String) From {
            {12, "Confirma a exclusão do registro selecionado?"},
            {13, "Parâmetro de Filial inválido!"},
            {14, "A denominação do parâmetro deve ser informada!"},
            {15, "Registro já cadastrado!"},
            {21, "Mês da competência inválido! Informe um mês de 01 a 12."},
            {22, "Data inválida! Informe uma data válida."},
            {24, "Número de inscrição não informado ou inválido!"},
            {30, "Máscara de edição de CNPJ não cadastrada!"},
            {31, "Máscara de edição de CEI/CAEPF não cadastrada!"},
            {32, "Máscara de edição de CPF não cadastrada!"},
            {45, "Registro não encontrado!"},
            {130, "Competência não informada ou ano inválido!"},
            {149, "Nenhuma filial encontrada para a empresa!"},
            {238, "A data inicial não pode ser maior que a data final!"},
            {251, "Rubrica do vínculo não encontrada!"},
            {260, "Não há grupos de filiais cadastrados para a SEFIP!"},
            {261, "Parâmetros da filial para a SEFIP incompletos! Verifique o cadastro de parâmetros da filial."},
            {262, "Parâmetros da empresa para a SEFIP incompletos! Verifique o cadastro de parâmetros da empresa."},
            {264, "Selecione ao menos um tipo de pessoa!"},
            {265, "Parâmetros da empresa para o CAGED incompletos! Verifique o cadastro de parâmetros da empresa."},
            {266, "Parâmetros da filial para o CAGED inválidos! Verifique o cadastro de parâmetros da filial."},
            {267, "Selecione ao menos uma folha!"},
            {275, "CPF inválido!"},
            {276, "CPF inválido! Confirma assim mesmo?"},
            {289, "Nenhum registro encontrado para a seleção informada!"},
            {360, "Telefone da filial fora do formato DDD-número!"},
            {378, "Filial responsável não encontrada!"},
            {535, "Competência inválida!"},
            {549, "As contribuições do 13º salário só podem ser assinaladas na competência de dezembro, sem a opção de 13º salário!"},
            {561, "As opções Global e Processamento Unificado não podem ser assinaladas ao mesmo tempo!"},
            {725, "Feche as telas abertas antes de selecionar outra empresa!"},
            {1002, "Conexão com o banco de dados não informada!"},
            {1019, "Erro na tradução do comando SQL!"},
            {1020, "Tipo de banco de dados não informado!"},
            {1024, "A busca da chave deve ser feita antes da gravação!"}
        }

        ''' <summary>
        ''' The text of message pNumero, or "" when the number has none.
        ''' </summary>
        Public Function CR_TextoMsg(ByVal pNumero As Integer) As String
            Dim sTexto As String = ""
            If mMensagens.TryGetValue(pNumero, sTexto) Then Return sTexto
            Return ""
        End Function

        ''' <summary>
        ''' Shows the numbered message in a box of the caller's style and title and returns the
        ''' answer (Yes, No, OK ...).
        ''' </summary>
        Public Function CR_Msg(ByVal pNumero As Integer, Optional ByVal pEstilo As Integer = 0, Optional ByVal pTitulo As String = "") As MsgBoxResult
            Dim sTexto As String = CR_TextoMsg(pNumero)
            If sTexto = "" Then sTexto = "Mensagem " & pNumero
            Return VBLibrary.VB6Methods.MsgBox6(sTexto, CType(pEstilo, MsgBoxStyle), pTitulo)
        End Function

        ''' <summary>
        ''' Shows a coded error: the catalogue text of the number (or "Erro n") followed by the
        ''' caller's text. pTipo 1 marks an error of the program's own checks rather than a
        ''' run-time one; both are shown the same way.
        ''' </summary>
        Public Function CR_ExibeErros(ByVal pNumero As Integer, ByVal pTexto As String, Optional ByVal pEstilo As Integer = MsgBoxStyle.Critical, Optional ByVal pTitulo As String = "", Optional ByVal pTipo As Integer = 0) As MsgBoxResult
            Return VBLibrary.VB6Methods.MsgBox6(fMontaTexto(pNumero, pTexto), CType(pEstilo, MsgBoxStyle), pTitulo)
        End Function

        ''' <summary>
        ''' Handles an error trapped by On Error: shows it with Abort, Retry and Ignore and returns
        ''' the answer, so that the caller resumes (Retry), resumes next (Ignore) or leaves.
        ''' </summary>
        Public Function CR_TrataErros(ByVal pNumero As Integer, ByVal pTexto As String, Optional ByVal pModo As Object = 0, Optional ByVal pTitulo As String = "") As MsgBoxResult
            Return VBLibrary.VB6Methods.MsgBox6(fMontaTexto(pNumero, pTexto), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, pTitulo)
        End Function

        Private Function fMontaTexto(ByVal pNumero As Integer, ByVal pTexto As String) As String
            Dim sTexto As String = CR_TextoMsg(pNumero)
            If sTexto = "" Then sTexto = "Erro " & pNumero
            If Trim(pTexto) <> "" Then sTexto = sTexto & vbNewLine & vbNewLine & pTexto
            Return sTexto
        End Function

    End Class

End Namespace
