' Builds the S-1202 remuneration records for the competence typed on the form, and saves them
' through a set of event objects. It first checks the filters and the payroll grid, then reads
' company, branch and global parameters. It then selects the distinct worker CPFs whose payroll
' headers match the marked payrolls and the list filters. For each CPF it finds the active person
' or persons and saves the event header (oEsoS1202Rem) with any judicial-process rows. It then
' saves one payment-receipt row per current payroll header, with its rubric items, plus rows for
' earlier-period pay tied to agreements. Item rows come either from the payroll detail table or
' from the cost-centre apportionment table, depending on branch parameter 650. Form-level objects
' and strings carry state between these steps, so each object's fields must be filled before its
' Salva or SalvaDireto call.
Imports ADODB

Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Click handler that runs the whole generation in one pass. Nothing is written until all
    ''' parameter checks pass. When CR_f77CtrGerEventoPrevio returns True for "S-1202", the work is
    ''' skipped by jumping straight to the L0 cleanup, which runs even though nothing has been
    ''' started yet.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim sSQL As String = ""

        ' Any runtime error from here on jumps to TrataErro, which shows it and resumes at L0. The
        ' Exit Sub checks before the hourglass is set leave the button and cursor as they were, so
        ' they need no cleanup.
        On Error GoTo TrataErro

        ' Without the access privilege the handler returns silently; no message is shown here.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAcessar, 0) Then
            Exit Sub
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-1202") Then
            GoTo L0
        End If

        ' Recordset roles: RsC drives the loop over CPFs, and RsE holds the current-period payroll
        ' headers of one CPF. RsH holds agreement groups for earlier periods, RsF their original
        ' competences, and RsRem the earlier-period headers. RsRat holds branch/cost-centre pairs,
        ' RsG1 the GPS and branch row for one pair, and RsDetPer the rubric lines of one header.
        Dim RsC As ADODB.Recordset
        Dim RsE As ADODB.Recordset
        Dim RsF As ADODB.Recordset
        Dim RsH As ADODB.Recordset
        Dim RsRem As ADODB.Recordset
        Dim RsG1 As ADODB.Recordset
        Dim RsRat As ADODB.Recordset
        Dim RsDetPer As ADODB.Recordset

        ' The four filter arrays are used from index 1; element 0 is only the slot left by the
        ' first ReDim. The SQL loops below therefore run from 1 to UBound, and an UBound of 0
        ' means the filter is empty.
        Dim iFilialSelecionada() As Short
        Dim iCont, iCont2, iCont3, iContFolhas, iPos, iResp, iTpFolha As Short
        Dim sMens As String = ""
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim iTotalReg As Integer
        Dim vLotacao() As String
        Dim vTpPessoa() As String
        Dim vMatricula() As Integer
        Dim sNrReciboAnt As String = ""
        Dim sCpfTrab As String = ""
        Dim iIndApuracao As Short
        Dim dPerApuracao As String = ""
        Dim sCompet As String = ""
        Dim iCompet As Integer
        ' iCont6 counts the CPFs in the driver query and iCont7 counts those processed, for the
        ' progress bar.
        Dim iCont6, iCont7 As Integer
        Dim dFatorCalc As Double
        Dim iCodPessoaAtiva As Integer
        Dim sCodPessoasAtiva As String = ""
        Dim vPessoas() As String
        Dim sCodFolha1 As String = ""
        Dim sTipoFolhaSecund1 As String = ""
        Dim CW, dValUnit As Double
        Dim sChaveLocal As String = ""
        Dim dDtInic As Object = Nothing
        Dim dDtFim As Object
        Dim iAnoCompetInd, iMesCompetInd, iUltimoDia As Short
        Dim iArquivo As Short
        Dim sSQLSelect As String = ""
        Dim sSQLFrom As String = ""
        Dim sSQLFromParam As String = ""
        Dim sSQLWhere As String = ""
        Dim sSQLJoin As String = ""
        Dim sSQLParam As String = ""
        Dim sSQLFiltro As String = ""
        Dim sSQLOrdem As String = ""
        Dim sSQLPensao As String = ""

        If iArquivo <> 0 Then
            VBLibrary.VB6FileMethods.FileClose6(iArquivo)
        End If

        ' The summary manager is recreated on every click, so each run writes a fresh header. The
        ' Arquivo line is built as temp dir + "Log_S1202_" + the station number left-padded to
        ' four digits; station 7 gives Log_S1202_0007.txt.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1202_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeNumerico
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1202"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1202_" & Microsoft.VisualBasic.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' FolhaAberta is a form-level flag. It is cleared here so that only the grid scan below
        ' can set it.
        FolhaAberta = False

        ' The competence is checked only when the text has exactly 6 characters. sCompet is
        ' rebuilt from the first four and last two characters, so "202405" stays "202405". A
        ' nonzero result from CR_fValidaCompetencia shows message 535 and stops. sCompet is
        ' overwritten again once the apportionment type is known.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            sCompet = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & Microsoft.VisualBasic.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        ' Each selected branch entry contributes the text before its first "-", read with Val; an
        ' entry "12 - Centro" gives 12. Branches stay numeric because they go unquoted into the
        ' fihNroFilial IN list.
        ReDim Preserve iFilialSelecionada(0)
        If lstDados(0).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(0).ListCount - 1 Step 1
                If lstDados(0).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve iFilialSelecionada(iCont2)
                    iFilialSelecionada(iCont2) = Val(Trim(Microsoft.VisualBasic.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-") - 1)))
                End If
            Next iCont
        End If

        ' Cost-centre codes are kept as trimmed strings, because the fihCodLotacao IN list quotes
        ' each one.
        ReDim Preserve vLotacao(0)
        If lstDados(1).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(1).ListCount - 1 Step 1
                If lstDados(1).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve vLotacao(iCont2)
                    vLotacao(iCont2) = Trim(Microsoft.VisualBasic.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-") - 1))
                End If
            Next iCont
        End If

        ' When no person type is selected, every entry in the list is taken. The fihTipoPessoa IN
        ' filter is therefore added whenever the list has any entries, and is left out only for an
        ' empty list.
        ReDim Preserve vTpPessoa(0)
        If lstDados(2).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(2).ListCount - 1 Step 1
                If lstDados(2).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve vTpPessoa(iCont2)
                    vTpPessoa(iCont2) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
                End If
            Next iCont
        Else
            iCont2 = 0
            For iCont = 0 To lstDados(2).ListCount - 1 Step 1
                iCont2 = iCont2 + 1
                ReDim Preserve vTpPessoa(iCont2)
                vTpPessoa(iCont2) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
            Next iCont
        End If


        ' Each selected entry is read as the number in its last 10 characters; an entry ending in
        ' "0000001234" gives 1234. These values are later compared with fihCodPessoa.
        ReDim Preserve vMatricula(0)
        If lstDados(3).SelCount > 0 Then
            iCont2 = 0
            For iCont = 0 To lstDados(3).ListCount - 1 Step 1
                If lstDados(3).Selected(iCont) Then
                    iCont2 = iCont2 + 1
                    ReDim Preserve vMatricula(iCont2)
                    vMatricula(iCont2) = Val(Microsoft.VisualBasic.Right(lstDados(3).List(iCont), 10))
                End If
            Next iCont
        End If

        ' One of the two apportionment options (monthly or 13th salary) must be chosen; otherwise
        ' nothing runs.
        If Not opTpApur(0).Value And Not opTpApur(1).Value Then
            VBLibrary.VB6Methods.MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Monthly: sCompet is the filter text, the indicator is 1 and the period is "YYYY-MM", so
        ' 202405 gives "2024-05". 13th salary: sCompet is the year followed by "13", the indicator
        ' is 2 and the period is the year, so 202405 gives "202413" and "2024". iCompet is the
        ' numeric form, stamped on every record of the run.
        If opTpApur(0).Value Then
            sCompet = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)
            iIndApuracao = 1
            dPerApuracao = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & "-" & Microsoft.VisualBasic.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
        Else
            sCompet = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & "13"
            iIndApuracao = 2
            dPerApuracao = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4)
        End If
        iCompet = CInt(sCompet)

        ' First grid pass. The first argument Val(6 & iIndApuracao) is 61 for monthly and 62 for
        ' 13th salary, and the payroll code is the first two and last two characters of column 0.
        ' For rows where CR_f77GetFolhaProcesso does not return 2, column 6 decides the flag. Text
        ' starting with "1" leaves FolhaAberta as it was; anything else sets it to True.
        iContFolhas = 0
        For iCont = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iCont
            grCot.Col = 0
            If grCot.Text <> "" Then
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iIndApuracao), "000", Microsoft.VisualBasic.Left(grCot.Text, 2) & Microsoft.VisualBasic.Right(grCot.Text, 2)) <> 2 Then
                    grCot.Col = 6
                    If Microsoft.VisualBasic.Left(grCot.Text, 1) = "1" Then
                        If Not FolhaAberta Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
                End If
            End If
        Next iCont

        ' The open-payroll stop is bypassed when the application path ends in "2.4\PRJ"; in every
        ' other location, one open payroll blocks the run.
        If Microsoft.VisualBasic.Right(VisualBasic6_Support.App6.Path, 7) <> "2.4\PRJ" Then
            If FolhaAberta Then
                VBLibrary.VB6Methods.MsgBox6("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
        End If

        ' Consiste se todas as folhas assinaladas no Cadastro de Folhas da competência estão no evento. Só emite alerta.
        iContFolhas = 0
        ' Second pass. Rows whose column 2 holds the picOk picture are collected into the
        ' form-level arrays vtCodFolha, vtCompetFolha, vtDtInicVigencia, vtDtFimVigencia, vtTpFol
        ' and vtCaracFolha, all sharing the index iContFolhas from 1. Each ReDim Preserve sets the
        ' arrays to exactly iContFolhas. Their UBound therefore equals the number of marked rows,
        ' even when an earlier run left them larger.
        For iCont = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iCont
            grCot.Col = 2
            ' Is compares object references, so a row counts as marked only when its cell holds
            ' the same picture object as picOk.
            If grCot.CellPicture Is picOk.Picture Then
                iContFolhas = iContFolhas + 1
                ReDim Preserve vtCodFolha(iContFolhas)
                ReDim Preserve vtCompetFolha(iContFolhas)
                ReDim Preserve vtDtInicVigencia(iContFolhas)
                ReDim Preserve vtDtFimVigencia(iContFolhas)
                ReDim Preserve vtTpFol(iContFolhas)
                ReDim Preserve vtCaracFolha(iContFolhas)

                grCot.Col = 0
                iPos = InStr(grCot.Text, ".")
                ' The code is the text before the first "." plus the last two characters, so
                ' "001.05" becomes "00105". The competence comes from the start date in column 3,
                ' as the year followed by the two-digit month, for example "202405".
                vtCodFolha(iContFolhas) = Microsoft.VisualBasic.Left(grCot.Text, iPos - 1) & Microsoft.VisualBasic.Right(grCot.Text, 2)

                grCot.Col = 3
                vtDtInicVigencia(iContFolhas) = grCot.Text
                vtCompetFolha(iContFolhas) = Year(CDate(grCot.Text)) & VBLibrary.VB6Methods.Format6(Month(CDate(grCot.Text)), "0#")

                grCot.Col = 4
                vtDtFimVigencia(iContFolhas) = grCot.Text

                grCot.Col = 5
                ' A payroll type of 2, kept in vtTpFol, later drops the start and end date
                ' conditions from the SQL payroll filter. The characteristic number is derived
                ' from the column 5 text together with that type.
                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iContFolhas))
                vtTpFol(iContFolhas) = iTpFolha
                vtCaracFolha(iContFolhas) = CR_fCaracFolhaNum(grCot.Text, iTpFolha)

                ' A marked row for which CR_f77GetFolhaProcesso returns 2 asks for confirmation.
                ' No stops the run and Yes carries on; the row stays in the arrays either way.
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iIndApuracao), "000", vtCodFolha(iContFolhas)) = 2 Then
                    grCot.Col = 0
                    sCodFolha1 = grCot.Text
                    grCot.Col = 1
                    sTipoFolhaSecund1 = grCot.Text
                    sMens = "A folha " & sCodFolha1 & " - " & sTipoFolhaSecund1 & " NÃO está assinalada no Cadastro de Folhas"
                    sMens = sMens & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    If VBLibrary.VB6Methods.MsgBox6(sMens, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
                        ' Não faz nada
                    Else
                        Exit Sub
                    End If
                End If
            Else
                ' An unmarked row for which the same call returns 1 asks the reverse question.
                ' Again only No stops the run, and the row is not added to the arrays.
                grCot.Col = 0
                If grCot.Text <> "" Then
                    iPos = InStr(grCot.Text, ".")
                    sCodFolha1 = Microsoft.VisualBasic.Left(grCot.Text, iPos - 1) & Microsoft.VisualBasic.Right(grCot.Text, 2)
                    If oModObj.CR_f77GetFolhaProcesso(Val(6 & iIndApuracao), "000", sCodFolha1) = 1 Then
                        grCot.Col = 0
                        sCodFolha1 = grCot.Text
                        grCot.Col = 1
                        sTipoFolhaSecund1 = grCot.Text
                        sMens = "A folha " & sCodFolha1 & " - " & sTipoFolhaSecund1 & " está assinalada no Cadastro de Folhas"
                        sMens = sMens & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                        If VBLibrary.VB6Methods.MsgBox6(sMens, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
                            ' Não faz nada
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next iCont

        ' With no marked payroll, message 267 is shown and the run stops. This keeps the payroll
        ' OR-group below from being empty.
        If iContFolhas = 0 Then
            oErr.CR_Msg(267, 16, "Crítica")
            Exit Sub
        End If

        ' The year and month are converted implicitly to Short. dDtInic is the first day of the
        ' competence in dd/mm/yyyy form, so 202402 gives "01/02/2024". dDtFim uses the day
        ' returned by CR_fUltimoDiaMes, for example "29/02/2024" when it returns 29.
        iAnoCompetInd = Microsoft.VisualBasic.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4)
        iMesCompetInd = Microsoft.VisualBasic.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2)
        dDtInic = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMesCompetInd, "0#") & "/" & iAnoCompetInd, "dd/mm/yyyy")
        iUltimoDia = oLib.CR_fUltimoDiaMes(iMesCompetInd, iAnoCompetInd)
        dDtFim = VBLibrary.VB6Methods.Format6(iUltimoDia & "/" & VBLibrary.VB6Methods.Format6(iMesCompetInd, "0#") & "/" & iAnoCompetInd, "dd/mm/yyyy")
        ' Busy-waits until Timer6 is more than one second past CW, or wraps at midnight, before
        ' the generation date and time are taken.
        CW = VBLibrary.VB6Methods.Timer6()
        Do Until VBLibrary.VB6Methods.Timer6() > (CW + 1) Or VBLibrary.VB6Methods.Timer6() < CW
        Loop

        ' This date and time, taken after the wait, are stamped on every record written in this
        ' run.
        dDataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
        sHoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        iTotalReg = 0

        ' A nonzero CR_Retorno from the company lookup jumps to L0 without a message. sTipoEmpresa
        ' later chooses between the branch CNPJ and CPF and feeds tpInscricao.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo L0
            End If

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Company eSocial parameter 1 names the responsible branch. Val turns a missing or
        ' non-numeric value into 0, which stops the run.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' With company type 1 the full CGC of the responsible branch is used, and otherwise its
        ' CPF. If the branch lookup fails, sNrInEmpresa keeps whatever value it already had.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos
        oFilial.TotalSet = False
        oFilial.MontaSet()
        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        ' Branch parameter 1 gives dtIniValidade as is. lCompetIniVal is built as a number from
        ' its first four and last two characters.
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            lCompetIniVal = CInt(Microsoft.VisualBasic.Left(oParFil.FilConteudoParam, 4) & Microsoft.VisualBasic.Right(oParFil.FilConteudoParam, 2))
        End If

        ' Branch parameter 20 is the legal-nature value. ESO_NrInsc_NatJur later uses it to form
        ' nrInscricao.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp ' eSocial
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp ' eSocial
        ' Branch parameter 630 is mandatory. Its value is compared later with "2", which adds the
        ' registration check, and with "3", which sets a fixed test receipt.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
            Exit Sub
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp ' eSocial
        ' Branch parameter 650 chooses where the rubric items come from. A value of 1 reads
        ' FICHAFINANC_DETALHE, 2 is rejected, 0 or a missing value stops the run, and any other
        ' value uses the RATEIO_LOTAC apportionment path. iMetodoRateio, shown in the rejection
        ' message, also chooses the GPS lookup in that path.
        oParFil.FilNroSequencial = 650
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            idUtlFichaRateio = Val(oParFil.FilConteudoParam)
        End If

        If idUtlFichaRateio = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        If idUtlFichaRateio = 2 Then
            VBLibrary.VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Global parameter 1 sets iTipoMatricula. 1 takes the external registration, 2 the
        ' registration number, and 3 the company code plus the person code padded to 12 digits.
        ' With 3, company "01" and person 345 give "01000000000345"; any other value calls
        ' CR_f77GetMatrESocial.
        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        ' From here on, every path, including errors and a normal finish, passes L0. L0 restores
        ' the cursor and the button.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        cmdAtualizacao.Enabled = False

        ' Driver query: the distinct CPFs of non-candidate people with payroll headers in the
        ' filter competence. Each person must have no rescission date, or one earlier than the
        ' first day of the competence.
        sSQLSelect = "SELECT Distinct pfiCPFNumeroDigito"
        sSQLFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
        sSQLFrom = sSQLFrom & " FICHAFINANC_HEADER, TIPOFOLHA"
        sSQLWhere = " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSQLWhere = sSQLWhere & " AND fihCodPessoa =  pfiCodPessoa"
        sSQLWhere = sSQLWhere & " AND fihCodPessoa =  pffCodPessoa"
        sSQLWhere = sSQLWhere & " AND mteCandidato = 0"
        sSQLWhere = sSQLWhere & " AND  (pffDtRescisao Is Null"
        sSQLWhere = sSQLWhere & " OR  (pffDtRescisao < " & oLib.CR_FormatData(dDtInic, HSIS.BDClasse) & "))"
        sSQLWhere = sSQLWhere & " AND mteCodEmpresa = fihCodEmpresa"
        sSQLWhere = sSQLWhere & " AND mteCodPessoa =  fihCodPessoa"
        sSQLWhere = sSQLWhere & " AND fihTipoFolhaSecund = tflCodFolha"
        ' The competence is compared as a number, so the filter text must convert with CLng.
        sSQLWhere = sSQLWhere & " AND fihDataCompet = " & CLng(oModObj.GetTextBoxValue(txeCompetFiltro))
        ' Builds one OR-group over the marked payrolls. The first payroll opens " AND ((" and each
        ' later one adds " OR (", and the closing ")" is added after the loop. Type-2 payrolls
        ' match on code and characteristic only; the others must also match the start and end
        ' dates exactly. Two payrolls give AND ((A...) OR (B...)).
        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    sSQLWhere = sSQLWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSQLWhere = sSQLWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sSQLWhere = sSQLWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSQLWhere = sSQLWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQLWhere = sSQLWhere & ") "
        End If

        ' sSQLPensao repeats the company, competence and payroll OR-group without the person joins
        ' or list filters. It is passed as text to CR_f77BuscaCodPessoaAtivaFFPeloCPF.
        sSQLPensao = ""
        sSQLPensao = sSQLPensao & " AND fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSQLPensao = sSQLPensao & " AND fihDataCompet = " & CLng(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro))
        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iCont = 1 Then
                If vtTpFol(iCont) <> 2 Then
                    sSQLPensao = sSQLPensao & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSQLPensao = sSQLPensao & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            Else
                If vtTpFol(iCont) <> 2 Then
                    sSQLPensao = sSQLPensao & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "' AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iCont), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iCont), HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                Else
                    sSQLPensao = sSQLPensao & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iCont) & "'" & " AND fihCaracFolha = " & vtCaracFolha(iCont) & ")"
                End If
            End If
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQLPensao = sSQLPensao & ") "
        End If

        ' Selected branches become an unquoted IN list; branches 1 and 3 give " AND fihNroFilial
        ' In (1,3)".
        If lstDados(0).SelCount > 0 Then
            For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(iFilialSelecionada, 1)
                If iCont = 1 Then
                    sSQLWhere = sSQLWhere & " AND fihNroFilial In (" & iFilialSelecionada(iCont)
                Else
                    sSQLWhere = sSQLWhere & "," & iFilialSelecionada(iCont)
                End If
            Next iCont
            sSQLWhere = sSQLWhere & ")"
        End If

        ' Selected cost centres become a quoted IN list, such as " AND fihCodLotacao In
        ' ('A','B')".
        If lstDados(1).SelCount > 0 Then
            For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vLotacao, 1)
                If iCont = 1 Then
                    sSQLWhere = sSQLWhere & " AND fihCodLotacao In ('" & vLotacao(iCont) & "'"
                Else
                    sSQLWhere = sSQLWhere & ",'" & vLotacao(iCont) & "'"
                End If
            Next iCont
            sSQLWhere = sSQLWhere & ")"
        End If

        ' Person types are always applied when the array has entries; because of how the array was
        ' filled, that covers "all types" when nothing was selected.
        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vTpPessoa, 1)
            If iCont = 1 Then
                sSQLWhere = sSQLWhere & " AND fihTipoPessoa In ('" & vTpPessoa(iCont) & "'"
            Else
                sSQLWhere = sSQLWhere & ",'" & vTpPessoa(iCont) & "'"
            End If
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vTpPessoa, 1) > 0 Then
            sSQLWhere = sSQLWhere & ")"
        End If

        ' Se filto por matricula
        If lstDados(3).SelCount > 0 Then
            ' The numbers taken from the list are matched against fihCodPessoa, not against a
            ' registration column.
            For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vMatricula, 1)
                If iCont = 1 Then
                    sSQLWhere = sSQLWhere & " AND fihCodPessoa In (" & vMatricula(iCont)
                Else
                    sSQLWhere = sSQLWhere & "," & vMatricula(iCont)
                End If
            Next iCont
            sSQLWhere = sSQLWhere & ")"
        End If

        ' Sorting by CPF gives a stable processing order. The later header query uses the same
        ' leading key.
        sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC"

        ' This first run of the query only tests for an empty result. With no CPFs, message 289 is
        ' shown and the run goes to L0.
        RsC = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLOrdem)
        If RsC.EOF Then
            oErr.CR_Msg(289, 16, "Crítica")
            GoTo L0
        End If

        ' The progress window cannot be interrupted, so a started run continues to the end or
        ' until an error.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Remuneração do Trabalhador RPPS (S-1202)"
            .CR_iTituloProcesso = "Processando..."
            iCont3 = .CR_SetProgresso("", 0)
        End With

        ' The CPFs are counted by walking the recordset. The query is then run again at the next
        ' Execute, because ADO's Connection.Execute returns a forward-only cursor by default. With
        ' 40 CPFs dFatorCalc is 100 / 40 = 2.5 points per CPF. The count cannot be zero here,
        ' because the empty case already left at the EOF test.
        iCont6 = 0
        While Not RsC.EOF
            iCont6 = iCont6 + 1
            RsC.MoveNext()
        End While
        If iCont6 <> 0 Then
            dFatorCalc = 100 / iCont6
            iCont7 = 0
        End If
        iCont7 = 0

        RsC = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLOrdem)
        While Not RsC.EOF

            ' "" & turns a Null CPF into an empty string. Blank CPFs go straight to L1, which only
            ' advances the progress bar and the cursor.
            sCpfTrab = "" & RsC.Fields("pfiCPFNumeroDigito").Value

            If Trim(sCpfTrab) = "" Then
                GoTo L1
            End If

            ' The header object is refilled field by field for every CPF. Values not set on a
            ' given path are left over from the previous CPF.
            With oEsoS1202Rem
                .DataGeracao = dDataGeracao
                .HoraGeracao = sHoraGeracao
                .CodEmpresa = HSIS.CodEmpresa
                .Competencia = iCompet
                .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                ' The code then reads iCodPessoaAtiva and sCodPessoasAtiva as filled by this call.
                ' A result of 0 clears the header and skips the CPF, and 1 takes the single-person
                ' path. Any other nonzero result takes the comma-separated list path.
                iResp = oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(RsC.Fields("pfiCPFNumeroDigito").Value, sSQLPensao, iCodPessoaAtiva, sCodPessoasAtiva)
                If iResp <> 0 Then
                    ' Personal and functional data are loaded for iCodPessoaAtiva before the
                    ' branch on iResp, so branch, NIS and name come from that person on both
                    ' nonzero paths.
                    With F_LEGAIS.oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        .CR_EEMCodPessoa = iCodPessoaAtiva
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                    End With

                    .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                    .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                    ' The name is passed through ESO_Valida_Texto with a limit of 60 characters.
                    .nomeTrab = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)

                    ' oTpPess is loaded once per CPF, from the active person's type. Its
                    ' ESTipoVinculo is reused later for every payroll row of the CPF, including
                    ' the earlier-period rows.
                    With oTpPess
                        .SetTotal = False
                        .CodTipoPessoa = F_LEGAIS.oCadPes.CR_PESTipoPessoa
                        .MontaSet()
                    End With

                    ' In environment "2", a worker whose link type is not 3 must pass
                    ' CR_f77VerificaCadeSocial for the CPF; otherwise the CPF is skipped before
                    ' anything is saved.
                    If iIdentifAmbiente = "2" Then
                        If oTpPess.ESTipoVinculo <> 3 Then
                            If Not CR_f77VerificaCadeSocial(sCpfTrab) Then
                                GoTo L1
                            End If
                        End If
                    End If

                    ' Single person: CodPessoa takes the registration number and chvIdentificacao
                    ' the person code. In the fourth matricula case, a link type other than 1
                    ' blanks the matricula to 0 or "", depending on I_TpMatrESocial.
                    If iResp = 1 Then
                        .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                        If iTipoMatricula = 1 Then
                            .matricula = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                        ElseIf iTipoMatricula = 2 Then
                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & VBLibrary.VB6Methods.Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000")
                        Else
                            .matricula = oModObj.CR_f77GetMatrESocial(VBLibrary.VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
                            If oTpPess.ESTipoVinculo <> 1 Then
                                If I_TpMatrESocial = 1 Then
                                    .matricula = 0
                                Else
                                    .matricula = ""
                                End If
                            End If
                        End If
                        ' Category and link are copied only when the person-type lookup succeeded;
                        ' otherwise both are 0.
                        If oTpPess.Retorno = 0 Then
                            oEsoS1202Rem.ESTipoCategoria = oTpPess.ESTipoCategoria
                            oEsoS1202Rem.ESTipoVinculo = oTpPess.ESTipoVinculo
                        Else
                            oEsoS1202Rem.ESTipoCategoria = 0
                            oEsoS1202Rem.ESTipoVinculo = 0
                        End If
                    Else
                        ' Several people: vPessoas holds the split person codes from index 0, so
                        ' "12,45" gives "12" and "45". It is used by the judicial-process loop.
                        ' The header's identification fields are zeroed because no single person
                        ' applies.
                        vPessoas = VBLibrary.VB6Methods.Split6(Trim(sCodPessoasAtiva), ",")
                        iCodPessoaAtiva = 0
                        .CodPessoa = 0
                        .chvIdentificacao = 0
                        .matricula = 0
                        .ESTipoCategoria = 0
                        .ESTipoVinculo = 0
                    End If
                Else
                    ' No active person: the header fields are cleared and the CPF is skipped.
                    ' Nothing is saved for it.
                    .NroFilial = 0
                    .nisTrab = ""
                    .nomeTrab = ""
                    iCodPessoaAtiva = 0
                    .CodPessoa = 0
                    .chvIdentificacao = 0
                    .matricula = 0
                    .ESTipoCategoria = 0
                    .ESTipoVinculo = 0
                    GoTo L1
                End If

                ' S-1202
                .IndExportacao = "S"
                .Exportado = ""
                .Evento = "S-1202"

                ' Verifica se já existe. Se estiver sendo informado como original e já houver, então desconsidera.
                ' Se estiver informando retificação, deve haver uma original, do contrário, desconsidera.
                .VerifExistenciaRecAnterior(sNrReciboAnt)
                ' With opRet_000 set and a receipt found, indRetificacao is 2 and the old receipt
                ' is carried; with no receipt the CPF is skipped. Without opRet_000, a receipt
                ' found skips the CPF and none gives indRetificacao 1 with an empty receipt.
                If opRet_000.Value Then
                    If sNrReciboAnt <> "" Then
                        .indRetificacao = 2
                        .nrRecibo = sNrReciboAnt
                    Else
                        GoTo L1
                    End If
                Else
                    If sNrReciboAnt <> "" Then
                        GoTo L1
                    Else
                        .indRetificacao = 1
                        .nrRecibo = ""
                    End If
                End If

                ' The apportionment indicator and period chosen earlier are copied, along with the
                ' environment and the version text. tpInscricao is the numeric company type, and
                ' nrInscricao is derived from it, the legal nature and sNrInEmpresa.
                .indApuracao = iIndApuracao
                .perApuracao = dPerApuracao
                .tpAmb = iIdentifAmbiente
                .procEmi = 1
                .verProc = "Humanus_" & HSIS.VERSAO
                .tpInscricao = Val(sTipoEmpresa)
                .nrInscricao = ESO_NrInsc_NatJur(VBLibrary.VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
            End With

            ' Dados processos judiciais
            With oEsoS1202RemPJ
                ' Single person: up to two process rows, type 1 from the IRRF flag and number and
                ' type 2 from the RPPS flag and number. Each needs its flag equal to 1 and a
                ' non-empty number, and is saved only when BuscaChave returns False.
                If iResp = 1 Then
                    If F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRFNro <> "" Then
                        .DataGeracao = dDataGeracao
                        .HoraGeracao = sHoraGeracao
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompet
                        .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                        .ProcJudTpTrib = 1
                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRFNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                    If F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPSNro <> "" Then
                        .DataGeracao = dDataGeracao
                        .HoraGeracao = sHoraGeracao
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompet
                        .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                        .ProcJudTpTrib = 2
                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPSNro
                        .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End If
                Else
                    ' Several people: only functional data are reloaded for each code in vPessoas.
                    ' The same two checks run per person, all under the same CPF, competence and
                    ' generation stamp.
                    For iCont = 0 To VBLibrary.VB6ArrayMethods.UBound6(vPessoas, 1)
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = HSIS.CodEmpresa
                            .CR_EEMCodPessoa = vPessoas(iCont)
                            .CR_BuscaDadosFuncionais()
                        End With
                        If F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRFNro <> "" Then
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompet
                            .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                            .ProcJudTpTrib = 1
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudSPIRRFNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If Not .BuscaChave() Then
                                .Salva(1)
                            End If
                        End If
                        If F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPSNro <> "" Then
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompet
                            .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                            .ProcJudTpTrib = 2
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudSPRPPSNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If Not .BuscaChave() Then
                                .Salva(1)
                            End If
                        End If
                    Next
                End If

            End With

            ' The per-CPF header query adds FILIAL, GPRS and TIPO_PESSOA to the driver's FROM and
            ' keeps sSQLWhere, so all list and payroll filters still apply. It limits people to
            ' sCodPessoasAtiva and keeps only headers whose fihDtInicVigenciaOrig is Null. These
            ' strings are rebuilt for every CPF because the earlier-period section overwrites
            ' them.
            sSQLSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
            sSQLFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
            sSQLFrom = sSQLFrom & " FICHAFINANC_HEADER, TIPOFOLHA"
            sSQLFrom = sSQLFrom & ",FILIAL, GPRS, TIPO_PESSOA"
            sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
            sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
            sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
            sSQLJoin = sSQLJoin & " AND fihCodPessoa IN (" & sCodPessoasAtiva & ")"
            sSQLFiltro = " AND fihDtInicVigenciaOrig Is Null"
            sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"

            RsE = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLJoin & sSQLFiltro & sSQLOrdem)
            ' When the CPF has no current headers, it is skipped and the filled header is never
            ' saved.
            If RsE.EOF Then
                GoTo L1
            End If

            ' ExcluiVinc runs before any receipt or item of this CPF is written in this run.
            ' idEvento is fetched before the save, and iTotalReg counts the headers saved, which
            ' is the total shown in the summary.
            With oEsoS1202Rem
                .ExcluiVinc()
                .BuscaChave()
                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                .nrReciboRetorno = ""
                ' In environment "3" the return receipt is set to a fixed text; in every other
                ' environment it stays empty.
                If iIdentifAmbiente = "3" Then
                    .nrReciboRetorno = "ReciboGeradoHumanusTestes"
                End If
                iTotalReg = iTotalReg + 1
                .Salva(1)
            End With

            While Not RsE.EOF
                ' The receipt key joins the secondary payroll code, the formatted competence text,
                ' the start date, the characteristic and the person type with "_". Code "00105",
                ' characteristic 1 and type "A" give "00105_<competence>_<start date>_1_A". The
                ' same key links item rows and earlier-period rows to this receipt.
                sChaveLocal = RsE.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & RsE.Fields("fihDtInicVigencia").Value & "_" & RsE.Fields("fihCaracFolha").Value & "_" & RsE.Fields("fihTipoPessoa").Value
                With oEsoS1202RemRec
                    .DataGeracao = dDataGeracao
                    .HoraGeracao = sHoraGeracao
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iCompet
                    .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                    .ideRecPgto = sChaveLocal
                    ' vrRec starts at 0 for each header and is filled only by net-pay (LIQUIDO)
                    ' rubrics below.
                    .vrRec = 0
                    .CodPessoa = RsE.Fields("fihCodPessoa").Value
                    .matricula = RsE.Fields("fihNroMatrExterno").Value
                    ' The eSocial registration follows the same four iTipoMatricula rules as the
                    ' header, read from this payroll row.
                    If iTipoMatricula = 1 Then
                        .matrESocial = RsE.Fields("fihNroMatrExterno").Value
                    ElseIf iTipoMatricula = 2 Then
                        .matrESocial = RsE.Fields("fihNroRegistro").Value
                    ElseIf iTipoMatricula = 3 Then
                        .matrESocial = RsE.Fields("fihCodEmpresa").Value & VBLibrary.VB6Methods.Format6(RsE.Fields("fihCodPessoa").Value, "000000000000")
                    Else
                        .matrESocial = oModObj.CR_f77GetMatrESocial(RsE.Fields("fihCodPessoa").Value)
                        If oTpPess.ESTipoVinculo <> 1 Then
                            If I_TpMatrESocial = 1 Then
                                .matrESocial = 0
                            Else
                                .matrESocial = ""
                            End If
                        End If
                    End If
                    ' The "0 &" prefix turns a Null into "0" and a value 3 into "03". The "" &
                    ' prefix turns a Null into "".
                    .ESTipoCategoria = 0 & RsE.Fields("tppESTipoCategoria").Value
                    .ESTipoVinculo = 0 & RsE.Fields("tppESTipoVinculo").Value
                    .codCateg = "" & RsE.Fields("fihESCodCateg").Value
                    .dtPgto = "" & RsE.Fields("fihDataPagto").Value
                End With

                ' Path for parameter 650 = 1. It reads the rubric lines of this exact header, and
                ' every rubric condition is OR'ed with the LIQUIDO binding, so net-pay lines
                ' always pass. Other lines need a nonzero nature flagged for the event and a
                ' positive amount. Zero amounts are accepted only for natures 9950 and 9951.
                If idUtlFichaRateio = 1 Then
                    sSQL = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    sSQL = sSQL & " WHERE finCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND finDataCompet = " & RsE.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND finTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                    sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                    sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sSQL = sSQL & " AND finCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                    sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                    sSQL = sSQL & " AND (rubESNatRub Is Not Null  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sSQL = sSQL & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sSQL = sSQL & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    sSQL = sSQL & " AND (finValorMonetario > 0 or (finValorMonetario =0 and (rubESNatRub = 9950  or rubESNatRub = 9951)))"
                    RsDetPer = HSIS.BDConexao.Execute(sSQL)
                    While Not RsDetPer.EOF
                        With oEsoS1202RemRecIt
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompet
                            .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                            .ideRecPgto = sChaveLocal
                            ' The establishment comes from the header's GPS collection type. 11,
                            ' 21, 22 and 23 give type 3 with the CAEPF, 24 gives type 2 with the
                            ' branch CPF, and 3 gives type 4 with the CEI. Anything else,
                            ' including Null read as 0, gives type 1 with the branch CGC.
                            ' ideChaveLocal is the type followed by the number, so type 4 with
                            ' "999" gives "4999".
                            Select Case Val(0 & RsE.Fields("grpESTipoRecolhimento").Value)
                                Case 11, 21, 22, 23
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = RsE.Fields("grpCodCAEPF").Value
                                Case 24
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = RsE.Fields("filCPFNumero").Value
                                Case 3
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = RsE.Fields("grpCodCEIRecolhCEI").Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = RsE.Fields("filCGCCompleto").Value
                            End Select
                            .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc

                            .CodPessoa = RsDetPer.Fields("finCodPessoa").Value
                            .matricula = RsE.Fields("fihNroMatrExterno").Value
                            .codRubr = RsDetPer.Fields("finCodigoRubrica").Value
                            .ideTabRubr = "HUMARUBR"
                            ' When rubESRefDivCHDia is 1, the reference value is divided by the
                            ' header's hours per day and formatted to two decimals; 80 with 8
                            ' hours gives 10.00, and 100 with 3 hours gives 33.33. Otherwise the
                            ' reference value is formatted to two decimals directly. Either way
                            ' the result goes through CR_fTrunca at 2 places.
                            If IsDBNullToDouble(RsDetPer.Fields("rubESRefDivCHDia").Value) = 1 Then
                                dValUnit = oLib.CR_fFormataValor(RsDetPer.Fields("finValorReferencia").Value)
                                dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValUnit / RsE.Fields("fihHorasDia").Value, "##0.00"), 2)
                            Else
                                dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("finValorReferencia").Value), "##0.00"), 2)
                            End If
                            ' dValUnit goes to exactly one field. With rubESAlimFator = 1 it
                            ' becomes the factor; otherwise, with rubESAlimVlUnit = 1, it becomes
                            ' the unit value; otherwise it becomes the quantity. The remaining
                            ' fields take the rubric's own factor and unit value, formatted to
                            ' four decimals then truncated to 2, or 0 for quantity.
                            If IsDBNullToDouble(RsDetPer.Fields("rubESAlimFator").Value) = 1 Then
                                .fatorRubr = dValUnit
                                .qtdRubr = 0
                                .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                            Else
                                If IsDBNullToDouble(RsDetPer.Fields("rubESAlimVlUnit").Value) = 1 Then
                                    .vrUnit = dValUnit
                                    .qtdRubr = 0
                                    .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                Else
                                    .qtdRubr = dValUnit
                                    .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                    .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                End If
                            End If
                            .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("finValorMonetario").Value), "##0.0000"), 2)
                            ' Net-pay lines, matched in any case, are not saved as items; their
                            ' amount goes into the receipt's vrRec instead. In this path the value
                            ' is assigned, so with several net lines the last one read stands.
                            If UCase("" & RsDetPer.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                oEsoS1202RemRec.vrRec = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("finValorMonetario").Value), "##0.0000"), 2)
                            Else
                                .SalvaDireto(1)
                            End If
                        End With
                        RsDetPer.MoveNext()
                    End While
                    With oEsoS1202RemRecIt
                        ' SalvaDireto(9) runs once after the item loop, even when no line was
                        ' read.
                        .SalvaDireto(9)
                    End With
                    ' The receipt is saved after its items so that vrRec already holds the net
                    ' amount. It is saved only when BuscaChave returns False.
                    With oEsoS1202RemRec
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End With
                Else
                    ' Apportionment path: the distinct branch/cost-centre pairs of this header.
                    ' With no pairs, no items are written, but SalvaDireto(9) and the receipt save
                    ' below still run.
                    sSQL = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                    sSQL = sSQL & " WHERE rtlCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND rtlCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                    sSQL = sSQL & " AND rtlNroFilial = " & RsE.Fields("fihNroFilial").Value
                    sSQL = sSQL & " AND rtlDataCompet = " & RsE.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND rtlTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                    sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                    sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sSQL = sSQL & " AND rtlCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                    RsRat = HSIS.BDConexao.Execute(sSQL)
                    If Not RsRat.EOF Then

' L3 runs once per distinct branch/cost-center pair in RsRat; GoTo L3 moves to the next
' pair.
L3:
                        ' With iMetodoRateio 1, the GPS is found through GPS_MAPA by branch and
                        ' cost centre. Otherwise the cost-centre code is used directly, unquoted,
                        ' as the GRPS code. A missing match shows a message and jumps to L1, which
                        ' drops the rest of this CPF after its header has been saved.
                        If iMetodoRateio = 1 Then
                            sSQL = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                            sSQL = sSQL & " WHERE GPS_MAPA.CodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                            sSQL = sSQL & " AND GPS_MAPA.NroFilial = " & RsRat.Fields("rtlNroFilial").Value
                            sSQL = sSQL & " AND GPS_MAPA.CodLotacao = '" & RsRat.Fields("rtlCodLotacao").Value & "'"
                            sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                            sSQL = sSQL & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                            sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                            sSQL = sSQL & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                            RsG1 = HSIS.BDConexao.Execute(sSQL)
                            If RsG1.EOF Then
                                VBLibrary.VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & RsE.Fields("fihCodEmpresa").Value & "/" & RsRat.Fields("rtlNroFilial").Value & "/" & RsRat.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                GoTo L1
                            End If
                        Else
                            sSQL = "SELECT * FROM GPRS, FILIAL "
                            sSQL = sSQL & " WHERE GPRS.grpCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                            sSQL = sSQL & " AND GPRS.grpCodGRPS = " & RsRat.Fields("rtlCodLotacao").Value
                            sSQL = sSQL & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
                            sSQL = sSQL & " AND FILIAL.filNroFilial = " & RsRat.Fields("rtlNroFilial").Value
                            RsG1 = HSIS.BDConexao.Execute(sSQL)
                            If RsG1.EOF Then
                                VBLibrary.VB6Methods.MsgBox6("GPS inexistente! Empresa/filial/lotação (" & RsE.Fields("fihCodEmpresa").Value & "/" & RsRat.Fields("rtlNroFilial").Value & "/" & RsRat.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                GoTo L1
                            End If
                        End If

                        ' Rubric lines of this pair, with the same filters as the detail path,
                        ' read from RATEIO_LOTAC.
                        sSQL = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                        sSQL = sSQL & " WHERE rtlCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                        sSQL = sSQL & " AND rtlCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                        sSQL = sSQL & " AND rtlNroFilial = " & RsRat.Fields("rtlNroFilial").Value
                        sSQL = sSQL & " AND rtlCodLotacao = '" & RsRat.Fields("rtlCodLotacao").Value & "'"
                        sSQL = sSQL & " AND rtlDataCompet = " & RsE.Fields("fihDataCompet").Value
                        sSQL = sSQL & " AND rtlTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                        sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                        sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                        sSQL = sSQL & " AND rtlCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                        sSQL = sSQL & " AND rtlCodigoRubrica = rubCodigoRubrica"
                        sSQL = sSQL & " AND (rubESNatRub Is Not Null  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSQL = sSQL & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSQL = sSQL & " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                        sSQL = sSQL & " AND (rtlValorMonetario > 0 or (rtlValorMonetario =0 and (rubESNatRub = 9950  or rubESNatRub = 9951)))"
                        RsDetPer = HSIS.BDConexao.Execute(sSQL)
                        While Not RsDetPer.EOF
                            With oEsoS1202RemRecIt
                                .DataGeracao = dDataGeracao
                                .HoraGeracao = sHoraGeracao
                                .CodEmpresa = HSIS.CodEmpresa
                                .Competencia = iCompet
                                .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                                .ideRecPgto = sChaveLocal
                                ' Here the establishment comes from the pair's GPS row RsG1, not
                                ' from the header, so the same header can yield items under
                                ' different establishments.
                                Select Case Val(0 & RsG1.Fields("grpESTipoRecolhimento").Value)
                                    Case 11, 21, 22, 23
                                        .ideEstabLotTpInsc = 3
                                        .ideEstabLotNrInsc = RsG1.Fields("grpCodCAEPF").Value
                                    Case 24
                                        .ideEstabLotTpInsc = 2
                                        .ideEstabLotNrInsc = RsG1.Fields("filCPFNumero").Value
                                    Case 3
                                        .ideEstabLotTpInsc = 4
                                        .ideEstabLotNrInsc = RsG1.Fields("grpCodCEIRecolhCEI").Value
                                    Case Else
                                        .ideEstabLotTpInsc = 1
                                        .ideEstabLotNrInsc = RsG1.Fields("filCGCCompleto").Value
                                End Select
                                .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc

                                .CodPessoa = RsDetPer.Fields("rtlCodPessoa").Value
                                .matricula = RsE.Fields("fihNroMatrExterno").Value
                                .codRubr = RsDetPer.Fields("rtlCodigoRubrica").Value
                                .ideTabRubr = "HUMARUBR"
                                ' Same unit-value derivation as the detail path. The amounts come
                                ' from the apportionment row, and the hours per day still come
                                ' from the header RsE.
                                If IsDBNullToDouble(RsDetPer.Fields("rubESRefDivCHDia").Value) = 1 Then
                                    dValUnit = oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorReferencia").Value)
                                    dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValUnit / RsE.Fields("fihHorasDia").Value, "##0.00"), 2)
                                Else
                                    dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorReferencia").Value), "##0.00"), 2)
                                End If
                                If IsDBNullToDouble(RsDetPer.Fields("rubESAlimFator").Value) = 1 Then
                                    .fatorRubr = dValUnit
                                    .qtdRubr = 0
                                    .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                Else
                                    If IsDBNullToDouble(RsDetPer.Fields("rubESAlimVlUnit").Value) = 1 Then
                                        .vrUnit = dValUnit
                                        .qtdRubr = 0
                                        .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                    Else
                                        .qtdRubr = dValUnit
                                        .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                        .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                    End If
                                End If
                                .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                                If UCase("" & RsDetPer.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                    ' In this path net amounts are added up, so two pairs with net
                                    ' 1000.00 and 500.00 give a vrRec of 1500.00.
                                    oEsoS1202RemRec.vrRec = oEsoS1202RemRec.vrRec + oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                                Else
                                    .SalvaDireto(1)
                                End If
                            End With
                            RsDetPer.MoveNext()
                        End While

                        RsRat.MoveNext()

                        If Not RsRat.EOF Then
                            GoTo L3
                        End If

                    End If

                    ' Runs once per header after all pairs, as in the detail path.
                    With oEsoS1202RemRecIt
                        .SalvaDireto(9)
                    End With

                    ' The receipt is saved after all pairs, so vrRec holds the full sum; it is
                    ' saved only when BuscaChave returns False.
                    With oEsoS1202RemRec
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End With
                End If

                ' *************************************
                ' Remuneração de períodos anteriores
                ' *************************************

                sSQLSelect = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, "
                ' Finds the distinct agreement groups for this person. The PARAMCALC row of a
                ' header must point at the current header's competence, payroll, start date and
                ' characteristic in any of its three slots (Cons, Cons1 or Cons2). sSQLWhere still
                ' applies the driver's competence, payroll and list filters.
                sSQLSelect = sSQLSelect & " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig "
                sSQLFromParam = ", PARAMCALC"
                sSQLParam = " AND fihCodEmpresa= pclCodEmpresa"
                sSQLParam = sSQLParam & " AND fihDataCompet= pclDataCompetencia"
                sSQLParam = sSQLParam & " AND fihTipoFolhaSecund=pclCodFolha"
                sSQLParam = sSQLParam & " AND fihDtInicVigencia=pclDtInicVigencia"
                sSQLParam = sSQLParam & " AND fihCaracFolha=pclCaracFolha"
                ' sSQLJoin is rebuilt for every current header because the nested queries below
                ' replace it.
                sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                sSQLFiltro = ""
                sSQLFiltro = sSQLFiltro & " AND fihCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                sSQLFiltro = sSQLFiltro & " AND ((pclESDataCompetenciaCons = " & RsE.Fields("fihDataCompet").Value
                sSQLFiltro = sSQLFiltro & " AND pclESCodFolhaCons = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                sSQLFiltro = sSQLFiltro & " AND pclESInicVigenciaCons = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSQLFiltro = sSQLFiltro & " AND pclESCaracFolhaCons = " & RsE.Fields("fihCaracFolha").Value & ") OR "
                sSQLFiltro = sSQLFiltro & " (pclESDataCompetenciaCons1 = " & RsE.Fields("fihDataCompet").Value
                sSQLFiltro = sSQLFiltro & " AND pclESCodFolhaCons1 = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                sSQLFiltro = sSQLFiltro & " AND pclESInicVigenciaCons1 = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSQLFiltro = sSQLFiltro & " AND pclESCaracFolhaCons1 = " & RsE.Fields("fihCaracFolha").Value & ") OR "
                sSQLFiltro = sSQLFiltro & " (pclESDataCompetenciaCons2 = " & RsE.Fields("fihDataCompet").Value
                sSQLFiltro = sSQLFiltro & " AND pclESCodFolhaCons2 = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                sSQLFiltro = sSQLFiltro & " AND pclESInicVigenciaCons2 = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSQLFiltro = sSQLFiltro & " AND pclESCaracFolhaCons2 = " & RsE.Fields("fihCaracFolha").Value & "))"

                sSQLOrdem = " ORDER BY fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, fihTipoFolha, fihTipoFolhaSecund, "
                sSQLOrdem = sSQLOrdem & " fihDiaInicVigenciaOrig ASC"

                RsH = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)
                While Not RsH.EOF

                    ' Only groups with both an original start day and an agreement date go on. RsF
                    ' lists their distinct original competences and start dates, oldest first. An
                    ' empty RsF jumps to L1 and drops the rest of this CPF.
                    If Not IsDBNull(RsH.Fields("fihDiaInicVigenciaOrig").Value) AndAlso Not IsDBNull(RsH.Fields("fihESDtAcordo").Value) Then
                        sSQLSelect = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"
                        sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                        sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                        sSQLJoin = sSQLJoin & " AND fihESDtAcordo = " & oLib.CR_FormatData(RsH.Fields("fihESDtAcordo").Value, HSIS.BDClasse)
                        sSQLJoin = sSQLJoin & " AND fihESTpAcordo = " & RsH.Fields("fihESTpAcordo").Value
                        sSQLJoin = sSQLJoin & " AND fihTipoFolha = '" & RsH.Fields("fihTipoFolha").Value & "'"
                        sSQLJoin = sSQLJoin & " AND fihTipoFolhaSecund = '" & RsH.Fields("fihTipoFolhaSecund").Value & "'"
                        sSQLJoin = sSQLJoin & " AND fihDiaInicVigenciaOrig =  " & RsH.Fields("fihDiaInicVigenciaOrig").Value
                        sSQLOrdem = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"
                        RsF = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)
                        If RsF.EOF Then
                            GoTo L1
                        End If
' L5 runs once per RsF row. It selects the earlier-period headers of that original competence,
' joining GPRS through fihCodGPSOrig rather than fihCodGRPS.
L5:
                        sSQLSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                        sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                        sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                        sSQLJoin = sSQLJoin & " AND fihESDtAcordo = " & oLib.CR_FormatData(RsH.Fields("fihESDtAcordo").Value, HSIS.BDClasse)
                        sSQLJoin = sSQLJoin & " AND fihESTpAcordo = " & RsH.Fields("fihESTpAcordo").Value
                        sSQLJoin = sSQLJoin & " AND fihTipoFolha = '" & RsH.Fields("fihTipoFolha").Value & "'"
                        sSQLJoin = sSQLJoin & " AND fihTipoFolhaSecund = '" & RsH.Fields("fihTipoFolhaSecund").Value & "'"
                        sSQLJoin = sSQLJoin & " AND fihDiaInicVigenciaOrig =  " & RsH.Fields("fihDiaInicVigenciaOrig").Value
                        sSQLJoin = sSQLJoin & " AND fihDataCompetOrig = " & RsF.Fields("fihDataCompetOrig").Value
                        sSQLJoin = sSQLJoin & " AND fihDtInicVigenciaOrig = " & oLib.CR_FormatData(RsF.Fields("fihDtInicVigenciaOrig").Value, HSIS.BDClasse)
                        sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"
                        RsRem = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)

                        While Not RsRem.EOF
                            ' One earlier-period record per RsRem row. Agreement types 1 to 8 map
                            ' to the letters A to H, and any other value maps to a space.
                            ' ideChavePeriodo joins the agreement date text, that letter and the
                            ' receipt key, so type 2 gives "<date>B<receipt key>". The description
                            ' is limited to 255 characters.
                            With oEsoS1202RemRecPAnt
                                .DataGeracao = dDataGeracao
                                .HoraGeracao = sHoraGeracao
                                .CodEmpresa = HSIS.CodEmpresa
                                .Competencia = iCompet
                                .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                                .dtAcConv = "" & RsH.Fields("fihESDtAcordo").Value
                                .compAcConv = "" & RsRem.Fields("fihEScompacconv").Value
                                Select Case RsH.Fields("fihESTpAcordo").Value
                                    Case 1
                                        .tpAcConv = "A"
                                    Case 2
                                        .tpAcConv = "B"
                                    Case 3
                                        .tpAcConv = "C"
                                    Case 4
                                        .tpAcConv = "D"
                                    Case 5
                                        .tpAcConv = "E"
                                    Case 6
                                        .tpAcConv = "F"
                                    Case 7
                                        .tpAcConv = "G"
                                    Case 8
                                        .tpAcConv = "H"
                                    Case Else
                                        .tpAcConv = " "
                                End Select
                                .DtEfAcConv = "" & RsH.Fields("fihESDtEfAcConv").Value
                                .dsc = ESO_Valida_Texto("" & RsH.Fields("fihESDscAcConv").Value, 255)
                                .ideRecPgto = sChaveLocal
                                .vrRec = 0
                                .ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
                                .CodPessoa = RsRem.Fields("fihCodPessoa").Value
                                .matricula = RsRem.Fields("fihNroMatrExterno").Value
                                ' Same four registration rules, read from the earlier-period row.
                                ' The link-type test still uses the CPF's oTpPess.
                                If iTipoMatricula = 1 Then
                                    .MatrESocial = RsRem.Fields("fihNroMatrExterno").Value
                                ElseIf iTipoMatricula = 2 Then
                                    .MatrESocial = RsRem.Fields("fihNroRegistro").Value
                                ElseIf iTipoMatricula = 3 Then
                                    .MatrESocial = RsRem.Fields("fihCodEmpresa").Value & VBLibrary.VB6Methods.Format6(RsRem.Fields("fihCodPessoa").Value, "000000000000")
                                Else
                                    .MatrESocial = oModObj.CR_f77GetMatrESocial(RsRem.Fields("fihCodPessoa").Value)
                                    If oTpPess.ESTipoVinculo <> 1 Then
                                        If I_TpMatrESocial = 1 Then
                                            .MatrESocial = 0
                                        Else
                                            .MatrESocial = ""
                                        End If
                                    End If
                                End If

                                .ESTipoCategoria = 0 & RsRem.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = 0 & RsRem.Fields("tppESTipoVinculo").Value
                                .codCateg = "" & RsRem.Fields("fihESCodCategOrig").Value
                                .dtPgto = "" & RsRem.Fields("fihDataPagto").Value
                            End With

                            ' Detail path for earlier periods. Unlike the current-period query, it
                            ' has no LIQUIDO exception and no zero-amount natures, so net-pay
                            ' lines are never read and vrRec stays 0.
                            If idUtlFichaRateio = 1 Then
                                sSQL = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                sSQL = sSQL & " WHERE finCodPessoa = " & RsRem.Fields("fihCodPessoa").Value
                                sSQL = sSQL & " AND finDataCompet = " & RsRem.Fields("fihDataCompet").Value
                                sSQL = sSQL & " AND finTipoFolha = '" & RsRem.Fields("fihTipoFolha").Value & "'"
                                sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsRem.Fields("fihTipoFolhaSecund").Value & "'"
                                sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsRem.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                sSQL = sSQL & " AND finCaracFolha = " & RsRem.Fields("fihCaracFolha").Value
                                sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                                sSQL = sSQL & " AND rubESNatRub Is Not Null"
                                sSQL = sSQL & " AND rubESNatRub <> 0 "
                                sSQL = sSQL & " AND finValorMonetario > 0 "
                                sSQL = sSQL & " AND rubESCompEvento = 1"
                                RsDetPer = HSIS.BDConexao.Execute(sSQL)
                                While Not RsDetPer.EOF
                                    With oEsoS1202RemRecItPAnt
                                        .DataGeracao = dDataGeracao
                                        .HoraGeracao = sHoraGeracao
                                        .CodEmpresa = HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                                        .ideChavePeriodo = oEsoS1202RemRecPAnt.ideChavePeriodo
                                        ' The reference period comes from the original competence,
                                        ' as its first four characters, "-" and its last two, so
                                        ' 202312 gives "2023-12".
                                        .perRef = Microsoft.VisualBasic.Left(RsF.Fields("fihDataCompetOrig").Value, 4) & "-" & Microsoft.VisualBasic.Right(RsF.Fields("fihDataCompetOrig").Value, 2)
                                        Select Case Val(0 & RsRem.Fields("grpESTipoRecolhimento").Value)
                                            Case 11, 21, 22, 23
                                                .ideEstabLotTpInsc = 3
                                                .ideEstabLotNrInsc = RsRem.Fields("grpCodCAEPF").Value
                                            Case 24
                                                .ideEstabLotTpInsc = 2
                                                .ideEstabLotNrInsc = RsRem.Fields("filCPFNumero").Value
                                            Case 3
                                                .ideEstabLotTpInsc = 4
                                                .ideEstabLotNrInsc = RsRem.Fields("grpCodCEIRecolhCEI").Value
                                            Case Else
                                                .ideEstabLotTpInsc = 1
                                                .ideEstabLotNrInsc = RsRem.Fields("filCGCCompleto").Value
                                        End Select
                                        .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc

                                        .CodPessoa = RsDetPer.Fields("finCodPessoa").Value
                                        .matricula = RsRem.Fields("fihNroMatrExterno").Value
                                        .codRubr = RsDetPer.Fields("finCodigoRubrica").Value
                                        .ideTabRubr = "HUMARUBR"
                                        If IsDBNullToDouble(RsDetPer.Fields("rubESRefDivCHDia").Value) = 1 Then
                                            dValUnit = oLib.CR_fFormataValor(RsDetPer.Fields("finValorReferencia").Value)
                                            ' The division uses the hours per day of the
                                            ' current-period header RsE, not of RsRem.
                                            dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValUnit / RsE.Fields("fihHorasDia").Value, "##0.00"), 2)
                                        Else
                                            dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("finValorReferencia").Value), "##0.00"), 2)
                                        End If

                                        If IsDBNullToDouble(RsDetPer.Fields("rubESAlimFator").Value) = 1 Then
                                            .fatorRubr = dValUnit
                                            .qtdRubr = 0
                                            .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                        Else
                                            If IsDBNullToDouble(RsDetPer.Fields("rubESAlimVlUnit").Value) = 1 Then
                                                .vrUnit = dValUnit
                                                .qtdRubr = 0
                                                .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                            Else
                                                .qtdRubr = dValUnit
                                                .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                                .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                            End If
                                        End If
                                        .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("finValorMonetario").Value), "##0.0000"), 2)
                                        .SalvaDireto(1)
                                    End With
                                    RsDetPer.MoveNext()
                                End While
                                With oEsoS1202RemRecItPAnt
                                    .SalvaDireto(9)
                                End With
                            Else
                                ' Apportionment path for earlier periods. L2 walks each
                                ' branch/cost-centre pair the same way L3 does for current
                                ' periods, using RsRem's keys.
                                sSQL = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                sSQL = sSQL & " WHERE rtlCodPessoa = " & RsRem.Fields("fihCodPessoa").Value
                                sSQL = sSQL & " AND rtlCodEmpresa ='" & RsRem.Fields("fihCodEmpresa").Value & "'"
                                sSQL = sSQL & " AND rtlNroFilial = " & RsRem.Fields("fihNroFilial").Value
                                sSQL = sSQL & " AND rtlDataCompet = " & RsRem.Fields("fihDataCompet").Value
                                sSQL = sSQL & " AND rtlTipoFolha = '" & RsRem.Fields("fihTipoFolha").Value & "'"
                                sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsRem.Fields("fihTipoFolhaSecund").Value & "'"
                                sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsRem.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                sSQL = sSQL & " AND rtlCaracFolha = " & RsRem.Fields("fihCaracFolha").Value
                                RsRat = HSIS.BDConexao.Execute(sSQL)
                                If Not RsRat.EOF Then

L2:
                                    If iMetodoRateio = 1 Then
                                        sSQL = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                        sSQL = sSQL & " WHERE GPS_MAPA.CodEmpresa = '" & RsRem.Fields("fihCodEmpresa").Value & "'"
                                        sSQL = sSQL & " AND GPS_MAPA.NroFilial = " & RsRat.Fields("rtlNroFilial").Value
                                        sSQL = sSQL & " AND GPS_MAPA.CodLotacao = '" & RsRat.Fields("rtlCodLotacao").Value & "'"
                                        sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                        sSQL = sSQL & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                        sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                        sSQL = sSQL & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                                        RsG1 = HSIS.BDConexao.Execute(sSQL)
                                        If RsG1.EOF Then
                                            VBLibrary.VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & RsRem.Fields("fihCodEmpresa").Value & "/" & RsRat.Fields("rtlNroFilial").Value & "/" & RsRat.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo L1
                                        End If
                                    Else
                                        sSQL = "SELECT * FROM GPRS, FILIAL "
                                        sSQL = sSQL & " WHERE GPRS.grpCodEmpresa = '" & RsRem.Fields("fihCodEmpresa").Value & "'"
                                        sSQL = sSQL & " AND GPRS.grpCodGRPS = " & RsRat.Fields("rtlCodLotacao").Value
                                        sSQL = sSQL & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
                                        sSQL = sSQL & " AND FILIAL.filNroFilial = " & RsRat.Fields("rtlNroFilial").Value
                                        RsG1 = HSIS.BDConexao.Execute(sSQL)
                                        If RsG1.EOF Then
                                            VBLibrary.VB6Methods.MsgBox6("GPS inexistente! Empresa/filial/lotação (" & RsRem.Fields("fihCodEmpresa").Value & "/" & RsRat.Fields("rtlNroFilial").Value & "/" & RsRat.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo L1
                                        End If
                                    End If
                                    ' Same strict filter as the detail path for earlier periods:
                                    ' positive amounts, nonzero natures flagged for the event, and
                                    ' no net-pay exception.
                                    sSQL = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                    sSQL = sSQL & " WHERE rtlCodPessoa = " & RsRem.Fields("fihCodPessoa").Value
                                    sSQL = sSQL & " AND rtlCodEmpresa = '" & RsRem.Fields("fihCodEmpresa").Value & "'"
                                    sSQL = sSQL & " AND rtlNroFilial = " & RsRat.Fields("rtlNroFilial").Value
                                    sSQL = sSQL & " AND rtlCodLotacao ='" & RsRat.Fields("rtlCodLotacao").Value & "'"
                                    sSQL = sSQL & " AND rtlDataCompet = " & RsRem.Fields("fihDataCompet").Value
                                    sSQL = sSQL & " AND rtlTipoFolha = '" & RsRem.Fields("fihTipoFolha").Value & "'"
                                    sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsRem.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsRem.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                    sSQL = sSQL & " AND rtlCaracFolha = " & RsRem.Fields("fihCaracFolha").Value
                                    sSQL = sSQL & " AND rtlCodigoRubrica = rubCodigoRubrica"
                                    sSQL = sSQL & " AND rubESNatRub Is Not Null"
                                    sSQL = sSQL & " AND rubESNatRub <> 0 "
                                    sSQL = sSQL & " AND rtlValorMonetario > 0 "
                                    sSQL = sSQL & " AND rubESCompEvento = 1"
                                    RsDetPer = HSIS.BDConexao.Execute(sSQL)
                                    While Not RsDetPer.EOF
                                        With oEsoS1202RemRecItPAnt
                                            .DataGeracao = dDataGeracao
                                            .HoraGeracao = sHoraGeracao
                                            .CodEmpresa = HSIS.CodEmpresa
                                            .Competencia = iCompet
                                            .cpfTrab = RsC.Fields("pfiCPFNumeroDigito").Value
                                            .ideChavePeriodo = oEsoS1202RemRecPAnt.ideChavePeriodo
                                            .perRef = Microsoft.VisualBasic.Left(RsF.Fields("fihDataCompetOrig").Value, 4) & "-" & Microsoft.VisualBasic.Right(RsF.Fields("fihDataCompetOrig").Value, 2)
                                            Select Case Val(0 & RsG1.Fields("grpESTipoRecolhimento").Value)
                                                Case 11, 21, 22, 23
                                                    .ideEstabLotTpInsc = 3
                                                    .ideEstabLotNrInsc = RsG1.Fields("grpCodCAEPF").Value
                                                Case 24
                                                    .ideEstabLotTpInsc = 2
                                                    .ideEstabLotNrInsc = RsG1.Fields("filCPFNumero").Value
                                                Case 3
                                                    .ideEstabLotTpInsc = 4
                                                    .ideEstabLotNrInsc = RsG1.Fields("grpCodCEIRecolhCEI").Value
                                                Case Else
                                                    .ideEstabLotTpInsc = 1
                                                    .ideEstabLotNrInsc = RsG1.Fields("filCGCCompleto").Value
                                            End Select
                                            .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc

                                            .CodPessoa = RsDetPer.Fields("rtlCodPessoa").Value
                                            .matricula = RsRem.Fields("fihNroMatrExterno").Value
                                            .codRubr = RsDetPer.Fields("rtlCodigoRubrica").Value
                                            .ideTabRubr = "HUMARUBR"
                                            If IsDBNullToDouble(RsDetPer.Fields("rubESRefDivCHDia").Value) = 1 Then
                                                dValUnit = oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorReferencia").Value)
                                                dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValUnit / RsE.Fields("fihHorasDia").Value, "##0.00"), 2)
                                            Else
                                                dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorReferencia").Value), "##0.00"), 2)
                                            End If

                                            If IsDBNullToDouble(RsDetPer.Fields("rubESAlimFator").Value) = 1 Then
                                                .fatorRubr = dValUnit
                                                .qtdRubr = 0
                                                .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                            Else
                                                If IsDBNullToDouble(RsDetPer.Fields("rubESAlimVlUnit").Value) = 1 Then
                                                    .vrUnit = dValUnit
                                                    .qtdRubr = 0
                                                    .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                                Else
                                                    .qtdRubr = dValUnit
                                                    .fatorRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
                                                    .vrUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
                                                End If
                                            End If
                                            .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorMonetario").Value), "##0.0000"), 2)
                                            .SalvaDireto(1)
                                        End With
                                        RsDetPer.MoveNext()
                                    End While
                                    ' Here SalvaDireto(9) runs once per pair, while in the
                                    ' current-period apportionment path it runs once per header.
                                    With oEsoS1202RemRecItPAnt
                                        .SalvaDireto(9)
                                    End With

                                    RsRat.MoveNext()
                                    If Not RsRat.EOF Then
                                        GoTo L2
                                    End If

                                End If
                            End If

                            ' The earlier-period record is saved after its items, only when
                            ' BuscaChave returns False.
                            With oEsoS1202RemRecPAnt
                                If Not .BuscaChave() Then
                                    .Salva(1)
                                End If
                            End With

                            RsRem.MoveNext()

                        End While

                        ' Advances to the next original competence and repeats from L5 while any
                        ' remain.
                        RsF.MoveNext()

                        If Not RsF.EOF Then
                            GoTo L5
                        End If

                    End If

                    ' Next agreement group of the current header.
                    RsH.MoveNext()
                End While

                ' Next current-period header of this CPF. It repeats the receipt, item and
                ' earlier-period steps.
                RsE.MoveNext()

            End While

' Every CPF reaches L1, whether it finished or was skipped. With 40 CPFs the bar shows CShort(10 *
' 2.5) = 25 after the tenth. DoEvents6 lets the form repaint during the long loop.
L1:
            iCont7 = iCont7 + 1

            CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ..."
            CR77Lib.oProgresso.CR_SetProgresso("Remuneração do Trabalhador RPPS (S-1202)...", CShort(iCont7 * dFatorCalc))
            VBLibrary.VB6Methods.DoEvents6()
            RsC.MoveNext()
        End While

        ' Copies the processed competence into txeCompet.
        txeCompet.Text = ""
        txeCompet.Text = txeCompetFiltro.Text

        ' The generation stamp is written only when at least one header was saved; the total line
        ' is always written before the summary is shown.
        If iTotalReg <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iTotalReg)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)
        If iArquivo <> 0 Then
            VBLibrary.VB6FileMethods.FileClose6(iArquivo)
        End If
        oResumo = Nothing

' Shared exit for normal completion, early stops after validation, and errors. It re-enables the
' button, closes the progress window and restores the cursor.
L0:
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Shows the error number and description through CR_ExibeErros. Resume L0 clears the error state
' and continues at the cleanup, so a failure part-way leaves the records already saved in place.
TrataErro:
        iResp = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Remuneração do Trabalhador RPPS (S-1202)", 2)
        Resume L0

    End Sub

End Class
