' Generates the CAGED movement file for the competence month in lsDtCompet, either for the active
' company or, when chkGlobal is checked, for each company in a comma-separated list. After the
' inputs are validated and an output file is chosen, each company goes through two stages. First,
' CAGED_TRAB is filled with one row per person and branch found in MATRICULA_EXTERNA or
' HIST_MOVIMENTACAO. Then FILIAL is walked in branch order, and the f-helper functions write A, B,
' C and SB records. Once every company is done, an SA record is written and the text file is
' produced. Every helper returns -1 to abort, which jumps to FimProc, where cleanup and auditing
' happen.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraCaged_Click() Handles cmdGeraCaged.Click

        Dim vrReg As String = ""
        Dim vrArqCAGED As String = ""
        Dim vrStr As Short
        Dim iRetMsg As Short
        Dim iRet As Short
        Dim iLoop As Short
        Dim tpPessOk As Short
        Dim x As Short
        Dim prim_filial As Short
        Dim vrTexto1 As String = ""
        Dim sMesAno As String = ""
        Dim vrFimJan As String = ""
        Dim sOperacao As String = ""
        Dim iMesAnoRes As Integer
        Dim iMesAnoRes2 As Integer
        Dim iMesAnoMov As Integer
        Dim iArqAberto As Short
        Dim nroRegsMTE As Integer
        Dim aSeq As Boolean
        Dim iFase As Short
        Dim iLoopCtrl As Integer
        Dim vrIni As Single

        Dim iMes As Short
        Dim iAno As Short

        ' Every runtime error lands in ErrorHandler, including the one raised by the save dialog
        ' because CancelError is set below. From there the code may resume at the failing line, at
        ' the next line, or back at the dialog label.
        On Error GoTo ErrorHandler

        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Geração Caged")

        iFase = 0

        'Válida Competência
        If CR77Lib.oLib.CR_fValidaCompetencia(lsDtCompet) = CRLib80.crEnumValCompetencia.CR_VALCOMP_NAOEXISTE Then
            ' The competence must exist before anything else runs. Focus returns to the competence
            ' field so the user can correct it.
            iRetMsg = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        'Verificar Atividades x Acompanhamento x Controle
        If opGeracao(1).Value = True Then
            ' Pending activities are checked only when opGeracao(1) is chosen. A False result
            ' stops the run before any table is cleared or any file is opened.
            If Not CR77Lib.oModObj.CR_f77VerifAtivExecutada(HSIS.CodEmpresa, llCompetencia, 0, 8) Then
                MsgBox6("Existem atividades previstas para dias anteriores não realizadas! Verifique.", MsgBoxStyle.Critical, "Controle de Atividades")
                Me.MousePointer = 0
                Exit Sub
            End If
        End If

        ' sMesAno is the first day of the competence and vrFimJan is its last day. One month is
        ' added, then one day is removed, so for a 30-day month the result is day 30 of the same
        ' month.
        sMesAno = CStr(CR77Lib.oLib.CR_fExtendCompetencia(lsDtCompet))
        vrFimJan = CStr(DateAdd6("d", -1, DateAdd6("m", 1, sMesAno)))

        ' In homologation mode both dates must be valid and must lie inside the competence month.
        ' Each date is compared with the first day, where a negative difference means earlier, and
        ' with the last day, where a positive difference means later.
        If opGeracao(0).Value = True Then '  -------------- Por Data de Homologação

            If IsDate6(txeDataInicio.FormattedText) = False Then
                iRetMsg = CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If

            If IsDate6(txeDataFinal.FormattedText) = False Then
                iRetMsg = CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If

            If DateDiff6("d", sMesAno, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                MsgBox6("A data de início de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If

            If DateDiff6("d", sMesAno, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                MsgBox6("A data de final de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If

            ' These comparisons use vrFimJan as the upper bound, so a date falling on the first
            ' day of the next month gives a difference of 1 and is rejected.
            If DateDiff6("d", vrFimJan, txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                MsgBox6("A data de inicio de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataInicio.SetFocus()
                Exit Sub
            End If

            If DateDiff6("d", vrFimJan, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                MsgBox6("A data de final de intervalo deve corresponder à competência informada!", MsgBoxStyle.Critical, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            End If
        End If

        ' Each selected person-type item contributes the text before its first dash, so an item
        ' "X-Name" stores "X". Values go into vtTpPess from index 1, and tpPessOk ends as the
        ' count used by both phase queries.
        tpPessOk = 0
        For iLoop = 0 To lstTpPes.ListCount - 1
            If lstTpPes.Selected(iLoop) Then
                vrReg = lstTpPes.List(iLoop)
                vrStr = InStr(vrReg, "-")
                vrReg = Strings.Left(vrReg, vrStr - 1)
                tpPessOk = tpPessOk + 1
                vtTpPess(tpPessOk) = vrReg
            End If
        Next iLoop

        ' At least one person type is required, because every collection query filters on
        ' pesTipoPessoa.
        If tpPessOk = 0 Then
            iRetMsg = CR77Lib.oErr.CR_Msg(264, 16, "Crítica")
            Exit Sub
        End If

        ' A trailing comma is appended to the restriction list so that the parser at LoopEmp finds
        ' a comma after every code, including the last one.
        If chkGlobal.Value = System.Windows.Forms.CheckState.Checked Then
            sListaEmp = CR77Lib.oSegMgr.CR_GetStrRestricao("", 0, 1)
            sListaEmp = sListaEmp & ","
        End If


' Error 76 resumes here, so the save dialog is shown again and iArqAberto is reset to 0 before the
' new attempt.
LimpaNomeArquivoCom_EmpresaFilial:

        iArqAberto = 0
        Dim cCD As VB6CommonDialog = New VB6CommonDialog

        ' The suggested name is built from the competence: "CGED", the left four characters, ".M",
        ' then the right two characters. The per-branch variant only inserts "_Emp_Filial" before
        ' the extension.
        If chkGerArqEmpFilial.Value = System.Windows.Forms.CheckState.Unchecked Then
            cCD.DialogTitle = "Salva arquivo CAGED como"
            cCD.Filter = "CGED" & Strings.Left(lsDtCompet, 4) & ".M" & Strings.Right(lsDtCompet, 2)
            cCD.FileName = "CGED" & Strings.Left(lsDtCompet, 4) & ".M" & Strings.Right(lsDtCompet, 2)
        Else
            cCD.DialogTitle = "Salva arquivo CAGED como (Nome pré-fixado onde Emp=Cód. Empresa e Filial=Nro. Filial)"
            cCD.Filter = "CGED" & Strings.Left(lsDtCompet, 4) & "_Emp_Filial.M" & Strings.Right(lsDtCompet, 2)
            cCD.FileName = "CGED" & Strings.Left(lsDtCompet, 4) & "_Emp_Filial.M" & Strings.Right(lsDtCompet, 2)
        End If

        cCD.InitDir = ""
        ' With CancelError set, cancelling the dialog raises an error that goes to ErrorHandler,
        ' instead of continuing with whatever name the dialog holds.
        cCD.CancelError = True
        cCD.Action = 2
        DoEvents6()
        Me.Refresh()

        ' Only single-file mode opens the chosen file here. In per-branch mode the dialog's name
        ' is not read by this method and iArqAberto stays 0, so ErrorHandler2 has nothing to
        ' close.
        If chkGerArqEmpFilial.Value = System.Windows.Forms.CheckState.Unchecked Then

            vrArqCAGED = cCD.FileName

            If vrArqCAGED = "" Then
                Exit Sub
            End If

            ArqCAGED = FreeFile6(0)

            FileOpen6(ArqCAGED, vrArqCAGED, OpenMode.Output, OpenAccess.Default, OpenShare.Default, 240)

            ' Setting iArqAberto to -1 tells ErrorHandler2 that ArqCAGED must be closed, both on
            ' success and on every abort path that passes through it.
            iArqAberto = -1

        End If

        Me.MousePointer = 11
        contOcr = 0 ' Contador de ocorrências por empresa pra criação do ctrl no arquivo
        codPessoaAnt = 0

        ' compet_ant is the month before the competence. The month is decremented, and if it falls
        ' below 1 it wraps to 12 while the year drops by one, so month 01 of year Y gives year Y-1
        ' followed by 12.
        iAno = Strings.Left(lsDtCompet, 4)
        iMes = Strings.Right(lsDtCompet, 2)
        iMes = iMes - 1
        If iMes < 1 Then
            iMes = 12
            iAno = iAno - 1
        End If
        compet_ant = iAno & Format6(iMes, "0#", 0, 0)

        iAno = Strings.Left(lsDtCompet, 4)
        iMes = Strings.Right(lsDtCompet, 2)

        ' DtInicio and dtFim are the first and last day of the competence, in dd/mm/yyyy form. The
        ' last day comes from CR_fUltimoDiaMes for the same month and year.
        DtInicio = Format6("01/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
        dd = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
        dtFim = Format6(dd & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

        ' With unified processing on, fMontaProcUnif runs once, before any company is processed.
        ' The tbEmpUnif, tbEmp, tbFil and tbFilUni arrays are read later only in this mode.
        If chkProcUnif.Value = System.Windows.Forms.CheckState.Checked Then
            iRet = fMontaProcUnif()
            If iRet = -1 Then
                GoTo FimProc
            End If
        End If

        ' In global mode the work tables are cleared once for all companies, using Exclui(1) and a
        ' DELETE of every CAGED_ESPELHO row. The single-company path instead sets CodEmpresa and
        ' calls Exclui(0) inside the loop.
        If chkGlobal.Value = 1 Then
            With oCagTrab
                .Exclui(1)
            End With
            With oCagOcor
                .Exclui(1)
            End With

            Sql = "DELETE FROM CAGED_ESPELHO"
            HSIS.BDConexao.Execute(Sql)
            With oCagApoio
                .Exclui(1)
            End With
        End If

        ' These counters are zeroed only here, so in global mode vr_TpB_Tot, vr_TpC_Tot and
        ' lgOcorr accumulate across companies. The single-company path zeroes them again at the
        ' start of stage two.
        iIndEmp = 0
        iNrEmpProc = 0
        vr_TpB_Tot = 0
        vr_TpC_Tot = 0
        lgOcorr = 0

' In global mode sListaEmp is walked by position, with iIndEmp pointing at the previous comma. For
' "A1,B2," the first pass reads A1 (comma at position 3) and the second reads B2 (comma at 6). The
' third pass finds no comma from position 7 on and jumps to GeraRegSA.
LoopEmp:

        If chkGlobal.Value = System.Windows.Forms.CheckState.Checked Then
            iIndEmp = iIndEmp + 1
            iLoop = InStr(iIndEmp, sListaEmp, ",")
            If iLoop = 0 Then
                GoTo GeraRegSA
            End If
            sCodEmp = Mid(sListaEmp, iIndEmp, iLoop - iIndEmp)
            iNrEmpProc = iNrEmpProc + 1
            iIndEmp = iLoop
        Else
            iNrEmpProc = iNrEmpProc + 1
            sCodEmp = HSIS.CodEmpresa
        End If

        iRetMsg = CR77LibView.CR_fSetProgresso("Geração Caged...", 2, "Inicializando...Empresa " & sCodEmp, "", 0)

        ' fPesqPrCagEmp runs for each company before either collection phase; a -1 result aborts
        ' the whole run.
        iRet = fPesqPrCagEmp()
        If iRet = -1 Then
            GoTo FimProc
        End If

        If chkGlobal.Value = 0 Then
            With oCagTrab
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With
        End If

        ' Stage one has two phases. With x = 1 it reads MATRICULA_EXTERNA rows whose mteCandidato
        ' is 0, and with x = 2 it reads HIST_MOVIMENTACAO. Both join the same person tables and
        ' share the person-type filter.
        vrFaseProc = 1

        For x = 1 To 2

            If x = 1 Then
                iFase = 1
                Sql = " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                    Sql = Sql & " WHERE mteCodEmpresa = '" & sCodEmp & "'"
                Else
                    ' In unified mode, phase 1 accepts any company listed in tbEmpUnif, while
                    ' phase 2 below accepts only sCodEmpUnif.
                    For iLoop = 1 To UBound6(tbEmpUnif, 1)
                        If iLoop = 1 Then
                            Sql = Sql & " WHERE (mteCodEmpresa = '" & tbEmpUnif(iLoop) & "'"
                        Else
                            Sql = Sql & " OR mteCodEmpresa = '" & tbEmpUnif(iLoop) & "'"
                        End If
                    Next iLoop
                    Sql = Sql & ")"
                End If
                Sql = Sql & " AND mteCandidato = " & 0
                Sql = Sql & " AND mteCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
            Else
                iFase = 2
                Sql = " FROM HIST_MOVIMENTACAO, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, PESSOA_FISICA"
                If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & sCodEmp & "'"
                Else
                    Sql = Sql & " WHERE hmvCodEmpresa = '" & sCodEmpUnif & "'"
                End If
                Sql = Sql & " AND hmvCodPessoa = pesCodPessoa"
                Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
                Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
                Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
            End If

            ' tpPessOk is at least 1 by this point, so the OR group is always opened and always
            ' closed just after.
            For iLoop = 1 To tpPessOk
                If iLoop = 1 Then
                    Sql = Sql & " AND (pesTipoPessoa = '" & vtTpPess(iLoop) & "'"
                Else
                    Sql = Sql & " OR pesTipoPessoa = '" & vtTpPess(iLoop) & "'"
                End If
            Next iLoop
            If tpPessOk > 0 Then
                Sql = Sql & ")"
            End If


            nroRegsMTE = 0

            ' The count uses the same FROM/WHERE as the data query, so the step vrIni = 100 /
            ' count reaches 100 on the last row. For example, 400 rows advance 0.25 each. With
            ' zero rows the While body never runs.
            vrTexto1 = "SELECT COUNT(*) AS C " & Sql

            dsetmte = HSIS.BDConexao.Execute(vrTexto1, , 0)

            nroRegsMTE = dsetmte.Fields("c").Value

            If nroRegsMTE > 0 Then
                vrIni = 100 / nroRegsMTE
                iLoopCtrl = 0
            End If

            If iFase = 1 Then

                vrTexto1 = "SELECT  mteNroMatrExterno, mteNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                vrTexto1 = vrTexto1 & " mteCodEmpresa, pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                vrTexto1 = vrTexto1 & " pfuDtInicioContrato, pffDtRescisao, pffCAGEDSegDesemprego, pffCAGEDDtRegistro "
            Else

                vrTexto1 = "SELECT  hmvNroMatrExterno, hmvNroFilial, pesNomeExtenso, pesNroFilial, pesMatrExterna,"
                vrTexto1 = vrTexto1 & " hmvCodEmpresa, hmvDataMovimentacao, hmvTipoMovimentacao,"
                vrTexto1 = vrTexto1 & " pesCodPessoa, pesTipoPessoa, pfiPISNumeroDigito,"
                vrTexto1 = vrTexto1 & " pfuDtInicioContrato, pffDtRescisao "
            End If

            vrTexto1 = vrTexto1 & Sql

            dsetmte = HSIS.BDConexao.Execute(vrTexto1, , 0)

            ' Rows are filtered in this order: no contract start, a contract starting after the
            ' competence, or a termination before it, followed by the phase-specific checks.
            ' Skipped rows still advance the progress bar and the cursor at TratLoop.
            While dsetmte.EOF = False

                ' Data De Inicio Contrato
                If IsDBNull(dsetmte.Fields("pfuDtInicioContrato").Value) Then
                    ' Empr contrata funcs com data de inicio de contrato em branco.
                    GoTo TratLoop
                End If

                ' Year and two-digit month are concatenated and converted to a number, so year Y
                ' with month 3 gives Y*100+3. This compares with llCompetencia in calendar order.
                iMesAnoRes = Year(dsetmte.Fields("pfuDtInicioContrato").Value) & Format6(Month(dsetmte.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                If iMesAnoRes > llCompetencia Then  ' Verif se Contratado + Demitido na mesma Competencia
                    GoTo TratLoop
                End If

                ' Data De Rescisao
                If IsDBNull(dsetmte.Fields("pffDtRescisao").Value) = False Then
                    iMesAnoRes2 = Year(dsetmte.Fields("pffDtRescisao").Value) & Format6(Month(dsetmte.Fields("pffDtRescisao").Value), "0#", 0, 0)
                    If iMesAnoRes2 < llCompetencia Then  ' Verif se Competencia < Data De Rescisao
                        GoTo TratLoop
                    End If
                End If

                ' For each phase-1 row, fVerifTransf decides what happens: -1 aborts the run, 0
                ' skips the row, and any other value keeps it.
                If x = 1 Then  ' Se for Fase=Contratação e Homologação
                    ' verifica se o contratado nao foi demitido na competencia (desconsidera)
                    iRet = fVerifTransf()
                    If iRet = -1 Then
                        GoTo FimProc
                    ElseIf iRet = 0 Then  ' sessao nao fechada
                        GoTo TratLoop
                    End If
                Else  ' Caso as fases diferentes de Contrat/Homolog.
                    ' Movements dated before the competence are skipped for the codes CS, FS, IS
                    ' and TS. Movements dated after it are skipped for CE, FE, IE and TE.
                    ' Movements inside the competence month always pass.
                    iMesAnoMov = Year(dsetmte.Fields("hmvDataMovimentacao").Value) & Format6(Month(dsetmte.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    If iMesAnoMov < llCompetencia Then
                        ' Entra continue do caso MOVIMENTACAO DE ADMISSÃO ou Reativada
                        If dsetmte.Fields("hmvTipoMovimentacao").Value = "CS" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "FS" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "IS" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "TS" Then
                            GoTo TratLoop
                        End If
                    End If
                    If iMesAnoMov > llCompetencia Then ' Verif se Competencia > de Movimetacao
                        ' Entra continue do caso MOVIMENTACAO DE ADMISSÃO ou Reativada
                        If dsetmte.Fields("hmvTipoMovimentacao").Value = "CE" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "FE" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "IE" Or _
                         dsetmte.Fields("hmvTipoMovimentacao").Value = "TE" Then
                            GoTo TratLoop
                        End If
                    End If
                End If

                ' CAGED_TRAB is looked up by company, person and branch. In unified mode the
                ' branch is the tbFilUni entry whose tbEmp and tbFil match the row, and a row with
                ' no match stops the whole run.
                Sql = "SELECT * FROM CAGED_TRAB WHERE"
                Sql = Sql & " cgtCodEmpresa = '" & sCodEmp & "'"

                Sql = Sql & " AND cgtCodPessoa = " & dsetmte.Fields("pesCodPessoa").Value
                If x = 1 Then
                    If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                        Sql = Sql & " AND cgtNroFilial = " & dsetmte.Fields("mteNroFilial").Value
                    Else
                        aSeq = False

                        For iLoop = 1 To UBound6(tbEmp, 1)
                            If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(iLoop) And dsetmte.Fields("mteNroFilial").Value = tbFil(iLoop) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(iLoop)
                                aSeq = True
                            End If
                        Next iLoop

                        If aSeq = False Then
                            MsgBox6("Empresa/Filial(M) sem parâmetro unificador! " & dsetmte.Fields("mteCodEmpresa").Value & "-" & dsetmte.Fields("mteNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo FimProc
                        End If
                    End If
                Else
                    If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                        Sql = Sql & " AND cgtNroFilial = " & dsetmte.Fields("hmvNroFilial").Value
                    Else
                        aSeq = False

                        For iLoop = 1 To UBound6(tbEmp, 1)
                            If dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(iLoop) And dsetmte.Fields("hmvNroFilial").Value = tbFil(iLoop) Then
                                Sql = Sql & " AND cgtNroFilial = " & tbFilUni(iLoop)
                                aSeq = True
                            End If
                        Next iLoop

                        If aSeq = False Then
                            MsgBox6("Empresa/Filial(H) sem parâmetro unificador! " & dsetmte.Fields("hmvCodEmpresa").Value & "-" & dsetmte.Fields("hmvNroFilial").Value, MsgBoxStyle.Critical, "CAGED")
                            GoTo FimProc
                        End If
                    End If
                End If

                dsetvr = HSIS.BDConexao.Execute(Sql, , 0)

                ' A new CAGED_TRAB row is saved only when the lookup found none. A person found in
                ' both phases therefore ends up stored once per branch, and the branch uses the
                ' same mapping as the lookup.
                If dsetvr.EOF Then

                    With oCagTrab
                        .CodEmpresa = sCodEmp
                        .CodPessoa = dsetmte.Fields("pesCodPessoa").Value
                        If x = 1 Then
                            If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                                .NroFilial = dsetmte.Fields("mteNroFilial").Value
                            Else
                                For iLoop = 1 To UBound6(tbEmp, 1)
                                    If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(iLoop) And dsetmte.Fields("mteNroFilial").Value = tbFil(iLoop) Then
                                        .NroFilial = tbFilUni(iLoop)
                                    End If
                                Next iLoop
                            End If
                        Else
                            If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
                                .NroFilial = dsetmte.Fields("hmvNroFilial").Value
                            Else
                                For iLoop = 1 To UBound6(tbEmp, 1)
                                    If dsetmte.Fields("hmvCodEmpresa").Value = tbEmp(iLoop) And dsetmte.Fields("hmvNroFilial").Value = tbFil(iLoop) Then
                                        .NroFilial = tbFilUni(iLoop)
                                    End If
                                Next iLoop
                            End If

                        End If
                        .NomeColab = dsetmte.Fields("pesNomeExtenso").Value
                        .Salva()
                    End With

                End If

' Stage one labels its progress "Fase 1/4" and "Fase 2/4"; stage two later reports "Fase 3/4" from
' its own counter.
TratLoop:
                iLoopCtrl = iLoopCtrl + 1
                iRetMsg = CR77LibView.CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase " & x & "/4", iLoopCtrl * vrIni)
                dsetmte.MoveNext()
                DoEvents6()
            End While
        Next x
        dsetmte = Nothing
        dsetvr = Nothing

        iFase = 0

        ' tbFilProc flags unified branch numbers 1 to 999 that are already written for this
        ' company. Several source branches mapping to the same unified number therefore produce
        ' its records only once.
        For iLoop = 1 To 999
            tbFilProc(iLoop) = 0
        Next iLoop

        ' Outside global mode, oCagOcor, oCagEsp and oCagApoio are each given this company's code
        ' and passed to Exclui(0) before new records are generated.
        If chkGlobal.Value = 0 Then
            With oCagOcor
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With
        End If

        If chkGlobal.Value = 0 Then
            With oCagEsp
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With
        End If

        If chkGlobal.Value = 0 Then
            With oCagApoio
                .CodEmpresa = sCodEmp
                .Exclui(0)
            End With
        End If

        vrFaseProc = 2

        ' These per-company totals restart at zero for every company, in both global and
        ' single-company mode.
        vrTot1Dia = 0
        vrTot1Empr = 0
        vrTotReemp = 0
        vrTotTraEn = 0
        vrTotReInt = 0
        vrTotPrzDet = 0
        vrTotSemJu = 0
        vrTotJusCa = 0
        vrTotEspon = 0
        vrTotApose = 0
        vrTotMorte = 0
        vrTotTraSa = 0
        vrTotTerCo = 0
        vrTotAcordo = 0
        vrTotTermPrz = 0
        vrTotUDia = 0

        If chkGlobal.Value = 0 Then
            vr_TpB_Tot = 0
            vr_TpC_Tot = 0
            lgOcorr = 0
        End If

        vlrRemCaged = 0

        '*** Pega tabelas que possuem remuneração para totalizar salário ***''
        iRet = fGetRubVinculo(1, "RemCaged")
        ' fGetRubVinculo runs after vlrRemCaged has been zeroed; a -1 result aborts the run.
        If iRet = -1 Then
            GoTo FimProc
        End If


        nroRegsMTE = 0

        ' Stage-two progress is scaled by CalcNroRegs for this company. A zero count is replaced
        ' by 1 so the division stays defined.
        With oCagTrab
            .CodEmpresa = sCodEmp
            nroRegsMTE = .CalcNroRegs()
        End With

        If nroRegsMTE > 0 Then
            vrIni = 100 / nroRegsMTE
            iLoopCtrl = 0
        Else
            nroRegsMTE = 1
            vrIni = 100 / nroRegsMTE
            iLoopCtrl = 0
        End If

        prim_filial = 0

        ' Branches are read in ascending number, so the A/B/SB sequence below follows branch
        ' order. If no branch is found, an error message is shown and the run aborts.
        Sql = "SELECT * FROM FILIAL WHERE"
        If chkProcUnif.Value = System.Windows.Forms.CheckState.Unchecked Then
            Sql = Sql & " filCodEmpresa = '" & sCodEmp & "'"
        Else
            For iLoop = 1 To UBound6(tbEmpUnif, 1)
                If iLoop = 1 Then
                    Sql = Sql & " (filCodEmpresa = '" & tbEmpUnif(iLoop) & "'"
                Else
                    Sql = Sql & " OR filCodEmpresa = '" & tbEmpUnif(iLoop) & "'"
                End If
            Next iLoop
            Sql = Sql & ")"
        End If
        Sql = Sql & " ORDER BY filNroFilial ASC"

        dsetfil = HSIS.BDConexao.Execute(Sql, , 0)

        If dsetfil.EOF Then
            iRetMsg = CR77Lib.oErr.CR_Msg(149, 16, "Crítica")
            GoTo FimProc
        End If
        ' Jumping to TstPesqFil turns PesqFil to ProxFil into a loop that tests EOF before
        ' handling each branch.
        GoTo TstPesqFil

PesqFil:
        iFase = 0

        ' In unified mode the branch is replaced by its unified number. A unified number already
        ' flagged in tbFilProc sends control straight to ProxFil.
        If chkProcUnif.Value = System.Windows.Forms.CheckState.Checked Then
            For iLoop = 1 To UBound6(tbEmp, 1)
                If dsetfil.Fields("FilCodEmpresa").Value = tbEmp(iLoop) And dsetfil.Fields("FilNroFilial").Value = tbFil(iLoop) Then
                    If tbFilProc(tbFilUni(iLoop)) = 1 Then
                        GoTo ProxFil
                    Else
                        tbFilProc(tbFilUni(iLoop)) = 1
                        iFilUni = tbFilUni(iLoop)
                        Exit For
                    End If
                End If
            Next iLoop
        End If

        If chkProcUnif.Value = System.Windows.Forms.CheckState.Checked Then
            iFilProc = iFilUni
        Else
            iFilProc = dsetfil.Fields("FilNroFilial").Value
        End If

        ' fVrfProcFil returns 0 to skip this branch and -1 to abort the run.
        iRet = fVrfProcFil(iFilProc)
        If iRet = 0 Then
            GoTo ProxFil
        ElseIf iRet = -1 Then
            GoTo FimProc
        End If


        ' The first accepted branch writes the header: fPesqFil and fPesqPrCagFil load
        ' filial_conv, then fGeraRegA runs. In global mode only the active company runs fGeraRegA,
        ' so it runs for at most one company; other companies jump straight to GeraDet.
        If prim_filial = 0 Then
            prim_filial = 1
            If chkGlobal.Value = 1 Then
                If sCodEmp = HSIS.CodEmpresa Then
                    iRet = fPesqFil(1, filial_conv)
                    If iRet = -1 Then
                        GoTo FimProc
                    End If
                    iRet = fPesqPrCagFil(filial_conv)
                    If iRet = -1 Then
                        GoTo FimProc
                    End If
                    iRet = fGeraRegA()
                    If iRet = -1 Then
                        GoTo FimProc
                    End If
                    GoTo GeraDet
                Else ' empresa processada nao eh a empresa ativa.
                    GoTo GeraDet
                End If
            Else
                iRet = fPesqFil(1, filial_conv)
                If iRet = -1 Then
                    GoTo FimProc
                End If
                iRet = fPesqPrCagFil(filial_conv)
                If iRet = -1 Then
                    GoTo FimProc
                End If
                iRet = fGeraRegA()
                If iRet = -1 Then
                    GoTo FimProc
                End If
            End If

' GeraDet sits inside the first-branch block, so the GoTo lines above jump into it. This path
' writes the first B record and records filial_ant.
GeraDet:
            iRet = fPesqFil(2, iFilProc)
            If iRet = -1 Then
                GoTo FimProc
            End If
            iRet = fPesqPrCagFil(iFilProc)
            If iRet = -1 Then
                GoTo FimProc
            End If
            iRet = fGeraRegB()
            If iRet = -1 Then
                GoTo FimProc
            End If

            filial_ant = iFilProc

        ElseIf iFilProc <> filial_ant Then
            ' When the branch number changes, fGeraRegSB closes the previous branch before the new
            ' branch's parameters and B record are loaded. A repeated number keeps the current B
            ' record open.
            iRet = fGeraRegSB()
            If iRet = -1 Then
                GoTo FimProc
            End If
            filial_ant = iFilProc

            iRet = fPesqPrCagFil(iFilProc)
            If iRet = -1 Then
                GoTo FimProc
            End If

            iRet = fPesqFil(2, iFilProc)
            If iRet = -1 Then
                GoTo FimProc
            End If

            iRet = fGeraRegB()
            If iRet = -1 Then
                GoTo FimProc
            End If
        End If

        ' This detail query takes the CAGED_TRAB rows of this company and branch, joined to
        ' person, contract and schedule data, with schedules from CR77Lib.P_EmpHorar, ordered by
        ' name. The inner joins leave out anyone lacking a matching schedule or MATRICULA_EXTERNA
        ' row.
        Sql = "SELECT cgtCodPessoa, cgtNroFilial, cgtNomeColab,"
        Sql = Sql & " pesTipoPessoa, pesMatrExterna, pesNroFilial,"
        Sql = Sql & " pesNomeExtenso, pesEndCEP,"
        Sql = Sql & " pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao,"
        Sql = Sql & " pffNroRegistro, pffCodHorario, pffRAISTpVinculo, "
        Sql = Sql & " pffValorSalario, pffCodCargo, pffRacaCor,"
        Sql = Sql & " pfiCTPSNumero, pfiCTPSSerie, pfiCTPSEstado, pfiSexo,"
        Sql = Sql & " pfiDataNascim, pfiPISNumeroDigito, pfiGrauInstrucao, pfiCPFNumeroDigito,"
        Sql = Sql & " pfiDeficFisico, pfiTipoDeficiencia,"
        Sql = Sql & " pfuDtInicioContrato, pfuTipoSalario,"
        Sql = Sql & " GH.CHMensal, GH.CHSemanal,"
        Sql = Sql & " H.TipoJornada, pffESTpRegimeJor, pfuESCodCateg,"
        Sql = Sql & " pfuDtInicioContrato, pfuTipoSalario, mteUltSituacao, pffCAGEDSegDesemprego, pffCAGEDDtRegistro"
        Sql = Sql & " FROM CAGED_TRAB, PESSOA_PESS, PESSOA_FUNC, MATRICULA_EXTERNA, "
        Sql = Sql & " PESSOA_FIS_FUNC,  PESSOA_FISICA, RGL_HORARIO H, RGL_GRUPO_HORARIO GH"
        Sql = Sql & " WHERE  cgtCodEmpresa = '" & sCodEmp & "'"
        Sql = Sql & " AND cgtNroFilial = " & iFilProc
        Sql = Sql & " AND cgtCodPessoa = pesCodPessoa"
        Sql = Sql & " AND pesCodPessoa = pfuCodPessoa"
        Sql = Sql & " AND pfuCodPessoa = pffCodPessoa"
        Sql = Sql & " AND pffCodPessoa = pfiCodPessoa"
        Sql = Sql & " AND pffCodPessoa = mteCodPessoa"
        Sql = Sql & " AND pffCodHorario = H.CodHorario"
        Sql = Sql & " AND H.CodEmpresa = '" & CR77Lib.P_EmpHorar & "'"
        Sql = Sql & " AND H.CodEmpresa = GH.CodEmpresa"
        Sql = Sql & " AND H.CodGrupo = GH.CodGrupo"
        Sql = Sql & " ORDER BY cgtNomeColab ASC"

        dsetcgo = HSIS.BDConexao.Execute(Sql, , 0)

        iFase = 3

        While dsetcgo.EOF = False

            ' fGeraRegC works from the current dsetcgo row; a -1 result aborts the run.
            iRet = fGeraRegC()
            If iRet = -1 Then
                GoTo FimProc
            End If

            iLoopCtrl = iLoopCtrl + 1
            iRetMsg = CR77LibView.CR_fSetProgresso("Geração Caged...", 1, "Processando...Empresa " & sCodEmp, "Fase 3/4", iLoopCtrl * vrIni)
            dsetcgo.MoveNext()
            DoEvents6()
        End While

ProxFil:
        dsetfil.MoveNext()
        DoEvents6()

TstPesqFil:

        If dsetfil.EOF = False Then
            GoTo PesqFil
        End If

        ' Outside global mode, if no branch passed fVrfProcFil, the company ends here. No A, B or
        ' SA record is produced and no writer runs.
        If chkGlobal.Value = 0 Then
            If prim_filial = 0 Then ' nao criou registros A e B de empresa
                GoTo FimProc
            End If
        End If

        ' A non-blank cgbTpReg in TD_Caged40_B means a B record is still open, so it is closed
        ' with SB before moving on.
        If TD_Caged40_B.cgbTpReg.Value <> Space(1) Then

            iRet = fGeraRegSB()
            If iRet = -1 Then
                GoTo FimProc
            End If
        End If

        ' Global mode returns to LoopEmp for the next company. SA and the file write happen only
        ' once, after the list is exhausted.
        If chkGlobal.Value = 1 Then
            GoTo LoopEmp
        End If

GeraRegSA:

        ' fGeraRegSA and the writer run once per run. The writer is chosen by chkGerArqEmpFilial,
        ' the same check that decided above whether ArqCAGED was opened.
        iRet = fGeraRegSA()
        If iRet = -1 Then
            GoTo FimProc
        End If

        iFase = 4
        If chkGerArqEmpFilial.Value = System.Windows.Forms.CheckState.Unchecked Then
            iRet = fGravaTxCAGED()
            If iRet = -1 Then
                GoTo FimProc
            End If

        Else
            iRet = fGravaTxCAGEDFilial()
            If iRet = -1 Then
                GoTo FimProc
            End If
        End If

        iFase = 0

' FimProc is reached after success and after every -1 abort, so the occurrence report and the
' cleanup below run in both cases.
FimProc:


        CR77Lib.CR_sResetProgresso()
        Me.Refresh()

        ' lgOcorr = 1 means occurrences were recorded. The report lists CAGED_OCORR for every
        ' company in global mode, or only for sCodEmp otherwise.
        If lgOcorr = 1 Then

            With Report1
                .LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, _
                             CR77Lib.CR_oRegConexao.UserID, _
                             CR77Lib.CR_oRegConexao.UserPWD)

                If chkGlobal.Value = 1 Then
                    .SelectionFormula = ""
                Else
                    .SelectionFormula = "{CAGED_OCORR.cgdCodEmpresa} = '" & sCodEmp & "'"
                End If
                .SetFormula("", 0)
                .SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 1)
                .ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrocag", False, 0)

                If Not .Action(1) Then
                    iRetMsg = CR77Lib.oErr.CR_ExibeErros(.CodErro, .MsgErro, 16, "Impressão", 0)
                End If

            End With

        End If

' Execution falls through here from FimProc, and ErrorHandler also resumes here. The file close,
' pointer reset and audit entry therefore run on every exit except the immediate one for error
' 32755.
ErrorHandler2:

        If iArqAberto = -1 Then
            FileClose6(ArqCAGED)
        End If
        Me.MousePointer = 0
        CR77Lib.oAudit.CR_Registra("Geração CAGED")
        Exit Sub

ErrorHandler:

        ' Error 32755 exits at once and resets only the mouse pointer. The file close and audit
        ' entry under ErrorHandler2 are skipped.
        If Err.Number = 32755 Then
            Me.MousePointer = 0
            Exit Sub
        End If

        ' Error 76, shown to the user as a missing path, sends them back to the save dialog to
        ' choose again.
        If Err.Number = 76 Then
            MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "CAGED")
            Resume LimpaNomeArquivoCom_EmpresaFilial
        End If

        ' The user's answer decides how to resume. Retry repeats the failing statement, Ignore
        ' continues after it, and any other answer resets progress and leaves through
        ' ErrorHandler2.
        iRetMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualização " & sOperacao, 0)
        Select Case iRetMsg
            Case vbRetry : Resume
            Case vbIgnore : Resume Next
        End Select

        CR77Lib.CR_sResetProgresso()
        Me.Refresh()

        Resume ErrorHandler2

    End Sub

End Class
