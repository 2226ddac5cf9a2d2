Imports System.Xml
Imports System.Xml.Serialization

' The eSocial batch envelope (envioLoteEventos) that the batch builders fill: the employer, the
' transmitter and the signed event files, each under an evento with its Id.
Namespace Global.HGeraXML.NS_EnvioLoteEventos

    Public Class eSocial
        Public envioLoteEventos As New eSocialEnvioLoteEventos
    End Class

    Public Class eSocialEnvioLoteEventos
        <XmlAttribute()> Public grupo As String
        Public ideEmpregador As New TIdeEmpregador
        Public ideTransmissor As New TIdeTransmissor
        Public eventos As New eSocialEnvioLoteEventosEventos
    End Class

    Public Class TIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class TIdeTransmissor
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class eSocialEnvioLoteEventosEventos
        <XmlElement("evento")> Public evento As TArquivoEsocial()
    End Class

    Public Class TArquivoEsocial
        <XmlAttribute()> Public Id As String
        <XmlAnyElement()> Public Any As XmlElement
    End Class

End Namespace
