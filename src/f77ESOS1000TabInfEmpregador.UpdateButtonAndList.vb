' Builds and lists S-1000 employer records for the company. sCarregaLista fills lstLista with
' earlier generation stamps up to the month typed in txeCompet. cmdAtualizacao_Click walks the
' company's branch set. For each branch it first resets the module-level parameter fields with
' sInicializaVariaveis, then loads them through sBuscaParFilial and loads the matching H-prefixed
' history values through sBuscaHistorico. It compares the two sets to choose insert, alteration,
' exclusion or no change, saves through oEsoS1000 and sSalvaSHouseS1000, and ends by reloading the
' list and showing the oResumo log.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VB6Form
	
	'"S-1000 - Informações do Empregador
	
	'Historico S-1000 - Dados da Tabela Sistema De Para
	
	'S-1005 - Tabela de Estabelecimentos, Obras ou Unidades de Órgãos Públicos
	
	'Histórico S-1005
	
	'S-1010
	
	'S-1210
	
	'S-5001
	
	'Historico S-5001
	'-------------------------------------------------------------------------------------------------------------
	Private Sub sCarregaLista()
		' Erl reports the last numbered label reached, and 10100 is the only one here. An error
		' before it shows 0 in the message, and any later error shows 10100.
		On Error GoTo TrataErro
		Dim rSets As ADODB.Recordset
		Dim sSQL As String
		Dim iCont As Short
		Dim sCtrComp As String
		Dim iAnoComp As Short
		Dim iMesComp As Short
		Dim iDiaComp As Short
		Dim dPrimeiroDiaCompCorrente As Object
		
		' The export button starts disabled on every reload, and iExclGeracao is cleared whether
		' or not a valid competence was typed.
		cmdExportacao.Enabled = False
		iExclGeracao = False 
		''20180509-------------------------------------------------------------------------------------------------------
		If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet)) = 6 Then
			
			' The competence is year followed by month. For six characters, Left 4 plus Right 2 is
			' the text itself, e.g. "202405" gives "2024" & "05". A nonzero result from
			' CR_fValidaCompetencia rejects it: message 535 is shown, focus returns to the field
			' and the list is left as it was.
			sCtrComp = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 2)
			If oLib.CR_fValidaCompetencia(sCtrComp) <> CType(0, CRLib80.crEnumValCompetencia) Then
				X = oErr.CR_Msg(535, 16, "Crítica")
				Me.txeCompet.SetFocus()
				GoTo SaidaSet
			End If
			
10100:		iAnoComp = CShort(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 4))
			iMesComp = CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompet), 2))
			dPrimeiroDiaCompCorrente = VB6Methods.Format6("01/" & VB6Methods.Format6(iMesComp, "0#", 0, 0) & "/" & iAnoComp, "dd/mm/yyyy", 0, 0)
			' CR_fUltimoDiaMes supplies the month length, e.g. 31 for May, so the upper bound
			' becomes "31/05/2024".
			iDiaComp = oLib.CR_fUltimoDiaMes(iMesComp, iAnoComp)
			
			'Teste de Virada de Competencia
			Dim dUltimoDiaCompCorrente As Object
			
			dUltimoDiaCompCorrente = VB6Methods.Format6(iDiaComp & "/" & VB6Methods.Format6(iMesComp, "0#", 0, 0) & "/" & iAnoComp, "dd/mm/yyyy", 0, 0)
			
			' The list is cleared only on the valid-competence path, so a short or invalid entry
			' keeps the previous contents.
			lstLista.Clear()
			
			' Distinct generation stamps of this company in the current eSocial environment, dated
			' no later than the month's last day, newest first. Single quotes in the company code
			' are doubled so the literal stays intact.
			sSQL = "SELECT distinct DataGeracao, HoraGeracao, Operacao "
			sSQL = sSQL & " FROM ESO_S1000_TAB_EMPREGADOR"
			sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND DataGeracao  <= " & oLib.CR_FormatData(CStr(dUltimoDiaCompCorrente), HSIS.BDClasse)
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
            sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, Operacao DESC "
			
			rSets = HSIS.BDConexao.Execute(sSQL)
			If Not rSets.EOF Then
				iCont = 0
				Do While Not rSets.EOF
					' Each row is added before the date test, so the loop lists every generation
					' inside the month plus the newest one before it. DateDiff("d", DataGeracao,
					' firstDay) > 0 means the row predates the 1st, and that row is the last one
					' shown.
					lstLista.AddItem(rSets.Fields("DataGeracao").Value & " - " & rSets.Fields("HoraGeracao").Value & " - (" & rSets.Fields("Operacao").Value & ")", -1)
					If VB6VariantMethods.DateDiff6("d", rSets.Fields("DataGeracao").Value, dPrimeiroDiaCompCorrente, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
						Exit Do
					End If
					rSets.MoveNext()
					iCont = iCont + 1
				Loop 
			End If
			'20180509-------------------------------------------------------------------------------------------------------
		End If
		
SaidaSet: 
		' Shared exit for the normal end, the validation failure and the error handler, so the
		' pointer is always restored.
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência Lin.: " & Erl, 0)
		Resume SaidaSet
	End Sub
	
	''' <summary>
	''' Called before each branch's parameters are read, so a parameter a branch lacks starts from
	''' these defaults instead of keeping the previous branch's value.
	''' </summary>
	Private Sub sInicializaVariaveis()
		
		dtIniValidade = ""
		classTrib = 0
		natJuridica = 0
		indCooperativa = 0
		indConstrutora = 0
		nrCertificado = ""
		dtEmissaoCertificado = ""
		dtVenctoCertificado = ""
		nrProtRenovacao = ""
		dtProtRenovacao = ""
		dtDou = ""
		pagDou = 0 '20170316
		nomeContato = ""
		cpfContato = ""
		foneFixoContato = ""
		foneCelularContato = ""
		emailContato = ""
		indAcordoIsencaoMulta = 0
		indSocioOstensivo = ""
		indSituacaoEspecial = 0
		indDesFolha = 0
		indOptRegEletron = 0
		indSitPF = 0 '20170316
		tpAmb = 0 '20180103
		'20170705------------------------------------------
		indUGRPPS = "" '20170706
		esferaOP = 0 '20170706
		poderOP = 0 '20170706
		vrTetoRem = 0.0# '20170706
		prevComp = "" '20170706 
		'20170705------------------------------------------
	End Sub
	
	'20180509-------------------------------------------------------------------------------------------------------
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		On Error GoTo TrataErro
		Dim iNroArq As Short
		Dim sHoje As Date
		Dim sHora As String
		Dim iNroRegistros As Integer
		Dim q As Short
		Dim b As Boolean
		Dim iCtrCampos(67) As Short
		Dim sChaveAtual As String
		Dim n As Short
		Dim Z As Double
		Dim iIncluido As Integer
		Dim iExcluido As Integer
		Dim iAlterado As Integer
		Dim iTotFilial As Integer
		
		' Two gates run before anything is changed: privilege level 2 on this screen, and
		' CR_f77CtrGerEventoPrevio for "S-1000". A true result from the second ends the click.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then
			Exit Sub
		End If
		
		'20170418---------------------------------------------------------
		If oModObj.CR_f77CtrGerEventoPrevio("S-1000") Then
			Exit Sub
		End If
		'20170418---------------------------------------------------------
		
		If iNroArq Then
			VB6FileMethods.FileClose6(iNroArq)
		End If
		
		' A fresh summary object is made per click. The log name pads the station number to four
		' digits, e.g. station 7 gives "Log_S1000_0007.txt".
		oResumo = Nothing
		oResumo = New CRResMgr80.CRGerenciadorResumos
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S1000_"
			.CR_Formato = CType(0, CRResMgr80.crEnumRESNomeArquivo)
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-1000"
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & Today)
			.CR_GravaTexto("Hora Corrente: " & TimeOfDay)
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1000_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		' Busy-waits until Timer has moved more than a second past Z, or has dropped below it when
		' Timer resets at midnight. The hh:mm:ss stamp taken next therefore lies in a later second
		' than the start of the click.
		Z = VB6Methods.Timer6()
		Do
			If VB6Methods.Timer6() > (Z + 1) Or VB6Methods.Timer6() < Z Then
				Exit Do
			End If
		Loop 
        ' sHoje is a Date filled from a formatted string; Option Strict Off lets the conversion
        ' happen implicitly.
        sHoje = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) '20180320
		sHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
		''
		iIncluido = 0
		''
		'30049-----------------------------------------------------------
		iExcluido = 0
		iAlterado = 0
		'30049-----------------------------------------------------------
		
		oProgresso.CR_iAtivaGlobal = False 
		oProgresso.CR_iPermiteInterromper = False 
		
		oProgresso.CR_iTituloJanela = "Atualização Informações Empregador (S-1000)"
		oProgresso.CR_iTituloProcesso = "Processando..."
		
		If oProgresso.CR_SetProgresso("", 0) Then
		End If
		
		' If the company lookup fails, control jumps to SaidaSet, which still writes the totals
		' (all zero) and shows the summary.
		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa
			.CR_TotalSet = False 
			.CR_BuscaEmpresas()
			If .CR_Retorno <> 0 Then
				GoTo SaidaSet
			End If
			sRazaoSocial = .CR_RazaoSocial
			sTipoEmpresa = .CR_TipoEmpresa
		End With 
		
		' Parameter 1 names the responsible branch. Zero, including a non-numeric value read by
		' Val, stops the run with a message.
		iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		If iFilialResp = 0 Then
			VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			GoTo SaidaSet
		End If
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = eStatus.Todos
		oFilial.TotalSet = False 
		oFilial.MontaSet()
		
		Dim Y As Double
		
		'conta as filiais para o progresso
		iTotFilial = 0
		' This first pass only counts rows to size the progress step, e.g. 4 branches give Y = 25
		' per branch. With no rows Y stays 0 and the main loop below does not run.
		Do While oFilial.Retorno = 0
			iTotFilial = iTotFilial + 1
			oFilial.LeProximo()
		Loop 
		If iTotFilial <> 0 Then
			Y = 100 / iTotFilial
			iNroRegistros = 0
		End If
		' The set is rebuilt because the counting pass read it to the end.
		oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = eStatus.Todos
		oFilial.TotalSet = False 
		oFilial.MontaSet()
		
		''20170701---------------------------------------------------------------------------------------------
		Do While oFilial.Retorno = 0
			
			' Parameters are read from sequence 0 onward. Each sequence number and its content go
			' to sBuscaParFilial, which fills the module fields reset just before.
			With oParFil
				.FilCodEmpresa = oFilial.CodEmpresa
				.FilNroFilial = oFilial.NroFilial
				.FilNroSequencial = 0
				.MontaSet()
				
				sInicializaVariaveis()
				b = False
				Do While .Retorno = 0
					sBuscaParFilial(.FilNroSequencial, .FilConteudoParam)
					.LeProximo()
				Loop 
			End With 
			
			' Loads the H-prefixed comparison values and bHistAnterior for this branch. Everything
			' below depends on both.
			sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial)
			
			' Every flag is cleared per branch. Only positions 1 to 67 go into the change key, so
			' position 0 stays unused.
			For q = 0 To 67
				iCtrCampos(q) = 0
			Next 
			
			With oEsoS1000
				.DataGeracao = sHoje
				.HoraGeracao = sHora
				.CodEmpresa = oFilial.CodEmpresa
				.NroFilial = oFilial.NroFilial
				.Exportado = ""
				.Evento = "S-1000"
				.versao = ""
				.tpAmb = tpAmb '30051 20170401
				.procEmi = 1
				.verProc = "Humanus_" & HSIS.VERSAO
				.tpInscricao = Val(sTipoEmpresa)
				' The inscription number uses the branch CNPJ when the type is 1 and the CPF
				' otherwise.
				.nrInscricao = ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), natJuridica, If(.tpInscricao = 1, oFilial.CGCCompleto, oFilial.CPFNumero))
				If bHistAnterior = False Then
					.dtIniValidade = dtIniValidade
					' Without history, the parameter start date is kept unless the competence is
					' later. Both are "yyyy-mm" text, so string order matches date order, e.g.
					' parameter "2018-01" and competence 201805 give "2018-05". With history, the
					' competence is always used.
					If VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2) > dtIniValidade Then
						.dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
					End If
					.dtFimValidade = ""
				Else
					.dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
					.dtFimValidade = ""
				End If
				' A start or end value whose first four characters are not numeric is blanked.
				If Not VB6Methods.IsNumeric6(VB.Left(.dtIniValidade, 4)) Then
					.dtIniValidade = ""
				End If
				If Not VB6Methods.IsNumeric6(VB.Left(.dtFimValidade, 4)) Then
					.dtFimValidade = "" '20180109
				End If
				.nomeRazao = ESO_Valida_Texto(sRazaoSocial, 100)
				' Each field is assigned and then compared with its history value. Any difference
				' sets b and a fixed key position, e.g. name is position 1 and classTrib is 18.
				If .nomeRazao <> HnomeRazao Then b = True : iCtrCampos(1) = 1
				
				.classTrib = classTrib '20171011
				If .classTrib <> HclassTrib Then b = True : iCtrCampos(18) = 1
				.natJuridica = natJuridica '20171011
				If .natJuridica <> HnatJuridica Then b = True : iCtrCampos(19) = 1
				.indCooperativa = indCooperativa
				If .indCooperativa <> HindCooperativa Then b = True : iCtrCampos(21) = 1
				.indConstrutora = indConstrutora '20171011
				If .indConstrutora <> HindConstrutora Then b = True : iCtrCampos(22) = 1
				
				.ideMinLei = ideMinLei
				If .ideMinLei <> HideMinLei Then b = True : iCtrCampos(24) = 1
				
				.ideEFR = ideEFR '20170316
				If .ideEFR <> HideEFR Then b = True : iCtrCampos(27) = 1
				.indEntEd = indEntEd '20170316
				If .indEntEd <> HindEntEd Then b = True : iCtrCampos(28) = 1
				.indEtt = indEtt '20170316
				If .indEtt <> HindEtt Then b = True : iCtrCampos(29) = 1
				.nrRegEtt = nrRegEtt '20170316
				If .nrRegEtt <> HnrRegEtt Then b = True : iCtrCampos(30) = 1
				
				'20170316-----------------------------------------------------début
				.cnpjEFR = cnpjEFR
				If .cnpjEFR <> HcnpjEFR Then b = True : iCtrCampos(38) = 1 'ESocial 2.4.02 20170731
				
				'20170316------------------------------------------------------fim
				.indOpcCP = vindOpcCP '20170825
				If .indOpcCP <> HindOpcCP Then b = True : iCtrCampos(55) = 1 '20171011
				
				.indPorte = vindPorte '20170825
				If .indPorte <> HindPorte Then b = True : iCtrCampos(56) = 1 '20171011
				
				.nrCertificado = ESO_Valida_Texto(nrCertificado, 40)
				If .nrCertificado <> HnrCertificado Then b = True : iCtrCampos(31) = 1
				.dtEmissaoCertificado = dtEmissaoCertificado
				' Dates are compared through CStr, so values stored with different types are
				' compared as text.
				If CStr(.dtEmissaoCertificado) <> CStr(HdtEmissaoCertificado) Then b = True : iCtrCampos(2) = 1
				.dtVenctoCertificado = dtVenctoCertificado
				If CStr(.dtVenctoCertificado) <> CStr(HdtVenctoCertificado) Then b = True : iCtrCampos(3) = 1
				.nrProtRenovacao = ESO_Valida_Texto(nrProtRenovacao, 40)
				If .nrProtRenovacao <> HnrProtRenovacao Then b = True : iCtrCampos(32) = 1
				.dtProtRenovacao = dtProtRenovacao
				If CStr(.dtProtRenovacao) <> CStr(HdtProtRenovacao) Then b = True : iCtrCampos(4) = 1
				.dtDou = dtDou
				If CStr(.dtDou) <> CStr(HdtDou) Then b = True : iCtrCampos(5) = 1
				.pagDou = pagDou '20170316
				If .pagDou <> HpagDou Then b = True : iCtrCampos(33) = 1
				
				.nomeContato = ESO_Valida_Texto(nomeContato, 60)
				If .nomeContato <> HnomeContato Then b = True : iCtrCampos(34) = 1
				.cpfContato = ESO_Valida_Texto(cpfContato, 11) '40019 20170824
				If .cpfContato <> HcpfContato Then b = True : iCtrCampos(35) = 1
				.foneFixoContato = ESO_Valida_Texto(foneFixoContato, 13)
				If .foneFixoContato <> HfoneFixoContato Then b = True : iCtrCampos(36) = 1
				.foneCelularContato = ESO_Valida_Texto(foneCelularContato, 13)
				If .foneCelularContato <> HfoneCelularContato Then b = True : iCtrCampos(37) = 1
				.emailContato = ESO_Valida_Texto(emailContato, 60)
				If .emailContato <> HemailContato Then b = True : iCtrCampos(39) = 1
				
				'40019 20170919-------------------
				.indAcordoIsencaoMulta = indAcordoIsencaoMulta
				If .indAcordoIsencaoMulta <> HindAcordoIsencaoMulta Then b = True : iCtrCampos(42) = 1
				'40019 20170919-------------------
				
				.indDesFolha = indDesFolha
				If .indDesFolha <> HindDesFolha Then b = True : iCtrCampos(23) = 1
				
				.indOptRegEletron = indOptRegEletron
				If .indOptRegEletron <> HindOptRegEletron Then b = True : iCtrCampos(40) = 1
				
				'20170316-----------------------------------------------------------inicio
				.indSitPF = indSitPF
				If .indSitPF <> HindSitPF Then b = True : iCtrCampos(26) = 1
				
				.indRPPS = indRPPS
				If .indRPPS <> HindRPPS Then b = True : iCtrCampos(20) = 1
				'20170316-----------------------------------------------------------fim
				
				.tpAmb = tpAmb '30051-20170403
				If .tpAmb <> HtpAmb Then b = True : iCtrCampos(11) = 1
				
				'20170825----------------------
				.indSituacaoEspecial = indSituacaoEspecial
				If .indSituacaoEspecial <> HindSituacaoEspecial Then b = True : iCtrCampos(41) = 1
				'20170825----------------------
				
				.dtIniNovaValidadeAlt = "" '20170316
				.dtFimNovaValidadeAlt = "" '20170316
				' With no history the record is an insert with an all-zero 67-character key. With
				' history, a true result from sComparaSHouseS1000 also counts as a change. A
				' change gives "A" with the key built from flags 1 to 67, e.g. name and classTrib
				' changed gives "1", sixteen zeros, "1", then zeros. No change gives "N".
				If bHistAnterior = False Then
					.Operacao = "I"
					.IndExportacao = "S"
					.ChaveAlteracao = VB6Methods.String6(67, "0")
					.nroRecibo = ""
				Else
					'30049------------------------------------------------------------Inicio
					If sComparaSHouseS1000() Then
						b = True
					End If
					'30049------------------------------------------------------------Fim
					If b = True Then
						.Operacao = "A"
						.IndExportacao = "S"
						.ChaveAlteracao = ""
						For q = 1 To 67
							.ChaveAlteracao = .ChaveAlteracao & iCtrCampos(q)
						Next 
					Else
						
						'''20170703---------------------------------------------------inicio
						.Operacao = "N"
						.IndExportacao = "N"
						.ChaveAlteracao = VB6Methods.String6(67, "0")
						'20170703---------------------------------------------------fim
					End If
					
				End If
				
				' An "N" branch writes its message and jumps to SaidaSet. Remaining branches are
				' then not processed and the list is not reloaded.
				If .Operacao <> "N" Then '20170703
					
					'20170316-------------------------------------------------------------------------------------------------------
					For n = 1 To 2
						If n = 1 Then
							''20180608-------------------------------------------------------------------------------------------------------
							If bHistAnterior Then
								
								''20170418------------------------------------------------------------------------------
								''Se já tiver transmitido a alteração dos dados tem que saber se a alteração é S-2410 ou S-2419
								If VB6Methods.Format6(.dtIniValidade, "yyyy-mm", 0, 0) = VB6Methods.Format6(Today, "yyyy-mm", 0, 0) Then
									.Operacao = "E"
									iExcluido = iExcluido + 1
									.dtIniValidade = VB6Methods.Format6(.dtIniValidade, "yyyy-mm", 0, 0)
								Else
									.Operacao = "A"
									iAlterado = iAlterado + 1
									.dtIniNovaValidadeAlt = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, sHoje), "yyyy-mm", 0, 0)
									.dtFimNovaValidadeAlt = .dtIniNovaValidadeAlt
								End If
								''20170418------------------------------------------------------------------------------
								
							Else
								'fim de bHistAnterior
								.dtIniNovaValidadeAlt = ""
								.dtFimNovaValidadeAlt = ""
								iIncluido = iIncluido + 1
							End If
							''20180608-------------------------------------------------------------------------------------------------------
							
							sChaveAtual = ""
							' The computed key is held in sChaveAtual while the pass-1 record is
							' saved with an all-zero key. Pass 2 restores the held key.
							sChaveAtual = .ChaveAlteracao
							.ChaveAlteracao = VB6Methods.String6(67, "0")
							.nroRecibo = ""
							.BuscaChave()
							' 20170808-alteração (sTipoEmpresa) para o código (sClasseEmpresaESocial)
							.idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
							.Salva(1)
						ElseIf bHistAnterior = False Then
							Exit For
						ElseIf n >= 2 Then
							.Operacao = "I"
							.dtIniNovaValidadeAlt = ""
							.dtFimNovaValidadeAlt = ""
							.nroRecibo = ""
							iIncluido = iIncluido + 1
							.ChaveAlteracao = sChaveAtual
							' 20170808-alteração (sTipoEmpresa) para o código (sClasseEmpresaESocial)
							.idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
							'30005--------------------------------------------------------------------------------
							.Salva(1)
						End If
						
						'30005--------------------------------------------------------------------------------
						'20170316----------------------------------------------------------------------
						'Atualiza o histórico...
						sSalvaSHouseS1000()
						'20170316----------------------------------------------------------------------
					Next 
				Else
					oResumo.CR_GravaTexto("O evento S-1000 NÃO foi gerado por não haver alterações nos dados!")
					GoTo SaidaSet
					
				End If
				
			End With 
			' Progress is the running count times Y, e.g. the 2nd of 4 branches shows 50.
			iNroRegistros = iNroRegistros + 1
			oProgresso.CR_iTituloProcesso = "Processando ..."
			oProgresso.CR_SetProgresso("Atualização Informações Empregador (S-1000)...", CShort(iNroRegistros * Y))
			
			oFilial.LeProximo()
			VB6Methods.DoEvents6()
		Loop 
		
		' The list is refreshed only after every branch has finished normally.
		sCarregaLista()
SaidaSet: 
		' Reached on normal completion, on early exits and from the error handler. The "Geração"
		' line is written only when some record was counted, but the totals and the summary window
		' always appear.
		oProgresso.CR_Termina()
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		If (iIncluido + iAlterado + iExcluido) Then
			oResumo.CR_GravaTexto("Geração " & sHoje & " - " & sHora)
			oResumo.CR_GravaTexto(" ")
		End If
		''20180509-------------------------------------------------------------------------------------------------------
		''20180723-------------------------------------------------------------------------------------------------------
		oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iIncluido)
		oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iAlterado)
		oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iExcluido)
		oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & (iIncluido + iAlterado + iExcluido))
		oResumo.CR_GravaTexto(" ")
		oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
		oResumo.CR_ExibeResumo(True)
		''20170418-------------------------------------------------------------------------------------------------------
		If iNroArq Then
			VB6FileMethods.FileClose6(iNroArq)
		End If
		oResumo = Nothing
		''20170418---
		Exit Sub
		
TrataErro: 
		' The error is shown and cleanup continues at SaidaSet, so the summary is still displayed.
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1000 Atualização Inf. Empregador", 0)
		Resume SaidaSet
		Resume
	End Sub
End Class
