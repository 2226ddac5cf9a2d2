Imports System.Xml.Serialization

' eSocial event S-2399 (evtTSVTermino): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTSVTermino

    ''' <summary>
    ''' The class name becomes the root element name, since no XmlRoot attribute renames it, and its
    ''' one child is the evtTSVTermino group.
    ''' </summary>
    Public Class eSocial
        Public evtTSVTermino As New EvtTSVTermino
    End Class

    Public Class EvtTSVTermino
        ''' <summary>
        ''' Written as an Id attribute on the evtTSVTermino element rather than as a child element;
        ''' left Nothing, XmlSerializer writes no attribute.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        ''' <summary>
        ''' XmlSerializer writes child elements in declaration order, so reordering these fields
        ''' reorders the XML.
        ''' </summary>
        Public ideEvento As New EvtTSVTerminoIdeEvento
        Public ideEmpregador As New EvtTSVTerminoIdeEmpregador
        Public ideTrabSemVinculo As New EvtTSVTerminoIdeTrabSemVinculo
        Public infoTSVTermino As New EvtTSVTerminoInfoTSVTermino
    End Class

    Public Class EvtTSVTerminoIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTSVTerminoIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTSVTerminoIdeTrabSemVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public codCateg As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTermino
        ''' <summary>
        ''' DataType date makes XmlSerializer write only the yyyy-MM-dd part. With no Specified
        ''' partner, XmlSerializer writes the date even when it is unset, as 0001-01-01.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtTerm As Date
        Public mtvDesligTSV As String
        Public pensAlim As String
        ''' <summary>
        ''' Paired with pensAlim by the name suffix, and XmlIgnore keeps the flag itself out of the
        ''' file. Setting pensAlim is not enough: the flag must be True for the element to appear,
        ''' and renaming one field without the other breaks the pairing.
        ''' </summary>
        <XmlIgnore()> Public pensAlimSpecified As Boolean
        Public percAliment As Decimal
        <XmlIgnore()> Public percAlimentSpecified As Boolean
        ''' <summary>
        ''' As with percAliment, a value such as 150.5 appears only once vrAlimSpecified is True;
        ''' otherwise the element is skipped whatever the value holds.
        ''' </summary>
        Public vrAlim As Decimal
        <XmlIgnore()> Public vrAlimSpecified As Boolean
        Public mudancaCPF As New EvtTSVTerminoInfoTSVTerminoMudancaCPF
        Public verbasResc As New EvtTSVTerminoInfoTSVTerminoVerbasResc
        Public quarentena As New EvtTSVTerminoInfoTSVTerminoQuarentena
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoMudancaCPF
        Public novoCPF As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasResc
        ''' <summary>
        ''' XmlElement on an array writes one dmDev element per item directly under verbasResc, with
        ''' no wrapper; an array of two gives two sibling dmDev elements.
        ''' </summary>
        <XmlElement("dmDev")> Public dmDev As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev()
        <XmlElement("procJudTrab")> Public procJudTrab As EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab()
        Public infoMV As New EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoQuarentena
        ''' <summary>
        ''' There is no Specified flag here, so an unset dtFimQuar is written as 0001-01-01 whenever
        ''' quarentena itself is written.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtFimQuar As Date
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescProcJudTrab
        Public tpTrib As String
        Public nrProcJud As String
        Public codSusp As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescInfoMV
        Public indMV As String
        ''' <summary>
        ''' Each remunOutrEmpr item becomes its own element inside infoMV, after indMV.
        ''' </summary>
        <XmlElement("remunOutrEmpr")> Public remunOutrEmpr As TRemunOutrasEmpresas()
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDev
        Public ideDmDev As String
        <XmlElement("ideEstabLot")> Public ideEstabLot As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot()
    End Class

    Public Class TRemunOutrasEmpresas
        Public tpInsc As String
        Public nrInsc As String
        Public codCateg As String
        Public vlrRemunOE As Decimal
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLot
        Public tpInsc As String
        Public nrInsc As String
        Public codLotacao As String
        <XmlElement("detVerbas")> Public detVerbas As EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas()
        ''' <summary>
        ''' Unlike the flat arrays, XmlArray adds an infoSaudeColet wrapper holding one detOper
        ''' element per item. A zero-length array still gives an empty wrapper, and Nothing gives
        ''' none.
        ''' </summary>
        <XmlArray("infoSaudeColet"), XmlArrayItem("detOper")> Public infoSaudeColet As TSaudeColDetOper()
        Public infoAgNocivo As New EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public infoSimples As New EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotDetVerbas
        Public codRubr As String
        Public ideTabRubr As String
        Public qtdRubr As Decimal
        <XmlIgnore()> Public qtdRubrSpecified As Boolean
        Public fatorRubr As Decimal
        <XmlIgnore()> Public fatorRubrSpecified As Boolean
        Public vrUnit As Decimal
        <XmlIgnore()> Public vrUnitSpecified As Boolean
        ''' <summary>
        ''' vrRubr has no Specified flag, so XmlSerializer writes it even when unset, as 0.
        ''' </summary>
        Public vrRubr As Decimal
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Public grauExp As String
    End Class

    Public Class EvtTSVTerminoInfoTSVTerminoVerbasRescDmDevIdeEstabLotInfoSimples
        Public indSimples As String
    End Class

    Public Class TSaudeColDetOper
        Public cnpjOper As String
        Public regANS As String
        Public vrPgTit As Decimal
        ''' <summary>
        ''' Each plan item becomes a detPlano element inside its detOper, after vrPgTit.
        ''' </summary>
        <XmlElement("detPlano")> Public detPlano As TSaudeColDetOperDetPlano()
    End Class

    Public Class TSaudeColDetOperDetPlano
        Public cpfDep As String
        Public tpDep As String
        Public nmDep As String
        <XmlElement(DataType:="date")> Public dtNascto As Date
        Public vlrPgDep As Decimal
    End Class

End Namespace
