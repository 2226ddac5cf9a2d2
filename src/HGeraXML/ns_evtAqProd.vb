Imports System.Xml.Serialization

' eSocial event S-1250 (evtAqProd): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtAqProd

    ''' <summary>
    ''' The root element takes this class's name unless the serializer is told otherwise. Element
    ''' order follows field declaration order in each class.
    ''' </summary>
    Public Class eSocial
        Public evtAqProd As New EvtAqProd
    End Class

    Public Class EvtAqProd
        ''' <summary>
        ''' Written as an Id attribute on evtAqProd, not as a child element.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtAqProdIdeEvento
        Public ideEmpregador As New EvtAqProdIdeEmpregador
        Public infoAquisProd As New EvtAqProdInfoAquisProd
    End Class

    Public Class EvtAqProdIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public indApuracao As String
        Public perApur As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtAqProdIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtAqProdInfoAquisProd
        Public ideEstabAdquir As New EvtAqProdInfoAquisProdIdeEstabAdquir
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquir
        Public tpInscAdq As String
        Public nrInscAdq As String
        ''' <summary>
        ''' Each entry becomes its own tpAquis element. Each entry then holds its own ideProdutor
        ''' and infoProcJ arrays, and each producer in turn holds nfs and infoProcJud arrays. All of
        ''' these start as Nothing and must be created level by level.
        ''' </summary>
        <XmlElement("tpAquis")> Public tpAquis As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis()
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis
        Public indAquis As String
        ''' <summary>
        ''' A Decimal with no Specified flag, so it is 0 when unset. It is written with a dot as the
        ''' decimal separator.
        ''' </summary>
        Public vlrTotAquis As Decimal
        ''' <summary>
        ''' Each producer becomes a repeated ideProdutor element inside its tpAquis, with no
        ''' wrapping element.
        ''' </summary>
        <XmlElement("ideProdutor")> Public ideProdutor As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor()
        <XmlElement("infoProcJ")> Public infoProcJ As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisInfoProcJ()
    End Class

    ''' <summary>
    ''' Has the same fields as the producer-level InfoProcJud class, but it is a distinct type. It
    ''' is written as infoProcJ under tpAquis, while the other is written as infoProcJud under
    ''' ideProdutor.
    ''' </summary>
    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisInfoProcJ
        Public nrProcJud As String
        Public codSusp As String
        Public vrCPNRet As Decimal
        Public vrRatNRet As Decimal
        Public vrSenarNRet As Decimal
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor
        Public tpInscProd As String
        Public nrInscProd As String
        Public vlrBruto As Decimal
        Public vrCPDescPR As Decimal
        Public vrRatDescPR As Decimal
        Public indOpcCP As String
        Public vrSenarDesc As Decimal
        ''' <summary>
        ''' Each invoice becomes a repeated nfs element inside its ideProdutor.
        ''' </summary>
        <XmlElement("nfs")> Public nfs As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs()
        <XmlElement("infoProcJud")> Public infoProcJud As EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud()
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs
        Public serie As String
        Public nrDocto As String
        ''' <summary>
        ''' Only the date part is written, as yyyy-MM-dd. It holds 0001-01-01 until set.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtEmisNF As Date
        ''' <summary>
        ''' These per-invoice amounts are Decimals that default to 0, and the serializer writes them
        ''' regardless of the producer-level totals.
        ''' </summary>
        Public vlrBruto As Decimal
        Public vrCPDescPR As Decimal
        Public vrRatDescPR As Decimal
        Public vrSenarDesc As Decimal
    End Class

    Public Class EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud
        Public nrProcJud As String
        Public codSusp As String
        Public vrCPNRet As Decimal
        Public vrRatNRet As Decimal
        Public vrSenarNRet As Decimal
    End Class

End Namespace
