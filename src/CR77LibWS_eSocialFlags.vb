Partial Module CR77LibWS_eSocial

    ' The Exportado mark of an event row whose XML was generated for transmission.
    Public Const sFlagTransmitido_S As String = "S"

End Module
