Imports System.Xml.Serialization

' eSocial event S-2410 (evtCdBenIn): the classes its export writer fills, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtCdBenIn

    ''' <summary>
    ''' With no XmlRoot attribute, XmlSerializer names the root element after this class. Its single
    ''' child element is named after the field.
    ''' </summary>
    Public Class eSocial
        Public evtCdBenIn As New EvtCdBenIn
    End Class

    ''' <summary>
    ''' XmlAttribute writes Id on the evtCdBenIn start tag rather than as a child element. The four
    ''' groups follow as child elements in the order they are declared here.
    ''' </summary>
    Public Class EvtCdBenIn
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCdBenInIdeEvento
        Public ideEmpregador As New EvtCdBenInIdeEmpregador
        Public beneficiario As New EvtCdBenInBeneficiario
        Public infoBenInicio As New EvtCdBenInInfoBenInicio
    End Class

    Public Class EvtCdBenInIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCdBenInIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCdBenInBeneficiario
        Public cpfBenef As String
        Public matricula As String
    End Class

    Public Class EvtCdBenInInfoBenInicio
        Public cadIni As String
        Public nrBeneficio As String
        Public dtIniBeneficio As String
        ''' <summary>
        ''' Both subgroups are created with each EvtCdBenInInfoBenInicio. Filling only
        ''' dadosBeneficio still leaves a sucessaoBenef object in place.
        ''' </summary>
        Public dadosBeneficio As New EvtCdBenInInfoBenInicioDadosBeneficio
        Public sucessaoBenef As New EvtCdBenInInfoBenInicioSucessaoBenef
    End Class

    Public Class EvtCdBenInInfoBenInicioDadosBeneficio
        Public tpBeneficio As String
        Public tpPlanRP As String
        Public dsc As String
        Public indDecJud As String
        ''' <summary>
        ''' vrBeneficio is a Decimal with no vrBeneficioSpecified partner, so XmlSerializer always
        ''' writes it. It uses invariant form and keeps the scale, so 1500.50D is written as
        ''' 1500.50. An unset value is written as 0.
        ''' </summary>
        Public vrBeneficio As Decimal
        Public indHomologTC As String
        ''' <summary>
        ''' dtHomol is a String, like the other dates in this event. The text is written exactly as
        ''' assigned, with no date conversion.
        ''' </summary>
        Public dtHomol As String
        Public nrAtoLegal As String
        Public indAposentado As String
        Public infoPenMorte As New EvtCdBenInInfoBenInicioDadosBeneficioInfoPenMorte
    End Class

    Public Class EvtCdBenInInfoBenInicioSucessaoBenef
        Public cnpjOrigem As String
        Public matrOrigem As String
    End Class

    Public Class EvtCdBenInInfoBenInicioDadosBeneficioInfoPenMorte
        Public tpPenMorte As String
        ''' <summary>
        ''' instPenMorte is built along with infoPenMorte. Setting tpPenMorte alone still leaves an
        ''' instPenMorte object beside it.
        ''' </summary>
        Public instPenMorte As New EvtCdBenInInfoBenInicioDadosBeneficioInfoPenMorteInstPenMorte
    End Class

    Public Class EvtCdBenInInfoBenInicioDadosBeneficioInfoPenMorteInstPenMorte
        Public cpfInst As String
        Public dtInst As String
    End Class

End Namespace
