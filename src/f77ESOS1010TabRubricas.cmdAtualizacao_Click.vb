Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Rebuilds the S-1010 item records for every branch returned by a branch set that starts at
    ''' the responsible branch, comparing each item's current data with its stored history. Setup
    ''' reads the company, the responsible branch and branch parameters 1, 20 and 630, and any
    ''' failure there ends at NaoExisteEmpresa. For each branch the items are counted for progress,
    ''' then read again and mapped field by field onto oEsoS1010, with one flag set per difference.
    ''' Items without history are saved as inclusions. Changed items with history are saved as an
    ''' inclusion plus an exclusion or alteration of the old record.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim iCanal As Short
        ' The three totals count saved records by operation: inclusions, alterations and
        ' exclusions. Each one grows only when BuscaChave reports no record under the key about to
        ' be saved, so an existing key adds nothing.
        Dim iTotInc As Integer
        Dim iTotAlt As Integer
        Dim iTotExc As Integer
        Dim iInd As Short
        Dim sTexto As String
        ' Declared as Date, so it is filled from formatted text below and converted again with
        ' CDate for every record and for the month arithmetic of alterations.
        Dim dDataGeracao As Date
        ' Kept as "hh:mm:ss" text exactly as captured, and written unchanged into every record of
        ' the run and into the summary's generation line.
        Dim sHoraGeracao As String
        ' lWTotal is the item count of the branch being read and lWRegistros the number of its
        ' items handled so far. Both restart at zero for each branch.
        Dim lWTotal, lWRegistros As Integer
        ' The percentage each item adds to the progress bar: 100 divided by the current branch's
        ' item count.
        Dim dInc As Double
        ' ano holds the year that goes with the month in iInd when an alteration's end month is
        ' rolled back.
        Dim iIndice, ano As Short
        ' Indices run from 0 to 200, which is 201 slots. Only indices 1 to 200 are joined into the
        ' change key, one character each.
        Dim iHistAlteracao(200) As Short
        ' Set when any field of the current item differs from its H-prefixed historical value. It
        ' only decides anything for items that have history.
        Dim iAlterou As Boolean
        ' Stays True only while no item reaches an inclusion or alteration path, and decides
        ' whether the "not generated" line is written to the summary.
        Dim bSemAlteracao As Boolean
        ' Timer6 snapshot taken just before the short wait that precedes the capture of the
        ' generation time.
        Dim Z As Double
        ' Filled from the responsible branch with CGCCompleto or CPFNumero, or left empty when
        ' that branch is not found.
        Dim sNrInscr As String = ""
        ' Holds branch parameter 630 as text until it is converted to Short for each record.
        Dim sTpAmb As String = ""
        ' Holds branch parameter 20 as text. When the parameter is missing it stays empty, and Val
        ' turns it into 0 later.
        Dim sNatureza As String = ""

        ' Any runtime error goes to TrataErro, which shows it and resumes at NaoExisteEmpresa.
        ' Records already saved stay saved, and neither the totals nor the summary are shown.
        On Error GoTo TrataErro

        If iCanal <> 0 Then
            VB6FileMethods.FileClose6(New Integer() {iCanal})
        End If

        ' A new summary object is created on every click, so lines from an earlier run are not
        ' shown again.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        ' The summary is set up before the privilege and parameter checks. A run that stops early
        ' has written these header lines already, but they are shown only when the run reaches
        ' CR_ExibeResumo.
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1010_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResIDEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1010"
            ' The header records the session company code and name and then the current date and
            ' time, before any item is processed.
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is padded to four digits, e.g. station 7 gives
            ' "Log_S1010_0007.txt".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1010_" & Microsoft.VisualBasic.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Returns without a message when the user lacks the change privilege. No progress window
        ' is open yet, so nothing needs closing.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.ENS_Alteracao, 0) = False Then Return

        ' A True result from CR_f77CtrGerEventoPrevio for "S-1010" stops the run before any record
        ' is built.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1010") = True Then GoTo NaoExisteEmpresa

        ' Busy-waits until Timer6 is more than one second past Z, or wraps at midnight, and the
        ' window is not repainted meanwhile. Because the time captured below has one-second
        ' resolution, it always differs from any time stamp taken before this wait on the same day.
        Z = VB6Methods.Timer6()
        Do Until VB6Methods.Timer6() > (Z + 1) Or VB6Methods.Timer6() < Z
        Loop

        ' These counters start at zero once and grow across all branches. They are never reset per
        ' branch, so the totals at the end cover the whole run.
        bSemAlteracao = True
        iTotInc = 0
        iTotExc = 0
        iTotAlt = 0

        ' The formatted text is converted back into a Date by the runtime, which reads it in the
        ' current culture's day and month order.
        dDataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        ' The date and time are captured once, so every record of this run, across all branches,
        ' shares one date and time stamp.
        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' Progress cannot be interrupted, so a run goes through every branch once started.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Rubricas (S-1010)"
            .CR_iTituloProcesso = "Processando..."
            iInd = .CR_SetProgresso("", 0)
        End With

        ' A failed company lookup ends the run. sTipoEmpresa decides the inscription type and
        ' number for every record.
        With oEmp
            ' The company lookup is limited to the session company held in HSIS.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo NaoExisteEmpresa
            ' sTipoEmpresa is not declared in this method. It keeps this company type, which is
            ' read through Val to pick the inscription number, to set tpInscricao, and for every
            ' idEvento request.
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' DEFINIR FILIAL

        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
        ' Val returns 0 for an empty or non-numeric parameter 1, so both cases stop here with a
        ' message.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo NaoExisteEmpresa
        End If


        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            ' This first branch lookup reads only the responsible branch taken from company
            ' parameter 1, and only to obtain the inscription number used by every record.
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos ' (Todos)
            .TotalSet = False
            ' Retorno is read right after MontaSet. A nonzero value leaves sNrInscr empty but does
            ' not stop the run.
            .MontaSet()
            ' If the responsible branch is not found, sNrInscr stays empty. A company type of 1
            ' takes CGCCompleto; any other type takes CPFNumero.
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInscr = .CGCCompleto
                Else
                    sNrInscr = .CPFNumero
                End If
            End If
        End With

        ' oFilial still holds the company and branch assigned just above. Branch parameter 1
        ' becomes the base validity start; if it is absent, dtIniValidade keeps its earlier value.
        With oParFil
            ' At this point oFilial's company and branch equal HSIS.CodEmpresa and iFilialResp, so
            ' this reads parameters of the responsible branch.
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            ' Sequence 1 selects branch parameter 1. The next two blocks reuse the same oParFil
            ' object with sequences 20 and 630.
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                ' dtIniValidade is not declared in this method, so the value it holds comes from
                ' this or an earlier assignment. Later it is compared as text with the competence
                ' month.
                dtIniValidade = .FilConteudoParam
            End If
        End With

        ' Branch parameter 20 is read as text and later passed through Val to ESO_NrInsc_NatJur.
        With oParFil
            ' Unlike the block above, the company and branch are set from HSIS and iFilialResp
            ' directly. They hold the same values that oFilial held there.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatureza = .FilConteudoParam
            End If
        End With

        ' Branch parameter 630 is required; without it the run ends before any branch is read.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                ' The value is kept as text here and converted for each item, so a non-numeric
                ' parameter fails on the first item rather than at this point.
                sTpAmb = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                ' This stop comes before the branch set is built, so no record is saved and
                ' neither the totals nor the summary are shown.
                GoTo NaoExisteEmpresa
            End If
        End With

        ' ACHOU FILIAL: INICIALIZA

        With oFilial
            ' The set is rebuilt starting from the responsible branch. The While loop below walks
            ' it with LeProximo, so every record MontaSet returns is processed.
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos ' (Todos)
            .TotalSet = False
            ' The branch loop below continues only while oFilial.Retorno is 0. It ends when
            ' LeProximo at the bottom of the loop changes that value.
            .MontaSet()

            ' Reset once more just before the branches are processed, so from here on only item
            ' processing can clear it.
            bSemAlteracao = True

            'SOMENTE PARA MODELO PROCESSUAL [VERIFICAÇÃO COLUNA]
            If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
                ' ExpProc becomes True when the table has the extDecisaoCP8 column and False
                ' otherwise. The same column test is repeated for every item below to decide
                ' whether slots CP8 to CP15 are filled.
                oRub.ExpProc = True
            Else
                oRub.ExpProc = False
            End If
            'FIM MODELO PROCESSUAL

            While oFilial.Retorno = 0

                With oRub
                    ' Items are read under company P_EmpRubrica, with the branch's company and
                    ' number passed to MontaSetESocial.
                    .CodEmpresa = P_EmpRubrica
                    .MontaSetESocial(oFilial.CodEmpresa, oFilial.NroFilial)
                    ' An empty item set for any branch (Retorno <> 0) jumps to NaoExisteEmpresa
                    ' and ends the whole run. Later branches are not processed, and neither the
                    ' totals nor the summary are shown.
                    If .Retorno <> 0 Then GoTo NaoExisteEmpresa

                    ' Restarting at zero means dInc comes from this branch's items only, so the
                    ' bar runs from 0 to 100 once per branch.
                    lWTotal = 0

                    ' This first pass only counts the items so the progress step can be computed.
                    ' It leaves the set at its end, which is why the set is rebuilt below.
                    Do While oRub.Retorno = 0
                        ' Each pass counts one item. The loop stops when LeProximo leaves Retorno
                        ' nonzero.
                        lWTotal = lWTotal + 1
                        oRub.LeProximo()
                    Loop

                    ' A nonzero count is treated as True. Because an empty set has already ended
                    ' the run above, at least one item has been counted whenever this line is
                    ' reached.
                    If lWTotal Then
                        ' With 400 items, dInc is 0.25, so the bar stands at 50 after 200 items
                        ' and at 100 after the last one.
                        dInc = 100 / lWTotal
                        ' lWRegistros restarts here, so the bar shows this branch's progress, and
                        ' the process title names the branch as items are handled.
                        lWRegistros = 0
                    End If


                    ' Rebuilding the set rewinds it to the first item for the processing loop.
                    .CodEmpresa = P_EmpRubrica
                    .MontaSetESocial(oFilial.CodEmpresa, oFilial.NroFilial)
                End With

                ' Runs while oRub.Retorno is 0. LeProximoESocial at the proximo label advances it,
                ' and a nonzero Retorno ends this branch's items.
                Do While oRub.Retorno = 0

                    ' Items with nature 0 jump to proximo rather than past it. The label still
                    ' counts the item for progress and calls LeProximoESocial, so bypassing it
                    ' would keep reading the same item.
                    If oRub.ESNatRub = 0 Then GoTo proximo ' Filtra Rubrica = "Código de Natureza Igual a ZERO"
                    ' The H-prefixed values and bHistAnterior read below are not set in this
                    ' method. This call, with the branch company, the branch number and the item
                    ' code, comes just before the first of them is read.
                    sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oRub.CodigoRubrica)

                    ' Flags are reset for every item so a change found on one item is not carried
                    ' into the next item's key.
                    For iIndice = 0 To 200
                        iHistAlteracao(iIndice) = 0
                    Next

                    ' Reset for every item, like the flags, so a difference found on one item
                    ' never marks the next item as changed.
                    iAlterou = False
                    With oEsoS1010
                        ' All records in this run take the same date and time captured before the
                        ' branch loop.
                        .DataGeracao = CDate(dDataGeracao)
                        .HoraGeracao = sHoraGeracao
                        ' The branch comes from oFilial, the branch being read, while the
                        ' inscription fields below come from the responsible branch.
                        .CodEmpresa = oFilial.CodEmpresa
                        .NroFilial = oFilial.NroFilial
                        .CodRubrica = oRub.CodigoRubrica
                        .Exportado = ""
                        ' The event code is also passed, through ByVal6, to CR_f77GetIdEvento
                        ' whenever an id is requested for a new record.
                        .Evento = "S-1010"
                        .versao = ""
                        ' CType raises an error if parameter 630 is not numeric. The handler then
                        ' ends the run through NaoExisteEmpresa.
                        .tpAmb = CType(sTpAmb, Short)
                        ' procEmi and indSegmento are fixed at 1 for every record of the run.
                        .procEmi = 1
                        .indSegmento = 1
                        ' The process version is a fixed prefix followed by HSIS.VERSAO.
                        .verProc = "Humanus_" & HSIS.VERSAO
                        ' Every branch's records carry the inscription number of the responsible
                        ' branch. That number is combined with the company type and branch
                        ' parameter 20 by ESO_NrInsc_NatJur.
                        .tpInscricao = CType(Val(sTipoEmpresa), Short)
                        ' Example: with branch parameter 20 missing, sNatureza is empty and Val
                        ' passes 0 as the nature argument.
                        .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatureza), sNrInscr)

                        If bHistAnterior = False Then
                            ' Without history, the base start is branch parameter 1 as read during
                            ' setup.
                            .dtIniValidade = dtIniValidade
                            ' Without history, the start is the later of branch parameter 1 and
                            ' the competence in txeCompet. The competence is read as yyyymm (first
                            ' four and last two characters) and rewritten as "yyyy-mm". The
                            ' comparison is a string comparison, which orders months correctly
                            ' only while both sides use the zero-padded "yyyy-mm" form.
                            If VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2) > dtIniValidade Then
                                ' Example: parameter 1 holds "2018-01" and txeCompet holds
                                ' "201903". "2019-03" sorts after "2018-01", so the start becomes
                                ' "2019-03". With "201712", "2017-12" sorts first and the start
                                ' stays "2018-01".
                                .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                            End If
                            ' Records built without history never carry an end of validity.
                            .dtFimValidade = ""
                        Else
                            ' With history, the start is always the competence month, whatever
                            ' parameter 1 holds.
                            .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                            ' The end is empty on this path too. Only the alteration of a
                            ' historical record sets a new end, and that goes into
                            ' dtFimNovaValidadeAlt.
                            .dtFimValidade = ""
                        End If

                        ' A value that does not begin with a numeric year, such as the "-"
                        ' produced by an empty competence box, leaves the start blank.
                        If Not VB6Methods.IsNumeric6(VB.Left(.dtIniValidade, 4)) Then .dtIniValidade = ""
                        If Not VB6Methods.IsNumeric6(VB.Left(.dtFimValidade, 4)) Then .dtFimValidade = ""

                        ' The description passes length 100 to ESO_Valida_Texto and sets flag 6
                        ' when it differs. The nature, provento/desconto indicator and the four
                        ' incidence codes below use flags 19 to 24 in order.
                        .descRubrica = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.Denominacao), 100)
                        ' The text returned by ESO_Valida_Texto, not the raw denomination, is what
                        ' gets compared with HdescRubrica.
                        If .descRubrica <> HdescRubrica Then
                            iAlterou = True
                            iHistAlteracao(6) = 1
                        End If

                        ' Items with nature 0 were skipped at the top of the loop, so the nature
                        ' stored and compared here is never 0.
                        .natRubrica = oRub.ESNatRub
                        If .natRubrica <> HnatRubrica Then
                            iAlterou = True
                            iHistAlteracao(19) = 1
                        End If

                        sTexto = ""
                        ' Tipo takes precedence: "P" gives "1" and "D" gives "2". Only other types
                        ' look at ESInformativa (1 gives "3", 2 gives "4"), and anything else
                        ' stays blank and is compared as blank.
                        If oRub.Tipo = "P" Then
                            sTexto = "1"
                        ElseIf oRub.Tipo = "D" Then
                            sTexto = "2"
                        ElseIf oRub.ESInformativa = 1 Then
                            sTexto = "3"
                        ElseIf oRub.ESInformativa = 2 Then
                            sTexto = "4"
                        End If

                        ' The indicator is stored as text. An item that fits none of the four
                        ' cases is stored and compared as an empty string.
                        .indProvDesc = sTexto
                        If .indProvDesc <> HindProvDesc Then
                            iAlterou = True
                            iHistAlteracao(20) = 1
                        End If

                        ' The four incidence codes are copied from oRub as they are, without
                        ' ESO_Valida_Texto, and each is compared directly with its historical
                        ' value.
                        .codIncidCP = oRub.ESINSS
                        If .codIncidCP <> HcodIncidCP Then
                            iAlterou = True
                            iHistAlteracao(21) = 1
                        End If

                        .codIncidIRRF = oRub.ESIRRF
                        If .codIncidIRRF <> HcodIncidIRRF Then
                            iAlterou = True
                            iHistAlteracao(22) = 1
                        End If

                        .codIncidFGTS = oRub.ESFGTS
                        If .codIncidFGTS <> HcodIncidFGTS Then
                            iAlterou = True
                            iHistAlteracao(23) = 1
                        End If

                        .codIncidSIND = oRub.ESContrSind
                        If .codIncidSIND <> HcodIncidSIND Then
                            iAlterou = True
                            iHistAlteracao(24) = 1
                        End If

                        ' Every slot is blanked before it is filled because oEsoS1010 is reused
                        ' from item to item. Without this, an item with no process number would
                        ' keep the type, extension and suspension code left by the previous item.
                        ' CP slots 0 to 7 use four consecutive flags starting at 30 + 4 × slot, in
                        ' the order type, number, extension, suspension code: CP0 uses 30–33 and
                        ' CP7 uses 58–61.
                        .nrProcessoCP0 = ""
                        .tpProcessoCP0 = ""
                        .extDecisaoCP0 = 0
                        .codSuspCP0 = ""
                        ' Slot 0 reads ESNroProcessoINSS, which has no digit, with length 21.
                        ' Slots 1 to 7 read ESNroProcesso1INSS to ESNroProcesso7INSS.
                        .nrProcessoCP0 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoINSS), 21)

                        ' The number is compared even when empty, so a process removed since the
                        ' last submission also counts as a change.
                        If .nrProcessoCP0 <> HnrProcessoCP0 Then
                            iAlterou = True
                            iHistAlteracao(31) = 1
                        End If

                        ' Type, extension and suspension code are looked up and compared only when
                        ' a number is present. Otherwise they keep the blank or zero values set by
                        ' the reset above.
                        If .nrProcessoCP0 <> "" Then

                            ' The number goes inside a quoted filter on eprNrProcesso, with single
                            ' quotes doubled so that a number containing a quote stays inside the
                            ' string literal.
                            .tpProcessoCP0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP0, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            ' A stored type of "1" becomes "A" and "2" becomes "J". Any other
                            ' value, including an empty lookup result, leaves the type blank.
                            If .tpProcessoCP0 = "1" Then
                                .tpProcessoCP0 = "A"
                            ElseIf .tpProcessoCP0 = "2" Then
                                .tpProcessoCP0 = "J"
                            Else
                                .tpProcessoCP0 = ""
                            End If

                            ' Example: a stored type "1" becomes "A". If the history holds "J",
                            ' the two differ and flag 30 is set.
                            If .tpProcessoCP0 <> HtpProcessoCP0 Then
                                iAlterou = True
                                iHistAlteracao(30) = 1
                            End If

                            ' The extension is compared as it comes from oRub, with no conversion.
                            ' A difference sets flag 32.
                            .extDecisaoCP0 = oRub.ESExtDecProcessoINSS
                            If .extDecisaoCP0 <> HextDecisaoCP0 Then
                                iAlterou = True
                                iHistAlteracao(32) = 1
                            End If

                            ' The suspension code comes from the same process row as the type,
                            ' read from column eprCodSusp. A difference sets flag 33.
                            .codSuspCP0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            If .codSuspCP0 <> HcodSuspCP0 Then
                                iAlterou = True
                                iHistAlteracao(33) = 1
                            End If

                        End If

                        ' CP1 repeats the CP0 steps with flag 35 for the number, 34 for the type,
                        ' 36 for the extension and 37 for the suspension code.
                        .nrProcessoCP1 = ""
                        .tpProcessoCP1 = ""
                        .extDecisaoCP1 = 0
                        .codSuspCP1 = ""
                        ' Reads ESNroProcesso1INSS with length 21.
                        .nrProcessoCP1 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1INSS), 21)

                        If .nrProcessoCP1 <> HnrProcessoCP1 Then
                            iAlterou = True
                            iHistAlteracao(35) = 1
                        End If

                        If .nrProcessoCP1 <> "" Then

                            ' The filter is the one used for CP0, with the CP1 number in place of
                            ' the CP0 number.
                            .tpProcessoCP1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP1, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP1 = "1" Then
                                .tpProcessoCP1 = "A"
                            ElseIf .tpProcessoCP1 = "2" Then
                                .tpProcessoCP1 = "J"
                            Else
                                .tpProcessoCP1 = ""
                            End If

                            If .tpProcessoCP1 <> HtpProcessoCP1 Then
                                iAlterou = True
                                iHistAlteracao(34) = 1
                            End If

                            ' The extension comes from ESExtDecProcesso1INSS.
                            .extDecisaoCP1 = oRub.ESExtDecProcesso1INSS
                            If .extDecisaoCP1 <> HextDecisaoCP1 Then
                                iAlterou = True
                                iHistAlteracao(36) = 1
                            End If

                            If .nrProcessoCP1 <> "" Then

                                .codSuspCP1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            ' The suspension code is compared even when the lookup returned
                            ' nothing, so an empty result against a stored code still sets flag
                            ' 37.
                            If .codSuspCP1 <> HcodSuspCP1 Then
                                iAlterou = True
                                iHistAlteracao(37) = 1
                            End If

                        End If

                        ' CP2 uses flag 39 for the number, 38 for the type, 40 for the extension
                        ' and 41 for the suspension code. It reads ESNroProcesso2INSS and
                        ' ESExtDecProcesso2INSS.
                        .nrProcessoCP2 = ""
                        .tpProcessoCP2 = ""
                        .extDecisaoCP2 = 0
                        .codSuspCP2 = ""
                        .nrProcessoCP2 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2INSS), 21)

                        If .nrProcessoCP2 <> HnrProcessoCP2 Then
                            iAlterou = True
                            iHistAlteracao(39) = 1
                        End If

                        If .nrProcessoCP2 <> "" Then
                            ' Only the stored types "1" and "2" survive the conversion below, as
                            ' "A" and "J".
                            .tpProcessoCP2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP2, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP2 = "1" Then
                                .tpProcessoCP2 = "A"
                            ElseIf .tpProcessoCP2 = "2" Then
                                .tpProcessoCP2 = "J"
                            Else
                                .tpProcessoCP2 = ""
                            End If

                            If .tpProcessoCP2 <> HtpProcessoCP2 Then
                                iAlterou = True
                                iHistAlteracao(38) = 1
                            End If

                            .extDecisaoCP2 = oRub.ESExtDecProcesso2INSS
                            If .extDecisaoCP2 <> HextDecisaoCP2 Then
                                iAlterou = True
                                iHistAlteracao(40) = 1
                            End If

                            If .nrProcessoCP2 <> "" Then
                                .codSuspCP2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            ' As for CP1, an empty lookup result against a stored code counts as a
                            ' change and sets flag 41.
                            If .codSuspCP2 <> HcodSuspCP2 Then
                                iAlterou = True
                                iHistAlteracao(41) = 1
                            End If

                        End If

                        ' CP3 uses flag 43 for the number, 42 for the type, 44 for the extension
                        ' and 45 for the suspension code. It reads ESNroProcesso3INSS and
                        ' ESExtDecProcesso3INSS.
                        .nrProcessoCP3 = ""
                        .tpProcessoCP3 = ""
                        .extDecisaoCP3 = 0
                        .codSuspCP3 = ""
                        .nrProcessoCP3 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3INSS), 21)

                        ' The number is compared before the non-empty test, so a CP3 process
                        ' removed since the history was saved sets flag 43.
                        If .nrProcessoCP3 <> HnrProcessoCP3 Then
                            iAlterou = True
                            iHistAlteracao(43) = 1
                        End If

                        If .nrProcessoCP3 <> "" Then

                            .tpProcessoCP3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP3, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP3 = "1" Then
                                .tpProcessoCP3 = "A"
                            ElseIf .tpProcessoCP3 = "2" Then
                                .tpProcessoCP3 = "J"
                            Else
                                .tpProcessoCP3 = ""
                            End If

                            If .tpProcessoCP3 <> HtpProcessoCP3 Then
                                iAlterou = True
                                iHistAlteracao(42) = 1
                            End If

                            .extDecisaoCP3 = oRub.ESExtDecProcesso3INSS
                            If .extDecisaoCP3 <> HextDecisaoCP3 Then
                                iAlterou = True
                                iHistAlteracao(44) = 1
                            End If

                            If .nrProcessoCP3 <> "" Then
                                .codSuspCP3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP3 <> HcodSuspCP3 Then
                                iAlterou = True
                                iHistAlteracao(45) = 1
                            End If

                        End If

                        ' CP4 uses flag 47 for the number, 46 for the type, 48 for the extension
                        ' and 49 for the suspension code. It reads ESNroProcesso4INSS and
                        ' ESExtDecProcesso4INSS.
                        .nrProcessoCP4 = ""
                        .tpProcessoCP4 = ""
                        .extDecisaoCP4 = 0
                        .codSuspCP4 = ""
                        .nrProcessoCP4 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4INSS), 21)

                        If .nrProcessoCP4 <> HnrProcessoCP4 Then
                            iAlterou = True
                            iHistAlteracao(47) = 1
                        End If

                        If .nrProcessoCP4 <> "" Then

                            .tpProcessoCP4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP4, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP4 = "1" Then
                                .tpProcessoCP4 = "A"
                            ElseIf .tpProcessoCP4 = "2" Then
                                .tpProcessoCP4 = "J"
                            Else
                                .tpProcessoCP4 = ""
                            End If

                            If .tpProcessoCP4 <> HtpProcessoCP4 Then
                                iAlterou = True
                                iHistAlteracao(46) = 1
                            End If

                            .extDecisaoCP4 = oRub.ESExtDecProcesso4INSS
                            If .extDecisaoCP4 <> HextDecisaoCP4 Then
                                iAlterou = True
                                iHistAlteracao(48) = 1
                            End If

                            If .nrProcessoCP4 <> "" Then
                                .codSuspCP4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP4 <> HcodSuspCP4 Then
                                iAlterou = True
                                iHistAlteracao(49) = 1
                            End If

                        End If

                        ' CP5 uses flag 51 for the number, 50 for the type, 52 for the extension
                        ' and 53 for the suspension code. It reads ESNroProcesso5INSS and
                        ' ESExtDecProcesso5INSS.
                        .nrProcessoCP5 = ""
                        .tpProcessoCP5 = ""
                        .extDecisaoCP5 = 0
                        .codSuspCP5 = ""
                        .nrProcessoCP5 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5INSS), 21)

                        If .nrProcessoCP5 <> HnrProcessoCP5 Then
                            iAlterou = True
                            iHistAlteracao(51) = 1
                        End If

                        If .nrProcessoCP5 <> "" Then

                            .tpProcessoCP5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP5, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP5 = "1" Then
                                .tpProcessoCP5 = "A"
                            ElseIf .tpProcessoCP5 = "2" Then
                                .tpProcessoCP5 = "J"
                            Else
                                .tpProcessoCP5 = ""
                            End If

                            If .tpProcessoCP5 <> HtpProcessoCP5 Then
                                iAlterou = True
                                iHistAlteracao(50) = 1
                            End If

                            .extDecisaoCP5 = oRub.ESExtDecProcesso5INSS
                            If .extDecisaoCP5 <> HextDecisaoCP5 Then
                                iAlterou = True
                                iHistAlteracao(52) = 1
                            End If

                            If .nrProcessoCP5 <> "" Then
                                .codSuspCP5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP5 <> HcodSuspCP5 Then
                                iAlterou = True
                                iHistAlteracao(53) = 1
                            End If

                        End If

                        ' CP6 uses flag 55 for the number, 54 for the type, 56 for the extension
                        ' and 57 for the suspension code. It reads ESNroProcesso6INSS and
                        ' ESExtDecProcesso6INSS.
                        .nrProcessoCP6 = ""
                        .tpProcessoCP6 = ""
                        .extDecisaoCP6 = 0
                        .codSuspCP6 = ""
                        .nrProcessoCP6 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6INSS), 21)

                        If .nrProcessoCP6 <> HnrProcessoCP6 Then
                            iAlterou = True
                            iHistAlteracao(55) = 1
                        End If

                        If .nrProcessoCP6 <> "" Then

                            .tpProcessoCP6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP6, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP6 = "1" Then
                                .tpProcessoCP6 = "A"
                            ElseIf .tpProcessoCP6 = "2" Then
                                .tpProcessoCP6 = "J"
                            Else
                                .tpProcessoCP6 = ""
                            End If

                            If .tpProcessoCP6 <> HtpProcessoCP6 Then
                                iAlterou = True
                                iHistAlteracao(54) = 1
                            End If

                            .extDecisaoCP6 = oRub.ESExtDecProcesso6INSS
                            If .extDecisaoCP6 <> HextDecisaoCP6 Then
                                iAlterou = True
                                iHistAlteracao(56) = 1
                            End If

                            If .nrProcessoCP6 <> "" Then
                                .codSuspCP6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP6 <> HcodSuspCP6 Then
                                iAlterou = True
                                iHistAlteracao(57) = 1
                            End If

                        End If

                        ' CP7 uses flag 59 for the number, 58 for the type, 60 for the extension
                        ' and 61 for the suspension code. It reads ESNroProcesso7INSS and
                        ' ESExtDecProcesso7INSS.
                        .nrProcessoCP7 = ""
                        .tpProcessoCP7 = ""
                        .extDecisaoCP7 = 0
                        .codSuspCP7 = ""
                        .nrProcessoCP7 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7INSS), 21)

                        If .nrProcessoCP7 <> HnrProcessoCP7 Then
                            iAlterou = True
                            iHistAlteracao(59) = 1
                        End If

                        If .nrProcessoCP7 <> "" Then

                            .tpProcessoCP7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP7, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCP7 = "1" Then
                                .tpProcessoCP7 = "A"
                            ElseIf .tpProcessoCP7 = "2" Then
                                .tpProcessoCP7 = "J"
                            Else
                                .tpProcessoCP7 = ""
                            End If

                            If .tpProcessoCP7 <> HtpProcessoCP7 Then
                                iAlterou = True
                                iHistAlteracao(58) = 1
                            End If

                            .extDecisaoCP7 = oRub.ESExtDecProcesso7INSS
                            If .extDecisaoCP7 <> HextDecisaoCP7 Then
                                iAlterou = True
                                iHistAlteracao(60) = 1
                            End If

                            If .nrProcessoCP7 <> "" Then
                                .codSuspCP7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                            End If
                            If .codSuspCP7 <> HcodSuspCP7 Then
                                iAlterou = True
                                iHistAlteracao(61) = 1
                            End If

                        End If

                        'SOMENTE PARA MODELO PROCESSUAL
                        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
                            ' These resets, and the eight slots that follow, run only when the
                            ' column test above is True. When it is False, no CP8 to CP15 field is
                            ' written for the item.
                            .nrProcessoCP8 = ""
                            .tpProcessoCP8 = ""
                            .extDecisaoCP8 = 0
                            .codSuspCP8 = ""
                            ' CP8 reads ESNroProcesso8INSS with length 21.
                            .nrProcessoCP8 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8INSS), 21)

                            ' From CP8 on the flag order changes to number first, then type,
                            ' extension and suspension code, at 62 + 4 × (slot − 8). CP8 uses 62
                            ' to 65.
                            If .nrProcessoCP8 <> HnrProcessoCP8 Then
                                iAlterou = True
                                iHistAlteracao(62) = 1
                            End If

                            If .nrProcessoCP8 <> "" Then

                                .tpProcessoCP8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP8, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP8 = "1" Then
                                    .tpProcessoCP8 = "A"
                                ElseIf .tpProcessoCP8 = "2" Then
                                    .tpProcessoCP8 = "J"
                                Else
                                    .tpProcessoCP8 = ""
                                End If

                                ' Flag 63 marks a type change for CP8, one above its number flag.
                                If .tpProcessoCP8 <> HtpProcessoCP8 Then
                                    iAlterou = True
                                    iHistAlteracao(63) = 1
                                End If

                                .extDecisaoCP8 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP8 <> HextDecisaoCP8 Then
                                    iAlterou = True
                                    iHistAlteracao(64) = 1
                                End If

                                If .nrProcessoCP8 <> "" Then
                                    .codSuspCP8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP8 <> HcodSuspCP8 Then
                                    iAlterou = True
                                    iHistAlteracao(65) = 1
                                End If

                            End If

                            ' CP9 uses flags 66 to 69 in the order number, type, extension,
                            ' suspension code, and reads ESNroProcesso9INSS.
                            .nrProcessoCP9 = ""
                            .tpProcessoCP9 = ""
                            .extDecisaoCP9 = 0
                            .codSuspCP9 = ""
                            .nrProcessoCP9 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9INSS), 21)

                            ' The number is compared before the non-empty test, so a removed CP9
                            ' process still sets flag 66.
                            If .nrProcessoCP9 <> HnrProcessoCP9 Then
                                iAlterou = True
                                iHistAlteracao(66) = 1
                            End If

                            If .nrProcessoCP9 <> "" Then

                                .tpProcessoCP9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP9, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP9 = "1" Then
                                    .tpProcessoCP9 = "A"
                                ElseIf .tpProcessoCP9 = "2" Then
                                    .tpProcessoCP9 = "J"
                                Else
                                    .tpProcessoCP9 = ""
                                End If

                                If .tpProcessoCP9 <> HtpProcessoCP9 Then
                                    iAlterou = True
                                    iHistAlteracao(67) = 1
                                End If

                                .extDecisaoCP9 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP9 <> HextDecisaoCP9 Then
                                    iAlterou = True
                                    iHistAlteracao(68) = 1
                                End If

                                If .nrProcessoCP9 <> "" Then
                                    .codSuspCP9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP9 <> HcodSuspCP9 Then
                                    iAlterou = True
                                    iHistAlteracao(69) = 1
                                End If

                            End If

                            ' CP10 uses flags 70 to 73 in the same order and reads
                            ' ESNroProcesso10INSS.
                            .nrProcessoCP10 = ""
                            .tpProcessoCP10 = ""
                            .extDecisaoCP10 = 0
                            .codSuspCP10 = ""
                            .nrProcessoCP10 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso10INSS), 21)

                            If .nrProcessoCP10 <> HnrProcessoCP10 Then
                                iAlterou = True
                                iHistAlteracao(70) = 1
                            End If

                            If .nrProcessoCP10 <> "" Then

                                .tpProcessoCP10 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP10, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP10 = "1" Then
                                    .tpProcessoCP10 = "A"
                                ElseIf .tpProcessoCP10 = "2" Then
                                    .tpProcessoCP10 = "J"
                                Else
                                    .tpProcessoCP10 = ""
                                End If

                                If .tpProcessoCP10 <> HtpProcessoCP10 Then
                                    iAlterou = True
                                    iHistAlteracao(71) = 1
                                End If

                                .extDecisaoCP10 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP10 <> HextDecisaoCP10 Then
                                    iAlterou = True
                                    iHistAlteracao(72) = 1
                                End If

                                If .nrProcessoCP10 <> "" Then
                                    .codSuspCP10 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP10, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP10 <> HcodSuspCP10 Then
                                    iAlterou = True
                                    iHistAlteracao(73) = 1
                                End If

                            End If

                            ' CP11 uses flags 74 to 77 in the same order and reads
                            ' ESNroProcesso11INSS.
                            .nrProcessoCP11 = ""
                            .tpProcessoCP11 = ""
                            .extDecisaoCP11 = 0
                            .codSuspCP11 = ""
                            .nrProcessoCP11 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso11INSS), 21)

                            If .nrProcessoCP11 <> HnrProcessoCP11 Then
                                iAlterou = True
                                iHistAlteracao(74) = 1
                            End If

                            If .nrProcessoCP11 <> "" Then

                                .tpProcessoCP11 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP11, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP11 = "1" Then
                                    .tpProcessoCP11 = "A"
                                ElseIf .tpProcessoCP11 = "2" Then
                                    .tpProcessoCP11 = "J"
                                Else
                                    .tpProcessoCP11 = ""
                                End If

                                If .tpProcessoCP11 <> HtpProcessoCP11 Then
                                    iAlterou = True
                                    iHistAlteracao(75) = 1
                                End If

                                .extDecisaoCP11 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP11 <> HextDecisaoCP11 Then
                                    iAlterou = True
                                    iHistAlteracao(76) = 1
                                End If

                                If .nrProcessoCP11 <> "" Then
                                    .codSuspCP11 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP11, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP11 <> HcodSuspCP11 Then
                                    iAlterou = True
                                    iHistAlteracao(77) = 1
                                End If

                            End If

                            ' CP12 uses flags 78 to 81 in the same order and reads
                            ' ESNroProcesso12INSS.
                            .nrProcessoCP12 = ""
                            .tpProcessoCP12 = ""
                            .extDecisaoCP12 = 0
                            .codSuspCP12 = ""
                            .nrProcessoCP12 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso12INSS), 21)

                            If .nrProcessoCP12 <> HnrProcessoCP12 Then
                                iAlterou = True
                                iHistAlteracao(78) = 1
                            End If

                            If .nrProcessoCP12 <> "" Then

                                .tpProcessoCP12 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP12, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP12 = "1" Then
                                    .tpProcessoCP12 = "A"
                                ElseIf .tpProcessoCP12 = "2" Then
                                    .tpProcessoCP12 = "J"
                                Else
                                    .tpProcessoCP12 = ""
                                End If

                                If .tpProcessoCP12 <> HtpProcessoCP12 Then
                                    iAlterou = True
                                    iHistAlteracao(79) = 1
                                End If

                                .extDecisaoCP12 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP12 <> HextDecisaoCP12 Then
                                    iAlterou = True
                                    iHistAlteracao(80) = 1
                                End If

                                If .nrProcessoCP12 <> "" Then
                                    .codSuspCP12 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP12, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP12 <> HcodSuspCP12 Then
                                    iAlterou = True
                                    iHistAlteracao(81) = 1
                                End If

                            End If

                            ' CP13 uses flags 82 to 85 in the same order and reads
                            ' ESNroProcesso13INSS.
                            .nrProcessoCP13 = ""
                            .tpProcessoCP13 = ""
                            .extDecisaoCP13 = 0
                            .codSuspCP13 = ""
                            .nrProcessoCP13 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso13INSS), 21)

                            If .nrProcessoCP13 <> HnrProcessoCP13 Then
                                iAlterou = True
                                iHistAlteracao(82) = 1
                            End If

                            If .nrProcessoCP13 <> "" Then

                                .tpProcessoCP13 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP13, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP13 = "1" Then
                                    .tpProcessoCP13 = "A"
                                ElseIf .tpProcessoCP13 = "2" Then
                                    .tpProcessoCP13 = "J"
                                Else
                                    .tpProcessoCP13 = ""
                                End If

                                If .tpProcessoCP13 <> HtpProcessoCP13 Then
                                    iAlterou = True
                                    iHistAlteracao(83) = 1
                                End If

                                .extDecisaoCP13 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP13 <> HextDecisaoCP13 Then
                                    iAlterou = True
                                    iHistAlteracao(84) = 1
                                End If

                                If .nrProcessoCP13 <> "" Then
                                    .codSuspCP13 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP13, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP13 <> HcodSuspCP13 Then
                                    iAlterou = True
                                    iHistAlteracao(85) = 1
                                End If

                            End If

                            ' CP14 uses flags 86 to 89 in the same order and reads
                            ' ESNroProcesso14INSS.
                            .nrProcessoCP14 = ""
                            .tpProcessoCP14 = ""
                            .extDecisaoCP14 = 0
                            .codSuspCP14 = ""
                            .nrProcessoCP14 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso14INSS), 21)

                            If .nrProcessoCP14 <> HnrProcessoCP14 Then
                                iAlterou = True
                                iHistAlteracao(86) = 1
                            End If

                            If .nrProcessoCP14 <> "" Then

                                .tpProcessoCP14 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP14, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP14 = "1" Then
                                    .tpProcessoCP14 = "A"
                                ElseIf .tpProcessoCP14 = "2" Then
                                    .tpProcessoCP14 = "J"
                                Else
                                    .tpProcessoCP14 = ""
                                End If

                                If .tpProcessoCP14 <> HtpProcessoCP14 Then
                                    iAlterou = True
                                    iHistAlteracao(87) = 1
                                End If

                                .extDecisaoCP14 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP14 <> HextDecisaoCP14 Then
                                    iAlterou = True
                                    iHistAlteracao(88) = 1
                                End If

                                If .nrProcessoCP14 <> "" Then
                                    .codSuspCP14 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP14, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP14 <> HcodSuspCP14 Then
                                    iAlterou = True
                                    iHistAlteracao(89) = 1
                                End If

                            End If

                            ' CP15 uses flags 90 to 93 in the same order and reads
                            ' ESNroProcesso15INSS. Flag 93 is the last one written inside the
                            ' column test.
                            .nrProcessoCP15 = ""
                            .tpProcessoCP15 = ""
                            .extDecisaoCP15 = 0
                            .codSuspCP15 = ""
                            .nrProcessoCP15 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso15INSS), 20)

                            If .nrProcessoCP15 <> HnrProcessoCP15 Then
                                iAlterou = True
                                iHistAlteracao(90) = 1
                            End If

                            If .nrProcessoCP15 <> "" Then

                                .tpProcessoCP15 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP15, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                                If .tpProcessoCP15 = "1" Then
                                    .tpProcessoCP15 = "A"
                                ElseIf .tpProcessoCP15 = "2" Then
                                    .tpProcessoCP15 = "J"
                                Else
                                    .tpProcessoCP15 = ""
                                End If

                                If .tpProcessoCP15 <> HtpProcessoCP15 Then
                                    iAlterou = True
                                    iHistAlteracao(91) = 1
                                End If

                                .extDecisaoCP15 = oRub.ESExtDecProcesso7INSS
                                If .extDecisaoCP15 <> HextDecisaoCP15 Then
                                    iAlterou = True
                                    iHistAlteracao(92) = 1
                                End If

                                If .nrProcessoCP15 <> "" Then
                                    .codSuspCP15 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoCP15, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)
                                End If
                                If .codSuspCP15 <> HcodSuspCP15 Then
                                    iAlterou = True
                                    iHistAlteracao(93) = 1
                                End If

                            End If
                        End If
                        'FIM DO MODELO PROCESSUAL

                        .nrProcessoIRRF0 = ""
                        ' IRRF slot k uses flag 94 + 2k for the number and 95 + 2k for the
                        ' suspension code, so IRRF0 uses 94–95 and IRRF9 uses 112–113. IRRF
                        ' numbers pass length 20 to ESO_Valida_Texto, while CP0 to CP14 pass 21.
                        .codSuspIRRF0 = ""
                        ' Slot 0 reads ESNroProcessoIRRF, which has no digit. Slots 1 to 9 read
                        ' ESNroProcesso1IRRF to ESNroProcesso9IRRF.
                        .nrProcessoIRRF0 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoIRRF), 20)

                        If .nrProcessoIRRF0 <> HnrProcessoIRRF0 Then
                            iAlterou = True
                            iHistAlteracao(94) = 1
                        End If

                        ' IRRF slots have no type or extension, so only the suspension code is
                        ' looked up when a number is present.
                        If .nrProcessoIRRF0 <> "" Then

                            ' Uses the same eprNrProcesso filter as the CP slots and returns
                            ' eprCodSusp.
                            .codSuspIRRF0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            ' The suspension code is compared only when a number is present. A
                            ' removed number therefore sets flag 94 but never flag 95.
                            If .codSuspIRRF0 <> HcodSuspIRRF0 Then
                                iAlterou = True
                                iHistAlteracao(95) = 1
                            End If

                        End If

                        .nrProcessoIRRF1 = ""
                        .codSuspIRRF1 = ""
                        ' IRRF1 reads ESNroProcesso1IRRF and uses flag 96 for the number and 97
                        ' for the suspension code.
                        .nrProcessoIRRF1 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1IRRF), 20)

                        If .nrProcessoIRRF1 <> HnrProcessoIRRF1 Then
                            iAlterou = True
                            iHistAlteracao(96) = 1
                        End If

                        If .nrProcessoIRRF1 <> "" Then

                            .codSuspIRRF1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF1 <> HcodSuspIRRF1 Then
                                iAlterou = True
                                iHistAlteracao(97) = 1
                            End If

                        End If

                        .nrProcessoIRRF2 = ""
                        .codSuspIRRF2 = ""
                        ' IRRF2 reads ESNroProcesso2IRRF and uses flags 98 and 99.
                        .nrProcessoIRRF2 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2IRRF), 20)

                        If .nrProcessoIRRF2 <> HnrProcessoIRRF2 Then
                            iAlterou = True
                            iHistAlteracao(98) = 1
                        End If

                        If .nrProcessoIRRF2 <> "" Then

                            .codSuspIRRF2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF2 <> HcodSuspIRRF2 Then
                                iAlterou = True
                                iHistAlteracao(99) = 1
                            End If

                        End If

                        .nrProcessoIRRF3 = ""
                        .codSuspIRRF3 = ""
                        ' IRRF3 reads ESNroProcesso3IRRF and uses flags 100 and 101.
                        .nrProcessoIRRF3 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3IRRF), 20)

                        If .nrProcessoIRRF3 <> HnrProcessoIRRF3 Then
                            iAlterou = True
                            iHistAlteracao(100) = 1
                        End If

                        If .nrProcessoIRRF3 <> "" Then

                            .codSuspIRRF3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF3 <> HcodSuspIRRF3 Then
                                iAlterou = True
                                iHistAlteracao(101) = 1
                            End If

                        End If

                        .nrProcessoIRRF4 = ""
                        .codSuspIRRF4 = ""
                        ' IRRF4 reads ESNroProcesso4IRRF and uses flags 102 and 103.
                        .nrProcessoIRRF4 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4IRRF), 20)

                        If .nrProcessoIRRF4 <> HnrProcessoIRRF4 Then
                            iAlterou = True
                            iHistAlteracao(102) = 1
                        End If

                        If .nrProcessoIRRF4 <> "" Then

                            .codSuspIRRF4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF4 <> HcodSuspIRRF4 Then
                                iAlterou = True
                                iHistAlteracao(103) = 1
                            End If

                        End If

                        .nrProcessoIRRF5 = ""
                        .codSuspIRRF5 = ""
                        ' IRRF5 reads ESNroProcesso5IRRF and uses flags 104 and 105.
                        .nrProcessoIRRF5 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5IRRF), 20)

                        If .nrProcessoIRRF5 <> HnrProcessoIRRF5 Then
                            iAlterou = True
                            iHistAlteracao(104) = 1
                        End If

                        If .nrProcessoIRRF5 <> "" Then

                            .codSuspIRRF5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF5 <> HcodSuspIRRF5 Then
                                iAlterou = True
                                iHistAlteracao(105) = 1
                            End If

                        End If

                        .nrProcessoIRRF6 = ""
                        .codSuspIRRF6 = ""
                        ' IRRF6 reads ESNroProcesso6IRRF and uses flags 106 and 107.
                        .nrProcessoIRRF6 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6IRRF), 20)

                        If .nrProcessoIRRF6 <> HnrProcessoIRRF6 Then
                            iAlterou = True
                            iHistAlteracao(106) = 1
                        End If

                        If .nrProcessoIRRF6 <> "" Then

                            .codSuspIRRF6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF6 <> HcodSuspIRRF6 Then
                                iAlterou = True
                                iHistAlteracao(107) = 1
                            End If

                        End If

                        .nrProcessoIRRF7 = ""
                        .codSuspIRRF7 = ""
                        ' IRRF7 reads ESNroProcesso7IRRF and uses flags 108 and 109.
                        .nrProcessoIRRF7 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7IRRF), 20)

                        If .nrProcessoIRRF7 <> HnrProcessoIRRF7 Then
                            iAlterou = True
                            iHistAlteracao(108) = 1
                        End If

                        If .nrProcessoIRRF7 <> "" Then

                            .codSuspIRRF7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF7 <> HcodSuspIRRF7 Then
                                iAlterou = True
                                iHistAlteracao(109) = 1
                            End If

                        End If

                        .nrProcessoIRRF8 = ""
                        .codSuspIRRF8 = ""
                        ' IRRF8 reads ESNroProcesso8IRRF and uses flags 110 and 111.
                        .nrProcessoIRRF8 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8IRRF), 20)

                        If .nrProcessoIRRF8 <> HnrProcessoIRRF8 Then
                            iAlterou = True
                            iHistAlteracao(110) = 1
                        End If

                        If .nrProcessoIRRF8 <> "" Then

                            .codSuspIRRF8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF8 <> HcodSuspIRRF8 Then
                                iAlterou = True
                                iHistAlteracao(111) = 1
                            End If

                        End If

                        .nrProcessoIRRF9 = ""
                        .codSuspIRRF9 = ""
                        .nrProcessoIRRF9 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9IRRF), 20)

                        If .nrProcessoIRRF9 <> HnrProcessoIRRF9 Then
                            iAlterou = True
                            iHistAlteracao(112) = 1
                        End If

                        If .nrProcessoIRRF9 <> "" Then

                            .codSuspIRRF9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoIRRF9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspIRRF9 <> HcodSuspIRRF9 Then
                                iAlterou = True
                                iHistAlteracao(113) = 1
                            End If

                        End If

                        ' FGTS slot k uses flag 114 + 2k for the number and 115 + 2k for the
                        ' suspension code, so FGTS9 uses 132–133. The length passed is 20, as for
                        ' IRRF.
                        .nrProcessoFGTS0 = ""
                        .codSuspFGTS0 = ""
                        ' Slot 0 reads ESNroProcessoFGTS, which has no digit. Slots 1 to 9 read
                        ' ESNroProcesso1FGTS to ESNroProcesso9FGTS.
                        .nrProcessoFGTS0 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcessoFGTS), 20)

                        If .nrProcessoFGTS0 <> HnrProcessoFGTS0 Then
                            iAlterou = True
                            iHistAlteracao(114) = 1
                        End If

                        ' FGTS slots carry no type or extension, so only the suspension code
                        ' depends on the process lookup.
                        If .nrProcessoFGTS0 <> "" Then

                            .codSuspFGTS0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS0 <> HcodSuspFGTS0 Then
                                iAlterou = True
                                iHistAlteracao(115) = 1
                            End If

                        End If

                        .nrProcessoFGTS1 = ""
                        .codSuspFGTS1 = ""
                        ' FGTS1 reads ESNroProcesso1FGTS and uses flag 116 for the number and 117
                        ' for the suspension code.
                        .nrProcessoFGTS1 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1FGTS), 20)

                        If .nrProcessoFGTS1 <> HnrProcessoFGTS1 Then
                            iAlterou = True
                            iHistAlteracao(116) = 1
                        End If

                        If .nrProcessoFGTS1 <> "" Then

                            .codSuspFGTS1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS1 <> HcodSuspFGTS1 Then
                                iAlterou = True
                                iHistAlteracao(117) = 1
                            End If

                        End If

                        .nrProcessoFGTS2 = ""
                        .codSuspFGTS2 = ""
                        ' FGTS2 reads ESNroProcesso2FGTS and uses flags 118 and 119.
                        .nrProcessoFGTS2 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2FGTS), 20)

                        If .nrProcessoFGTS2 <> HnrProcessoFGTS2 Then
                            iAlterou = True
                            iHistAlteracao(118) = 1
                        End If

                        If .nrProcessoFGTS2 <> "" Then

                            .codSuspFGTS2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS2 <> HcodSuspFGTS2 Then
                                iAlterou = True
                                iHistAlteracao(119) = 1
                            End If

                        End If

                        .nrProcessoFGTS3 = ""
                        .codSuspFGTS3 = ""
                        ' FGTS3 reads ESNroProcesso3FGTS and uses flags 120 and 121.
                        .nrProcessoFGTS3 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3FGTS), 20)

                        If .nrProcessoFGTS3 <> HnrProcessoFGTS3 Then
                            iAlterou = True
                            iHistAlteracao(120) = 1
                        End If

                        If .nrProcessoFGTS3 <> "" Then

                            .codSuspFGTS3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS3 <> HcodSuspFGTS3 Then
                                iAlterou = True
                                iHistAlteracao(121) = 1
                            End If

                        End If

                        .nrProcessoFGTS4 = ""
                        .codSuspFGTS4 = ""
                        ' FGTS4 reads ESNroProcesso4FGTS and uses flags 122 and 123.
                        .nrProcessoFGTS4 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso4FGTS), 20)

                        If .nrProcessoFGTS4 <> HnrProcessoFGTS4 Then
                            iAlterou = True
                            iHistAlteracao(122) = 1
                        End If

                        If .nrProcessoFGTS4 <> "" Then

                            .codSuspFGTS4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS4 <> HcodSuspFGTS4 Then
                                iAlterou = True
                                iHistAlteracao(123) = 1
                            End If

                        End If

                        .nrProcessoFGTS5 = ""
                        .codSuspFGTS5 = ""
                        ' FGTS5 reads ESNroProcesso5FGTS and uses flags 124 and 125.
                        .nrProcessoFGTS5 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5FGTS), 20)

                        If .nrProcessoFGTS5 <> HnrProcessoFGTS5 Then
                            iAlterou = True
                            iHistAlteracao(124) = 1
                        End If

                        If .nrProcessoFGTS5 <> "" Then

                            .codSuspFGTS5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS5 <> HcodSuspFGTS5 Then
                                iAlterou = True
                                iHistAlteracao(125) = 1
                            End If

                        End If

                        .nrProcessoFGTS6 = ""
                        .codSuspFGTS6 = ""
                        ' FGTS6 reads ESNroProcesso6FGTS and uses flags 126 and 127.
                        .nrProcessoFGTS6 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6FGTS), 20)

                        If .nrProcessoFGTS6 <> HnrProcessoFGTS6 Then
                            iAlterou = True
                            iHistAlteracao(126) = 1
                        End If

                        If .nrProcessoFGTS6 <> "" Then

                            .codSuspFGTS6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS6 <> HcodSuspFGTS6 Then
                                iAlterou = True
                                iHistAlteracao(127) = 1
                            End If

                        End If

                        .nrProcessoFGTS7 = ""
                        .codSuspFGTS7 = ""
                        ' FGTS7 reads ESNroProcesso7FGTS and uses flags 128 and 129.
                        .nrProcessoFGTS7 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7FGTS), 20)

                        If .nrProcessoFGTS7 <> HnrProcessoFGTS7 Then
                            iAlterou = True
                            iHistAlteracao(128) = 1
                        End If

                        If .nrProcessoFGTS7 <> "" Then

                            .codSuspFGTS7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS7 <> HcodSuspFGTS7 Then
                                iAlterou = True
                                iHistAlteracao(129) = 1
                            End If

                        End If

                        .nrProcessoFGTS8 = ""
                        .codSuspFGTS8 = ""
                        ' FGTS8 reads ESNroProcesso8FGTS and uses flags 130 and 131.
                        .nrProcessoFGTS8 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8FGTS), 20)

                        If .nrProcessoFGTS8 <> HnrProcessoFGTS8 Then
                            iAlterou = True
                            iHistAlteracao(130) = 1
                        End If

                        If .nrProcessoFGTS8 <> "" Then

                            .codSuspFGTS8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS8 <> HcodSuspFGTS8 Then
                                iAlterou = True
                                iHistAlteracao(131) = 1
                            End If

                        End If

                        .nrProcessoFGTS9 = ""
                        .codSuspFGTS9 = ""
                        .nrProcessoFGTS9 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9FGTS), 20)

                        If .nrProcessoFGTS9 <> HnrProcessoFGTS9 Then
                            iAlterou = True
                            iHistAlteracao(132) = 1
                        End If

                        If .nrProcessoFGTS9 <> "" Then

                            .codSuspFGTS9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoFGTS9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspFGTS9 <> HcodSuspFGTS9 Then
                                iAlterou = True
                                iHistAlteracao(133) = 1
                            End If

                        End If

                        ' SIND slot k uses flag 134 + 2k for the number and 135 + 2k for the
                        ' suspension code, so SIND9 uses 152–153. SIND numbers are copied from
                        ' oRub as they are, without ESO_Valida_Texto.
                        .nrProcessoSIND0 = ""
                        .codSuspSIND0 = ""
                        ' The number is copied as it stands, so it is compared and placed in the
                        ' filter as it is. The Replace below still doubles any single quote.
                        .nrProcessoSIND0 = oRub.ESNroProcessoSIND

                        If .nrProcessoSIND0 <> HnrProcessoSIND0 Then
                            iAlterou = True
                            iHistAlteracao(134) = 1
                        End If

                        If .nrProcessoSIND0 <> "" Then

                            .codSuspSIND0 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND0, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND0 <> HcodSuspSIND0 Then
                                iAlterou = True
                                iHistAlteracao(135) = 1
                            End If

                        End If

                        .nrProcessoSIND1 = ""
                        .codSuspSIND1 = ""
                        ' SIND1 reads ESNroProcesso1SIND and uses flag 136 for the number and 137
                        ' for the suspension code.
                        .nrProcessoSIND1 = oRub.ESNroProcesso1SIND

                        If .nrProcessoSIND1 <> HnrProcessoSIND1 Then
                            iAlterou = True
                            iHistAlteracao(136) = 1
                        End If

                        If .nrProcessoSIND1 <> "" Then

                            .codSuspSIND1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND1, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND1 <> HcodSuspSIND1 Then
                                iAlterou = True
                                iHistAlteracao(137) = 1
                            End If

                        End If

                        .nrProcessoSIND2 = ""
                        .codSuspSIND2 = ""
                        ' SIND2 reads ESNroProcesso2SIND and uses flags 138 and 139.
                        .nrProcessoSIND2 = oRub.ESNroProcesso2SIND

                        If .nrProcessoSIND2 <> HnrProcessoSIND2 Then
                            iAlterou = True
                            iHistAlteracao(138) = 1
                        End If

                        If .nrProcessoSIND2 <> "" Then

                            .codSuspSIND2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND2, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND2 <> HcodSuspSIND2 Then
                                iAlterou = True
                                iHistAlteracao(139) = 1
                            End If
                        End If

                        .nrProcessoSIND3 = ""
                        .codSuspSIND3 = ""
                        ' SIND3 reads ESNroProcesso3SIND and uses flags 140 and 141.
                        .nrProcessoSIND3 = oRub.ESNroProcesso3SIND

                        If .nrProcessoSIND3 <> HnrProcessoSIND3 Then
                            iAlterou = True
                            iHistAlteracao(140) = 1
                        End If

                        If .nrProcessoSIND3 <> "" Then

                            .codSuspSIND3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND3, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND3 <> HcodSuspSIND3 Then
                                iAlterou = True
                                iHistAlteracao(141) = 1
                            End If

                        End If

                        .nrProcessoSIND4 = ""
                        .codSuspSIND4 = ""
                        ' SIND4 reads ESNroProcesso4SIND and uses flags 142 and 143.
                        .nrProcessoSIND4 = oRub.ESNroProcesso4SIND

                        If .nrProcessoSIND4 <> HnrProcessoSIND4 Then
                            iAlterou = True
                            iHistAlteracao(142) = 1
                        End If

                        If .nrProcessoSIND4 <> "" Then

                            .codSuspSIND4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND4, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND4 <> HcodSuspSIND4 Then
                                iAlterou = True
                                iHistAlteracao(143) = 1
                            End If

                        End If

                        .nrProcessoSIND5 = ""
                        .codSuspSIND5 = ""
                        ' SIND5 reads ESNroProcesso5SIND and uses flags 144 and 145.
                        .nrProcessoSIND5 = oRub.ESNroProcesso5SIND

                        If .nrProcessoSIND5 <> HnrProcessoSIND5 Then
                            iAlterou = True
                            iHistAlteracao(144) = 1
                        End If

                        If .nrProcessoSIND5 <> "" Then

                            .codSuspSIND5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND5, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND5 <> HcodSuspSIND5 Then
                                iAlterou = True
                                iHistAlteracao(145) = 1
                            End If

                        End If

                        .nrProcessoSIND6 = ""
                        .codSuspSIND6 = ""
                        ' SIND6 reads ESNroProcesso6SIND and uses flags 146 and 147.
                        .nrProcessoSIND6 = oRub.ESNroProcesso6SIND

                        If .nrProcessoSIND6 <> HnrProcessoSIND6 Then
                            iAlterou = True
                            iHistAlteracao(146) = 1
                        End If

                        If .nrProcessoSIND6 <> "" Then

                            .codSuspSIND6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND6, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND6 <> HcodSuspSIND6 Then
                                iAlterou = True
                                iHistAlteracao(147) = 1
                            End If

                        End If

                        .nrProcessoSIND7 = ""
                        .codSuspSIND7 = ""
                        ' SIND7 reads ESNroProcesso7SIND and uses flags 148 and 149.
                        .nrProcessoSIND7 = oRub.ESNroProcesso7SIND

                        If .nrProcessoSIND7 <> HnrProcessoSIND7 Then
                            iAlterou = True
                            iHistAlteracao(148) = 1
                        End If

                        If .nrProcessoSIND7 <> "" Then

                            .codSuspSIND7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND7, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND7 <> HcodSuspSIND7 Then
                                iAlterou = True
                                iHistAlteracao(149) = 1
                            End If

                        End If

                        .nrProcessoSIND8 = ""
                        .codSuspSIND8 = ""
                        ' SIND8 reads ESNroProcesso8SIND and uses flags 150 and 151.
                        .nrProcessoSIND8 = oRub.ESNroProcesso8SIND

                        If .nrProcessoSIND8 <> HnrProcessoSIND8 Then
                            iAlterou = True
                            iHistAlteracao(150) = 1
                        End If

                        If .nrProcessoSIND8 <> "" Then

                            .codSuspSIND8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND8, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND8 <> HcodSuspSIND8 Then
                                iAlterou = True
                                iHistAlteracao(151) = 1
                            End If

                        End If

                        .nrProcessoSIND9 = ""
                        .codSuspSIND9 = ""
                        .nrProcessoSIND9 = oRub.ESNroProcesso9SIND

                        If .nrProcessoSIND9 <> HnrProcessoSIND9 Then
                            iAlterou = True
                            iHistAlteracao(152) = 1
                        End If

                        If .nrProcessoSIND9 <> "" Then

                            .codSuspSIND9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprCodSusp", "", "", "eprNrProcesso='" & Replace(.nrProcessoSIND9, "'", "''") & "'", True, "eprCodSusp", lblAux.Text)

                            If .codSuspSIND9 <> HcodSuspSIND9 Then
                                iAlterou = True
                                iHistAlteracao(153) = 1
                            End If

                        End If

                        ' The observation passes length 255 to ESO_Valida_Texto and sets flag 157
                        ' when it differs.
                        .observacao = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESObservacao), 255)
                        If .observacao <> HObservacao Then
                            iAlterou = True
                            iHistAlteracao(157) = 1
                        End If

                        ' RPPS slot k (1 to 9) uses flags 158 + 3(k − 1) for type, 159 + 3(k − 1)
                        ' for number and 160 + 3(k − 1) for extension. Slot 1 uses 158–160 and
                        ' slot 9 uses 182–184. RPPS slots carry no suspension code.
                        .tpProcessoCPRP1 = ""
                        .nrProcessoCPRP1 = ""
                        .extDecisaoCPRP1 = 0

                        ' Slot 1 reads ESNroProcesso1RPPS with length 21.
                        .nrProcessoCPRP1 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso1RPPS), 21)
                        ' Unlike the CP, IRRF, FGTS and SIND slots, the number is compared only
                        ' inside the non-empty test. An RPPS number that went from filled to empty
                        ' therefore sets no flag here.
                        If .nrProcessoCPRP1 <> "" Then
                            If .nrProcessoCPRP1 <> HnrProcessoCPRP1 Then
                                iAlterou = True
                                iHistAlteracao(159) = 1
                            End If

                            ' The type follows the CP rule: "1" becomes "A", "2" becomes "J", and
                            ' anything else is blank.
                            .tpProcessoCPRP1 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP1, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP1 = "1" Then
                                .tpProcessoCPRP1 = "A"
                            ElseIf .tpProcessoCPRP1 = "2" Then
                                .tpProcessoCPRP1 = "J"
                            Else
                                .tpProcessoCPRP1 = ""
                            End If

                            If .tpProcessoCPRP1 <> HtpProcessoCPRP1 Then
                                iAlterou = True
                                iHistAlteracao(158) = 1
                            End If

                            ' The extension comes from ESExtDecProcesso1RPPS and sets flag 160
                            ' when it differs.
                            .extDecisaoCPRP1 = oRub.ESExtDecProcesso1RPPS
                            If .extDecisaoCPRP1 <> HextDecisaoCPRP1 Then
                                iAlterou = True
                                iHistAlteracao(160) = 1
                            End If

                        End If

                        ' RPPS slot 2 uses flag 162 for the number, 161 for the type and 163 for
                        ' the extension, and reads ESNroProcesso2RPPS and ESExtDecProcesso2RPPS.
                        .tpProcessoCPRP2 = ""
                        .nrProcessoCPRP2 = ""
                        .extDecisaoCPRP2 = 0
                        .nrProcessoCPRP2 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso2RPPS), 21)

                        If .nrProcessoCPRP2 <> "" Then
                            If .nrProcessoCPRP2 <> HnrProcessoCPRP2 Then
                                iAlterou = True
                                iHistAlteracao(162) = 1
                            End If

                            .tpProcessoCPRP2 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP2, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP2 = "1" Then
                                .tpProcessoCPRP2 = "A"
                            ElseIf .tpProcessoCPRP2 = "2" Then
                                .tpProcessoCPRP2 = "J"
                            Else
                                .tpProcessoCPRP2 = ""
                            End If

                            If .tpProcessoCPRP2 <> HtpProcessoCPRP2 Then
                                iAlterou = True
                                iHistAlteracao(161) = 1
                            End If

                            .extDecisaoCPRP2 = oRub.ESExtDecProcesso2RPPS
                            If .extDecisaoCPRP2 <> HextDecisaoCPRP2 Then
                                iAlterou = True
                                iHistAlteracao(163) = 1
                            End If

                        End If

                        ' RPPS slot 3 uses flag 165 for the number, 164 for the type and 166 for
                        ' the extension, and reads ESNroProcesso3RPPS and ESExtDecProcesso3RPPS.
                        .tpProcessoCPRP3 = ""
                        .nrProcessoCPRP3 = ""
                        .extDecisaoCPRP3 = 0
                        .nrProcessoCPRP3 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso3RPPS), 21)

                        If .nrProcessoCPRP3 <> "" Then
                            If .nrProcessoCPRP3 <> HnrProcessoCPRP3 Then
                                iAlterou = True
                                iHistAlteracao(165) = 1
                            End If

                            .tpProcessoCPRP3 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP3, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP3 = "1" Then
                                .tpProcessoCPRP3 = "A"
                            ElseIf .tpProcessoCPRP3 = "2" Then
                                .tpProcessoCPRP3 = "J"
                            Else
                                .tpProcessoCPRP3 = ""
                            End If

                            If .tpProcessoCPRP3 <> HtpProcessoCPRP3 Then
                                iAlterou = True
                                iHistAlteracao(164) = 1
                            End If

                            .extDecisaoCPRP3 = oRub.ESExtDecProcesso3RPPS
                            If .extDecisaoCPRP3 <> HextDecisaoCPRP3 Then
                                iAlterou = True
                                iHistAlteracao(166) = 1
                            End If

                        End If
                        'NOTA: (5 RPPS SOMA = 4 RPPS SIND)
                        .tpProcessoCPRP4 = ""
                        .nrProcessoCPRP4 = ""
                        .extDecisaoCPRP4 = 0
                        .nrProcessoCPRP4 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5RPPS), 21)

                        ' RPPS slot 4 uses flag 168 for the number, 167 for the type and 169 for
                        ' the extension.
                        If .nrProcessoCPRP4 <> "" Then
                            If .nrProcessoCPRP4 <> HnrProcessoCPRP4 Then
                                iAlterou = True
                                iHistAlteracao(168) = 1
                            End If

                            .tpProcessoCPRP4 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP4, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP4 = "1" Then
                                .tpProcessoCPRP4 = "A"
                            ElseIf .tpProcessoCPRP4 = "2" Then
                                .tpProcessoCPRP4 = "J"
                            Else
                                .tpProcessoCPRP4 = ""
                            End If

                            If .tpProcessoCPRP4 <> HtpProcessoCPRP4 Then
                                iAlterou = True
                                iHistAlteracao(167) = 1
                            End If

                            .extDecisaoCPRP4 = oRub.ESExtDecProcesso4RPPS
                            If .extDecisaoCPRP4 <> HextDecisaoCPRP4 Then
                                iAlterou = True
                                iHistAlteracao(169) = 1
                            End If

                        End If

                        ' RPPS slot 5 uses flag 171 for the number, 170 for the type and 172 for
                        ' the extension, and reads ESNroProcesso5RPPS and ESExtDecProcesso5RPPS.
                        .tpProcessoCPRP5 = ""
                        .nrProcessoCPRP5 = ""
                        .extDecisaoCPRP5 = 0
                        .nrProcessoCPRP5 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso5RPPS), 21)

                        If .nrProcessoCPRP5 <> "" Then
                            If .nrProcessoCPRP5 <> HnrProcessoCPRP5 Then
                                iAlterou = True
                                iHistAlteracao(171) = 1
                            End If

                            .tpProcessoCPRP5 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP5, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP5 = "1" Then
                                .tpProcessoCPRP5 = "A"
                            ElseIf .tpProcessoCPRP5 = "2" Then
                                .tpProcessoCPRP5 = "J"
                            Else
                                .tpProcessoCPRP5 = ""
                            End If

                            If .tpProcessoCPRP5 <> HtpProcessoCPRP5 Then
                                iAlterou = True
                                iHistAlteracao(170) = 1
                            End If

                            .extDecisaoCPRP5 = oRub.ESExtDecProcesso5RPPS
                            If .extDecisaoCPRP5 <> HextDecisaoCPRP5 Then
                                iAlterou = True
                                iHistAlteracao(172) = 1
                            End If

                        End If

                        ' RPPS slot 6 uses flag 174 for the number, 173 for the type and 175 for
                        ' the extension, and reads ESNroProcesso6RPPS.
                        .tpProcessoCPRP6 = ""
                        .nrProcessoCPRP6 = ""
                        .extDecisaoCPRP6 = 0
                        .nrProcessoCPRP6 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso6RPPS), 21)

                        If .nrProcessoCPRP6 <> "" Then
                            If .nrProcessoCPRP6 <> HnrProcessoCPRP6 Then
                                iAlterou = True
                                iHistAlteracao(174) = 1
                            End If

                            .tpProcessoCPRP6 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP6, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP6 = "1" Then
                                .tpProcessoCPRP6 = "A"
                            ElseIf .tpProcessoCPRP6 = "2" Then
                                .tpProcessoCPRP6 = "J"
                            Else
                                .tpProcessoCPRP6 = ""
                            End If

                            If .tpProcessoCPRP6 <> HtpProcessoCPRP6 Then
                                iAlterou = True
                                iHistAlteracao(173) = 1
                            End If

                            .extDecisaoCPRP6 = oRub.ESExtDecProcesso6RPPS
                            If .extDecisaoCPRP6 <> HextDecisaoCPRP6 Then
                                iAlterou = True
                                iHistAlteracao(175) = 1
                            End If

                        End If

                        ' RPPS slot 7 uses flag 177 for the number, 176 for the type and 178 for
                        ' the extension, and reads ESNroProcesso7RPPS.
                        .tpProcessoCPRP7 = ""
                        .nrProcessoCPRP7 = ""
                        .extDecisaoCPRP7 = 0
                        .nrProcessoCPRP7 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso7RPPS), 21)

                        If .nrProcessoCPRP7 <> "" Then
                            If .nrProcessoCPRP7 <> HnrProcessoCPRP7 Then
                                iAlterou = True
                                iHistAlteracao(177) = 1
                            End If

                            .tpProcessoCPRP7 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP7, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP7 = "1" Then
                                .tpProcessoCPRP7 = "A"
                            ElseIf .tpProcessoCPRP7 = "2" Then
                                .tpProcessoCPRP7 = "J"
                            Else
                                .tpProcessoCPRP7 = ""
                            End If

                            If .tpProcessoCPRP7 <> HtpProcessoCPRP7 Then
                                iAlterou = True
                                iHistAlteracao(176) = 1
                            End If

                            .extDecisaoCPRP7 = oRub.ESExtDecProcesso7RPPS
                            If .extDecisaoCPRP7 <> HextDecisaoCPRP7 Then
                                iAlterou = True
                                iHistAlteracao(178) = 1
                            End If

                        End If

                        ' RPPS slot 8 uses flag 180 for the number, 179 for the type and 181 for
                        ' the extension, and reads ESNroProcesso8RPPS.
                        .tpProcessoCPRP8 = ""
                        .nrProcessoCPRP8 = ""
                        .extDecisaoCPRP8 = 0
                        .nrProcessoCPRP8 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso8RPPS), 21)

                        If .nrProcessoCPRP8 <> "" Then
                            If .nrProcessoCPRP8 <> HnrProcessoCPRP8 Then
                                iAlterou = True
                                iHistAlteracao(180) = 1
                            End If

                            .tpProcessoCPRP8 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP8, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP8 = "1" Then
                                .tpProcessoCPRP8 = "A"
                            ElseIf .tpProcessoCPRP8 = "2" Then
                                .tpProcessoCPRP8 = "J"
                            Else
                                .tpProcessoCPRP8 = ""
                            End If

                            If .tpProcessoCPRP8 <> HtpProcessoCPRP8 Then
                                iAlterou = True
                                iHistAlteracao(179) = 1
                            End If

                            .extDecisaoCPRP8 = oRub.ESExtDecProcesso8RPPS
                            If .extDecisaoCPRP8 <> HextDecisaoCPRP8 Then
                                iAlterou = True
                                iHistAlteracao(181) = 1
                            End If

                        End If

                        .tpProcessoCPRP9 = ""
                        .nrProcessoCPRP9 = ""
                        .extDecisaoCPRP9 = 0
                        .nrProcessoCPRP9 = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oRub.ESNroProcesso9RPPS), 21)

                        If .nrProcessoCPRP9 <> "" Then
                            If .nrProcessoCPRP9 <> HnrProcessoCPRP9 Then
                                iAlterou = True
                                iHistAlteracao(183) = 1
                            End If

                            .tpProcessoCPRP9 = oModObj.CR_f77GetGenerica("ESO_PROCESSO_ESOCIAL", "eprTpProcesso", "", "", "eprNrProcesso='" & Replace(.nrProcessoCPRP9, "'", "''") & "'", True, "eprTpProcesso", lblAux.Text)
                            If .tpProcessoCPRP9 = "1" Then
                                .tpProcessoCPRP9 = "A"
                            ElseIf .tpProcessoCPRP9 = "2" Then
                                .tpProcessoCPRP9 = "J"
                            Else
                                .tpProcessoCPRP9 = ""
                            End If

                            If .tpProcessoCPRP9 <> HtpProcessoCPRP9 Then
                                iAlterou = True
                                iHistAlteracao(182) = 1
                            End If

                            .extDecisaoCPRP9 = oRub.ESExtDecProcesso9RPPS
                            If .extDecisaoCPRP9 <> HextDecisaoCPRP9 Then
                                iAlterou = True
                                iHistAlteracao(184) = 1
                            End If

                        End If

                        .codIncCPRP = ""
                        ' ESCPRP is copied as it stands and then padded below before the
                        ' comparison.
                        .codIncCPRP = oRub.ESCPRP

                        ' A single-character code gets one leading zero, e.g. "5" becomes "05", so
                        ' it can match a two-character historical value. Changes here set flag
                        ' 185.
                        If VB6Methods.Len6(.codIncCPRP) < 2 Then
                            .codIncCPRP = "0" & .codIncCPRP
                        End If

                        ' A blank historical code is compared as "00".
                        If Trim(HcodIncCPRP) = "" Then
                            ' HcodIncCPRP is not declared in this method, so this assignment
                            ' changes the stored historical value itself, not a local copy.
                            HcodIncCPRP = "00"
                        End If

                        ' Example: ESCPRP "5" becomes "05". With a blank historical code turned
                        ' into "00", the two differ and flag 185 is set.
                        If .codIncCPRP <> HcodIncCPRP Then
                            iAlterou = True
                            iHistAlteracao(185) = 1
                        End If

                        .tetoRemun = ""
                        ' A value of 1 becomes "S" and 2 becomes "N"; anything else stays blank.
                        ' Changes here set flag 186.
                        If oRub.EStetoRemun = 1 Then
                            .tetoRemun = "S"
                        ElseIf oRub.EStetoRemun = 2 Then
                            .tetoRemun = "N"
                        Else
                            .tetoRemun = ""
                        End If

                        ' Example: EStetoRemun 1 gives "S". A historical "N" differs and sets flag
                        ' 186.
                        If .tetoRemun <> HtetoRemun Then
                            iAlterou = True
                            iHistAlteracao(186) = 1
                        End If

                        ' The new-validity fields are cleared for every item and filled only on
                        ' the alteration path, so inclusions and exclusions never carry them.
                        .dtIniNovaValidadeAlt = ""
                        .dtFimNovaValidadeAlt = ""
                        ' Without a previous history (bHistAnterior False), the item is always
                        ' saved as an inclusion with an all-zero change key, whether or not
                        ' iAlterou was set. The field comparisons above only decide anything in
                        ' the Else branch.
                        If bHistAnterior = False Then
                            bSemAlteracao = False
                            .Operacao = "I"
                            .IndExportacao = "S"
                            ' 200 zeros give the same width as the keys built from flag indices 1
                            ' to 200, so every saved key has 200 characters.
                            .ChaveAlteracao = VB6Methods.String6(200, "0")
                            .nroRecibo = ""

                            ' bSemAlteracao is cleared before this test. A True result from
                            ' BuscaChave therefore still suppresses the "NÃO foi gerado" summary
                            ' line while adding nothing to the totals.
                            If .BuscaChave = False Then
                                ' Val(sTipoEmpresa) is the same number already stored in
                                ' .tpInscricao above.
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                ' The total grows only when a record is actually saved, not for
                                ' every item that reaches this path.
                                iTotInc = iTotInc + 1
                                ' Records from this run are written with SalvaDireto(1).
                                ' SalvaDireto(9) follows once, after all branches.
                                .SalvaDireto(1)
                            End If
                        Else
                            ' An item with history but no differing field produces no record and
                            ' leaves every total unchanged.
                            If iAlterou = True Then
                                bSemAlteracao = False
                                ' Runs once per changed item, before the operation, export flag,
                                ' key and receipt are assigned. Those four values are therefore
                                ' set below whatever this call left in them.
                                Call .BuscaChaveHistorico()
                                .Operacao = "I"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .nroRecibo = ""

                                ' Each flag holds 0 or 1, so joining indices 1 to 200 gives
                                ' exactly 200 characters, and the character at position n is flag
                                ' n. Index 0 is cleared but never written into the key. Example:
                                ' if only the description changed, the key is five zeros, a 1 at
                                ' position 6, then 194 zeros.
                                For iIndice = 1 To 200
                                    ' The & operator turns each Short flag into one digit of text,
                                    ' so the key grows by one character on each pass.
                                    .ChaveAlteracao = .ChaveAlteracao & iHistAlteracao(iIndice)
                                Next iIndice

                                ' The inclusion with the new values is saved first, then the
                                ' exclusion or alteration of the historical record. A changed item
                                ' therefore adds to two totals.
                                If .BuscaChave = False Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    iTotInc = iTotInc + 1
                                    ' The new values go in as an inclusion that carries the change
                                    ' key built just above.
                                    .SalvaDireto(1)
                                End If
                                ' If the validity start equals the historical start, the
                                ' historical record is closed with an exclusion ("E") and counted
                                ' in iTotExc. A different start instead produces an alteration
                                ' ("A") of the historical record with a new validity range. Both
                                ' sides are strings, so they match only when both use the same
                                ' "yyyy-mm" form.
                                If .dtIniValidade = HdtIniValidade Then
                                    ' Both this branch and the alteration branch below call
                                    ' BuscaRegHistorico once. Each then overwrites the same stamp,
                                    ' operation, export, key and receipt fields before saving.
                                    Call .BuscaRegHistorico()
                                    ' Stamp and export fields are set after BuscaRegHistorico.
                                    ' This way the exclusion carries this run's date and time and
                                    ' starts unexported, whatever that call loaded into them.
                                    .DataGeracao = CDate(dDataGeracao)
                                    .HoraGeracao = sHoraGeracao
                                    ' The exclusion carries an empty change key, unlike the
                                    ' inclusion saved just before it.
                                    .Operacao = "E"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .nroRecibo = ""
                                    .Exportado = ""

                                    If .BuscaChave = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                        ' Counted only when BuscaChave finds no record under the
                                        ' exclusion's key.
                                        iTotExc = iTotExc + 1
                                        .SalvaDireto(1)
                                    End If
                                Else
                                    Call .BuscaRegHistorico()
                                    ' As with the exclusion, the stamp and export fields are
                                    ' reassigned after BuscaRegHistorico so the alteration carries
                                    ' this run's date and time.
                                    .DataGeracao = CDate(dDataGeracao)
                                    .HoraGeracao = sHoraGeracao
                                    ' The alteration's key stays empty only until the flag loop
                                    ' below fills it with flag 155 alone.
                                    .Operacao = "A"
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = ""
                                    .nroRecibo = ""
                                    .Exportado = ""
                                    ' This is read after BuscaRegHistorico, so it takes whatever
                                    ' .dtIniValidade holds once that call has run.
                                    .dtIniNovaValidadeAlt = .dtIniValidade

                                    ' iInd, which held the progress index earlier, is reused here
                                    ' for the month before the generation month.
                                    ano = VB.Year(dDataGeracao)
                                    iInd = VB.Month(dDataGeracao)
                                    iInd = iInd - 1
                                    ' Month 1 rolls back to month 12 of the previous year.
                                    If iInd = 0 Then
                                        iInd = 12
                                        ano = ano - 1
                                    End If

                                    ' The year is padded to four digits and the month to two.
                                    ' Generation month 9 of year N gives "N-08"; month 1 of year N
                                    ' gives "(N−1)-12".
                                    .dtFimNovaValidadeAlt = VB6Methods.Format6(ano, "000#", 0, 0) & "-" & VB6Methods.Format6(iInd, "0#", 0, 0)

                                    ' All flags are cleared so the alteration key carries only
                                    ' flag 155, not the field flags already written into the
                                    ' inclusion key above.
                                    For iIndice = 0 To 200
                                        iHistAlteracao(iIndice) = 0
                                    Next
                                    ' The alteration key becomes 154 zeros, a 1 at position 155,
                                    ' then 45 zeros.
                                    iHistAlteracao(155) = 1

                                    For iIndice = 1 To 200
                                        .ChaveAlteracao = .ChaveAlteracao & iHistAlteracao(iIndice)
                                    Next iIndice

                                    If .BuscaChave = False Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                        ' Counted only when BuscaChave finds no record under the
                                        ' alteration's key.
                                        iTotAlt = iTotAlt + 1
                                        .SalvaDireto(1)
                                    End If
                                End If
                            End If
                        End If
                    End With

proximo:

                    ' Example: with 40 items dInc is 2.5, so the tenth item puts the bar at 25.
                    lWRegistros = lWRegistros + 1

                    ' The title is rewritten for every item with the number of the branch being
                    ' read.
                    oProgresso.CR_iTituloProcesso = "Processando... Filial: " & oFilial.NroFilial

                    ' Progress is lWRegistros × dInc, counting skipped nature-0 items too.
                    Call oProgresso.CR_SetProgresso("Atualização Rubricas (S-1010)...", lWRegistros * dInc)

                    ' Moves to the next item of this branch. A nonzero Retorno ends the item loop.
                    oRub.LeProximoESocial()

                Loop ' LEITURA DE RUBRICAS

                ' Moves to the next branch of the set built from iFilialResp. A nonzero Retorno
                ' ends the branch loop.
                oFilial.LeProximo()
                ' DoEvents6 runs once per branch, so the window responds to input only between
                ' branches.
                VB6Methods.DoEvents6()
            End While  ' LEITURA DE FILIAIS
        End With

        ' bSemAlteracao is cleared on every path that attempts an inclusion or alteration, so this
        ' line appears only when no item reached those paths.
        If bSemAlteracao = True Then
            oResumo.CR_GravaTexto("O evento S-1010 NÃO foi gerado por não haver alterações nos dados!")
        End If
        ' SalvaDireto(9) is called once after all branches, whether or not any record was saved,
        ' and before the list is reloaded.
        oEsoS1010.SalvaDireto(9)
        ' The list is reloaded even when no record was saved in this run.
        Call sCarregaLista()

        ' The generation line is written only when at least one record was counted; the totals are
        ' always written.
        If iTotInc + iTotAlt + iTotExc <> 0 Then
            ' dDataGeracao is a Date, so the summary shows it in the runtime's date format, which
            ' need not be "dd/mm/yyyy".
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
        End If
        ' The total lines are written whatever the counts, so a run with no changes shows three
        ' zeros and a grand total of 0.
        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iTotInc)
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iTotAlt)
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iTotExc)
        ' This counts records, not items. A changed item with history adds one inclusion plus one
        ' exclusion or alteration, so two changed items can yield a grand total of 4.
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iTotInc + iTotAlt + iTotExc)
        oResumo.CR_GravaTexto(" ")
        ' The closing line takes a fresh date and time, so it shows when the summary was finished,
        ' not the generation stamp.
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        If iCanal <> 0 Then
            VB6FileMethods.FileClose6(New Integer() {iCanal})
        End If

        ' Released only after the summary has been shown. The early-stop paths jump past this
        ' line.
        oResumo = Nothing

' This is the shared end for normal completion, early stops and errors. It closes the progress
' window and restores the mouse pointer.
NaoExisteEmpresa:

        ' CR_Termina also runs when the run stopped at CR_f77CtrGerEventoPrevio, before the
        ' progress window was configured.
        oProgresso.CR_Termina()
        ' This method never sets the pointer itself. The default is set on every exit that passes
        ' this point.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Exit Sub keeps the normal path from falling into TrataErro.
        Exit Sub

TrataErro:

        ' 16 is the value of MsgBoxStyle.Critical.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1010 Atualização Rubricas", 0)
        ' Resume clears the error state and continues at the shared cleanup.
        Resume NaoExisteEmpresa
        Resume

    End Sub
End Class
