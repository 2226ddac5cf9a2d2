' Lists the eSocial S-2240 risk-factor records of one generation in GridHeader and lets the user
' select, edit or delete them. CmdBusca_Click reads the generation date, time and branch from the
' lstLista text. It then walks oEsoCnAmTr's result set and writes one tab-separated row per
' record. The other handlers read these rows back by column index, so the column positions in
' AddItem are shared state. Save and delete go through the same oEsoCnAmTr object, write an audit
' entry and then refresh the grid.
Imports VB = Microsoft.VisualBasic
Imports System
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VB6Form
	
	
	''' <summary>
	''' Rebuilds the grid from the generation picked in lstLista and does nothing when no entry is
	''' selected.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		Dim IndSurte As Short
		Dim I As Short
		Dim DenTipoCateg As String
		Dim DenTipoVinculo As String
		
		DenTipoCateg = ""
		DenTipoVinculo = ""
		
		On Error GoTo Erro_Renamed
		If Me.lstLista.Text = "" Then Exit Sub
		
		IndSurte = 0
		
		Me.SSTab1.Tab = 0
		Me.GridHeader.Redraw = False
		With oEsoCnAmTr
			' The lstLista text has fixed positions: characters 1-10 hold the date, 14-21 the time
			' and 25-28 the branch number. Changing that format breaks these offsets and the
			' matching ones in the delete handler.
			.DataGeracao = VB.Left(Me.lstLista.Text, 10)
			.HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa
			.NroFilial = CShort(Mid(Me.lstLista.Text, 25, 4))
			' The event id is used as a filter only when midEvento is set.
			If midEvento <> "" Then
				.idEvento = midEvento
			End If
			.TotalSet = True
			.MontaSet()
			sAlinhaCamposDetalheCAFatRisco()
			' Only the header row is kept before records are appended.
			GridHeader.Rows = 1
			Do While .Retorno = 0
				IndSurte = IndSurte + 1
				DenTipoCateg = ""
				DenTipoVinculo = ""
				
				' The lookups scan slots 1 to 10. When no code matches, the description stays
				' blank because it is reset for each record just above.
				For I = 1 To 10 'Conforme definido em 10/07/2017, para o Grupo 01
					If .ESTipoCategoria = vtESTipoCategoria(I).CodTipo Then
						DenTipoCateg = vtESTipoCategoria(I).DenTipo
						Exit For
					End If
				Next 
				For I = 1 To 10 'Conforme definido em 10/07/2017, para o Grupo 01
					If .ESTipoVinculo = vtESTipoVinculo(I).CodTipo Then
						DenTipoVinculo = vtESTipoVinculo(I).DenTipo
						Exit For
					End If
				Next 
				
				' Column order matters: column 1 is the date, 2 the time, 3 the company, 4 the
				' branch, 9 the key, 17 Exportado and 37 nrReciboRetorno. The selection, save and
				' delete handlers read these back by index.
				Me.GridHeader.AddItem("" & Chr(9) & .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & .cpfTrab & Chr(9) & .nisTrab & Chr(9) & .CodPessoa & Chr(9) & .chvIdentificacao & Chr(9) & .matricula & Chr(9) & DenTipoCateg & Chr(9) & DenTipoVinculo & Chr(9) & Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & Chr(9) & Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & Chr(9) & Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) & .Evento & Chr(9) & "" & Chr(9) & .idEvento & Chr(9) & .indRetificacao & Chr(9) & .nrRecibo & Chr(9) & .tpAmb & Chr(9) & .procEmi & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) & .nomeTrab & Chr(9) & .codCateg & Chr(9) & "" & Chr(9) & Format6(.dtIniCondicao, "dd/mm/yyyy", 0, 0) & Chr(9) & "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & .nrReciboRetorno)
				.LeProximo()
			Loop 
			' With fewer than 14 records the grid is padded to fill its height with blank rows
			' whose column 1 is empty. For example, 3 records and a height of 3450 give 3450 / 230
			' = 15 rows instead of 4.
			If IndSurte < 14 Then
				GridHeader.Rows = CInt(Me.GridHeader.Height / 230)
			End If
			If IndSurte > 0 Then
				cmdExportacao.Enabled = True
			Else
				cmdExportacao.Enabled = False
			End If
			cmdAmbientes.Enabled = False
			cmdFatRisco.Enabled = False
			cmdRespRegAmb.Enabled = False
			
		End With
		
Saida: 
		' Both the success path and the error handler pass through here, so redraw is turned back
		' on after a failure too.
		GridHeader.Redraw = True
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Erro_Renamed: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca", 0)
		Resume Saida
		Resume 
		
	End Sub
	
	''' <summary>
	''' Puts picOk in column 0 of each row that is exported ("S" in column 17) and has a return
	''' receipt in column 37.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim Linhas As Short
		Dim IndCorr As Short
		Dim iaviso As Boolean
		Dim OriAmb As String
		
		OriAmb = ""
		
		iaviso = False
		
		Linhas = GridHeader.Rows - 1
		For IndCorr = 1 To Linhas
			GridHeader.Row = IndCorr
			GridHeader.Col = 37
			OriAmb = GridHeader.Text
			GridHeader.Col = 17
			If GridHeader.Text = "S" And OriAmb <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = picOk.Picture
			Else
				GridHeader.Col = 1
				' Padding rows have an empty column 1 and are skipped silently. The warning for
				' other rows appears at most once per click.
				If GridHeader.Text <> "" AndAlso iaviso = False Then
					MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
					iaviso = True
				End If
			End If
		Next 
	End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		'Limpa a lista
		sMarcaDesmarcaTodos((lstDados(Index)), False)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		'Seleciona todos da lista
		sMarcaDesmarcaTodos((lstDados(Index)), True)
	End Sub
	
	''' <summary>
	''' Passes errors from the matrícula selector to the common error display.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim X As Short
		X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		'========================================================================================
		'== Tratamento de dados da resposta do objeto
		Dim I As Short
		Dim iValidou As Boolean
		
		On Error Resume Next
		
		DoEvents6()
		
		If Status = True Then
			With CRMATR1
				iValidou = False
				'Verifica se o tipo de pessoa do matriculado está habilitado nesta lista
				For I = 0 To lstDados(2).ListCount - 1
					' Entries in lstDados(2) look like "code - description". The trimmed text
					' before the first hyphen is compared with the employee's person-type code.
					If Trim(VB.Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) = .CR_oTpPessoaCodigo Then
						iValidou = True
						Exit For
					End If
				Next 
				
				If iValidou = False Then
					MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
				Else
					'Verifica se registro já está na lista
					For I = 0 To lstDados(3).ListCount - 1
					
						' Each lstDados(3) entry ends with the person code right-aligned in 10
						' characters, so Val of the last 10 characters recovers it. A person who
						' is already listed is not added again.
						If .CR_oCodPessoa = Val(Microsoft.VisualBasic.Right(lstDados(3).List(I), 10)) Then
							Exit Sub
						End If
					Next 
					
					' Space(200) pushes the code far past the visible text while keeping it at the
					' end for the duplicate check above.
					lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))
				End If
			End With
		End If
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
		'========================================================================================
		'== Clicou num botao da barra
		On Error GoTo Erro_Renamed
		
		With Me
			Select Case Button.Key
				Case "SAI"
					Unload6(Me)
					Exit Sub
				Case "EDITA"
					sBloqueiaCampos(False)
					CRTBAR1.CR_SetBarra("2211100")
					
					' Editing a single record turns off the whole-generation delete mode.
					iExclGeracao = False
					
					.SSTab1.Tab = 1
					
				Case "CANCELA"
					sLimpaCampos()
					sBloqueiaCampos(True)
					CRTBAR1.CR_SetBarra("2222200")
				Case "SALVA"
					If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.altera, 0) Then
						Exit Sub
					End If
					With oEsoCnAmTr
						
						' The record key is taken from the selected grid row: date, time, company,
						' branch and identification key.
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						
						.IndExportacao = txCampo(0).Text
						.Exportado = txCampo(1).Text
						.indRetificacao = CShort(txCampo(8).Text)
						.nrRecibo = txCampo(9).Text
						.BuscaChave()
						' Exportado is assigned again after BuscaChave, so the value typed in
						' txCampo(1) is the one Salva(2) writes.
						.Exportado = txCampo(1).Text
						.Salva(2)
						' Only a successful save is audited and refreshes the grid; the tab
						' returns to the list either way.
						If .Retorno = 0 Then
							oAudit.CR_Registra("S-2240 Condições Ambientais de Trabalho - Fatores de Risco/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
							CmdBusca_Click()
							CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR3ClicaSAICAN)
						End If
						Me.SSTab1.Tab = 0
					End With
					
				Case "EXCLUI"
					
					If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.exclui, 0) Then
						Exit Sub
					End If
					
					' When iExclGeracao is True the whole generation shown in lstLista is deleted,
					' otherwise only the selected row. For a single row, the generic confirmation
					' must return 6 (Yes).
					If iExclGeracao = True Then
						If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(Me.lstLista.Text, 10) & "  Hora: " & Mid(Me.lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> VB.MsgBoxResult.Yes Then
							GoTo Saida
						End If
					Else
						If oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then
							GoTo Saida
						End If
					End If
					
					MousePointer = VBRUN.MousePointerConstants.vbHourglass
					With oEsoCnAmTr
						
						If iExclGeracao = True Then
							' A whole-generation delete takes the date and time from lstLista and
							' passes branch 0 and an empty key instead of a row's values.
							.DataGeracao = VB.Left(Me.lstLista.Text, 10)
							.HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
							.CodEmpresa = HSIS.CodEmpresa
							.NroFilial = 0
							.chvIdentificacao = ""
						Else
							.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
							.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						End If
						
						.Exclui()
						If .Retorno = 0 Then
							oAudit.CR_Registra("S-2240 Condições Ambientais de Trabalho - Fatores de Risco/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
							CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR3ClicaSAICAN)
							sLimpaCampos()
							sMontaGridCAFatRisco()
						End If
					End With
					
					' After a whole-generation delete, the generation list is reloaded and the
					' flag is reset. Otherwise the search runs again, even when Exclui failed.
					If iExclGeracao = True Then
						Call sCarregaLista()
						iExclGeracao = False
						sMontaGridCAFatRisco()
					Else
						Me.CmdBusca_Click()
					End If
			End Select
		End With
		
Saida: 
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Erro_Renamed: 
		' The error is shown, and Saida restores the mouse pointer.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume Saida
	End Sub
End Class
