Namespace Global.HGeraXML

    ' The batch layout as CR_77GeraLoteXMLS10 names it for ClsGeraXML.GerarLote.
    Public Enum tArqXSD
        eSocialEnvioLoteEventos
    End Enum

End Namespace
