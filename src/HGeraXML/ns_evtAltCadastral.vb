Imports System.Xml.Serialization

' eSocial event S-2205 (evtAltCadastral): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAltCadastral

    ''' <summary>
    ''' The root element takes this class's name unless the serializer is told otherwise. Elements
    ''' in each class follow the order in which the fields are declared.
    ''' </summary>
    Public Class eSocial
        Public evtAltCadastral As New EvtAltCadastral
    End Class

    Public Class EvtAltCadastral
        ''' <summary>
        ''' Written as an Id attribute on evtAltCadastral, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAltCadastralIdeEvento
        Public ideEmpregador As New EvtAltCadastralIdeEmpregador
        Public ideTrabalhador As New EvtAltCadastralIdeTrabalhador
        Public alteracao As New EvtAltCadastralAlteracao
    End Class

    Public Class EvtAltCadastralIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAltCadastralIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAltCadastralIdeTrabalhador
        Public cpfTrab As String
    End Class

    Public Class EvtAltCadastralAlteracao
        ''' <summary>
        ''' Only the date part is written, as yyyy-MM-dd. An unset Date holds 0001-01-01 rather than
        ''' Nothing.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtAlteracao As Date
        Public dadosTrabalhador As New EvtAltCadastralAlteracaoDadosTrabalhador
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhador
        Public nisTrab As String
        Public nmTrab As String
        Public sexo As String
        Public racaCor As String
        Public estCiv As String
        ''' <summary>
        ''' estCiv is written only while this is True. A filled estCiv with the flag False is
        ''' dropped, and the flag itself never appears in the file.
        ''' </summary>
        <XmlIgnore()> Public estCivSpecified As Boolean
        Public grauInstr As String
        Public nmSoc As String
        Public nascimento As New EvtAltCadastralAlteracaoDadosTrabalhadorNascimento
        Public documentos As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
        Public endereco As New EvtAltCadastralAlteracaoDadosTrabalhadorEndereco
        Public trabEstrangeiro As New EvtAltCadastralAlteracaoDadosTrabalhadorTrabEstrangeiro
        Public infoDeficiencia As New EvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
        ''' <summary>
        ''' Each TDependente in the array becomes its own dependente element beside the other fields
        ''' of dadosTrabalhador, with no wrapping element. The array starts as Nothing, so a writer
        ''' must create it before adding dependents.
        ''' </summary>
        <XmlElement("dependente")> Public dependente As TDependente()
        Public aposentadoria As New EvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
        Public contato As New EvtAltCadastralAlteracaoDadosTrabalhadorContato
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorNascimento
        ''' <summary>
        ''' Has no Specified flag, so the date-only value is written as yyyy-MM-dd whenever the
        ''' serializer reaches it.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public codMunic As String
        Public uf As String
        ''' <summary>
        ''' Gates uf the same way estCivSpecified gates estCiv.
        ''' </summary>
        <XmlIgnore()> Public ufSpecified As Boolean
        Public paisNascto As String
        Public paisNac As String
        Public nmMae As String
        Public nmPai As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentos
        Public CTPS As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCTPS
        Public RIC As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRIC
        Public RG As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRG
        Public RNE As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRNE
        Public OC As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosOC
        Public CNH As New EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCNH
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorEndereco
        ''' <summary>
        ''' The element name is chosen by the runtime type of Item. A TEnderecoExterior is written
        ''' as exterior and a TEnderecoBrasil as brasil. Any other type makes the serializer throw
        ''' InvalidOperationException, and Nothing writes neither element.
        ''' </summary>
        <XmlElement("exterior", GetType(TEnderecoExterior)), XmlElement("brasil", GetType(TEnderecoBrasil))> Public Item As Object
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorTrabEstrangeiro
        <XmlElement(DataType:="date")> Public dtChegada As Date
        ''' <summary>
        ''' dtChegada is a value type and can never be Nothing, so this flag is the only way to
        ''' leave it out. For example, dtChegada left at 0001-01-01 with the flag False produces no
        ''' dtChegada element.
        ''' </summary>
        <XmlIgnore()> Public dtChegadaSpecified As Boolean
        Public classTrabEstrang As String
        Public casadoBr As String
        Public filhosBr As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorInfoDeficiencia
        Public defFisica As String
        Public defVisual As String
        Public defAuditiva As String
        Public defMental As String
        Public defIntelectual As String
        Public reabReadap As String
        Public infoCota As String
        Public observacao As String
    End Class

    ''' <summary>
    ''' One dependent. Its element name comes from the dependente field above, not from this class
    ''' name.
    ''' </summary>
    Public Class TDependente
        Public tpDep As String
        Public nmDep As String
        ''' <summary>
        ''' Has no Specified flag of its own, so it is written as yyyy-MM-dd in every dependente
        ''' element.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public cpfDep As String
        Public depIRRF As String
        Public depSF As String
        Public incTrab As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorAposentadoria
        Public trabAposent As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorContato
        Public fonePrinc As String
        Public foneAlternat As String
        Public emailPrinc As String
        Public emailAlternat As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCTPS
        Public nrCtps As String
        Public serieCtps As String
        Public ufCtps As String
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRIC
        Public nrRic As String
        Public orgaoEmissor As String
        ''' <summary>
        ''' Unlike RG, RIC has no Specified flag for dtExped.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRG
        Public nrRg As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        ''' <summary>
        ''' Only this document group can leave dtExped out through a flag. In RIC, RNE, OC and CNH
        ''' the dates have no flag.
        ''' </summary>
        <XmlIgnore()> Public dtExpedSpecified As Boolean
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosRNE
        Public nrRne As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosOC
        Public nrOc As String
        Public orgaoEmissor As String
        <XmlElement(DataType:="date")> Public dtExped As Date
        ''' <summary>
        ''' dtExped and dtValid are both date-only values with no Specified flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtValid As Date
    End Class

    Public Class EvtAltCadastralAlteracaoDadosTrabalhadorDocumentosCNH
        Public nrRegCnh As String
        ''' <summary>
        ''' All three CNH dates are written date-only, without Specified flags.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtExped As Date
        Public ufCnh As String
        <XmlElement(DataType:="date")> Public dtValid As Date
        <XmlElement(DataType:="date")> Public dtPriHab As Date
        Public categoriaCnh As String
    End Class

    ''' <summary>
    ''' Reaches the file only through Endereco.Item, where it is written as exterior.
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
    ''' A separate type from the TEnderecoBrasil in ns_evtAltContratual. The two share field names
    ''' but are not interchangeable, so Endereco.Item needs this namespace's class to be written as
    ''' brasil.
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

End Namespace
