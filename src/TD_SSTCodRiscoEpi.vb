Option Strict Off
Option Explicit On

''' <summary>
''' A protective equipment of a risk factor of an S-2240 worker, with its efficacy and the
''' requirements it meets (S or N); one a factor and equipment.
''' </summary>
Friend Structure TD_SSTCodRiscoEpi
    Dim vCodFatorRisco As String
    Dim vCodEquipamento As String
    Dim vtpEpiEpc As Short
    Dim vcaEPI As String
    Dim vDscEpi1 As String
    Dim vDscEpi2 As String
    Dim vDscEpi3 As String
    Dim vDscEpi4 As String
    Dim vEficaciaEPI As String
    Dim vMedProtecao As String
    Dim vCondFuncto As String
    Dim vPrzValid As String
    Dim vPeriodicTroca As String
    Dim vHigienizacao As String
    Dim vUsoIninterrupto As String
End Structure
