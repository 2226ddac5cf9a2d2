Imports System.Xml.Serialization

' eSocial event S-2416 (evtCdBenAlt): the classes its export writer fills, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtCdBenAlt

    Public Class eSocial
        Public evtCdBenAlt As New EvtCdBenAlt
    End Class

    Public Class EvtCdBenAlt
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCdBenAltIdeEvento
        Public ideEmpregador As New EvtCdBenAltIdeEmpregador
        Public ideBeneficio As New EvtCdBenAltIdeBeneficio
        Public infoBenAlteracao As New EvtCdBenAltInfoBenAlteracao
    End Class

    Public Class EvtCdBenAltIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCdBenAltIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCdBenAltIdeBeneficio
        Public cpfBenef As String
        Public nrBeneficio As String
    End Class

    Public Class EvtCdBenAltInfoBenAlteracao
        Public dtAltBeneficio As String
        Public dadosBeneficio As New EvtCdBenAltInfoBenAlteracaoDadosBeneficio
    End Class

    Public Class EvtCdBenAltInfoBenAlteracaoDadosBeneficio
        Public tpBeneficio As String
        Public tpPlanRP As String
        Public dsc As String
        Public indDecJud As String
        Public indHomologTC As String
        Public nrAtoLegal As String
        Public infoPenMorte As New EvtCdBenAltInfoBenAlteracaoDadosBeneficioInfoPenMorte
        Public suspensao As New EvtCdBenAltInfoBenAlteracaoDadosBeneficioSuspensao
    End Class

    Public Class EvtCdBenAltInfoBenAlteracaoDadosBeneficioInfoPenMorte
        Public tpPenMorte As String
    End Class

    Public Class EvtCdBenAltInfoBenAlteracaoDadosBeneficioSuspensao
        Public mtvSuspensao As String
        Public dscSuspensao As String
    End Class

End Namespace
