' Assembles fixed-width text records of types 13, 20 and 21 from the TD_Sefip413, TD_Sefip420 and
' TD_Sefip421 field holders. Each record is handed to the shared oSefip object, which gets key
' fields plus the line split into Parte1 and Parte2 before Salva is called. The type 13 routine
' fills its fields from the current dsetrml and dsetpff rows. The type 20 and 21 routines join
' fields as they already stand. Form-level state ties them together: contSens caps type 13
' records, NrReg13 numbers them, GrTp1012 is raised after a type 13 save, and GrTp2021 gates types
' 20 and 21.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Returns 0 when the line is saved, or when the limit is already reached and fGravaOccor does
	''' not return -1. Returns -1 on a failed save or an error that is not retried or ignored.
	''' </summary>
	Private Function fGeraReg13T() As Short
		
		On Error GoTo Trata_Erro
		' Once contSens has reached 2, no type 13 line is built, whatever the code. An occurrence
		' is recorded through fGravaOccor(3); a -1 result is passed on and any other result
		' becomes 0.
		If contSens >= 2 Then
			vrOcorrencia = "Esgotou limite alt. cadastrais permitidas"
            fGeraReg13T = fGravaOccor(3)
            If fGeraReg13T = -1 Then
                fGeraReg13T = -1
            Else
                fGeraReg13T = 0
            End If
            Exit Function
		End If
		' Only codes 403, 404, 405 and 408 count toward the limit. The count rises before this
		' record is written, so the record that brings it to 2 is still produced and only later
		' calls are stopped.
		If TD_Sefip413.sfp13CdAlt.Value = "403" Or TD_Sefip413.sfp13CdAlt.Value = "404" Or TD_Sefip413.sfp13CdAlt.Value = "405" Or TD_Sefip413.sfp13CdAlt.Value = "408" Then
			contSens = contSens + 1
		End If
		
		TD_Sefip413.sfp13TpReg.Value = "13"
		' The inscription type comes from tipo_inscr when the first opTpProc option is selected,
		' otherwise from tipoFilial. It must be numeric, because CShort converts it for TpEmp
		' below.
		If opTpProc(0).Value Then
			TD_Sefip413.sfp13TpInscr.Value = tipo_inscr
		Else
			TD_Sefip413.sfp13TpInscr.Value = tipoFilial
		End If
		' Left-pads with zeros and keeps the rightmost 14 characters, e.g. 12345 becomes
		' 00000000012345. A value longer than 14 loses its leading characters.
		TD_Sefip413.sfp13NrInscr.Value = VB.Right("00000000000000" & inscr_empr, 14)
		TD_Sefip413.sfp13Fill1.Value = String6(36, "0")
		TD_Sefip413.sfp13NrFun.Value = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@")
		
		' The admission date is written as ddmmyyyy only for the listed categories, e.g. 5 March
		' 2010 gives 05032010; other categories get eight spaces. Category 02 is missing here
		' although it is in the CTPS list below.
		Select Case Trim(CategTrab)
			Case "01", "03", "04", "05", "06", "07"
				dd = Format6(VB.Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#")
				mm = Format6(VB.Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#")
				aa = VB.Year(dsetrml.Fields("rmlDtAdmissao").Value)
				TD_Sefip413.sfp13DtAdm.Value = dd & mm & aa
			Case Else
				TD_Sefip413.sfp13DtAdm.Value = Space(8)
		End Select
		
		TD_Sefip413.sfp13CatTrab.Value = CategTrab
		
		' The registration number is blanked for category 06 only.
		If Trim(CategTrab) <> "06" Then
            TD_Sefip413.sfp13MtFun.Value = Format6(dsetrml.Fields("rmlNroRegistro").Value, "@@@@@@@@@@@")
		Else
			TD_Sefip413.sfp13MtFun.Value = Space(11)
		End If
		
		' The CTPS number is padded to 7 digits. The series is padded with seven zeros but keeps
		' only the rightmost 5 characters, e.g. 123 becomes 00123.
		Select Case Trim(CategTrab)
			Case "01", "02", "03", "04", "06", "07"
				TD_Sefip413.sfp13NCart.Value = VB.Right("0000000" & dsetrml.Fields("rmlCTPSNumero").Value, 7)
				TD_Sefip413.sfp13SCart.Value = VB.Right("0000000" & dsetrml.Fields("rmlCTPSSerie").Value, 5)
			Case Else
				TD_Sefip413.sfp13NCart.Value = Space(7)
				TD_Sefip413.sfp13SCart.Value = Space(5)
		End Select
		
		TD_Sefip413.sfp13NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value)
		
		' Both FGTS account fields start blank, so they stay blank when dsetpff has no current
		' row. They are filled only when pffFGTSContaVinc is not null.
		TD_Sefip413.sfp13CdEmp.Value = Space(14)
		TD_Sefip413.sfp13CdFun.Value = Space(11)
		If Not dsetpff.EOF Then
			If Not IsDbnull(dsetpff.Fields("pffFGTSContaVinc").Value) Then
				TD_Sefip413.sfp13CdEmp.Value = Format6(cod_empcef, "00000000000000")
				TD_Sefip413.sfp13CdFun.Value = Format6(dsetpff.Fields("pffFGTSContaVinc").Value, "00000000000")
			Else
				TD_Sefip413.sfp13CdEmp.Value = Space(14)
				TD_Sefip413.sfp13CdFun.Value = Space(11)
			End If
		End If
		
		TD_Sefip413.sfp13Fill2.Value = Space(94)
		
		TD_Sefip413.sfp13FinalLin.Value = "*"
		
		' Fields are joined in fixed order with no separators, so each field's width sets the
		' column layout. sfp13CdAlt and sfp13NvCon are used as they stand in TD_Sefip413 and are
		' not set here.
		Reg13Tx = TD_Sefip413.sfp13TpReg.Value & TD_Sefip413.sfp13TpInscr.Value & TD_Sefip413.sfp13NrInscr.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13Fill1.Value & TD_Sefip413.sfp13NrFun.Value & TD_Sefip413.sfp13DtAdm.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13CatTrab.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13MtFun.Value & TD_Sefip413.sfp13NCart.Value & TD_Sefip413.sfp13SCart.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13NoFun.Value & TD_Sefip413.sfp13CdEmp.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13CdFun.Value & TD_Sefip413.sfp13CdAlt.Value & TD_Sefip413.sfp13NvCon.Value
		Reg13Tx = Reg13Tx & TD_Sefip413.sfp13Fill2.Value & TD_Sefip413.sfp13FinalLin.Value
		
		With oSefip
            .CodEmpresa = sCodEmp
			' CShort raises an error on a non-numeric inscription type, which sends control to
			' Trata_Erro.
			.TpEmp = CShort(TD_Sefip413.sfp13TpInscr.Value)
			.Inscr = VB.Right("00000000000000" & inscr_empr, 14)
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 1
            .PisPasep = TD_Sefip413.sfp13NrFun.Value
            ' Reorders ddmmyyyy to yyyymmdd, e.g. 05032010 becomes 20100305. Eight spaces stay
            ' eight spaces.
            .Admissao = VB.Right(TD_Sefip413.sfp13DtAdm.Value, 4) & Mid(TD_Sefip413.sfp13DtAdm.Value, 3, 2) & VB.Left(TD_Sefip413.sfp13DtAdm.Value, 2)
			.CategTrab = TD_Sefip413.sfp13CatTrab.Value
			.TpReg = "13"
            ' The counter rises before the save, so a failed save still uses up a number.
            NrReg13 = NrReg13 + 1
            .NrReg = NrReg13
			' The line is split into characters 1-250 and 251-360; anything past 360 is dropped.
			.Parte1 = VB.Left(Reg13Tx, 250)
			.Parte2 = Mid(Reg13Tx, 251, 110)
			.Salva()
			' A nonzero Retorno from Salva counts as failure. The error routine is called for
			' reporting, but its result is overwritten with -1.
			If .Retorno <> 0 Then
                fGeraReg13T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                fGeraReg13T = -1
                Exit Function
			End If
		End With
		' Raised only after a successful type 13 save.
		GrTp1012 = True
		
		fGeraReg13T = 0
		Exit Function
' CR_TrataErros decides the outcome: 4 re-executes the failing statement, 5 continues after it,
' and any other value makes the function return -1.
Trata_Erro: 
        fGeraReg13T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg13T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
		Select Case fGeraReg13T
			Case 4 'Retry
				Resume 
			Case 5 'Ignore
				Resume Next
		End Select
		fGeraReg13T = -1
	End Function
	''' <summary>
	''' Returns 0 without writing when GrTp2021 is False. Otherwise joins and saves the TD_Sefip420
	''' fields, returning 0, or -1 on failure.
	''' </summary>
	Private Function fGeraReg20T() As Short
		
		On Error GoTo Trata_Erro
		
		If Not GrTp2021 Then
            fGeraReg20T = 0
            Exit Function
		End If
		
        ' The family-salary total is rewritten only when chkRec13Sal is unchecked. Keeping 13
        ' integer digits and 2 decimals drops the separator, e.g. 1234.5 becomes 000000000123450.
        ' When the box is checked, the existing sfp20SalFam value is used.
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            TD_Sefip420.sfp20SalFam.Value = VB.Left(Format6(TtSalFam, "0000000000000.00"), 13) & VB.Right(Format6(TtSalFam, "0000000000000.00"), 2)
        End If
		
		' Every other field is taken as it already stands in TD_Sefip420.
		Reg20Tx = TD_Sefip420.sfp20TpReg.Value & TD_Sefip420.sfp20TpInscr.Value & TD_Sefip420.sfp20NrInscr.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20TpInscrTom.Value & TD_Sefip420.sfp20NrInscrTom.Value & TD_Sefip420.sfp20Fill1.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20NoEmpTom.Value & TD_Sefip420.sfp20Lograd.Value & TD_Sefip420.sfp20Bairro.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20CdCep.Value & TD_Sefip420.sfp20Cidade.Value & TD_Sefip420.sfp20UF.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20CodGPS.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20SalFam.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20ContrDesc.Value & TD_Sefip420.sfp20IdVlrNP.Value & TD_Sefip420.sfp20VlrDevPrev.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20VlrRetTom.Value & TD_Sefip420.sfp20VlrFatTom.Value & TD_Sefip420.sfp20Fill2.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20Fill3.Value
		Reg20Tx = Reg20Tx & TD_Sefip420.sfp20FinalLin.Value
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(TD_Sefip420.sfp20TpInscr.Value)
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            .TpTom = CShort(TD_Sefip420.sfp20TpInscrTom.Value)
            ' Unlike type 13, the employee keys are fixed filler: zero PIS, ten zeros for
            ' admission, category 00 and record number 0.
            .AgrupReg = 0
            .InscrTom = TD_Sefip420.sfp20NrInscrTom.Value
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "20"
            .NrReg = "0"
            .Parte1 = VB.Left(Reg20Tx, 250)
            .Parte2 = Mid(Reg20Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                fGeraReg20T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip420.sfp20NrInscrTom.Value)
                fGeraReg20T = -1
                Exit Function
            End If
        End With

        fGeraReg20T = 0
		Exit Function
' Same retry, ignore or abort handling as the type 13 routine.
Trata_Erro: 
		fGeraReg20T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip420.sfp20NrInscrTom.Value)
		Select Case fGeraReg20T
			Case 4 'Retry
				Resume 
			Case 5 'Ignore
				Resume Next
		End Select
		fGeraReg20T = -1
		Exit Function
	End Function
	''' <summary>
	''' Writes a type 21 line only when txCodRec.Text is one of the listed codes and GrTp2021 is
	''' True. Otherwise it returns 0 without saving.
	''' </summary>
	Private Function fGeraReg21T() As Short
		
        On Error GoTo Trata_Erro

        ' The match is on exact text, so surrounding spaces or an unlisted code make the function
        ' skip.
        Select Case txCodRec.Text
            Case "130", "135", "150", "155", "211", "317", "337", "608"
            Case Else
                fGeraReg21T = 0
                Exit Function
        End Select
		If Not GrTp2021 Then
            fGeraReg21T = 0
            Exit Function
		End If
		' Fields are joined as they stand in TD_Sefip421; none are set here.
		Reg21Tx = TD_Sefip421.sfp21TpReg.Value & TD_Sefip421.sfp21TpInscr.Value & TD_Sefip421.sfp21NrInscr.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21TpInscrTom.Value & TD_Sefip421.sfp21NrInscrTom.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21Fill1.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21CompValor.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21CompPerIn.Value & TD_Sefip421.sfp21CompPerFim.Value & TD_Sefip421.sfp21RecCompAntSeg.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21RecCompAntOutr.Value & TD_Sefip421.sfp21ParcelFGTSCatA.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21ParcelFGTSCatB.Value & TD_Sefip421.sfp21ParcelFGTSRec.Value
		Reg21Tx = Reg21Tx & TD_Sefip421.sfp21Fill2.Value & TD_Sefip421.sfp21FinalLin.Value
        ' The keys match the type 20 save except TpReg, so both rows carry the same company and
        ' taker identifiers.
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(TD_Sefip421.sfp21TpInscr.Value)
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            .TpTom = CShort(TD_Sefip421.sfp21TpInscrTom.Value)
            .InscrTom = TD_Sefip421.sfp21NrInscrTom.Value
            .AgrupReg = 0
            .PisPasep = VB6Methods.String6(11, "0")
            .Admissao = VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "21"
            .NrReg = "0"
            .Parte1 = VB.Left(Reg21Tx, 250)
            .Parte2 = Mid(Reg21Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                fGeraReg21T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip421.sfp21NrInscrTom.Value)
                fGeraReg21T = -1
                Exit Function
            End If
        End With
		
		fGeraReg21T = 0
		Exit Function
' Same retry, ignore or abort handling as the other two routines.
Trata_Erro: 
		fGeraReg21T = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg21T Nr:" & inscr_empr & "/" & TD_Sefip421.sfp21NrInscrTom.Value)
		Select Case fGeraReg21T
			Case 4 'Retry
				Resume 
			Case 5 'Ignore
				Resume Next
		End Select
		fGeraReg21T = -1
		Exit Function
		
	End Function
End Class
