Imports System.Xml.Serialization

' eSocial event S-2200 (evtAdmissao): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAdmissao

    Public Class eSocial
        Public evtAdmissao As New EvtAdmissao
    End Class

    Public Class EvtAdmissao
        ''' <summary>
        ''' GerarArquivo names the file from this attribute on the root's first child: with
        ''' CaminhoArquivo "C:\eS\" and Id "ID1", it writes "C:\eS\S2200_ID1.xml". Because it is an
        ''' attribute, the event element is never dropped as empty.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAdmissaoIdeEvento
        Public ideEmpregador As New EvtAdmissaoIdeEmpregador
        ''' <summary>
        ''' Each group made with New is always serialized, even with every field left Nothing.
        ''' Groups whose fields are all empty end up with no children and no attributes, so
        ''' GerarArquivo's pruning drops them from the innermost level up.
        ''' </summary>
        Public trabalhador As New EvtAdmissaoTrabalhador
        Public vinculo As New EvtAdmissaoVinculo
    End Class

    Public Class EvtAdmissaoIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAdmissaoIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAdmissaoTrabalhador
        Public cpfTrab As String
        Public nisTrab As String
        Public nmTrab As String
        Public sexo As String
        Public racaCor As String
        Public estCiv As String
        ''' <summary>
        ''' XmlSerializer writes estCiv only when this flag is True. A value put in estCiv with the
        ''' flag left False never reaches the file.
        ''' </summary>
        <XmlIgnore()> Public estCivSpecified As Boolean
        Public grauInstr As String
        Public indPriEmpr As String
        Public nmSoc As String
        Public nascimento As New EvtAdmissaoTrabalhadorNascimento
        Public documentos As New EvtAdmissaoTrabalhadorDocumentos
        Public endereco As New EvtAdmissaoTrabalhadorEndereco
        Public trabEstrangeiro As New EvtAdmissaoTrabalhadorTrabEstrangeiro
        Public infoDeficiencia As New EvtAdmissaoTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' With no wrapper element, each array item becomes its own "dependente" element beside the
        ''' other groups. A Nothing array writes none.
        ''' </summary>
        <XmlElement("dependente")> Public dependente As TDependente()
        Public aposentadoria As New EvtAdmissaoTrabalhadorAposentadoria
        Public contato As New EvtAdmissaoTrabalhadorContato
    End Class

    ''' <summary>
    ''' None of the vinculo groups is optional here. sucessaoVinc, transfDom, mudancaCPF,
    ''' afastamento and desligamento drop out only when every field in them is left empty.
    ''' </summary>
    Public Class EvtAdmissaoVinculo
        Public matricula As String
        Public tpRegTrab As String
        Public tpRegPrev As String
        Public nrRecInfPrelim As String
        Public cadIni As String
        Public infoRegimeTrab As New EvtAdmissaoVinculoInfoRegimeTrab
        Public infoContrato As New EvtAdmissaoVinculoInfoContrato
        Public sucessaoVinc As New EvtAdmissaoVinculoSucessaoVinc
        Public transfDom As New EvtAdmissaoVinculoTransfDom
        Public mudancaCPF As New EvtAdmissaoVinculoMudancaCPF
        Public afastamento As New EvtAdmissaoVinculoAfastamento
        Public desligamento As New EvtAdmissaoVinculoDesligamento
    End Class

    Public Class EvtAdmissaoTrabalhadorNascimento
        ''' <summary>
        ''' A Date left at its default serializes as "0001-01-01", and the pruning removes that
        ''' element. A real date of birth must therefore be set for dtNascto to appear.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public codMunic As String
        Public uf As String
        ''' <summary>
        ''' uf is written only with this flag True, even when the string is filled.
        ''' </summary>
        <XmlIgnore()> Public ufSpecified As Boolean
        Public paisNascto As String
        Public paisNac As String
        Public nmMae As String
        Public nmPai As String
    End Class

    ''' <summary>
    ''' Only the document groups with at least one filled field survive the pruning. When all six
    ''' are empty, documentos itself is removed too.
    ''' </summary>
    Public Class EvtAdmissaoTrabalhadorDocumentos
        Public CTPS As New EvtAdmissaoTrabalhadorDocumentosCTPS
        Public RIC As New EvtAdmissaoTrabalhadorDocumentosRIC
        Public RG As New EvtAdmissaoTrabalhadorDocumentosRG
        Public RNE As New EvtAdmissaoTrabalhadorDocumentosRNE
        Public OC As New EvtAdmissaoTrabalhadorDocumentosOC
        Public CNH As New EvtAdmissaoTrabalhadorDocumentosCNH
    End Class

    Public Class EvtAdmissaoTrabalhadorEndereco
        ''' <summary>
        ''' The element name follows the object's runtime type: a TEnderecoBrasil is written as
        ''' "brasil" and a TEnderecoExterior as "exterior". Item left Nothing writes neither, so
        ''' endereco is dropped. An object of any other type makes serialization fail, and
        ''' GerarArquivo returns 2.
        ''' </summary>
        <XmlElement("exterior", GetType(TEnderecoExterior)), XmlElement("brasil", GetType(TEnderecoBrasil))> Public Item As Object
    End Class

    Public Class EvtAdmissaoTrabalhadorTrabEstrangeiro
        <XmlElement(DataType:="date")> Public dtChegada As Date
        ''' <summary>
        ''' With this flag False, dtChegada is left out whatever its value. With it True, an unset
        ''' date still becomes "0001-01-01" and is then pruned.
        ''' </summary>
        <XmlIgnore()> Public dtChegadaSpecified As Boolean
        Public classTrabEstrang As String
        Public casadoBr As String
        Public filhosBr As String
    End Class

    Public Class EvtAdmissaoTrabalhadorInfoDeficiencia
        Public defFisica As String
        Public defVisual As String
        Public defAuditiva As String
        Public defMental As String
        Public defIntelectual As String
        Public reabReadap As String
        Public infoCota As String
        Public observacao As String
    End Class

    Public Class TDependente
        Public tpDep As String
        Public nmDep As String
        ''' <summary>
        ''' Each dependent's date of birth is pruned like any other Date left at the default.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public cpfDep As String
        Public depIRRF As String
        Public depSF As String
        Public incTrab As String
    End Class

    Public Class EvtAdmissaoTrabalhadorAposentadoria
        Public trabAposent As String
    End Class

    Public Class EvtAdmissaoTrabalhadorContato
        Public fonePrinc As String
        Public foneAlternat As String
        Public emailPrinc As String
        Public emailAlternat As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrab
        ''' <summary>
        ''' As with endereco, the runtime type picks the element. An
        ''' EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista is written as "infoCeletista", an
        ''' EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario as "infoEstatutario", and Nothing leaves
        ''' infoRegimeTrab empty, so it is removed.
        ''' </summary>
        <XmlElement("infoCeletista", GetType(EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista)), XmlElement("infoEstatutario", GetType(EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario))> Public Item As Object
    End Class

    Public Class EvtAdmissaoVinculoInfoContrato
        Public codCargo As String
        Public codFuncao As String
        Public codCateg As String
        Public codCarreira As String
        ''' <summary>
        ''' dtIngrCarr has no Specified flag, so it disappears only while it stays at the Date
        ''' default.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtIngrCarr As Date
        Public remuneracao As New EvtAdmissaoVinculoInfoContratoRemuneracao
        Public duracao As New EvtAdmissaoVinculoInfoContratoDuracao
        Public localTrabalho As New EvtAdmissaoVinculoInfoContratoLocalTrabalho
        Public horContratual As New EvtAdmissaoVinculoInfoContratoHorContratual
        ''' <summary>
        ''' Like dependente, filiacaoSindical and observacoes repeat as sibling elements with no
        ''' wrapper, one per array item.
        ''' </summary>
        <XmlElement("filiacaoSindical")> Public filiacaoSindical As EvtAdmissaoVinculoInfoContratoFiliacaoSindical()
        Public alvaraJudicial As New EvtAdmissaoVinculoInfoContratoAlvaraJudicial
        <XmlElement("observacoes")> Public observacoes As EvtAdmissaoVinculoInfoContratoObservacoes()
    End Class

    Public Class EvtAdmissaoVinculoTransfDom
        Public cpfSubstituido As String
        Public matricAnt As String
        <XmlElement(DataType:="date")> Public dtTransf As Date
    End Class

    Public Class EvtAdmissaoVinculoMudancaCPF
        Public cpfAnt As String
        Public matricAnt As String
        <XmlElement(DataType:="date")> Public dtAltCPF As Date
        Public observacao As String
    End Class

    Public Class EvtAdmissaoVinculoSucessaoVinc
        Public tpInscAnt As String
        Public cnpjEmpregAnt As String
        Public matricAnt As String
        <XmlElement(DataType:="date")> Public dtTransf As Date
        Public observacao As String
    End Class

    Public Class EvtAdmissaoVinculoAfastamento
        <XmlElement(DataType:="date")> Public dtIniAfast As Date
        Public codMotAfast As String
    End Class

    Public Class EvtAdmissaoVinculoDesligamento
        <XmlElement(DataType:="date")> Public dtDeslig As Date
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosCTPS
        Public nrCtps As String
        Public serieCtps As String
        Public ufCtps As String
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosRIC
        Public nrRic As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosRG
        Public nrRg As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        ''' <summary>
        ''' Unlike the other documents' dtExped, RG's date also needs this flag True to be written.
        ''' </summary>
        <XmlIgnore()> Public dtExpedSpecified As Boolean
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosRNE
        Public nrRne As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosOC
        Public nrOc As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        <XmlElement(DataType:="date")> Public dtValid As Date
    End Class

    Public Class EvtAdmissaoTrabalhadorDocumentosCNH
        Public nrRegCnh As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        Public ufCnh As String
        <XmlElement(DataType:="date")> Public dtValid As Date
        <XmlElement(DataType:="date")> Public dtPriHab As Date
        Public categoriaCnh As String
    End Class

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

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletista
        <XmlElement(DataType:="date")> Public dtAdm As Date
        Public tpAdmissao As String
        Public indAdmissao As String
        Public tpRegJor As String
        Public natAtividade As String
        ''' <summary>
        ''' dtBase is a String, so no date formatting happens here. The text is written as given,
        ''' and only when dtBaseSpecified is True.
        ''' </summary>
        Public dtBase As String
        <XmlIgnore()> Public dtBaseSpecified As Boolean
        Public cnpjSindCategProf As String
        Public FGTS As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaFGTS
        Public trabTemporario As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
        Public aprend As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutario
        Public indProvim As String
        Public tpProv As String
        <XmlElement(DataType:="date")> Public dtNomeacao As Date
        <XmlElement(DataType:="date")> Public dtPosse As Date
        <XmlElement(DataType:="date")> Public dtExercicio As Date
        Public tpPlanRP As String
        Public infoDecJud As New EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoRemuneracao
        ''' <summary>
        ''' A Decimal with no Specified flag is always written, as "0" when unset. That child keeps
        ''' remuneracao, and with it infoContrato and vinculo, in every file.
        ''' </summary>
        Public vrSalFx As Decimal
        Public undSalFixo As String
        Public dscSalVar As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoDuracao
        Public tpContr As String
        <XmlElement(DataType:="date")> Public dtTerm As Date
        ''' <summary>
        ''' dtTerm is written only with this flag True. A True flag over an unset date still yields
        ''' "0001-01-01", which is pruned.
        ''' </summary>
        <XmlIgnore()> Public dtTermSpecified As Boolean
        Public clauAssec As String
        Public objDet As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoLocalTrabalho
        ''' <summary>
        ''' Both local groups are always made. Each one stays in the file only if one of its fields
        ''' is filled.
        ''' </summary>
        Public localTrabDom As New TEnderecoBrasil
        Public localTrabGeral As New TLocalTrab
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoHorContratual
        Public qtdHrsSem As Decimal
        ''' <summary>
        ''' Unlike vrSalFx, qtdHrsSem is left out unless this flag is True, so a zero is written
        ''' only on purpose.
        ''' </summary>
        <XmlIgnore()> Public qtdHrsSemSpecified As Boolean
        Public tpJornada As String
        Public dscTpJorn As String
        Public tmpParc As String
        ''' <summary>
        ''' Each THorario item becomes a "horario" element. A Nothing array leaves horContratual
        ''' with only its other fields.
        ''' </summary>
        <XmlElement("horario")> Public horario As THorario()
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoFiliacaoSindical
        Public cnpjSindTrab As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoAlvaraJudicial
        Public nrProcJud As String
    End Class

    Public Class EvtAdmissaoVinculoInfoContratoObservacoes
        Public observacao As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaFGTS
        Public opcFGTS As String
        <XmlElement(DataType:="date")> Public dtOpcFGTS As Date
        ''' <summary>
        ''' With this flag False, dtOpcFGTS is omitted. FGTS then drops out unless opcFGTS is
        ''' filled.
        ''' </summary>
        <XmlIgnore()> Public dtOpcFGTSSpecified As Boolean
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporario
        Public hipLeg As String
        Public justContr As String
        Public tpInclContr As String
        Public ideTomadorServ As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
        ''' <summary>
        ''' Each substituted worker is a separate ideTrabSubstituido element inside trabTemporario.
        ''' </summary>
        <XmlElement("ideTrabSubstituido")> Public ideTrabSubstituido As EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido()
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaAprend
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoEstatutarioInfoDecJud
        Public nrProcJud As String
    End Class

    Public Class TLocalTrab
        Public tpInsc As String
        Public nrInsc As String
        Public descComp As String
    End Class

    Public Class THorario
        Public dia As String
        Public codHorContrat As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServ
        Public tpInsc As String
        Public nrInsc As String
        ''' <summary>
        ''' ideEstabVinc is always made with its parent. It survives only when tpInsc or nrInsc is
        ''' filled.
        ''' </summary>
        Public ideEstabVinc As New EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTrabSubstituido
        Public cpfTrabSubst As String
    End Class

    Public Class EvtAdmissaoVinculoInfoRegimeTrabInfoCeletistaTrabTemporarioIdeTomadorServIdeEstabVinc
        Public tpInsc As String
        Public nrInsc As String
    End Class

End Namespace
