' Generates eSocial S-1207 event records for the competence typed in the filter, in response to
' the update button. It checks the filters and the payroll grid, and loads company, branch and
' global parameters. It then queries one row per distinct worker CPF from the financial headers of
' the ticked payrolls. For each CPF it fills the worker header and applies the rectification rule.
' It then saves judicial-process rows, one payment row per qualifying header with its items, and
' prior-period rows for collective agreements. The predicate in sSQL04 is built once and reused by
' every later query. Jumps and errors meet at ProximoContinuar, which restores the form and shows
' the summary log.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6SpecialMethods
Imports VisualBasic6_Support
Imports CRLib80
Imports CRResMgr80
#End Region

Partial Friend Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form

	''' <summary>
	''' Runs the whole generation on the UI thread, one CPF at a time, with DoEvents6 after each CPF
	''' so the progress window keeps repainting.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		
		' Any runtime error, including a failing query or conversion, goes to Errotrap, which
		' reports it and resumes at ProximoContinuar so the button and mouse pointer are restored.
		On Error GoTo Errotrap
		
		Dim dAtual As Date
		Dim cicle As Double
		Dim Matriz() As Integer
		Dim BoxFilial() As Short
		Dim BoxLotacao() As String
		Dim vtTipoPessoa() As String
		Dim sCodPessoa_1 As Integer
		Dim sCodPessoaParam() As String
		Dim iNroArq As Short
		Dim iRegTotal As Integer
		
		Dim rssql01 As ADODB.Recordset
		Dim rssql As ADODB.Recordset
		Dim rsPerAnt As ADODB.Recordset
		Dim rsAcordo As ADODB.Recordset
		Dim rsAux_2 As ADODB.Recordset
		Dim rsAux As ADODB.Recordset
		
		Dim iRowGrid As Short
		Dim iPosPonto As Short
		Dim sql As String = ""
		Dim hAtual As String = ""
		Dim iCount As Integer
		Dim i As Integer
		Dim dSegIni As Double
		Dim FimLaco As Short
		Dim sReciboEvento As String = ""
		Dim sSQL01 As String = ""
		Dim sSQL02 As String = ""
		Dim sSQL03 As String = ""
		Dim sSQL04 As String = ""
		Dim sSQL06 As String = ""
		Dim sSQL05 As String = ""
		Dim sSQL08 As String = ""
		Dim sSQLCFol As String = ""
		Dim sSQL23 As String = ""
		Dim sComp As String = ""
		Dim lCompetApuracao As Integer
		Dim iEmpTpFol As Short
		Dim sPerRef As String = ""
		Dim iCont As Short
		Dim iTpFol As Short
		Dim I_NomeCodFolha As String = ""
		Dim I_Desc_Cod_Folha As String = ""
		Dim sLinhaImp As String = ""
		Dim iPessoaFFPeloCPF As Short
		Dim sCpfTrab As String = ""
		Dim sCodPessoasFFPeloCPF As String = ""
		Dim sIdeRecPgto As String = ""
		Dim dValorRef As Double
		Dim dRetornoTrunc As Double
		Dim iNumDiaMes As Short
		Dim iNumMes As Short
		Dim iNumAno As Short
		Dim barra As Short
		Dim iCodErro As Short
		
		' If the user lacks the privilege checked here, the handler returns silently before any
		' log, grid or database work.
		If CR77Lib.CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CRSegComercializacao) = False Then
			Exit Sub
		End If

		If iNroArq <> Nothing Then
			FileClose6(iNroArq)
		End If
		
		oResumo = Nothing
		' A fresh summary log is created for each run; lines are written to it throughout the run
		' and it is displayed only at ProximoContinuar.
		oResumo = New CRGerenciadorResumos
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S1207_"
			.CR_Formato = crEnumRESNomeArquivo.crEnumFormatoTexto
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-1207"
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today)
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			' The file name line mirrors the name the log object builds: temp directory, prefix
			' and station number padded to four digits, e.g. station 7 gives Log_S1207_0007.txt.
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1207_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With

		' When CR_f77CtrGerEventoPrevio returns True for S-1207, nothing is generated and the
		' summary shows zero processed records.
		If oModObj.CR_f77CtrGerEventoPrevio("S-1207") = True Then
			GoTo ProximoContinuar
		End If
		
		FolhaAberta = False
		
		
		' Only a six-character filter value is validated here, read as year in the first four
		' characters and month in the last two, e.g. 202403.
		If Len6(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro)) = 6 Then
			
			sComp = VB.Left(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 4) & VB.Right(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 2)
			
			If oLib.CR_fValidaCompetencia(sComp) <> crEnumValCompetencia.crValCompetenciaValida Then
				With oErr
					.CR_Msg(535, 16, "Crítica")
					Me.txeCompetFiltro.SetFocus()
				End With
				Exit Sub
			End If
		End If


		' Each filter array leaves index 0 unused, and selected items fill indexes 1 to FimLaco;
		' this is why the SQL loops below start at 1. The branch number is the text before the
		' first '-' of the item, passed through Val.
		ReDim Preserve BoxFilial(0)
		If lstDados(0).SelCount > 0 Then
			FimLaco = 0
			For iRowGrid = 0 To lstDados(0).ListCount - 1
				If lstDados(0).Selected(iRowGrid) = True Then
					FimLaco = FimLaco + 1
					ReDim Preserve BoxFilial(FimLaco)
					BoxFilial(FimLaco) = Val(Trim(VB.Left(lstDados(0).List(iRowGrid), InStr(lstDados(0).List(iRowGrid), "-") - 1)))
				End If
			Next 
		End If

		' Carrega BoxLotacaoFiltro selecionados para pesquisa
		ReDim Preserve BoxLotacao(0)
		If lstDados(1).SelCount > 0 Then
			FimLaco = 0
			For iRowGrid = 0 To lstDados(1).ListCount - 1
				If lstDados(1).Selected(iRowGrid) = True Then
					FimLaco = FimLaco + 1
					ReDim Preserve BoxLotacao(FimLaco)
					BoxLotacao(FimLaco) = Trim(VB.Left(lstDados(1).List(iRowGrid), InStr(lstDados(1).List(iRowGrid), "-") - 1))
				End If
			Next 
		End If
		
		' Unlike the other lists, an empty selection here loads every item, so the person-type IN
		' filter is added whenever the list has entries.
		ReDim Preserve vtTipoPessoa(0)
		If lstDados(2).SelCount > 0 Then
			FimLaco = 0
			For iRowGrid = 0 To lstDados(2).ListCount - 1
				If lstDados(2).Selected(iRowGrid) = True Then
					FimLaco = FimLaco + 1
					ReDim Preserve vtTipoPessoa(FimLaco)
					vtTipoPessoa(FimLaco) = Trim(VB.Left(lstDados(2).List(iRowGrid), InStr(lstDados(2).List(iRowGrid), "-") - 1))
				End If
			Next 
		Else
			'Caso nenhum tipo de pessoa seja selecionado no filtro, será considerado para a apuração os eventos de todos os tipos de pessoa 
			FimLaco = 0
			For iRowGrid = 0 To lstDados(2).ListCount - 1
				FimLaco = FimLaco + 1
				ReDim Preserve vtTipoPessoa(FimLaco)
				vtTipoPessoa(FimLaco) = Trim(VB.Left(lstDados(2).List(iRowGrid), InStr(lstDados(2).List(iRowGrid), "-") - 1))
			Next 
		End If
		
		' Carrega BoxMatrFiltro selecionados para pesquisa
		ReDim Preserve Matriz(0)
		' Registration numbers are the last ten characters of each selected item, converted with
		' Val.
		If lstDados(3).SelCount > 0 Then
			FimLaco = 0
			For iRowGrid = 0 To lstDados(3).ListCount - 1
				If lstDados(3).Selected(iRowGrid) = True Then
					FimLaco = FimLaco + 1
					ReDim Preserve Matriz(FimLaco)
					Matriz(FimLaco) = Val(VB.Right(lstDados(3).List(iRowGrid), 10))
				End If
			Next 
		End If
		
		' One of the two apuração options is required; option 0 is treated as monthly and option 1
		' as 13th salary, matching the message text.
		If opTpApur(0).Value = False And opTpApur(1).Value = False Then
			MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		
		' Monthly keeps the filter value as sComp, indicator 1 and period YYYY-MM. The other
		' option uses the year plus '13', indicator 2 and the year alone. E.g. filter 202412 gives
		' 202412, 1, '2024-12' or 202413, 2, '2024'.
		If opTpApur(0).Value = True Then
			sComp = CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro)
			iEmpTpFol = 1
			sPerRef = VB.Left(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 4) & "-" & VB.Right(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 2)
		Else
			sComp = VB.Left(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 4) & "13"
			iEmpTpFol = 2
			sPerRef = VB.Left(CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 4)
		End If

		' lCompetApuracao becomes the Competencia of every record saved in this run.
		lCompetApuracao = CInt(sComp)
		
		' First grid pass: rows with a code whose process flag is not 2 count as open when column
		' 6 does not start with '1'. The flag lookup key is 6 followed by the indicator (61 or
		' 62), plus the first two and last two characters of column 0.
		iCont = 0
		For iRowGrid = 1 To Me.grCot.Rows - 1
			Me.grCot.Row = iRowGrid
			Me.grCot.Col = 0
			
			If Me.grCot.Text <> "" Then
				If oModObj.CR_f77GetFolhaProcesso(Val("6" & CStr(iEmpTpFol)), "000", VB.Left(Me.grCot.Text, 2) & VB.Right(Me.grCot.Text, 2)) <> 2 Then
					Me.grCot.Col = 6
					If VB.Left(Me.grCot.Text, 1) = "1" Then
						If FolhaAberta = False Then
							FolhaAberta = False
						End If
					Else
						FolhaAberta = True
					End If
				End If
			End If
		Next 
		
		
		' The open-payroll block does not apply when the application path ends in \CRPSF\PRJ.
		If VB.Right(App6.Path, 10) <> "\CRPSF\PRJ" Then
			If FolhaAberta = True Then
				MsgBox6("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			End If
		End If
		
		' Second pass: rows whose column 2 shows picOk.Picture are the chosen payrolls. Their data
		' fill the six form-level parallel arrays at the same index iCont, starting at 1, and
		' ReDim Preserve grows all six together so they stay aligned.
		iCont = 0
		For iRowGrid = 1 To Me.grCot.Rows - 1
			Me.grCot.Row = iRowGrid
			Me.grCot.Col = 2
			If grCot.CellPicture Is picOk.Picture Then
				iCont = iCont + 1
				ReDim Preserve vtCodFolha(iCont)
				ReDim Preserve vtCompetFolha(iCont)
				ReDim Preserve vtDtInicVigencia(iCont)
				ReDim Preserve vtDtFimVigencia(iCont)
				ReDim Preserve vtTpFol(iCont)
				ReDim Preserve vtCaracFolha(iCont)
				Me.grCot.Col = 0
				iPosPonto = InStr(grCot.Text, ".")
				' The payroll code joins the text before the first '.' with the last two
				' characters, e.g. '01.05' gives '0105'.
				vtCodFolha(iCont) = VB.Left(Me.grCot.Text, iPosPonto - 1) & VB.Right(Me.grCot.Text, 2)
				Me.grCot.Col = 3
				vtDtInicVigencia(iCont) = grCot.Text
				' The competence is year plus two-digit month of the start date, e.g. a start date
				' in March 2024 gives 202403.
				vtCompetFolha(iCont) = Year(CDate(grCot.Text)) & Format6(Month(CDate(grCot.Text)), "0#")
				Me.grCot.Col = 4
				vtDtFimVigencia(iCont) = grCot.Text
				Me.grCot.Col = 5
				iTpFol = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iCont))
				vtTpFol(iCont) = iTpFol
				' The characteristic number is derived from the column 5 text together with the
				' payroll type read from P_EmpTpFolha.
				vtCaracFolha(iCont) = CR_fCaracFolhaNum(Me.grCot.Text, iTpFol)
				
				'Não permite Gerar o Evento S-1207 para uma Matriz/Estabelecimento que NÃO está
				'assinalada como "Integra o eSocial" no Cadastro de Folhas
				If oModObj.CR_f77GetFolhaProcesso(Val("6" & CStr(iEmpTpFol)), "000", vtCodFolha(iCont)) = 2 Then
					Me.grCot.Col = 0
					I_NomeCodFolha = Me.grCot.Text
					Me.grCot.Col = 1
					I_Desc_Cod_Folha = Me.grCot.Text
					' The user may still continue; any answer but Yes ends the handler before any
					' record is written.
					sLinhaImp = "A folha " & I_NomeCodFolha & " - " & I_Desc_Cod_Folha & " NÃO está assinalada no Cadastro de Folhas"
					sLinhaImp = sLinhaImp & " como integrando a geração do eSocial! Prossegue assim mesmo?"
					If MsgBox6(sLinhaImp, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
						Exit Sub
					End If
				End If
			Else
				'Não permite Gerar o Evento S-1207 para uma Matriz/Estabelecimento que está
				'assinalada como "Integra o eSocial" no Cadastro de Folhas
				Me.grCot.Col = 0
				' Unticked rows are checked the other way round: a flag of 1 asks for confirmation
				' before the payroll is left out.
				If grCot.Text <> "" Then
					iPosPonto = InStr(grCot.Text, ".")
					I_NomeCodFolha = VB.Left(grCot.Text, iPosPonto - 1) & VB.Right(grCot.Text, 2)
					If oModObj.CR_f77GetFolhaProcesso(Val("6" & CStr(iEmpTpFol)), "000", I_NomeCodFolha) = 1 Then
						Me.grCot.Col = 0
						I_NomeCodFolha = Me.grCot.Text
						Me.grCot.Col = 1
						I_Desc_Cod_Folha = Me.grCot.Text
						sLinhaImp = "A folha " & I_NomeCodFolha & " - " & I_Desc_Cod_Folha & " está assinalada no Cadastro de Folhas"
						sLinhaImp = sLinhaImp & " como integrando a geração do eSocial! Prossegue assim mesmo?"
						If MsgBox6(sLinhaImp, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
							Exit Sub
						End If
					End If
				End If
			End If
		Next 
		
		' At least one ticked payroll is required because every query filters by the selected
		' payroll group.
		If iCont = 0 Then
			With oErr
				.CR_Msg(267, 16, "Crítica")
			End With
			Exit Sub
		End If
		
		iNumAno = CShort(VB.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4))
		iNumMes = CShort(VB.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2))
		
		Format6("01/" & Format6(iNumMes, "0#") & "/" & CStr(iNumAno), "dd/mm/yyyy")
		' Year and month for CR_fUltimoDiaMes come from the first four and last two characters of
		' the filter text.
		iNumDiaMes = oLib.CR_fUltimoDiaMes(iNumMes, iNumAno)
		Format6(CStr(iNumDiaMes) & "/" & Format6(iNumMes, "0#") & "/" & CStr(iNumAno), "dd/mm/yyyy")
		
		' Loops until Timer6 is more than one second past dSegIni, or drops below it when the
		' timer restarts at midnight.
		dSegIni = Timer6()
		Do While True
			If Timer6() > dSegIni + 1 Or Timer6() < dSegIni Then
				Exit Do
			End If
		Loop 
		
		' This date and time are stamped on every record of the run as DataGeracao and
		' HoraGeracao, so all rows of one run share them.
		dAtual = CDate(Format6(Today, "dd/mm/yyyy"))
		hAtual = Format6(TimeOfDay, "hh:mm:ss")
		iRegTotal = 0
		
		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa
			.CR_TotalSet = False
			.CR_BuscaEmpresas()
			' A failed company lookup jumps to the common ending, giving a summary with zero
			' records.
			If .CR_Retorno <> 0 Then
				GoTo ProximoContinuar
			End If
			sTipoEmpresa = .CR_TipoEmpresa
		End With
		
		' Company eSocial parameter 1 names the branch used for the inscription and branch
		' parameters. Zero, including a non-numeric value turned into 0 by Val, stops the run.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		
		If iFilialResp = 0 Then
			MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		
		
		'Atribui ponteiros ao objeto FILIAL
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = eStatus.Todos ' Habilitado e Desabilitado
		oFilial.TotalSet = False
		
		'Realiza a selecao de filial
		oFilial.MontaSet()
		
		' Company type 1 takes the branch's full CGC, any other type its CPF. If the branch is not
		' found, sNrInEmpresa keeps whatever it already held.
		If oFilial.Retorno = 0 Then
			'Atualiza as variaveis de memoria utilizadas no codigo
			If Val(sTipoEmpresa) = 1 Then
				sNrInEmpresa = oFilial.CGCCompleto
			Else
				sNrInEmpresa = oFilial.CPFNumero
			End If
		End If
		
		'Atribui ponteiros ao objeto PARFIL
		oParFil.FilCodEmpresa = oFilial.CodEmpresa
		oParFil.FilNroFilial = oFilial.NroFilial
		oParFil.FilNroSequencial = 1
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			dtIniValidade = oParFil.FilConteudoParam
			' Branch parameter 1 is kept as text, and lCompetIniVal is built from its first four
			' and last two characters.
			lCompetIniVal = CInt(VB.Left(oParFil.FilConteudoParam, 4) & VB.Right(oParFil.FilConteudoParam, 2))
		End If
		
		'Atribui ponteiros ao objeto PARFIL
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 20
		oParFil.MontaSet()
		If oParFil.Retorno = 0 Then
			' Parameter 20 supplies sNatJuridica, later converted with Val for ESO_NrInsc_NatJur.
			sNatJuridica = oParFil.FilConteudoParam
		End If
		
		'Atribui ponteiros ao objeto PARFIL
		oParFil.FilCodEmpresa = HSIS.CodEmpresa
		oParFil.FilNroFilial = iFilialResp
		oParFil.FilNroSequencial = 630
		oParFil.MontaSet()
		' Parameter 630 is mandatory. Its content becomes tpAmb of each header, and the value '3'
		' also fills nrReciboRetorno with a fixed text.
		If oParFil.Retorno = 0 Then
			iIdentifAmbiente = oParFil.FilConteudoParam
		Else
			MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
			Exit Sub
		End If

		oParGlo.GloNroSequencial = 1
		oParGlo.TotalSet = False
		oParGlo.MontaSet()
		If oParGlo.Retorno = 0 Then
			' Global parameter 1 decides how matrícula values are built below. Values 1, 2 and 3
			' use the external registration, the record number, or company code plus the person
			' code padded to 12 digits. Any other value calls CR_f77GetMatrESocial.
			iTipoMatricula = Val(oParGlo.GloConteudoParam)
		End If

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' The button stays disabled until ProximoContinuar, so a click processed during DoEvents6
		' cannot start a second run.
		cmdAtualizacao.Enabled = False
		
		' The first query returns one row per distinct CPF that has headers in the filter
		' competence for the chosen payrolls and filters, restricted to mteCandidato = 0.
		sSQL01 = "SELECT Distinct pfiCPFNumeroDigito"
		sSQL02 = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
		sSQL02 = sSQL02 & " FICHAFINANC_HEADER, TIPOFOLHA"
		
		sSQL04 = " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
		sSQL04 = sSQL04 & " AND fihCodPessoa =  pfiCodPessoa"
		sSQL04 = sSQL04 & " AND mteCandidato = 0"
		sSQL04 = sSQL04 & " AND mteCodEmpresa = fihCodEmpresa"
		sSQL04 = sSQL04 & " AND mteCodPessoa =  fihCodPessoa"
		sSQL04 = sSQL04 & " AND fihTipoFolhaSecund = tflCodFolha"
		' The competence comparison uses CInt of the filter text, so the text must be purely
		' numeric here.
		sSQL04 = sSQL04 & " AND fihDataCompet = " & CStr(CInt(CRBiblioteca.GetTextBoxValue(txeCompetFiltro)))
		
		' Builds one parenthesised alternative per payroll, joined by OR and opened with '((' on
		' the first item; the group is closed after the loop, e.g. two payrolls give AND ((A) OR
		' (B)). Type 2 payrolls match by code and characteristic only, others also by exact start
		' and end dates.
		For iRowGrid = 1 To UBound6(vtCodFolha)
			If iRowGrid = 1 Then
				If vtTpFol(iRowGrid) <> 2 Then
					sSQL04 = sSQL04 & " AND "
					sSQL04 = sSQL04 & "((" & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQL04 = sSQL04 & "fihDtInicVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQL04 = sSQL04 & "fihDtFimVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQL04 = sSQL04 & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				Else
					sSQL04 = sSQL04 & " AND "
					sSQL04 = sSQL04 & "((" & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQL04 = sSQL04 & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				End If
			Else
				If vtTpFol(iRowGrid) <> 2 Then
					sSQL04 = sSQL04 & " OR ("
					sSQL04 = sSQL04 & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQL04 = sSQL04 & "fihDtInicVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQL04 = sSQL04 & "fihDtFimVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQL04 = sSQL04 & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				Else
					sSQL04 = sSQL04 & " OR ("
					sSQL04 = sSQL04 & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQL04 = sSQL04 & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				End If
			End If
		Next 
		
		If UBound6(vtCodFolha) > 0 Then
			sSQL04 = sSQL04 & ") "
		End If
		
		' Variaveis para concatenar com segunda query direta
		sSQLCFol = ""
		' sSQLCFol repeats the company, competence and payroll group without joins or list
		' filters. It is passed to CR_f77BuscaCodPessoaAtivaFFPeloCPF to find the people behind
		' each CPF.
		sSQLCFol = sSQLCFol & " AND fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
		sSQLCFol = sSQLCFol & " AND fihDataCompet = " & CStr(CInt(CRBiblioteca.GetTextBoxValue(txeCompetFiltro)))
		For iRowGrid = 1 To UBound6(vtCodFolha)
			If iRowGrid = 1 Then
				If vtTpFol(iRowGrid) <> 2 Then
					sSQLCFol = sSQLCFol & " AND "
					sSQLCFol = sSQLCFol & "((" & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQLCFol = sSQLCFol & "fihDtInicVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQLCFol = sSQLCFol & "fihDtFimVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQLCFol = sSQLCFol & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				Else
					sSQLCFol = sSQLCFol & " AND "
					sSQLCFol = sSQLCFol & "((" & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQLCFol = sSQLCFol & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				End If
			Else
				If vtTpFol(iRowGrid) <> 2 Then
					sSQLCFol = sSQLCFol & " OR ("
					sSQLCFol = sSQLCFol & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQLCFol = sSQLCFol & "fihDtInicVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQLCFol = sSQLCFol & "fihDtFimVigencia" & " = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iRowGrid)), HSIS.BDClasse) & " AND "
					sSQLCFol = sSQLCFol & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				Else
					sSQLCFol = sSQLCFol & " OR ("
					sSQLCFol = sSQLCFol & "fihTipoFolhaSecund = '" & vtCodFolha(iRowGrid) & "' AND "
					sSQLCFol = sSQLCFol & "fihCaracFolha = " & CStr(vtCaracFolha(iRowGrid)) & ")"
				End If
			End If
		Next 
		If UBound6(vtCodFolha) > 0 Then
			sSQLCFol = sSQLCFol & ") "
		End If
		
		' Filtro por Filial
		If lstDados(0).SelCount > 0 Then
			For iRowGrid = 1 To UBound6(BoxFilial)
				If iRowGrid = 1 Then
					sSQL04 = sSQL04 & " AND fihNroFilial In (" & CStr(BoxFilial(iRowGrid))
				Else
					sSQL04 = sSQL04 & "," & CStr(BoxFilial(iRowGrid))
				End If
			Next 
			sSQL04 = sSQL04 & ")"
		End If

		' Filtro por Lotação
		If lstDados(1).SelCount > 0 Then
			For iRowGrid = 1 To UBound6(BoxLotacao)
				If iRowGrid = 1 Then
					sSQL04 = sSQL04 & " AND fihCodLotacao In ('" & BoxLotacao(iRowGrid) & "'"
				Else
					sSQL04 = sSQL04 & ",'" & BoxLotacao(iRowGrid) & "'"
				End If
			Next 
			sSQL04 = sSQL04 & ")"
		End If

		' Filtro por Tipo de pessoa
		For iRowGrid = 1 To UBound6(vtTipoPessoa)
			If iRowGrid = 1 Then
				sSQL04 = sSQL04 & " AND fihTipoPessoa In ('" & vtTipoPessoa(iRowGrid) & "'"
			Else
				sSQL04 = sSQL04 & ",'" & vtTipoPessoa(iRowGrid) & "'"
			End If
		Next 
		If UBound6(vtTipoPessoa) > 0 Then
			sSQL04 = sSQL04 & ")"
		End If
		
		' Filtro por Matricula
		If lstDados(3).SelCount > 0 Then
			For iRowGrid = 1 To UBound6(Matriz)
				If iRowGrid = 1 Then
					sSQL04 = sSQL04 & " AND fihCodPessoa In (" & CStr(Matriz(iRowGrid))
				Else
					sSQL04 = sSQL04 & "," & CStr(Matriz(iRowGrid))
				End If
			Next 
			sSQL04 = sSQL04 & ")"
		End If
		
		sSQL23 = " ORDER BY pfiCPFNumeroDigito ASC"
		
		rssql01 = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL04 & sSQL23)
		
		' If no CPF qualifies, message 289 is shown and the run goes to the summary.
		If rssql01.EOF Then
			oErr.CR_Msg(289, 16, "Crítica")
			GoTo ProximoContinuar
		End If
		
		'Ajuste da barra de status
		With oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = False
			.CR_iTituloJanela = "Benefícios Previdenciários"
			.CR_iTituloProcesso = "Processando..."
			barra = .CR_SetProgresso("")
		End With
		iCount = 0
		
		' The recordset is read once only to count rows for the progress step, then closed and
		' executed again to be read from the start. cicle is 100 divided by the count, e.g. 40
		' CPFs give 2.5.
		Do While rssql01.EOF = False
			iCount = iCount + 1
			rssql01.MoveNext()
		Loop 
		If iCount <> 0 Then
			cicle = 100 / iCount
			i = 0
		End If
		
		i = 0
		rssql01.Close()
		rssql01 = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL04 & sSQL23)
		
		Do While Not rssql01.EOF
			sCpfTrab = "" & rssql01.Fields("pfiCPFNumeroDigito").Value
			' A blank CPF skips straight to the progress update and the next row.
			If Trim(sCpfTrab) = "" Then
				GoTo ProximoLoop
			End If
			
			With oEsoS1207BnPrv
				.DataGeracao = dAtual
				.HoraGeracao = hAtual
				.CodEmpresa = HSIS.CodEmpresa
				.Competencia = lCompetApuracao
				.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
				' A zero result skips the CPF. A result of 1 is handled as one person whose data
				' fill the header. Other non-zero results are handled as a comma-separated list in
				' sCodPessoasFFPeloCPF. That list also drives the IN filter of the payment query.
				iPessoaFFPeloCPF = oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(rssql01.Fields("pfiCPFNumeroDigito").Value, sSQLCFol, sCodPessoa_1, sCodPessoasFFPeloCPF)
				
				If iPessoaFFPeloCPF <> 0 Then
					' Personal and functional data go into the shared F_LEGAIS.oCadPes. The
					' judicial-process block below reads it again for the same person.
					With F_LEGAIS.oCadPes
						.CR_iPessoaFisica = True
						.CR_EEMCodEmpresa = HSIS.CodEmpresa
						.CR_EEMCodPessoa = sCodPessoa_1
						.CR_BuscaDadosPessoais()
						.CR_BuscaDadosFuncionais()
					End With
					.NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
					.nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
					.nomeTrab = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 60)
					
					' oTpPess stays loaded with this person's type for the rest of the CPF. The
					' ESTipoVinculo checks in the payment and prior-period rows use it even for
					' other codes in the list.
					With oTpPess
						.SetTotal = False
						.CodTipoPessoa = F_LEGAIS.oCadPes.CR_PESTipoPessoa
						.MontaSet()
					End With
					
					If iPessoaFFPeloCPF = 1 Then
						.CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
						.chvIdentificacao = CStr(F_LEGAIS.oCadPes.CR_EEMCodPessoa) 'pfiCodPessoa
						If iTipoMatricula = 1 Then
							.matricula = CStr(F_LEGAIS.oCadPes.CR_EEMNroMatricula)
						ElseIf iTipoMatricula = 2 Then
							.matricula = CStr(F_LEGAIS.oCadPes.CR_PFFNroRegistro)
						ElseIf iTipoMatricula = 3 Then
							.matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000")
						Else
							'Alimentação do campo Matrícula ESocial
							.matricula = oModObj.CR_f77GetMatrESocial(ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
							' For link types other than 1, the matrícula becomes '0' or empty
							' depending on I_TpMatrESocial.
							If oTpPess.ESTipoVinculo <> 1 Then
								If I_TpMatrESocial = 1 Then
									.matricula = "0"
								Else
									.matricula = ""
								End If
							End If
						End If
						' Category and link come from the person type only when its lookup
						' succeeded; otherwise both are 0.
						If oTpPess.Retorno = 0 Then
							oEsoS1207BnPrv.ESTipoCategoria = oTpPess.ESTipoCategoria
							oEsoS1207BnPrv.ESTipoVinculo = oTpPess.ESTipoVinculo
						Else
							oEsoS1207BnPrv.ESTipoCategoria = 0
							oEsoS1207BnPrv.ESTipoVinculo = 0
						End If
					Else
						' When several people share the CPF, the header carries zero codes and
						' matrícula '0'. The individual codes are split into sCodPessoaParam for
						' the judicial-process loop.
						sCodPessoaParam = Split6(Trim(sCodPessoasFFPeloCPF), ",")
						sCodPessoa_1 = 0
						.CodPessoa = 0
						.chvIdentificacao = "0"
						.matricula = "0"
						.ESTipoCategoria = 0
						.ESTipoVinculo = 0
					End If
				Else
					' No active person for this CPF: the header fields are cleared and nothing is
					' saved for it.
					.NroFilial = 0
					.nisTrab = ""
					.nomeTrab = ""
					sCodPessoa_1 = 0
					.CodPessoa = 0
					.chvIdentificacao = "0"
					.matricula = "0"
					.ESTipoCategoria = 0
					.ESTipoVinculo = 0
					GoTo ProximoLoop
				End If
				
				.IndExportacao = "S"
				.Exportado = ""
				.Evento = "S-1207"
				.tpInscricao = CShort(sTipoEmpresa)
				.nrInscricao = ESO_NrInsc_NatJur(.tpInscricao, CShort(Val(sNatJuridica)), sNrInEmpresa)
				' Fills sReciboEvento with the receipt of an earlier event for the same key, or
				' leaves it empty.
				.VerifExistenciaRecAnterior(sReciboEvento)
				
				'-----Verificação de retificação-------------
				If opRet_000.Value = True Then
					If sReciboEvento <> "" Then
						.indRetificacao = 2
						.nrRecibo = sReciboEvento
					Else
						GoTo ProximoLoop
					End If
				Else
					If sReciboEvento <> "" Then
						GoTo ProximoLoop
					Else
						.indRetificacao = 1
						.nrRecibo = ""
					End If
				End If
				'---------------------------------------------
				.indApuracao = iEmpTpFol
				.perApuracao = sPerRef
				.tpAmb = CShort(iIdentifAmbiente)
				.procEmi = 1
				.verProc = "Humanus_" & HSIS.VERSAO
			End With
			

			' Judicial-process rows are written per tax kind: ProcJudTpTrib 1 from the BNIRRF
			' fields and 2 from the BNRPPS fields. A row is written only when the flag is 1, a
			' number exists and BuscaChave returns False. They are saved before the payment query,
			' so they remain even if that query finds nothing.
			With oEsoS1207BnPrvPJ
				If iPessoaFFPeloCPF = 1 Then
					If (F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRF = 1) And (F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRFNro <> "") Then
						.DataGeracao = dAtual
						.HoraGeracao = hAtual
						.CodEmpresa = HSIS.CodEmpresa
						.Competencia = lCompetApuracao
						.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
						.ProcJudTpTrib = 1
						.ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRFNro
						.ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
						If Not .BuscaChave Then
							.Salva(1)
						End If
					End If

					If (F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPS = 1) And (F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPSNro <> "") Then
						.DataGeracao = dAtual
						.HoraGeracao = hAtual
						.CodEmpresa = HSIS.CodEmpresa
						.Competencia = lCompetApuracao
						.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
						.ProcJudTpTrib = 2
						.ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPSNro
						.ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
						If Not .BuscaChave Then
							.Salva(1)
						End If
					End If
				Else
					' For a multi-person CPF, each listed code is loaded with functional data only
					' and its two process flags are checked. All rows share the CPF, so BuscaChave
					' prevents saving the same key twice.
					For iRowGrid = 0 To UBound6(sCodPessoaParam)
						With F_LEGAIS.oCadPes
							.CR_iPessoaFisica = True
							.CR_EEMCodEmpresa = HSIS.CodEmpresa
							.CR_EEMCodPessoa = CInt(sCodPessoaParam(iRowGrid))
							.CR_BuscaDadosFuncionais()
						End With

						If (F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRF = 1) And (F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRFNro <> "") Then
							.DataGeracao = dAtual
							.HoraGeracao = hAtual
							.CodEmpresa = HSIS.CodEmpresa
							.Competencia = lCompetApuracao
							.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
							.ProcJudTpTrib = 1
							.ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudBNIRRFNro
							.ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
							If Not .BuscaChave Then
								.Salva(1)
							End If
						End If

						If (F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPS = 1) And (F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPSNro <> "") Then
							.DataGeracao = dAtual
							.HoraGeracao = hAtual
							.CodEmpresa = HSIS.CodEmpresa
							.Competencia = lCompetApuracao
							.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
							.ProcJudTpTrib = 2
							.ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudBNRPPSNro
							.ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
							If Not .BuscaChave Then
								.Salva(1)
							End If
						End If
					Next
				End If
			End With


			' The payment query adds to sSQL04 the branch, GRPS and person-type joins and limits
			' rows to this CPF's people. It only takes headers whose fihDtInicVigenciaOrig is
			' null. The sSQL variables are overwritten here, which is possible because the CPF
			' query is already open.
			sSQL01 = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
			sSQL02 = " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
			sSQL02 = sSQL02 & " FICHAFINANC_HEADER, TIPOFOLHA"
			sSQL02 = sSQL02 & ",FILIAL, GPRS, TIPO_PESSOA"
			
			sSQL06 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
			sSQL06 = sSQL06 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
			sSQL06 = sSQL06 & " AND tppCodTipoPessoa=fihTipoPessoa"
			
			sSQL06 = sSQL06 & " AND fihCodPessoa IN (" & sCodPessoasFFPeloCPF & ")"

			sSQL08 = " AND fihDtInicVigenciaOrig Is Null"
			
			sSQL23 = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"

			rssql = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL04 & sSQL06 & sSQL08 & sSQL23)
			
			' Without a qualifying header the CPF is skipped and the header built above is never
			' saved.
			If rssql.EOF Then
				rssql.Close()
				GoTo ProximoLoop
			End If
			
			With oEsoS1207BnPrv
				' ExcluiVinc and then BuscaChave run on the filled key before the header gets its
				' idEvento and is saved. iRegTotal counts saved headers for the summary.
				.ExcluiVinc()
				.BuscaChave()
				.idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
				.nrReciboRetorno = ""
				If iIdentifAmbiente = "3" Then
					.nrReciboRetorno = "ReciboGeradoHumanusTestes"
				End If
				iRegTotal = iRegTotal + 1
				.Salva(1)
			End With
			
			Do While Not rssql.EOF
				' ideRecPgto joins payroll code, formatted filter competence, start date,
				' characteristic and person type with underscores. It ties the payment row to its
				' items and prior-period rows.
				sIdeRecPgto = CStr(rssql.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & rssql.Fields("fihDtInicVigencia").Value & "_" & rssql.Fields("fihCaracFolha").Value & "_" & rssql.Fields("fihTipoPessoa").Value)
				With oEsoS1207BnPrvRec
					.DataGeracao = dAtual
					.HoraGeracao = hAtual
					.CodEmpresa = HSIS.CodEmpresa
					.Competencia = lCompetApuracao
					.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
					.ideRecPgto = sIdeRecPgto
					' vrRec starts at 0 and is replaced by the net-pay rubric amount found in the
					' item loop, before the payment row is saved.
					.vrRec = 0
					.CodPessoa = rssql.Fields("fihCodPessoa").Value
					.matricula = rssql.Fields("fihNroMatrExterno").Value
					If iTipoMatricula = 1 Then
						.MatrESocial = rssql.Fields("fihNroMatrExterno").Value
					ElseIf iTipoMatricula = 2 Then
						.MatrESocial = rssql.Fields("fihNroRegistro").Value
					ElseIf iTipoMatricula = 3 Then
						.MatrESocial = rssql.Fields("fihCodEmpresa").Value & Format6(rssql.Fields("fihCodPessoa").Value, "000000000000")
					Else
						.MatrESocial = oModObj.CR_f77GetMatrESocial(rssql.Fields("fihCodPessoa").Value)
						If oTpPess.ESTipoVinculo <> 1 Then
							If I_TpMatrESocial = 1 Then
								.MatrESocial = "0"
							Else
								.MatrESocial = ""
							End If
						End If
					End If
					' Prefixing 0 turns a null into '0' so CShort gets a number; a stored 5
					' becomes '05' and still converts to 5.
					.ESTipoCategoria = CShort(0 & rssql.Fields("tppESTipoCategoria").Value)
					.ESTipoVinculo = CShort(0 & rssql.Fields("tppESTipoVinculo").Value)
					.tpBenef = "" & rssql.Fields("tflTipoBenPrev").Value
					.nrBenef = fBuscaBenefPrevid(rssql.Fields("fihCodPessoa").Value, rssql.Fields("tflTipoBenPrev").Value, rssql.Fields("fihDtInicVigencia").Value)
					.dtPgto = "" & rssql.Fields("fihDataPagto").Value
				End With
				
				' Rubricas vinculadas ao pagamento
				sql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
				sql = sql & " WHERE finCodPessoa = " & rssql.Fields("fihCodPessoa").Value
				sql = sql & " AND finDataCompet = " & rssql.Fields("fihDataCompet").Value
				sql = sql & " AND finTipoFolha = '" & rssql.Fields("fihTipoFolha").Value & "'"
				sql = sql & " AND finTipoFolhaSecund = '" & rssql.Fields("fihTipoFolhaSecund").Value & "'"
				sql = sql & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(rssql.Fields("fihDtInicVigencia").Value), HSIS.BDClasse)
				sql = sql & " AND finCaracFolha = " & rssql.Fields("fihCaracFolha").Value
				sql = sql & " AND finCodigoRubrica = rubCodigoRubrica"
				sql = sql & " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
				sql = sql & " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
				sql = sql & " AND (rubESCompEvento = 1 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
				sql = sql & " AND (finValorMonetario > 0 or (finValorMonetario =0 and (rubESNatRub = 9950  or rubESNatRub = 9951)))"

				rsAux = HSIS.BDConexao.Execute(sql)
				
				Do While Not rsAux.EOF
					With oEsoS1207BnPrvRecIt
						.DataGeracao = dAtual
						.HoraGeracao = hAtual
						.CodEmpresa = HSIS.CodEmpresa
						.Competencia = lCompetApuracao
						.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
						.ideRecPgto = sIdeRecPgto
						
						'nrLotacao recolhimento
						Select Case Val(0 & rssql.Fields("grpESTipoRecolhimento").Value)
							Case 11, 21, 22, 23
								.ideEstabLotTpInsc = 3 'CAEPF
								.ideEstabLotNrInsc = "" & rssql.Fields("grpCodCAEPF").Value 'Empregador único (Estadual/Distrital/Federal) ou Consórcio
							Case 24
								.ideEstabLotTpInsc = 2 'CPF
								.ideEstabLotNrInsc = "" & rssql.Fields("filCPFNumero").Value 'Empregador Vinculado a Sucessão ou Responsável Juridicamente por outro
							Case 3
								.ideEstabLotTpInsc = 4 'CEI
								.ideEstabLotNrInsc = "" & rssql.Fields("grpCodCEIRecolhCEI").Value 'Matrícula CEI
							Case Else
								.ideEstabLotTpInsc = 1 'CNPJ
								.ideEstabLotNrInsc = "" & rssql.Fields("filCGCCompleto").Value  'Matriz ou Filial emp.
						End Select
						' The local key is the inscription type followed by the number, e.g. type
						' 1 and '12345678000190' give '112345678000190'.
						.ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc
						
						.CodPessoa = rsAux.Fields("finCodPessoa").Value
						.matricula = rssql.Fields("fihNroMatrExterno").Value
						.codRubr = rsAux.Fields("finCodigoRubrica").Value
						.ideTabRubr = "HUMARUBR"
						' When rubESRefDivCHDia is 1, the reference value is divided by the
						' header's daily hours before formatting to two decimals, e.g. 16 over 8
						' hours gives 2.00. Otherwise the reference value is used directly.
						If IsDBNullToDouble(rsAux.Fields("rubESRefDivCHDia").Value) = 1 Then
							dValorRef = oLib.CR_fFormataValor(rsAux.Fields("finValorReferencia").Value)
							dRetornoTrunc = oLib.CR_fTrunca(Format6((dValorRef / rssql.Fields("fihHorasDia").Value), "##0.00"), 2)
						Else
							dRetornoTrunc = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("finValorReferencia").Value), "##0.00"), 2)
						End If
						
						' dRetornoTrunc fills exactly one of factor, unit value or quantity:
						' factor when rubESAlimFator is 1, unit value when rubESAlimVlUnit is 1,
						' quantity otherwise. The other two take the rubric's fixed factor and
						' unit value, or 0 for quantity.
						If IsDBNullToDouble(rsAux.Fields("rubESAlimFator").Value) = 1 Then
							.fatorRubr = dRetornoTrunc
							.qtdRubr = 0
							.vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESVlUnit").Value), "##0.0000"), 2)
						ElseIf IsDBNullToDouble(rsAux.Fields("rubESAlimVlUnit").Value) = 1 Then
							.vrUnit = dRetornoTrunc
							.qtdRubr = 0
							.fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESFator").Value), "##0.0000"), 2)
						Else
							.qtdRubr = dRetornoTrunc
							.fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESFator").Value), "##0.0000"), 2)
							.vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESVlUnit").Value), "##0.0000"), 2)
						End If
						
						.vrRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("finValorMonetario").Value), "##0.0000"), 2)
						
						.BuscaChave()
						' A net-pay rubric, compared in upper case, is not saved as an item. Its
						' amount becomes vrRec of the payment row, and if several appear the last
						' one read is kept.
						If UCase("" & rsAux.Fields("rubVinculacao").Value) = "LIQUIDO" Then
							oEsoS1207BnPrvRec.vrRec = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("finValorMonetario").Value), "##0.0000"), 2)
						Else
							.Salva(1)
						End If
					End With
					rsAux.MoveNext()
				Loop 
				
				rsAux.Close()
				With oEsoS1207BnPrvRec
					' The payment row is saved after its items, only when BuscaChave finds no row
					' with the same key.
					If Not .BuscaChave Then
						.Salva(1)
					End If
				End With
				
				' The agreement query looks for distinct agreement data whose PARAMCALC
				' consolidation fields point to this header's competence, payroll, start date and
				' characteristic. It still uses the tables in sSQL02 and all run filters in
				' sSQL04.
				sSQL01 = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, "
				sSQL01 = sSQL01 & " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig "
				sSQL03 = ", PARAMCALC"
				
				sSQL05 = " AND fihCodEmpresa= pclCodEmpresa"
				sSQL05 = sSQL05 & " AND fihDataCompet= pclDataCompetencia"
				sSQL05 = sSQL05 & " AND fihTipoFolhaSecund=pclCodFolha"
				sSQL05 = sSQL05 & " AND fihDtInicVigencia=pclDtInicVigencia"
				sSQL05 = sSQL05 & " AND fihCaracFolha=pclCaracFolha"
				
				sSQL06 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
				sSQL06 = sSQL06 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
				sSQL06 = sSQL06 & " AND tppCodTipoPessoa=fihTipoPessoa"
				
				sSQL08 = ""
				sSQL08 = sSQL08 & " AND fihCodPessoa = " & rssql.Fields("fihCodPessoa").Value
				sSQL08 = sSQL08 & " AND pclESDataCompetenciaCons = " & rssql.Fields("fihDataCompet").Value
				sSQL08 = sSQL08 & " AND pclESCodFolhaCons = '" & rssql.Fields("fihTipoFolhaSecund").Value & "'"
				sSQL08 = sSQL08 & " AND pclESInicVigenciaCons = " & oLib.CR_FormatData(CStr(rssql.Fields("fihDtInicVigencia").Value), HSIS.BDClasse)
				sSQL08 = sSQL08 & " AND pclESCaracFolhaCons = " & rssql.Fields("fihCaracFolha").Value
				
				sSQL23 = " ORDER BY fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, fihTipoFolha, fihTipoFolhaSecund, "
				sSQL23 = sSQL23 & " fihDiaInicVigenciaOrig ASC"
				rsAcordo = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL03 & sSQL04 & sSQL05 & sSQL06 & sSQL08 & sSQL23)
				Do While Not rsAcordo.EOF
					' Only rows with both an original start day and an agreement date produce
					' prior-period records.
					If Not IsNull6(rsAcordo.Fields("fihDiaInicVigenciaOrig").Value) Then
						If Not IsNull6(rsAcordo.Fields("fihESDtAcordo").Value) Then
							' Selects the distinct original competence and start-date pairs of
							' this agreement; each pair is processed in the loop below.
							sSQL01 = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"

							sSQL06 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
							sSQL06 = sSQL06 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
							sSQL06 = sSQL06 & " AND tppCodTipoPessoa=fihTipoPessoa"
							sSQL06 = sSQL06 & " AND fihESDtAcordo = " & oLib.CR_FormatData(CStr(rsAcordo.Fields("fihESDtAcordo").Value), HSIS.BDClasse)
							sSQL06 = sSQL06 & " AND fihESTpAcordo = " & rsAcordo.Fields("fihESTpAcordo").Value
							sSQL06 = sSQL06 & " AND fihTipoFolha = '" & rsAcordo.Fields("fihTipoFolha").Value & "'"
							sSQL06 = sSQL06 & " AND fihTipoFolhaSecund = '" & rsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
							sSQL06 = sSQL06 & " AND fihDiaInicVigenciaOrig =  " & rsAcordo.Fields("fihDiaInicVigenciaOrig").Value
							
							sSQL23 = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"
							
							rsAux_2 = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL03 & sSQL04 & sSQL05 & sSQL06 & sSQL08 & sSQL23)
							
							' When no pair exists, the three open recordsets are closed and the
							' remaining headers of this CPF are skipped.
							If rsAux_2.EOF Then
								rsAux_2.Close()
								rsAcordo.Close()
								rssql.Close()
								GoTo ProximoLoop
							End If
							
							Do While Not rsAux_2.EOF
								' Original-period headers join GRPS through fihCodGPSOrig instead
								' of fihCodGRPS, so inscription data come from the original
								' period's GRPS.
								sSQL01 = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
								
								sSQL06 = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
								sSQL06 = sSQL06 & " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
								sSQL06 = sSQL06 & " AND tppCodTipoPessoa=fihTipoPessoa"
								sSQL06 = sSQL06 & " AND fihESDtAcordo = " & oLib.CR_FormatData(CStr(rsAcordo.Fields("fihESDtAcordo").Value), HSIS.BDClasse)
								sSQL06 = sSQL06 & " AND fihESTpAcordo = " & rsAcordo.Fields("fihESTpAcordo").Value
								sSQL06 = sSQL06 & " AND fihTipoFolha = '" & rsAcordo.Fields("fihTipoFolha").Value & "'"
								sSQL06 = sSQL06 & " AND fihTipoFolhaSecund = '" & rsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
								sSQL06 = sSQL06 & " AND fihDiaInicVigenciaOrig =  " & rsAcordo.Fields("fihDiaInicVigenciaOrig").Value
								sSQL06 = sSQL06 & " AND fihDataCompetOrig = " & rsAux_2.Fields("fihDataCompetOrig").Value
								sSQL06 = sSQL06 & " AND fihDtInicVigenciaOrig = " & oLib.CR_FormatData(CStr(rsAux_2.Fields("fihDtInicVigenciaOrig").Value), HSIS.BDClasse)
								
								sSQL23 = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"

								rsPerAnt = HSIS.BDConexao.Execute(sSQL01 & sSQL02 & sSQL03 & sSQL04 & sSQL05 & sSQL06 & sSQL08 & sSQL23)
								
								Do While Not rsPerAnt.EOF
									With oEsoS1207BnPrvRecPAnt
										.DataGeracao = dAtual
										.HoraGeracao = hAtual
										.CodEmpresa = HSIS.CodEmpresa
										.Competencia = lCompetApuracao
										.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
										.dtAcConv = "" & rsAcordo.Fields("fihESDtAcordo").Value
										.compAcConv = "" & rsPerAnt.Fields("fihEScompacconv").Value
										' Agreement types 1 to 8 map to the letters A to H; any
										' other value becomes a space.
										Select Case rsAcordo.Fields("fihESTpAcordo").Value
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
										.DtEfAcConv = "" & rsAcordo.Fields("fihESDtEfAcConv").Value
										.dsc = ESO_Valida_Texto("" & rsAcordo.Fields("fihESDscAcConv").Value, 255)
										
										.ideRecPgto = sIdeRecPgto
										.vrRec = 0
										' ideChavePeriodo joins agreement date, letter and
										' ideRecPgto. It is copied into every item of the period
										' so they point to this row.
										.ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
										.CodPessoa = rsPerAnt.Fields("fihCodPessoa").Value
										.matricula = rsPerAnt.Fields("fihNroMatrExterno").Value
										If iTipoMatricula = 1 Then
											.MatrESocial = rsPerAnt.Fields("fihNroMatrExterno").Value
										ElseIf iTipoMatricula = 2 Then
											.MatrESocial = rsPerAnt.Fields("fihNroRegistro").Value
										ElseIf iTipoMatricula = 3 Then
											.MatrESocial = rsPerAnt.Fields("fihCodEmpresa").Value & Format6(rsPerAnt.Fields("fihCodPessoa").Value, "000000000000")
										Else
											.MatrESocial = oModObj.CR_f77GetMatrESocial(rsPerAnt.Fields("fihCodPessoa").Value)
											If oTpPess.ESTipoVinculo <> 1 Then
												If I_TpMatrESocial = 1 Then
													.MatrESocial = "0"
												Else
													.MatrESocial = ""
												End If
											End If
										End If
										.ESTipoCategoria = CShort(0 & rsPerAnt.Fields("tppESTipoCategoria").Value)
										.ESTipoVinculo = CShort(0 & rsPerAnt.Fields("tppESTipoVinculo").Value)
										' Benefit type and number are taken from the current
										' payment header rssql, not from the original-period
										' header.
										.tpBenef = "" & rssql.Fields("tflTipoBenPrev").Value
										.nrBenef = fBuscaBenefPrevid(rssql.Fields("fihCodPessoa").Value, rssql.Fields("tflTipoBenPrev").Value, rssql.Fields("fihDtInicVigencia").Value)
										.dtPgto = "" & rsPerAnt.Fields("fihDataPagto").Value
									End With
									
									' Rubricas vinculadas ao pagamento
									sql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
									sql = sql & " WHERE finCodPessoa = " & rsPerAnt.Fields("fihCodPessoa").Value
									sql = sql & " AND finDataCompet = " & rsPerAnt.Fields("fihDataCompet").Value
									sql = sql & " AND finTipoFolha = '" & rsPerAnt.Fields("fihTipoFolha").Value & "'"
									sql = sql & " AND finTipoFolhaSecund = '" & rsPerAnt.Fields("fihTipoFolhaSecund").Value & "'"
									sql = sql & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(rsPerAnt.Fields("fihDtInicVigencia").Value), HSIS.BDClasse)
									sql = sql & " AND finCaracFolha = " & rsPerAnt.Fields("fihCaracFolha").Value
									sql = sql & " AND finCodigoRubrica = rubCodigoRubrica"
									sql = sql & " AND rubESNatRub Is Not Null"
									sql = sql & " AND rubESNatRub <> 0 "
									sql = sql & " AND finValorMonetario > 0 "
									sql = sql & " AND rubESCompEvento = 1"
									
									rsAux = HSIS.BDConexao.Execute(sql)
									
									Do While Not rsAux.EOF
										With oEsoS1207BnPrvRecItPAnt
											.DataGeracao = dAtual
											.HoraGeracao = hAtual
											.CodEmpresa = HSIS.CodEmpresa
											.Competencia = lCompetApuracao
											.cpfTrab = rssql01.Fields("pfiCPFNumeroDigito").Value
											.ideChavePeriodo = oEsoS1207BnPrvRecPAnt.ideChavePeriodo

											' perRef is the original competence written as
											' YYYY-MM, e.g. 202311 gives '2023-11'.
											.perRef = VB.Left(rsAux_2.Fields("fihDataCompetOrig").Value, 4) & "-" & VB.Right(rsAux_2.Fields("fihDataCompetOrig").Value, 2)
											
											'nrLotacao recolhimento
											Select Case Val(0 & rsPerAnt.Fields("grpESTipoRecolhimento").Value)
												Case 11, 21, 22, 23
													.ideEstabLotTpInsc = 3 'CAEPF
													.ideEstabLotNrInsc = rsPerAnt.Fields("grpCodCAEPF").Value 'Empregador único (Estadual/Distrital/Federal) ou Consórcio
												Case 24
													.ideEstabLotTpInsc = 2 'CPF
													.ideEstabLotNrInsc = rsPerAnt.Fields("filCPFNumero").Value 'Empregador Vinculado a Sucessão ou Responsável Juridicamente por outro
												Case 3
													.ideEstabLotTpInsc = 4 'CEI
													.ideEstabLotNrInsc = rsPerAnt.Fields("grpCodCEIRecolhCEI").Value 'Matrícula CEI
												Case Else
													.ideEstabLotTpInsc = 1 'CNPJ
													.ideEstabLotNrInsc = rsPerAnt.Fields("filCGCCompleto").Value  'Matriz ou Filial emp.
											End Select
											.ideChaveLocal = CStr(.ideEstabLotTpInsc) & .ideEstabLotNrInsc
											
											.CodPessoa = rsAux.Fields("finCodPessoa").Value
											.matricula = rsPerAnt.Fields("fihNroMatrExterno").Value
											.codRubr = rsAux.Fields("finCodigoRubrica").Value
											.ideTabRubr = "HUMARUBR"
											
											If IsDBNullToDouble(rsAux.Fields("rubESRefDivCHDia").Value) = 1 Then
												dValorRef = oLib.CR_fFormataValor(rsAux.Fields("finValorReferencia").Value)
												' Daily hours for the division are read from the
												' current header rssql.
												dRetornoTrunc = oLib.CR_fTrunca(Format6((dValorRef / rssql.Fields("fihHorasDia").Value), "##0.00"), 2)
											Else
												dRetornoTrunc = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("finValorReferencia").Value), "##0.00"), 2)
											End If
											
											If IsDBNullToDouble(rsAux.Fields("rubESAlimFator").Value) = 1 Then
												.fatorRubr = dRetornoTrunc
												.qtdRubr = 0
												.vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESVlUnit").Value), "##0.0000"), 2)
											ElseIf IsDBNullToDouble(rsAux.Fields("rubESAlimVlUnit").Value) = 1 Then
												.vrUnit = dRetornoTrunc
												.qtdRubr = 0
												.fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESFator").Value), "##0.0000"), 2)
											Else
												.qtdRubr = dRetornoTrunc
												.fatorRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESFator").Value), "##0.0000"), 2)
												.vrUnit = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("rubESVlUnit").Value), "##0.0000"), 2)
											End If
											
											.vrRubr = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(rsAux.Fields("finValorMonetario").Value), "##0.0000"), 2)
											
											' Prior-period items are saved after BuscaChave
											' whatever it returns, unlike the parent rows, which
											' are saved only when BuscaChave returns False.
											.BuscaChave()
											.Salva(1)
										End With
										rsAux.MoveNext()
									Loop 
									
									rsAux.Close()
									With oEsoS1207BnPrvRecPAnt
										' The period row is saved after its items, once per
										' original header, only when no row with the same key
										' exists.
										If Not .BuscaChave Then
											.Salva(1)
										End If
									End With
									
									rsPerAnt.MoveNext()
								Loop 
								rsPerAnt.Close()
								rsAux_2.MoveNext()
							Loop 
							rsAux_2.Close()
						End If
					End If
					rsAcordo.MoveNext()
				Loop 
				rsAcordo.Close()
				rssql.MoveNext()
			Loop
			rssql.Close()
ProximoLoop: 
			
			' Progress advances one step per CPF, skipped ones included, so CShort(i * cicle)
			' nears 100 on the last row, e.g. 40 CPFs give 2.5, 5 and so on up to 100.
			i = i + 1
			oProgresso.CR_iTituloProcesso = "Processando ..."
			oProgresso.CR_SetProgresso("Benefícios Previdenciários do Trabalhador RPPS (S-1207)...", CShort(i * cicle))
			DoEvents6()
			rssql01.MoveNext()
		Loop 
		' Only after a full pass is the filter competence copied into txeCompet; the jumps to
		' ProximoContinuar skip this.
		Me.txeCompet.Text = ""
		Me.txeCompet.Text = Me.txeCompetFiltro.Text
		
ProximoContinuar: 
		' Common ending for completion, early jumps and errors. It re-enables the button, ends the
		' progress window and restores the pointer before writing totals.
		cmdAtualizacao.Enabled = True
		oProgresso.CR_Termina()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' The generation stamp line is written only when at least one header was saved.
		If iRegTotal <> 0 Then
			oResumo.CR_GravaTexto("Geração " & CStr(dAtual) & " - " & hAtual)
			oResumo.CR_GravaTexto(" ")
		End If
		
		oResumo.CR_GravaTexto("Total de Registros Processados...........: " & CStr(iRegTotal))
		oResumo.CR_GravaTexto(" ")
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(Today) & " - " & CStr(TimeOfDay))
		' Shows the log built during the run; the object is then released, so the next run starts
		' a new one.
		oResumo.CR_ExibeResumo(True)
		
		If iNroArq <> Nothing Then
			FileClose6(iNroArq)
		End If
		
		oResumo = Nothing
		Exit Sub
		
Errotrap: 
		' The error is reported under the event title, and execution resumes at the common ending
		' so the form returns to its normal state.
		iCodErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Benefícios Previdenciários do Trabalhador RPPS (S-1207)", 2)
		Resume ProximoContinuar
		Resume
	End Sub
End Class
