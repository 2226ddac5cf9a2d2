Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8Rateio
	Inherits VB6Form
	
	''' <summary>
	''' Builds the type 30 line for the current worker in Reg30Tx and saves it through oSefip. It
	''' returns 0 on success and -1 when logging, a lookup or the save fails. When both pay amounts
	''' are zero it saves nothing and returns 0 unless logging fails.
	''' </summary>
	Private Function fGeraReg30() As Short
		
		Dim r As Short
		Dim S As Short
		Dim sCBO As String
		Dim sCargo As String
		Dim sCBOtmp As String
		
		sCargo = ""
		sCBO = ""
		sCBOtmp = ""
		
		On Error GoTo L204
		
		' Every field is first reset to its blank or zero-filled width. Fields the branches below
		' skip, such as the FGTS option date for other categories or a null registration number,
		' then keep the layout width instead of the previous worker's value.
		With Reg30
			'Tipo de registro
			.sfp30TpReg.Value = "30"
			'Tipo inscrição
			.sfp30TpInscr.Value = Space(1)
			'Nr. inscrição
			.sfp30NrInscr.Value = Space(14)
			'Tipo inscrição tomador
			.sfp30TpInscrTom.Value = Space(1)
			'Nr. inscrição tomador
			.sfp30NrInscrTom.Value = Space(14)
			'PIS do trabalhador
			.sfp30NrFun.Value = Space(11)
			'Data de admissão do funcionário
			.sfp30DtAdm.Value = Space(8)
			'Categoria deste trabalhador
			.sfp30CatTrab.Value = Space(2)
			'Nome do trabalhador
			.sfp30NoFun.Value = Space(70)
			'Nr. Matricula empregado
			.sfp30MtFun.Value = Space(11)
			'Nr. Ctps
			.sfp30NCart.Value = Space(7)
			'Série ctps
			.sfp30SCart.Value = Space(5)
			'Data Opção pelo FGTS
			.sfp30DtOpc.Value = Space(8)
			'Data de nascimento
			.sfp30DtNas.Value = Space(8)
			'Cód. CBO
			.sfp30CodCBO.Value = Space(5)
			'Rem. sem 13o.
			.sfp30RemunSem13.Value = String6(15, "0")
			'Remunerção do 13o.
			.sfp30Remun13.Value = String6(15, "0")
			'Classe de contribuição
			.sfp30ClasseContr.Value = Space(2)
			'Ocorrência
			.sfp30Ocorrencia.Value = Space(2)
			'Valor Proporcional da Multa e/ou Juros e Acréscimos Legais. CR-7220
			.sfp30MultVinc.Value = String6(15, "0")
			'Remuneração sem 13o/para contrib. previd.
			.sfp30RemBsCtrPrev.Value = String6(15, "0")
			'Base de cálculo 13
			.sfp30BaseCalc13.Value = String6(15, "0")
			'13o.Salário para base previdenc.social
			.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
			.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
			
			'Deixar em branco
			.sfp30Fill2.Value = Space(98)
			'Asterísco para finalizar a linha
			
			.sfp30FinalLin.Value = "*"
		End With
		
		'Verifica se o valor da remuneração é zero
		If (RemSem13 = 0 And Rem13 = 0) Then
			vrOcorrencia = "Remuneração zerada (Sem e com 13.Salário)"
			
			'Grava no LOG de ocorrências
			r = fGravaOccor(3)
			If r = -1 Then
				fGeraReg30 = -1
			End If
			Exit Function
		End If


		If Not dsetpff.EOF Then
			If Not IsDBNull(dsetpff.Fields("pffCodCargo").Value) Then
				sCargo = CStr(dsetpff.Fields("pffCodCargo").Value)
			Else
				' A missing position code falls back to 0 so the CBO lookup still runs.
				sCargo = 0
			End If
		Else
			sCargo = 0
		End If

		sCBO = CR77Lib.oModObj.CR_f76GetCodCBO(sCodEmp, sCargo, "0")
		
		
		
		With Reg30
			
			
			'Tipo de registro
			.sfp30TpReg.Value = "30"
			'Tipo inscrição
			If opTpProc(0).Value Then
				.sfp30TpInscr.Value = tipo_inscr
			Else
				.sfp30TpInscr.Value = tipoFilial
			End If
			
			'Nr. inscrição
			.sfp30NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
			
			'--------- Verifica se há tomador
			If RecTomador Then 
				'Tipo inscrição tomador
				.sfp30TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value
				'Nr. inscrição tomador
				.sfp30NrInscrTom.Value = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
			Else
				'Tipo inscrição tomador
				.sfp30TpInscrTom.Value = Space(1)
				'Nr. inscrição tomador
				.sfp30NrInscrTom.Value = Space(14)
			End If
			
			'Categoria deste trabalhador
			.sfp30CatTrab.Value = CategTrab
			
			'PIS do trabalhador
			If vrDespr_hre = 1 Then 'Origem da tabela de Pessoal
				' "@" placeholders pad the value to 11 characters.
				.sfp30NrFun.Value = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@")
				
				Select Case Trim(CategTrab)
					Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26" 
						' Dates are written as DDMMYYYY, so day 5, month 3 gives "05" and "03"
						' followed by the four-digit year.
						dd = Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
						mm = Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
						aa = CStr(Year(dsetrmo.Fields("pfuDtInicioContrato").Value))
						.sfp30DtAdm.Value = dd & mm & aa
					Case Else
						'Data de admissão do funcionário
						.sfp30DtAdm.Value = Space(8)
				End Select
				
				'Nome do trabalhador (CR-6376 - eSocial - sem hífen)
				.sfp30NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
				
				
				'Nr. Matricula empregado
				Select Case Trim(CategTrab)
					' These categories carry no registration number. For the others, a null or
					' missing value leaves the reset blanks.
					Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25" 
						.sfp30MtFun.Value = Space(11)
					Case Else 
						If Not dsetpff.EOF Then
							If Not IsDBNull(dsetpff.Fields("pffNroRegistro").Value) Then
								.sfp30MtFun.Value = Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@")
							End If
						End If
				End Select
				
				Select Case Trim(CategTrab)
					Case "01", "02", "03", "04", "06", "07", "26" 
						'Nr. Ctps
						.sfp30NCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
						'Série ctps
						.sfp30SCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
					Case Else
						'Nr. Ctps
						.sfp30NCart.Value = Space(7)
						'Série ctps
						.sfp30SCart.Value = Space(5)
				End Select
				
				Select Case Trim(CategTrab)
					Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26" 
						dd = Format6(Day(dsetrmo.Fields("pfiDataNascim").Value), "0#")
						mm = Format6(Month(dsetrmo.Fields("pfiDataNascim").Value), "0#")
						aa = CStr(Year(dsetrmo.Fields("pfiDataNascim").Value))
						.sfp30DtNas.Value = dd & mm & aa
					Case Else
						'Data de nascimento
						.sfp30DtNas.Value = Space(8)
				End Select
				
				
				'Cód. CBO
				.sfp30CodCBO.Value = "0" & Strings.Left(Trim(sCBO), 4)
				
			Else
				
				'PIS do trabalhador
				.sfp30NrFun.Value = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@")
				
				Select Case Trim(CategTrab)
					Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26" 
						dd = Format6(Day(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#")
						mm = Format6(Month(CDate(dsetrml.Fields("rmlDtAdmissao").Value)), "0#")
						aa = CStr(Year(dsetrml.Fields("rmlDtAdmissao").Value))
						.sfp30DtAdm.Value = dd & mm & aa
					Case Else
						'Data de admissão do funcionário
						.sfp30DtAdm.Value = Space(8)
				End Select
				
				
				'Nome do trabalhador (CR-6376 - eSocial - sem hífen)
				.sfp30NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value)
				
				'Nr. Matricula empregado
				Select Case Trim(CategTrab)
					Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25" 
						.sfp30MtFun.Value = Space(11)
					Case Else
						.sfp30MtFun.Value = Format6(dsetrml.Fields("rmlNroRegistro").Value, "@@@@@@@@@@@")
				End Select
				
				Select Case Trim(CategTrab)
					Case "01", "02", "03", "04", "06", "07", "26" 
						'Nr. Ctps
						.sfp30NCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
						'Série ctps
						.sfp30SCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
					Case Else
						'Nr. Ctps
						.sfp30NCart.Value = Space(7)
						'Série ctps
						.sfp30SCart.Value = Space(5)
				End Select
				
				Select Case Trim(CategTrab)
					Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26" 
						dd = Format6(Day(dsetrml.Fields("rmlDtNascim").Value), "0#")
						mm = Format6(Month(dsetrml.Fields("rmlDtNascim").Value), "0#")
						aa = CStr(Year(dsetrml.Fields("rmlDtNascim").Value))
						.sfp30DtNas.Value = dd & mm & aa
					Case Else
						'Data de nascimento
						.sfp30DtNas.Value = Space(8)
				End Select
				
				
				'Cód. CBO
				sCBOtmp = If(IsDBNull(dsetrml.Fields("rmlCodCBO").Value), sCBO, dsetrml.Fields("rmlCodCBO").Value)
				' A null CBO, or one shorter than 6 characters, falls back to the position-based
				' code from sCBO.
				If Not IsDBNull(dsetrml.Fields("rmlCodCBO").Value) Then
					If Len6(Trim("" & dsetrml.Fields("rmlCodCBO").Value)) < 6 Then
						sCBOtmp = sCBO
					End If
				End If
				' Writes "0" plus the first 4 characters, so "123456" becomes "01234".
				.sfp30CodCBO.Value = "0" & Strings.Left(Trim(sCBOtmp), 4)
			End If
			
			
			'Data Opção pelo FGTS
			If Not dsetpff.EOF Then
				If Not IsDBNull(dsetpff.Fields("pffFGTSDtOpcao").Value) Then
					Select Case Trim(CategTrab)
						Case "01", "03", "04", "05", "06", "07" 
							dd = Format6(Day(CDate((dsetpff.Fields("pffFGTSDtOpcao").Value))), "0#")
							mm = Format6(Month(CDate((dsetpff.Fields("pffFGTSDtOpcao").Value))), "0#")
							aa = CStr(Year(CDate((dsetpff.Fields("pffFGTSDtOpcao").Value))))
							.sfp30DtOpc.Value = dd & mm & aa
						Case Else
					End Select
				End If
			End If
			
			'Rem. sem 13o.
			If chkRec13Sal.Value = vbUncheckedAPI Then
				' Amounts are formatted with 13 integer digits and 2 decimals, then the point is
				' dropped. For example, 1234.5 gives "0000000001234.50", which becomes
				' "000000000123450" (15 characters).
				.sfp30RemunSem13.Value = Strings.Left(Format6(RemSem13, "0000000000000.00"), 13) & Strings.Right(Format6(RemSem13, "0000000000000.00"), 2)
			End If
			If chkRec13Sal.Value = vbUncheckedAPI Then
				'Remunerção do 13o.
				.sfp30Remun13.Value = Strings.Left(Format6(Rem13, "0000000000000.00"), 13) & Strings.Right(Format6(Rem13, "0000000000000.00"), 2)
			End If
			' Runs after the 13th pay was filled above, so categories outside this list always get
			' zeros.
			Select Case Trim(CategTrab)
				Case "01", "02", "03", "04", "06", "07", "12", "19", "20", "21", "26" 
				Case Else
					'Remunerção do 13o.
					.sfp30Remun13.Value = String6(15, "0")
			End Select
			
			If IsDBNull(dsetrmo.Fields("pfuClasseContrib").Value) Then
				If Trim(CategTrab) = "14" Or Trim(CategTrab) = "16" Then
					If Trim(txClasseContrib.Text) <> "" Then
						.sfp30ClasseContr.Value = Format6(txClasseContrib.Text, "@@")
					Else
						.sfp30ClasseContr.Value = Space(2)
					End If
				Else
					'Classe de contribuição
					.sfp30ClasseContr.Value = Space(2)
				End If
			Else
				'Classe de contribuição
				.sfp30ClasseContr.Value = Format6(dsetrmo.Fields("pfuClasseContrib").Value, "@@")
			End If
			
			' Overrides the class set above: only categories 14 and 16 keep a contribution class.
			Select Case Trim(CategTrab)
				Case "14", "16"
				Case Else
					'Classe de contribuição
					.sfp30ClasseContr.Value = Space(2)
			End Select

			' In 13th-salary mode the class is always blank, whatever the category.
			If chkRec13Sal.Value = vbCheckedAPI Then
				.sfp30ClasseContr.Value = Space(2)
			End If
			
			
			
			'Ocorrência por categoria
			If IsDBNull(dsetrmo.Fields("pfuOcorrencia").Value) Then
				Select Case Trim(CategTrab)
					Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25" 
						If Trim(txOcorrencia.Text) <> "" Then
							.sfp30Ocorrencia.Value = Format6(txOcorrencia.Text, "00")
						Else
							.sfp30Ocorrencia.Value = Space(2)
						End If
					Case Else
						'Ocorrência
						.sfp30Ocorrencia.Value = Space(2)
				End Select
			Else
				.sfp30Ocorrencia.Value = Format6(dsetrmo.Fields("pfuOcorrencia").Value, "00")
			End If
			
			' "00" counts as no occurrence and is written as blanks.
			If .sfp30Ocorrencia.Value = "00" Then
				.sfp30Ocorrencia.Value = Space(2)
			End If
			'Alterado para contemplar as inclusões das demais categorias que não sejam numeros tres e nem zero.
			Select Case Trim(CategTrab)
				Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25" 
					'Só preenche caso não tenha o código de ocorrência.
				Case Else
					'não deixar o código da ocorrência
					.sfp30Ocorrencia.Value = Space(2)
			End Select
			
			'Ajuste para deixar em branco o código da ocorrência, caso a rotina de quebra de Folha tenha
			'marcado para não gerar código de ocorrência.
			If IdAtestSCtrPatr = 1 Then
				Select Case .sfp30Ocorrencia.Value
					Case "  ", "00", "01"
						.sfp30Ocorrencia.Value = "05"
					Case "02"
						.sfp30Ocorrencia.Value = "06"
					Case "03"
						.sfp30Ocorrencia.Value = "07"
					Case "04"
						.sfp30Ocorrencia.Value = "08"
				End Select
			End If


			'Valor Proporcional da Multa e/ou Juros e Acréscimos Legais. CR-7220
			.sfp30MultVinc.Value = Strings.Left(Format6(MultVinc, "0000000000000.00"), 13) & Strings.Right(Format6(MultVinc, "0000000000000.00"), 2)

			If chkRec13Sal.Value = vbUncheckedAPI Then
				Select Case Trim(CategTrab)
					Case "01", "04", "06", "07", "11", "12", "19", "20", "21", "26" 
						'Rem. Base de cálculo previd.social
						' Valor Montado no módulo 7 a partir da rateio
						'Se não teve afastamento por acidente de trabalho, zerar a verba
						If IdAfastAcidSM = False Then
							' Clears the shared accident amount before the FGTS complement is
							' added, so only workers with a work-accident leave carry it.
							RemAfAcidSM = 0
						End If
						' A result of -2 aborts the record. Any result other than 1 means no FGTS
						' complement is added.
						S = fRecFgtsGrfp(CInt(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value)), 2)
						If S = -2 Then
							fGeraReg30 = -1
							Exit Function
						End If
						If S <> 1 Then
							RecComplFGTS = 0
						End If
						RemAfAcidSM = RemAfAcidSM + RecComplFGTS
						.sfp30RemBsCtrPrev.Value = Strings.Left(Format6(RemAfAcidSM, "0000000000000.00"), 13) & Strings.Right(Format6(RemAfAcidSM, "0000000000000.00"), 2)
				End Select
			End If

			' For these collection codes the pension base is always zero, even when it was filled
			' above.
			Select Case txCodRec.Text 
				Case "145", "307", "317", "327", "337", "345", "640", "660" 
					'Rem. sem 13o./para contrib. previd.
					.sfp30RemBsCtrPrev.Value = String6(15, "0")
				Case Else 
					'nada
			End Select
			
			
			Select Case Trim(CategTrab)
				Case "01", "02", "04", "06", "07", "12", "19", "20", "21", "26" 
					'Base de calculo 13o.salário
					If chkRec13Sal.Value = vbCheckedAPI Or IdMovDef Then
						.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
					ElseIf Strings.Right(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2) = "12" Then
						S = fGetVlrCompl13()
						If S = -1 Then
							fGeraReg30 = -1
							Exit Function
						End If
						If txCodRec.Text = "650" Then
							.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
						Else
							.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13Cpl, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13Cpl, "0000000000000.00"), 2)
						End If
					Else
						.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00"), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00"), 2)
					End If
					'13o.Salário para base previdenc.social
					If ((chkRec13Sal.Value = vbUncheckedAPI) And (Strings.Right(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2) = "12") And (BaseCalc13Cpl > 0)) Then
						S = fGetVlr13Prev()
						If S = -1 Then
							fGeraReg30 = -1
							Exit Function
						End If
						.sfp30Rem13SalPrevSoc.Value = Strings.Left(Format6(Rem13PrevSoc, "0000000000000.00"), 13) & Strings.Right(Format6(Rem13PrevSoc, "0000000000000.00"), 2)
					Else
						'13o.Salário para base previdenc.social
						.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
					End If
				Case Else
					'só escreve se for das categorias acima
			End Select
			
			'Deixar em branco
			.sfp30Fill2.Value = Space(98)
			
			'Asterísco para finalizar a linha
			.sfp30FinalLin.Value = "*"
			
			' Fields are joined in layout order, so reordering them or changing any width shifts
			' every later field. At the set widths the line is 360 characters, which is the 250 +
			' 110 split below.
			Reg30Tx = .sfp30TpReg.Value & .sfp30TpInscr.Value & .sfp30NrInscr.Value
			Reg30Tx = Reg30Tx & .sfp30TpInscrTom.Value & .sfp30NrInscrTom.Value & .sfp30NrFun.Value
			
			Reg30Tx = Reg30Tx & .sfp30DtAdm.Value & .sfp30CatTrab.Value & .sfp30NoFun.Value
			
			Reg30Tx = Reg30Tx & .sfp30MtFun.Value & .sfp30NCart.Value & .sfp30SCart.Value
			
			Reg30Tx = Reg30Tx & .sfp30DtOpc.Value & .sfp30DtNas.Value & .sfp30CodCBO.Value
			
			Reg30Tx = Reg30Tx & .sfp30RemunSem13.Value
			
			Reg30Tx = Reg30Tx & .sfp30Remun13.Value & .sfp30ClasseContr.Value
			
			Reg30Tx = Reg30Tx & .sfp30Ocorrencia.Value & .sfp30MultVinc.Value
			Reg30Tx = Reg30Tx & .sfp30RemBsCtrPrev.Value & .sfp30BaseCalc13.Value
			
			Reg30Tx = Reg30Tx & .sfp30Rem13SalPrevSoc.Value
			
			Reg30Tx = Reg30Tx & .sfp30Fill2.Value & .sfp30FinalLin.Value
			
		End With
		
		
		'Definições de matriz e sequenciais
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = TD_Sefip430.sfp30TpInscr.Value
			' Atualizado para pegar a inscrição com 14 posições
			.Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
			
			'Verifica se há tomador
			If RecTomador Then 
				' Without a service taker the save uses 0 and fourteen zeros, while the line
				' itself uses blanks.
				.TpTom = "" & dsetrmo.Fields("rmtTpInscrTom").Value
				.InscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
			Else
				.TpTom = 0
				.InscrTom = String6(14, "0")
			End If
			
			.AgrupReg = 3
			.PisPasep = TD_Sefip430.sfp30NrFun.Value
			' Reorders DDMMYYYY into YYYYMMDD. A blank admission date stays as 8 spaces.
			.Admissao = Strings.Right(TD_Sefip430.sfp30DtAdm.Value, 4) & Mid(TD_Sefip430.sfp30DtAdm.Value, 3, 2) & Strings.Left(TD_Sefip430.sfp30DtAdm.Value, 2)
			.CategTrab = TD_Sefip430.sfp30CatTrab.Value
			
			.TpReg = "30"
			.NrReg = "0"
			' Parte1 holds characters 1-250 and Parte2 holds 251-360.
			.Parte1 = Strings.Left(Reg30Tx, 250)
			.Parte2 = Mid(Reg30Tx, 251, 110)
			
			.Salva()
			If .Retorno <> 0 Then
				r = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				Return -1
			End If
		End With
		
		' These flags are set only after a successful save, not on the zero-pay path.
		GrTp1012 = True
		GrTp2021 = True
		
		fGeraReg30 = 0
L203:
		Exit Function
L204: 
		' Result 4 retries the failing statement and 5 continues with the next one. Any other
		' result returns -1.
		r = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		Select Case r
			Case 4
				Resume
			Case 5
				Resume Next
			Case Else
		End Select
		fGeraReg30 = -1
		Resume L203
L206: 
		
	End Function
	
	
End Class
