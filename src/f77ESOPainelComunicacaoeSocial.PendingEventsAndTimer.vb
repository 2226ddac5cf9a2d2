' Code-behind for a panel form, covering grid, list, tab and timer events. Double-clicking a row
' in the unsent-events grid matches the row's event code and opens the form for that event,
' passing along the row's event id. Switching tabs reloads that tab's list, resets the date
' filters to the current month and runs the search again. A timer refreshes three counters while
' both generation paths are set. A helper builds a database-specific SQL expression that converts
' a value to text.
Option Explicit On

Imports VB = VBLibrary.VBRUN
Imports VBLibrary

Partial Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form


	Private Sub grdNaoEnviado_DblClick() Handles grdNaoEnviado.DblClick
		Dim psEvento As String = ""
		Dim psIDEvento As String = ""

		' Only the grid's current row is read: column 0 decides whether the row has content,
		' column 2 gives the event code and column 3 gives the event id.
		With grdNaoEnviado
			.Col = 0
			' A blank first column means an empty row, so the method returns before the question
			' is asked or any form opens.
			If Trim(.Text) = "" Then Exit Sub

			.Col = 2
			psEvento = .Text

			.Col = 3
			psIDEvento = .Text

			' The answer is stored in the shared flag before any form is shown, so the flag
			' already holds it whichever branch below runs.
			If VB6Methods.MsgBox6("Exibir apenas o evento do " & psIDEvento & " na sua origem?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Geração completa ou Evento") = vbYes Then
				gAbrirSomenteEvento = True
			Else
				gAbrirSomenteEvento = False
			End If

			' Codes are matched exactly as text. Each branch sets CR_IdEvento before calling Show,
			' so the target form has the id when it appears.
			If psEvento = "S-1000" Then
				f77ESOS1000TabInfEmpregador.CR_IdEvento = psIDEvento
				f77ESOS1000TabInfEmpregador.Show()
			ElseIf psEvento = "S-1005" Then
				f77ESOS1005TabEstabelecimentos.CR_IdEvento = psIDEvento
				f77ESOS1005TabEstabelecimentos.Show()
			ElseIf psEvento = "S-1010" Then
				f77ESOS1010TabRubricas.CR_IdEvento = psIDEvento
				f77ESOS1010TabRubricas.Show()
			ElseIf psEvento = "S-1020" Then
				f77ESOS1020TabLotacoes.CR_IdEvento = psIDEvento
				f77ESOS1020TabLotacoes.Show()
			ElseIf psEvento = "S-1030" Then
				f77ESOS1030TabCargos.CR_IdEvento = psIDEvento
				f77ESOS1030TabCargos.Show()
			ElseIf psEvento = "S-1035" Then
				f77ESOS1035CarrPub.CR_IdEvento = psIDEvento
				f77ESOS1035CarrPub.Show()
			ElseIf psEvento = "S-1040" Then
				f77ESOS1040TabFuncaoCC.CR_IdEvento = psIDEvento
				f77ESOS1040TabFuncaoCC.Show()
			ElseIf psEvento = "S-1050" Then
				f77ESOS1050TabHorarios.CR_IdEvento = psIDEvento
				f77ESOS1050TabHorarios.Show()
			ElseIf psEvento = "S-1060" Then
				f77ESOS1060AmbTrabalho.CR_IdEvento = psIDEvento
				f77ESOS1060AmbTrabalho.Show()
			ElseIf psEvento = "S-1065" Then
			ElseIf psEvento = "S-1070" Then
				f77ESOS1070TabProcessos.CR_IdEvento = psIDEvento
				f77ESOS1070TabProcessos.Show()
			ElseIf psEvento = "S-1080" Then
				f77ESOS1080TabOperPortuarios.CR_IdEvento = psIDEvento
				f77ESOS1080TabOperPortuarios.Show()
			ElseIf psEvento = "S-1200" Then
				f77ESOS1200RemunRGPS.CR_IdEvento = psIDEvento
				f77ESOS1200RemunRGPS.Show()
			ElseIf psEvento = "S-1202" Then
				f77ESOS1202RemunRPPS.CR_IdEvento = psIDEvento
				f77ESOS1202RemunRPPS.Show()
			ElseIf psEvento = "S-1207" Then
				f77ESOS1207BenPrev.CR_IdEvento = psIDEvento
				f77ESOS1207BenPrev.Show()
			ElseIf psEvento = "S-1210" Then
				f77ESOS1210PagtoRendTrab.CR_IdEvento = psIDEvento
				f77ESOS1210PagtoRendTrab.Show()
			ElseIf psEvento = "S-1250" Then
				f77ESOS1250MensalAqsProducao.CR_IdEvento = psIDEvento
				f77ESOS1250MensalAqsProducao.Show()
			ElseIf psEvento = "S-1260" Then
				f77ESOS1260MensalComProducao.CR_IdEvento = psIDEvento
				f77ESOS1260MensalComProducao.Show()
			ElseIf psEvento = "S-1270" Then
				f77ESOS1270CadTrabAvulNP.CR_IdEvento = psIDEvento
				f77ESOS1270CadTrabAvulNP.Show()
			ElseIf psEvento = "S-1280" Then
				f77ESOS1280InfoComplPeriod.CR_IdEvento = psIDEvento
				f77ESOS1280InfoComplPeriod.Show()
			ElseIf psEvento = "S-1295" Then
				F77ESOS1295SolTotPagCont.CR_IdEvento = psIDEvento
				F77ESOS1295SolTotPagCont.Show()
			ElseIf psEvento = "S-1298" Then
				f77ESOS1298ReabEventosPeriodicos.CR_IdEvento = psIDEvento
				f77ESOS1298ReabEventosPeriodicos.Show()
			ElseIf psEvento = "S-1299" Then
				f77ESOS1299FechaEventosPeriodicos.CR_IdEvento = psIDEvento
				f77ESOS1299FechaEventosPeriodicos.Show()
			ElseIf psEvento = "S-1300" Then
				f77ESOS1300CSindPatr.CR_IdEvento = psIDEvento
				f77ESOS1300CSindPatr.Show()

			ElseIf psEvento = "S-2190" Then
				' S-2190, S-2200 and S-2300 all open the same form and tell it apart by
				' CR_TipoEvento. For S-2190 that value is fixed at 4.
				f77ESOS2100CadInicialVinc.CR_IdEvento = psIDEvento
				f77ESOS2100CadInicialVinc.CR_TipoEvento = 4
				f77ESOS2100CadInicialVinc.Show()

			ElseIf psEvento = "S-2200" Then
				f77ESOS2100CadInicialVinc.CR_IdEvento = psIDEvento
				' The value of CR_77GetCadInicial for this id picks the type: True gives 1 and
				' False gives 2. The S-2300 branch makes the same check and picks 8 or 3.
				If CR_77GetCadInicial(psIDEvento) = True Then
					f77ESOS2100CadInicialVinc.CR_TipoEvento = 1
				Else
					f77ESOS2100CadInicialVinc.CR_TipoEvento = 2
				End If
				f77ESOS2100CadInicialVinc.Show()
			ElseIf psEvento = "S-2205" Then
				f77ESOS2205AltCadVinc.CR_IdEvento = psIDEvento
				f77ESOS2205AltCadVinc.Show()
			ElseIf psEvento = "S-2206" Then
				' S-2206 opens the same form as S-2205, and only the id differs.
				f77ESOS2205AltCadVinc.CR_IdEvento = psIDEvento
				f77ESOS2205AltCadVinc.Show()
			ElseIf psEvento = "S-2210" Then 'S-2210 Comunicação de Acidente de Trabalho - CAT
				' S-2210 and S-2230 share one form, and CR_TipoEvento separates them: 1 here and 2
				' in the S-2230 branch.
				f77ESOSAfastLegais.CR_IdEvento = psIDEvento
				f77ESOSAfastLegais.CR_TipoEvento = 1
				f77ESOSAfastLegais.Show()

			ElseIf psEvento = "S-2220" Then
				f77ESOMonitSauTrab.CR_IdEvento = psIDEvento
				f77ESOMonitSauTrab.Show()
			ElseIf psEvento = "S-2230" Then 'S-2230 Afastamento Temporário
				f77ESOSAfastLegais.CR_IdEvento = psIDEvento
				f77ESOSAfastLegais.CR_TipoEvento = 2
				f77ESOSAfastLegais.Show()
			ElseIf psEvento = "S-2240" Then
				f77ESOCondAmbFatRisco.CR_IdEvento = psIDEvento
				f77ESOCondAmbFatRisco.Show()
			ElseIf psEvento = "S-2245" Then
				f77ESOS2245TreiCap.CR_IdEvento = psIDEvento
				f77ESOS2245TreiCap.Show()
			ElseIf psEvento = "S-2250" Then
				f77EsoAvisoPrevio.CR_IdEvento = psIDEvento
				f77EsoAvisoPrevio.Show()
			ElseIf psEvento = "S-2260" Then
				f77EsoS2260ConvTrabInterm.CR_IdEvento = psIDEvento
				f77EsoS2260ConvTrabInterm.Show()
			ElseIf psEvento = "S-2298" Then
				f77EsoReintegracao.CR_IdEvento = psIDEvento
				f77EsoReintegracao.Show()
			ElseIf psEvento = "S-2299" Then
				f77ESOS2299Deslig.CR_IdEvento = psIDEvento
				f77ESOS2299Deslig.Show()
			ElseIf psEvento = "S-2300" Then
				f77ESOS2100CadInicialVinc.CR_IdEvento = psIDEvento
				If CR_77GetCadInicial(psIDEvento) = True Then
					f77ESOS2100CadInicialVinc.CR_TipoEvento = 8
				Else
					f77ESOS2100CadInicialVinc.CR_TipoEvento = 3
				End If
				f77ESOS2100CadInicialVinc.Show()

			ElseIf psEvento = "S-2306" Then
				' S-2306 also goes to the S-2205 form.
				f77ESOS2205AltCadVinc.CR_IdEvento = psIDEvento
				f77ESOS2205AltCadVinc.Show()

			ElseIf psEvento = "S-2399" Then
				f77ESOS2399Deslig.CR_IdEvento = psIDEvento
				f77ESOS2399Deslig.Show()
			ElseIf psEvento = "S-2400" Then
				f77ESOS2400BeneficiarioEntPubl.CR_IdEvento = psIDEvento
				f77ESOS2400BeneficiarioEntPubl.Show()

			ElseIf psEvento = "S-3000" Then
				f77EsoExclusaoEventos.CR_IdEvento = psIDEvento
				f77EsoExclusaoEventos.Show()

			Else
				' Any code not listed above falls through to the summary form. A new instance is
				' created and loaded before its id is set and it is shown.
				fESOPainelComunicacaoResumo = New f77ESOPainelComunicacaoResumo
				VB6Methods.Load6(fESOPainelComunicacaoResumo)
				fESOPainelComunicacaoResumo.CR_IdEvento = psIDEvento
				fESOPainelComunicacaoResumo.Show()
			End If


		End With
	End Sub

	''' <summary>
	''' Each click on the list rebuilds the unsent-events grid.
	''' </summary>
	Private Sub lstNaoEnviado_Click() Handles lstNaoEnviado.Click
		CarregaGridNaoEnviado()
	End Sub
	''' <summary>
	''' Changing the environment option simply runs the search again.
	''' </summary>
	Private Sub optAmbiente_Click(ByRef Index As Short)
		CmdBusca_Click()
	End Sub
	''' <summary>
	''' Only the tab-specific loading depends on the tab. The date reset and the search below run
	''' after every tab change.
	''' </summary>
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		If SSTab1.Tab = 1 Then
			pCarregaCboEvento()
		ElseIf SSTab1.Tab = 2 Then

			' The history grid's cursor is placed at row 2, column 0 before the event list is
			' loaded.
			grdHistorico.Row = 2
			grdHistorico.Col = 0
			pCarregaLstEvento()
		ElseIf SSTab1.Tab = 3 Then
			pCarregaLstNaoEnviado()
		End If

		chkMarcaNaoEniado.Value = VB.CheckBoxConstants.vbUnchecked
		Dim psAno As Short
		Dim psMes As Short
		Dim psDiaFinal As Short

		' Year and month are cut from the text of today's date by position: the last four
		' characters give the year and characters 4–5 give the month. Text such as 15/03/yyyy
		' gives month 3.
		psAno = CShort(Strings.Right(CStr(Today), 4))
		psMes = CShort(Mid(CStr(Today), 4, 2))

		txeDataInicial.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(psMes, "0#", 0, 0) & "/" & CStr(psAno), "dd/mm/yyyy", 0, 0)
		' The start dates are the first day of the month. The end dates use the day returned here,
		' and both are formatted as dd/mm/yyyy.
		psDiaFinal = oLib.CR_fUltimoDiaMes(psMes, psAno)

		txeDataFinal.Text = VB6Methods.Format6(CStr(psDiaFinal) & "/" & VB6Methods.Format6(psMes, "0#", 0, 0) & "/" & CStr(psAno), "dd/mm/yyyy", 0, 0)
		txeDataInicialHist.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(psMes, "0#", 0, 0) & "/" & CStr(psAno), "dd/mm/yyyy", 0, 0)
		txeDataFinalHist.Text = VB6Methods.Format6(CStr(psDiaFinal) & "/" & VB6Methods.Format6(psMes, "0#", 0, 0) & "/" & CStr(psAno), "dd/mm/yyyy", 0, 0)

		' The event selection and fields 4 and 5 are cleared before the final search, so that
		' search runs with the reset values.
		cboEvento.ListIndex = -1
		txCampo(4).Text = ""
		txCampo(5).Text = ""

		CmdBusca_Click()
	End Sub

	''' <summary>
	''' On each tick, field 1 gets the XML file count, and fields 0 and 3 are passed to the routines
	''' that count records in processing and in error.
	''' </summary>
	Sub Timer1_Timer() Handles Timer1.Timer
		' Counting happens only when both the XML path and the batch path are non-empty.
		If gCaminhoGeraXMLeSocial <> "" Then
			If gCaminhoGeraLOTEeSocial <> "" Then
				txCampo(1).Text = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
				ContaRegistrosProcessamento(txCampo(0).Text)
				ContaRegistrosErro(txCampo(3).Text)
			End If
		End If
		' Pending window messages are processed on every tick, including ticks where no counting
		' took place.
		VB6Methods.DoEvents6()
	End Sub


	''' <summary>
	''' Wraps the given column or expression in the text conversion for the active database class.
	''' For example, with Oracle, ID becomes trim(to_char(ID)). A class not listed here yields an
	''' empty string.
	''' </summary>
	Private Function fConverteSqlTexto(ByVal ptexto As String) As String
		Dim lnVCpo As String = ""
		If CR77LibLogin.HSIS.BDClasse = typBancoFB.fbFirebird Then
			lnVCpo = "to_char(" & ptexto & ")"
		ElseIf CR77LibLogin.HSIS.BDClasse = typBancoFB.fbOracle Then
			lnVCpo = "trim(to_char(" & ptexto & "))"
		ElseIf CR77LibLogin.HSIS.BDClasse = typBancoFB.fbSybase Then
			lnVCpo = "to_varchar(" & ptexto & ")"
		ElseIf CR77LibLogin.HSIS.BDClasse = typBancoFB.fbSqlServer Then
			' Class 3 (MariaDB) takes a cast to char without a length, and keeps the whole text.
			lnVCpo = "cast(" & ptexto & " as char)"
		ElseIf CR77LibLogin.HSIS.BDClasse = typBancoFB.fbAccessOLE Then
			lnVCpo = "Cstr(" & ptexto & ")"
		End If
		fConverteSqlTexto = lnVCpo
	End Function

	''' <summary>
	''' Every Change event of the final reception date reruns the update.
	''' </summary>
	Private Sub txeDataFinalRecep_Change() Handles txeDataFinalRecep.Change

		cmdAtualiza_Click()
	End Sub

	''' <summary>
	''' The initial reception date behaves the same way: each change triggers the update.
	''' </summary>
	Private Sub txeDataInicialRecep_Change() Handles txeDataInicialRecep.Change
		cmdAtualiza_Click()

	End Sub

	''' <summary>
	''' Once the form is first displayed, it sizes itself to fit its contents, both growing and
	''' shrinking.
	''' </summary>
	Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		Me.AutoSize = True
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
	End Sub
End Class
