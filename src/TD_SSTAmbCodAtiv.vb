Option Strict Off
Option Explicit On

''' <summary>
''' One code of a hazardous or unhealthy activity (table 28 of eSocial) done in an environment of an
''' S-2240 worker.
''' </summary>
Friend Structure TD_SSTAmbCodAtiv
    Dim CodAmbiente As String
    Dim CodAtivAmb As String
End Structure
