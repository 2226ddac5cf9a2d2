Option Strict Off
Option Explicit On

Imports VB = VBLibrary.ConstantsAndMore

Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Lists in GridHeader the rubrics of the generation chosen in lstLista ("date - time -
	''' branch"), one row each in the columns sMontaGrid labels, and marks in yellow the cells
	''' whose position in the row's ChaveAlteracao holds "1". Export is enabled when the
	''' generation has rows.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click

		Dim iCont As Short
		Dim iCol As Short
		Dim sLinha As String

		' Any runtime error here, including one raised inside sMontaGrid, sAlinhaCamposDetalhe,
		' MontaSet or LeProximo, jumps to L1. L1 reports it and then resumes at L0, so Redraw and
		' the mouse pointer are still restored.
		On Error GoTo L1

		' With nothing selected the routine leaves before touching the grid, so the previous rows
		' and the export button's state remain.
		If lstLista.Text = "" Then Exit Sub

		sMontaGrid()

		iCont = 0

		With oEsoS1010
			' The list text has fixed positions: date in characters 1-10, time in 14-21, branch in
			' 25-28.
			.DataGeracao = Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			' The company is taken from the logged-in session, not from the list text.
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = Mid(lstLista.Text, 25, 4)
			.TotalSet = True
			' When midEvento is empty, idEvento keeps whatever value oEsoS1010 already holds.
			If (midEvento <> "") Then .idEvento = midEvento
			.MontaSet()
			' If MontaSet fails, the code skips to L0 without clearing rows, so the grid keeps its
			' old data rows and the export button stays as it was.
			If .Retorno <> 0 Then GoTo L0
			' Painting is suspended while many rows are added and cells are coloured. L0 switches
			' it back on whichever path is taken.
			GridHeader.Redraw = False
			' The alignment calls reach column 187, so they must follow sMontaGrid, which sets up
			' the grid's columns.
			sAlinhaCamposDetalhe()
			' Keeping one row leaves only the header row 0, so the first record lands in row 1.
			GridHeader.Rows = 1
			' Each pass reads the current record's properties. LeProximo at the end of the pass
			' moves on and sets Retorno, which ends the loop.
			While .Retorno = 0
				iCont = iCont + 1

				' Columns 0 to 29 in the order of sMontaGrid's headers.
				sLinha = .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & .CodRubrica & Chr(9) & .descRubrica & Chr(9) & .Operacao & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) & .Evento & Chr(9) & .idEvento & Chr(9) & .tpAmb & Chr(9) & .procEmi & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) & .dtIniValidade & Chr(9) & .dtFimValidade & Chr(9) & .natRubrica & Chr(9) & .indProvDesc & Chr(9) & .codIncidCP & Chr(9) & .codIncidIRRF & Chr(9) & .codIncidFGTS & Chr(9) & .codIncidSIND & Chr(9) & .repDSR & Chr(9) & .repDecTerceiro & Chr(9) & .repFerias & Chr(9) & .repRescisao & Chr(9) & ""
				' 30-93: the sixteen social-security processes, type, number, decision and suspension.
				sLinha = sLinha & Chr(9) & .tpProcessoCP0 & Chr(9) & .nrProcessoCP0 & Chr(9) & .extDecisaoCP0 & Chr(9) & .codSuspCP0
				' Each process adds four columns, and process n starts at column 30 + 4n. For
				' example, CP1 fills columns 34 to 37 and CP15 fills 90 to 93.
				sLinha = sLinha & Chr(9) & .tpProcessoCP1 & Chr(9) & .nrProcessoCP1 & Chr(9) & .extDecisaoCP1 & Chr(9) & .codSuspCP1
				sLinha = sLinha & Chr(9) & .tpProcessoCP2 & Chr(9) & .nrProcessoCP2 & Chr(9) & .extDecisaoCP2 & Chr(9) & .codSuspCP2
				sLinha = sLinha & Chr(9) & .tpProcessoCP3 & Chr(9) & .nrProcessoCP3 & Chr(9) & .extDecisaoCP3 & Chr(9) & .codSuspCP3
				sLinha = sLinha & Chr(9) & .tpProcessoCP4 & Chr(9) & .nrProcessoCP4 & Chr(9) & .extDecisaoCP4 & Chr(9) & .codSuspCP4
				sLinha = sLinha & Chr(9) & .tpProcessoCP5 & Chr(9) & .nrProcessoCP5 & Chr(9) & .extDecisaoCP5 & Chr(9) & .codSuspCP5
				sLinha = sLinha & Chr(9) & .tpProcessoCP6 & Chr(9) & .nrProcessoCP6 & Chr(9) & .extDecisaoCP6 & Chr(9) & .codSuspCP6
				sLinha = sLinha & Chr(9) & .tpProcessoCP7 & Chr(9) & .nrProcessoCP7 & Chr(9) & .extDecisaoCP7 & Chr(9) & .codSuspCP7
				sLinha = sLinha & Chr(9) & .tpProcessoCP8 & Chr(9) & .nrProcessoCP8 & Chr(9) & .extDecisaoCP8 & Chr(9) & .codSuspCP8
				sLinha = sLinha & Chr(9) & .tpProcessoCP9 & Chr(9) & .nrProcessoCP9 & Chr(9) & .extDecisaoCP9 & Chr(9) & .codSuspCP9
				sLinha = sLinha & Chr(9) & .tpProcessoCP10 & Chr(9) & .nrProcessoCP10 & Chr(9) & .extDecisaoCP10 & Chr(9) & .codSuspCP10
				sLinha = sLinha & Chr(9) & .tpProcessoCP11 & Chr(9) & .nrProcessoCP11 & Chr(9) & .extDecisaoCP11 & Chr(9) & .codSuspCP11
				sLinha = sLinha & Chr(9) & .tpProcessoCP12 & Chr(9) & .nrProcessoCP12 & Chr(9) & .extDecisaoCP12 & Chr(9) & .codSuspCP12
				sLinha = sLinha & Chr(9) & .tpProcessoCP13 & Chr(9) & .nrProcessoCP13 & Chr(9) & .extDecisaoCP13 & Chr(9) & .codSuspCP13
				sLinha = sLinha & Chr(9) & .tpProcessoCP14 & Chr(9) & .nrProcessoCP14 & Chr(9) & .extDecisaoCP14 & Chr(9) & .codSuspCP14
				sLinha = sLinha & Chr(9) & .tpProcessoCP15 & Chr(9) & .nrProcessoCP15 & Chr(9) & .extDecisaoCP15 & Chr(9) & .codSuspCP15
				' 94-153: the ten IRRF, FGTS and union-contribution processes, number and suspension.
				sLinha = sLinha & Chr(9) & .nrProcessoIRRF0 & Chr(9) & .codSuspIRRF0 & Chr(9) & .nrProcessoIRRF1 & Chr(9) & .codSuspIRRF1 & Chr(9) & .nrProcessoIRRF2 & Chr(9) & .codSuspIRRF2 & Chr(9) & .nrProcessoIRRF3 & Chr(9) & .codSuspIRRF3 & Chr(9) & .nrProcessoIRRF4 & Chr(9) & .codSuspIRRF4
				' Each process adds two columns, so IRRF n starts at 94 + 2n: IRRF5 is at 104.
				' FGTS0 starts at 114, SIND0 at 134, and codSuspSIND9 lands in column 153.
				sLinha = sLinha & Chr(9) & .nrProcessoIRRF5 & Chr(9) & .codSuspIRRF5 & Chr(9) & .nrProcessoIRRF6 & Chr(9) & .codSuspIRRF6 & Chr(9) & .nrProcessoIRRF7 & Chr(9) & .codSuspIRRF7 & Chr(9) & .nrProcessoIRRF8 & Chr(9) & .codSuspIRRF8 & Chr(9) & .nrProcessoIRRF9 & Chr(9) & .codSuspIRRF9
				sLinha = sLinha & Chr(9) & .nrProcessoFGTS0 & Chr(9) & .codSuspFGTS0 & Chr(9) & .nrProcessoFGTS1 & Chr(9) & .codSuspFGTS1 & Chr(9) & .nrProcessoFGTS2 & Chr(9) & .codSuspFGTS2 & Chr(9) & .nrProcessoFGTS3 & Chr(9) & .codSuspFGTS3 & Chr(9) & .nrProcessoFGTS4 & Chr(9) & .codSuspFGTS4
				sLinha = sLinha & Chr(9) & .nrProcessoFGTS5 & Chr(9) & .codSuspFGTS5 & Chr(9) & .nrProcessoFGTS6 & Chr(9) & .codSuspFGTS6 & Chr(9) & .nrProcessoFGTS7 & Chr(9) & .codSuspFGTS7 & Chr(9) & .nrProcessoFGTS8 & Chr(9) & .codSuspFGTS8 & Chr(9) & .nrProcessoFGTS9 & Chr(9) & .codSuspFGTS9
				sLinha = sLinha & Chr(9) & .nrProcessoSIND0 & Chr(9) & .codSuspSIND0 & Chr(9) & .nrProcessoSIND1 & Chr(9) & .codSuspSIND1 & Chr(9) & .nrProcessoSIND2 & Chr(9) & .codSuspSIND2 & Chr(9) & .nrProcessoSIND3 & Chr(9) & .codSuspSIND3 & Chr(9) & .nrProcessoSIND4 & Chr(9) & .codSuspSIND4
				sLinha = sLinha & Chr(9) & .nrProcessoSIND5 & Chr(9) & .codSuspSIND5 & Chr(9) & .nrProcessoSIND6 & Chr(9) & .codSuspSIND6 & Chr(9) & .nrProcessoSIND7 & Chr(9) & .codSuspSIND7 & Chr(9) & .nrProcessoSIND8 & Chr(9) & .codSuspSIND8 & Chr(9) & .nrProcessoSIND9 & Chr(9) & .codSuspSIND9
				' 154-157: the new validity of an alteration and the notes.
				sLinha = sLinha & Chr(9) & .dtIniNovaValidadeAlt & Chr(9) & .dtFimNovaValidadeAlt & Chr(9) & "" & Chr(9) & .observacao
				' 158-184: the nine own-regime (CPRP) processes, type, number and decision.
				sLinha = sLinha & Chr(9) & .tpProcessoCPRP1 & Chr(9) & .nrProcessoCPRP1 & Chr(9) & .extDecisaoCPRP1 & Chr(9) & .tpProcessoCPRP2 & Chr(9) & .nrProcessoCPRP2 & Chr(9) & .extDecisaoCPRP2 & Chr(9) & .tpProcessoCPRP3 & Chr(9) & .nrProcessoCPRP3 & Chr(9) & .extDecisaoCPRP3
				' CPRP n starts at column 158 + 3(n - 1), so CPRP4 occupies columns 167 to 169.
				sLinha = sLinha & Chr(9) & .tpProcessoCPRP4 & Chr(9) & .nrProcessoCPRP4 & Chr(9) & .extDecisaoCPRP4 & Chr(9) & .tpProcessoCPRP5 & Chr(9) & .nrProcessoCPRP5 & Chr(9) & .extDecisaoCPRP5 & Chr(9) & .tpProcessoCPRP6 & Chr(9) & .nrProcessoCPRP6 & Chr(9) & .extDecisaoCPRP6
				sLinha = sLinha & Chr(9) & .tpProcessoCPRP7 & Chr(9) & .nrProcessoCPRP7 & Chr(9) & .extDecisaoCPRP7 & Chr(9) & .tpProcessoCPRP8 & Chr(9) & .nrProcessoCPRP8 & Chr(9) & .extDecisaoCPRP8 & Chr(9) & .tpProcessoCPRP9 & Chr(9) & .nrProcessoCPRP9 & Chr(9) & .extDecisaoCPRP9
				' 185-187: own-regime incidence, pay ceiling and receipt.
				sLinha = sLinha & Chr(9) & .codIncCPRP & Chr(9) & .tetoRemun & Chr(9) & .nroRecibo

				GridHeader.AddItem(sLinha, -1)

				' Character N of ChaveAlteracao marks grid column N (the generation sets 6 and 19
				' to 186).
				For iCol = 1 To 187
					' The loop starts at 1, so column 0 is never marked. Mid returns an empty
					' string past the end of a shorter key, so no column beyond its length turns
					' yellow.
					If (Mid(.ChaveAlteracao, iCol, 1) = "1") Then
						' Col and Row choose the single cell that CellBackColor then applies to.
						GridHeader.Col = iCol
						GridHeader.Row = GridHeader.Rows - 1
						' The VB6 OLE colour constant is converted into the colour type that the
						' grid property takes.
						GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(VB.ColorConstants.vbYellow)
					End If
				Next iCol

				.LeProximo()
			End While
			' With fewer than 14 rows, blank rows fill the grid's height at 230 a row.
			If (iCont < 14) Then
				' For example, a Height of 3450 gives 3450 / 230 = 15 rows: the header plus
				' fourteen lines. Here three records would be followed by eleven blank rows.
				GridHeader.Rows = GridHeader.Height / 230
			End If

			' The button is enabled only when at least one record was read in this pass.
			If (iCont > 0) Then
				cmdExportacao.Enabled = True
			Else
				cmdExportacao.Enabled = False
			End If

		End With

L0:
		' All three ways out reach this label: normal completion, a failed MontaSet and an error.
		GridHeader.Redraw = True
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub

L1:
		' The error is reported with the routine's name as the title. The return value is not
		' used.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		' Resume clears the error and continues at L0 rather than leaving the handler active.
		Resume L0
	End Sub
End Class
