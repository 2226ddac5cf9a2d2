' Builds the fixed-width text lines for record types 10 and 12 of one company and stores each one
' through oSefip. fGeraReg12I fills every TD_Sefip412 field, first with blank or zero defaults and
' then with company, process and group values from the form and the dsetrmo record. fGeraReg12T
' then overwrites the deduction and compensation amounts, joins the fields and saves the line, so
' it depends on fGeraReg12I having run first. fGeraReg10T sets only the two benefit totals in
' TD_Sefip410 and takes every other field as already filled. All three share one error protocol:
' handler code 5 resumes at the next statement, 4 retries the failing one, and any other code
' returns -1.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when the record is skipped or saved, -1 after an unresolved error, or the error
    ''' handler's code when the save reports a nonzero Retorno.
    ''' </summary>
    Private Function fGeraReg10T() As Short
        On Error GoTo vTrataErro

        Dim TxExclusaoSub1 As Boolean
        Dim TxExclusaoSub2 As Boolean

        ' With GrTp1012 off, nothing is written or saved and the result is 0.
        If Not GrTp1012 Then
            fGeraReg10T = 0
            Exit Function
        End If

        ' A checked chkRec13Sal excludes the family allowance for every code; otherwise only the
        ' listed codes exclude it.
        If chkRec13Sal.Value = 0 Then
            Select Case txCodRec.Text
                Case "145", "307", "327", "345", "640", "650", "660"
                    TxExclusaoSub1 = True
                Case Else
                    TxExclusaoSub1 = False
            End Select
        Else
            TxExclusaoSub1 = True
        End If

        ' When excluded, the field is not reset here, so it keeps whatever TD_Sefip410 already
        ' held. The mask gives 13 integer digits, a separator and 2 decimals, and keeping the
        ' first 13 and the last 2 characters removes the separator: 1234.5 gives
        ' "0000000001234.50" and then "000000000123450".
        If Not TxExclusaoSub1 Then
            TD_Sefip410.sfp10SalFam.Value = VB.Left(Format6(TtSalFam, "0000000000000.00", 0, 0), 13) & VB.Right(Format6(TtSalFam, "0000000000000.00", 0, 0), 2)
        End If

        ' The second list holds every code of the first plus 130, 135, 211, 317 and 337. So code
        ' 130 with the box unchecked writes the family allowance but not the maternity amount.
        If chkRec13Sal.Value = 0 Then
            Select Case txCodRec.Text
                Case "130", "135", "145", "211", "307", "317", "327", "337", "345", "640", "650", "660"
                    TxExclusaoSub2 = True
                Case Else
                    TxExclusaoSub2 = False
            End Select
        Else
            TxExclusaoSub2 = True
        End If

        If Not TxExclusaoSub2 Then
            TD_Sefip410.sfp10SalMater.Value = VB.Left(Format6(TtSalMat, "0000000000000.00", 0, 0), 13) & VB.Right(Format6(TtSalMat, "0000000000000.00", 0, 0), 2)
        End If

        ' The concatenation order is the column order of the line, so reordering a field or
        ' changing its width shifts every later column.
        Reg10Tx = TD_Sefip410.sfp10TpReg.Value & TD_Sefip410.sfp10TpInscr.Value & TD_Sefip410.sfp10NrInscr.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Fill1.Value & TD_Sefip410.sfp10NoEmp.Value & TD_Sefip410.sfp10Lograd.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Bairro.Value & TD_Sefip410.sfp10CdCep.Value & TD_Sefip410.sfp10Cidade.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10UF.Value & TD_Sefip410.sfp10Telef.Value & TD_Sefip410.sfp10IdAltEnder.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10AtvEc.Value & TD_Sefip410.sfp10IdAltAtvEc.Value & TD_Sefip410.sfp10AliqSAT.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10CdCen.Value & TD_Sefip410.sfp10Simples.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10FPAS.Value & TD_Sefip410.sfp10Terc.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10CodGPS.Value & TD_Sefip410.sfp10IsencaoFilantr.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10SalFam.Value & TD_Sefip410.sfp10SalMater.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10ContrDesc.Value & TD_Sefip410.sfp10IdVlrNP.Value & TD_Sefip410.sfp10VlrDevPrev.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Banco.Value & TD_Sefip410.sfp10Agencia.Value & TD_Sefip410.sfp10CtaCorrente.Value
        Reg10Tx = Reg10Tx & TD_Sefip410.sfp10Fill2.Value & TD_Sefip410.sfp10Fill3.Value & TD_Sefip410.sfp10FinalLin.Value

        ' Only the company-level keys carry data; the tomador, worker and admission keys are
        ' zero-filled, so the row is keyed as a company line of type 10.
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = TD_Sefip410.sfp10TpInscr.Value
            ' Pads the inscription on the left with zeros to 14 characters, e.g. "12345" becomes
            ' "000000000012345"; a longer value keeps its last 14 characters.
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "10"
            .NrReg = "0"
            ' The line is stored in two parts, characters 1 to 250 and 251 to 360, so any text
            ' past the 360th character is not stored.
            .Parte1 = VB.Left(Reg10Tx, 250)
            .Parte2 = Mid(Reg10Tx, 251, 110)
            .Salva()
            ' A nonzero Retorno after Salva is passed to the error handler, and its code becomes
            ' the function result without reaching the -1 path.
            If .Retorno <> 0 Then
                With oErr
                    fGeraReg10T = .CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
                    Exit Function
                End With
            End If
        End With

        Exit Function

' Err.Number and ErrorToString describe the error being handled. Code 5 continues after the
' failing statement and code 4 runs that statement again.
vTrataErro:

        With oErr
            Select Case .CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg10T - Inscr: " & inscr_empr)
                Case 5
                    Resume Next
                Case 4
                    Resume
            End Select
        End With

        ' Reached for any handler code other than 4 or 5.
        fGeraReg10T = -1

    End Function


    ''' <summary>
    ''' Uses the same save path as fGeraReg10T under key TpReg "12". Every field read here must
    ''' already be set, and fGeraReg12I is what sets them.
    ''' </summary>
    Private Function fGeraReg12T() As Short
        On Error GoTo vTrataErro

        If Not GrTp1012 Then
            fGeraReg12T = 0
            Exit Function
        End If

        ' A nonzero compensated amount replaces any value fGeraReg12I took from grpValor1, and
        ' both period fields get the same competence from txeCompet. With zero, those fields stay
        ' as fGeraReg12I left them.
        If VlrCompensado <> 0 Then
            TD_Sefip412.sfp12CompValor.Value = VB.Left(Format6(oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(VlrCompensado), "0000000000000.00", 0, 0), 2)
            TD_Sefip412.sfp12CompPerIn.Value = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
            TD_Sefip412.sfp12CompPerFim.Value = CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)
        End If

        ' Written on every call, replacing the zeros set by fGeraReg12I.
        TD_Sefip412.sfp12Ded13LicMat.Value = VB.Left(Format6(TtSalMat13, "0000000000000.00", 0, 0), 13) & VB.Right(Format6(TtSalMat13, "0000000000000.00", 0, 0), 2)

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
            .TpEmp = TD_Sefip412.sfp12TpInscr.Value
            .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "12"
            .NrReg = "0"
            .Parte1 = VB.Left(Reg12Tx, 250)
            .Parte2 = Mid(Reg12Tx, 251, 110)
            .Salva()
            If .Retorno <> 0 Then
                With oErr
                    fGeraReg12T = .CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
                    Exit Function
                End With
            End If
        End With

        Exit Function

vTrataErro:

        With oErr
            Select Case .CR_TrataErros(Err.Number, ErrorToString(), 0, "Sefip-Reg12T - Inscr: " & inscr_empr)
                Case 5
                    Resume Next
                Case 4
                    Resume
            End Select
        End With

        fGeraReg12T = -1

    End Function

    ''' <summary>
    ''' Sets every TD_Sefip412 field without saving anything; returns 0 on success or -1 after an
    ''' unresolved error.
    ''' </summary>
    Private Function fGeraReg12I() As Short
        On Error GoTo vTrataErro

        ' The first pass gives every field a blank or zero default so none is left unset; the
        ' second pass below overwrites most of them.
        TD_Sefip412.sfp12TpReg.Value = "12"
        TD_Sefip412.sfp12TpInscr.Value = Space(1)
        TD_Sefip412.sfp12NrInscr.Value = Space(14)
        TD_Sefip412.sfp12Fill1.Value = Space(36)
        TD_Sefip412.sfp12Ded13LicMat.Value = String6(15, "0")
        TD_Sefip412.sfp12RecEvento.Value = String6(15, "0")
        TD_Sefip412.sfp12IdOrigemRec.Value = Space(1)
        TD_Sefip412.sfp12ComProdRurPF.Value = String6(15, "0")
        TD_Sefip412.sfp12ComProdRurPJ.Value = String6(15, "0")

        ' The process fields are set only in this pass. A value is right-aligned in its fixed
        ' width with leading spaces and cut to its last characters, e.g. "123" becomes 8 spaces
        ' plus "123" in the 11-character field.
        If Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfProc.Value = VB.Right(Space(11) & Trim(txProcesso.Text), 11)
        Else
            TD_Sefip412.sfp12OutrInfProc.Value = Space(11)
        End If

        If Trim(txAnoProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfProcAno.Value = VB.Right(Space(4) & Trim(txAnoProcesso.Text), 4)
        Else
            TD_Sefip412.sfp12OutrInfProcAno.Value = Space(4)
        End If

        If Trim(txVaraJCJ.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfVara.Value = VB.Right(Space(5) & Trim(txVaraJCJ.Text), 5)
        Else
            TD_Sefip412.sfp12OutrInfVara.Value = Space(5)
        End If

        ' The start and end periods are written only when a process number is also present;
        ' otherwise both stay blank.
        If Trim(txPeriodoInicio.Text) <> "" And Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfPerIn.Value = VB.Right(Space(6) & Trim(txPeriodoInicio.Text), 6)
        Else
            TD_Sefip412.sfp12OutrInfPerIn.Value = Space(6)
        End If

        If Trim(txPeriodoFim.Text) <> "" And Trim(txProcesso.Text) <> "" Then
            TD_Sefip412.sfp12OutrInfPerFim.Value = VB.Right(Space(6) & Trim(txPeriodoFim.Text), 6)
        Else
            TD_Sefip412.sfp12OutrInfPerFim.Value = Space(6)
        End If

        TD_Sefip412.sfp12CompValor.Value = String6(15, "0")
        TD_Sefip412.sfp12CompPerIn.Value = Space(6)
        TD_Sefip412.sfp12CompPerFim.Value = Space(6)

        TD_Sefip412.sfp12RecCompAntSeg.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntOutr.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPRINSS.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPROutr.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntREDPINSS.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatA.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatB.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSRec.Value = String6(15, "0")
        ' VlrPgCoop is not reset in the second pass, so it stays at 15 zeros unless the
        ' cooperative amount below replaces it.
        TD_Sefip412.sfp12VlrPgCoop.Value = String6(15, "0")

        TD_Sefip412.sfp12Fill2.Value = String6(45, "0")
        TD_Sefip412.sfp12Fill3.Value = Space(6)
        TD_Sefip412.sfp12FinalLin.Value = "*"

        'Aqui inicia a geracao do registro 12I com dados reais...

        TD_Sefip412.sfp12TpReg.Value = "12"

        ' The first process-type option uses the company's inscription type; any other option uses
        ' the branch type.
        If opTpProc(0).Value = True Then
            TD_Sefip412.sfp12TpInscr.Value = tipo_inscr
        Else
            TD_Sefip412.sfp12TpInscr.Value = tipoFilial
        End If

        TD_Sefip412.sfp12NrInscr.Value = VB.Right("00000000000000" & inscr_empr, 14)
        ' Fill1 changes from 36 spaces in the first pass to 36 zeros here.
        TD_Sefip412.sfp12Fill1.Value = String6(36, "0")
        TD_Sefip412.sfp12Ded13LicMat.Value = String6(15, "0")
        TD_Sefip412.sfp12RecEvento.Value = String6(15, "0")
        TD_Sefip412.sfp12IdOrigemRec.Value = Space(1)
        TD_Sefip412.sfp12ComProdRurPF.Value = String6(15, "0")
        TD_Sefip412.sfp12ComProdRurPJ.Value = String6(15, "0")
        TD_Sefip412.sfp12CompValor.Value = String6(15, "0")
        TD_Sefip412.sfp12CompPerIn.Value = Space(6)
        TD_Sefip412.sfp12CompPerFim.Value = Space(6)
        TD_Sefip412.sfp12RecCompAntSeg.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntOutr.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPRINSS.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntCPROutr.Value = String6(15, "0")
        TD_Sefip412.sfp12RecCompAntREDPINSS.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatA.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSCatB.Value = String6(15, "0")
        TD_Sefip412.sfp12ParcelFGTSRec.Value = String6(15, "0")

        ' For this customer ID the cooperative amount goes into the rural-producer field, and for
        ' all other IDs it goes into VlrPgCoop. In both cases nothing is written when chkRec13Sal
        ' is checked or the value is null.
        If HSIS.CustomID = "CST0018" Then
            If chkRec13Sal.Value = 0 Then
                If Not IsDBNull(dsetrmo.Fields("grpVlrPgCoop").Value) Then
                    TD_Sefip412.sfp12ComProdRurPF.Value = VB.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
                End If
            End If
        Else
            ' The amount is written only when the record is not a tomador one, or when the tomador
            ' inscription equals the company's after trimming.
            If Not RecTomador Or (RecTomador And Trim("" & dsetrmo.Fields("rmtInscrEmpr").Value) = Trim("" & dsetrmo.Fields("rmtInscrTom").Value)) Then
                If chkRec13Sal.Value = 0 Then
                    If Not IsDBNull(dsetrmo.Fields("grpVlrPgCoop").Value) Then
                        TD_Sefip412.sfp12VlrPgCoop.Value = VB.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrPgCoop").Value), "0000000000000.00", 0, 0), 2)
                    End If
                End If
            End If
        End If

        ' Applies the same tomador rule. With the first opIndRecGrps option and a nonzero
        ' grpValor1, the compensation amount and the form's periods are written; the periods are
        ' trimmed but not padded to 6 characters.
        If Not RecTomador OrElse (RecTomador AndAlso Trim("" & dsetrmo.Fields("rmtInscrEmpr").Value) = Trim("" & dsetrmo.Fields("rmtInscrTom").Value)) Then
            If opIndRecGrps(0).Value = True Then
                If Not IsDBNull(dsetrmo.Fields("grpValor1").Value) Then
                    If dsetrmo.Fields("grpValor1").Value <> 0 Then
                        TD_Sefip412.sfp12CompValor.Value = VB.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValor1").Value), "0000000000000.00", 0, 0), 2)
                        TD_Sefip412.sfp12CompPerIn.Value = Trim(txPeriodoInicio.Text)
                        TD_Sefip412.sfp12CompPerFim.Value = Trim(txPeriodoFim.Text)
                    End If
                End If
            End If
        End If

        ' Set again after the conditional blocks, so a successful run ends the line with the
        ' filler fields and the "*" terminator.
        TD_Sefip412.sfp12Fill2.Value = String6(45, "0")
        TD_Sefip412.sfp12Fill3.Value = Space(6)
        TD_Sefip412.sfp12FinalLin.Value = "*"

        Exit Function

vTrataErro:

        With oErr
            Select Case .CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 12I")
                Case 5
                    Resume Next
                Case 4
                    Resume
            End Select
        End With

        fGeraReg12I = -1

    End Function

End Class
