' Builds one fixed-width record of type "30" for the current worker and saves it through oSefip.
' Every TD_Sefip430 field is first reset to blanks or zeros, and the function returns early when
' both remunerations are zero. Otherwise the fields are filled from dsetrmo and dsetpff, or from
' dsetrml, depending on vrDespr_hre, with CategTrab deciding which fields get data and which stay
' blank. The fields are joined into Reg30Tx, split in two parts and saved, and GrTp1012 and
' GrTp2021 are set on success. It returns 0 on success or skip and -1 on failure, and it reads
' whatever row each recordset is positioned on.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports DraneRio.CR77Lib

Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
	
	'Registros Funcionários em Atividade
	Private Function fGeraReg30() As Short
		Dim iRetorno As Short
		Dim vrRetAux As Short
		Dim CodPessoa As String
		Dim sCBO As String
		Dim sCBOReg30 As String
		
		
		CodPessoa = ""
		sCBO = ""
		sCBOReg30 = ""
		
		' Any runtime error below jumps to Trata_Erro, where CR_TrataErros decides whether to
		' retry, continue or fail.
		On Error GoTo Trata_Erro
		' Every field is reset to its full width first, so a field the branches below leave unset
		' keeps correct padding instead of the previous worker's value. For example, DtOpc stays
		' blank when pffFGTSDtOpcao is null, and MtFun stays blank when pffNroRegistro is null.
		TD_Sefip430.sfp30TpReg.Value = "30"
		
		TD_Sefip430.sfp30TpInscr.Value = Space(1)
		
		TD_Sefip430.sfp30NrInscr.Value = Space(14)
		
		TD_Sefip430.sfp30TpInscrTom.Value = Space(1)
		
		TD_Sefip430.sfp30NrInscrTom.Value = Space(14)
		
		TD_Sefip430.sfp30NrFun.Value = Space(11)
		
		TD_Sefip430.sfp30DtAdm.Value = Space(8)
		
		TD_Sefip430.sfp30CatTrab.Value = Space(2)
		
		TD_Sefip430.sfp30NoFun.Value = Space(70)
		
		TD_Sefip430.sfp30MtFun.Value = Space(11)
		
		TD_Sefip430.sfp30NCart.Value = Space(7)
		
		TD_Sefip430.sfp30SCart.Value = Space(5)
		
		TD_Sefip430.sfp30DtOpc.Value = Space(8)
		
		TD_Sefip430.sfp30DtNas.Value = Space(8)
		
		TD_Sefip430.sfp30CodCBO.Value = Space(5)
		
		' Money fields are 15 zeros, matching the 13 integer digits plus 2 decimals produced by
		' the formatting further down.
		TD_Sefip430.sfp30RemunSem13.Value = String6( 15, "0")
		
		TD_Sefip430.sfp30Remun13.Value = String6(15, "0")
		
		TD_Sefip430.sfp30ClasseContr.Value = Space(2)
		
		TD_Sefip430.sfp30Ocorrencia.Value = Space(2)
		
		TD_Sefip430.sfp30MultVinc.Value = String6(15, "0")
		
		TD_Sefip430.sfp30RemBsCtrPrev.Value = String6(15, "0")
		
		TD_Sefip430.sfp30BaseCalc13.Value = String6(15, "0")
		TD_Sefip430.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
		
		TD_Sefip430.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
		
		TD_Sefip430.sfp30Fill2.Value = Space(98)
		
		TD_Sefip430.sfp30FinalLin.Value = "*"
		
		' With no remuneration at all, an occurrence is logged and no record is built. The result
		' is -1 only if fGravaOccor returns -1; otherwise it is the Short default of 0.
		If RemSem13 = 0 And Rem13 = 0 Then
			vrOcorrencia = "Remuneração zerada (Sem e com 13.Salário)"
			iRetorno = fGravaOccor(3)
			If iRetorno = - 1 Then
				fGeraReg30 = - 1
			End If
			Exit Function
		End If
		' The cargo code from dsetpff is used to look up the default CBO, falling back to "0" when
		' dsetpff is at EOF or the value is null.
		If Not dsetpff.EOF Then
			If Not IsDBNull(dsetpff.Fields("pffCodCargo").Value) Then
				CodPessoa = CStr(dsetpff.Fields("pffCodCargo").Value)
			Else
				CodPessoa = "0"
			End If
		Else
			CodPessoa = "0"
		End If
		sCBO = oModObj.CR_f76GetCodCBO(sCodEmp, CodPessoa, "0")
		
		TD_Sefip430.sfp30TpReg.Value = "30"
		
		If opTpProc(0).Value = True Then
			TD_Sefip430.sfp30TpInscr.Value = tipo_inscr
		Else
			TD_Sefip430.sfp30TpInscr.Value = tipoFilial
		End If
		
		' Left-pads with zeros and keeps the rightmost 14 characters, so "12345" becomes
		' "00000000012345".
		TD_Sefip430.sfp30NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
		
		
		' Concatenating with "" turns a null tomador type into an empty string.
		If RecTomador Then
			TD_Sefip430.sfp30TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value
			
			TD_Sefip430.sfp30NrInscrTom.Value = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
		Else
			TD_Sefip430.sfp30TpInscrTom.Value = Space(1)
			
			TD_Sefip430.sfp30NrInscrTom.Value = Space(14)
		End If
		
		TD_Sefip430.sfp30CatTrab.Value = CategTrab
		
		' When vrDespr_hre is 1, worker data comes from dsetrmo and dsetpff; otherwise all of it
		' comes from dsetrml.
		If vrDespr_hre = 1 Then
			TD_Sefip430.sfp30NrFun.Value = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
			
			Select Case Trim(CategTrab)
				
				Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"
					' The date is built as ddmmyyyy, so 5 March 2021 gives "05" & "03" & "2021" =
					' "05032021".
					dd = Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
					TD_Sefip430.sfp30DtAdm.Value = dd & mm & aa
				Case Else
					TD_Sefip430.sfp30DtAdm.Value = Space(8)
			End Select
			
			TD_Sefip430.sfp30NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
			
			Select Case Trim(CategTrab)
				
				Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"
					TD_Sefip430.sfp30MtFun.Value = Space(11)
				Case Else
					' At EOF or on a null registration number, MtFun keeps the 11 blanks from the
					' reset.
					If Not dsetpff.EOF Then
						If Not IsDBNull(dsetpff.Fields("pffNroRegistro").Value) Then
							TD_Sefip430.sfp30MtFun.Value = Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
						End If
					End If
			End Select
			
			Select Case Trim(CategTrab)
				
				Case "01", "02", "03", "04", "06", "07", "26"
					' The number keeps its rightmost 7 characters and the series its rightmost 5,
					' both zero-padded on the left.
					TD_Sefip430.sfp30NCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
					TD_Sefip430.sfp30SCart.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
				Case Else
					TD_Sefip430.sfp30NCart.Value = Space(7)
					TD_Sefip430.sfp30SCart.Value = Space(5)
			End Select
			Select Case Trim(CategTrab)
				
				Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"
					dd = Format6(Day(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
					aa = Year(dsetrmo.Fields("pfiDataNascim").Value)
					TD_Sefip430.sfp30DtNas.Value = dd & mm & aa
				Case Else
					TD_Sefip430.sfp30DtNas.Value = Space(8)
			End Select
			' The CBO field is "0" plus the first 4 characters of the trimmed code, so "252105"
			' becomes "02521".
			TD_Sefip430.sfp30CodCBO.Value = "0" & Strings.Left(Trim(sCBO), 4)
			
		Else
			
			TD_Sefip430.sfp30NrFun.Value = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
			
			Select Case Trim(CategTrab)
				
				Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"
					dd = Format6(Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					aa = Year(dsetrml.Fields("rmlDtAdmissao").Value)
					TD_Sefip430.sfp30DtAdm.Value = dd & mm & aa
				Case Else
					TD_Sefip430.sfp30DtAdm.Value = Space(8)
			End Select
			TD_Sefip430.sfp30NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value)
			
			Select Case Trim(CategTrab)
				
				Case "06", "13", "14", "15", "16", "17", "18", "22", "23", "24", "25"
					TD_Sefip430.sfp30MtFun.Value = Space(11)
				Case Else
					TD_Sefip430.sfp30MtFun.Value = Format6(dsetrml.Fields("rmlNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
			End Select
			
			Select Case Trim(CategTrab)
				
				Case "01", "02", "03", "04", "06", "07", "26"
					TD_Sefip430.sfp30NCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
					TD_Sefip430.sfp30SCart.Value = Strings.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
				Case Else
					TD_Sefip430.sfp30NCart.Value = Space(7)
					TD_Sefip430.sfp30SCart.Value = Space(5)
			End Select
			Select Case Trim(CategTrab)
				
				Case "01", "02", "03", "04", "05", "06", "07", "12", "19", "20", "21", "26"
					dd = Format6(Day(dsetrml.Fields("rmlDtNascim").Value), "0#", 0, 0)
					mm = Format6(Month(dsetrml.Fields("rmlDtNascim").Value), "0#", 0, 0)
					aa = Year(dsetrml.Fields("rmlDtNascim").Value)
					TD_Sefip430.sfp30DtNas.Value = dd & mm & aa
				Case Else
					TD_Sefip430.sfp30DtNas.Value = Space(8)
			End Select
			' rmlCodCBO is used only when it is present and at least 6 characters after trimming;
			' otherwise the CBO looked up from the cargo code is used.
			sCBOReg30 = CStr(If(IsDBNull(dsetrml.Fields("rmlCodCBO").Value), sCBO, dsetrml.Fields("rmlCodCBO").Value))
			If Not IsDBNull(dsetrml.Fields("rmlCodCBO").Value) Then
				If Len6(Trim(dsetrml.Fields("rmlCodCBO").Value)) < 6 Then
					sCBOReg30 = sCBO
				End If
			End If
			TD_Sefip430.sfp30CodCBO.Value = "0" & Strings.Left(Trim(sCBOReg30), 4)
		End If
		
		
		' Only the listed categories get an option date; all others keep 8 blanks.
		If Not dsetpff.EOF Then
			If Not IsDBNull(dsetpff.Fields("pffFGTSDtOpcao").Value) Then
				
				Select Case Trim(CategTrab)
					
					Case "01", "03", "04", "05", "06", "07"
						dd = Format6(Day(dsetpff.Fields("pffFGTSDtOpcao").Value), "0#", 0, 0)
						mm = Format6(Month(dsetpff.Fields("pffFGTSDtOpcao").Value), "0#", 0, 0)
						aa = Year(dsetpff.Fields("pffFGTSDtOpcao").Value)
						TD_Sefip430.sfp30DtOpc.Value = dd & mm & aa
				End Select
			End If
		End If
		
		' Formatting with 13 integer digits and 2 decimals, then joining the left 13 and right 2
		' characters, drops the decimal separator. For example, 1234.5 gives "000000000123450".
		' When chkRec13Sal is checked, both remunerations stay at zero.
		If chkRec13Sal.Value = 0 Then
			TD_Sefip430.sfp30RemunSem13.Value = Strings.Left(Format6(RemSem13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(RemSem13, "0000000000000.00", 0, 0), 2)
		End If
		If chkRec13Sal.Value = 0 Then
			TD_Sefip430.sfp30Remun13.Value = Strings.Left(Format6(Rem13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(Rem13, "0000000000000.00", 0, 0), 2)
			
		End If
		' Categories outside this list have Remun13 forced back to zero, overriding the value set
		' just above.
		Select Case Trim(CategTrab)
			
			Case "01", "02", "03", "04", "06", "07", "12", "19", "20", "21", "26"
			Case Else
				TD_Sefip430.sfp30Remun13.Value = String6(15, "0")
		End Select
		
		' The stored class wins; otherwise the text box is used for categories 14 and 16. The two
		' later steps blank the value for every other category and whenever chkRec13Sal is 1.
		If IsDBNull(dsetrmo.Fields("pfuClasseContrib").Value) Then
			If Trim(CategTrab) = "14" Or Trim(CategTrab) = "16" Then
				TD_Sefip430.sfp30ClasseContr.Value = If(Trim(txClasseContrib.Text) <> "", Format6(txClasseContrib.Text, "@@", 0, 0), Space(2))
			Else
				TD_Sefip430.sfp30ClasseContr.Value = Space(2)
			End If
		Else
			TD_Sefip430.sfp30ClasseContr.Value = Format6(dsetrmo.Fields("pfuClasseContrib").Value, "@@", 0, 0)
		End If
		
		Select Case Trim(CategTrab)
			Case "14", "16"
				
			Case Else
				TD_Sefip430.sfp30ClasseContr.Value = Space(2)
		End Select
		If chkRec13Sal.Value = 1 Then
			TD_Sefip430.sfp30ClasseContr.Value = Space(2)
		End If
		
		' The stored occurrence wins; otherwise the text box is used for the listed categories.
		' "00" is then turned into blanks, and categories outside the list are blanked again.
		If IsDBNull(dsetrmo.Fields("pfuOcorrencia").Value) Then
			
			Select Case Trim(CategTrab)
				
				Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"
					TD_Sefip430.sfp30Ocorrencia.Value = If(Trim(txOcorrencia.Text) <> "", Format6(txOcorrencia.Text, "00", 0, 0), Space(2))
				Case Else
					TD_Sefip430.sfp30Ocorrencia.Value = Space(2)
			End Select
		Else
			TD_Sefip430.sfp30Ocorrencia.Value = Format6(dsetrmo.Fields("pfuOcorrencia").Value, "00", 0, 0)
		End If
		
		If TD_Sefip430.sfp30Ocorrencia.Value = "00" Then
			TD_Sefip430.sfp30Ocorrencia.Value = Space(2)
		End If
		
		Select Case Trim(CategTrab)
			
			Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "13", "15", "17", "18", "19", "20", "21", "22", "23", "24", "25"
				
			Case Else
				TD_Sefip430.sfp30Ocorrencia.Value = Space(2)
		End Select
		' Occurrence codes are remapped: blank or "01" become "05", "02" becomes "06", "03"
		' becomes "07" and "04" becomes "08". Any other code is left unchanged.
		If IdAtestSCtrPatr = 1 Then
			Select Case TD_Sefip430.sfp30Ocorrencia.Value
				
				Case "  ", "00", "01"
					TD_Sefip430.sfp30Ocorrencia.Value = "05"
				Case "02"
					TD_Sefip430.sfp30Ocorrencia.Value = "06"
				Case "03"
					TD_Sefip430.sfp30Ocorrencia.Value = "07"
				Case "04"
					TD_Sefip430.sfp30Ocorrencia.Value = "08"
				Case Else
			End Select
		End If
		' MultVinc is written whatever chkRec13Sal is set to.
		TD_Sefip430.sfp30MultVinc.Value = Strings.Left(Format6(MultVinc, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(MultVinc, "0000000000000.00", 0, 0), 2)
		
		' The base is RemAfAcidSM (zeroed unless IdAfastAcidSM) plus RecComplFGTS, which counts
		' only when fRecFgtsGrfp returns 1. A return of -2 aborts. For example, a zeroed
		' RemAfAcidSM plus 150.00 gives "000000000015000". Note that RemAfAcidSM itself is
		' overwritten here.
		If chkRec13Sal.Value = 0 Then
			Select Case Trim(CategTrab)
				
				Case "01", "04", "06", "07", "11", "12", "19", "20", "21", "26"
					If Not IdAfastAcidSM Then
						RemAfAcidSM = 0
					End If
					vrRetAux = fRecFgtsGrfp(IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value), 2)
					If vrRetAux = - 2 Then
						fGeraReg30 = - 1
						Exit Function
					End If
					If vrRetAux <> 1 Then
						RecComplFGTS = 0
					End If
					RemAfAcidSM = RemAfAcidSM + RecComplFGTS
					
					TD_Sefip430.sfp30RemBsCtrPrev.Value = Strings.Left(Format6(RemAfAcidSM, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(RemAfAcidSM, "0000000000000.00", 0, 0), 2)
			End Select
		End If
		
		' For these collection codes the base is zeroed after the calculation above, whatever
		' category applied.
		Select Case txCodRec.Text
			
			Case "145", "307", "317", "327", "337", "345", "640", "660"
				TD_Sefip430.sfp30RemBsCtrPrev.Value = String6(15, "0")
		End Select
		
		' In 13th-salary mode or with IdMovDef, BaseCalc13 is used. In a December competence,
		' fGetVlrCompl13 is called first and its failure aborts; code "650" then uses BaseCalc13
		' and the others use BaseCalc13Cpl. In all other cases BaseCalc13 is used.
		Select Case Trim(CategTrab)
			
			Case "01", "02", "04", "06", "07", "12", "19", "20", "21", "26"
				If chkRec13Sal.Value = 1 Or IdMovDef Then
					TD_Sefip430.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)
					
				ElseIf Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) = "12" Then 
					vrRetAux = fGetVlrCompl13()
					If vrRetAux = - 1 Then
						fGeraReg30 = - 1
						Exit Function
					End If
					If txCodRec.Text = "650" Then
						TD_Sefip430.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)
					Else
						TD_Sefip430.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13Cpl, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(BaseCalc13Cpl, "0000000000000.00", 0, 0), 2)
					End If
				Else
					TD_Sefip430.sfp30BaseCalc13.Value = Strings.Left(Format6(BaseCalc13, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(BaseCalc13, "0000000000000.00", 0, 0), 2)
				End If
				' This is filled only in December outside 13th-salary mode when BaseCalc13Cpl is
				' positive, after fGetVlr13Prev succeeds. Categories outside the Select keep the
				' zeros from the reset.
				If chkRec13Sal.Value = 0 And Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2) = "12" And BaseCalc13Cpl > 0 Then
					vrRetAux = fGetVlr13Prev()
					If vrRetAux = - 1 Then
						fGeraReg30 = - 1
						Exit Function
					End If
					TD_Sefip430.sfp30Rem13SalPrevSoc.Value = Strings.Left(Format6(Rem13PrevSoc, "0000000000000.00", 0, 0), 13) & Strings.Right(Format6(Rem13PrevSoc, "0000000000000.00", 0, 0), 2)
				Else
					TD_Sefip430.sfp30Rem13SalPrevSoc.Value = String6(15, "0")
				End If
			Case Else
		End Select
		
		
		TD_Sefip430.sfp30Fill2.Value = Space(98)
		TD_Sefip430.sfp30FinalLin.Value = "*"
		
		' The concatenation order fixes the record layout. When every field keeps its reset width,
		' the pieces add up to 360 characters, which Parte1 (250) and Parte2 (110) split exactly.
		Reg30Tx = TD_Sefip430.sfp30TpReg.Value & TD_Sefip430.sfp30TpInscr.Value & TD_Sefip430.sfp30NrInscr.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30TpInscrTom.Value & TD_Sefip430.sfp30NrInscrTom.Value & TD_Sefip430.sfp30NrFun.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30DtAdm.Value & TD_Sefip430.sfp30CatTrab.Value & TD_Sefip430.sfp30NoFun.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30MtFun.Value & TD_Sefip430.sfp30NCart.Value & TD_Sefip430.sfp30SCart.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30DtOpc.Value & TD_Sefip430.sfp30DtNas.Value & TD_Sefip430.sfp30CodCBO.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30RemunSem13.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30Remun13.Value & TD_Sefip430.sfp30ClasseContr.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30Ocorrencia.Value & TD_Sefip430.sfp30MultVinc.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30RemBsCtrPrev.Value & TD_Sefip430.sfp30BaseCalc13.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30Rem13SalPrevSoc.Value
		Reg30Tx = Reg30Tx & TD_Sefip430.sfp30Fill2.Value & TD_Sefip430.sfp30FinalLin.Value
		
		'paginacao
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = CShort(TD_Sefip430.sfp30TpInscr.Value)
			.Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
			If RecTomador Then
				.TpTom = dsetrmo.Fields("rmtTpInscrTom").Value
				.InscrTom = Strings.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
			Else
				' Without a tomador, the saved type is 0 and the inscription is 14 zeros, whereas
				' the text record uses blanks.
				.TpTom = 0
				.InscrTom = String6(14, "0")
			End If
			.AgrupReg = 3
			.PisPasep = TD_Sefip430.sfp30NrFun.Value
			' Reorders ddmmyyyy into yyyymmdd, so "05032021" becomes "20210305".
			.Admissao = Strings.Right(TD_Sefip430.sfp30DtAdm.Value, 4) & Mid(TD_Sefip430.sfp30DtAdm.Value, 3, 2) & Strings.Left(TD_Sefip430.sfp30DtAdm.Value, 2)
			.CategTrab = TD_Sefip430.sfp30CatTrab.Value
			.TpReg = "30"
			.NrReg = "0"
			.Parte1 = Strings.Left(Reg30Tx, 250)
			.Parte2 = Mid(Reg30Tx, 251, 110)
			
			.Salva()
			' A true Retorno after Salva is treated as a failure: it is logged with the worker's
			' external registration and the function returns -1.
			If .Retorno Then
				iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				Return - 1
			End If
		End With
		
		' Both flags are set only after the record is saved successfully.
		GrTp1012 = True
		GrTp2021 = True
		
		fGeraReg30 = 0
		
Sair: 
		Exit Function
		
Trata_Erro: 
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg30 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		' A result of 4 retries the failing statement and 5 continues after it; any other result
		' ends the function with -1 through Sair.
		Select Case iRetorno
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fGeraReg30 = - 1
		Resume Sair
	End Function
End Class
