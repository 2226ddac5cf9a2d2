Imports System.Xml.Serialization

' eSocial event S-2400 (evtCdBenPrRP): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtCdBenPrRP

    Public Class eSocial
        Public evtCdBenPrRP As New EvtCdBenPrRP
    End Class

    Public Class EvtCdBenPrRP
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCdBenPrRPIdeEvento
        Public ideEmpregador As New EvtCdBenPrRPIdeEmpregador
        Public ideBenef As New EvtCdBenPrRPIdeBenef
        Public infoBeneficio As New EvtCdBenPrRPInfoBeneficio
    End Class

    Public Class EvtCdBenPrRPIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCdBenPrRPIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCdBenPrRPIdeBenef
        Public cpfBenef As String
        Public nmBenefic As String
        Public dadosBenef As New EvtCdBenPrRPIdeBenefDadosBenef
    End Class

    Public Class EvtCdBenPrRPInfoBeneficio
        Public tpPlanRP As String
        ''' <summary>
        ''' altBeneficio and fimBeneficio are both created with every EvtCdBenPrRPInfoBeneficio, so
        ''' both objects exist whichever one the writer fills.
        ''' </summary>
        Public altBeneficio As New EvtCdBenPrRPInfoBeneficioAltBeneficio
        Public fimBeneficio As New EvtCdBenPrRPInfoBeneficioFimBeneficio
    End Class

    Public Class EvtCdBenPrRPIdeBenefDadosBenef
        Public dadosNasc As New EvtCdBenPrRPIdeBenefDadosBenefDadosNasc
        Public endereco As New EvtCdBenPrRPIdeBenefDadosBenefEndereco
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioAltBeneficio
        Public tpBenef As String
        Public nrBenefic As String
        ''' <summary>
        ''' With DataType "date", XmlSerializer writes only the day part in yyyy-MM-dd form and
        ''' drops the time of day. There is no Specified partner, so an unset value is still written
        ''' as Date.MinValue.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtIniBenef As Date
        ''' <summary>
        ''' A Decimal with no Specified partner is always written by the serializer. An unset
        ''' vrBenef appears as 0.
        ''' </summary>
        Public vrBenef As Decimal
        Public infoPenMorte As New EvtCdBenPrRPInfoBeneficioAltBeneficioInfoPenMorte
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioFimBeneficio
        Public tpBenef As String
        Public nrBenefic As String
        ''' <summary>
        ''' dtFimBenef follows the same date rule as dtIniBenef. Its day part is always written, and
        ''' an unset value becomes Date.MinValue.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtFimBenef As Date
        Public mtvFim As String
    End Class

    Public Class EvtCdBenPrRPIdeBenefDadosBenefDadosNasc
        ''' <summary>
        ''' dtNascto is typed Date, unlike the String dates of S-2410. The serializer formats it
        ''' rather than the writer.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public codMunic As String
        Public uf As String
        Public paisNascto As String
        Public paisNac As String
        Public nmMae As String
        Public nmPai As String
    End Class

    Public Class EvtCdBenPrRPIdeBenefDadosBenefEndereco
        ''' <summary>
        ''' Item is a choice, and its element name comes from the runtime type: TEnderecoExterior
        ''' gives exterior and TEnderecoBrasil gives brasil. Nothing gives no element. Any other
        ''' type makes Serialize throw InvalidOperationException. ns_evtCdBenefAlt holds this same
        ''' class, so a change here alters both events.
        ''' </summary>
        <XmlElement("exterior", GetType(TEnderecoExterior)), XmlElement("brasil", GetType(TEnderecoBrasil))> Public Item As Object
    End Class

    Public Class EvtCdBenPrRPInfoBeneficioAltBeneficioInfoPenMorte
        Public idQuota As String
        Public cpfInst As String
    End Class

    ''' <summary>
    ''' TEnderecoExterior and TEnderecoBrasil repeat several field names but are separate types.
    ''' Each class's own declaration order sets its element order.
    ''' </summary>
    Public Class TEnderecoExterior
        Public paisResid As String
        Public dscLograd As String
        Public nrLograd As String
        Public complemento As String
        Public bairro As String
        Public nmCid As String
        Public codPostal As String
    End Class

    Public Class TEnderecoBrasil
        Public tpLograd As String
        Public dscLograd As String
        Public nrLograd As String
        Public complemento As String
        Public bairro As String
        Public cep As String
        Public codMunic As String
        Public uf As String
    End Class

End Namespace
