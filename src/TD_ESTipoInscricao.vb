''' <summary>
''' One entry of the eSocial inscription types (1 CNPJ, 2 CPF, 3 CAEPF, 4 CNO) that the S-1060 and
''' S-1210 screens load into vtESTipoInscricao: its code and the text shown.
''' </summary>
Friend Structure TD_ESTipoInscricao
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure
