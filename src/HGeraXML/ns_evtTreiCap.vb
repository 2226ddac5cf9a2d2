Imports System.Xml.Serialization

' eSocial event S-2245 (evtTreiCap): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTreiCap

    Public Class eSocial
        Public evtTreiCap As New EvtTreiCap
    End Class

    Public Class EvtTreiCap
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTreiCapIdeEvento
        Public ideEmpregador As New EvtTreiCapIdeEmpregador
        Public ideVinculo As New EvtTreiCapIdeVinculo
        Public treiCap As New EvtTreiCapTreiCap
    End Class

    Public Class EvtTreiCapIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTreiCapIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTreiCapIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtTreiCapTreiCap
        Public codTreiCap As String
        Public obsTreiCap As String
        Public infoComplem As New EvtTreiCapTreiCapInfoComplem
    End Class

    Public Class EvtTreiCapTreiCapInfoComplem
        <XmlElement(DataType:="date")> Public dtTreiCap As Date
        Public durTreiCap As Decimal
        Public modTreiCap As String
        Public tpTreiCap As String
        Public indTreinAnt As String
        <XmlElement("ideProfResp")> Public ideProfResp As EvtTreiCapTreiCapInfoComplemIdeProfResp()
    End Class

    Public Class EvtTreiCapTreiCapInfoComplemIdeProfResp
        Public cpfProf As String
        Public nmProf As String
        Public tpProf As String
        Public formProf As String
        Public codCBO As String
        Public nacProf As String
    End Class

End Namespace
