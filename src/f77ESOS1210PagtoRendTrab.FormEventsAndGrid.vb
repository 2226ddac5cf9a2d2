' Runs the S-1210 worker-payment screen. A toolbar handler dispatches edit, cancel, save, delete
' and print, while two flex grids list the generated records and their details. Form_Load points
' every data object at the HSIS connection, lays out both grids and fills the category, bond-type
' and source-event choices. Clicking a header row copies its key columns (1, 2, 3, 4, 8 and 5)
' into oEsoS1210RendTrab, loads the record with MontaSet and fills the four edit fields, which
' save and delete later read back from the same row. The shared flag iExclGeracao decides whether
' a delete removes one record or the whole generation picked in lstLista.
Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VBLibrary.VB6Form


	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		' Any error in any branch jumps to TrataErro, which shows the message and resumes at
		' Saida, so the hourglass set during a delete is always reset.
		On Error GoTo TrataErro
		
		Dim iResp As Short
		
		Select Case Button.Key
			
			' Closing the form also runs Form_Unload, which clears midEvento.
			Case "SAI"
				
				Me.Close()
				Exit Sub
				
			Case "EDITA"
				
				sBloqueiaCampos(False) 
				' Both the edit path here and the double-click path pass this same layout string
				' to the toolbar.
				CRTBAR1.CR_SetBarra("2211101")
				' Entering edit mode clears the whole-generation flag, so a later delete targets
				' only the selected row.
				iExclGeracao = False
				SSTab1.Tab = 1 
				
			Case "CANCELA" 
				
				sLimpaCampos()
				sBloqueiaCampos(True) 
				SSTab1.Tab = 0 
				' Passes the same toolbar string as Form_Load, returning the bar to its initial
				' state.
				CRTBAR1.CR_SetBarra("2222201")
				
			Case "SALVA"
				
				
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub
				
				
				With oEsoS1210RendTrab
					' The record key comes from the selected header row: column 1 is the date, 2
					' the time, 3 the company, 4 the competence, 8 the branch and 5 the CPF. A
					' blank or non-numeric cell in column 4 or 8 makes CInt or CShort fail, and
					' control then goes to TrataErro.
					.DataGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = Me.GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.Competencia = CInt(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
					.NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 8))
					.cpfTrab = Me.GridHeader.TextMatrix(GridHeader.RowSel, 5)
					.IndExportacao = txCampo(0).Text
					.Exportado = txCampo(1).Text
					.indRetificacao = txCampo(8).Text
					.nrRecibo = txCampo(9).Text

					' The key is set before BuscaChave, and the typed fields above it are set too.
					Call .BuscaChave()
					' Exportado is assigned again after BuscaChave, so Salva writes whatever is
					' typed in txCampo(1), whatever BuscaChave leaves in that property.
					.Exportado = txCampo(1).Text
					Call .Salva(2)
					' Only a zero Retorno is treated as success. On success the change is audited,
					' the grid is re-queried and Cancel is clicked to clear and lock the fields.
					If .Retorno = 0 Then
						CR77Lib.oAudit.CR_Registra("S-1210 Pagto. Rend. do Trabalho" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
						Call CmdBusca_Click()
						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.cTBBTN_CANCELAR)
					End If
				End With

			Case "EXCLUI"

				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 3, 0) Then Exit Sub
			
				' iExclGeracao is set by lstLista_Click. In that case the prompt names the date
				' and time of the whole generation, taken from the list item text.
				If iExclGeracao Then
					iResp = VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração " & "Data: " & Strings.Left(lstLista.Text, 10) & "  " & "Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão")
				Else
					iResp = CR77Lib.oErr.CR_Msg(12, vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão")
				End If

				If iResp = vbYes Then
					Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
					With oEsoS1210RendTrab
						If iExclGeracao Then
							' The list item text is expected to hold the date in its first 10
							' characters and the time in the 8 characters starting at position 14.
							.DataGeracao = Strings.Left(lstLista.Text, 10)
							.HoraGeracao = Mid(lstLista.Text, 14, 8)
							.CodEmpresa = HSIS.CodEmpresa
							' A branch of 0 and an empty CPF are used as the key for a
							' whole-generation delete, together with the current company from
							' HSIS.
							.NroFilial = 0
							.cpfTrab = ""
						Else
							.DataGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = Me.GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.Competencia = CInt(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
							.NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 8))
							.cpfTrab = Me.GridHeader.TextMatrix(GridHeader.RowSel, 5)
						End If
						Call .Exclui()
						If oEsoS1210RendTrab.Retorno = 0 Then
							CR77Lib.oAudit.CR_Registra("S-1210 Pagto. Rend. do Trabalho/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
							CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.cTBBTN_CANCELAR)
							sLimpaCampos()
							sMontaGrid()
						End If
					End With
					
					' Exclusão da Geração de Todos os Eventos
					If iExclGeracao Then
						Call sCarregaLista()
						iExclGeracao = False
						sMontaGrid()
					Else
						Call CmdBusca_Click()
					End If
					Call sCarregaLista()
				End If
			
			Case "IMPRIME"
			
				' Show with 0 opens the print form modeless, and DoEvents lets it paint before
				' this form refreshes.
				Call f77ESOS1210Impressao.Show(0, Nothing)
				VBLibrary.VB6Methods.DoEvents6()
				Me.Refresh()
				
		End Select

Saida:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

TrataErro: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume Saida
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Dim iCont As Short
		
		With Me
			Call CR77Lib.setaHelpContextID(Me)
			.Icon = CR77LibView.FMDI.Icon
			.Top = 0
			.Left = 0
		End With
		
		' The privilege indicator stored here is checked by the save and delete branches before
		' they act.
		lsUsrPrivInd = P_Priv.PagRdTrab
		opRet_001.Checked = True
		
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("2222201")
		
		' Every data object shares the connection and database class from HSIS. This must happen
		' before any grid load or MontaSet call.
		With oEsoS1210RendTrab
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oEsoS1210RendTrabPag
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oEsoS1210RendTrabPagI
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oEsoS1210RendTrabPagP
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oEsoS1210RendTrabPagR
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With CR77Lib.oEmp
			.CR_BDClasse = HSIS.BDClasse
			.CR_BDConexao = HSIS.BDConexao
			.CR_TempPath = HSIS.DiretorioTemp
		End With
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		oParGlo.BD = HSIS.BDConexao
		oParGlo.TipoBanco = HSIS.BDClasse

		oParFil.BD = HSIS.BDConexao
		oParFil.TipoBanco = HSIS.BDClasse
		
		oDep.BD = HSIS.BDConexao
		oDep.TipoBanco = HSIS.BDClasse

		With oExclEventos
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		
		SSTab1.Tab = 0 
		
		' The row count fills the grid's visible height. For example, a height of 4600 gives 20
		' rows.
		GridHeader.Rows = GridHeader.Height / 230
		GridHeader.Cols = 31
		
		' Columns with width 0 (0, 10 to 14 and 18) stay in the grid but are hidden from view.
		GridHeader.ColWidth(0) = 0 
		GridHeader.ColWidth(1) = 1000
		GridHeader.ColWidth(2) = 1000
		GridHeader.ColWidth(3) = 1000
		GridHeader.ColWidth(4) = 1000
		GridHeader.ColWidth(5) = 1300
		GridHeader.ColWidth(6) = 1300
		GridHeader.ColWidth(7) = 3500
		GridHeader.ColWidth(8) = 1000
		GridHeader.ColWidth(9) = 2500
		GridHeader.ColWidth(10) = 0 
		GridHeader.ColWidth(11) = 0 
		GridHeader.ColWidth(12) = 0 
		GridHeader.ColWidth(13) = 0 
		GridHeader.ColWidth(14) = 0 
		GridHeader.ColWidth(15) = 1300
		GridHeader.ColWidth(16) = 1300
		GridHeader.ColWidth(17) = 1000
		GridHeader.ColWidth(18) = 0 
		GridHeader.ColWidth(19) = 3500
		GridHeader.ColWidth(20) = 1400
		GridHeader.ColWidth(21) = 4000
		GridHeader.ColWidth(22) = 1300
		GridHeader.ColWidth(23) = 1500
		GridHeader.ColWidth(24) = 1400
		GridHeader.ColWidth(25) = 1400
		GridHeader.ColWidth(26) = 2500
		GridHeader.ColWidth(27) = 1200
		GridHeader.ColWidth(28) = 1500
		GridHeader.ColWidth(29) = 1800
		GridHeader.ColWidth(30) = 4000

		For iCont = 0 To 30
			GridHeader.FixedAlignment(iCont) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		Next

		' The detail grid's row count is also taken from the header grid's height, so both grids
		' get the same number of rows.
		GridDetalhe.Rows = GridHeader.Height / 230
		GridDetalhe.Cols = 26
		
		GridDetalhe.ColWidth(0) = 1400
		GridDetalhe.ColWidth(1) = 1400
		GridDetalhe.ColWidth(2) = 1400
		GridDetalhe.ColWidth(3) = 1400
		GridDetalhe.ColWidth(4) = 2500      
		GridDetalhe.ColWidth(5) = 1300      
		GridDetalhe.ColWidth(6) = 1800
		GridDetalhe.ColWidth(7) = 3000      
		GridDetalhe.ColWidth(8) = 1200
		GridDetalhe.ColWidth(9) = 1600

		GridDetalhe.ColWidth(10) = 1600
		GridDetalhe.ColWidth(11) = 1600
		GridDetalhe.ColWidth(12) = 3000      
		GridDetalhe.ColWidth(13) = 2500      
		GridDetalhe.ColWidth(14) = 2500      
		GridDetalhe.ColWidth(15) = 1600      
		GridDetalhe.ColWidth(16) = 1600      
		GridDetalhe.ColWidth(17) = 1600

		GridDetalhe.ColWidth(18) = 1800
		GridDetalhe.ColWidth(19) = 3500
		GridDetalhe.ColWidth(20) = 1800
		GridDetalhe.ColWidth(21) = 1800
		GridDetalhe.ColWidth(22) = 3000
		GridDetalhe.ColWidth(23) = 3000
		GridDetalhe.ColWidth(24) = 1600

		GridDetalhe.ColWidth(25) = 0

		For iCont = 0 To 25
			GridDetalhe.FixedAlignment(iCont) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		Next
		
		' Entries start at index 1. The first entry, with code 0 and an empty caption, represents
		' "no selection".
		ReDim vtESTipoCategoria(11)

		' Combo Tipo Categoria Trabalhador
		vtESTipoCategoria(1).CodTipo = 0
		vtESTipoCategoria(1).DenTipo = ""
		vtESTipoCategoria(2).CodTipo = 1
		vtESTipoCategoria(2).DenTipo = "1-Empregado"
		vtESTipoCategoria(3).CodTipo = 2
		vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
		vtESTipoCategoria(4).CodTipo = 3
		vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
		vtESTipoCategoria(5).CodTipo = 4
		vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
		vtESTipoCategoria(6).CodTipo = 5
		vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
		vtESTipoCategoria(7).CodTipo = 6
		vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
		vtESTipoCategoria(8).CodTipo = 7
		vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
		vtESTipoCategoria(9).CodTipo = 8
		vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
		vtESTipoCategoria(10).CodTipo = 9
		vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
		vtESTipoCategoria(11).CodTipo = 10
		vtESTipoCategoria(11).DenTipo = "10-Outros"

		ReDim vtESTipoVinculo(10)

		' Combo Tipo Tipo Vínculo
		vtESTipoVinculo(1).CodTipo = 0
		vtESTipoVinculo(1).DenTipo = ""
		vtESTipoVinculo(2).CodTipo = 1
		vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
		vtESTipoVinculo(3).CodTipo = 2
		vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(4).CodTipo = 3
		vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(5).CodTipo = 9
		vtESTipoVinculo(5).DenTipo = "9-Outros"
		
		With CRLibMatric.MATRIC
			.Cadastro = CRSelMat80.crEnumTipoCadastro.crTipoCadastroTRABALHADOR 
			.Pessoa = CRSelMat80.crEnumTipoPessoa.crTipoPessoaFISICA 
			.Situacao = CRSelMat80.crEnumUltimaSituacao.crUltSituacaoATIVO 
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
		End With
		Call CR_fStartMATRIC(CRMATR1)

		' Every source event in this checklist starts checked.
		With lstDados(0)
			.Clear()
			.AddItem("1-Remuneração de Trabalhadores RGPS (S-1200)", -1)
			.AddItem("2-Desligamento de Trabalhadores com Vínculo RGPS/RPPS (S-2299)", -1)
			.AddItem("3-Trabalhadores sem Vínculo - Término (S-2399)", -1)
			.AddItem("5-Remuneração de Trabalhadores RPPS (S-1202)", -1)
			.AddItem("6-Pagamentos de Benefícios (S-1207)", -1)
			.AddItem("7-Recibo de Férias", -1)
			.AddItem("9-Períodos Anteriores à Obrigatoriedade do eSocial", -1)

			For iCont = 0 To .ListCount - 1
				.SetItemChecked(iCont, True)
			Next
		End With

		SSTab2.Tab = 0
		SSTab2.TabVisible(0) = True
		SSTab2.TabVisible(1) = True

		' sMontaGrid also builds the detail grid through sMontaGridDet.
		Call sMontaGrid()
		Call sBloqueiaCampos(True)
		Call sDefineTamCampo()
		
		' Builds a six-character year-month competence. The "0#" format pads single-digit months,
		' so month 3 becomes "03". Setting this text fires txeCompet_Change, which loads the list.
		txeCompet.Text = CStr(Year(Today)) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)
		
		txeCompetFiltro.Text = CStr(Year(Today)) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0) 
		
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		On Error Resume Next
		midEvento = ""
	End Sub

	''' <summary>
	''' Resume Next keeps a click on an empty or odd cell from raising an error dialog.
	''' </summary>
	Private Sub GridDetalhe_Click() Handles GridDetalhe.Click
		On Error Resume Next
		With Me.GridDetalhe
			If .TextMatrix(Me.GridDetalhe.RowSel, 1) = "" Then
				Me.cmdRubricas.Enabled = False
				Me.CmdPagtoAntESocial.Enabled = False
			Else
				Me.cmdRubricas.Enabled = True
				' The payments-before-eSocial button is enabled only when column 4 of the detail
				' row starts with 9.
				If CDbl((Strings.Left(Me.GridDetalhe.TextMatrix(Me.GridDetalhe.RowSel, 4), 1))) = 9 Then
					Me.CmdPagtoAntESocial.Enabled = True
				Else
					Me.CmdPagtoAntESocial.Enabled = False
				End If
			End If
		End With
	End Sub
	
	Private Sub GridHeader_Click() Handles GridHeader.Click
		On Error GoTo ErrorHandler
		
		Dim sChave As String = ""
		
		' Both detail buttons start disabled on every header click. Only a click in the detail
		' grid turns them back on.
		Me.cmdRubricas.Enabled = False
		Me.CmdPagtoAntESocial.Enabled = False
		
		With Me.GridHeader
			
			' A click on an empty row clears the worker labels, empties the detail grid and resets
			' the toolbar through Cancel.
			If Me.GridHeader.TextMatrix(GridHeader.RowSel, 1) = "" Then
				' Não Mostra Nome Trabalhador
				Me.lblCPF.Caption = ""
				Me.lblNomeColab.Caption = ""
				Call sMontaGridDet()
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.cTBBTN_CANCELAR)
				Exit Sub
			End If
			
		End With
		
		Me.lblCPF.Caption = "CPF: " & Me.GridHeader.TextMatrix(GridHeader.RowSel, 5)
		Me.lblNomeColab.Caption = Me.GridHeader.TextMatrix(GridHeader.RowSel, 7)
		
		' In event-delete mode a click toggles the check picture in column 0 instead of only
		' selecting. This is allowed only when column 15 holds "S" and column 30 (the receipt
		' number) is not empty; otherwise the mark is cleared.
		If idEvExcl And Me.cmdExcluiEvento.Enabled Then
			
			Me.GridHeader.Col = 1
			
			If Me.GridHeader.Text = "" Then Exit Sub
			
			Me.GridHeader.Col = 30
			sChave = Me.GridHeader.Text
			
			Me.GridHeader.Col = 15
			
			If Me.GridHeader.Text <> "S" Or sChave = "" Then
				VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
				Me.GridHeader.Col = 0
				Me.GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			Else
				Me.GridHeader.Col = 0
				
				' The picture is compared by reference with picOk, so clicking a marked row
				' unmarks it.
				If Me.GridHeader.CellPicture Is Me.picOk.Picture Then
					Me.GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				Else
					Me.GridHeader.CellPicture = Me.picOk.Picture
				End If
			End If
		End If

		Me.cmdExcluiEvento.Enabled = True

		With oEsoS1210RendTrab
			.DataGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 1)
			.HoraGeracao = Me.GridHeader.TextMatrix(GridHeader.RowSel, 2)
			.CodEmpresa = Me.GridHeader.TextMatrix(GridHeader.RowSel, 3)
			.Competencia = CInt(Me.GridHeader.TextMatrix(GridHeader.RowSel, 4))
			.NroFilial = CShort(Me.GridHeader.TextMatrix(GridHeader.RowSel, 8))
			.cpfTrab = Me.GridHeader.TextMatrix(GridHeader.RowSel, 5)
			' TotalSet is reset before MontaSet loads the record for the key above. A nonzero
			' Retorno leaves the edit fields unchanged.
			.TotalSet = False
			Call .MontaSet()
			If .Retorno <> 0 Then
				Exit Sub
			End If
			Me.txCampo(0).Text = .IndExportacao
			Me.txCampo(1).Text = .Exportado
			Me.txCampo(8).Text = CStr(.indRetificacao)
			Me.txCampo(9).Text = .nrRecibo
			CRTBAR1.CR_SetBarra("2122201")
		End With
		Call sCarregaDetalhe()
		
		' Widens the selection to the whole row, from column 0 to the last column.
		Me.GridHeader.Col = 0
		Me.GridHeader.ColSel = Me.GridHeader.Cols - 1

TrataErro:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ErrorHandler: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
		Resume TrataErro
		' This line is never reached, because Resume TrataErro always transfers control first.
		Resume
	End Sub
	
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		
		Me.GridHeader.Col = 1
		
		' Column 1 holds the date, so an empty value here means an empty row.
		If Trim(Me.GridHeader.Text) = "" Then
			CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.cTBBTN_CANCELAR)
			Exit Sub
		End If
		
		Me.GridHeader.Col = 19
		' Column 19 holds the event id that the communication summary panel opens. Col is set back
		' to 1 afterwards.
		f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(Me.GridHeader.Text)
		Me.GridHeader.Col = 1
		Call f77ESOPainelComunicacaoResumo.Show(0, Nothing)
		
		sBloqueiaCampos(False)
		CRTBAR1.CR_SetBarra("2211101")
		iExclGeracao = False
		
	End Sub
	
	
	Private Sub lstLista_Click() Handles lstLista.Click
		
		Call sLimpaCampos()
		Me.cmdExportacao.Enabled = False
		
		' A non-empty list triggers a search and sets iExclGeracao, so the next delete asks to
		' remove the whole generation.
		If lstLista.ListCount > 0 Then
			CmdBusca_Click()
			CRTBAR1.CR_SetBarra("2212201")
			iExclGeracao = True
			Me.cmd5002.Enabled = True
		End If
		
	End Sub
	
	''' <summary>
	''' Locks (True) or unlocks (False) the same four fields that the save branch reads.
	''' </summary>
	Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
		txCampo(0).Locked = pTipo
		txCampo(1).Locked = pTipo 
		txCampo(8).Locked = pTipo
		txCampo(9).Locked = pTipo
	End Sub
	
	
	Sub sDefineTamCampo()
		' Fields 0, 1 and 8 accept a single character, and field 9 (the receipt number) accepts up
		' to 40.
		txCampo(0).MaxLength = 1
		txCampo(1).MaxLength = 1
		txCampo(8).MaxLength = 1
		txCampo(9).MaxLength = 40
	End Sub
	
	
	Private Sub sLimpaCampos()
		txCampo(0).Text = ""
		txCampo(1).Text = "" 
		txCampo(8).Text = ""
		txCampo(9).Text = ""
	End Sub
	Sub sMontaGrid()
		
		' Clear wipes the contents, and the row count is recomputed from the height. Only row 0
		' gets captions here.
		GridHeader.Clear()
		GridHeader.Rows = GridHeader.Height / 230
		
		GridHeader.Row = 0 
		
		GridHeader.Col = 0 
		GridHeader.Text = "Sel."
		GridHeader.Col = 1 
		GridHeader.Text = "Data"
		GridHeader.Col = 2 
		GridHeader.Text = "Hora"
		GridHeader.Col = 3 
		GridHeader.Text = "Cód.Emp."
		GridHeader.Col = 4 
		GridHeader.Text = "Competência"
		GridHeader.Col = 5 
		GridHeader.Text = "CPF"
		GridHeader.Col = 6 
		GridHeader.Text = "NIS"
		GridHeader.Col = 7 
		GridHeader.Text = "Nome Trabalhador"
		GridHeader.Col = 8 
		GridHeader.Text = "Nro.Filial"
		GridHeader.Col = 9 
		GridHeader.Text = "Nome Filial"
		GridHeader.Col = 10 
		GridHeader.Text = ""
		GridHeader.Col = 11
		GridHeader.Text = "" 
		GridHeader.Col = 12 
		GridHeader.Text = ""
		GridHeader.Col = 13
		GridHeader.Text = ""
		GridHeader.Col = 14
		GridHeader.Text = ""

		GridHeader.Col = 15
		GridHeader.Text = "Selecionado"
		GridHeader.Col = 16
		GridHeader.Text = "Exportado"		
		GridHeader.Col = 17
		GridHeader.Text = "Evento"		
		GridHeader.Col = 18
		GridHeader.Text = ""
		GridHeader.Col = 19
		GridHeader.Text = "Id.Evento"
		GridHeader.Col = 20
		GridHeader.Text = "Retificação"
		GridHeader.Col = 21
		GridHeader.Text = "Nro. Recibo"
		GridHeader.Col = 22
		GridHeader.Text = "Ind.Apuração"
		GridHeader.Col = 23
		GridHeader.Text = "Período Apuração"
		GridHeader.Col = 24
		GridHeader.Text = "Id.Ambiente"
		GridHeader.Col = 25
		GridHeader.Text = "Proc.Emissão"
		GridHeader.Col = 26
		GridHeader.Text = "Versão Proc.Emissão"
		GridHeader.Col = 27
		GridHeader.Text = "Tp.Inscr."
		GridHeader.Col = 28
		GridHeader.Text = "Nr.Inscrição"
		GridHeader.Col = 29
		GridHeader.Text = "Vlr. Ded. Dep. Irrf"
		' Column 30 carries a second receipt-number caption. It is the column that
		' GridHeader_Click checks before allowing a mark.
		GridHeader.Col = 30
		GridHeader.Text = "Nro. Recibo"
		
		Call sMontaGridDet()

	End Sub
	Private Sub txeCompet_Change() Handles txeCompet.Change
	    ' Each edit of the competence, including the one in Form_Load, reloads the generation
	    ' list.
	    Call sCarregaLista()
	End Sub
End Class
