Imports CRAudit80.Log5
Imports CRCadPes80
Imports CREmpMgr80
Imports CRErro80
Imports CRLib80.CRFuncoesGlobais
Imports CRProg80
Imports CRResMgr80
Imports CRSegMgr80
Imports CRSelMat80
Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6SpecialMethods
Imports VisualBasic6_Support

Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VB6Form

    ''' <summary>
    ''' The handler calls DoEvents6 between branches, so the window keeps handling messages during
    ''' generation. For that reason cmdAtualizacao is disabled once setup succeeds and is enabled
    ''' again only in the sISSVida cleanup block.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        ' Selected branch numbers, 1-based. Element 0 is a placeholder created by ReDim Preserve
        ' iSelFil(0), so UBound6 of 0 means no branch was picked, and every IN-list loop that
        ' reads the array starts at index 1.
        Dim iSelFil() As Short, iIndice As Short
        Dim iIndice1 As Short
        ' Selected lotação codes, kept as trimmed text rather than numbers so that leading zeros
        ' or letters survive. The array uses the same 1-based layout with an unused element 0.
        Dim iSelLot() As String
        ' Worker category codes with the same 1-based layout. When the user picks none, every
        ' listed category is copied in instead, so the query always receives a pesTipoPessoa IN
        ' list.
        Dim iSelCategTrab() As String
        ' Person codes of the picked collaborators. The count, UBound6 of this array, also drives
        ' the early exit from the branch loop once every picked person has been read.
        Dim iSelPesCtrCust() As Integer
        Dim iPosicao As Short
        Dim iNroRegistros As Short
        Dim iMes As Short, iAno As Short, iUltDiaMes As Short

        Dim iChave As New Stack(Of Integer)
        Dim iFileNum As Short
        Dim iHorarCadastro As Integer
        Dim oRs As Recordset
        ' Change flags indexed 0 to 205. Each index is a fixed position in the change key later
        ' written to ChaveAlteracao. A field found to differ sets its own index to 1, and
        ' positions 1 to 194 or 1 to 205 are copied out in order. Index 0 is cleared with the rest
        ' but never copied.
        Dim iAlterado(205) As Short
        Dim sCrit As String
        Dim lProgresso As Double, lProc As Integer
        Dim lRegistros As Integer
        Dim lNroProcessado As Integer, lTotalRegistros As Integer
        Dim lMatrGer As Integer, lFilialMatriz As Integer
        Dim sExle As String
        Dim iRetorno As Short
        Dim iTipoAlteracao As Short
        Dim mCpfTrab As String
        Dim mMatrEsocial As String
        Dim mNisTrab As String
        Dim mNomeTrab As String
        Dim mCodCateg As String
        Dim mNatAtividade As String
        Dim mCodCargo As String
        Dim mCodFuncao As String
        Dim mMudouSal As Boolean
        Dim mVlrSalFixo As Double
        Dim mUndSalFixo As Short
        Dim mDscSalVar As String
        Dim mMudouCargo, mMudouFuncao As Boolean
        Dim iContrato As Short
        Dim mAltTrabalhadoresSalario As Boolean
        Dim iTipoFGTS As Short
        Dim mDtOpcaoFGTS, mDtAdmissao As String
        Dim mTipoRecolh As String
        Dim sTpInscLocTrab As String = ""
        Dim mLocalTrabDom As String
        Dim mCNPJInscLocTrab As String
        Dim mDtTermino As String
        Dim mCodGrupoHorario As String
        Dim mQtdeHorTotFixo As Double
        Dim mTpJornada As Short
        Dim iCtrAltTrab As Short
        Dim mAliasMC1 As String
        Dim nlinhastemp As Integer, mMenorTempo As Integer
        Dim mMaiorTempo As Integer
        Dim mAliasTempo1 As String
        Dim iCtrTempo As Short
        Dim mAchou As Boolean
        Dim mAltInstEnsino, mAltAgInt As Boolean
        Dim lIniciado As Double
        Dim mRetificacao As Boolean
        Dim mObs As String
        ' Holds the reference date as text. After the month-end step it holds the last day of the
        ' typed month as dd/mm/yyyy, and that is the value passed to the contract-start test and
        ' to the history helpers.
        Dim dDtRefer As Object
        Dim mObservacoes As String
        Dim sObservacoes As String = ""
        Dim sRecibo As String = ""
        Dim iHoraIncapac As Integer
        Dim CodGPS As String
        Dim mAliasCC As String
        Dim mNisTrabEstrang As String
        Dim bDtIniTrunc, bDtFinTrunc, bDtFinGrupo As Boolean
        Dim lQtdeHorTotVariavel As Double
        Dim sNomeTrab, sCPFTrab, sNumTPCTPS, sSerieCTPS, sUFCTPS, sNumRIC, nProgramaAnterior, xFRP As String
        Dim sUFRIC, sDtRIC, sNumRG, sNumRNE As String
        Dim sOrgEmissorRG, sDtExpRG, sNumCNH, sPaisNac As String
        Dim sUFCNH, sDtValCNH, sCodCateg, sCodPais As String
        Dim bDtEspecifica, jPrimeiraPassada As Boolean
        Dim DtEspecifica, MesComp, DtAlteracao, auxMtvProg As String
        Dim iCtrEvenAAlterar As Short
        Dim iCodGPS As String
        Dim oContraChequeGRPS As Recordset
        Dim oRsHistMod As Recordset
        Dim oRsHistCargoFunc As Recordset
        Dim lMotivoAlteracao As Integer
        Dim lMtvAlter As Integer
        Dim mTipoBase As Integer
        Dim oRsDepend As Recordset
        Dim bTemEvento As Boolean, sDependente As String, bEncontrou As Boolean
        Dim bMudouDependente, bTemDependente As Boolean
        Dim vDtUltAltCad, vDtInicio, vDtTerm, sCodCargo As Object
        Dim sCodMtvProg As String = ""
        Dim sCodFunc As String = ""
        Dim iTPJornadaAnterior As Short
        Dim sCPFEstrang, sNumPaisOrigem, sNumInvalidez As String
        Dim sEndResid, sCPFEstrang1 As Short
        Dim sBasesPISPASEP As String
        Dim sBasesFGTS As String
        Dim sToxicologico, sNRTreinamento As String
        Dim sDataFim As String
        Dim blnTemEstagio As Boolean
        Dim iTotalRegDados, iTotalRegAltVinc, iRegAltCadastrais As Integer
        Dim CR_fResultado As Short

        ' From here on, any runtime error, including database errors and errors from parsing list
        ' items, jumps to sErroUser. That handler shows the error under a title that matches the
        ' current pass and then resumes at sISSVida for cleanup.
        On Error GoTo sErroUser

        ' When the user lacks the privilege, the method leaves silently. This happens before the
        ' hourglass is set and before the button is disabled, so there is nothing to restore.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crASubElemento, 0) = False Then
            Exit Sub
        End If

        'Verifica se o evento de criação do vínculo já foi gerado
        If oModObj.CR_f77CtrGerEventoPrevio("S-2205") Then
            ' A True result for any of the three event codes abandons the whole run through
            ' sISSVida. CR_Termina and the button and cursor resets therefore also run here, even
            ' though the progress window has not yet been set up.
            GoTo sISSVida
        End If

        ' The three checks run in the order S-2205, S-2206, S-2306 and stop at the first True.
        ' Generation starts only when all three return False.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2206") Then
            GoTo sISSVida
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-2306") Then
            GoTo sISSVida
        End If

        'Carrega as filiais selecionadas
        ReDim Preserve iSelFil(0)
        'Verifica se foi selecionado alguma filial
        If lstDados(0).SelCount > 0 Then
            ' iIndice counts the selected items and is also the next array slot. After the loop,
            ' UBound6(iSelFil) equals the number of selected branches. When nothing is selected,
            ' the array keeps only its placeholder.
            iIndice = 0
            For iPosicao = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iPosicao) Then
                    iIndice = iIndice + 1
                    ReDim Preserve iSelFil(iIndice)
                    ' The list text is expected to read as "code - description", and the code is
                    ' everything before the first '-'. For an item "12 - Matriz", InStr finds '-'
                    ' at position 4, Left takes "12 ", Trim gives "12" and Val gives 12. An item
                    ' without '-' gives a length of -1, which raises an error that sErroUser
                    ' handles.
                    iSelFil(iIndice) = Val(Trim(Strings.Left(lstDados(0).List(iPosicao), InStr(lstDados(0).List(iPosicao), "-") - 1)))
                End If
            Next
        End If

        'Carrega o array de lotação
        ReDim Preserve iSelLot(0)
        'Verifica se foi selecionada alguma lotação
        If lstDados(1).SelCount > 0 Then
            ' Lotação items are parsed the same way as branch items, but the code stays text. It
            ' is quoted later with single quotes doubled.
            iIndice = 0
            For iPosicao = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iPosicao) Then
                    iIndice = iIndice + 1
                    ReDim Preserve iSelLot(iIndice)
                    ' For an item "A01 - Setor", the code stored is "A01". Because Val is not
                    ' applied, a code such as "007" keeps its zeros when it is matched against
                    ' pfuCodLotacao.
                    iSelLot(iIndice) = Trim(Strings.Left(lstDados(1).List(iPosicao), InStr(lstDados(1).List(iPosicao), "-") - 1))
                End If
            Next
        End If

        'Carrega os Tipos de Pessoas selecionados
        ReDim Preserve iSelCategTrab(0)
        'Verifica se foi selecionado alguma categoria de trabalhador
        If lstDados(2).SelCount > 0 Then
            ' With at least one category selected, only the selected ones are stored.
            iIndice = 0
            For iPosicao = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iPosicao) Then
                    iIndice = iIndice + 1
                    ReDim Preserve iSelCategTrab(iIndice)
                    iSelCategTrab(iIndice) = Trim(Strings.Left(lstDados(2).List(iPosicao), InStr(lstDados(2).List(iPosicao), "-") - 1))
                End If
            Next
        Else
            ' No category selected means all of them. Every item of lstDados(2) is stored, so the
            ' query filter covers the whole list rather than being dropped.
            iIndice = 0
            For iPosicao = 0 To lstDados(2).ListCount - 1
                iIndice = iIndice + 1
                ReDim Preserve iSelCategTrab(iIndice)
                iSelCategTrab(iIndice) = Trim(Strings.Left(lstDados(2).List(iPosicao), InStr(lstDados(2).List(iPosicao), "-") - 1))
            Next
        End If

        'Carrega os Colaboradores selecionados
        ReDim Preserve iSelPesCtrCust(0)
        'Verifica se foi selecionado algum colaborador
        If lstDados(3).SelCount > 0 Then
            ' Collaborator items are not split on '-'. The person code is taken from the last 10
            ' characters of the item text instead.
            iIndice = 0
            For iPosicao = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iPosicao) Then
                    iIndice = iIndice + 1
                    ReDim Preserve iSelPesCtrCust(iIndice)
                    ' Val of the last 10 characters turns an ending of "0000001234" into 1234.
                    ' That is the value later matched against mteCodPessoa.
                    iSelPesCtrCust(iIndice) = Val(Strings.Right(lstDados(3).List(iPosicao), 10))
                End If
            Next
        End If

        ' The typed reference date is checked before any state changes. An invalid date shows
        ' message 22 from oErr, returns focus to the field and exits without cleanup, because
        ' nothing has been disabled yet.
        If IsDate6(txeDataReferencia.FormattedText) = False Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataReferencia.SetFocus()
            Exit Sub
        End If

        ' The hourglass stays from here until sISSVida restores the default pointer, on both the
        ' normal path and the error path.
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Data em que estão sendo geradas as informações.
        dDtRefer = txeDataReferencia.FormattedText
        ' DtAlteracao keeps the exact typed date, which is used as the event's alteration date.
        ' dDtRefer is then replaced by the last day of that month.
        DtAlteracao = dDtRefer
        'Obtém o último dia do mês informado
        iAno = Year(CDate(dDtRefer))
        iMes = Month(CDate(dDtRefer))
        iUltDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
        ' For a typed date in month 3, iMes is 3 and CR_fUltimoDiaMes returns 31. Format6(31,"0#")
        ' gives "31" and Format6(3,"0#") gives "03", so dDtRefer becomes "31/03/" followed by the
        ' year, formatted as dd/mm/yyyy.
        dDtRefer = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

        'Verifica a data bloqueio para geração de Eventos Periódicos - eSocial
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Branch parameter sequence 1 of the responsible branch holds the year and month before
        ' which change events may not be generated.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            sDataFim = oParFil.FilConteudoParam
            ' The parameter text is read with the year in its first four characters and the month
            ' in its last two, so content shaped YYYYMM splits cleanly. The day is forced to 1.
            iAno = Strings.Left(sDataFim, 4)
            iMes = Strings.Right(sDataFim, 2)
            iUltDiaMes = "01"
            ' sDataFim becomes the first day of the blocking month in dd/mm/yyyy. This is the text
            ' shown in the message when the typed date is earlier.
            sDataFim = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
        End If

        If IsDate6(txeDataReferencia.FormattedText) Then
            ' Both dates are converted to yyyy/mm/dd text, so plain string comparison matches
            ' chronological order. A typed date before the first day of the blocking month stops
            ' the run through sISSVida.
            If Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(sDataFim, "yyyy/mm/dd", 0, 0) Then
                MsgBox6("ATENÇÃO - Eventos de Alteração não podem ser gerados com data inferior a " & sDataFim & "!", MsgBoxStyle.Critical, "Crítica")
                GoTo sISSVida
            End If
        End If

        'Mostra a barra de progresso e inicializa a mesma
        With oProgresso
            ' The progress window is set up without global activation and without an interrupt
            ' option, so the user cannot cancel a pass once it has started.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Alterações Cadastrais/Contratuais"
            .CR_iTituloProcesso = "Processando..."

            ' Opens the progress display at 0 with an empty caption. The result code is stored in
            ' CR_fResultado but not tested.
            CR_fResultado = .CR_SetProgresso("", 0)
        End With

        With oEmp
            ' Looks up the company HSIS.CodEmpresa alone (TotalSet False). A nonzero CR_Retorno
            ' ends the run silently through cleanup.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            If .CR_Retorno <> 0 Then
                GoTo sISSVida
            End If

            ' sTipoEmpresa is a shared field. It later decides whether the branch CNPJ or CPF is
            ' used, and it feeds tpInscricao and CR_f77GetIdEvento.
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        '================ Declara Variáveis Globais usadas na geração ==================
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo sISSVida
        End If

        ' The button is disabled from here on. Every later exit, normal or by error, passes
        ' through sISSVida, where it is enabled again.
        cmdAtualizacao.Enabled = False

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = eStatus.Todos
        oFilial.TotalSet = False
        ' With TotalSet False, the lookup targets only the responsible branch. If that branch is
        ' not found, sNrInEmpresa keeps whatever value it already held.
        oFilial.MontaSet()

        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                ' Company type 1 uses the branch's full CNPJ. Any other type uses its CPF number.
                ' The result becomes the employer number given to ESO_NrInsc_NatJur.
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        ' Global parameter 1 is read into lMotivoAlteracao, which selects how each worker's
        ' matricula is built below.
        oParGlo.GloNroSequencial = 1
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            ' lMotivoAlteracao takes the Val of the parameter text. When the parameter is absent
            ' it stays 0, which falls through to CR_f77GetMatrESocial.
            lMotivoAlteracao = Val(oParGlo.GloConteudoParam)
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            ' Branch parameter 20 holds the legal nature. Its Val is passed with the company type
            ' and number to ESO_NrInsc_NatJur for every record.
            sNatJuridica = oParFil.FilConteudoParam
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            ' Branch parameter 630 is mandatory. Its value becomes .tpAmb on every record, and the
            ' value 2 also suppresses the "no start-of-activity record" message.
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            MsgBox6("Informe o parametro de Filial nº 630", vbInformation + vbOKOnly)
            GoTo sISSVida
        End If

        ' The three per-event totals start at zero. Each is filled once, at the end of the pass
        ' for its event.
        iTotalRegDados = 0
        iTotalRegAltVinc = 0
        iRegAltCadastrais = 0
        'Cria o arquivo LOG para anotar os lancamentos gerados
        If iFileNum <> 0 Then
            FileClose6(iFileNum)
        End If

        oResumo = Nothing
        ' A new summary manager is created for each run. All text written through CR_GravaTexto is
        ' shown by CR_ExibeResumo at the end, and the object is released afterwards.
        oResumo = New CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2205_S2206_S2306_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crNomeSimples
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2205 S-2206 S-2306 "
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The header shows the station number padded to four digits with Right("0000" & n, 4).
            ' Station 7 therefore appears as Log_S2205_S2206_S2306_0007.txt under the temporary
            ' directory.
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp + "Log_S2205_S2206_S2306_" & Strings.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Pass 1 produces S-2205, pass 2 S-2206 and pass 3 S-2306. The same workers can be read in
        ' more than one pass, depending on their bond type.
        For iTipoAlteracao = 1 To 3

            ' lTotalRegistros counts the records saved in this pass, one for each call to
            ' Salva(1), and is copied to the pass's total at the end.
            lTotalRegistros = 0

            ' mTipoAlteracao is a shared field that decides the SQL bond filter, the event code,
            ' which comparisons run, the progress caption and the title used by the error handler.
            mTipoAlteracao = iTipoAlteracao

            ' Waits until Timer6 is more than one second past the start, or wraps at midnight.
            ' HoraChave only has one-second resolution. Without this wait, two passes could run
            ' within the same second and stamp their records with the same DataChave/HoraChave
            ' generation key.
            lIniciado = Timer6()
            Do
            Loop Until Timer6() > lIniciado + 1 Or Timer6() < lIniciado

            ' This key is stamped on every record of the pass as DataGeracao/HoraGeracao. Only the
            ' key of the last pass is printed in the summary.
            DataChave = Format6(Today, "dd/mm/yyyy", 0, 0)
            HoraChave = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

            ' Rebuilt from the text box at the start of each pass, so every pass uses the same
            ' typed date and month end that were computed before the loop.
            dDtRefer = txeDataReferencia.FormattedText
            DtAlteracao = dDtRefer
            'Obtém o último dia do mês informado
            iAno = Year(CDate(dDtRefer))
            iMes = Month(CDate(dDtRefer))
            iUltDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
            ' Gives the same month-end example result as before the loop, so the contract-start
            ' test and the history helpers see the same cutoff in all three passes.
            dDtRefer = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = eStatus.Todos
            oFilial.TotalSet = True
            ' The full branch set is first walked only to count branches. The counting loop leaves
            ' the cursor at its end.
            oFilial.MontaSet()

            lNroProcessado = 0

            Do While oFilial.Retorno = 0
                lNroProcessado = lNroProcessado + 1
                oFilial.LeProximo()
            Loop

            If lNroProcessado <> 0 Then
                ' lProgresso is the percentage for each branch. With 4 branches each step is 25,
                ' so the third finished branch shows 75. With zero branches it is not recomputed,
                ' but the branch loop below then does not run.
                lProgresso = 100 / lNroProcessado
                lProc = 0
            End If

            'Processa todos os Trabalhadores
            lRegistros = 0

            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = eStatus.Todos
            oFilial.TotalSet = True
            ' MontaSet is called again to restart the branch cursor, because the counting loop
            ' above left it past the last branch.
            oFilial.MontaSet()

            ' Every branch of the company is visited whatever the selection. Branch picks are
            ' applied in SQL, so an unpicked branch runs a query that returns no rows.
            Do While oFilial.Retorno = 0

                sCrit = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                sCrit = sCrit & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA"
                ' The company code is quoted with single quotes doubled through Replace. The
                ' branch number is numeric and concatenated as it stands.
                sCrit = sCrit & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                sCrit = sCrit & " AND mteNroFilial = " & oFilial.NroFilial
                sCrit = sCrit & " AND mteCodPessoa =  pesCodPessoa"
                sCrit = sCrit & " AND mteCodPessoa =  pfuCodPessoa"
                sCrit = sCrit & " AND pesTipoPessoa =  tppCodTipoPessoa"

                ' Candidates (mteCandidato other than 0) are never included.
                sCrit = sCrit & " AND mteCandidato = 0"

                ' Persons whose last situation is '3' are left out only when no collaborator was
                ' picked. An explicit pick includes them.
                If UBound6(iSelPesCtrCust, 1) = 0 Then
                    sCrit = sCrit & " AND mteUltSituacao <> '3'"
                End If

                ' Pass 1 takes bond types 1 and 2, pass 2 only type 1, and pass 3 only type 2. A
                ' type-1 worker is therefore examined in passes 1 and 2, and a type-2 worker in
                ' passes 1 and 3.
                If mTipoAlteracao = 1 Then
                    sCrit = sCrit & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2)"
                ElseIf mTipoAlteracao = 2 Then
                    sCrit = sCrit & " AND tppESTipoVinculo = 1"
                Else
                    sCrit = sCrit & " AND tppESTipoVinculo = 2"
                End If

                ' Picked branches 3 and 7 produce " AND mteNroFilial In (3,7)". Combined with the
                ' equality on the current branch, only picked branches return rows.
                If lstDados(0).SelCount > 0 Then
                    For iIndice = 1 To UBound6(iSelFil, 1)
                        If iIndice = 1 Then
                            sCrit = sCrit & " AND mteNroFilial In (" & iSelFil(iIndice)
                        Else
                            sCrit = sCrit & "," & iSelFil(iIndice)
                        End If
                    Next
                    sCrit = sCrit & ")"
                End If

                ' Picked lotações "A1" and "B2" produce " AND pfuCodLotacao In ('A1','B2')", with
                ' any quote inside a code doubled.
                If lstDados(1).SelCount > 0 Then
                    For iIndice = 1 To UBound6(iSelLot, 1)
                        If iIndice = 1 Then
                            sCrit = sCrit & " AND pfuCodLotacao In ('" & Replace(iSelLot(iIndice), "'", "''") & "'"
                        Else
                            sCrit = sCrit & ",'" & Replace(iSelLot(iIndice), "'", "''") & "'"
                        End If
                    Next
                    sCrit = sCrit & ")"
                End If

                ' The category list is appended without checking SelCount, because iSelCategTrab
                ' always holds either the picked categories or every listed one.
                For iIndice = 1 To UBound6(iSelCategTrab, 1)
                    If iIndice = 1 Then
                        sCrit = sCrit & " AND pesTipoPessoa In ('" & Replace(iSelCategTrab(iIndice), "'", "''") & "'"
                    Else
                        sCrit = sCrit & ",'" & Replace(iSelCategTrab(iIndice), "'", "''") & "'"
                    End If
                Next
                sCrit = sCrit & ")"

                ' Picked person codes become a numeric IN list on mteCodPessoa, for example " AND
                ' mteCodPessoa In (1234,5678)".
                If lstDados(3).SelCount > 0 Then
                    For iIndice = 1 To UBound6(iSelPesCtrCust, 1)
                        If iIndice = 1 Then
                            sCrit = sCrit & " AND mteCodPessoa In (" & iSelPesCtrCust(iIndice)
                        Else
                            sCrit = sCrit & "," & iSelPesCtrCust(iIndice)
                        End If
                    Next
                    sCrit = sCrit & ")"
                End If

                ' Rows come in ascending person code. For each branch, the records of a pass are
                ' written in that order.
                sCrit = sCrit & " ORDER BY mteCodPessoa ASC"

                ' The recordset is read forward only, with MoveNext at Goto_Proximo. It is closed
                ' after each branch and, if still open on any exit, in sISSVida.
                oRs = HSIS.BDConexao.Execute(sCrit, , 0)

                If Not oRs.EOF Then

                    Do While Not oRs.EOF
                        lRegistros = lRegistros + 1
                        ' F_LEGAIS.oCadPes is a shared registration object. Personal data and then
                        ' functional data are loaded for the person, and only the return code
                        ' after both loads is tested.
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = oFilial.CodEmpresa
                            .CR_EEMCodPessoa = oRs.Fields("mteCodPessoa").Value
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()
                            If .CR_oRetorno <> 0 Then
                                ' When the application path ends in \PRJ, a worker missing from
                                ' the register is skipped without a message. Elsewhere the user
                                ' first sees the matricula, name and person code. In both cases
                                ' processing continues with the next row.
                                If Strings.Right(App6.Path, 4) = "\PRJ" Then
                                    GoTo Goto_Proximo
                                End If
                                MsgBox6("Colaborador inexistente no cadastro! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                GoTo Goto_Proximo
                            End If
                        End With

                        ' The contract start date is kept in vDtInicio. It drives the skip below
                        ' and becomes DtAdmissao in passes 2 and 3.
                        vDtInicio = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato

                        ' Compared as yyyy/mm/dd text. A contract that starts after the last day
                        ' of the reference month is skipped, for example one starting on day 1 of
                        ' the following month.
                        If Format6(vDtInicio, "yyyy/mm/dd", 0, 0) > Format6(dDtRefer, "yyyy/mm/dd", 0, 0) Then
                            GoTo Goto_Proximo
                        End If

                        'Pesquisar Pessoa GRPS
                        With Me.oGRPS
                            ' The worker's GRPS record is loaded with access type 1. It supplies
                            ' the recolhimento type and, for some categories, the workplace
                            ' address.
                            .CodEmpresa = HSIS.CodEmpresa
                            .CodGRPS = F_LEGAIS.oCadPes.CR_PFUCodGRPS
                            .TpAcesso = 1
                            .MontaSet()

                            If .Retorno <> 0 Then
                                If Strings.Right(App6.Path, 4) = "\PRJ" Then
                                    GoTo Goto_Proximo
                                End If
                                MsgBox6("GPS inexistente para o colaborador no cadastro! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                GoTo Goto_Proximo
                            End If
                        End With

                        ' Concatenating an empty string turns a null field into text before Val is
                        ' applied in the Select.
                        mTipoRecolh = Me.oGRPS.ESTipoRecolhimento & ""

                        ' The recolhimento type chooses the workplace inscription type and number,
                        ' following the code's own labels: company uses the branch CNPJ, CEI uses
                        ' the CEI code, tomador uses the tomador CPF and rural producer uses the
                        ' CAEPF. These values are used only in pass 2.
                        Select Case Val(mTipoRecolh)

                            Case 1, 2, 4, 5, 6, 8, 9, 10, 90, 91 'Empresa
                                sTpInscLocTrab = "1"
                                mCNPJInscLocTrab = oFilial.CGCCompleto

                            Case 3 'CEI
                                sTpInscLocTrab = "4"
                                mCNPJInscLocTrab = Me.oGRPS.CodCEIRecolhCEI

                            Case 7, 11 'Tomador
                                sTpInscLocTrab = "2"
                                mCNPJInscLocTrab = Me.oGRPS.ESCPFTomador

                            Case 21, 22, 23, 24 'Produtor Rural 
                                sTpInscLocTrab = "3"
                                mCNPJInscLocTrab = Me.oGRPS.CodCAEPF

                            Case Else
                                ' Any recolhimento type outside the listed values skips the worker
                                ' in every pass, before any field is compared.
                                GoTo Goto_Proximo

                        End Select

                        ' Zera o Array para uso futuro
                        For iIndice1 = 0 To 205
                            iAlterado(iIndice1) = 0
                        Next

                        ' The whole comparison and saving sequence for one worker runs against the
                        ' shared oEsoS2100 object. Properties named with an H prefix hold the
                        ' values loaded by sBuscaHistorico.
                        With oEsoS2100
                            'Carrega os dados com brancos/zeros (os que não alterar)
                            sLimpaPropriedades()

                            ' Every record of the pass carries the same generation key, which is
                            ' what lets the records of one run be told apart from those of an
                            ' earlier run.
                            .DataGeracao = DataChave
                            .HoraGeracao = HoraChave
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                            .CodPessoa = oRs.Fields("mteNroMatrExterno").Value

                            ' The identification key starts as the person code plus "_1". Before
                            ' each save it is rebuilt with the suffix of the record being written.
                            .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & "_1"

                            ' lMotivoAlteracao 1 uses the external matricula, 2 the registration
                            ' number, and 3 the company code followed by the person code. Any
                            ' other value asks CR_f77GetMatrESocial.
                            If lMotivoAlteracao = 1 Then
                                .matricula = oRs.Fields("mteNroMatrExterno").Value
                            ElseIf lMotivoAlteracao = 2 Then
                                .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                            ElseIf lMotivoAlteracao = 3 Then
                                ' Format6 pads the person code to twelve digits, so company "01"
                                ' with person 345 gives "01000000000345".
                                .matricula = oFilial.CodEmpresa & Format6(oRs.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(oRs.Fields("mteCodPessoa").Value)
                            End If

                            .cadIni = "N"

                            ' A leading "0" is prefixed to the category and bond type, so a value
                            ' of 8 becomes "08". Later numeric tests such as ESTipoCategoria = 8
                            ' rely on VB's conversion of that text.
                            .ESTipoCategoria = "0" & oRs.Fields("tppESTipoCategoria").Value
                            .ESTipoVinculo = "0" & oRs.Fields("tppESTipoVinculo").Value

                            .DtInicioIntervGeracao = ""
                            .DtFinalIntervGeracao = ""
                            ' DtGeracao takes the typed date, not the month end used for
                            ' filtering.
                            .DtGeracao = txeDataReferencia.FormattedText

                            ' Every record is marked for export and left with an empty exported
                            ' mark.
                            .IndExportacao = "S"
                            .Exportado = ""

                            ' The event code must be set before sBuscaHistorico, because that code
                            ' is passed to it.
                            If mTipoAlteracao = 1 Then
                                .Evento = "S-2205"
                            ElseIf mTipoAlteracao = 2 Then
                                .Evento = "S-2206"
                            ElseIf mTipoAlteracao = 3 Then
                                .Evento = "S-2306"
                            End If

                            ' Loads the last generated values for this person and event into the
                            ' H-prefixed properties. Retorno 1 is the case the message describes
                            ' as having no start-of-activity record.
                            .sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oRs.Fields("mteCodPessoa").Value, .Evento)

                            If .Retorno = 1 Then
                                ' With the unconditional checkbox unchecked, a worker without
                                ' history is skipped. With it checked, the worker goes on and is
                                ' compared against whatever the history lookup left in the H
                                ' fields.
                                If chkGerIncond.Value = VBRUN.CheckBoxConstants.vbUnchecked Then 'Apresenta tela perguntando se gera ou não
                                    bHistAnterior = False
                                    ' The message is suppressed, and the worker skipped silently,
                                    ' when the path ends in \PRJ or the environment parameter is
                                    ' 2.
                                    If Strings.Right(App6.Path, 4) = "\PRJ" Or iIdentifAmbiente = 2 Then
                                        GoTo Goto_Proximo
                                    End If

                                    MsgBox6("Colaborador sem registro de início de atividade! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    GoTo Goto_Proximo
                                End If
                            Else
                                ' bHistAnterior is a shared flag set True when a history record
                                ' was found.
                                bHistAnterior = True
                            End If

                            .versao = "" 'Não usa, pois refere-se ao programa de origem. Domínio: Não Preenchido
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1 'Processo de emissão: 1-Aplicativo do Empregador
                            .verProc = "Humanus_" & HSIS.VERSAO

                            .tpInscricao = Val(sTipoEmpresa) ' Tipo de Inscrição (1-CNPJ | 2-CPF | 3-CAEPF | 4-CGC)
                            ' The employer inscription number is derived from the company type,
                            ' the Val of the legal nature and the branch CNPJ or CPF chosen during
                            ' setup.
                            .nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)

                            ' These four flags are reset for each worker. Together they decide
                            ' whether anything is saved, and under which suffixes.
                            mAltTrabalhadoresSalario = False
                            mMudouCargo = False
                            mMudouFuncao = False
                            mRetificacao = False

                            .nomeTrab = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 70)

                            'NIS
                            Select Case F_LEGAIS.oCadPes.CR_PFUESCodCateg
                                Case "901", "903", "904"
                                    .nisTrab = ""
                                Case Else
                                    .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                            End Select

                            ' Category and activity nature are filled in every pass, but they are
                            ' compared only in passes 2 and 3.
                            .codCateg = F_LEGAIS.oCadPes.CR_PFUESCodCateg ' J21
                            .natAtividade = F_LEGAIS.oCadPes.CR_PFFESNatAtividade ' j17 'Não precisa validar

                            .CodCargo = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodCargo), 30)

                            ' Called with mode 1 for the month-end date; .CodFuncao then takes the
                            ' value left in sCodFunc. The same helper is used later with mode 0
                            ' for cargo dates and motives.
                            fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 1, lMtvAlter, sCodFunc)
                            .CodFuncao = sCodFunc

                            ' Salary fields are filled in every pass, but compared only in passes
                            ' 2 and 3, where a change in the fixed value counts as a cargo change.
                            .vlrSalFixo = F_LEGAIS.oCadPes.CR_PFFValorSalario
                            .unidSalFixo = oModObj.CR_fGetTipoSalESocial(F_LEGAIS.oCadPes.CR_PFUTipoSalario)
                            .descSalVariavel = ESO_Valida_Texto(oModObj.CR_fGetDescrCarac("TIPOSAL", ByVal6(F_LEGAIS.oCadPes.CR_PFFESUnidSalVariavel)), 255)

                            ' Pass 1 compares personal data and sets flags 7 and 29 to 96. Any
                            ' difference here also makes the record a retification, which is saved
                            ' under "_1" with a 194-position key.
                            If mTipoAlteracao = 1 Then

                                If .nisTrab <> .HnisTrab Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(7) = 1
                                End If

                                If .nomeTrab <> .HnomeTrab Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(29) = 1
                                End If

                                ' The sex code "0" maps to F. Any other value, including an empty
                                ' one, maps to M.
                                .Sexo = If(F_LEGAIS.oCadPes.CR_PFISexo = "0", "F", "M")

                                If .Sexo <> .HSexo Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(30) = 1
                                End If

                                ' Coded attributes such as race, marital status and nationality
                                ' are translated through CR_fGetCodPteCarac using a table name and
                                ' the internal code. Val then turns the result into a number where
                                ' needed.
                                .RacaCor = Val(oModObj.CR_fGetCodPteCarac("RACACOR", ByVal6(F_LEGAIS.oCadPes.CR_PFFRacaCor), 0))

                                If .RacaCor <> .HRacaCor Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(31) = 1
                                End If

                                .EstadoCivil = Val(oModObj.CR_fGetCodPteCarac("ESTCIVIL", ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoCivil), 0))

                                If .EstadoCivil <> .HEstadoCivil Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(32) = 1
                                End If

                                ' Schooling passes 1 as the third argument to CR_fGetCodPteCarac,
                                ' where the other lookups pass 0. The Val result is then sent
                                ' through ESO_Valida_Texto with 2.
                                .grauInstrucao = ESO_Valida_Texto(Val(oModObj.CR_fGetCodPteCarac("GRAUINST", ByVal6(F_LEGAIS.oCadPes.CR_PFIGrauInstrucao), 1)), 2)
                                If .grauInstrucao <> .HgrauInstrucao Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(33) = 1
                                End If

                                .nmSoc = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_pfiNomeSocial), 70)
                                If .nmSoc <> .HnmSoc Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(34) = 1
                                End If

                                .dtNascto = F_LEGAIS.oCadPes.CR_PFIDataNascimento
                                If .dtNascto <> .HdtNascto Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(35) = 1
                                End If

                                .codMunicipioNascto = F_LEGAIS.oCadPes.CR_PFIESNascCodMunicipio

                                If .codMunicipioNascto <> .HcodMunicipioNascto Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(36) = 1
                                End If
                                .ufNascto = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoNascimento), 2)

                                If .ufNascto <> .HufNascto Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(37) = 1
                                End If

                                .paisNascto = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESNascCodPaisNascto), 3)
                                If .paisNascto <> .HpaisNascto Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(38) = 1
                                End If

                                .paisNacionalidade = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", ByVal6(F_LEGAIS.oCadPes.CR_PFINacionalidade), 0), 3)
                                If .paisNacionalidade <> .HpaisNacionalidade Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(39) = 1
                                End If

                                .NomeMae = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINomeMae), 60)
                                If .NomeMae <> .HNomeMae Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(40) = 1
                                End If

                                .nomePai = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINomePai), 60)
                                If .nomePai <> .HnomePai Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(41) = 1
                                End If

                                .nrCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSNumero), 11)
                                If .nrCtps <> .HnrCtps Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(42) = 1
                                End If

                                .serieCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSSerie), 5)
                                If .serieCtps <> .HserieCtps Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(43) = 1
                                End If
                                .ufCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSEstado), 2)
                                If .ufCtps <> .HufCtps Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(44) = 1
                                End If

                                .nrRIC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINroRegIdentCivil), 14)
                                If .nrRIC <> .HnrRIC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(45) = 1
                                End If

                                .orgaoEmissorRIC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESRICOrgaoEmissor), 20)
                                If .orgaoEmissorRIC <> .HorgaoEmissorRIC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(46) = 1
                                End If

                                .dtExpedicaoRIC = F_LEGAIS.oCadPes.CR_PFIESRICDtExpedicao
                                If .dtExpedicaoRIC <> .HdtExpedicaoRIC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(47) = 1
                                End If

                                .nrRG = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIDINumero), 14)
                                If .nrRG <> .HnrRG Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(48) = 1
                                End If

                                .orgaoEmissorRG = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIDIOrgaoEmissor), 20)
                                If .orgaoEmissorRG <> .HorgaoEmissorRG Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(49) = 1
                                End If

                                .dtExpedicaoRG = F_LEGAIS.oCadPes.CR_PFIDIDataEmissao
                                If .dtExpedicaoRG <> .HdtExpedicaoRG Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(50) = 1
                                End If

                                .nrRNE = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIEstrangCartNro), 14)
                                If .nrRNE <> .HnrRNE Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(51) = 1
                                End If

                                .orgaoEmissorRNE = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESRNEOrgaoEmissor), 20)
                                If .orgaoEmissorRNE <> .HorgaoEmissorRNE Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(52) = 1
                                End If

                                .dtExpedicaoRNE = F_LEGAIS.oCadPes.CR_PFIESRNEDtExpedicao
                                If .dtExpedicaoRNE <> .HdtExpedicaoRNE Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(53) = 1
                                End If

                                .nrOC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINroRegProfissional), 14)
                                If .nrOC <> .HnrOC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(54) = 1
                                End If

                                .orgaoEmissorOC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIProfSiglaConselho), 20)
                                If .orgaoEmissorOC <> .HorgaoEmissorOC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(55) = 1

                                End If

                                .dtExpedicaoOC = F_LEGAIS.oCadPes.CR_PFIESOCDtExpedicao
                                If .dtExpedicaoOC <> .HdtExpedicaoOC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(56) = 1
                                End If

                                .dtValidadeOC = F_LEGAIS.oCadPes.CR_PFIESOCDtValidade
                                If .dtValidadeOC <> .HdtValidadeOC Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(57) = 1
                                End If

                                .nrCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICNHNumero), 12)
                                If .nrCNH <> .HnrCNH Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(58) = 1
                                End If

                                .dtExpedicaoCNH = F_LEGAIS.oCadPes.CR_PFIESCNHDtExpedicao
                                If .dtExpedicaoCNH <> .HdtExpedicaoCNH Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(60) = 1
                                End If

                                .ufCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESCNHEstadoEmissor), 2)
                                If .ufCNH <> .HufCNH Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(61) = 1
                                End If

                                .dtValidadeCNH = F_LEGAIS.oCadPes.CR_PFICNHDataVencimento
                                If .dtValidadeCNH <> .HdtValidadeCNH Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(62) = 1
                                End If

                                .dtPriHab = F_LEGAIS.oCadPes.CR_PFIESCNHDtPrimHabilitacao
                                If .dtPriHab <> .HdtPriHab Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(63) = 1
                                End If

                                .categoriaCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICNHCategoria), 2)
                                If .categoriaCNH <> .HcategoriaCNH Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(64) = 1
                                End If

                                'tipo 1 = brasil; zero = nao estrangeiro
                                If F_LEGAIS.oCadPes.CR_PESESResidExterior = 0 Then 'nao estrangeiro

                                    ' A worker with CR_PESESResidExterior 0 is compared on the
                                    ' Brazilian address (flags 65 to 72), and the foreign address
                                    ' block is blanked. Otherwise the foreign block is compared
                                    ' (flags 73 to 79) and the Brazilian block is blanked.
                                    .tpLogradouroEndBR = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(F_LEGAIS.oCadPes.CR_PESESEndTpLogradouro), 0), 4)
                                    If .tpLogradouroEndBR <> .HtpLogradouroEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(65) = 1
                                    End If

                                    .descLogradouroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndRua), 80)
                                    If .descLogradouroEndBR <> .HdescLogradouroEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(66) = 1
                                    End If

                                    .nrLogradouroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndNumero), 10)
                                    If .nrLogradouroEndBR <> .HnrLogradouroEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(67) = 1
                                    End If

                                    .complementoEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndComplem), 30)
                                    If .complementoEndBR <> .HcomplementoEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(68) = 1
                                    End If

                                    .bairroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndBairro), 30)
                                    If .bairroEndBR <> .HbairroEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(69) = 1
                                    End If

                                    .cepEndBR = F_LEGAIS.oCadPes.CR_PESEndCEP
                                    If .cepEndBR <> .HcepEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(70) = 1
                                    End If

                                    .codMunicipioEndBR = F_LEGAIS.oCadPes.CR_PESESEndCodMunicipio
                                    If .codMunicipioEndBR <> .HcodMunicipioEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(71) = 1
                                    End If
                                    .ufEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndEstado), 2)
                                    If .ufEndBR <> .HufEndBR Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(72) = 1
                                    End If

                                    ' Blanking the foreign fields means a worker who moved back to
                                    ' Brazil saves an empty foreign block. A difference there is
                                    ' not flagged, because those fields are compared only in the
                                    ' other branch.
                                    .paisResidenciaEndExt = "" 'Não está em uso
                                    .descLogradouroEndExt = ""
                                    .nrLogradouroEndExt = ""
                                    .complementoEndExt = ""
                                    .bairroEndExt = ""
                                    .nomeCidadeEndExt = ""
                                    .codPostalEndExt = ""

                                Else 'estrangeiro
                                    ' Foreign-address fields come from the register's exterior
                                    ' fields, with the country code validated with 3 as its size.
                                    .paisResidenciaEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtPaisResidencia), 3)
                                    If .paisResidenciaEndExt <> .HpaisResidenciaEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(73) = 1
                                    End If

                                    .descLogradouroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtDescLogradouro), 80)
                                    If .descLogradouroEndExt <> .HdescLogradouroEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(74) = 1
                                    End If

                                    .nrLogradouroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNrLogradouro), 10)
                                    If .nrLogradouroEndExt <> .HnrLogradouroEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(75) = 1
                                    End If

                                    .complementoEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtComplemento), 30)
                                    If .complementoEndExt <> .HcomplementoEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(76) = 1
                                    End If

                                    .bairroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtBairro), 60)
                                    If .bairroEndExt <> .HbairroEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(77) = 1
                                    End If

                                    .nomeCidadeEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNomeCidade), 50)
                                    If .nomeCidadeEndExt <> .HnomeCidadeEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(78) = 1
                                    End If

                                    .codPostalEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtCodPostal), 10)
                                    If .codPostalEndExt <> .HcodPostalEndExt Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(79) = 1
                                    End If

                                    ' The Brazilian block is saved empty for residents abroad, and
                                    ' no flag is set for it in this branch.
                                    .tpLogradouroEndBR = "" 'Não está em uso
                                    .descLogradouroEndBR = ""
                                    .nrLogradouroEndBR = ""
                                    .complementoEndBR = ""
                                    .bairroEndBR = ""
                                    .cepEndBR = ""
                                    .codMunicipioEndBR = ""
                                    .ufEndBR = ""
                                End If

                                ' Foreigner data (arrival date, classification, married to or with
                                ' children in Brazil) is compared for every worker, whether or not
                                ' they live abroad.
                                .dtChegadaEstrang = F_LEGAIS.oCadPes.CR_PFIDataChegada
                                If .dtChegadaEstrang <> .HdtChegadaEstrang Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(80) = 1
                                End If

                                .classTrabEstrang = F_LEGAIS.oCadPes.CR_PFIESEstrClassifCond
                                If .classTrabEstrang <> .HclassTrabEstrang Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(81) = 1
                                End If

                                ' Register flags equal to 1 become "S". Any other value becomes
                                ' "N". The same rule applies to the deficiency, retirement and
                                ' first-job flags below.
                                .casadoBrEstrang = If(F_LEGAIS.oCadPes.CR_PFICasadoBrasil = 1, "S", "N")
                                If .casadoBrEstrang <> .HcasadoBrEstrang Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(82) = 1
                                End If

                                .filhosBrEstrang = If(F_LEGAIS.oCadPes.CR_PFIESEstrFilhosBr = 1, "S", "N")
                                If .filhosBrEstrang <> .HfilhosBrEstrang Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(83) = 1
                                End If

                                .defMotoraInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeMotora = 1, "S", "N")
                                If .defMotoraInfoDefic <> .HdefMotoraInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(84) = 1
                                End If

                                .defVisualInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeVisual = 1, "S", "N")
                                If .defVisualInfoDefic <> .HdefVisualInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(85) = 1
                                End If

                                .defAuditivaInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeAuditiva = 1, "S", "N")
                                If .defAuditivaInfoDefic <> .HdefAuditivaInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(86) = 1
                                End If

                                .defMentalInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeMental = 1, "S", "N")
                                If .defMentalInfoDefic <> .HdefMentalInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(87) = 1
                                End If

                                .defIntelectualInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeIntelectual = 1, "S", "N")
                                If .defIntelectualInfoDefic <> .HdefIntelectualInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(88) = 1
                                End If

                                .reabilitacaoInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficReabilitado = 1, "S", "N")
                                If .reabilitacaoInfoDefic <> .HreabilitacaoInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(89) = 1
                                End If

                                ' The quota answer is "S" only when CR_f77CotaPNEBusca leaves "1"
                                ' in auxMtvProg. Any other text, including none, gives "N".
                                bEncontrou = oModObj.CR_f77CotaPNEBusca(oRs.Fields("mteCodPessoa").Value, auxMtvProg)

                                ' auxMtvProg is also reused elsewhere in the method, so its value
                                ' here is whatever the quota lookup set.
                                .infoCota = If(auxMtvProg = "1", "S", "N")
                                If .infoCota <> .HinfoCota Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(90) = 1
                                End If

                                .ObservacaoInfoDefic = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESDeficObservacao), 255)
                                If .ObservacaoInfoDefic <> .HObservacaoInfoDefic Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(91) = 1
                                End If

                                .trabAposentado = If(F_LEGAIS.oCadPes.CR_PFFEStrabAposentado = 1, "S", "N")
                                If .trabAposentado <> .HtrabAposentado Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(92) = 1
                                End If

                                .fonePrincipalContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESTelefone), 13)
                                If .fonePrincipalContato <> .HfonePrincipalContato Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(93) = 1
                                End If

                                .foneAlternativoContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESTelCelular), 13)
                                If .foneAlternativoContato <> .HfoneAlternativoContato Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(94) = 1
                                End If

                                .emaiPrincipalContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEmail), 60)
                                If .emaiPrincipalContato <> .HemaiPrincipalContato Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(95) = 1
                                End If

                                ' The alternate email is always sent empty, so flag 96 is set only
                                ' when the history holds a non-empty alternate email.
                                .emaiAlternativoContato = ""
                                If .emaiAlternativoContato <> .HemaiAlternativoContato Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(96) = 1
                                End If

                                ' Marks every pass-1 change as a retification. Because the cargo
                                ' and função flags stay False in pass 1, the first save block
                                ' below is the one taken.
                                If mAltTrabalhadoresSalario Then
                                    mRetificacao = True
                                End If

                            ElseIf mTipoAlteracao = 2 Then

                                ' Pass 2 compares contract data. tpRegimeTrab is filled but not
                                ' compared; it decides below whether the cargo entry date is
                                ' looked up.
                                .tpRegimeTrab = F_LEGAIS.oCadPes.CR_PFFESTpRegimeTrab

                                .tpRegimePrev = F_LEGAIS.oCadPes.CR_PFFESTpRegimePrev
                                If .tpRegimePrev <> .HtpRegimePrev Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(98) = 1
                                End If

                                ' The admission date is the contract start already used for the
                                ' month-end skip.
                                .DtAdmissao = vDtInicio
                                If .DtAdmissao <> .HDtAdmissao Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(100) = 1
                                End If

                                .tpAdmissao = F_LEGAIS.oCadPes.CR_PFFESTpAdmissao
                                If .tpAdmissao <> .HtpAdmissao Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(101) = 1
                                End If

                                .indAdmissao = F_LEGAIS.oCadPes.CR_PFFESIndAdmissao
                                If .indAdmissao <> .HindAdmissao Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(102) = 1
                                End If

                                .indPrimeiroEmprego = If(F_LEGAIS.oCadPes.CR_PFFESIndPrimeiroEmprego = 1, "S", "N")
                                If .indPrimeiroEmprego <> .HindPrimeiroEmprego Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(103) = 1
                                End If

                                .tpRegimeJor = F_LEGAIS.oCadPes.CR_PFFESTpRegimeJor
                                If .tpRegimeJor <> .HtpRegimeJor Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(104) = 1
                                End If

                                ' natAtividade was filled for every pass earlier, and only here
                                ' and in pass 3 is it compared, under the shared flag 105.
                                If .natAtividade <> .HnatAtividade Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(105) = 1
                                End If

                                ' The union's base month and CNPJ both derive from the worker's
                                ' union code. A change of union can therefore set flags 106, 107
                                ' and 150 together.
                                .mesdataBase = oModObj.CR_f77GetMesDataBase(F_LEGAIS.oCadPes.CR_PFFCodSindicato)
                                If .mesdataBase <> .HmesdataBase Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(106) = 1
                                End If

                                .cnpjSindCategProf = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodSindicato)), 14)
                                If .cnpjSindCategProf <> .HcnpjSindCategProf Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(107) = 1
                                End If

                                ' A valid FGTS option date marks the worker as optant (1) and
                                ' carries the date. Otherwise both fields are 0 and empty. Each of
                                ' the two fields has its own flag, 108 and 109.
                                If IsDate6(F_LEGAIS.oCadPes.CR_PFFFGTSDataOpcao) Then
                                    .optanteFGTS = 1 '1 ou 2
                                    .dtOpcaoFGTS = F_LEGAIS.oCadPes.CR_PFFFGTSDataOpcao
                                Else
                                    .optanteFGTS = 0 '1 ou 2
                                    .dtOpcaoFGTS = ""
                                End If

                                ' Compared after both fields are set, so a worker who loses the
                                ' option date flags both the optant value and the date.
                                If .optanteFGTS <> .HoptanteFGTS Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(108) = 1
                                End If

                                If .dtOpcaoFGTS <> .HdtOpcaoFGTS Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(109) = 1
                                End If

                                ' Statutory appointment fields are compared under flags 115 to
                                ' 119.
                                .indProvimEstat = F_LEGAIS.oCadPes.CR_PFFESIndProvim
                                If .indProvimEstat <> .HindProvimEstat Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(115) = 1
                                End If

                                .tpProvEstat = F_LEGAIS.oCadPes.CR_PFFESTpProvim
                                If .tpProvEstat <> .HtpProvEstat Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(116) = 1
                                End If

                                .dtNomeacaoEstat = F_LEGAIS.oCadPes.CR_PFFESDtNomeacao
                                If .dtNomeacaoEstat <> .HdtNomeacaoEstat Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(117) = 1
                                End If

                                .dtPosseEstat = F_LEGAIS.oCadPes.CR_PFFESDtPosse
                                If .dtPosseEstat <> .HdtPosseEstat Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(118) = 1
                                End If

                                .dtExercicioEstat = F_LEGAIS.oCadPes.CR_PFFESDtExercicio
                                If .dtExercicioEstat <> .HdtExercicioEstat Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(119) = 1
                                End If

                                ' A cargo change sets mMudouCargo, which sends the record to the
                                ' "_2" block with an effective date and motive taken from the
                                ' cargo history.
                                If .CodCargo <> .HCodCargo Then
                                    mMudouCargo = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(120) = 1 'TK** 15224
                                End If

                                ' A função change sets mMudouFuncao, which sends the record to the
                                ' "_3" block, whose alteration date comes from the função history.
                                If .CodFuncao <> .HCodFuncao Then
                                    mMudouFuncao = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(121) = 1 'TK** 15224
                                End If

                                If .codCateg <> .HcodCateg Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(122) = 1
                                End If

                                'SALARIO
                                If .vlrSalFixo <> .HvlrSalFixo Then
                                    ' A change in the fixed salary is treated as a cargo change. A
                                    ' salary-only change therefore also produces a "_2" record.
                                    mMudouCargo = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(123) = 1 'TK** 15224
                                End If

                                If .unidSalFixo <> .HunidSalFixo Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(124) = 1
                                End If

                                If .descSalVariavel <> .HdescSalVariavel Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(125) = 1
                                End If

                                'Tipo do Contrato
                                .TpContrato = Val(oModObj.CR_fGetTipoContrESocial(F_LEGAIS.oCadPes.CR_PFUTipoContrato))

                                'CONTRATO
                                If .TpContrato = 1 Then
                                    ' Contract type 1 never carries a termination date. For any
                                    ' other type the term is chosen from the termination and
                                    ' extension dates below.
                                    .dtTermino = ""
                                Else

                                    ' Each candidate date is kept only if it falls on or after the
                                    ' typed date. If neither qualifies, the contract is sent as
                                    ' type 1 with no termination date.
                                    If IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato) Then

                                        ' DateDiff counts days from the termination date to the
                                        ' typed date. A termination 10 days after the typed date
                                        ' gives -10, so it is kept. One 5 days before gives 5, so
                                        ' the extension date is tried next under the same test.
                                        If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato, txeDataReferencia.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                            .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato
                                        ElseIf IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr) Then
                                            If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr, txeDataReferencia.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                                .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr
                                            Else
                                                .TpContrato = 1
                                                .dtTermino = ""
                                            End If
                                        Else
                                            .TpContrato = 1
                                            .dtTermino = ""
                                        End If

                                    ElseIf IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr) Then
                                        If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr, txeDataReferencia.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                            .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr
                                        Else
                                            .TpContrato = 1
                                            .dtTermino = ""
                                        End If
                                    Else
                                        .TpContrato = 1
                                        .dtTermino = ""
                                    End If

                                End If

                                ' The type and term are compared after the adjustment, so a
                                ' fixed-term contract whose dates have both passed shows up as
                                ' changed to type 1.
                                If .TpContrato <> .HtpContrato Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(126) = 1
                                End If

                                If .dtTermino <> .HdtTermino Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(127) = 1
                                End If

                                ' For register regime 1, the worker's horário must exist, and the
                                ' worker is skipped when it does not. For other regimes oHorar is
                                ' loaded with an empty horário code, and the journey fields below
                                ' read whatever that lookup leaves.
                                If F_LEGAIS.oCadPes.CR_PFFESTpRegimeJor = 1 Then
                                    'Regime Diário Vigência (DOMÍNIO: r)
                                    With oHorar
                                        ' P_EmpHorar is the company code used for horário tables.
                                        ' It is also used for the group and day lookups below.
                                        .CodEmpresa = P_EmpHorar
                                        .CodHorario = F_LEGAIS.oCadPes.CR_PFFCodHorario

                                        .CodGrupo = ""

                                        .TotalSet = False
                                        .MontaSet()

                                        If .Retorno <> 0 Then
                                            ' The missing-horário message is skipped silently only
                                            ' when the application path ends in one particular
                                            ' 22-character folder suffix. Everywhere else the user
                                            ' is told.
                                            If Strings.Right(App6.Path, 22) = "\CRPSF_SP26 - Davi\PRJ" Then
                                                GoTo Goto_Proximo
                                            End If

                                            MsgBox6("Horário inexistente para o colaborador no cadastro! " & oRs.Fields("mteNroMatrExterno").Value & "-" & oRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & oRs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo Goto_Proximo
                                        End If
                                    End With
                                Else
                                    'Tipo de Jornada 
                                    With oHorar
                                        ' Group and horário codes are both empty here, so oHorar
                                        ' takes whatever the lookup returns for that key.
                                        .CodEmpresa = P_EmpHorar
                                        .CodHorario = ""

                                        .CodGrupo = ""

                                        .TotalSet = False
                                        .MontaSet()

                                    End With
                                End If

                                ' Categories 104 and 106 send a domestic workplace address taken
                                ' from the GRPS record (flags 130 to 137). Every other category
                                ' sends the inscription type and number chosen from the
                                ' recolhimento type (flags 128 and 129).
                                If .codCateg <> "104" And .codCateg <> "106" Then
                                    .tpInscricaoLocTrab = sTpInscLocTrab

                                    If .tpInscricaoLocTrab <> .HtpInscricaoLocTrab Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(128) = 1
                                    End If

                                    .nrInscricaoLocTrab = ESO_Valida_Texto(mCNPJInscLocTrab, 15)

                                    If .nrInscricaoLocTrab <> .HnrInscricaoLocTrab Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(129) = 1
                                    End If

                                Else

                                    ' The street type is translated through CR_fGetCodPteCarac
                                    ' with the TPLOGRAD table, as is done for the worker's own
                                    ' address.
                                    .tpLogradLocTrabDom = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(Me.oGRPS.CodTipoLogradouro), 0), 4)

                                    If .tpLogradLocTrabDom <> .HtpLogradLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(130) = 1
                                    End If

                                    .dscLogradLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndRuaCEI), 80)

                                    If .dscLogradLocTrabDom <> .HdscLogradLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(131) = 1
                                    End If

                                    .nrLogradLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndNumeroCEI), 10)

                                    If .nrLogradLocTrabDom <> .HnrLogradLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(132) = 1
                                    End If

                                    .complementoLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndComplemCEI), 30)

                                    If .complementoLocTrabDom <> .HcomplementoLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(133) = 1
                                    End If

                                    .bairroLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndBairroCEI), 60)

                                    If .bairroLocTrabDom <> .HbairroLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(134) = 1
                                    End If

                                    .cepLocTrabDom = Me.oGRPS.EndCEPCEI

                                    If .cepLocTrabDom <> .HcepLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(135) = 1
                                    End If

                                    .codMunicLocTrabDom = Me.oGRPS.CodMunIBGE

                                    If .codMunicLocTrabDom <> .HcodMunicLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(136) = 1
                                    End If

                                    .ufLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndEstadoCEI), 2)

                                    If .ufLocTrabDom <> .HufLocTrabDom Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(137) = 1
                                    End If

                                End If

                                .qtdHorasTF = 0

                                ' The hours come from the horário's group: the group code is
                                ' looked up first, then item 1 of that group's information.
                                mCodGrupoHorario = oModObj.CR_f76GetCodGrupoHorario(P_EmpHorar, F_LEGAIS.oCadPes.CR_PFFCodHorario)

                                mQtdeHorTotFixo = oModObj.CR_f76GetInfGrupoHorario(P_EmpHorar, mCodGrupoHorario, 1) 'Variável 7
                                ' Formatted with two decimals, so 44 becomes "44.00", or "44,00"
                                ' under a comma-decimal locale, before being compared with the
                                ' history.
                                .qtdHorasTF = Format6(mQtdeHorTotFixo, "#0.00", 0, 0)

                                If .qtdHorasTF <> .HqtdHorasTF Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(138) = 1
                                End If

                                ' The journey type comes from oHorar. Only type 9 also carries a
                                ' description, taken from RegRevezamento.
                                .tpJornadaTF = ESO_Valida_Texto(ByVal6(oHorar.ESTipoJornada), 100)

                                If .tpJornadaTF <> .HtpJornadaTF Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(139) = 1
                                End If

                                If oHorar.ESTipoJornada = 9 Then
                                    .dscTpJornadaTF = ESO_Valida_Texto(ByVal6(oHorar.RegRevezamento), 100)
                                Else
                                    .dscTpJornadaTF = ""
                                End If

                                If .dscTpJornadaTF <> .HdscTpJornadaTF Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(140) = 1
                                End If

                                ' The part-time mark is "S" when TipoJornada is 1. It is saved but
                                ' not compared.
                                .tmpParc = If(oHorar.TipoJornada = 1, "S", "N")

                                ' All weekday and variable-day codes are cleared first, so a day
                                ' with no journey record is saved empty.
                                .codJornadaSegTFix = ""
                                .codJornadaTerTFix = ""
                                .codJornadaQuaTFix = ""
                                .codJornadaQuiTFix = ""
                                .codJornadaSexTFix = ""
                                .codJornadaSabTFix = ""
                                .codJornadaDomTFix = ""

                                .codJornadaDiaVarTFix = ""

                                ' oHorarDia reads the days of the loaded horário. Variable-day
                                ' horários use MontaSetDiaVariavel and LeProximo. Fixed ones reset
                                ' CtrFaseGer to 0 and call BuscaJornadaseSocial repeatedly.
                                oHorarDia.CodEmpresa = P_EmpHorar
                                oHorarDia.CodHorario = oHorar.CodHorario
                                oHorarDia.TotalSet = True

                                ' ESHorDiaVariavel decides both how the day records are read and
                                ' which comparison applies: one list compared after the loop, or
                                ' one code per weekday compared as it is set.
                                If oHorar.ESHorDiaVariavel = 1 Then
                                    oHorarDia.MontaSetDiaVariavel()
                                Else
                                    oHorarDia.CtrFaseGer = 0
                                    oHorarDia.BuscaJornadaseSocial()
                                End If

                                ' The loop ends when the day reader returns a nonzero Retorno.
                                Do While oHorarDia.Retorno = 0

                                    If oHorar.ESHorDiaVariavel = 1 Then
                                        ' Variable days build a single ";"-separated list. Horário
                                        ' H1 with records for days 2 and 3 gives
                                        ' "H1-12_2;H1-12_3".
                                        .codJornadaDiaVarTFix = .codJornadaDiaVarTFix & If(.codJornadaDiaVarTFix <> "", ";", "") & oHorar.CodHorario & "-12_" & CStr(oHorarDia.DiaSemana)

                                    Else

                                        ' A nonzero InStr counts as True, so each record fills
                                        ' every weekday whose digit 1 to 7 appears in its code. A
                                        ' code containing "12" fills both Monday and Tuesday.
                                        ' Later records overwrite earlier ones, and the flag is
                                        ' tested at each assignment.
                                        If InStr(oHorarDia.CodJorESocial, "1") Then
                                            .codJornadaSegTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaSegTFix <> .HcodJornadaSegTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(142) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "2") Then
                                            .codJornadaTerTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaTerTFix <> .HcodJornadaTerTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(143) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "3") Then
                                            .codJornadaQuaTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaQuaTFix <> .HcodJornadaQuaTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(144) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "4") Then
                                            .codJornadaQuiTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaQuiTFix <> .HcodJornadaQuiTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(145) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "5") Then
                                            .codJornadaSexTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaSexTFix <> .HcodJornadaSexTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(146) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "6") Then
                                            .codJornadaSabTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaSabTFix <> .HcodJornadaSabTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(147) = 1
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "7") Then
                                            .codJornadaDomTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial

                                            If .codJornadaDomTFix <> .HcodJornadaDomTFix Then

                                                mAltTrabalhadoresSalario = True
                                                iAlterado(148) = 1
                                            End If
                                        End If
                                    End If

                                    ' Fixed horários advance by calling BuscaJornadaseSocial
                                    ' again. Variable ones move with LeProximo.
                                    If oHorar.ESHorDiaVariavel = 0 Then
                                        oHorarDia.BuscaJornadaseSocial()
                                    Else
                                        oHorarDia.LeProximo()
                                    End If

                                Loop

                                ' The variable-day list is compared once, after all days are
                                ' joined, under flag 149.
                                If oHorar.ESHorDiaVariavel = 1 Then
                                    If .codJornadaDiaVarTFix <> .HcodJornadaDiaVarTFix Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(149) = 1
                                    End If
                                End If

                                ' Uses the same union lookup as cnpjSindCategProf, so both values
                                ' always match.
                                .cnpjSindTrabalhador = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodSindicato)), 14)

                                If .cnpjSindTrabalhador <> .HcnpjSindTrabalhador Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(150) = 1
                                End If

                                ' The judicial process number and the prior-employer data are
                                ' compared under flags 151 to 155.
                                .nrProcJudAlvJud = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESProcJud), 20)

                                If .nrProcJudAlvJud <> .HnrProcJudAlvJud Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(151) = 1
                                End If

                                ' The prior employer's CNPJ is validated with size 14, and its
                                ' matricula with 30.
                                .cnpjEmpregadorAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior), 14)

                                If .cnpjEmpregadorAnterior <> .HcnpjEmpregadorAnterior Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(152) = 1
                                End If

                                .dtInicioVinculoEmprAnterior = F_LEGAIS.oCadPes.CR_PFFESInicioVinculo

                                If .dtInicioVinculoEmprAnterior <> .HdtInicioVinculoEmprAnterior Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(153) = 1
                                End If

                                .matriculaEmpregadorAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior), 30)

                                If .matriculaEmpregadorAnterior <> .HmatriculaEmpregadorAnterior Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(154) = 1
                                End If

                                .observacaoEmprAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESObsVincAnterior), 255)

                                If .observacaoEmprAnterior <> .HobservacaoEmprAnterior Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(155) = 1
                                End If

                                'TK Houve substituição - monta observação
                                .obsContrTrab0 = ""
                                .obsContrTrab1 = ""
                                .obsContrTrab2 = ""
                                .obsContrTrab3 = ""
                                .obsContrTrab4 = ""
                                .obsContrTrab5 = ""
                                .obsContrTrab6 = ""
                                .obsContrTrab7 = ""
                                .obsContrTrab8 = ""
                                .obsContrTrab9 = ""
                                .obsContrTrab10 = ""
                                .obsContrTrab11 = ""
                                .obsContrTrab12 = ""
                                .obsContrTrab13 = ""
                                .obsContrTrab14 = ""
                                .obsContrTrab15 = ""
                                .obsContrTrab16 = ""
                                .obsContrTrab17 = ""
                                .obsContrTrab18 = ""
                                .obsContrTrab19 = ""
                                .obsContrTrab20 = ""

                                ' All 21 observation fields are cleared just above. When company
                                ' eSocial parameter 7 is not "S", they are saved empty, and no
                                ' difference is flagged because these comparisons sit inside the
                                ' same If.
                                If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 7) = "S" Then

                                    mObservacoes = ""

                                    ' The text is built from the contract observation, the
                                    ' toxicological exam history and the NR training history, with
                                    ' two spaces after each non-empty part. The whole text is
                                    ' trimmed at the end.
                                    mObservacoes = mObservacoes & F_LEGAIS.oCadPes.CR_PFUObservacao

                                    If mObservacoes <> "" Then
                                        mObservacoes = mObservacoes & Space(2)
                                    End If

                                    mObservacoes = mObservacoes & oModObj.CR_f77GetHistExamToxic(oRs.Fields("mteCodPessoa").Value)

                                    If mObservacoes <> "" Then
                                        mObservacoes = mObservacoes & Space(2)
                                    End If

                                    mObservacoes = mObservacoes & oModObj.CR_f77GetHistTreinaNR(oRs.Fields("mteCodPessoa").Value)

                                    ' Trimming removes the trailing spaces left when the last
                                    ' parts are empty.
                                    mObservacoes = Trim(mObservacoes)

                                    'TK Houve substituição - monta observação
                                    .obsContrTrab0 = Strings.Left(mObservacoes, 255)
                                    ' Each chunk starts 255 characters after the previous one. A
                                    ' 600-character text fills obs0 with 1 to 255, obs1 with 256
                                    ' to 510 and obs2 with 511 to 600, leaving the rest empty.
                                    ' Text past 5355 characters is not sent.
                                    .obsContrTrab1 = Mid(mObservacoes, 256, 255)
                                    .obsContrTrab2 = Mid(mObservacoes, 511, 255)
                                    .obsContrTrab3 = Mid(mObservacoes, 766, 255)
                                    .obsContrTrab4 = Mid(mObservacoes, 1021, 255)
                                    .obsContrTrab5 = Mid(mObservacoes, 1276, 255)
                                    .obsContrTrab6 = Mid(mObservacoes, 1531, 255)
                                    .obsContrTrab7 = Mid(mObservacoes, 1786, 255)
                                    .obsContrTrab8 = Mid(mObservacoes, 2041, 255)
                                    .obsContrTrab9 = Mid(mObservacoes, 2296, 255)
                                    .obsContrTrab10 = Mid(mObservacoes, 2551, 255)
                                    .obsContrTrab11 = Mid(mObservacoes, 2806, 255)
                                    .obsContrTrab12 = Mid(mObservacoes, 3061, 255)
                                    .obsContrTrab13 = Mid(mObservacoes, 3316, 255)
                                    .obsContrTrab14 = Mid(mObservacoes, 3571, 255)
                                    .obsContrTrab15 = Mid(mObservacoes, 3826, 255)
                                    .obsContrTrab16 = Mid(mObservacoes, 4081, 255)
                                    .obsContrTrab17 = Mid(mObservacoes, 4336, 255)
                                    .obsContrTrab18 = Mid(mObservacoes, 4591, 255)
                                    .obsContrTrab19 = Mid(mObservacoes, 4846, 255)
                                    .obsContrTrab20 = Mid(mObservacoes, 5101, 255)

                                    ' A difference in any chunk sets the single flag 156.
                                    If .obsContrTrab0 <> .HobsContrTrab0 Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab1 <> .HobsContrTrab1 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab2 <> .HobsContrTrab2 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab3 <> .HobsContrTrab3 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab4 <> .HobsContrTrab4 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab5 <> .HobsContrTrab5 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab6 <> .HobsContrTrab6 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab7 <> .HobsContrTrab7 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab8 <> .HobsContrTrab8 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab9 <> .HobsContrTrab9 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab10 <> .HobsContrTrab10 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab11 <> .HobsContrTrab11 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab12 <> .HobsContrTrab12 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab13 <> .HobsContrTrab13 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab14 <> .HobsContrTrab14 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab15 <> .HobsContrTrab15 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab16 <> .HobsContrTrab16 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab17 <> .HobsContrTrab17 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab18 <> .HobsContrTrab18 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab19 <> .HobsContrTrab19 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                    If .obsContrTrab20 <> .HobsContrTrab20 Then
                                        mAltTrabalhadoresSalario = True

                                        iAlterado(156) = 1
                                    End If

                                End If

                                ' For categories starting with "3", a cargo or salary change adds
                                ' the change motive, read by the history helper in mode 0. For
                                ' other categories the motive is 0.
                                If Strings.Left(.codCateg, 1) = "3" Then
                                    If mMudouCargo Then
                                        ' Mode 0 fills lMtvAlter, which is then compared with the
                                        ' history under flag 157.
                                        fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 0, lMtvAlter, "")

                                        .mtvAlter = lMtvAlter

                                        If .mtvAlter <> .HmtvAlter Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(157) = 1
                                        End If
                                    End If
                                Else
                                    ' Categories outside the "3" group always send motive 0 and
                                    ' never flag it.
                                    .mtvAlter = 0
                                End If

                            ElseIf mTipoAlteracao = 3 Then
                                ' Pass 3 handles workers without a formal bond. It reuses the flag
                                ' positions of pass 2 for category (122), nature (105), cargo and
                                ' função (120, 121) and salary (123 to 125), so keys stay aligned.
                                .DtAdmissao = vDtInicio

                                ' A category difference in pass 3 sets the same flag 122 as in
                                ' pass 2.
                                If .codCateg <> .HcodCateg Then
                                    mAltTrabalhadoresSalario = True

                                    iAlterado(122) = 1
                                End If

                                If .natAtividade <> .HnatAtividade Then

                                    mAltTrabalhadoresSalario = True
                                    iAlterado(105) = 1
                                End If

                                If .CodCargo <> .HCodCargo Then
                                    mMudouCargo = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(120) = 1 'TK** 15224
                                End If

                                If .CodFuncao <> .HCodFuncao Then
                                    mMudouFuncao = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(121) = 1 'TK** 15224
                                End If

                                'SALARIO
                                If .vlrSalFixo <> .HvlrSalFixo Then
                                    mMudouCargo = True
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(123) = 1 'TK** 15224
                                End If

                                If .unidSalFixo <> .HunidSalFixo Then
                                    mAltTrabalhadoresSalario = True

                                    iAlterado(124) = 1
                                End If

                                If .descSalVariavel <> .HdescSalVariavel Then
                                    mAltTrabalhadoresSalario = True

                                    iAlterado(125) = 1
                                End If

                                ' Internship data is compared only for worker type 8, under flags
                                ' 168 to 191.
                                If .ESTipoCategoria = 8 Then

                                    ' Internship nature 1 maps to "O" and 2 to "N". Any other
                                    ' value is sent empty.
                                    If F_LEGAIS.oCadPes.CR_PFFESESNatEstagio = 1 Then
                                        .natEstagioTSVES = "O"
                                    ElseIf F_LEGAIS.oCadPes.CR_PFFESESNatEstagio = 2 Then
                                        .natEstagioTSVES = "N"
                                    Else
                                        .natEstagioTSVES = ""
                                    End If

                                    If .natEstagioTSVES <> .HnatEstagioTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(168) = 1
                                    End If

                                    .nivEstagioTSVES = F_LEGAIS.oCadPes.CR_PFFESESNivEstagio
                                    If .nivEstagioTSVES <> .HnivEstagioTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(169) = 1
                                    End If

                                    .areaAtuacaoTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESAreaAtuacao), 50)
                                    If .areaAtuacaoTSVES <> .HareaAtuacaoTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(170) = 1
                                    End If

                                    .nrApoliceTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESNrApolice), 30)
                                    If .nrApoliceTSVES <> .HnrApoliceTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(171) = 1
                                    End If

                                    .vlrBolsaTSVES = F_LEGAIS.oCadPes.CR_PFFESESVlrBolsa
                                    If .vlrBolsaTSVES <> .HvlrBolsaTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(172) = 1
                                    End If

                                    .dtPrevistoTerminoTSVES = F_LEGAIS.oCadPes.CR_PFFESESDtPrevistaTermino
                                    If .dtPrevistoTerminoTSVES <> .HdtPrevistoTerminoTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(173) = 1
                                    End If

                                    ' The education institution is looked up by code. Its fields
                                    ' are filled and compared only when it is found; otherwise
                                    ' they keep the blank values set at the start.
                                    oInstEns.CodInstEnsino = F_LEGAIS.oCadPes.CR_PFFESESCodInstEnsino
                                    oInstEns.TotalSet = False
                                    oInstEns.MontaSet()

                                    ' A missing institution flags nothing, even when the history
                                    ' holds institution data.
                                    If oInstEns.Retorno = 0 Then
                                        .cnpjInstEnsinoTSVES = ESO_Valida_Texto(ByVal6(oInstEns.CNPJInstEnsino), 14)
                                        If .cnpjInstEnsinoTSVES <> .HcnpjInstEnsinoTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(174) = 1
                                        End If
                                        .nomeRazaoInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NomeInstEnsino), 100)
                                        If .nomeRazaoInstEnsTSVES <> .HnomeRazaoInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(175) = 1
                                        End If
                                        .descLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.DescLogradouroInst), 80)
                                        If .descLogradouroInstEnsTSVES <> .HdescLogradouroInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(176) = 1
                                        End If
                                        .nrLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NrLogradouroInst), 10)
                                        If .nrLogradouroInstEnsTSVES <> .HnrLogradouroInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(177) = 1
                                        End If
                                        .bairroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.BairroInst), 60)
                                        If .bairroInstEnsTSVES <> .HbairroInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(178) = 1
                                        End If
                                        .cepInstEnsTSVES = oInstEns.CEPInst
                                        If .cepInstEnsTSVES <> .HcepInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(179) = 1
                                        End If
                                        .codMunicipioInstEnsTSVES = oInstEns.CodMunicipioInst
                                        If .codMunicipioInstEnsTSVES <> .HcodMunicipioInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(180) = 1
                                        End If
                                        .ufInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.UFInst), 2)
                                        If .ufInstEnsTSVES <> .HufInstEnsTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(181) = 1
                                        End If
                                    End If

                                    ' The integration agent follows the same rule: compared under
                                    ' flags 182 to 189 only when the lookup succeeds.
                                    oAgInt.CodAgenteIntegr = F_LEGAIS.oCadPes.CR_PFFESESCodAgenteIntegracao
                                    oAgInt.TotalSet = False
                                    oAgInt.MontaSet()

                                    If oAgInt.Retorno = 0 Then
                                        .cnpjAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.CNPJAgenteIntegr), 14)
                                        If .cnpjAgIntTSVES <> .HcnpjAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(182) = 1
                                        End If
                                        .nomeRazaoAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NomeAgenteIntegr), 115)
                                        If .nomeRazaoAgIntTSVES <> .HnomeRazaoAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(183) = 1
                                        End If
                                        .descLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.DescLogradouroAgent), 80)
                                        If .descLogradouroAgIntTSVES <> .HdescLogradouroAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(184) = 1
                                        End If
                                        .nrLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NrLogradouroAgent), 10)
                                        If .nrLogradouroAgIntTSVES <> .HnrLogradouroAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(185) = 1
                                        End If
                                        .bairroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.BairroAgent), 60)
                                        If .bairroAgIntTSVES <> .HbairroAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(186) = 1
                                        End If
                                        .cepAgIntTSVES = oAgInt.CEPAgent
                                        If .cepAgIntTSVES <> .HcepAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(187) = 1
                                        End If
                                        .codMunicipioAgIntTSVES = oAgInt.CodMunicipioAgent
                                        If .codMunicipioAgIntTSVES <> .HcodMunicipioAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(188) = 1
                                        End If
                                        .ufAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.UFAgent), 2)
                                        If .ufAgIntTSVES <> .HufAgIntTSVES Then
                                            mAltTrabalhadoresSalario = True
                                            iAlterado(189) = 1
                                        End If
                                    End If

                                    ' The coordinator's CPF and name come from the register and
                                    ' are compared even when institution or agent lookups fail.
                                    .cpfCoordenadorTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESCoordEstagioCPF), 11)
                                    If .cpfCoordenadorTSVES <> .HcpfCoordenadorTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(190) = 1
                                    End If

                                    .nomeCoordenadorTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESCoordEstagioNome), 60)
                                    If .nomeCoordenadorTSVES <> .HnomeCoordenadorTSVES Then
                                        mAltTrabalhadoresSalario = True
                                        iAlterado(191) = 1
                                    End If

                                End If

                            End If

                            ' Pass 1 has no extra fields in this block.
                            If mTipoAlteracao = 1 Then

                            ElseIf mTipoAlteracao = 2 Then
                                ' Pass 2 also compares plan type (204), contract motive (205),
                                ' public-service indicators (195 to 197, 199 to 201) and the cargo
                                ' entry date (202).
                                .tpPlanRP = F_LEGAIS.oCadPes.CR_pffESTTpPlanRP
                                If .tpPlanRP <> .HtpPlanRP Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(204) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .objDet = F_LEGAIS.oCadPes.CR_PFUESDesMotCtrPrazo
                                If .objDet <> .HobjDet Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(205) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .indTetoRGPS = If(F_LEGAIS.oCadPes.CR_PFFESIdTetoRegGeral = 1, "S", "N")
                                ' The three indicators flag a difference only when the history
                                ' value is not empty. A worker whose history predates these fields
                                ' is not reported as changed just because they now appear.
                                If .indTetoRGPS <> .HindTetoRGPS And .HindTetoRGPS <> "" Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(195) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .indAbonoPerm = If(F_LEGAIS.oCadPes.CR_PFFESIdAbPerman = 1, "S", "N")
                                If .indAbonoPerm <> .HindAbonoPerm And .HindAbonoPerm <> "" Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(196) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .indParcRemun = If(F_LEGAIS.oCadPes.CR_PFFESIdCtrParcRem = 1, "S", "N")
                                If .indParcRemun <> .HindParcRemun And .HindParcRemun <> "" Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(197) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .dtIngSvPub = F_LEGAIS.oCadPes.CR_pffESDtIngrCarreira
                                If .dtIngSvPub <> .HdtIngSvPub Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(199) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .dtIniAbono = F_LEGAIS.oCadPes.CR_PFFESDtAbPerman
                                If .dtIniAbono <> .HdtIniAbono Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(200) = 1
                                End If

                                'Fixar como S-2206 - valor #2205
                                .dtIniParc = F_LEGAIS.oCadPes.CR_PFFESDtCtrParcRem
                                If .dtIniParc <> .HdtIniParc Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(201) = 1
                                End If

                                ' The cargo entry date is looked up only for regime type 2, from
                                ' the external matricula and cargo code. For other regimes it is
                                ' sent empty.
                                If .tpRegimeTrab = 2 Then 'Estatutário
                                    .dtIngrCargo = oModObj.CR_f77GetDataIngressoCargo(ByVal6(oRs.Fields("mteNroMatrExterno").Value), ByVal6(F_LEGAIS.oCadPes.CR_PFFCodCargo))
                                Else
                                    .dtIngrCargo = ""
                                End If

                                If .dtIngrCargo <> .HdtIngrCargo Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(202) = 1
                                End If

                            ElseIf mTipoAlteracao = 3 Then

                                ' Pass 3 adds only the cedent-cargo remuneration indicator.
                                .indRemunCargo = If(F_LEGAIS.oCadPes.CR_PFFESIdRemCrgCedente = 1, "S", "N")

                                ' As with the pass-2 indicators, an empty history value never
                                ' counts as a change.
                                If .indRemunCargo <> .HindRemunCargo And .HindRemunCargo <> "" Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(198) = 1
                                End If

                            End If

                            ' sObservacoes is cleared here and later reused as the key suffix
                            ' "_1", "_2" or "_3" passed to Dependentes and BuscaRetificacao.
                            sObservacoes = ""
                            If mTipoAlteracao = 1 Then
                                ' Dependent data is examined only in pass 1. A change reported in
                                ' bMudouDependente sets flag 194, the last position of the
                                ' 194-character key.
                                Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                If bMudouDependente = True Then
                                    mAltTrabalhadoresSalario = True
                                    iAlterado(194) = 1
                                End If
                            End If

                            ' Called for every worker who reaches this point, before it is known
                            ' whether anything changed.
                            .ExcluiVinc()

                            ' With no difference in any field, nothing is saved for this worker
                            ' and the next row is read.
                            If mAltTrabalhadoresSalario = False Then
                                GoTo Goto_Proximo
                            End If

                            If mAltTrabalhadoresSalario = True Then

                                ' mRetificacao is set only in pass 1, and the cargo and função
                                ' flags only in passes 2 and 3. So pass 1 always takes this block,
                                ' and each pass-2 or pass-3 worker takes exactly one of the four
                                ' blocks below.
                                If mRetificacao = True And mMudouCargo = False And mMudouFuncao = False Then

                                    ' Dependentes is called again with the "_1" suffix before the
                                    ' key is built. mAltTrabalhadoresSalario is passed to it and
                                    ' then tested in the loop.
                                    sObservacoes = "_1"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)

                                    .ChaveAlteracao = ""

                                    ' Builds a 194-character string of flags. If only the name
                                    ' changed, position 29 is "1" and every other position is "0".
                                    ' When the change flag is False at this point, the key is all
                                    ' zeros.
                                    For iIndice1 = 1 To 194
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    ' With the retification option selected, the record looks for
                                    ' a previous event under the same suffix. If one is found it
                                    ' becomes a retification (2) carrying that receipt; otherwise
                                    ' it is an original (1).
                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            ' sRecibo is filled by BuscaRetificacao and is only
                                            ' used when a previous record was found.
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Data/Hora gravadas no momento da geração do 1º arquivo
                                    .dtAlteracao = DtAlteracao
                                    ' The identification key is rebuilt with the suffix, so "_1",
                                    ' "_2" and "_3" records of one person stay distinct.
                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes
                                    ' BuscaChave runs after the identification key is set and
                                    ' before the event id is built. The order matters because both
                                    ' read the record's current properties.
                                    .BuscaChave()
                                    ' The event id is derived from the company type, the employer
                                    ' inscription number and the event code.
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))

                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    ' Each Salva(1) is one record, counted in lTotalRegistros just
                                    ' above, with the return receipt cleared first.
                                    .Salva(1) 'Se é retificação ou não

                                End If

                                'Monta a parte que deve ser gerada na alteração
                                'MUDANCAS DE CARGO/ FUNCAO SERAO GERADAS EM REGISTROS DISTINTOS

                                If mRetificacao = False And mMudouCargo = True And mMudouFuncao = False Then

                                    ' A cargo-only or salary change saves one "_2" record. Its key
                                    ' spans all 205 positions.
                                    sObservacoes = "_2"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                    .ChaveAlteracao = ""

                                    ' From here on, keys cover positions 1 to 205, so pass-2 and
                                    ' pass-3 flags up to 205 are included.
                                    For iIndice1 = 1 To 205
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Tipo de Alteração
                                    fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 0, 0, "")

                                    .dtAlteracao = DtAlteracao
                                    ' The effective date is the last cargo or salary change date
                                    ' found by the mode-0 history call when it is a valid date,
                                    ' otherwise the typed date. dscAlt takes the motive code that
                                    ' the same call returns.
                                    .dtEf = If(IsDate6(vDtUltAltCad), vDtUltAltCad, DtAlteracao)
                                    .dscAlt = sCodMtvProg

                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    .Salva(1) 'Se é retificação ou não

                                End If

                                ' A função-only change saves one "_3" record. Here the mode-1
                                ' history call supplies the alteration date itself, and dtEf is
                                ' not set.
                                If mRetificacao = False And mMudouCargo = False And mMudouFuncao = True Then

                                    sObservacoes = "_3"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                    .ChaveAlteracao = ""

                                    For iIndice1 = 1 To 205
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Tipo de Alteração
                                    fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 1, 0, "")

                                    ' A valid função change date replaces the typed date as the
                                    ' alteration date. An invalid or empty one keeps the typed
                                    ' date.
                                    .dtAlteracao = If(IsDate6(vDtUltAltCad), vDtUltAltCad, DtAlteracao)
                                    .dscAlt = sCodMtvProg

                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes

                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    'trocar somente o indicador de retificação! não muda chave.

                                    .Salva(1) 'Se é retificação ou não
                                End If

                                ' When both cargo and função changed, two records are saved, "_2"
                                ' then "_3". Each gets its own Dependentes call, key, retification
                                ' lookup and count, so lTotalRegistros grows by 2.
                                If mRetificacao = False And mMudouCargo = True And mMudouFuncao = True Then

                                    sObservacoes = "_2"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                    .ChaveAlteracao = ""

                                    For iIndice1 = 1 To 205
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Tipo de Alteração
                                    fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 0, 0, "")

                                    .dtAlteracao = DtAlteracao 'TK** - Data atualização/gravação, nao pode estar vazia

                                    .dtEf = If(IsDate6(vDtUltAltCad), vDtUltAltCad, DtAlteracao) 'TK** - Data atualização/gravação, nao pode estar vazia

                                    .dscAlt = sCodMtvProg

                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    .Salva(1) 'Se é retificação ou não

                                    ' The "_3" half repeats the função-only steps. It uses the
                                    ' same iAlterado flags, so both records carry the same change
                                    ' key.
                                    sObservacoes = "_3"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                    .ChaveAlteracao = ""

                                    For iIndice1 = 1 To 205
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Tipo de Alteração
                                    fGetDataAltHistCargoSalarioGratif(ByVal6(oRs.Fields("mteCodPessoa").Value), dDtRefer, vDtUltAltCad, sCodMtvProg, 1, 0, "")

                                    .dtAlteracao = If(IsDate6(vDtUltAltCad), vDtUltAltCad, DtAlteracao)
                                    .dscAlt = sCodMtvProg

                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    .Salva(1) 'Se é retificação ou não
                                End If

                                ' Other pass-2 or pass-3 changes, where neither cargo nor função
                                ' changed, save one "_1" record with the typed date as alteration
                                ' date.
                                If mRetificacao = False And mMudouCargo = False And mMudouFuncao = False Then

                                    sObservacoes = "_1"
                                    Dependentes(oRs, bMudouDependente, bTemDependente, mAltTrabalhadoresSalario, sObservacoes, dDtRefer)
                                    .ChaveAlteracao = ""

                                    ' Unlike the pass-1 block, this "_1" key has 205 positions.
                                    For iIndice1 = 1 To 205
                                        If mAltTrabalhadoresSalario = False Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & iAlterado(iIndice1)
                                        End If
                                    Next iIndice1

                                    If opRet_001.Value = True Then
                                        'Verifica se já existe o registro pro_ciccua
                                        bEncontrou = .BuscaRetificacao(sRecibo, sObservacoes)
                                        If bEncontrou Then
                                            .indRetificacao = 2
                                            .nrRecibo = sRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        'Não é retificação
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    .dtAlteracao = DtAlteracao
                                    .chvIdentificacao = oRs.Fields("mteCodPessoa").Value & sObservacoes
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    lTotalRegistros = lTotalRegistros + 1

                                    .nrReciboRetorno = ""
                                    .Salva(1) 'Se é retificação ou não

                                End If

                            End If

                        End With
' Every skipped worker lands here, as does every worker whose records were saved, so the recordset
' always advances one row.
Goto_Proximo:
                        oRs.MoveNext()
                    Loop

                End If

                ' The recordset is closed after each branch. A new one is opened by the next
                ' branch's query.
                oRs.Close()

                ' One progress step per finished branch. With 4 branches, the third one shows 3 ×
                ' 25 = 75.
                lProc = lProc + 1

                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                If mTipoAlteracao = 1 Then
                    ' The caption names the event of the current pass, and the percentage restarts
                    ' from the first branch in each pass because lProc is reset.
                    oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2205)...", lProc * lProgresso)
                ElseIf mTipoAlteracao = 2 Then
                    oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2206)...", lProc * lProgresso)
                ElseIf mTipoAlteracao = 3 Then
                    oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", lProc * lProgresso)
                End If

                ' When collaborators were picked and the rows read equal the number picked, the
                ' pass jumps to 100% and stops visiting branches. If a picked person is filtered
                ' out by the bond type, the count is never reached and every branch is walked.
                If lRegistros <> 0 And lRegistros = UBound6(iSelPesCtrCust, 1) Then
                    If mTipoAlteracao = 1 Then
                        oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2205)...", 100)
                        Exit Do
                    ElseIf mTipoAlteracao = 2 Then
                        oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2206)...", 100)
                        Exit Do
                    ElseIf mTipoAlteracao = 3 Then
                        oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", 100)
                        Exit Do
                    End If
                    ' Any path through this block leaves the branch loop, so the remaining
                    ' branches are not queried in this pass.
                    Exit Do
                End If

                ' Moves to the next branch. DoEvents6 then lets the window repaint and handle
                ' input between branches.
                oFilial.LeProximo()
                ' Because events are processed here, the disabled button is what stops a second
                ' run from starting in the middle of a pass.
                DoEvents6()

            Loop

            ' Each pass's count goes into its own total: S-2205 into iRegAltCadastrais, S-2206
            ' into iTotalRegAltVinc and S-2306 into iTotalRegDados. The summary below reads them
            ' in that order.
            If mTipoAlteracao = 1 Then
                iRegAltCadastrais = lTotalRegistros
            ElseIf mTipoAlteracao = 2 Then
                iTotalRegAltVinc = lTotalRegistros
            ElseIf mTipoAlteracao = 3 Then
                iTotalRegDados = lTotalRegistros
            End If

        Next

        ' The change list is reloaded once, after all three passes, in the S-2205 option's state.
        mTipoAlteracao = 1
        ' The list of changes is reloaded once after all three passes.
        Call sCarregaListaAltCad()

        ' The first tab is brought to front after generation.
        SSTab1.Tab = 0

        ' The generation key line is written only when at least one record was saved. It shows the
        ' key of the last pass.
        If iTotalRegDados + iTotalRegAltVinc + iRegAltCadastrais <> 0 Then
            oResumo.CR_GravaTexto("Geração " & DataChave & " - " & HoraChave)
            oResumo.CR_GravaTexto(" ")
        End If

        ' The three per-event totals and their sum are written even when all are zero.
        oResumo.CR_GravaTexto("Total de Registros S-2205......................: " & iRegAltCadastrais)
        oResumo.CR_GravaTexto("Total de Registros S-2206......................: " & iTotalRegAltVinc)
        oResumo.CR_GravaTexto("Total de Registros S-2306......................: " & iTotalRegDados)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iRegAltCadastrais + iTotalRegAltVinc + iTotalRegDados)

        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' Shows the summary collected since the start of the run.
        oResumo.CR_ExibeResumo(True)

        If iFileNum <> 0 Then
            FileClose6(iFileNum)
        End If

        ' The summary object is released here. Runs that ended early also keep their summary until
        ' the next run replaces it.
        oResumo = Nothing

' Every exit after the privilege and date checks passes through this label: the normal end, all
' early jumps, and the error handler.
sISSVida:
        ' The recordset is closed only if it exists and is still open. After a normal run it is
        ' already closed, and after an early jump it may never have been assigned.
        If Not oRs Is Nothing AndAlso oRs.State = ObjectStateEnum.adStateOpen Then
            oRs.Close()
        End If
        ' The progress window is ended on every path through this label, including jumps made
        ' before it was set up.
        oProgresso.CR_Termina()

        ' Re-enables the button disabled during setup and restores the default pointer set to the
        ' hourglass.
        cmdAtualizacao.Enabled = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' The error handler shows the error and resumes at sISSVida, so the button, the cursor and any
' open recordset are cleaned up after a failure too.
sErroUser:
        ' The title follows the pass in progress. When mTipoAlteracao holds no value from 1 to 3,
        ' a general title is used.
        If mTipoAlteracao = 1 Then
            CR_fResultado = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração de Dados Cadastrais do Trabalhador (S-2205)...", 0)
        ElseIf mTipoAlteracao = 2 Then
            CR_fResultado = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração de Contrato de Trabalho (S-2206)...", 0)
        ElseIf mTipoAlteracao = 3 Then
            CR_fResultado = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", 0)
        Else
            CR_fResultado = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alterações Cadastrais/Contratuais", 0)
        End If

        ' Resuming at sISSVida clears the error state and runs the cleanup block, which ends the
        ' method with Exit Sub.
        Resume sISSVida
        Resume
    End Sub

End Class
