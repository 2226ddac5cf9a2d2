Imports System.Xml.Serialization

' eSocial event S-2220 (evtMonit): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtMonit

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtMonit group is built
    ''' along with it, so the whole group tree below already exists as soon as the root is created
    ''' with New.
    ''' </summary>
    Public Class eSocial
        Public evtMonit As New EvtMonit
    End Class

    Public Class EvtMonit
        ''' <summary>
        ''' XmlSerializer writes Id as an attribute on &lt;evtMonit&gt;, not as a child element, so
        ''' it takes no part in the element order of the groups below.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtMonitIdeEvento
        Public ideEmpregador As New EvtMonitIdeEmpregador
        Public ideVinculo As New EvtMonitIdeVinculo
        ''' <summary>
        ''' XmlSerializer writes fields in the order they are declared. Moving a declaration here
        ''' moves that element in the file.
        ''' </summary>
        Public exMedOcup As New EvtMonitExMedOcup
    End Class

    Public Class EvtMonitIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtMonitIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtMonitIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtMonitExMedOcup
        Public tpExameOcup As String
        Public aso As New EvtMonitExMedOcupAso
        Public respMonit As New EvtMonitExMedOcupRespMonit
    End Class

    Public Class EvtMonitExMedOcupAso
        ''' <summary>
        ''' DataType date writes only the calendar day as yyyy-MM-dd, so 15 March 2019 at 14:30
        ''' becomes 2019-03-15. This field has no Specified flag, so the serializer writes whatever
        ''' Date it holds.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtAso As Date
        Public resAso As String
        ''' <summary>
        ''' Each array item becomes its own &lt;exame&gt; element directly inside &lt;aso&gt;, in
        ''' array order, with no wrapper element. Nothing writes none.
        ''' </summary>
        <XmlElement("exame")> Public exame As EvtMonitExMedOcupAsoExame()
        Public medico As New EvtMonitExMedOcupAsoMedico
    End Class

    Public Class EvtMonitExMedOcupRespMonit
        Public cpfResp As String
        Public nmResp As String
        Public nrCRM As String
        Public ufCRM As String
    End Class

    Public Class EvtMonitExMedOcupAsoExame
        <XmlElement(DataType:="date")> Public dtExm As Date
        Public procRealizado As String
        Public obsProc As String
        Public ordExame As String
        Public indResult As String
        ''' <summary>
        ''' The serializer writes indResult only while this flag is True, even if the string holds a
        ''' value. XmlIgnore keeps the flag itself out of the file.
        ''' </summary>
        <XmlIgnore()> Public indResultSpecified As Boolean
    End Class

    Public Class EvtMonitExMedOcupAsoMedico
        Public cpfMed As String
        Public nisMed As String
        Public nmMed As String
        Public nrCRM As String
        Public ufCRM As String
    End Class

End Namespace
