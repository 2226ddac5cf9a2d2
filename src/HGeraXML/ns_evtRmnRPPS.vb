Imports System.Xml.Serialization

' eSocial event S-1202 (evtRmnRPPS): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtRmnRPPS

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtRmnRPPS group is built
    ''' with it.
    ''' </summary>
    Public Class eSocial
        Public evtRmnRPPS As New EvtRmnRPPS
    End Class

    Public Class EvtRmnRPPS
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtRmnRPPSIdeEvento
        Public ideEmpregador As New EvtRmnRPPSIdeEmpregador
        Public ideTrabalhador As New EvtRmnRPPSIdeTrabalhador
        ''' <summary>
        ''' Each dmDev item becomes a repeated &lt;dmDev&gt; element after ideTrabalhador.
        ''' </summary>
        <XmlElement("dmDev")> Public dmDev As EvtRmnRPPSDmDev()
    End Class

    Public Class EvtRmnRPPSIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtRmnRPPSIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtRmnRPPSIdeTrabalhador
        Public cpfTrab As String
        Public nisTrab As String
        Public qtdDepFP As String
        <XmlElement("procJudTrab")> Public procJudTrab As EvtRmnRPPSIdeTrabalhadorProcJudTrab()
    End Class

    Public Class EvtRmnRPPSDmDev
        Public ideDmDev As String
        ''' <summary>
        ''' Writes an &lt;infoPerApur&gt; wrapper with one &lt;ideEstab&gt; child per item (this
        ''' type has no codLotacao), and the same pattern for &lt;infoPerAnt&gt;/&lt;ideADC&gt;.
        ''' Nothing omits the wrapper.
        ''' </summary>
        <XmlArray("infoPerApur"), XmlArrayItem("ideEstab")> Public infoPerApur As EvtRmnRPPSDmDevIdeEstab()
        <XmlArray("infoPerAnt"), XmlArrayItem("ideADC")> Public infoPerAnt As EvtRmnRPPSDmDevIdeADC()
    End Class

    Public Class EvtRmnRPPSIdeTrabalhadorProcJudTrab
        Public tpTrib As String
        Public nrProcJud As String
        Public codSusp As String
    End Class

    Public Class EvtRmnRPPSDmDevIdeEstab
        Public tpInsc As String
        Public nrInsc As String
        <XmlElement("remunPerApur")> Public remunPerApur As EvtRmnRPPSDmDevIdeEstabRemunPerApur()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADC
        ''' <summary>
        ''' Unlike ideADC in ns_evtRemun, dtLei and dtEf have no Specified flags. Every ideADC item
        ''' therefore has both dates written as yyyy-MM-dd.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtLei As Date
        Public nrLei As String
        <XmlElement(DataType:="date")> Public dtEf As Date
        <XmlElement("idePeriodo")> Public idePeriodo As EvtRmnRPPSDmDevIdeADCIdePeriodo()
    End Class

    Public Class EvtRmnRPPSDmDevIdeEstabRemunPerApur
        Public matricula As String
        Public codCateg As String
        ''' <summary>
        ''' TItemRemunRPPS is shared with remunPerAnt, so a change to it affects both.
        ''' </summary>
        <XmlElement("itensRemun")> Public itensRemun As TItemRemunRPPS()
        ''' <summary>
        ''' One &lt;infoSaudeColet&gt; wrapper with a &lt;detOper&gt; per item. It exists only under
        ''' remunPerApur, not under remunPerAnt.
        ''' </summary>
        <XmlArray("infoSaudeColet"), XmlArrayItem("detOper")> Public infoSaudeColet As TSaudeColDetOper()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodo
        Public perRef As String
        <XmlElement("ideEstab")> Public ideEstab As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab()
    End Class

    Public Class TItemRemunRPPS
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        ''' <summary>
        ''' qtdRubr, fatorRubr and vrUnit are written only when flagged. vrRubr is always written.
        ''' </summary>
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        Public vrRubr As Decimal
    End Class

    ''' <summary>
    ''' A distinct type from ns_evtRemun.TSaudeColDetOper, even though the name and fields match.
    ''' </summary>
    Public Class TSaudeColDetOper
        Public cnpjOper As String
        Public regANS As String
        Public vrPgTit As Decimal
        <XmlElement("detPlano")> Public detPlano As TSaudeColDetOperDetPlano()
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstab
        Public tpInsc As String
        Public nrInsc As String
        ''' <summary>
        ''' remunPerAnt items repeat as siblings inside each &lt;ideEstab&gt;.
        ''' </summary>
        <XmlElement("remunPerAnt")> Public remunPerAnt As EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt()
    End Class

    Public Class TSaudeColDetOperDetPlano
        Public tpDep As String
        Public cpfDep As String
        Public nmDep As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public vlrPgDep As Decimal
    End Class

    Public Class EvtRmnRPPSDmDevIdeADCIdePeriodoIdeEstabRemunPerAnt
        Public matricula As String
        Public codCateg As String
        ''' <summary>
        ''' Each item becomes its own &lt;itensRemun&gt; element, after codCateg.
        ''' </summary>
        <XmlElement("itensRemun")> Public itensRemun As TItemRemunRPPS()
    End Class

End Namespace
