Imports System.Xml.Serialization

' eSocial event S-2230 (evtAfastTemp): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAfastTemp

    ''' <summary>
    ''' The root element takes this class's name unless the serializer is told otherwise. In every
    ''' class below, elements are written in the order the fields are declared, so moving a field
    ''' moves its element in the file.
    ''' </summary>
    Public Class eSocial
        Public evtAfastTemp As New EvtAfastTemp
    End Class

    Public Class EvtAfastTemp
        ''' <summary>
        ''' Written as an Id attribute on the evtAfastTemp element, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAfastTempIdeEvento
        Public ideEmpregador As New EvtAfastTempIdeEmpregador
        Public ideVinculo As New EvtAfastTempIdeVinculo
        Public infoAfastamento As New EvtAfastTempInfoAfastamento
    End Class

    Public Class EvtAfastTempIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAfastTempIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAfastTempIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtAfastTempInfoAfastamento
        Public iniAfastamento As New EvtAfastTempInfoAfastamentoIniAfastamento
        Public infoRetif As New EvtAfastTempInfoAfastamentoInfoRetif
        Public fimAfastamento As New EvtAfastTempInfoAfastamentoFimAfastamento
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamento
        ''' <summary>
        ''' DataType date writes only the day, as yyyy-MM-dd, and drops any time part. A Date is a
        ''' value type, so it is never Nothing and holds 0001-01-01 until a writer sets it.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtIniAfast As Date
        Public codMotAfast As String
        Public infoMesmoMtv As String
        Public tpAcidTransito As String
        Public observacao As String
        ''' <summary>
        ''' Each array entry becomes its own infoAtestado element directly under iniAfastamento,
        ''' with no wrapping element. The array starts as Nothing, so a writer must create it before
        ''' adding certificates.
        ''' </summary>
        <XmlElement("infoAtestado")> Public infoAtestado As EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado()
        Public infoCessao As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
        Public infoMandSind As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
    End Class

    Public Class EvtAfastTempInfoAfastamentoInfoRetif
        Public origRetif As String
        Public tpProc As String
        ''' <summary>
        ''' The serializer writes tpProc only while this flag is True. Setting tpProc without also
        ''' setting the flag drops the field from the file, and the flag itself is never written.
        ''' </summary>
        <XmlIgnore()> Public tpProcSpecified As Boolean
        Public nrProc As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoFimAfastamento
        ''' <summary>
        ''' Formatted like dtIniAfast: a date as yyyy-MM-dd with the time dropped.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtTermAfast As Date
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestado
        Public codCID As String
        Public qtdDiasAfast As String
        Public emitente As New EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoCessao
        Public cnpjCess As String
        Public infOnus As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoMandSind
        Public cnpjSind As String
        Public infOnusRemun As String
    End Class

    Public Class EvtAfastTempInfoAfastamentoIniAfastamentoInfoAtestadoEmitente
        Public nmEmit As String
        Public ideOC As String
        Public nrOc As String
        Public ufOC As String
        ''' <summary>
        ''' Gates ufOC the same way tpProcSpecified gates tpProc.
        ''' </summary>
        <XmlIgnore()> Public ufOCSpecified As Boolean
    End Class

End Namespace
