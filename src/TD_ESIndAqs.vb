''' <summary>
''' One entry of the eSocial kinds of acquisition of rural production (indAquis) that the S-1250
''' screen loads into vtESIndAqs: its code and the text shown.
''' </summary>
Friend Structure TD_ESIndAqs
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure
