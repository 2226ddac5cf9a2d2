''' <summary>
''' One payroll item of the company flagged for mapping (rubRubDepara = 1), loaded by the S-1200
''' screen into vtRubDepara: the original item and the earning and deduction items it is reported
''' under.
''' </summary>
Friend Structure TD_RubDepara
    Dim RubOrig As Short
    Dim RubProv As Short
    Dim RubDesc As Short
End Structure
