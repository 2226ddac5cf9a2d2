Imports System.Xml.Serialization

' eSocial event S-2190 (evtAdmPrelim): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAdmPrelim

    Public Class eSocial
        Public evtAdmPrelim As New EvtAdmPrelim
    End Class

    Public Class EvtAdmPrelim
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAdmPrelimIdeEvento
        Public ideEmpregador As New EvtAdmPrelimIdeEmpregador
        Public infoRegPrelim As New EvtAdmPrelimInfoRegPrelim
    End Class

    Public Class EvtAdmPrelimIdeEvento
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAdmPrelimIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAdmPrelimInfoRegPrelim
        Public cpfTrab As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
        <XmlElement(DataType:="date")> Public dtAdm As Date
    End Class

End Namespace
