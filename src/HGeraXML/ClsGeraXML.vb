Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace Global.HGeraXML

    ' Writes the eSocial event objects of the ns_evt* namespaces, and the batch envelope of
    ' NS_EnvioLoteEventos, as XML files into CaminhoArquivo.
    Public Class ClsGeraXML

        ' The layout each caller names. The event object itself tells which event it is, so the
        ' file name and the XML namespace come from the object, not from this value.
        Public Enum hTipoArquivoXSD
            _hXSD_EnvioLoteEventos
            eSocial_EnvioLoteEventos_v02_04_01
            ARQ_XML
            CR_XSD_eSocial_evtRemun
            ESOC_S1010_TABRUBRICA
            ESO_S1210_PAGTO_REND_TRAB
            ESocial_S2299
            Eventos
            EvtRmnRPPS
            Evt_TreiCap
            Geracao_Arquivo_eSocialA
            HGXML_S2245
            HTipoArquivoXSD_S_1207
            S1295
            S2221
            S_2220_evtMonit_v02_05_00
            TA_evtAqProd
            TSV2306
            T_evtTSVTermino_Ver_S_01_00_00
            eAlteracaoCadastral
            eArq_evtCdBenPrRP
            eS2220
            eSocial
            eSocialTSVInicio
            eSocial_EventosTabelas_v02_05_00
            evt
            gS2230
            haS1000
            tpArqXSD_eSocial
            tpArqevtAdmissao
        End Enum

        ' Output folder; the file name is appended to it as it is, so it ends with a separator.
        Public CaminhoArquivo As String = ""

        Private Shared mSerializadores As New Dictionary(Of Type, XmlSerializer)

        ' Writes the event as CaminhoArquivo & "S2220_" & Id & ".xml" (the event code, then the
        ' Id of the event element). Returns 0 when the file was written, 1 when the object is no
        ' eSocial event, 2 when it could not be written.
        Public Function GerarArquivo(ByVal pTipo As hTipoArquivoXSD, ByVal pObjeto As Object) As Short
            Dim oDoc As XmlDocument
            Dim sEvento As String
            Dim sCodigo As String

            If pObjeto Is Nothing Then Return 1
            sEvento = Mid(pObjeto.GetType().Namespace, InStr(pObjeto.GetType().Namespace, ".ns_") + 4)
            sCodigo = fCodigoEvento(sEvento)
            If sCodigo = "" Then Return 1

            Try
                oDoc = fSerializa(pObjeto, "http://www.esocial.gov.br/schema/evt/" & sEvento & "/v_S_01_02_00")
                sSemVazios(oDoc.DocumentElement)
                sGrava(oDoc, CaminhoArquivo & sCodigo & "_" & CType(oDoc.DocumentElement.FirstChild, XmlElement).GetAttribute("Id") & ".xml")
            Catch
                Return 2
            End Try
            Return 0
        End Function

        ' Writes the batch envelope as CaminhoArquivo & pIdLote & ".xml", the signed events inside
        ' it untouched. Returns 0 when the file was written, 2 when it could not be written.
        Public Function GerarLote(ByVal pTipo As hTipoArquivoXSD, ByVal pObjeto As Object, ByVal pIdLote As String) As Short
            Try
                sGrava(fSerializa(pObjeto, "http://www.esocial.gov.br/schema/lote/eventos/envio/v1_1_1"), CaminhoArquivo & pIdLote & ".xml")
            Catch
                Return 2
            End Try
            Return 0
        End Function

        ' The file name's event code of each event namespace.
        Private Function fCodigoEvento(ByVal pEvento As String) As String
            Select Case pEvento
                Case "evtInfoEmpregador" : Return "S1000"
                Case "evtTabRubrica" : Return "S1010"
                Case "evtTabAmbiente" : Return "S1060"
                Case "evtRemun" : Return "S1200"
                Case "evtRmnRPPS" : Return "S1202"
                Case "evtBenPrRP" : Return "S1207"
                Case "evtPgtos" : Return "S1210"
                Case "evtAqProd" : Return "S1250"
                Case "evtTotConting" : Return "S1295"
                Case "evtFechaEvPer" : Return "S1299"
                Case "evtAdmPrelim" : Return "S2190"
                Case "evtAdmissao" : Return "S2200"
                Case "evtAltCadastral" : Return "S2205"
                Case "evtAltContratual" : Return "S2206"
                Case "evtMonit" : Return "S2220"
                Case "evtToxic" : Return "S2221"
                Case "evtCAT" : Return "S2210"
                Case "evtAfastTemp" : Return "S2230"
                Case "evtExpRisco" : Return "S2240"
                Case "evtTreiCap" : Return "S2245"
                Case "evtDeslig" : Return "S2299"
                Case "evtTSVInicio" : Return "S2300"
                Case "evtTSVAltContr" : Return "S2306"
                Case "evtTSVTermino" : Return "S2399"
                Case "evtCdBenPrRP" : Return "S2400"
                Case "evtCdBenefAlt" : Return "S2405"
                Case "evtCdBenIn" : Return "S2410"
                Case "evtCdBenAlt" : Return "S2416"
                Case "evtCdBenTerm" : Return "S2420"
            End Select
            Return ""
        End Function

        Private Function fSerializa(ByVal pObjeto As Object, ByVal pNamespace As String) As XmlDocument
            Dim oSer As XmlSerializer = Nothing
            Dim oNs As New XmlSerializerNamespaces
            Dim oDoc As New XmlDocument

            SyncLock mSerializadores
                If Not mSerializadores.TryGetValue(pObjeto.GetType(), oSer) Then
                    oSer = New XmlSerializer(pObjeto.GetType(), pNamespace)
                    mSerializadores.Add(pObjeto.GetType(), oSer)
                End If
            End SyncLock
            oNs.Add("", pNamespace)
            Using oEscritor As XmlWriter = oDoc.CreateNavigator().AppendChild()
                oSer.Serialize(oEscritor, pObjeto, oNs)
            End Using
            Return oDoc
        End Function

        ' Leaves out the groups and fields the caller did not fill: elements with neither
        ' attributes nor content, and dates left at the Date default, from the innermost up.
        Private Sub sSemVazios(ByVal pElemento As XmlElement)
            Dim oFilho As XmlNode

            For i As Integer = pElemento.ChildNodes.Count - 1 To 0 Step -1
                oFilho = pElemento.ChildNodes(i)
                If TypeOf oFilho Is XmlElement Then
                    sSemVazios(CType(oFilho, XmlElement))
                    If (Not oFilho.HasChildNodes OrElse oFilho.InnerXml = "0001-01-01") AndAlso oFilho.Attributes.Count = 0 Then
                        pElemento.RemoveChild(oFilho)
                    End If
                End If
            Next
        End Sub

        Private Sub sGrava(ByVal pDoc As XmlDocument, ByVal pArquivo As String)
            Dim oConfig As New XmlWriterSettings

            oConfig.Encoding = New UTF8Encoding(False)
            Using oEscritor As XmlWriter = XmlWriter.Create(pArquivo, oConfig)
                pDoc.Save(oEscritor)
            End Using
        End Sub

    End Class

End Namespace
