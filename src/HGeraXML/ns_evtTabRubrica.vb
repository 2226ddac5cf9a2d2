Imports System.Xml.Serialization

' eSocial event S-1010 (evtTabRubrica): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTabRubrica

    ''' <summary>
    ''' Root element eSocial, holding the one evtTabRubrica event.
    ''' </summary>
    Public Class eSocial
        Public evtTabRubrica As New EvtTabRubrica
    End Class

    Public Class EvtTabRubrica
        ''' <summary>
        ''' Id goes out as an attribute of evtTabRubrica, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTabRubricaIdeEvento
        Public ideEmpregador As New EvtTabRubricaIdeEmpregador
        Public infoRubrica As New EvtTabRubricaInfoRubrica
    End Class

    Public Class EvtTabRubricaIdeEvento
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTabRubricaIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTabRubricaInfoRubrica
        ''' <summary>
        ''' The runtime type of Item picks the element name: the Inclusao class gives inclusao,
        ''' Alteracao gives alteracao, and Exclusao gives exclusao. Item starts as Nothing, unlike
        ''' the other groups, so a writer must assign one of the three. Any other type makes
        ''' serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabRubricaInfoRubricaInclusao)), XmlElement("alteracao", GetType(EvtTabRubricaInfoRubricaAlteracao)), XmlElement("exclusao", GetType(EvtTabRubricaInfoRubricaExclusao))> Public Item As Object
    End Class

    Public Class EvtTabRubricaInfoRubricaInclusao
        Public ideRubrica As New EvtTabRubricaInfoRubricaInclusaoIdeRubrica
        Public dadosRubrica As New EvtTabRubricaInfoRubricaInclusaoDadosRubrica
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracao
        Public ideRubrica As New EvtTabRubricaInfoRubricaAlteracaoIdeRubrica
        Public dadosRubrica As New EvtTabRubricaInfoRubricaAlteracaoDadosRubrica
        ''' <summary>
        ''' Only alteracao writes novaValidade, after ideRubrica and dadosRubrica, since elements
        ''' follow declaration order.
        ''' </summary>
        Public novaValidade As New EvtTabRubricaInfoRubricaAlteracaoNovaValidade
    End Class

    Public Class EvtTabRubricaInfoRubricaExclusao
        Public ideRubrica As New EvtTabRubricaInfoRubricaExclusaoIdeRubrica
    End Class

    Public Class EvtTabRubricaInfoRubricaInclusaoIdeRubrica
        Public codRubr As String
        Public ideTabRubr As String
        ''' <summary>
        ''' iniValid and fimValid are plain Strings, written as given with no date formatting.
        ''' </summary>
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtTabRubricaInfoRubricaInclusaoDadosRubrica
        Public dscRubr As String
        Public natRubr As String
        ''' <summary>
        ''' Codes such as natRubr and tpRubr are Strings, so leading zeros and the exact text are
        ''' kept as set.
        ''' </summary>
        Public tpRubr As String
        Public codIncCP As String
        Public codIncIRRF As String
        Public codIncFGTS As String
        Public codIncSIND As String
        Public observacao As String
        ''' <summary>
        ''' Each of these four arrays writes its items as repeated sibling elements with no wrapper;
        ''' for example, two CP processes give two ideProcessoCP elements after observacao. An array
        ''' left Nothing writes none.
        ''' </summary>
        <XmlElement("ideProcessoCP")> Public ideProcessoCP As TDadosRubricaIdeProcessoCP()
        <XmlElement("ideProcessoIRRF")> Public ideProcessoIRRF As TDadosRubricaIdeProcessoIRRF()
        <XmlElement("ideProcessoFGTS")> Public ideProcessoFGTS As TDadosRubricaIdeProcessoFGTS()
        <XmlElement("ideProcessoSIND")> Public ideProcessoSIND As TDadosRubricaIdeProcessoSIND()
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracaoIdeRubrica
        Public codRubr As String
        Public ideTabRubr As String
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracaoDadosRubrica
        Public dscRubr As String
        Public natRubr As String
        Public tpRubr As String
        Public codIncCP As String
        Public codIncIRRF As String
        Public codIncFGTS As String
        Public codIncSIND As String
        Public observacao As String
        ''' <summary>
        ''' These are the same element types as in inclusao, so one process array can be assigned to
        ''' either group.
        ''' </summary>
        <XmlElement("ideProcessoCP")> Public ideProcessoCP As TDadosRubricaIdeProcessoCP()
        <XmlElement("ideProcessoIRRF")> Public ideProcessoIRRF As TDadosRubricaIdeProcessoIRRF()
        <XmlElement("ideProcessoFGTS")> Public ideProcessoFGTS As TDadosRubricaIdeProcessoFGTS()
        <XmlElement("ideProcessoSIND")> Public ideProcessoSIND As TDadosRubricaIdeProcessoSIND()
    End Class

    Public Class EvtTabRubricaInfoRubricaAlteracaoNovaValidade
        Public iniValid As String
        Public fimValid As String
    End Class

    ''' <summary>
    ''' Exclusao identifies the rubric by code, table and validity only.
    ''' </summary>
    Public Class EvtTabRubricaInfoRubricaExclusaoIdeRubrica
        Public codRubr As String
        Public ideTabRubr As String
        Public iniValid As String
        Public fimValid As String
    End Class

    ''' <summary>
    ''' Shared by the inclusao and alteracao data groups; its four fields are written in this order
    ''' inside each ideProcessoCP element.
    ''' </summary>
    Public Class TDadosRubricaIdeProcessoCP
        Public tpProc As String
        Public nrProc As String
        Public extDecisao As String
        Public codSusp As String
    End Class

    ''' <summary>
    ''' The IRRF, FGTS and SIND process types carry fewer fields than the CP type; only the fields
    ''' declared here can be written.
    ''' </summary>
    Public Class TDadosRubricaIdeProcessoIRRF
        Public nrProc As String
        Public codSusp As String
    End Class

    Public Class TDadosRubricaIdeProcessoFGTS
        Public nrProc As String
    End Class

    Public Class TDadosRubricaIdeProcessoSIND
        Public nrProc As String
    End Class

End Namespace
