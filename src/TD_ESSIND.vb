''' <summary>
''' One entry of the eSocial union-contribution incidence codes of the rubrics (00 not a base,
''' 11 monthly base ...) that the S-1010 screen loads into vtESSIND, and the own-regime (CPRP)
''' codes it loads into vtESCPRP: the code and the text shown.
''' </summary>
Friend Structure TD_ESSIND
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure
