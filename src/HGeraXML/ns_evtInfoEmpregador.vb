Imports System.Xml.Serialization

' eSocial event S-1000 (evtInfoEmpregador): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtInfoEmpregador

    Public Class eSocial
        ''' <summary>
        ''' The root element takes its name from this class. Its single child is named after the
        ''' field.
        ''' </summary>
        Public evtInfoEmpregador As New EvtInfoEmpregador
    End Class

    Public Class EvtInfoEmpregador
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtInfoEmpregadorIdeEvento
        Public ideEmpregador As New EvtInfoEmpregadorIdeEmpregador
        Public infoEmpregador As New EvtInfoEmpregadorInfoEmpregador
    End Class

    Public Class EvtInfoEmpregadorIdeEvento
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtInfoEmpregadorIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregador
        ''' <summary>
        ''' Item is a choice, and its element name comes from the runtime type: an Inclusao object
        ''' gives inclusao, an Alteracao object gives alteracao, and an Exclusao object gives
        ''' exclusao. Only one of the three can be present per infoEmpregador. Nothing gives no
        ''' element, and any other type makes Serialize throw InvalidOperationException.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtInfoEmpregadorInfoEmpregadorInclusao)), XmlElement("alteracao", GetType(EvtInfoEmpregadorInfoEmpregadorAlteracao)), XmlElement("exclusao", GetType(EvtInfoEmpregadorInfoEmpregadorExclusao))> Public Item As Object
    End Class

    ''' <summary>
    ''' The Inclusao and Alteracao groups are parallel but unrelated classes. An object built for
    ''' one branch cannot be assigned into the other, and a field added to one branch must be added
    ''' to its twin.
    ''' </summary>
    Public Class EvtInfoEmpregadorInfoEmpregadorInclusao
        Public idePeriodo As New EvtInfoEmpregadorInfoEmpregadorInclusaoIdePeriodo
        Public infoCadastro As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastro
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracao
        Public idePeriodo As New EvtInfoEmpregadorInfoEmpregadorAlteracaoIdePeriodo
        Public infoCadastro As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastro
        ''' <summary>
        ''' Only the alteracao branch has novaValidade. It is created with the branch, placed after
        ''' infoCadastro, and shares the iniValid and fimValid pair.
        ''' </summary>
        Public novaValidade As New EvtInfoEmpregadorInfoEmpregadorAlteracaoNovaValidade
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorExclusao
        ''' <summary>
        ''' The exclusao branch has only idePeriodo.
        ''' </summary>
        Public idePeriodo As New EvtInfoEmpregadorInfoEmpregadorExclusaoIdePeriodo
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoIdePeriodo
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastro
        Public nmRazao As String
        Public classTrib As String
        Public indDesFolha As String
        Public indOpcCP As String
        ''' <summary>
        ''' indOpcCP is a String gated by indOpcCPSpecified. Even a filled value is left out while
        ''' the flag is False.
        ''' </summary>
        <XmlIgnore()> Public indOpcCPSpecified As Boolean
        Public indPorte As String
        Public indOptRegEletron As String
        Public indCoop As String
        ''' <summary>
        ''' indCoop and indConstr each have their own flag. Setting one flag does not bring the
        ''' other value into the file.
        ''' </summary>
        <XmlIgnore()> Public indCoopSpecified As Boolean
        Public indConstr As String
        <XmlIgnore()> Public indConstrSpecified As Boolean
        Public natJurid As String
        Public indEntEd As String
        Public indEtt As String
        Public nrRegEtt As String
        ''' <summary>
        ''' All five subgroups are created with every InfoCadastro, so each exists as an object
        ''' whether or not the writer fills it.
        ''' </summary>
        Public dadosIsencao As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroDadosIsencao
        Public contato As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroContato
        Public infoOP As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOP
        Public infoOrgInternacional As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOrgInternacional
        Public infoComplementares As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementares
        ''' <summary>
        ''' softwareHouse items become sibling softwareHouse elements at the end of infoCadastro.
        ''' The item type, TInfoEmpregadorSoftwareHouse, is the same one used by the alteracao
        ''' branch.
        ''' </summary>
        <XmlElement("softwareHouse")> Public softwareHouse As TInfoEmpregadorSoftwareHouse()
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoIdePeriodo
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastro
        Public nmRazao As String
        Public classTrib As String
        Public indDesFolha As String
        Public indOpcCP As String
        ''' <summary>
        ''' indOpcCPSpecified, indCoopSpecified and indConstrSpecified work here as in the inclusao
        ''' branch. Each value appears only while its own flag is True.
        ''' </summary>
        <XmlIgnore()> Public indOpcCPSpecified As Boolean
        Public indPorte As String
        Public indOptRegEletron As String
        Public indCoop As String
        <XmlIgnore()> Public indCoopSpecified As Boolean
        Public indConstr As String
        <XmlIgnore()> Public indConstrSpecified As Boolean
        Public natJurid As String
        Public indEntEd As String
        Public indEtt As String
        Public nrRegEtt As String
        Public dadosIsencao As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroDadosIsencao
        Public contato As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroContato
        Public infoOP As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOP
        Public infoOrgInternacional As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOrgInternacional
        Public infoComplementares As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementares
        ''' <summary>
        ''' This array shares TInfoEmpregadorSoftwareHouse with the inclusao branch, so a change to
        ''' that class affects both branches.
        ''' </summary>
        <XmlElement("softwareHouse")> Public softwareHouse As TInfoEmpregadorSoftwareHouse()
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoNovaValidade
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorExclusaoIdePeriodo
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroDadosIsencao
        Public ideMinLei As String
        Public nrCertif As String
        ''' <summary>
        ''' dtEmisCertif, dtVencCertif, dtProtRenov and dtDou are four Date fields with no Specified
        ''' partner. A dadosIsencao filled with only ideMinLei still has four Date.MinValue dates in
        ''' yyyy-MM-dd form at serialization.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtEmisCertif As Date
        <XmlElement(DataType:="date")> Public dtVencCertif As Date
        Public nrProtRenov As String
        <XmlElement(DataType:="date")> Public dtProtRenov As Date
        <XmlElement(DataType:="date")> Public dtDou As Date
        Public pagDou As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroContato
        Public nmCtt As String
        Public cpfCtt As String
        Public foneFixo As String
        Public foneCel As String
        Public email As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOP
        Public nrSiafi As String
        ''' <summary>
        ''' infoEFR and infoEnte are both created with every InfoOP and follow nrSiafi as child
        ''' elements.
        ''' </summary>
        Public infoEFR As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEFR
        Public infoEnte As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEnte
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOrgInternacional
        Public indAcordoIsenMulta As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementares
        Public situacaoPF As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPF
        Public situacaoPJ As New EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPJ
    End Class

    Public Class TInfoEmpregadorSoftwareHouse
        Public cnpjSoftHouse As String
        Public nmRazao As String
        Public nmCont As String
        Public telefone As String
        Public email As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroDadosIsencao
        Public ideMinLei As String
        Public nrCertif As String
        ''' <summary>
        ''' These four dates follow the same rule as in the inclusao twin: each is always written by
        ''' the serializer, and an unset one becomes Date.MinValue.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtEmisCertif As Date
        <XmlElement(DataType:="date")> Public dtVencCertif As Date
        Public nrProtRenov As String
        <XmlElement(DataType:="date")> Public dtProtRenov As Date
        <XmlElement(DataType:="date")> Public dtDou As Date
        Public pagDou As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroContato
        Public nmCtt As String
        Public cpfCtt As String
        Public foneFixo As String
        Public foneCel As String
        Public email As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOP
        Public nrSiafi As String
        Public infoEFR As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEFR
        Public infoEnte As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEnte
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOrgInternacional
        Public indAcordoIsenMulta As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementares
        Public situacaoPF As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPF
        Public situacaoPJ As New EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPJ
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEFR
        Public ideEFR As String
        Public cnpjEFR As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoOPInfoEnte
        Public nmEnte As String
        Public uf As String
        Public codMunic As String
        Public indRPPS As String
        Public subteto As String
        ''' <summary>
        ''' vrSubteto has no Specified partner, so the serializer always writes it. An unset value
        ''' appears as 0, even when subteto is left empty.
        ''' </summary>
        Public vrSubteto As Decimal
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPF
        Public indSitPF As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorInclusaoInfoCadastroInfoComplementaresSituacaoPJ
        Public indSitPJ As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEFR
        Public ideEFR As String
        Public cnpjEFR As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoOPInfoEnte
        Public nmEnte As String
        Public uf As String
        Public codMunic As String
        Public indRPPS As String
        Public subteto As String
        ''' <summary>
        ''' vrSubteto here follows the same always-written Decimal rule as the inclusao twin.
        ''' </summary>
        Public vrSubteto As Decimal
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPF
        Public indSitPF As String
    End Class

    Public Class EvtInfoEmpregadorInfoEmpregadorAlteracaoInfoCadastroInfoComplementaresSituacaoPJ
        Public indSitPJ As String
    End Class

End Namespace
