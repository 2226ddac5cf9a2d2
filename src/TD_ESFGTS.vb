''' <summary>
''' One entry of the eSocial FGTS incidence codes of the rubrics (00 not a base, 11 monthly
''' base ...) that the S-1010 screen loads into vtESFGTS: the code and the text shown.
''' </summary>
Friend Structure TD_ESFGTS
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure
