Imports System.Xml.Serialization

' eSocial event S-2300 (evtTSVInicio): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTSVInicio

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtTSVInicio group is built
    ''' with it.
    ''' </summary>
    Public Class eSocial
        Public evtTSVInicio As New EvtTSVInicio
    End Class

    Public Class EvtTSVInicio
        ''' <summary>
        ''' Serialized as an attribute of &lt;evtTSVInicio&gt;.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTSVInicioIdeEvento
        Public ideEmpregador As New EvtTSVInicioIdeEmpregador
        Public trabalhador As New EvtTSVInicioTrabalhador
        ''' <summary>
        ''' trabalhador is written before infoTSVInicio, following declaration order.
        ''' </summary>
        Public infoTSVInicio As New EvtTSVInicioInfoTSVInicio
    End Class

    Public Class EvtTSVInicioIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTSVInicioIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTSVInicioTrabalhador
        Public cpfTrab As String
        Public nisTrab As String
        Public nmTrab As String
        Public sexo As String
        Public racaCor As String
        Public estCiv As String
        ''' <summary>
        ''' estCiv is a String governed by this flag. A value set while the flag is False is not
        ''' written.
        ''' </summary>
        <XmlIgnore()> Public estCivSpecified As Boolean
        Public grauInstr As String
        Public nmSoc As String
        Public nascimento As New EvtTSVInicioTrabalhadorNascimento
        Public documentos As New EvtTSVInicioTrabalhadorDocumentos
        Public endereco As New EvtTSVInicioTrabalhadorEndereco
        Public trabEstrangeiro As New EvtTSVInicioTrabalhadorTrabEstrangeiro
        Public infoDeficiencia As New EvtTSVInicioTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' Each dependente item is written as a repeated element after infoDeficiencia and before
        ''' contato. Nothing writes none.
        ''' </summary>
        <XmlElement("dependente")> Public dependente As TDependente()
        Public contato As New EvtTSVInicioTrabalhadorContato
    End Class

    Public Class EvtTSVInicioInfoTSVInicio
        Public cadIni As String
        Public codCateg As String
        ''' <summary>
        ''' dtInicio is written as yyyy-MM-dd and has no Specified flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtInicio As Date
        Public natAtividade As String
        ''' <summary>
        ''' natAtividade is left out while this flag is False.
        ''' </summary>
        <XmlIgnore()> Public natAtividadeSpecified As Boolean
        Public infoComplementares As New EvtTSVInicioInfoTSVInicioInfoComplementares
        Public mudancaCPF As New EvtTSVInicioInfoTSVInicioMudancaCPF
        Public afastamento As New EvtTSVInicioInfoTSVInicioAfastamento
        Public termino As New EvtTSVInicioInfoTSVInicioTermino
    End Class

    Public Class EvtTSVInicioTrabalhadorNascimento
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public codMunic As String
        Public uf As String
        ''' <summary>
        ''' uf is written only while ufSpecified is True.
        ''' </summary>
        <XmlIgnore()> Public ufSpecified As Boolean
        Public paisNascto As String
        Public paisNac As String
        Public nmMae As String
        Public nmPai As String
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentos
        ''' <summary>
        ''' All six document groups are built with documentos, in the order CTPS, RIC, RG, RNE, OC,
        ''' CNH.
        ''' </summary>
        Public CTPS As New EvtTSVInicioTrabalhadorDocumentosCTPS
        Public RIC As New EvtTSVInicioTrabalhadorDocumentosRIC
        Public RG As New EvtTSVInicioTrabalhadorDocumentosRG
        Public RNE As New EvtTSVInicioTrabalhadorDocumentosRNE
        Public OC As New EvtTSVInicioTrabalhadorDocumentosOC
        Public CNH As New EvtTSVInicioTrabalhadorDocumentosCNH
    End Class

    Public Class EvtTSVInicioTrabalhadorEndereco
        ''' <summary>
        ''' The runtime type of Item picks the element name. A TEnderecoExterior is written as
        ''' &lt;exterior&gt; and a TEnderecoBrasil as &lt;brasil&gt;. Any other type makes
        ''' serialization throw InvalidOperationException. Nothing writes neither element, and only
        ''' one address can be held at a time.
        ''' </summary>
        <XmlElement("exterior", GetType(TEnderecoExterior)), XmlElement("brasil", GetType(TEnderecoBrasil))> Public Item As Object
    End Class

    Public Class EvtTSVInicioTrabalhadorTrabEstrangeiro
        <XmlElement(DataType:="date")> Public dtChegada As Date
        ''' <summary>
        ''' dtChegada is written only while this flag is True.
        ''' </summary>
        <XmlIgnore()> Public dtChegadaSpecified As Boolean
        Public classTrabEstrang As String
        Public casadoBr As String
        Public filhosBr As String
    End Class

    Public Class EvtTSVInicioTrabalhadorInfoDeficiencia
        Public defFisica As String
        Public defVisual As String
        Public defAuditiva As String
        Public defMental As String
        Public defIntelectual As String
        Public reabReadap As String
        Public observacao As String
    End Class

    Public Class TDependente
        Public tpDep As String
        Public nmDep As String
        ''' <summary>
        ''' Written as yyyy-MM-dd for every dependente, with no flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public cpfDep As String
        Public depIRRF As String
        Public depSF As String
        Public incTrab As String
    End Class

    Public Class EvtTSVInicioTrabalhadorContato
        Public fonePrinc As String
        Public foneAlternat As String
        Public emailPrinc As String
        Public emailAlternat As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementares
        Public cargoFuncao As New EvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
        Public remuneracao As New EvtTSVInicioInfoTSVInicioInfoComplementaresRemuneracao
        Public fgts As New EvtTSVInicioInfoTSVInicioInfoComplementaresFgts
        Public infoDirigenteSindical As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
        Public infoTrabCedido As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoTrabCedido
        Public infoEstagiario As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
    End Class

    Public Class EvtTSVInicioInfoTSVInicioMudancaCPF
        Public cpfAnt As String
        ''' <summary>
        ''' No Specified flag, so dtAltCPF is written whenever mudancaCPF is written.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtAltCPF As Date
        Public observacao As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioAfastamento
        <XmlElement(DataType:="date")> Public dtIniAfast As Date
        Public codMotAfast As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioTermino
        ''' <summary>
        ''' termino holds only this Date, written as yyyy-MM-dd.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtTerm As Date
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosCTPS
        Public nrCtps As String
        Public serieCtps As String
        Public ufCtps As String
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosRIC
        Public nrRic As String
        Public orgaoEmissor As String
        ''' <summary>
        ''' RIC's dtExped has no flag, unlike RG's, so it is written whenever RIC is.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosRG
        Public nrRg As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        ''' <summary>
        ''' Only RG among the documents lets dtExped be left out through a flag.
        ''' </summary>
        <XmlIgnore()> Public dtExpedSpecified As Boolean
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosRNE
        Public nrRne As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosOC
        Public nrOc As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        ''' <summary>
        ''' OC carries two dates with no flags, and both are written with the group.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtValid As Date
    End Class

    Public Class EvtTSVInicioTrabalhadorDocumentosCNH
        Public nrRegCnh As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        Public ufCnh As String
        <XmlElement(DataType:="date")> Public dtValid As Date
        ''' <summary>
        ''' CNH carries three dates with no flags: dtExped, dtValid and dtPriHab.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtPriHab As Date
        Public categoriaCnh As String
    End Class

    ''' <summary>
    ''' Assigning an instance of this class to endereco.Item produces &lt;exterior&gt;.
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

    ''' <summary>
    ''' Assigning an instance of this class to endereco.Item produces &lt;brasil&gt;. cep and
    ''' codMunic are Strings, so their digits are written exactly as given.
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

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresCargoFuncao
        Public codCargo As String
        Public codFuncao As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresRemuneracao
        Public vrSalFx As Decimal
        Public undSalFixo As String
        Public dscSalVar As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresFgts
        Public opcFGTS As String
        <XmlElement(DataType:="date")> Public dtOpcFGTS As Date
        ''' <summary>
        ''' dtOpcFGTS is written only while this flag is True. opcFGTS has no flag.
        ''' </summary>
        <XmlIgnore()> Public dtOpcFGTSSpecified As Boolean
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoDirigenteSindical
        Public categOrig As String
        Public cnpjOrigem As String
        <XmlElement(DataType:="date")> Public dtAdmOrig As Date
        Public matricOrig As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoTrabCedido
        Public categOrig As String
        Public cnpjCednt As String
        Public matricCed As String
        <XmlElement(DataType:="date")> Public dtAdmCed As Date
        Public tpRegTrab As String
        Public tpRegPrev As String
        Public infOnus As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiario
        Public natEstagio As String
        Public nivEstagio As String
        Public areaAtuacao As String
        Public nrApol As String
        Public vlrBolsa As Decimal
        ''' <summary>
        ''' vlrBolsa is written only while this flag is True.
        ''' </summary>
        <XmlIgnore()> Public vlrBolsaSpecified As Boolean
        <XmlElement(DataType:="date")> Public dtPrevTerm As Date
        ''' <summary>
        ''' These subgroups have the same shape as those in ns_evtTSVAltContr but are separate
        ''' types, so instances cannot be shared between the two events.
        ''' </summary>
        Public instEnsino As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
        Public ageIntegracao As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
        Public supervisorEstagio As New EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioInstEnsino
        Public cnpjInstEnsino As String
        Public nmRazao As String
        Public dscLograd As String
        Public nrLograd As String
        Public bairro As String
        Public cep As String
        Public codMunic As String
        Public uf As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioAgeIntegracao
        Public cnpjAgntInteg As String
        Public nmRazao As String
        Public dscLograd As String
        Public nrLograd As String
        Public bairro As String
        Public cep As String
        Public codMunic As String
        Public uf As String
    End Class

    Public Class EvtTSVInicioInfoTSVInicioInfoComplementaresInfoEstagiarioSupervisorEstagio
        Public cpfSupervisor As String
        Public nmSuperv As String
    End Class

End Namespace
