Imports System.Xml.Serialization

' eSocial event S-2221 (evtToxic): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtToxic

    Public Class eSocial
        Public evtToxic As New EvtToxic
    End Class

    Public Class EvtToxic
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtToxicIdeEvento
        Public ideEmpregador As New EvtToxicIdeEmpregador
        Public ideVinculo As New EvtToxicIdeVinculo
        Public toxicologico As New EvtToxicToxicologico
    End Class

    Public Class EvtToxicIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtToxicIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtToxicIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtToxicToxicologico
        <XmlElement(DataType:="date")> Public dtExame As Date
        Public codSeqExame As String
        Public nmMed As String
        Public cnpjLab As String
        Public nrCRM As String
        Public ufCRM As String
        Public indRecusa As String
    End Class

End Namespace
