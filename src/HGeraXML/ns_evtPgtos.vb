Imports System.Xml.Serialization

' eSocial event S-1210 (evtPgtos): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtPgtos

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtPgtos group is built with
    ''' it, so ideEvento, ideEmpregador and ideBenef exist from the start.
    ''' </summary>
    Public Class eSocial
        Public evtPgtos As New EvtPgtos
    End Class

    Public Class EvtPgtos
        ''' <summary>
        ''' Serialized as an attribute of &lt;evtPgtos&gt;, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtPgtosIdeEvento
        Public ideEmpregador As New EvtPgtosIdeEmpregador
        Public ideBenef As New EvtPgtosIdeBenef
    End Class

    Public Class EvtPgtosIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtPgtosIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtPgtosIdeBenef
        Public cpfBenef As String
        Public deps As New EvtPgtosIdeBenefDeps
        ''' <summary>
        ''' Each array item is written as its own &lt;infoPgto&gt; element directly inside
        ''' &lt;ideBenef&gt;, after &lt;deps&gt;, in array order. Nothing writes no infoPgto at all.
        ''' </summary>
        <XmlElement("infoPgto")> Public infoPgto As EvtPgtosIdeBenefInfoPgto()
    End Class

    Public Class EvtPgtosIdeBenefDeps
        ''' <summary>
        ''' This Decimal has no Specified flag. XmlSerializer writes it in invariant form whatever
        ''' the machine's culture, so 1234.5 becomes 1234.5 and never 1.234,5.
        ''' </summary>
        Public vrDedDep As Decimal
    End Class

    Public Class EvtPgtosIdeBenefInfoPgto
        <XmlElement(DataType:="date")> Public dtPgto As Date
        Public tpPgto As String
        Public indResBr As String
        ''' <summary>
        ''' detPgtoFl, detPgtoFer and detPgtoAnt repeat as sibling elements. detPgtoBenPr and
        ''' idePgtoExt are single groups built with every infoPgto. The declared order (detPgtoFl,
        ''' detPgtoBenPr, detPgtoFer, detPgtoAnt, idePgtoExt) is the order they are written in.
        ''' </summary>
        <XmlElement("detPgtoFl")> Public detPgtoFl As EvtPgtosIdeBenefInfoPgtoDetPgtoFl()
        Public detPgtoBenPr As New EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        <XmlElement("detPgtoFer")> Public detPgtoFer As EvtPgtosIdeBenefInfoPgtoDetPgtoFer()
        <XmlElement("detPgtoAnt")> Public detPgtoAnt As EvtPgtosIdeBenefInfoPgtoDetPgtoAnt()
        Public idePgtoExt As New TNaoResid
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        Public perRef As String
        Public ideDmDev As String
        Public indPgtoTt As String
        Public vrLiq As Decimal
        ''' <summary>
        ''' Uses TRubrCaixa, which has the same fields as the detPgtoFl items but no penAlim. Both
        ''' types write their items under the element name retPgtoTot.
        ''' </summary>
        <XmlElement("retPgtoTot")> Public retPgtoTot As TRubrCaixa()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFl
        Public perRef As String
        Public ideDmDev As String
        Public indPgtoTt As String
        Public vrLiq As Decimal
        Public nrRecArq As String
        <XmlElement("retPgtoTot")> Public retPgtoTot As EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFer
        Public codCateg As String
        Public matricula As String
        <XmlElement(DataType:="date")> Public dtIniGoz As Date
        ''' <summary>
        ''' Kept as a String, so it is written exactly as given, including any leading zeros.
        ''' </summary>
        Public qtDias As String
        Public vrLiq As Decimal
        <XmlElement("detRubrFer")> Public detRubrFer As EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoAnt
        Public codCateg As String
        <XmlElement("infoPgtoAnt")> Public infoPgtoAnt As EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt()
    End Class

    Public Class TNaoResid
        ''' <summary>
        ''' Both subgroups are built with each TNaoResid, and idePais is written before endExt.
        ''' </summary>
        Public idePais As New TNaoResidIdePais
        Public endExt As New TNaoResidEndExt
    End Class

    Public Class TRubrCaixa
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        ''' <summary>
        ''' qtdRubr, fatorRubr and vrUnit are written only while their flag is True. vrRubr has no
        ''' flag and is always written, so a rubric that carries only a value leaves all three flags
        ''' False.
        ''' </summary>
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
        ''' <summary>
        ''' penAlim items repeat directly inside each retPgtoTot. This array is the only difference
        ''' from TRubrCaixa.
        ''' </summary>
        <XmlElement("penAlim")> Public penAlim As TPensaoAlim()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
        ''' <summary>
        ''' As in retPgtoTot, each penAlim item becomes a sibling element inside detRubrFer.
        ''' </summary>
        <XmlElement("penAlim")> Public penAlim As TPensaoAlim()
    End Class

    Public Class EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt
        Public tpBcIRRF As String
        Public vrBcIRRF As Decimal
    End Class

    Public Class TNaoResidIdePais
        Public codPais As String
        Public indNIF As String
        Public nifBenef As String
    End Class

    Public Class TNaoResidEndExt
        Public dscLograd As String
        Public nrLograd As String
        Public complem As String
        Public bairro As String
        Public nmCid As String
        Public codPostal As String
    End Class

    Public Class TPensaoAlim
        Public cpfBenef As String
        ''' <summary>
        ''' Written as yyyy-MM-dd with no time part, and with no flag to leave it out.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNasctoBenef As Date
        Public nmBenefic As String
        Public vlrPensao As Decimal
    End Class

End Namespace
