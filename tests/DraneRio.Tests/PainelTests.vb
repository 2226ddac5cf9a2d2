Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports DraneRio

''' <summary>
''' The communication panel (f77ESOPainelComunicacaoeSocial), opened from the main window's menu
''' eSocial, on batches the tests enter as the batch builder (CR_77GeraLoteXML, behind the licence
''' check) leaves them: a signed S-1060 event moved to the batch folder of company parameter 5, the
''' batch file Lotes\&lt;code&gt;.xml, the batch built (ESO_PROT_CONT status 1) and its event
''' (ESO_PROT_CONT_EVT). The panel calls the web service stand-in that the test command starts at the
''' address of branch parameter 900.
''' </summary>
Public Class PainelTests
    Implements IClassFixture(Of BaseLimpa)

    ' The panel's web-service calls pass five seconds after the panel is created or after the last
    ' call.
    Private Const ctEspera As Integer = 5500

    ' Send and query: the panel's refresh sends the batch (protocol) and queries it (receipt); the
    ' batch list, the processed batches and their events show them.
    <Fact>
    Public Sub EnvioEConsulta_LoteGanhaProtocoloEReciboNaTela()
        Dim sId As String = fId(1)
        Dim sLote As String = fLotePronto(sId)
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            Thread.Sleep(ctEspera)
            NaTela(Sub() f.cmdAtualiza.PerformClick())
            ' Send and query leave together; a query that came before the send waits for the next
            ' refresh.
            Assert.True(Espera(Function() fStatus(sLote) <> "1"), "O lote não foi enviado")
            If fStatus(sLote) = "2" Then NaTela(Sub() f.cmdAtualiza.PerformClick())
            Assert.True(Espera(Function() fStatus(sLote) = "9"), "O lote não foi consultado")

            Dim sProtocolo As String = Valor("SELECT codProtLote FROM ESO_PROT_CONT WHERE CodProtControle = '" & sLote & "'")
            Assert.Equal("1.1." & Mid(sLote, 8, 6) & "." & Right(sLote, 19), sProtocolo)
            NaTela(Sub()
                       ' Processed, it leaves the batches in processing for the processed ones.
                       f.cmdAtualiza.PerformClick()
                       Assert.Equal(0, Linha(f.grdEmProcessamento, 0, sLote))
                       f.SSTab1.Tab = 1
                       Dim i As Integer = Linha(f.grdLoteProcessado, 0, sLote)
                       Assert.Equal(sProtocolo, f.grdLoteProcessado.TextMatrix(i, 3))
                       ClicaLinha(f.grdLoteProcessado, i)
                       i = Linha(f.grdEventoProcessado, 1, sId)
                       Assert.Equal("1.2." & Right(sId, 19), f.grdEventoProcessado.TextMatrix(i, 2))
                   End Sub)
            Assert.Equal("1.2." & Right(sId, 19), Valor("SELECT nroRecibo FROM ESO_EVENTO_CONTROLE WHERE Idchave = '" & sId & "'"))
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' Re-query of a partial batch chosen in the list: the event whose content was changed after it
    ' was signed is refused with its occurrence, the other gets its receipt.
    <Fact>
    Public Sub Reconsulta_EventoAlteradoRecusadoComOcorrencia()
        Dim sId1 As String = fId(2)
        Dim sId2 As String = fId(3)
        Dim sLote As String = fLotePronto(sId1, sId2)
        Dim sArquivo As String = fArquivoLote(sLote)
        sExecuta("UPDATE ESO_PROT_CONT SET StatusLote = 4, codProtLote = ?, DataRecepcao = CURDATE(), DataConsulta = CURDATE() WHERE CodProtControle = ?", "1.1.202406.PAINEL3", sLote)
        File.WriteAllText(sArquivo, File.ReadAllText(sArquivo).Replace("ALMOXARIFADO " & sId2, "ALMOXARIFADO ALTERADO"))

        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       ClicaLinha(f.grdEmProcessamento, Linha(f.grdEmProcessamento, 0, sLote))
                       Assert.True(f.cmdReconsulta.Enabled)
                   End Sub)
            Thread.Sleep(ctEspera)
            NaTela(Sub() f.cmdReconsulta.PerformClick())
            Assert.True(Espera(Function() Valor("SELECT COUNT(*) FROM ESO_PROT_CONT_OCR_EVT WHERE CodProtControle = '" & sLote & "'") <> "0"), "O lote não foi consultado")
            Assert.Equal("4", fStatus(sLote))
            NaTela(Sub()
                       Assert.False(f.cmdReconsulta.Enabled)
                       f.cmdAtualiza.PerformClick()
                       Dim i As Integer = Linha(f.grdEmProcessamento, 0, sLote)
                       Assert.Equal("Parcial", f.grdEmProcessamento.TextMatrix(i, 1))
                       ClicaLinha(f.grdEmProcessamento, i)
                       ' The events without a receipt, and the occurrence of the one chosen.
                       i = Linha(f.grdEventosLote, 2, sId2)
                       Assert.Equal("401", f.grdEventosLote.TextMatrix(i, 3))
                       Assert.Equal(0, Linha(f.grdEventosLote, 2, sId1))
                       ClicaLinha(f.grdEventosLote, i)
                       Assert.Equal("508", f.grdDetEvento.TextMatrix(1, 1))
                       Assert.Contains("assinatura", f.grdDetEvento.TextMatrix(1, 2))
                   End Sub)
            Assert.Equal("1.2." & Right(sId1, 19), Valor("SELECT nrRecibo FROM ESO_PROT_CONT_EVT WHERE IdEvento = '" & sId1 & "'"))
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' The summary of an event: a double-click on a processed event opens it with the batch, its
    ' protocol and the event's receipt.
    <Fact>
    Public Sub Resumo_DoEventoProcessado()
        Dim sId As String = fId(4)
        Dim sLote As String = fLotePronto(sId)
        sExecuta("UPDATE ESO_PROT_CONT SET StatusLote = 9, codProtLote = '1.1.202406.PAINEL4', DataRecepcao = CURDATE(), HoraRecepcao = '10:30:00', DataConsulta = CURDATE() WHERE CodProtControle = ?", sLote)
        sExecuta("UPDATE ESO_PROT_CONT_EVT SET nrRecibo = '1.2.0000000000000000004', codRespostaEvento = 201, DescRespEventoA = 'Sucesso.' WHERE IdEvento = ?", sId)
        sExecuta("UPDATE ESO_EVENTO_CONTROLE SET nroRecibo = '1.2.0000000000000000004' WHERE Idchave = ?", sId)

        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       f.SSTab1.Tab = 1
                       ClicaLinha(f.grdLoteProcessado, Linha(f.grdLoteProcessado, 0, sLote))
                       f.grdEventoProcessado.Row = Linha(f.grdEventoProcessado, 1, sId)
                       Dispara(f.grdEventoProcessado, "OnDoubleClick")
                       Dim r As f77ESOPainelComunicacaoResumo = Application.OpenForms.OfType(Of f77ESOPainelComunicacaoResumo)().Single()
                       Try
                           Assert.Equal("Evento: S-1060", r.lblEvento.Caption)
                           Assert.Equal("Recibo: 1.2.0000000000000000004", r.lblRecibo.Caption)
                           Assert.Equal("Situação: OK", r.lblSituacao.Caption)
                           Assert.Equal(sLote, r.grdLotes.TextMatrix(1, 0))
                           Assert.Equal("1.1.202406.PAINEL4", r.grdLotes.TextMatrix(1, 1))
                           Assert.Equal("201 - Sucesso.", r.grdLotes.TextMatrix(1, 5))
                       Finally
                           r.Close()
                       End Try
                   End Sub)
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' Manual batch creation in production: confirmed, then refused without the panel's licence;
    ' no batch is made and the event's file stays.
    <Fact>
    Public Sub EnvioManual_SemLicencaRecusado()
        Dim sId As String = fId(5)
        fEventoExportado(sId)
        Dim iLotes As String = Valor("SELECT COUNT(*) FROM ESO_PROT_CONT")
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            Mensagens.Clear()
            NaTela(Sub()
                       CR77LibWS_eSocial.gTipoAmbAtualeSocial = 1
                       f.txCampo(1).Text = "1"
                       f.cmdEnvioManual.PerformClick()
                   End Sub)
            Assert.Contains(Mensagens, Function(m) m.EndsWith("Remessa em ambiente de PRODUÇÃO, confirma?"))
            Assert.Contains(Mensagens, Function(m) m.EndsWith("Licença de uso do Painel de Comunicação do eSocial inválida!"))
            Assert.Equal(iLotes, Valor("SELECT COUNT(*) FROM ESO_PROT_CONT"))
            Assert.True(File.Exists(mPastaXml & "S1060_" & sId & ".xml"))
        Finally
            NaTela(Sub()
                       CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                       f.Close()
                   End Sub)
        End Try
    End Sub

    ' A failed batch removed from the list: it becomes hidden (5) and shows again only with the
    ' removed ones.
    <Fact>
    Public Sub Remocao_DoLoteComFalha()
        Dim sLote As String = fLotePronto(fId(6))
        sExecuta("UPDATE ESO_PROT_CONT SET StatusLote = 3, DataConsulta = CURDATE() WHERE CodProtControle = ?", sLote)
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       Assert.Equal("Falha", f.grdEmProcessamento.TextMatrix(Linha(f.grdEmProcessamento, 0, sLote), 1))
                       f.cmdRemove.PerformClick()
                       Assert.Equal("5", fStatus(sLote))
                       Assert.Equal(0, Linha(f.grdEmProcessamento, 0, sLote))
                       f.chkRemovidos.Value = 1
                       Assert.Equal("Oculto", f.grdEmProcessamento.TextMatrix(Linha(f.grdEmProcessamento, 0, sLote), 1))
                   End Sub)
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' F7 on a built batch (the panel opened from the toolbar) forces it to fail, after the
    ' confirmation, and the audit keeps it.
    <Fact>
    Public Sub F7_ForcaFalhaDoLoteGerado()
        Dim sLote As String = fLotePronto(fId(7))
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel(True)
        Try
            Mensagens.Clear()
            NaTela(Sub()
                       Dim i As Integer = Linha(f.grdEmProcessamento, 0, sLote)
                       Assert.Equal("Gerado", f.grdEmProcessamento.TextMatrix(i, 1))
                       f.grdEmProcessamento.Row = i
                       Tecla(f, Keys.F7)
                   End Sub)
            Assert.Contains(Mensagens, Function(m) m.StartsWith("Forçar Falha no Lote: ATENÇÃO - Confirma a INUTILIZAÇÃO do Lote " & sLote))
            Assert.Equal("3", fStatus(sLote))
            Assert.NotEqual("0", Valor("SELECT COUNT(*) FROM AUDITORIA WHERE audTexto LIKE '%" & sLote & "%'"))
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' Not yet sent: the events with rows not exported are listed; a double-click opens the origin
    ' screen of the chosen event.
    <Fact>
    Public Sub NaoEnviados_ListaEAbreATelaDeOrigem()
        Dim sId As String = fId(8)
        fEvento1060(sId)
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       f.SSTab1.Tab = 3
                       Dim i As Integer = Enumerable.Range(0, f.lstNaoEnviado.ListCount).First(Function(n) f.lstNaoEnviado.List(n) = "S-1060")
                       f.lstNaoEnviado.Selected(i) = True
                       f.lstNaoEnviado.ListIndex = i
                       i = Linha(f.grdNaoEnviado, 3, sId)
                       Assert.Equal("Código do Ambiente - PAINEL" & Right(sId, 2), f.grdNaoEnviado.TextMatrix(i, 4))
                       f.grdNaoEnviado.Row = i
                       Dispara(f.grdNaoEnviado, "OnDoubleClick")
                       Dim o As f77ESOS1060AmbTrabalho = Application.OpenForms.OfType(Of f77ESOS1060AmbTrabalho)().Single()
                       o.Close()
                   End Sub)
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' An S-2400 of the beneficiaries' screen (ESO_CAD_BENEFICIARIO) not yet sent: listed under its
    ' event with the beneficiary's registration and name.
    <Fact>
    Public Sub NaoEnviados_S2400DoBeneficiario()
        Dim sId As String = fId(7)
        Mdi()
        sExecuta("INSERT INTO ESO_CAD_BENEFICIARIO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, chvIdentificacao, matricula, Evento, idEvento, tpAmb, nomeTrab) " &
                 "VALUES (CURDATE(), '10:00:00', '0001', 1, '94001000199', '94001', '9941', 'S-2400', ?, 2, 'ANTONIO APOSENTADO')", sId)
        sExecuta("INSERT INTO ESO_EVENTO_CONTROLE (Idchave, Evento, CodEmpresa, DataGeracao) VALUES (?, 'S-2400', '0001', CURDATE())", sId)
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       f.SSTab1.Tab = 3
                       Dim i As Integer = Enumerable.Range(0, f.lstNaoEnviado.ListCount).First(Function(n) f.lstNaoEnviado.List(n) = "S-2400")
                       f.lstNaoEnviado.Selected(i) = True
                       f.lstNaoEnviado.ListIndex = i
                       i = Linha(f.grdNaoEnviado, 3, sId)
                       Assert.Equal("9941 - ANTONIO APOSENTADO", f.grdNaoEnviado.TextMatrix(i, 4))
                   End Sub)
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' History: the events sent in the period with their receipts; F4 exports them to the
    ' spreadsheet "HistPainel"; a double-click opens the origin screen.
    <Fact>
    Public Sub Historico_ListaOEventoComReciboEAbreATelaDeOrigem()
        Dim sId As String = fId(9)
        Dim sLote As String = fLotePronto(sId)
        sExecuta("UPDATE ESO_PROT_CONT SET StatusLote = 9, codProtLote = '1.1.202406.PAINEL9', DataRecepcao = CURDATE(), HoraRecepcao = '11:00:00' WHERE CodProtControle = ?", sLote)
        sExecuta("UPDATE ESO_EVENTO_CONTROLE SET nroRecibo = '1.2.0000000000000000009' WHERE Idchave = ?", sId)
        sExecuta("UPDATE ESO_S1060_TAB_AMB_TRABALHO SET DataGeracao = CURDATE() WHERE idEvento = ?", sId)
        Dim f As f77ESOPainelComunicacaoeSocial = fAbrePainel()
        Try
            NaTela(Sub()
                       f.SSTab1.Tab = 2
                       f.cmdBuscaEventos.PerformClick()
                       Dim i As Integer = Linha(f.grdHistorico, 3, sId)
                       Assert.Equal("1.2.0000000000000000009", f.grdHistorico.TextMatrix(i, 4))
                       Assert.Equal("Código do Ambiente - PAINEL" & Right(sId, 2), f.grdHistorico.TextMatrix(i, 7))
                       File.Delete(HSIS.DiretorioTemp & "HistPainel.xml")
                       f.grdHistorico.Row = i
                       f.grdHistorico.Col = 0
                       Tecla(f, Keys.F4)
                       Assert.Contains(sId, File.ReadAllText(HSIS.DiretorioTemp & "HistPainel.xml"))
                       Dispara(f.grdHistorico, "OnDoubleClick")
                       Dim o As f77ESOS1060AmbTrabalho = Application.OpenForms.OfType(Of f77ESOS1060AmbTrabalho)().Single()
                       o.Close()
                   End Sub)
        Finally
            NaTela(Sub() f.Close())
        End Try
    End Sub

    ' ---- The batches entered ----

    Private Shared mPastaXml As String
    Private Shared mPastaLote As String

    ' An event id of the tests: ID, employer 1 11222333000000, a date and time, and the sequence n.
    Private Shared Function fId(ByVal n As Integer) As String
        Return "ID111222333000000" & Now.ToString("yyyyMMddHHmmss") & Format(n, "00000")
    End Function

    ' An S-1060 environment of the event, not yet exported, with its control row.
    Private Shared Sub fEvento1060(ByVal sId As String)
        fPastas()
        sExecuta("INSERT INTO ESO_S1060_TAB_AMB_TRABALHO (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, CodAmbiente, IdentAmbiente, Operacao, Evento, idEvento, " &
                 "tpAmb, procEmi, verProc, tpInscricao, nrInscricao, dtIniValidade, tpInscAmbiente, nrInscAmbiente, nmAmb, DescrAmbiente0) " &
                 "VALUES (CURDATE(), ?, '0001', 1, ?, ?, 'I', 'S-1060', ?, 2, 1, '8.0', 1, '11222333', '2024-06', 1, '11222333000181', 'ALMOXARIFADO', ?)",
                 Right(sId, 8), "PAINEL" & Right(sId, 2), "PAINEL" & Right(sId, 2), sId, "ALMOXARIFADO " & sId)
        sExecuta("INSERT INTO ESO_EVENTO_CONTROLE (Idchave, Evento, CodEmpresa, DataGeracao) VALUES (?, 'S-1060', '0001', CURDATE())", sId)
    End Sub

    ' The event exported by the S-1060 export (pGeraXML1060): S1060_<id>.xml signed in the XML folder
    ' of company parameter 4.
    Private Shared Sub fEventoExportado(ByVal sId As String)
        fEvento1060(sId)
        NaTela(Sub()
                   CR77LibWS_eSocial.gTipoAmbAtualeSocial = 2
                   CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = mPastaXml
                   CR77LibWS_eSocial.gCaminhoGeraLOTEeSocial = mPastaLote
                   CR77LibWS_eSocial.vSerialCertificado = ""
                   CR77LibWS_eSocial.vCaminhoCertificado = Environment.GetEnvironmentVariable("DRANERIO_CERTIFICADO")
                   CR77LibWS_eSocial.pGeraXML1060(Today.ToString("dd/MM/yyyy"), Right(sId, 8), False)
               End Sub)
        Assert.True(File.Exists(mPastaXml & "S1060_" & sId & ".xml"))
    End Sub

    ' A built batch of the events, as CR_77GeraLoteXML leaves it: each event's file moved from the
    ' XML folder to the batch folder and put in the batch file <batch folder>Lotes\<code>.xml, the
    ' batch row (status 1) and its events' rows.
    Private Shared Function fLotePronto(ByVal ParamArray aIds() As String) As String
        Dim sLote As String = "HP00011" & Now.ToString("yyyyMMddHHmmss") & Right(aIds(0), 5)
        Dim oLote As New HGeraXML.NS_EnvioLoteEventos.eSocial
        Dim aEventos As New List(Of HGeraXML.NS_EnvioLoteEventos.TArquivoEsocial)
        Dim oGera As New HGeraXML.ClsGeraXML

        For Each sId As String In aIds
            fEventoExportado(sId)
            File.Move(mPastaXml & "S1060_" & sId & ".xml", mPastaLote & "S1060_" & sId & ".xml")
            aEventos.Add(New HGeraXML.NS_EnvioLoteEventos.TArquivoEsocial With {.Id = sId, .Any = New HGeraXML.PubFunctions().LoadXmlFromXmlElement(mPastaLote & "S1060_" & sId & ".xml")})
            sExecuta("INSERT INTO ESO_PROT_CONT_EVT (CodProtControle, IdEvento) VALUES (?, ?)", sLote, sId)
        Next
        With oLote.envioLoteEventos
            .grupo = "1"
            .ideEmpregador.tpInsc = "1"
            .ideEmpregador.nrInsc = "11222333"
            .ideTransmissor.tpInsc = "1"
            .ideTransmissor.nrInsc = "11222333000181"
            .eventos.evento = aEventos.ToArray()
        End With
        oGera.CaminhoArquivo = mPastaLote & "Lotes" & Path.DirectorySeparatorChar
        Assert.Equal(0S, oGera.GerarLote(HGeraXML.ClsGeraXML.hTipoArquivoXSD._hXSD_EnvioLoteEventos, oLote, sLote))
        sExecuta("INSERT INTO ESO_PROT_CONT (CodProtControle, StatusLote, DataConsulta, HoraConsulta) VALUES (?, 1, CURDATE(), '10:00:00')", sLote)
        Return sLote
    End Function

    Private Shared Function fArquivoLote(ByVal sLote As String) As String
        Return mPastaLote & "Lotes" & Path.DirectorySeparatorChar & sLote & ".xml"
    End Function

    ' The XML and batch folders of company parameters 4 and 5, new for the tests.
    Private Shared Sub fPastas()
        If mPastaXml IsNot Nothing Then Exit Sub
        Dim sBase As String = Path.Combine(Path.GetTempPath(), "dranerio-painel-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        mPastaXml = sBase & "XML" & Path.DirectorySeparatorChar
        mPastaLote = sBase & "Lote" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(mPastaXml)
        Directory.CreateDirectory(mPastaLote & "Lotes")
        Mdi()
        sExecuta("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = ? WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 4", mPastaXml)
        sExecuta("UPDATE ESO_PARAMETRO_EMPRESA SET EmpConteudoParam = ? WHERE EmpCodEmpresa = '0001' AND EmpNroSequencial = 5", mPastaLote)
    End Sub

    ' ---- The panel ----

    ' The panel opened from the menu eSocial, Painel de Comunicação, or from its toolbar button, on
    ' company 0001.
    Private Shared Function fAbrePainel(Optional ByVal bBarra As Boolean = False) As f77ESOPainelComunicacaoeSocial
        Dim f As MDIPrevSocial = Mdi()
        Assert.True(EscolheEmpresa("0001"))
        Return NaTela(Function()
                          If bBarra Then
                              Assert.True(f.Toolbar_Button10.Available And f.Toolbar_Button10.Enabled)
                              f.Toolbar_Button10.PerformClick()
                          Else
                              f.mnueSocialTipoEventos_011.PerformClick()
                          End If
                          Return Application.OpenForms.OfType(Of f77ESOPainelComunicacaoeSocial)().Single()
                      End Function)
    End Function

    Private Shared Function fStatus(ByVal sLote As String) As String
        Return Valor("SELECT StatusLote FROM ESO_PROT_CONT WHERE CodProtControle = '" & sLote & "'")
    End Function

    ' Waits up to 20 seconds for the web service.
    Private Shared Function Espera(ByVal fPronto As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 80
            If fPronto() Then Return True
            Thread.Sleep(250)
        Next
        Return False
    End Function

    ' ---- As the user clicks ----

    Private Shared Sub ClicaLinha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iLinha As Integer)
        oGrade.Row = iLinha
        Dispara(oGrade, "OnClick")
    End Sub

    Private Shared Sub Tecla(ByVal f As Form, ByVal pTecla As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {New KeyEventArgs(pTecla)})
    End Sub

    ' The grid row whose column iCol holds sTexto, or 0.
    Private Shared Function Linha(ByVal oGrade As VBLibrary.VB6MSFlexGrid, ByVal iCol As Integer, ByVal sTexto As String) As Integer
        For i As Integer = 1 To oGrade.Rows - 1
            If oGrade.TextMatrix(i, iCol) = sTexto Then Return i
        Next
        Return 0
    End Function

    Private Shared Function Valor(ByVal sSQL As String) As String
        Return NaTela(Function()
                          Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(sSQL)
                          If rs.EOF Then Return Nothing
                          Return CStr(rs.Fields(0).Value)
                      End Function)
    End Function

    Private Shared Sub sExecuta(ByVal pSQL As String, ByVal ParamArray pValores() As String)
        NaTela(Sub()
                   Dim oCmd As New ADODB.Command
                   oCmd.ActiveConnection = HSIS.BDConexao
                   oCmd.CommandText = pSQL
                   For Each sValor As String In pValores
                       oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
                   Next
                   oCmd.Execute()
               End Sub)
    End Sub

End Class
