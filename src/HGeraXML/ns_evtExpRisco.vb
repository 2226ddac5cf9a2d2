Imports System.Xml.Serialization

' eSocial event S-2240 (evtExpRisco): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtExpRisco

    Public Class eSocial
        Public evtExpRisco As New EvtExpRisco
    End Class

    Public Class EvtExpRisco
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtExpRiscoIdeEvento
        Public ideEmpregador As New EvtExpRiscoIdeEmpregador
        Public ideVinculo As New EvtExpRiscoIdeVinculo
        Public infoExpRisco As New EvtExpRiscoInfoExpRisco
    End Class

    Public Class EvtExpRiscoIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtExpRiscoIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtExpRiscoIdeVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public matricula As String
        Public codCateg As String
    End Class

    Public Class EvtExpRiscoInfoExpRisco
        ''' <summary>
        ''' dtIniCondicao has no Specified partner. Its day part is always written, and an unset
        ''' value becomes Date.MinValue.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtIniCondicao As Date
        ''' <summary>
        ''' Each infoAmb item becomes its own infoAmb element under infoExpRisco. Next come
        ''' infoAtiv, then the fatRisco elements, then the respReg elements, then obs, in
        ''' declaration order.
        ''' </summary>
        <XmlElement("infoAmb")> Public infoAmb As EvtExpRiscoInfoExpRiscoInfoAmb()
        Public infoAtiv As New EvtExpRiscoInfoExpRiscoInfoAtiv
        <XmlElement("fatRisco")> Public fatRisco As EvtExpRiscoInfoExpRiscoFatRisco()
        <XmlElement("respReg")> Public respReg As EvtExpRiscoInfoExpRiscoRespReg()
        Public obs As New EvtExpRiscoInfoExpRiscoObs
    End Class

    Public Class EvtExpRiscoInfoExpRiscoInfoAmb
        Public codAmb As String
    End Class

    Public Class EvtExpRiscoInfoExpRiscoInfoAtiv
        Public dscAtivDes As String
        <XmlElement("ativPericInsal")> Public ativPericInsal As EvtExpRiscoInfoExpRiscoInfoAtivAtivPericInsal()
    End Class

    Public Class EvtExpRiscoInfoExpRiscoFatRisco
        Public codFatRis As String
        Public dscFatRisc As String
        Public tpAval As String
        Public intConc As String
        ''' <summary>
        ''' intConc is a String gated by intConcSpecified. A non-empty value stays out of the file
        ''' while the flag is False.
        ''' </summary>
        <XmlIgnore()> Public intConcSpecified As Boolean
        ''' <summary>
        ''' limTol has no Specified partner, so the serializer writes it even when intConcSpecified
        ''' and unMedSpecified are False. An unset value appears as 0.
        ''' </summary>
        Public limTol As Decimal
        Public unMed As String
        ''' <summary>
        ''' unMed is gated by unMedSpecified in the same way as intConc. The two flags are
        ''' independent and must each be set.
        ''' </summary>
        <XmlIgnore()> Public unMedSpecified As Boolean
        Public tecMedicao As String
        Public insalubridade As String
        Public periculosidade As String
        Public aposentEsp As String
        ''' <summary>
        ''' Every EvtExpRiscoInfoExpRiscoFatRisco builds its own epcEpi, so each fatRisco array item
        ''' carries a separate object to fill.
        ''' </summary>
        Public epcEpi As New EvtExpRiscoInfoExpRiscoFatRiscoEpcEpi
    End Class

    Public Class EvtExpRiscoInfoExpRiscoObs
        Public metErg As String
        Public obsCompl As String
    End Class

    Public Class EvtExpRiscoInfoExpRiscoRespReg
        Public cpfResp As String
        Public nisResp As String
        Public nmResp As String
        Public ideOC As String
        Public dscOC As String
        Public nrOC As String
        Public ufOC As String
    End Class

    Public Class EvtExpRiscoInfoExpRiscoInfoAtivAtivPericInsal
        Public codAtiv As String
    End Class

    Public Class EvtExpRiscoInfoExpRiscoFatRiscoEpcEpi
        Public utilizEPC As String
        Public eficEpc As String
        Public utilizEPI As String
        ''' <summary>
        ''' epi items become sibling epi elements under epcEpi, after utilizEPI. Nothing writes
        ''' none.
        ''' </summary>
        <XmlElement("epi")> Public epi As EvtExpRiscoInfoExpRiscoFatRiscoEpcEpiEpi()
    End Class

    Public Class EvtExpRiscoInfoExpRiscoFatRiscoEpcEpiEpi
        Public caEPI As String
        Public dscEPI As String
        Public eficEpi As String
        Public medProtecao As String
        Public condFuncto As String
        Public usoInint As String
        Public przValid As String
        Public periodicTroca As String
        Public higienizacao As String
    End Class

End Namespace
