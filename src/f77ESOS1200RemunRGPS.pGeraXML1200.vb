Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VB6Form

    ''' <summary>
    ''' For the generation run chosen in lstLista, this builds one S-1200 remuneration event for
    ''' each stored ESO_S1200_REMUN row, writes and signs one XML file per event, and ends with
    ''' a single success or warning message.
    ''' </summary>
    Private Sub pGeraXML1200()

        ' Holds the header rows of the chosen run. The loop below walks it once, and oRs stays on
        ' the current worker record while the nested queries read its key columns: DataGeracao,
        ' HoraGeracao, CodEmpresa, cpfTrab and Competencia.
        Dim oRs As ADODB.Recordset
        ' Serves two separate queries. It first holds the outside-employer rows of infoMV, and
        ' later, inside each demonstrative, the prior-period rows of ESO_S1200_REMUN_REC_PA. Each
        ' use assigns a fresh result before reading.
        Dim oRsComp As ADODB.Recordset
        ' Holds the judicial-process rows from ESO_S1200_REMUN_PROC_JUDICIAL that feed
        ' procJudTrab.
        Dim oRsADC As ADODB.Recordset
        ' Holds one row per demonstrative (ESO_S1200_REMUN_REC) of the current worker, and each
        ' row becomes one dmDev entry.
        Dim oRsDmDev As ADODB.Recordset
        ' Holds the distinct establishment/lotação and qtdDiasAv combinations of the current
        ' demonstrative, and each row becomes one ideEstabLot entry.
        Dim oRsRemunPerApur As ADODB.Recordset
        Dim oRsSaudeColDetOper As ADODB.Recordset
        Dim oRsSaudeColDetOperDetPlano As ADODB.Recordset
        Dim oRsIdePeriodo As ADODB.Recordset
        ' The current-period block and the prior-period block share this item recordset. Each
        ' block runs its own query into it before reading, so their rows never mix.
        Dim oRsItemRemun As ADODB.Recordset
        Dim oRsIdeEstabLotADC As ADODB.Recordset

        ' Each array below is a work buffer. It is emptied with Redim6, grown one element at a
        ' time, and then attached to the eSocial object graph, either directly or through
        ' CloneArray6.
        Dim oRemunOutrasEmp As HGeraXML.ns_evtRemun.TRemunOutrasEmpresas() = Nothing
        Dim oProcJudTrab As HGeraXML.ns_evtRemun.EvtRemunIdeTrabalhadorProcJudTrab() = Nothing
        Dim oDmDev As HGeraXML.ns_evtRemun.EvtRemunDmDev() = Nothing
        Dim oIdeEstabLot As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeEstabLot() = Nothing
        Dim oRemunPerApur As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApur() = Nothing
        Dim oInfoTrabInterm As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoTrabInterm() = Nothing
        ' Holds both the current-period items and the prior-period items, and it is emptied before
        ' each use.
        Dim oItensRemun As HGeraXML.ns_evtRemun.TItemRemuneracao() = Nothing
        Dim oSaudeColDetOper As HGeraXML.ns_evtRemun.TSaudeColDetOper() = Nothing
        Dim oSaudeColDetOperPlano As HGeraXML.ns_evtRemun.TSaudeColDetOperDetPlano() = Nothing

        ' These four buffers build the prior-period branch: an ideADC entry holds idePeriodo
        ' entries, each of which holds ideEstabLot entries, each of which holds remunPerAnt.
        Dim oADC As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeADC() = Nothing
        Dim oIdePeriodo As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeADCIdePeriodo() = Nothing
        Dim oIdeEstabLotADC As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeADCIdePeriodoIdeEstabLot() = Nothing
        Dim oRemunPerAnt As HGeraXML.ns_evtRemun.EvtRemunDmDevIdeADCIdePeriodoIdeEstabLotRemunPerAnt() = Nothing

        ' Set only when GerarArquivo returns 0. After a failed generation it still holds the
        ' previous event's value, but it is not read then, because the result check tests iRetorno
        ' before iRetAssina.
        Dim iRetAssina As Short
        ' The progress step per record, derived from iTotReg below. It stays 0 when the count is
        ' 0.
        Dim vPerc As Double

        ' Starts False, becomes True once rows are found, and goes back to False on any failed
        ' generation or signature. Nothing sets it True again, so one failure decides the final
        ' message.
        Dim bFlagDeuCerto As Boolean
        ' Carries the infoAgNocivo decision from the first item row of an establishment to the
        ' point where remunPerApur is completed, after the health-plan queries.
        Dim bFlagAgNocivo As Boolean
        ' Plays the same role in the prior-period block. It is reset to False before each
        ' establishment's item loop and read once that loop ends.
        Dim bFlagAgNocivoAnt As Boolean

        ' Placed before any database or file work. From here on, every runtime error, including
        ' conversions and array growth, ends in Trata_Erro.
        On Error GoTo Trata_Erro

        Dim sSQL As String = ""
        Dim sSQLExportado As String = ""
        ' One signer and one generator are used for every event of the run. Only CaminhoArquivo
        ' and the call arguments change per record.
        Dim oAssinaXML As New HAssinaXML.ClsAssinaXML
        Dim oGeraXML As New HGeraXML.ClsGeraXML
        ' Receives a New instance for each header record inside the loop.
        Dim eSocial As HGeraXML.ns_evtRemun.eSocial
        ' Starts as a real instance. It is replaced by a New one each time a first item row
        ' qualifies, so each remunPerApur that receives it gets its own object.
        Dim oInfoAgNocivo As New HGeraXML.ns_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
        Dim iRetorno As Short
        Dim sMsg As String = ""
        ' Declared as Integer, while iCount is a Short, so the record count can exceed what iCount
        ' can hold.
        Dim iTotReg As Integer
        ' The 1-based position of the current header record, multiplied by vPerc for the progress
        ' bar.
        Dim iCount As Short
        Dim sCategoriaTrab As String = ""
        ' Refreshed for every header record from its chvIdentificacao.
        Dim sCodCategoria As String = ""
        Dim sMatricula As String = ""

        ' Without the required privilege the method returns without any message.
        If Not CR_f76ChecaUsrPriv((lsUsrPrivInd), CRSegMgr80.crEnumPrivilegios.crPrivFaz, 0) Then
            ' Nothing has been opened or changed yet, so leaving here needs no cleanup.
            Exit Sub
        End If

        ' iFilialResp comes from company eSocial parameter 1. Val turns a non-numeric value
        ' into 0.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' oParFil is a single shared object. Its key fields are set before each MontaSet, and
        ' FilConteudoParam is taken only when Retorno is 0.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Company parameter 10 is read into sMatricula. It is used only to decide whether
        ' natAtividade may be sent, for the values "06", "07", "08", "21" and "22". If the
        ' lookup fails, it stays "" and natAtividade is never sent.
        oParFil.FilNroSequencial = 10
        ' Reads parameter 10 for the responsible branch (iFilialResp), not for the branch of each
        ' record.
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sMatricula = oParFil.FilConteudoParam
        End If

        ' The key is set again in full before the second lookup, because oParFil still holds the
        ' state of the first one.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Company parameter 630 controls whether rows already flagged as transmitted are
        ' skipped ("1"). It falls back to "0" when it cannot be read. The same value is passed
        ' to ESO_ContaReg so the progress count follows the same filter.
        oParFil.FilNroSequencial = 630
        ' Reads parameter 630 under the same company and responsible branch.
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sCategoriaTrab = oParFil.FilConteudoParam
        Else
            sCategoriaTrab = "0"
        End If

        ' lstLista.Text is sliced by position: the first 10 characters are the generation date
        ' and characters 14 to 21 are the 8-character time. The count, the select and the
        ' update all use the same slices, so they must change together.
        iTotReg = ESO_ContaReg(VB.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), HSIS.CodEmpresa, "ESO_S1200_REMUN", sCategoriaTrab)
        ' The guard keeps the division from running with a zero count.
        If iTotReg <> 0 Then
            ' vPerc is the progress step per record. For example, 40 records give 2.5, so
            ' record 10 shows 25. With zero records vPerc stays 0 and the bar only jumps to
            ' 100 at the end.
            vPerc = 100 / iTotReg
        End If

        '-- Preencher os campos
        sSQL = ""
        ' The @, $[...] and % forms are not sent as written. CR_Traduz turns the text into the
        ' statement read from oSQL.CR_SQLGerado, and only that text reaches the connection.
        sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN "
        sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' Restricts the run to event S-1200. The UPDATE below repeats this same filter.
        sSQL = sSQL & " AND Evento = $[S-1200]"
        ' Only with parameter 630 = "1" are already transmitted rows excluded. A null
        ' Exportado counts as not yet transmitted.
        If sCategoriaTrab = "1" Then
            '--> Não traz os registros já transmitidos, dependendo do parâmetro de empresa
            sSQL = sSQL & " AND (Exportado Is Null OR Exportado <> $[" & CR77LibWS_eSocial.sFlagTransmitido_S & "]) "
        End If
        ' When CR_Traduz rejects the statement, the error is shown and the method stops. The
        ' same handling is repeated after every query below.
        If oSQL.CR_Traduz(sSQL, False) Then
            ' The query has no ORDER BY, so the order of events, and therefore of files and of
            ' entries in sMsg, is whatever the database returns.
            oRs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' Every translation failure in this method is reported as 1019 with the caption
            ' "Método: MontaSet". The caption alone does not show which query failed, but the
            ' generated text in the message does.
            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' An empty result leaves bFlagDeuCerto at its default False, so the run ends in the
        ' "no XML generated" warning and CR_f77CtrGerEventoSet is not called.
        If Not oRs.EOF Then
            bFlagDeuCerto = True
            ' Restarts the record position before the first header row.
            iCount = 0
            ' Each pass handles one header record: it builds the event, writes and signs its file,
            ' updates progress, and marks the row only if both file steps succeeded.
            Do While Not oRs.EOF
                '-> Marcar o ESO_S1200_REMUN para não ser reenviado novamente em futuro envio, a menos que seja rejeitado lá na frente
                sSQL = ""
                ' The UPDATE is only composed here. It is kept in sSQLExportado and executed after
                ' generation and signature both succeed, so a failed event stays unmarked and can
                ' be selected again.
                sSQL = sSQL & " UPDATE ESO_S1200_REMUN SET "
                sSQL = sSQL & " Exportado = $[" & CR77LibWS_eSocial.sFlagTransmitido_S & "] "
                sSQL = sSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                sSQL = sSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                sSQL = sSQL & " AND Evento = $[S-1200]"
                ' idEvento narrows the update to the record being exported. Without it, every
                ' S-1200 row of the run would be marked at once.
                sSQL = sSQL & " AND idEvento = $[" & oRs("idEvento").Value & "]"
                If oSQL.CR_Traduz(sSQL, False) Then
                    ' Holds the translated UPDATE for this record until the result check at the
                    ' end of the pass.
                    sSQLExportado = oSQL.CR_SQLGerado
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' A new eSocial object for each record keeps optional groups left unassigned
                ' below (procJudTrab, remunOutrEmpr, infoPerApur) from carrying data over from
                ' the previous worker.
                eSocial = New HGeraXML.ns_evtRemun.eSocial
                ' iCount is a Short, so a run of more than 32767 records overflows on this
                ' increment and control jumps to Trata_Erro.
                iCount = iCount + 1

                ' The category code is used only for the "111" check on intermittent-work
                ' days.
                sCodCategoria = oModObj.CR_f77GetCodCategoriaESocial(CInt(Val(oRs("chvIdentificacao").Value)))
                ' idEvento is read again later for the UPDATE key, the signed file name and the
                ' failure text in sMsg. A null gives an empty Id here and an empty part in the
                ' file name.
                eSocial.evtRemun.Id = If(IsDBNull(oRs("idEvento").Value), "", oRs("idEvento").Value)

                eSocial.evtRemun.ideEvento.indRetif = If(IsDBNull(oRs("indRetificacao").Value), 0, oRs("indRetificacao").Value)
                ' nrRecibo is sent only when indRetificacao is 2; every other value, including
                ' null, sends Empty6 instead. A null indRetificacao becomes 0.
                If Not IsDBNull(oRs("indRetificacao").Value) AndAlso oRs("indRetificacao").Value = 2 Then
                    ' With indRetificacao 2, a null nrRecibo is sent as an empty string.
                    eSocial.evtRemun.ideEvento.nrRecibo = If(IsDBNull(oRs("nrRecibo").Value), "", oRs("nrRecibo").Value)
                Else
                    eSocial.evtRemun.ideEvento.nrRecibo = Empty6
                End If

                ' Null numeric fields in this block become 0 and null text fields become an empty
                ' string, the If(IsDBNull(...)) pattern used throughout the method.
                eSocial.evtRemun.ideEvento.indApuracao = If(IsDBNull(oRs("indApuracao").Value), 0, oRs("indApuracao").Value)
                eSocial.evtRemun.ideEvento.perApur = If(IsDBNull(oRs("perApuracao").Value), "", oRs("perApuracao").Value)
                eSocial.evtRemun.ideEvento.tpAmb = If(IsDBNull(oRs("tpAmb").Value), 0, oRs("tpAmb").Value)
                eSocial.evtRemun.ideEvento.procEmi = If(IsDBNull(oRs("procEmi").Value), 0, oRs("procEmi").Value)
                eSocial.evtRemun.ideEvento.verProc = If(IsDBNull(oRs("verProc").Value), "", oRs("verProc").Value)

                ' The employer identification comes from the stored row, not from the company
                ' parameters read above.
                eSocial.evtRemun.ideEmpregador.tpInsc = If(IsDBNull(oRs("tpInscricao").Value), 0, oRs("tpInscricao").Value)
                eSocial.evtRemun.ideEmpregador.nrInsc = If(IsDBNull(oRs("nrInscricao").Value), "", oRs("nrInscricao").Value)

                eSocial.evtRemun.ideTrabalhador.cpfTrab = If(IsDBNull(oRs("cpfTrab").Value), "", oRs("cpfTrab").Value)
                ' A null or blank NIS becomes Empty6 rather than "", unlike cpfTrab, which
                ' keeps "".
                eSocial.evtRemun.ideTrabalhador.nisTrab = If(IsDBNull(oRs("nisTrab").Value), Empty6, If(oRs("nisTrab").Value = "", Empty6, oRs("nisTrab").Value))

                ' infoInterm is kept only when a day count exists and the worker's category
                ' code is "111". Otherwise the whole group is set to Nothing.
                If Not IsDBNull(oRs("infQtdDiasTrabInterm").Value) Then
                    If sCodCategoria = "111" Then
                        ' The day count is converted with CType to Short before it is assigned.
                        eSocial.evtRemun.ideTrabalhador.infoInterm.qtdDiasInterm = CType(oRs("infQtdDiasTrabInterm").Value, Short)
                    Else
                        ' Clears infoInterm for every category other than "111", even when a day
                        ' count exists.
                        eSocial.evtRemun.ideTrabalhador.infoInterm = Nothing
                    End If
                Else
                    ' Without a day count, infoInterm is cleared whatever the category.
                    eSocial.evtRemun.ideTrabalhador.infoInterm = Nothing
                End If

                '----------------------------- infoMV (Info Mutação de Vínculo)
                If Not IsDBNull(oRs("indMV").Value) Then
                    ' An indMV of 0 is handled like null, and infoMV is cleared in both cases.
                    If oRs("indMV").Value <> 0 Then
                        eSocial.evtRemun.ideTrabalhador.infoMV.indMV = If(IsDBNull(oRs("indMV").Value), 0, oRs("indMV").Value)

                        ' Outside-employer rows are read only when indMV is non-zero.
                        sSQL = ""
                        sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_OUTR_REM_MV "
                        sSQL = sSQL & " WHERE DataGeracao = @" & oRs("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & oRs("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & oRs("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND CpfTrab = $[" & oRs("cpfTrab").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & oRs("Competencia").Value
                        If oSQL.CR_Traduz(sSQL, False) Then
                            oRsComp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                        ' Outside-employer rows follow the same keys as the worker record:
                        ' date, time, company, CPF and competence.
                        If Not oRsComp.EOF Then
                            ' Redim6 to (0, -1) empties the array so that UBound6 returns -1.
                            ' Each RedimPreserve6 below then grows it by one, and UBound6
                            ' addresses the element just added. The same pattern is used for
                            ' every array in this method.
                            Redim6(oRemunOutrasEmp, 0, -1)
                            Do While Not oRsComp.EOF
                                ' Adds the next element, and UBound6 then points at it for the
                                ' four assignments that follow.
                                RedimPreserve6(oRemunOutrasEmp, 0, UBound6(oRemunOutrasEmp, 1) + 1)
                                oRemunOutrasEmp(UBound6(oRemunOutrasEmp, 1)).tpInsc = If(IsDBNull(oRsComp("OutrRemTpInsc").Value), 0, oRsComp("OutrRemTpInsc").Value)
                                oRemunOutrasEmp(UBound6(oRemunOutrasEmp, 1)).nrInsc = If(IsDBNull(oRsComp("OutrRemNrInsc").Value), "", oRsComp("OutrRemNrInsc").Value)
                                oRemunOutrasEmp(UBound6(oRemunOutrasEmp, 1)).codCateg = If(IsDBNull(oRsComp("codCateg").Value), 0, oRsComp("codCateg").Value)
                                ' Every monetary value in this method passes through
                                ' ESO_Valida_Valor with 2 before it is assigned. A null skips the
                                ' call and becomes 0.
                                oRemunOutrasEmp(UBound6(oRemunOutrasEmp, 1)).vlrRemunOE = If(IsDBNull(oRsComp("OutrRemVlrRemunOE").Value), 0, ESO_Valida_Valor(oRsComp("OutrRemVlrRemunOE").Value, 2))

                                oRsComp.MoveNext()
                            Loop
                            ' Assigned only when rows exist. With a non-zero indMV and no rows,
                            ' infoMV keeps indMV alone. oRemunOutrasEmp keeps its earlier content
                            ' then, but it is not assigned.
                            eSocial.evtRemun.ideTrabalhador.infoMV.remunOutrEmpr = oRemunOutrasEmp
                        End If
                    Else
                        eSocial.evtRemun.ideTrabalhador.infoMV = Nothing
                    End If
                Else
                    eSocial.evtRemun.ideTrabalhador.infoMV = Nothing

                End If
                '----------------------------- Fim infoMV (Info Mutação de Vínculo)

                If Not IsDBNull(oRs("infComplNmTrab").Value) AndAlso oRs("infComplNmTrab").Value <> "" Then
                    ' infoComplem is filled only when a non-blank complementary name exists. The
                    ' birth date goes through ESO_Valida_Data before CDate.
                    eSocial.evtRemun.ideTrabalhador.infoComplem.nmTrab = If(IsDBNull(oRs("infComplNmTrab").Value), "", oRs("infComplNmTrab").Value)
                    eSocial.evtRemun.ideTrabalhador.infoComplem.dtNascto = CDate(If(IsDBNull(oRs("infComplDtNascto").Value), Empty6, ESO_Valida_Data(oRs("infComplDtNascto").Value)))

                    ' sucessaoVinc needs a non-blank cnpjEmpregAnt. A null or blank value clears
                    ' it, while nmTrab and dtNascto are still set.
                    If Not IsDBNull(oRs("cnpjEmpregAnt").Value) Then
                        If oRs("cnpjEmpregAnt").Value <> "" Then
                            ' A null tpInscAnt becomes an empty string, not 0.
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc.tpInscAnt = If(IsDBNull(oRs("tpInscAnt").Value), "", oRs("tpInscAnt").Value)
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc.cnpjEmpregAnt = If(IsDBNull(oRs("cnpjEmpregAnt").Value), "", oRs("cnpjEmpregAnt").Value)
                            ' matricAnt and obsInfoCompl, when null or blank, become Empty6
                            ' rather than "".
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc.matricAnt = If(IsDBNull(oRs("matricAnt").Value), Empty6, If(oRs("matricAnt").Value = "", Empty6, oRs("matricAnt").Value))
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc.dtAdm = CDate(If(IsDBNull(oRs("dtAdm").Value), Empty6, ESO_Valida_Data(oRs("dtAdm").Value)))
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc.observacao = If(IsDBNull(oRs("obsInfoCompl").Value), Empty6, If(oRs("obsInfoCompl").Value = "", Empty6, oRs("obsInfoCompl").Value))

                        Else
                            eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc = Nothing
                        End If
                    Else
                        eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc = Nothing
                    End If
                Else
                    eSocial.evtRemun.ideTrabalhador.infoComplem.sucessaoVinc = Nothing
                    ' sucessaoVinc is cleared first, and then the whole infoComplem group is
                    ' cleared.
                    eSocial.evtRemun.ideTrabalhador.infoComplem = Nothing
                End If

                sSQL = ""
                ' Judicial-process rows use the same worker-record keys as the outside-employer
                ' rows.
                sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_PROC_JUDICIAL "
                sSQL = sSQL & " WHERE DataGeracao = @" & oRs("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & oRs("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & oRs("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND CpfTrab = $[" & oRs("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & oRs("Competencia").Value
                If oSQL.CR_Traduz(sSQL, False) Then
                    oRsADC = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
                ' With no judicial-process rows, procJudTrab is not assigned. oProcJudTrab is
                ' reset only when rows exist, but is assigned only in that same branch.
                If Not oRsADC.EOF Then
                    Redim6(oProcJudTrab, 0, -1)
                    Do While Not oRsADC.EOF
                        RedimPreserve6(oProcJudTrab, 0, UBound6(oProcJudTrab, 1) + 1)
                        ' A null tpTrib becomes 0 and a null process number becomes an empty
                        ' string.
                        oProcJudTrab(UBound6(oProcJudTrab, 1)).tpTrib = If(IsDBNull(oRsADC("ProcJudTpTrib").Value), 0, oRsADC("ProcJudTpTrib").Value)
                        oProcJudTrab(UBound6(oProcJudTrab, 1)).nrProcJud = If(IsDBNull(oRsADC("ProcJudNrProcJud").Value), "", oRsADC("ProcJudNrProcJud").Value)
                        ' A null codSusp is sent as 0.
                        oProcJudTrab(UBound6(oProcJudTrab, 1)).codSusp = If(IsDBNull(oRsADC("ProcJudCodSusp").Value), 0, If(oRsADC("ProcJudCodSusp").Value = 0, 0, oRsADC("ProcJudCodSusp").Value))

                        oRsADC.MoveNext()
                    Loop
                    ' Assigned directly, without CloneArray6.
                    eSocial.evtRemun.ideTrabalhador.procJudTrab = oProcJudTrab
                End If

                sSQL = ""
                ' Returns one row per payment demonstrative (ideRecPgto) of this worker and
                ' competence.
                sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_REC "
                sSQL = sSQL & " WHERE DataGeracao = @" & oRs("DataGeracao").Value
                sSQL = sSQL & " AND HoraGeracao = $[" & oRs("HoraGeracao").Value & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & oRs("CodEmpresa").Value & "]"
                sSQL = sSQL & " AND CpfTrab = $[" & oRs("cpfTrab").Value & "]"
                sSQL = sSQL & " AND Competencia = %" & oRs("Competencia").Value
                ' This ORDER BY fixes the order of the dmDev entries in the file, by
                ' ideRecPgto within the worker and competence.
                sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                If oSQL.CR_Traduz(sSQL, False) Then
                    oRsDmDev = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                Else
                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
                ' Emptied before the EOF test, so a worker with no demonstratives still gets an
                ' empty dmDev array when it is assigned after the loop.
                Redim6(oDmDev, 0, -1)
                If Not oRsDmDev.EOF Then
                    Do While Not oRsDmDev.EOF
                        RedimPreserve6(oDmDev, 0, UBound6(oDmDev, 1) + 1)

                        ' A null ideRecPgto becomes an empty ideDmDev.
                        oDmDev(UBound6(oDmDev, 1)).ideDmDev = If(IsDBNull(oRsDmDev("ideRecPgto").Value), "", oRsDmDev("ideRecPgto").Value)
                        oDmDev(UBound6(oDmDev, 1)).codCateg = If(IsDBNull(oRsDmDev("CodCateg").Value), 0, oRsDmDev("CodCateg").Value)

                        ' infoComplCont is built only when a CBO code is present; otherwise
                        ' the whole group is Nothing.
                        If Not IsDBNull(oRsDmDev("infComplCodCBO").Value) AndAlso oRsDmDev("infComplCodCBO").Value <> "" Then

                            ' codCBO is already known to be non-null and non-blank here, from the
                            ' test above.
                            oDmDev(UBound6(oDmDev, 1)).infoComplCont.codCBO = If(IsDBNull(oRsDmDev("infComplCodCBO").Value), "", oRsDmDev("infComplCodCBO").Value)

                            ' natAtividade is flagged as specified only for those parameter-10
                            ' values and only when it is non-zero. In every other case the
                            ' flag is False.
                            If sMatricula = "06" Or sMatricula = "07" Or sMatricula = "08" Or sMatricula = "21" Or sMatricula = "22" Then
                                If Not IsDBNull(oRsDmDev("infComplNatAtividade").Value) Then
                                    If oRsDmDev("infComplNatAtividade").Value <> 0 Then
                                        oDmDev(UBound6(oDmDev, 1)).infoComplCont.natAtividadeSpecified = True
                                        ' This line runs only for a non-null, non-zero value, so
                                        ' its Empty6 fallbacks are not reached.
                                        oDmDev(UBound6(oDmDev, 1)).infoComplCont.natAtividade = If(IsDBNull(oRsDmDev("infComplNatAtividade").Value), Empty6, If(oRsDmDev("infComplNatAtividade").Value = 0, Empty6, oRsDmDev("infComplNatAtividade").Value))
                                    Else
                                        oDmDev(UBound6(oDmDev, 1)).infoComplCont.natAtividadeSpecified = False
                                    End If
                                Else
                                    oDmDev(UBound6(oDmDev, 1)).infoComplCont.natAtividadeSpecified = False
                                End If
                            Else
                                oDmDev(UBound6(oDmDev, 1)).infoComplCont.natAtividadeSpecified = False
                            End If

                            ' A qtdDiasTrab of zero is treated like null and becomes Empty6.
                            oDmDev(UBound6(oDmDev, 1)).infoComplCont.qtdDiasTrab = If(IsDBNull(oRsDmDev("infComplQtdDiasTrab").Value), Empty6, If(oRsDmDev("infComplQtdDiasTrab").Value = 0, Empty6, oRsDmDev("infComplQtdDiasTrab").Value))
                        Else
                            ' A null or blank CBO clears infoComplCont, so natAtividade and
                            ' qtdDiasTrab are not set either.
                            oDmDev(UBound6(oDmDev, 1)).infoComplCont = Nothing
                        End If

                        sSQL = ""
                        ' DISTINCT includes qtdDiasAv, so one establishment/lotação with two
                        ' different qtdDiasAv values in its items gives two ideEstabLot
                        ' entries. For example, the same lotação with qtdDiasAv 0 and 5
                        ' produces two entries.
                        sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, qtdDiasAv "
                        ' The items table is read twice: here for its distinct groups, and then
                        ' once per group for the rows themselves.
                        sSQL = sSQL & " FROM ESO_S1200_REMUN_REC_ITENS "
                        ' The keys come from the demonstrative row. ideRecPgto and CodPessoa below
                        ' restrict the result to that demonstrative.
                        sSQL = sSQL & " WHERE DataGeracao = @" & oRsDmDev("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & oRsDmDev("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & oRsDmDev("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND CpfTrab = $[" & oRsDmDev("cpfTrab").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & oRsDmDev("Competencia").Value
                        sSQL = sSQL & " AND ideRecPgto = $[" & oRsDmDev("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND CodPessoa = %" & oRsDmDev("CodPessoa").Value

                        ' This ORDER BY fixes the order of ideEstabLot entries: inscription type,
                        ' then number, then lotação, then qtdDiasAv.
                        sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, qtdDiasAv"

                        If oSQL.CR_Traduz(sSQL, False) Then
                            oRsRemunPerApur = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' Emptied for each demonstrative, so establishments from one ideRecPgto
                        ' never reach the next.
                        Redim6(oIdeEstabLot, 0, -1)
                        If Not oRsRemunPerApur.EOF Then
                            Do While Not oRsRemunPerApur.EOF
                                RedimPreserve6(oIdeEstabLot, 0, UBound6(oIdeEstabLot, 1) + 1)

                                ' qtdDiasAvSpecified is True only for a non-null, non-zero
                                ' qtdDiasAv. Both 0 and null give False, and the value becomes
                                ' Empty6.
                                If Not IsDBNull(oRsRemunPerApur("qtdDiasAv").Value) Then
                                    If oRsRemunPerApur("qtdDiasAv").Value <> 0 Then
                                        oIdeEstabLot(UBound6(oIdeEstabLot, 1)).qtdDiasAvSpecified = True
                                    Else
                                        oIdeEstabLot(UBound6(oIdeEstabLot, 1)).qtdDiasAvSpecified = False
                                    End If
                                Else
                                    oIdeEstabLot(UBound6(oIdeEstabLot, 1)).qtdDiasAvSpecified = False
                                End If

                                ' A null tpInsc becomes 0, and a null number or lotação becomes an
                                ' empty string.
                                oIdeEstabLot(UBound6(oIdeEstabLot, 1)).tpInsc = If(IsDBNull(oRsRemunPerApur("ideEstabLotTpInsc").Value), 0, oRsRemunPerApur("ideEstabLotTpInsc").Value)
                                oIdeEstabLot(UBound6(oIdeEstabLot, 1)).nrInsc = If(IsDBNull(oRsRemunPerApur("ideEstabLotNrInsc").Value), "", oRsRemunPerApur("ideEstabLotNrInsc").Value)
                                oIdeEstabLot(UBound6(oIdeEstabLot, 1)).codLotacao = If(IsDBNull(oRsRemunPerApur("ideEstabLotCodLotacao").Value), "", oRsRemunPerApur("ideEstabLotCodLotacao").Value)

                                oIdeEstabLot(UBound6(oIdeEstabLot, 1)).qtdDiasAv = If(IsDBNull(oRsRemunPerApur("qtdDiasAv").Value), Empty6, If(oRsRemunPerApur("qtdDiasAv").Value = 0, Empty6, oRsRemunPerApur("qtdDiasAv").Value))

                                '-> Entrar nas tags de remuneração do item para trazer
                                sSQL = ""
                                ' This item query filters by establishment/lotação and by
                                ' qtdDiasAv, so each ideEstabLot entry receives only its own
                                ' items.
                                sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_REC_ITENS "
                                sSQL = sSQL & " WHERE DataGeracao = @" & oRsDmDev("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & oRsDmDev("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & oRsDmDev("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND CpfTrab = $[" & oRsDmDev("cpfTrab").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & oRsDmDev("Competencia").Value
                                sSQL = sSQL & " AND ideRecPgto = $[" & oRsDmDev("ideRecPgto").Value & "]"
                                sSQL = sSQL & " AND CodPessoa = %" & oRsDmDev("CodPessoa").Value
                                ' The group columns are taken from the distinct row, so the items
                                ' fetched match the current ideEstabLot exactly.
                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & oRsRemunPerApur("ideEstabLotTpInsc").Value
                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & oRsRemunPerApur("ideEstabLotNrInsc").Value & "]"
                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & oRsRemunPerApur("ideEstabLotCodLotacao").Value & "]"
                                ' A null qtdDiasAv needs Is Null, because an equality test against
                                ' null never matches in SQL.
                                If IsDBNull(oRsRemunPerApur("qtdDiasAv").Value) Then
                                    sSQL = sSQL & " AND qtdDiasAv Is Null"
                                Else
                                    sSQL = sSQL & " AND qtdDiasAv = %" & oRsRemunPerApur("qtdDiasAv").Value
                                End If
                                ' Items within the group are ordered by IdeChaveLocal and then by
                                ' CodRubr.
                                sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto, IdeChaveLocal, CodRubr "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    oRsItemRemun = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If
                                ' These three buffers are reset for every
                                ' establishment/lotação. oRemunPerApur gets at most one
                                ' element here: exactly one when items exist, none otherwise.
                                ' All later UBound6(oRemunPerApur, 1) references point at that
                                ' single entry.
                                Redim6(oItensRemun, 0, -1)
                                Redim6(oInfoTrabInterm, 0, -1)
                                Redim6(oRemunPerApur, 0, -1)
                                ' With no item rows, the three buffers stay empty and this whole
                                ' block is skipped, including the agent and convocation checks.
                                If Not oRsItemRemun.EOF Then
                                    ' grauExp and indSimples are taken from the first item row
                                    ' only, before the item loop moves the cursor. Categories
                                    ' whose code begins with "4" never get infoAgNocivo, the
                                    ' same rule as in the prior-period block.
                                    If Not IsDBNull(oRsItemRemun("grauExp").Value) Then
                                        If oRsItemRemun("grauExp").Value <> 0 Then
                                            If Not IsDBNull(oRsDmDev("codCateg").Value) Then
                                                If Not VB.Left(oRsDmDev("codCateg").Value, 1) = "4" Then
                                                    oInfoAgNocivo = New HGeraXML.ns_evtRemun.EvtRemunDmDevIdeEstabLotRemunPerApurInfoAgNocivo
                                                    oInfoAgNocivo.grauExp = If(IsDBNull(oRsItemRemun("grauExp").Value), 0, oRsItemRemun("grauExp").Value)
                                                    bFlagAgNocivo = True
                                                Else
                                                    bFlagAgNocivo = False
                                                End If
                                            Else
                                                bFlagAgNocivo = False
                                            End If
                                        Else
                                            bFlagAgNocivo = False
                                        End If
                                    Else
                                        bFlagAgNocivo = False
                                    End If

                                    '-- Preencher matrícula
                                    If Not IsDBNull(oRsDmDev("codCateg").Value) Then
                                        If Not VB.Left(oRsDmDev("codCateg").Value, 1) = "4" Then
                                            ' When items exist, each of the three branches below
                                            ' adds exactly one element, so oRemunPerApur ends this
                                            ' block with one entry.
                                            RedimPreserve6(oRemunPerApur, 0, UBound6(oRemunPerApur, 1) + 1)
                                            ' For categories not starting with "4", a matricula
                                            ' that is null, "0" or "" becomes Empty6. Categories
                                            ' starting with "4", or a null category, always get
                                            ' Empty6.
                                            oRemunPerApur(UBound6(oRemunPerApur, 1)).matricula = If(IsDBNull(oRsDmDev("MatrESocial").Value), Empty6, If(oRsDmDev("MatrESocial").Value = "0", Empty6, If(oRsDmDev("MatrESocial").Value = "", Empty6, oRsDmDev("MatrESocial").Value)))

                                            ' indSimples is flagged only when non-zero. Zero and
                                            ' null are treated alike.
                                            If Not IsDBNull(oRsItemRemun("indSimples").Value) Then
                                                ' Like the matricula, indSimples is taken from the
                                                ' first item row and applies to the whole
                                                ' remunPerApur.
                                                If oRsItemRemun("indSimples").Value <> 0 Then
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = True
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimples = If(IsDBNull(oRsItemRemun("indSimples").Value), Empty6, If(oRsItemRemun("indSimples").Value = 0, Empty6, oRsItemRemun("indSimples").Value))
                                                Else
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                                End If
                                            Else
                                                oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                            End If
                                        Else
                                            ' For a category starting with "4", matricula is
                                            ' Empty6, but indSimples is filled by the same rule as
                                            ' above.
                                            RedimPreserve6(oRemunPerApur, 0, UBound6(oRemunPerApur, 1) + 1)
                                            oRemunPerApur(UBound6(oRemunPerApur, 1)).matricula = Empty6
                                            If Not IsDBNull(oRsItemRemun("indSimples").Value) Then
                                                If oRsItemRemun("indSimples").Value <> 0 Then
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = True
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimples = If(IsDBNull(oRsItemRemun("indSimples").Value), Empty6, If(oRsItemRemun("indSimples").Value = 0, Empty6, oRsItemRemun("indSimples").Value))
                                                Else
                                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                                End If
                                            Else
                                                oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                            End If
                                        End If
                                    Else
                                        '-> Idêntico ao bloco acima, apenas anulando o conteúdo da matrícula
                                        RedimPreserve6(oRemunPerApur, 0, UBound6(oRemunPerApur, 1) + 1)
                                        ' With a null category the result matches the "4" branch.
                                        oRemunPerApur(UBound6(oRemunPerApur, 1)).matricula = Empty6
                                        If Not IsDBNull(oRsItemRemun("indSimples").Value) Then
                                            If oRsItemRemun("indSimples").Value <> 0 Then
                                                oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = True
                                                oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimples = If(IsDBNull(oRsItemRemun("indSimples").Value), Empty6, If(oRsItemRemun("indSimples").Value = 0, Empty6, oRsItemRemun("indSimples").Value))
                                            Else
                                                oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                            End If
                                        Else
                                            oRemunPerApur(UBound6(oRemunPerApur, 1)).indSimplesSpecified = False
                                        End If
                                    End If

                                    ' Up to ten convocation codes (codConv0 to codConv9) are
                                    ' read from the first item row only. Each non-blank one
                                    ' adds an infoTrabInterm entry in column order, and blanks
                                    ' are skipped. For example, codConv0 = "A", codConv1 = ""
                                    ' and codConv2 = "B" give two entries: A, then B.
                                    If Not IsDBNull(oRsItemRemun("codConv0").Value) Then
                                        ' A non-null, non-blank codConv0 becomes the first
                                        ' infoTrabInterm entry. Each later column appends only
                                        ' when it too is non-null and non-blank.
                                        If oRsItemRemun("codConv0").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv0").Value), "", oRsItemRemun("codConv0").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv1").Value) Then
                                        If oRsItemRemun("codConv1").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv1").Value), "", oRsItemRemun("codConv1").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv2").Value) Then
                                        If oRsItemRemun("codConv2").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv2").Value), "", oRsItemRemun("codConv2").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv3").Value) Then
                                        If oRsItemRemun("codConv3").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv3").Value), "", oRsItemRemun("codConv3").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv4").Value) Then
                                        If oRsItemRemun("codConv4").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv4").Value), "", oRsItemRemun("codConv4").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv5").Value) Then
                                        If oRsItemRemun("codConv5").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv5").Value), "", oRsItemRemun("codConv5").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv6").Value) Then
                                        If oRsItemRemun("codConv6").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv6").Value), "", oRsItemRemun("codConv6").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv7").Value) Then
                                        If oRsItemRemun("codConv7").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv7").Value), "", oRsItemRemun("codConv7").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv8").Value) Then
                                        If oRsItemRemun("codConv8").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv8").Value), "", oRsItemRemun("codConv8").Value)
                                        End If
                                    End If
                                    If Not IsDBNull(oRsItemRemun("codConv9").Value) Then
                                        If oRsItemRemun("codConv9").Value <> "" Then
                                            RedimPreserve6(oInfoTrabInterm, 0, UBound6(oInfoTrabInterm, 1) + 1)
                                            oInfoTrabInterm(UBound6(oInfoTrabInterm, 1)).codConv = If(IsDBNull(oRsItemRemun("codConv9").Value), "", oRsItemRemun("codConv9").Value)
                                        End If
                                    End If

                                    ' Items follow the query order, IdeChaveLocal then
                                    ' CodRubr, and that order is kept in the file.
                                    Do While Not oRsItemRemun.EOF
                                        ' Each item row adds one itensRemun entry.
                                        RedimPreserve6(oItensRemun, 0, UBound6(oItensRemun, 1) + 1)

                                        ' Each Specified flag is True only for a non-null,
                                        ' non-zero value, and otherwise the matching value becomes
                                        ' Empty6. For example, qtdRubr 0 gives qtdRubrSpecified
                                        ' False and qtdRubr Empty6.
                                        If Not IsDBNull(oRsItemRemun("qtdRubr").Value) Then
                                            If oRsItemRemun("qtdRubr").Value <> 0 Then
                                                oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = True
                                            Else
                                                oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = False
                                            End If
                                        Else
                                            oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = False
                                        End If

                                        If Not IsDBNull(oRsItemRemun("fatorRubr").Value) Then
                                            If oRsItemRemun("fatorRubr").Value <> 0 Then
                                                oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = True
                                            Else
                                                oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = False
                                            End If
                                        Else
                                            oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = False
                                        End If

                                        If Not IsDBNull(oRsItemRemun("vrUnit").Value) Then
                                            If oRsItemRemun("vrUnit").Value <> 0 Then
                                                oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = True
                                            Else
                                                oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = False
                                            End If
                                        Else
                                            oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = False
                                        End If

                                        ' A null codRubr becomes an empty string.
                                        oItensRemun(UBound6(oItensRemun, 1)).codRubr = If(IsDBNull(oRsItemRemun("codRubr").Value), "", oRsItemRemun("codRubr").Value)
                                        ' Here a null or blank ideTabRubr is sent as an empty
                                        ' string. The prior-period block uses Empty6 instead.
                                        oItensRemun(UBound6(oItensRemun, 1)).ideTabRubr = If(IsDBNull(oRsItemRemun("ideTabRubr").Value), "", If(oRsItemRemun("ideTabRubr").Value = "", "", oRsItemRemun("ideTabRubr").Value))
                                        ' Non-zero quantities, factors and unit values go through
                                        ' ESO_Valida_Valor with 2.
                                        oItensRemun(UBound6(oItensRemun, 1)).qtdRubr = If(IsDBNull(oRsItemRemun("qtdRubr").Value), Empty6, If(oRsItemRemun("qtdRubr").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("qtdRubr").Value, 2)))
                                        oItensRemun(UBound6(oItensRemun, 1)).fatorRubr = If(IsDBNull(oRsItemRemun("fatorRubr").Value), Empty6, If(oRsItemRemun("fatorRubr").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("fatorRubr").Value, 2)))
                                        oItensRemun(UBound6(oItensRemun, 1)).vrUnit = If(IsDBNull(oRsItemRemun("vrUnit").Value), Empty6, If(oRsItemRemun("vrUnit").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("vrUnit").Value, 2)))

                                        ' vrRubr is always sent; a null becomes 0.
                                        oItensRemun(UBound6(oItensRemun, 1)).vrRubr = If(IsDBNull(oRsItemRemun("vrRubr").Value), 0, ESO_Valida_Valor(oRsItemRemun("vrRubr").Value, 2))

                                        ' Once this loop ends, oRsItemRemun sits at EOF. The
                                        ' group's first-row values were already taken above.
                                        oRsItemRemun.MoveNext()
                                    Loop
                                    ' Attached only when items exist.
                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).itensRemun = CloneArray6(oItensRemun, False)
                                End If

                                '-- Preencher Saude Coletiva
                                sSQL = ""
                                ' Reads the health-plan operators for the same demonstrative and
                                ' establishment/lotação.
                                sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOP "
                                sSQL = sSQL & " WHERE DataGeracao = @" & oRsDmDev("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & oRsDmDev("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & oRsDmDev("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND CpfTrab = $[" & oRsDmDev("cpfTrab").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & oRsDmDev("Competencia").Value
                                sSQL = sSQL & " AND ideRecPgto = $[" & oRsDmDev("ideRecPgto").Value & "]"
                                sSQL = sSQL & " AND CodPessoa = %" & oRsDmDev("CodPessoa").Value
                                ' qtdDiasAv is not part of this filter. When one lotação yields
                                ' two ideEstabLot entries with different qtdDiasAv, both receive
                                ' the same operator rows.
                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & oRsRemunPerApur("ideEstabLotTpInsc").Value
                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & oRsRemunPerApur("ideEstabLotNrInsc").Value & "]"
                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & oRsRemunPerApur("ideEstabLotCodLotacao").Value & "]"
                                sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                                If oSQL.CR_Traduz(sSQL, False) Then
                                    oRsSaudeColDetOper = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' infoSaudeColet is assigned only when at least one operator
                                ' row exists.
                                If Not oRsSaudeColDetOper.EOF Then
                                    ' Emptied only when operators exist, and attached only in that
                                    ' same branch.
                                    Redim6(oSaudeColDetOper, 0, -1)
                                    Do While Not oRsSaudeColDetOper.EOF
                                        RedimPreserve6(oSaudeColDetOper, 0, UBound6(oSaudeColDetOper, 1) + 1)

                                        ' A null vrPgTit becomes 0.
                                        oSaudeColDetOper(UBound6(oSaudeColDetOper, 1)).cnpjOper = If(IsDBNull(oRsSaudeColDetOper("cnpjOper").Value), "", oRsSaudeColDetOper("cnpjOper").Value)
                                        oSaudeColDetOper(UBound6(oSaudeColDetOper, 1)).regANS = If(IsDBNull(oRsSaudeColDetOper("regANS").Value), "", oRsSaudeColDetOper("regANS").Value)
                                        oSaudeColDetOper(UBound6(oSaudeColDetOper, 1)).vrPgTit = If(IsDBNull(oRsSaudeColDetOper("vrPgTit").Value), 0, ESO_Valida_Valor(oRsSaudeColDetOper("vrPgTit").Value, 2))

                                        sSQL = ""
                                        sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOPDP "
                                        ' Dependants are keyed by the operator row's own columns
                                        ' plus cnpjOper, so each operator gets only its own
                                        ' dependants.
                                        sSQL = sSQL & " WHERE DataGeracao = @" & oRsSaudeColDetOper("DataGeracao").Value
                                        sSQL = sSQL & " AND HoraGeracao = $[" & oRsSaudeColDetOper("HoraGeracao").Value & "]"
                                        sSQL = sSQL & " AND CodEmpresa = $[" & oRsSaudeColDetOper("CodEmpresa").Value & "]"
                                        sSQL = sSQL & " AND CpfTrab = $[" & oRsSaudeColDetOper("cpfTrab").Value & "]"
                                        sSQL = sSQL & " AND Competencia = %" & oRsSaudeColDetOper("Competencia").Value
                                        sSQL = sSQL & " AND CodPessoa = %" & oRsSaudeColDetOper("CodPessoa").Value
                                        sSQL = sSQL & " AND ideEstabLotTpInsc = %" & oRsSaudeColDetOper("ideEstabLotTpInsc").Value
                                        sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & oRsSaudeColDetOper("ideEstabLotNrInsc").Value & "]"
                                        sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & oRsSaudeColDetOper("ideEstabLotCodLotacao").Value & "]"
                                        sSQL = sSQL & " AND cnpjOper = $[" & oRsSaudeColDetOper("cnpjOper").Value & "]"
                                        sSQL = sSQL & " AND ideRecPgto = $[" & oRsSaudeColDetOper("ideRecPgto").Value & "]"
                                        sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                                        If oSQL.CR_Traduz(sSQL, False) Then
                                            oRsSaudeColDetOperDetPlano = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                        Else
                                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                            Exit Sub
                                        End If

                                        ' The dependant list is reset for each operator.
                                        ' detPlano is assigned only when that operator has
                                        ' dependants.
                                        Redim6(oSaudeColDetOperPlano, 0, -1)
                                        If Not oRsSaudeColDetOperDetPlano.EOF Then
                                            Do While Not oRsSaudeColDetOperDetPlano.EOF
                                                RedimPreserve6(oSaudeColDetOperPlano, 0, UBound6(oSaudeColDetOperPlano, 1) + 1)
                                                ' A null tpDep becomes an empty string.
                                                oSaudeColDetOperPlano(UBound6(oSaudeColDetOperPlano, 1)).tpDep = If(IsDBNull(oRsSaudeColDetOperDetPlano("tpDep").Value), "", oRsSaudeColDetOperDetPlano("tpDep").Value)
                                                ' A blank or null dependant CPF becomes Empty6. The
                                                ' birth date goes through ESO_Valida_Data before
                                                ' CDate.
                                                oSaudeColDetOperPlano(UBound6(oSaudeColDetOperPlano, 1)).cpfDep = If(IsDBNull(oRsSaudeColDetOperDetPlano("cpfDep").Value), Empty6, If(oRsSaudeColDetOperDetPlano("cpfDep").Value = "", Empty6, oRsSaudeColDetOperDetPlano("cpfDep").Value))
                                                oSaudeColDetOperPlano(UBound6(oSaudeColDetOperPlano, 1)).nmDep = If(IsDBNull(oRsSaudeColDetOperDetPlano("nmDep").Value), "", oRsSaudeColDetOperDetPlano("nmDep").Value)
                                                oSaudeColDetOperPlano(UBound6(oSaudeColDetOperPlano, 1)).dtNascto = CDate(ESO_Valida_Data(If(IsDBNull(oRsSaudeColDetOperDetPlano("dtNasctoDep").Value), Empty6, oRsSaudeColDetOperDetPlano("dtNasctoDep").Value)))
                                                ' A null vlrPgDep becomes 0.
                                                oSaudeColDetOperPlano(UBound6(oSaudeColDetOperPlano, 1)).vlrPgDep = If(IsDBNull(oRsSaudeColDetOperDetPlano("vlrPgDep").Value), 0, ESO_Valida_Valor(oRsSaudeColDetOperDetPlano("vlrPgDep").Value, 2))


                                                oRsSaudeColDetOperDetPlano.MoveNext()
                                            Loop

                                            ' Assigned directly to the current operator, without
                                            ' CloneArray6.
                                            oSaudeColDetOper(UBound6(oSaudeColDetOper, 1)).detPlano = oSaudeColDetOperPlano
                                        End If

                                        ' Moves to the next operator, and the dependant query runs
                                        ' again for it.
                                        oRsSaudeColDetOper.MoveNext()

                                    Loop
                                    ' Attached to the single remunPerApur element of this group.
                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).infoSaudeColet = CloneArray6(oSaudeColDetOper, False)
                                End If

                                ' infoAgNocivo is attached only when the first item row passed
                                ' the grauExp and category checks above.
                                If bFlagAgNocivo Then
                                    ' The object attached here is the one created for this group's
                                    ' first item row.
                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).infoAgNocivo = oInfoAgNocivo
                                Else
                                    oRemunPerApur(UBound6(oRemunPerApur, 1)).infoAgNocivo = Nothing
                                End If

                                ' Assigned even when no codConv was filled, in which case the
                                ' array is empty.
                                oRemunPerApur(UBound6(oRemunPerApur, 1)).infoTrabInterm = CloneArray6(oInfoTrabInterm, False)

                                ' Completes the current ideEstabLot with its one-element
                                ' remunPerApur.
                                oIdeEstabLot(UBound6(oIdeEstabLot, 1)).remunPerApur = CloneArray6(oRemunPerApur, False)
                                ' Moves to the next establishment/lotação group of the same
                                ' demonstrative.
                                oRsRemunPerApur.MoveNext()
                            Loop


                            ' infoPerApur is assigned only when at least one
                            ' establishment/lotação was found for the demonstrative.
                            oDmDev(UBound6(oDmDev, 1)).infoPerApur = CloneArray6(oIdeEstabLot, False)

                        End If

                        '-- Remuneração referente a periodos anteriores
                        sSQL = ""
                        ' Prior-period rows are keyed by the worker record (date, time,
                        ' company, CPF, competence) plus the demonstrative's ideRecPgto and
                        ' CodPessoa. Each row becomes one ideADC entry.
                        sSQL = sSQL & " SELECT * FROM ESO_S1200_REMUN_REC_PA "
                        ' The worker keys come from oRs here, while ideRecPgto and CodPessoa come
                        ' from oRsDmDev.
                        sSQL = sSQL & " WHERE DataGeracao = @" & oRs("DataGeracao").Value
                        sSQL = sSQL & " AND HoraGeracao = $[" & oRs("HoraGeracao").Value & "]"
                        sSQL = sSQL & " AND CodEmpresa = $[" & oRs("CodEmpresa").Value & "]"
                        sSQL = sSQL & " AND CpfTrab = $[" & oRs("cpfTrab").Value & "]"
                        sSQL = sSQL & " AND Competencia = %" & oRs("Competencia").Value
                        sSQL = sSQL & " AND ideRecPgto = $[" & oRsDmDev("ideRecPgto").Value & "]"
                        sSQL = sSQL & " AND CodPessoa = %" & oRsDmDev("CodPessoa").Value
                        sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, ideRecPgto "
                        If oSQL.CR_Traduz(sSQL, False) Then
                            oRsComp = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                        Else
                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If
                        ' These buffers are reset for each demonstrative, so prior-period data
                        ' from one ideRecPgto cannot reach the next.
                        Redim6(oADC, 0, -1)
                        Redim6(oRemunPerAnt, 0, -1)
                        Redim6(oIdePeriodo, 0, -1)
                        Redim6(oIdeEstabLotADC, 0, -1)
                        Redim6(oItensRemun, 0, -1)

                        If Not oRsComp.EOF Then
                            Do While Not oRsComp.EOF
                                ' Each prior-period row adds one ideADC entry.
                                RedimPreserve6(oADC, 0, UBound6(oADC, 1) + 1)

                                ' dtAcConv is sent only when it is a valid date and tpAcConv
                                ' is not "F".
                                If IsDate6(oRsComp("dtAcConv").Value) AndAlso (IsDBNull(oRsComp("tpAcConv").Value) OrElse oRsComp("tpAcConv").Value <> "F") Then
                                    ' As with the other dates, dtAcConv goes through
                                    ' ESO_Valida_Data before CDate.
                                    oADC(UBound6(oADC, 1)).dtAcConvSpecified = True
                                    oADC(UBound6(oADC, 1)).dtAcConv = CDate(If(IsDBNull(oRsComp("dtAcConv").Value), Empty6, ESO_Valida_Data(oRsComp("dtAcConv").Value)))
                                Else
                                    oADC(UBound6(oADC, 1)).dtAcConvSpecified = False
                                End If

                                ' tpAcConv is always assigned, and a null becomes an empty string.
                                oADC(UBound6(oADC, 1)).tpAcConv = If(IsDBNull(oRsComp("tpAcConv").Value), "", oRsComp("tpAcConv").Value)
                                ' compAcConv is left empty for tpAcConv "E" and "F", and also
                                ' when it is null.
                                If Not IsDBNull(oRsComp("compAcConv").Value) AndAlso (IsDBNull(oRsComp("tpAcConv").Value) OrElse (oRsComp("tpAcConv").Value <> "E" AndAlso oRsComp("tpAcConv").Value <> "F")) Then
                                    ' Example: tpAcConv "A" with compAcConv filled sends
                                    ' compAcConv, while tpAcConv "E" sends Empty6 even when
                                    ' compAcConv is filled.
                                    oADC(UBound6(oADC, 1)).compAcConv = If(IsDBNull(oRsComp("compAcConv").Value), "", oRsComp("compAcConv").Value)
                                Else
                                    oADC(UBound6(oADC, 1)).compAcConv = Empty6
                                End If

                                ' dtEfAcConv requires a non-null tpAcConv other than "F" and a
                                ' valid date. Every other combination leaves it unflagged.
                                If Not IsDBNull(oRsComp("tpAcConv").Value) Then
                                    ' Unlike dtAcConv, a null tpAcConv here leaves the date
                                    ' unflagged. For example, a null tpAcConv with two valid dates
                                    ' flags dtAcConv but not dtEfAcConv.
                                    If oRsComp("tpAcConv").Value <> "F" Then
                                        If IsDate6(oRsComp("DtEfAcConv").Value) Then
                                            oADC(UBound6(oADC, 1)).dtEfAcConvSpecified = True
                                            oADC(UBound6(oADC, 1)).dtEfAcConv = CDate(If(IsDBNull(oRsComp("DtEfAcConv").Value), Empty6, ESO_Valida_Data(oRsComp("DtEfAcConv").Value)))
                                        Else
                                            oADC(UBound6(oADC, 1)).dtEfAcConvSpecified = False
                                        End If
                                    Else
                                        oADC(UBound6(oADC, 1)).dtEfAcConvSpecified = False
                                    End If
                                Else
                                    oADC(UBound6(oADC, 1)).dtEfAcConvSpecified = False
                                End If

                                ' A null description becomes an empty string.
                                oADC(UBound6(oADC, 1)).dsc = If(IsDBNull(oRsComp("dsc").Value), "", oRsComp("dsc").Value)
                                ' A null remunSuc is sent as "N".
                                oADC(UBound6(oADC, 1)).remunSuc = If(IsDBNull(oRsComp("remunSuc").Value), "N", oRsComp("remunSuc").Value)

                                '-> Encontrando a competencia da remuneração relativa a períodos anteriores
                                sSQL = ""
                                ' DISTINCT perRef in ascending order gives one idePeriodo per
                                ' reference period, in chronological string order.
                                sSQL = sSQL & " SELECT DISTINCT perRef FROM ESO_S1200_REMUN_REC_ITENS_PA "
                                ' Reference periods are keyed by the prior-period row's
                                ' ideChavePeriodo and CodPessoa, within the same worker record.
                                sSQL = sSQL & " WHERE DataGeracao = @" & oRsComp("DataGeracao").Value
                                sSQL = sSQL & " AND HoraGeracao = $[" & oRsComp("HoraGeracao").Value & "]"
                                sSQL = sSQL & " AND CodEmpresa = $[" & oRsComp("CodEmpresa").Value & "]"
                                sSQL = sSQL & " AND CpfTrab = $[" & oRsComp("cpfTrab").Value & "]"
                                sSQL = sSQL & " AND Competencia = %" & oRsComp("Competencia").Value
                                sSQL = sSQL & " AND ideChavePeriodo = $[" & oRsComp("ideChavePeriodo").Value & "]"
                                sSQL = sSQL & " AND CodPessoa = %" & oRsComp("CodPessoa").Value
                                sSQL = sSQL & " ORDER BY perRef "

                                If oSQL.CR_Traduz(sSQL, False) Then
                                    oRsIdePeriodo = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                Else
                                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                    Exit Sub
                                End If

                                ' Emptied for each ideADC, so periods from one prior-period row do
                                ' not carry into the next.
                                Redim6(oIdePeriodo, 0, -1)
                                If Not oRsIdePeriodo.EOF Then
                                    Do While Not oRsIdePeriodo.EOF
                                        RedimPreserve6(oIdePeriodo, 0, UBound6(oIdePeriodo, 1) + 1)
                                        ' A null perRef becomes an empty string.
                                        oIdePeriodo(UBound6(oIdePeriodo, 1)).perRef = If(IsDBNull(oRsIdePeriodo("perRef").Value), "", oRsIdePeriodo("perRef").Value)

                                        '-> Preencher tags ideEstabLot da tag pai idePeriodo
                                        sSQL = ""
                                        ' Establishments are grouped per reference period, so
                                        ' the same lotação can appear under several idePeriodo
                                        ' entries.
                                        sSQL = sSQL & " SELECT DISTINCT ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
                                        sSQL = sSQL & " FROM ESO_S1200_REMUN_REC_ITENS_PA "
                                        sSQL = sSQL & " WHERE DataGeracao = @" & oRsComp("DataGeracao").Value
                                        sSQL = sSQL & " AND HoraGeracao = $[" & oRsComp("HoraGeracao").Value & "]"
                                        sSQL = sSQL & " AND CodEmpresa = $[" & oRsComp("CodEmpresa").Value & "]"
                                        sSQL = sSQL & " AND CpfTrab = $[" & oRsComp("cpfTrab").Value & "]"
                                        sSQL = sSQL & " AND Competencia = %" & oRsComp("Competencia").Value
                                        sSQL = sSQL & " AND ideChavePeriodo = $[" & oRsComp("ideChavePeriodo").Value & "]"
                                        sSQL = sSQL & " AND CodPessoa = %" & oRsComp("CodPessoa").Value
                                        ' perRef restricts the establishments to the current
                                        ' reference period.
                                        sSQL = sSQL & " AND perRef = $[" & oRsIdePeriodo("perRef").Value & "]"
                                        sSQL = sSQL & " ORDER BY ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao "
                                        If oSQL.CR_Traduz(sSQL, False) Then
                                            oRsIdeEstabLotADC = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                        Else
                                            iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                            Exit Sub
                                        End If

                                        ' Emptied for each reference period.
                                        Redim6(oIdeEstabLotADC, 0, -1)
                                        ' oRemunPerAnt is reset for each establishment and
                                        ' holds at most one entry: one when items exist, none
                                        ' otherwise.
                                        Redim6(oRemunPerAnt, 0, -1)
                                        If Not oRsIdeEstabLotADC.EOF Then
                                            Do While Not oRsIdeEstabLotADC.EOF
                                                RedimPreserve6(oIdeEstabLotADC, 0, UBound6(oIdeEstabLotADC, 1) + 1)

                                                ' A null tpInsc becomes 0, and a null number or
                                                ' lotação becomes an empty string.
                                                oIdeEstabLotADC(UBound6(oIdeEstabLotADC, 1)).tpInsc = If(IsDBNull(oRsIdeEstabLotADC("ideEstabLotTpInsc").Value), 0, oRsIdeEstabLotADC("ideEstabLotTpInsc").Value)
                                                oIdeEstabLotADC(UBound6(oIdeEstabLotADC, 1)).nrInsc = If(IsDBNull(oRsIdeEstabLotADC("ideEstabLotNrInsc").Value), "", oRsIdeEstabLotADC("ideEstabLotNrInsc").Value)
                                                oIdeEstabLotADC(UBound6(oIdeEstabLotADC, 1)).codLotacao = If(IsDBNull(oRsIdeEstabLotADC("ideEstabLotCodLotacao").Value), "", oRsIdeEstabLotADC("ideEstabLotCodLotacao").Value)
                                                ' Reset again for every establishment, so each
                                                ' remunPerAnt array holds only that establishment's
                                                ' entry.
                                                Redim6(oRemunPerAnt, 0, -1)

                                                '---- Entrar nas tags de remuneração do item para trazer
                                                sSQL = ""
                                                ' Selects the items of one establishment, within one
                                                ' reference period of one prior-period row.
                                                sSQL = sSQL & " SELECT * "
                                                sSQL = sSQL & " FROM ESO_S1200_REMUN_REC_ITENS_PA "
                                                sSQL = sSQL & " WHERE DataGeracao = @" & oRsComp("DataGeracao").Value
                                                sSQL = sSQL & " AND HoraGeracao = $[" & oRsComp("HoraGeracao").Value & "]"
                                                sSQL = sSQL & " AND CodEmpresa = $[" & oRsComp("CodEmpresa").Value & "]"
                                                sSQL = sSQL & " AND CpfTrab = $[" & oRsComp("cpfTrab").Value & "]"
                                                sSQL = sSQL & " AND Competencia = %" & oRsComp("Competencia").Value
                                                sSQL = sSQL & " AND ideChavePeriodo = $[" & oRsComp("ideChavePeriodo").Value & "]"
                                                sSQL = sSQL & " AND CodPessoa = %" & oRsComp("CodPessoa").Value
                                                sSQL = sSQL & " AND perRef = $[" & oRsIdePeriodo("perRef").Value & "]"
                                                sSQL = sSQL & " AND ideEstabLotTpInsc = %" & oRsIdeEstabLotADC("ideEstabLotTpInsc").Value
                                                sSQL = sSQL & " AND ideEstabLotNrInsc = $[" & oRsIdeEstabLotADC("ideEstabLotNrInsc").Value & "]"
                                                sSQL = sSQL & " AND ideEstabLotCodLotacao = $[" & oRsIdeEstabLotADC("ideEstabLotCodLotacao").Value & "]"
                                                ' Items are ordered by IdeChaveLocal, then perRef,
                                                ' then CodRubr.
                                                sSQL = sSQL & " ORDER BY Competencia, cpfTrab, CodPessoa, IdeChaveLocal, perRef, CodRubr "
                                                If oSQL.CR_Traduz(sSQL, False) Then
                                                    oRsItemRemun = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
                                                Else
                                                    iRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                    Exit Sub
                                                End If
                                                ' Emptied per establishment before its items are
                                                ' read.
                                                Redim6(oItensRemun, 0, -1)
                                                If Not oRsItemRemun.EOF Then
                                                    ' The category test here uses the prior-period row's
                                                    ' codCateg, not the demonstrative's.
                                                    If Not IsDBNull(oRsComp("codCateg").Value) AndAlso Not VB.Left(oRsComp("codCateg").Value, 1) = "4" Then
                                                        ' As in the current-period block, either branch adds
                                                        ' exactly one element, and indSimples comes from the
                                                        ' first item row.
                                                        RedimPreserve6(oRemunPerAnt, 0, UBound6(oRemunPerAnt, 1) + 1)
                                                        ' A matricula that is blank, "0" or null becomes
                                                        ' Empty6. Categories starting with "4" always get
                                                        ' Empty6.
                                                        oRemunPerAnt(UBound6(oRemunPerAnt, 1)).matricula = If(IsDBNull(oRsComp("MatrESocial").Value), Empty6, If(oRsComp("MatrESocial").Value = "", Empty6, If(oRsComp("MatrESocial").Value = "0", Empty6, oRsComp("MatrESocial").Value)))
                                                        If Not IsDBNull(oRsItemRemun("indSimples").Value) Then
                                                            If oRsItemRemun("indSimples").Value <> 0 Then
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = True
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimples = If(IsDBNull(oRsItemRemun("indSimples").Value), Empty6, If(oRsItemRemun("indSimples").Value = 0, Empty6, oRsItemRemun("indSimples").Value))
                                                            Else
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = False
                                                            End If
                                                        Else
                                                            oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = False
                                                        End If
                                                    Else
                                                        ' With a null category or one starting with "4",
                                                        ' matricula is Empty6, and indSimples follows the
                                                        ' same rule.
                                                        RedimPreserve6(oRemunPerAnt, 0, UBound6(oRemunPerAnt, 1) + 1)
                                                        oRemunPerAnt(UBound6(oRemunPerAnt, 1)).matricula = Empty6
                                                        If Not IsDBNull(oRsItemRemun("indSimples").Value) Then
                                                            If oRsItemRemun("indSimples").Value <> 0 Then
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = True
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimples = If(IsDBNull(oRsItemRemun("indSimples").Value), Empty6, If(oRsItemRemun("indSimples").Value = 0, Empty6, oRsItemRemun("indSimples").Value))
                                                            Else
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = False
                                                            End If
                                                        Else
                                                            oRemunPerAnt(UBound6(oRemunPerAnt, 1)).indSimplesSpecified = False
                                                        End If
                                                    End If

                                                    bFlagAgNocivoAnt = False
                                                    ' Unlike the current-period block, the agent check
                                                    ' here runs on every item, not only on the first.
                                                    Do While Not oRsItemRemun.EOF
                                                        RedimPreserve6(oItensRemun, 0, UBound6(oItensRemun, 1) + 1)

                                                        If Not IsDBNull(oRsItemRemun("qtdRubr").Value) Then
                                                            If oRsItemRemun("qtdRubr").Value <> 0 Then
                                                                oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = True
                                                            Else
                                                                oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = False
                                                            End If
                                                        Else
                                                            oItensRemun(UBound6(oItensRemun, 1)).qtdRubrSpecified = False
                                                        End If

                                                        If Not IsDBNull(oRsItemRemun("fatorRubr").Value) Then
                                                            If oRsItemRemun("fatorRubr").Value <> 0 Then
                                                                oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = True
                                                            Else
                                                                oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = False
                                                            End If
                                                        Else
                                                            oItensRemun(UBound6(oItensRemun, 1)).fatorRubrSpecified = False
                                                        End If

                                                        If Not IsDBNull(oRsItemRemun("vrUnit").Value) Then
                                                            If oRsItemRemun("vrUnit").Value <> 0 Then
                                                                oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = True
                                                            Else
                                                                oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = False
                                                            End If
                                                        Else
                                                            oItensRemun(UBound6(oItensRemun, 1)).vrUnitSpecified = False
                                                        End If

                                                        ' A null codRubr becomes an empty string.
                                                        oItensRemun(UBound6(oItensRemun, 1)).codRubr = If(IsDBNull(oRsItemRemun("codRubr").Value), "", oRsItemRemun("codRubr").Value)
                                                        ' In this prior-period block a blank ideTabRubr
                                                        ' becomes Empty6.
                                                        oItensRemun(UBound6(oItensRemun, 1)).ideTabRubr = If(IsDBNull(oRsItemRemun("ideTabRubr").Value), Empty6, If(oRsItemRemun("ideTabRubr").Value = "", Empty6, oRsItemRemun("ideTabRubr").Value))
                                                        oItensRemun(UBound6(oItensRemun, 1)).qtdRubr = If(IsDBNull(oRsItemRemun("qtdRubr").Value), Empty6, If(oRsItemRemun("qtdRubr").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("qtdRubr").Value, 2)))
                                                        oItensRemun(UBound6(oItensRemun, 1)).fatorRubr = If(IsDBNull(oRsItemRemun("fatorRubr").Value), Empty6, If(oRsItemRemun("fatorRubr").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("fatorRubr").Value, 2)))
                                                        oItensRemun(UBound6(oItensRemun, 1)).vrUnit = If(IsDBNull(oRsItemRemun("vrUnit").Value), Empty6, If(oRsItemRemun("vrUnit").Value = 0, Empty6, ESO_Valida_Valor(oRsItemRemun("vrUnit").Value, 2)))
                                                        ' vrRubr is always set, and a null becomes 0.
                                                        oItensRemun(UBound6(oItensRemun, 1)).vrRubr = If(IsDBNull(oRsItemRemun("vrRubr").Value), 0, ESO_Valida_Valor(oRsItemRemun("vrRubr").Value, 2))

                                                        '-- Tags do AgNoc
                                                        If Not IsDBNull(oRsItemRemun("grauExp").Value) AndAlso oRsItemRemun("grauExp").Value <> 0 Then
                                                            '-- Se for Cooperado, não manda tag infoAgNocivo/grauExp
                                                            If Not IsDBNull(oRsComp("codCateg").Value) Then
                                                                If Not VB.Left(oRsComp("codCateg").Value, 1) = "4" Then
                                                                    oRemunPerAnt(UBound6(oRemunPerAnt, 1)).infoAgNocivo.grauExp = If(IsDBNull(oRsItemRemun("grauExp").Value), 0, oRsItemRemun("grauExp").Value)
                                                                    bFlagAgNocivoAnt = True
                                                                Else
                                                                    oRemunPerAnt(UBound6(oRemunPerAnt, 1)).infoAgNocivo = Nothing
                                                                End If
                                                            Else
                                                                oRemunPerAnt(UBound6(oRemunPerAnt, 1)).infoAgNocivo = Nothing
                                                            End If
                                                        Else
                                                            ' An item with a null or zero grauExp sets the flag
                                                            ' back to False, even after an earlier item set it
                                                            ' True.
                                                            bFlagAgNocivoAnt = False
                                                        End If

                                                        oRsItemRemun.MoveNext()
                                                    Loop
                                                    ' For a category not starting with "4", the flag
                                                    ' ends as set by the last item. For grauExp 2 then
                                                    ' 0, it ends False and infoAgNocivo is cleared. For
                                                    ' 0 then 2, it ends True and grauExp 2 is kept.
                                                    If Not bFlagAgNocivoAnt Then
                                                        oRemunPerAnt(UBound6(oRemunPerAnt, 1)).infoAgNocivo = Nothing
                                                    End If
                                                    ' Attached to the single remunPerAnt element of this
                                                    ' establishment.
                                                    oRemunPerAnt(UBound6(oRemunPerAnt, 1)).itensRemun = CloneArray6(oItensRemun, False)
                                                End If

                                                ' remunPerAnt is assigned even when no items were
                                                ' found, in which case it is an empty array.
                                                oIdeEstabLotADC(UBound6(oIdeEstabLotADC, 1)).remunPerAnt = CloneArray6(oRemunPerAnt, False)
                                                ' Moves to the next establishment of the same
                                                ' reference period.
                                                oRsIdeEstabLotADC.MoveNext()
                                            Loop

                                            ' ideEstabLot is assigned only when at least one
                                            ' establishment exists for the reference period.
                                            oIdePeriodo(UBound6(oIdePeriodo, 1)).ideEstabLot = CloneArray6(oIdeEstabLotADC, False)
                                        End If

                                        ' Moves to the next reference period of the same
                                        ' prior-period row.
                                        oRsIdePeriodo.MoveNext()
                                    Loop
                                End If

                                ' idePeriodo is assigned for every ideADC, even when no
                                ' reference period was found.
                                oADC(UBound6(oADC, 1)).idePeriodo = CloneArray6(oIdePeriodo, False)
                                ' Moves to the next prior-period row of the same demonstrative.
                                oRsComp.MoveNext()
                            Loop
                            ' infoPerAnt is assigned only when prior-period rows exist for the
                            ' demonstrative.
                            oDmDev(UBound6(oDmDev, 1)).infoPerAnt = CloneArray6(oADC, False)
                        End If

                        ' Moves to the next demonstrative of the current worker.
                        oRsDmDev.MoveNext()
                    Loop
                End If

                ' Assigned directly. For a worker with no demonstratives, it is the empty array
                ' created above.
                eSocial.evtRemun.dmDev = oDmDev

                ' This check runs inside the loop. When parameter 4 is blank, the current row
                ' is left unmarked when the method exits, and earlier rows have already been
                ' written.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' When this check exits, the generator is not called for the current record.
                    MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If

                ' The file path below is built by appending "S1200_" straight onto
                ' gCaminhoGeraXMLeSocial with no separator, so the configured folder must end
                ' with a path separator or the file being signed will not be found where the
                ' generator wrote it.
                If Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    ' MkDir creates the folder when Dir6 finds no directory. If creation fails,
                    ' the error goes to Trata_Erro.
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                ' Set for each record, so the generator writes to the configured folder.
                oGeraXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial

                ' A return value of 0 means the file was generated. Any other value is
                ' reported as an HGERA code in sMsg.
                iRetorno = oGeraXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.CR_XSD_eSocial_evtRemun, eSocial)

                ' Signing is attempted only for a file that was generated.
                If iRetorno = 0 Then
                    ' The signed file name is built as "S1200_" & idEvento & ".xml" in the
                    ' configured folder. It must match the name GerarArquivo writes, or
                    ' signing targets a file that does not exist.
                    iRetAssina = oAssinaXML.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1200_" & If(IsDBNull(oRs("idEvento").Value), "", oRs("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                ' The window titles are set again for every record.
                With oProgresso
                    .CR_iTituloProcesso = "Processando... "
                    .CR_iTituloJanela = "Gerando Dados para Emissão do XML"

                    ' The bar advances by iCount * vPerc. For example, record 3 of 12 shows
                    ' 25.
                    .CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", iCount * vPerc)
                End With

                ' Each record ends in exactly one of three outcomes: generation failure, signature
                ' failure, or success with the row marked.
                If iRetorno <> 0 Then
                    bFlagDeuCerto = False
                    ' Each failure adds " idEvento - HGERA n" or " idEvento - HASSINA n" to
                    ' sMsg, so the final warning lists every failed event in processing order.
                    sMsg = sMsg & " " & oRs("idEvento").Value & " - HGERA " & iRetorno
                ElseIf iRetAssina <> 0 Then
                    '-> Mostrando erros do componente de Assinatura Eletrônica
                    bFlagDeuCerto = False
                    sMsg = sMsg & " " & oRs("idEvento").Value & " - HASSINA " & iRetAssina
                Else
                    ' Only now is the stored UPDATE run, marking this idEvento as transmitted. A
                    ' later run with parameter 630 set to "1" skips it.
                    HSIS.BDConexao.Execute(sSQLExportado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                End If

                ' Moves to the next header record, and all nested recordsets are queried again for
                ' it.
                oRs.MoveNext()
            Loop
        End If

        ' Forces the bar to 100 whatever vPerc has added up to, including the zero-record case.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()
        DoEvents6()

        ' A single failed event is enough to take the warning branch. Files already written
        ' for other events stay on disk and their rows stay marked, and CR_f77CtrGerEventoSet
        ' is not called.
        If bFlagDeuCerto Then
            ' The success message names the folder taken from parameter 4.
            MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' CR_f77CtrGerEventoSet is called with "S-1200" only on this branch.
            Call oModObj.CR_f77CtrGerEventoSet("S-1200")
        Else
            ' sMsg lists each failed idEvento with its HGERA or HASSINA code. It is empty when no
            ' rows were found.
            MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sMsg, MsgBoxStyle.Exclamation, Nothing)
        End If


        ' Reached only when the loop completes. Each earlier Exit Sub leaves before this point.
        oRs = Nothing
        oRsComp = Nothing
        oRsADC = Nothing
        oRsDmDev = Nothing
        oRsRemunPerApur = Nothing
        oRsSaudeColDetOper = Nothing
        oRsSaudeColDetOperDetPlano = Nothing
        oRsIdePeriodo = Nothing

        ' Keeps the normal path from falling through into the error handler.
        Exit Sub

' Any runtime error lands here. Rows already marked as transmitted before the error stay marked.
Trata_Erro:
        ' After the message is shown the method ends. No later record is processed, and neither
        ' the success nor the warning message appears.
        iRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
    End Sub

End Class
