Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Generates S-1210 records for the competency in txeCompetFiltro, optionally for selected
    ''' workers, from each enabled source kind in turn. It then shows a summary log.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Any runtime error from here on jumps to Erro_cmdAtualizacao_Click. Examples are a failed
        ' conversion of the competency text, a null field cast with CInt or CShort, and a database
        ' error. The handler shows the error and resumes at the common exit, which re-enables the
        ' button and restores the pointer.
        On Error GoTo Erro_cmdAtualizacao_Click

        ' oRs holds the source rows of the current kind, oRsRubricas the rubric lines of one
        ' payment, and oRs2 the grouped sums used by kind 9. Each is opened and closed inside the
        ' kind loop, so no recordset outlives one kind.
        Dim oRsRubricas As Recordset
        Dim oRs As Recordset
        Dim oRs2 As Recordset
        Dim sSQL As String
        ' In VB.NET all three of these are Double. dData is the timer value at the start of the
        ' one-second wait, dFaixa the progress step per row, and dValorAux the rubric reference
        ' value after optional division by the daily hours.
        Dim dValorAux, dData, dFaixa As Double
        Dim sHora As String
        ' nTotal is the row count of the current kind and nProgresso the rows handled so far.
        ' nRegistros counts only worker headers newly created during this click and is what the
        ' summary reports at the end.
        Dim nTotal, nProgresso, nRegistros As Integer
        Dim iAno, iNumMes As Short
        ' sPeriodoReferencia holds the competency as yyyymm text, sPeriodoRef2 the same as
        ' yyyy-mm, and sPeriodoRef3 and sPeriodoRef4 the first and last day of that month as
        ' dd/mm/yyyy text.
        Dim sPeriodoReferencia, sPeriodoRef2, sPeriodoRef3, sPeriodoRef4 As String
        Dim iIndex As Short
        Dim iNumReg As Short
        Dim iEntrada, iSaida As Integer
        Dim sIdReciboAnterior As String
        Dim sTpFolha As String
        ' iCompetencia is the chosen competency as a number such as 202401. iCompetFolha,
        ' sTpFolha, dtInicVigencia and iCaracFolha together identify the payroll sheet whose
        ' rubric lines are read for the current source row.
        Dim iCompetencia, iCompetFolha As Integer
        Dim dtInicVigencia As String
        Dim iCaracFolha As Short
        Dim dValorIRRF As Double
        Dim NroArq As Short
        Dim dtCorrente As Date
        Dim lRet As Boolean
        Dim iRet As Short
        Dim sRet As String
        Dim sDescGpoBeneficEmp As String
        ' iGrupoRubEmpPrevComp is the rubric group code read from the module option. A zero value
        ' stops every pension record from being written, even for dependants that otherwise
        ' qualify.
        Dim iGrupoRubEmpPrevComp As Short
        Dim lCodPessoa As Integer
        Dim iTipoNroInscr As Short
        Dim sNrInscr As String
        ' sCodCateg, iIRRF and dValorIRRF form the open group of the kind 9 control break. They
        ' hold its category, IRRF code and running total. An empty sCodCateg means no group has
        ' started yet.
        Dim sCodCateg As String
        Dim iIRRF As Short
        ' sCampoUsuario receives user-field values through CR_fGetCampoUsuario. It is cleared for
        ' every payment row, so a value read for one worker cannot fill nrReqArqRes for the next.
        Dim sCampoUsuario As String

        ' Needs the inclusion privilege; without it the method returns silently.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, P_Privilegio_Inclusao, 0) Then
            Exit Sub
        End If

        ' Stops when the prerequisite event control for S-1210 says so.
        If oModObj.CR_f77CtrGerEventoPrevio("S-1210") Then GoTo Sair_cmdAtualizacao_Click

        If NroArq <> 0 Then
            VB6FileMethods.FileClose6(NroArq)
        End If

        ' A new summary manager is created on each click. The header lines below are written to it
        ' before any record is generated, and the totals are appended after the kind loop ends.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1210_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeArqNroEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1210"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is padded to four digits. Example: station 7 gives
            ' Log_S1210_0007.txt.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1210_" & VB.Right(("0000" & CStr(HSIS.NroEstacao)), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' saAux serves three purposes in turn. It is first the count of selected CPFs, then the
        ' last day of the chosen month, and finally the source-kind index that drives the main
        ' loop from 1 to 9.
        Dim saAux As Short
        ' Indexes 1 to 9 select the source kinds. Kinds 4 and 8 stay 0 and are skipped. The same
        ' index is saved as NrEvento and as tpPgto.
        Dim saEvento(9) As Short
        Dim sCpfTrab() As String
        saEvento(1) = 1
        saEvento(2) = 1
        saEvento(3) = 1
        saEvento(5) = 1
        saEvento(6) = 1
        saEvento(7) = 1
        saEvento(9) = 1

        ' The check runs only when the filter text has exactly six characters. Text of any other
        ' length goes on to the conversions below, and any failure there lands in the error
        ' handler.
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            ' For six-character text this rebuilds the same yyyymm string from its first four and
            ' last two characters. A nonzero result from CR_fValidaCompetencia shows message 535
            ' and returns before the summary, flags or database are touched any further.
            sPeriodoReferencia = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sPeriodoReferencia) <> 0 Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        ' Index 0 stays unused. Selected CPFs start at 1, so UBound equals the number of selected
        ' workers.
        ReDim Preserve sCpfTrab(0)
        'Popula array com CPF´s da listagem de trabalhadores
        If lstDados(1).SelCount > 0 Then
            ' Counting up from zero places each selected CPF at the next free index. Selecting
            ' three of ten list rows leaves sCpfTrab with bounds 0 to 3 and the three CPFs at 1, 2
            ' and 3.
            saAux = 0
            For iIndex = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iIndex) = True Then
                    saAux = saAux + 1
                    ReDim Preserve sCpfTrab(saAux)
                    ' Takes the last 12 characters of the list entry, trimmed, with quotes doubled
                    ' for the SQL literal.
                    sCpfTrab(saAux) = Replace(Trim(VB.Right(lstDados(1).List(iIndex), 12)), "'", "''")
                End If
            Next
        End If

        ' iEntrada and iSaida are the months before and after the chosen competency, with year
        ' rollover. Example: 202401 gives 202312 and 202402; 202412 gives 202411 and 202501.
        sPeriodoReferencia = CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro))
        ' iNumMes is set only here, so every header written in this run gets indApuracao 1.
        iNumMes = 1
        ' This is the text saved as perApuracao on each new header. For example, filter 202401
        ' gives "2024-01".
        sPeriodoRef2 = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & "-" & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
        iCompetencia = CInt(sPeriodoReferencia)
        iAno = CShort(VB.Left(CStr(iCompetencia), 4))
        iNumReg = CShort(VB.Right(CStr(iCompetencia), 2))
        iNumReg = iNumReg - 1
        If iNumReg < 1 Then
            iNumReg = 12
            iAno = iAno - 1
        End If
        ' Format6 with "0#" pads the month to two digits. Year 2023 and month 12 therefore give
        ' "2023" & "12", which CInt turns into 202312. Month 3 would become "03", giving 202303
        ' rather than 20233.
        iEntrada = CInt(CStr(iAno) & VB6Methods.Format6(iNumReg, "0#", 0, 0))

        iAno = CShort(VB.Left(CStr(iCompetencia), 4))
        iNumReg = CShort(VB.Right(CStr(iCompetencia), 2))
        iNumReg = iNumReg + 1
        If iNumReg > 12 Then
            iNumReg = 1
            iAno = iAno + 1
        End If
        iSaida = CInt(CStr(iAno) & VB6Methods.Format6(iNumReg, "0#", 0, 0))

        ' Busy-waits just over one second before the generation date and time are taken.
        ' DataGeracao and HoraGeracao (hh:mm:ss) join every table written here, so this run cannot
        ' share a second with one that finished just before.
        dData = VB6Methods.Timer6()
        ' The wait also ends when the timer reads lower than the start value. That happens if the
        ' counter restarts during the wait, so the loop cannot spin with no end in sight.
        Do While VB6Methods.Timer6() <= dData + 1 And VB6Methods.Timer6() >= dData
        Loop

        ' Formatting and parsing again drops the time part, leaving today's date only.
        dtCorrente = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        ' The time of day as hh:mm:ss text. Together with dtCorrente it stamps the header,
        ' payment, rubric, pension and IRRF-base records of this run.
        sHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' The counter starts at zero before any kind runs. Only the creation of a new header adds
        ' to it.
        nRegistros = 0
        ' The company lookup must succeed. A nonzero CR_Retorno ends the run through the common
        ' exit. On success sTipoEmpresa is kept for the inscription type and for choosing between
        ' the branch CGC and CPF.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then
                GoTo Sair_cmdAtualizacao_Click
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        'Busca Filial Matriz configurada na Modulação do Integra
        iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))

        ' This return happens before the button is disabled and the pointer changed, so a direct
        ' Exit Sub leaves the form in its normal state.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The employer branch is read with any enabled status. A company type of 1 takes the full
        ' CGC of the branch; any other type takes its CPF number. If the lookup fails,
        ' sNrInEmpresa keeps whatever value it already held.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = eStatus.Todos
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        'Carrega dt. inicio validade

        With oParFil
            ' Reads branch parameter 2 from the branch set above, even if that branch lookup
            ' failed. Its absence ends the run.
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 2
            .MontaSet()
            If .Retorno = 0 Then
                ' The parameter text is kept as is. Later filters read its first four and last two
                ' characters as a yyyymm competency.
                dtIniValidade = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 2", MsgBoxStyle.Information, Nothing)
                GoTo Sair_cmdAtualizacao_Click
            End If
        End With

        'Carrega Natureza Jurídica do Empregador 

        With oParFil
            ' Parameter 20 of the employer branch. When it is missing there is no message, and
            ' sNatJuridica keeps its earlier value, which is still passed to ESO_NrInsc_NatJur for
            ' every header.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        'Carrega identificador ambiente (produção ou homologação)

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Environment identifier. It is compared with "2" and "3" as text and stored in tpAmb
            ' as a number.
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo Sair_cmdAtualizacao_Click
            End If
        End With

        'Carrega tipo de matrícula

        With oParGlo
            ' Global parameter 1 fills iTipoMatricula when present. A failed read leaves the
            ' previous value untouched.
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatricula = CShort(Val(.GloConteudoParam))
            End If
        End With

        ' CR_fGetOpcaoModulo writes the option text into sParam, and its return code in iRet is
        ' not checked. Only the group-name lookup that follows decides whether the run may
        ' continue.
        iRet = oFAD.CR_fGetOpcaoModulo(6, 34, sParam)
        sRet = oModObj.CR_fGetNomeGrupo(P_EmpRubrica, CLng(Val(sParam)))
        ' The group code from module option 34 must resolve to a group name. The code is later
        ' used for alimony values.
        If sRet = "" Then
            sDescGpoBeneficEmp = "Grupo de rubricas para informação das pensões alimentícias não informado ou inválido."
            sDescGpoBeneficEmp = sDescGpoBeneficEmp & " Verifique o parâmetro 35 do Cadastro de Opções do módulo de Remuneração!"
            VB6Methods.MsgBox6(sDescGpoBeneficEmp, MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        ' The option text is trimmed and read with Val, so " 12" gives 12. Text that does not
        ' start with digits gives 0.
        iGrupoRubEmpPrevComp = CShort(Val(Trim(sParam)))

        ' From here on every exit must pass through Sair_cmdAtualizacao_Click so the button and
        ' pointer are restored.
        cmdAtualizacao.Enabled = False
        ' The hourglass stays until the exit label. The error path and every GoTo to
        ' Sair_cmdAtualizacao_Click pass through that label too.
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Year and month are read again from the filter text to build the day range. For 202402
        ' they are 2024 and 2.
        iAno = CShort(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4))
        iNumReg = CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2))
        ' First and last day of the chosen month, as dd/mm/yyyy. They bound every payment-date
        ' filter. saAux is reused as the loop counter afterwards.
        sPeriodoRef3 = VB6Methods.Format6("01/" & VB6Methods.Format6(iNumReg, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
        saAux = oLib.CR_fUltimoDiaMes(iNumReg, iAno)
        sPeriodoRef4 = VB6Methods.Format6(CStr(saAux) & "/" & VB6Methods.Format6(iNumReg, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
        ' The loop starts at kind 1. Kinds whose saEvento entry is 0 fall through the empty branch
        ' and only advance the counter.
        saAux = 1

        ' One pass per source kind. Each pass builds its own query, counts the rows for the
        ' progress bar, reruns the query and writes records row by row.
        Do While saAux <= 9
            If saEvento(saAux) = 0 Then
                'nada
            Else

                ' The progress window is closed and reopened for each enabled kind with
                ' interruption disabled and the bar at 0. Each kind therefore shows its own run
                ' from 0 to 100 under its own title.
                With oProgresso
                    .CR_Termina()
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False
                    If saAux = 1 Then
                        .CR_iTituloJanela = "Remuneração de Trabalhadores Regime RGPS (S-1200)"
                    ElseIf saAux = 2 Then
                        .CR_iTituloJanela = "Desligamento de Trabalhadores com Vínculo (S-2299)"
                    ElseIf saAux = 3 Then
                        .CR_iTituloJanela = "Trabalhadores sem Vínculo - Término (S-2399)"
                    ElseIf saAux = 5 Then
                        .CR_iTituloJanela = "Remuneração de Trabalhadores Regime RPPS (S-1202)"
                    ElseIf saAux = 6 Then
                        .CR_iTituloJanela = "Benefícios Previdenciários (S-1207)"
                    ElseIf saAux = 7 Then
                        .CR_iTituloJanela = "Recibo de Férias"
                    ElseIf saAux = 9 Then
                        .CR_iTituloJanela = "Pagamentos Períodos Anteriores ao eSocial"
                    End If
                    .CR_iTituloProcesso = "Processando..."
                    iRet = .CR_SetProgresso("", 0)
                End With

                ' Kind 1 pairs each S-1200 header with its payment receipts. The join covers
                ' generation date and time, company, competency and CPF, so a receipt only matches
                ' the header generated with it.
                If saAux = 1 Then
                    sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                    sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                    sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                    sSQL = sSQL & " FROM ESO_S1200_REMUN REM, ESO_S1200_REMUN_REC REMREC"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                    sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                    sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                    sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                    sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                    sSQL = sSQL & " AND REM.CodEmpresa ='" & HSIS.CodEmpresa & "'"
                    ' With the box unticked, only exported S-1200 rows that have a return receipt
                    ' are read. Ticking it drops both filters.
                    If chkCES1200.Value = 0 Then
                        sSQL = sSQL & " AND REM.Exportado = 'S'"
                    End If
                    ' Only receipts paid between the first and last day of the chosen month are
                    ' read. The source competency is not bounded for this kind, so an earlier
                    ' competency paid in the chosen month is picked up.
                    sSQL = sSQL & " AND REMREC.dtPgto >= " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND REMREC.dtPgto <= " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                    ' Rows are matched on gTipoAmbAtualeSocial. The headers written below take
                    ' their tpAmb from branch parameter 630 instead.
                    sSQL = sSQL & " AND REM.tpAmb = " & gTipoAmbAtualeSocial
                    If chkCES1200.Value = 0 Then
                        sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                        ' For database class 1 only the null test is added. Every other class also
                        ' rejects empty receipt text.
                        If HSIS.BDClasse <> 1 Then
                            sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                        End If
                    End If
                ElseIf saAux = 2 Then
                    ' Kind 2 selects no RR columns. The payment record therefore reads CodPessoa,
                    ' matricula, category and link type straight from the REM columns, and the
                    ' join uses chvIdentificacao instead of the CPF.
                    sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto  "
                    sSQL = sSQL & " FROM ESO_S2299_REMUN REM, ESO_S2299_REMUN_REC REMREC"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                    sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                    sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                    sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                    sSQL = sSQL & " AND REM.chvIdentificacao =REMREC.chvIdentificacao"
                    sSQL = sSQL & " AND REM.CodEmpresa ='" & HSIS.CodEmpresa & "'"
                    If chkCES2299.Value = 0 Then
                        sSQL = sSQL & " AND REM.Exportado = 'S'"
                    End If
                    sSQL = sSQL & " AND REMREC.dtPgto >= " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND REMREC.dtPgto <= " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                    sSQL = sSQL & " AND REM.tpAmb = " & gTipoAmbAtualeSocial
                    ' Termination events count only from the validity start on. dtIniValidade must
                    ' begin with a four-digit year and end with a two-digit month; for example,
                    ' year 2018 and month 01 give 201801.
                    sSQL = sSQL & " AND REM.Competencia  >= " & CStr(CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2)))
                    If chkCES2299.Value = 0 Then
                        sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                        If HSIS.BDClasse <> 1 Then
                            sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                        End If
                    End If
                ElseIf saAux = 3 Then
                    ' Kind 3 builds the same query as kind 2 over the S-2399 tables, with
                    ' chkCES2399 controlling the export and receipt filters.
                    sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto "
                    sSQL = sSQL & " FROM ESO_S2399_REMUN REM, ESO_S2399_REMUN_REC REMREC"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                    sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                    sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                    sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                    sSQL = sSQL & " AND REM.chvIdentificacao =REMREC.chvIdentificacao"
                    sSQL = sSQL & " AND REM.CodEmpresa ='" & HSIS.CodEmpresa & "'"
                    If chkCES2399.Value = 0 Then
                        sSQL = sSQL & " AND REM.Exportado = 'S'"
                    End If
                    sSQL = sSQL & " AND REMREC.dtPgto >= " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND REMREC.dtPgto <= " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                    sSQL = sSQL & " AND REM.tpAmb = " & gTipoAmbAtualeSocial
                    sSQL = sSQL & " AND REM.Competencia  >= " & CStr(CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2)))
                    If chkCES2399.Value = 0 Then
                        sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                        If HSIS.BDClasse <> 1 Then
                            sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                        End If
                    End If
                ElseIf saAux = 5 Then  'RPPS
                    ' Kind 5 selects the same aliased receipt columns as kind 1. Its rows are
                    ' therefore read by the same field names when the payment record is filled.
                    sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                    sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                    sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                    sSQL = sSQL & " FROM ESO_S1202_RMRPPS REM, ESO_S1202_RMRPPS_REC REMREC"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                    sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                    sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                    sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                    sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                    ' RPPS and benefit sources always require export and a return receipt; no
                    ' checkbox relaxes this.
                    sSQL = sSQL & " AND REM.CodEmpresa ='" & HSIS.CodEmpresa & "'"
                    'DEFINIMOS QUE VAI SOMENTE GERAR REGISTROS JÁ EXPORTADOS
                    sSQL = sSQL & " AND REM.Exportado = 'S'"
                    sSQL = sSQL & " AND REMREC.dtPgto >= " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND REMREC.dtPgto <= " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                    sSQL = sSQL & " AND REM.tpAmb = " & gTipoAmbAtualeSocial
                    'DEFINIMOS QUE VAI SOMENTE GERAR REGISTROS QUE JA TEM PROTOCOLO DE ENVIO
                    sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                    If HSIS.BDClasse <> 1 Then
                        sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                    End If
                ElseIf saAux = 6 Then  'BENEFÍCIOS
                    ' Kind 6 uses the same column set and the fixed export and receipt filters of
                    ' kind 5, over the S-1207 tables.
                    sSQL = "SELECT REM.*, REMREC.ideRecPgto, REMREC.vrRec, REMREC.dtPgto, REMREC.CodPessoa AS RRCodPessoa, "
                    sSQL = sSQL & " REMREC.matricula As RRmatricula, REMREC.ESTipoCategoria As RREsTipoCategoria, REMREC.ESTipoVinculo as RREsTipoVinculo,"
                    sSQL = sSQL & " REMREC.matrESocial As RRmatrESocial"
                    sSQL = sSQL & " FROM ESO_S1207_BEN_PREV REM, ESO_S1207_BEN_PREV_REC REMREC"
                    sSQL = sSQL & " WHERE "
                    sSQL = sSQL & " REM.DataGeracao = REMREC.DataGeracao"
                    sSQL = sSQL & " AND REM.HoraGeracao = REMREC.HoraGeracao"
                    sSQL = sSQL & " AND REM.CodEmpresa =REMREC.CodEmpresa"
                    sSQL = sSQL & " AND REM.Competencia = REMREC.Competencia"
                    sSQL = sSQL & " AND REM.cpfTrab =REMREC.cpfTrab"
                    sSQL = sSQL & " AND REM.CodEmpresa ='" & HSIS.CodEmpresa & "'"
                    'DEFINIMOS QUE VAI SOMENTE GERAR REGISTROS JÁ EXPORTADOS
                    sSQL = sSQL & " AND REM.Exportado = 'S'"
                    sSQL = sSQL & " AND REMREC.dtPgto >= " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND REMREC.dtPgto <= " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                    sSQL = sSQL & " AND REM.tpAmb = " & gTipoAmbAtualeSocial
                    'DEFINIMOS QUE VAI SOMENTE GERAR REGISTROS QUE JA TEM PROTOCOLO DE ENVIO
                    sSQL = sSQL & " AND REM.nrReciboRetorno Is not Null"
                    If HSIS.BDClasse <> 1 Then
                        sSQL = sSQL & " AND REM.nrReciboRetorno <> '' "
                    End If
                ElseIf saAux = 7 Then
                    ' Kind 7 reads the payroll directly. It yields one row per net-pay detail line
                    ' on sheets whose eSocial sheet type is 2, with person, CPF and person-type
                    ' data joined in.
                    sSQL = "SELECT FICHAFINANC_HEADER.*, pfiCPFNumeroDigito, pfiPISNumeroDigito, TIPO_PESSOA.*, "
                    sSQL = sSQL & " finValorMonetario"
                    sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, TIPOFOLHA, PESSOA_FISICA, "
                    sSQL = sSQL & " TIPO_PESSOA, RUBRICA"
                    sSQL = sSQL & " WHERE fihCodEmpresa ='" & HSIS.CodEmpresa & "'"
                    sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                    sSQL = sSQL & " AND fihTipoPessoa = tppCodTipoPessoa"
                    sSQL = sSQL & " AND fihCodPessoa=pfiCodPessoa"
                    sSQL = sSQL & " AND tflESTpFolhaESocial = 2"
                    sSQL = sSQL & " AND fihCodPessoa=finCodPessoa"
                    sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                    sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                    sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                    sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                    sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                    sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                    sSQL = sSQL & " AND (rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    ' Vacation headers may belong to the previous, current or next competency.
                    ' Example: 202401 checks 202312, 202401 and 202402. All of them must still be
                    ' paid inside the chosen month. Only net-pay rubrics are read, and either
                    ' spelling of the value matches.
                    sSQL = sSQL & " AND fihDataCompet  In (" & CStr(iEntrada) & "," & CStr(iCompetencia) & "," & CStr(iSaida) & ")"
                    sSQL = sSQL & " AND fihDataPagto BETWEEN " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                ElseIf saAux = 9 Then 'Pagamentos Períodos Anteriores ao eSocial (S-1200)
                    ' Kind 9 uses the same columns as kind 7. It accepts any sheet with a nonzero
                    ' eSocial sheet type and bounds the competency by the validity start instead
                    ' of the month window.
                    sSQL = "SELECT FICHAFINANC_HEADER.*, pfiCPFNumeroDigito, pfiPISNumeroDigito, TIPO_PESSOA.*, "
                    sSQL = sSQL & " finValorMonetario"
                    sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, TIPOFOLHA, PESSOA_FISICA, "
                    sSQL = sSQL & " TIPO_PESSOA, RUBRICA"
                    sSQL = sSQL & " WHERE fihCodEmpresa ='" & HSIS.CodEmpresa & "'"
                    sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                    sSQL = sSQL & " AND fihTipoPessoa = tppCodTipoPessoa"
                    sSQL = sSQL & " AND fihCodPessoa=pfiCodPessoa"
                    sSQL = sSQL & " AND tflESTpFolhaESocial <> 0"
                    sSQL = sSQL & " AND tflESTpFolhaESocial Is Not Null"
                    sSQL = sSQL & " AND fihCodPessoa=finCodPessoa"
                    sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                    sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                    sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                    sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                    sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                    sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                    sSQL = sSQL & " AND (rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                    ' Payroll records before the eSocial validity start, paid within the chosen
                    ' month, on any sheet with an eSocial sheet type.
                    sSQL = sSQL & " AND fihDataCompet  < " & CStr(CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2)))
                    sSQL = sSQL & " AND fihDataPagto BETWEEN " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                    sSQL = sSQL & " AND " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                End If
                ' Builds one IN list from the selected CPFs. Example: two CPFs give " AND
                ' REM.cpfTrab In ('A','B')". Kinds 7 and 9 have no REM alias, so they filter on
                ' the person CPF instead. This must come before any ORDER BY.
                If lstDados(1).SelCount > 0 Then
                    ' Index 0 of sCpfTrab is skipped. The loop covers exactly the CPFs collected
                    ' from the list selection.
                    For iIndex = 1 To VB6ArrayMethods.UBound6(sCpfTrab, 1)
                        If iIndex = 1 Then
                            ' Kinds 7 and 9 have no REM alias in their FROM clause, so the CPF
                            ' filter goes on the person table column.
                            If saAux = 7 Or saAux = 9 Then
                                sSQL = sSQL & " AND pfiCPFNumeroDigito In ('" & sCpfTrab(iIndex)
                            Else
                                sSQL = sSQL & " AND REM.cpfTrab In ('" & sCpfTrab(iIndex)
                            End If
                        Else
                            ' Every later CPF closes the previous literal and opens a new one.
                            ' Together with the final "')" this yields a well-formed list.
                            sSQL = sSQL & "','" & sCpfTrab(iIndex)
                        End If
                    Next
                    sSQL = sSQL & "')"
                End If
                If saAux = 1 Or saAux = 2 Or saAux = 3 Or saAux = 5 Or saAux = 6 Then
                    ' Orders by CPF and payment date, with the newest generation and receipt
                    ' first.
                    sSQL = sSQL & " ORDER BY REM.cpfTrab ASC, REMREC.dtPgto ASC, REM.DataGeracao DESC, REM.HoraGeracao DESC, REM.nrReciboRetorno DESC"
                End If
                ' The built text is run as is on the shared connection. Every literal in it was
                ' either doubled for quotes or produced by CR_FormatData.
                oRs = HSIS.BDConexao.Execute(sSQL)

                ' A kind with no rows jumps straight to the label that closes the recordset,
                ' leaving the progress bar at zero for that kind.
                If oRs.EOF Then
                    GoTo Proximo_tp_Reg
                End If
                ' The first execution only counts rows for the progress bar. A recordset from
                ' Connection.Execute is forward-only by default in ADODB, so it cannot be rewound.
                ' The query therefore runs again at the Execute below, and for kinds 7 and 9 the
                ' ORDER BY is added first.
                nTotal = 0
                Do While Not oRs.EOF
                    nTotal = nTotal + 1
                    oRs.MoveNext()
                Loop
                If nTotal <> 0 Then
                    ' Progress step per row. Example: 40 rows give 2.5 each. nTotal cannot be zero
                    ' here, because an empty result already jumped to Proximo_tp_Reg.
                    dFaixa = 100 / nTotal
                    nProgresso = 0
                End If

                nProgresso = 0

                ' Kinds 7 and 9 gained no ORDER BY before the count, so it is appended now. Rows
                ' then arrive grouped by CPF and in payment-date order.
                If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                    sSQL = sSQL & " ORDER BY  pfiCPFNumeroDigito, fihDataPagto ASC"
                End If

                oRs.Close()
                ' This second run feeds the processing loop. Its rows must match the counted ones
                ' for the progress percentage to reach 100.
                oRs = HSIS.BDConexao.Execute(sSQL)

                ' Each row becomes, at most, one new header per branch and CPF, one payment record
                ' per segment, and its rubric items or IRRF bases.
                Do While Not oRs.EOF

                    If saAux = 1 Then
                        ' The rectification check is made unless the "CES" box is ticked and the
                        ' row's competency differs from the chosen one. Rows whose receipt has
                        ' been rectified are skipped entirely.
                        If chkCES1200.Value = 0 Or oRs.Fields("Competencia").Value = iCompetencia Then
                            If oModObj.CR_f77VerifEventoRetificado("S-1200", HSIS.CodEmpresa, CStr(VB6SpecialMethods.ByVal6(oRs.Fields("nrReciboRetorno").Value))) Then
                                GoTo Proximo_Reg
                            End If
                        End If
                    ElseIf saAux = 2 Then
                        If chkCES2299.Value = 0 Or oRs.Fields("Competencia").Value = iCompetencia Then
                            If oModObj.CR_f77VerifEventoRetificado("S-2299", HSIS.CodEmpresa, CStr(VB6SpecialMethods.ByVal6(oRs.Fields("nrReciboRetorno").Value))) Then
                                GoTo Proximo_Reg
                            End If
                        End If
                    ElseIf saAux = 3 Then
                        If chkCES2399.Value = 0 Or oRs.Fields("Competencia").Value = iCompetencia Then
                            If oModObj.CR_f77VerifEventoRetificado("S-2399", HSIS.CodEmpresa, CStr(VB6SpecialMethods.ByVal6(oRs.Fields("nrReciboRetorno").Value))) Then
                                GoTo Proximo_Reg
                            End If
                        End If
                    ElseIf saAux = 5 Then 'RPPS
                        ' Kinds 5 and 6 have no checkbox, so every row has its receipt checked for
                        ' rectification.
                        If oModObj.CR_f77VerifEventoRetificado("S-1202", HSIS.CodEmpresa, CStr(VB6SpecialMethods.ByVal6(oRs.Fields("nrReciboRetorno").Value))) Then
                            GoTo Proximo_Reg
                        End If
                    ElseIf saAux = 6 Then 'BENEFÍCIOS
                        If oModObj.CR_f77VerifEventoRetificado("S-1207", HSIS.CodEmpresa, CStr(VB6SpecialMethods.ByVal6(oRs.Fields("nrReciboRetorno").Value))) Then
                            GoTo Proximo_Reg
                        End If
                    End If

                    If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                        ' A null tppESTipoVinculo counts as 0, so it is not 3 and the registration
                        ' check applies.
                        If If(IsDBNull(oRs.Fields("tppESTipoVinculo").Value), 0, oRs.Fields("tppESTipoVinculo").Value) <> 3 Then
                            ' The environment parameter is compared as text. In any environment
                            ' other than "2", payroll-based rows skip the registration check.
                            If iIdentifAmbiente = "2" Then
                                ' In environment "2", payroll-based rows are kept only for workers
                                ' that CR_f77VerificaCadeSocial accepts.
                                If Not CR_f77VerificaCadeSocial("" & oRs.Fields("pfiCPFNumeroDigito").Value) Then
                                    GoTo Proximo_Reg
                                End If
                            End If
                        End If
                    End If
                    With oEsoS1210RendTrab
                        ' These keys, together with the branch and CPF set next, are what
                        ' BuscaChave looks up. A second row for the same worker in this run
                        ' therefore finds the header already there.
                        .DataGeracao = dtCorrente
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetencia
                        If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                            ' "0 & value" yields "0" for a null branch, and for example "05" for
                            ' 5.
                            .NroFilial = 0 & oRs.Fields("fihNroFilial").Value
                        Else
                            .NroFilial = 0 & oRs.Fields("NroFilial").Value
                        End If
                        If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                            .cpfTrab = "" & oRs.Fields("pfiCPFNumeroDigito").Value
                        Else
                            .cpfTrab = "" & oRs.Fields("cpfTrab").Value
                        End If
                        ' The header is built and saved only when none exists yet for this
                        ' generation, branch and CPF. Later payment rows for the same worker in
                        ' this run reuse it, and the rectification check above is not repeated for
                        ' them.
                        If Not .BuscaChave() Then
                            If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                                .nisTrab = "" & oRs.Fields("pfiPISNumeroDigito").Value
                            Else
                                .nisTrab = "" & oRs.Fields("nisTrab").Value
                            End If
                            ' Person-level fields stay empty on the header, because the payment
                            ' record carries the person code, matricula, category and link type
                            ' for each payment.
                            .CodPessoa = 0
                            .chvIdentificacao = ""
                            .matricula = ""
                            .ESTipoCategoria = 0
                            .ESTipoVinculo = 0
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-1210"
                            ' The choice below depends only on the text left in sIdReciboAnterior.
                            ' The Boolean result stored in lRet is not consulted.
                            lRet = .VerifExistenciaRecAnterior(sIdReciboAnterior)
                            ' In rectification mode only workers with an earlier receipt are
                            ' generated, as indRetificacao 2 carrying that receipt; workers
                            ' without one are skipped. In original mode workers that already have
                            ' a receipt are skipped. Either skip jumps to Proximo_Reg, so the
                            ' row's payment and rubric records are not written either.
                            If opRet_000.Checked Then
                                If sIdReciboAnterior <> "" Then
                                    .indRetificacao = 2 'Retificação
                                    .nrRecibo = sIdReciboAnterior
                                Else
                                    GoTo Proximo_Reg
                                End If
                            Else
                                If sIdReciboAnterior <> "" Then
                                    GoTo Proximo_Reg
                                Else
                                    .indRetificacao = 1 'Original
                                    .nrRecibo = ""
                                End If
                            End If
                            ' Period, environment, emitter process and inscription fields apply to
                            ' the worker header as a whole. They are the same for every header of
                            ' the run except for the worker data.
                            .indApuracao = iNumMes
                            .perApuracao = sPeriodoRef2
                            ' CShort converts the environment text to a number. Text that is not
                            ' numeric raises an error and ends the run through the handler.
                            .tpAmb = CShort(iIdentifAmbiente)
                            .procEmi = 1
                            ' verProc combines a fixed prefix with HSIS.VERSAO, so every header
                            ' records the program version that produced it.
                            .verProc = "Humanus_" & HSIS.VERSAO
                            .tpInscricao = CShort(Val(sTipoEmpresa))
                            ' The inscription number is worked out by ESO_NrInsc_NatJur from the
                            ' company type, the legal nature of branch parameter 20, and the
                            ' branch CGC or CPF chosen earlier.
                            .nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), CShort(Val(sNatJuridica)), sNrInEmpresa)
                            If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                                .nomeTrab = "" & oRs.Fields("fihNomeExtenso").Value
                            Else
                                .nomeTrab = "" & oRs.Fields("nomeTrab").Value
                            End If
                            ' lCodPessoa is the person code used for the deduction lookup and the
                            ' external matricula. Kinds 1, 5 and 6 read it from the receipt, kinds
                            ' 2 and 3 from chvIdentificacao, and kinds 7 and 9 from the payroll
                            ' header.
                            Select Case saAux
                                Case 1, 5 To 6
                                    lCodPessoa = CInt(oRs.Fields("RRCodPessoa").Value)
                                Case 2 To 3
                                    lCodPessoa = CInt(Val(oRs.Fields("chvIdentificacao").Value))
                                Case 7
                                    lCodPessoa = CInt(Val(oRs.Fields("fihCodPessoa").Value))
                                Case 9
                                    lCodPessoa = CInt(Val(oRs.Fields("fihCodPessoa").Value))
                            End Select
                            ' ## bprocops-2269 - Importar DIRF da competência Dez/2019 para Dez/2020 e gerar S-1210 ERROR EVENT S-1210 ##
                            'Setember 09, 2021
                            .VrDedDep = fBuscaRubEspDtPagto(lCodPessoa, .cpfTrab, .Competencia, 900, sPeriodoRef3, sPeriodoRef4)
                            .ExcluiVinc()    'exclui possíveis vinculos com id que não existem mais.
                            .BuscaChave()    'recupera o que não foi apagado.
                            ' idEvento comes from CR_f77GetIdEvento using the company type, the
                            ' inscription number just computed and the event code "S-1210".
                            .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                            ' Only newly created headers reach this line. The summary total
                            ' therefore counts worker headers, not payment rows.
                            nRegistros = nRegistros + 1
                            .nrReciboRetorno = ""
                            ' In environment "3" the return receipt is set to a fixed text instead
                            ' of being left empty.
                            If iIdentifAmbiente = "3" Then
                                .nrReciboRetorno = "ReciboGeradoHumanusTestes"
                            End If
                            ' Stores which source kind produced the header.
                            .NrEvento = saAux
                            ' MatrHumanus is the external matricula of the person code chosen
                            ' above.
                            .MatrHumanus = oModObj.CR_fGetMatrExterna(lCodPessoa)
                            ' The header is saved before any payment record. Payment, rubric,
                            ' pension and IRRF-base records of this worker share its generation,
                            ' company and competency keys.
                            .Salva(1)
                        End If
                    End With
                    ' Loads the person's data. The foreign-residence fields and the eSocial
                    ' matricula used below come from it.
                    With F_LEGAIS.oCadPes
                        ' The person code follows the same per-kind source as lCodPessoa. Kinds 7
                        ' and 9 fall into Case Else, and kind 9 uses CInt without Val.
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = HSIS.CodEmpresa
                        Select Case saAux
                            Case 1, 5 To 6
                                .CR_EEMCodPessoa = CInt(oRs.Fields("RRCodPessoa").Value)
                            Case 2 To 3
                                .CR_EEMCodPessoa = CInt(Val(oRs.Fields("chvIdentificacao").Value))
                            Case Else
                                .CR_EEMCodPessoa = CInt(oRs.Fields("fihCodPessoa").Value)
                        End Select
                        ' Both personal and employment data are loaded. The residence fields and,
                        ' for kinds 7 and 9, the eSocial matricula are read from oCadPes
                        ' afterwards.
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                    End With
                    With oEsoS1210RendTrabPag
                        ' The payment record shares the header's generation, company and
                        ' competency keys. CPF, person and payment data are then set per row
                        ' below.
                        .DataGeracao = dtCorrente
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetencia
                        Select Case saAux
                            ' For these kinds CodPessoa receives the RRmatricula column and
                            ' chvIdentificacao receives the person code. The rubric query
                            ' (finCodPessoa) and the dependant lookup (oDep.CodPessoa) both read
                            ' chvIdentificacao as the person code, so the two must not be swapped.
                            Case 1, 5 To 6
                                .cpfTrab = CStr(oRs.Fields("cpfTrab").Value)
                                .CodPessoa = CInt(oRs.Fields("RRmatricula").Value)
                                .chvIdentificacao = CStr(oRs.Fields("RRCodPessoa").Value)
                                .matricula = "" & oRs.Fields("RRmatrESocial").Value
                                .ESTipoCategoria = CShort("" & oRs.Fields("RRESTipoCategoria").Value)
                                .ESTipoVinculo = CShort("" & oRs.Fields("RRESTipoVinculo").Value)
                                .dtPgto = oRs.Fields("dtPgto").Value
                            Case 2 To 3
                                ' For kind 2 and kind 3 rows, person code, matricula, category and
                                ' link type come from the S-2299 or S-2399 header columns.
                                ' CStr(Val(...)) normalises chvIdentificacao, so "00123" becomes
                                ' "123".
                                .cpfTrab = CStr(oRs.Fields("cpfTrab").Value)
                                .CodPessoa = CInt("" & oRs.Fields("CodPessoa").Value)
                                .chvIdentificacao = CStr(Val(oRs.Fields("chvIdentificacao").Value))
                                .matricula = "" & oRs.Fields("matricula").Value
                                .ESTipoCategoria = CShort("" & oRs.Fields("ESTipoCategoria").Value)
                                .ESTipoVinculo = CShort("" & oRs.Fields("ESTipoVinculo").Value)
                                .dtPgto = oRs.Fields("dtPgto").Value
                            Case 7, 9 'RECIBO OU SALDO DE FÉRIAS, 
                                .cpfTrab = oRs.Fields("pfiCPFNumeroDigito").Value
                                ' For payroll-based kinds CodPessoa takes the external matricula
                                ' of the payroll header, while chvIdentificacao keeps the internal
                                ' person code.
                                .CodPessoa = oRs.Fields("fihNroMatrExterno").Value
                                .chvIdentificacao = CStr(oRs.Fields("fihCodPessoa").Value)
                                ' I_TpMatrESocial 1 takes the numeric eSocial matricula as text.
                                ' Any other value takes the text version.
                                If I_TpMatrESocial = 1 Then
                                    .matricula = CStr(F_LEGAIS.oCadPes.CR_pffESMatrESocial)
                                Else
                                    .matricula = F_LEGAIS.oCadPes.CR_pffESMatrESocialTx
                                End If
                                ' The eSocial matricula is kept only when tppESTipoVinculo is 1.
                                If If(IsDBNull(oRs.Fields("tppESTipoVinculo").Value), 0, oRs.Fields("tppESTipoVinculo").Value) <> 1 Then 'Empregado
                                    .matricula = ""
                                End If
                                ' Category and link type come from the person type of the payroll
                                ' header. CShort on a blank category text raises an error, while
                                ' the link type goes through Val, so blank gives 0.
                                .ESTipoCategoria = CShort("" & oRs.Fields("tppESTipoCategoria").Value)
                                .ESTipoVinculo = CShort(Val("" & oRs.Fields("tppESTipoVinculo").Value))
                                .dtPgto = oRs.Fields("fihDataPagto").Value
                        End Select
                        ' The same object is reused for every row, so the optional fields are
                        ' reset here so they do not carry values from the previous row.
                        .perRefFol = ""
                        .vlrPgtoFol = 0
                        .ideRecPgtoFol = ""
                        .CodCategFer = ""
                        .dtIniGozFer = ""
                        .qtdiasFer = 0
                        .nrReqArqRes = ""
                        .indTpPgto = 0
                        sCampoUsuario = ""
                        ' Every payment record of this run gets indPgtoTt 1.
                        .indPgtoTt = 1 'Pagamento do mês todo (Homolgação)
                        .CodCategFer = ""
                        .dtIniGozFer = ""
                        .qtdiasFer = 0
                        If saAux = 1 Then
                            ' For kind 1, perRefFol copies the source perApuracao text, and
                            ' vlrPgtoFol is the receipt value after CR_fFormataValor.
                            .tpPgto = 1
                            .perRefFol = CStr(oRs.Fields("perApuracao").Value)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("vrRec").Value)
                            ' With the box ticked and a source competency older than the chosen
                            ' one, a receipt-less source row takes ideRecPgtoFol from user field
                            ' 2000 of the person in chvIdentificacao, not from ideRecPgto.
                            If chkCES1200.Value = 1 Then
                                ' Only a source competency earlier than the chosen one can take
                                ' the user-field route. Rows of the chosen competency or later
                                ' always use ideRecPgto.
                                If oRs.Fields("Competencia").Value < iCompetencia Then
                                    If Not IsDBNull(oRs.Fields("nrReciboRetorno").Value) AndAlso oRs.Fields("nrReciboRetorno").Value <> "" Then
                                        .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                    Else
                                        ' User field 2000 is read for the person code held in
                                        ' chvIdentificacao, which for kind 1 is the receipt's
                                        ' RRCodPessoa.
                                        oModObj.CR_fGetCampoUsuario(CInt(VB6SpecialMethods.ByVal6(.chvIdentificacao)), 2000, sCampoUsuario)
                                        .ideRecPgtoFol = sCampoUsuario
                                    End If
                                Else
                                    .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                End If
                            Else
                                .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                            End If
                        ElseIf saAux = 2 Then
                            .tpPgto = 2
                            ' perRefFol is the source competency in yyyy-mm form. For example,
                            ' 202312 gives "2023-12".
                            .perRefFol = VB.Left(CStr(oRs.Fields("Competencia").Value), 4) & "-" & VB.Right(CStr(oRs.Fields("Competencia").Value), 2)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("vrRec").Value)
                            If chkCES2299.Value = 1 Then
                                If oRs.Fields("Competencia").Value < iCompetencia Then
                                    If Not IsDBNull(oRs.Fields("nrReciboRetorno").Value) AndAlso oRs.Fields("nrReciboRetorno").Value <> "" Then
                                        .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                    Else
                                        ' Field 2001 supplies ideRecPgtoFol. The value of field
                                        ' 2002 is left in sCampoUsuario and is used below as
                                        ' nrReqArqRes when the source row has no receipt.
                                        oModObj.CR_fGetCampoUsuario(CInt(VB6SpecialMethods.ByVal6(.chvIdentificacao)), 2001, sCampoUsuario)
                                        .ideRecPgtoFol = sCampoUsuario
                                        sCampoUsuario = ""
                                        oModObj.CR_fGetCampoUsuario(CInt(VB6SpecialMethods.ByVal6(.chvIdentificacao)), 2002, sCampoUsuario)
                                    End If
                                Else
                                    .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                End If
                            Else
                                .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                            End If
                            ' The source receipt number is copied first. The user-field value only
                            ' fills nrReqArqRes when that receipt is empty.
                            .nrReqArqRes = "" & oRs.Fields("nrReciboRetorno").Value
                            If .nrReqArqRes = "" And sCampoUsuario <> "" Then  'recupera  nrReqArqRes 
                                .nrReqArqRes = sCampoUsuario
                            End If
                        ElseIf saAux = 3 Then
                            .tpPgto = 3
                            .perRefFol = VB.Left(CStr(oRs.Fields("Competencia").Value), 4) & "-" & VB.Right(CStr(oRs.Fields("Competencia").Value), 2)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("vrRec").Value)
                            If chkCES2399.Value = 1 Then
                                If oRs.Fields("Competencia").Value < iCompetencia Then
                                    If Not IsDBNull(oRs.Fields("nrReciboRetorno").Value) AndAlso oRs.Fields("nrReciboRetorno").Value <> "" Then
                                        .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                    Else
                                        oModObj.CR_fGetCampoUsuario(CInt(VB6SpecialMethods.ByVal6(.chvIdentificacao)), 2001, sCampoUsuario)
                                        .ideRecPgtoFol = sCampoUsuario
                                        sCampoUsuario = ""
                                        oModObj.CR_fGetCampoUsuario(CInt(VB6SpecialMethods.ByVal6(.chvIdentificacao)), 2002, sCampoUsuario)
                                    End If
                                Else
                                    .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                                End If
                            Else
                                .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                            End If
                            .nrReqArqRes = "" & oRs.Fields("nrReciboRetorno").Value
                            If .nrReqArqRes = "" And sCampoUsuario <> "" Then  'recupera  nrReqArqRes 
                                .nrReqArqRes = sCampoUsuario
                            End If
                        ElseIf saAux = 5 Then  'RPPS
                            .tpPgto = 5
                            ' Kinds 5 and 6 take period, value and ideRecPgtoFol straight from the
                            ' source rows. They do not use the user-field fallback.
                            .perRefFol = CStr(oRs.Fields("perApuracao").Value)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("vrRec").Value)
                            .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                        ElseIf saAux = 6 Then 'BENEFÍCIOS (S-1207)
                            .tpPgto = 6
                            .perRefFol = CStr(oRs.Fields("perApuracao").Value)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("vrRec").Value)
                            .ideRecPgtoFol = oRs.Fields("ideRecPgto").Value
                        ElseIf saAux = 7 Then 'RECIBO DE FÉRIAS
                            .tpPgto = 7
                            .perRefFol = VB.Left(CStr(oRs.Fields("fihDataCompet").Value), 4) & "-" & VB.Right(CStr(oRs.Fields("fihDataCompet").Value), 2)
                            ' For kinds 7 and 9 the payment value is the net-pay detail line of
                            ' the row, not a receipt total.
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("finValorMonetario").Value)
                            .ideRecPgtoFol = ""
                            .CodCategFer = "" & oRs.Fields("fihESCodCateg").Value
                            ' The vacation start is the sheet validity start. The day count covers
                            ' the validity range of that same sheet.
                            .dtIniGozFer = oRs.Fields("fihDtInicVigencia").Value
                            ' Vacation days are counted inclusively. Example: start 01/07 and end
                            ' 30/07 give 29 + 1 = 30 days.
                            .qtdiasFer = CShort(VB6VariantMethods.DateDiff6("d", oRs.Fields("fihDtInicVigencia").Value, oRs.Fields("fihDtFimVigencia").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                        ElseIf saAux = 9 Then 'Período Anterior
                            .tpPgto = 9
                            ' Kind 9 sets no ideRecPgtoFol, so it keeps the empty value from the
                            ' reset above.
                            .perRefFol = VB.Left(CStr(oRs.Fields("fihDataCompet").Value), 4) & "-" & VB.Right(CStr(oRs.Fields("fihDataCompet").Value), 2)
                            .vlrPgtoFol = oLib.CR_fFormataValor(oRs.Fields("finValorMonetario").Value)
                        End If
                        ' CR_PESESResidExterior 0 marks a resident of Brazil. All foreign-address
                        ' fields are then cleared so values from an earlier foreign worker cannot
                        ' remain.
                        If F_LEGAIS.oCadPes.CR_PESESResidExterior = 0 Then
                            .indResBr = "S"
                            .codPaisExt = ""
                            .indNIFExt = 0
                            .nifBenefExt = ""
                            .dscLogradExt = ""
                            .nrLogradExt = ""
                            .complemExt = ""
                            .bairroExt = ""
                            .nmCidExt = ""
                            .codPostalExt = ""
                        Else
                            .indResBr = "N"
                            .codPaisExt = F_LEGAIS.oCadPes.CR_PESESExtPaisResidencia
                            ' CR_f77EstragInfBusca fills the foreign tax-id type and number by
                            ' reference. Its Boolean result in lRet is not consulted.
                            lRet = oModObj.CR_f77EstragInfBusca(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iTipoNroInscr, sNrInscr)
                            .indNIFExt = iTipoNroInscr
                            .nifBenefExt = sNrInscr
                            ' Each foreign-address field goes through ESO_Valida_Texto with its
                            ' own limit: 80, 10, 30, 60, 50 and 10 characters in turn.
                            .dscLogradExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtDescLogradouro), 80)
                            .nrLogradExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNrLogradouro), 10)
                            .complemExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtComplemento), 30)
                            .bairroExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtBairro), 60)
                            .nmCidExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNomeCidade), 50)
                            .codPostalExt = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PESESExtCodPostal), 10)
                        End If
                        ' chvSegmento separates the payment segments of one worker: payment date,
                        ' tpPgto and perRefFol, plus ideRecPgto for the event-based kinds. Kinds 7
                        ' and 9 have no ideRecPgto, so several net-pay lines of the same date and
                        ' period give identical key values. The first stored record is then kept,
                        ' because Salva runs only when BuscaChave finds nothing.
                        If saAux = 7 Or saAux = 9 Then 'RECIBO ESOCIAL
                            ' The key is the date text, tpPgto and perRefFol joined by "#". For
                            ' example, a kind 7 payment on a given date for period 2023-12 gives
                            ' that date text & "#7#2023-12".
                            .chvSegmento = .dtPgto & "#" & .tpPgto & "#" & .perRefFol
                        Else
                            ' For event-based kinds the receipt identifier is appended, so two
                            ' receipts of one worker paid on the same date stay separate segments.
                            .chvSegmento = .dtPgto & "#" & .tpPgto & "#" & .perRefFol & "#" & oRs.Fields("ideRecPgto").Value
                        End If
                        ' A segment already stored in this run is not saved again. The rubric
                        ' items below are still attached to its key.
                        If Not .BuscaChave() Then
                            .Salva(1)
                        End If
                    End With
                    '06.04.2023 : Inclusão da rdl 40383 ID-S-1210: Inclusão de rubricas neste evento.
                    Select Case saAux
                        Case 1, 2, 3, 5, 6, 7
                            ' The rubric lines are read from the payroll sheet behind the payment.
                            ' Kind 7 takes that sheet from its header columns; the other kinds
                            ' decode it from ideRecPgto.
                            If saAux = 7 Then
                                sTpFolha = CStr(oRs.Fields("fihTipoFolhaSecund").Value)
                                iCompetFolha = CInt(oRs.Fields("fihDataCompet").Value)
                                dtInicVigencia = CStr(oRs.Fields("fihDtInicVigencia").Value)
                                iCaracFolha = CShort(oRs.Fields("fihCaracFolha").Value)
                            ElseIf Mid(oRs.Fields("ideRecPgto").Value, 10, 1) = "/" Then
                                sTpFolha = Mid(oRs.Fields("ideRecPgto").Value, 1, 4)
                                iCompetFolha = CInt(Mid(oRs.Fields("ideRecPgto").Value, 6, 4) & Mid(oRs.Fields("ideRecPgto").Value, 11, 2))
                                dtInicVigencia = CStr(VB6Methods.CDate6(Mid(oRs.Fields("ideRecPgto").Value, 14, 10)))
                                iCaracFolha = CShort(Val(Mid(oRs.Fields("ideRecPgto").Value, 25, 1)))
                            Else
                                sTpFolha = Mid(oRs.Fields("ideRecPgto").Value, 1, 4)
                                iCompetFolha = CInt(Mid(oRs.Fields("ideRecPgto").Value, 6, 4) & Mid(oRs.Fields("ideRecPgto").Value, 10, 2))
                                dtInicVigencia = CStr(VB6Methods.CDate6(Mid(oRs.Fields("ideRecPgto").Value, 13, 10)))
                                iCaracFolha = CShort(Val(Mid(oRs.Fields("ideRecPgto").Value, 24, 1)))
                            End If
                            ' The detail lines are those of the decoded sheet for this person that
                            ' carry rubEsCompEvento 2, ordered by rubric code, with rubric setup
                            ' and the sheet's daily hours joined in.
                            sSQL = "SELECT FICHAFINANC_DETALHE.*, rubCodigoRubrica, rubESIRRF, rubESRefDivCHDia, "
                            sSQL = sSQL & " rubESAlimFator, rubESFator, rubESVlUnit, fihHorasDia, rubESAlimVlUnit"
                            sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, RUBRICA "
                            sSQL = sSQL & " WHERE fihCodPessoa=finCodPessoa"
                            sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                            sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                            sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                            sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                            sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                            If saAux = 7 Then
                                sSQL = sSQL & " AND finCodPessoa = " & CStr(Val(oRs.Fields("fihCodPessoa").Value))
                            Else
                                ' For kinds other than 7 the person comes from the payment record.
                                ' That is why chvIdentificacao there must hold the person code.
                                sSQL = sSQL & " AND finCodPessoa = " & Trim(oEsoS1210RendTrabPag.chvIdentificacao)
                            End If
                            ' The sheet is pinned by competency, sheet type, validity start and
                            ' sheet character. The type is quote-doubled and the date is formatted
                            ' for the current database class.
                            sSQL = sSQL & " AND finDataCompet = " & CStr(iCompetFolha)
                            sSQL = sSQL & " AND finTipoFolhaSecund = '" & Replace(sTpFolha, "'", "''") & "'"
                            sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(dtInicVigencia, HSIS.BDClasse)
                            sSQL = sSQL & " AND finCaracFolha = " & CStr(iCaracFolha)
                            sSQL = sSQL & " AND finCodigoRubrica = rubCodigoRubrica"
                            sSQL = sSQL & " AND rubEsCompEvento = 2"
                            sSQL = sSQL & " ORDER BY finCodigoRubrica ASC"
                            oRsRubricas = HSIS.BDConexao.Execute(sSQL)

                            Do While Not oRsRubricas.EOF
                                With oEsoS1210RendTrabPagI
                                    ' Each item repeats the payment record's CPF, person and
                                    ' segment keys, which ties it to the segment just stored.
                                    .DataGeracao = dtCorrente
                                    .HoraGeracao = sHora
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompetencia
                                    .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                    .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                    .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                    .codRubr = CStr(oRsRubricas.Fields("finCodigoRubrica").Value)
                                    ' Every item is tagged with the same rubric table identifier.
                                    .ideTabRubr = "HUMARUBR"

                                    ' "0 & value" turns a null flag into "0" and a set flag into
                                    ' "01"; both compare numerically against 1. When the reference
                                    ' is per-day hours it is divided by fihHorasDia. Example: 16 /
                                    ' 8 gives 2.00, truncated to two decimals.
                                    If (0 & oRsRubricas.Fields("rubESRefDivCHDia").Value) = 1 Then
                                        ' The reference value is read through CR_fFormataValor
                                        ' before the division. A zero in fihHorasDia would make
                                        ' the division fail and send the run to the error handler.
                                        dValorAux = oLib.CR_fFormataValor(oRsRubricas.Fields("finValorReferencia").Value)
                                        dValorAux = oLib.CR_fTrunca(VB6Methods.Format6((dValorAux / oRsRubricas.Fields("fihHorasDia").Value), "##0.00", 0, 0), 2)
                                    Else
                                        dValorAux = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
                                    End If

                                    ' The reference value becomes the factor, the unit value or
                                    ' the quantity according to the rubric flags. The remaining
                                    ' fields come from the rubric's eSocial setup, truncated to
                                    ' two decimals.
                                    .qtdRubr = 0
                                    ' Only one of the two flags is honoured. rubESAlimFator is
                                    ' tested first, so a rubric with both flags set is treated as
                                    ' factor-based.
                                    If (0 & oRsRubricas.Fields("rubESAlimFator").Value) = 1 Then
                                        .fatorRubr = dValorAux
                                        .vrUnit = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                    ElseIf (0 & oRsRubricas.Fields("rubESAlimVlUnit").Value) = 1 Then
                                        .vrUnit = dValorAux
                                        .fatorRubr = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                    Else
                                        .qtdRubr = dValorAux
                                        .fatorRubr = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                        .vrUnit = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                    End If
                                    ' vrRubr is the monetary value of the detail line, formatted
                                    ' with four decimals and then truncated to two by CR_fTrunca.
                                    .vrRubr = oLib.CR_fTrunca(VB6Methods.Format6(oLib.CR_fFormataValor(oRsRubricas.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                    ' An item already stored for this segment and rubric is not
                                    ' saved again. The pension check below still runs for it.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If

                                    ' The IRRF code is read as "0 & value" through Val, so a null
                                    ' code gives 0 and no pension case.
                                    Select Case Val(0 & oRsRubricas.Fields("rubESIRRF").Value)
                                        Case 51, 52, 53, 54, 55 'Pensão alimenticia, ver regras: Projeto-eSocial-Guia-Leiaute 1.3-16072019, item 7.1.1.3.2 S-1210 - RENDIMENTOS DO TRABALHO
                                            With oDep
                                                ' The dependants are read for the person code held
                                                ' in the item's chvIdentificacao, with the full set
                                                ' loaded by MontaSet.
                                                .CodPessoa = CInt(Val(oEsoS1210RendTrabPagI.chvIdentificacao))
                                                .TotalSet = True
                                                .MontaSet()
                                                Do While .Retorno = 0
                                                    ' A pension record is written only for dependants
                                                    ' that have an eSocial type, BenefPenJudic = 1 and a
                                                    ' nonzero IdDep3, and only when a rubric group was
                                                    ' configured.
                                                    If .ESTpDepESocial <> "" And .BenefPenJudic = 1 And .IdDep3 <> 0 And iGrupoRubEmpPrevComp <> 0 Then
                                                        'Buscar O VALOR DA RUBRICA DE PENSÃO ALIMENTICIA DO EP-
                                                        'REGRA: definida em reunião em 25.11.2019
                                                        'ID-S-1210 - Inclusão de Rubrica Espec.Pensão Alim.Vinc.Relacionados.Previd.Compl-S-1210.docx 
                                                        lRet = fBuscaVlrEspSubGrupo(CInt(Val(oEsoS1210RendTrabPagI.chvIdentificacao)), iCompetFolha, sTpFolha, dtInicVigencia, iCaracFolha, iGrupoRubEmpPrevComp, .IdDep3, CInt(oEsoS1210RendTrabPagI.codRubr))
                                                        If lRet Then
                                                            With oEsoS1210RendTrabPagP
                                                                .DataGeracao = dtCorrente
                                                                .HoraGeracao = sHora
                                                                .CodEmpresa = HSIS.CodEmpresa
                                                                .Competencia = iCompetencia
                                                                .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                                                .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                                                .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                                                .codRubr = CStr(oRsRubricas.Fields("finCodigoRubrica").Value)
                                                                ' The beneficiary's CPF and birth date come from the
                                                                ' current dependant. The name goes through
                                                                ' ESO_Valida_Texto with a 60-character limit.
                                                                .cpfBenef = oDep.CPFNumeroDigito
                                                                .dtNasctoBenef = oDep.DataNascDep
                                                                .nmBenefic = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
                                                                ' fBuscaVlrEspSubGrupo only gates the insert here.
                                                                ' The pension value stored is the current rubric's
                                                                ' vrRubr.
                                                                .vlrPensao = oEsoS1210RendTrabPagI.vrRubr
                                                                If Not .BuscaChave() Then
                                                                    .Salva(1)
                                                                End If
                                                            End With
                                                        End If
                                                    End If

                                                    ' LeProximo moves to the next dependant and updates
                                                    ' Retorno. The loop ends once Retorno is nonzero, so
                                                    ' a person whose set is empty never enters it.
                                                    .LeProximo()
                                                Loop
                                            End With
                                    End Select
                                End With
                                ' The next rubric line is read. Every line of the sheet becomes at
                                ' most one item, and at most one pension record per qualifying
                                ' dependant.
                                oRsRubricas.MoveNext()
                            Loop
                            ' The rubric recordset is closed for every row of kinds 1 to 7, so
                            ' each row opens a fresh one.
                            oRsRubricas.Close()
                        Case 9
                            sTpFolha = CStr(oRs.Fields("fihTipoFolhaSecund").Value)
                            ' Kind 9 uses the header's own sheet keys and builds IRRF bases from
                            ' summed rubric values instead of rubric items.
                            iCompetFolha = CInt(oRs.Fields("fihDataCompet").Value)
                            dtInicVigencia = CStr(oRs.Fields("fihDtInicVigencia").Value)
                            iCaracFolha = CShort(oRs.Fields("fihCaracFolha").Value)
                            ' The query sums the monetary values per category, IRRF code, rubric
                            ' type, informative flag and rubric code. It keeps only rubrics with a
                            ' nonzero eSocial nature on sheets with a nonzero eSocial sheet type.
                            sSQL = "SELECT fihESCodCateg, rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica,"
                            sSQL = sSQL & " sum(finValorMonetario) AS VLR"
                            sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, RUBRICA, PARAMCALC, TIPOFOLHA"
                            sSQL = sSQL & " WHERE fihCodPessoa=finCodPessoa"
                            sSQL = sSQL & " AND fihDataCompet=finDataCompet"
                            sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
                            sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
                            sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
                            sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
                            sSQL = sSQL & " AND finCodigoRubrica=rubCodigoRubrica"
                            sSQL = sSQL & " AND fihCodEmpresa= pclCodEmpresa"
                            sSQL = sSQL & " AND fihDataCompet= pclDataCompetencia"
                            sSQL = sSQL & " AND fihTipoFolhaSecund=pclCodFolha"
                            sSQL = sSQL & " AND fihDtInicVigencia=pclDtInicVigencia"
                            sSQL = sSQL & " AND fihCaracFolha=pclCaracFolha"
                            ' The payroll person code is placed into the text unquoted, as a
                            ' number.
                            sSQL = sSQL & " AND fihCodPessoa = " & oRs.Fields("fihCodPessoa").Value
                            sSQL = sSQL & " AND finDataCompet = " & CStr(iCompetFolha)
                            sSQL = sSQL & " AND finTipoFolhaSecund = '" & Replace(sTpFolha, "'", "''") & "'"
                            sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(dtInicVigencia, HSIS.BDClasse)
                            sSQL = sSQL & " AND finCaracFolha = " & CStr(iCaracFolha)
                            ' The same validity and payment-month bounds as the kind 9 source
                            ' query apply here. Only rows of the same sheet and pay window are
                            ' summed.
                            sSQL = sSQL & " AND fihDataCompet  < " & CStr(CInt(VB.Left(dtIniValidade, 4) & VB.Right(dtIniValidade, 2)))
                            sSQL = sSQL & " AND fihDataPagto BETWEEN " & oLib.CR_FormatData(sPeriodoRef3, HSIS.BDClasse)
                            sSQL = sSQL & " AND " & oLib.CR_FormatData(sPeriodoRef4, HSIS.BDClasse)
                            sSQL = sSQL & " AND rubESNatRub Is Not Null"
                            sSQL = sSQL & " AND rubESNatRub <> 0"
                            sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
                            sSQL = sSQL & " AND tflESTpFolhaESocial Is Not Null"
                            sSQL = sSQL & " AND tflESTpFolhaESocial <> 0"
                            ' Grouping by rubric code as well gives one summed row per rubric
                            ' inside each category and IRRF code. The control break below adds
                            ' these rows back together.
                            sSQL = sSQL & " GROUP BY fihESCodCateg,  rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica"
                            sSQL = sSQL & " ORDER BY fihESCodCateg,  rubESIRRF, rubTipo, rubESInformativa, finCodigoRubrica ASC"
                            oRs2 = HSIS.BDConexao.Execute(sSQL)
                            ' The group state is reset for each source row, so IRRF bases never
                            ' mix values from two payroll sheets.
                            sCodCateg = ""
                            iIRRF = 0
                            dValorIRRF = 0


                            ' With no grouped rows the loop and the final write are both skipped,
                            ' and no IRRF base is stored for this row.
                            If Not oRs2.EOF Then
                                Do While Not oRs2.EOF
                                    ' Rows with a null or blank IRRF code are skipped entirely.
                                    ' They neither join nor close a group.
                                    If Not (IsDBNull(oRs2.Fields("rubESIRRF").Value)) Then
                                        If Trim(oRs2.Fields("rubESIRRF").Value) <> "" Then
                                            ' Control break over the grouped rows. A row joins the
                                            ' running total when its category and IRRF code match
                                            ' the current group, or when no group has started yet.
                                            ' Otherwise the current group is written and a new one
                                            ' starts with this row. This only works because the
                                            ' ORDER BY puts fihESCodCateg and rubESIRRF first.
                                            If (oRs2.Fields("fihESCodCateg").Value = sCodCateg And oRs2.Fields("rubESIRRF").Value = iIRRF) Or sCodCateg = "" Then
                                                Select Case oRs2.Fields("rubESIRRF").Value
                                                    ' For the IRRF codes listed here, proventos (P) add
                                                    ' and descontos (D) subtract. Rubrics of any other
                                                    ' type add when rubESInformativa is 1 and subtract
                                                    ' when it is 2. For all other codes every sign is
                                                    ' reversed. Example: a group with P 5000.00 and D
                                                    ' 500.00 gives 4500.00 under a listed code and
                                                    ' -4500.00 under any other code.
                                                    Case Is = 0, 1, 9, 11, 12, 13, 14, 15, 70, 71, 72,
                                                              73, 74, 75, 76, 77, 78, 79, 81, 82, 83,
                                                              91, 92, 93, 94, 95
                                                        If (oRs2.Fields("rubTipo").Value = "P") Then 'P-RUBRICA DE PROVENTO.
                                                            dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        ElseIf (oRs2.Fields("rubTipo").Value = "D") Then 'D-RUBRICA DE DESCONTO.
                                                            dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        Else
                                                            If oRs2.Fields("rubESInformativa").Value = 1 Then
                                                                dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            ElseIf oRs2.Fields("rubESInformativa").Value = 2 Then
                                                                dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            End If
                                                        End If
                                                    Case Else
                                                        If (oRs2.Fields("rubTipo").Value = "P") Then 'P-RUBRICA DE PROVENTO.
                                                            dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        ElseIf (oRs2.Fields("rubTipo").Value = "D") Then 'D-RUBRICA DE DESCONTO.
                                                            dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        Else
                                                            If oRs2.Fields("rubESInformativa").Value = 1 Then
                                                                dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            ElseIf oRs2.Fields("rubESInformativa").Value = 2 Then
                                                                dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            End If
                                                        End If
                                                End Select
                                                ' The group keys are set only when the first
                                                ' contributing row arrives. Later rows of the same
                                                ' group leave them untouched.
                                                If sCodCateg = "" Then
                                                    sCodCateg = CStr(oRs2.Fields("fihESCodCateg").Value)
                                                    iIRRF = CShort(oRs2.Fields("rubESIRRF").Value)
                                                End If
                                            Else
                                                ' A finished group is stored only when its total is
                                                ' positive, so zero and negative IRRF bases are
                                                ' dropped. The next four lines must run after the
                                                ' write, because they reset the group to the current
                                                ' row.
                                                If dValorIRRF > 0 Then
                                                    ' Each IRRF-base record carries the payment record's
                                                    ' CPF, person and segment keys, so it belongs to the
                                                    ' segment of this payroll row.
                                                    With oEsoS1210RendTrabPagR
                                                        .DataGeracao = dtCorrente
                                                        .HoraGeracao = sHora
                                                        .CodEmpresa = HSIS.CodEmpresa
                                                        .Competencia = iCompetencia
                                                        .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                                        .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                                        .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                                        .codCategAnt = sCodCateg
                                                        ' perRef is always "0" for these bases, both here
                                                        ' and in the final write.
                                                        .perRef = "0"
                                                        .tpBcIRRF = iIRRF
                                                        ' Rounds to two decimals by formatting and parsing
                                                        ' again in the current culture.
                                                        .vrBcIRRF = CDbl(VB6Methods.Format6(dValorIRRF, "#,##0.00", 0, 0))
                                                        If Not .BuscaChave() Then
                                                            .Salva(1)
                                                        End If
                                                    End With
                                                End If
                                                ' The new group takes the current row's category and
                                                ' IRRF code. Its total restarts from zero before the
                                                ' current row's value is added.
                                                sCodCateg = CStr(oRs2.Fields("fihESCodCateg").Value)
                                                iIRRF = CShort("" & oRs2.Fields("rubESIRRF").Value)
                                                dValorIRRF = 0

                                                ' Same sign rules as above, applied to the first row
                                                ' of the new group so its value is not lost.
                                                Select Case oRs2.Fields("rubESIRRF").Value
                                                    Case Is = 0, 1, 9, 11, 12, 13, 14, 15, 70, 71, 72,
                                                              73, 74, 75, 76, 77, 78, 79, 81, 82, 83,
                                                              91, 92, 93, 94, 95
                                                        If (oRs2.Fields("rubTipo").Value = "P") Then 'P-RUBRICA DE PROVENTO.
                                                            dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        ElseIf (oRs2.Fields("rubTipo").Value = "D") Then 'D-RUBRICA DE DESCONTO.
                                                            dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        Else
                                                            If oRs2.Fields("rubESInformativa").Value = 1 Then
                                                                dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            ElseIf oRs2.Fields("rubESInformativa").Value = 2 Then
                                                                dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            End If
                                                        End If
                                                    Case Else
                                                        If (oRs2.Fields("rubTipo").Value = "P") Then 'P-RUBRICA DE PROVENTO.
                                                            dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        ElseIf (oRs2.Fields("rubTipo").Value = "D") Then 'D-RUBRICA DE DESCONTO.
                                                            dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                        Else
                                                            If oRs2.Fields("rubESInformativa").Value = 1 Then
                                                                dValorIRRF = dValorIRRF - oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            ElseIf oRs2.Fields("rubESInformativa").Value = 2 Then
                                                                dValorIRRF = dValorIRRF + oLib.CR_fFormataValor(0 & oRs2.Fields("Vlr").Value)
                                                            End If
                                                        End If
                                                End Select
                                            End If
                                        End If
                                    End If

                                    ' Every grouped row is read once. Only the open group remains
                                    ' unwritten when the loop ends.
                                    oRs2.MoveNext()
                                Loop

                                ' Writes the last open group, which the loop never closes. The
                                ' same positive-only rule applies.
                                If dValorIRRF > 0 Then


                                    With oEsoS1210RendTrabPagR
                                        .DataGeracao = dtCorrente
                                        .HoraGeracao = sHora
                                        .CodEmpresa = HSIS.CodEmpresa
                                        .Competencia = iCompetencia
                                        .cpfTrab = oEsoS1210RendTrabPag.cpfTrab
                                        .chvIdentificacao = oEsoS1210RendTrabPag.chvIdentificacao
                                        .chvSegmento = oEsoS1210RendTrabPag.chvSegmento
                                        .codCategAnt = sCodCateg
                                        .perRef = "0"
                                        .tpBcIRRF = iIRRF
                                        .vrBcIRRF = CDbl(VB6Methods.Format6(dValorIRRF, "#,##0.00", 0, 0))
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End With
                                End If
                            End If
                            ' oRs2 is closed after each kind 9 row, whether or not it returned
                            ' rows.
                            oRs2.Close()
                    End Select
                    ' Percent done. Example: the 3rd of 40 rows gives 7.5, which CShort makes 8.
                    ' Skipped rows jump past this step.
                    nProgresso = nProgresso + 1
                    ' The label and percentage depend on the kind. Every kind uses the same
                    ' process title.
                    If saAux = 1 Then
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Remuneração de Trabalhadores Regime RGPS (S-1200)...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 2 Then
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Desligamento de Trabalhadores com Vínculo (S-2299)...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 3 Then
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Trabalhadores sem Vínculo - Término (S-2399)...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 5 Then 'RPPS
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Remuneração de Trabalhadores Regime RPPS (S-1202)...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 6 Then 'BENEFÍCIOS
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Benefícios Previdenciários (S-1207)...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 7 Then 'FÉRIAS
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Recibo de Férias...", CShort((nProgresso * dFaixa)))
                    ElseIf saAux = 9 Then 'PERÍODO ANTERIOR
                        oProgresso.CR_iTituloProcesso = "Processando 1/1..."
                        oProgresso.CR_SetProgresso("Pagamentos Períodos Anteriores ao eSocial", CShort((nProgresso * dFaixa)))
                    End If
                    ' Keeps the window painting during long runs. Re-entry through the button is
                    ' blocked because it is disabled.
                    VB6Methods.DoEvents6()
' Every skip jumps here, so the recordset still advances and the loop cannot stop on a skipped
' row.
Proximo_Reg:
                    oRs.MoveNext()
                Loop
' This is reached when a kind ends or has no rows. The source recordset is closed before the next
' kind starts.
Proximo_tp_Reg:
                oRs.Close()
            End If
            ' The counter moves on whether or not the kind was enabled. The loop ends after kind
            ' 9.
            saAux = saAux + 1
        Loop

        ' The processed competency is copied from the filter into txeCompet once all kinds are
        ' done.
        txeCompet.Text = ""
        txeCompet.Text = txeCompetFiltro.Text

        ' The generation stamp is logged only when at least one header was created. It is the same
        ' date and time stored in every record of the run.
        If nRegistros <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dtCorrente & " - " & sHora)
            oResumo.CR_GravaTexto(" ")
        End If

        ' The count is logged even when it is zero, followed by the end stamp taken at this
        ' moment.
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & nRegistros)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' The summary is displayed once all lines have been written to it.
        oResumo.CR_ExibeResumo(True)

        If NroArq <> 0 Then
            VB6FileMethods.FileClose6(NroArq)
        End If

        ' The summary manager is released only on this normal path. Early exits and the error path
        ' leave it set until the next click replaces it.
        oResumo = Nothing

' Every path ends here: normal completion, early parameter failures and the error handler. Each
' one re-enables the button, closes the progress window and restores the pointer.
Sair_cmdAtualizacao_Click:
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' The error is shown and the run ends through the common exit. Records already saved by Salva in
' this run are not removed here.
Erro_cmdAtualizacao_Click:
        ' The error number and description are shown with the S-1210 title. Resume then clears the
        ' error and continues at the common exit.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Pagamentos de Rendimentos do Trabalho (S-1210)", 0)
        Resume Sair_cmdAtualizacao_Click
        Resume
    End Sub

End Class
