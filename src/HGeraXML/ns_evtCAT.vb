Imports System.Xml.Serialization

' eSocial event S-2210 (evtCAT): the classes its export writer fills, under the layout's element
' names. Groups are made with their parent; groups and fields left empty or set to Nothing stay out
' of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtCAT

    Public Class eSocial
        ''' <summary>
        ''' The root element takes this class's name unless the serializer is told otherwise.
        ''' Element order follows field declaration order in each class.
        ''' </summary>
        Public evtCAT As New EvtCAT
    End Class

    Public Class EvtCAT
        ''' <summary>
        ''' Written as an Id attribute on evtCAT, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtCATIdeEvento
        Public ideEmpregador As New EvtCATIdeEmpregador
        Public ideVinculo As New EvtCATIdeVinculo
        Public cat As New EvtCATCat
    End Class

    Public Class EvtCATIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtCATIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCATIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtCATCat
        ''' <summary>
        ''' Dates and times in this event are Strings, so the serializer applies no date formatting.
        ''' The text the writer stores is exactly what appears in the file.
        ''' </summary>
        Public dtAcid As String
        Public tpAcid As String
        Public hrAcid As String
        Public hrsTrabAntesAcid As String
        Public tpCat As String
        Public indCatObito As String
        ''' <summary>
        ''' Being a String, it can be Nothing and so be omitted without any Specified flag.
        ''' </summary>
        Public dtObito As String
        Public indComunPolicia As String
        Public codSitGeradora As String
        Public iniciatCAT As String
        Public obsCAT As String
        Public localAcidente As New EvtCATCatLocalAcidente
        ''' <summary>
        ''' Each entry becomes its own parteAtingida element with no wrapping element. The array
        ''' starts as Nothing.
        ''' </summary>
        <XmlElement("parteAtingida")> Public parteAtingida As EvtCATCatParteAtingida()
        ''' <summary>
        ''' Each entry becomes its own agenteCausador element. The array starts as Nothing.
        ''' </summary>
        <XmlElement("agenteCausador")> Public agenteCausador As EvtCATCatAgenteCausador()
        Public atestado As New EvtCATCatAtestado
        Public catOrigem As New EvtCATCatCatOrigem
    End Class

    Public Class EvtCATCatLocalAcidente
        Public tpLocal As String
        Public dscLocal As String
        Public codAmb As String
        Public tpLograd As String
        Public dscLograd As String
        Public nrLograd As String
        Public complemento As String
        Public bairro As String
        Public cep As String
        Public codMunic As String
        Public uf As String
        Public pais As String
        Public codPostal As String
        ''' <summary>
        ''' Created along with localAcidente and written inside it, after the address fields.
        ''' </summary>
        Public ideLocalAcid As New EvtCATCatLocalAcidenteIdeLocalAcid
    End Class

    Public Class EvtCATCatLocalAcidenteIdeLocalAcid
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtCATCatParteAtingida
        Public codParteAting As String
        Public lateralidade As String
    End Class

    Public Class EvtCATCatAgenteCausador
        Public codAgntCausador As String
    End Class

    Public Class EvtCATCatAtestado
        Public codCNES As String
        ''' <summary>
        ''' Like dtAcid, this date and hrAtendimento are written as plain text.
        ''' </summary>
        Public dtAtendimento As String
        Public hrAtendimento As String
        Public indInternacao As String
        Public durTrat As String
        Public indAfast As String
        Public dscLesao As String
        Public dscCompLesao As String
        Public diagProvavel As String
        Public codCID As String
        Public observacao As String
        Public emitente As New EvtCATCatAtestadoEmitente
    End Class

    Public Class EvtCATCatAtestadoEmitente
        Public nmEmit As String
        Public ideOC As String
        ''' <summary>
        ''' The field name is the element name, and XML names are case-sensitive, so this writes
        ''' nrOC, where the emitente in ns_evtAfastTemp writes nrOc.
        ''' </summary>
        Public nrOC As String
        Public ufOC As String
    End Class

    Public Class EvtCATCatCatOrigem
        Public nrRecCatOrig As String
    End Class

End Namespace
