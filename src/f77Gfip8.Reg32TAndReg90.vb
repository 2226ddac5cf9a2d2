' Builds fixed-width type-32 and type-90 text records and hands each one to oSefip for storage.
' fGeraReg32T fills the TD_Sefip432 fields for one worker from the dsetrmo or dsetrml recordset
' and joins them into Reg32Tx. fGeraReg90 writes a trailer made only of constants. Both split the
' text into Parte1 and Parte2, call Salva, and return -1 on failure. fGetCodRetAfast maps a leave
' code to its return code.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when it writes a record or skips on purpose, and -1 when Salva reports failure or
    ''' the error handler does not resume. It relies on form state set earlier: CategTrab, the open
    ''' recordsets and sfp32CodMov, sfp32DtMov and sfp32IdRecFGTS.
    ''' </summary>
    Private Function fGeraReg32T() As Short
        On Error GoTo Err_Renamed
        ' When the checkbox is ticked the function leaves at once, writes nothing and keeps the
        ' default return value 0.
        If chkRec13Sal.Value = 1 Then
            Exit Function
        End If
        Dim Ret As Short
        ' Categories outside this list fall through to the final Exit Function, so no record is
        ' written and the result is 0.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21" 'RND
                ' Every field is blanked to its fixed width first, so a field left unset below
                ' still has the right length.
                TD_Sefip432.sfp32TpReg.Value = "32" 'Registro (32)
                TD_Sefip432.sfp32TpInscr.Value = Space(1)
                TD_Sefip432.sfp32NrInscr.Value = Space(14)
                TD_Sefip432.sfp32TpInscrTom.Value = Space(1)
                TD_Sefip432.sfp32NrInscrTom.Value = Space(14)
                TD_Sefip432.sfp32NrFun.Value = Space(11)
                TD_Sefip432.sfp32DtAdm.Value = Space(8)
                TD_Sefip432.sfp32CatTrab.Value = Space(2)
                TD_Sefip432.sfp32NoFun.Value = Space(70)
                TD_Sefip432.sfp32Fill2.Value = Space(225)
                TD_Sefip432.sfp32FinalLin.Value = "*" 'Fim de Linha

                TD_Sefip432.sfp32TpReg.Value = "32" 'Registro (32)
                ' The first process-type option takes the employer inscription type, and any other
                ' option takes the branch type.
                If opTpProc(0).Value = True Then
                    TD_Sefip432.sfp32TpInscr.Value = tipo_inscr 'Tipo de Inscricao Empregador
                Else
                    TD_Sefip432.sfp32TpInscr.Value = tipoFilial 'Tipo de Inscricao Empregador
                End If
                ' Left-pads with zeros and keeps the rightmost 14 characters, so "12345" becomes
                ' "00000000012345".
                TD_Sefip432.sfp32NrInscr.Value = VB.Right("00000000000000" & inscr_empr, 14)
                If RecTomador Then
                    TD_Sefip432.sfp32TpInscrTom.Value = "" & dsetrmo.Fields("rmtTpInscrTom").Value 'Tipo de Inscricao do Tomador
                    TD_Sefip432.sfp32NrInscrTom.Value = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
                Else
                    TD_Sefip432.sfp32TpInscrTom.Value = Space(1) 'Tipo de Inscricao do Tomador
                    TD_Sefip432.sfp32NrInscrTom.Value = Space(14)
                End If

                ' vrDespr_hre = 1 reads PIS and admission date from dsetrmo. Any other value reads
                ' them from dsetrml.
                If vrDespr_hre = 1 Then
                    TD_Sefip432.sfp32NrFun.Value = Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
                    Select Case Trim(CategTrab)
                        ' Category "02" passes the outer list but is missing here, so its
                        ' admission date stays as eight spaces.
                        Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21" 'RND
                            dd = Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                            mm = Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                            aa = CStr(Year(dsetrmo.Fields("pfuDtInicioContrato").Value))

                            ' Day and month are zero-padded, so 5 March 2020 becomes "05032020".
                            TD_Sefip432.sfp32DtAdm.Value = dd & mm & aa
                        Case Else
                            TD_Sefip432.sfp32DtAdm.Value = Space(8)
                    End Select
                Else
                    TD_Sefip432.sfp32NrFun.Value = Format6(dsetrml.Fields("rmlPIS").Value, "@@@@@@@@@@@", 0, 0)

                    Select Case Trim(CategTrab)
                        Case "01", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21" 'RND
                            dd = Format6(Day(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                            mm = Format6(Month(dsetrml.Fields("rmlDtAdmissao").Value), "0#", 0, 0)
                            aa = CStr(Year(dsetrml.Fields("rmlDtAdmissao").Value))

                            TD_Sefip432.sfp32DtAdm.Value = dd & mm & aa
                        Case Else
                            TD_Sefip432.sfp32DtAdm.Value = Space(8)
                    End Select
                End If


                TD_Sefip432.sfp32CatTrab.Value = CategTrab
                If vrDespr_hre = 1 Then
                    TD_Sefip432.sfp32NoFun.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value) 'Nome do Trabalhador
                Else
                    TD_Sefip432.sfp32NoFun.Value = fElimMaiEsp("" & dsetrml.Fields("rmlNomeColab").Value) 'Nome do Trabalhador
                End If
                TD_Sefip432.sfp32Fill2.Value = Space(225)
                'Preenche com blanck
                TD_Sefip432.sfp32FinalLin.Value = "*" 'Fim de Linha

                ' sfp32CodMov is never set in this method, so the test reads the value left by
                ' earlier code. The flag is only ever set to True here, never cleared.
                Select Case Trim(TD_Sefip432.sfp32CodMov.Value)
                    Case "O1", "O2", "R", "Z2", "Z3", "Z4", "P3", "Q1", "Q2", "Z1"
                        IdAfastAcidSM = True
                End Select

                ' The concatenation order fixes the column layout of the record, so fields must
                ' not be reordered.
                Reg32Tx = TD_Sefip432.sfp32TpReg.Value & TD_Sefip432.sfp32TpInscr.Value & TD_Sefip432.sfp32NrInscr.Value
                Reg32Tx &= TD_Sefip432.sfp32TpInscrTom.Value & TD_Sefip432.sfp32NrInscrTom.Value
                Reg32Tx &= TD_Sefip432.sfp32NrFun.Value & TD_Sefip432.sfp32DtAdm.Value
                Reg32Tx &= TD_Sefip432.sfp32CatTrab.Value & TD_Sefip432.sfp32NoFun.Value
                Reg32Tx &= TD_Sefip432.sfp32CodMov.Value
                Reg32Tx &= TD_Sefip432.sfp32DtMov.Value
                Reg32Tx &= TD_Sefip432.sfp32IdRecFGTS.Value
                Reg32Tx &= TD_Sefip432.sfp32Fill2.Value & TD_Sefip432.sfp32FinalLin.Value

                With oSefip
                    .CodEmpresa = sCodEmp
                    .TpEmp = TD_Sefip432.sfp32TpInscr.Value
                    .Inscr = VB.Right("00000000000000" & inscr_empr, 14)
                    If RecTomador Then
                        .TpTom = "" & dsetrmo.Fields("rmtTpInscrTom").Value
                        .InscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
                    Else
                        .TpTom = 0
                        .InscrTom = String6(14, "0")
                    End If
                    .AgrupReg = 3
                    .PisPasep = TD_Sefip432.sfp32NrFun.Value
                    ' Turns ddmmyyyy into yyyymmdd, so "05032020" becomes "20200305". A blank date
                    ' gives eight spaces.
                    .Admissao = VB.Right(TD_Sefip432.sfp32DtAdm.Value, 4) & VB.Mid(TD_Sefip432.sfp32DtAdm.Value, 3, 2) & VB.Left(TD_Sefip432.sfp32DtAdm.Value, 2)
                    .CategTrab = TD_Sefip432.sfp32CatTrab.Value
                    .TpReg = "32"
                    ' The counter is increased before Salva, so a failed save still uses up a
                    ' number.
                    NrReg32 += 1
                    .NrReg = CStr(NrReg32)

                    ' The first 250 characters go to Parte1 and characters 251 to 360 go to
                    ' Parte2.
                    .Parte1 = VB.Left(Reg32Tx, 250)
                    .Parte2 = Mid(Reg32Tx, 251, 110)
                    .Salva()
                    ' A true Retorno is sent to the error routine with the worker's external
                    ' registration for context, then the function returns -1.
                    If .Retorno Then
                        Ret = CR77Lib.oErr.CR_TrataErros((Err.Number), ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
                        fGeraReg32T = -1
                        Exit Function
                    End If
                End With
                Exit Function
        End Select
        Exit Function

' CR_TrataErros picks the recovery. CR_RESUME retries the failing line, CR_RESUME_NEXT carries on
' after it, and any other answer returns -1.
Err_Renamed:
        Ret = CR77Lib.oErr.CR_TrataErros((Err.Number), ErrorToString(), 0, "Sefip-Reg32T - Matr: " & dsetrmo.Fields("pesMatrExterna").Value)
        Select Case Ret
            Case CR77Lib.TipoReticencia.CR_RESUME
                Resume
            Case CR77Lib.TipoReticencia.CR_RESUME_NEXT
                Resume Next
        End Select
        fGeraReg32T = -1
    End Function
    ''' <summary>
    ''' Writes the type-90 trailer record. Its text holds only constants, and its oSefip keys are
    ''' zeros, TpEmp 9 and NrReg "0". The return codes and error handling work the same way as in
    ''' fGeraReg32T.
    ''' </summary>
    Private Function fGeraReg90() As Short
        On Error GoTo Err_Renamed
        Dim Ret As Short

        TD_Sefip490.sfp90TpReg.Value = "90" 'Registro (90)
        ' The record is 2 + 51 + 306 + 1 = 360 characters long.
        TD_Sefip490.sfp90MarcaFin.Value = String6(51, "9")
        TD_Sefip490.sfp90Fill2.Value = Space(306)
        TD_Sefip490.sfp90FinalLin.Value = "*" 'Fim de Linha

        Reg90Tx = TD_Sefip490.sfp90TpReg.Value & TD_Sefip490.sfp90MarcaFin.Value & TD_Sefip490.sfp90Fill2.Value
        Reg90Tx &= TD_Sefip490.sfp90FinalLin.Value
        With oSefip
            .CodEmpresa = sCodEmp
            .TpEmp = 9
            .Inscr = String6(14, "0")
            .TpTom = 0
            .InscrTom = String6(14, "0")
            .AgrupReg = 0
            .PisPasep = String6(11, "0")
            .Admissao = String6(10, "0")
            .CategTrab = "00"
            .TpReg = "90"
            .NrReg = "0"
            ' Since the record is 360 characters, Parte1 gets exactly 250 and Parte2 exactly 110,
            ' with nothing cut off.
            .Parte1 = VB.Left(Reg90Tx, 250)
            .Parte2 = Mid(Reg90Tx, 251, 110)
            .Salva()
            If .Retorno Then
                Ret = CR77Lib.oErr.CR_TrataErros((Err.Number), ErrorToString(), 0, "Geração Sefip - Reg90")
                fGeraReg90 = -1
                Exit Function
            End If
        End With
        Exit Function

Err_Renamed:
        Ret = CR77Lib.oErr.CR_TrataErros((Err.Number), ErrorToString(), 0, "Geração Sefip - Reg90")
        Select Case Ret
            Case CR77Lib.TipoReticencia.CR_RESUME
                Resume
            Case CR77Lib.TipoReticencia.CR_RESUME_NEXT
                Resume Next
        End Select
        fGeraReg90 = -1
    End Function

    ''' <summary>
    ''' Q1, Q2 and Q3 map to Z1, O1 maps to Z2, O2 to Z3 and R to Z4, while P1, P2, W, Y and X map
    ''' to Z5. Matching is by exact string, and any other code leaves the result unassigned, so the
    ''' function returns Nothing.
    ''' </summary>
    Private Function fGetCodRetAfast(ByVal pCodAfast As String) As String
        If pCodAfast = "Q1" Then 'Licença para acomp familiar.
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "Q2" Then 'Licença para amamentação
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "Q3" Then 'Licença para repousar 2 horas
            fGetCodRetAfast = "Z1"
        ElseIf pCodAfast = "O1" Then 'Afast acid sem suspend do cont trab  - Não Acidentados laboral
            fGetCodRetAfast = "Z2"
        ElseIf pCodAfast = "O2" Then 'Afast acid c/ suspend do cont trab   - Não Acidentados laboral
            fGetCodRetAfast = "Z3"
        ElseIf pCodAfast = "R" Then 'Afast por adoção
            fGetCodRetAfast = "Z4"
        ElseIf pCodAfast = "P1" Then 'Afast doença sem suspend do cont trab
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "P2" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "W" Then 'Serviço Militar
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "Y" Then
            fGetCodRetAfast = "Z5"
        ElseIf pCodAfast = "X" Then
            fGetCodRetAfast = "Z5"
        End If
    End Function

End Class
