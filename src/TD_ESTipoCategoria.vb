''' <summary>
''' One entry of the eSocial worker categories (1 employee, 2 and 3 casual workers, 4 civil servant
''' ...) that the event screens load into vtESTipoCategoria to show a worker's category: its code
''' and the text shown.
''' </summary>
Friend Structure TD_ESTipoCategoria
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure
