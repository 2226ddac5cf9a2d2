Imports System.Xml.Serialization

' eSocial event S-1299 (evtFechaEvPer): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtFechaEvPer

    Public Class eSocial
        Public evtFechaEvPer As New EvtFechaEvPer
    End Class

    Public Class EvtFechaEvPer
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtFechaEvPerIdeEvento
        Public ideEmpregador As New EvtFechaEvPerIdeEmpregador
        Public ideRespInf As New EvtFechaEvPerIdeRespInf
        Public infoFech As New EvtFechaEvPerInfoFech
    End Class

    Public Class EvtFechaEvPerIdeEvento
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtFechaEvPerIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtFechaEvPerIdeRespInf
        Public nmResp As String
        Public cpfResp As String
        Public telefone As String
        Public email As String
    End Class

    Public Class EvtFechaEvPerInfoFech
        Public evtRemun As String
        Public evtPgtos As String
        Public evtAqProd As String
        Public evtComProd As String
        Public evtContratAvNP As String
        Public evtInfoComplPer As String
        Public compSemMovto As String
    End Class

End Namespace
