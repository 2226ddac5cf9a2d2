' Builds one fixed-width type 12 line for a company in two steps that share the field holders of
' TD_Sefip412. fGeraReg12I fills every field with zero or space defaults, the process data typed
' on the form and amounts from the current dsetrmo row. fGeraReg12T then adds the compensation and
' 13th-salary amounts, joins all fields into Reg12Tx and saves the line through oSefip.
' fGeraReg12T depends on the fields having been filled first, as fGeraReg12I does. Both return 0
' on success and -1 after an error the handler does not resume.
Option Strict Off
Option Explicit On
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Returns 0 on success and -1 on failure. It also returns 0 when GrTp1012 is False, because
	''' the early exit leaves the Short at its default of 0.
	''' </summary>
	Private Function fGeraReg12T() As Short
		On Error GoTo Err_Renamed
        Dim r As Short 'UPGRADE_WARNING: Local variable r may be better off being declared as Integer. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="322F977E-D9E6-48DF-B79C-ECBD112AA12B"'
		
		If (GrTp1012 = False) Then Exit Function
		' The compensated amount overrides whatever fGeraReg12I put in sfp12CompValor, and both
		' compensation periods become the single competence in txeCompet.
		If VlrCompensado <> 0 Then
			' The mask gives 13 integer digits, a separator and 2 decimals. Keeping the left 13
			' and right 2 characters drops the separator, so 1234.5 becomes "0000000001234.50" and
			' then "000000000123450".
			TD_Sefip412.sfp12CompValor.Value = Strings.Left(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 2)
            TD_Sefip412.sfp12CompPerIn.Value = CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))
            TD_Sefip412.sfp12CompPerFim.Value = CStr(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))
		End If
		TD_Sefip412.sfp12Ded13LicMat.Value = Strings.Left(VBLibrary.VB6Methods.Format6(TtSalMat13, "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(TtSalMat13, "0000000000000.00", 0, 0), 2)
        ' The field widths add up to 360 characters: 2+1+14+36, then 13 fields of 15, plus 11+4+5,
        ' four periods of 6, 45+6 filler and the "*" terminator. The split below relies on that
        ' total, so widening a field means changing Parte1/Parte2 too.
        Reg12Tx = TD_Sefip412.sfp12TpReg.Value & TD_Sefip412.sfp12TpInscr.Value & TD_Sefip412.sfp12NrInscr.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12Fill1.Value & TD_Sefip412.sfp12Ded13LicMat.Value & TD_Sefip412.sfp12RecEvento.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12IdOrigemRec.Value & TD_Sefip412.sfp12ComProdRurPF.Value & TD_Sefip412.sfp12ComProdRurPJ.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12OutrInfProc.Value & TD_Sefip412.sfp12OutrInfProcAno.Value & TD_Sefip412.sfp12OutrInfVara.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12OutrInfPerIn.Value & TD_Sefip412.sfp12OutrInfPerFim.Value & TD_Sefip412.sfp12CompValor.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12CompPerIn.Value & TD_Sefip412.sfp12CompPerFim.Value & TD_Sefip412.sfp12RecCompAntSeg.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12RecCompAntOutr.Value & TD_Sefip412.sfp12RecCompAntCPRINSS.Value & TD_Sefip412.sfp12RecCompAntCPROutr.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12RecCompAntREDPINSS.Value & TD_Sefip412.sfp12ParcelFGTSCatA.Value & TD_Sefip412.sfp12ParcelFGTSCatB.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12ParcelFGTSRec.Value & TD_Sefip412.sfp12VlrPgCoop.Value
		Reg12Tx = Reg12Tx & TD_Sefip412.sfp12Fill2.Value & TD_Sefip412.sfp12Fill3.Value & TD_Sefip412.sfp12FinalLin.Value
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = CShort(TD_Sefip412.sfp12TpInscr.Value)
            ' Left-pads the inscription with zeros to 14 digits. A longer value keeps only its
            ' rightmost 14.
            .Inscr = Strings.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            ' Type 12 is a company-level line, so the employee and tomador key parts are
            ' zero-filled. TpReg "12" and NrReg "0" mark its kind.
            .InscrTom = VBLibrary.VB6Methods.String6(14, "0")
            .AgrupReg = 0
            .PisPasep = VBLibrary.VB6Methods.String6(11, "0")
            .Admissao = VBLibrary.VB6Methods.String6(10, "0")
            .CategTrab = "00"
            .TpReg = "12"
            .NrReg = "0"
            ' Parte1 holds characters 1-250 and Parte2 holds characters 251-360, so together they
            ' carry the whole 360-character line.
            .Parte1 = Strings.Left(Reg12Tx, 250)
            .Parte2 = Mid(Reg12Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno from Salva is reported through the same error routine, and the
            ' function returns -1 without reaching the success path.
            If .Retorno <> 0 Then
                ' com problema
                r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
                fGeraReg12T = -1
                Exit Function
            End If
        End With
		fGeraReg12T = 0
        Exit Function

Err_Renamed: 
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
        ' A handler result of 4 retries the failing statement and 5 skips it. Any other result
        ' ends with -1.
        Select Case r
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg12T = -1
	End Function

    ''' <summary>
    ''' Fills every type 12 field of TD_Sefip412. It returns 0 on success and -1 when the error
    ''' handler does not resume.
    ''' </summary>
    Private Function fGeraReg12I() As Short
        On Error GoTo Err_Renamed

        ' This first pass gives each field a width-correct default. The second pass from the
        ' repeated "12" onward sets the final values, for example Fill1 ends as 36 zeros, not
        ' spaces. The process fields set in between are not touched again.
        TD_Sefip412.sfp12TpReg.Value = "12"
        TD_Sefip412.sfp12TpInscr.Value = Space(1)
        TD_Sefip412.sfp12NrInscr.Value = Space(14)
        TD_Sefip412.sfp12Fill1.Value = Space(36)
        TD_Sefip412.sfp12Ded13LicMat.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecEvento.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12IdOrigemRec.Value = Space(1)
        TD_Sefip412.sfp12ComProdRurPF.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ComProdRurPJ.Value = VBLibrary.VB6Methods.String6(15, "0")
        ' Form text is trimmed, then right-aligned in a space-padded field of fixed width, so
        ' "123" in the 11-character process field becomes 8 spaces plus "123". Text longer than
        ' the width keeps only its rightmost characters.
        If Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfProc.Value = Strings.Right(Space(11) & Trim(txProcesso.Text), 11)
        Else
            TD_Sefip412.sfp12OutrInfProc.Value = Space(11)
        End If
        If Trim(txAnoProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfProcAno.Value = Strings.Right(Space(4) & Trim(txAnoProcesso.Text), 4)
        Else
            TD_Sefip412.sfp12OutrInfProcAno.Value = Space(4)
        End If
        If Trim(txVaraJCJ.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfVara.Value = Strings.Right(Space(5) & Trim(txVaraJCJ.Text), 5)
        Else
            TD_Sefip412.sfp12OutrInfVara.Value = Space(5)
        End If
        ' The period start and end are written only when a process number is also present;
        ' otherwise they stay blank.
        If Trim(txPeriodoInicio.Text) <> "" And Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfPerIn.Value = Strings.Right(Space(6) & Trim(txPeriodoInicio.Text), 6)
        Else
            TD_Sefip412.sfp12OutrInfPerIn.Value = Space(6)
        End If
        If Trim(txPeriodoFim.Text) <> "" And Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfPerFim.Value = Strings.Right(Space(6) & Trim(txPeriodoFim.Text), 6)
        Else
            TD_Sefip412.sfp12OutrInfPerFim.Value = Space(6)
        End If
        TD_Sefip412.sfp12CompValor.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12CompPerIn.Value = Space(6)
        TD_Sefip412.sfp12CompPerFim.Value = Space(6)
        TD_Sefip412.sfp12RecCompAntSeg.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntOutr.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPRINSS.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPROutr.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntREDPINSS.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatA.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatB.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSRec.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12VlrPgCoop.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12Fill2.Value = VBLibrary.VB6Methods.String6(45, "0")
        TD_Sefip412.sfp12Fill3.Value = Space(6)
        TD_Sefip412.sfp12FinalLin.Value = "*"

        TD_Sefip412.sfp12TpReg.Value = "12"
        ' Option 0 of opTpProc takes the inscription type from tipo_inscr; any other choice uses
        ' tipoFilial.
        If opTpProc(0).Value = True Then
            TD_Sefip412.sfp12TpInscr.Value = tipo_inscr
        Else
            TD_Sefip412.sfp12TpInscr.Value = tipoFilial
        End If
        TD_Sefip412.sfp12NrInscr.Value = Strings.Right("00000000000000" & inscr_empr, 14)
        TD_Sefip412.sfp12Fill1.Value = VBLibrary.VB6Methods.String6(36, "0")
        TD_Sefip412.sfp12Ded13LicMat.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecEvento.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12IdOrigemRec.Value = Space(1)
        TD_Sefip412.sfp12ComProdRurPF.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ComProdRurPJ.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12CompValor.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12CompPerIn.Value = Space(6)
        TD_Sefip412.sfp12CompPerFim.Value = Space(6)
        TD_Sefip412.sfp12RecCompAntSeg.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntOutr.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPRINSS.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPROutr.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12RecCompAntREDPINSS.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatA.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatB.Value = VBLibrary.VB6Methods.String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSRec.Value = VBLibrary.VB6Methods.String6(15, "0")

        ' Under this custom ID the cooperative amount is written into sfp12ComProdRurPF, and
        ' sfp12VlrPgCoop stays zero. For every other ID it goes to sfp12VlrPgCoop.
        If CR77LibLogin.HSIS.CustomID = "CST0018" Then
            If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then ' geração normal
                If Not IsDBNull(dsetrmo.Fields("grpVlrPgCoop").Value) Then
                    ' A null grpVlrPgCoop leaves the 15 zeros set above. Either way the amount is
                    ' written only when chkRec13Sal is unchecked.
                    TD_Sefip412.sfp12ComProdRurPF.Value = Strings.Left(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
                End If
            End If
        Else ' Demais clientes
            ' Valor do Pagamento de Cooperativa (sfp12VlrPgCoop)
            If RecTomador = False OrElse RecTomador = True AndAlso Trim("" & dsetrmo.Fields("rmtInscrEmpr").Value) = Trim("" & dsetrmo.Fields("rmtInscrTom").Value) Then
                ' The enclosing test passes when RecTomador is False, or when the trimmed employer
                ' and tomador inscriptions of the row are equal. AndAlso binds tighter than
                ' OrElse.
                If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then ' geração normal
                    If Not IsDBNull(dsetrmo.Fields("grpVlrPgCoop").Value) Then
                        TD_Sefip412.sfp12VlrPgCoop.Value = Strings.Left(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
                    End If
                End If
            End If
        End If

        ' The same employer-or-own-tomador rule gates the compensation amount taken from
        ' grpValor1.
        If RecTomador = False OrElse RecTomador = True AndAlso Trim("" & dsetrmo.Fields("rmtInscrEmpr").Value) = Trim("" & dsetrmo.Fields("rmtInscrTom").Value) Then
            If opIndRecGrps(0).Value = True Then
                ' Only option 0 of opIndRecGrps and a non-null, nonzero grpValor1 fill the
                ' compensation. Otherwise the amount stays at 15 zeros and both periods stay at 6
                ' spaces.
                If Not IsDBNull(dsetrmo.Fields("grpValor1").Value) Then 'sfp12CompValor ; Valor de Comp. por Recisao Contr.
                    If dsetrmo.Fields("grpValor1").Value <> 0 Then
                        TD_Sefip412.sfp12CompValor.Value = Strings.Left(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 13) & Strings.Right(VBLibrary.VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 2)
                        ' The periods are taken as trimmed form text without padding, so the line
                        ' stays 360 characters only if each entry is exactly 6 characters.
                        TD_Sefip412.sfp12CompPerIn.Value = Trim(txPeriodoInicio.Text)
                        TD_Sefip412.sfp12CompPerFim.Value = Trim(txPeriodoFim.Text)
                    End If
                End If
            End If
        End If

        ' The trailing filler and the "*" terminator close the line, giving the last 52 of its 360
        ' characters.
        TD_Sefip412.sfp12Fill2.Value = VBLibrary.VB6Methods.String6(45, "0")
        TD_Sefip412.sfp12Fill3.Value = Space(6)
        TD_Sefip412.sfp12FinalLin.Value = "*"


        fGeraReg12I = 0
        Exit Function

Err_Renamed: 
        Dim r As Short
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 12I")
        ' A handler result of 4 re-runs the failing statement and 5 continues after it. Any other
        ' result returns -1.
        Select Case r
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg12I = -1
    End Function

End Class
