Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

#Region "Comunicação Acidente de Trabalho S-2210 e Afastamento Temporário (S-2230)"
    ''' <summary>
    ''' Generates S-2210 accident records and S-2230 leave records for the interval on the form and
    ''' saves them through o77AcTrab, o77AcTrabPAtg, o77AcTrabAgCaus and o77AfTemp. It checks
    ''' privilege and environment controls, starts a summary log, reads the event list and four
    ''' filter lists, validates the dates, and loads company, employer-branch and global parameters.
    ''' It then walks every day, slot and branch, running one query per branch and building one
    ''' record per row. At the end it fills the competence field and shows the summary totals; every
    ''' exit after the environment check passes through Trata_Sai.
    ''' </summary>
    Private Sub Atualizacao_S2210_S2230()
10000:
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim qtLidos As Integer
        Dim oCrit As Double
        Dim i As Short
        Dim iCont As Integer
        Dim u As Short
        Dim nTempo As Double
        Dim cont_registros As Integer
        Dim Contador As Integer
        Dim vMsg As Object
        Dim iTipoEvento() As Short
        Dim vFilial() As Short
        Dim vLotacao() As String
        Dim vTipoFunc() As String
        Dim vPessoa() As Integer
        Dim contevento As Short
        Dim bRet As Boolean
        Dim sNroRecibo As String

        Dim contpara As Short
        Dim vTexto() As String
        Dim vInde() As String
        Dim Fim As Integer
        Dim Ini As Integer
        Dim Ini1 As Integer
        Dim Pos As Integer
        Dim vAgCaus() As String
        Dim contAgCaus As Short
        Dim sLocalAgCaus As String
        Dim sAgCaus As String
        Dim iFilProc As Integer
        Dim iFilial As Short

        Dim iAno As Short
        Dim iSeq As Short
        Dim iMes As Short
        Dim iUltDia As Short
        Dim dtGeracao As Date
        Dim hrGeracao As String
        Dim iAcid As Short
        ' iSeq1 and iVerifSus are plain locals that start at 0. That is what makes the first pass
        ' of slots 2 and 4 on the first day read the leave history rather than the situations.
        Dim iSeq1 As Short
        Dim ca As Short
        Dim iVerifSus As Short
        ' iTipoRetif and sNroRecibo are passed to the rectification searches and read after them.
        ' Only the S-2210 search uses iTipoRetif, while every search's sNroRecibo is read as the
        ' receipt put on the record.
        Dim iTipoRetif As Short
        Dim iHdlLog As Short


        ' The handler is installed before the privilege and environment checks, so even a failure
        ' there is reported by Trata_erro and ends at Trata_Sai instead of leaving the routine
        ' with the error.
        On Error GoTo Trata_erro

        ' Verifica privilegio eSocial
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crSegPriv_ESocial, 0) Then Exit Sub

        ' Controle de ambientes eSocial
        If oModObj.CR_f77CtrGerEventoPrevio("S-2210") Then GoTo Trata_Sai
        ' Either control returning True ends the run at Trata_Sai before the log is created or any
        ' filter is read. Unlike the privilege exit above, this path runs the cleanup, so the
        ' button is enabled and CR_Termina is called on the progress object.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2230") Then GoTo Trata_Sai

        If iHdlLog <> 0 Then
            FileClose6(iHdlLog)
        End If

        ' The previous summary object is dropped first, so each run starts a new log.
        oResumo = Nothing
        ' The summary object gathers every line written during the run. The header goes in here,
        ' the generation stamp and totals are appended after the day loop, and CR_ExibeResumo
        ' shows the whole text at the end.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2210_S2230_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crREStmp
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2210 e S-2230"
            ' These header lines are written before any date or filter check. So a run that stops
            ' at those checks has already begun a log, which is then never shown.
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The name shown is CR_NomeArquivo plus the station number padded to four digits;
            ' station 7 gives "Log_S2210_S2230_0007.txt".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & _
                "Log_S2210_S2230_" & VB.Right("0000" & CInt(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("-----------------------------------------------" & _
                "-----------------------------------------------" & _
                "-----------------------------------------------" & _
                "-----------------------------------------------" & _
                "-----------------------------------------------" & _
                "---------------")
            .CR_GravaTexto(" ")
        End With


        ' Both counters start at zero for each run and grow only next to a Salva call. Rows that
        ' jump to LoopProx, whether for a missing register entry, a failed history lookup, the
        ' environment filter or a rectification refusal, are never counted.
        qtLidos = 0
        Contador = 0

        ' iTipoEvento is indexed 1 to 4 by processing slot. It holds the slot number when the slot
        ' is on and 0 when it is off. The second list entry drives three slots (2, 3 and 4: leave
        ' start, change of reason, return), so it also fills indices 3 and 4. The pass loop reads
        ' indices 1 to 4, so the array has to reach index 4.
        ReDim Preserve iTipoEvento(0)
        ' contevento advances for every entry of the event list, selected or not, so each slot
        ' number is the entry's position. The first entry drives slot 1, which the pass loop
        ' treats as S-2210, and the second drives the S-2230 slots.
        contevento = 0
        If lstDados(4).SelCount > 0 Then
            For i = 0 To lstDados(4).ListCount - 1
                contevento = contevento + 1
                ReDim Preserve iTipoEvento(contevento)
                If lstDados(4).Selected(i) = True Then
                    ' Example: with both entries selected the array ends as 0, 1, 2, 3, 4. With
                    ' only the second selected it ends as 0, 0, 2, 3, 4, so the pass loop skips
                    ' slot 1 and runs the three S-2230 slots.
                    iTipoEvento(contevento) = contevento
                    If contevento = 2 Then
                        ReDim Preserve iTipoEvento(3)
                        iTipoEvento(3) = 3
                        ReDim Preserve iTipoEvento(4)
                        iTipoEvento(4) = 4
                    End If
                Else
                    ' Writing 0 for an unselected entry is what disables the slot; the pass loop
                    ' reads the stored value into iAcid and skips the whole slot body when it is
                    ' 0.
                    iTipoEvento(contevento) = 0
                    If contevento = 2 Then
                        ReDim Preserve iTipoEvento(3)
                        iTipoEvento(3) = 0
                        ReDim Preserve iTipoEvento(4)
                        iTipoEvento(4) = 0
                    End If

                End If
            Next i
        End If
        ' contevento only moves inside the loop above, which runs only when SelCount > 0. So 0
        ' here means no event was chosen.
        If contevento = 0 Then
            MsgBox6("Seleciona ao menos um evento para ser gerado!", vbCritical + vbOKOnly, "Crítica")
            Exit Sub
        End If

        ' Index 0 of every filter array stays unused and selected codes start at index 1, so
        ' UBound6 equals the number of selected items and the IN-list loops run from 1 up to it.
        ' With no selection UBound6 is 0 and those loops do not run.
        ReDim Preserve vFilial(0)
        If lstDados(0).SelCount > 0 Then
            contpara = 0
            For i = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(i) = True Then
                    contpara = contpara + 1
                    ReDim Preserve vFilial(contpara)
                    ' The code is the text before the first "-", trimmed; "12 - Branch" gives 12.
                    ' Cost centre and employee type are parsed the same way but kept as text.
                    vFilial(contpara) = Val(Trim(VB.Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-") - 1)))
                End If
            Next i
        End If

        ReDim Preserve vLotacao(0)
        If lstDados(1).SelCount > 0 Then
            contpara = 0
            For i = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(i) = True Then
                    contpara = contpara + 1
                    ReDim Preserve vLotacao(contpara)
                    ' The cost-centre code stays text and is quoted later, so leading zeros are
                    ' kept. "001 - Sales" has its "-" at position 5, Left takes four characters,
                    ' and Trim leaves "001".
                    vLotacao(contpara) = Trim(VB.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-") - 1))
                End If
            Next i
        End If

        ReDim Preserve vTipoFunc(0)
        If lstDados(2).SelCount > 0 Then
            contpara = 0
            For i = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(i) = True Then
                    contpara = contpara + 1
                    ReDim Preserve vTipoFunc(contpara)
                    vTipoFunc(contpara) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                End If
            Next i
        Else
            ' With nothing selected, every listed employee type is taken. So the type filter below
            ' always lists the types shown on the form, unlike the branch, cost-centre and person
            ' filters, which are dropped when empty.
            contpara = 0
            For i = 0 To lstDados(2).ListCount - 1
                contpara = contpara + 1
                ReDim Preserve vTipoFunc(contpara)
                vTipoFunc(contpara) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
            Next i
        End If

        ReDim Preserve vPessoa(0)
        If lstDados(3).SelCount > 0 Then
            contpara = 0
            For i = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(i) = True Then
                    contpara = contpara + 1
                    ReDim Preserve vPessoa(contpara)
                    ' The person code is the last ten characters of the item; an item ending in
                    ' "0000001234" gives 1234.
                    vPessoa(contpara) = Val(VB.Right(lstDados(3).List(i), 10))
                End If
            Next i
        End If

        ' Interval rules: both dates must be valid, the final date must not be before the initial
        ' one, and both must fall in the same month and year. The competence written at the end is
        ' taken from the initial date.
        If IsDate6(txeDataInicial.FormattedText) = False Then
            ' Message 22 serves both invalid-date cases, and focus goes to the field that failed.
            ' The initial date is tested first, so with both fields invalid only the initial one
            ' is reported.
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        If IsDate6(txeDataFinal.FormattedText) = False Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' DateDiff in days from the initial to the final date is negative only when the final date
        ' is earlier. Equal dates give 0 and pass, so an interval of a single day is accepted.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            oErr.CR_Msg(238, vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Example: an interval from the 28th of one month to the 3rd of the next passes the two
        ' checks above but fails here. So the day loop below never crosses a month boundary, and
        ' one competence covers every record.
        If (Month(txeDataInicial.FormattedText) <> Month(txeDataFinal.FormattedText)) Or (Year(txeDataInicial.FormattedText) <> Year(txeDataFinal.FormattedText)) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", vbCritical + vbOKOnly, "Crítica")
            Exit Sub
        End If

        ' From here on every exit goes through Trata_Sai, so the hourglass set now is always put
        ' back. The early exits above run before it is set and leave the cursor alone.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Aguardando rotina de ajste correto deser finalizada
        nTempo = Timer6()
        ' This waits about one second on the UI thread without DoEvents, so the form does not
        ' respond during the wait.
        Do While Timer6() <= nTempo + 1 AndAlso Timer6() >= nTempo
        Loop

        ' Date and time are taken once, so every record of the run carries the same DataGeracao
        ' and HoraGeracao. DtGeracao on the records is instead the final date of the interval.
        dtGeracao = Format6(Today, "dd/mm/yyyy")
        ' hrGeracao stays text in hh:mm:ss form. dtGeracao is declared as Date, so the dd/mm/yyyy
        ' text from Format6 is converted back to a Date on assignment, and the main records
        ' receive that Date.
        hrGeracao = Format6(TimeOfDay, "hh:mm:ss")

        vMsg = txeDataFinal.FormattedText
        iAno = Year(vMsg)
        iMes = Month(vMsg)
        iUltDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
        vMsg = Format6(Format6(iUltDia, "0#") & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

        ' Pesquisa empresa corrente
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' Only the company type is kept from this lookup. Through Val it chooses CGC or CPF
            ' for the employer inscription and is sent as tpInscricao and to CR_f77GetIdEvento. If
            ' the company is not found, the run ends at Trata_Sai without a message.
            If .CR_Retorno = CRRetorno_NORMAL Then
                sTipoEmpresa = .CR_TipoEmpresa
            Else
                GoTo Trata_Sai
            End If
        End With

        ' Pesquisa Filial responsável
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Parameter 1 has to name the employer branch. Its CGC, or its CPF when the company type
        ' is not 1, becomes the inscription number of every record.
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", vbCritical + vbOKOnly, "Crítica")
            GoTo Trata_Sai
        End If
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            ' If the employer branch record is not found, neither assignment runs and sNrInEmpresa
            ' keeps the value it held before. That value then feeds ESO_NrInsc_NatJur for every
            ' record.
            If .Retorno = CRRetorno_NORMAL Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        ' oParFil is keyed by company, branch and sequence number, and each MontaSet reads one
        ' parameter. All three reads here target the employer branch; the first takes its keys
        ' from oFilial, which still points at that branch after the lookup above.
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = CRRetorno_NORMAL Then
                dtIniValidade = .FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = CRRetorno_NORMAL Then
                ' sNatJuridica reaches ESO_NrInsc_NatJur through Val, together with the company
                ' type and sNrInEmpresa, building the same nrInscricao for every record of the
                ' run. Without sequence 20 it keeps its earlier value.
                sNatJuridica = .FilConteudoParam
            End If


            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = CRRetorno_NORMAL Then
                ' Parameter 630 is also sent as tpAmb through CShort, so it has to be numeric
                ' text.
                iIdentifAmbiente = .FilConteudoParam
            Else
                ' Without parameter 630 the run stops before anything is written.
                MsgBox6("Informe o parametro de Filial nº 630", vbInformation)
                GoTo Trata_Sai
            End If
        End With

        With oParGlo
            ' The value read here selects how matricula is filled on the main S-2210 and the
            ' S-2230 records. 1 takes the external registration, 2 the personnel register number,
            ' 3 the company code followed by the person code in twelve digits, and anything else
            ' the result of CR_f77GetMatrESocial.
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = CRRetorno_NORMAL Then
                ' If the global parameter is not found, iTipoMatricula keeps the value it already
                ' had.
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' The button stays disabled until Trata_Sai, which both the normal end and the error
        ' handler reach.
        cmdAtualizacao.Enabled = False

        Dim dData1 As Date

        ' dData1 is the day being generated. It starts at the initial date and moves forward one
        ' day after all six passes of the current day have run.
        dData1 = CDate6(txeDataInicial.FormattedText)

        ' Generation runs one day at a time. Every query below bounds its date column by dData1 on
        ' both sides, so each pass picks only occurrences of that single day. The work is days ×
        ' passes × enabled branches; a 30-day month with every event on runs 30 × 6 passes over
        ' every branch.
        Do While dData1 <= CDate6(txeDataFinal.FormattedText)

            ' iSeq is changed inside the body for the second passes of slots 2 and 4. For...Next
            ' adds 1 to whatever value iSeq holds when Next is reached, which is how a slot gets
            ' repeated.
            For iSeq = 1 To 4
                iAcid = iTipoEvento(iSeq)
                ' iAcid holds the current slot's number, or 0 for a disabled slot, and keeps it
                ' after the pass ends; the error handler reads it to title its message.
                If iAcid <> 0 Then
                With oProgresso
                    ' Each slot opens its own progress window; slots 2 to 4 close the previous
                    ' window first.
                    If iAcid = 1 Then
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                    ElseIf iAcid = 2 Then
                        ' The second passes of slots 2 and 4 arrive here with the same iAcid as
                        ' their first pass. So they too close the window and open it again with
                        ' the same title.
                        oProgresso.CR_Termina()
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                    ElseIf iAcid = 3 Then
                        oProgresso.CR_Termina()
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                    ElseIf iAcid = 4 Then
                        oProgresso.CR_Termina()
                        .CR_iAtivaGlobal = False
                        .CR_iPermiteInterromper = False
                        .CR_iTituloJanela = "Afastamento Temporário (S-2230) - Retorno"
                    End If
                    .CR_iTituloProcesso = "Processando..."
                    ' Each pass starts its bar at 0; the calls made after each branch then raise
                    ' it step by step.
                    u = .CR_SetProgresso("", 0)
                End With

                ' Every enabled branch of the company is walked on each pass, whatever the branch
                ' filter. The selected-branch IN list is added to the query, so unselected
                ' branches return no rows but still advance the progress bar. The first scan only
                ' counts branches for the progress step.
                With oFilial
                    .CodEmpresa = HSIS.CodEmpresa
                    .Habilitado = eStatus.Todos
                    .TotalSet = True
                    .MontaSet()

                    cont_registros = 0

                    ' This scan leaves the branch set at its end, which is why MontaSet is called
                    ' again before the second scan. Both scans use the same company and status
                    ' filters, so they visit the same branches.
                    Do While .Retorno = CRRetorno_NORMAL
                        cont_registros = cont_registros + 1
                        .LeProximo()
                    Loop

                    ' oCrit is the progress share of one branch. With 4 branches it is 25, giving
                    ' 25, 50, 75 and 100. With 3 branches it is 33.33, and CShort rounds 66.67 to
                    ' 67. With no branches the second scan reads nothing, so oCrit is not used.
                    If cont_registros <> 0 Then
                        ' iFilProc is reset here, once per pass, and counts the branches handled
                        ' so far; multiplied by oCrit it gives the bar position after each branch.
                        oCrit = 100 / cont_registros
                        iFilProc = 0
                    End If

                    iCont = 0
                    .CodEmpresa = HSIS.CodEmpresa
                    .Habilitado = eStatus.Todos
                    .TotalSet = True
                    .MontaSet()

                    Do While .Retorno = CRRetorno_NORMAL
                        ' The query text depends on iAcid and, for slots 2 and 4, on which pass is
                        ' running. The branch, cost-centre, type and person filters and the
                        ' ordering are appended afterwards, the same for every slot.
                        If iAcid = 1 Then
                            ' The register, personal, functional and person-type tables are joined
                            ' by person code, and TIPO_PESSOA.* supplies the tppESTipoVinculo and
                            ' tppESTipoCategoria columns read later by name. Candidates and
                            ' persons whose last situation is '3' are left out in every query of
                            ' this routine.
                            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                            sSQL = sSQL & " hacDataInicioAfast, hacTipoAfastamento"
                            sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                            sSQL = sSQL & " HIST_ACIDTRAB_DOENCA_OCUP, TIPO_AFASTAMENTO"
                            ' The company code and the cost-centre and type codes are quoted with
                            ' apostrophes doubled. Branch and person codes go in as numbers.
                            sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                            sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                            sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                            sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                            sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                            sSQL = sSQL & " AND mteCodPessoa =  hacCodPessoa"
                            sSQL = sSQL & " AND hacTipoAfastamento =  tafTipoAfastamento"
                            sSQL = sSQL & " AND tafESIntegraESocial =  1"
                            sSQL = sSQL & " AND tafESContemplaCAT =  1"
                            sSQL = sSQL & " AND mteCandidato = 0"
                            sSQL = sSQL & " AND mteUltSituacao <> '3'"
                            ' Both bounds are dData1, so only accidents starting on that day are
                            ' taken. tafESContemplaCAT = 1 limits the rows to leave types flagged
                            ' for CAT.
                            sSQL = sSQL & " AND hacDataInicioAfast >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            sSQL = sSQL & " AND hacDataInicioAfast <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                        ElseIf iAcid = 2 Then
                            If iSeq1 = 0 Then
                                ' The first slot-2 pass reads HIST_AFASTAMENTO, and the starred
                                ' leave-type table supplies the tafESCodESocial column that the
                                ' record code reads as the motive.
                                sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sSQL = sSQL & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                                sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sSQL = sSQL & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                                sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                                sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                                sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                                sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  hafCodPessoa"
                                sSQL = sSQL & " AND hafTipoAfastamento =  tafTipoAfastamento"
                                sSQL = sSQL & " AND tafESIntegraESocial =  1"
                                ' Both the leave type and the individual leave must be flagged for
                                ' integration, so a single leave can be kept out even when its
                                ' type is integrated.
                                sSQL = sSQL & " AND hafESIntegraESocial =  1"
                                ' This range is a string comparison on the leave type, so it holds
                                ' only for two-character zero-padded codes. A code of '5' sorts
                                ' above '49' and is left out.
                                sSQL = sSQL & " AND hafTipoAfastamento >=  '01'"
                                sSQL = sSQL & " AND hafTipoAfastamento <=  '49'"
                                sSQL = sSQL & " AND mteCandidato = 0"
                                sSQL = sSQL & " AND mteUltSituacao <> '3'"
                                sSQL = sSQL & " AND hafDataInicioAfast >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                                sSQL = sSQL & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                                ' A leave falls into exactly one of two passes: this start pass
                                ' when hafESDtAltMotivo is null, or the change-of-reason pass at
                                ' slot 3 when it is not null.
                                sSQL = sSQL & " AND hafESDtAltMotivo Is Null"
                            Else
                                ' The situation pass selects SITUACAO_PESSOA.* and no
                                ' leave-history columns, so the record code for this pass reads
                                ' only sit columns and sets every leave field itself.
                                sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sSQL = sSQL & " SITUACAO_PESSOA.*"
                                sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sSQL = sSQL & " SITUACAO_PESSOA"
                                sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                                sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                                sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                                sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  sitCodPessoa"
                                ' Both the one-digit and two-digit spellings of the situation code
                                ' are matched. This pass takes situation starts; the matching pass
                                ' at slot 4 takes situation ends by sitDataFim. The same situation
                                ' therefore yields a start record and later a return record, both
                                ' with motive "15".
                                sSQL = sSQL & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
                                sSQL = sSQL & " AND mteCandidato = 0"
                                sSQL = sSQL & " AND mteUltSituacao <> '3'"
                                sSQL = sSQL & " AND sitDataInicio >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                                sSQL = sSQL & " AND sitDataInicio <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            End If
                        ElseIf iAcid = 3 Then
                            ' Slot 3 matches leaves on their start date, just as the first slot-2
                            ' pass does, and keeps only those whose hafESDtAltMotivo is filled;
                            ' the change date itself is not used to pick the day.
                            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                            sSQL = sSQL & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                            sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                            sSQL = sSQL & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                            sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                            sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                            sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                            sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                            sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                            sSQL = sSQL & " AND mteCodPessoa =  hafCodPessoa"
                            sSQL = sSQL & " AND hafTipoAfastamento =  tafTipoAfastamento"
                            sSQL = sSQL & " AND tafESIntegraESocial =  1"
                            sSQL = sSQL & " AND hafESIntegraESocial =  1"
                            sSQL = sSQL & " AND hafTipoAfastamento >=  '01'"
                            sSQL = sSQL & " AND hafTipoAfastamento <=  '49'"
                            sSQL = sSQL & " AND mteCandidato = 0"
                            sSQL = sSQL & " AND mteUltSituacao <> '3'"
                            sSQL = sSQL & " AND hafDataInicioAfast >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            sSQL = sSQL & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            sSQL = sSQL & " AND Not hafESDtAltMotivo Is Null"
                        ElseIf iAcid = 4 Then
                            If iVerifSus = 0 Then
                                ' The first slot-4 pass matches on hafDataRetorno, so a leave is
                                ' reported on the day it ends. It does not test hafESDtAltMotivo,
                                ' so leaves with or without a change of reason both produce a
                                ' return.
                                sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sSQL = sSQL & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                                sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sSQL = sSQL & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                                sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                                sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                                sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                                sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  hafCodPessoa"
                                sSQL = sSQL & " AND hafTipoAfastamento =  tafTipoAfastamento"
                                sSQL = sSQL & " AND tafESIntegraESocial =  1"
                                sSQL = sSQL & " AND hafESIntegraESocial =  1"
                                sSQL = sSQL & " AND hafTipoAfastamento >=  '01'"
                                sSQL = sSQL & " AND hafTipoAfastamento <=  '49'"
                                sSQL = sSQL & " AND mteCandidato = 0"
                                sSQL = sSQL & " AND mteUltSituacao <> '3'"
                                sSQL = sSQL & " AND hafDataRetorno >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                                sSQL = sSQL & " AND hafDataRetorno <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            Else
                                sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sSQL = sSQL & " SITUACAO_PESSOA.*"
                                sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sSQL = sSQL & " SITUACAO_PESSOA"
                                sSQL = sSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                                sSQL = sSQL & " AND mteNroFilial = " & CStr(.NroFilial)
                                sSQL = sSQL & " AND mteCodPessoa =  pesCodPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  pfuCodPessoa"
                                sSQL = sSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sSQL = sSQL & " AND mteCodPessoa =  sitCodPessoa"
                                sSQL = sSQL & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
                                sSQL = sSQL & " AND mteCandidato = 0"
                                sSQL = sSQL & " AND mteUltSituacao <> '3'"
                                sSQL = sSQL & " AND sitDataFim >= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                                sSQL = sSQL & " AND sitDataFim <= " & oLib.CR_FormatData(dData1, HSIS.BDClasse)
                            End If
                        End If

                        ' Each of these filters is added only when its list has a selection, so an
                        ' empty list does not restrict the rows. Example: branches 3 and 7
                        ' selected append AND mteNroFilial In (3,7).
                        If lstDados(0).SelCount > 0 Then
                            For ca = 1 To UBound6(vFilial)
                                If ca = 1 Then
                                    sSQL = sSQL & " AND mteNroFilial In (" & CStr(vFilial(ca))
                                Else
                                    sSQL = sSQL & "," & CStr(vFilial(ca))
                                End If
                            Next
                            sSQL = sSQL & ")"
                        End If

                        ' Example: cost centres 001 and O'X append AND pfuCodLotacao In
                        ' ('001','O''X'), with the apostrophe doubled by Replace.
                        If lstDados(1).SelCount > 0 Then
                            For ca = 1 To UBound6(vLotacao)
                                If ca = 1 Then
                                    sSQL = sSQL & " AND pfuCodLotacao In ('" & Replace(vLotacao(ca), "'", "''") & "'"
                                Else
                                    sSQL = sSQL & ",'" & Replace(vLotacao(ca), "'", "''") & "'"
                                End If
                            Next
                            sSQL = sSQL & ")"
                        End If

                        For ca = 1 To UBound6(vTipoFunc)
                            If ca = 1 Then
                                sSQL = sSQL & " AND pesTipoPessoa In ('" & Replace(vTipoFunc(ca), "'", "''") & "'"
                            Else
                                sSQL = sSQL & ",'" & Replace(vTipoFunc(ca), "'", "''") & "'"
                            End If
                        Next
                        sSQL = sSQL & ")"

                        ' Example: persons 12 and 40 append AND mteCodPessoa In (12,40); the codes
                        ' come from the Val conversion done when the list was read.
                        If lstDados(3).SelCount > 0 Then
                            For ca = 1 To UBound6(vPessoa)
                                If ca = 1 Then
                                    sSQL = sSQL & " AND mteCodPessoa In (" & CStr(vPessoa(ca))
                                Else
                                    sSQL = sSQL & "," & CStr(vPessoa(ca))
                                End If
                            Next
                            sSQL = sSQL & ")"
                        End If

                        ' Ordering by person code keeps several qualifying rows of one person on
                        ' the same day together, so their records are built and saved one after
                        ' another.
                        sSQL = sSQL & " ORDER BY mteCodPessoa ASC"

                        ' rs is reused for every branch, slot and day. It is closed after its rows
                        ' are read and, if an error left it open, again at Trata_Sai.
                        rs = HSIS.BDConexao.Execute(sSQL)

                        ' Each row runs through the same steps: register lookup, optional
                        ' environment filter, history lookups for the slot, then building and
                        ' saving the record. A failed step jumps to LoopProx, which only moves to
                        ' the next row.
                        Do While Not rs.EOF
                            iCont = iCont + 1
                            With oCadPes
                                .CR_iPessoaFisica = CRBooleano_TRUE
                                .CR_EEMCodEmpresa = oFilial.CodEmpresa
                                .CR_EEMCodPessoa = rs("mteCodPessoa").Value
                                .CR_BuscaDadosPessoais()
                                ' Personal and functional data are both loaded into oCadPes before
                                ' CR_oRetorno is tested. The CPF, NIS, name, category, birth date,
                                ' role and register number of every record come from this object.
                                .CR_BuscaDadosFuncionais()
                                ' A person missing from the register shows a message and skips the
                                ' row; each such row raises its own message box.
                                If .CR_oRetorno <> CRRetorno_NORMAL Then
                                    MsgBox6("Colaborador inexistente no cadastro! " & rs("mteNroMatrExterno").Value & _
                                        "-" & rs("mteNomeExtenso").Value & " (Cód.Pessoa: " & _
                                        rs("mteCodPessoa").Value & ")", vbCritical + vbOKOnly, "Crítica")
                                    GoTo LoopProx
                                End If
                            End With

                            ' When parameter 630 is "2", workers whose tppESTipoVinculo is not 3
                            ' (null counts as 0) are skipped unless CR_f77VerificaCadeSocial
                            ' accepts their CPF.
                            If iIdentifAmbiente = "2" Then
                                If If(IsDBNull(rs("tppESTipoVinculo").Value), 0, rs("tppESTipoVinculo").Value) <> 3 Then
                                    If CR_f77VerificaCadeSocial(ByVal6(oCadPes.CR_PFICPFNumeroDigito)) = False Then GoTo LoopProx
                                End If
                            End If

                            ' A missing accident or leave record shows a message and skips the
                            ' row. The situation passes of slots 2 and 4 make no such lookup.
                            If iAcid = 1 Then
                                ' oHstADO is keyed by person, accident start date and leave type
                                ' taken from the row. Its fields feed the whole S-2210 record as
                                ' well as the body-part and agent rows.
                                With oHstADO
                                    .CodPessoa = rs("mteCodPessoa").Value
                                    .DataInicioAfast = rs("hacDataInicioAfast").Value
                                    .TipoAfastamento = rs("hacTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSet()
                                    If .Retorno <> CRRetorno_NORMAL Then
                                        MsgBox6("Comunicação de Acidente de Trabalho não encontrado! " & rs("mteNroMatrExterno").Value & _
                                            "-" & rs("mteNomeExtenso").Value & " (Cód.Pessoa: " & _
                                            rs("mteCodPessoa").Value & ")", vbCritical + vbOKOnly, "Crítica")
                                        GoTo LoopProx
                                    End If
                                End With
                                ' The consultation lookup result is not tested here; the record
                                ' code reads oSauCslt.Retorno later to choose between medical data
                                ' and blank fields.
                                With oSauCslt
                                    .CodPessoa = rs("mteCodPessoa").Value
                                    .DataAfastamento = rs("hacDataInicioAfast").Value
                                    .TipoAfastamento = rs("hacTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSetAfastamento()
                                End With
                            ElseIf iAcid = 2 Then
                                ' Only the leave-history pass of slot 2 loads oHstAfa and
                                ' oSauCslt. In the situation pass both keep what an earlier row
                                ' loaded, and the record code of that pass reads neither.
                                If iSeq1 = 0 Then
                                    With oHstAfa
                                        .CodPessoa = rs("mteCodPessoa").Value
                                        .DataInicioAfast = rs("hafDataInicioAfast").Value
                                        .TipoAfastamento = rs("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        .MontaSet()
                                        If .Retorno <> CRRetorno_NORMAL Then
                                            MsgBox6("Afastamento não encontrado! " & rs("mteNroMatrExterno").Value & _
                                                "-" & rs("mteNomeExtenso").Value & " (Cód.Pessoa: " & _
                                                rs("mteCodPessoa").Value & ")", vbCritical + vbOKOnly, "Crítica")
                                            GoTo LoopProx
                                        End If
                                    End With
                                    With oSauCslt
                                        .CodPessoa = rs("mteCodPessoa").Value
                                        .DataAfastamento = rs("hafDataInicioAfast").Value
                                        .TipoAfastamento = rs("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        .MontaSetAfastamento()
                                    End With
                                End If
                            ElseIf iAcid = 3 Then
                                ' Slot 3 loads the same objects as the slot-2 start pass, keyed by
                                ' the leave start date, so its medical data is that of the
                                ' consultation tied to the original leave.
                                With oHstAfa
                                    .CodPessoa = rs("mteCodPessoa").Value
                                    .DataInicioAfast = rs("hafDataInicioAfast").Value
                                    .TipoAfastamento = rs("hafTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSet()
                                    If .Retorno <> CRRetorno_NORMAL Then
                                        MsgBox6("Afastamento não encontrado! " & rs("mteNroMatrExterno").Value & _
                                            "-" & rs("mteNomeExtenso").Value & " (Cód.Pessoa: " & _
                                            rs("mteCodPessoa").Value & ")", vbCritical + vbOKOnly, "Crítica")
                                        GoTo LoopProx
                                    End If
                                End With
                                With oSauCslt
                                    .CodPessoa = rs("mteCodPessoa").Value
                                    .DataAfastamento = rs("hafDataInicioAfast").Value
                                    .TipoAfastamento = rs("hafTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSetAfastamento()
                                End With
                            ElseIf iAcid = 4 Then
                                ' The return pass loads oHstAfa for its DataRetorno. No
                                ' consultation is looked up, and return records leave the medical
                                ' fields as cleared; the situation pass of slot 4 makes no lookup
                                ' at all.
                                If iVerifSus = 0 Then
                                    With oHstAfa
                                        .CodPessoa = rs("mteCodPessoa").Value
                                        .DataInicioAfast = rs("hafDataInicioAfast").Value
                                        .TipoAfastamento = rs("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        .MontaSet()
                                        If .Retorno <> CRRetorno_NORMAL Then
                                            MsgBox6("Afastamento não encontrado! " & rs("mteNroMatrExterno").Value & _
                                                "-" & rs("mteNomeExtenso").Value & " (Cód.Pessoa: " & _
                                                rs("mteCodPessoa").Value & ")", vbCritical + vbOKOnly, "Crítica")
                                            GoTo LoopProx
                                        End If
                                    End With
                                End If

                            End If

                            If iAcid = 1 Then
                                ' o77AcTrab is one object reused for every S-2210 row, and each
                                ' row overwrites its fields. The generation date and time,
                                ' company, branch and worker fields set first reappear on the
                                ' body-part and agent rows written after it.
                                With o77AcTrab
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = hrGeracao
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial

                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                    .CodPessoa = rs("mteNroMatrExterno").Value
                                    ' CodPessoa here takes the external registration and
                                    ' chvIdentificacao the internal person code; the body-part and
                                    ' agent rows put the internal code in both.
                                    .chvIdentificacao = rs("mteCodPessoa").Value
                                    ' The registration number source follows global parameter 1:
                                    If iTipoMatricula = 1 Then
                                        .matricula = rs("mteNroMatrExterno").Value
                                    ElseIf iTipoMatricula = 2 Then
                                        .matricula = oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then
                                        ' Example: company code 01 and person 345 give
                                        ' 01000000000345, with the person code padded to twelve
                                        ' digits by Format6.
                                        .matricula = oFilial.CodEmpresa & Format6(rs("mteCodPessoa").Value, "000000000000")
                                    Else
                                        .matricula = oModObj.CR_f77GetMatrESocial(rs("mteCodPessoa").Value)
                                    End If

                                    ' oHstADO.DataInicioAfast was read by the lookup keyed on the
                                    ' row's hacDataInicioAfast, so dtOcorrencia and dtAcidente
                                    ' carry the same day.
                                    .dtOcorrencia = oHstADO.DataInicioAfast
                                    ' "0" is always prepended: a category of 1 becomes "01", and a
                                    ' null becomes "0".
                                    .ESTipoCategoria = 0 & rs("tppESTipoCategoria").Value
                                    .ESTipoVinculo = rs("tppESTipoVinculo").Value
                                    .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                    .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                    .DtGeracao = txeDataFinal.FormattedText
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-2210"
                                    .tpAmb = CShort(iIdentifAmbiente)
                                    .procEmi = 1
                                    .verProc = "Humanus_" & HSIS.VERSAO
                                    .tpInscricao = Val(sTipoEmpresa)
                                    ' Every input of this call was loaded once before the day
                                    ' loop, so all records of one run receive the same inscription
                                    ' number.
                                    .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                                    .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                    .CodCateg = oCadPes.CR_PFUESCodCateg
                                    .dtNascto = oCadPes.CR_PFIDataNascimento
                                    .CodCargo = oCadPes.CR_PFFCodCargo
                                    .dtAcidente = rs("hacDataInicioAfast").Value
                                    .HoraAcidente = oHstADO.HoraAcidente
                                    .horasTrabAntesAcidente = ESO_Converte_Hora(ByVal6(oHstADO.NroHorasTrab))
                                    .tpAcidente = oHstADO.EspecifTipoAcidente
                                    .tpCat = oHstADO.TipoCAT
                                    ' Only CAT type 3 carries a death date. Every other type sends
                                    ' "N" and an empty date.
                                    If .tpCat = 3 Then
                                        .indCatObito = "S"
                                        .dtObito = oHstADO.DtObito
                                    Else
                                        .indCatObito = "N"
                                        .dtObito = ""
                                    End If
                                    ' Only RegPolicial equal to 1 reports police communication; 0
                                    ' or any other value sends "N".
                                    If oHstADO.RegPolicial = 1 Then
                                        .indComunicPolicia = "S"
                                    Else
                                        .indComunicPolicia = "N"
                                    End If
                                    .codSitGeradora = oHstADO.ESCodSitGeradora
                                    .iniciatCAT = oHstADO.ESIniciativaCAT
                                    .observacaoCAT = oHstADO.ESObservacao1
                                    .observacaoCAT1 = oHstADO.ESObservacao2
                                    .observacaoCAT2 = oHstADO.ESObservacao3
                                    .observacaoCAT3 = oHstADO.ESObservacao4
                                    ' tpLocal is the code part of the LOCACID characteristic for
                                    ' the accident place, converted with Val, so text that does
                                    ' not start with a number gives 0.
                                    .tpLocal = Val(oModObj.CR_fGetCodPteCarac("LOCACID", ByVal6(oHstADO.CodLocalAcid), 0))
                                    If oHstADO.EspLocAcid <> "" Then
                                        .descLocal = ESO_Valida_Texto(ByVal6(oHstADO.EspLocAcid), 255)
                                    Else
                                        .descLocal = ESO_Valida_Texto(oModObj.CR_fGetDescrCarac("ESLCACID", ByVal6(oHstADO.CodEspLocAcid)), 255)
                                    End If
                                    .codAmbLocal = oHstADO.CodESAmbLocal
                                    .tpLograd = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(oHstADO.ESTpLogradouro), 0), 4)
                                    .descLogradouro = ESO_Valida_Texto(ByVal6(oHstADO.ESDescLogradouro), 100)
                                    .nrLogradouroLocal = ESO_Valida_Texto(ByVal6(oHstADO.ESNrLogradouro), 10)
                                    .complementoLocal = ESO_Valida_Texto(ByVal6(oHstADO.ESComplemento), 30)
                                    .bairroLocal = ESO_Valida_Texto(ByVal6(oHstADO.ESBairro), 90)
                                    .cepLocal = oHstADO.ESCEP
                                    .CodMunicipio = oHstADO.CodMunicipio
                                    .uf = ESO_Valida_Texto(ByVal6(oHstADO.EstadoAcid), 2)
                                    .paisLocalAcid = oHstADO.CodPaisAcidente
                                    .codPostalLocalAcid = ESO_Valida_Texto(ByVal6(oHstADO.CodPostalAcidente), 12)
                                    .tpInscLocal = oHstADO.TpESInscLocal
                                    .nrInscLocal = oHstADO.NrESInscLocal
                                    ' Medical fields come from the consultation found by
                                    ' MontaSetAfastamento for this accident. Without one they are
                                    ' all blanked, so nothing from the previous row remains.
                                    If oSauCslt.Retorno = CRRetorno_NORMAL Then
                                        .codCNES = ESO_Valida_Texto(ByVal6(oSauCslt.ESCodCNES), 7)
                                        .dtAtendimento = oSauCslt.DataConsulta
                                        .hrAtendimento = oSauCslt.HoraConsulta
                                        ' The If test yields "S" only for a stored 1; 0 or any
                                        ' other value sends "N". indAfastamento follows the same
                                        ' rule two lines below.
                                        .indInternacao = If(oSauCslt.Internação = 1, "S", "N")
                                        .durTratamento = oSauCslt.NroDiasAfastamento
                                        .indAfastamento = If(oSauCslt.Afastamento = 1, "S", "N")
                                        If Trim(oSauCslt.Motivo) <> "" Then
                                            ' dscLesao keeps the text before the first "-" of
                                            ' Motivo; "ABC-desc" gives "ABC". With no "-", or with
                                            ' "-" in first position, it is left empty.
                                            iFilial = InStr(Trim(oSauCslt.Motivo), "-")
                                            If iFilial > 1 Then
                                                .dscLesao = Mid(Trim(oSauCslt.Motivo), 1, iFilial - 1)
                                            Else
                                                .dscLesao = ""
                                            End If
                                        Else
                                            .dscLesao = ""
                                        End If
                                        .descLesao1 = ESO_Valida_Texto(VB.Left(oSauCslt.DescComplLesao, 200), 200)
                                        .diagProvavel1 = ESO_Valida_Texto(VB.Left(oSauCslt.Diagnostico, 100), 100)
                                        ' The CID is looked up by person, the medical company in
                                        ' P_EmpExMed and the consultation date and time, so it
                                        ' comes from this consultation and not from the accident
                                        ' record.
                                        .codCID = ESO_Valida_Texto(oModObj.CR_f77GetCodCid(rs("mteCodPessoa").Value, P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                        .Observacao1 = ESO_Valida_Texto(ByVal6(oSauCslt.Observacao), 255)
                                        .nomeMedico = ESO_Valida_Texto(oModObj.CR_fGetNomeMedico(P_EmpExMed, oSauCslt.CodMedico), 70)
                                        .ideOC = oModObj.CR_f77GetTpProfisional(P_EmpExMed, oSauCslt.CodMedico)
                                        ' Professional type 4 is sent as 3, and every other value
                                        ' returned by CR_f77GetTpProfisional goes out unchanged.
                                        ' The S-2230 records apply the same mapping.
                                        Select Case .ideOC
                                            Case 4
                                                .ideOC = 3
                                            Case Else
                                        End Select
                                        .nrCRM = oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, oSauCslt.CodMedico)
                                        .ufCRM = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, oSauCslt.CodMedico)
                                    Else
                                        .codCNES = ""
                                        .dtAtendimento = ""
                                        .hrAtendimento = ""
                                        .indInternacao = ""
                                        .durTratamento = 0
                                        .indAfastamento = ""
                                        .dscLesao = ""
                                        .descLesao1 = ""
                                        .diagProvavel1 = ""
                                        .codCID = ""
                                        .Observacao1 = ""
                                        .Observacao2 = ""
                                        .Observacao3 = ""
                                        .Observacao4 = ""
                                        .Observacao1 = ""
                                        .nomeMedico = ""
                                        .ideOC = 0
                                        .nrCRM = ""
                                        .ufCRM = ""
                                    End If

                                    ' dtCatOrigem is sent empty on every record. nrCatOrigem
                                    ' starts from the accident record and may be replaced by a
                                    ' rectification receipt in the block below.
                                    .dtCatOrigem = ""
                                    .nrCatOrigem = oHstADO.ESNrCatOrigem

                                    ' When BuscaRetificacao returns True and the rectification
                                    ' option is on, the record is sent as indRetificacao 2 with
                                    ' sNroRecibo, but only if iTipoRetif equals this tpCat. A
                                    ' different CAT type goes out as indRetificacao 1 without a
                                    ' receipt. True with the option off skips the row, and nothing
                                    ' is written for it. False always gives indRetificacao 1.
                                    bRet = .BuscaRetificacao(iTipoRetif, sNroRecibo)
                                    ' opRet_001 is read for each record and applies to all events
                                    ' of the run; the S-2230 records test it the same way.
                                    If bRet And opRet_001.Value Then
                                        ' Example: BuscaRetificacao returns True with iTipoRetif 1
                                        ' for a CAT whose tpCat is 2 and whose nrCatOrigem is
                                        ' empty. The types differ, so the record goes out as
                                        ' indRetificacao 1 with no receipt, and the receipt found
                                        ' becomes its nrCatOrigem.
                                        If iTipoRetif = .tpCat Then
                                            .indRetificacao = 2
                                            .nrRecibo = sNroRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        ' For tpCat 2 or 3 with no origin CAT number of its own,
                                        ' when iTipoRetif is 1 its receipt becomes nrCatOrigem.
                                        If .tpCat = 2 Or .tpCat = 3 Then
                                            If .nrCatOrigem = "" And iTipoRetif = 1 Then
                                                .nrCatOrigem = sNroRecibo
                                            End If
                                        End If
                                    Else
                                        If bRet Then GoTo LoopProx
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    ' ExcluiVinc and BuscaChave are called with every field in
                                    ' place, right before idEvento is built and Salva is called;
                                    ' the three S-2230 paths use the same sequence.
                                    .ExcluiVinc()
                                    .BuscaChave()

                                    .nrReciboRetorno = ""
                                    ' idEvento is built from the company type, the inscription
                                    ' number computed above and the event code, S-2210 on this
                                    ' path and S-2230 on the others.
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    .nrReciboRetorno = ""
                                    .Salva(CRBooleano_TRUE)

                                    qtLidos = qtLidos + 1
                                End With

                                ' Body parts: the four LocalAtingido fields are read as one string
                                ' of items, each ended by "&". Within the part before an item's
                                ' first "-", the code is the text before "(". The five characters
                                ' after "(" are skipped, and the side is what follows up to ")".
                                ' Example: "753(12345E)-desc&" gives code "753", side "E". Items
                                ' without "-", a last item not ended by "&", and anything past
                                ' position 1000 are ignored.
                                ReDim vTexto(0)
                                ' Both arrays go back to index 0 for each accident, so UBound6
                                ' later gives the number of parts found in this record alone.
                                ' Fields with no "&" produce no body-part rows.
                                ReDim vInde(0)
                                Ini = 0
                                Ini1 = 1
                                contAgCaus = 0
                                For Ini = 1 To 1000

                                    ' The four fields are concatenated again for every position
                                    ' tested, so an item may start in one field and end in the
                                    ' next.
                                    If Mid(oHstADO.LocalAtingido & oHstADO.LocalAtingido1 & oHstADO.LocalAtingido2 & oHstADO.LocalAtingido3, Ini, 1) = "&" Then
                                        ' In the example "753(12345E)-desc&" the "&" is at
                                        ' position 17, so Mid takes 16 characters from position 1
                                        ' and leaves the "&" out.
                                        sLocalAgCaus = Mid((oHstADO.LocalAtingido & oHstADO.LocalAtingido1 & oHstADO.LocalAtingido2 & oHstADO.LocalAtingido3), Ini1, Ini - Ini1)
                                        Fim = InStr(sLocalAgCaus, "-")
                                        If Fim <> 0 Then
                                            contAgCaus = contAgCaus + 1
                                            ReDim Preserve vTexto(contAgCaus)
                                            ReDim Preserve vInde(contAgCaus)
                                            sAgCaus = Mid(sLocalAgCaus, 1, Fim - 1)
                                            Pos = InStr(sAgCaus, "(")
                                            vTexto(contAgCaus) = Mid(sAgCaus, 1, Pos - 1)
                                            sAgCaus = Mid(sAgCaus, Pos + 6)
                                            Pos = InStr(sAgCaus, ")")
                                            vInde(contAgCaus) = Mid(sAgCaus, 1, Pos - 1)
                                        End If
                                        ' Ini1 moves past the "&" whether or not the item had a
                                        ' "-", so an item without "-" is dropped without shifting
                                        ' where the next one starts.
                                        Ini1 = Ini + 1
                                    End If
                                Next

                                ' vAgCaus is cleared for each accident like the body-part arrays,
                                ' so agent rows never repeat codes from an earlier record.
                                ReDim vAgCaus(0)

                                ' Causing agents come from the accident fields unless AcidDoenca
                                ' is 2, in which case the disease fields are used. The description
                                ' lookup at the agent rows makes the same test, so the two must
                                ' stay in step. Each code is the text before the first "-" of an
                                ' "&"-ended item, with the same 1000-position limit.
                                If oHstADO.AcidDoenca <> 2 Then

                                    Ini = 0
                                    Ini1 = 1
                                    contAgCaus = 0
                                    For Ini = 1 To 1000

                                        If Mid(oHstADO.AgCauAcid & oHstADO.AgCauAcid1 & oHstADO.AgCauAcid2 & oHstADO.AgCauAcid3, Ini, 1) = "&" Then
                                            sLocalAgCaus = Mid((oHstADO.AgCauAcid & oHstADO.AgCauAcid1 & oHstADO.AgCauAcid2 & oHstADO.AgCauAcid3), Ini1, Ini - Ini1)
                                            Fim = InStr(sLocalAgCaus, "-")
                                            If Fim <> 0 Then
                                                contAgCaus = contAgCaus + 1
                                                ReDim Preserve vAgCaus(contAgCaus)
                                                ' Example: "A1-desc&" gives the agent code "A1";
                                                ' unlike body parts, nothing after the code is
                                                ' parsed.
                                                vAgCaus(contAgCaus) = Mid(sLocalAgCaus, 1, Fim - 1)
                                            End If
                                            Ini1 = Ini + 1
                                        End If
                                    Next

                                Else
                                    Ini = 0
                                    Ini1 = 1
                                    contAgCaus = 0
                                    For Ini = 1 To 1000

                                        If Mid(oHstADO.AgCauDoe & oHstADO.AgCauDoe1 & oHstADO.AgCauDoe2 & oHstADO.AgCauDoe3, Ini, 1) = "&" Then
                                            sLocalAgCaus = Mid((oHstADO.AgCauDoe & oHstADO.AgCauDoe1 & oHstADO.AgCauDoe2 & oHstADO.AgCauDoe3), Ini1, Ini - Ini1)
                                            Fim = InStr(sLocalAgCaus, "-")
                                            If Fim <> 0 Then
                                                contAgCaus = contAgCaus + 1
                                                ReDim Preserve vAgCaus(contAgCaus)
                                                vAgCaus(contAgCaus) = Mid(sLocalAgCaus, 1, Fim - 1)
                                            End If
                                            Ini1 = Ini + 1
                                        End If
                                    Next

                                End If

                                ' Body-part and agent rows are written only after the main S-2210
                                ' record is saved, so a row skipped earlier writes none of them.
                                ' They carry the same dtGeracao and hrGeracao as the main record.
                                For ca = 1 To UBound6(vTexto)
                                    ' o77AcTrabPAtg is reused for each part. Each row repeats the
                                    ' worker keys of the main record, and matricula here is the
                                    ' external registration whatever global parameter 1 says.
                                    With o77AcTrabPAtg
                                        ' DataGeracao receives the date as text through CStr,
                                        ' while the main record receives the Date value itself.
                                        .DataGeracao = CStr(dtGeracao)
                                        .HoraGeracao = hrGeracao
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                        .CodPessoa = rs("mteCodPessoa").Value
                                        .chvIdentificacao = rs("mteCodPessoa").Value
                                        .DtOcorrencia = oHstADO.DataInicioAfast
                                        .matricula = rs("mteNroMatrExterno").Value
                                        .codParteAtingida = vTexto(ca)
                                        ' Side letters map E to 1, D to 2 and ED to 3. Anything
                                        ' else, including an empty side, sends 0.
                                        If vInde(ca) = "E" Then
                                            .lateralidade = 1
                                        ElseIf vInde(ca) = "D" Then
                                            .lateralidade = 2
                                        ElseIf vInde(ca) = "ED" Then
                                            .lateralidade = 3
                                        Else
                                            .lateralidade = 0
                                        End If
                                        .nomeParteAtingida = oModObj.CR_fGetDescrCarac("LOCALATG", ByVal6(.codParteAtingida))
                                        .BuscaChave()
                                        .Salva(CRBooleano_TRUE)
                                    End With
                                Next ca

                                For ca = 1 To UBound6(vAgCaus)
                                    With o77AcTrabAgCaus
                                        .DataGeracao = CStr(dtGeracao)
                                        .HoraGeracao = hrGeracao
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                        .CodPessoa = rs("mteCodPessoa").Value
                                        .chvIdentificacao = rs("mteCodPessoa").Value
                                        .DtOcorrencia = oHstADO.DataInicioAfast
                                        .matricula = rs("mteNroMatrExterno").Value
                                        .codAgenteCausador = vAgCaus(ca)
                                        ' AGCAUAC is used for codes taken from the AgCauAcid
                                        ' fields and AGCAUDC for codes taken from the AgCauDoe
                                        ' fields.
                                        If oHstADO.AcidDoenca <> 2 Then
                                            .nomeAgenteCausador = oModObj.CR_fGetDescrCarac("AGCAUAC", ByVal6(.codAgenteCausador))
                                        Else
                                            .nomeAgenteCausador = oModObj.CR_fGetDescrCarac("AGCAUDC", ByVal6(.codAgenteCausador))
                                        End If
                                        .BuscaChave()
                                        .Salva(CRBooleano_TRUE)
                                    End With
                                Next ca

                            ElseIf iAcid = 2 Or iAcid = 3 Or iAcid = 4 Then
                                ' o77AfTemp serves slots 2, 3 and 4. The header set here is common
                                ' to the three, and TpOcrAfast set below tells them apart: 1 for a
                                ' start, 2 for a change of reason, 3 for a return.
                                With o77AfTemp
                                    .DataGeracao = dtGeracao
                                    .HoraGeracao = hrGeracao
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial
                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                    .CodPessoa = rs("mteNroMatrExterno").Value
                                    .chvIdentificacao = rs("mteCodPessoa").Value
                                    If iTipoMatricula = 1 Then
                                        .matricula = rs("mteNroMatrExterno").Value
                                    ElseIf iTipoMatricula = 2 Then
                                        .matricula = oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then
                                        .matricula = oFilial.CodEmpresa & Format6(rs("mteCodPessoa").Value, "000000000000")
                                    Else
                                        .matricula = oModObj.CR_f77GetMatrESocial(rs("mteCodPessoa").Value)
                                    End If

                                    .ESTipoCategoria = 0 & rs("tppESTipoCategoria").Value
                                    .ESTipoVinculo = rs("tppESTipoVinculo").Value
                                    .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                    .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                    .DtGeracao = txeDataFinal.FormattedText
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-2230"
                                    .tpAmb = CShort(iIdentifAmbiente)
                                    .procEmi = 1
                                    .verProc = "Humanus_" & HSIS.VERSAO
                                    .tpInscricao = Val(sTipoEmpresa)
                                    .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                                    .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                    ' The category code is sent only for tppESTipoVinculo 2; all
                                    ' others send it empty.
                                    If rs("tppESTipoVinculo").Value = 2 Then
                                        .codCateg = oCadPes.CR_PFUESCodCateg
                                    Else
                                        .codCateg = ""
                                    End If
                                    ' o77AfTemp is reused for every row and every pass, so all
                                    ' optional fields are cleared first. Without this, medical,
                                    ' assignment and union data from the previous employee would
                                    ' go out on a record whose branch below does not set them.
                                    ' Return records at slot 4 keep them all empty.
                                    .dtAfastamento = ""
                                    .codMotAfastamento = ""
                                    .infoMesmoMtv = ""
                                    .tpAcidenteTransito = 0
                                    .observacaoAf1 = ""
                                    .observacaoAf2 = ""
                                    .observacaoAf3 = ""
                                    .observacaoAf4 = ""
                                    .qtdDiasAfastamento = 0
                                    .codCID = ""
                                    .nomeMedico = ""
                                    .ideOC = 0
                                    .nrCRM = ""
                                    .ufCRM = ""
                                    .cnpjCessionario = ""
                                    .infoOnus = 0
                                    .cnpjSindicato = ""
                                    .infoOnusRemuneracao = 0
                                    .RetifOrigRetif = 0
                                    .RetifTpProc = 0
                                    .RetifNrProc = ""
                                    .dtRetorno = ""
                                    .codMotAfastamentoRet = ""

                                    If iAcid = 2 Then
                                        ' Within slot 2, iSeq1 tells the leave-history pass (0)
                                        ' from the situation pass (1), matching the query built
                                        ' for the same pass.
                                        If iSeq1 = 0 Then
                                            .DtOcorrencia = rs("hafDataInicioAfast").Value
                                            ' Prefixing "" turns a null tafESCodESocial into an
                                            ' empty string, so a leave type without an eSocial
                                            ' code still builds a record, with an empty motive.
                                            .CodMotivo = "" & rs("tafESCodESocial").Value
                                            .TpOcrAfast = 1
                                            .dtAfastamento = rs("hafDataInicioAfast").Value
                                            ' For motive codes 01 and 03, infoMesmoMtv is "S" only
                                            ' when hafESEstIndEstabilidade is 1; null or any other
                                            ' value gives "N". Every other motive always sends
                                            ' "N".
                                            If "" & rs("tafESCodESocial").Value = "01" Then
                                                ' Example: motive "03" with hafESEstIndEstabilidade
                                                ' 1 gives infoMesmoMtv "S"; the same motive with a
                                                ' null flag gives "N".
                                                .codMotAfastamento = "01"
                                                If Not IsDBNull(rs("hafESEstIndEstabilidade").Value) Then
                                                    If rs("hafESEstIndEstabilidade").Value = 1 Then
                                                        .infoMesmoMtv = "S"
                                                    Else
                                                        .infoMesmoMtv = "N"
                                                    End If
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            ElseIf "" & rs("tafESCodESocial").Value = "03" Then
                                                .codMotAfastamento = "03"
                                                If Not IsDBNull(rs("hafESEstIndEstabilidade").Value) Then
                                                    If rs("hafESEstIndEstabilidade").Value = 1 Then
                                                        .infoMesmoMtv = "S"
                                                    Else
                                                        .infoMesmoMtv = "N"
                                                    End If
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            Else
                                                .codMotAfastamento = "" & rs("tafESCodESocial").Value
                                                .infoMesmoMtv = "N"
                                            End If
                                            ' The leave's own data is copied from here. The
                                            ' medical fields further down are filled only when a
                                            ' consultation was found and sNaoInfAtestado is not
                                            ' "S"; otherwise they go out empty or zero.
                                            .tpAcidenteTransito = oHstAfa.ESTpAcidenteTransito
                                            ' Only the first observation is filled, from the
                                            ' leave's note passed through ESO_Valida_Texto with
                                            ' 255; the other three go out empty.
                                            .observacaoAf1 = ESO_Valida_Texto(ByVal6(oHstAfa.Observacao), 255)
                                            .observacaoAf2 = ""
                                            .observacaoAf3 = ""
                                            .observacaoAf4 = ""
14515:                                      If oSauCslt.Retorno = CRRetorno_NORMAL And sNaoInfAtestado <> "S" Then
14520:                                          .qtdDiasAfastamento = oSauCslt.NroDiasAfastamento
                                                ' Here the doctor name goes through ESO_Valida_Texto
                                                ' with 60 and the CRM with 14. The S-2210 record
                                                ' uses 70 for the name and passes the CRM unchanged.
                                                .codCID = ESO_Valida_Texto(oModObj.CR_f77GetCodCid(rs("mteCodPessoa").Value, P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                                .nomeMedico = ESO_Valida_Texto(oModObj.CR_fGetNomeMedico(P_EmpExMed, oSauCslt.CodMedico), 60)
                                                .ideOC = oModObj.CR_f77GetTpProfisional(P_EmpExMed, oSauCslt.CodMedico)
                                                Select Case .ideOC
                                                    Case 4
                                                        .ideOC = 3
                                                    Case Else
                                                End Select
                                                .nrCRM = ESO_Valida_Texto(oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, oSauCslt.CodMedico), 14)
                                                .ufCRM = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, oSauCslt.CodMedico)
                                            Else
                                                .qtdDiasAfastamento = 0
                                                .codCID = ""
                                                .nomeMedico = ""
                                                .ideOC = 0
                                                .nrCRM = ""
                                                .ufCRM = ""
                                            End If
                                            ' Assignment and union data come from the leave
                                            ' record, not the consultation, so they are sent even
                                            ' when the medical fields are blank.
                                            .cnpjCessionario = oHstAfa.ESCessaoCNPJCessionario
                                            .infoOnus = oHstAfa.ESCessaoInfoOnus
                                            .cnpjSindicato = oHstAfa.ESMSindCNPJSindicato
                                            .infoOnusRemuneracao = oHstAfa.ESMSindInfoOnus
                                        Else
                                            ' Situation-based leaves (second pass of slot 2) use
                                            ' neither oHstAfa nor oSauCslt, which were not looked
                                            ' up for this row. All fields are set from the
                                            ' situation, with motive "15".
                                            .DtOcorrencia = rs("sitDatainicio").Value
                                            .CodMotivo = "15"
                                            .dtAfastamento = rs("sitDatainicio").Value
                                            .codMotAfastamento = "15"
                                            .infoMesmoMtv = "N"
                                            .TpOcrAfast = 1
                                            .tpAcidenteTransito = 0
                                            .observacaoAf1 = ""
                                            .observacaoAf2 = ""
                                            .observacaoAf3 = ""
                                            .observacaoAf4 = ""
                                            .qtdDiasAfastamento = 0
                                            .codCID = ""
                                            .nomeMedico = ""
                                            .ideOC = 0
                                            .nrCRM = ""
                                            .ufCRM = ""
                                            .cnpjCessionario = ""
                                            .infoOnus = 0
                                            .cnpjSindicato = ""
                                            .infoOnusRemuneracao = 0
                                        End If

                                        ' Same rule as for S-2210, without the CAT type check.
                                        ' True with the rectification option gives indRetificacao
                                        ' 2 with sNroRecibo. True without the option skips the
                                        ' row. False gives indRetificacao 1.
                                        bRet = .BuscaRetificacao(sNroRecibo)
                                        ' Example: BuscaRetificacao returns True and sets
                                        ' sNroRecibo to R. With the option on, the leave goes out
                                        ' as indRetificacao 2 and nrRecibo R; with it off, nothing
                                        ' is saved and Contador does not grow.
                                        If bRet And opRet_001.Value Then
                                            .indRetificacao = 2
                                            .nrRecibo = sNroRecibo
                                        Else
                                            If bRet Then GoTo LoopProx
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If

                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        ' Contador counts S-2230 records for the summary. qtLidos
                                        ' counts only main S-2210 records, not their body-part and
                                        ' agent rows.
                                        Contador = Contador + 1
                                        .nrReciboRetorno = ""
                                        .Salva(CRBooleano_TRUE)

                                    ElseIf iAcid = 3 Then
                                        ' Occurrence type 2 marks a change of reason. The
                                        ' occurrence date stays the leave start date read into
                                        ' oHstAfa.
                                        .DtOcorrencia = oHstAfa.DataInicioAfast
                                        ' The motive and infoMesmoMtv rules are the same as for
                                        ' the start pass; only TpOcrAfast and the dates, taken
                                        ' from oHstAfa, differ.
                                        .CodMotivo = "" & rs("tafESCodESocial").Value
                                        .TpOcrAfast = 2
                                        .dtAfastamento = oHstAfa.DataInicioAfast
                                        If "" & rs("tafESCodESocial").Value = "01" Then
                                            .codMotAfastamento = "01"
                                            If Not IsDBNull(rs("hafESEstIndEstabilidade").Value) Then
                                                If rs("hafESEstIndEstabilidade").Value = 1 Then
                                                    .infoMesmoMtv = "S"
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            Else
                                                .infoMesmoMtv = "N"
                                            End If
                                        ElseIf "" & rs("tafESCodESocial").Value = "03" Then
                                            .codMotAfastamento = "03"
                                            If Not IsDBNull(rs("hafESEstIndEstabilidade").Value) Then
                                                If rs("hafESEstIndEstabilidade").Value = 1 Then
                                                    .infoMesmoMtv = "S"
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            Else
                                                .infoMesmoMtv = "N"
                                            End If
                                        Else
                                            .codMotAfastamento = "" & rs("tafESCodESocial").Value
                                            .infoMesmoMtv = "N"
                                        End If
                                        .tpAcidenteTransito = oHstAfa.ESTpAcidenteTransito
                                        .observacaoAf1 = ESO_Valida_Texto(ByVal6(oHstAfa.Observacao), 255)
                                        .observacaoAf2 = ""
                                        .observacaoAf3 = ""
                                        .observacaoAf4 = ""
14975:                                  If oSauCslt.Retorno = CRRetorno_NORMAL And sNaoInfAtestado <> "S" Then
14980:                                      .qtdDiasAfastamento = oSauCslt.NroDiasAfastamento
                                            .codCID = ESO_Valida_Texto(oModObj.CR_f77GetCodCid(rs("mteCodPessoa").Value, P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                            .nomeMedico = ESO_Valida_Texto(oModObj.CR_fGetNomeMedico(P_EmpExMed, oSauCslt.CodMedico), 60)
                                            .ideOC = oModObj.CR_f77GetTpProfisional(P_EmpExMed, oSauCslt.CodMedico)
                                            Select Case .ideOC
                                                Case 4
                                                    .ideOC = 3
                                                Case Else
                                            End Select
                                            .nrCRM = ESO_Valida_Texto(oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, oSauCslt.CodMedico), 14)
                                            .ufCRM = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, oSauCslt.CodMedico)
                                        Else
                                            .qtdDiasAfastamento = 0
                                            .codCID = ""
                                            .nomeMedico = ""
                                            .ideOC = 0
                                            .nrCRM = ""
                                            .ufCRM = ""
                                        End If
                                        .cnpjCessionario = oHstAfa.ESCessaoCNPJCessionario
                                        .infoOnus = oHstAfa.ESCessaoInfoOnus
                                        .cnpjSindicato = oHstAfa.ESMSindCNPJSindicato
                                        .infoOnusRemuneracao = oHstAfa.ESMSindInfoOnus
                                        ' The three Retif fields are set only on this path; the
                                        ' clearing above leaves them 0 and empty for starts and
                                        ' returns. The process type is looked up from the company
                                        ' and the change process number.
                                        .RetifOrigRetif = oHstAfa.ESOrigemAltMotivo
                                        .RetifTpProc = oModObj.CR_f77GetTpProcesso(HSIS.CodEmpresa, oHstAfa.ESNroProcessoAlt)
                                        .RetifNrProc = oHstAfa.ESNroProcessoAlt
                                        ' Change-of-reason records use their own rectification
                                        ' search, separate from the one used for the start record
                                        ' of the same leave.
                                        bRet = .BuscaRetificacaoAltMotivo(sNroRecibo)
                                        If bRet And opRet_001.Value Then
                                            .indRetificacao = 2
                                            .nrRecibo = sNroRecibo
                                        Else
                                            If bRet Then GoTo LoopProx
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        Contador = Contador + 1
                                        .nrReciboRetorno = ""
                                        .Salva(CRBooleano_TRUE)
                                    ElseIf iAcid = 4 Then
                                        ' Returns from a leave record use hafDataRetorno and the
                                        ' leave's own motive. Returns from a situation use
                                        ' sitDataFim and motive "15". Both are occurrence type 3.
                                        If iVerifSus = 0 Then
                                            ' Occurrence and return dates are the same value, so a
                                            ' leave ending on day 10 gives DtOcorrencia and
                                            ' dtRetorno both on day 10. dtAfastamento stays empty
                                            ' from the clearing above.
                                            .DtOcorrencia = oHstAfa.DataRetorno
                                            .CodMotivo = "" & rs("tafESCodESocial").Value
                                            .dtRetorno = oHstAfa.DataRetorno
                                            .codMotAfastamentoRet = "" & rs("tafESCodESocial").Value
                                            .TpOcrAfast = 3
                                        Else
                                            .DtOcorrencia = rs("sitDataFim").Value
                                            .CodMotivo = "15"
                                            .dtRetorno = rs("sitDataFim").Value
                                            .codMotAfastamentoRet = "15"
                                            .TpOcrAfast = 3
                                        End If
                                        ' Returns use the general BuscaRetificacao, not the
                                        ' change-of-reason search; the outcomes follow the same
                                        ' three cases as the start records.
                                        bRet = .BuscaRetificacao(sNroRecibo)
                                        If bRet And opRet_001.Value Then
                                            .indRetificacao = 2
                                            .nrRecibo = sNroRecibo
                                        Else
                                            If bRet Then GoTo LoopProx
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""

                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                        Contador = Contador + 1
                                        .Salva(CRBooleano_TRUE)
                                    End If
                                End With

                            End If

' Every skip in the row loop lands here. MoveNext advances and the loop ends at EOF, so one failed
' row never stops the rest of the branch.
LoopProx:
                            rs.MoveNext()
                        Loop
                        ' Closing here, before the next branch runs Execute, keeps only one
                        ' recordset open at a time.
                        rs.Close()

                        ' iFilProc counts every branch walked in this pass, including branches
                        ' that returned no rows, so after the last branch iFilProc * oCrit reaches
                        ' 100.
                        iFilProc = iFilProc + 1
                        ' The process title names the day being generated and the branch just
                        ' finished.
                        oProgresso.CR_iTituloProcesso = "Processando (" & dData1 & _
                            ")...Filial: " & oFilial.NroFilial
                        If iAcid = 1 Then
                            oProgresso.CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                            oProgresso.CR_SetProgresso("Comunicação de Acidente de Trabalho (S-2210)...", CShort(iFilProc * oCrit))
                        ElseIf iAcid = 2 Then
                            oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                            oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230)...", CShort(iFilProc * oCrit))
                        ElseIf iAcid = 3 Then
                            oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                            oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Alteração do Motivo...", CShort(iFilProc * oCrit))
                        ElseIf iAcid = 4 Then
                            oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) -Retorno"
                            oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Retorno...", CShort(iFilProc * oCrit))
                        End If

                        ' iCont counts every row read in this pass, across branches and including
                        ' skipped rows. Once it equals the number of selected persons, the
                        ' remaining branches are not scanned and the bar is set to 100. With no
                        ' person selected, UBound6(vPessoa) is 0 and the iCont <> 0 test keeps
                        ' this from firing.
                        If iCont <> 0 And iCont = UBound6(vPessoa) Then
                            If iAcid = 1 Then
                                oProgresso.CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                                oProgresso.CR_SetProgresso("Comunicação de Acidente de Trabalho (S-2210)...", 100)
                                ' Exit Do leaves only the branch loop; the pass then continues
                                ' with the slot toggling below and the next slot of the same day.
                                Exit Do
                            ElseIf iAcid = 2 Then
                                oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                                oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230)...", 100)
                                Exit Do
                            ElseIf iAcid = 3 Then
                                oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                                oProgresso.CR_SetProgresso("AAfastamento Temporário (S-2230) - Alteração do Motivo...", 100)
                                Exit Do
                            ElseIf iAcid = 4 Then
                                oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Retorno"
                                oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Retorno...", 100)
                                Exit Do
                            Else
                                Exit Do
                            End If
                        End If

                        ' The next branch is read only after the early-stop test, so an Exit Do
                        ' leaves oFilial on the branch just processed.
                        .LeProximo()
                        DoEvents6()
                    Loop
                End With
                End If
                ' The second and fourth slots each run twice per day. After the first pass of slot
                ' 2 (leaves from HIST_AFASTAMENTO), iSeq is set back to 1 with iSeq1 = 1, so Next
                ' returns to 2 for a pass over SITUACAO_PESSOA; that pass then resets iSeq1 to 0.
                ' Slot 4 does the same with iVerifSus: first returns by hafDataRetorno, then by
                ' sitDataFim. The order per day is therefore 1, 2, 2, 3, 4, 4. Both flags are back
                ' at 0 when a day ends. The toggling also happens for a disabled slot, where both
                ' passes do nothing.
                If iSeq = 2 Then
                    If iSeq1 = 0 Then
                        ' Example: slot 2 ends its first pass with iSeq1 0, so iSeq becomes 1 here
                        ' and Next makes it 2 again. At the end of that second pass iSeq1 returns
                        ' to 0 and Next moves on to 3.
                        iSeq = 1
                        iSeq1 = 1
                    Else
                        iSeq1 = 0
                    End If
                ElseIf iSeq = 4 Then
                    If iVerifSus = 0 Then
                        iSeq = 3
                        iVerifSus = 1
                    Else
                        iVerifSus = 0
                    End If
                End If
            Next
            ' The loop test converts the final date again for each day. A day is added only after
            ' all slots have run, so every slot sees the same dData1.
            dData1 = dData1.AddDays(1)
        Loop

        txeCompet.Text = ""
        ' The competence is the year followed by the two-digit month of the initial date; month 3
        ' gives the suffix "03".
        txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#")

        ' The generation stamp is written only when something was produced; the totals are always
        ' written.
        If qtLidos + Contador <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dtGeracao & " - " & hrGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros S-2210......................: " & qtLidos)
        oResumo.CR_GravaTexto("Total de Registros S-2230......................: " & Contador)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & qtLidos + Contador)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' The summary is shown only on a normal end. A run stopped by an error or a missing
        ' parameter jumps past this call and shows none of the lines written so far.
        oResumo.CR_ExibeResumo(CRBooleano_TRUE)
        If iHdlLog <> 0 Then
            FileClose6(iHdlLog)
        End If

        ' oResumo is released only on this path; after the other exits it stays set until the next
        ' run replaces it.
        oResumo = Nothing
Trata_Sai:
        ' rs is Nothing when the run ends before the first query. When it is set, it is closed
        ' here only if an error left it open.
        If Not rs Is Nothing Then
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End If
        cmdAtualizacao.Enabled = True
        ' CR_Termina is called even when no progress window was opened, as after the environment
        ' check or a missing parameter.
        oProgresso.CR_Termina()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub
Trata_erro:
        ' An error raised before the first enabled pass, while iAcid is still 0, shows a general message.
        ' The run still ends through Trata_Sai, which re-enables the button and restores the
        ' cursor. Erl gives the last numbered label reached.
        If iAcid = 1 Then
            ' iAcid still holds the slot that was running, so the title names the pass in progress
            ' when the error was raised.
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Comunicação de Acidente de Trabalho (S-2210) Lin.: " & Erl, 0)
        ElseIf iAcid = 2 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Afastamento Temporário (S-2230) Lin.: " & Erl, 0)
        ElseIf iAcid = 3 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração do Motivo do Afastamento (S-2325) Lin.: " & Erl, 0)
        ElseIf iAcid = 4 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Retorno do Afastamento (S-2330) Lin.: " & Erl, 0)
        Else
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Geração S-2210 / S-2230 Lin.: " & Erl, 0)
        End If
        ' Resume Trata_Sai clears the error state and continues at the cleanup, so the button,
        ' cursor and progress window are reset after every reported error.
        Resume Trata_Sai
        Resume

    End Sub
#End Region

End Class
