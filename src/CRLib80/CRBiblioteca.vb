Namespace Global.CRLib80

    ''' <summary>
    ''' Helpers for the screens' controls, called as CRBiblioteca.GetTextBoxValue or bare through
    ''' Imports CRLib80.
    ''' </summary>
    Public Module CRBiblioteca

        ''' <summary>
        ''' The value typed in a masked edit box without the mask's literals and prompt characters:
        ''' "2024/03" gives "202403", an empty "__/__/____" gives "".
        ''' </summary>
        Public Function GetTextBoxValue(ByVal pCaixa As Object) As String
            Dim sTexto As String = CStr(pCaixa.Text)
            Dim sValor As New System.Text.StringBuilder
            For Each c As Char In sTexto
                If Char.IsLetterOrDigit(c) Then sValor.Append(c)
            Next
            Return sValor.ToString()
        End Function

    End Module

End Namespace
