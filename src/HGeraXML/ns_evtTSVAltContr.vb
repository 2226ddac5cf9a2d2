Imports System.Xml.Serialization

' eSocial event S-2306 (evtTSVAltContr): the classes its export writers fill, under the layout's element
' names. Groups are made with their parent; groups and fields left empty, set to Nothing or with
' xxxSpecified False stay out of the file (ClsGeraXML.GerarArquivo).
Namespace Global.HGeraXML.ns_evtTSVAltContr

    ''' <summary>
    ''' The class name gives the root element name &lt;eSocial&gt;. Its evtTSVAltContr group is
    ''' built with it.
    ''' </summary>
    Public Class eSocial
        Public evtTSVAltContr As New EvtTSVAltContr
    End Class

    Public Class EvtTSVAltContr
        ''' <summary>
        ''' Serialized as an attribute of &lt;evtTSVAltContr&gt;.
        ''' </summary>
        <XmlAttribute()> Public Id As String
        Public ideEvento As New EvtTSVAltContrIdeEvento
        Public ideEmpregador As New EvtTSVAltContrIdeEmpregador
        Public ideTrabSemVinculo As New EvtTSVAltContrIdeTrabSemVinculo
        ''' <summary>
        ''' Elements are written in this declared order, so reordering these fields reorders the
        ''' file.
        ''' </summary>
        Public infoTSVAlteracao As New EvtTSVAltContrInfoTSVAlteracao
    End Class

    Public Class EvtTSVAltContrIdeEvento
        Public indRetif As String
        Public nrRecibo As String
        Public tpAmb As String
        Public procEmi As String
        Public verProc As String
    End Class

    Public Class EvtTSVAltContrIdeEmpregador
        Public tpInsc As String
        Public nrInsc As String
    End Class

    Public Class EvtTSVAltContrIdeTrabSemVinculo
        Public cpfTrab As String
        Public nisTrab As String
        Public codCateg As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracao
        ''' <summary>
        ''' Written as yyyy-MM-dd. There is no Specified flag, so whatever Date is held is written.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtAlteracao As Date
        Public natAtividade As String
        ''' <summary>
        ''' natAtividade is left out while this flag is False, even when the string is set.
        ''' </summary>
        <XmlIgnore()> Public natAtividadeSpecified As Boolean
        ''' <summary>
        ''' infoComplementares builds cargoFuncao, remuneracao and infoEstagiario in turn. The whole
        ''' chain therefore exists once infoTSVAlteracao is created.
        ''' </summary>
        Public infoComplementares As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementares
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementares
        Public cargoFuncao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
        Public remuneracao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresRemuneracao
        Public infoEstagiario As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresCargoFuncao
        Public codCargo As String
        Public codFuncao As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresRemuneracao
        ''' <summary>
        ''' Decimal without a flag, written in invariant form, for example 1500.5 as 1500.5.
        ''' </summary>
        Public vrSalFx As Decimal
        Public undSalFixo As String
        Public dscSalVar As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiario
        Public natEstagio As String
        Public nivEstagio As String
        Public areaAtuacao As String
        Public nrApol As String
        Public vlrBolsa As Decimal
        ''' <summary>
        ''' vlrBolsa is written only while this flag is True. With the flag False, a zero bolsa and
        ''' an unset one both stay out.
        ''' </summary>
        <XmlIgnore()> Public vlrBolsaSpecified As Boolean
        ''' <summary>
        ''' No Specified flag, unlike vlrBolsa just above, so dtPrevTerm is written as yyyy-MM-dd
        ''' whenever infoEstagiario is written.
        ''' </summary>
        <XmlElement(DataType:="date")> Public dtPrevTerm As Date
        ''' <summary>
        ''' All three subgroups are built with infoEstagiario and written in this order.
        ''' </summary>
        Public instEnsino As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
        Public ageIntegracao As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
        Public supervisorEstagio As New EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioInstEnsino
        Public cnpjInstEnsino As String
        Public nmRazao As String
        Public dscLograd As String
        Public nrLograd As String
        Public bairro As String
        ''' <summary>
        ''' The CEP is held as a String, so leading zeros survive serialization.
        ''' </summary>
        Public cep As String
        Public codMunic As String
        Public uf As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioAgeIntegracao
        Public cnpjAgntInteg As String
        Public nmRazao As String
        Public dscLograd As String
        Public nrLograd As String
        Public bairro As String
        Public cep As String
        Public codMunic As String
        Public uf As String
    End Class

    Public Class EvtTSVAltContrInfoTSVAlteracaoInfoComplementaresInfoEstagiarioSupervisorEstagio
        Public cpfSupervisor As String
        Public nmSuperv As String
    End Class

End Namespace
