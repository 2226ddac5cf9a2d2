Imports System.Xml.Serialization

' eSocial event S-2299 (evtDeslig): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtDeslig

    Public Class eSocial
        Public evtDeslig As New EvtDeslig
    End Class

    Public Class EvtDeslig
        ''' <summary>
        ''' Id is written as an attribute of evtDeslig. The groups below it become child elements in
        ''' declaration order.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtDesligIdeEvento
        Public ideEmpregador As New EvtDesligIdeEmpregador
        Public ideVinculo As New EvtDesligIdeVinculo
        Public infoDeslig As New EvtDesligInfoDeslig
    End Class

    Public Class EvtDesligIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtDesligIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtDesligIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
    End Class

    Public Class EvtDesligInfoDeslig
        Public mtvDeslig As String
        ''' <summary>
        ''' dtDeslig has no dtDesligSpecified partner. Its day part in yyyy-MM-dd form is always
        ''' written, and an unset value becomes Date.MinValue.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtDeslig As Date
        Public indPagtoAPI As String
        ''' <summary>
        ''' The serializer writes dtProjFimAPI only while dtProjFimAPISpecified is True. Assigning
        ''' the date alone is not enough.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtProjFimAPI As Date
        <XmlIgnore()> Public dtProjFimAPISpecified As Boolean
        Public pensAlim As String
        ''' <summary>
        ''' percAliment appears only when percAlimentSpecified is True. For example, 30.5D with the
        ''' flag False writes nothing, while with the flag True it writes 30.5.
        ''' </summary>
        Public percAliment As Decimal
        <XmlIgnore()> Public percAlimentSpecified As Boolean
        ''' <summary>
        ''' vrAlim follows the same rule through vrAlimSpecified. A nonzero amount stays out while
        ''' the flag is False.
        ''' </summary>
        Public vrAlim As Decimal
        <XmlIgnore()> Public vrAlimSpecified As Boolean
        Public nrCertObito As String
        Public nrProcTrab As String
        Public indCumprParc As String
        ''' <summary>
        ''' qtdDiasInterm is a String, yet it has a Specified partner. The pattern works for any
        ''' field type, so even a non-empty value is left out while qtdDiasIntermSpecified is False.
        ''' </summary>
        Public qtdDiasInterm As String
        <XmlIgnore()> Public qtdDiasIntermSpecified As Boolean
        ''' <summary>
        ''' XmlElement on an array writes each item as its own observacoes element directly under
        ''' infoDeslig, with no wrapper. With three items, three sibling elements appear. Nothing
        ''' writes none.
        ''' </summary>
        <XmlElement("observacoes")> Public observacoes As EvtDesligInfoDesligObservacoes()
        Public sucessaoVinc As New EvtDesligInfoDesligSucessaoVinc
        Public transfTit As New EvtDesligInfoDesligTransfTit
        Public mudancaCPF As New EvtDesligInfoDesligMudancaCPF
        Public verbasResc As New EvtDesligInfoDesligVerbasResc
        Public quarentena As New EvtDesligInfoDesligQuarentena
        ''' <summary>
        ''' consigFGTS is declared last, so its repeated elements close infoDeslig, after
        ''' quarentena.
        ''' </summary>
        <XmlElement("consigFGTS")> Public consigFGTS As EvtDesligInfoDesligConsigFGTS()
    End Class

    Public Class EvtDesligInfoDesligObservacoes
        Public observacao As String
    End Class

    Public Class EvtDesligInfoDesligSucessaoVinc
        Public tpInscSuc As String
        Public cnpjSucessora As String
    End Class

    Public Class EvtDesligInfoDesligTransfTit
        Public cpfSubstituto As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
    End Class

    Public Class EvtDesligInfoDesligMudancaCPF
        Public novoCPF As String
    End Class

    Public Class EvtDesligInfoDesligVerbasResc
        ''' <summary>
        ''' Each dmDev item becomes a sibling dmDev element. procJudTrab items follow all of them,
        ''' then infoMV, then procCS, in declaration order.
        ''' </summary>
        <XmlElement("dmDev")> Public dmDev As EvtDesligInfoDesligVerbasRescDmDev()
        <XmlElement("procJudTrab")> Public procJudTrab As EvtDesligInfoDesligVerbasRescProcJudTrab()
        Public infoMV As New EvtDesligInfoDesligVerbasRescInfoMV
        Public procCS As String
    End Class

    Public Class EvtDesligInfoDesligQuarentena
        <XmlElement(DataType:="date")> Public dtFimQuar As Date
    End Class

    Public Class EvtDesligInfoDesligConsigFGTS
        Public insConsig As String
        Public nrContr As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDev
        Public ideDmDev As String
        ''' <summary>
        ''' XmlArray with XmlArrayItem writes one infoPerApur wrapper holding one ideEstabLot per
        ''' item. For example, two items give an infoPerApur element with two ideEstabLot children.
        ''' Nothing gives no wrapper, but a zero-length array still makes the serializer write an
        ''' empty infoPerApur.
        ''' </summary>
        <XmlArray("infoPerApur"), XmlArrayItem("ideEstabLot")> Public infoPerApur As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot()
        ''' <summary>
        ''' infoPerAnt uses the same wrapper scheme, with each item written as an ideADC element.
        ''' </summary>
        <XmlArray("infoPerAnt"), XmlArrayItem("ideADC")> Public infoPerAnt As EvtDesligInfoDesligVerbasRescDmDevIdeADC()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescProcJudTrab
        Public tpTrib As String
        Public nrProcJud As String
        Public codSusp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescInfoMV
        Public indMV As String
        <XmlElement("remunOutrEmpr")> Public remunOutrEmpr As TRemunOutrasEmpresas()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
        Public tpInsc As String
        Public nrInsc As String
        Public codLotacao As String
        <XmlElement("detVerbas")> Public detVerbas As EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas()
        ''' <summary>
        ''' infoSaudeColet is a wrapper holding one detOper element per TSaudeColDetOper item. It
        ''' follows the same Nothing and zero-length rules as infoPerApur.
        ''' </summary>
        <XmlArray("infoSaudeColet"), XmlArrayItem("detOper")> Public infoSaudeColet As TSaudeColDetOper()
        Public infoAgNocivo As New EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public infoSimples As New EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADC
        <XmlElement(DataType:="date")> Public dtAcConv As Date
        Public tpAcConv As String
        Public compAcConv As String
        <XmlElement(DataType:="date")> Public dtEfAcConv As Date
        Public dsc As String
        ''' <summary>
        ''' idePeriodo items are written as sibling elements directly under ideADC, with no wrapper.
        ''' </summary>
        <XmlElement("idePeriodo")> Public idePeriodo As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo()
    End Class

    Public Class TRemunOutrasEmpresas
        Public tpInsc As String
        Public nrInsc As String
        Public codCateg As String
        ''' <summary>
        ''' vlrRemunOE has no Specified partner, so the serializer always writes it. An unset value
        ''' appears as 0.
        ''' </summary>
        Public vlrRemunOE As Decimal
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public grauExp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples
        Public indSimples As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        ''' <summary>
        ''' qtdRubr, fatorRubr and vrUnit each appear only while their own Specified flag is True.
        ''' vrRubr has no flag and is always written, so an unset value appears as 0.
        ''' </summary>
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
    End Class

    Public Class TSaudeColDetOper
        Public cnpjOper As String
        Public regANS As String
        Public vrPgTit As Decimal
        ''' <summary>
        ''' detPlano items are written as sibling elements under detOper. Each item's dtNascto and
        ''' vlrPgDep are always written.
        ''' </summary>
        <XmlElement("detPlano")> Public detPlano As TSaudeColDetOperDetPlano()
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
        Public perRef As String
        <XmlElement("ideEstabLot")> Public ideEstabLot As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot()
    End Class

    Public Class TSaudeColDetOperDetPlano
        Public tpDep As String
        Public cpfDep As String
        Public nmDep As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public vlrPgDep As Decimal
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
        Public tpInsc As String
        Public nrInsc As String
        Public codLotacao As String
        <XmlElement("detVerbas")> Public detVerbas As EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas()
        Public infoAgNocivo As New EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
        Public infoSimples As New EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
    End Class

    ''' <summary>
    ''' This type duplicates EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas field for field
    ''' but is a separate class. A change to one needs the same change to the other.
    ''' </summary>
    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
        Public grauExp As String
    End Class

    Public Class EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples
        Public indSimples As String
    End Class

End Namespace
