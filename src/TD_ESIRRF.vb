''' <summary>
''' One entry of the eSocial income-tax (IRRF) incidence codes of the rubrics (00 not a base, 11 monthly
''' income base ...) that the S-1010 screen loads into vtESIRRF: the code and the text shown.
''' </summary>
Friend Structure TD_ESIRRF
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure
