Imports System.Xml.Serialization

' eSocial event S-1060 (evtTabAmbiente): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTabAmbiente

    ''' <summary>
    ''' Serialized as the root element named eSocial, with evtTabAmbiente as its only child.
    ''' </summary>
    Public Class eSocial
        Public evtTabAmbiente As New EvtTabAmbiente
    End Class

    Public Class EvtTabAmbiente
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTabAmbienteIdeEvento
        Public ideEmpregador As New EvtTabAmbienteIdeEmpregador
        Public infoAmbiente As New EvtTabAmbienteInfoAmbiente
    End Class

    Public Class EvtTabAmbienteIdeEvento
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTabAmbienteIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTabAmbienteInfoAmbiente
        ''' <summary>
        ''' The element written is chosen from the runtime type of Item: an Inclusao object writes
        ''' inclusao, an Alteracao object writes alteracao, and an Exclusao object writes exclusao.
        ''' Item is not created with infoAmbiente, so a writer must assign one. Nothing writes none
        ''' of them, and an object of any other type makes serialization throw.
        ''' </summary>
        <XmlElement("inclusao", GetType(EvtTabAmbienteInfoAmbienteInclusao)), XmlElement("alteracao", GetType(EvtTabAmbienteInfoAmbienteAlteracao)), XmlElement("exclusao", GetType(EvtTabAmbienteInfoAmbienteExclusao))> Public Item As Object
    End Class

    Public Class EvtTabAmbienteInfoAmbienteInclusao
        Public ideAmbiente As New EvtTabAmbienteInfoAmbienteInclusaoIdeAmbiente
        Public dadosAmbiente As New EvtTabAmbienteInfoAmbienteInclusaoDadosAmbiente
    End Class

    ''' <summary>
    ''' Only the alteracao choice carries novaValidade, written after the identification and data
    ''' groups.
    ''' </summary>
    Public Class EvtTabAmbienteInfoAmbienteAlteracao
        Public ideAmbiente As New EvtTabAmbienteInfoAmbienteAlteracaoIdeAmbiente
        Public dadosAmbiente As New EvtTabAmbienteInfoAmbienteAlteracaoDadosAmbiente
        Public novaValidade As New EvtTabAmbienteInfoAmbienteAlteracaoNovaValidade
    End Class

    Public Class EvtTabAmbienteInfoAmbienteExclusao
        Public ideAmbiente As New EvtTabAmbienteInfoAmbienteExclusaoIdeAmbiente
    End Class

    Public Class EvtTabAmbienteInfoAmbienteInclusaoIdeAmbiente
        Public codAmb As String
        ''' <summary>
        ''' The validity fields are Strings, so they are written exactly as the writer formats them;
        ''' no date conversion happens here.
        ''' </summary>
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtTabAmbienteInfoAmbienteInclusaoDadosAmbiente
        Public nmAmb As String
        Public dscAmb As String
        Public localAmb As String
        Public tpInsc As String
        ''' <summary>
        ''' tpInsc is written only when this flag is True. nrInsc and codLotacao have no flag of
        ''' their own.
        ''' </summary>
        <XmlIgnore()> Public tpInscSpecified As Boolean
        Public nrInsc As String
        Public codLotacao As String
    End Class

    Public Class EvtTabAmbienteInfoAmbienteAlteracaoIdeAmbiente
        Public codAmb As String
        Public iniValid As String
        Public fimValid As String
    End Class

    Public Class EvtTabAmbienteInfoAmbienteAlteracaoDadosAmbiente
        Public nmAmb As String
        Public dscAmb As String
        Public localAmb As String
        Public tpInsc As String
        ''' <summary>
        ''' Same pairing as in the inclusao data: tpInsc appears in alteracao only with
        ''' tpInscSpecified True.
        ''' </summary>
        <XmlIgnore()> Public tpInscSpecified As Boolean
        Public nrInsc As String
        Public codLotacao As String
    End Class

    Public Class EvtTabAmbienteInfoAmbienteAlteracaoNovaValidade
        Public iniValid As String
        Public fimValid As String
    End Class

    ''' <summary>
    ''' Exclusao carries only this identification group; no dadosAmbiente is written for it.
    ''' </summary>
    Public Class EvtTabAmbienteInfoAmbienteExclusaoIdeAmbiente
        Public codAmb As String
        Public iniValid As String
        Public fimValid As String
    End Class

End Namespace
