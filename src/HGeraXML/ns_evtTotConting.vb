Imports System.Xml.Serialization

' eSocial event S-1295 (evtTotConting): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTotConting

    Public Class eSocial
        Public evtTotConting As New EvtTotConting
    End Class

    Public Class EvtTotConting
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTotContingIdeEvento
        Public ideEmpregador As New EvtTotContingIdeEmpregador
        Public ideRespInf As New EvtTotContingIdeRespInf
    End Class

    Public Class EvtTotContingIdeEvento
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTotContingIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTotContingIdeRespInf
        Public nmResp As String
        Public cpfResp As String
        Public telefone As String
        Public email As String
    End Class

End Namespace
