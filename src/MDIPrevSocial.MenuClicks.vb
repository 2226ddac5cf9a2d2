Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Imports DraneRio.CR77Lib
Imports VBLibrary.VB6Methods

Partial Friend Class MDIPrevSocial
	Inherits VBLibrary.VB6MdiForm
#Region "DECLARACOES DE ARRAYS"


#End Region
Private Sub mnuArqOpc_Click(ByRef Index As Short)
	
	' Any error in a branch is skipped silently, and execution continues with the next statement.
	On Error Resume Next
	
	Select Case Index
		
		Case 0 'Seleção
			
			'Verificar se existe tela aberta
			If Not FMDI.ActiveForm Is Nothing Then
				Dim Erro As Short 
				Erro = oErr.CR_ExibeErros(725, "", 16, "Seleção", 1)
				Exit Sub
			End If
			
			picSelEmp.Visible = True
			
			sSetStatus(0)
			
		Case 2 'Troca de Senha
			
			Dim bRes As Boolean
			bRes = oLogin.CR_TrocaSenha(HSIS.UsrNome)
			If bRes Then oAudit.CR_Registra("Troca de Senha")
			
		Case 3 'Bloqueia/desbloqueia Modulo
			
			' Tag "D" means the module is currently unlocked, so this click locks it. After
			' locking, the tag becomes "B" and the next click unlocks.
			If FMDI.mnuArqOpc(3).Tag = "D" Then 'Invertido - Porque deseja BLOQUEAR
				
				'Verificar se existe tela aberta
				If Not FMDI.ActiveForm Is Nothing Then
					MsgBox6("Feche todas as telas para bloquear o Módulo!", MsgBoxStyle.Critical, "Seleção")
					Exit Sub
				End If
				
				sSetStatus(0)
				
				
				' Item 6 (Fechar) is not touched here or in sSetStatus, so the module can still be
				' closed while locked.
				FMDI.mnuArqOpc(0).Enabled = False
				FMDI.mnuArqOpc(2).Enabled = False
				FMDI.mnuArqOpc(4).Enabled = False
				
				' This must come after sSetStatus(0), which disables item 3. Otherwise the user
				' could never unlock the module.
				FMDI.mnuArqOpc(3).Enabled = True
				FMDI.mnuArqOpc(3).Caption = "&Desbloqueia Módulo..."
				
				FMDI.mnuArqOpc(3).Tag = "B"
				picSelEmp.Visible = False
				Toolbar.Buttons("EMPRESA").Enabled = False
				
				stBar_Panel3.Text = "BLOQUEADO"
				fModuloBloqueado = True
				
			Else
				
				Dim oPerfil As CRLgnMgr80.CRPerfil
				' Unlocking requires an internal login for the current user. If no profile or an
				' empty user ID comes back, the module stays locked and nothing changes.
				oPerfil = oLogin.CR_LoginInterno(HSIS.UsrNome)
				
				If Not oPerfil Is Nothing Then
					If Not oPerfil.CR_UserID = "" Then
						
						' Everything is enabled first, and menus and toolbar are disabled again if
						' the access check fails. Items 0, 2, 3 and 4 are then re-enabled whatever
						' the check returned.
						sSetStatus(-1)
						
						If Not L_fVerificaAcesso() Then
							sSetStatus(0)
						End If
						
						FMDI.mnuArqOpc(3).Caption = "&Bloqueia Módulo..."
						
						FMDI.mnuArqOpc(3).Tag = "D"
						FMDI.mnuArqOpc(0).Enabled = True
						FMDI.mnuArqOpc(3).Enabled = True
						FMDI.mnuArqOpc(2).Enabled = True
						FMDI.mnuArqOpc(4).Enabled = True
						
						fModuloBloqueado = False
						stBar_Panel3.Text = "ATIVO"
						
					End If
				End If
			End If
			
			
		Case 4 'Mostra/Oculta Titulo
			
			' Toggles the check mark and stores the new state in HSIS.MostraTituloTBar.
			mnuArqOpc(4).Checked = Not mnuArqOpc(4).Checked
			
			HSIS.MostraTituloTBar = mnuArqOpc(4).Checked
			
		Case 6 'Fechar
			
			'Fecha o Modulo
			Me.Close()
			
	End Select
	
End Sub

''' <summary>
''' A Short becomes Enabled through implicit conversion. 0 gives False, and -1 (or any nonzero
''' value) gives True.
''' </summary>
Private Sub sSetStatus(ByVal pModo As Short)
	
	On Error Resume Next
	
	mnuArqOpc(2).Enabled = pModo
	mnuArqOpc(3).Enabled = pModo
	mnuArqOpc(5).Enabled = pModo
	
	mnuCadastros.Enabled = pModo
	mnuRelat.Enabled = pModo
	
	Dim i As Short
	' Toolbar buttons are indexed from 1, so the loop runs 1 to Count.
	For i = 1 To Toolbar.Buttons.Count
		Toolbar.Buttons(i).Enabled = pModo
	Next 
	
End Sub

Private Sub mnuCadOpc_Click(ByRef Index As Short)
	
	' Every menu handler hides the company selection panel before opening a screen.
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 0 'Cadastro de Grupo
			
			f77GRPSCadastro.Show(0)
			
		Case 1 'Processos
			
			f77ProcessoCadastro.Show(0)
			
		Case 4 'Cadastro do Beneficiário Previdenciário
			
			f77CadBenefPrevid.Show(0)
			
		Case 5 'Contribuição Sindical Patronal
			
			f77EsoContrSindPatronal.Show(0)
			
		Case 6 'Trabalho Avulso Não Portuário
			
			f77EsoCadTrabAvulsoNP.Show(0)
			
		Case 8 'Tela de saneamento dos eventos
			
			' The cleanup screen opens only when column NrRecibo exists in ESO_PROT_CONT_EVT.
			' Otherwise the user is told to run update service 693.
			If oModObj.CR_f77ExisteColunaTabela("ESO_PROT_CONT_EVT", "NrRecibo") Then
				f77ESOSaneamentoInfo.Show(0)
			Else
				MsgBox6("Por favor, execute o serviço de atualização 693!", MsgBoxStyle.Information, "Crítica")
			End If
			
		Case 9 'Qualificação Cadastral
			
			f77QualifCadastral.Show(0)
			
		Case 11
			
			f77ESORegPrelimS2190.Show(0)
			
	End Select
End Sub


Private Sub mnuCadOpcParam_Click(ByRef Index As Short)
	On Error GoTo TrataErro
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	
	Select Case Index
		
		Case 0 'Parametros Globais (Todas as Empresas)
			f77ParametroGlobalESocial.Show(0)
			
		Case 1 'Parametros eSocial
			f77ParametroEmpresaESocial.Show(0)
			
		Case 2 'Parametros da filiais
			f77ParametroFilialESocial.Show(0)
	End Select
	' The pointer is restored on both the normal path and the error path.
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Parâmetros eSocial")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnuCustomOpc_Click(ByRef Index As Short)
	
	picSelEmp.Visible = False
	
	' The menu item's Tag carries the customization key passed along with the module number.
	CR_s77ExecutaCustomizacao(HSIS.NroModulo, mnuCustomOpc(Index).Tag)
	
End Sub

Private Sub mnueSocBnfPrev_Click(ByRef Index As Short)
	
	On Error GoTo TrataErro
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 0
			f77ESOS2400BeneficiarioEntPubl.Show(0)
			
		Case 1
			f77EsoS2410BeneficiosPrevid.Show(0)
			
	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Beneficiários e Benefícios")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnueSocEventos_Click(ByRef Index As Short)
	
	On Error GoTo TrataErro
	
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		'Cadastramento Inicial
		Case 0
			' CR_TipoEvento is set before Show, so the type is in place when the form is
			' displayed.
			fESOS2100CadInicialVinc = New f77ESOS2100CadInicialVinc()
			fESOS2100CadInicialVinc.CR_TipoEvento = 4
			fESOS2100CadInicialVinc.Show(0)
		Case 1
			fESOS2100CadInicialVinc = New f77ESOS2100CadInicialVinc()
			fESOS2100CadInicialVinc.CR_TipoEvento = 2
			fESOS2100CadInicialVinc.Show(0)
		Case 2
			fESOS2100CadInicialVinc = New f77ESOS2100CadInicialVinc()
			fESOS2100CadInicialVinc.CR_TipoEvento = 3
			fESOS2100CadInicialVinc.Show(0)
			
		Case 4 'Alteração Cadastral
			f77ESOS2205AltCadVinc.Show(0)
		Case 6 'Afastamento legal
			f77ESOSAfastLegais.Show(0)
		Case 8 'Monitoria
			f77ESOMonitSauTrab.Show(0)
		Case 10 'Insalubridade e Periculosidade
			f77ESOCondAmbFatRisco.Show(0)
		Case 12 'Treinamento
			f77ESOS2245TreiCap.Show(0)
		Case 14
			f77EsoAvisoPrevio.Show(0)
		Case 16 'Convocação Trabalho Intermitente
			f77EsoS2260ConvTrabInterm.Show(0)
		
		Case 18 'Reintegração
			f77EsoReintegracao.Show(0)
			
		Case 20 'Desligamento Geral
			f77ESOS2299Deslig.Show(0)
		Case 22 'Desligamento de RGPS
			f77ESOS2399Deslig.Show(0)


	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Eventos Trabalhistas")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnueSocialTipoEventos_Click(ByRef Index As Short)
	
	Dim sTipoAmb As String = ""
	On Error GoTo TrataErro
	
	' The environment check is skipped when the application folder ends in "\PRJ". Otherwise it
	' runs before the hourglass is set, so its early exits only reset the pointer as a precaution.
	If Strings.Right(VisualBasic6_Support.App6.Path, 4) <> "\PRJ" Then
		If gTipoAmbAtualeSocial = 1 Then 'Com certificado de produção
			sTipoAmb = oModObj.CR_fGetParamGlobalESocial(5)
		ElseIf gTipoAmbAtualeSocial = 1 Then 'Em produção para Prefeituras convenadas
			sTipoAmb = oModObj.CR_fGetParamGlobalESocial(6)
		Else 'Com certificado de teste
			sTipoAmb = oModObj.CR_fGetParamGlobalESocial(7)
		End If
		
		' This is the last path segment. For example, "C:\Sis\DraneRio77_2500.exe" gives
		' "DraneRio77_2500.exe".
		Dim appName As String = Application.ExecutablePath.Split("\"c)(UBound(Application.ExecutablePath.Split("\"c)))
		
		' Each executable is refused for one environment value. A value Val reads as neither 1 nor
		' 2 lets the menu continue.
		If (appName = "DraneRio77_2500.exe") And Val(sTipoAmb) = 2 Then
			
			MsgBox6("O programa selecionado (DraneRio77_2500.exe) é incompativel com o ambiente do eSocial ativado ( " & gTipoAmbAtualeSocial & " )! Verifique o parâmetro de filial do eSocial 630 e os parâmetros globais eSocial 5,6 e 7.", MsgBoxStyle.Critical, "Controle de Ambiente")
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		ElseIf (appName = "DraneRio80_3000.exe") And Val(sTipoAmb) = 1 Then
			MsgBox6("O programa selecionado (DraneRio80_3000.exe) é incompativel com o ambiente do eSocial ativado ( " & gTipoAmbAtualeSocial & " )! Verifique o parâmetro de filial do eSocial 630 e os parâmetros globais eSocial 5,6 e 7.", MsgBoxStyle.Critical, "Controle de Ambiente")
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
	End If
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 6 'Geração de Matricula
			f77GeracaoMatricula.Show(0)
		Case 9 'Exclusão Logica de Eventos
			f77EsoExclusaoEventos.Show(0)
			
		Case 11
			' When this check fails, nothing is shown and no message appears.
			If oModObj.CR_fGetExisteTabela("ESO_PROT_CONT_EVT", "NrRecibo") Then
				f77ESOPainelComunicacaoeSocial.Show(0)
			End If
			
		Case 13
			
			' This option only works when gTipoAmbAtualeSocial is 1. Any other value just shows a
			' notice.
			If gTipoAmbAtualeSocial = 1 Then 'Com certificado de produção
				Load6(F77CtrlEvento)
				F77CtrlEvento.Exibe(False, 0)
			Else
				MsgBox6("Essa funcionalidade está disponível apenas no ambiente de produção!", MsgBoxStyle.Information) ' confirmação somente para produção
			End If
			
		Case 15 'integra SST eSocial
			' Cleared before each Show so the screen opens with no event id set.
			f77ESOIntegraSST.CR_IdEvento = ""
			f77ESOIntegraSST.Show(0)
			
		Case 4
			
		Case 5
			
	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Cadastramento Inicial de Vínculos")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnueSocialTipoEventosCadINI_click(ByRef Index As Short)
	
	On Error GoTo TrataErro
	
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 1 'S-2200 Admissão
			' As in the events menu, a fresh instance gets its event type before being shown.
			fESOS2100CadInicialVinc = New f77ESOS2100CadInicialVinc
			fESOS2100CadInicialVinc.CR_TipoEvento = 1
			fESOS2100CadInicialVinc.Show(0)

		Case 2 'S-2300 - Trabalhador Sem Vínculo 
			fESOS2100CadInicialVinc = New f77ESOS2100CadInicialVinc
			fESOS2100CadInicialVinc.CR_TipoEvento = 8
			fESOS2100CadInicialVinc.Show(0)
			
			
	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Cadastramento Inicial de Vínculos")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnueSocMensal_Click(ByRef Index As Short)
	
	On Error GoTo TrataErro
	
	' The periodic events require table ESO_TEMP_RETORNO_5000. The check exits before the
	' hourglass is set.
	If Not oModObj.CR_f77ExisteColunaTabela("ESO_TEMP_RETORNO_5000", "*") Then
		MsgBox6("Execute o Serviço de Atualização nº 754!", MsgBoxStyle.Information, "Eventos Periódicos eSocial")
		Exit Sub
	End If
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 0 ' S-1200 - Remuneração dos Trabalhadores vinculados ao RGPS
			f77ESOS1200RemunRGPS.Show(0)
		Case 1 'S-1202 - Remuneração dos Servidores Vinculados ao RPPS
			f77ESOS1202RemunRPPS.Show(0)
			
		Case 2 'S-1207 - Benefícios Previdenciários - RGPS
			f77ESOS1207BenPrev.Show(0)
			
		Case 3 'S-1210 - Pagamentos de Rendimentos do Trabalho
			f77ESOS1210PagtoRendTrab.Show(0)
			
		Case 4 'Evento mensal S-1250 - Aquisição de Produção Rural de Produtor Rural ou Segurado Especial
			f77ESOS1250MensalAqsProducao.Show(0)
			
		Case 5 'Evento mensal S-1260 - Comercialização de Produção Rural Pessoa Física
			f77ESOS1260MensalComProducao.Show(0)
			
		Case 6 'S-1270 - Contratação de Trabalhadores Avulsos Não Portuários e Trabalhador Temporário
			f77ESOS1270CadTrabAvulNP.Show(0)
			
		Case 7 'S-1280 - Informações Complementares aos Eventos Periódicos
			f77ESOS1280InfoComplPeriod.Show(0)
			
		Case 9
			F77ESOS1295SolTotPagCont.Show(0)
			
		Case 11
			f77ESOS1298ReabEventosPeriodicos.Show(0)
			
		Case 13 ' S-1299 - Fechamento dos Eventos Periódicos
			f77ESOS1299FechaEventosPeriodicos.Show(0)
			
		Case 15 'Contribuição Sindical Patronal eSocial
			f77ESOS1300CSindPatr.Show(0)
			
	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Mensal")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnueSocTabelas_Click(ByRef Index As Short)
	
	On Error GoTo TrataErro
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 0 'Informações do Empregador
			f77ESOS1000TabInfEmpregador.Show(0)
			
		Case 1 'Tabela de Estabelecimentos, Obras e Unidades
			f77ESOS1005TabEstabelecimentos.Show(0)
			
		Case 2 'S-1010 - Tabela de Rubricas
			f77ESOS1010TabRubricas.Show(0)
			
		Case 3 ' S-1020 - Tabela de Lotações Tributárias
			f77ESOS1020TabLotacoes.Show(0)
			
		Case 4 'S-1030 - Tabela de Cargos/Empregos Públicos
			f77ESOS1030TabCargos.Show(0)
			
		Case 5 'S-1035 - Tabela de Carreira Públicas
			f77ESOS1035CarrPub.Show(0)
			
		Case 6 'S-1040 - Tabela de Funções/Cargos em Comissão
			f77ESOS1040TabFuncaoCC.Show(0)
			
		Case 7 'S-1050 - Tabela de Horários/Faixas Horárias
			f77ESOS1050TabHorarios.Show(0)
			
		Case 8 'S-1060 - Tabela de Ambientes de Trabalho
			f77ESOS1060AmbTrabalho.Show(0)
			
		Case 10 'S-1070 - Tabela de Processos Referenciados
			f77ESOS1070TabProcessos.Show(0)
			
		Case 11 ' S-1080 - Tabela de Operadores Port.n
			f77ESOS1080TabOperPortuarios.Show(0)
	End Select
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	Exit Sub
	
TrataErro: 
	oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Tabelas")
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnuHistOpc_Click(ByRef Index As Short)
	
	On Error Resume Next
	
	picSelEmp.Visible = False
	
	Select Case Index
		
		Case 0 'Histórico de Troca de Códigos GFIP/Movimento
			
			' Help id and privileges are set before Show so the screen opens with them.
			f76HistoricoCodGfip.HelpID = 60401000
			f76HistoricoCodGfip.Privilegios = P_Priv.HistCodGfip
			f76HistoricoCodGfip.Show(0)
			
	End Select
	
End Sub

Private Sub mnuOpcoes_Click() Handles mnuOpcoes.Click
	
	On Error Resume Next
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
	
	With oOpcMgr
		' Passes the current title setting into the options dialog. The options are reloaded after
		' the dialog closes.
		.CR_MostraTitulo = HSIS.MostraTituloTBar
		Dim iRet As Short
		iRet = CBool(.CR_Exibe)
	End With
	
	L_sCarregaOpcoes()
	
	Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	
End Sub

Private Sub mnuOperOpc_Click(ByRef Index As Short)
	
	
	
	On Error Resume Next
	
	
	picSelEmp.Visible = False
	
	Select Case Index
		Case 0
			f77Caged40Port768.Show(0)

		Case 1 'Arquivo magnético - 40
			f77Caged40.Show(0)

		Case 2 ' Histórico dos Exames do Caged
			F77HistExameCAGED.Show(0)

		Case 4 'GFIP
			Dim olForm As f77Gfip8
			' A new instance is created on each click, so several GFIP windows can be open at
			' once.
			olForm = New f77Gfip8
			olForm.Show(0)


		Case 8 'Rateio do GFIP
			f77Gfip8Rateio.Show(0)

			
	End Select
	
End Sub

End Class
