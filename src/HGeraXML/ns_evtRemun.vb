Imports System.Xml.Serialization

' eSocial event S-1200 (evtRemun): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtRemun

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtRemun group is built with
    ''' it.
    ''' </summary>
    Public Class eSocial
        Public evtRemun As New EvtRemun
    End Class

    Public Class EvtRemun
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtRemunIdeEvento
        Public ideEmpregador As New EvtRemunIdeEmpregador
        Public ideTrabalhador As New EvtRemunIdeTrabalhador
        ''' <summary>
        ''' Each dmDev item is written as a repeated &lt;dmDev&gt; element directly inside
        ''' &lt;evtRemun&gt;, after ideTrabalhador. Nothing writes none.
        ''' </summary>
        <XmlElement("dmDev")> Public dmDev As EvtRemunDmDev()
    End Class

    Public Class EvtRemunIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtRemunIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtRemunIdeTrabalhador
        Public cpfTrab As String
        Public nisTrab As String
        Public infoInterm As New EvtRemunIdeTrabalhadorInfoInterm
        Public infoMV As New EvtRemunIdeTrabalhadorInfoMV
        Public infoComplem As New EvtRemunIdeTrabalhadorInfoComplem
        ''' <summary>
        ''' procJudTrab items repeat as siblings after infoComplem, in array order.
        ''' </summary>
        <XmlElement("procJudTrab")> Public procJudTrab As EvtRemunIdeTrabalhadorProcJudTrab()
    End Class

    Public Class EvtRemunDmDev
        Public ideDmDev As String
        Public codCateg As String
        Public infoComplCont As New EvtRemunDmDevInfoComplCont
        ''' <summary>
        ''' Unlike the flat arrays, these two use XmlArray. The items go inside one
        ''' &lt;infoPerApur&gt; wrapper as &lt;ideEstabLot&gt; children, and inside one
        ''' &lt;infoPerAnt&gt; wrapper as &lt;ideADC&gt; children. Nothing gives no wrapper at all.
        ''' </summary>
        <XmlArray("infoPerApur"), XmlArrayItem("ideEstabLot")> Public infoPerApur As EvtRemunDmDevIdeEstabLot()
        <XmlArray("infoPerAnt"), XmlArrayItem("ideADC")> Public infoPerAnt As EvtRemunDmDevIdeADC()
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoInterm
        Public qtdDiasInterm As String
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoMV
        Public indMV As String
        <XmlElement("remunOutrEmpr")> Public remunOutrEmpr As TRemunOutrasEmpresas()
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoComplem
        Public nmTrab As String
        ''' <summary>
        ''' Written as yyyy-MM-dd and has no Specified flag.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public sucessaoVinc As New EvtRemunIdeTrabalhadorInfoComplemSucessaoVinc
    End Class

    Public Class EvtRemunIdeTrabalhadorProcJudTrab
        Public tpTrib As String
        Public nrProcJud As String
        Public codSusp As String
    End Class

    Public Class EvtRemunDmDevInfoComplCont
        Public codCBO As String
        Public natAtividade As String
        ''' <summary>
        ''' natAtividade is a String but is still governed by its flag. A value set while
        ''' natAtividadeSpecified is False is left out.
        ''' </summary>
        <XmlIgnore()> Public natAtividadeSpecified As Boolean
        Public qtdDiasTrab As String
    End Class

    Public Class EvtRemunDmDevIdeEstabLot
        Public tpInsc As String
        Public nrInsc As String
        Public codLotacao As String
        Public qtdDiasAv As String
        ''' <summary>
        ''' qtdDiasAv is written only while this flag is True.
        ''' </summary>
        <XmlIgnore()> Public qtdDiasAvSpecified As Boolean
        <XmlElement("remunPerApur")> Public remunPerApur As EvtRemunDmDevIdeEstabLotRemunPerApur()
    End Class

    Public Class EvtRemunDmDevIdeADC
        <XmlElement(DataType:="date")> Public dtAcConv As Date
        ''' <summary>
        ''' Both dates of ideADC can be left out through their flags. A Date left at its default is
        ''' not written while its flag stays False.
        ''' </summary>
        <XmlIgnore()> Public dtAcConvSpecified As Boolean
        Public tpAcConv As String
        Public compAcConv As String
        <XmlElement(DataType:="date")> Public dtEfAcConv As Date
        <XmlIgnore()> Public dtEfAcConvSpecified As Boolean
        Public dsc As String
        Public remunSuc As String
        ''' <summary>
        ''' idePeriodo items repeat as siblings directly inside each &lt;ideADC&gt;.
        ''' </summary>
        <XmlElement("idePeriodo")> Public idePeriodo As EvtRemunDmDevIdeADCIdePeriodo()
    End Class

    Public Class TRemunOutrasEmpresas
        Public tpInsc As String
        Public nrInsc As String
        Public codCateg As String
        ''' <summary>
        ''' Decimal with no flag, so it is written for every remunOutrEmpr item.
        ''' </summary>
        Public vlrRemunOE As Decimal
    End Class

    Public Class EvtRemunIdeTrabalhadorInfoComplemSucessaoVinc
        Public tpInscAnt As String
        Public cnpjEmpregAnt As String
        Public matricAnt As String
        <XmlElement(DataType:="date")> Public dtAdm As Date
        Public observacao As String
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApur
        Public matricula As String
        Public indSimples As String
        <XmlIgnore()> Public indSimplesSpecified As Boolean
        ''' <summary>
        ''' TItemRemuneracao is shared with the remunPerAnt items, so a change to it alters both
        ''' places where itensRemun is written.
        ''' </summary>
        <XmlElement("itensRemun")> Public itensRemun As TItemRemuneracao()
        ''' <summary>
        ''' Writes one &lt;infoSaudeColet&gt; wrapper holding a &lt;detOper&gt; element per item.
        ''' Nothing writes no wrapper.
        ''' </summary>
        <XmlArray("infoSaudeColet"), XmlArrayItem("detOper")> Public infoSaudeColet As TSaudeColDetOper()
        Public infoAgNocivo As New EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
        ''' <summary>
        ''' Each array item is a repeated &lt;infoTrabInterm&gt; element after infoAgNocivo.
        ''' </summary>
        <XmlElement("infoTrabInterm")> Public infoTrabInterm As EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm()
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodo
        Public perRef As String
        ''' <summary>
        ''' Here ideEstabLot items repeat directly inside &lt;idePeriodo&gt; with no wrapper, unlike
        ''' the infoPerApur/ideEstabLot pair in dmDev.
        ''' </summary>
        <XmlElement("ideEstabLot")> Public ideEstabLot As EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot()
    End Class

    Public Class TItemRemuneracao
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        ''' <summary>
        ''' Same flag rule as the payment rubrics: qtdRubr, fatorRubr and vrUnit are written only
        ''' when flagged, and vrRubr is always written.
        ''' </summary>
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
    End Class

    ''' <summary>
    ''' Has the same name and fields as the type in ns_evtRmnRPPS, but it is a separate type. An
    ''' instance from one namespace cannot be assigned to a field of the other.
    ''' </summary>
    Public Class TSaudeColDetOper
        Public cnpjOper As String
        Public regANS As String
        Public vrPgTit As Decimal
        ''' <summary>
        ''' detPlano items repeat inside each &lt;detOper&gt;, after vrPgTit.
        ''' </summary>
        <XmlElement("detPlano")> Public detPlano As TSaudeColDetOperDetPlano()
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
        Public grauExp As String
    End Class

    Public Class EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm
        Public codConv As String
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot
        Public tpInsc As String
        Public nrInsc As String
        Public codLotacao As String
        <XmlElement("remunPerAnt")> Public remunPerAnt As EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt()
    End Class

    Public Class TSaudeColDetOperDetPlano
        Public tpDep As String
        Public cpfDep As String
        Public nmDep As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public vlrPgDep As Decimal
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt
        Public matricula As String
        Public indSimples As String
        <XmlIgnore()> Public indSimplesSpecified As Boolean
        <XmlElement("itensRemun")> Public itensRemun As TItemRemuneracao()
        ''' <summary>
        ''' A class separate from the remunPerApur infoAgNocivo type, though both hold only grauExp.
        ''' </summary>
        Public infoAgNocivo As New EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAntInfoAgNocivo
    End Class

    Public Class EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAntInfoAgNocivo
        Public grauExp As String
    End Class

End Namespace
