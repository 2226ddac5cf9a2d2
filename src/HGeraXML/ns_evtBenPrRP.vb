Imports System.Xml.Serialization

' eSocial event S-1207 (evtBenPrRP): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtBenPrRP

    Public Class eSocial
        Public evtBenPrRP As New EvtBenPrRP
    End Class

    Public Class EvtBenPrRP
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtBenPrRPIdeEvento
        Public ideEmpregador As New EvtBenPrRPIdeEmpregador
        Public ideBenef As New EvtBenPrRPIdeBenef
        <XmlElement("dmDev")> Public dmDev As EvtBenPrRPDmDev()
    End Class

    Public Class EvtBenPrRPIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtBenPrRPIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtBenPrRPIdeBenef
        Public cpfBenef As String
    End Class

    Public Class EvtBenPrRPDmDev
        Public tpBenef As String
        Public nrBenefic As String
        Public ideDmDev As String
        <XmlElement("itens")> Public itens As EvtBenPrRPDmDevItens()
    End Class

    Public Class EvtBenPrRPDmDevItens
        Public codRubr As String
        Public ideTabRubr As String
        Public vrRubr As Decimal
    End Class

End Namespace
