' Generates one signed eSocial S-1250 XML file per event of a generation batch picked in lstLista,
' filling an ns_evtAqProd.eSocial object from rows of ESO_S1250_MENSAL_AQS_PRODUCAO. Nested
' queries walk event header, acquisition type and producer, then the producer's notes and two
' groups of summed judicial-process values, each level filtered by the keys of the levels above
' it. Child arrays are attached to their parent after their loop ends. Every query text goes
' through oSQL.CR_Traduz before HSIS.BDConexao runs it, and a translation failure shows an error
' and leaves the routine. Each event's file is written by ClsGeraXML and signed by ClsAssinaXML,
' and its rows are flagged Exportado = S only if both return zero; branch parameter 630 decides
' whether already flagged rows are read again.
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports System.Math
Imports ADODB
Imports System.Environment
Imports Microsoft.Win32
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports HGeraXML
Imports HAssinaXML

Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VB6Form

    ''' <summary>
    ''' Relies on state set outside this routine: lstLista must have a selected batch, and
    ''' gCaminhoGeraXMLeSocial, vSerialCertificado and vCaminhoCertificado must be filled before the
    ''' call. Per-event generation or signing failures are collected and reported at the end, while
    ''' query translation errors and runtime errors end the batch at once.
    ''' </summary>
    Private Sub pGeraXML1250()

        Dim sSQL As String = ""

        ' One recordset per nesting level: Eventos only counts events, Det1 holds event headers,
        ' Det2 acquisition types, Det3 producers, Det4 notes, and Det5 and Det6 the two summed
        ' process groups.
        Dim rs_Eventos As ADODB.Recordset
        Dim rs_Det1 As ADODB.Recordset
        Dim rs_Det2 As ADODB.Recordset
        Dim rs_Det3 As ADODB.Recordset
        Dim rs_Det4 As ADODB.Recordset
        Dim rs_Det5 As ADODB.Recordset
        Dim rs_Det6 As ADODB.Recordset

        Dim oEvtAqProd As Object = Nothing
        ' Working arrays rebuilt for each parent row; Redim6 with bounds 0 to -1 starts them empty
        ' and RedimPreserve6 grows them by one element per accepted row, so UBound6 gives the
        ' element being filled.
        Dim tpAquis() As ns_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquis
        Dim ideProdutor() As ns_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutor
        Dim nfs() As ns_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorNfs
        Dim infoProcJud() As ns_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisIdeProdutorInfoProcJud
        Dim infoProcJ() As ns_evtAqProd.EvtAqProdInfoAquisProdIdeEstabAdquirTpAquisInfoProcJ

        Dim iRetorno_Geracao As Short
        Dim iRetorno_Assinatura As Short
        Dim sMsgErro As String = ""
        Dim oGeraXML As New ClsGeraXML
        Dim oAssinaXML As New ClsAssinaXML

        ' Progress bookkeeping: the event count sets the percentage step, and the processed
        ' counter multiplies it.
        Dim iRegistro_Total As Integer
        Dim dValor_Processado As Double
        Dim iRegistro_Processado As Short

        ' Starts False, so a batch with no event rows ends with the no-files message; it becomes
        ' True when the header loop starts, and any failed generation or signature turns it back
        ' to False.
        Dim bGeracaoOk As Boolean

        ' Holds branch parameter 630; when it is "1" every batch read skips rows already flagged
        ' Exportado = S, so a rerun produces only pending events.
        Dim sExportaSomente As String = ""
        On Error GoTo TrataErro

        ' Without privilege 2 the routine returns silently, before any query runs or the progress
        ' window opens.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then
            Exit Sub
        End If

        ' The responsible branch comes from company eSocial parameter 1; Val turns a non-numeric
        ' value into 0 before CShort.
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' MontaSet reads the parameter row selected by company, branch and sequence 630; a nonzero
        ' Retorno makes the filter default to "0", which reads all rows of the batch.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sExportaSomente = oParFil.FilConteudoParam
        Else
            sExportaSomente = "0"
        End If

        iRegistro_Total = 0
        sSQL = ""
        ' Counts distinct event ids of the selected batch only to size the progress step, using
        ' the same filters as the header query below.
        sSQL = sSQL & " SELECT DISTINCT idEvento FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        ' The batch key comes from the list item text: its first ten characters are the generation
        ' date and the eight characters from position 14 the time, so list items must keep that
        ' layout.
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1250]"

        If sExportaSomente = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' CR_Traduz turns the marked query text (the @, $[ ] and % markers) into CR_SQLGerado; on
        ' failure the error 1019 dialog shows the text and the batch stops before anything is
        ' written.
        If oSQL.CR_Traduz(sSQL, False) Then
            rs_Eventos = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        '
        If Not rs_Eventos.EOF Then
            ' Walks the whole recordset just to count it; it is not read again.
            Do Until rs_Eventos.EOF
                iRegistro_Total = iRegistro_Total + 1
                rs_Eventos.MoveNext()
            Loop
            '
            If iRegistro_Total <> 0 Then
                ' Each event is worth an equal share of 100: with 4 events the step is 25, so
                ' after the third event the bar shows 75.
                dValor_Processado = 100 / iRegistro_Total
            End If
        Else
            iRegistro_Total = 0
        End If
        '
        sSQL = ""
        ' Header query: each distinct combination of these columns, in idEvento order, drives one
        ' XML file.
        sSQL = sSQL & " SELECT DISTINCT idEvento, indRetificacao , nrRecibo, "
        sSQL = sSQL & " indApuracao, perApuracao, tpAmb, procEmi, verProc, "
        sSQL = sSQL & " tpInscricao, nrInscricao, tpInscricaoAdq, nrInscricaoAdq "
        sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-1250]"
        '
        If sExportaSomente = "1" Then
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If
        sSQL = sSQL & " ORDER BY idEvento ASC"
        '
        If oSQL.CR_Traduz(sSQL, False) Then
            rs_Det1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If
        '
        If Not rs_Det1.EOF Then

            ' Set once before the loop; later events can only clear it.
            bGeracaoOk = True
            iRegistro_Processado = 0

            Do Until rs_Det1.EOF

                iRegistro_Processado = (iRegistro_Processado + 1)

                ' A fresh eSocial object per event, so no values carry over from the previous
                ' file.
                oEvtAqProd = New ns_evtAqProd.eSocial
                oEvtAqProd.evtAqProd.id = If(IsDBNull(rs_Det1.Fields("idEvento").Value), "", rs_Det1.Fields("idEvento").Value)
                ' Throughout this mapping a null numeric column becomes 0 and a null text column
                ' an empty string.
                oEvtAqProd.evtAqProd.ideEvento.indRetif = If(IsDBNull(rs_Det1.Fields("indRetificacao").Value), 0, rs_Det1.Fields("indRetificacao").Value)

                ' The receipt number is sent only when indRetificacao is 2; for any other value or
                ' null the element gets Empty6 even if nrRecibo holds a value.
                If Not IsDBNull(rs_Det1.Fields("indRetificacao").Value) AndAlso rs_Det1.Fields("indRetificacao").Value = 2 Then
                    oEvtAqProd.evtAqProd.ideEvento.nrRecibo = If(IsDBNull(rs_Det1.Fields("nrRecibo").Value), Empty6, rs_Det1.Fields("nrRecibo").Value)
                Else
                    oEvtAqProd.evtAqProd.ideEvento.nrRecibo = Empty6
                End If

                oEvtAqProd.evtAqProd.ideEvento.indApuracao = If(IsDBNull(rs_Det1.Fields("indApuracao").Value), 0, rs_Det1.Fields("indApuracao").Value)
                oEvtAqProd.evtAqProd.ideEvento.perApur = If(IsDBNull(rs_Det1.Fields("perApuracao").Value), "", rs_Det1.Fields("perApuracao").Value)
                oEvtAqProd.evtAqProd.ideEvento.tpAmb = If(IsDBNull(rs_Det1.Fields("tpAmb").Value), 0, rs_Det1.Fields("tpAmb").Value)
                oEvtAqProd.evtAqProd.ideEvento.procEmi = If(IsDBNull(rs_Det1.Fields("procEmi").Value), 0, rs_Det1.Fields("procEmi").Value)
                oEvtAqProd.evtAqProd.ideEvento.verProc = If(IsDBNull(rs_Det1.Fields("verProc").Value), "", rs_Det1.Fields("verProc").Value)

                oEvtAqProd.evtAqProd.ideEmpregador.tpInsc = If(IsDBNull(rs_Det1.Fields("tpInscricao").Value), 0, rs_Det1.Fields("tpInscricao").Value)
                oEvtAqProd.evtAqProd.ideEmpregador.nrInsc = If(IsDBNull(rs_Det1.Fields("nrInscricao").Value), "", rs_Det1.Fields("nrInscricao").Value)

                oEvtAqProd.evtAqProd.infoAquisProd.ideEstabAdquir.tpInscAdq = If(IsDBNull(rs_Det1.Fields("tpInscricaoAdq").Value), 0, rs_Det1.Fields("tpInscricaoAdq").Value)
                oEvtAqProd.evtAqProd.infoAquisProd.ideEstabAdquir.nrInscAdq = If(IsDBNull(rs_Det1.Fields("nrInscricaoAdq").Value), "", rs_Det1.Fields("nrInscricaoAdq").Value)

                sSQL = ""
                sSQL = sSQL & " SELECT DISTINCT indAquisicao, vlrTotalAquisicaoAdq"
                sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
                ' Acquisition types of this event: each distinct pair of indAquisicao and
                ' vlrTotalAquisicaoAdq becomes one tpAquis element, so one indAquisicao with two
                ' totals yields two elements.
                sSQL = sSQL & " WHERE idevento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                sSQL = sSQL & " ORDER BY indAquisicao, vlrTotalAquisicaoAdq "
                '
                If oSQL.CR_Traduz(sSQL, False) Then
                    rs_Det2 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' Reset per event so types of the previous event are not attached to this one.
                Redim6(tpAquis, 0, -1)
                If Not rs_Det2.EOF Then
                    Do Until rs_Det2.EOF

                        RedimPreserve6(tpAquis, 0, UBound6(tpAquis, 1) + 1)
                        tpAquis(UBound6(tpAquis, 1)).indAquis = If(IsDBNull(rs_Det2.Fields("indAquisicao").Value), 0, rs_Det2.Fields("indAquisicao").Value)
                        ' Amounts pass through ESO_Valida_Valor with 2 before they reach the
                        ' object; a null amount becomes 0 without that call.
                        tpAquis(UBound6(tpAquis, 1)).vlrTotAquis = If(IsDBNull(rs_Det2.Fields("vlrTotalAquisicaoAdq").Value), 0, ESO_Valida_Valor(rs_Det2.Fields("vlrTotalAquisicaoAdq").Value, 2))

                        sSQL = ""
                        sSQL = sSQL & " SELECT DISTINCT tpInscProdutor, nrInscProdutor, vlrBrutoProd, vlrContribDescPRProd, vlrGilratDescPRProd, vlrSenarDescPRProd, indOpcCP "
                        sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
                        sSQL = sSQL & " WHERE idevento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                        ' Producers are filtered by event and indAquisicao only, so when one
                        ' indAquisicao appears with two totals, both tpAquis elements receive the
                        ' same producers.
                        sSQL = sSQL & " AND indAquisicao = %" & rs_Det2.Fields("indAquisicao").Value
                        sSQL = sSQL & " ORDER BY tpInscProdutor, nrInscProdutor, vlrBrutoProd, vlrContribDescPRProd, vlrGilratDescPRProd, vlrSenarDescPRProd, indOpcCP"
                        '
                        If oSQL.CR_Traduz(sSQL, False) Then
                            rs_Det3 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' Both lists restart for each acquisition type: ideProdutor is attached to
                        ' the current tpAquis, and infoProcJ gathers the J-prefixed process rows
                        ' of all its producers.
                        Redim6(ideProdutor, 0, -1)
                        Redim6(infoProcJ, 0, -1)
                        If Not rs_Det3.EOF Then
                            Do Until rs_Det3.EOF
                                RedimPreserve6(ideProdutor, 0, UBound6(ideProdutor, 1) + 1)
                                ideProdutor(UBound6(ideProdutor, 1)).tpInscProd = If(IsDBNull(rs_Det3.Fields("tpInscProdutor").Value), 0, rs_Det3.Fields("tpInscProdutor").Value)
                                ideProdutor(UBound6(ideProdutor, 1)).nrInscProd = If(IsDBNull(rs_Det3.Fields("nrInscProdutor").Value), "", rs_Det3.Fields("nrInscProdutor").Value)
                                ideProdutor(UBound6(ideProdutor, 1)).vlrBruto = If(IsDBNull(rs_Det3.Fields("vlrBrutoProd").Value), 0, ESO_Valida_Valor(rs_Det3.Fields("vlrBrutoProd").Value, 2))
                                ideProdutor(UBound6(ideProdutor, 1)).vrCPDescPR = If(IsDBNull(rs_Det3.Fields("vlrContribDescPRProd").Value), 0, ESO_Valida_Valor(rs_Det3.Fields("vlrContribDescPRProd").Value, 2))
                                ideProdutor(UBound6(ideProdutor, 1)).vrRatDescPR = If(IsDBNull(rs_Det3.Fields("vlrGilratDescPRProd").Value), 0, ESO_Valida_Valor(rs_Det3.Fields("vlrGilratDescPRProd").Value, 2))
                                ideProdutor(UBound6(ideProdutor, 1)).indOpcCP = If(IsDBNull(rs_Det3.Fields("indOpcCP").Value), 0, rs_Det3.Fields("indOpcCP").Value)
                                ideProdutor(UBound6(ideProdutor, 1)).vrSenarDesc = If(IsDBNull(rs_Det3.Fields("vlrSenarDescPRProd").Value), 0, ESO_Valida_Valor(rs_Det3.Fields("vlrSenarDescPRProd").Value, 2))

                                ' Notes are read only for tpInscProdutor 1 with a period before
                                ' 2019-01; the test compares text, so "2018-12" passes and
                                ' "2019-01" does not, which needs perApuracao in year-month form.
                                If Not IsDBNull(rs_Det3.Fields("tpInscProdutor").Value) AndAlso rs_Det3.Fields("tpInscProdutor").Value = 1 AndAlso Not IsDBNull(rs_Det1.Fields("perApuracao").Value) AndAlso rs_Det1.Fields("perApuracao").Value < "2019-01" Then

                                    'nfs - pessoa fisica- nota fiscal de servico-envio antes de 2019
                                    sSQL = ""
                                    ' All note rows of this producer within the event and
                                    ' acquisition type, ordered by series then document number.
                                    sSQL = sSQL & " SELECT * "
                                    sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
                                    sSQL = sSQL & " WHERE idevento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                                    sSQL = sSQL & " AND indAquisicao = %" & rs_Det2.Fields("indAquisicao").Value
                                    sSQL = sSQL & " AND tpInscProdutor = %" & rs_Det3.Fields("tpInscProdutor").Value
                                    sSQL = sSQL & " AND nrInscProdutor = $[" & rs_Det3.Fields("nrInscProdutor").Value & "]"
                                    sSQL = sSQL & " ORDER BY serieNF, numDoctoNF "

                                    If oSQL.CR_Traduz(sSQL, False) Then
                                        rs_Det4 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                    Else
                                        iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    Redim6(nfs, 0, -1)
                                    If Not rs_Det4.EOF Then
                                        Do Until rs_Det4.EOF
                                            ' Note rows are kept only for indAquisicao other than
                                            ' 1, 2, 4 and 5: with indAquisicao 3 each row becomes
                                            ' an nfs element, while with 1 the rows are still
                                            ' walked but the list stays empty.
                                            If (rs_Det2.Fields("indAquisicao").Value <> 1 And rs_Det2.Fields("indAquisicao").Value <> 2 And rs_Det2.Fields("indAquisicao").Value <> 4 And rs_Det2.Fields("indAquisicao").Value <> 5) Then
                                                RedimPreserve6(nfs, 0, UBound6(nfs, 1) + 1)
                                                ' A null or empty series both become Empty6, while a
                                                ' null document number becomes an empty string.
                                                nfs(UBound6(nfs, 1)).serie = If(IsDBNull(rs_Det4.Fields("serieNF").Value), Empty6, If(rs_Det4.Fields("serieNF").Value = "", Empty6, rs_Det4.Fields("serieNF").Value))
                                                nfs(UBound6(nfs, 1)).nrDocto = If(IsDBNull(rs_Det4.Fields("numDoctoNF").Value), "", rs_Det4.Fields("numDoctoNF").Value)
                                                nfs(UBound6(nfs, 1)).dtEmisNF = If(IsDBNull(rs_Det4.Fields("dtEmissaoNF").Value), Empty6, ESO_Valida_Data(rs_Det4.Fields("dtEmissaoNF").Value))
                                                nfs(UBound6(nfs, 1)).vlrBruto = If(IsDBNull(rs_Det4.Fields("vlrBruto").Value), 0, ESO_Valida_Valor(rs_Det4.Fields("vlrBruto").Value, 2))
                                                nfs(UBound6(nfs, 1)).vrCPDescPR = If(IsDBNull(rs_Det4.Fields("vlrContribDescPR").Value), 0, ESO_Valida_Valor(rs_Det4.Fields("vlrContribDescPR").Value, 2))
                                                nfs(UBound6(nfs, 1)).vrRatDescPR = If(IsDBNull(rs_Det4.Fields("vlrGilratDescPR").Value), 0, ESO_Valida_Valor(rs_Det4.Fields("vlrGilratDescPR").Value, 2))
                                                nfs(UBound6(nfs, 1)).vrSenarDesc = If(IsDBNull(rs_Det4.Fields("vlrSenarDescPR").Value), 0, ESO_Valida_Valor(rs_Det4.Fields("vlrSenarDescPR").Value, 2))
                                            End If
                                            rs_Det4.MoveNext()
                                        Loop
                                        ' Attached only when the note query returned rows; with no
                                        ' rows the producer's nfs is left as the element was
                                        ' created.
                                        ideProdutor(UBound6(ideProdutor, 1)).nfs = CloneArray6(nfs, False)
                                    End If
                                Else
                                    ' Other producers, and periods from 2019-01 on, get an empty
                                    ' nfs list.
                                    Redim6(nfs, 0, -1)
                                    ideProdutor(UBound6(ideProdutor, 1)).nfs = CloneArray6(nfs, False)
                                End If

                                'ini procestrural - pessoa fisica e juridica  - antes agrupa por idEvento/indAquisicao/tpInscProdutor/nrInscProdutor/nrProcJud/codSuspProcJud - e grava so as somas dos valores
                                sSQL = ""
                                ' Sums the three not-withheld amounts per process number and
                                ' suspension code for this producer, so three rows of 10.00 for
                                ' the same process give one element holding 30.00.
                                sSQL = sSQL & " SELECT DISTINCT nrProcJud, codSuspProcJud, SUM(vrCPNRet) AS totvrCPNRet, "
                                sSQL = sSQL & " SUM(vrRatNRet) AS totvrRatNRet, SUM(vrSenarNRet) AS totvrSenarNRet "
                                sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
                                sSQL = sSQL & " WHERE idevento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                                sSQL = sSQL & " AND indAquisicao = %" & rs_Det2.Fields("indAquisicao").Value
                                sSQL = sSQL & " AND tpInscProdutor = %" & rs_Det3.Fields("tpInscProdutor").Value
                                sSQL = sSQL & " AND nrInscProdutor = $[" & rs_Det3.Fields("nrInscProdutor").Value & "]"
                                sSQL = sSQL & " GROUP BY nrProcJud, codSuspProcJud"
                                '
                                If oSQL.CR_Traduz(sSQL, False) Then
                                    rs_Det5 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Restarted per producer, unlike infoProcJ.
                                Redim6(infoProcJud, 0, -1)

                                If Not rs_Det5.EOF Then
                                    Do Until rs_Det5.EOF
                                        ' Groups without a process number are dropped, so a
                                        ' producer without processes gets an empty list rather
                                        ' than a zero-value element.
                                        If Not IsDBNull(rs_Det5.Fields("nrProcJud").Value) AndAlso rs_Det5.Fields("nrProcJud").Value <> "" Then
                                            RedimPreserve6(infoProcJud, 0, UBound6(infoProcJud, 1) + 1)
                                            infoProcJud(UBound6(infoProcJud, 1)).nrProcJud = If(IsDBNull(rs_Det5.Fields("nrProcJud").Value), "", rs_Det5.Fields("nrProcJud").Value)
                                            ' A null suspension code becomes 0; any other value is
                                            ' kept as read.
                                            infoProcJud(UBound6(infoProcJud, 1)).codSusp = If(IsDBNull(rs_Det5.Fields("codSuspProcJud").Value), 0, If(rs_Det5.Fields("codSuspProcJud").Value = 0, 0, rs_Det5.Fields("codSuspProcJud").Value))
                                            infoProcJud(UBound6(infoProcJud, 1)).vrCPNRet = If(IsDBNull(rs_Det5.Fields("totvrCPNRet").Value), 0, ESO_Valida_Valor(rs_Det5.Fields("totvrCPNRet").Value, 2))
                                            infoProcJud(UBound6(infoProcJud, 1)).vrRatNRet = If(IsDBNull(rs_Det5.Fields("totvrRatNRet").Value), 0, ESO_Valida_Valor(rs_Det5.Fields("totvrRatNRet").Value, 2))
                                            infoProcJud(UBound6(infoProcJud, 1)).vrSenarNRet = If(IsDBNull(rs_Det5.Fields("totvrSenarNRet").Value), 0, ESO_Valida_Valor(rs_Det5.Fields("totvrSenarNRet").Value, 2))
                                        End If
                                        rs_Det5.MoveNext()
                                    Loop
                                    ' Attached only when the grouped query returned rows;
                                    ' otherwise the producer keeps its initial infoProcJud.
                                    ideProdutor(UBound6(ideProdutor, 1)).infoProcJud = CloneArray6(infoProcJud, False)
                                End If
                                'fim procestrural

                                'ini procestrural - pessoa juridica  - agrupa por idEvento/indAquisicao/tpInscProdutor/nrInscProdutor/JnrProcJud/JcodSusp - e grava so as somas dos valores
                                sSQL = ""
                                ' Same grouping on the J-prefixed columns; these rows feed
                                ' infoProcJ on the acquisition type rather than on the producer.
                                sSQL = sSQL & " SELECT DISTINCT JnrProcJud, JcodSusp, SUM(jvrCPNRet) AS JtotvrCPNRet, "
                                sSQL = sSQL & " SUM(JvrRatNRet) AS JtotvrRatNRet, SUM(JvrSenarNRet) AS JtotvrSenarNRet "
                                sSQL = sSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO "
                                sSQL = sSQL & " WHERE idevento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                                sSQL = sSQL & " AND indAquisicao = %" & rs_Det2.Fields("indAquisicao").Value
                                sSQL = sSQL & " AND tpInscProdutor = %" & rs_Det3.Fields("tpInscProdutor").Value
                                sSQL = sSQL & " AND nrInscProdutor = $[" & rs_Det3.Fields("nrInscProdutor").Value & "]"
                                sSQL = sSQL & " GROUP BY JnrProcJud, JcodSusp"
                                '
                                If oSQL.CR_Traduz(sSQL, False) Then
                                    rs_Det6 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                If Not rs_Det6.EOF Then
                                    Do Until rs_Det6.EOF
                                        ' As with infoProcJud, groups whose JnrProcJud is null or
                                        ' empty add no element.
                                        If Not IsDBNull(rs_Det6.Fields("JnrProcJud").Value) AndAlso rs_Det6.Fields("JnrProcJud").Value <> "" Then
                                            RedimPreserve6(infoProcJ, 0, UBound6(infoProcJ, 1) + 1)
                                            infoProcJ(UBound6(infoProcJ, 1)).nrProcJud = If(IsDBNull(rs_Det6.Fields("JnrProcJud").Value), "", rs_Det6.Fields("JnrProcJud").Value)
                                            infoProcJ(UBound6(infoProcJ, 1)).codSusp = If(IsDBNull(rs_Det6.Fields("JcodSusp").Value), 0, If(rs_Det6.Fields("JcodSusp").Value = 0, 0, rs_Det6.Fields("JcodSusp").Value))
                                            infoProcJ(UBound6(infoProcJ, 1)).vrCPNRet = If(IsDBNull(rs_Det6.Fields("JtotvrCPNRet").Value), 0, ESO_Valida_Valor(rs_Det6.Fields("JtotvrCPNRet").Value, 2))
                                            infoProcJ(UBound6(infoProcJ, 1)).vrRatNRet = If(IsDBNull(rs_Det6.Fields("JtotvrRatNRet").Value), 0, ESO_Valida_Valor(rs_Det6.Fields("JtotvrRatNRet").Value, 2))
                                            infoProcJ(UBound6(infoProcJ, 1)).vrSenarNRet = If(IsDBNull(rs_Det6.Fields("JtotvrSenarNRet").Value), 0, ESO_Valida_Valor(rs_Det6.Fields("JtotvrSenarNRet").Value, 2))
                                        End If
                                        rs_Det6.MoveNext()
                                    Loop
                                    ' This runs once per producer with rows. The list gathers the
                                    ' rows of every producer of this acquisition type read so far.
                                    tpAquis(UBound6(tpAquis, 1)).infoProcJ = CloneArray6(infoProcJ, False)
                                End If
                                'fim procestrural

                                rs_Det3.MoveNext()
                            Loop

                            ' Attached after all producers of this type are read; a type with no
                            ' producers keeps its initial ideProdutor.
                            tpAquis(UBound6(tpAquis, 1)).ideProdutor = CloneArray6(ideProdutor, False)
                        End If
                        rs_Det2.MoveNext()
                    Loop

                    ' Assigned only when the event has acquisition types; otherwise the object
                    ' keeps its initial tpAquis.
                    oEvtAqProd.evtAqProd.infoAquisProd.ideEstabAdquir.tpAquis = tpAquis
                    '
                End If

                ' The output folder is checked on every event. An empty parameter aborts
                ' mid-batch, before this event's rows are marked and without the final
                ' message.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", vbInformation, Nothing)
                    Exit Sub
                ElseIf Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                    ' Creates the folder when Dir6 finds no directory at that path.
                    MkDir(gCaminhoGeraXMLeSocial)
                End If

                oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                ' GerarArquivo writes the XML of the filled object into CaminhoArquivo; zero means
                ' success, and any other value is the code reported later.
                iRetorno_Geracao = oGeraXML.GerarArquivo(ClsGeraXML.hTipoArquivoXSD.TA_evtAqProd, oEvtAqProd)
                '
                If iRetorno_Geracao = 0 Then
                    ' The signed path joins folder and name directly, so gCaminhoGeraXMLeSocial
                    ' must end with a path separator for the name to point inside it. Signing is
                    ' skipped when generation failed.
                    iRetorno_Assinatura = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1250_" & If(IsDBNull(rs_Det1.Fields("idEvento").Value), "", rs_Det1.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                End If

                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' CShort rounds the share: with 3 events the steps are 33, 67 and 100.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(iRegistro_Processado * dValor_Processado))

                ' Generation errors are checked first, so iRetorno_Assinatura, which keeps an
                ' earlier event's value when signing is skipped, is read only after a successful
                ' generation.
                If iRetorno_Geracao <> 0 Then
                    bGeracaoOk = False
                    ' Each failure appends " id - HGERA code" or " id - HASSINA code" to the final
                    ' message, and the loop moves on to the next event.
                    sMsgErro = sMsgErro & " " & rs_Det1.Fields("idEvento").Value & " - HGERA " & iRetorno_Geracao
                ElseIf iRetorno_Assinatura <> 0 Then
                    bGeracaoOk = False
                    sMsgErro = sMsgErro & " " & rs_Det1.Fields("idEvento").Value & " - HASSINA " & iRetorno_Assinatura
                Else
                    sSQL = ""
                    ' The mark is written only after this event's file was generated and signed.
                    sSQL = sSQL & " UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
                    sSQL = sSQL & " Exportado = $[S] "
                    sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
                    sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    sSQL = sSQL & " AND Evento = $[S-1250]"
                    ' Flags every row of this event in the selected batch, at all detail levels,
                    ' so with parameter 630 set to 1 the event is skipped on the next run.
                    sSQL = sSQL & " AND idEvento = $[" & rs_Det1.Fields("idEvento").Value & "]"
                    '
                    If oSQL.CR_Traduz(sSQL, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                    Else
                        iRetorno_Geracao = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                rs_Det1.MoveNext()

            Loop

        End If

        ' Forces the bar to 100 and closes the progress window, even when no event was read.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()
        '
        If bGeracaoOk Then
            ' Shown only when every event was generated and signed, and the S-1250 control is
            ' updated only on this path; a single failure shows the warning with the collected
            ' codes, though the other events' files were still written and flagged.
            Call MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", vbInformation, Nothing)
            Call oModObj.CR_f77CtrGerEventoSet("S-1250") 'grava dt hr do envio da competencia
        Else
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgErro, vbExclamation, Nothing)
        End If
        '
        rs_Det1 = Nothing
        Exit Sub

TrataErro:
        ' Any runtime error ends the whole batch. Rows already marked exported stay marked, and
        ' the progress window is closed here.
        oProgresso.CR_Termina()
        ' Err.Number and Err.Description go to the error dialog, and the routine ends without the
        ' final message.
        iRetorno_Geracao = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)

    End Sub

End Class
