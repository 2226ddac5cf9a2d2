''' <summary>
''' One entry of the eSocial kinds of sale of rural production (indComerc), the list the S-1295 and
''' S-1299 screens declare as vtESIndCom: its code and the text shown.
''' </summary>
Friend Structure TD_ESIndCom
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure
