''' <summary>
''' One entry of the eSocial contribution (INSS) incidence codes of the rubrics (00 not a base, 11 monthly
''' contribution base ...) that the S-1010 screen loads into vtESINSS: the code and the text shown.
''' </summary>
Friend Structure TD_ESINSS
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure
