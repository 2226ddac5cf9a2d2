Imports System.Xml.Serialization

' eSocial event S-2405 (evtCdBenefAlt): the classes its export writer fills, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo). The address is the one of S-2400
' (ns_evtCdBenPrRP), which the two beneficiary writers fill alike.
Namespace Global.HGeraXML.ns_evtCdBenefAlt

    Public Class eSocial
        Public evtCdBenefAlt As New EvtCdBenefAlt
    End Class

    Public Class EvtCdBenefAlt
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCdBenefAltIdeEvento
        Public ideEmpregador As New EvtCdBenefAltIdeEmpregador
        Public ideBenef As New EvtCdBenefAltIdeBenef
        Public alteracao As New EvtCdBenefAltAlteracao
    End Class

    Public Class EvtCdBenefAltIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCdBenefAltIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCdBenefAltIdeBenef
        Public cpfBenef As String
    End Class

    Public Class EvtCdBenefAltAlteracao
        Public dtAlteracao As String
        Public dadosBenef As New EvtCdBenefAltAlteracaoDadosBenef
    End Class

    Public Class EvtCdBenefAltAlteracaoDadosBenef
        Public nmBenefic As String
        Public sexo As String
        Public racaCor As String
        Public estCiv As String
        Public incFisMen As String
        Public dtIncFisMen As String
        Public endereco As New HGeraXML.ns_evtCdBenPrRP.EvtCdBenPrRPIdeBenefDadosBenefEndereco
        <XmlElement("dependente")> Public dependente As EvtCdBenefAltAlteracaoDadosBenefDependente()
    End Class

    Public Class EvtCdBenefAltAlteracaoDadosBenefDependente
        Public tpDep As String
        Public nmDep As String
        Public dtNascto As String
        Public cpfDep As String
        Public sexoDep As String
        Public depIRRF As String
        Public incFisMen As String
    End Class

End Namespace
