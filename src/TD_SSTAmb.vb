Option Strict Off
Option Explicit On

''' <summary>
''' An environment a worker of S-2240 worked in during the period (branch and lotação, with the
''' cargo where the module option keys environments by cargo) and the activities he did there.
''' </summary>
Friend Structure TD_SSTAmb
    Dim CodAmbiente As String
    Dim DescrAtiv As String
End Structure
