''' <summary>
''' One entry of the eSocial bond types (1 normal employee bond, 2 and 3 without bond, 9 others)
''' that the event screens load into vtESTipoVinculo: its code and the text shown.
''' </summary>
Friend Structure TD_ESTipoVinculo
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure
