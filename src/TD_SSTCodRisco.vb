Option Strict Off
Option Explicit On

''' <summary>
''' A risk factor an S-2240 worker is exposed to, as the risk map gives it, with his own protection
''' and its start date; one a factor code.
''' </summary>
Friend Structure TD_SSTCodRisco
    Dim vCodFatorRisco As String
    Dim vCodGrupoRisco As Short
    Dim vCodRisco As Short
    Dim vDenominacaoRisco As String
    Dim vDataRegistro As Object
    Dim vDataRegistroOrig As Object
    Dim vDataEliminacaoRisco As Object
    Dim vtpaval As Short
    Dim vIntConc As Double
    Dim vlimTolerancia As Double
    Dim vunMed As Short
    Dim vTecMedicao As String
    Dim vinsalubridade As String
    Dim vpericulosidade As String
    Dim vaposentEsp As String
    Dim vUtilizaEPC As Short
    Dim vEficaciaEPC As String
    Dim vUtilizaEPI As Short
    Dim vdscFatRisc As String
End Structure
