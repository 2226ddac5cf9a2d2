Imports ADODB

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Generates the S-1200 records for the month typed in txeCompetFiltro, one per distinct CPF of
    ''' the RGPS payroll runs ticked in grCot, in the way the S-1202 screen generates its event.
    ''' Besides the payment demonstratives and their items it fills the parts only S-1200 has: the
    ''' other bonds (infoMV), the complementary data of workers without a bond record, the days
    ''' worked, the harmful agents, the intermittent calls and the health plans.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        ' sSQL holds the detail queries built for each payroll run. The header queries are
        ' assembled from the separate sSQL* parts declared below.
        Dim sSQL As String = ""

        ' Any runtime error goes to TrataErro, which shows it and resumes at L0, so the button,
        ' progress window and pointer are restored.
        On Error GoTo TrataErro

        ' Only the access privilege is checked; without it the click does nothing.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAcessar, 0) Then
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio returns True for "S-1200", the click ends at L0 and
        ' nothing is generated.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1200") Then
            GoTo L0
        End If

        Dim RsC As ADODB.Recordset
        Dim RsE As ADODB.Recordset
        Dim RsF As ADODB.Recordset
        Dim RsH As ADODB.Recordset
        Dim RsRem As ADODB.Recordset
        Dim RsG1 As ADODB.Recordset
        Dim RsRat As ADODB.Recordset
        Dim RsDetPer As ADODB.Recordset
        Dim RsOper As ADODB.Recordset
        Dim RsPlano As ADODB.Recordset
        Dim RsConv As ADODB.Recordset

        Dim iCont, iCont3, iContFolhas, iPos, iResp, iTpFolha As Short
        Dim sMens As String = ""
        Dim dDataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim iTotalReg As Integer
        Dim sNrReciboAnt As String = ""
        Dim sCpfTrab As String = ""
        Dim iIndApuracao As Short
        Dim dPerApuracao As String = ""
        Dim sCompet As String = ""
        Dim iCompet As Integer
        Dim iCont6, iCont7 As Integer
        Dim dFatorCalc As Double
        Dim iCodPessoaAtiva As Integer
        Dim sCodPessoasAtiva As String = ""
        Dim vPessoas() As String
        Dim sCodFolha1 As String = ""
        Dim sTipoFolhaSecund1 As String = ""
        Dim CW, dValor As Double
        Dim sChaveLocal As String = ""
        Dim dDtInic As Object = Nothing
        Dim dDtFim As Object
        Dim iAnoCompetInd, iMesCompetInd, iUltimoDia As Short
        Dim sSQLSelect As String = ""
        Dim sSQLFrom As String = ""
        Dim sSQLFromParam As String = ""
        Dim sSQLWhere As String = ""
        Dim sSQLJoin As String = ""
        Dim sSQLParam As String = ""
        Dim sSQLFiltro As String = ""
        Dim sSQLOrdem As String = ""
        Dim sSQLPensao As String = ""
        Dim sParam As String = ""
        Dim iIdMV As Short
        Dim iQtdDias As Short
        Dim lCompetFolha As Integer
        Dim vRemunMV As Object = Nothing
        Dim vVincsMV() As String
        Dim vVincHist() As String
        Dim vCodConv(9) As String
        Dim sCodLotacao As String = ""

        ' The month is validated only when the filter holds 6 characters. A non-zero result from
        ' CR_fValidaCompetencia shows message 535 and stops. sCompet is set again further down.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            sCompet = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & Microsoft.VisualBasic.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        ' opTpApur(0) is the monthly choice and opTpApur(1) the 13th-salary choice, as the branch
        ' below shows; one of the two must be set.
        If Not opTpApur(0).Value And Not opTpApur(1).Value Then
            VBLibrary.VB6Methods.MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The summary goes to HSIS.DiretorioTemp as Log_S1200_<station>.txt.
        oResumo = Nothing
        ' A new summary object is created on each click. The header line names the file from the
        ' station number padded to four digits; for example, station 7 gives Log_S1200_0007.txt.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1200_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeNumerico
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1200"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1200_" & Microsoft.VisualBasic.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Set to True below when a listed run that belongs to the eSocial process is not closed.
        FolhaAberta = False

        ' Branches, lotações, person types and workers chosen in the filter tabs.
        sBuscaFiltros()

        ' For competence 202403, a monthly run gives sCompet "202403", perApuracao "2024-03" and
        ' iIndApuracao 1. A 13th-salary run gives "202413", "2024" and 2.
        If opTpApur(0).Value Then
            ' In a monthly run sCompet is the typed text itself.
            sCompet = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)
            iIndApuracao = 1
            dPerApuracao = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & "-" & Microsoft.VisualBasic.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
        Else
            sCompet = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & "13"
            iIndApuracao = 2
            dPerApuracao = Microsoft.VisualBasic.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4)
        End If
        ' iCompet is the competence stored in every generated record. In a 13th-salary run it
        ' carries 13 as its month, for example 202413.
        iCompet = CInt(sCompet)
        ' The payroll runs are read in the month typed, also in a 13th-salary run.
        lCompetFolha = CInt(oModObj.GetTextBoxValue(txeCompetFiltro))

        ' Every listed payroll run that belongs to the eSocial process must be closed (column 6).
        For iCont = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iCont
            grCot.Col = 0
            If grCot.Text <> "" Then
                ' Val(6 & iIndApuracao) gives process 61 in a monthly run and 62 in a 13th-salary
                ' run. The run code passed is the first two and last two characters of column 0.
                ' Any result other than 2 counts the run as part of the process.
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iIndApuracao), "000", Microsoft.VisualBasic.Left(grCot.Text, 2) & Microsoft.VisualBasic.Right(grCot.Text, 2)) <> 2 Then
                    grCot.Col = 6
                    ' A closed run's column 6 starts with "1"; any other first character marks the
                    ' run as open.
                    If Microsoft.VisualBasic.Left(grCot.Text, 1) <> "1" Then
                        FolhaAberta = True
                    End If
                End If
            End If
        Next iCont

        If FolhaAberta Then
            VBLibrary.VB6Methods.MsgBox6("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The ticked runs go into the vt* arrays from index 1; the lookups of the screen read them.
        iContFolhas = 0
        For iCont = 1 To grCot.Rows - 1 Step 1
            grCot.Row = iCont
            grCot.Col = 2
            ' A row counts as ticked when its column 2 cell holds the same picture object as
            ' picOk. The comparison is by reference.
            If grCot.CellPicture Is picOk.Picture Then
                iContFolhas = iContFolhas + 1
                ' The six arrays grow together and stay index-aligned: entry n of each one
                ' describes the n-th ticked run.
                ReDim Preserve vtCodFolha(iContFolhas)
                ReDim Preserve vtCompetFolha(iContFolhas)
                ReDim Preserve vtDtInicVigencia(iContFolhas)
                ReDim Preserve vtDtFimVigencia(iContFolhas)
                ReDim Preserve vtTpFol(iContFolhas)
                ReDim Preserve vtCaracFolha(iContFolhas)

                grCot.Col = 0
                iPos = InStr(grCot.Text, ".")
                ' The run code is the text before the first "." joined to the last two characters;
                ' for example, "123.45" gives "12345".
                vtCodFolha(iContFolhas) = Microsoft.VisualBasic.Left(grCot.Text, iPos - 1) & Microsoft.VisualBasic.Right(grCot.Text, 2)

                grCot.Col = 3
                vtDtInicVigencia(iContFolhas) = grCot.Text
                ' The run's competence comes from its start date in column 3, with the month
                ' padded to two digits. A start date in March 2024 gives "202403".
                vtCompetFolha(iContFolhas) = Year(CDate(grCot.Text)) & VBLibrary.VB6Methods.Format6(Month(CDate(grCot.Text)), "0#")

                grCot.Col = 4
                vtDtFimVigencia(iContFolhas) = grCot.Text

                grCot.Col = 5
                ' The run type and the characteristic code both come from column 5 and the
                ' company's run types. fFiltroFolhas uses the type to decide whether validity
                ' dates are matched.
                iTpFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iContFolhas))
                vtTpFol(iContFolhas) = iTpFolha
                vtCaracFolha(iContFolhas) = CR_fCaracFolhaNum(grCot.Text, iTpFolha)

                ' A ticked run that the Cadastro de Folhas does not mark for the process (result
                ' 2) needs the user's confirmation. Any answer other than Yes stops the
                ' generation.
                If oModObj.CR_f77GetFolhaProcesso(Val(6 & iIndApuracao), "000", vtCodFolha(iContFolhas)) = 2 Then
                    grCot.Col = 0
                    sCodFolha1 = grCot.Text
                    grCot.Col = 1
                    sTipoFolhaSecund1 = grCot.Text
                    sMens = "A folha " & sCodFolha1 & " - " & sTipoFolhaSecund1 & " NÃO está assinalada no Cadastro de Folhas"
                    sMens = sMens & " como integrando a geração do eSocial! Prossegue assim mesmo?"
                    If VBLibrary.VB6Methods.MsgBox6(sMens, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
            Else
                ' For rows that are not ticked, the reverse check applies: a run marked for the
                ' process (result 1) but left out also needs confirmation.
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
                        If VBLibrary.VB6Methods.MsgBox6(sMens, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next iCont

        ' Also cuts the arrays back when an earlier run had more runs ticked.
        ReDim Preserve vtCodFolha(iContFolhas)
        ' With no run ticked, message 267 stops the generation.
        If iContFolhas = 0 Then
            oErr.CR_Msg(267, 16, "Crítica")
            Exit Sub
        End If

        ' These give the first and last day of the typed month; for 202402, dDtInic is
        ' "01/02/2024" and the last day comes from CR_fUltimoDiaMes. dDtInic bounds the
        ' termination date in the CPF query.
        iAnoCompetInd = Microsoft.VisualBasic.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4)
        iMesCompetInd = Microsoft.VisualBasic.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2)
        dDtInic = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMesCompetInd, "0#") & "/" & iAnoCompetInd, "dd/mm/yyyy")
        iUltimoDia = oLib.CR_fUltimoDiaMes(iMesCompetInd, iAnoCompetInd)
        dDtFim = VBLibrary.VB6Methods.Format6(iUltimoDia & "/" & VBLibrary.VB6Methods.Format6(iMesCompetInd, "0#") & "/" & iAnoCompetInd, "dd/mm/yyyy")

        ' Waits more than a second so that no two generations share the same date and time.
        CW = VBLibrary.VB6Methods.Timer6()
        ' Timer6 counts seconds since midnight. The second test ends the wait when the count
        ' restarts at midnight, because CW + 1 would then never be reached.
        Do Until VBLibrary.VB6Methods.Timer6() > (CW + 1) Or VBLibrary.VB6Methods.Timer6() < CW
            System.Threading.Thread.Sleep(10)
        Loop

        ' This date and time, together with company, competence and CPF, key every record written
        ' in this run.
        dDataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
        sHoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        iTotalReg = 0

        ' Without the company record the click ends quietly at L0. With it, the company type
        ' decides below whether the branch's CNPJ or CPF identifies the employer.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo L0
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Company eSocial parameter 1 names the branch used as employer, and every branch
        ' parameter below is read for that branch.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos
        oFilial.TotalSet = False
        oFilial.MontaSet()
        If oFilial.Retorno = 0 Then
            ' Company type 1 uses the branch's full CNPJ and any other type uses its CPF. If the
            ' branch is not found, sNrInEmpresa keeps its earlier value.
            If Val(sTipoEmpresa) = 1 Then
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        ' Branch parameter 1 gives the start of validity. Its first four and last two characters
        ' make lCompetIniVal; for example, "2021-05" gives 202105.
        oParFil.FilCodEmpresa = oFilial.CodEmpresa
        oParFil.FilNroFilial = oFilial.NroFilial
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtIniValidade = oParFil.FilConteudoParam
            lCompetIniVal = CInt(Microsoft.VisualBasic.Left(oParFil.FilConteudoParam, 4) & Microsoft.VisualBasic.Right(oParFil.FilConteudoParam, 2))
        End If

        ' Branch parameter 20 is the legal nature. It is combined with the inscription type to
        ' build nrInscricao for each worker.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        ' Branch parameter 630 (environment) is required.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Rubrics of the days worked by an individual contributor (640) and by a casual worker in
        ' the contracting company (810).
        idRubDiasTrabCI = 0
        ' Company and branch stay as they were set for parameter 630; only the sequence number
        ' changes here and for 810 and 650.
        oParFil.FilNroSequencial = 640
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            idRubDiasTrabCI = Val(oParFil.FilConteudoParam)
        End If
        ' Reset to 0 first, so a missing parameter means no casual-worker day count.
        idRubDiasTrabAv = 0
        oParFil.FilNroSequencial = 810
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            idRubDiasTrabAv = Val(oParFil.FilConteudoParam)
        End If

        ' Parameter 650: 1 reads the items from FICHAFINANC_DETALHE, any other value from
        ' RATEIO_LOTAC; missing or 2 stops the run.
        idUtlFichaRateio = 0
        oParFil.FilNroSequencial = 650
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            idUtlFichaRateio = Val(oParFil.FilConteudoParam)
        End If
        If idUtlFichaRateio = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        ' The message reports iMetodoRateio, the same value fBuscaGpsRateio uses to locate the GPS
        ' of each apportioned share.
        If idUtlFichaRateio = 2 Then
            VBLibrary.VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Global parameter 1 chooses how fMatrESocial builds the matrícula. When the parameter is
        ' missing, iTipoMatricula is not assigned here.
        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iTipoMatricula = Val(oParGlo.GloConteudoParam)
        End If

        ' Global parameter 2: the lotação of the worker (1, the default) or the GPS code goes into
        ' codLotacao.
        oParGlo.GloNroSequencial = 2
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iOrigLotacTrib = Val(oParGlo.GloConteudoParam)
        Else
            iOrigLotacTrib = 1
        End If

        ' Module options 6/33 and 6/38: the rubric group of the other bonds and the user field that
        ' lists them.
        oFAD.CR_fGetOpcaoModulo(6, 33, sParam)
        ' If either value is 0, the other-bonds step is skipped for every CPF.
        iGrpRubMVinc = Val(Trim(sParam))
        oFAD.CR_fGetOpcaoModulo(6, 38, sParam)
        iCmpUsrMVinc = Val(Trim(sParam))

        sCarregaRubricasDepara()

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' The button is disabled for the rest of the run. From here on, every path, errors
        ' included, passes through L0, which enables it again.
        cmdAtualizacao.Enabled = False

        ' The first query lists each CPF once. sSQLWhere is built here with all the filters and is
        ' reused unchanged as the base of the header and earlier-period queries for every CPF.
        sSQLSelect = "SELECT Distinct pfiCPFNumeroDigito"
        sSQLFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
        sSQLFrom = sSQLFrom & " FICHAFINANC_HEADER, TIPOFOLHA"
        sSQLWhere = " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSQLWhere = sSQLWhere & " AND fihCodPessoa =  pfiCodPessoa"
        sSQLWhere = sSQLWhere & " AND fihCodPessoa =  pffCodPessoa"
        sSQLWhere = sSQLWhere & " AND mteCandidato = 0"
        sSQLWhere = sSQLWhere & " AND  (pffDtRescisao Is Null"
        ' Keeps persons with no termination date or with one before the first day of the month.
        sSQLWhere = sSQLWhere & " OR  (pffDtRescisao < " & oLib.CR_FormatData(dDtInic, HSIS.BDClasse) & "))"
        sSQLWhere = sSQLWhere & " AND mteCodEmpresa = fihCodEmpresa"
        sSQLWhere = sSQLWhere & " AND mteCodPessoa =  fihCodPessoa"
        sSQLWhere = sSQLWhere & " AND fihTipoFolhaSecund = tflCodFolha"
        sSQLWhere = sSQLWhere & " AND tflCodEmpresa = '" & P_EmpTpFolha & "'"
        ' The month compared is the month typed, so a 13th-salary run also reads that month's
        ' headers.
        sSQLWhere = sSQLWhere & " AND fihDataCompet = " & CLng(oModObj.GetTextBoxValue(txeCompetFiltro))
        ' sSQLPensao is a narrower condition: company, month and ticked runs, without the branch,
        ' lotação, type and person filters. It is handed to the lookup of the active persons of a
        ' CPF.
        sSQLPensao = " AND fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sSQLPensao = sSQLPensao & " AND fihDataCompet = " & CLng(oModObj.GetTextBoxValue(txeCompetFiltro))
        sSQLWhere = sSQLWhere & fFiltroFolhas()
        sSQLPensao = sSQLPensao & fFiltroFolhas()

        ' Each filter array is read from index 1 and adds an IN list only when it has entries; for
        ' example, branches 3 and 7 give " AND fihNroFilial In (3,7)". Text codes are quoted and
        ' numeric ones are not.
        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtNroFilial, 1)
            sSQLWhere = sSQLWhere & If(iCont = 1, " AND fihNroFilial In (", ",") & vtNroFilial(iCont)
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtNroFilial, 1) > 0 Then sSQLWhere = sSQLWhere & ")"

        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodLotac, 1)
            sSQLWhere = sSQLWhere & If(iCont = 1, " AND fihCodLotacao In ('", ",'") & vtCodLotac(iCont) & "'"
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodLotac, 1) > 0 Then sSQLWhere = sSQLWhere & ")"

        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtTpPessoa, 1)
            sSQLWhere = sSQLWhere & If(iCont = 1, " AND fihTipoPessoa In ('", ",'") & vtTpPessoa(iCont) & "'"
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtTpPessoa, 1) > 0 Then sSQLWhere = sSQLWhere & ")"

        For iCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodPessoa, 1)
            sSQLWhere = sSQLWhere & If(iCont = 1, " AND fihCodPessoa In (", ",") & vtCodPessoa(iCont)
        Next iCont
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodPessoa, 1) > 0 Then sSQLWhere = sSQLWhere & ")"

        sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC"

        ' The query runs twice. The first pass counts the CPFs for the progress bar and ends at
        ' EOF, so the second pass walks them.
        RsC = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLOrdem)
        ' If no CPF matches the filters, message 289 is shown and the click ends at L0.
        If RsC.EOF Then
            oErr.CR_Msg(289, 16, "Crítica")
            GoTo L0
        End If

        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Remuneração do Trabalhador RGPS (S-1200)"
            .CR_iTituloProcesso = "Processando..."
            iCont3 = .CR_SetProgresso("", 0)
        End With

        iCont6 = 0
        While Not RsC.EOF
            iCont6 = iCont6 + 1
            RsC.MoveNext()
        End While
        If iCont6 <> 0 Then
            ' This is the progress share of one CPF; with 8 CPFs it is 12.5, so the fourth CPF
            ' reports 50.
            dFatorCalc = 100 / iCont6
        End If
        iCont7 = 0

        RsC = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLOrdem)
        While Not RsC.EOF

            ' Concatenating with "" turns a Null CPF into an empty string, which is then skipped.
            sCpfTrab = "" & RsC.Fields("pfiCPFNumeroDigito").Value
            If Trim(sCpfTrab) = "" Then
                GoTo L1
            End If

            With oEsoS1200Rem
                .DataGeracao = dDataGeracao
                .HoraGeracao = sHoraGeracao
                .CodEmpresa = HSIS.CodEmpresa
                .Competencia = iCompet
                .cpfTrab = sCpfTrab
                ' 0 persons skips the CPF; 1 fills the record from that person; more than one
                ' (the same CPF in several bonds) zeroes the identifiers.
                iResp = oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(sCpfTrab, sSQLPensao, iCodPessoaAtiva, sCodPessoasAtiva)
                ' A result of 0 means the CPF has no active person in the ticked runs, so it is
                ' skipped.
                If iResp = 0 Then
                    GoTo L1
                End If
                ' The shared F_LEGAIS.oCadPes now holds the person found. The name, NIS,
                ' infoComplem fields, judicial flags and infComplNatAtividade below all read from
                ' it.
                With F_LEGAIS.oCadPes
                    .CR_iPessoaFisica = True
                    .CR_EEMCodEmpresa = HSIS.CodEmpresa
                    .CR_EEMCodPessoa = iCodPessoaAtiva
                    .CR_BuscaDadosPessoais()
                    .CR_BuscaDadosFuncionais()
                End With

                .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                .nomeTrab = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)

                ' The person type supplies the bond type and category. Bond type 3 marks a worker
                ' without a bond record everywhere in this method.
                With oTpPess
                    .SetTotal = False
                    .CodTipoPessoa = F_LEGAIS.oCadPes.CR_PESTipoPessoa
                    .MontaSet()
                End With

                ' With environment "2", workers with a bond must already have been sent to eSocial.
                If iIdentifAmbiente = "2" Then
                    ' Bond types other than 3 are checked with CR_f77VerificaCadeSocial, and a
                    ' False result skips the CPF.
                    If oTpPess.ESTipoVinculo <> 3 Then
                        If Not CR_f77VerificaCadeSocial(sCpfTrab) Then
                            GoTo L1
                        End If
                    End If
                End If

                ' With one person, its matrícula, key and category are stored, and the eSocial
                ' matrícula follows the bond type of its person type.
                If iResp = 1 Then
                    .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                    .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                    .matricula = fMatrESocial(F_LEGAIS.oCadPes.CR_EEMCodPessoa, F_LEGAIS.oCadPes.CR_EEMNroMatricula, F_LEGAIS.oCadPes.CR_PFFNroRegistro, oTpPess.ESTipoVinculo)
                    If oTpPess.Retorno = 0 Then
                        .ESTipoCategoria = oTpPess.ESTipoCategoria
                        .ESTipoVinculo = oTpPess.ESTipoVinculo
                    Else
                        .ESTipoCategoria = 0
                        .ESTipoVinculo = 0
                    End If
                Else
                    ' vPessoas keeps the persons of the CPF for the judicial-process loop below.
                    vPessoas = VBLibrary.VB6Methods.Split6(Trim(sCodPessoasAtiva), ",")
                    .CodPessoa = 0
                    .chvIdentificacao = 0
                    .matricula = 0
                    .ESTipoCategoria = 0
                    .ESTipoVinculo = 0
                End If

                .IndExportacao = "S"
                .Exportado = ""
                .Evento = "S-1200"

                ' An original needs no earlier receipt; a rectification needs one.
                .VerifExistenciaRecAnterior(sNrReciboAnt)
                ' opRet_000 selects a rectification: the CPF is skipped unless an earlier receipt
                ' exists, and that receipt becomes nrRecibo with indRetificacao 2. Otherwise an
                ' original is written only when there is no earlier receipt.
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

                ' The apuration indicator and period are set once before the loop and are the same
                ' for every CPF in the run.
                .indApuracao = iIndApuracao
                .perApuracao = dPerApuracao
                .tpAmb = iIdentifAmbiente
                .procEmi = 1
                .verProc = "Humanus_" & HSIS.VERSAO
                .tpInscricao = Val(sTipoEmpresa)
                ' nrInscricao is built from the inscription type, the legal nature and the
                ' employer number. It also feeds CR_f77GetIdEvento below.
                .nrInscricao = ESO_NrInsc_NatJur(VBLibrary.VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)

                ' Other bonds of the worker: the flag of the consolidating payroll run.
                fBuscaInfDepMV(iCodPessoaAtiva, lCompetFolha, iIdMV)
                ' iIdMV is returned ByRef by fBuscaInfDepMV for the active person and the typed
                ' month.
                .indMV = iIdMV
                .qtdDiasInterm = oModObj.CR_f77NroDiasTrabInterm(sCpfTrab, oModObj.GetTextBoxValue(txeCompetFiltro))

                ' A worker without a bond record (no S-2300 start) is identified in infoComplem,
                ' with the earlier employer when the bond came by succession.
                .infComplNmTrab = ""
                ' All infoComplem fields are cleared first because oEsoS1200Rem is reused for
                ' every CPF and would otherwise carry the previous worker's values.
                .infComplDtNascto = ""
                .tpInscAnt = 0
                .cnpjEmpregadorAnterior = ""
                .matriculaEmpregadorAnterior = ""
                .dtInicioVinculoEmprAnterior = ""
                .observacaoEmprAnterior = ""
                ' Only a single person without a bond record gets infoComplem.
                If iResp = 1 And oTpPess.ESTipoVinculo = 3 Then
                    .infComplNmTrab = .nomeTrab
                    .infComplDtNascto = F_LEGAIS.oCadPes.CR_PFIDataNascimento
                    If Trim(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior) <> "" Then
                        ' The earlier employer's inscription type is 1 when the number has more
                        ' than 11 characters and 2 otherwise; 14 digits give 1 and 11 digits give
                        ' 2.
                        .tpInscAnt = If(VBLibrary.VB6Methods.Len6(Trim(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior)) > 11, 1, 2)
                        .cnpjEmpregadorAnterior = Trim(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior)
                        .matriculaEmpregadorAnterior = F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior
                        .dtInicioVinculoEmprAnterior = F_LEGAIS.oCadPes.CR_PFFESInicioVinculo
                        .observacaoEmprAnterior = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFFESObsVincAnterior), 255)
                    End If
                End If
            End With

            ' Judicial processes of the worker: 1 IRRF, 2 social security contribution, 3 FGTS, 4
            ' union dues. Kept once each for a CPF with several persons.
            If iResp = 1 Then
                ' With one person, the functional data are already loaded in F_LEGAIS.oCadPes.
                sSalvaProcJud(dDataGeracao, sHoraGeracao, iCompet, sCpfTrab)
            Else
                ' With several persons, each person's functional data are loaded in turn before
                ' its processes are saved. sSalvaProcJud1 skips a key already stored, so a process
                ' shared by the persons is written once.
                For iCont = 0 To VBLibrary.VB6ArrayMethods.UBound6(vPessoas, 1)
                    With F_LEGAIS.oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        .CR_EEMCodPessoa = vPessoas(iCont)
                        .CR_BuscaDadosFuncionais()
                    End With
                    sSalvaProcJud(dDataGeracao, sHoraGeracao, iCompet, sCpfTrab)
                Next
            End If

            ' Other employers of a worker with several bonds: the user field named by option 6/38
            ' lists further user fields, each "tpInsc-nrInsc-subgrupo-categoria"; the amount is the
            ' subgroup of rubric group 6/33 in the ticked payroll runs.
            If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 And iResp = 1 Then
                ' BuscaValorCmpUsr fills VcuString when the field has a value. The first field
                ' gives a comma list of further user-field numbers.
                If oEstCUs.BuscaValorCmpUsr(iCodPessoaAtiva, iCmpUsrMVinc) Then
                    vVincsMV = VBLibrary.VB6Methods.Split6(Trim(oEstCUs.VcuString), ",")
                    For iCont = 0 To VBLibrary.VB6ArrayMethods.UBound6(vVincsMV, 1)
                        If oEstCUs.BuscaValorCmpUsr(iCodPessoaAtiva, Val(vVincsMV(iCont))) Then
                            vVincHist = VBLibrary.VB6Methods.Split6(Trim(oEstCUs.VcuString), "-")
                            ' Entries with fewer than four "-" parts are ignored. For example,
                            ' "1-123-5-101" gives type 1, number "123", subgroup 5 and category
                            ' "101".
                            If VBLibrary.VB6ArrayMethods.UBound6(vVincHist, 1) >= 3 Then
                                ' vRemunMV returns ByRef the amount of that subgroup for the
                                ' person and the typed month.
                                fBuscaVlrSubGrupo(iCodPessoaAtiva, lCompetFolha, iGrpRubMVinc, Val(vVincHist(2)), vRemunMV)
                                With oEsoS1200RemMV
                                    .DataGeracao = dDataGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = sCpfTrab
                                    .OutrRemTpInsc = Val(vVincHist(0))
                                    .OutrRemNrInsc = Trim(vVincHist(1))
                                    .codCateg = Trim(vVincHist(3))
                                    .OutrRemVlrRemunOE = vRemunMV
                                    ' An employer already stored for this CPF keeps its first
                                    ' amount.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With
                            End If
                        End If
                    Next
                End If
            End If

            ' The header query is rebuilt at the top of every CPF from the shared sSQLWhere plus
            ' the joins. The earlier-period step overwrites these strings, so this rebuild has to
            ' stay here.
            sSQLSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
            sSQLFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
            sSQLFrom = sSQLFrom & " FICHAFINANC_HEADER, TIPOFOLHA"
            sSQLFrom = sSQLFrom & ",FILIAL, GPRS, TIPO_PESSOA"
            sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
            sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
            sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
            ' sCodPessoasAtiva comes from the active-person lookup and restricts the headers to
            ' this CPF's persons.
            sSQLJoin = sSQLJoin & " AND fihCodPessoa IN (" & sCodPessoasAtiva & ")"
            ' Headers with an original start date belong to earlier-period agreements and are read
            ' separately further down.
            sSQLFiltro = " AND fihDtInicVigenciaOrig Is Null"
            sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"

            ' A CPF without headers is skipped, and no oEsoS1200Rem record is written for it.
            RsE = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLWhere & sSQLJoin & sSQLFiltro & sSQLOrdem)
            If RsE.EOF Then
                GoTo L1
            End If

            With oEsoS1200Rem
                ' ExcluiVinc and BuscaChave run on the key set above before the header is saved.
                .ExcluiVinc()
                .BuscaChave()
                ' The event id is built from the company type, nrInscricao and the event "S-1200".
                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                .nrReciboRetorno = ""
                ' With environment "3", a fixed text fills the return receipt.
                If iIdentifAmbiente = "3" Then
                    .nrReciboRetorno = "ReciboGeradoHumanusTestes"
                End If
                ' iTotalReg counts the headers written. The summary reports it and adds the
                ' generation date and time only when it is not 0.
                iTotalReg = iTotalReg + 1
                .Salva(1)
            End With

            While Not RsE.EOF
                ' Payment key: run, competence, start date, characteristic and person type.
                sChaveLocal = RsE.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & RsE.Fields("fihDtInicVigencia").Value & "_" & RsE.Fields("fihCaracFolha").Value & "_" & RsE.Fields("fihTipoPessoa").Value
                ' sCodLotacao goes into every item, plan and dependant of this run, except items
                ' whose apportioned share supplies its own lotação.
                If iOrigLotacTrib = 1 Then
                    sCodLotacao = "" & RsE.Fields("fihCodLotacao").Value
                Else
                    sCodLotacao = "" & RsE.Fields("fihCodGRPS").Value
                End If

                ' Intermittent calls that end within the run fill codConv0 to codConv9.
                For iCont = 0 To 9
                    ' All ten slots are cleared for each run, so a run with fewer calls leaves the
                    ' remaining slots empty.
                    vCodConv(iCont) = ""
                Next
                ' Selects the person's calls that end between the start and end of the run's
                ' validity, in code order.
                sSQL = "SELECT hciCodConv FROM RGL_HIST_CONV_INTERM"
                sSQL = sSQL & " WHERE hciCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                sSQL = sSQL & " AND hciDataFinal >= " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSQL = sSQL & " AND hciDataFinal <= " & oLib.CR_FormatData(RsE.Fields("fihDtFimVigencia").Value, HSIS.BDClasse)
                sSQL = sSQL & " ORDER BY hciCodConv ASC"
                RsConv = HSIS.BDConexao.Execute(sSQL)
                iCont = 0
                ' At most ten calls are kept; further rows are not read.
                Do While Not RsConv.EOF And iCont <= 9
                    vCodConv(iCont) = "" & RsConv.Fields("hciCodConv").Value
                    iCont = iCont + 1
                    RsConv.MoveNext()
                Loop

                ' The demonstrative is filled now but saved only after its items, because vrRec is
                ' set while the details are read.
                With oEsoS1200RemRec
                    .DataGeracao = dDataGeracao
                    .HoraGeracao = sHoraGeracao
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iCompet
                    .cpfTrab = sCpfTrab
                    .ideRecPgto = sChaveLocal
                    ' Starts at 0, so a run without a net-pay rubric keeps 0.
                    .vrRec = 0
                    .CodPessoa = RsE.Fields("fihCodPessoa").Value
                    .matricula = RsE.Fields("fihNroMatrExterno").Value
                    ' The eSocial matrícula uses the bond type of the CPF's active person, not the
                    ' tppESTipoVinculo of this row.
                    .matrESocial = fMatrESocial(RsE.Fields("fihCodPessoa").Value, RsE.Fields("fihNroMatrExterno").Value, RsE.Fields("fihNroRegistro").Value, oTpPess.ESTipoVinculo)
                    ' The leading 0 turns a Null category or bond type into 0.
                    .ESTipoCategoria = 0 & RsE.Fields("tppESTipoCategoria").Value
                    .ESTipoVinculo = 0 & RsE.Fields("tppESTipoVinculo").Value
                    .codCateg = "" & RsE.Fields("fihESCodCateg").Value
                    .dtPgto = "" & RsE.Fields("fihDataPagto").Value
                    ' infoComplCont of a worker without a bond record: CBO, nature of the activity
                    ' and the days of rubric 640 in this run.
                    .infComplCodCBO = ""
                    .infComplNatAtividade = 0
                    .infComplQtdDiasTrab = 0
                    ' Only workers without a bond record (type 3) get CBO, activity nature and
                    ' days worked; the others keep the cleared values.
                    If Val(0 & RsE.Fields("tppESTipoVinculo").Value) = 3 Then
                        .infComplCodCBO = oModObj.CR_f76GetCodCBOPessoa(RsE.Fields("fihCodPessoa").Value, "0")
                        .infComplNatAtividade = Val(0 & F_LEGAIS.oCadPes.CR_PFFESNatAtividade)
                        If idRubDiasTrabCI <> 0 Then
                            ' iQtdDias returns ByRef the days of rubric 640 for this person and
                            ' month.
                            fBuscaRubEsp(RsE.Fields("fihCodPessoa").Value, lCompetFolha, idRubDiasTrabCI, 0, iQtdDias)
                            .infComplQtdDiasTrab = iQtdDias
                        End If
                    End If
                End With

                If idUtlFichaRateio = 1 Then
                    ' The days of the casual worker in the contracting company (rubric 810).
                    iQtdDias = 0
                    ' The rubric 810 days are looked up once per run and given to every item of
                    ' that run.
                    If idRubDiasTrabAv <> 0 Then
                        fBuscaRubEsp(RsE.Fields("fihCodPessoa").Value, lCompetFolha, idRubDiasTrabAv, 0, iQtdDias)
                    End If
                    ' Reads the details of this run only, passed through fFiltroRubricas.
                    sSQL = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    sSQL = sSQL & " WHERE finCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND finDataCompet = " & RsE.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND finTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                    sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                    sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sSQL = sSQL & " AND finCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                    sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                    sSQL = sSQL & " AND rubCodEmpresa = '" & Replace(P_EmpRubrica, "'", "''") & "'"
                    sSQL = sSQL & fFiltroRubricas("finValorMonetario")
                    RsDetPer = HSIS.BDConexao.Execute(sSQL)
                    While Not RsDetPer.EOF
                        dValor = oLib.CR_fFormataValor(RsDetPer.Fields("finValorMonetario").Value)
                        ' Upper-casing matches both spellings the SQL filter accepts. In this
                        ' branch each net-pay row replaces vrRec, so the last one read stands.
                        If UCase("" & RsDetPer.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                            ' Net pay is not an item: it is the value of the demonstrative.
                            oEsoS1200RemRec.vrRec = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValor, "##0.0000"), 2)
                        Else
                            sSalvaItem(RsE, RsE, RsDetPer, "fin", dDataGeracao, sHoraGeracao, iCompet, sCpfTrab, sChaveLocal, sCodLotacao, iQtdDias, vCodConv)
                        End If
                        RsDetPer.MoveNext()
                    End While
                    ' Called once, after every item of the run has been written with
                    ' SalvaDireto(1).
                    oEsoS1200RemRecIt.SalvaDireto(9)
                Else
                    ' The branch/lotação pairs of the run's apportionment, each with the
                    ' establishment of its GPS.
                    sSQL = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                    ' Yields one row for each branch/lotação that received a share of this run.
                    sSQL = sSQL & " WHERE rtlCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND rtlCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                    sSQL = sSQL & " AND rtlDataCompet = " & RsE.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND rtlTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                    sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                    sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sSQL = sSQL & " AND rtlCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                    RsRat = HSIS.BDConexao.Execute(sSQL)
                    While Not RsRat.EOF
                        RsG1 = fBuscaGpsRateio(RsE.Fields("fihCodEmpresa").Value, RsRat.Fields("rtlNroFilial").Value, RsRat.Fields("rtlCodLotacao").Value)
                        ' Without a GPS, the jump to L1 leaves the remaining rows of this CPF
                        ' unread and moves on to the next CPF.
                        If RsG1 Is Nothing Then
                            GoTo L1
                        End If
                        iQtdDias = 0
                        If idRubDiasTrabAv <> 0 Then
                            ' In this branch the casual-worker days are read separately for each
                            ' branch/lotação share.
                            fBuscaRubEspRateio(RsE.Fields("fihCodPessoa").Value, lCompetFolha, RsE.Fields("fihCodEmpresa").Value, RsRat.Fields("rtlNroFilial").Value, RsRat.Fields("rtlCodLotacao").Value, idRubDiasTrabAv, 0, iQtdDias)
                        End If
                        ' Reads the details of one branch/lotação share, passed through
                        ' fFiltroRubricas.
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
                        sSQL = sSQL & " AND rubCodEmpresa = '" & Replace(P_EmpRubrica, "'", "''") & "'"
                        sSQL = sSQL & fFiltroRubricas("rtlValorMonetario")
                        RsDetPer = HSIS.BDConexao.Execute(sSQL)
                        While Not RsDetPer.EOF
                            dValor = oLib.CR_fFormataValor(RsDetPer.Fields("rtlValorMonetario").Value)
                            If UCase("" & RsDetPer.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                ' The net pay of every branch/lotação adds up.
                                oEsoS1200RemRec.vrRec = oEsoS1200RemRec.vrRec + oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValor, "##0.0000"), 2)
                            Else
                                ' When global parameter 2 is 1, each item takes its share's
                                ' lotação; otherwise it takes the run's GPS code.
                                sSalvaItem(RsE, RsG1, RsDetPer, "rtl", dDataGeracao, sHoraGeracao, iCompet, sCpfTrab, sChaveLocal, If(iOrigLotacTrib = 1, "" & RsRat.Fields("rtlCodLotacao").Value, sCodLotacao), iQtdDias, vCodConv)
                            End If
                            RsDetPer.MoveNext()
                        End While
                        RsRat.MoveNext()
                    End While
                    oEsoS1200RemRecIt.SalvaDireto(9)
                End If

                With oEsoS1200RemRec
                    ' The demonstrative is saved only when its key is new.
                    If Not .BuscaChave() Then
                        .Salva(1)
                    End If
                End With

                ' Health plans of the run: one operator a row, the holder's share and each
                ' dependant's.
                sSQL = "SELECT DISTINCT prsCGCCompleto"
                ' Yields one row for each operator with a positive value or co-participation in
                ' this run.
                sSQL = sSQL & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, EMPRESA_DESCRITOR"
                sSQL = sSQL & " WHERE finCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                sSQL = sSQL & " AND finDataCompet =  " & RsE.Fields("fihDataCompet").Value
                sSQL = sSQL & " AND finTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                sSQL = sSQL & " AND finCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                sSQL = sSQL & " AND dcrCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                sSQL = sSQL & " AND finCodFornecedor = prsCodPrestador"
                sSQL = sSQL & " AND prsCodEmpresa = dcrCodEmpPrest"
                sSQL = sSQL & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                sSQL = sSQL & " ORDER BY prsCGCCompleto ASC"
                RsOper = HSIS.BDConexao.Execute(sSQL)
                Do Until RsOper.EOF
                    ' For each operator, the amounts are summed per dependant number. Ordering by
                    ' dependant number puts 0, the holder, first.
                    sSQL = "SELECT prsCGCCompleto, prsRegistroANS, finNroDependente,"
                    sSQL = sSQL & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                    sSQL = sSQL & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, EMPRESA_DESCRITOR"
                    sSQL = sSQL & " WHERE finCodPessoa = " & RsE.Fields("fihCodPessoa").Value
                    sSQL = sSQL & " AND finDataCompet =  " & RsE.Fields("fihDataCompet").Value
                    sSQL = sSQL & " AND finTipoFolha = '" & RsE.Fields("fihTipoFolha").Value & "'"
                    sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsE.Fields("fihTipoFolhaSecund").Value & "'"
                    sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsE.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                    sSQL = sSQL & " AND finCaracFolha = " & RsE.Fields("fihCaracFolha").Value
                    sSQL = sSQL & " AND dcrCodEmpresa = '" & RsE.Fields("fihCodEmpresa").Value & "'"
                    sSQL = sSQL & " AND finCodFornecedor = prsCodPrestador"
                    sSQL = sSQL & " AND prsCodEmpresa = dcrCodEmpPrest"
                    sSQL = sSQL & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                    sSQL = sSQL & " AND prsCGCCompleto = '" & RsOper.Fields("prsCGCCompleto").Value & "'"
                    sSQL = sSQL & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                    sSQL = sSQL & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"
                    RsPlano = HSIS.BDConexao.Execute(sSQL)
                    If Not RsPlano.EOF Then
                        With oEsoS1200RemRecPlSauOp
                            .DataGeracao = dDataGeracao
                            .HoraGeracao = sHoraGeracao
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompet
                            .cpfTrab = sCpfTrab
                            .ideRecPgto = sChaveLocal
                            .CodPessoa = RsE.Fields("fihCodPessoa").Value
                            ' The plan's establishment is taken from the run's own GPS row.
                            sIdeEstab(RsE, .ideEstabLotTpInsc, .ideEstabLotNrInsc)
                            .ideEstabLotCodLotacao = sCodLotacao
                            .cnpjOper = "" & RsPlano.Fields("prsCGCCompleto").Value
                            .regANS = "" & RsPlano.Fields("prsRegistroANS").Value
                            ' Dependant 0 is the holder; it comes first when present.
                            If RsPlano.Fields("finNroDependente").Value = 0 Then
                                ' fValorPlano adds the co-participation to the value.
                                .vrPgTit = fValorPlano(RsPlano)
                                ' The holder's row is consumed here, so the dependant loop starts
                                ' at the first dependant.
                                RsPlano.MoveNext()
                            Else
                                ' Without a holder row, the operator is still written, with a
                                ' holder value of 0.
                                .vrPgTit = 0
                            End If
                            If Not .BuscaChave() Then
                                .Salva(1)
                            End If
                        End With

                        Do Until RsPlano.EOF
                            ' oDep is reused; MontaSet loads the dependant by person and number.
                            With oDep
                                .CodPessoa = RsE.Fields("fihCodPessoa").Value
                                .NroDepend = RsPlano.Fields("finNroDependente").Value
                                .TotalSet = False
                                .MontaSet()
                            End With
                            ' Only dependants with an eSocial type and no private plan of their own.
                            If oDep.Retorno = 0 AndAlso oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then
                                With oEsoS1200RemRecPlSauOpDep
                                    .DataGeracao = dDataGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = sCpfTrab
                                    .ideRecPgto = sChaveLocal
                                    .CodPessoa = RsE.Fields("fihCodPessoa").Value
                                    .ideEstabLotTpInsc = oEsoS1200RemRecPlSauOp.ideEstabLotTpInsc
                                    .ideEstabLotNrInsc = oEsoS1200RemRecPlSauOp.ideEstabLotNrInsc
                                    .ideEstabLotCodLotacao = sCodLotacao
                                    .cnpjOper = oEsoS1200RemRecPlSauOp.cnpjOper
                                    ' The dependant number becomes the sequence in the key.
                                    .NroSeq = RsPlano.Fields("finNroDependente").Value
                                    .dtNasctoDep = oDep.DataNascDep
                                    .tpDep = oDep.ESTpDepESocial
                                    .cpfDep = oDep.CPFNumeroDigito
                                    ' The name is passed through ESO_Valida_Texto with a limit of
                                    ' 70 characters.
                                    .nmDep = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oDep.NomeDepend), 70)
                                    .vlrPgDep = fValorPlano(RsPlano)
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With
                            End If
                            RsPlano.MoveNext()
                        Loop
                    End If
                    RsOper.MoveNext()
                Loop

                ' *************************************
                ' Remuneração de períodos anteriores
                ' *************************************

                sSQLSelect = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, "
                sSQLSelect = sSQLSelect & " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig "
                ' PARAMCALC ties each header to its calculation parameter. The filter below keeps
                ' agreements whose parameter names the current run as one of its three
                ' consolidating runs (Cons, Cons1 or Cons2).
                sSQLFromParam = ", PARAMCALC"
                sSQLParam = " AND fihCodEmpresa= pclCodEmpresa"
                sSQLParam = sSQLParam & " AND fihDataCompet= pclDataCompetencia"
                sSQLParam = sSQLParam & " AND fihTipoFolhaSecund=pclCodFolha"
                sSQLParam = sSQLParam & " AND fihDtInicVigencia=pclDtInicVigencia"
                sSQLParam = sSQLParam & " AND fihCaracFolha=pclCaracFolha"
                sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                ' The filter is on the person of the current header row, so agreements are
                ' gathered once per header row, not once per CPF.
                sSQLFiltro = " AND fihCodPessoa = " & RsE.Fields("fihCodPessoa").Value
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

                ' Yields one row for each distinct agreement, run and original start day.
                RsH = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)
                While Not RsH.EOF
                    ' Only agreements with an original start day and an agreement date count.
                    If Not IsDBNull(RsH.Fields("fihDiaInicVigenciaOrig").Value) AndAlso Not IsDBNull(RsH.Fields("fihESDtAcordo").Value) Then
                        ' RsF lists the original competences and start dates of this agreement.
                        sSQLSelect = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"
                        sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                        sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                        sSQLJoin = sSQLJoin & fFiltroAcordo(RsH)
                        sSQLOrdem = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"
                        RsF = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)
                        While Not RsF.EOF
                            ' RsRem holds the header rows of one original period. Their
                            ' establishment is joined through the original GPS code.
                            sSQLSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                            sSQLJoin = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                            ' The establishment comes from the GPS of the original period.
                            sSQLJoin = sSQLJoin & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                            sSQLJoin = sSQLJoin & " AND tppCodTipoPessoa=fihTipoPessoa"
                            sSQLJoin = sSQLJoin & fFiltroAcordo(RsH)
                            sSQLJoin = sSQLJoin & " AND fihDataCompetOrig = " & RsF.Fields("fihDataCompetOrig").Value
                            sSQLJoin = sSQLJoin & " AND fihDtInicVigenciaOrig = " & oLib.CR_FormatData(RsF.Fields("fihDtInicVigenciaOrig").Value, HSIS.BDClasse)
                            sSQLOrdem = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"
                            RsRem = HSIS.BDConexao.Execute(sSQLSelect & sSQLFrom & sSQLFromParam & sSQLWhere & sSQLParam & sSQLJoin & sSQLFiltro & sSQLOrdem)

                            While Not RsRem.EOF
                                With oEsoS1200RemRecPAnt
                                    .DataGeracao = dDataGeracao
                                    .HoraGeracao = sHoraGeracao
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = sCpfTrab
                                    .dtAcConv = "" & RsH.Fields("fihESDtAcordo").Value
                                    .compAcConv = "" & RsRem.Fields("fihEScompacconv").Value
                                    ' Agreement types 1 to 8 are the letters A to H.
                                    If Val(0 & RsH.Fields("fihESTpAcordo").Value) >= 1 And Val(0 & RsH.Fields("fihESTpAcordo").Value) <= 8 Then
                                        ' For example, type 3 gives Chr(67), "C". Other values
                                        ' give a blank.
                                        .tpAcConv = Chr(64 + Val(RsH.Fields("fihESTpAcordo").Value))
                                    Else
                                        .tpAcConv = " "
                                    End If
                                    .DtEfAcConv = "" & RsH.Fields("fihESDtEfAcConv").Value
                                    .dsc = ESO_Valida_Texto("" & RsH.Fields("fihESDscAcConv").Value, 255)
                                    .remunSuc = "N"
                                    .ideRecPgto = sChaveLocal
                                    ' The agreement date text, its letter and the payment key are
                                    ' joined without a separator. The earlier-period screen shows
                                    ' this key in grid column 1 and uses it to read the items and
                                    ' find an item when saving.
                                    .ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
                                    .CodPessoa = RsRem.Fields("fihCodPessoa").Value
                                    .matricula = RsRem.Fields("fihNroMatrExterno").Value
                                    .MatrESocial = fMatrESocial(RsRem.Fields("fihCodPessoa").Value, RsRem.Fields("fihNroMatrExterno").Value, RsRem.Fields("fihNroRegistro").Value, oTpPess.ESTipoVinculo)
                                    ' The category is the original one of the earlier period.
                                    .codCateg = "" & RsRem.Fields("fihESCodCategOrig").Value
                                End With

                                ' The details come from the same source as for the current run,
                                ' chosen by parameter 650.
                                If idUtlFichaRateio = 1 Then
                                    sSQL = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                    sSQL = sSQL & " WHERE finCodPessoa = " & RsRem.Fields("fihCodPessoa").Value
                                    sSQL = sSQL & " AND finDataCompet = " & RsRem.Fields("fihDataCompet").Value
                                    sSQL = sSQL & " AND finTipoFolha = '" & RsRem.Fields("fihTipoFolha").Value & "'"
                                    sSQL = sSQL & " AND finTipoFolhaSecund = '" & RsRem.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(RsRem.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                    sSQL = sSQL & " AND finCaracFolha = " & RsRem.Fields("fihCaracFolha").Value
                                    sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                                    sSQL = sSQL & " AND rubCodEmpresa = '" & Replace(P_EmpRubrica, "'", "''") & "'"
                                    ' Unlike fFiltroRubricas, this keeps only rubrics that have an
                                    ' eSocial nature, belong to the event and have a positive
                                    ' value. No net pay, mapped rubrics or zero values pass.
                                    sSQL = sSQL & " AND rubESNatRub Is Not Null AND rubESNatRub <> 0"
                                    sSQL = sSQL & " AND finValorMonetario > 0 AND rubESCompEvento = 1"
                                    RsDetPer = HSIS.BDConexao.Execute(sSQL)
                                    While Not RsDetPer.EOF
                                        ' The establishment comes from RsRem, whose GPS row was
                                        ' joined through the original GPS code.
                                        sSalvaItemPAnt(RsE, RsRem, RsF, RsDetPer, "fin", dDataGeracao, sHoraGeracao, iCompet, sCpfTrab, If(iOrigLotacTrib = 1, "" & RsRem.Fields("fihCodLotacao").Value, "" & RsRem.Fields("fihCodGPSOrig").Value))
                                        RsDetPer.MoveNext()
                                    End While
                                    oEsoS1200RemRecItPAnt.SalvaDireto(9)
                                Else
                                    sSQL = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                    sSQL = sSQL & " WHERE rtlCodPessoa = " & RsRem.Fields("fihCodPessoa").Value
                                    sSQL = sSQL & " AND rtlCodEmpresa ='" & RsRem.Fields("fihCodEmpresa").Value & "'"
                                    sSQL = sSQL & " AND rtlDataCompet = " & RsRem.Fields("fihDataCompet").Value
                                    sSQL = sSQL & " AND rtlTipoFolha = '" & RsRem.Fields("fihTipoFolha").Value & "'"
                                    sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & RsRem.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(RsRem.Fields("fihDtInicVigencia").Value, HSIS.BDClasse)
                                    sSQL = sSQL & " AND rtlCaracFolha = " & RsRem.Fields("fihCaracFolha").Value
                                    RsRat = HSIS.BDConexao.Execute(sSQL)
                                    While Not RsRat.EOF
                                        RsG1 = fBuscaGpsRateio(RsRem.Fields("fihCodEmpresa").Value, RsRat.Fields("rtlNroFilial").Value, RsRat.Fields("rtlCodLotacao").Value)
                                        If RsG1 Is Nothing Then
                                            ' As in the current-period branch, a missing GPS
                                            ' leaves the rest of this CPF unread.
                                            GoTo L1
                                        End If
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
                                        sSQL = sSQL & " AND rubCodEmpresa = '" & Replace(P_EmpRubrica, "'", "''") & "'"
                                        sSQL = sSQL & " AND rubESNatRub Is Not Null AND rubESNatRub <> 0"
                                        sSQL = sSQL & " AND rtlValorMonetario > 0 AND rubESCompEvento = 1"
                                        RsDetPer = HSIS.BDConexao.Execute(sSQL)
                                        While Not RsDetPer.EOF
                                            ' Here the establishment is that of the share's GPS
                                            ' row, while the lotação follows global parameter 2.
                                            sSalvaItemPAnt(RsE, RsG1, RsF, RsDetPer, "rtl", dDataGeracao, sHoraGeracao, iCompet, sCpfTrab, If(iOrigLotacTrib = 1, "" & RsRat.Fields("rtlCodLotacao").Value, "" & RsRem.Fields("fihCodGPSOrig").Value))
                                            RsDetPer.MoveNext()
                                        End While
                                        RsRat.MoveNext()
                                    End While
                                    oEsoS1200RemRecItPAnt.SalvaDireto(9)
                                End If

                                With oEsoS1200RemRecPAnt
                                    ' Several RsRem rows can produce the same ideChavePeriodo.
                                    ' Only the first agreement record is written, but every row's
                                    ' items are written.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With

                                RsRem.MoveNext()
                            End While

                            RsF.MoveNext()
                        End While
                    End If

                    RsH.MoveNext()
                End While

                RsE.MoveNext()

            End While

' Every skip lands here, so the progress bar and RsC always advance.
L1:
            ' iCont7 counts every CPF reached, whether it was skipped or not.
            iCont7 = iCont7 + 1

            oProgresso.CR_iTituloProcesso = "Processando ..."
            ' For example, 8 CPFs with dFatorCalc 12.5 report 25 after the second CPF.
            oProgresso.CR_SetProgresso("Remuneração do Trabalhador RGPS (S-1200)...", CShort(iCont7 * dFatorCalc))
            VBLibrary.VB6Methods.DoEvents6()
            RsC.MoveNext()
        End While

        ' Clearing first makes the next assignment a real change, so txeCompet_Change sets the
        ' apuration option and reloads the list for the month just generated.
        txeCompet.Text = ""
        txeCompet.Text = txeCompetFiltro.Text

        If iTotalReg <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dDataGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iTotalReg)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' The summary is shown only on a normal end; stops that jump to L0 leave it unshown.
        oResumo.CR_ExibeResumo(True)
        oResumo = Nothing

' Shared exit for the normal end, early stops and errors.
L0:
        ' Reached on a normal end, on stops through GoTo and after errors. Stops before the button
        ' was disabled use Exit Sub and skip this block.
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' The error is shown with the process name, and L0 then restores the screen.
        iResp = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Remuneração do Trabalhador RGPS (S-1200)", 2)
        Resume L0

    End Sub

    ''' <summary>
    ''' The condition on the ticked payroll runs (vtCodFolha): runs of type 2 match on code and
    ''' characteristic, the others also on their validity dates.
    ''' </summary>
    Private Function fFiltroFolhas() As String
        ' Builds one parenthesized term per ticked run, joined by OR and wrapped once. Runs "A"
        ' (type 2) and "B" give " AND ((fihTipoFolhaSecund = 'A' AND fihCaracFolha = 1) OR
        ' (fihTipoFolhaSecund = 'B' AND fihDtInicVigencia = … AND fihCaracFolha = 2)) ", and no
        ' run gives "".
        Dim i As Short
        Dim s As String = ""

        ' The loop is bounded by vtCodFolha, so the other vt arrays are read only up to the number
        ' of ticked runs.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            s = s & If(i = 1, " AND ((", " OR (") & "fihTipoFolhaSecund = '" & vtCodFolha(i) & "'"
            If vtTpFol(i) <> 2 Then
                s = s & " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(i), HSIS.BDClasse) & " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(i), HSIS.BDClasse)
            End If
            s = s & " AND fihCaracFolha = " & vtCaracFolha(i) & ")"
        Next i
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            s = s & ") "
        End If
        fFiltroFolhas = s
    End Function

    ''' <summary>
    ''' The rubrics that become items: an eSocial nature and part of the event, or net pay, or a
    ''' rubric mapped to others (vtRubDepara), whose value may be negative. Zero values pass only for
    ''' natures 9950 and 9951.
    ''' </summary>
    Private Function fFiltroRubricas(ByVal pCampoValor As String) As String
        Dim s As String

        ' The first part picks the kinds of rubric and the second the values. A value of 0 passes
        ' for nature 9950, -50 passes only for a mapped rubric, and a negative net pay does not
        ' pass.
        s = " AND ((rubESNatRub Is Not Null AND rubESNatRub <> 0 AND rubESCompEvento = 1) OR rubVinculacao = 'Liquido' OR rubVinculacao = 'LIQUIDO' OR rubRubDepara = 1)"
        s = s & " AND (" & pCampoValor & " > 0 OR (" & pCampoValor & " = 0 AND (rubESNatRub = 9950 OR rubESNatRub = 9951)) OR (rubRubDepara = 1 AND " & pCampoValor & " <> 0))"
        fFiltroRubricas = s
    End Function

    ''' <summary>
    ''' The agreement of RsH (date, type, run and original start day) as a condition on the header.
    ''' </summary>
    Private Function fFiltroAcordo(ByVal RsH As ADODB.Recordset) As String
        Dim s As String

        ' Matches every header row of the same agreement. The type is inserted as a number and the
        ' date through CR_FormatData.
        s = " AND fihESDtAcordo = " & oLib.CR_FormatData(RsH.Fields("fihESDtAcordo").Value, HSIS.BDClasse)
        s = s & " AND fihESTpAcordo = " & RsH.Fields("fihESTpAcordo").Value
        s = s & " AND fihTipoFolha = '" & RsH.Fields("fihTipoFolha").Value & "'"
        s = s & " AND fihTipoFolhaSecund = '" & RsH.Fields("fihTipoFolhaSecund").Value & "'"
        s = s & " AND fihDiaInicVigenciaOrig =  " & RsH.Fields("fihDiaInicVigenciaOrig").Value
        fFiltroAcordo = s
    End Function

    ''' <summary>
    ''' The eSocial matrícula by global parameter 1: 1 the payroll matrícula, 2 the registration
    ''' number, 3 the company and person code, otherwise the person's eSocial matrícula, left out
    ''' (0 or "") for a worker without a bond.
    ''' </summary>
    Private Function fMatrESocial(ByVal pCodPessoa As Object, ByVal pMatrExterno As Object, ByVal pNroRegistro As Object, ByVal pTipoVinculo As Short) As String
        ' For example, with parameter 3, company "01" and person 42 give "01000000000042".
        If iTipoMatricula = 1 Then
            fMatrESocial = "" & pMatrExterno
        ElseIf iTipoMatricula = 2 Then
            fMatrESocial = "" & pNroRegistro
        ElseIf iTipoMatricula = 3 Then
            fMatrESocial = HSIS.CodEmpresa & VBLibrary.VB6Methods.Format6(pCodPessoa, "000000000000")
        Else
            fMatrESocial = oModObj.CR_f77GetMatrESocial(pCodPessoa)
            ' For any bond type other than 1, the value from CR_f77GetMatrESocial is replaced: by
            ' "0" when I_TpMatrESocial is 1, otherwise by "".
            If pTipoVinculo <> 1 Then
                If I_TpMatrESocial = 1 Then
                    fMatrESocial = "0"
                Else
                    fMatrESocial = ""
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The establishment of a GPS row: types 11, 21, 22 and 23 the CAEPF, 24 the branch CPF, 3 the
    ''' CEI and the others the branch CNPJ.
    ''' </summary>
    Private Sub sIdeEstab(ByVal pRs As ADODB.Recordset, ByRef pTpInsc As Short, ByRef pNrInsc As String)
        ' A Null collection type becomes 0 and falls to the branch CNPJ.
        Select Case Val(0 & pRs.Fields("grpESTipoRecolhimento").Value)
            Case 11, 21, 22, 23
                pTpInsc = 3
                pNrInsc = "" & pRs.Fields("grpCodCAEPF").Value
            Case 24
                pTpInsc = 2
                pNrInsc = "" & pRs.Fields("filCPFNumero").Value
            Case 3
                pTpInsc = 4
                pNrInsc = "" & pRs.Fields("grpCodCEIRecolhCEI").Value
            Case Else
                pTpInsc = 1
                pNrInsc = "" & pRs.Fields("filCGCCompleto").Value
        End Select
    End Sub

    ''' <summary>
    ''' The GPS (with its branch) of an apportioned branch/lotação: through GPS_MAPA with
    ''' apportionment method 1, otherwise the lotação is the GPS code. Nothing, with a message,
    ''' when there is none.
    ''' </summary>
    Private Function fBuscaGpsRateio(ByVal pCodEmpresa As Object, ByVal pNroFilial As Object, ByVal pCodLotacao As Object) As ADODB.Recordset
        Dim sSQL As String
        Dim rs As ADODB.Recordset

        ' iMetodoRateio 1 maps the branch/lotação through GPS_MAPA. Any other value takes the
        ' lotação itself as the GPS code.
        If iMetodoRateio = 1 Then
            sSQL = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
            sSQL = sSQL & " WHERE GPS_MAPA.CodEmpresa = '" & pCodEmpresa & "'"
            sSQL = sSQL & " AND GPS_MAPA.NroFilial = " & pNroFilial
            sSQL = sSQL & " AND GPS_MAPA.CodLotacao = '" & pCodLotacao & "'"
            sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
            sSQL = sSQL & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
            sSQL = sSQL & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
            sSQL = sSQL & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF Then
                VBLibrary.VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & pCodEmpresa & "/" & pNroFilial & "/" & pCodLotacao & ")", MsgBoxStyle.Critical, "Crítica")
                rs = Nothing
            End If
        Else
            sSQL = "SELECT * FROM GPRS, FILIAL "
            sSQL = sSQL & " WHERE GPRS.grpCodEmpresa = '" & pCodEmpresa & "'"
            ' Val turns the lotação into the GPS number; for example, "0012" gives 12.
            sSQL = sSQL & " AND GPRS.grpCodGRPS = " & Val(pCodLotacao)
            sSQL = sSQL & " AND FILIAL.filCodEmpresa = GPRS.grpCodEmpresa"
            sSQL = sSQL & " AND FILIAL.filNroFilial = " & pNroFilial
            rs = HSIS.BDConexao.Execute(sSQL)
            If rs.EOF Then
                VBLibrary.VB6Methods.MsgBox6("GPS inexistente! Empresa/filial/lotação (" & pCodEmpresa & "/" & pNroFilial & "/" & pCodLotacao & ")", MsgBoxStyle.Critical, "Crítica")
                rs = Nothing
            End If
        End If
        ' A Nothing result, after its message, makes both callers leave the rest of the CPF.
        fBuscaGpsRateio = rs
    End Function

    ''' <summary>
    ''' The value paid to a health-plan operator for one person: value plus co-participation.
    ''' </summary>
    Private Function fValorPlano(ByVal pRs As ADODB.Recordset) As Double
        Dim dValor As Double

        dValor = oLib.CR_fFormataValor(pRs.Fields("ValorMonetario").Value)
        ' A Null co-participation adds nothing.
        If Not IsDBNull(pRs.Fields("VlrCoParticipacao").Value) Then
            dValor = dValor + oLib.CR_fFormataValor(pRs.Fields("VlrCoParticipacao").Value)
        End If
        ' The sum is formatted to four decimals and handed to CR_fTrunca with 2 places.
        fValorPlano = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValor, "##0.0000"), 2)
    End Function

    ''' <summary>
    ''' Saves the judicial processes flagged in the functional data of F_LEGAIS.oCadPes.
    ''' </summary>
    Private Sub sSalvaProcJud(ByVal pDataGeracao As Object, ByVal pHoraGeracao As String, ByVal pCompet As Integer, ByVal pCpfTrab As String)
        ' The four processes differ in key only by their type, 1 to 4, and each is saved only when
        ' it is flagged.
        With F_LEGAIS.oCadPes
            sSalvaProcJud1(pDataGeracao, pHoraGeracao, pCompet, pCpfTrab, 1, .CR_PFFESProcJudIRRF, .CR_PFFESProcJudIRRFNro)
            sSalvaProcJud1(pDataGeracao, pHoraGeracao, pCompet, pCpfTrab, 2, .CR_PFFESProcJudINSS, .CR_PFFESProcJudINSSNro)
            sSalvaProcJud1(pDataGeracao, pHoraGeracao, pCompet, pCpfTrab, 3, .CR_PFFESProcJudFGTS, .CR_PFFESProcJudFGTSNro)
            sSalvaProcJud1(pDataGeracao, pHoraGeracao, pCompet, pCpfTrab, 4, .CR_PFFESProcJudCSind, .CR_PFFESProcJudCSindNro)
        End With
    End Sub

    Private Sub sSalvaProcJud1(ByVal pDataGeracao As Object, ByVal pHoraGeracao As String, ByVal pCompet As Integer, ByVal pCpfTrab As String, ByVal pTpTrib As Short, ByVal pIndica As Short, ByVal pNroProc As String)
        ' A process is skipped unless its flag is 1 and its number is not blank.
        If pIndica <> 1 Or Trim(pNroProc) = "" Then Exit Sub
        With oEsoS1200RemPJ
            .DataGeracao = pDataGeracao
            .HoraGeracao = pHoraGeracao
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = pCompet
            .cpfTrab = pCpfTrab
            .ProcJudTpTrib = pTpTrib
            .ProcJudNrProcJud = Trim(pNroProc)
            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
            ' An existing key keeps the first record, so calling this for several persons of one
            ' CPF writes each process once.
            If Not .BuscaChave() Then
                .Salva(1)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The quantity, factor and unit value of an item from its reference value and the rubric's
    ''' eSocial settings: the reference (divided by the hours a day when rubESRefDivCHDia is 1)
    ''' goes to the factor, the unit value or the quantity.
    ''' </summary>
    Private Sub sValoresItem(ByVal RsE As ADODB.Recordset, ByVal RsDetPer As ADODB.Recordset, ByVal pPref As String, ByRef pQtd As Double, ByRef pFator As Double, ByRef pVlUnit As Double)
        Dim dValUnit As Double

        ' For example, a reference of 88 with rubESRefDivCHDia 1 and 8 hours a day gives 11. Hours
        ' of 0 or Null leave 88.
        dValUnit = oLib.CR_fFormataValor(RsDetPer.Fields(pPref & "ValorReferencia").Value)
        If IsDBNullToDouble(RsDetPer.Fields("rubESRefDivCHDia").Value) = 1 And IsDBNullToDouble(RsE.Fields("fihHorasDia").Value) <> 0 Then
            dValUnit = dValUnit / RsE.Fields("fihHorasDia").Value
        End If
        dValUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValUnit, "##0.00"), 2)
        ' Factor and unit value start from the rubric's own settings. Then only one of factor,
        ' unit value or quantity receives the reference, tested in that order.
        pFator = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESFator").Value), "##0.0000"), 2)
        pVlUnit = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields("rubESVlUnit").Value), "##0.0000"), 2)
        pQtd = 0
        If IsDBNullToDouble(RsDetPer.Fields("rubESAlimFator").Value) = 1 Then
            pFator = dValUnit
        ElseIf IsDBNullToDouble(RsDetPer.Fields("rubESAlimVlUnit").Value) = 1 Then
            pVlUnit = dValUnit
        Else
            pQtd = dValUnit
        End If
    End Sub

    ''' <summary>
    ''' Writes one item of the current period (ESO_S1200_REMUN_REC_ITENS) from a payroll or
    ''' apportionment detail (prefix fin or rtl). A mapped rubric is written as its earning rubric,
    ''' or as its deduction rubric with the value made positive when the value is negative.
    ''' </summary>
    Private Sub sSalvaItem(ByVal RsE As ADODB.Recordset, ByVal RsEstab As ADODB.Recordset, ByVal RsDetPer As ADODB.Recordset, ByVal pPref As String, ByVal pDataGeracao As Object, ByVal pHoraGeracao As String, ByVal pCompet As Integer, ByVal pCpfTrab As String, ByVal pChaveLocal As String, ByVal pCodLotacao As String, ByVal pQtdDiasAv As Short, ByVal pCodConv() As String)
        Dim iRubProv, iRubDesc As Short
        Dim dValor, dQtd, dFator, dVlUnit As Double

        ' The signed amount is read first, because the mapping below chooses the rubric by its
        ' sign.
        dValor = oLib.CR_fFormataValor(RsDetPer.Fields(pPref & "ValorMonetario").Value)
        sValoresItem(RsE, RsDetPer, pPref, dQtd, dFator, dVlUnit)
        With oEsoS1200RemRecIt
            .DataGeracao = pDataGeracao
            .HoraGeracao = pHoraGeracao
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = pCompet
            .cpfTrab = pCpfTrab
            .ideRecPgto = pChaveLocal
            sIdeEstab(RsEstab, .ideEstabLotTpInsc, .ideEstabLotNrInsc)
            .ideEstabLotCodLotacao = pCodLotacao
            ' The inscription type, number and lotação are joined with no separator; for example,
            ' type 1, a CNPJ and "L01" give "1" followed by the CNPJ and "L01".
            .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
            .CodPessoa = RsDetPer.Fields(pPref & "CodPessoa").Value
            .matricula = RsE.Fields("fihNroMatrExterno").Value
            .codRubr = RsDetPer.Fields(pPref & "CodigoRubrica").Value
            ' fVerifDepara returns the earning and deduction rubrics ByRef. An amount of -30
            ' becomes the deduction rubric with 30; an amount of 30 stays 30 under the earning
            ' rubric.
            If fVerifDepara(RsDetPer.Fields(pPref & "CodigoRubrica").Value, iRubProv, iRubDesc) Then
                If dValor < 0 Then
                    .codRubr = iRubDesc
                    dValor = -dValor
                Else
                    .codRubr = iRubProv
                End If
            End If
            .ideTabRubr = "HUMARUBR"
            .qtdRubr = dQtd
            .fatorRubr = dFator
            .vrUnit = dVlUnit
            .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(dValor, "##0.0000"), 2)
            .qtdDiasAv = pQtdDiasAv
            .indSimples = Val(0 & RsE.Fields("fihESIndSimples").Value)
            .grauExp = Val(0 & RsE.Fields("fihESGrauExp").Value)
            .codConv0 = pCodConv(0)
            .codConv1 = pCodConv(1)
            .codConv2 = pCodConv(2)
            .codConv3 = pCodConv(3)
            .codConv4 = pCodConv(4)
            .codConv5 = pCodConv(5)
            .codConv6 = pCodConv(6)
            .codConv7 = pCodConv(7)
            .codConv8 = pCodConv(8)
            .codConv9 = pCodConv(9)
            ' Written directly, without BuscaChave, once for each detail row passed in.
            .SalvaDireto(1)
        End With
    End Sub

    ''' <summary>
    ''' Writes one item of an earlier period (ESO_S1200_REMUN_REC_ITENS_PA) of the agreement held in
    ''' oEsoS1200RemRecPAnt, for the original competence of RsF.
    ''' </summary>
    Private Sub sSalvaItemPAnt(ByVal RsE As ADODB.Recordset, ByVal RsEstab As ADODB.Recordset, ByVal RsF As ADODB.Recordset, ByVal RsDetPer As ADODB.Recordset, ByVal pPref As String, ByVal pDataGeracao As Object, ByVal pHoraGeracao As String, ByVal pCompet As Integer, ByVal pCpfTrab As String, ByVal pCodLotacao As String)
        Dim dQtd, dFator, dVlUnit As Double

        sValoresItem(RsE, RsDetPer, pPref, dQtd, dFator, dVlUnit)
        With oEsoS1200RemRecItPAnt
            .DataGeracao = pDataGeracao
            .HoraGeracao = pHoraGeracao
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = pCompet
            .cpfTrab = pCpfTrab
            ' Ties the item to the agreement last filled in oEsoS1200RemRecPAnt, so this has to
            ' run after that object is set for the current RsRem row.
            .ideChavePeriodo = oEsoS1200RemRecPAnt.ideChavePeriodo
            ' An original competence of 202311 gives perRef "2023-11".
            .perRef = Microsoft.VisualBasic.Left(RsF.Fields("fihDataCompetOrig").Value, 4) & "-" & Microsoft.VisualBasic.Right(RsF.Fields("fihDataCompetOrig").Value, 2)
            sIdeEstab(RsEstab, .ideEstabLotTpInsc, .ideEstabLotNrInsc)
            .ideEstabLotCodLotacao = pCodLotacao
            ' Built the same way as for current-period items. The earlier-period screen keeps this
            ' key in hidden column 11 and uses it to find the item when saving.
            .ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
            .CodPessoa = RsDetPer.Fields(pPref & "CodPessoa").Value
            .matricula = RsE.Fields("fihNroMatrExterno").Value
            .codRubr = RsDetPer.Fields(pPref & "CodigoRubrica").Value
            .ideTabRubr = "HUMARUBR"
            .qtdRubr = dQtd
            .fatorRubr = dFator
            .vrUnit = dVlUnit
            ' The amount is taken as read, with no rubric mapping. The caller's query lets only
            ' positive values through.
            .vrRubr = oLib.CR_fTrunca(VBLibrary.VB6Methods.Format6(oLib.CR_fFormataValor(RsDetPer.Fields(pPref & "ValorMonetario").Value), "##0.0000"), 2)
            .indSimples = Val(0 & RsE.Fields("fihESIndSimples").Value)
            .grauExp = Val(0 & RsE.Fields("fihESGrauExp").Value)
            .SalvaDireto(1)
        End With
    End Sub

End Class
