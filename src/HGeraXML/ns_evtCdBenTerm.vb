Imports System.Xml.Serialization

' eSocial event S-2420 (evtCdBenTerm): the classes its export writer fills, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtCdBenTerm

    Public Class eSocial
        Public evtCdBenTerm As New EvtCdBenTerm
    End Class

    Public Class EvtCdBenTerm
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCdBenTermIdeEvento
        Public ideEmpregador As New EvtCdBenTermIdeEmpregador
        Public ideBeneficio As New EvtCdBenTermIdeBeneficio
        Public infoBenTermino As New EvtCdBenTermInfoBenTermino
    End Class

    Public Class EvtCdBenTermIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCdBenTermIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCdBenTermIdeBeneficio
        Public cpfBenef As String
        Public nrBeneficio As String
    End Class

    Public Class EvtCdBenTermInfoBenTermino
        Public dtTermBeneficio As String
        Public mtvTermino As String
    End Class

End Namespace
