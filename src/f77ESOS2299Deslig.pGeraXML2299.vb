Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds one S-2299 XML per event of the generation selected in lstLista. For each event it
    ''' reads the header row and its child tables, fills the evtDeslig tree, writes and signs the
    ''' file, marks the event exported and reports the outcome.
    ''' </summary>
    Private Sub pGeraXML2299()

        ' These arrays hold the repeating groups of the evtDeslig tree. Each one is set up with
        ' Redim6 to an empty range (0 to -1) or a one-slot range (0 to 0) and then grown by
        ' RedimPreserve6, one element per database row. It is then hung on its parent node, some
        ' through CloneArray6 and some by plain assignment. They are declared once for the whole
        ' run, so each is reset before it is refilled for the next event, row or group.
        Dim aDmDev() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDev
        Dim aIdeEstabLot() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLot
        Dim aDetVerbas() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotDetVerbas
        Dim aProcJudTrab() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescProcJudTrab
        ' aTSaudeColDetOper gets one entry per ESO_S2299_REMUN_REC_PLSAUOP row.
        ' aTSaudeColDetOperDetPlano gets one entry per matching ESO_S2299_REMUN_REC_PLSAUOPDP row
        ' under the current operator.
        Dim aTSaudeColDetOper() As HGeraXML.ns_evtDeslig.TSaudeColDetOper
        Dim aTSaudeColDetOperDetPlano() As HGeraXML.ns_evtDeslig.TSaudeColDetOperDetPlano
        Dim aIdeADC() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADC
        ' aIdeADC, aIdePeriodo, aIdePeriodoEstabLot and aIdePeriodoDetVerbas are four nested
        ' levels: agreement, perRef, establishment group and item. Each level is reset inside the
        ' loop of the level above it.
        Dim aIdePeriodo() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodo
        Dim aIdePeriodoEstabLot() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLot
        Dim aIdePeriodoDetVerbas() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotDetVerbas
        ' aRemunOutrEmpr is filled from ESO_S2299_REMUN_OUTR_REM_MV. aObservacao and aConsig are
        ' built only from columns of the header row, with no extra query.
        Dim aRemunOutrEmpr() As HGeraXML.ns_evtDeslig.TRemunOutrasEmpresas
        Dim aObservacao() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligObservacoes
        Dim aConsig() As HGeraXML.ns_evtDeslig.EvtDesligInfoDesligConsigFGTS

        ' iRetAss holds the result of AssinarArquivo for the current event. dPercAtual is the
        ' progress share per event. bGerouArquivo decides at the end which message is shown and
        ' whether the generation control is saved.
        Dim iRetAss As Short
        Dim dPercAtual As Double
        Dim bGerouArquivo As Boolean

        Dim sSQL As String = ""

        ' There is one recordset per query level. Each nested one is reassigned by a fresh Execute
        ' inside its parent's loop, so it always belongs to the parent's current row.
        ' tRSS2299_REC_ITENS and tRSS2299_REC_ITENS_ITENS read the same table: the first holds the
        ' distinct groups, the second the items of one group.
        Dim tRSS2299 As ADODB.Recordset
        Dim tRSS2299_REC As ADODB.Recordset
        Dim tRSS2299_REC_ITENS As ADODB.Recordset
        Dim tRSS2299_REC_AP_PROCJUD As ADODB.Recordset
        Dim tRSS2299_REC_PA As ADODB.Recordset
        Dim tRSS2299_REC_PA_ITENS As ADODB.Recordset
        Dim tRSS2299_REC_AP As ADODB.Recordset
        Dim tRSS2299_REC_AP_PERIODO As ADODB.Recordset
        Dim tRSS2299_REC_AP_PERIODO_ESTAB As ADODB.Recordset
        Dim tRSS2299_REC_AP_PERIODO_ITENS As ADODB.Recordset
        Dim tRSS2299_REC_OUTRREMMV As ADODB.Recordset
        Dim tRSS2299_REC_ITENS_ITENS As ADODB.Recordset

        ' xESocial is declared as Object, so every member access on it below is late-bound and
        ' resolved at run time. A misspelled member shows up only as a runtime error caught by
        ' TrataErro, not at compile time.
        Dim xESocial As Object = Nothing

        ' Both objects are created once and reused for every event. CaminhoArquivo is set again
        ' before each GerarArquivo call, and AssinarArquivo gets the full file path each time.
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML

        Dim xT2299Deslig As New HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoAgNocivo
        Dim xT2299InfoSimples As New HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeEstabLotInfoSimples

        Dim xT2299PeriodoAnt As New HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoAgNocivo
        Dim xT2299PerAntInfoSimples As New HGeraXML.ns_evtDeslig.EvtDesligInfoDesligVerbasRescDmDevIdeADCIdePeriodoIdeEstabLotInfoSimples

        ' iRetorno takes both the GerarArquivo result and the CR_ExibeErros result. sMsgEvento
        ' collects the failure notes shown in the final warning. iNrOcorr is used only to size the
        ' progress share. i2298 counts the events started so far.
        Dim iRetorno As Short
        Dim sMsgEvento As String = ""
        Dim iNrOcorr As Integer
        Dim i2298 As Short
        Dim sTpEmpSimples As String = ""
        Dim sChvId As String = ""
        Dim sdtEventosPeriodicos As String = ""
        ' dtFimValid receives the formatted first-of-month text built from parameter 2. It is
        ' formatted again to "YYYY/MM/DD" for each comparison with dtDeslig. sCodCateg is
        ' refreshed at the top of every event.
        Dim dtFimValid As Object = Nothing
        Dim sCodCateg As String = ""

        ' From here on, a runtime error anywhere jumps to TrataErro, including inside the nested
        ' loops, the late-bound assignments and the database calls. There is no Resume, so the
        ' method ends after reporting it.
        On Error GoTo TrataErro

        ' Ends silently when the user lacks the privilege checked here.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) = False Then Exit Sub

        ' The responsible filial comes from company parameter 1 and is used for the filial
        ' parameter reads below.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' The three key fields must be set before MontaSet is called. The code treats Retorno 0
        ' after MontaSet as a found record and only then reads FilConteudoParam. Sequence 630 is
        ' read for the filial taken from company parameter 1, not for the filial the user works
        ' in.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        ' When parameter 630 cannot be read, the flag falls back to "0", which disables the
        ' Exportado filter below.
        If oParFil.Retorno = 0 Then
            ' The content is kept as raw text and compared only with the exact string "1" further
            ' down. Values such as "01" or " 1" count as not "1".
            sTpEmpSimples = oParFil.FilConteudoParam
        Else
            sTpEmpSimples = "0"
        End If

        ' Only a trimmed copy of the value is tested for emptiness. The untrimmed string is what
        ' gets sliced below, so leading or trailing spaces would move the year and month slices.
        sdtEventosPeriodicos = CR77Lib.oModObj.CR_f77GetParamFilialESocial(HSIS.CodEmpresa, iFilialResp, 2)

        If Trim(sdtEventosPeriodicos) = "" Then
            ' Without parameter 2, the method stops before any event is read or marked.
            MsgBox6("Informe a data de início da validade dos eventos periódicos da empresa (Parâmetro eSocial de Filial  nro. 2!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        Else
            ' Parameter 2 is read as the year in its first four characters and the month in its
            ' last two. "201805" becomes "01/05/2018", the first day of that month, which is the
            ' cut-off used for verbasResc further down.
            dtFimValid = Format6("01/" & Microsoft.VisualBasic.Right(sdtEventosPeriodicos, 2) & "/" & Microsoft.VisualBasic.Left(sdtEventosPeriodicos, 4), "dd/mm/yyyy", 0, 0)
        End If

        ' The selected list entry holds the generation date in its first 10 characters and the
        ' time in characters 14 to 21; characters 11 to 13 are skipped. The same two slices key
        ' the header query and every update below.
        iNrOcorr = ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S2299_REMUN", sTpEmpSimples)

        ' Each event advances the progress bar by this share, e.g. 4 events give 25 per event.
        ' With no events it stays 0, and only the final 100 is shown.
        If iNrOcorr <> 0 Then
            dPercAtual = 100 / iNrOcorr
        End If

        ' The header query selects every S-2299 event of the chosen generation for the current
        ' company. In these texts, @ precedes date values, $[...] wraps text values, and %
        ' precedes numeric ones such as Competencia, tpInsc or grauExp. The same marker convention
        ' is kept in every query below.
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN "
        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        sSQL = sSQL & " AND Evento = $[S-2299]"

        ' Only with simples flag "1" are events already marked Exportado = 'S' skipped; with any
        ' other value every event of the generation is built again.
        If sTpEmpSimples = "1" Then
            ' Rows with a null Exportado are named explicitly because, under SQL null rules,
            ' "Exportado <> 'S'" alone is not true for a null. Without the Is Null branch, events
            ' that were never marked would be skipped.
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' The @, $[...] and % markers are translated by oSQL.CR_Traduz, and CR_SQLGerado holds the
        ' SQL that runs. A failed translation shows error 1019 and ends the method.
        If oSQL.CR_Traduz(sSQL, False) Then
            ' The header recordset stays open for the whole run. Each pass of the loop below reads
            ' its current row and moves on with MoveNext only at the end of the pass, after the
            ' file, signature and update for that row.
            tRSS2299 = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            ' Exit Sub here returns before anything is built. The same three-line pattern follows
            ' every query below, and there it ends the run in the middle: events already marked
            ' exported stay marked, oProgresso.CR_Termina is not reached and no summary message is
            ' shown.
            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' bGerouArquivo starts True only when the generation has events; with none, the "no files"
        ' message is shown.
        If Not tRSS2299.EOF Then

            bGerouArquivo = True

            ' i2298 numbers the events from 1. It is incremented before the event is built, and
            ' after the file step it is multiplied by dPercAtual for the progress bar.
            i2298 = 0

            ' Each pass builds the tree for one header row, writes and signs its file, and then
            ' marks the row exported. The UPDATE at the end of the pass runs only when both
            ' GerarArquivo and AssinarArquivo returned 0. Moving it earlier would mark events
            ' whose file failed.
            Do While Not tRSS2299.EOF

                ' A new eSocial object is made per event, so no group set for the previous event
                ' is carried into this one.
                xESocial = New HGeraXML.ns_evtDeslig.eSocial

                i2298 = i2298 + 1

                ' The category is looked up from chvIdentificacao and is used only to decide
                ' qtdDiasInterm below.
                sCodCateg = CR77Lib.oModObj.CR_f77GetCodCategoriaESocial(Val(tRSS2299.Fields("chvIdentificacao").Value))


                ' Id becomes the event's identifier in the tree. The same idEvento column later
                ' names the signed file and filters the exported UPDATE, so all three always refer
                ' to the same value. A null idEvento gives an empty Id here.
                xESocial.EvtDeslig.Id = If(IsDBNull(tRSS2299.Fields("idEvento").Value), "", tRSS2299.Fields("idEvento").Value)

                ' A null indRetificacao gives indRetif 0 here. The nrRecibo test just below reads
                ' the raw column again instead of indRetif.
                xESocial.EvtDeslig.ideEvento.indRetif = If(IsDBNull(tRSS2299.Fields("indRetificacao").Value), 0, tRSS2299.Fields("indRetificacao").Value)
                If Not IsDBNull(tRSS2299.Fields("indRetificacao").Value) Then
                    ' nrRecibo is filled only when indRetificacao is 2; any other value, or null,
                    ' leaves it Empty6.
                    If tRSS2299.Fields("indRetificacao").Value = 2 Then
                        ' For a rectification (value 2), a null nrRecibo becomes "", while the
                        ' non-rectification branches use Empty6. So a rectification always gets a
                        ' string, even an empty one.
                        xESocial.EvtDeslig.ideEvento.nrRecibo = If(IsDBNull(tRSS2299.Fields("nrRecibo").Value), "", tRSS2299.Fields("nrRecibo").Value)
                    Else
                        xESocial.EvtDeslig.ideEvento.nrRecibo = Empty6
                    End If
                Else
                    xESocial.EvtDeslig.ideEvento.nrRecibo = Empty6
                End If

                ' tpAmb and procEmi fall back to 0, and verProc to "", when the column is null.
                ' Nothing here rejects those defaults, so a missing value goes into the file as 0
                ' or as an empty string.
                xESocial.EvtDeslig.ideEvento.tpAmb = If(IsDBNull(tRSS2299.Fields("tpAmb").Value), 0, tRSS2299.Fields("tpAmb").Value)
                xESocial.EvtDeslig.ideEvento.procEmi = If(IsDBNull(tRSS2299.Fields("procEmi").Value), 0, tRSS2299.Fields("procEmi").Value)
                xESocial.EvtDeslig.ideEvento.verProc = If(IsDBNull(tRSS2299.Fields("verProc").Value), "", tRSS2299.Fields("verProc").Value)

                ' tpInsc and nrInsc identify the employer in the file. The exclusion flow copies
                ' the same two values into the S-3000 event id request.
                xESocial.EvtDeslig.ideEmpregador.tpInsc = If(IsDBNull(tRSS2299.Fields("tpInscricao").Value), 0, tRSS2299.Fields("tpInscricao").Value)
                xESocial.EvtDeslig.ideEmpregador.nrInsc = If(IsDBNull(tRSS2299.Fields("nrInscricao").Value), "", tRSS2299.Fields("nrInscricao").Value)

                ' The worker identifiers go from the header row into the tree as stored, with only
                ' the null-to-empty substitution. No formatting or check digit validation happens
                ' in this method.
                xESocial.EvtDeslig.ideVinculo.cpfTrab = If(IsDBNull(tRSS2299.Fields("cpfTrab").Value), "", tRSS2299.Fields("cpfTrab").Value)
                xESocial.EvtDeslig.ideVinculo.nisTrab = If(IsDBNull(tRSS2299.Fields("nisTrab").Value), "", tRSS2299.Fields("nisTrab").Value)
                xESocial.EvtDeslig.ideVinculo.matricula = If(IsDBNull(tRSS2299.Fields("matricula").Value), "", tRSS2299.Fields("matricula").Value)

                ' mtvDeslig is kept as text. Near the end of the event, the raw column is compared
                ' with "11", "12" and "13" to decide whether verbasResc is dropped.
                xESocial.EvtDeslig.infoDeslig.mtvDeslig = If(IsDBNull(tRSS2299.Fields("mtvDeslig").Value), "", tRSS2299.Fields("mtvDeslig").Value)
                ' A present dtDeslig is passed through ESO_Valida_Data before it goes into the
                ' tree. The raw column, not this result, is what the environment-1 cut-off test
                ' formats and compares later.
                xESocial.EvtDeslig.infoDeslig.dtDeslig = If(IsDBNull(tRSS2299.Fields("dtDeslig").Value), Empty6, ESO_Valida_Data(tRSS2299.Fields("dtDeslig").Value))
                ' Any indPagtoAPI other than "S" is written as "N", and dtProjFimAPI is then left
                ' out.
                xESocial.EvtDeslig.infoDeslig.indPagtoAPI = If(tRSS2299.Fields("indPagtoAPI").Value = "S", "S", "N")
                If tRSS2299.Fields("indPagtoAPI").Value = "S" Then
                    ' The ...Specified flags tell the XML serializer whether to write the matching
                    ' optional value.
                    xESocial.EvtDeslig.infoDeslig.dtProjFimAPISpecified = True

                    ' Once indPagtoAPI is "S", the Specified flag is True even when dtProjFimAPI
                    ' is null. In that case the value assigned is Empty6.
                    xESocial.EvtDeslig.infoDeslig.dtProjFimAPI = If(IsDBNull(tRSS2299.Fields("dtProjFimAPI").Value), Empty6, ESO_Valida_Data(tRSS2299.Fields("dtProjFimAPI").Value))
                Else
                    xESocial.EvtDeslig.infoDeslig.dtProjFimAPISpecified = False
                End If
                ' pensAlim is read back from the tree in the two tests below, so they see the
                ' defaulted value. A null idPensaoAlim becomes 0 and neither amount is flagged.
                xESocial.EvtDeslig.infoDeslig.pensAlim = If(IsDBNull(tRSS2299.Fields("idPensaoAlim").Value), 0, tRSS2299.Fields("idPensaoAlim").Value)
                ' idPensaoAlim 1 sends only percAliment, 2 only vrAlim, and 3 both; any other
                ' value sends neither.
                If xESocial.EvtDeslig.infoDeslig.pensAlim = 1 Or xESocial.EvtDeslig.infoDeslig.pensAlim = 3 Then
                    xESocial.EvtDeslig.infoDeslig.percAlimentSpecified = True

                    ' Every monetary or percentage value in this method goes through
                    ' ESO_Valida_Valor with 2 as its second argument. Here a null percAliment
                    ' becomes 0 while the flag stays True, so a pensAlim of 1 with no percentage
                    ' still sends 0.
                    xESocial.EvtDeslig.infoDeslig.percAliment = If(IsDBNull(tRSS2299.Fields("percAliment").Value), 0, ESO_Valida_Valor(tRSS2299.Fields("percAliment").Value, 2))
                Else
                    xESocial.EvtDeslig.infoDeslig.percAlimentSpecified = False
                End If
                If xESocial.EvtDeslig.infoDeslig.pensAlim = 2 Or xESocial.EvtDeslig.infoDeslig.pensAlim = 3 Then
                    xESocial.EvtDeslig.infoDeslig.vrAlimSpecified = True

                    ' The same holds for vrAlim: a pensAlim of 2 or 3 with a null vrPensaoAlim
                    ' sends an amount of 0 with its flag set.
                    xESocial.EvtDeslig.infoDeslig.vrAlim = If(IsDBNull(tRSS2299.Fields("vrPensaoAlim").Value), 0, ESO_Valida_Valor(tRSS2299.Fields("vrPensaoAlim").Value, 2))
                Else
                    xESocial.EvtDeslig.infoDeslig.vrAlimSpecified = False
                End If

                ' Empty strings and nulls both become Empty6, so an empty column never produces an
                ' empty element.
                xESocial.EvtDeslig.infoDeslig.nrCertObito = If(IsDBNull(tRSS2299.Fields("nrCertObito").Value), Empty6, If(tRSS2299.Fields("nrCertObito").Value = "", Empty6, tRSS2299.Fields("nrCertObito").Value))
                ' nrProcTrab follows the same rule as nrCertObito: a null or empty column becomes
                ' Empty6 and any other text is copied as is.
                xESocial.EvtDeslig.infoDeslig.nrProcTrab = If(IsDBNull(tRSS2299.Fields("nrProcTrab").Value), Empty6, If(tRSS2299.Fields("nrProcTrab").Value = "", Empty6, tRSS2299.Fields("nrProcTrab").Value))
                ' A null idCumprParc gives indCumprParc 0. The value is copied without being
                ' checked against mtvDeslig or any other column.
                xESocial.EvtDeslig.infoDeslig.indCumprParc = If(IsDBNull(tRSS2299.Fields("idCumprParc").Value), 0, tRSS2299.Fields("idCumprParc").Value)

                ' sChvId is reused here only to join Observacao and Observacao0 to Observacao9 in
                ' that order; null columns add nothing.
                sChvId = ""
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao").Value), "", tRSS2299.Fields("Observacao").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao0").Value), "", tRSS2299.Fields("Observacao0").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao1").Value), "", tRSS2299.Fields("Observacao1").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao2").Value), "", tRSS2299.Fields("Observacao2").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao3").Value), "", tRSS2299.Fields("Observacao3").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao4").Value), "", tRSS2299.Fields("Observacao4").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao5").Value), "", tRSS2299.Fields("Observacao5").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao6").Value), "", tRSS2299.Fields("Observacao6").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao7").Value), "", tRSS2299.Fields("Observacao7").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao8").Value), "", tRSS2299.Fields("Observacao8").Value)
                sChvId = sChvId & If(IsDBNull(tRSS2299.Fields("Observacao9").Value), "", tRSS2299.Fields("Observacao9").Value)

                ' The joined observation text is cut into pieces of 255 characters, piece k
                ' starting at 1 + 255·k. There are at most twelve pieces (characters 1 to 3060),
                ' and anything past 3060 is not sent. A 600-character text gives three entries of
                ' 255, 255 and 90 characters.
                If sChvId <> "" Then

                    ' Redim6 with bounds 0 to 0 leaves one slot for the first 255 characters. That
                    ' slot is always filled, because the block runs only for non-empty text.
                    Redim6(aObservacao, 0, 0)

                    aObservacao(UBound6(aObservacao, 1)).observacao = Microsoft.VisualBasic.Left(sChvId, 255)

                    ' Each further test asks whether any text remains at the next offset. Only
                    ' then does RedimPreserve6 add one slot. Mid returns "" past the end of the
                    ' string, so the tests after that add nothing, although all of them are still
                    ' evaluated. A 300-character text passes only this first test and gets a
                    ' second entry with characters 256 to 300.
                    If Mid(sChvId, 256, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 256, 255)
                    End If

                    If Mid(sChvId, 511, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 511, 255)
                    End If

                    If Mid(sChvId, 766, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 766, 255)
                    End If

                    If Mid(sChvId, 1021, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 1021, 255)
                    End If

                    If Mid(sChvId, 1276, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 1276, 255)
                    End If

                    If Mid(sChvId, 1531, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 1531, 255)
                    End If

                    If Mid(sChvId, 1786, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 1786, 255)
                    End If

                    If Mid(sChvId, 2041, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 2041, 255)
                    End If

                    If Mid(sChvId, 2296, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 2296, 255)
                    End If

                    If Mid(sChvId, 2551, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 2551, 255)
                    End If

                    If Mid(sChvId, 2806, 255) <> "" Then
                        RedimPreserve6(aObservacao, 0, UBound6(aObservacao, 1) + 1)
                        aObservacao(UBound6(aObservacao, 1)).observacao = Mid(sChvId, 2806, 255)
                    End If

                    ' The observations array is assigned here only when some text exists. When
                    ' every observation column is null or empty, observacoes keeps whatever the
                    ' fresh eSocial object of this event holds.
                    xESocial.EvtDeslig.infoDeslig.observacoes = aObservacao
                End If


                ' sucessaoVinc is kept only for a non-null, non-empty cnpjSucessora; otherwise the
                ' whole group is set to Nothing.
                If IsDBNull(tRSS2299.Fields("cnpjSucessora").Value) = False Then
                    If tRSS2299.Fields("cnpjSucessora").Value <> "" Then
                        ' Inside this branch, tpInscSuc still falls back to 0 when null, so a
                        ' successor with a filled cnpjSucessora but no type is sent with type 0.
                        xESocial.EvtDeslig.infoDeslig.sucessaoVinc.tpInscSuc = If(IsDBNull(tRSS2299.Fields("tpInscSuc").Value), 0, tRSS2299.Fields("tpInscSuc").Value)
                        xESocial.EvtDeslig.infoDeslig.sucessaoVinc.cnpjSucessora = If(IsDBNull(tRSS2299.Fields("cnpjSucessora").Value), "", tRSS2299.Fields("cnpjSucessora").Value)
                    Else
                        xESocial.EvtDeslig.infoDeslig.sucessaoVinc = Nothing
                    End If
                Else
                    xESocial.EvtDeslig.infoDeslig.sucessaoVinc = Nothing
                End If


                ' transfTit follows the same rule, keyed on cpfSubstitutoTransf.
                If IsDBNull(tRSS2299.Fields("cpfSubstitutoTransf").Value) = False Then
                    If tRSS2299.Fields("cpfSubstitutoTransf").Value <> "" Then
                        ' cpfSubstituto is non-empty here, but a null dtNasctoTransf still gives
                        ' Empty6. The group is then kept with a missing birth date.
                        xESocial.EvtDeslig.infoDeslig.transfTit.cpfSubstituto = If(IsDBNull(tRSS2299.Fields("cpfSubstitutoTransf").Value), "", tRSS2299.Fields("cpfSubstitutoTransf").Value)
                        xESocial.EvtDeslig.infoDeslig.transfTit.dtNascto = If(IsDBNull(tRSS2299.Fields("dtNasctoTransf").Value), Empty6, ESO_Valida_Data(tRSS2299.Fields("dtNasctoTransf").Value))
                    Else
                        xESocial.EvtDeslig.infoDeslig.transfTit = Nothing
                    End If
                Else
                    xESocial.EvtDeslig.infoDeslig.transfTit = Nothing
                End If

                ' A novoCPF of "0" counts as absent, like null or empty, and drops the whole
                ' mudancaCPF group.
                If IsDBNull(tRSS2299.Fields("novoCPF").Value) = False Then
                    ' Each fallback branch sets the whole mudancaCPF group to Nothing, removing it
                    ' from the tree. It is not left with an empty novoCPF.
                    If tRSS2299.Fields("novoCPF").Value <> "" Then
                        If tRSS2299.Fields("novoCPF").Value <> "0" Then
                            xESocial.EvtDeslig.infoDeslig.mudancaCPF.novoCPF = If(IsDBNull(tRSS2299.Fields("novoCPF").Value), Nothing, If(tRSS2299.Fields("novoCPF").Value = "", Nothing, tRSS2299.Fields("novoCPF").Value))
                        Else
                            xESocial.EvtDeslig.infoDeslig.mudancaCPF = Nothing
                        End If
                    Else
                        xESocial.EvtDeslig.infoDeslig.mudancaCPF = Nothing
                    End If
                Else
                    xESocial.EvtDeslig.infoDeslig.mudancaCPF = Nothing
                End If

                ' qtdDiasInterm is sent only for category "111" with a non-null day count; every
                ' other case sets it to Nothing.
                If Not IsDBNull(tRSS2299.Fields("infQtdDiasTrabInterm").Value) Then
                    ' The category is compared as the text "111". The lookup at the top of the
                    ' loop must return it in exactly that form, without padding or a numeric type
                    ' that formats differently.
                    If sCodCateg = "111" Then
                        xESocial.EvtDeslig.infoDeslig.qtdDiasIntermspecified = True
                        ' The day count is copied raw, without ESO_Valida_Valor. The Specified
                        ' flag is set to True only in this branch.
                        xESocial.EvtDeslig.infoDeslig.qtdDiasInterm = tRSS2299.Fields("infQtdDiasTrabInterm").Value
                    Else
                        xESocial.EvtDeslig.infoDeslig.qtdDiasInterm = Nothing
                    End If
                Else
                    xESocial.EvtDeslig.infoDeslig.qtdDiasInterm = Nothing
                End If


                ' ESO_S2299_REMUN_REC rows are read with the header row's own DataGeracao,
                ' HoraGeracao, CodEmpresa and chvIdentificacao, so rows of other workers in the
                ' same generation are not mixed in. Each row here becomes one dmDev entry.
                sSQL = ""
                sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC "
                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299.Fields("chvIdentificacao").Value & "]"

                If oSQL.CR_Traduz(sSQL, False) Then
                    tRSS2299_REC = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    ' A translation failure here ends the whole run in the middle of an event.
                    ' Events of earlier passes that were already updated to Exportado 'S' stay
                    ' that way, and the current event's file is not written.
                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' An upper bound of -1 leaves the array empty, so each RedimPreserve6 below
                ' appends at index UBound + 1, starting at 0. The reset runs per event, so
                ' demonstratives of one event never mix with those of the previous one.
                Redim6(aDmDev, 0, -1)

                If Not tRSS2299_REC.EOF Then

                    ' For each REC row the order is fixed: first the establishment groups with
                    ' their items, then the health plan operators, then the agreements with their
                    ' periods. The health plan step attaches to the last entry of aIdeEstabLot, so
                    ' it has to stay after the establishment loop.
                    Do While Not tRSS2299_REC.EOF

                        ' After the growth, UBound6 gives the index of the new entry. Every field
                        ' below writes into that slot, so nothing else may grow aDmDev until this
                        ' row is done.
                        RedimPreserve6(aDmDev, 0, UBound6(aDmDev, 1) + 1)

                        ' ideRecPgto becomes ideDmDev and also filters every child query of this
                        ' row: items, health plan, and agreements through Competencia plus
                        ' ideRecPgto.
                        aDmDev(UBound6(aDmDev, 1)).ideDmDev = If(IsDBNull(tRSS2299_REC.Fields("ideRecPgto").Value), "", tRSS2299_REC.Fields("ideRecPgto").Value)

                        sSQL = ""
                        ' Each distinct combination of establishment, codLotacao, grauExp and
                        ' indSimples becomes one ideEstabLot entry. The detail rows under it are
                        ' then read by the same four values.
                        sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, grauExp, Indsimples "
                        sSQL = sSQL & " FROM ESO_S2299_REMUN_REC_ITENS "
                        sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND ideRecPgto = $[" & tRSS2299_REC.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC.Fields("chvIdentificacao").Value & "]"
                        ' The ORDER BY fixes the order of ideEstabLot entries: tpInsc, then
                        ' nrInsc, then codLotacao. grauExp and indSimples are not ordered, so two
                        ' groups that differ only in those values come in the order the database
                        ' returns them.
                        sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "

                        If oSQL.CR_Traduz(sSQL, False) Then
                            tRSS2299_REC_ITENS = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' The reset runs for each REC row, so the groups of one dmDev entry never
                        ' appear under the next one.
                        Redim6(aIdeEstabLot, 0, -1)


                        If Not tRSS2299_REC_ITENS.EOF Then

                            Do While Not tRSS2299_REC_ITENS.EOF

                                RedimPreserve6(aIdeEstabLot, 0, UBound6(aIdeEstabLot, 1) + 1)

                                ' The three identifying values come from the distinct group row. A
                                ' null tpInsc becomes 0, and null text values become "".
                                aIdeEstabLot(UBound6(aIdeEstabLot, 1)).tpInsc = If(IsDBNull(tRSS2299_REC_ITENS.Fields("ideEstabLotTpInsc").Value), 0, tRSS2299_REC_ITENS.Fields("ideEstabLotTpInsc").Value)
                                aIdeEstabLot(UBound6(aIdeEstabLot, 1)).nrInsc = If(IsDBNull(tRSS2299_REC_ITENS.Fields("ideEstabLotNrInsc").Value), "", tRSS2299_REC_ITENS.Fields("ideEstabLotNrInsc").Value)
                                aIdeEstabLot(UBound6(aIdeEstabLot, 1)).codLotacao = If(IsDBNull(tRSS2299_REC_ITENS.Fields("ideEstabLotCodLotacao").Value), "", tRSS2299_REC_ITENS.Fields("ideEstabLotCodLotacao").Value)

                                sSQL = ""
                                sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC_ITENS "
                                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND ideRecPgto = $[" & tRSS2299_REC.Fields("ideRecPgto").Value & "]"
                                sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC.Fields("chvIdentificacao").Value & "]"
                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & tRSS2299_REC_ITENS.Fields("ideEstabLotTpInsc").Value
                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & tRSS2299_REC_ITENS.Fields("ideEstabLotNrInsc").Value & "]"
                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & tRSS2299_REC_ITENS.Fields("ideEstabLotCodLotacao").Value & "]"
                                ' The group's grauExp and indSimples are repeated as filters. A
                                ' null value is matched with Is Null because an equality test
                                ' never matches a null, and the group would otherwise find no
                                ' items.
                                sSQL = sSQL & If(IsDBNull(tRSS2299_REC_ITENS.Fields("grauExp").Value), " AND grauExp Is Null", " AND grauExp = %" & tRSS2299_REC_ITENS.Fields("grauExp").Value)
                                sSQL = sSQL & If(IsDBNull(tRSS2299_REC_ITENS.Fields("indSimples").Value), " AND indSimples Is Null", " AND indSimples = %" & tRSS2299_REC_ITENS.Fields("indSimples").Value)
                                ' This order fixes the order of detVerbas in the file.
                                sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, CodRubr "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    tRSS2299_REC_ITENS_ITENS = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' aDetVerbas is reset for each group, so each ideEstabLot entry
                                ' gets only the items that match its own five grouping values.
                                Redim6(aDetVerbas, 0, -1)

                                ' With no item rows, this entry keeps only tpInsc, nrInsc and
                                ' codLotacao.
                                If Not tRSS2299_REC_ITENS_ITENS.EOF Then
                                    Do While Not tRSS2299_REC_ITENS_ITENS.EOF

                                        RedimPreserve6(aDetVerbas, 0, UBound6(aDetVerbas, 1) + 1)

                                        ' A Specified flag is True only for a non-null, non-zero
                                        ' value, matching the assignments below that turn zero
                                        ' into Empty6. With the flag False, the serializer leaves
                                        ' that optional element out.
                                        If IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("qtdRubr").Value) = False Then
                                            If tRSS2299_REC_ITENS_ITENS.Fields("qtdRubr").Value <> 0 Then
                                                aDetVerbas(UBound6(aDetVerbas, 1)).qtdRubrSpecified = True
                                            Else
                                                aDetVerbas(UBound6(aDetVerbas, 1)).qtdRubrSpecified = False
                                            End If
                                        Else
                                            aDetVerbas(UBound6(aDetVerbas, 1)).qtdRubrSpecified = False
                                        End If
                                        If IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("fatorRubr").Value) = False Then
                                            If tRSS2299_REC_ITENS_ITENS.Fields("fatorRubr").Value <> 0 Then
                                                aDetVerbas(UBound6(aDetVerbas, 1)).fatorRubrSpecified = True
                                            Else
                                                aDetVerbas(UBound6(aDetVerbas, 1)).fatorRubrSpecified = False
                                            End If
                                        Else
                                            aDetVerbas(UBound6(aDetVerbas, 1)).fatorRubrSpecified = False
                                        End If
                                        If IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("vrUnit").Value) = False Then
                                            If tRSS2299_REC_ITENS_ITENS.Fields("vrUnit").Value <> 0 Then
                                                aDetVerbas(UBound6(aDetVerbas, 1)).vrUnitSpecified = True
                                            Else
                                                aDetVerbas(UBound6(aDetVerbas, 1)).vrUnitSpecified = False
                                            End If
                                        Else
                                            aDetVerbas(UBound6(aDetVerbas, 1)).vrUnitSpecified = False
                                        End If
                                        aDetVerbas(UBound6(aDetVerbas, 1)).codRubr = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("codRubr").Value), "", tRSS2299_REC_ITENS_ITENS.Fields("codRubr").Value)
                                        aDetVerbas(UBound6(aDetVerbas, 1)).ideTabRubr = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("ideTabRubr").Value), "", If(tRSS2299_REC_ITENS_ITENS.Fields("ideTabRubr").Value = "", "", tRSS2299_REC_ITENS_ITENS.Fields("ideTabRubr").Value))
                                        ' A quantity of 0 becomes Empty6 with its flag False, so
                                        ' it is left out rather than written as 0. A value such as
                                        ' 2.5 is passed to ESO_Valida_Valor(..., 2) and its flag
                                        ' is True. fatorRubr and vrUnit follow the same two-step
                                        ' rule.
                                        aDetVerbas(UBound6(aDetVerbas, 1)).qtdRubr = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("qtdRubr").Value), Empty6, If(tRSS2299_REC_ITENS_ITENS.Fields("qtdRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_ITENS_ITENS.Fields("qtdRubr").Value, 2)))
                                        aDetVerbas(UBound6(aDetVerbas, 1)).fatorRubr = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("fatorRubr").Value), Empty6, If(tRSS2299_REC_ITENS_ITENS.Fields("fatorRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_ITENS_ITENS.Fields("fatorRubr").Value, 2)))
                                        aDetVerbas(UBound6(aDetVerbas, 1)).vrUnit = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("vrUnit").Value), Empty6, If(tRSS2299_REC_ITENS_ITENS.Fields("vrUnit").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_ITENS_ITENS.Fields("vrUnit").Value, 2)))
                                        ' vrRubr has no Specified flag; zero and null both become
                                        ' Empty6.
                                        aDetVerbas(UBound6(aDetVerbas, 1)).vrRubr = If(IsDBNull(tRSS2299_REC_ITENS_ITENS.Fields("vrRubr").Value), Empty6, If(tRSS2299_REC_ITENS_ITENS.Fields("vrRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_ITENS_ITENS.Fields("vrRubr").Value, 2)))

                                        tRSS2299_REC_ITENS_ITENS.MoveNext()
                                    Loop

                                    ' A grauExp of 0 or null removes infoAgNocivo from this entry,
                                    ' and any other value is sent as is. indSimples follows the
                                    ' same rule for infoSimples.
                                    If IsDBNull(tRSS2299_REC_ITENS.Fields("grauExp").Value) = False Then
                                        If tRSS2299_REC_ITENS.Fields("grauExp").Value <> 0 Then
                                            ' Here grauExp and indSimples come from the same
                                            ' distinct group row that filtered the items. So the
                                            ' values sent always match the items listed under the
                                            ' entry.
                                            aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoAgNocivo.grauExp = If(IsDBNull(tRSS2299_REC_ITENS.Fields("grauExp").Value), 0, tRSS2299_REC_ITENS.Fields("grauExp").Value)
                                        Else
                                            aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoAgNocivo = Nothing
                                        End If
                                    Else
                                        aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoAgNocivo = Nothing
                                    End If

                                    If IsDBNull(tRSS2299_REC_ITENS.Fields("indSimples").Value) = False Then
                                        If tRSS2299_REC_ITENS.Fields("indSimples").Value <> 0 Then
                                            aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoSimples.indSimples = If(IsDBNull(tRSS2299_REC_ITENS.Fields("indSimples").Value), 0, tRSS2299_REC_ITENS.Fields("indSimples").Value)
                                        Else
                                            aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoSimples = Nothing
                                        End If
                                    Else
                                        aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoSimples = Nothing
                                    End If

                                    ' The infoAgNocivo, infoSimples and detVerbas assignments all
                                    ' sit inside the item check. A group with no item rows keeps
                                    ' those members as the new entry had them.
                                    aIdeEstabLot(UBound6(aIdeEstabLot, 1)).detVerbas = CloneArray6(aDetVerbas, False)

                                End If

                                tRSS2299_REC_ITENS.MoveNext()
                            Loop

                            ' infoPerApur is assigned only when at least one establishment group
                            ' was found.
                            aDmDev(UBound6(aDmDev, 1)).infoPerApur = CloneArray6(aIdeEstabLot, False)
                        End If

                        sSQL = ""
                        ' Health plan rows are matched to the REC row, including its Competencia.
                        ' All three ORDER BY columns are fixed by the WHERE clause, so operator
                        ' entries follow the order the database returns.
                        sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP "
                        sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND chvidentificacao = $[" & tRSS2299_REC.Fields("chvIdentificacao").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC.Fields("Competencia").Value
                        sSQL = sSQL & " AND ideRecPgto = $[" & tRSS2299_REC.Fields("ideRecPgto").Value & "]"
                        sSQL = sSQL & " ORDER BY Competencia, chvidentificacao, ideRecPgto "

                        If oSQL.CR_Traduz(sSQL, False) Then
                            tRSS2299_REC_PA = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        If Not tRSS2299_REC_PA.EOF Then

                            ' The operator array is reset only when operator rows exist. When
                            ' there are none, the old content stays in the variable but is not
                            ' attached anywhere, because the attach step is inside the same check.
                            Redim6(aTSaudeColDetOper, 0, -1)

                            Do While Not tRSS2299_REC_PA.EOF

                                RedimPreserve6(aTSaudeColDetOper, 0, UBound6(aTSaudeColDetOper, 1) + 1)

                                ' A null cnpjOper or regANS becomes "". A null vrPgTit becomes 0,
                                ' and any other value goes through ESO_Valida_Valor with 2.
                                aTSaudeColDetOper(UBound6(aTSaudeColDetOper, 1)).cnpjOper = If(IsDBNull(tRSS2299_REC_PA.Fields("cnpjOper").Value), "", tRSS2299_REC_PA.Fields("cnpjOper").Value)
                                aTSaudeColDetOper(UBound6(aTSaudeColDetOper, 1)).regANS = If(IsDBNull(tRSS2299_REC_PA.Fields("regANS").Value), "", tRSS2299_REC_PA.Fields("regANS").Value)
                                aTSaudeColDetOper(UBound6(aTSaudeColDetOper, 1)).vrPgTit = If(IsDBNull(tRSS2299_REC_PA.Fields("vrPgTit").Value), 0, ESO_Valida_Valor(tRSS2299_REC_PA.Fields("vrPgTit").Value, 2))

                                sSQL = ""
                                sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOPDP "
                                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC_PA.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC_PA.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC_PA.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND chvidentificacao = $[" & tRSS2299_REC_PA.Fields("chvIdentificacao").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC_PA.Fields("Competencia").Value
                                sSQL = sSQL & " AND ideRecPgto = $[" & tRSS2299_REC_PA.Fields("ideRecPgto").Value & "]"
                                ' ideChaveLocal and cnpjOper tie the dependent rows to the current
                                ' operator row.
                                sSQL = sSQL & " AND ideChaveLocal = $[" & tRSS2299_REC_PA.Fields("ideChaveLocal").Value & "]"
                                sSQL = sSQL & " AND cnpjOper = $[" & tRSS2299_REC_PA.Fields("cnpjOper").Value & "]"
                                sSQL = sSQL & " ORDER BY Competencia, ideRecPgto "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    tRSS2299_REC_PA_ITENS = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                If Not tRSS2299_REC_PA_ITENS.EOF Then

                                    ' The dependent array is reset per operator, inside the check,
                                    ' so each operator's detPlano lists only its own dependents.
                                    Redim6(aTSaudeColDetOperDetPlano, 0, -1)

                                    Do While Not tRSS2299_REC_PA_ITENS.EOF

                                        RedimPreserve6(aTSaudeColDetOperDetPlano, 0, UBound6(aTSaudeColDetOperDetPlano, 1) + 1)

                                        ' tpDep and nmDep fall back to "". A null or empty cpfDep
                                        ' becomes Empty6. A present dtNasctoDep goes through
                                        ' ESO_Valida_Data. vlrPgDep becomes 0 when null.
                                        aTSaudeColDetOperDetPlano(UBound6(aTSaudeColDetOperDetPlano, 1)).tpDep = If(IsDBNull(tRSS2299_REC_PA_ITENS.Fields("tpDep").Value), "", tRSS2299_REC_PA_ITENS.Fields("tpDep").Value)
                                        aTSaudeColDetOperDetPlano(UBound6(aTSaudeColDetOperDetPlano, 1)).cpfDep = If(IsDBNull(tRSS2299_REC_PA_ITENS.Fields("cpfDep").Value), Empty6, If(tRSS2299_REC_PA_ITENS.Fields("cpfDep").Value = "", Empty6, tRSS2299_REC_PA_ITENS.Fields("cpfDep").Value))
                                        aTSaudeColDetOperDetPlano(UBound6(aTSaudeColDetOperDetPlano, 1)).nmDep = If(IsDBNull(tRSS2299_REC_PA_ITENS.Fields("nmDep").Value), "", tRSS2299_REC_PA_ITENS.Fields("nmDep").Value)
                                        aTSaudeColDetOperDetPlano(UBound6(aTSaudeColDetOperDetPlano, 1)).dtNascto = If(IsDBNull(tRSS2299_REC_PA_ITENS.Fields("dtNasctoDep").Value), Empty6, ESO_Valida_Data(tRSS2299_REC_PA_ITENS.Fields("dtNasctoDep").Value))
                                        aTSaudeColDetOperDetPlano(UBound6(aTSaudeColDetOperDetPlano, 1)).vlrPgDep = If(IsDBNull(tRSS2299_REC_PA_ITENS.Fields("vlrPgDep").Value), 0, ESO_Valida_Valor(tRSS2299_REC_PA_ITENS.Fields("vlrPgDep").Value, 2))

                                        tRSS2299_REC_PA_ITENS.MoveNext()

                                    Loop

                                    ' detPlano is set only when the operator has dependent rows.
                                    aTSaudeColDetOper(UBound6(aTSaudeColDetOper, 1)).detPlano = aTSaudeColDetOperDetPlano
                                End If


                                tRSS2299_REC_PA.MoveNext()

                            Loop

                            ' Health plan operators are attached to the last ideEstabLot entry
                            ' built for this demonstrative, not to a chosen establishment, and
                            ' only when operator rows and such an entry exist.
                            If UBound6(aIdeEstabLot, 1) >= 0 Then aIdeEstabLot(UBound6(aIdeEstabLot, 1)).infoSaudeColet = CloneArray6(aTSaudeColDetOper, False)

                        End If


                        sSQL = ""
                        ' Agreement rows are read for this REC row, matched on Competencia,
                        ' chvIdentificacao and ideRecPgto. There is no ORDER BY, so ideADC entries
                        ' follow database order.
                        sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC_PA "
                        sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC.Fields("Competencia").Value
                        sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC.Fields("chvIdentificacao").Value & "]"
                        sSQL = sSQL & " AND ideRecPgto = $[" & tRSS2299_REC.Fields("ideRecPgto").Value & "]"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            tRSS2299_REC_AP = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' These are reset per demonstrative; aIdePeriodo is reset again for each
                        ' agreement.
                        Redim6(aIdeADC, 0, -1)
                        Redim6(aIdePeriodo, 0, -1)
                        Redim6(aIdePeriodoEstabLot, 0, -1)
                        Redim6(aIdePeriodoDetVerbas, 0, -1)

                        If Not tRSS2299_REC_AP.EOF Then

                            Do While Not tRSS2299_REC_AP.EOF

                                RedimPreserve6(aIdeADC, 0, UBound6(aIdeADC, 1) + 1)


                                ' The two dates go through ESO_Valida_Data when present and become
                                ' Empty6 when null. tpAcConv, compAcConv and dsc fall back to "".
                                aIdeADC(UBound6(aIdeADC, 1)).dtAcConv = If(IsDBNull(tRSS2299_REC_AP.Fields("dtAcConv").Value), Empty6, ESO_Valida_Data(tRSS2299_REC_AP.Fields("dtAcConv").Value))
                                aIdeADC(UBound6(aIdeADC, 1)).tpAcConv = If(IsDBNull(tRSS2299_REC_AP.Fields("tpAcConv").Value), "", tRSS2299_REC_AP.Fields("tpAcConv").Value)
                                aIdeADC(UBound6(aIdeADC, 1)).compAcConv = If(IsDBNull(tRSS2299_REC_AP.Fields("compAcConv").Value), "", tRSS2299_REC_AP.Fields("compAcConv").Value)
                                aIdeADC(UBound6(aIdeADC, 1)).dtEfAcConv = If(IsDBNull(tRSS2299_REC_AP.Fields("DtEfAcConv").Value), Empty6, ESO_Valida_Data(tRSS2299_REC_AP.Fields("DtEfAcConv").Value))
                                aIdeADC(UBound6(aIdeADC, 1)).dsc = If(IsDBNull(tRSS2299_REC_AP.Fields("dsc").Value), "", tRSS2299_REC_AP.Fields("dsc").Value)

                                sSQL = ""
                                ' Periods are grouped by the ideChavePeriodo of the agreement row,
                                ' giving one idePeriodo per distinct perRef, in perRef order.
                                sSQL = sSQL & " SELECT DISTINCT perRef FROM ESO_S2299_REMUN_REC_ITENS_PA "
                                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC_AP.Fields("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC_AP.Fields("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC_AP.Fields("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC_AP.Fields("Competencia").Value
                                sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC_AP.Fields("chvIdentificacao").Value & "]"
                                ' ideChavePeriodo of the agreement row is what links it to its
                                ' period items in ESO_S2299_REMUN_REC_ITENS_PA. It is repeated in
                                ' the establishment and item queries below.
                                sSQL = sSQL & " AND ideChavePeriodo = $[" & tRSS2299_REC_AP.Fields("ideChavePeriodo").Value & "]"
                                sSQL = sSQL & " ORDER BY perRef "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    tRSS2299_REC_AP_PERIODO = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                Redim6(aIdePeriodo, 0, -1)

                                If Not tRSS2299_REC_AP_PERIODO.EOF Then

                                    Do While Not tRSS2299_REC_AP_PERIODO.EOF

                                        RedimPreserve6(aIdePeriodo, 0, UBound6(aIdePeriodo, 1) + 1)

                                        ' perRef becomes the period reference and then also
                                        ' filters the establishment and item queries of this
                                        ' period. So the three queries share the same seven key
                                        ' values.
                                        aIdePeriodo(UBound6(aIdePeriodo, 1)).perRef = If(IsDBNull(tRSS2299_REC_AP_PERIODO.Fields("perRef").Value), "", tRSS2299_REC_AP_PERIODO.Fields("perRef").Value)

                                        sSQL = ""
                                        ' Within one perRef, each distinct tpInsc, nrInsc and
                                        ' codLotacao gives one ideEstabLot entry, in that order.
                                        ' Unlike the main section, grauExp and indSimples are not
                                        ' part of this grouping.
                                        sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao FROM ESO_S2299_REMUN_REC_ITENS_PA "
                                        sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC_AP.Fields("DataGeracao").Value
                                        sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC_AP.Fields("HoraGeracao").Value & "]"
                                        sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC_AP.Fields("CodEmpresa").Value & "]"
                                        sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC_AP.Fields("Competencia").Value
                                        sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC_AP.Fields("chvIdentificacao").Value & "]"
                                        sSQL = sSQL & " AND ideChavePeriodo = $[" & tRSS2299_REC_AP.Fields("ideChavePeriodo").Value & "]"
                                        sSQL = sSQL & " AND perRef = $[" & tRSS2299_REC_AP_PERIODO.Fields("perRef").Value & "]"
                                        sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "

                                        If oSQL.CR_Traduz(sSQL, False) Then
                                            tRSS2299_REC_AP_PERIODO_ESTAB = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                        Else
                                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                            Exit Sub
                                        End If

                                        ' The establishment array is reset for each period, so a
                                        ' period lists only its own groups.
                                        Redim6(aIdePeriodoEstabLot, 0, -1)

                                        If Not tRSS2299_REC_AP_PERIODO_ESTAB.EOF Then

                                            Do While Not tRSS2299_REC_AP_PERIODO_ESTAB.EOF

                                                RedimPreserve6(aIdePeriodoEstabLot, 0, UBound6(aIdePeriodoEstabLot, 1) + 1)

                                                aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).tpInsc = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotTpInsc").Value), 0, tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotTpInsc").Value)
                                                aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).nrInsc = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotNrInsc").Value), "", tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotNrInsc").Value)
                                                aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).codLotacao = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotCodLotacao").Value), "", tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotCodLotacao").Value)

                                                sSQL = ""
                                                sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_REC_ITENS_PA "
                                                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299_REC_AP.Fields("DataGeracao").Value
                                                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299_REC_AP.Fields("HoraGeracao").Value & "]"
                                                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299_REC_AP.Fields("CodEmpresa").Value & "]"
                                                sSQL = sSQL & " AND Competencia = %" & tRSS2299_REC_AP.Fields("Competencia").Value
                                                sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299_REC_AP.Fields("chvIdentificacao").Value & "]"
                                                sSQL = sSQL & " AND ideChavePeriodo = $[" & tRSS2299_REC_AP.Fields("ideChavePeriodo").Value & "]"
                                                sSQL = sSQL & " AND perRef = $[" & tRSS2299_REC_AP_PERIODO.Fields("perRef").Value & "]"
                                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotTpInsc").Value
                                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotNrInsc").Value & "]"
                                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & tRSS2299_REC_AP_PERIODO_ESTAB.Fields("ideEstabLotCodLotacao").Value & "]"
                                                ' Competencia, chvIdentificacao and perRef are fixed
                                                ' by the filter. In effect, the items come ordered
                                                ' by IdeChaveLocal and then CodRubr.
                                                sSQL = sSQL & " ORDER BY Competencia, chvIdentificacao, IdeChaveLocal, perRef, CodRubr "

                                                If oSQL.CR_Traduz(sSQL, False) Then
                                                    tRSS2299_REC_AP_PERIODO_ITENS = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                                Else
                                                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                    Exit Sub
                                                End If

                                                ' The item array is reset for each establishment
                                                ' group of the period.
                                                Redim6(aIdePeriodoDetVerbas, 0, -1)

                                                If Not tRSS2299_REC_AP_PERIODO_ITENS.EOF Then

                                                    Do While Not tRSS2299_REC_AP_PERIODO_ITENS.EOF

                                                        RedimPreserve6(aIdePeriodoDetVerbas, 0, UBound6(aIdePeriodoDetVerbas, 1) + 1)

                                                        ' The same rule as for the main detVerbas applies: a
                                                        ' Specified flag is True only for a non-null,
                                                        ' non-zero value, and zero or null values become
                                                        ' Empty6.
                                                        If IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("qtdRubr").Value) = False Then
                                                            If tRSS2299_REC_AP_PERIODO_ITENS.Fields("qtdRubr").Value <> 0 Then
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).qtdRubrSpecified = True
                                                            Else
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).qtdRubrSpecified = False
                                                            End If
                                                        Else
                                                            aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).qtdRubrSpecified = False
                                                        End If
                                                        If IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("fatorRubr").Value) = False Then
                                                            If tRSS2299_REC_AP_PERIODO_ITENS.Fields("fatorRubr").Value <> 0 Then
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).fatorRubrSpecified = True
                                                            Else
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).fatorRubrSpecified = False
                                                            End If
                                                        Else
                                                            aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).fatorRubrSpecified = False
                                                        End If
                                                        If IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrUnit").Value) = False Then
                                                            If tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrUnit").Value <> 0 Then
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).vrUnitSpecified = True
                                                            Else
                                                                aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).vrUnitSpecified = False
                                                            End If
                                                        Else
                                                            aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).vrUnitSpecified = False
                                                        End If
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).codRubr = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("codRubr").Value), "", tRSS2299_REC_AP_PERIODO_ITENS.Fields("codRubr").Value)
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).ideTabRubr = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("ideTabRubr").Value), "", If(tRSS2299_REC_AP_PERIODO_ITENS.Fields("ideTabRubr").Value = "", "", tRSS2299_REC_AP_PERIODO_ITENS.Fields("ideTabRubr").Value))
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).qtdRubr = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("qtdRubr").Value), Empty6, If(tRSS2299_REC_AP_PERIODO_ITENS.Fields("qtdRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_AP_PERIODO_ITENS.Fields("qtdRubr").Value, 2)))
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).fatorRubr = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("fatorRubr").Value), Empty6, If(tRSS2299_REC_AP_PERIODO_ITENS.Fields("fatorRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_AP_PERIODO_ITENS.Fields("fatorRubr").Value, 2)))
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).vrUnit = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrUnit").Value), Empty6, If(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrUnit").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrUnit").Value, 2)))
                                                        aIdePeriodoDetVerbas(UBound6(aIdePeriodoDetVerbas, 1)).vrRubr = If(IsDBNull(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrRubr").Value), Empty6, If(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrRubr").Value = 0, Empty6, ESO_Valida_Valor(tRSS2299_REC_AP_PERIODO_ITENS.Fields("vrRubr").Value, 2)))

                                                        tRSS2299_REC_AP_PERIODO_ITENS.MoveNext()

                                                    Loop

                                                    ' detVerbas of the period group is assigned only
                                                    ' when item rows exist. A group with no items keeps
                                                    ' only tpInsc, nrInsc and codLotacao, plus the
                                                    ' agreement-level infoAgNocivo and infoSimples set
                                                    ' below.
                                                    aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).detVerbas = CloneArray6(aIdePeriodoDetVerbas, False)

                                                End If


                                                ' grauExp and indSimples here are read from the
                                                ' agreement row, not from the item rows, so every
                                                ' establishment under the same agreement gets the
                                                ' same values.
                                                If IsDBNull(tRSS2299_REC_AP.Fields("grauExp").Value) = False Then
                                                    If tRSS2299_REC_AP.Fields("grauExp").Value <> 0 Then
                                                        aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoAgNocivo.grauExp = If(IsDBNull(tRSS2299_REC_AP.Fields("grauExp").Value), 0, tRSS2299_REC_AP.Fields("grauExp").Value)
                                                    Else
                                                        aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoAgNocivo = Nothing
                                                    End If
                                                Else
                                                    aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoAgNocivo = Nothing
                                                End If

                                                If IsDBNull(tRSS2299_REC_AP.Fields("indSimples").Value) = False Then
                                                    If tRSS2299_REC_AP.Fields("indSimples").Value <> 0 Then
                                                        aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoSimples.indSimples = If(IsDBNull(tRSS2299_REC_AP.Fields("indSimples").Value), 0, tRSS2299_REC_AP.Fields("indSimples").Value)
                                                    Else
                                                        aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoSimples = Nothing
                                                    End If
                                                Else
                                                    aIdePeriodoEstabLot(UBound6(aIdePeriodoEstabLot, 1)).infoSimples = Nothing
                                                End If

                                                tRSS2299_REC_AP_PERIODO_ESTAB.MoveNext()
                                            Loop

                                            ' ideEstabLot of the period is assigned only when the
                                            ' period has at least one group row.
                                            aIdePeriodo(UBound6(aIdePeriodo, 1)).ideEstabLot = CloneArray6(aIdePeriodoEstabLot, False)
                                        End If

                                        tRSS2299_REC_AP_PERIODO.MoveNext()
                                    Loop

                                End If

                                ' idePeriodo is assigned from aIdePeriodo even when no perRef rows
                                ' were found for this agreement.
                                aIdeADC(UBound6(aIdeADC, 1)).idePeriodo = CloneArray6(aIdePeriodo, False)

                                tRSS2299_REC_AP.MoveNext()
                            Loop

                            ' infoPerAnt is set only when agreement rows exist. Otherwise aIdeADC
                            ' stays empty and the dmDev entry's infoPerAnt is not touched.
                            aDmDev(UBound6(aDmDev, 1)).infoPerAnt = CloneArray6(aIdeADC, False)

                        End If

                        ' Moving to the next REC row starts a new dmDev entry on the next pass.
                        ' All child arrays are reset before they are refilled for it.
                        tRSS2299_REC.MoveNext()

                    Loop

                    ' dmDev is set only when the event has demonstratives; otherwise
                    ' verbasResc.dmDev is not touched.
                    xESocial.EvtDeslig.infoDeslig.verbasResc.dmDev = aDmDev

                End If


                sSQL = ""
                ' Court-case rows are matched to the header row, including Competencia. Each row
                ' gives one procJudTrab entry: null tpTrib and codSusp become 0, and a null
                ' nrProcJud becomes "".
                sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_PROC_JUDICIAL "
                sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299.Fields("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299.Fields("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299.Fields("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & tRSS2299.Fields("Competencia").Value
                sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299.Fields("chvIdentificacao").Value & "]"

                If oSQL.CR_Traduz(sSQL, False) Then
                    tRSS2299_REC_AP_PROCJUD = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' procJudTrab is set only when the event has court-case rows.
                If Not tRSS2299_REC_AP_PROCJUD.EOF Then
                    ' The array is reset only when rows exist, so an event without court cases
                    ' does not get the previous event's list.
                    Redim6(aProcJudTrab, 0, -1)

                    Do While Not tRSS2299_REC_AP_PROCJUD.EOF
                        RedimPreserve6(aProcJudTrab, 0, UBound6(aProcJudTrab, 1) + 1)

                        aProcJudTrab(UBound6(aProcJudTrab, 1)).tpTrib = If(IsDBNull(tRSS2299_REC_AP_PROCJUD.Fields("ProcJudTpTrib").Value), 0, tRSS2299_REC_AP_PROCJUD.Fields("ProcJudTpTrib").Value)
                        aProcJudTrab(UBound6(aProcJudTrab, 1)).nrProcJud = If(IsDBNull(tRSS2299_REC_AP_PROCJUD.Fields("ProcJudNrProcJud").Value), "", tRSS2299_REC_AP_PROCJUD.Fields("ProcJudNrProcJud").Value)
                        aProcJudTrab(UBound6(aProcJudTrab, 1)).codSusp = If(IsDBNull(tRSS2299_REC_AP_PROCJUD.Fields("ProcJudCodSusp").Value), 0, tRSS2299_REC_AP_PROCJUD.Fields("ProcJudCodSusp").Value)

                        tRSS2299_REC_AP_PROCJUD.MoveNext()
                    Loop
                    ' This list hangs under verbasResc. If verbasResc is dropped later for
                    ' mtvDeslig 11, 12 or 13, or by the cut-off test, the list goes with it.
                    xESocial.EvtDeslig.infoDeslig.verbasResc.procJudTrab = aProcJudTrab
                End If


                ' infoMV is kept only for a non-null, non-zero indMV, and remunOutrEmpr is added
                ' only when rows exist.
                If IsDBNull(tRSS2299.Fields("indMV").Value) = False Then
                    If tRSS2299.Fields("indMV").Value <> 0 Then
                        ' indMV is copied as stored. The value is known to be non-null and
                        ' non-zero here.
                        xESocial.EvtDeslig.infoDeslig.verbasResc.infoMV.indMV = If(IsDBNull(tRSS2299.Fields("indMV").Value), 0, tRSS2299.Fields("indMV").Value)

                        sSQL = ""
                        ' Other-company rows are read only when indMV is non-zero, and they are
                        ' matched to the header row including Competencia.
                        sSQL = sSQL & " SELECT * FROM ESO_S2299_REMUN_OUTR_REM_MV "
                        sSQL = sSQL & " WHERE DataGeracao = @" & tRSS2299.Fields("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & tRSS2299.Fields("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & tRSS2299.Fields("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & tRSS2299.Fields("Competencia").Value
                        sSQL = sSQL & " AND chvIdentificacao = $[" & tRSS2299.Fields("chvIdentificacao").Value & "]"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            tRSS2299_REC_OUTRREMMV = HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        If Not tRSS2299_REC_OUTRREMMV.EOF Then
                            Redim6(aRemunOutrEmpr, 0, -1)

                            Do While Not tRSS2299_REC_OUTRREMMV.EOF

                                RedimPreserve6(aRemunOutrEmpr, 0, UBound6(aRemunOutrEmpr, 1) + 1)

                                ' A null tpInsc or codCateg becomes 0, and a null nrInsc becomes
                                ' "". vlrRemunOE goes through ESO_Valida_Valor with 2, or is 0
                                ' when null.
                                aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).tpInsc = If(IsDBNull(tRSS2299_REC_OUTRREMMV.Fields("OutrRemTpInsc").Value), 0, tRSS2299_REC_OUTRREMMV.Fields("OutrRemTpInsc").Value)
                                aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).nrInsc = If(IsDBNull(tRSS2299_REC_OUTRREMMV.Fields("OutrRemNrInsc").Value), "", tRSS2299_REC_OUTRREMMV.Fields("OutrRemNrInsc").Value)
                                aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).codCateg = If(IsDBNull(tRSS2299_REC_OUTRREMMV.Fields("CodCateg").Value), 0, tRSS2299_REC_OUTRREMMV.Fields("CodCateg").Value)
                                aRemunOutrEmpr(UBound6(aRemunOutrEmpr, 1)).vlrRemunOE = If(IsDBNull(tRSS2299_REC_OUTRREMMV.Fields("OutrRemVlrRemunOE").Value), 0, ESO_Valida_Valor(tRSS2299_REC_OUTRREMMV.Fields("OutrRemVlrRemunOE").Value, 2))

                                tRSS2299_REC_OUTRREMMV.MoveNext()
                            Loop

                            ' With indMV non-zero but no rows, infoMV keeps only indMV and
                            ' remunOutrEmpr is not touched.
                            xESocial.EvtDeslig.infoDeslig.verbasResc.infoMV.remunOutrEmpr = aRemunOutrEmpr
                        End If
                    Else
                        xESocial.EvtDeslig.infoDeslig.verbasResc.infoMV = Nothing
                    End If
                Else
                    xESocial.EvtDeslig.infoDeslig.verbasResc.infoMV = Nothing
                End If

                ' procCS is always left out.
                xESocial.EvtDeslig.infoDeslig.verbasResc.procCS = Nothing

                ' quarentena is sent only with a non-null dtFimQuar.
                If IsDBNull(tRSS2299.Fields("dtFimQuar").Value) = False Then
                    ' The end date goes through ESO_Valida_Data before it goes into the tree.
                    xESocial.EvtDeslig.infoDeslig.quarentena.dtFimQuar = ESO_Valida_Data(tRSS2299.Fields("dtFimQuar").Value)
                Else
                    xESocial.EvtDeslig.infoDeslig.quarentena = Nothing
                End If

                ' Reasons "11", "12" and "13" send no verbasResc at all. This runs after the group
                ' was filled, so it discards everything built above for it.
                If IsDBNull(tRSS2299.Fields("mtvDeslig").Value) = False Then
                    If tRSS2299.Fields("mtvDeslig").Value = "11" OrElse tRSS2299.Fields("mtvDeslig").Value = "12" OrElse tRSS2299.Fields("mtvDeslig").Value = "13" Then
                        xESocial.EvtDeslig.infoDeslig.verbasResc = Nothing
                    End If
                End If

                ' In environment type 1, a termination date earlier than the first day of the
                ' periodic-events month drops verbasResc. Both dates are formatted as
                ' "YYYY/MM/DD", so the string comparison orders like dates, e.g. "2018/04/30" <
                ' "2018/05/01".
                If gTipoAmbAtualeSocial = 1 Then
                    ' IsDate6 on the raw column guards the Format6 call. A null or unparseable
                    ' dtDeslig skips the cut-off test, and verbasResc is kept.
                    If IsDate6(tRSS2299.Fields("dtDeslig").Value) Then
                        'se data é menor que a data definida como de entrada em produção restrita do eSocial em 48 ou + maiores
                        If Format6(tRSS2299.Fields("dtDeslig").Value, "YYYY/MM/DD", 0, 0) < Format6(dtFimValid, "YYYY/MM/DD", 0, 0) Then
                            xESocial.EvtDeslig.infoDeslig.verbasResc = Nothing
                        End If
                    End If
                End If

                ' aConsig always starts with one slot, but it reaches consigFGTS only when nrContr
                ' is filled. nrContr0 to nrContr7 are read only in that case, appended in order,
                ' and empty ones are skipped. For example, nrContr, nrContr2 and nrContr5 filled
                ' give three entries; at most nine are possible.
                Redim6(aConsig, 0, 0)

                ' Without a filled nrContr the whole block is skipped. Filled nrContr0 to nrContr7
                ' columns alone then send nothing, and consigFGTS is not touched.
                If IsDBNull(tRSS2299.Fields("nrContr").Value) = False Then
                    If tRSS2299.Fields("nrContr").Value <> "" Then

                        ' A null insConsig becomes "" even though nrContr is filled. The pair is
                        ' kept together in slot 0.
                        aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig").Value), "", tRSS2299.Fields("insConsig").Value)
                        aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr").Value), "", tRSS2299.Fields("nrContr").Value)

                        If IsDBNull(tRSS2299.Fields("nrContr0").Value) = False Then
                            If tRSS2299.Fields("nrContr0").Value <> "" Then

                                ' Each filled extra contract grows the array by one, so the index
                                ' always follows the count of filled columns, not the column
                                ' suffix. With nrContr and nrContr3 filled, nrContr3 lands at
                                ' index 1.
                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig0").Value), "", tRSS2299.Fields("insConsig0").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr0").Value), "", tRSS2299.Fields("nrContr0").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr1").Value) = False Then
                            If tRSS2299.Fields("nrContr1").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig1").Value), "", tRSS2299.Fields("insConsig1").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr1").Value), "", tRSS2299.Fields("nrContr1").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr2").Value) = False Then
                            If tRSS2299.Fields("nrContr2").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig2").Value), "", tRSS2299.Fields("insConsig2").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr2").Value), "", tRSS2299.Fields("nrContr2").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr3").Value) = False Then
                            If tRSS2299.Fields("nrContr3").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig3").Value), "", tRSS2299.Fields("insConsig3").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr3").Value), "", tRSS2299.Fields("nrContr3").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr4").Value) = False Then
                            If tRSS2299.Fields("nrContr4").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig4").Value), "", tRSS2299.Fields("insConsig4").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr4").Value), "", tRSS2299.Fields("nrContr4").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr5").Value) = False Then
                            If tRSS2299.Fields("nrContr5").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig5").Value), "", tRSS2299.Fields("insConsig5").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr5").Value), "", tRSS2299.Fields("nrContr5").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr6").Value) = False Then
                            If tRSS2299.Fields("nrContr6").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig6").Value), "", tRSS2299.Fields("insConsig6").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr6").Value), "", tRSS2299.Fields("nrContr6").Value)

                            End If
                        End If

                        If IsDBNull(tRSS2299.Fields("nrContr7").Value) = False Then
                            If tRSS2299.Fields("nrContr7").Value <> "" Then

                                RedimPreserve6(aConsig, 0, UBound6(aConsig, 1) + 1)

                                aConsig(UBound6(aConsig, 1)).insConsig = If(IsDBNull(tRSS2299.Fields("insConsig7").Value), "", tRSS2299.Fields("insConsig7").Value)
                                aConsig(UBound6(aConsig, 1)).nrContr = If(IsDBNull(tRSS2299.Fields("nrContr7").Value), "", tRSS2299.Fields("nrContr7").Value)

                            End If
                        End If


                        ' The array is assigned directly once all nine column pairs have been
                        ' checked.
                        xESocial.EvtDeslig.infoDeslig.consigFGTS = aConsig

                    End If
                End If


                ' The folder parameter is checked once per event, before that event is marked
                ' exported. An empty value leaves the method without closing the progress window.
                If gCaminhoGeraXMLeSocial = "" Then
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    'Cria a pasta onde será guardados arquivos XML gerados caso ainda não exista
                    If Dir6(gCaminhoGeraXMLeSocial, vbDirectory) = "" Then
                        ' MkDir runs only when Dir6 reports nothing at that path. An error from it
                        ' jumps to TrataErro like any other.
                        MkDir(gCaminhoGeraXMLeSocial)
                    End If

                    ' CaminhoArquivo is set from the same parameter for every event, right before
                    ' that event's file is written.
                    oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

                    ' GerarArquivo receives the S-2299 type constant and the filled tree. A return
                    ' of 0 is treated as success. Any other value skips signing and becomes the
                    ' HGERA code in the final message.
                    iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.ESocial_S2299, xESocial)

                    'ASSINATURA DIGITAL
                    If iRetorno = 0 Then
                        ' The signed file name is the output folder plus "S2299_", the event Id
                        ' and ".xml", with no separator added, so parameter 4 has to end with a
                        ' path separator. iRetAss is set only here, and the check further down
                        ' reads it only when iRetorno is 0.
                        iRetAss = oAssinaXML.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2299_" & If(IsDBNull(tRSS2299.Fields("idEvento").Value), "", tRSS2299.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
                    End If

                End If

                ' The window titles are set again for each event. CR_SetProgresso is what moves
                ' the bar.
                oProgresso.CR_iTituloProcesso = "Processando... "

                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' Progress for event n is n times the share; for example, the third of four events
                ' shows 75.
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", i2298 * dPercAtual)

                ' A single failed event turns bGerouArquivo off for the whole run. The success
                ' message and the generation-control record are then skipped even if other files
                ' were written. Each failure is added to sMsgEvento as "Id - HGERA code" or "Id -
                ' HASSINA code".
                If iRetorno <> 0 Then
                    bGerouArquivo = False
                    ' The raw idEvento is appended with the code. A GerarArquivo return of 5, for
                    ' example, adds " <idEvento> - HGERA 5", and the event stays unmarked.
                    sMsgEvento = sMsgEvento & " " & tRSS2299.Fields("idEvento").Value & " - HGERA " & iRetorno
                Else
                    If iRetAss <> 0 Then
                        bGerouArquivo = False
                        sMsgEvento = sMsgEvento & " " & tRSS2299.Fields("idEvento").Value & " - HASSINA " & iRetAss
                    Else
                        ' Marks this event exported only after its XML was built and signed. A row
                        ' whose file fails keeps its earlier Exportado value, so when the simples flag
                        ' is "1" the query above selects it again on the next run.
                        sSQL = ""
                        sSQL = sSQL & " UPDATE ESO_S2299_REMUN SET "
                        sSQL = sSQL & " Exportado = $[S] "
                        ' The UPDATE takes the generation key from lstLista again, not from the
                        ' row's own columns. The list selection must therefore stay the same for
                        ' the whole run.
                        sSQL = sSQL & " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                        sSQL = sSQL & " AND HoraGeracao = $[" & Microsoft.VisualBasic.Mid(lstLista.Text, 14, 8) & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                        sSQL = sSQL & " AND Evento = $[S-2299]"
                        ' idEvento limits the update to the event being built.
                        sSQL = sSQL & " AND idEvento = $[" & tRSS2299.Fields("idEvento").Value & "]"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            ' The UPDATE runs without capturing a recordset. Its effect is limited
                            ' to one event by the idEvento filter.
                            HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                        Else
                            iRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & Chr(13) & Chr(10) & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            ' Leaving here also skips CR_Termina and the final message, although
                            ' the current event's file was already written and signed.
                            Exit Sub
                        End If
                    End If
                End If

                ' The header cursor moves on only after the file, signature and update steps, so
                ' each row is finished before the next one is read.
                tRSS2299.MoveNext()
            Loop

        End If

        ' The bar is forced to 100 after the loop. This covers runs with no events, where the
        ' share stays 0.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)

        ' The progress display is closed before the summary message is shown.
        oProgresso.CR_Termina()
        DoEvents6()

        ' The generation control for "S-2299" is saved only when every event was generated and
        ' signed.
        If bGerouArquivo Then
            ' The message shows the folder from company parameter 4, where the files were written.
            MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)

            'salva controle da geração efetuada
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-2299")

        Else
            ' Each note in sMsgEvento starts with a space, so the notes follow the warning text
            ' directly. With no events, bGerouArquivo is False and this warning is shown with
            ' nothing appended.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsgEvento, MsgBoxStyle.Exclamation)
        End If

        ' Only the header recordset reference is cleared here. The child recordsets go out of
        ' scope when the method returns.
        tRSS2299 = Nothing
        Exit Sub

' Any runtime error inside the loop lands here and ends the method. Events marked exported before
' the error stay marked; the progress window is closed, but no summary message is shown on this
' path.
TrataErro:

        ' The number and description come from the runtime error that jumped here, shown under the
        ' XML export title.
        iRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial" & " Lin.: " & Erl(), 0)
        ' The progress display is closed on this path too, but none of the summary messages is
        ' shown.
        oProgresso.CR_Termina()
    End Sub
End Class
