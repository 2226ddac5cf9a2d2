' Generates eSocial S-2240 records (working environment conditions and risk factors) for the
' workers picked on the form, within one month. The method first turns the list-box selections
' into 1-based filter arrays and checks the date interval. It loads company, branch and global
' parameters and rebuilds the risk map. It then walks every branch and every matching worker,
' gathering environments, activities, risk factors and protective equipment into the form-level
' arrays vSSTAmb, vSSTAmbCodAtiv, vSSTCodRisco and vSSTCodRiscoEpi. It compares "@"-joined
' fingerprints of that data with the worker's previous submission to decide whether to write a new
' record, a changed one, or nothing, and then saves the header, activity, risk, equipment and
' responsible-person records.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Reads and writes shared form state (the vSST* arrays, sNrInEmpresa, sNatJuridica,
	''' iIdentifAmbiente, iTipoMatricula, bExTabMultAmb) and the shared data objects oEsoCnAmTr* and
	''' oEsoSLCRisco, so nothing else should use them while it runs.
	''' </summary>
	Private Sub Atualizacao_S2240()

10000:  Dim rs As ADODB.Recordset
		' i is only a scratch index. Several lookups overwrite it with their return value, and
		' loops reuse it, so it never carries a value from one step to the next.
		Dim i, i2 As Short
		Dim Text As String = ""
		Dim DataGeracao As Date
		Dim HoraGeracao As String = ""
		Dim nRet As Short
		Dim nTotEmpr As Integer
		Dim vPercent As Integer
		Dim vNroLoop As Double
		Dim vTime As Double
		Dim nTrabs() As Integer
		Dim nFiliais() As Short
		Dim sLotacoes() As String
		Dim sTipoPess() As String
		Dim j As Short
		Dim dtAdmFunc As Object = Nothing
		Dim RegSelect As Integer
		Dim nUltimoDia, nMes, nAno As Short
		Dim dtUlDiaMes As Object = Nothing
		Dim dtTermino As Object = Nothing
		Dim sOPTipoVinc() As Short
		Dim sReciboAnt As String = ""
		Dim nPosTemp, nPosExTrabEq As Short
		Dim bExAmbEpi, bExAmbRis, bAmbLotacao As Boolean
		Dim sStrTemp As String = ""
		Dim dtInicio As Object = Nothing
		Dim dtAmb As Object = Nothing
		Dim sLotacao As String = ""
		Dim dtMaior As Object = Nothing
		Dim dtIniCondicao As Object = Nothing
		Dim nInformar As Short
		Dim sAtivAnt As String = ""
		Dim sAtivAtual As String = ""
		Dim sRiscosAnt As String = ""
		Dim sRiscosAtual As String = ""
		Dim sEpisAnt As String = ""
		Dim sEpisAtual As String = ""
		Dim dtTrocaFator As Object = Nothing
		Dim iTotEpc As Short
		Dim dtIniCorrigida As Object = Nothing
		Dim bExTrabEpi As Boolean
		Dim nSeqResp As Short
		Dim dtTroca As Object = Nothing
		Dim iTotReg As Short
		Dim hFileOut As Short
		Dim nTotGerados As Integer
		Dim HouveTroca As Short
		Dim rs2 As ADODB.Recordset

		' Any runtime error goes to vendaerro, which reports it and resumes at saidaFinal, so the
		' button, the progress window and the mouse pointer are restored even after a failure.
		On Error GoTo vendaerro

		' Without insert privilege the method returns before touching the UI, so there is nothing
		' to restore.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, PRIV_INS, 0) = False Then
			Exit Sub
		End If

		' When CR_f77CtrGerEventoPrevio returns True for S-2240, generation is skipped and only
		' the cleanup at saidaFinal runs.
		If oModObj.CR_f77CtrGerEventoPrevio("S-2240") = True Then
			GoTo saidaFinal
		End If

		If hFileOut <> 0 Then FileClose6(hFileOut)
		oResumo = Nothing
		' A fresh summary manager is created for each run, so the log only covers this generation.
		oResumo = New CRResMgr80.CRGerenciadorResumos
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S2240_"
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crNomeComData
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-2240"
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today)
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			' The file name shown pads the station number to four digits, e.g. station 7 gives
			' "Log_S2240_0007.txt".
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2240_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With

		nRet = oFAD.CR_fGetOpcaoModulo(7, 14, sStrTemp)

		nRet = oFAD.CR_fGetOpcaoModulo(7, 15, sStrTemp)
		' Module 7 option 15 picks the environment key. An empty value, "0" or "1" keys
		' environments by lotação alone. Any other value adds the cargo code to the key and also
		' lets the cargo entry date move the admission date back.
		If sStrTemp = "" Or sStrTemp = "0" Or sStrTemp = "1" Then
			bAmbLotacao = True
		Else
			bAmbLotacao = False
		End If
		' sOPTipoVinc ends up holding 1 and 2 in positions 1 and 2. Position 0 is left unused, as
		' in the other arrays built here.
		ReDim Preserve sOPTipoVinc(0)
		j = 0
		For i = 1 To 2
			j = j + 1
			ReDim Preserve sOPTipoVinc(j)
			sOPTipoVinc(j) = j
		Next i

		' Every filter array is 1-based with a placeholder in slot 0, so UBound6 equals the number
		' of selected entries. Each entry is read up to its first "-": "12 - Centro" yields 12. An
		' entry without a hyphen would make the Left length negative and raise an error.
		ReDim Preserve nFiliais(0)
		If lstDados(0).SelCount > 0 Then
			j = 0
			For i = 0 To lstDados(0).ListCount - 1
				If lstDados(0).Selected(i) = True Then
					j = j + 1
					ReDim Preserve nFiliais(j)
					nFiliais(j) = Val(Trim(VB.Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-", CompareMethod.Binary) - 1)))
				End If
			Next i
		End If

		ReDim Preserve sLotacoes(0)
		If lstDados(1).SelCount > 0 Then
			j = 0
			For i = 0 To lstDados(1).ListCount - 1
				If lstDados(1).Selected(i) = True Then
					j = j + 1
					ReDim Preserve sLotacoes(j)
					sLotacoes(j) = Trim(VB.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-", CompareMethod.Binary) - 1))
				End If
			Next i
		End If

		' With no person type selected, every listed type is used, so the pesTipoPessoa IN filter
		' is always appended.
		ReDim Preserve sTipoPess(0)
		If lstDados(2).SelCount > 0 Then
			j = 0
			For i = 0 To lstDados(2).ListCount - 1
				If lstDados(2).Selected(i) = True Then
					j = j + 1
					ReDim Preserve sTipoPess(j)
					sTipoPess(j) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-", CompareMethod.Binary) - 1))
				End If
			Next i
		Else
			j = 0
			For i = 0 To lstDados(2).ListCount - 1
				j = j + 1
				ReDim Preserve sTipoPess(j)
				sTipoPess(j) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-", CompareMethod.Binary) - 1))
			Next i
		End If

		ReDim Preserve nTrabs(0)
		If lstDados(3).SelCount > 0 Then
			j = 0
			For i = 0 To lstDados(3).ListCount - 1
				If lstDados(3).Selected(i) = True Then
					j = j + 1
					ReDim Preserve nTrabs(j)
					' The worker code is the last ten characters of the entry, so "... 0000001234"
					' yields 1234.
					nTrabs(j) = Val(Microsoft.VisualBasic.Right(lstDados(3).List(i), 10))
				End If
			Next i
		End If
		' Both dates must parse before any comparison is made. Message 22 is shown and focus moves
		' to the bad field.
		If IsDate6(txeDataInicial.FormattedText) = False Then
			Call oErr.CR_Msg(22, vbInformation, "Crítica")
			txeDataInicial.SetFocus()
			Exit Sub
		ElseIf IsDate6(txeDataFinal.FormattedText) = False Then
			Call oErr.CR_Msg(22, vbInformation, "Crítica")
			txeDataFinal.SetFocus()
			Exit Sub
		End If
		' A final date earlier than the initial date is rejected with message 238.
		If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
			Call oErr.CR_Msg(238, vbCritical, "Crítica")
			txeDataInicial.SetFocus()
			Exit Sub
		End If
		' Both dates must share the same month and year. The competence written to txeCompet and
		' the last-day calculation both depend on this.
		If (Month(txeDataInicial.FormattedText) <> Month(txeDataFinal.FormattedText)) Or (Year(txeDataInicial.FormattedText) <> Year(txeDataFinal.FormattedText)) Then
			MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		' Waits about one second while yielding the thread. The second condition ends the wait
		' early if Timer6 wraps at midnight and drops below the start value.
		vTime = Timer6()
		Do While Timer6() <= vTime + 1 AndAlso Timer6() >= vTime
			System.Threading.Thread.Sleep(10)
		Loop
		' Date and time are captured once, so every record saved in this run carries the same
		' generation stamp.
		DataGeracao = Format6(Today, "dd/mm/yyyy")
		HoraGeracao = Format6(TimeOfDay, "hh:mm:ss")

		nTotGerados = 0

		' dtTermino keeps the final date as the reference date for the transfer and cargo-entry
		' lookups. dtUlDiaMes is rebuilt as the last day of that month, e.g. a final date of
		' 15/02/2024 with 29 returned by CR_fUltimoDiaMes gives "29/02/2024".
		dtUlDiaMes = txeDataFinal.FormattedText
		dtTermino = dtUlDiaMes
		nAno = Year(dtUlDiaMes)
		nMes = Month(dtUlDiaMes)
		nUltimoDia = oLib.CR_fUltimoDiaMes(nMes, nAno)
		dtUlDiaMes = Format6(Format6(nUltimoDia, "0#") & "/" & Format6(nMes, "0#") & "/" & nAno, "dd/mm/yyyy")
		'     Carregando dados da empresa
		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa
			.CR_TotalSet = False
			.CR_BuscaEmpresas()
			' If the company cannot be loaded, the run stops and only the cleanup runs.
			If .CR_Retorno <> 0 Then
				GoTo saidaFinal
			End If
			sTipoEmpresa = .CR_TipoEmpresa
		End With
		'    Carrega parâmetro da filial matriz/empregadora
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		' Branch parameter 1 names the branch responsible for the company. Without it no
		' inscription number or branch parameters can be read, so the run aborts.
		If iFilialResp = 0 Then
			MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			GoTo saidaFinal
		End If
		'     Verificando a existência da filial responsável
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = eStatus.Todos
		oFilial.TotalSet = False
		oFilial.MontaSet()
		' For company type 1 the inscription number is the full CGC; for any other type it is the
		' CPF. If the branch is not found, sNrInEmpresa keeps whatever value it already held.
		If oFilial.Retorno = 0 Then
			If Val(sTipoEmpresa) = 1 Then
				sNrInEmpresa = oFilial.CGCCompleto
			Else
				sNrInEmpresa = oFilial.CPFNumero
			End If
		End If
		'     Carregando o parâmetro de data de alteração do regime funcional = linha 3 coluna 1
		oParFil.FilCodEmpresa = oFilial.CodEmpresa
		oParFil.FilNroFilial = oFilial.NroFilial
		oParFil.FilNroSequencial = 3
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			' The parameter text is read with the year at positions 1–4 and the month at 6–7. For
			' example, "2021/07/15" gives dtIniCorrigida "01/07/2021", the earliest start any risk
			' may be given.
			dtIniValidade = oParFil.FilConteudoParam
			'    Armazena o 1° dia do mês desta competência
			dtIniCorrigida = Format6("01/" & Mid(dtIniValidade, 6, 2) & "/" & Mid(dtIniValidade, 1, 4), "dd/mm/yyyy")
		Else
			MsgBox6("Informe o Parametro eSocial de Filial nº 3", MsgBoxStyle.Information)
			GoTo saidaFinal
		End If

		'     Carregando o parâmetro de natureza jurídica = coluna 1 linha 20 
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		' Branch parameter 20 supplies the legal nature used to build nrInscricao. If it is
		' absent, sNatJuridica keeps its previous value.
		oParFil.FilNroSequencial = 20
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			sNatJuridica = oParFil.FilConteudoParam
		End If

		'     Carregando o parâmetro de ambiente na filial linha 630
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		' Branch parameter 630 becomes tpAmb on every header record.
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			iIdentifAmbiente = oParFil.FilConteudoParam
		End If
		'     Carregando o parâmetro de tipo de matrícula 
		oParGlo.GloNroSequencial = 1
		' Global parameter 1 sets iTipoMatricula, which later picks where each record's matricula
		' comes from.
		oParGlo.TotalSet = False
		oParGlo.MontaSet()
		If oParGlo.Retorno = 0 Then
			iTipoMatricula = Val(oParGlo.GloConteudoParam)
		End If
		' The button stays disabled for the whole run so the process cannot be started twice.
		' saidaFinal enables it again.
		cmdAtualizacao.Enabled = False
		' The risk map for the interval is regenerated before any oEsoSLCRisco rows are read
		' below.
		Call F_LEGAIS.CR_sGeraMapaRiscos_eSocial_25Detalhado(P_EmpExMed, txeDataInicial.FormattedText, txeDataFinal.FormattedText, sTipoEmpresa, "S-2240")
		With oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = False
			.CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
			.CR_iTituloProcesso = "Processando..."
			nRet = .CR_SetProgresso("", 0)
		End With
		' This first pass over the branches only counts them, to size the progress step: four
		' branches give vNroLoop = 25, so each finished branch adds 25%.
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.Habilitado = eStatus.Todos
		oFilial.TotalSet = True
		oFilial.MontaSet()
		nTotEmpr = 0
		While oFilial.Retorno = 0
			nTotEmpr = nTotEmpr + 1
			oFilial.LeProximo()
		End While
		If nTotEmpr <> 0 Then
			vNroLoop = 100 / nTotEmpr
			vPercent = 0
		End If
		' The branch set is reopened from the start for the real processing pass. RegSelect counts
		' workers across all branches.
		RegSelect = 0
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.Habilitado = eStatus.Todos
		oFilial.TotalSet = True
		oFilial.MontaSet()
		While oFilial.Retorno = 0
			' Each branch gets its own query. It returns non-candidate workers of that branch who
			' have no termination date or whose termination falls inside the interval, ordered by
			' person code. Text values have quotes doubled; numeric values are appended as they
			' are.
			Text = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
			Text = Text & " FROM MATRICULA_EXTERNA, PESSOA_FUNC,  PESSOA_FIS_FUNC, PESSOA_PESS, TIPO_PESSOA"
			Text = Text & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
			Text = Text & " AND mteNroFilial = " & oFilial.NroFilial
			Text = Text & " AND mteCodPessoa =  pesCodPessoa"
			Text = Text & " AND mteCodPessoa =  pfuCodPessoa"
			Text = Text & " AND mteCodPessoa =  pffCodPessoa"
			Text = Text & " AND pesTipoPessoa =  tppCodTipoPessoa"
			Text = Text & " AND mteCandidato = 0"
			Text = Text & " AND  (pffDtRescisao Is Null OR (pffDtRescisao BETWEEN " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
			Text = Text & " AND " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse) & "))"
			' The branch IN list is combined with the fixed mteNroFilial equality, so a branch
			' that was not selected returns no rows while selected branches are processed
			' normally.
			If lstDados(0).SelCount > 0 Then
				For i = 1 To UBound6(nFiliais, 1)
					If i = 1 Then
						Text = Text & " AND mteNroFilial In (" & nFiliais(i)
					Else
						Text = Text & "," & nFiliais(i)
					End If
				Next i
				Text = Text & ")"
			End If
			If lstDados(1).SelCount > 0 Then
				For i = 1 To UBound6(sLotacoes, 1)
					If i = 1 Then
						Text = Text & " AND pfuCodLotacao In ('" & Replace(sLotacoes(i), "'", "''") & "'"
					Else
						Text = Text & ",'" & Replace(sLotacoes(i), "'", "''") & "'"
					End If
				Next i
				Text = Text & ")"
			End If
			' The person-type filter has no SelCount guard because sTipoPess is filled from the
			' whole list when nothing is selected.
			For i = 1 To UBound6(sTipoPess, 1)
				If i = 1 Then
					Text = Text & " AND pesTipoPessoa In ('" & Replace(sTipoPess(i), "'", "''") & "'"
				Else
					Text = Text & ",'" & Replace(sTipoPess(i), "'", "''") & "'"
				End If
			Next i
			Text = Text & ")"
			If lstDados(3).SelCount > 0 Then
				For i = 1 To UBound6(nTrabs, 1)
					If i = 1 Then
						Text = Text & " AND mteCodPessoa In (" & nTrabs(i)
					Else
						Text = Text & "," & nTrabs(i)
					End If
				Next i
				Text = Text & ")"
			End If
			Text = Text & " ORDER BY mteCodPessoa ASC"
			rs = HSIS.BDConexao.Execute(Text)
			If Not rs.EOF Then
				Do While Not rs.EOF
					' RegSelect is compared after each branch with the number of chosen workers,
					' so the branch loop can end early.
					RegSelect = RegSelect + 1
					With F_LEGAIS.oCadPes
						.CR_iPessoaFisica = True
						.CR_EEMCodEmpresa = oFilial.CodEmpresa
						.CR_EEMCodPessoa = rs!mteCodPessoa
						' Personal and functional data are loaded into F_LEGAIS.oCadPes. The rest
						' of the worker's processing reads lotação, cargo, branch, CPF and similar
						' values from there. An unknown worker is reported and skipped, and the
						' run continues.
						.CR_BuscaDadosPessoais()
						.CR_BuscaDadosFuncionais()
						If .CR_oRetorno <> 0 Then
							MsgBox6("Colaborador inexistente no cadastro! " & rs!mteNroMatrExterno & "-" & rs!mteNomeExtenso & " (Cód.Pessoa: " & rs!mteCodPessoa & ")", MsgBoxStyle.Critical, "Crítica")
							GoTo proximoReg
						End If
					End With
					'    Determina a data de admissão do colaborador nesta lotação
					i = oModObj.CR_f77BuscaTransfEntradaLotacao(oFilial.CodEmpresa, oFilial.NroFilial, F_LEGAIS.oCadPes.CR_PFUCodLotacao, rs!mteCodPessoa, dtTermino, dtInicio)
					' dtAdmFunc is the later of the contract start and the entry into the current
					' lotação. For example, a contract from 10/03/2019 and a transfer on
					' 01/06/2022 give 01/06/2022. Dates are compared as "yyyy/mm/dd" text, so text
					' order matches date order.
					If IsDate6(dtInicio) = False Then
						dtAdmFunc = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
					ElseIf Format6(dtInicio, "yyyy/mm/dd") > Format6(F_LEGAIS.oCadPes.CR_PFUDtInicioContrato, "yyyy/mm/dd") Then
						dtAdmFunc = dtInicio
					Else
						dtAdmFunc = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
					End If
					' When the environment key includes the cargo, an earlier cargo entry date
					' wins. For example, dtAdmFunc 01/06/2022 with a cargo entry on 01/01/2021
					' becomes 01/01/2021.
					If bAmbLotacao = False Then
						'     Verificando a data de entrada no cargo
						i = oModObj.CR_f77GetDataEntradaCargo(oFilial.CodEmpresa, oFilial.NroFilial, rs!mteCodPessoa, dtTermino, dtAmb)
						If IsDate6(dtAmb) Then
							If Format6(dtAmb, "yyyy/mm/dd") < Format6(dtAdmFunc, "yyyy/mm/dd") Then
								dtAdmFunc = dtAmb
							End If
						End If
					End If
					' Reads the worker's previous S-2240 for environment "0", returning its
					' receipt and its activity, risk and equipment fingerprints. No receipt means
					' a first submission (nInformar 1). A receipt means a possible change
					' (nInformar 2), which may later drop to 0, meaning nothing is written.
					With oEsoCnAmTr
						.CodEmpresa = oFilial.CodEmpresa
						.NroFilial = oFilial.NroFilial
						.chvIdentificacao = rs!mteCodPessoa
						.CodAmbiente = "0"
						.VerifExistenciaAmbiente(sReciboAnt, sAtivAnt, sRiscosAnt, sEpisAnt)
						If Trim(sReciboAnt) = "" Then
							nInformar = 1
						Else
							nInformar = 2
						End If
					End With
					'     instanciando o UDT
					ReDim vSSTAmb(0)
					' The four per-worker arrays are reset to the placeholder slot only, so each
					' worker's data starts empty.
					ReDim vSSTAmbCodAtiv(0)
					ReDim vSSTCodRisco(0)
					ReDim vSSTCodRiscoEpi(0)
					nPosTemp = 0
					nPosExTrabEq = 0
					sEpisAtual = ""
					sAtivAtual = ""
					sRiscosAtual = ""
					' dtIniCondicao starts as "" so IsDate6 is false until the first risk sets it.
					dtIniCondicao = ""
					HouveTroca = 0

					' HouveTroca drives this loop. On pass 0 it uses the current lotação/cargo. On
					' pass 1 it queries the lotação history and takes the first row. From then on
					' it advances one history row per pass. The loop ends after the first pass
					' when bExTabMultAmb is False, or when the history is empty or used up.
					Do
						If HouveTroca = 0 Then
							'     Primeira passada no lotação e cargo atual
							HouveTroca = 1
							If bAmbLotacao Then
								' The environment code is the branch padded to four digits
								' followed by the lotação, plus "_" and the cargo when cargo is
								' part of the key. For example, branch 3, lotação "ADM" and cargo
								' "12" give "0003ADM" or "0003ADM_12".
								sLotacao = Format6(F_LEGAIS.oCadPes.CR_EEMNroFilial, "000#") & F_LEGAIS.oCadPes.CR_PFUCodLotacao
							Else
								sLotacao = Format6(F_LEGAIS.oCadPes.CR_EEMNroFilial, "000#") & F_LEGAIS.oCadPes.CR_PFUCodLotacao & "_" & F_LEGAIS.oCadPes.CR_PFFCodCargo
							End If
						ElseIf bExTabMultAmb = False Then
							Exit Do
						ElseIf HouveTroca = 1 Then
							'     Já houve troca de lotação
							HouveTroca = 2
							' History rows that overlap the interval are those starting on or
							' before the final date and ending on or after the initial date, or
							' still open. They are ordered by start date.
							Text = "SELECT * FROM HIST_MULT_AMB_TRAB "
							Text = Text & " WHERE CodPessoa = " & rs!mteCodPessoa
							Text = Text & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
							Text = Text & " AND HistDtInicio <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
							Text = Text & " AND (HistDtFim >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
							Text = Text & " OR HistDtFim is Null)"
							Text = Text & " ORDER BY HistDtInicio ASC"
							rs2 = HSIS.BDConexao.Execute(Text)
							If rs2.EOF Then
								Exit Do
							End If
							If bAmbLotacao Then
								sLotacao = Format6(rs2!NroFilial, "000#") & rs2!CodLotacao
							Else
								' In history passes only branch and lotação come from the history
								' row; the cargo is always the worker's current one.
								sLotacao = Format6(rs2!NroFilial, "000#") & rs2!CodLotacao & "_" & F_LEGAIS.oCadPes.CR_PFFCodCargo
							End If
						Else
							'     Já houve troca de lotação , já verificou a outra lotação , verifica uma nova...
							rs2.MoveNext()
							If rs2.EOF Then
								Exit Do
							End If
							If bAmbLotacao Then
								sLotacao = Format6(rs2!NroFilial, "000#") & rs2!CodLotacao
							Else
								sLotacao = Format6(rs2!NroFilial, "000#") & rs2!CodLotacao & "_" & F_LEGAIS.oCadPes.CR_PFFCodCargo
							End If
						End If
						'     Verifica se foi informado o código de ambiente
						oEsoSLCRisco.CodEmpresa = HSIS.CodEmpresa
						' All risk rows of the environment are requested (TotalSet True). If none
						' exist, the worker goes to semAmbiente, and that holds for history
						' environments as well as the current one.
						oEsoSLCRisco.CodAmbiente = sLotacao
						oEsoSLCRisco.TotalSet = True
						oEsoSLCRisco.MontaSet(P_EmpExMed)
						If oEsoSLCRisco.Retorno = 0 Then
12210:                      ReDim Preserve vSSTAmb(UBound6(vSSTAmb, 1) + 1)
12215:                      vSSTAmb(UBound6(vSSTAmb, 1)).CodAmbiente = sLotacao
							' Each environment found adds one vSSTAmb entry. sAtivAtual grows as
							' code@description followed by @code for each activity code, and the
							' result is compared with the previous submission's fingerprint.
							vSSTAmb(UBound6(vSSTAmb, 1)).DescrAtiv = fBuscaAtivDesempenhadas(oEsoSLCRisco.CodEmpresa, oEsoSLCRisco.NroFilial, oEsoSLCRisco.CodLotacao, F_LEGAIS.oCadPes.CR_PFFCodCargo)
							sAtivAtual = sAtivAtual & sLotacao & "@" & vSSTAmb(UBound6(vSSTAmb, 1)).DescrAtiv
							With oRglPeinap
								.CodPessoa = F_LEGAIS.oCadPes.CR_EEMCodPessoa
								.CodCargo = F_LEGAIS.oCadPes.CR_PFFCodCargo
								' Activity codes are first read for the person and cargo. Only
								' when none exist does the lookup fall back to the worker's
								' current branch, lotação and cargo.
								.MontaSet(3)
								If .Retorno = 0 Then
									While .Retorno = 0
										ReDim Preserve vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1) + 1)
										vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1)).CodAmbiente = sLotacao
										vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1)).CodAtivAmb = .CodAtvPeInAp
										sAtivAtual = sAtivAtual & "@" & .CodAtvPeInAp
										.LeProximo()
									End While
								Else
									With oCrgPeinap
										.CodEmpresa = HSIS.CodEmpresa
										.NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
										.CodLotacao = F_LEGAIS.oCadPes.CR_PFUCodLotacao
										.CodCargo = F_LEGAIS.oCadPes.CR_PFFCodCargo
										.MontaSet(3)
										While .Retorno = 0
											ReDim Preserve vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1) + 1)
											vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1)).CodAmbiente = sLotacao
											vSSTAmbCodAtiv(UBound6(vSSTAmbCodAtiv, 1)).CodAtivAmb = .CodAtvPeInAp
											sAtivAtual = sAtivAtual & "@" & .CodAtvPeInAp
											.LeProximo()
										End While
									End With
								End If
							End With
							' Rows with an empty risk-factor code are skipped. A factor is kept
							' only once per worker: when a later row or environment repeats a
							' factor, its slot (i, left by Exit For) is overwritten with that
							' later row's data.
							While oEsoSLCRisco.Retorno = 0
								If oEsoSLCRisco.CodFtRiscoAmb <> "" Then
									bExAmbRis = False
									For i = 1 To UBound6(vSSTCodRisco, 1)
										If oEsoSLCRisco.CodFtRiscoAmb = vSSTCodRisco(i).vCodFatorRisco Then
											bExAmbRis = True
											Exit For
										End If
									Next i
									If Not bExAmbRis Then
										ReDim Preserve vSSTCodRisco(UBound6(vSSTCodRisco, 1) + 1)
										nPosTemp = UBound6(vSSTCodRisco, 1)
									Else
										nPosTemp = i
									End If
									' dtMaior is the later of admission and the risk registration.
									' It is then raised to at least dtIniCorrigida.
									If Format6(dtAdmFunc, "yyyy/mm/dd") > Format6(oEsoSLCRisco.DataRegistro, "yyyy/mm/dd") Then
										dtMaior = dtAdmFunc
									Else
										dtMaior = oEsoSLCRisco.DataRegistro
									End If
									If Format6(dtMaior, "yyyy/mm/dd") < Format6(dtIniCorrigida, "yyyy/mm/dd") Then
										dtMaior = dtIniCorrigida
									End If
									' dtIniCondicao tracks the earliest dtMaior over all of the
									' worker's risks. For example, admission 10/05/2023,
									' registrations 01/02/2023 and 15/06/2023, and dtIniCorrigida
									' 01/01/2022 give dtMaior values 10/05/2023 and 15/06/2023, so
									' dtIniCondicao is 10/05/2023.
									If IsDate6(dtIniCondicao) Then
										If Format6(dtMaior, "yyyy/mm/dd") < Format6(dtIniCondicao, "yyyy/mm/dd") Then
											dtIniCondicao = dtMaior
										End If
									Else
										dtIniCondicao = dtMaior
									End If
									vSSTCodRisco(nPosTemp).vCodFatorRisco = oEsoSLCRisco.CodFtRiscoAmb
									vSSTCodRisco(nPosTemp).vDataRegistroOrig = oEsoSLCRisco.DataRegistroOrig
									vSSTCodRisco(nPosTemp).vDataRegistro = dtMaior
									vSSTCodRisco(nPosTemp).vtpaval = oEsoSLCRisco.TpAval
									vSSTCodRisco(nPosTemp).vIntConc = oEsoSLCRisco.IntConcVlrDbl
									vSSTCodRisco(nPosTemp).vlimTolerancia = oEsoSLCRisco.GerLimiteTolerancia
									vSSTCodRisco(nPosTemp).vunMed = oEsoSLCRisco.UnMed
									vSSTCodRisco(nPosTemp).vTecMedicao = oEsoSLCRisco.tecMedicao
									' Numeric flags become "N" when zero and "S" for any other
									' value.
									vSSTCodRisco(nPosTemp).vinsalubridade = If(oEsoSLCRisco.Insalubridade = 0, "N", "S")
									vSSTCodRisco(nPosTemp).vpericulosidade = If(oEsoSLCRisco.Periculosidade = 0, "N", "S")
									vSSTCodRisco(nPosTemp).vaposentEsp = If(oEsoSLCRisco.AposentEsp = 0, "N", "S")
									vSSTCodRisco(nPosTemp).vUtilizaEPC = oEsoSLCRisco.UtilizaEPC
									vSSTCodRisco(nPosTemp).vEficaciaEPC = oEsoSLCRisco.eficaciaEpc
									vSSTCodRisco(nPosTemp).vUtilizaEPI = oEsoSLCRisco.UtilizaEPI
									vSSTCodRisco(nPosTemp).vCodGrupoRisco = oEsoSLCRisco.CodGrupoRisco
									vSSTCodRisco(nPosTemp).vCodRisco = oEsoSLCRisco.CodRisco
									vSSTCodRisco(nPosTemp).vDenominacaoRisco = oEsoSLCRisco.DenominacaoRisco
									vSSTCodRisco(nPosTemp).vDataEliminacaoRisco = oEsoSLCRisco.DataEliminacaoRisco
									' Only factor codes with "999" at positions 7–9 keep a
									' free-text description. It is the four description parts
									' joined, with the last part cut to 249 characters. Every
									' other factor gets "".
									If Mid(vSSTCodRisco(nPosTemp).vCodFatorRisco, 7, 3) = "999" Then
										vSSTCodRisco(nPosTemp).vdscFatRisc = oEsoSLCRisco.dscFatRisc1 & oEsoSLCRisco.dscFatRisc2 & oEsoSLCRisco.dscFatRisc3 & VB.Left(oEsoSLCRisco.dscFatRisc4, 249)
									Else
										vSSTCodRisco(nPosTemp).vdscFatRisc = ""
									End If
									' When an individual risk record exists for this person and
									' the original risk keys, it overrides the EPC/EPI usage and
									' the three flags. vEficaciaEPC is cleared first, so only the
									' "N" and "S" branches set it.
									With oSauMpRscIndiv
										.CodEmpresa = oEsoSLCRisco.CodEmpresaOrig
										.NroFilial = oEsoSLCRisco.NroFilialOrig
										.CodLotacao = oEsoSLCRisco.codLotacaoOrig
										.CodCargo = oEsoSLCRisco.CodCargoOrig
										.CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
										.CodRisco = oEsoSLCRisco.CodRiscoOrig
										.DataRegistro = oEsoSLCRisco.DataRegistroOrig
										.CodPessoa = rs!mteCodPessoa
										.TotalSet = False
										.MontaSet()
										If .Retorno = 0 Then
											vSSTCodRisco(nPosTemp).vEficaciaEPC = ""
											' EPC mapping: GerEpiNaoUsado 2 or 3 gives 1.
											' Otherwise GerProtecaoEpiEpc 0, 3 or 6 gives 2 with
											' "N"; 4, 5 or 7 gives 0; 1, 2 or 8 gives 2 with "S";
											' any other value gives 0. For example, GerEpiNaoUsado
											' 0 with protection 3 gives EPC 2 with "N".
											If oSauMpRscIndiv.GerEpiNaoUsado = 2 Or oSauMpRscIndiv.GerEpiNaoUsado = 3 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPC = 1
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 0 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 6 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 3 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPC = 2
												vSSTCodRisco(nPosTemp).vEficaciaEPC = "N"
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 4 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 5 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 7 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPC = 0
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 2 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 8 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 1 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPC = 2
												vSSTCodRisco(nPosTemp).vEficaciaEPC = "S"
											Else
												vSSTCodRisco(nPosTemp).vUtilizaEPC = 0
											End If
											' EPI mapping: GerEpiNaoUsado 1 or 3 gives 1.
											' Otherwise protection 0, 1, 2, 3, 4 or 7 gives 2; 5,
											' 6 or 8 gives 0; any other value gives 0. Continuing
											' the example, protection 3 gives EPI 2.
											If oSauMpRscIndiv.GerEpiNaoUsado = 1 Or oSauMpRscIndiv.GerEpiNaoUsado = 3 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPI = 1
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 0 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 2 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 4 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPI = 2
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 5 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 6 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 8 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPI = 0
											ElseIf oSauMpRscIndiv.GerProtecaoEpiEpc = 1 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 3 Or oSauMpRscIndiv.GerProtecaoEpiEpc = 7 Then
												vSSTCodRisco(nPosTemp).vUtilizaEPI = 2
											Else
												vSSTCodRisco(nPosTemp).vUtilizaEPI = 0
											End If
											vSSTCodRisco(nPosTemp).vinsalubridade = If(oSauMpRscIndiv.Insalubridade = 0, "N", "S")
											vSSTCodRisco(nPosTemp).vpericulosidade = If(oSauMpRscIndiv.Periculosidade = 0, "N", "S")
											vSSTCodRisco(nPosTemp).vaposentEsp = If(oSauMpRscIndiv.AposEspecial = 0, "N", "S")
										End If
									End With
12835:                              sRiscosAtual = sRiscosAtual & vSSTCodRisco(nPosTemp).vCodFatorRisco & "@" & vSSTCodRisco(nPosTemp).vtpaval & "@" & vSSTCodRisco(nPosTemp).vlimTolerancia & "@" & vSSTCodRisco(nPosTemp).vEficaciaEPC & "@" & vSSTCodRisco(nPosTemp).vIntConc & "@" & vSSTCodRisco(nPosTemp).vunMed & "@" & vSSTCodRisco(nPosTemp).vTecMedicao & "@" & vSSTCodRisco(nPosTemp).vinsalubridade & "@" & vSSTCodRisco(nPosTemp).vpericulosidade & "@" & vSSTCodRisco(nPosTemp).vaposentEsp & "@" & vSSTCodRisco(nPosTemp).vUtilizaEPC & "@" & vSSTCodRisco(nPosTemp).vUtilizaEPI & "@" & vSSTCodRisco(nPosTemp).vdscFatRisc
									' Equipment is taken from the worker's individual equipment
									' records when any exist for this risk. Only when none exist
									' is the environment-level equipment read.
									bExTrabEpi = False
									With oSauMpRscEqpIndiv
										.CodEmpresa = oEsoSLCRisco.CodEmpresaOrig
										.NroFilial = oEsoSLCRisco.NroFilialOrig
										.CodLotacao = oEsoSLCRisco.codLotacaoOrig
										.CodCargo = oEsoSLCRisco.CodCargoOrig
										.CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
										.CodRisco = oEsoSLCRisco.CodRiscoOrig
										.DataRegistro = oEsoSLCRisco.DataRegistroOrig
										.CodPessoa = rs!mteCodPessoa
										.TotalSet = True
										.MontaSet()
										If .Retorno = 0 Then
											bExTrabEpi = True
											While .Retorno = 0
												' Only equipment for which
												' CR_f77GetEquipamentoEpiEpc returns 1 is kept.
												' Entries are unique per factor and equipment code,
												' and a repeat overwrites the earlier slot.
												If Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, .CodEquipamento)) = 1 Then
													bExAmbEpi = False
													For i = 1 To UBound6(vSSTCodRiscoEpi, 1)
														If vSSTCodRisco(nPosTemp).vCodFatorRisco = vSSTCodRiscoEpi(i).vCodFatorRisco And .CodEquipamento = vSSTCodRiscoEpi(i).vCodEquipamento Then
															bExAmbEpi = True
															Exit For
														End If
													Next i
													If Not bExAmbEpi Then
														ReDim Preserve vSSTCodRiscoEpi(UBound6(vSSTCodRiscoEpi, 1) + 1)
														nPosExTrabEq = UBound6(vSSTCodRiscoEpi, 1)
													Else
														nPosExTrabEq = i
													End If
													vSSTCodRiscoEpi(nPosExTrabEq).vCodFatorRisco = vSSTCodRisco(nPosTemp).vCodFatorRisco
													vSSTCodRiscoEpi(nPosExTrabEq).vCodEquipamento = .CodEquipamento
													vSSTCodRiscoEpi(nPosExTrabEq).vtpEpiEpc = Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, .CodEquipamento))
													vSSTCodRiscoEpi(nPosExTrabEq).vcaEPI = .NroCaEpi
													vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi1 = .DescrEquipamento1
													vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi2 = .DescrEquipamento2
													vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi3 = .DescrEquipamento3
													vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi4 = .DescrEquipamento4
													If vSSTCodRiscoEpi(nPosExTrabEq).vtpEpiEpc = 1 Then
														' Requirement codes follow one pattern throughout: 1
														' becomes "S", 2 becomes "N", and anything else
														' becomes "".
														If .ESEficaciaEpiEpc = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI = "S"
														ElseIf .ESEficaciaEpiEpc = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI = ""
														End If
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI = ""
													End If
													If .ESReqEPIMedProtecao = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = "S"
													ElseIf .ESReqEPIMedProtecao = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = ""
													End If
													If .ESReqEPICodFuncionamento = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = "S"
													ElseIf .ESReqEPICodFuncionamento = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = ""
													End If
													If .ESReqEPIPrazoValidade = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = "S"
													ElseIf .ESReqEPIPrazoValidade = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = ""
													End If
													If .ESReqEPIPeriodoTroca = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = "S"
													ElseIf .ESReqEPIPeriodoTroca = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = ""
													End If
													If .ESReqEPIHigienizacao = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = "S"
													ElseIf .ESReqEPIHigienizacao = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = ""
													End If
													If .ESReqEPIUsoIninterrupto = 1 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = "S"
													ElseIf .ESReqEPIUsoIninterrupto = 2 Then
														vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = "N"
													Else
														vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = ""
													End If
													' The equipment fingerprint joins the four
													' description parts without a separator and puts "@"
													' between the other fields, matching the format
													' stored for the previous submission.
													sEpisAtual = sEpisAtual & vSSTCodRiscoEpi(nPosExTrabEq).vCodFatorRisco & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vCodEquipamento & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vcaEPI & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi1 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi2 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi3 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi4 & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto
												End If
												.LeProximo()
											End While
										End If
									End With
									' Environment-level equipment is matched by environment code
									' and the risk's original group and risk codes.
									If Not bExTrabEpi Then
										With oEsoSLCRiscoEpi
											.CodEmpresa = oEsoSLCRisco.CodEmpresa
											.CodAmbiente = oEsoSLCRisco.CodAmbiente
											.CodGrupoRisco = oEsoSLCRisco.CodGrupoRiscoOrig
											.CodRisco = oEsoSLCRisco.CodRiscoOrig
											.TotalSet = True
											.MontaSet()
											If oEsoSLCRiscoEpi.Retorno = 0 Then
												While oEsoSLCRiscoEpi.Retorno = 0
													If Val(oModObj.CR_f77GetEquipamentoEpiEpc(P_EmpEquip, .CodEquipamento)) = 1 Then
														bExAmbEpi = False
														For i = 1 To UBound6(vSSTCodRiscoEpi, 1)
															If vSSTCodRisco(nPosTemp).vCodFatorRisco = vSSTCodRiscoEpi(i).vCodFatorRisco And .CodEquipamento = vSSTCodRiscoEpi(i).vCodEquipamento Then
																bExAmbEpi = True
																Exit For
															End If
														Next i
														If Not bExAmbEpi Then
															ReDim Preserve vSSTCodRiscoEpi(UBound6(vSSTCodRiscoEpi, 1) + 1)
															nPosExTrabEq = UBound6(vSSTCodRiscoEpi, 1)
														Else
															nPosExTrabEq = i
														End If
														vSSTCodRiscoEpi(nPosExTrabEq).vCodFatorRisco = vSSTCodRisco(nPosTemp).vCodFatorRisco
														vSSTCodRiscoEpi(nPosExTrabEq).vCodEquipamento = oEsoSLCRiscoEpi.CodEquipamento
														' Here the equipment type and the EPI efficacy are
														' copied from the environment record rather than
														' derived from codes.
														vSSTCodRiscoEpi(nPosExTrabEq).vtpEpiEpc = oEsoSLCRiscoEpi.EStpEpiEpc
														vSSTCodRiscoEpi(nPosExTrabEq).vcaEPI = .NroCA
														vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi1 = .ESdscEpi1
														vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi2 = .ESdscEpi2
														vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi3 = .ESdscEpi3
														vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi4 = .ESdscEpi4
														vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI = oEsoSLCRiscoEpi.ESeficaciaEpi
														If oEsoSLCRiscoEpi.ESReqEPIMedProtecao = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPIMedProtecao = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao = ""
														End If
														If oEsoSLCRiscoEpi.ESReqEPICodFuncionamento = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPICodFuncionamento = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto = ""
														End If
														If oEsoSLCRiscoEpi.ESReqEPIPrazoValidade = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPIPrazoValidade = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid = ""
														End If
														If oEsoSLCRiscoEpi.ESReqEPIPeriodoTroca = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPIPeriodoTroca = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca = ""
														End If
														If oEsoSLCRiscoEpi.ESReqEPIHigienizacao = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPIHigienizacao = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao = ""
														End If
														If oEsoSLCRiscoEpi.ESReqEPIUsoIninterrupto = 1 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = "S"
														ElseIf oEsoSLCRiscoEpi.ESReqEPIUsoIninterrupto = 2 Then
															vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = "N"
														Else
															vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto = ""
														End If
														sEpisAtual = sEpisAtual & vSSTCodRiscoEpi(nPosExTrabEq).vCodFatorRisco & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vCodEquipamento & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vcaEPI & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi1 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi2 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi3 & vSSTCodRiscoEpi(nPosExTrabEq).vDscEpi4 & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vEficaciaEPI & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vMedProtecao & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vCondFuncto & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vPrzValid & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vPeriodicTroca & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vHigienizacao & "@" & vSSTCodRiscoEpi(nPosExTrabEq).vUsoIninterrupto
13705:
													End If
													.LeProximo()
13710:
												End While
											End If
										End With
									End If
								End If
								' Advancing the risk cursor ends the inner loop when Retorno
								' becomes nonzero. The outer Do then moves on to the next
								' environment.
								oEsoSLCRisco.LeProximo()
							End While
						Else
							GoTo semAmbiente
						End If
					Loop
					' The risks are rescanned against the interval. An elimination date inside it
					' adds to iTotEpc and sets dtTrocaFator and dtTroca to the latest such date.
					' Otherwise an original registration inside the interval adds to iTotReg and
					' moves dtTroca back if it is earlier. For example, one risk registered 05/03
					' followed by one eliminated 20/03 leaves dtTroca at 20/03.
					dtTroca = ""
					dtTrocaFator = ""
					iTotEpc = 0
					iTotReg = 0
					For nPosTemp = 1 To UBound6(vSSTCodRisco, 1)
						If IsDate6(vSSTCodRisco(nPosTemp).vDataEliminacaoRisco) Then
							If Format6(vSSTCodRisco(nPosTemp).vDataEliminacaoRisco, "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And Format6(vSSTCodRisco(nPosTemp).vDataEliminacaoRisco, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
								iTotEpc = iTotEpc + 1
								If dtTrocaFator = "" Then
									dtTrocaFator = vSSTCodRisco(nPosTemp).vDataEliminacaoRisco
									dtTroca = dtTrocaFator
								Else
									If Format6(vSSTCodRisco(nPosTemp).vDataEliminacaoRisco, "yyyy/mm/dd") > Format6(dtTrocaFator, "yyyy/mm/dd") Then
										dtTrocaFator = vSSTCodRisco(nPosTemp).vDataEliminacaoRisco
										dtTroca = dtTrocaFator
									End If
								End If
							End If
						ElseIf Format6(vSSTCodRisco(nPosTemp).vDataRegistroOrig, "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And Format6(vSSTCodRisco(nPosTemp).vDataRegistroOrig, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
							iTotReg = iTotReg + 1
							If dtTroca = "" Then
								dtTroca = vSSTCodRisco(nPosTemp).vDataRegistroOrig
							Else
								If Format6(vSSTCodRisco(nPosTemp).vDataRegistroOrig, "yyyy/mm/dd") < Format6(dtTroca, "yyyy/mm/dd") Then
									dtTroca = vSSTCodRisco(nPosTemp).vDataRegistroOrig
								End If
							End If
						End If
						' After the scan every risk's registration date becomes the worker's
						' common condition start.
						vSSTCodRisco(nPosTemp).vDataRegistro = dtIniCondicao
					Next nPosTemp
					'     Verificando se deve gerar ou não
					If nInformar = 2 Then
						' A worker who already has a submission is skipped when the activity, risk
						' and equipment fingerprints all match the previous ones and no risk was
						' eliminated inside the interval.
						If sAtivAtual = sAtivAnt And sRiscosAtual = sRiscosAnt And sEpisAtual = sEpisAnt And iTotEpc = 0 Then
							nInformar = 0
						End If
					End If
					If nInformar = 1 Or nInformar = 2 Then
						'     Grava Ambiente
						With oEsoCnAmTr
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oFilial.CodEmpresa
							.NroFilial = oFilial.NroFilial
							.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
							.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
							.CodPessoa = rs!mteNroMatrExterno
							.chvIdentificacao = rs!mteCodPessoa
							' Matricula source: 1 uses the external number, 2 the registry number,
							' 3 the company code followed by the person code padded to 12 digits,
							' and any other value comes from CR_f77GetMatrESocial. Every child
							' record repeats the same choice, so all of them share one key.
							If iTipoMatricula = 1 Then
								.matricula = rs!mteNroMatrExterno
							ElseIf iTipoMatricula = 2 Then
								.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
							ElseIf iTipoMatricula = 3 Then
								.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
							Else
								.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
							End If
							.ESTipoCategoria = 0 & rs!tppESTipoCategoria
							.ESTipoVinculo = rs!tppESTipoVinculo
							.DtInicioIntervGeracao = txeDataInicial.FormattedText
							.DtFinalIntervGeracao = txeDataFinal.FormattedText
							.DtGeracao = txeDataFinal.FormattedText
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = "S-2240"
							.tpAmb = iIdentifAmbiente
							.procEmi = 1
							.verProc = "Humanus_" & HSIS.VERSAO
							.tpInscricao = Val(sTipoEmpresa)
							' nrInscricao is built from the inscription type, the legal nature and
							' the number loaded from the responsible branch.
							.nrInscricao = ESO_NrInsc_NatJur(ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
							.nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
							.codCateg = F_LEGAIS.oCadPes.CR_PFUESCodCateg
							.CodAmbiente = "0"
							' A first submission starts at the earliest computed condition date. A
							' changed one starts at dtTroca when a date was found, otherwise at
							' the initial date of the interval.
							If nInformar = 1 Then
								.dtIniCondicao = dtIniCondicao
							ElseIf nInformar = 2 Then
								.dtIniCondicao = If(IsDate6(dtTroca), dtTroca, txeDataInicial.FormattedText)
							End If
							' A rectification (indicator 2 with the old receipt) is produced only
							' when opRet_001 is checked and a previous receipt exists. Every other
							' case is indicator 1 with no receipt.
							If opRet_001.Value Then
								If sReciboAnt <> "" Then
									.indRetificacao = 2
									.nrRecibo = sReciboAnt
								Else
									.indRetificacao = 1
									.nrRecibo = ""
								End If
							Else
								.indRetificacao = 1
								.nrRecibo = ""
							End If
							.nrReciboRetorno = ""
							' ExcluiVinc and BuscaChave run before idEvento is computed and before
							' Salva. nTotGerados counts only these header records.
							.ExcluiVinc()
							.BuscaChave()
							.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
							.nrReciboRetorno = ""
							nTotGerados = nTotGerados + 1
							.Salva(1)
						End With
						'    Atividades do Ambiente
						With oEsoCnAmTrAtiv
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oFilial.CodEmpresa
							.NroFilial = oFilial.NroFilial
							.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
							.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
							.CodPessoa = rs!mteNroMatrExterno
							.chvIdentificacao = rs!mteCodPessoa
							If iTipoMatricula = 1 Then
								.matricula = rs!mteNroMatrExterno
							ElseIf iTipoMatricula = 2 Then
								.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
							ElseIf iTipoMatricula = 3 Then
								.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
							Else
								.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
							End If
							' Each environment gets one activity record with nroSeql 1. The
							' description is split into four 250-character slices: a 600-character
							' text fills slices 1–250, 251–500 and 501–600, and leaves the fourth
							' empty.
							For i = 1 To UBound6(vSSTAmb, 1)
								.CodAmbiente = vSSTAmb(i).CodAmbiente
								.nroSeql = 1
								.dscAtivDes = Mid(vSSTAmb(i).DescrAtiv, 1, 250)
								.dscAtivDes1 = Mid(vSSTAmb(i).DescrAtiv, 251, 250)
								.dscAtivDes2 = Mid(vSSTAmb(i).DescrAtiv, 501, 250)
								.dscAtivDes3 = Mid(vSSTAmb(i).DescrAtiv, 751, 250)
								.BuscaChave()
								.Salva(1)
								With oEsoCnAmTrAtivCdAt
									.DataGeracao = DataGeracao
									.HoraGeracao = HoraGeracao
									.CodEmpresa = oFilial.CodEmpresa
									.NroFilial = oFilial.NroFilial
									.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
									.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
									.CodPessoa = rs!mteNroMatrExterno
									.chvIdentificacao = rs!mteCodPessoa
									If iTipoMatricula = 1 Then
										.matricula = rs!mteNroMatrExterno
									ElseIf iTipoMatricula = 2 Then
										.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
									ElseIf iTipoMatricula = 3 Then
										.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
									Else
										.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
									End If
									' Only activity codes gathered under the same environment code
									' are saved beneath that environment.
									If UBound6(vSSTAmbCodAtiv, 1) <> -1 Then
										For i2 = 1 To UBound6(vSSTAmbCodAtiv, 1)
											If vSSTAmbCodAtiv(i2).CodAmbiente = vSSTAmb(i).CodAmbiente Then
												.CodAmbiente = vSSTAmbCodAtiv(i2).CodAmbiente
												.codAtiv = vSSTAmbCodAtiv(i2).CodAtivAmb
												.BuscaChave()
												.Salva(1)
											End If
										Next i2
									End If
14530:
14535:
14540:
14545:
14550:
14555:
								End With
							Next i
						End With
						'     Grava Risco p/Ambiente
						With oEsoCnAMTrRisco
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oFilial.CodEmpresa
							.NroFilial = oFilial.NroFilial
							.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
							.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
							.CodPessoa = rs!mteNroMatrExterno
							.chvIdentificacao = rs!mteCodPessoa
							If iTipoMatricula = 1 Then
								.matricula = rs!mteNroMatrExterno
							ElseIf iTipoMatricula = 2 Then
								.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
							ElseIf iTipoMatricula = 3 Then
								.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
							Else
								.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
							End If
							.CodAmbiente = "0"
							' And binds tighter than Or here. A risk is saved when it has no
							' elimination date, or when its elimination falls on or after the
							' final date. Risks eliminated earlier in the interval are left out.
							For i = 1 To UBound6(vSSTCodRisco, 1)
								If Not IsDate6(vSSTCodRisco(i).vDataEliminacaoRisco) Or IsDate6(vSSTCodRisco(i).vDataEliminacaoRisco) And Format6(vSSTCodRisco(i).vDataEliminacaoRisco, "yyyy/mm/dd") >= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
									.CodGrupoRisco = vSSTCodRisco(i).vCodGrupoRisco
									.CodRisco = vSSTCodRisco(i).vCodRisco
									.codAgente = vSSTCodRisco(i).vCodFatorRisco
									.tpAval = vSSTCodRisco(i).vtpaval
									.intensidConcentracao = vSSTCodRisco(i).vIntConc
									.limTolerancia = vSSTCodRisco(i).vlimTolerancia
									.unMed = vSSTCodRisco(i).vunMed
									' Measurement technique text is passed through
									' ESO_Valida_Texto with a limit of 40.
									.tecMedicao = ESO_Valida_Texto(vSSTCodRisco(i).vTecMedicao, 40)
									.insalubridade = vSSTCodRisco(i).vinsalubridade
									.periculosidade = vSSTCodRisco(i).vpericulosidade
									.aposentEsp = vSSTCodRisco(i).vaposentEsp
									.utilizacaoEPC = vSSTCodRisco(i).vUtilizaEPC
									.eficaciaEpc = vSSTCodRisco(i).vEficaciaEPC
									.utilizacaoEPI = vSSTCodRisco(i).vUtilizaEPI
									.dscFatRisc1 = Mid(vSSTCodRisco(i).vdscFatRisc, 1, 250)
									.dscFatRisc2 = Mid(vSSTCodRisco(i).vdscFatRisc, 251, 250)
									.dscFatRisc3 = Mid(vSSTCodRisco(i).vdscFatRisc, 501, 250)
									' The fourth slice is limited to 249 characters, matching the
									' truncation applied when the description was built.
									.dscFatRisc4 = Mid(vSSTCodRisco(i).vdscFatRisc, 751, 249)
14750:                              .BuscaChave()
									.Salva(1)
									With oEsoCnAMTrEpi
										.DataGeracao = DataGeracao
										.HoraGeracao = HoraGeracao
										.CodEmpresa = oFilial.CodEmpresa
										.NroFilial = oFilial.NroFilial
										.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
										.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
										.CodPessoa = rs!mteNroMatrExterno
										.chvIdentificacao = rs!mteCodPessoa
										If iTipoMatricula = 1 Then
											.matricula = rs!mteNroMatrExterno
										ElseIf iTipoMatricula = 2 Then
											.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
										ElseIf iTipoMatricula = 3 Then
											.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
										Else
											.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
										End If
										.CodAmbiente = "0"
										' The equipment records saved under a risk are those whose
										' factor code matches it, with the environment fixed at
										' "0".
										For i2 = 1 To UBound6(vSSTCodRiscoEpi, 1)
											If vSSTCodRiscoEpi(i2).vCodFatorRisco = vSSTCodRisco(i).vCodFatorRisco Then
												.CodGrupoRisco = vSSTCodRisco(i).vCodGrupoRisco
												.CodRisco = vSSTCodRisco(i).vCodRisco
												.codAgente = vSSTCodRiscoEpi(i2).vCodFatorRisco
												.caEPI = vSSTCodRiscoEpi(i2).vcaEPI
												.dscEpi1 = vSSTCodRiscoEpi(i2).vDscEpi1
												.dscEpi2 = vSSTCodRiscoEpi(i2).vDscEpi2
												.dscEpi3 = vSSTCodRiscoEpi(i2).vDscEpi3
												.dscEpi4 = vSSTCodRiscoEpi(i2).vDscEpi4
												.CodEquipamento = vSSTCodRiscoEpi(i2).vCodEquipamento
												.tpEpiEpc = vSSTCodRiscoEpi(i2).vtpEpiEpc
												.eficaciaEPI = vSSTCodRiscoEpi(i2).vEficaciaEPI
												.medProtecao = vSSTCodRiscoEpi(i2).vMedProtecao
												.condFuncionamento = vSSTCodRiscoEpi(i2).vCondFuncto
												.prazoValidade = vSSTCodRiscoEpi(i2).vPrzValid
												.periodicTroca = vSSTCodRiscoEpi(i2).vPeriodicTroca
												.higienizacao = vSSTCodRiscoEpi(i2).vHigienizacao
												.usoIninterrupto = vSSTCodRiscoEpi(i2).vUsoIninterrupto
												.BuscaChave()
												.Salva(1)
											End If
										Next i2
									End With
								End If
							Next i
						End With
						' The responsible-person record gets its key fields once. Each qualifying
						' responsible person below then fills the rest and is saved with its own
						' sequence number.
						With oEsoCnAMTrResp
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oFilial.CodEmpresa
							.NroFilial = oFilial.NroFilial
							.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
							.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
							.CodPessoa = rs!mteNroMatrExterno
							.chvIdentificacao = rs!mteCodPessoa
							If iTipoMatricula = 1 Then
								.matricula = rs!mteNroMatrExterno
							ElseIf iTipoMatricula = 2 Then
								.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
							ElseIf iTipoMatricula = 3 Then
								.matricula = oFilial.CodEmpresa & Format6(rs!mteCodPessoa, "000000000000")
							Else
								.matricula = oModObj.CR_f77GetMatrESocial(rs!mteCodPessoa)
							End If
							.CodAmbiente = "0"
						End With
						'     Obtendo os responsáveis pelo registro ambiental
						With oSauCadResp
							.CodEmpresa = HSIS.CodEmpresa
							' Responsible persons of type 1 are read for the whole company. Only
							' those in the worker's branch, with Habilitado 0 and a start date on
							' or before the final date, are saved.
							.TipoResponsavel = 1
							.TotalSet = True
							.MontaSet()
							nSeqResp = 0
							While .Retorno = 0
								If .NroFilial = oEsoCnAmTr.NroFilial And .Habilitado = 0 Then
									If Format6(oSauCadResp.DataInicio, "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd") Then
										oEsoCnAMTrResp.cpfResp = oSauCadResp.CPF
										oEsoCnAMTrResp.nisRespRegAmb = oSauCadResp.NIT
										oEsoCnAMTrResp.nmResp = oSauCadResp.NomeResponsavel
										' Professional type 3 is sent as 9, type 2 as 4, and any
										' other type as it is. Only type 9 carries a descriptive
										' text.
										oEsoCnAMTrResp.ideOC = If(oSauCadResp.TpProfis = 3, 9, If(oSauCadResp.TpProfis = 2, 4, oSauCadResp.TpProfis))
										If oEsoCnAMTrResp.ideOC = 9 Then
											oEsoCnAMTrResp.dscOC = oSauCadResp.dscOC
										Else
											oEsoCnAMTrResp.dscOC = ""
										End If
										oEsoCnAMTrResp.nrOcRegAmb = oSauCadResp.CRMCREA
										oEsoCnAMTrResp.ufOcRegAmb = oSauCadResp.UfOC
										' The branch's observation record with sequence 0 is read
										' again for each responsible person. If it is missing, the
										' ergonomic and observation fields are blanked so values
										' from an earlier record do not carry over.
										With oSauRegAmbObs
											.CodEmpresa = HSIS.CodEmpresa
											.NroFilial = oEsoCnAmTr.NroFilial
											.NroSeql = 0
											.TotalSet = False
											.MontaSet()
											If .Retorno = 0 Then
												oEsoCnAMTrResp.metErg1 = .metErg1
												oEsoCnAMTrResp.metErg2 = .metErg2
												oEsoCnAMTrResp.metErg3 = .metErg3
												oEsoCnAMTrResp.metErg4 = .metErg4
												oEsoCnAMTrResp.observacao1 = .Obs1
												oEsoCnAMTrResp.observacao2 = .Obs2
												oEsoCnAMTrResp.observacao3 = .Obs3
												oEsoCnAMTrResp.Observacao4 = .Obs4
											Else
												oEsoCnAMTrResp.metErg1 = ""
												oEsoCnAMTrResp.metErg2 = ""
												oEsoCnAMTrResp.metErg3 = ""
												oEsoCnAMTrResp.metErg4 = ""
												oEsoCnAMTrResp.observacao1 = ""
												oEsoCnAMTrResp.observacao2 = ""
												oEsoCnAMTrResp.observacao3 = ""
												oEsoCnAMTrResp.Observacao4 = ""
											End If
										End With
										' Sequence numbers restart at 1 for each worker and
										' increase for each responsible person saved.
										nSeqResp = nSeqResp + 1
										oEsoCnAMTrResp.nroSeql = nSeqResp
										oEsoCnAMTrResp.BuscaChave()
										oEsoCnAMTrResp.Salva(1)
									End If
								End If
								.LeProximo()
							End While
						End With
					End If
					' Jumps over the semAmbiente handling so a normally processed worker goes
					' straight to the cursor advance.
					GoTo proximoReg
semAmbiente:
					' When the application path ends in "\PRJ", a worker without an environment is
					' skipped silently. Otherwise the message is shown and the whole run stops at
					' saidaFinal without showing the summary.
					If VB.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then GoTo proximoReg
					MsgBox6("Colaborador sem ambiente criado no mapa de riscos! " & rs!mteNroMatrExterno & "-" & rs!mteNomeExtenso & " (Cód.Pessoa: " & rs!mteCodPessoa & ")", MsgBoxStyle.Critical, "Crítica  Cód.Ambiente: " & sLotacao)
					GoTo saidaFinal
proximoReg:
					' The history recordset is closed and released for each worker, so the next
					' worker's environment loop starts with a fresh query.
					If Not rs2 Is Nothing Then
						rs2.Close()
						rs2 = Nothing
					End If
					rs.MoveNext()
				Loop
			End If
			' Progress is set after each branch: with four branches, the third one finished shows
			' 3 × 25 = 75.
			vPercent = vPercent + 1
			oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
			oProgresso.CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
			oProgresso.CR_SetProgresso("Condições Ambientais de Trabalho - Fatores de Risco (S-2240)...", CShort(vPercent * vNroLoop))
			' When specific workers were chosen and all of them have been processed, progress
			' jumps to 100 and the branch loop stops. With no selection UBound6 is 0, so this
			' never triggers.
			If RegSelect <> 0 And RegSelect = UBound6(nTrabs, 1) Then
				oProgresso.CR_iTituloJanela = "Condições Ambientais de Trabalho - Fatores de Risco (S-2240)"
				oProgresso.CR_SetProgresso("Condições Ambientais de Trabalho - Fatores de Risco (S-2240)...", 100)
				Exit While
			End If
			oFilial.LeProximo()
			DoEvents6()
		End While
		'     Preenchendo o ano e mês de competência do evento
		txeCompet.Text = ""
		' The competence is year and month of the initial date, e.g. 05/03/2024 gives "202403".
		txeCompet.Text = CStr(Year(txeDataInicial.FormattedText)) & Format6(Month(txeDataInicial.FormattedText), "0#")
		'     Finalização do arquivo texto
		If nTotGerados <> 0 Then
			oResumo.CR_GravaTexto("Geração " & DataGeracao & " - " & HoraGeracao)
			oResumo.CR_GravaTexto(" ")
		End If
		' Both total lines report the same counter, the number of header records written.
		oResumo.CR_GravaTexto("Total de Registros S-2240...................: " & nTotGerados)
		oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & nTotGerados)
		oResumo.CR_GravaTexto(" ")
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
		'     Exibe o resumo
		oResumo.CR_ExibeResumo(True)
		If hFileOut <> 0 Then FileClose6(hFileOut)
		oResumo = Nothing
' Reached on normal completion, early aborts and errors. It re-enables the button, closes the
' progress window and restores the mouse pointer.
saidaFinal:
		cmdAtualizacao.Enabled = True
		Call oProgresso.CR_Termina()
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
vendaerro:
		' Erl() gives the last numeric label executed, so the message shows roughly which region
		' of the method failed.
		nRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Condições Ambientais de Trabalho - Fatores de Risco (S-2240) lin.: " & Erl(), 0)
		' Resume saidaFinal clears the error state and sends control to the shared cleanup.
		Resume saidaFinal
		Resume
	End Sub

End Class
