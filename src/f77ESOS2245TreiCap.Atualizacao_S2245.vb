' Builds S-2245 training and capacitation records for the eSocial export from the records of three
' sources, after checking privileges, a pending prior event and the user's filters. Four list
' boxes supply optional filters, and two date fields bound a window that must fall inside one
' month. Company and branch parameters are loaded once into form-level fields such as
' sTipoEmpresa, sNrInEmpresa, sNatJuridica, iIdentifAmbiente and iTipoMatricula, which the per-row
' code then reads. For each source kind the code walks every branch, queries that branch's rows
' and fills the shared oEsoS2245 object. It saves a record only when its key is new, and then adds
' instructor rows through oEsoS2245Prof. oProgresso reports progress, oResumo collects the summary
' log, and every path that reaches the Sai label restores the button, progress window and cursor.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS2245TreiCap
	Inherits VB6Form
	
	''' <summary>
	''' Input failures (privilege, dates, competence) leave with Exit Sub before the hourglass, the
	''' progress window or the button change, so they need no cleanup; later failures jump to Sai
	''' instead.
	''' </summary>
	Private Sub Atualizacao_S2245()
		
		Dim Arquivo As Short
		Dim Cont1 As Short
		Dim Cont2 As Short
		Dim rsTab As ADODB.Recordset
		Dim Sql As String
		Dim FrasePadrao As Object
		Dim iUltDia As Short
		
		Dim DataGeracao As Date
		Dim HoraGeracao As String
		Dim TotSegur As Integer
		
		Dim identificador As Short
		Dim sNrRecibo As String
		
		' ContProc counts branches finished in the current pass, NumProc is the branch count and
		' Porcentagem the percentage each branch adds; all three are reset for each of the three
		' passes, so the bar restarts per source.
		Dim ContProc As Integer
		Dim NumProc As Integer
		Dim Porcentagem As Double
		
		Dim bRetificacao As Boolean
		
		' These arrays are used from index 1 upward; slot 0 is only a placeholder, so UBound6
		' equals the number of selected items and the filter loops start at 1.
		Dim Empregado() As Short
		Dim Lotacao() As String
		Dim EstabCli() As String
		Dim Ano As Short
		Dim Mes As Short
		
		' lFilSel is reused as the fill counter for each of the four lists and is reset before
		' each one.
		Dim lFilCount As Short
		Dim lFilSel As Short
		
		' iNroBas picks the source for a pass: it decides the SELECT, the date column checked, the
		' columns copied and how instructors are found.
		Dim iNroBas As Short
		Dim iNroBasAux As Short
		
		' Any runtime error goes to L6, which shows it and resumes at Sai so the recordset, button
		' and progress window are still restored.
		On Error GoTo L6
		
		' Without the include privilege the method returns silently before touching any state.
		If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIncluir, 0) Then
			Exit Sub
		End If
		
		' A True result from the prior-event check stops the run through Sai, which ends the
		' progress window and re-enables the button.
		If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-2245") Then GoTo Sai
		
		If Arquivo Then VB6FileMethods.FileClose6(Arquivo)
		
		' A fresh summary manager is created on every run, so lines from a previous run are not
		' carried over.
		oResumo = Nothing
		oResumo = New CRResMgr80.CRGerenciadorResumos
		
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S2245_"
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeFixoEstacao
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-2245"
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today)
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			' The station number is left-padded to four digits; for station 7, Right("0000" & 7,
			' 4) gives "0007" and the logged name is Log_S2245_0007.txt.
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2245_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("-------------------------------------------------------------------------------------" & "---------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		'UPGRADE_WARNING: Lower bound of array Empregado was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
		ReDim Preserve Empregado(0)
		
		
		' With nothing selected, Empregado keeps only its placeholder slot, and the matching
		' filter block later is skipped because it tests SelCount again.
		If lstDados(0).SelCount > 0 Then
			
			lFilSel = 0
			For lFilCount = 0 To lstDados(0).ListCount - 1
				
				If lstDados(0).Selected(lFilCount) Then
					lFilSel = lFilSel + 1
					
					'UPGRADE_WARNING: Lower bound of array Empregado was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
					ReDim Preserve Empregado(lFilSel)
					' The code is the text before the first hyphen: "12 - Name" gives Left = "12
					' ", Trim gives "12", Val gives 12. An item with no hyphen yields a length of
					' -1, which raises an error and lands in L6.
					Empregado(lFilSel) = Val(Trim(VB.Left(lstDados(0).List(lFilCount), InStr(lstDados(0).List(lFilCount), "-") - 1)))
					
				End If
				
			Next lFilCount
			
		End If
		
		'UPGRADE_WARNING: Lower bound of array Lotacao was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
		ReDim Preserve Lotacao(0)
		
		
		If lstDados(1).SelCount > 0 Then
			
			lFilSel = 0
			For lFilCount = 0 To lstDados(1).ListCount - 1
				
				If lstDados(1).Selected(lFilCount) Then
					lFilSel = lFilSel + 1
					
					'UPGRADE_WARNING: Lower bound of array Lotacao was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
					ReDim Preserve Lotacao(lFilSel)
					' Lotacao keeps the code as text rather than passing it through Val, so "001 -
					' Sector" stays "001" with its leading zeros.
					Lotacao(lFilSel) = Trim(VB.Left(lstDados(1).List(lFilCount), InStr(lstDados(1).List(lFilCount), "-") - 1))
					
				End If
				
			Next lFilCount
			
		End If
		
		'UPGRADE_WARNING: Lower bound of array EstabCli was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
		ReDim Preserve EstabCli(0)
		
		
		' When the user selects nothing here, the Else branch takes every item, so EstabCli always
		' holds the whole list or the chosen subset.
		If lstDados(2).SelCount > 0 Then
			
			lFilSel = 0
			For lFilCount = 0 To lstDados(2).ListCount - 1
				
				If lstDados(2).Selected(lFilCount) Then
					lFilSel = lFilSel + 1
					
					'UPGRADE_WARNING: Lower bound of array EstabCli was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
					ReDim Preserve EstabCli(lFilSel)
					EstabCli(lFilSel) = Trim(VB.Left(lstDados(2).List(lFilCount), InStr(lstDados(2).List(lFilCount), "-") - 1))
					
				End If
				
			Next lFilCount
			
		Else
			
			lFilSel = 0
			For lFilCount = 0 To lstDados(2).ListCount - 1
				
				lFilSel = lFilSel + 1
				'UPGRADE_WARNING: Lower bound of array EstabCli was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
				ReDim Preserve EstabCli(lFilSel)
				' The same hyphen rule as above applies: the text before the first hyphen,
				' trimmed.
				EstabCli(lFilSel) = Trim(VB.Left(lstDados(2).List(lFilCount), InStr(lstDados(2).List(lFilCount), "-") - 1))
				
			Next lFilCount
			
		End If
		
		'UPGRADE_WARNING: Lower bound of array aAmbiente was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
		Dim aAmbiente() As Integer
		' aAmbiente holds numbers read from the end of each selected item of the fourth list.
		ReDim Preserve aAmbiente(0)
		
		
		If lstDados(3).SelCount > 0 Then
			
			lFilSel = 0
			For lFilCount = 0 To lstDados(3).ListCount - 1
				
				If lstDados(3).Selected(lFilCount) Then
					lFilSel = lFilSel + 1
					
					'UPGRADE_WARNING: Lower bound of array aAmbiente was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BB7-022D-4EFC-814E-71B0B087FE22"'
					ReDim Preserve aAmbiente(lFilSel)
					' Only the last 10 characters of the item are read, and Val stops at the first
					' non-digit; an item ending in "0000001234" yields 1234.
					aAmbiente(lFilSel) = Val(VB.Right(lstDados(3).List(lFilCount), 10))
					
				End If
				
			Next lFilCount
			
		End If
		
		' Both dates must parse before any work starts; the message is shown, focus goes back to
		' the bad field and the method exits.
		If Not VB6Methods.IsDate6(txeDataInicial.FormattedText) Then
			
			Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
			Call txeDataInicial.SetFocus()
			Exit Sub
			
		End If
		
		If Not VB6Methods.IsDate6(txeDataFinal.FormattedText) Then
			
			Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
			Call txeDataFinal.SetFocus()
			Exit Sub
			
		End If
		
		' A negative day difference means the final date comes before the initial one.
		If VB6VariantMethods.DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
			
			Call CR77Lib.oErr.CR_Msg(238, 16, "Crítica")
			Call txeDataInicial.SetFocus()
			Exit Sub
			
		End If
		
		' Both dates must share month and year: 15/03 to 02/04 is rejected even though it is
		' ordered, because the run covers a single month.
		If Not (Month(txeDataInicial.FormattedText) = Month(txeDataFinal.FormattedText)) Or Not (Year(txeDataInicial.FormattedText) = Year(txeDataFinal.FormattedText)) Then
			
			VB6Methods.MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
			
		End If
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Dim nContagem As Double
		
		' This busy-waits until the timer is more than one second past its start value, or wraps
		' at midnight. Because HoraGeracao has one-second resolution, two runs started in the same
		' second would otherwise share the same generation stamp.
		nContagem = VB6Methods.Timer6()
		Do Until VB6Methods.Timer6() > nContagem + 1 Or VB6Methods.Timer6() < nContagem
		Loop
		
		' DataGeracao and HoraGeracao form the generation stamp of this run; every main record and
		' every instructor row saved below carries the same pair, which ties the instructor rows
		' to their parent.
		DataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")
		HoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
		
		' TotSegur counts only newly saved main records; instructor rows are not counted.
		TotSegur = 0
		
		'UPGRADE_WARNING: Couldn't resolve default property of object FrasePadrao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FrasePadrao = txeDataFinal.FormattedText
		'UPGRADE_WARNING: Couldn't resolve default property of object FrasePadrao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Ano = Year(FrasePadrao)
		' Ano and Mes come from the final date, which the check above forces into the same month
		' as the initial date.
		Mes = Month(FrasePadrao)
		
		iUltDia = CR77Lib.oLib.CR_fUltimoDiaMes(Mes, Ano)
		
		'UPGRADE_WARNING: Couldn't resolve default property of object FrasePadrao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object FrasePadrao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		FrasePadrao = VB6Methods.Format6(VB6Methods.Format6(iUltDia, "0#") & "/" & VB6Methods.Format6(Mes, "0#") & "/" & Ano, "dd/mm/yyyy") 'Actdtv - 10726
		
		' The progress window cannot be interrupted, so the run goes through every pass and branch
		' once started.
		With oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = False
			.CR_iTituloJanela = "Atestado de Saúde Ocupacional (S-2245)"
			.CR_iTituloProcesso = "Processando..."
			
			identificador = .CR_SetProgresso("", 0)
		End With
		
		' CR_Retorno being truthy after the company lookup aborts the run; sTipoEmpresa decides
		' below which number identifies the employer.
		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa
			.CR_TotalSet = False
			
			Call .CR_BuscaEmpresas()
			If .CR_Retorno Then GoTo Sai
			
			sTipoEmpresa = .CR_TipoEmpresa
		End With
		
		' The responsible branch comes from company eSocial parameter 1; Val turns empty or
		' non-numeric text into 0, which aborts with a message.
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		With oFilial
			If iFilialResp = 0 Then
				VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
				GoTo Sai
			End If
			
			
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = iFilialResp
			.Habilitado = eStatus.Todos
			
			.TotalSet = False
			Call .MontaSet()
			' Type 1 takes CGCCompleto and any other type takes CPFNumero; when the branch is not
			' found, sNrInEmpresa keeps whatever value the form field already had.
			If .Retorno = 0 Then
				If Val(sTipoEmpresa) = 1 Then
					sNrInEmpresa = .CGCCompleto
				Else
					sNrInEmpresa = .CPFNumero
				End If
				
			End If
		End With
		
		With oParFil
			.FilCodEmpresa = oFilial.CodEmpresa
			.FilNroFilial = oFilial.NroFilial
			' Branch parameter 3 of the responsible branch goes to dtIniValidade, only when it
			' exists.
			.FilNroSequencial = 3
			
			.MontaSet()
			
			If .Retorno = 0 Then dtIniValidade = .FilConteudoParam
		End With
		'-----------------------------------
		With oParFil
			.FilCodEmpresa = HSIS.CodEmpresa
			.FilNroFilial = iFilialResp
			' Branch parameter 20 supplies the legal nature that feeds nrInscricao for each
			' record.
			.FilNroSequencial = 20
			
			.MontaSet()
			If .Retorno = 0 Then sNatJuridica = .FilConteudoParam
		End With
		'-----------------------------------
		
		'07/01/2020: SCO-959 - Inclusão de parametro 630 de filiais - identificação do ambiente
		With oParFil
			.FilCodEmpresa = HSIS.CodEmpresa
			.FilNroFilial = iFilialResp
			.FilNroSequencial = 630
			
			' Branch parameter 630 is required; without it the run stops. Its value goes to every
			' record's tpAmb and decides the registration check below.
			.MontaSet()
			If .Retorno = 0 Then
				iIdentifAmbiente = .FilConteudoParam
			Else
				VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
				GoTo Sai
			End If
		End With
		
		With oParGlo
			' Global parameter 1 chooses how each record's matricula is built.
			.GloNroSequencial = 1
			.TotalSet = False
			.MontaSet()
			If .Retorno = 0 Then iTipoMatricula = Val(.GloConteudoParam)
		End With
		
		' The button stays disabled for the whole run and is re-enabled at Sai.
		cmdAtualizacao.Enabled = False
		
		
		' Each pass handles one source kind over all branches, so a person can get records from
		' more than one pass.
		For iNroBas = 1 To 3
			'********************************************************************************************************************************************
			'********************************************************************************************************************************************
			'                                                               INICIO DO LOOP DO NROBAS
			'********************************************************************************************************************************************
			'********************************************************************************************************************************************
			
			iNroBasAux = iNroBas
			
			With oFilial
				.CodEmpresa = HSIS.CodEmpresa
				.Habilitado = eStatus.Todos
				.TotalSet = True
				' This first walk of the branch set only counts rows so the progress step can be
				' sized; e.g. 4 branches give Porcentagem = 25.
				.MontaSet()
				
				NumProc = 0
				
				Do Until .Retorno
					NumProc = NumProc + 1
					.LeProximo()
				Loop
				
				' The division is guarded so an empty branch set does not divide by zero.
				If NumProc Then
					Porcentagem = 100 / NumProc
					ContProc = 0
				End If
				
				.CodEmpresa = HSIS.CodEmpresa
				.Habilitado = eStatus.Todos
				.TotalSet = True
				' MontaSet runs again because the counting walk used up the set; the real loop
				' starts from the first branch.
				.MontaSet()
				'' NroBas 1 - Treinamentos
				'' NroBas 2 -  Cursos
				'' NroBas 3 -  Treinamentos de Normas Regulamentadoras
				Do Until .Retorno
					
					' All three queries share the same person joins and base filters (this company
					' and branch, mteCandidato 0, mteUltSituacao not '3', a training code
					' present); no date filter goes into SQL, because the date window is checked
					' per row below.
					If iNroBas = 1 Then
						'1=Relatorio para TREINAMENTOS
						Sql = ""
						Sql = Sql & " SELECT *"
						Sql = Sql & " FROM ((((((CRL_TREINAMENTO CRL_TREINAMENTO"
						Sql = Sql & " INNER JOIN TRN_EVENTO TRN_EVENTO ON CRL_TREINAMENTO.CodEmpresa = TRN_EVENTO.eveCodEmpresa AND CRL_TREINAMENTO.CodEvento = TRN_EVENTO.eveCodEvento AND CRL_TREINAMENTO.CodCurso = TRN_EVENTO.eveCodCurso)"
						Sql = Sql & " INNER JOIN TRN_CURSO TRN_CURSO ON TRN_EVENTO.eveCodEmpresa = TRN_CURSO.crsCodEmpresa AND TRN_EVENTO.eveCodCurso = TRN_CURSO.crsCodCurso)"
						Sql = Sql & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON MATRICULA_EXTERNA.mteCodPessoa = CRL_TREINAMENTO.CodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_FUNC PESSOA_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_PESS PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
						Sql = Sql & " INNER JOIN TIPO_PESSOA TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
						
						' Single quotes are doubled before text values are placed inside quoted
						' SQL literals.
						Sql = Sql & " WHERE MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
						' Events are matched on the company in P_EmpCurso, which can differ from
						' the employee's company in .CodEmpresa.
						Sql = Sql & " AND TRN_EVENTO.eveCodEmpresa = '" & Replace(P_EmpCurso, "'", "''") & "'"  ''Actdtv 11424
						Sql = Sql & " AND MATRICULA_EXTERNA.mteNroFilial = " & .NroFilial
						Sql = Sql & " AND MATRICULA_EXTERNA.mteCandidato = 0"
						Sql = Sql & " AND MATRICULA_EXTERNA.mteUltSituacao <> '3'"
						Sql = Sql & " AND TRN_CURSO.crscodTreiCap Is Not Null "
						' The empty-string test on the code is added only when HSIS.BDClasse is
						' not 1.
						If HSIS.BDClasse <> 1 Then Sql = Sql & " AND TRN_CURSO.crscodTreiCap <> ''"
					ElseIf iNroBas = 2 Then
						Sql = ""
						Sql = Sql & " SELECT *"
						Sql = Sql & " FROM ((((CRL_CURSO CRL_CURSO"
						Sql = Sql & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON CRL_CURSO.CodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_FUNC PESSOA_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_PESS PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
						Sql = Sql & " INNER JOIN TIPO_PESSOA TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
						
						Sql = Sql & " WHERE MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
						Sql = Sql & " AND MATRICULA_EXTERNA.mteNroFilial = " & .NroFilial
						Sql = Sql & " AND MATRICULA_EXTERNA.mteCandidato = 0"
						Sql = Sql & " AND MATRICULA_EXTERNA.mteUltSituacao <> '3'"
						Sql = Sql & " AND CRL_CURSO.codTreiCap Is Not Null "
						If HSIS.BDClasse <> 1 Then Sql = Sql & " AND CRL_CURSO.codTreiCap <> ''"
					ElseIf iNroBas = 3 Then
						'' Treinamentos Normas Regulamentadoras
						Sql = ""
						Sql = Sql & " SELECT *"
						Sql = Sql & " FROM ((((TREINAM_NR TREINAM_NR"
						Sql = Sql & " INNER JOIN MATRICULA_EXTERNA MATRICULA_EXTERNA ON TREINAM_NR.tnrCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_FUNC PESSOA_FUNC ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
						Sql = Sql & " INNER JOIN PESSOA_PESS PESSOA_PESS ON MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
						Sql = Sql & " INNER JOIN TIPO_PESSOA TIPO_PESSOA ON PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
						
						Sql = Sql & " WHERE MATRICULA_EXTERNA.mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
						Sql = Sql & " AND MATRICULA_EXTERNA.mteNroFilial = " & .NroFilial
						Sql = Sql & " AND MATRICULA_EXTERNA.mteCandidato = 0"
						Sql = Sql & " AND MATRICULA_EXTERNA.mteUltSituacao <> '3'"
						Sql = Sql & " AND TREINAM_NR.tnrcodTreiCap Is Not Null "
						If HSIS.BDClasse <> 1 Then Sql = Sql & " AND TREINAM_NR.tnrcodTreiCap <> ''"
					End If
					
					If lstDados(0).SelCount > 0 Then
						
						' Selected codes become a numeric IN list; codes 12 and 40 give " AND
						' mteNroFilial In (12,40)".
						For Cont1 = 1 To VB6ArrayMethods.UBound6(Empregado)
							If Cont1 = 1 Then
								Sql = Sql & " AND mteNroFilial In (" & Empregado(Cont1)
							Else
								Sql = Sql & "," & Empregado(Cont1)
							End If
						Next Cont1
						
						Sql = Sql & ")"
					End If
					
					If lstDados(1).SelCount > 0 Then
						
						For Cont1 = 1 To VB6ArrayMethods.UBound6(Lotacao)
							
							If Cont1 = 1 Then
								' Values are quoted and escaped; "001" and "A'B" give " AND
								' pfuCodLotacao In ('001','A''B')".
								Sql = Sql & " AND pfuCodLotacao In ('" & Replace(Lotacao(Cont1), "'", "''") & "'"
							Else
								Sql = Sql & ",'" & Replace(Lotacao(Cont1), "'", "''") & "'"
							End If
						Next Cont1
						
						Sql = Sql & ")"
						
					End If
					
					' There is no SelCount test here because EstabCli is always filled above,
					' either with the selection or with every item.
					For Cont1 = 1 To VB6ArrayMethods.UBound6(EstabCli)
						If Cont1 = 1 Then
							Sql = Sql & " AND pesTipoPessoa In ('" & Replace(EstabCli(Cont1), "'", "''") & "'"
						Else
							Sql = Sql & ",'" & Replace(EstabCli(Cont1), "'", "''") & "'"
						End If
					Next Cont1
					
					Sql = Sql & ")"
					
					If lstDados(3).SelCount > 0 Then
						
						' aAmbiente values are numbers and go into the list without quotes.
						For Cont1 = 1 To VB6ArrayMethods.UBound6(aAmbiente)
							If Cont1 = 1 Then
								Sql = Sql & " AND mteCodPessoa In (" & aAmbiente(Cont1)
							Else
								Sql = Sql & "," & aAmbiente(Cont1)
							End If
						Next Cont1
						
						Sql = Sql & ")"
						
					End If
					' Rows are sorted by person and then by training date, so each person's
					' trainings are handled in date order.
					If iNroBas = 1 Then
						Sql = Sql & " ORDER BY mteCodPessoa ASC, eveDataInicio ASC"
					ElseIf iNroBas = 2 Then
						Sql = Sql & " ORDER BY mteCodPessoa ASC, DataInicio ASC"
					ElseIf iNroBas = 3 Then
						Sql = Sql & " ORDER BY mteCodPessoa ASC, tnrData ASC"
					End If
					
					' An empty result jumps to proximaFilial, so the recordset is still closed and
					' the progress still moves for that branch.
					rsTab = HSIS.BDConexao.Execute(Sql, , 0)
					If rsTab.EOF Then GoTo proximaFilial
					
					Do Until rsTab.EOF
						
						' The person's personal and job data are loaded into F_LEGAIS.oCadPes,
						' which later supplies name, CPF, NIS, category, registry number and
						' contract start.
						With F_LEGAIS.oCadPes
							''PESSOAL
							.CR_iPessoaFisica = True
							.CR_EEMCodEmpresa = oFilial.CodEmpresa
							.CR_EEMCodPessoa = rsTab.Fields("mteCodPessoa").Value
							.CR_BuscaDadosPessoais()
							.CR_BuscaDadosFuncionais()
							' A missing person shows one blocking message per row and skips only
							' that row; the run continues.
							If .CR_oRetorno Then
								VB6Methods.MsgBox6("Colaborador inexistente no cadastro! " & _
									rsTab.Fields("mteNroMatrExterno").Value & "-" & _
									rsTab.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsTab.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
								GoTo proximo
							End If
						End With
						' When the environment value is "2", rows whose tppESTipoVinculo is not 3
						' (null counts as 0) must pass the CPF registration check, or the row is
						' skipped.
						If iIdentifAmbiente = "2" Then
							If If(IsDBNull(rsTab.Fields("tppESTipoVinculo").Value), 0, rsTab.Fields("tppESTipoVinculo").Value) <> 3 Then
								If Not CR_f77VerificaCadeSocial(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito)) Then GoTo proximo
							End If
						End If
						
						' oEsoS2245 is a single shared object that is overwritten for each row, so
						' every field is set again here before anything is saved.
						With oEsoS2245
							.DataGeracao = DataGeracao
							.HoraGeracao = HoraGeracao
							.CodEmpresa = oFilial.CodEmpresa
							.NroFilial = oFilial.NroFilial
							.chvIdentificacao = rsTab.Fields("mteCodPessoa").Value
							.IndExportacao = "S"
							.Exportado = ""
							.Evento = "S-2245"
							.tpAmb = iIdentifAmbiente
							.procEmi = 1
							' The process version text is built from HSIS.VERSAO.
							.verProc = "Mitadex_" & HSIS.VERSAO
							.tpInscricao = Val(sTipoEmpresa)
							' The inscription number is derived by the library from the
							' inscription type, the legal nature and sNrInEmpresa.
							.nrInscricao = CR77Lib.ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), Val(sNatJuridica), sNrInEmpresa)
							.nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
							.cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
							.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
							' CodPessoa receives the external matricula number, while
							' chvIdentificacao above holds mteCodPessoa.
							.CodPessoa = rsTab.Fields("mteNroMatrExterno").Value
							
							' Type 1 uses the external number, 2 the registry number, and 3 the
							' company code followed by the person code padded to 12 digits ("001"
							' and 345 give "001000000000345"); any other value asks the library.
							If iTipoMatricula = 1 Then
								.matricula = rsTab.Fields("mteNroMatrExterno").Value
							ElseIf iTipoMatricula = 2 Then
								.matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
							ElseIf iTipoMatricula = 3 Then
								.matricula = oFilial.CodEmpresa & VB6Methods.Format6(rsTab.Fields("mteCodPessoa").Value, "000000000000")
							Else
								.matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(rsTab.Fields("mteCodPessoa").Value)
							End If
							
							.codCateg = F_LEGAIS.oCadPes.CR_PFUESCodCateg
							
							' The training fields are blanked before the per-source block, so a
							' row whose date is accepted never keeps values from the previous row.
							.codTreiCap = ""
							.dtTreiCap = ""
							.durTreiCap = 0
							.modTreiCap = 0
							.tpTreiCap = 0
							.observacao = ""
							.observacao1 = ""
							.observacao2 = ""
							.observacao3 = ""
							If iNroBas = 1 Then
								'a partir daqui eu capturo tudo do motherfucking treinamento
								If VB6Methods.IsDate6(rsTab.Fields("eveDataInicio").Value) Then
									' Dates are compared as "YYYY/MM/DD" strings, which sort like
									' dates: "2024/03/05" falls between "2024/03/01" and
									' "2024/03/31". Rows outside the window, or with no valid
									' date, jump to proximo unsaved.
									If (VB6Methods.Format6(rsTab.Fields("eveDataInicio").Value, "YYYY/MM/DD") >= VB6Methods.Format6(txeDataInicial.FormattedText, "YYYY/MM/DD") And VB6Methods.Format6(rsTab.Fields("eveDataInicio").Value, "YYYY/MM/DD") <= VB6Methods.Format6(txeDataFinal.FormattedText, "YYYY/MM/DD")) Then
										.codTreiCap = If(IsDBNull(rsTab.Fields("crscodTreiCap").Value), "", rsTab.Fields("crscodTreiCap").Value)
										.dtTreiCap = If(IsDBNull(rsTab.Fields("eveDataInicio").Value), VB6VariantMethods.Empty6, rsTab.Fields("eveDataInicio").Value)
										.durTreiCap = If(IsDBNull(rsTab.Fields("crsCargaHoraria").Value), 0, rsTab.Fields("crsCargaHoraria").Value)
										.modTreiCap = If(IsDBNull(rsTab.Fields("crsmodTreiCap").Value), 0, rsTab.Fields("crsmodTreiCap").Value)
										.tpTreiCap = If(IsDBNull(rsTab.Fields("crstpTreiCap").Value), 0, rsTab.Fields("crstpTreiCap").Value)
										.observacao = If(IsDBNull(rsTab.Fields("crsObservacao1").Value), "", rsTab.Fields("crsObservacao1").Value)
										.observacao1 = If(IsDBNull(rsTab.Fields("crsObservacao2").Value), "", rsTab.Fields("crsObservacao2").Value)
										.observacao2 = If(IsDBNull(rsTab.Fields("crsObservacao3").Value), "", rsTab.Fields("crsObservacao3").Value)
										.observacao3 = If(IsDBNull(rsTab.Fields("crsObservacao4").Value), "", rsTab.Fields("crsObservacao4").Value)
										' A training dated before the contract start is flagged
										' "S" and its date becomes the contract start; with
										' training 2024/03/05 and contract 2024/03/20, dtTreiCap
										' becomes the 20th.
										If VB6Methods.Format6(rsTab.Fields("eveDataInicio").Value, "YYYY/MM/DD") < VB6Methods.Format6(F_LEGAIS.oCadPes.CR_PFUDtInicioContrato, "YYYY/MM/DD") Then
											.indTreinAnt = "S"
											.dtTreiCap = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
										Else
											.indTreinAnt = "N"
										End If
									Else
										GoTo proximo
									End If
								Else
									GoTo proximo
								End If
							ElseIf iNroBas = 2 Then
								' The course source applies the same window and contract-start
								' rule, using DataInicio and the course table's own columns.
								If VB6Methods.IsDate6(rsTab.Fields("DataInicio").Value) Then
									If (VB6Methods.Format6(rsTab.Fields("DataInicio").Value, "YYYY/MM/DD") >= VB6Methods.Format6(txeDataInicial.FormattedText, "YYYY/MM/DD") And VB6Methods.Format6(rsTab.Fields("DataInicio").Value, "YYYY/MM/DD") <= VB6Methods.Format6(txeDataFinal.FormattedText, "YYYY/MM/DD")) Then
										.codTreiCap = If(IsDBNull(rsTab.Fields("codTreiCap").Value), "", rsTab.Fields("codTreiCap").Value)
										.dtTreiCap = If(IsDBNull(rsTab.Fields("DataInicio").Value), VB6VariantMethods.Empty6, rsTab.Fields("DataInicio").Value)
										.durTreiCap = If(IsDBNull(rsTab.Fields("CargaHoraria").Value), 0, rsTab.Fields("CargaHoraria").Value)
										.modTreiCap = If(IsDBNull(rsTab.Fields("modTreiCap").Value), 0, rsTab.Fields("modTreiCap").Value)
										.tpTreiCap = If(IsDBNull(rsTab.Fields("tpTreiCap").Value), 0, rsTab.Fields("tpTreiCap").Value)
										.observacao = If(IsDBNull(rsTab.Fields("Observacao").Value), "", rsTab.Fields("Observacao").Value)
										.observacao1 = If(IsDBNull(rsTab.Fields("Observacao1").Value), "", rsTab.Fields("Observacao1").Value)
										.observacao2 = If(IsDBNull(rsTab.Fields("Observacao2").Value), "", rsTab.Fields("Observacao2").Value)
										.observacao3 = If(IsDBNull(rsTab.Fields("Observacao3").Value), "", rsTab.Fields("Observacao3").Value)
										If VB6Methods.Format6(rsTab.Fields("DataInicio").Value, "YYYY/MM/DD") < VB6Methods.Format6(F_LEGAIS.oCadPes.CR_PFUDtInicioContrato, "YYYY/MM/DD") Then
											.indTreinAnt = "S"
											.dtTreiCap = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
										Else
											.indTreinAnt = "N"
										End If
									Else
										GoTo proximo
									End If
								Else
									GoTo proximo
								End If
							ElseIf iNroBas = 3 Then
								' The regulatory-norm source applies the same rules with tnrData
								' and reads the duration from tnrCargaHorariadec.
								If VB6Methods.IsDate6(rsTab.Fields("tnrData").Value) Then
									If (VB6Methods.Format6(rsTab.Fields("tnrData").Value, "YYYY/MM/DD") >= VB6Methods.Format6(txeDataInicial.FormattedText, "YYYY/MM/DD") And VB6Methods.Format6(rsTab.Fields("tnrData").Value, "YYYY/MM/DD") <= VB6Methods.Format6(txeDataFinal.FormattedText, "YYYY/MM/DD")) Then
										.codTreiCap = If(IsDBNull(rsTab.Fields("tnrcodTreiCap").Value), "", rsTab.Fields("tnrcodTreiCap").Value)
										.dtTreiCap = If(IsDBNull(rsTab.Fields("tnrData").Value), VB6VariantMethods.Empty6, rsTab.Fields("tnrData").Value)
										.durTreiCap = If(IsDBNull(rsTab.Fields("tnrCargaHorariadec").Value), 0, rsTab.Fields("tnrCargaHorariadec").Value)
										.modTreiCap = If(IsDBNull(rsTab.Fields("tnrmodTreiCap").Value), 0, rsTab.Fields("tnrmodTreiCap").Value)
										.tpTreiCap = If(IsDBNull(rsTab.Fields("tnrtpTreiCap").Value), 0, rsTab.Fields("tnrtpTreiCap").Value)
										.observacao = If(IsDBNull(rsTab.Fields("tnrObservacao").Value), "", rsTab.Fields("tnrObservacao").Value)
										.observacao1 = If(IsDBNull(rsTab.Fields("tnrObservacao1").Value), "", rsTab.Fields("tnrObservacao1").Value)
										.observacao2 = If(IsDBNull(rsTab.Fields("tnrObservacao2").Value), "", rsTab.Fields("tnrObservacao2").Value)
										.observacao3 = If(IsDBNull(rsTab.Fields("tnrObservacao3").Value), "", rsTab.Fields("tnrObservacao3").Value)
										If VB6Methods.Format6(rsTab.Fields("tnrData").Value, "YYYY/MM/DD") < VB6Methods.Format6(F_LEGAIS.oCadPes.CR_PFUDtInicioContrato, "YYYY/MM/DD") Then
											.indTreinAnt = "S"
											.dtTreiCap = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
										Else
											.indTreinAnt = "N"
										End If
									Else
										GoTo proximo
									End If
								Else
									GoTo proximo
								End If
							End If
							' When BuscaRetificacao reports an earlier submission, the record
							' becomes indRetificacao 2 carrying sNrRecibo; otherwise it is 1 with
							' an empty receipt.
							bRetificacao = .BuscaRetificacao(sNrRecibo)
							
							If bRetificacao Then
								.indRetificacao = 2
								.nrRecibo = sNrRecibo
							Else
								.indRetificacao = 1
								.nrRecibo = ""
							End If
							
							' Only a key not already stored is saved; an existing record for the
							' same key is left unchanged, and its instructors are not added again.
							If Not .BuscaChave() Then
								.ExcluiVinc()
								.nrReciboRetorno = ""
								' idEvento is requested only for new records and is built from the
								' inscription type, the inscription number and the event code.
								.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
								TotSegur = TotSegur + 1
								.Salva(1)
								'tanto faz o obj do evento quanto o curso e somente tratando o o 1
								If iNroBas = 1 Then
									' In the training pass, instructors come from the
									' event-instructor links of this course and event in
									' P_EmpCurso, walked until Retorno is set.
									With oEveItr   'tabela de associacao de instrutores por curso
										.CodEmpresa = P_EmpCurso
										.CodCurso = rsTab.Fields("evecodCurso").Value
										.CodEvento = rsTab.Fields("evecodEvento").Value
										.CodDisciplina = "00000000"
										.MontaSet(0)
										Do Until .Retorno
											With oInstr
												.CodEmpresa = P_EmpCurso
												.CodInstrutor = oEveItr.CodInstrutor
												.TotalSet = False
												Call .MontaSet()
												If .Retorno = 0 Then
													' Origem 0 takes the instructor's data from person
													' lookups and marks tpProf 1; any other origin needs
													' an oDadoInst row, which gives CPF and CBO with
													' tpProf 2 and an empty matricula, and no row is
													' written without it.
													If .Origem = 0 Then
														With oEsoS2245Prof
															.DataGeracao = oEsoS2245.DataGeracao
															.HoraGeracao = oEsoS2245.HoraGeracao
															.CodEmpresa = oEsoS2245.CodEmpresa
															.NroFilial = oEsoS2245.NroFilial
															.chvIdentificacao = oEsoS2245.chvIdentificacao
															.codTreiCap = oEsoS2245.codTreiCap
															' dtTreiCap is copied after the contract-start
															' substitution, so instructor rows carry the same
															' date as their parent record.
															.dtTreiCap = oEsoS2245.dtTreiCap
															
															.codInstrutor = oEveItr.CodInstrutor
															.cpfProf = CR77Lib.oModObj.CR_f77BuscaCPF(oInstr.CodPessoa)
															.nomeProf = CR77Lib.oModObj.CR_fGetNomePessoa(oInstr.CodPessoa)
															.tpProf = 1 'INTERNO
															.matricula = CR77Lib.oModObj.CR_fGetMatrExterna(oInstr.CodPessoa)
															.formProf = oInstr.formProf
															.codCBO = CR77Lib.oModObj.CR_f76GetCodCBOPessoa(oInstr.CodPessoa, "0")
															.NacProf = oInstr.NacProf
															' Instructor rows also use check-before-save, so an
															' instructor listed twice for one key is stored
															' once.
															If Not .BuscaChave() Then
																.Salva(1)
															End If
														End With
													Else
														With oDadoInst
															.CodEmpresa = P_EmpCurso
															.CodInstrutor = oEveItr.CodInstrutor
															.MontaSet()
															If .Retorno = 0 Then
																With oEsoS2245Prof
																	.DataGeracao = oEsoS2245.DataGeracao
																	.HoraGeracao = oEsoS2245.HoraGeracao
																	.CodEmpresa = oEsoS2245.CodEmpresa
																	.NroFilial = oEsoS2245.NroFilial
																	.chvIdentificacao = oEsoS2245.chvIdentificacao
																	.codTreiCap = oEsoS2245.codTreiCap
																	.dtTreiCap = oEsoS2245.dtTreiCap
																	.codInstrutor = oEveItr.CodInstrutor
																	.cpfProf = oDadoInst.NumeroCPF
																	.nomeProf = oInstr.Nome
																	.tpProf = 2 'EXTERNO
																	.matricula = ""
																	.formProf = oInstr.formProf
																	.codCBO = oDadoInst.CodCBO
																	.NacProf = oInstr.NacProf
																	If Not .BuscaChave() Then
																		.Salva(1)
																	End If
																End With
															End If
														End With
													End If
												End If
											End With
											.LeProximo()
										Loop
									End With
								ElseIf iNroBas = 2 Then
									' Courses keep up to five instructor codes in columns on the
									' row itself; a null column becomes an empty code, and only
									' codes the lookup finds (Retorno 0) produce a row.
									For Cont2 = 1 To 5
										With oInstr
											.CodEmpresa = P_EmpCurso
											If Cont2 = 1 Then
												.CodInstrutor = If(IsDBNull(rsTab.Fields("codInstrutor1").Value), "", rsTab.Fields("codInstrutor1").Value)
											ElseIf Cont2 = 2 Then
												.CodInstrutor = If(IsDBNull(rsTab.Fields("codInstrutor2").Value), "", rsTab.Fields("codInstrutor2").Value)
											ElseIf Cont2 = 3 Then
												.CodInstrutor = If(IsDBNull(rsTab.Fields("codInstrutor3").Value), "", rsTab.Fields("codInstrutor3").Value)
											ElseIf Cont2 = 4 Then
												.CodInstrutor = If(IsDBNull(rsTab.Fields("codInstrutor4").Value), "", rsTab.Fields("codInstrutor4").Value)
											ElseIf Cont2 = 5 Then
												.CodInstrutor = If(IsDBNull(rsTab.Fields("codInstrutor5").Value), "", rsTab.Fields("codInstrutor5").Value)
											End If
											.TotalSet = False
											Call .MontaSet()
											
											If .Retorno = 0 Then
												If .Origem = 0 Then
													With oEsoS2245Prof
														.DataGeracao = oEsoS2245.DataGeracao
														.HoraGeracao = oEsoS2245.HoraGeracao
														.CodEmpresa = oEsoS2245.CodEmpresa
														.NroFilial = oEsoS2245.NroFilial
														.chvIdentificacao = oEsoS2245.chvIdentificacao
														.codTreiCap = oEsoS2245.codTreiCap
														.dtTreiCap = oEsoS2245.dtTreiCap
														
														.codInstrutor = oInstr.CodInstrutor
														.cpfProf = CR77Lib.oModObj.CR_f77BuscaCPF(oInstr.CodPessoa)
														.nomeProf = CR77Lib.oModObj.CR_fGetNomePessoa(oInstr.CodPessoa)
														.tpProf = 1 'INTERNO
														.matricula = CR77Lib.oModObj.CR_fGetMatrExterna(oInstr.CodPessoa)
														.formProf = oInstr.formProf
														.codCBO = CR77Lib.oModObj.CR_f76GetCodCBOPessoa(oInstr.CodPessoa, "0")
														.NacProf = oInstr.NacProf
														If Not .BuscaChave() Then
															.Salva(1)
														End If
													End With
												Else
													With oDadoInst
														.CodEmpresa = P_EmpCurso
														.CodInstrutor = oInstr.CodInstrutor
														.MontaSet()
														If .Retorno = 0 Then
															With oEsoS2245Prof
																.DataGeracao = oEsoS2245.DataGeracao
																.HoraGeracao = oEsoS2245.HoraGeracao
																.CodEmpresa = oEsoS2245.CodEmpresa
																.NroFilial = oEsoS2245.NroFilial
																.chvIdentificacao = oEsoS2245.chvIdentificacao
																.codTreiCap = oEsoS2245.codTreiCap
																.dtTreiCap = oEsoS2245.dtTreiCap
																.codInstrutor = oInstr.CodInstrutor
																.cpfProf = oDadoInst.NumeroCPF
																.nomeProf = oInstr.Nome
																.tpProf = 2 'EXTERNO
																.matricula = ""
																.formProf = oInstr.formProf
																.codCBO = oDadoInst.CodCBO
																.NacProf = oInstr.NacProf
																If Not .BuscaChave() Then
																	.Salva(1)
																End If
															End With
														End If
													End With
												End If
											End If
										End With
									Next Cont2
								ElseIf iNroBas = 3 Then
									' The regulatory-norm source reads its five instructor codes
									' from the tnr columns and builds rows the same way as
									' courses.
									For Cont2 = 1 To 5
										With oInstr
											oInstr.CodEmpresa = P_EmpCurso
											If Cont2 = 1 Then
												oInstr.CodInstrutor = If(IsDBNull(rsTab.Fields("tnrcodInstrutor1").Value), "", rsTab.Fields("tnrcodInstrutor1").Value)
											ElseIf Cont2 = 2 Then
												oInstr.CodInstrutor = If(IsDBNull(rsTab.Fields("tnrcodInstrutor2").Value), "", rsTab.Fields("tnrcodInstrutor2").Value)
											ElseIf Cont2 = 3 Then
												oInstr.CodInstrutor = If(IsDBNull(rsTab.Fields("tnrcodInstrutor3").Value), "", rsTab.Fields("tnrcodInstrutor3").Value)
											ElseIf Cont2 = 4 Then
												oInstr.CodInstrutor = If(IsDBNull(rsTab.Fields("tnrcodInstrutor4").Value), "", rsTab.Fields("tnrcodInstrutor4").Value)
											ElseIf Cont2 = 5 Then
												oInstr.CodInstrutor = If(IsDBNull(rsTab.Fields("tnrcodInstrutor5").Value), "", rsTab.Fields("tnrcodInstrutor5").Value)
											End If
											.TotalSet = False
											Call .MontaSet()
											If .Retorno = 0 Then
												If .Origem = 0 Then
													With oEsoS2245Prof
														.DataGeracao = oEsoS2245.DataGeracao
														.HoraGeracao = oEsoS2245.HoraGeracao
														.CodEmpresa = oEsoS2245.CodEmpresa
														.NroFilial = oEsoS2245.NroFilial
														.chvIdentificacao = oEsoS2245.chvIdentificacao
														.codTreiCap = oEsoS2245.codTreiCap
														.dtTreiCap = oEsoS2245.dtTreiCap
														.codInstrutor = oInstr.CodInstrutor
														.cpfProf = CR77Lib.oModObj.CR_f77BuscaCPF(oInstr.CodPessoa)
														.nomeProf = CR77Lib.oModObj.CR_fGetNomePessoa(oInstr.CodPessoa)
														.tpProf = 1 'INTERNO
														.matricula = CR77Lib.oModObj.CR_fGetMatrExterna(oInstr.CodPessoa)
														.formProf = oInstr.formProf
														.codCBO = CR77Lib.oModObj.CR_f76GetCodCBOPessoa(oInstr.CodPessoa, "0")
														.NacProf = oInstr.NacProf
														If Not .BuscaChave() Then
															.Salva(1)
														End If
													End With
												Else
													With oDadoInst
														.CodEmpresa = P_EmpCurso
														.CodInstrutor = oInstr.CodInstrutor
														.MontaSet()
														If .Retorno = 0 Then
															With oEsoS2245Prof
																.DataGeracao = oEsoS2245.DataGeracao
																.HoraGeracao = oEsoS2245.HoraGeracao
																.CodEmpresa = oEsoS2245.CodEmpresa
																.NroFilial = oEsoS2245.NroFilial
																.chvIdentificacao = oEsoS2245.chvIdentificacao
																.codTreiCap = oEsoS2245.codTreiCap
																.dtTreiCap = oEsoS2245.dtTreiCap
																.codInstrutor = oInstr.CodInstrutor
																.cpfProf = oDadoInst.NumeroCPF
																.nomeProf = oInstr.Nome
																.tpProf = 2 'EXTERNO
																.matricula = ""
																.formProf = oInstr.formProf
																.codCBO = oDadoInst.CodCBO
																.NacProf = oInstr.NacProf
																If Not .BuscaChave() Then
																	.Salva(1)
																End If
															End With
														End If
													End With
												End If
											End If
										End With
									Next Cont2
								End If
							End If
						End With
proximo:
						' Every skipped or finished row arrives here, so the cursor always moves
						' forward and the loop cannot stall on one row.
						rsTab.MoveNext()
						
					Loop
proximaFilial:
					' The recordset is closed once per branch before the next query reuses rsTab.
					rsTab.Close()
					ContProc = ContProc + 1
					
					oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
					' Progress is ContProc times the step; with 4 branches it reads 25, 50, 75 and
					' 100 in each pass.
					Call oProgresso.CR_SetProgresso("Treinamentos e Capacitações (S-2245)...", ContProc * Porcentagem)
					
					' The branch cursor moves only after the branch's rows are done; DoEvents6
					' lets the window repaint between branches.
					.LeProximo()
					VB6Methods.DoEvents6()
				Loop
			End With
			'********************************************************************************************************************************************
			'********************************************************************************************************************************************
			'                                                                  FIM DO LOOP DO NROBAS
			'********************************************************************************************************************************************
			'********************************************************************************************************************************************
		Next iNroBas
		
		txeCompet.Text = ""
		' The competence is year followed by the two-digit month of the initial date; 05/03/2024
		' gives "202403".
		txeCompet.Text = Year(txeDataInicial.FormattedText) & VB6Methods.Format6(Month(txeDataInicial.FormattedText), "0#")
		
		' The generation stamp is logged only when at least one record was saved; the total line
		' is always written.
		If TotSegur Then
			
			oResumo.CR_GravaTexto("Geração " & DataGeracao & " - " & HoraGeracao)
			oResumo.CR_GravaTexto(" ")
			
		End If
		
		oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & TotSegur)
		oResumo.CR_GravaTexto(" ")
		
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
		
		' The summary is shown before the objects are released and the cleanup at Sai runs.
		Call oResumo.CR_ExibeResumo(True)
		
		If Arquivo Then VB6FileMethods.FileClose6(Arquivo)
		
		oResumo = Nothing
		GoTo Sai
		
L6:
		' The error is shown with the process title, and Resume Sai clears the error state and
		' continues at the cleanup.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atestado de Saúde Ocupacional (S-2245)", 0)
		Resume Sai
		Resume
Sai:
		
		' After an error in the middle of a branch, the recordset may still be open, so it is
		' closed only if it exists and is not already closed.
		If Not rsTab Is Nothing AndAlso rsTab.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTab.Close()
		cmdAtualizacao.Enabled = True
		
		' The progress window is closed on every path that reaches Sai, including the early aborts
		' after the company and parameter lookups.
		Call oProgresso.CR_Termina()
		
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
End Class
