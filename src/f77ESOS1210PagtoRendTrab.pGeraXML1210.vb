Imports ADODB
Imports CR_IntegraSoc

Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds one S-1210 XML per pending row of ESO_S1210_PAGTO_REND_TRAB for the generation date
    ''' and time selected in lstLista. Each row's payments, rubrics, alimony, vacations,
    ''' prior-period bases and foreign-resident data are nested into the event. The method then
    ''' writes and signs the file and reports all failures together at the end.
    ''' </summary>
    Private Sub pGeraXML1210()
        ' Runtime errors jump to TrataErro. This covers failed Execute calls, missing columns and
        ' type conversions on field values, none of which the CR_Traduz checks catch. The handler
        ' ends the method without the final summary message.
        On Error GoTo TrataErro

        ' One SQL buffer is shared by every query in the method. Each block clears it to "" before
        ' appending, so text from the previous query never reaches the next one.
        Dim sSQL As String = ""
        ' Header rows of the selected batch, one per event. Its loop drives the whole method, and
        ' the idEvento of each row names the file and keys the UPDATE.
        Dim tiRs As ADODB.Recordset
        ' Reused for two kinds of rows. It holds rubric rows of ESO_S1210_PAGTO_REND_TRAB_PAGI for
        ' tpPgto 1, 2, 3, 5, 6 and 7, and distinct prior-period pairs from
        ' ESO_S1210_PAGTO_REND_TRAB_PAGR for tpPgto 9. It is reassigned for every detail row.
        Dim tiRsA As ADODB.Recordset
        ' Detail rows of one payment group (dtPgto, tpPgto, indResBr), in perRefFol order. Each
        ' row adds at most one entry to the block that matches the group's tpPgto.
        Dim tiRsB As ADODB.Recordset
        ' Distinct payment groups of the current worker and competence. Each group becomes one
        ' infoPgto entry.
        Dim tiRsC As ADODB.Recordset
        ' Only read for EOF, to set lbValor. Its rows are never walked.
        Dim tiRsD As ADODB.Recordset
        ' Reused for alimony rows (PAGP) under a rubric, and for the IRRF bases summed per
        ' tpBcIRRF for tpPgto 9.
        Dim tiRsE As ADODB.Recordset
        ' One generator serves every event of the batch. Its output folder is set again before
        ' each GerarArquivo call.
        Dim tiXML As New HGeraXML.ClsGeraXML
        ' Root of the event being built. It is replaced at the top of each header row so that no
        ' blocks carry over between events.
        Dim tiXMLeSocial As HGeraXML.ns_evtPgtos.eSocial
        ' One signer serves every event. It signs only the files whose generation returned 0.
        Dim tiAssinatura As New HAssinaXML.ClsAssinaXML

        'bloco
        Dim tiInfoPgto() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgto
        ' The working arrays below start empty through Redim6(x, 0, -1) and grow one slot at a
        ' time with RedimPreserve6. They are attached to their parent through CloneArray6.
        Dim tiInfoPgtoDetPgtoFl() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFl
        Dim tiInfoPgtoDetPgtoFlRetPgtoTot() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFlRetPgtoTot
        Dim tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim() As HGeraXML.ns_evtPgtos.TPensaoAlim
        Dim tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa() As HGeraXML.ns_evtPgtos.TRubrCaixa
        Dim tiInfoPgtoDetPgtoFer() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFer
        Dim tiInfoPgtoDetPgtoFerDetRubrFer() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoFerDetRubrFer
        Dim tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim() As HGeraXML.ns_evtPgtos.TPensaoAlim
        Dim tiInfoPgtoDetPgtoAnt() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoAnt
        Dim tiInfoPgtoDetPgtoAntInfoPgtoAnt() As HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoAntInfoPgtoAnt

        ' Holds the GerarArquivo result for each event. The same variable also receives the return
        ' of the error dialogs, so it has no meaning after an error message is shown.
        Dim liRetorno As Short
        ' The signing result. It is only set when generation returned 0, and only read in that
        ' same case.
        Dim liOK As Short
        ' Starts at 0 and stays 0 when the count is 0. Every progress call then passes 0 until the
        ' final forced 100.
        Dim ldPerc As Double
        ' Failure text built from "<idEvento> - HGERA n" or "<idEvento> - HASSINA n" pieces. It is
        ' appended as-is to the final warning.
        Dim lsRetorno As String = ""
        ' Starts False and is set True only when the batch has at least one header row. A single
        ' failure turns it False for the rest of the run, so the success message needs both rows
        ' and no failures.
        Dim lbGeraLote As Boolean
        ' Counts events processed, starting at 1 for the first header row. It is a Short, so it
        ' holds at most 32767 events, and one more raises an overflow that ends in TrataErro.
        Dim liSeqLote As Short
        ' True when the worker has at least one tpPgto 6 payment in the competence. It is
        ' recomputed for every header row.
        Dim lbValor As Boolean
        ' Replaced by a new instance for each tpPgto 6 detail row, so rubrics from one row are not
        ' mixed into the next.
        Dim tiPgtosBrem As New HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
        ' Replaced by a new instance for each detail row that has a foreign country code.
        Dim tiPgtosAlim As New HGeraXML.ns_evtPgtos.TNaoResid

        ' Exits without any message when the user lacks the execute privilege.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPRIVEXECUTAR, 0) Then Exit Sub

        ' Company parameter 1 gives the responsible branch, and parameter 630 of that branch
        ' decides whether already-exported rows are skipped. If the lookup fails (Retorno <> 0),
        ' "0" is used.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
        ' oParFil is a form-level object, not declared here. The company, branch and sequence
        ' number must all be set before MontaSet, and Retorno and FilConteudoParam are read only
        ' after it.
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        ' MontaSet loads the parameter row for the three keys set above, and sets Retorno to
        ' report whether the row was found.
        oParFil.MontaSet()

        Dim lsParm As String = ""
        ' Any non-zero Retorno is treated alike. The branch's parameter text is used only on a
        ' clean read.
        If oParFil.Retorno = 0 Then
            lsParm = oParFil.FilConteudoParam
        Else
            ' "0" is not "1", so a failed read never adds the Exportado filter. Rows already
            ' exported are then regenerated.
            lsParm = "0"
        End If

        ' lstLista.Text must keep the generation date in its first 10 characters and the time in
        ' characters 14 to 21. The count, the SELECT and the UPDATE all cut it at these positions.
        Dim liReg As Integer = CR77Lib.ESO_ContaReg(Microsoft.VisualBasic.Left(lstLista.Text, 10), Mid(lstLista.Text, 14, 8), CR77LibLogin.HSIS.CodEmpresa, "ESO_S1210_PAGTO_REND_TRAB", lsParm)

        ' This guard keeps the division below from running on a count of 0. The count uses the
        ' same date, time, company, table and parameter value as the SELECT, so it should match
        ' the rows the loop walks.
        If liReg <> 0 Then
            ' ldPerc is the progress step per event. For example, with 8 events it is 12.5, so
            ' after the 4th event the bar shows CShort(4 * 12.5) = 50. With 0 events it stays 0
            ' and the bar only reaches 100 at the end.
            ldPerc = 100 / (liReg)
        End If

        ' Main selection of event headers. These are every S-1210 row of the chosen batch for the
        ' logged-in company.
        sSQL = ""
        ' SELECT * is used because the loop reads many header columns by name. A missing column
        ' only fails at runtime, inside the loop.
        sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB "
        ' The @, $[ ] and % markers are expanded by CR_Traduz. What runs is CR_SQLGerado, not
        ' sSQL.
        sSQL &= " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
        ' The time is the 8 characters from position 14 of the list text. For example, it is read
        ' as hh:mm:ss when the list shows the date, a separator and then the time.
        sSQL &= " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        ' The company code comes from the login session, not from the list entry, so only the
        ' current company's rows are ever selected.
        sSQL &= " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        ' The event filter limits the header table to S-1210 rows. The child tables below are
        ' filtered by key instead.
        sSQL &= " AND Evento = $[S-1210]"

        ' Rows already marked exported are skipped only when branch parameter 630 is "1". With any
        ' other value, or when the parameter cannot be read, every S-1210 row of the batch is
        ' regenerated.
        If lsParm = "1" Then
            ' The filter keeps a null Exportado as well as any value other than "S", so new rows
            ' with no mark are still selected.
            sSQL &= " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' CR_Traduz returns True when the markers could be expanded. Only then is CR_SQLGerado
        ' run, with the default cursor and option 0.
        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
            tiRs = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
        Else
            ' Every translation failure in this method shows error 1019 with the generated SQL and
            ' the same "Método: MontaSet" label, then exits. The label alone does not tell which
            ' query failed.
            liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            ' Ends the whole method before any progress bar is shown. No rows have been marked yet
            ' at this point.
            Exit Sub
        End If

        ' An empty batch skips straight to the forced 100% progress. lbGeraLote stays False, so
        ' the user sees the warning with an empty failure list.
        If Not tiRs.EOF Then

            ' lbValor is set again for every header row further down, so this first value is never
            ' read.
            lbValor = False
            ' The run counts as a success until an event fails generation or signing.
            lbGeraLote = True
            ' Starts at 0 so that the first event counts as 1 in the progress step.
            liSeqLote = 0

            ' Each row is marked Exportado = S only after its XML was built and signed. A failure
            ' for this event (generation, signing, the folder check or a runtime error) leaves the
            ' row unmarked, so when parameter 630 is "1" it is selected again.
            Do While Not tiRs.EOF
                ' A new event object per row keeps the previous event's blocks out of this file.
                tiXMLeSocial = New HGeraXML.ns_evtPgtos.eSocial

                'preenchendo xml
                liSeqLote += 1
                ' idEvento serves three roles: the event Id, the signed file name
                ' S1210_<idEvento>.xml, and the key of the Exportado update. A null gives "" for
                ' the Id.
                tiXMLeSocial.evtPgtos.Id = If(IsDBNull(tiRs.Fields("idEvento").Value), "", tiRs.Fields("idEvento").Value)

                'ideEvento
                tiXMLeSocial.evtPgtos.ideEvento.indRetif = If(IsDBNull(tiRs.Fields("indRetificacao").Value), 0, tiRs.Fields("indRetificacao").Value)
                ' The receipt number is sent only for indRetificacao 2. Any other value, including
                ' null (sent as 0 above), clears it to Empty6.
                If Not IsDBNull(tiRs.Fields("indRetificacao").Value) AndAlso tiRs.Fields("indRetificacao").Value = 2 Then
                    ' A null nrRecibo on a rectification still sends "" rather than Empty6.
                    tiXMLeSocial.evtPgtos.ideEvento.nrRecibo = If(IsDBNull(tiRs.Fields("nrRecibo").Value), "", tiRs.Fields("nrRecibo").Value)
                Else
                    tiXMLeSocial.evtPgtos.ideEvento.nrRecibo = VBLibrary.VB6VariantMethods.Empty6
                End If

                ' The numeric identification fields fall back to 0 on null, and the text fields
                ' fall back to "". No row is rejected here for missing data.
                tiXMLeSocial.evtPgtos.ideEvento.indApuracao = If(IsDBNull(tiRs.Fields("indApuracao").Value), 0, tiRs.Fields("indApuracao").Value)
                ' perApur is taken from the header as stored, with no date conversion, unlike the
                ' payment dates below.
                tiXMLeSocial.evtPgtos.ideEvento.perApur = If(IsDBNull(tiRs.Fields("perApuracao").Value), "", tiRs.Fields("perApuracao").Value)
                ' tpAmb and procEmi come from each header row, so one batch can mix values if the
                ' table holds different ones.
                tiXMLeSocial.evtPgtos.ideEvento.tpAmb = If(IsDBNull(tiRs.Fields("tpAmb").Value), 0, tiRs.Fields("tpAmb").Value)
                tiXMLeSocial.evtPgtos.ideEvento.procEmi = If(IsDBNull(tiRs.Fields("procEmi").Value), 0, tiRs.Fields("procEmi").Value)
                ' verProc is sent as stored, and "" when null.
                tiXMLeSocial.evtPgtos.ideEvento.verProc = If(IsDBNull(tiRs.Fields("verProc").Value), "", tiRs.Fields("verProc").Value)

                'ideEmpregador
                tiXMLeSocial.evtPgtos.ideEmpregador.tpInsc = If(IsDBNull(tiRs.Fields("tpInscricao").Value), 0, tiRs.Fields("tpInscricao").Value)
                ' The employer number is text with a "" fallback. tpInsc above falls back to 0.
                tiXMLeSocial.evtPgtos.ideEmpregador.nrInsc = If(IsDBNull(tiRs.Fields("nrInscricao").Value), "", tiRs.Fields("nrInscricao").Value)

                'ideBenef
                tiXMLeSocial.evtPgtos.ideBenef.cpfBenef = If(IsDBNull(tiRs.Fields("cpfTrab").Value), "", tiRs.Fields("cpfTrab").Value)

                'idedep
                tiXMLeSocial.evtPgtos.ideBenef.deps.vrDedDep = If(IsDBNull(tiRs.Fields("VrDedDep").Value), 0, CR77Lib.ESO_Valida_Valor(tiRs.Fields("VrDedDep").Value, 2))

                'infoPgto
                '----------------------------------------------------------------------------------------------------------------------
                'REND INTEGRAL
                'SELECIONA RENDIMENTOS
                sSQL = ""
                ' Only whether this query returns rows is used. lbValor records whether the worker
                ' has any tpPgto 6 payment in this competence. When it is False, the vacation (7)
                ' and prior-period (9) branches clear detPgtoBenPr on the current infoPgto.
                sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                ' All child queries use the header's DataGeracao, HoraGeracao, CodEmpresa, cpfTrab
                ' and Competencia. Competencia is passed unquoted through the % marker.
                sSQL &= " WHERE DataGeracao = @" & tiRs.Fields("DataGeracao").Value
                sSQL &= " AND HoraGeracao = $[" & tiRs.Fields("HoraGeracao").Value & "]"
                sSQL &= " AND CodEmpresa = $[" & tiRs.Fields("CodEmpresa").Value & "]"
                sSQL &= " AND cpfTrab = $[" & tiRs.Fields("cpfTrab").Value & "]"
                sSQL &= " AND Competencia = %" & tiRs.Fields("Competencia").Value
                ' Only existence matters. With one or more tpPgto 6 rows lbValor becomes True, and
                ' with none it becomes False.
                sSQL &= " AND tpPgto = %6"

                ' Same translate-then-run pattern as the header query. A failure here ends the
                ' method in the middle of the batch, so rows already marked stay marked.
                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                    tiRsD = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                ' The result depends only on EOF. A worker with no tpPgto 6 row gets False, so the
                ' 7 and 9 branches clear detPgtoBenPr.
                If tiRsD.EOF Then
                    lbValor = False
                Else
                    lbValor = True
                End If

                ' One infoPgto is built per distinct dtPgto, tpPgto and indResBr of the worker in
                ' this competence. The output order follows this ORDER BY.
                sSQL = ""
                ' DISTINCT over the three columns yields one row per payment group. For example,
                ' two rows with the same date, type 1 and indResBr "S" give one group.
                sSQL &= " SELECT distinct dtPgto, tpPgto, indResBr "
                sSQL &= " FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                sSQL &= " WHERE DataGeracao = @" & tiRs.Fields("DataGeracao").Value
                sSQL &= " AND HoraGeracao = $[" & tiRs.Fields("HoraGeracao").Value & "]"
                sSQL &= " AND CodEmpresa = $[" & tiRs.Fields("CodEmpresa").Value & "]"
                sSQL &= " AND cpfTrab = $[" & tiRs.Fields("cpfTrab").Value & "]"
                sSQL &= " AND Competencia = %" & tiRs.Fields("Competencia").Value
                ' Groups come out by date first, then type, then residence flag. infoPgto keeps
                ' this order.
                sSQL &= " ORDER BY dtPgto ASC, tpPgto ASC, indResBr ASC"

                ' On failure, the infoPgto array already built for this worker is dropped along
                ' with the rest of the run.
                If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                    tiRsC = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                Else
                    liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If

                'RENDIMENTO
                '--------------------------------------------------------------
                'INFO PGTO
                VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgto, 0, -1)
                ' Clears prior-period entries from the previous worker. It is cleared again for
                ' each group further down.
                VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoAnt, 0, -1)

                ' A worker with no payment rows skips this block entirely, so infoPgto is never
                ' assigned for that event.
                If Not tiRsC.EOF Then
                    Do While Not tiRsC.EOF
                        ' The new slot becomes the current infoPgto. Every later
                        ' UBound(tiInfoPgto) in this group refers to it.
                        VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgto, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgto, 1) + 1)
                        ' The date goes through ESO_Valida_Data, and a null gives Empty6, the same
                        ' rule used for other dates here.
                        tiInfoPgto(UBound(tiInfoPgto)).dtPgto = If(IsDBNull(tiRsC.Fields("dtPgto").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(tiRsC.Fields("dtPgto").Value))
                        ' tpPgto keeps the raw column value. The branch choices below compare it
                        ' numerically, as 1, 2, 3, 5, 6, 7 or 9.
                        tiInfoPgto(UBound(tiInfoPgto)).tpPgto = If(IsDBNull(tiRsC.Fields("tpPgto").Value), "", tiRsC.Fields("tpPgto").Value)
                        ' A null indResBr becomes "", "S" stays "S", and any other value becomes
                        ' "N".
                        tiInfoPgto(UBound(tiInfoPgto)).indResBr = If(IsDBNull(tiRsC.Fields("indResBr").Value), "", If(tiRsC.Fields("indResBr").Value = "S", "S", "N"))

                        'DETPGTOFL
                        sSQL = ""
                        ' Detail rows of the current group. They match on the header keys plus the
                        ' group's dtPgto, tpPgto and indResBr.
                        sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG "
                        sSQL &= " WHERE DataGeracao = @" & tiRs.Fields("DataGeracao").Value
                        sSQL &= " AND HoraGeracao = $[" & tiRs.Fields("HoraGeracao").Value & "]"
                        sSQL &= " AND CodEmpresa = $[" & tiRs.Fields("CodEmpresa").Value & "]"
                        sSQL &= " AND cpfTrab = $[" & tiRs.Fields("cpfTrab").Value & "]"
                        sSQL &= " AND Competencia = %" & tiRs.Fields("Competencia").Value
                        ' dtPgto is passed through the @ date marker, and tpPgto through the %
                        ' numeric marker, as in the other queries.
                        sSQL &= " AND dtPgto = @" & tiRsC.Fields("dtPgto").Value
                        sSQL &= " AND tpPgto = %" & tiRsC.Fields("tpPgto").Value
                        sSQL &= " AND indResBr = $[" & tiRsC.Fields("indResBr").Value & "]"
                        ' The detail rows of one group come in perRefFol order.
                        sSQL &= " ORDER BY perRefFol ASC"

                        ' A failure here ends the method with the current group half built.
                        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                            tiRsB = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                        Else
                            liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                            Exit Sub
                        End If

                        ' The detPgtoFl and detPgtoFer arrays restart empty for each payment
                        ' group.
                        VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFl, 0, -1)

                        'DETPGTOFER
                        VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFer, 0, -1)
                        ' Clearing detPgtoAnt per group keeps a tpPgto 9 group from inheriting the
                        ' entries of an earlier group of the same worker.
                        VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoAnt, 0, -1)

                        ' A group with no detail rows leaves the current infoPgto with only its
                        ' date, type and residence flag.
                        If Not tiRsB.EOF Then
                            Do While Not tiRsB.EOF

                                ' The group key includes tpPgto, so every detail row in tiRsB has
                                ' the tpPgto of tiRsC. Types 1, 2, 3 and 5 go to detPgtoFl, 6 to
                                ' detPgtoBenPr, 7 to detPgtoFer and 9 to detPgtoAnt. Any other
                                ' type builds no detail, but the foreign-resident block below
                                ' still runs.
                                If tiRsC.Fields("tpPgto").Value = 1 Or tiRsC.Fields("tpPgto").Value = 2 Or tiRsC.Fields("tpPgto").Value = 3 Or _
                                    tiRsC.Fields("tpPgto").Value = 5 Then
                                    ' Each detail row of a 1, 2, 3 or 5 group adds one detPgtoFl
                                    ' entry. For example, three rows give indexes 0, 1 and 2.
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFl, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFl, 1) + 1)
                                    ' A reference period is sent only for tpPgto 1 and 5. An empty
                                    ' string is treated like null. For 2 and 3 the field is
                                    ' cleared.
                                    If tiRsC.Fields("tpPgto").Value = 1 Or tiRsC.Fields("tpPgto").Value = 5 Then
                                        ' For example, perRefFol "" and null both become Empty6,
                                        ' while a filled value is sent unchanged.
                                        tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).perRef = If(IsDBNull(tiRsB.Fields("perRefFol").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("perRefFol").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("perRefFol").Value))
                                    Else
                                        ' For types 2 and 3 the stored perRefFol is ignored even
                                        ' when it is filled.
                                        tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).perRef = VBLibrary.VB6VariantMethods.Empty6
                                    End If
                                    ' ideDmDev comes from column ideRecPgtoFol, with "" when null.
                                    tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).ideDmDev = If(IsDBNull(tiRsB.Fields("ideRecPgtoFol").Value), "", tiRsB.Fields("ideRecPgtoFol").Value)
                                    ' An indPgtoTt of 1 becomes "S"; any other non-null value
                                    ' becomes "N".
                                    tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).indPgtoTt = If(IsDBNull(tiRsB.Fields("indPgtoTt").Value), 0, If(tiRsB.Fields("indPgtoTt").Value <> 1, "N", "S"))
                                    ' A null indPgtoTt gives 0, not "N". Every amount in this
                                    ' method goes through ESO_Valida_Valor with argument 2.
                                    tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).vrLiq = If(IsDBNull(tiRsB.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsB.Fields("vlrPgtoFol").Value, 2))

                                    ' nrRecArq, read from column nrReqArqRes, is filled only for
                                    ' tpPgto 2 and 3. An empty string counts as absent.
                                    If tiRsB.Fields("tpPgto").Value = 2 Or tiRsB.Fields("tpPgto").Value = 3 Then
                                        ' The outer tpPgto test already limits this to 2 and 3.
                                        ' The field is never set for types 1 and 5.
                                        tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).nrRecArq = If(IsDBNull(tiRsB.Fields("nrReqArqRes").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("nrReqArqRes").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("nrReqArqRes").Value))
                                    Else
                                        ' For types 1 and 5 the receipt field is always cleared.
                                        tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).nrRecArq = VBLibrary.VB6VariantMethods.Empty6
                                    End If

                                    'RETPGTOTOT
                                    sSQL = ""
                                    ' Rubrics of one detail row. They are matched by the worker
                                    ' keys plus chvIdentificacao and chvSegmento taken from the
                                    ' detail row.
                                    sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL &= " WHERE DataGeracao = @" & tiRsB.Fields("DataGeracao").Value
                                    sSQL &= " AND HoraGeracao = $[" & tiRsB.Fields("HoraGeracao").Value & "]"
                                    sSQL &= " AND CodEmpresa = $[" & tiRsB.Fields("CodEmpresa").Value & "]"
                                    sSQL &= " AND Competencia = %" & tiRsB.Fields("Competencia").Value
                                    sSQL &= " AND cpfTrab = $[" & tiRsB.Fields("cpfTrab").Value & "]"
                                    sSQL &= " AND chvIdentificacao = $[" & tiRsB.Fields("chvIdentificacao").Value & "]"
                                    sSQL &= " AND chvSegmento = $[" & tiRsB.Fields("chvSegmento").Value & "]"

                                    ' The same rubric query is built separately in the 6 and 7
                                    ' branches. A change to its keys must be made in all three
                                    ' places.
                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        tiRsA = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Emptied for each detail row, so each detPgtoFl entry gets
                                    ' only its own rubrics.
                                    VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFlRetPgtoTot, 0, -1)

                                    ' When the detail row has no rubrics, retPgtoTot is still
                                    ' assigned below, with the empty array.
                                    If Not tiRsA.EOF Then
                                        Do While Not tiRsA.EOF
                                            ' One retPgtoTot slot per rubric row, in the order the
                                            ' database returns them. This query has no ORDER BY.
                                            VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFlRetPgtoTot, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFlRetPgtoTot, 1) + 1)

                                            ' Zero is treated the same as null. The Specified flag
                                            ' is False here and the value below is set to Empty6,
                                            ' so the flag and the value must keep using the same
                                            ' test.
                                            If Not IsDBNull(tiRsA.Fields("qtdRubr").Value) AndAlso tiRsA.Fields("qtdRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).qtdRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).qtdRubrSpecified = False
                                            End If

                                            ' Same rule as qtdRubr. For example, a fatorRubr of 0
                                            ' gives a False flag.
                                            If Not IsDBNull(tiRsA.Fields("fatorRubr").Value) AndAlso tiRsA.Fields("fatorRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).fatorRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).fatorRubrSpecified = False
                                            End If

                                            ' Same rule again. A vrUnit of 0 or null is left out.
                                            If Not IsDBNull(tiRsA.Fields("vrUnit").Value) AndAlso tiRsA.Fields("vrUnit").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).vrUnitSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).vrUnitSpecified = False
                                            End If

                                            ' A null rubric code gives "", and the entry is still
                                            ' emitted.
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).codRubr = If(IsDBNull(tiRsA.Fields("codRubr").Value), "", tiRsA.Fields("codRubr").Value)
                                            ' Both null and "" end as "". Any other value passes
                                            ' through unchanged.
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).ideTabRubr = If(Not IsDBNull(tiRsA.Fields("ideTabRubr").Value), If(tiRsA.Fields("ideTabRubr").Value = "", "", tiRsA.Fields("ideTabRubr").Value), "")
                                            ' For example, qtdRubr 30 gives the passed value and a
                                            ' True flag, while 0 or null gives Empty6 and a False
                                            ' flag.
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).qtdRubr = If(IsDBNull(tiRsA.Fields("qtdRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("qtdRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("qtdRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).fatorRubr = If(IsDBNull(tiRsA.Fields("fatorRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("fatorRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("fatorRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).vrUnit = If(IsDBNull(tiRsA.Fields("vrUnit").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("vrUnit").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrUnit").Value, 2)))
                                            ' vrRubr is always sent; null becomes 0, unlike the
                                            ' three optional amounts above.
                                            tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).vrRubr = If(IsDBNull(tiRsA.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrRubr").Value, 2))

                                            'PENSÃO ALIMENTÍCIA
                                            sSQL = ""
                                            ' Alimony rows are tied to one rubric by the detail
                                            ' key plus codRubr.
                                            sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP "
                                            ' The key is the rubric row's own columns plus
                                            ' codRubr. Two rubric rows with the same code in the
                                            ' same segment therefore get the same alimony rows.
                                            sSQL &= " WHERE DataGeracao = @" & tiRsA.Fields("DataGeracao").Value
                                            sSQL &= " AND HoraGeracao = $[" & tiRsA.Fields("HoraGeracao").Value & "]"
                                            sSQL &= " AND CodEmpresa = $[" & tiRsA.Fields("CodEmpresa").Value & "]"
                                            sSQL &= " AND Competencia = %" & tiRsA.Fields("Competencia").Value
                                            sSQL &= " AND cpfTrab = $[" & tiRsA.Fields("cpfTrab").Value & "]"
                                            sSQL &= " AND chvIdentificacao = $[" & tiRsA.Fields("chvIdentificacao").Value & "]"
                                            sSQL &= " AND chvSegmento = $[" & tiRsA.Fields("chvSegmento").Value & "]"
                                            sSQL &= " AND codRubr = $[" & tiRsA.Fields("codRubr").Value & "]"

                                            ' A failure here ends the method while inside three
                                            ' nested loops.
                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                tiRsE = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' Emptied per rubric, so alimony rows never spill from
                                            ' one rubric into the next.
                                            VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim, 0, -1)

                                            ' With no alimony rows, penAlim is never assigned for
                                            ' this rubric.
                                            If Not tiRsE.EOF Then
                                                Do While Not tiRsE.EOF
                                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim, 1) + 1)
                                                    ' Each alimony row fills beneficiary CPF, birth
                                                    ' date, name and amount, with "" or 0 on null and
                                                    ' Empty6 for a null date.
                                                    tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim)).cpfBenef = If(IsDBNull(tiRsE.Fields("cpfBenef").Value), "", tiRsE.Fields("cpfBenef").Value)
                                                    ' The birth date goes through ESO_Valida_Data, like
                                                    ' the payment dates.
                                                    tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim)).dtNasctoBenef = If(IsDBNull(tiRsE.Fields("dtNasctoBenef").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(tiRsE.Fields("dtNasctoBenef").Value))
                                                    tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim)).nmBenefic = If(IsDBNull(tiRsE.Fields("nmBenefic").Value), "", tiRsE.Fields("nmBenefic").Value)
                                                    ' The pension amount gets the same ESO_Valida_Valor
                                                    ' treatment as the rubric amounts.
                                                    tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim)).vlrPensao = If(IsDBNull(tiRsE.Fields("vlrPensao").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsE.Fields("vlrPensao").Value, 2))

                                                    ' Advances to the next alimony row of the same
                                                    ' rubric.
                                                    tiRsE.MoveNext()
                                                Loop

                                                ' penAlim is assigned only when at least one alimony
                                                ' row exists for the rubric.
                                                tiInfoPgtoDetPgtoFlRetPgtoTot(UBound(tiInfoPgtoDetPgtoFlRetPgtoTot)).penAlim = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFlRetPgtoTotPensaoAlim, False)
                                            End If

                                            ' Moves to the next rubric. The detPgtoFl entry
                                            ' receives all rubrics only after this loop ends.
                                            tiRsA.MoveNext()
                                        Loop
                                    End If

                                    '--------------------------------------------------------------------------------

                                    'carrega informações dentro do array
                                    tiInfoPgtoDetPgtoFl(UBound(tiInfoPgtoDetPgtoFl)).retPgtoTot = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFlRetPgtoTot, False)

                                    ' A tpPgto 1, 2, 3 or 5 group never carries detPgtoBenPr.
                                    tiInfoPgto(UBound(tiInfoPgto)).detPgtoBenPr = Nothing
                                    ' The whole detPgtoFl array is copied again after each detail
                                    ' row. The copy made after the last row of the group holds
                                    ' every entry.
                                    If UBound(tiInfoPgtoDetPgtoFl) <> -1 Then
                                        ' For example, after the second of three detail rows the
                                        ' group holds two entries, and after the third it holds
                                        ' three.
                                        tiInfoPgto(UBound(tiInfoPgto)).detPgtoFl = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFl, False)
                                    End If
                                ElseIf tiRsC.Fields("tpPgto").Value = 6 Then
                                    'INFO PGTO BEN PR
                                    'preenchendo xml
                                    tiPgtosBrem = New HGeraXML.ns_evtPgtos.EvtPgtosIdeBenefInfoPgtoDetPgtoBenPr
                                    ' Unlike detPgtoFl, a null perRefFol becomes "" and an empty
                                    ' value stays "". This branch does not use Empty6.
                                    tiPgtosBrem.perRef = If(IsDBNull(tiRsB.Fields("perRefFol").Value), "", tiRsB.Fields("perRefFol").Value)
                                    ' Filled from the same columns as detPgtoFl.
                                    tiPgtosBrem.ideDmDev = If(IsDBNull(tiRsB.Fields("ideRecPgtoFol").Value), "", tiRsB.Fields("ideRecPgtoFol").Value)
                                    ' Here a null indPgtoTt becomes "", 1 becomes "S" and any
                                    ' other value becomes "N".
                                    tiPgtosBrem.indPgtoTt = If(IsDBNull(tiRsB.Fields("indPgtoTt").Value), "", If(tiRsB.Fields("indPgtoTt").Value = 1, "S", "N"))
                                    ' The net amount falls back to 0 on null and otherwise goes
                                    ' through ESO_Valida_Valor.
                                    tiPgtosBrem.vrLiq = If(IsDBNull(tiRsB.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsB.Fields("vlrPgtoFol").Value, 2))

                                    'rubricas
                                    sSQL = ""
                                    ' Same rubric lookup as the detPgtoFl branch, built again for
                                    ' the tpPgto 6 detail row.
                                    sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL &= " WHERE DataGeracao = @" & tiRsB.Fields("DataGeracao").Value
                                    sSQL &= " AND HoraGeracao = $[" & tiRsB.Fields("HoraGeracao").Value & "]"
                                    sSQL &= " AND CodEmpresa = $[" & tiRsB.Fields("CodEmpresa").Value & "]"
                                    sSQL &= " AND Competencia = %" & tiRsB.Fields("Competencia").Value
                                    sSQL &= " AND cpfTrab = $[" & tiRsB.Fields("cpfTrab").Value & "]"
                                    sSQL &= " AND chvIdentificacao = $[" & tiRsB.Fields("chvIdentificacao").Value & "]"
                                    sSQL &= " AND chvSegmento = $[" & tiRsB.Fields("chvSegmento").Value & "]"

                                    ' On failure the method ends before tiPgtosBrem is attached.
                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        tiRsA = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    'RubrCaixa
                                    VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa, 0, -1)

                                    ' With several tpPgto 6 detail rows in one group, each row
                                    ' that has rubrics replaces detPgtoBenPr. The last such row is
                                    ' the one that remains.
                                    If Not tiRsA.EOF Then
                                        Do While Not tiRsA.EOF
                                            ' One rubric slot per row. No alimony lookup is made
                                            ' in this branch.
                                            VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa, 1) + 1)

                                            ' The Specified flags follow the same zero-or-null
                                            ' test as in detPgtoFl.
                                            If Not IsDBNull(tiRsA.Fields("qtdRubr").Value) AndAlso tiRsA.Fields("qtdRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).qtdRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).qtdRubrSpecified = False
                                            End If

                                            If Not IsDBNull(tiRsA.Fields("fatorRubr").Value) AndAlso tiRsA.Fields("fatorRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).fatorRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).fatorRubrSpecified = False
                                            End If

                                            If Not IsDBNull(tiRsA.Fields("vrUnit").Value) AndAlso tiRsA.Fields("vrUnit").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).vrUnitSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).vrUnitSpecified = False
                                            End If

                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).codRubr = If(IsDBNull(tiRsA.Fields("codRubr").Value), "", tiRsA.Fields("codRubr").Value)
                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).ideTabRubr = If(Not IsDBNull(tiRsA.Fields("ideTabRubr").Value), If(tiRsA.Fields("ideTabRubr").Value = "", "", tiRsA.Fields("ideTabRubr").Value), "")
                                            ' For example, qtdRubr 0 gives Empty6 with
                                            ' qtdRubrSpecified False, matching the flag set above.
                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).qtdRubr = If(IsDBNull(tiRsA.Fields("qtdRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("qtdRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("qtdRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).fatorRubr = If(IsDBNull(tiRsA.Fields("fatorRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("fatorRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("fatorRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).vrUnit = If(IsDBNull(tiRsA.Fields("vrUnit").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("vrUnit").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrUnit").Value, 2)))
                                            ' vrRubr is always sent, with 0 when null.
                                            tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa(UBound(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa)).vrRubr = If(IsDBNull(tiRsA.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrRubr").Value, 2))

                                            ' Advances to the next rubric of this detail row.
                                            tiRsA.MoveNext()
                                        Loop

                                        ' Assigned once, after every rubric row of the detail row
                                        ' has been read.
                                        tiPgtosBrem.retPgtoTot = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFlRetPgtoTotRubrCaixa, False)
                                        ' detPgtoBenPr is attached only when the detail row has at
                                        ' least one rubric.
                                        tiInfoPgto(UBound(tiInfoPgto)).detPgtoBenPr = tiPgtosBrem

                                    End If


                                ElseIf tiRsC.Fields("tpPgto").Value = 7 Then
                                    'DET PGTO FER
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFer, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFer, 1) + 1)
                                    ' The category comes from column CodCategFer, with 0 when
                                    ' null.
                                    tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).codCateg = If(IsDBNull(tiRsB.Fields("CodCategFer").Value), 0, tiRsB.Fields("CodCategFer").Value)
                                    ' A matricula of "0" or "" is treated as absent and becomes
                                    ' Empty6.
                                    tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).matricula = If(IsDBNull(tiRsB.Fields("matricula").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("matricula").Value = "0", VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("matricula").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("matricula").Value)))
                                    ' The vacation start date goes through ESO_Valida_Data, with
                                    ' Empty6 when null.
                                    tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).dtIniGoz = If(IsDBNull(tiRsB.Fields("dtIniGozFer").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(tiRsB.Fields("dtIniGozFer").Value))
                                    ' The number of days is taken as stored, with 0 when null.
                                    tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).qtDias = If(IsDBNull(tiRsB.Fields("qtdiasFer").Value), 0, tiRsB.Fields("qtdiasFer").Value)
                                    ' The net value of the vacation row, treated like the other
                                    ' vrLiq fields.
                                    tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).vrLiq = If(IsDBNull(tiRsB.Fields("vlrPgtoFol").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsB.Fields("vlrPgtoFol").Value, 2))

                                    'rubricas
                                    sSQL = ""
                                    ' Rubrics of the vacation detail row. The keys are the same as
                                    ' in the other two rubric queries.
                                    sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGI "
                                    sSQL &= " WHERE DataGeracao = @" & tiRsB.Fields("DataGeracao").Value
                                    sSQL &= " AND HoraGeracao = $[" & tiRsB.Fields("HoraGeracao").Value & "]"
                                    sSQL &= " AND CodEmpresa = $[" & tiRsB.Fields("CodEmpresa").Value & "]"
                                    sSQL &= " AND Competencia = %" & tiRsB.Fields("Competencia").Value
                                    sSQL &= " AND cpfTrab = $[" & tiRsB.Fields("cpfTrab").Value & "]"
                                    sSQL &= " AND chvIdentificacao = $[" & tiRsB.Fields("chvIdentificacao").Value & "]"
                                    sSQL &= " AND chvSegmento = $[" & tiRsB.Fields("chvSegmento").Value & "]"

                                    ' A failure here leaves the vacation entry added but not yet
                                    ' attached.
                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        tiRsA = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    ' Emptied per vacation row, so each detPgtoFer entry holds
                                    ' only its own rubrics.
                                    VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFerDetRubrFer, 0, -1)

                                    ' A vacation row without rubrics keeps its slot in the array.
                                    ' If a later row in the same group has rubrics, the copy below
                                    ' includes that slot without detRubrFer.
                                    If Not tiRsA.EOF Then
                                        Do While Not tiRsA.EOF
                                            ' One detRubrFer slot per rubric row, in database
                                            ' order.
                                            VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFerDetRubrFer, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFerDetRubrFer, 1) + 1)

                                            ' Same zero-or-null rule for the Specified flags as
                                            ' the other rubric blocks.
                                            If Not IsDBNull(tiRsA.Fields("qtdRubr").Value) AndAlso tiRsA.Fields("qtdRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).qtdRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).qtdRubrSpecified = False
                                            End If

                                            If Not IsDBNull(tiRsA.Fields("fatorRubr").Value) AndAlso tiRsA.Fields("fatorRubr").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).fatorRubrSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).fatorRubrSpecified = False
                                            End If

                                            If Not IsDBNull(tiRsA.Fields("vrUnit").Value) AndAlso tiRsA.Fields("vrUnit").Value <> 0 Then
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).vrUnitSpecified = True
                                            Else
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).vrUnitSpecified = False
                                            End If

                                            ' Rubric code and table id follow the same null
                                            ' handling as in detPgtoFl.
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).codRubr = If(IsDBNull(tiRsA.Fields("codRubr").Value), "", tiRsA.Fields("codRubr").Value)
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).ideTabRubr = If(Not IsDBNull(tiRsA.Fields("ideTabRubr").Value), If(tiRsA.Fields("ideTabRubr").Value = "", "", tiRsA.Fields("ideTabRubr").Value), "")
                                            ' For example, fatorRubr 0 and vrUnit null both become
                                            ' Empty6.
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).qtdRubr = If(IsDBNull(tiRsA.Fields("qtdRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("qtdRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("qtdRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).fatorRubr = If(IsDBNull(tiRsA.Fields("fatorRubr").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("fatorRubr").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("fatorRubr").Value, 2)))
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).vrUnit = If(IsDBNull(tiRsA.Fields("vrUnit").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsA.Fields("vrUnit").Value = 0, VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrUnit").Value, 2)))
                                            ' vrRubr is always present, with 0 when null.
                                            tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).vrRubr = If(IsDBNull(tiRsA.Fields("vrRubr").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsA.Fields("vrRubr").Value, 2))

                                            'PENSÃO ALIMENTÍCIA
                                            sSQL = ""
                                            ' Alimony for a vacation rubric uses the same key as
                                            ' the detPgtoFl alimony lookup.
                                            sSQL &= " SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP "
                                            sSQL &= " WHERE DataGeracao = @" & tiRsA.Fields("DataGeracao").Value
                                            sSQL &= " AND HoraGeracao = $[" & tiRsA.Fields("HoraGeracao").Value & "]"
                                            sSQL &= " AND CodEmpresa = $[" & tiRsA.Fields("CodEmpresa").Value & "]"
                                            sSQL &= " AND Competencia = %" & tiRsA.Fields("Competencia").Value
                                            sSQL &= " AND cpfTrab = $[" & tiRsA.Fields("cpfTrab").Value & "]"
                                            sSQL &= " AND chvIdentificacao = $[" & tiRsA.Fields("chvIdentificacao").Value & "]"
                                            sSQL &= " AND chvSegmento = $[" & tiRsA.Fields("chvSegmento").Value & "]"
                                            sSQL &= " AND codRubr = $[" & tiRsA.Fields("codRubr").Value & "]"

                                            ' Same failure behaviour as the other lookups.
                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                tiRsE = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' Emptied per vacation rubric.
                                            VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim, 0, -1)

                                            ' With no rows, penAlim is left unassigned for this
                                            ' rubric.
                                            If Not tiRsE.EOF Then
                                                Do While Not tiRsE.EOF
                                                    ' One TPensaoAlim slot per alimony row.
                                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim, 1) + 1)
                                                    tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim(UBound(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim)).cpfBenef = If(IsDBNull(tiRsE.Fields("cpfBenef").Value), "", tiRsE.Fields("cpfBenef").Value)
                                                    tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim(UBound(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim)).dtNasctoBenef = If(IsDBNull(tiRsE.Fields("dtNasctoBenef").Value), VBLibrary.VB6VariantMethods.Empty6, CR77Lib.ESO_Valida_Data(tiRsE.Fields("dtNasctoBenef").Value))
                                                    tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim(UBound(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim)).nmBenefic = If(IsDBNull(tiRsE.Fields("nmBenefic").Value), "", tiRsE.Fields("nmBenefic").Value)
                                                    tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim(UBound(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim)).vlrPensao = If(IsDBNull(tiRsE.Fields("vlrPensao").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsE.Fields("vlrPensao").Value, 2))

                                                    ' Advances to the next alimony row.
                                                    tiRsE.MoveNext()
                                                Loop

                                                ' Attached after every alimony row of the rubric has
                                                ' been read.
                                                tiInfoPgtoDetPgtoFerDetRubrFer(UBound(tiInfoPgtoDetPgtoFerDetRubrFer)).penAlim = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFerDetRubrFerPensaoAlim, False)
                                            End If

                                            ' Advances to the next vacation rubric.
                                            tiRsA.MoveNext()
                                        Loop

                                        ' detRubrFer and detPgtoFer are attached only inside this
                                        ' block, that is, when the current vacation row has at
                                        ' least one rubric.
                                        tiInfoPgtoDetPgtoFer(UBound(tiInfoPgtoDetPgtoFer)).detRubrFer = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFerDetRubrFer, False)

                                        ' When lbValor is True, detPgtoBenPr keeps whatever a
                                        ' tpPgto 6 branch set on this infoPgto. It is never set
                                        ' for a type 7 group, because a group has a single tpPgto.
                                        If lbValor = False Then
                                            tiInfoPgto(UBound(tiInfoPgto)).detPgtoBenPr = Nothing
                                        End If

                                        ' For example, the second vacation row of the group
                                        ' produces an array with two entries.
                                        If UBound(tiInfoPgtoDetPgtoFer) <> -1 Then
                                            ' Reassigned after each vacation row that has rubrics,
                                            ' so the latest assignment carries the whole array.
                                            tiInfoPgto(UBound(tiInfoPgto)).detPgtoFer = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoFer, False)
                                        End If

                                    End If
                                ElseIf tiRsC.Fields("tpPgto").Value = 9 Then
                                    'DETPGTOANT

                                    sSQL = ""
                                    ' Each distinct codCategAnt and perRef pair of the segment
                                    ' becomes one detPgtoAnt entry.
                                    sSQL &= " SELECT DISTINCT DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, chvSegmento, codCategAnt, perRef"
                                    ' The WHERE fixes every key column, so only codCategAnt and
                                    ' perRef vary between the DISTINCT rows.
                                    sSQL &= " FROM ESO_S1210_PAGTO_REND_TRAB_PAGR "
                                    sSQL &= " WHERE DataGeracao = @" & tiRsB.Fields("DataGeracao").Value
                                    sSQL &= " AND HoraGeracao = $[" & tiRsB.Fields("HoraGeracao").Value & "]"
                                    sSQL &= " AND CodEmpresa = $[" & tiRsB.Fields("CodEmpresa").Value & "]"
                                    sSQL &= " AND Competencia = %" & tiRsB.Fields("Competencia").Value
                                    sSQL &= " AND cpfTrab = $[" & tiRsB.Fields("cpfTrab").Value & "]"
                                    sSQL &= " AND chvSegmento = $[" & tiRsB.Fields("chvSegmento").Value & "]"
                                    ' Entries come out ordered by category and then perRef within
                                    ' the segment.
                                    sSQL &= " ORDER BY DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab, chvSegmento, codCategAnt, perRef"

                                    ' A failure here ends the method in the middle of the 9 group.
                                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                        tiRsA = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                    Else
                                        liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                        Exit Sub
                                    End If

                                    'carrega informações dentro do array

                                    If Not tiRsA.EOF Then
                                        ' Each pair adds one detPgtoAnt entry, and its summed
                                        ' bases follow.
                                        Do While Not tiRsA.EOF

                                            ' The array is emptied per group, so entries gather
                                            ' across all detail rows of one tpPgto 9 group.
                                            VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoAnt, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoAnt, 1) + 1)

                                            ' The category comes from codCategAnt, with 0 when
                                            ' null.
                                            tiInfoPgtoDetPgtoAnt(UBound(tiInfoPgtoDetPgtoAnt)).codCateg = If(IsDBNull(tiRsA.Fields("codCategAnt").Value), 0, tiRsA.Fields("codCategAnt").Value)

                                            sSQL = ""
                                            ' The IRRF base is summed per tpBcIRRF for one perRef.
                                            ' Rows with the same tpBcIRRF collapse into a single
                                            ' infoPgtoAnt item.
                                            sSQL &= " SELECT tpBcIRRF, Sum(vrBcIRRF) as VlrBcIRRF "
                                            ' The query does not filter on codCategAnt. Two pairs
                                            ' with the same perRef but different categories get
                                            ' the same sums.
                                            sSQL &= " FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
                                            sSQL &= " WHERE DataGeracao = @" & tiRsA.Fields("DataGeracao").Value
                                            sSQL &= " AND HoraGeracao = $[" & tiRsA.Fields("HoraGeracao").Value & "]"
                                            sSQL &= " AND CodEmpresa = $[" & tiRsA.Fields("CodEmpresa").Value & "]"
                                            sSQL &= " AND Competencia = %" & tiRsA.Fields("Competencia").Value
                                            sSQL &= " AND cpfTrab = $[" & tiRsA.Fields("cpfTrab").Value & "]"
                                            sSQL &= " AND chvSegmento = $[" & tiRsA.Fields("chvSegmento").Value & "]"
                                            sSQL &= " AND perRef = $[" & tiRsA.Fields("perRef").Value & "]"
                                            sSQL &= " GROUP BY  tpBcIRRF"
                                            ' For example, rows (11, 100), (11, 50) and (12, 30)
                                            ' give two items: 11 with 150 and 12 with 30.
                                            sSQL &= " ORDER BY  tpBcIRRF ASC"

                                            ' Same translate-then-run pattern. A failure ends the
                                            ' method.
                                            If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                                                tiRsE = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
                                            Else
                                                liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                                                Exit Sub
                                            End If

                                            ' The working array is emptied only inside this
                                            ' branch. When the query returns nothing, neither the
                                            ' reset nor the assignment below runs for this entry.
                                            If Not tiRsE.EOF Then
                                                VBLibrary.VB6ArrayMethods.Redim6(tiInfoPgtoDetPgtoAntInfoPgtoAnt, 0, -1)

                                                Do While Not tiRsE.EOF

                                                    ' One infoPgtoAnt slot per tpBcIRRF group.
                                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(tiInfoPgtoDetPgtoAntInfoPgtoAnt, 0, VBLibrary.VB6ArrayMethods.UBound6(tiInfoPgtoDetPgtoAntInfoPgtoAnt, 1) + 1)

                                                    ' Str6 output is trimmed and left-padded to two
                                                    ' characters, so 5 becomes "05" and 12 stays "12".
                                                    ' Only the last two characters are kept.
                                                    tiInfoPgtoDetPgtoAntInfoPgtoAnt(UBound(tiInfoPgtoDetPgtoAntInfoPgtoAnt)).tpBcIRRF = If(IsDBNull(tiRsE.Fields("tpBcIRRF").Value), "", Microsoft.VisualBasic.Right("0" & Trim(VBLibrary.VB6Methods.Str6(tiRsE.Fields("tpBcIRRF").Value)), 2))
                                                    ' Reads the alias VlrBcIRRF given to the SUM, not
                                                    ' the base column name.
                                                    tiInfoPgtoDetPgtoAntInfoPgtoAnt(UBound(tiInfoPgtoDetPgtoAntInfoPgtoAnt)).vrBcIRRF = If(IsDBNull(tiRsE.Fields("VlrBcIRRF").Value), 0, CR77Lib.ESO_Valida_Valor(tiRsE.Fields("VlrBcIRRF").Value, 2))

                                                    ' Advances to the next tpBcIRRF group.
                                                    tiRsE.MoveNext()

                                                Loop

                                                'carrega informações dentro do array
                                                tiInfoPgtoDetPgtoAnt(UBound(tiInfoPgtoDetPgtoAnt)).infoPgtoAnt = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoAntInfoPgtoAnt, False)
                                            End If

                                            ' Advances to the next category and perRef pair.
                                            tiRsA.MoveNext()
                                        Loop

                                        'carrega informações dentro do array
                                        tiInfoPgtoDetPgtoAnt(UBound(tiInfoPgtoDetPgtoAnt)).infoPgtoAnt = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoAntInfoPgtoAnt, False)

                                        ' Same rule as in the vacation branch. Without any tpPgto
                                        ' 6 payment for the worker, detPgtoBenPr is cleared.
                                        If lbValor = False Then
                                            tiInfoPgto(UBound(tiInfoPgto)).detPgtoBenPr = Nothing
                                        End If

                                        ' Reassigned for every detail row of the group. The last
                                        ' assignment holds every entry gathered so far.
                                        tiInfoPgto(UBound(tiInfoPgto)).detPgtoAnt = VBLibrary.VB6Support.CloneArray6(tiInfoPgtoDetPgtoAnt, False)
                                    End If
                                End If

                                'NÃO RESIDENTE
                                'preenchendo xml
                                If Not IsDBNull(tiRsB.Fields("codPaisExt").Value) AndAlso tiRsB.Fields("codPaisExt").Value <> "" Then
                                    ' A new instance per foreign detail row, so the address fields
                                    ' of an earlier row do not remain.
                                    tiPgtosAlim = New HGeraXML.ns_evtPgtos.TNaoResid
                                    ' The outer test already ensures a non-empty value, so the
                                    ' fallback is never used here.
                                    tiPgtosAlim.idePais.codPais = If(IsDBNull(tiRsB.Fields("codPaisExt").Value), "", tiRsB.Fields("codPaisExt").Value)
                                    ' A null indNIFExt gives 0. The comparison below is with the
                                    ' text "1".
                                    tiPgtosAlim.idePais.indNIF = If(IsDBNull(tiRsB.Fields("indNIFExt").Value), 0, tiRsB.Fields("indNIFExt").Value)

                                    ' Without a NIF value, nifBenef is set to Nothing whatever
                                    ' indNIFExt holds.
                                    If Not IsDBNull(tiRsB.Fields("nifBenefExt").Value) AndAlso tiRsB.Fields("nifBenefExt").Value <> "" Then
                                        ' nifBenef is sent only when nifBenefExt is non-empty and
                                        ' indNIFExt is "1".
                                        If Not IsDBNull(tiRsB.Fields("indNIFExt").Value) AndAlso tiRsB.Fields("indNIFExt").Value = "1" Then
                                            ' The outer tests already ensure the value is present
                                            ' and non-empty, so this always yields the stored NIF.
                                            tiPgtosAlim.idePais.nifBenef = If(IsDBNull(tiRsB.Fields("nifBenefExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("nifBenefExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("nifBenefExt").Value))
                                        Else
                                            ' A NIF with an indicator other than "1" is left out.
                                            tiPgtosAlim.idePais.nifBenef = Nothing
                                        End If
                                    Else
                                        tiPgtosAlim.idePais.nifBenef = Nothing
                                    End If

                                    ' The foreign address is filled only when a street description
                                    ' exists. nmCid becomes "" when null, while the other optional
                                    ' parts become Empty6.
                                    If Not IsDBNull(tiRsB.Fields("dscLogradExt").Value) AndAlso tiRsB.Fields("dscLogradExt").Value <> "" Then
                                        tiPgtosAlim.endExt.dscLograd = If(IsDBNull(tiRsB.Fields("dscLogradExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("dscLogradExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("dscLogradExt").Value))
                                        tiPgtosAlim.endExt.dscLograd = If(IsDBNull(tiRsB.Fields("dscLogradExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("dscLogradExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("dscLogradExt").Value))
                                        ' Number, complement, district and postal code each become
                                        ' Empty6 when null or "".
                                        tiPgtosAlim.endExt.nrLograd = If(IsDBNull(tiRsB.Fields("nrLogradExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("nrLogradExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("nrLogradExt").Value))
                                        tiPgtosAlim.endExt.complem = If(IsDBNull(tiRsB.Fields("complemExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("complemExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("complemExt").Value))
                                        tiPgtosAlim.endExt.bairro = If(IsDBNull(tiRsB.Fields("bairroExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("bairroExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("bairroExt").Value))
                                        ' The city is the only address part that falls back to ""
                                        ' instead of Empty6.
                                        tiPgtosAlim.endExt.nmCid = If(IsDBNull(tiRsB.Fields("nmCidExt").Value), "", tiRsB.Fields("nmCidExt").Value)
                                        ' Postal code uses the same null-or-empty rule.
                                        tiPgtosAlim.endExt.codPostal = If(IsDBNull(tiRsB.Fields("codPostalExt").Value), VBLibrary.VB6VariantMethods.Empty6, If(tiRsB.Fields("codPostalExt").Value = "", VBLibrary.VB6VariantMethods.Empty6, tiRsB.Fields("codPostalExt").Value))
                                    End If

                                    ' Set for every detail row, so the last detail row of the
                                    ' group decides. For example, a foreign first row followed by
                                    ' a domestic row leaves Nothing.
                                    tiInfoPgto(UBound(tiInfoPgto)).idePgtoExt = tiPgtosAlim
                                Else
                                    ' A row with a null or empty codPaisExt clears idePgtoExt on
                                    ' the current infoPgto.
                                    tiInfoPgto(UBound(tiInfoPgto)).idePgtoExt = Nothing
                                End If

                                ' Advances to the next detail row of the group.
                                tiRsB.MoveNext()
                            Loop
                        End If

                        ' Advances to the next payment group. Its slot is added at the top of the
                        ' loop.
                        tiRsC.MoveNext()
                    Loop

                    ' infoPgto is assigned only when the worker has at least one payment group.
                    tiXMLeSocial.evtPgtos.ideBenef.infoPgto = tiInfoPgto
                End If

                ' The output folder comes from company parameter 4. A blank value ends the whole
                ' method, and this check runs before the current row is marked exported.
                If CR77LibWS_eSocial.gCaminhoGeraXMLeSocial = "" Then
                    ' Leaves without closing the progress bar or showing the summary. Events
                    ' written before this point keep their files and their Exportado marks.
                    VBLibrary.VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                ElseIf VBLibrary.VB6Methods.Dir6(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                    ' Runs for every event while the folder is missing. Once it exists, later
                    ' events skip it.
                    MkDir(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial)
                End If

                'gera xml
                tiXML.CaminhoArquivo = CR77LibWS_eSocial.gCaminhoGeraXMLeSocial
                ' A return of 0 from GerarArquivo means success, and only then is the file signed.
                liRetorno = tiXML.GerarArquivo(HGeraXML.ClsGeraXML.hTipoArquivoXSD.ESO_S1210_PAGTO_REND_TRAB, tiXMLeSocial)

                'assina xml
                If liRetorno = 0 Then
                    ' The folder value is joined directly to "S1210_", so it must end with a path
                    ' separator. The file is located by idEvento, the same value used as
                    ' evtPgtos.Id.
                    liOK = tiAssinatura.AssinarArquivo(CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & "S1210_" & If(IsDBNull(tiRs.Fields("idEvento").Value), "", tiRs.Fields("idEvento").Value) & ".xml", CR77LibWS_eSocial.vSerialCertificado, CR77LibWS_eSocial.vCaminhoCertificado)
                End If

                'GERAR XML
                '------------------------------------------------------------------------------
                'exibe a barra de progresso
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                ' The window title is set again on every iteration, together with the progress
                ' value.
                CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                ' For example, with 3 events ldPerc is 33.33..., so the second event shows
                ' CShort(66.66...) = 67.
                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", CShort(liSeqLote * ldPerc))

                ' liOK is read only when liRetorno is 0, which is the only case where signing ran
                ' in this iteration. A value left over from an earlier event is never examined.
                If liRetorno <> 0 Then
                    ' The first failure makes the whole run end with the warning message, even if
                    ' later events succeed.
                    lbGeraLote = False
                    ' Failures accumulate into one message. For example, two failures give " <id>
                    ' - HGERA <code> <id> - HASSINA <code>". Later events are still processed.
                    lsRetorno &= " " & tiRs.Fields("idEvento").Value & " - HGERA " & liRetorno
                ElseIf liOK <> 0 Then
                    ' Signing failed after generation succeeded, so the XML file exists but the
                    ' row is left unmarked.
                    lbGeraLote = False
                    ' The signer's return code is reported next to the event id.
                    lsRetorno &= " " & tiRs.Fields("idEvento").Value & " - HASSINA " & liOK
                Else
                    ' Runs only when both generation and signing returned 0.
                    sSQL = ""
                    sSQL &= " UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
                    sSQL &= " Exportado = $[S] "
                    ' The date and time come from lstLista again, not from the row, so they match
                    ' the header SELECT.
                    sSQL &= " WHERE DataGeracao = @" & Microsoft.VisualBasic.Left(lstLista.Text, 10)
                    sSQL &= " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    sSQL &= " AND CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]"
                    sSQL &= " AND Evento = $[S-1210]"
                    ' The update matches on idEvento within the chosen batch, so every row of the
                    ' batch sharing that idEvento is marked together.
                    sSQL &= " AND idEvento = $[" & tiRs.Fields("idEvento").Value & "]"

                    ' The update is translated like every other statement, and a failure ends the
                    ' method.
                    If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
                        ' Run without keeping a recordset, since UPDATE returns no rows.
                        CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
                    Else
                        ' Earlier rows of the batch stay marked, and the rest are not processed.
                        liRetorno = CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbCrLf & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If

                ' Advances to the next event header.
                tiRs.MoveNext()
            Loop
        End If

        ' The bar is forced to 100 and closed even when no rows were processed.
        CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        ' Closes the progress window before any message box appears.
        CR77Lib.oProgresso.CR_Termina()
        'Bloqueando a tela
        VBLibrary.VB6Methods.DoEvents6()

        'mensagem
        If lbGeraLote = True Then
            ' Shown only when every selected event was generated and signed. The folder shown is
            ' the same parameter 4 value used above.
            VBLibrary.VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & CR77LibWS_eSocial.gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' Called with "S-1210" only on full success, so a partial run does not reach it.
            CR77Lib.oModObj.CR_f77CtrGerEventoSet("S-1210")
        Else
            ' lsRetorno starts with a space, so the ids follow the base text. With no rows at all,
            ' only the base text is shown.
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & lsRetorno, MsgBoxStyle.Exclamation, Nothing)
        End If

        'esvazia variável objeto
        tiRs = Nothing
        ' Releases the detail recordset reference. The header recordset is released on the line
        ' above.
        tiRsB = Nothing

        ' Keeps the normal path from running into the error handler.
        Exit Sub

' Reached from any runtime error after the On Error statement, including ones deep inside the
' nested loops.
TrataErro:
        ' Any runtime error shows the message and ends the method. Rows already marked exported
        ' stay marked.
        liRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & CStr(Erl()), 0)
        ' Ends the method after the message. The progress window and the summary are not handled
        ' here.
        Exit Sub
        Resume

    End Sub

End Class
