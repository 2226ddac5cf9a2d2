' Builds one fixed-width SEFIP type 14 record for the current worker and stores it through oSefip.
' fGeraReg14 reads form controls and the dsetrmo and dsetrml recordsets. It skips the worker when
' chkGrAlt is unchecked, when chkRec13Sal is checked, when the category is outside 01 to 07, or
' when the address equals the stored one. Otherwise it fills the Reg14 fields, concatenates them
' into Reg14Tx and saves them. It returns 0 when it skips or saves and -1 on failure, and sets
' GrTp1012 only after a successful save.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Partial Friend Class f77Gfip8Rateio
	Inherits VB6Form
	
	'Objeto oSefip.
	
	Private Function fGeraReg14() As Short
		
		' Any runtime error jumps to fGeraReg14_Erro, where the shared handler chooses between
		' retrying, skipping the failing line and returning -1.
		On Error GoTo fGeraReg14_Erro
		
		Dim vRet As Short
		
		Dim sEndereco As String
		sEndereco = vbNullString
		
        ' Each early Exit Function leaves the result at its default 0, so callers see a skipped
        ' worker the same way as a saved one.
        If chkGrAlt.Value = VBRUN.CheckBoxConstants.vbUnchecked Then Exit Function
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then Exit Function

        ' The empty Case lets categories 01 to 07 fall through, and every other category produces
        ' no record.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07"
            Case Else : Exit Function '4.9.3/s
        End Select

        'Ponho alguma coisa sempre no endereco.
        sEndereco = VB.Left(CR77Lib.oLib.CR_fEliminaAcentos("" & CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetrmo.Fields("PESESEndTpLogradouro").Value, 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value, True), 50) ''144060 - adaptacao na geracao de acordo com o novo layout 2011- inclusao do tipo de logradouro na GRFP antes da rua, para completar o endereco

        '4.9.3/s - Alteração de Endereço
        If Not dsetrml.EOF Then
            ' The record is skipped only when street line, neighbourhood, city, state and CEP all
            ' equal the dsetrml values. One difference, or dsetrml at EOF, produces a record. The
            ' dsetrmo side is accent-stripped before it is compared, while the dsetrml side is
            ' used as stored.
            If sEndereco = "" & dsetrml.Fields("rmlEndLograd").Value Then
                If CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndBairro").Value, True) = "" & dsetrml.Fields("rmlEndBairro").Value Then
                    If CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndCidade").Value, True) = "" & dsetrml.Fields("rmlEndCidade").Value Then
                        If "" & dsetrmo.Fields("pesEndEstado").Value = "" & dsetrml.Fields("rmlEndEstado").Value Then
                            If "" & dsetrmo.Fields("pesEndCEP").Value = "" & dsetrml.Fields("rmlEndCEP").Value Then
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
        End If


		'Código de Recolhimento
		Reg14.sfp14TpReg.Value = "14" ' 02 Numérico
		If opTpProc(0).Value Then
			Reg14.sfp14TpInscr.Value = tipo_inscr
		Else
			Reg14.sfp14TpInscr.Value = tipoFilial
		End If
		' Left-pads the employer inscription with zeros to 14 characters, so 123 becomes eleven
		' zeros followed by 123. Longer values keep their last 14 characters.
		Reg14.sfp14NrInscr.Value = VB.Right("00000000000000" & inscr_empr, 14)
		' Each field first gets its blank width, so a field left unfilled below still keeps later
		' columns in place.
		Reg14.sfp14Fill1.Value = VB6.String6(36, "0") ' 36 zeros (preenchimento)
		Reg14.sfp14NrFun.Value = Space(11) ' o de cima
		Reg14.sfp14DtAdm.Value = Space(8) ' o de cima
		Reg14.sfp14CatTrab.Value = Space(2) ' o de cima
		Reg14.sfp14NoFun.Value = Space(70) ' o de cima
		Reg14.sfp14NCart.Value = Space(7) '  13 a 19
		Reg14.sfp14SCart.Value = Space(5) '  20 a 24
		Reg14.sfp14Ender.Value = Space(50)
		Reg14.sfp14Bairr.Value = Space(20)
		Reg14.sfp14CdCep.Value = Space(8)
		Reg14.sfp14Cidad.Value = Space(20)
		Reg14.sfp14Estad.Value = Space(2)
		Reg14.sfp14Fill2.Value = Space(103)
		Reg14.sfp14FinalLin.Value = "*"
		Reg14.sfp14CatTrab.Value = CategTrab
		
		' When vrDespr_hre is 1, PIS, admission, name and CTPS come from dsetrmo, and any other
		' value takes them from dsetrml. The address always comes from dsetrmo.
		If vrDespr_hre = 1 Then
			
			'76773
			Reg14.sfp14NrFun.Value = VB6.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
			
			'Data de admissão
			Select Case Trim(CategTrab)
				Case "01", "03", "04", "05", "06", "07" ' só estes tipos incluem esta data
					' Builds ddmmyyyy: 5 March 2010 gives 05, 03 and 2010, so the value is
					' 05032010. Category 02 keeps eight blanks.
					dd = VB6.Format6(VB.Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					mm = VB6.Format6(VB.Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
					aa = VB.Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
					Reg14.sfp14DtAdm.Value = dd & mm & aa ' 81 a 88 (Data Admissão)
				Case Else
					Reg14.sfp14DtAdm.Value = Space(8) ' 81 a 88
			End Select
			
			'NR
			Reg14.sfp14NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
			
			Select Case Trim(CategTrab)
				Case "01", "02", "03", "04", "06", "07" ' estes tipos exigem CTPS
					' Zero-pads the CTPS values, so number 1234 becomes 0001234 and series 12
					' becomes 00012. Category 05 gets blanks.
					Reg14.sfp14NCart.Value = VB.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7)
					Reg14.sfp14SCart.Value = VB.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
				Case Else
					Reg14.sfp14NCart.Value = Space(7)
					Reg14.sfp14SCart.Value = Space(5)
			End Select
			
		Else
			
			'76773
			Reg14.sfp14NrFun.Value = VB6.Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)
			
			'Data de admissão
			Select Case Trim(CategTrab)
				' Applies the same date rules, reading rmlDtAdmissao.
				Case "01", "03", "04", "05", "06", "07" ' só estes tipos incluem esta data
					dd = VB6.Format6(VB.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					mm = VB6.Format6(VB.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
					aa = VB.Year(dsetrml.Fields("rmlDtAdmissao").Value)
					Reg14.sfp14DtAdm.Value = dd & mm & aa ' 81 a 88 (Data Admissão)
				Case Else
					Reg14.sfp14DtAdm.Value = Space(8) ' 81 a 88
			End Select
			
			'NR
			Reg14.sfp14NoFun.Value = fElimMaiEsp(CStr(dsetrml.Fields("rmlNomeColab").Value))
			
			Select Case Trim(CategTrab)
				Case "01", "02", "03", "04", "06", "07" ' estes tipos exigem CTPS
					Reg14.sfp14NCart.Value = VB.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
					Reg14.sfp14SCart.Value = VB.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
				Case Else
					Reg14.sfp14NCart.Value = Space(7)
					Reg14.sfp14SCart.Value = Space(5)
			End Select
			
		End If 'despr ant. ou tempo real
		
		' Street line, neighbourhood and city pass through fElimMaiEsp, while CEP and state are
		' copied as read.
		Reg14.sfp14Ender.Value = fElimMaiEsp(sEndereco)
		Reg14.sfp14Bairr.Value = fElimMaiEsp("" & dsetrmo.Fields("pesEndBairro").Value)
		Reg14.sfp14CdCep.Value = "" & dsetrmo.Fields("pesEndCEP").Value
		Reg14.sfp14Cidad.Value = fElimMaiEsp("" & dsetrmo.Fields("pesEndCidade").Value)
		Reg14.sfp14Estad.Value = "" & dsetrmo.Fields("pesEndEstado").Value
		Reg14.sfp14Fill2.Value = Space(103)
		Reg14.sfp14FinalLin.Value = "*"
		
		
		' The concatenation order fixes the column layout. The widths other than the inscription
		' type add up to 359 characters.
		Reg14Tx = Reg14.sfp14TpReg.Value & Reg14.sfp14TpInscr.Value & Reg14.sfp14NrInscr.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14Fill1.Value & Reg14.sfp14NrFun.Value & Reg14.sfp14DtAdm.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14CatTrab.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14NoFun.Value & Reg14.sfp14NCart.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14SCart.Value & Reg14.sfp14Ender.Value & Reg14.sfp14Bairr.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14CdCep.Value & Reg14.sfp14Cidad.Value & Reg14.sfp14Estad.Value
		Reg14Tx = Reg14Tx & Reg14.sfp14Fill2.Value & Reg14.sfp14FinalLin.Value
		
		'Grava.
		With oSefip
			.CodEmpresa = sCodEmp
			' CShort raises an error on a non-numeric inscription type, and that error goes to the
			' handler.
			.TpEmp = CShort(Reg14.sfp14TpInscr.Value)
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = VB6.String6(14, "0")
			.AgrupReg = 2 'bug 25000
			.PisPasep = Reg14.sfp14NrFun.Value
			' Reorders ddmmyyyy to yyyymmdd, so 05032010 becomes 20100305. A blank date stays
			' eight spaces.
			.Admissao = VB.Right(Reg14.sfp14DtAdm.Value, 4) & Mid(Reg14.sfp14DtAdm.Value, 3, 2) & VB.Left(Reg14.sfp14DtAdm.Value, 2)
			.CategTrab = Reg14.sfp14CatTrab.Value
			.TpReg = "14"
			.NrReg = "0"
			' Parte1 holds characters 1 to 250, and Parte2 holds characters 251 to 360.
			.Parte1 = VB.Left(Reg14Tx, 250)
			.Parte2 = Mid(Reg14Tx, 251, 110)
			.Salva()
			' A nonzero Retorno after Salva is reported with the worker's external registration
			' and returns -1, leaving GrTp1012 unchanged.
			If .Retorno <> 0 Then
				vRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), Nothing, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
				fGeraReg14 = -1
				Exit Function
			End If
		End With
		
		GrTp1012 = True
		
		fGeraReg14_Sai: 
        Exit Function

        fGeraReg14_Erro:
        vRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), Nothing, "Sefip - Reg14 - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        Select Case vRet
            ' vbRetry reruns the failing line and vbIgnore continues after it. Any other answer
            ' falls through to return -1.
            Case VBRUN.ResumeConstants.vbRetry : Resume
            Case VBRUN.ResumeConstants.vbIgnore : Resume Next
        End Select
		fGeraReg14 = -1
	End Function
End Class
