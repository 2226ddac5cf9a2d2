' Generates eSocial S-2220 and S-2221 event records for the persons, branches, levels and
' categories selected on the form, within an interval of one month. The routine first checks the
' user's privilege and the date fields. It then loads company and branch parameters into
' form-level fields that every record reuses. Next it makes two passes over all branches of the
' company: the first writes occupational health certificate records and their reference and
' complementary exam rows, and the second writes toxicological exam records. Totals go to a
' summary log that is shown at the end, and the exit label always re-enables the button and ends
' the progress window.
Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6SpecialMethods
Imports CR_IntegraSoc.F_LEGAIS
Partial Friend Class f77ESOMonitSauTrab
    Inherits VB6Form

#Region "S-2220 e S-2221 - Atualização do Arquivo de Exportação"
    ''' <summary>
    ''' Runs the whole generation in one call. Each selection list is copied into a 1-based array
    ''' whose upper bound equals the number of items taken. The form-level objects oFilial, oParFil,
    ''' oCadPes and the event objects are reassigned field by field for each branch and each row. A
    ''' value left over from an earlier row survives wherever a field is not set again.
    ''' </summary>
    Private Sub Atualizacao_S2220_S2221()
        Dim iCont As Short
        Dim iPosLin As Integer
        Dim dPercentual As Double
        Dim iFilEmpTmp() As Short
        Dim sNivTmp() As String
        Dim sCatTmp() As String
        Dim sPadSql As String = ""
        Dim oDtGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim dTimeFinal As Double
        Dim oRsSqlQry As Recordset
        Dim iNumTotFil As Integer
        Dim iNumTotProc, X, iErro As Short
        Dim sCodPtcTmp() As Integer
        Dim hArq As Short
        Dim bNumItmPres As Integer
        ' Runs parallel to sCodPtcTmp: bPesLido(i) turns True the first time person sCodPtcTmp(i)
        ' shows up in the current pass, so each selected person is counted only once.
        Dim bPesLido() As Boolean
        Dim iNumRegS2220, iNumRegS2221 As Integer
        Dim lCodMedResp, lCodMedAt As Integer
        Dim bNomeMedResp As String = ""
        Dim bCRMMedResp As String = ""
        Dim bUFCRMMedResp As String = ""
        Dim bRetornoBusca As Boolean
        Dim sNroReciboBusca As String = ""
        ' Declared as Object so it can hold the final date text and later the rebuilt
        ' last-day-of-month string.
        Dim dNumValor As Object
        Dim iUltDiaMes As Short
        Dim iMesAno As Short, iAnoMes As Short

        ' Errors show a message titled after the current pass and then resume at the exit label,
        ' so the button is enabled again and the progress window is closed. An error raised outside
        ' the two passes shows the message under a general title.
        On Error GoTo Erro_Atualizacao_S2220_S2221

        ' A user without the maintenance privilege leaves at once, before any log, cursor or
        ' button change.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_PRIV_MNT, 0) = False Then Exit Sub

        ' A True result from either check for S-2220 or S-2221 ends the run through the exit label
        ' before any record is written.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2220") Then GoTo Exit_cmdAtualizacao_Click_Error
        If oModObj.CR_f77CtrGerEventoPrevio("S-2221") Then GoTo Exit_cmdAtualizacao_Click_Error

        If hArq <> 0 Then FileClose6(hArq)

        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos()

        ' A new summary object is built for each run, so a previous run's log text is not carried
        ' over. Its header lines are written first and the totals are appended after both passes.
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2220_S2221_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_RES_SEM_CODPROG
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2220 e S-2221"

            '1 linha
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)

            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is padded to four digits, so station 7 gives
            ' "Log_S2220_S2221_0007.txt" in the temp directory.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2220_S2221_" & Microsoft.VisualBasic.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Element 0 of each selection array is never used. The filters below read indexes 1 to
        ' UBound6, and an empty selection leaves the upper bound at 0.
        ReDim Preserve iFilEmpTmp(0)

        ' Each branch entry must contain a "-": the text before the first "-" is trimmed and read
        ' with Val. For "12 - Name" this gives 12. Without a "-", InStr returns 0, Left gets -1
        ' and raises an error, which goes to the error label.
        If lstDados(0).SelCount > 0 Then
            iNumTotProc = 0
            For iCont = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCont) Then
                    iNumTotProc = iNumTotProc + 1
                    ReDim Preserve iFilEmpTmp(iNumTotProc)
                    iFilEmpTmp(iNumTotProc) = Val(Trim(Microsoft.VisualBasic.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-") - 1)))
                End If
            Next
        End If

        ' Levels are kept as trimmed strings, because they are later quoted into the pfuCodLotacao
        ' IN list.
        ReDim Preserve sNivTmp(0)
        If lstDados(1).SelCount > 0 Then
            iNumTotProc = 0
            For iCont = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCont) Then
                    iNumTotProc = iNumTotProc + 1
                    ReDim Preserve sNivTmp(iNumTotProc)
                    sNivTmp(iNumTotProc) = Trim(Microsoft.VisualBasic.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-") - 1))
                End If
            Next
        End If

        ReDim Preserve sCatTmp(0)
        ' With no category selected, every entry in the list is taken. As a result, the
        ' pesTipoPessoa filter is always added to the query.
        If lstDados(2).SelCount > 0 Then
            iNumTotProc = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCont) Then
                    iNumTotProc = iNumTotProc + 1
                    ReDim Preserve sCatTmp(iNumTotProc)
                    sCatTmp(iNumTotProc) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
                End If
            Next
        Else
            iNumTotProc = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                iNumTotProc = iNumTotProc + 1
                ReDim Preserve sCatTmp(iNumTotProc)
                sCatTmp(iNumTotProc) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
            Next
        End If

        ' The person code is read from the last 10 characters of the entry with Val, so a padded
        ' tail such as "0000012345" becomes 12345.
        ReDim Preserve sCodPtcTmp(0)
        If lstDados(3).SelCount > 0 Then
            iNumTotProc = 0
            For iCont = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCont) Then
                    iNumTotProc = iNumTotProc + 1
                    ReDim Preserve sCodPtcTmp(iNumTotProc)
                    sCodPtcTmp(iNumTotProc) = Val(Microsoft.VisualBasic.Right(lstDados(3).List(iCont), 10))
                End If
            Next
        End If

        ' These date checks exit directly, before the hourglass is set or the button is disabled,
        ' so nothing needs to be restored.
        If IsDate6(txeDataInicial.FormattedText) = False Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        If IsDate6(txeDataFinal.FormattedText) = False Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If
        ' A negative day difference means the final date comes before the initial date. The user
        ' is then sent back to the initial date field.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            CR77Lib.oErr.CR_Msg(238, 16, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        ' Both dates must share the same month and year. This is why the final date alone is
        ' enough below to derive the month's last day and, after the passes, the competence.
        If (Month(txeDataInicial.FormattedText) <> Month(txeDataFinal.FormattedText)) Or (Year(txeDataInicial.FormattedText) <> Year(txeDataFinal.FormattedText)) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            Exit Sub
        End If

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Busy-waits until one second passes on Timer6. The second condition ends the loop if the
        ' timer wraps back to a smaller value, so the wait cannot hang at midnight.
        dTimeFinal = Timer6()
        Do While Timer6() <= dTimeFinal + 1 AndAlso Timer6() >= dTimeFinal '1 segundo
        Loop

        ' The generation date and time are fixed once here, so every record written by both passes
        ' carries the same stamp.
        oDtGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iNumRegS2220 = 0
        iNumRegS2221 = 0

        ' Builds the last day of the final date's month: the day from CR_fUltimoDiaMes and the
        ' month are zero-padded with "0#", then the year is appended. For example, day 9 and month
        ' 3 become "09/03/" followed by the year.
        dNumValor = txeDataFinal.FormattedText
        iAnoMes = Year(CDate(dNumValor))
        iMesAno = Month(CDate(dNumValor))
        iUltDiaMes = oLib.CR_fUltimoDiaMes(iMesAno, iAnoMes)
        dNumValor = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMesAno, "0#", 0, 0) & "/" & iAnoMes, "dd/mm/yyyy", 0, 0)

        ' A failed company lookup ends the run through the exit label. sTipoEmpresa is kept for
        ' the inscription type and number of every record.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo Exit_cmdAtualizacao_Click_Error

            sTipoEmpresa = .CR_TipoEmpresa

        End With

        ' Branch parameter 1 names the employer branch. A zero ends the run here, and the cursor
        ' is reset by hand because the exit label is not used.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos


        oFilial.TotalSet = False
        oFilial.MontaSet()
        ' A company type of 1 takes the branch's CGCCompleto, and any other type takes its
        ' CPFNumero. If the branch is not found, sNrInEmpresa keeps whatever value it already had.
        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        'Carrega a Data de Inicio de Validade do Evento pelo Par.Empresa 3 da Filial
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 3
        oParFil.MontaSet()
        ' Parameters 3 and 20 are optional: when they are missing, dtIniValidade and sNatJuridica
        ' simply keep their earlier values.
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
        End If

        'Carrega a Natureza Juridica da Empresa do Empregador eSocial pelo Par.Empresa 20
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        'Identifica se é produção ou em fase de projeto
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 630 is mandatory. Without it the run stops through the exit label, and the
        ' value read decides below whether each person is checked against the eSocial register.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
            GoTo Exit_cmdAtualizacao_Click_Error
        End If

        ' The global parameter 1 chooses how the matricula field is built for each record. If it
        ' is not found, iTipoMatricula keeps its previous value and, at 0, falls to the last
        ' branch of that choice.
        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        'Desabilita o botão enquanto está sendo executado
        cmdAtualizacao.Enabled = False
        ' X = 1 is the S-2220 pass and X = 2 is the S-2221 pass, always in that order. After Next
        ' X, X holds 3, so an error raised after the passes reaches the error label's general
        ' case.
        For X = 1 To 2

            If X = 1 Then
                With oProgresso
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False
                    .CR_iTituloJanela = "Atestado de Saúde Ocupacional (S-2220)"
                    .CR_iTituloProcesso = "Processando..."
                    iErro = .CR_SetProgresso("", 0)
                End With
            Else
                With oProgresso
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False
                    .CR_iTituloJanela = "Exame Toxicológico Trabalhador (S-2221)"
                    .CR_iTituloProcesso = "Processando..."
                    iErro = .CR_SetProgresso("", 0)
                End With
            End If

            ' Walks all branches once only to count them for the progress bar, and then reopens
            ' the same set for the real work.
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = eStatus.Todos

            oFilial.TotalSet = True
            oFilial.MontaSet()
            iNumTotFil = 0
            Do While oFilial.Retorno = 0
                iNumTotFil = iNumTotFil + 1
                oFilial.LeProximo()
            Loop

            If iNumTotFil <> 0 Then
                ' Each processed branch adds an equal share to the bar: with 4 branches,
                ' dPercentual is 25, so the bar reads 75 after the third branch. When there are no
                ' branches, the loop below does not run.
                dPercentual = 100 / iNumTotFil
                iPosLin = 0
            End If

            ' Counts the selected persons found in this pass across all branches. It is used below
            ' to stop early when specific persons were selected.
            bNumItmPres = 0
            ' ReDim without Preserve clears the flags for each pass, so the early-stop count
            ' restarts for S-2221.
            ReDim bPesLido(UBound6(sCodPtcTmp, 1))

            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = eStatus.Todos

            oFilial.TotalSet = True
            oFilial.MontaSet()
            ' One query runs per branch. The base filter mteNroFilial equals the current branch,
            ' so when branches are selected, only the selected ones can return rows.
            Do While oFilial.Retorno = 0

                '================================================================
                'TP 68121 - A criação do arquivo deve ter o Atestado de Saúde Ocupacional (S-2220) e depois Exame Toxicológico (S-2221)
                'S-2220
                If X = 1 Then
                    'Ler Atestado de Saúde Ocupacional com o Indicador de Exportação
                    sPadSql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                    sPadSql = sPadSql & " EXAME_MEDICO_PESSOA.*, EXAME_MEDICO.*"
                    sPadSql = sPadSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                    sPadSql = sPadSql & " EXAME_MEDICO, EXAME_MEDICO_PESSOA"
                    ' Single quotes are doubled before values are placed inside quoted SQL
                    ' literals. Numeric values such as the branch number are appended as they are.
                    sPadSql = sPadSql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                    sPadSql = sPadSql & " AND mteNroFilial = " & oFilial.NroFilial
                    sPadSql = sPadSql & " AND mteCodPessoa =  pesCodPessoa"
                    sPadSql = sPadSql & " AND mteCodPessoa =  pfuCodPessoa"
                    sPadSql = sPadSql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                    sPadSql = sPadSql & " AND mteCandidato = 0"
                    sPadSql = sPadSql & " AND mteUltSituacao <> '3'"
                    sPadSql = sPadSql & " AND mteCodPessoa =  expCodPessoa"
                    ' CR_FormatData writes both interval ends in the syntax of the database class
                    ' in HSIS.BDClasse. Both bounds are inclusive.
                    sPadSql = sPadSql & " AND expDataExame >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                    sPadSql = sPadSql & " AND expDataExame <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
                    sPadSql = sPadSql & " AND expCodExameMedico =  exmCodExameMedico"
                    ' Only medical exams of type 1 that belong to the company in P_EmpExMed are
                    ' joined in this pass.
                    sPadSql = sPadSql & " AND exmCodEmpresa = '" & Replace(P_EmpExMed, "'", "''") & "'"
                    sPadSql = sPadSql & " AND exmTipoExame = 1"

                ElseIf X = 2 Then '================================================================
                    'Ler Exames Toxicológicos com o Indicador de Exportação
                    sPadSql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                    sPadSql = sPadSql & " RGL_HIST_EXM_CAGED.*"
                    sPadSql = sPadSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                    sPadSql = sPadSql & " RGL_HIST_EXM_CAGED"
                    sPadSql = sPadSql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                    sPadSql = sPadSql & " AND mteNroFilial = " & oFilial.NroFilial
                    sPadSql = sPadSql & " AND mteCodPessoa =  pesCodPessoa"
                    sPadSql = sPadSql & " AND mteCodPessoa =  pfuCodPessoa"
                    sPadSql = sPadSql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                    sPadSql = sPadSql & " AND mteCandidato = 0"
                    sPadSql = sPadSql & " AND mteUltSituacao <> '3'"
                    sPadSql = sPadSql & " AND mteCodPessoa =  rheCodPessoa"
                    sPadSql = sPadSql & " AND rheDataExame >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
                    sPadSql = sPadSql & " AND rheDataExame <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)

                End If

                ' Each selected list adds an IN clause built from indexes 1 onward. The first
                ' element opens the parenthesis and each later element adds a comma, so two
                ' branches 3 and 5 give " AND mteNroFilial In (3,5)".
                If lstDados(0).SelCount > 0 Then
                    For iCont = 1 To UBound6(iFilEmpTmp, 1)
                        If iCont = 1 Then
                            sPadSql = sPadSql & " AND mteNroFilial In (" & iFilEmpTmp(iCont)
                        Else
                            sPadSql = sPadSql & "," & iFilEmpTmp(iCont)
                        End If
                    Next iCont
                    sPadSql = sPadSql & ")"
                End If
                If lstDados(1).SelCount > 0 Then
                    For iCont = 1 To UBound6(sNivTmp, 1)
                        If iCont = 1 Then
                            sPadSql = sPadSql & " AND pfuCodLotacao In ('" & Replace(sNivTmp(iCont), "'", "''") & "'"
                        Else
                            sPadSql = sPadSql & ",'" & Replace(sNivTmp(iCont), "'", "''") & "'"
                        End If
                    Next iCont
                    sPadSql = sPadSql & ")"
                End If
                ' This clause has no SelCount guard, because sCatTmp is filled with every category
                ' when none is selected.
                For iCont = 1 To UBound6(sCatTmp, 1)
                    If iCont = 1 Then
                        sPadSql = sPadSql & " AND pesTipoPessoa In ('" & Replace(sCatTmp(iCont), "'", "''") & "'"
                    Else
                        sPadSql = sPadSql & ",'" & Replace(sCatTmp(iCont), "'", "''") & "'"
                    End If
                Next iCont
                sPadSql = sPadSql & ")"
                ' Person codes are numeric and are appended without quotes.
                If lstDados(3).SelCount > 0 Then
                    For iCont = 1 To UBound6(sCodPtcTmp, 1)
                        If iCont = 1 Then
                            sPadSql = sPadSql & " AND mteCodPessoa In (" & sCodPtcTmp(iCont)
                        Else
                            sPadSql = sPadSql & "," & sCodPtcTmp(iCont)
                        End If
                    Next iCont
                    sPadSql = sPadSql & ")"
                End If
                ' Rows are sorted by person and then by exam date, so all exams of one person
                ' arrive together in date order.
                If X = 1 Then
                    sPadSql = sPadSql & " ORDER BY mteCodPessoa ASC, expDataExame ASC"
                Else
                    sPadSql = sPadSql & " ORDER BY mteCodPessoa ASC, rheDataExame ASC"
                End If

                ' The recordset is opened on the shared connection and is closed at
                ' Proximo_Fil_Empresa, both on the empty path and after the last row.
                oRsSqlQry = HSIS.BDConexao.Execute(sPadSql, , 0)

                ' An empty result still goes through Proximo_Fil_Empresa, so the progress bar
                ' advances for branches without exams.
                If oRsSqlQry.EOF Then GoTo Proximo_Fil_Empresa

                Do While oRsSqlQry.EOF = False

                    ' Matches the row's person against the selected persons. A person is counted
                    ' only on their first row, however many exams or branches they have.
                    For iCont = 1 To UBound6(sCodPtcTmp, 1)
                        If sCodPtcTmp(iCont) = oRsSqlQry.Fields("mteCodPessoa").Value And Not bPesLido(iCont) Then
                            bPesLido(iCont) = True
                            bNumItmPres = bNumItmPres + 1
                        End If
                    Next iCont

                    ' The personal and functional data feed the CPF, NIS, name, category and
                    ' registration of the record. A failed lookup shows a message for that person
                    ' and skips only that row.
                    oCadPes.CR_iPessoaFisica = True
                    oCadPes.CR_EEMCodEmpresa = oFilial.CodEmpresa
                    oCadPes.CR_EEMCodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                    oCadPes.CR_BuscaDadosPessoais()
                    oCadPes.CR_BuscaDadosFuncionais()
                    If oCadPes.CR_oRetorno <> 0 Then
                        MsgBox6("Colaborador inexistente no cadastro! " & oRsSqlQry.Fields("mteNroMatrExterno").Value & "-" & oRsSqlQry.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRsSqlQry.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                        GoTo Proximo_Registro
                    End If

                    ' Only when the environment parameter is "2" are persons checked against the
                    ' eSocial register. A null tppESTipoVinculo is read as 0, so such persons are
                    ' checked too, while vinculo 3 is exempt.
                    If iIdentifAmbiente = "2" Then
                        If If(IsDBNull(oRsSqlQry.Fields("tppESTipoVinculo").Value), 0, oRsSqlQry.Fields("tppESTipoVinculo").Value) <> 3 Then 'Estatutário
                            If CR_f77VerificaCadeSocial(ByVal6(oCadPes.CR_PFICPFNumeroDigito)) = False Then
                                GoTo Proximo_Registro
                            End If
                        End If
                    End If


                    If X = 1 Then
                        '===========================1=============================
                        'ATESTADO DE SAÚDE OCUPACIONAL
                        With oSauASO
                            .CodEmpresa = oFilial.CodEmpresa
                            .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            .CodExameMedico = oRsSqlQry.Fields("expCodExameMedico").Value
                            .DataExame = oRsSqlQry.Fields("expDataExame").Value

                            .TotalSet = True
                            .MontaSetSauExames()
                            If .Retorno <> 0 Then
                                GoTo Proximo_Registro
                            End If

                        End With

                        ' Loads the evaluation for the same exam only to get the attending
                        ' doctor's code used below.
                        With oSauAvl
                            .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            .CodExameMedico = oRsSqlQry.Fields("expCodExameMedico").Value
                            .DataExame = oRsSqlQry.Fields("expDataExame").Value
                            .TotalSet = False
                            .MontaSet()

                        End With

                        'Atestado de Saúde Ocupacional S-2220
                        With oEsoMonitSau
                            .tpInscricao = Val(sTipoEmpresa)
                            ' The inscription number is derived from the inscription type, the
                            ' legal nature parameter and the company's CGC or CPF loaded before
                            ' the passes.
                            .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                            .DataGeracao = oDtGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito

                            ' CodPessoa takes the external registration number here, while
                            ' chvIdentificacao keeps the internal person code. The exam rows below
                            ' store the internal code in CodPessoa.
                            .CodPessoa = oRsSqlQry.Fields("mteNroMatrExterno").Value
                            .chvIdentificacao = oRsSqlQry.Fields("mteCodPessoa").Value
                            ' The matricula follows the global parameter. Type 3 joins the company
                            ' code with the person code padded to 12 digits, so company "01" and
                            ' person 345 give "01000000000345".
                            If iTipoMatricula = 1 Then
                                .matricula = oRsSqlQry.Fields("mteNroMatrExterno").Value
                            ElseIf iTipoMatricula = 2 Then
                                .matricula = oCadPes.CR_PFFNroRegistro
                            ElseIf iTipoMatricula = 3 Then
                                .matricula = oFilial.CodEmpresa & Format6(oRsSqlQry.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(oRsSqlQry.Fields("mteCodPessoa").Value)
                            End If
                            ' The & joins a "0" in front of the category text, so category 101 is
                            ' stored as "0101".
                            .ESTipoCategoria = 0 & oRsSqlQry.Fields("tppESTipoCategoria").Value
                            .ESTipoVinculo = oRsSqlQry.Fields("tppESTipoVinculo").Value
                            ' Both interval ends come from the form, and DtGeracao is set to the
                            ' final date of the interval.
                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                            .DtGeracao = txeDataFinal.FormattedText
                            .IndExportacao = "S"
                            .Exportado = ""

                            .Evento = "S-2220"
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1
                            .verProc = "Humanus_" & HSIS.VERSAO
                            .nomeTrab = oCadPes.CR_EEMNomeExtenso
                            .CodCateg = oCadPes.CR_PFUESCodCateg
                            .dtASO = oRsSqlQry.Fields("expDataExame").Value
                            ' Occupational exam codes 1 to 7 are mapped to the certificate types.
                            ' Any other code leaves tpASO holding the value already on
                            ' oEsoMonitSau.
                            Select Case oRsSqlQry.Fields("expTipoExameOcup").Value
                                Case 1
                                    .tpASO = 0 'Admissional
                                Case 2
                                    .tpASO = 9 'Retorno ao Trabalho
                                Case 3
                                    .tpASO = 1 'Mudança de Função
                                Case 4
                                    .tpASO = 2 'Periódico
                                Case 5
                                    .tpASO = 3 'Demissional
                                Case 6, 7
                                    .tpASO = 4 'OUTROS 
                            End Select

                            ' The doctor's opinion code is translated through the "PARECMED"
                            ' characteristic table, and Val turns the result into a number.
                            .resultadoASO = Val(oModObj.CR_fGetCodPteCarac("PARECMED", oRsSqlQry.Fields("expParecer").Value, 0))

                            ' The attending doctor's data is read under the exam company
                            ' P_EmpExMed, using the code taken from oSauAvl.
                            lCodMedAt = oSauAvl.CodMedico
                            .cpfMedicoAso = oModObj.CR_fGetCpfMedico(P_EmpExMed, lCodMedAt)
                            .nisMedicoAso = oModObj.CR_fGetNisMedico(P_EmpExMed, lCodMedAt)
                            .nomeMedico = oModObj.CR_fGetNomeMedico(P_EmpExMed, lCodMedAt)
                            .nrCRM = oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, lCodMedAt)
                            .ufCRM = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, lCodMedAt)

                            '///////////Médico Resp. do Programa de Medicina
                            lCodMedResp = oModObj.CR_f77BuscaMedicoResp(oFilial.CodEmpresa, oFilial.NroFilial)
                            ' The doctor responsible for the branch's medical programme is looked
                            ' up per branch, and that doctor's CPF, NIS, name and CRM fill the
                            ' monitoring-responsible fields.
                            bNomeMedResp = oModObj.CR_fGetNomeMedico(P_EmpExMed, lCodMedResp)
                            bCRMMedResp = oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, lCodMedResp)
                            bUFCRMMedResp = oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, lCodMedResp)

                            .cpfResponsavelMonit = oModObj.CR_fGetCpfMedico(P_EmpExMed, lCodMedResp)
                            .nisResponsavelMonit = oModObj.CR_fGetNisMedico(P_EmpExMed, lCodMedResp)
                            .nomeResponsavelMonit = bNomeMedResp
                            .nrCRMRespMonit = bCRMMedResp
                            .ufCRMRespMonit = bUFCRMMedResp


                            ' When BuscaRetificacao finds an earlier event, the record is marked
                            ' as a rectification (2) carrying the receipt left in sNroReciboBusca.
                            ' Otherwise it is an original (1) with an empty receipt.
                            bRetornoBusca = .BuscaRetificacao(sNroReciboBusca)
                            If bRetornoBusca = True Then
                                .indRetificacao = 2
                                .nrRecibo = sNroReciboBusca
                            Else
                                'Inclusão
                                .indRetificacao = 1 'Original
                                .nrRecibo = ""
                            End If

                            'Limpa dados complementares do Médico
                            .ExcluiVinc()

                            ' The return value of BuscaChave is ignored here, and the event is
                            ' saved on every run. The exam rows below, in contrast, are saved only
                            ' when their key is new.
                            .BuscaChave()

                            .nrReciboRetorno = ""
                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                            ' The counter grows before Salva, so it counts records sent to be
                            ' saved, and these counts feed the summary totals.
                            iNumRegS2220 = iNumRegS2220 + 1

                            .Salva(1)

                        End With

                        ' Writes the reference exam row of the certificate. The certificate date
                        ' and type are copied from the oEsoMonitSau record just built.
                        With oEsoMonitSauExames
                            .DataGeracao = oDtGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                            .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            .chvIdentificacao = oRsSqlQry.Fields("mteCodPessoa").Value
                            .matricula = oRsSqlQry.Fields("mteNroMatrExterno").Value
                            .dtASO = oEsoMonitSau.dtASO
                            .tpASO = oEsoMonitSau.tpASO

                            .codExame = oSauASO.CodExameMedico
                            .dtExame = oSauASO.DataExame
                            .descExame = oRsSqlQry.Fields("exmDenominacao").Value
                            .procRealizado = oRsSqlQry.Fields("expESProcRealizado").Value

                            ' Reads the person's exam detail for the observation text, the
                            ' reference sequence and the result flags. When it is not found, the
                            ' defaults set just below are kept: empty observations, ordemExame 0
                            ' and indResultado 0.
                            oExMdPes.CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            oExMdPes.CodExameMedico = oSauASO.CodExameMedico
                            oExMdPes.DataExame = oSauASO.DataExame
                            oExMdPes.TotalSet = False
                            oExMdPes.MontaSet(P_EmpExMed, "", 0, 0)

                            .ObsProc = ""
                            .ObsProc1 = ""
                            .ObsProc2 = ""
                            .ObsProc3 = ""
                            .ordemExame = 0
                            .indResultado = 0

                            If oExMdPes.Retorno = 0 Then

                                ' The observation text is split into four 250-character slices:
                                ' characters 1-250, 251-500, 501-750 and 751-1000. A 600-character
                                ' text fills the first three and leaves ObsProc3 empty, and
                                ' anything after character 1000 is dropped.
                                .ObsProc = Mid(oExMdPes.ObsProcMedTerap, 1, 250)
                                .ObsProc1 = Mid(oExMdPes.ObsProcMedTerap, 251, 250)
                                .ObsProc2 = Mid(oExMdPes.ObsProcMedTerap, 501, 250)
                                .ObsProc3 = Mid(oExMdPes.ObsProcMedTerap, 751, 250)
                                ' Only sequence 1 counts as the reference exam, and every other
                                ' sequence is stored as complementary.
                                .ordemExame = If(oExMdPes.ExameRefSeq = 1, 1, 2) '1-Referencia, 2-Complementar

                                'Resultado do Exame (Referência)
                                If oExMdPes.ResNorAlt = 1 Then
                                    .indResultado = 1 'Normal
                                ElseIf oExMdPes.ResNorAlt = 2 Then
                                    ' ResNorAlt 2 splits on ResEstAgr: 1 gives 3, and any other
                                    ' value gives 4. A ResNorAlt other than 1 or 2 gives 2.
                                    If oExMdPes.ResEstAgr = 1 Then
                                        .indResultado = 3 'Estável
                                    Else
                                        .indResultado = 4 'Agravado
                                    End If
                                Else
                                    .indResultado = 2 'Alterado
                                End If

                            End If

                            ' The exam row is saved only when its key is not found yet, so running
                            ' the same interval again does not duplicate exam rows.
                            If .BuscaChave() = False Then '-- CHAVE NÃO LOCALIZADA 
                                .Salva(1)
                            End If

                        End With

                        'EXAME COMPLEMENTAR
                        With oSauASO

                            ' Reopens the same exam set, this time to walk every row it holds and
                            ' pick out the complementary exams.
                            .CodEmpresa = oFilial.CodEmpresa
                            .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            .CodExameMedico = oRsSqlQry.Fields("expCodExameMedico").Value
                            .DataExame = oRsSqlQry.Fields("expDataExame").Value

                            .TotalSet = True
                            .MontaSetSauExames()

                            ' The loop ends once LeProximoSauExames sets a non-zero Retorno. Rows
                            ' whose TipoReg is not 3 are passed over.
                            Do While oSauASO.Retorno = 0
                                If .TipoReg = 3 Then

                                    ' Inside this nested With, the dot refers to
                                    ' oEsoMonitSauExames. This is why the complementary fields are
                                    ' read through an explicit oSauASO prefix.
                                    With oEsoMonitSauExames

                                        .DataGeracao = oDtGeracao
                                        .HoraGeracao = sHoraGeracao
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                        .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                                        .chvIdentificacao = oRsSqlQry.Fields("mteCodPessoa").Value
                                        .matricula = oRsSqlQry.Fields("mteNroMatrExterno").Value
                                        .dtASO = oEsoMonitSau.dtASO
                                        .tpASO = oEsoMonitSau.tpASO

                                        ' The complementary exam's own code, date, name and
                                        ' procedure replace those of the reference exam. The
                                        ' detail lookup and the result mapping then repeat the
                                        ' reference logic.
                                        .codExame = oSauASO.CodExameMedicoCompl
                                        .dtExame = oSauASO.DataExameCompl
                                        .descExame = oSauASO.DenomExame
                                        .procRealizado = oSauASO.ESprocRealizado


                                        oExMdPes.CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                                        oExMdPes.CodExameMedico = oSauASO.CodExameMedicoCompl
                                        oExMdPes.DataExame = oSauASO.DataExameCompl
                                        oExMdPes.TotalSet = False
                                        oExMdPes.MontaSet(P_EmpExMed, "", 0, 0)

                                        .ObsProc = ""
                                        .ObsProc1 = ""
                                        .ObsProc2 = ""
                                        .ObsProc3 = ""
                                        .ordemExame = 0
                                        .indResultado = 0

                                        If oExMdPes.Retorno = 0 Then

                                            .ObsProc = Mid(oExMdPes.ObsProcMedTerap, 1, 250)
                                            .ObsProc1 = Mid(oExMdPes.ObsProcMedTerap, 251, 250)
                                            .ObsProc2 = Mid(oExMdPes.ObsProcMedTerap, 501, 250)
                                            .ObsProc3 = Mid(oExMdPes.ObsProcMedTerap, 751, 250)
                                            .ordemExame = If(oExMdPes.ExameRefSeq = 1, 1, 2) '1-Referencia, 2-Complementar
                                            'Resultado do Exame (Referência)
                                            If oExMdPes.ResNorAlt = 1 Then
                                                .indResultado = 1 'Normal
                                            ElseIf oExMdPes.ResNorAlt = 2 Then
                                                If oExMdPes.ResEstAgr = 1 Then
                                                    .indResultado = 3 'Estável
                                                Else
                                                    .indResultado = 4 'Agravado
                                                End If
                                            Else
                                                .indResultado = 2 'Alterado
                                            End If

                                        End If

                                        If .BuscaChave() = False Then '-- CHAVE NÃO LOCALIZADA 
                                            .Salva(1)
                                        End If

                                    End With

                                End If

                                ' Advancing the exam set inside the loop is what lets the loop
                                ' end, since Retorno changes only here.
                                oSauASO.LeProximoSauExames()

                            Loop

                        End With

                    ElseIf X = 2 Then

                        '=============================2===========================
                        'EXAME TOXICO
                        'Exame Toxicológicos S-2221
                        With oHstExameCAGED
                            ' Loads the toxicological exam history by person and occurrence date,
                            ' with an empty occurrence code. Its fields fill the laboratory,
                            ' doctor and refusal data of the S-2221 record.
                            .CodPessoa = oRsSqlQry.Fields("mteCodPessoa").Value
                            .DataOcorrencia = oRsSqlQry.Fields("rheDataOcorrencia").Value
                            .Ocorrencia = ""
                            .TotalSet = False
                            .MontaSet()
                        End With

                        With oEsoExameToxTrab
                            .tpInscricao = Val(sTipoEmpresa)
                            .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
                            .DataGeracao = oDtGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = oCadPes.CR_PFIPISNumeroDigito

                            .CodPessoa = oRsSqlQry.Fields("mteNroMatrExterno").Value
                            .chvIdentificacao = oRsSqlQry.Fields("mteCodPessoa").Value
                            If iTipoMatricula = 1 Then
                                .matricula = oRsSqlQry.Fields("mteNroMatrExterno").Value
                            ElseIf iTipoMatricula = 2 Then
                                .matricula = oCadPes.CR_PFFNroRegistro
                            ElseIf iTipoMatricula = 3 Then
                                .matricula = oFilial.CodEmpresa & Format6(oRsSqlQry.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(oRsSqlQry.Fields("mteCodPessoa").Value)
                            End If
                            .ESTipoCategoria = 0 & oRsSqlQry.Fields("tppESTipoCategoria").Value
                            .ESTipoVinculo = oRsSqlQry.Fields("tppESTipoVinculo").Value
                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                            .DtGeracao = txeDataFinal.FormattedText
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-2221"
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1
                            .verProc = "Humanus_" & HSIS.VERSAO
                            .nomeTrab = oCadPes.CR_EEMNomeExtenso
                            .CodCateg = oCadPes.CR_PFUESCodCateg
                            .dtASO = oRsSqlQry.Fields("rheDataExame").Value
                            ' In this pass the certificate date is the exam date of the history
                            ' row, and the type is fixed as admissional.
                            .tpASO = 0 'Admissional
                            .dtExameTox = oHstExameCAGED.DataExame
                            .CnpjLabTox = oHstExameCAGED.CNPJLab
                            .CodSeqlExameTox = oHstExameCAGED.CodSeqlExame
                            .nomeMedTox = oHstExameCAGED.NmMedico
                            .nrCrmTox = oHstExameCAGED.CRM
                            .ufCrmTox = oHstExameCAGED.ufCRM
                            ' Only a refusal flag of "1" becomes "S", and any other value,
                            ' including an empty one, becomes "N".
                            .indRecusa = If(oHstExameCAGED.IndRecusa = "1", "S", "N")

                            ' Follows the same rectification rule as S-2220: a previous receipt
                            ' turns the record into type 2 carrying that receipt.
                            bRetornoBusca = .BuscaRetificacao(sNroReciboBusca)
                            If bRetornoBusca = True Then
                                .indRetificacao = 2
                                .nrRecibo = sNroReciboBusca
                            Else
                                'Inclusão
                                .indRetificacao = 1 'Original
                                .nrRecibo = ""
                            End If

                            'Limpa dados complementares do Médico
                            .ExcluiVinc()

                            .BuscaChave()
                            .nrReciboRetorno = ""
                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                            ' Like the S-2220 counter, this one is incremented before Salva for
                            ' each record reaching this point.
                            iNumRegS2221 = iNumRegS2221 + 1

                            .Salva(1)
                        End With

                    End If
' Rows skipped for a missing person, a failed register check or a missing exam set land here, so
' the next row is read without writing anything.
Proximo_Registro:
                    oRsSqlQry.MoveNext()
                Loop

Proximo_Fil_Empresa:
                ' Closes the branch's recordset and advances the bar by one branch share, under
                ' the title of the current pass.
                oRsSqlQry.Close()
                iPosLin = iPosLin + 1
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                If X = 1 Then
                    oProgresso.CR_SetProgresso("Atestado de Saúde Ocupacional (S-2220)...", iPosLin * dPercentual)
                Else
                    oProgresso.CR_SetProgresso("Exame Toxicológico do Trabalhador (S-2221)...", iPosLin * dPercentual)
                End If
                ' When persons were selected and the persons found equal their count, the remaining
                ' branches are skipped and the bar is set to 100. With no persons selected,
                ' UBound6 is 0, so the bar is never forced to 100 early.
                If bNumItmPres <> 0 And bNumItmPres = UBound6(sCodPtcTmp, 1) Then
                    If X = 1 Then
                        oProgresso.CR_SetProgresso("Atestado de Saúde Ocupacional (S-2220)...", 100)
                    Else
                        oProgresso.CR_SetProgresso("Exame Toxicológico do Trabalhador (S-2221)...", 100)
                    End If
                    ' Leaving the branch loop here also skips LeProximo and DoEvents6. The next
                    ' pass then reopens the branch set from the start.
                    Exit Do
                End If
                ' Moves to the next branch, and DoEvents6 lets the form process pending events
                ' between branches.
                oFilial.LeProximo()

                'Permitir controlar o Botão Cancelar
                DoEvents6()

            Loop
        Next X
        ' The competence is the year followed by the two-digit month of the initial date, so month
        ' 3 ends in "03".
        txeCompet.Text = ""
        txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#", 0, 0)

        ' The generation stamp is logged only when at least one record was counted, while the
        ' totals below are written in every case.
        If (iNumRegS2220 + iNumRegS2221) <> 0 Then
            'Log de Resumo da Geração
            oResumo.CR_GravaTexto("Geração " & oDtGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros S-2220...........: " & iNumRegS2220)
        oResumo.CR_GravaTexto("Total de Registros S-2221...........: " & iNumRegS2221)
        ' In VB, + binds tighter than &, so the two counters are added before the concatenation: 3
        ' and 2 print as 5, not 32.
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iNumRegS2220 + iNumRegS2221)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

        ' Shows the summary and then drops the object; the next run creates a fresh one.
        oResumo.CR_ExibeResumo(True)
        If hArq <> 0 Then FileClose6(hArq)
        oResumo = Nothing

' Reached after a normal run, after the early GoTo jumps, and by Resume from the error label. It
' restores the button, the progress window and the cursor in each case.
Exit_cmdAtualizacao_Click_Error:

        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' X tells which pass raised the error: 1 or 2 picks the pass title, and 0 before the passes or 3
' after them falls to the general title.
Erro_Atualizacao_S2220_S2221:
        'No caso de erro...
        If X = 1 Then
            iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atestado de Saúde Ocupacional (S-2220)", 0)
        ElseIf X = 2 Then
            iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exame Toxicológico do Trabalhador (S-2221)", 0)
        Else
            iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Crítica", 0)
        End If
        ' Resuming at the exit label clears the error and runs the same cleanup as a normal end.
        Resume Exit_cmdAtualizacao_Click_Error
        Resume

    End Sub
#End Region

End Class
