Imports System.Xml.Serialization

' eSocial event S-2206 (evtAltContratual): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAltContratual

    ''' <summary>
    ''' The root element takes this class's name unless the serializer is told otherwise. Element
    ''' order follows field declaration order in each class.
    ''' </summary>
    Public Class eSocial
        Public evtAltContratual As New EvtAltContratual
    End Class

    Public Class EvtAltContratual
        ''' <summary>
        ''' Written as an Id attribute on evtAltContratual, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAltContratualIdeEvento
        Public ideEmpregador As New EvtAltContratualIdeEmpregador
        Public ideVinculo As New EvtAltContratualIdeVinculo
        Public altContratual As New EvtAltContratualAltContratual
    End Class

    Public Class EvtAltContratualIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAltContratualIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAltContratualIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
    End Class

    Public Class EvtAltContratualAltContratual
        <XmlElement(DataType:="date")> Public dtAlteracao As Date
        <XmlElement(DataType:="date")> Public dtEf As Date
        ''' <summary>
        ''' dtEf is written only while this flag is True. It is the only way to omit dtEf, since a
        ''' Date is never Nothing.
        ''' </summary>
        <XmlIgnore()> Public dtEfSpecified As Boolean
        Public dscAlt As String
        Public vinculo As New EvtAltContratualAltContratualVinculo
        Public infoRegimeTrab As New EvtAltContratualAltContratualInfoRegimeTrab
        Public infoContrato As New EvtAltContratualAltContratualInfoContrato
    End Class

    Public Class EvtAltContratualAltContratualVinculo
        Public tpRegPrev As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrab
        Public infoCeletista As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
        Public infoEstatutario As New EvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
    End Class

    Public Class EvtAltContratualAltContratualInfoContrato
        Public codCargo As String
        Public codFuncao As String
        Public codCateg As String
        Public codCarreira As String
        ''' <summary>
        ''' Unlike dtEf and dtTerm, this date has no Specified flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtIngrCarr As Date
        Public remuneracao As New EvtAltContratualAltContratualInfoContratoRemuneracao
        Public duracao As New EvtAltContratualAltContratualInfoContratoDuracao
        Public localTrabalho As New EvtAltContratualAltContratualInfoContratoLocalTrabalho
        Public horContratual As New EvtAltContratualAltContratualInfoContratoHorContratual
        ''' <summary>
        ''' Each entry becomes its own filiacaoSindical element with one cnpjSindTrab child, and
        ''' there is no wrapping element. The array starts as Nothing.
        ''' </summary>
        <XmlElement("filiacaoSindical")> Public filiacaoSindical As EvtAltContratualAltContratualInfoContratoFiliacaoSindical()
        Public alvaraJudicial As New EvtAltContratualAltContratualInfoContratoAlvaraJudicial
        ''' <summary>
        ''' Each entry becomes one observacoes element holding a single observacao child. The array
        ''' starts as Nothing.
        ''' </summary>
        <XmlElement("observacoes")> Public observacoes As EvtAltContratualAltContratualInfoContratoObservacoes()
        Public servPubl As New EvtAltContratualAltContratualInfoContratoServPubl
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletista
        Public tpRegJor As String
        Public natAtividade As String
        ''' <summary>
        ''' A String, so whatever text the writer puts here is written verbatim. It is still gated
        ''' by dtBaseSpecified like the Date fields with flags.
        ''' </summary>
        Public dtBase As String
        <XmlIgnore()> Public dtBaseSpecified As Boolean
        Public cnpjSindCategProf As String
        Public trabTemp As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
        Public aprend As New EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoEstatutario
        Public tpPlanRP As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoRemuneracao
        ''' <summary>
        ''' A Decimal with no Specified flag, so it holds 0 when unset. It is written with a dot as
        ''' the decimal separator whatever the machine's culture: 1500.5 becomes 1500.5.
        ''' </summary>
        Public vrSalFx As Decimal
        Public undSalFixo As String
        Public dscSalVar As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoDuracao
        Public tpContr As String
        <XmlElement(DataType:="date")> Public dtTerm As Date
        ''' <summary>
        ''' Gates dtTerm. Leaving the flag False omits dtTerm even when a date has been set.
        ''' </summary>
        <XmlIgnore()> Public dtTermSpecified As Boolean
        Public objDet As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoLocalTrabalho
        ''' <summary>
        ''' Uses this namespace's TEnderecoBrasil, not the class of the same name in
        ''' ns_evtAltCadastral.
        ''' </summary>
        Public localTrabDom As New TEnderecoBrasil
        Public localTrabGeral As New TLocalTrab
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoHorContratual
        Public qtdHrsSem As Decimal
        ''' <summary>
        ''' Gates qtdHrsSem. With the flag True, a value of 0 is still written as 0; with it False,
        ''' 44 is not written.
        ''' </summary>
        <XmlIgnore()> Public qtdHrsSemSpecified As Boolean
        Public tpJornada As String
        Public dscTpJorn As String
        Public tmpParc As String
        ''' <summary>
        ''' Each THorario becomes its own horario element holding dia and codHorContrat, with no
        ''' wrapping element. The array starts as Nothing.
        ''' </summary>
        <XmlElement("horario")> Public horario As THorario()
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoFiliacaoSindical
        Public cnpjSindTrab As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoAlvaraJudicial
        Public nrProcJud As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoObservacoes
        Public observacao As String
    End Class

    Public Class EvtAltContratualAltContratualInfoContratoServPubl
        Public mtvAlter As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaTrabTemp
        Public justProrr As String
    End Class

    Public Class EvtAltContratualAltContratualInfoRegimeTrabInfoCeletistaAprend
        Public tpInsc As String
        Public nrInsc As String
    End Class

    ''' <summary>
    ''' Same field names as ns_evtAltCadastral.TEnderecoBrasil, but a separate type that is used
    ''' here only for localTrabDom.
    ''' </summary>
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

    ''' <summary>
    ''' Written under the localTrabGeral element name; the class name itself does not appear in the
    ''' file.
    ''' </summary>
    Public Class TLocalTrab
        Public tpInsc As String
        Public nrInsc As String
        Public descComp As String
    End Class

    ''' <summary>
    ''' Written under the horario element name; the class name itself does not appear in the file.
    ''' </summary>
    Public Class THorario
        Public dia As String
        Public codHorContrat As String
    End Class

End Namespace
