Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6FileMethods

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Generates the SEFIP file of the competence with each worker's pay apportioned. Phase 1 takes the
	''' company's workers (dsetmteI) and, per worker, the branches (of the chosen SEFIP branch group)
	''' and lotações of the apportionment of the competence (dsetext, RATEIO_LOTAC) with the GPS group
	''' of each lotação (dsetmteG): by lotação (module option 6/8 = 1) the worker gets one
	''' REMAG_TRAB_RATEIO row per service taker and REMAG_TRAB_LOTAC keeps which taker each lotação goes
	''' to; by GPS, one row per GPS group. Phase 2 reads the rows back joined with the personnel
	''' register (dsetrmo) by branch and service taker, with the worker's last reported data (dsetrml)
	''' and employment data (dsetpff), and runs the record builders, which save the lines through
	''' oSefip. The lines are then written to the file the save dialog names, in the order of their key.
	''' </summary>
	Private Sub cmdGeraSefip_Click() Handles cmdGeraSefip.Click
		Dim vrArqSefip As String = ""
		Dim iRet As Short
		Dim iLoop As Short
		Dim iLin As Short
		Dim iArqAberto As Short
		Dim iPrimEmp As Short
		Dim iAno As Short
		Dim iMes As Short
		Dim iFilAnt As Short
		Dim sTomAnt As String = ""
		Dim sSql As String = ""
		Dim lCodPessoa As Integer
		Dim bSeleciona As Boolean
		Dim colTrab13 As New Collection

		On Error GoTo ErrorHandler

		'Critica da competencia, como na carga das folhas
		If Trim(txeCompet.Text) = "" Then
			CR77Lib.oErr.CR_Msg(130, vbCritical, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		ElseIf Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) < 1900 Or Val(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)) > 9999 Then
			CR77Lib.oErr.CR_Msg(130, vbCritical, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		ElseIf VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) < "01" Or VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) > "12" Then
			CR77Lib.oErr.CR_Msg(21, vbCritical, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		End If
		llCompetencia = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)

		' The collection code and the worker category go into every record.
		If Trim(txCodRec.Text) = "" Then
			VB6Methods.MsgBox6("Informe o código de recolhimento!", MsgBoxStyle.Critical, "Crítica")
			SSTab1.Tab = 1
			Exit Sub
		End If
		If Trim(txCategTra.Text) = "" Then
			VB6Methods.MsgBox6("Informe a categoria do trabalhador!", MsgBoxStyle.Critical, "Crítica")
			SSTab1.Tab = 0
			Exit Sub
		End If
		CategTrab = VB.Right("00" & Trim(txCategTra.Text), 2)

		'Folhas assinaladas: coluna 2 GFIP, 3 13.Salario, 4 Complemento do 13.Salario
		If fFolhasCarregadas = False Then sBuscaFolhas()
		ReDim vtCodFolha(0) : ReDim vtCompetFolha(0) : ReDim vtDtInicVigencia(0) : ReDim vtDtFimVigencia(0) : ReDim vtTpFol(0) : ReDim vtCaracFolha(0)
		ReDim vtCodFolha13(0) : ReDim vtCompetFolha13(0) : ReDim vtDtInicVigencia13(0) : ReDim vtDtFimVigencia13(0) : ReDim vtTpFol13(0) : ReDim vtCaracFolha13(0)
		ReDim vtCodFolhaCp13(0) : ReDim vtCompetFolhaCp13(0) : ReDim vtDtInicVigenciaCp13(0) : ReDim vtDtFimVigenciaCp13(0) : ReDim vtTpFolCp13(0) : ReDim vtCaracFolhaCp13(0)
		For iLin = 1 To grCot.Rows - 1
			grCot.Row = iLin
			grCot.Col = 0
			If InStr(grCot.Text, ".") > 0 Then
				grCot.Col = 2
				If Trim(grCot.Text) = "X" Then sAdicionaFolha(vtCodFolha, vtCompetFolha, vtDtInicVigencia, vtDtFimVigencia, vtTpFol, vtCaracFolha)
				grCot.Col = 3
				If Trim(grCot.Text) = "X" Then sAdicionaFolha(vtCodFolha13, vtCompetFolha13, vtDtInicVigencia13, vtDtFimVigencia13, vtTpFol13, vtCaracFolha13)
				grCot.Col = 4
				If Trim(grCot.Text) = "X" Then sAdicionaFolha(vtCodFolhaCp13, vtCompetFolhaCp13, vtDtInicVigenciaCp13, vtDtFimVigenciaCp13, vtTpFolCp13, vtCaracFolhaCp13)
			End If
		Next iLin
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) = 0 And VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha13, 1) = 0 Then
			CR77Lib.oErr.CR_Msg(267, vbCritical, "Crítica")
			SSTab1.Tab = 2
			Exit Sub
		End If

		'Selecoes: filiais, lotacoes, codigos de recolhimento e colaboradores
		fSelFilial()
		fSelLotacao()
		ReDim vtCdRec(0)
		For iLoop = 0 To lstCdRec.ListCount - 1
			If lstCdRec.Selected(iLoop) Then
				ReDim Preserve vtCdRec(VBLibrary.VB6ArrayMethods.UBound6(vtCdRec, 1) + 1)
				vtCdRec(VBLibrary.VB6ArrayMethods.UBound6(vtCdRec, 1)) = Trim(VB.Left(lstCdRec.List(iLoop), InStr(lstCdRec.List(iLoop), " - ") - 1))
			End If
		Next iLoop
		ReDim vtColab(0)
		For iLoop = 0 To lstColab.ListCount - 1
			If lstColab.Selected(iLoop) Then
				ReDim Preserve vtColab(VBLibrary.VB6ArrayMethods.UBound6(vtColab, 1) + 1)
				' sCarregaColab puts mteCodPessoa in the last 10 characters of each item.
				vtColab(VBLibrary.VB6ArrayMethods.UBound6(vtColab, 1)) = CInt(VB.Right(lstColab.List(iLoop), 10))
			End If
		Next iLoop

		' Collection codes with service takers get records 20 and 21 and the taker in 30 and 32.
		Select Case txCodRec.Text
			Case "130", "135", "150", "155", "211", "317", "337", "608"
				RecTomador = True
			Case Else
				RecTomador = False
		End Select

		' Previous and next competences (yyyymm) and the first and last day of the competence.
		iAno = VB.Left(CStr(llCompetencia), 4)
		iMes = VB.Right(CStr(llCompetencia), 2)
		compet_ant = IIf(iMes = 1, (iAno - 1) & "12", iAno & VB6Methods.Format6(iMes - 1, "0#", 0, 0))
		compet_post = IIf(iMes = 12, (iAno + 1) & "01", iAno & VB6Methods.Format6(iMes + 1, "0#", 0, 0))
		DtInicio = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
		dtFim = VB6Methods.Format6(CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

		If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
			sListaEmp = CR77Lib.oSegMgr.CR_GetStrRestricao("", 0, 1) & ","
		End If

' Error 76 (path not found) resumes here, so the dialog is shown again.
EscolheArquivo:
		iArqAberto = 0
		oCmDialog.DialogTitle = "Salva arquivo SEFIP como"
		oCmDialog.Filter = "SEFIP.RE"
		oCmDialog.FileName = "SEFIP.RE"
		oCmDialog.InitDir = ""
		' Cancelling raises error 32755, which ErrorHandler turns into a quiet exit.
		oCmDialog.CancelError = True
		oCmDialog.Action = 2
		VB6Methods.DoEvents6()
		vrArqSefip = oCmDialog.FileName
		If vrArqSefip = "" Then Exit Sub

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		NrReg13 = 0
		NrReg32 = 0
		lgOcorr = 0
		iPrimEmp = 1
		iIndEmp = 0
		iNrEmpProc = 0

		' The global generation writes one file for every company, so everything is cleared once.
		If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
			oSefip.Exclui(1)
			oRmgOcor.Exclui(1)
			oRmgTrab.Exclui(1)
			oRmgTrabLot.Exclui(1)
		End If

' Each pass takes the next company code from sListaEmp ("10,20,"); the pass that finds no more
' commas goes on to the trailer and the file.
LoopEmp:
		If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then
			iIndEmp = iIndEmp + 1
			iLoop = InStr(iIndEmp, sListaEmp, ",")
			If iLoop = 0 Then GoTo GeraReg90
			sCodEmp = Mid(sListaEmp, iIndEmp, iLoop - iIndEmp)
			iIndEmp = iLoop
		Else
			sCodEmp = HSIS.CodEmpresa
			oSefip.CodEmpresa = sCodEmp
			oSefip.Exclui(0)
			oRmgOcor.CodEmpresa = sCodEmp
			oRmgOcor.Exclui(0)
			oRmgTrab.CodEmpresa = sCodEmp
			oRmgTrab.Exclui(0)
			oRmgTrabLot.CodEmpresa = sCodEmp
			oRmgTrabLot.Exclui(0)
		End If
		iNrEmpProc = iNrEmpProc + 1

		iRet = fPesqPrRmgEmp()
		If iRet = -1 Then GoTo FimProc
		' The branches of the SEFIP branch group chosen (branch parameter 6) go into the file.
		iRet = fPesqFilGrp(cbGrpFil.Text)
		If iRet = -1 Then GoTo FimProc

		' The header goes out once, from the first company and its responsible branch.
		If iPrimEmp = 1 Then
			iPrimEmp = 0
			iRet = fPesqFil(1, filial_resp)
			If iRet = -1 Then GoTo FimProc
			iRet = fGeraReg00()
			If iRet = -1 Then GoTo FimProc
		End If

		'===== Fase 1: trabalhadores e rateio da competencia (REMAG_TRAB_RATEIO)
		vrFaseProc = 1
		sSql = "SELECT mteNroFilial, pesCodPessoa, pesTipoPessoa, pesMatrExterna, pesNroFilial"
		sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
		sSql = sSql & " WHERE mteCodEmpresa = ?"
		sSql = sSql & " AND mteCandidato = 0"
		sSql = sSql & " AND mteCodPessoa = pesCodPessoa"
		sSql = sSql & " AND pesTipoPessoa = tppCodTipoPessoa"
		sSql = sSql & " AND tppTipoFisJur = 1"
		If chkInclResc.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			sSql = sSql & " AND mteUltSituacao <> '3'"
		End If
		dsetmteI = fAbreSet(sSql, sCodEmp)

		While Not dsetmteI.EOF
			lCodPessoa = dsetmteI.Fields("pesCodPessoa").Value

			' Only the chosen collaborators, when some are chosen.
			bSeleciona = (VBLibrary.VB6ArrayMethods.UBound6(vtColab, 1) = 0)
			For iLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtColab, 1)
				If vtColab(iLoop) = lCodPessoa Then bSeleciona = True
			Next iLoop
			If Not bSeleciona Then GoTo ProxTrab

			iRet = fPesqExisteFF(lCodPessoa)
			If iRet = -1 Then GoTo FimProc
			If iRet = 0 Then
				vrOcorrencia = "Sem ficha financeira na competência"
				oRmgOcor.NroFilial = CR77Lib.IsDBNullToDouble(dsetmteI.Fields("mteNroFilial").Value)
				If fGravaOccor(2) = -1 Then GoTo FimProc
				GoTo ProxTrab
			End If

			' The branches and lotações of the worker's apportionment in the competence.
			dsetext = fAbreSet("SELECT DISTINCT rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC" & _
			                   " WHERE rtlCodEmpresa = ? AND rtlCodPessoa = ? AND rtlDataCompet = ?" & _
			                   " ORDER BY rtlNroFilial, rtlCodLotacao", sCodEmp, lCodPessoa, llCompetencia)
			If dsetext.EOF Then
				vrOcorrencia = "Sem rateio por lotação na competência"
				oRmgOcor.NroFilial = CR77Lib.IsDBNullToDouble(dsetmteI.Fields("mteNroFilial").Value)
				If fGravaOccor(2) = -1 Then GoTo FimProc
			End If
			While Not dsetext.EOF
				bSeleciona = False
				For iLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtFilial, 1)
					If CShort(vtFilial(iLoop)) = dsetext.Fields("rtlNroFilial").Value Then bSeleciona = True
				Next iLoop
				If Not bSeleciona Then GoTo ProxLotac
				bSeleciona = (VBLibrary.VB6ArrayMethods.UBound6(vFilial, 1) = 0)
				For iLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFilial, 1)
					If vFilial(iLoop) = dsetext.Fields("rtlNroFilial").Value Then bSeleciona = True
				Next iLoop
				If Not bSeleciona Then GoTo ProxLotac
				bSeleciona = (VBLibrary.VB6ArrayMethods.UBound6(vLotacao, 1) = 0)
				For iLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(vLotacao, 1)
					If vLotacao(iLoop) = Trim("" & dsetext.Fields("rtlCodLotacao").Value) Then bSeleciona = True
				Next iLoop
				If Not bSeleciona Then GoTo ProxLotac

				' Each lotação of the apportionment is paid through the GPS group of the same code.
				dsetmteG = fAbreSet("SELECT * FROM GPRS WHERE grpCodEmpresa = ? AND grpCodGRPS = ?", sCodEmp, Trim("" & dsetext.Fields("rtlCodLotacao").Value))
				If dsetmteG.EOF Then
					vrOcorrencia = "Lotação " & Trim("" & dsetext.Fields("rtlCodLotacao").Value) & " sem GPS cadastrada"
					If fGravaOccor(1) = -1 Then GoTo FimProc
					GoTo ProxLotac
				End If
				iRet = fBuscaGpsOrig(lCodPessoa)
				If iRet = -1 Then GoTo FimProc

				bSeleciona = (VBLibrary.VB6ArrayMethods.UBound6(vtCdRec, 1) = 0)
				For iLoop = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCdRec, 1)
					If vtCdRec(iLoop) = Trim(gpaCodRecolhimento) Then bSeleciona = True
				Next iLoop
				If Not bSeleciona Then GoTo ProxLotac

				' The employer registration of the lotação's branch.
				iRet = fPesqFil(2, gpaNroFilial)
				If iRet = -1 Then GoTo FimProc

				With oRmgTrab
					.CodEmpresa = sCodEmp
					.NroFilial = gpaNroFilial
					.CodPessoa = lCodPessoa
					.CodGrps = gpaCodGrps
					.InscrEmpr = inscr_empr
					If Not RecTomador Then
						.TpInscrTom = 0
						.InscrTom = ""
					ElseIf gpaTipoEmpresaTomador = 1 And Trim(gpaCodCgcTomador) <> "" Then
						.TpInscrTom = 1
						.InscrTom = Trim(gpaCodCgcTomador)
					ElseIf gpaTipoEmpresaTomador <> 0 And Trim(gpaCodCeiTomador) <> "" Then
						.TpInscrTom = gpaTipoEmpresaTomador
						.InscrTom = Trim(gpaCodCeiTomador)
					Else
						' A group with no service taker has the company itself as taker.
						.TpInscrTom = IIf(tipoFilial <> "", tipoFilial, tipo_inscr)
						.InscrTom = inscr_empr
					End If
					If iMetodoRateio = 1 Then
						With oRmgTrabLot
							.CodEmpresa = sCodEmp
							.NroFilial = gpaNroFilial
							.CodPessoa = lCodPessoa
							.CodLotacao = gpaCodLotacao
							.InscrTom = oRmgTrab.InscrTom
							.Salva()
							If .Retorno <> 0 Then GoTo FimProc
						End With
					End If
					If Not .BuscaChave(iMetodoRateio) Then
						.Salva()
						If .Retorno <> 0 Then GoTo FimProc
					End If
				End With

ProxLotac:
				dsetext.MoveNext()
			End While

ProxTrab:
			dsetmteI.MoveNext()
			VB6Methods.DoEvents6()
		End While
		dsetmteI = Nothing
		dsetext = Nothing
		dsetmteG = Nothing

		'===== Fase 2: registros dos trabalhadores
		vrFaseProc = 2
		sSql = "SELECT * FROM REMAG_TRAB_RATEIO, PESSOA_PESS, PESSOA_FISICA, PESSOA_FUNC, GPRS"
		sSql = sSql & " WHERE rmtCodEmpresa = ?"
		sSql = sSql & " AND pesCodPessoa = rmtCodPessoa"
		sSql = sSql & " AND pfiCodPessoa = rmtCodPessoa"
		sSql = sSql & " AND pfuCodPessoa = rmtCodPessoa"
		sSql = sSql & " AND grpCodEmpresa = rmtCodEmpresa"
		sSql = sSql & " AND grpCodGRPS = rmtCodGrps"
		sSql = sSql & " ORDER BY rmtNroFilial, rmtTpInscrTom, rmtInscrTom, pfiPISNumeroDigito, rmtCodGrps"
		dsetrmo = fAbreSet(sSql, sCodEmp)

		iFilAnt = -1
		While Not dsetrmo.EOF
			' A new branch closes the records of the one before and opens its own 10 and 12.
			If dsetrmo.Fields("rmtNroFilial").Value <> iFilAnt Then
				If iFilAnt <> -1 Then
					If fFechaFilial(sTomAnt) = -1 Then GoTo FimProc
				End If
				iFilAnt = dsetrmo.Fields("rmtNroFilial").Value
				sTomAnt = ""
				iRet = fPesqFil(2, iFilAnt)
				If iRet = -1 Then GoTo FimProc
				iRet = fPesqPrRmgFil(iFilAnt)
				If iRet = -1 Then GoTo FimProc
				GrTp1012 = False
				TtSalFam = 0
				TtSalMat = 0
				TtSalMat13 = 0
				VlrCompensado = 0
				If fGeraReg10I() = -1 Then GoTo FimProc
				If fGeraReg12I() = -1 Then GoTo FimProc
			End If

			' A new service taker closes the 20 and 21 of the one before.
			If RecTomador And dsetrmo.Fields("rmtTpInscrTom").Value & "-" & dsetrmo.Fields("rmtInscrTom").Value <> sTomAnt Then
				If sTomAnt <> "" Then
					If fGeraReg20T() = -1 Then GoTo FimProc
					If fGeraReg21T() = -1 Then GoTo FimProc
				End If
				sTomAnt = dsetrmo.Fields("rmtTpInscrTom").Value & "-" & dsetrmo.Fields("rmtInscrTom").Value
				GrTp2021 = False
				If fGeraReg20I() = -1 Then GoTo FimProc
				If fGeraReg21I() = -1 Then GoTo FimProc
			End If

			' The worker's data as last reported (none for a worker not yet reported) and his
			' employment data.
			dsetrml = fAbreSet("SELECT * FROM REMAG_LOG WHERE rmlCodPessoa = ? AND rmlDataCompet < ? ORDER BY rmlDataCompet DESC", dsetrmo.Fields("rmtCodPessoa").Value, llCompetencia)
			If dsetrml.EOF Then
				vrDespr_hre = 1
			Else
				vrDespr_hre = 0
			End If
			dsetpff = fAbreSet("SELECT * FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = ?", dsetrmo.Fields("rmtCodPessoa").Value)
			IdMovDef = False
			IdAfastAcidSM = False

			If fGetVlrGfipFicha() = -1 Then GoTo FimProc
			' A worker apportioned to several takers has one row per taker; his changes of data
			' (13 and 14) are reported once.
			If Not colTrab13.Contains(CStr(dsetrmo.Fields("rmtCodPessoa").Value)) Then
				colTrab13.Add(True, CStr(dsetrmo.Fields("rmtCodPessoa").Value))
				If fGeraReg13I() = -1 Then GoTo FimProc
				If fGeraReg14() = -1 Then GoTo FimProc
			End If
			' The movements come before record 30, which reads what they found (IdMovDef,
			' IdAfastAcidSM).
			If fGeraReg32I() = -1 Then GoTo FimProc
			If fGeraReg30() = -1 Then GoTo FimProc

			dsetrmo.MoveNext()
			VB6Methods.DoEvents6()
		End While
		If iFilAnt <> -1 Then
			If fFechaFilial(sTomAnt) = -1 Then GoTo FimProc
		End If

		If chkGlobal.Value = VBRUN.CheckBoxConstants.vbChecked Then GoTo LoopEmp

GeraReg90:
		If fGeraReg90() = -1 Then GoTo FimProc

		'Grava o arquivo na ordem da chave das linhas
		ArqSefip = FreeFile6(0)
		FileOpen6(ArqSefip, vrArqSefip, OpenMode.Output)
		iArqAberto = -1
		With oSefip
			.CodEmpresa = sCodEmp
			.MontaSet(chkGlobal.Value)
			Do While .Retorno = 0
				FilePrintLine6(ArqSefip, VB.Left(.Parte1 & Space(250), 250) & VB.Left(.Parte2 & Space(110), 110))
				.LeProximo()
			Loop
		End With

FimProc:
		dsetmteI = Nothing
		dsetext = Nothing
		dsetmteG = Nothing
		dsetrml = Nothing
		dsetpff = Nothing

' Shared exit: closes the file when it was opened and records the audit entry, even after an
' abort.
ErrorHandler2:
		If iArqAberto = -1 Then
			FileClose6(ArqSefip)
		End If
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		CR77Lib.oAudit.CR_Registra("Geração SEFIP - Rateio")
		Exit Sub

ErrorHandler:
		' Raised by the cancelled save dialog, before anything is generated.
		If Err.Number = 32755 Then
			Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If Err.Number = 76 Then
			VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "SEFIP")
			Resume EscolheArquivo
		End If
		Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Geração SEFIP", 0)
			Case vbRetry : Resume
			Case vbIgnore : Resume Next
		End Select
		Resume ErrorHandler2
	End Sub

	''' <summary>
	''' Closes a branch: the last service taker's 20 and 21 (when takers are reported), then the
	''' branch's 10 and 12 with the totals gathered from its workers. Returns 0, or -1 when a
	''' record cannot be saved.
	''' </summary>
	Private Function fFechaFilial(ByVal pTomAnt As String) As Short
		fFechaFilial = -1
		If RecTomador And pTomAnt <> "" Then
			If fGeraReg20T() = -1 Then Exit Function
			If fGeraReg21T() = -1 Then Exit Function
		End If
		If fGeraReg10T() = -1 Then Exit Function
		If fGeraReg12T() = -1 Then Exit Function
		fFechaFilial = 0
	End Function

	''' <summary>
	''' Appends the payroll on grCot's current row to one set of payroll arrays: code (column 0
	''' without the point), competence and validity dates (columns 5 and 6), type and
	''' characteristic (column 7). The arrays keep index 0 unused, as the builders read them.
	''' </summary>
	Private Sub sAdicionaFolha(ByRef pCodFolha() As String, ByRef pCompetFolha() As Integer, ByRef pDtInicVigencia() As Object, ByRef pDtFimVigencia() As Object, ByRef pTpFol() As Short, ByRef pCaracFolha() As Short)
		Dim iInd As Short
		Dim iPos As Short

		iInd = VBLibrary.VB6ArrayMethods.UBound6(pCodFolha, 1) + 1
		ReDim Preserve pCodFolha(iInd)
		ReDim Preserve pCompetFolha(iInd)
		ReDim Preserve pDtInicVigencia(iInd)
		ReDim Preserve pDtFimVigencia(iInd)
		ReDim Preserve pTpFol(iInd)
		ReDim Preserve pCaracFolha(iInd)
		grCot.Col = 0
		iPos = InStr(grCot.Text, ".")
		pCodFolha(iInd) = VB.Left(grCot.Text, iPos - 1) & VB.Right(grCot.Text, 2)
		grCot.Col = 5
		pDtInicVigencia(iInd) = grCot.Text
		pCompetFolha(iInd) = DateAndTime.Year(CDate(grCot.Text)) & VB6Methods.Format6(DateAndTime.Month(CDate(grCot.Text)), "0#", 0, 0)
		grCot.Col = 6
		pDtFimVigencia(iInd) = grCot.Text
		grCot.Col = 7
		pTpFol(iInd) = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, pCodFolha(iInd))
		pCaracFolha(iInd) = CR77Lib.CR_fCaracFolhaNum(grCot.Text, pTpFol(iInd))
	End Sub

	''' <summary>
	''' Runs a query on the session's connection with pValores for its ? markers.
	''' </summary>
	Private Function fAbreSet(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
		Dim cmdSql As New ADODB.Command
		Dim vValor As Object
		cmdSql.ActiveConnection = HSIS.BDConexao
		cmdSql.CommandType = ADODB.CommandTypeEnum.adCmdText
		cmdSql.CommandText = pSql
		For Each vValor In pValores
			cmdSql.Parameters.Append(cmdSql.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, vValor))
		Next
		fAbreSet = cmdSql.Execute()
	End Function

End Class
