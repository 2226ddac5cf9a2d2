' Generates the SEFIP 13I change records for the current worker and then writes that worker's
' history row. It compares the worker's current data in dsetrmo and dsetpff with the last history
' values in dsetrml. For each field that differs, it sets a change code and new content on
' TD_Sefip413, logs the occurrence through fGravaOccor(3), then calls fGeraReg13T. After the
' comparisons, oRmgLog is filled from the current data and saved. All recordsets must already be
' positioned on the same worker, and the function returns 0 on success or skip and -1 on any
' failure.
Imports ADODB

Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ' Datasets de trabalho 


    'Endereço

    'Controles úteis


    Private Function fGeraReg13I() As Short
        ' Any runtime error jumps to TrataErro, where the user's choice decides between retrying,
        ' ignoring or failing.
        On Error GoTo TrataErro
        'Função responsável pela geração dos registros 13I - GFIP Sefip
        Dim sEnderLograd As String = ""
        Dim sCodCargo As String = ""
        Dim sCodCBO As String = ""
        Dim sCBOH As String = ""

        ' contSens is zeroed before the early exits, so it is reset even when nothing is
        ' generated.
        contSens = 0
        ' When this box is checked, the function writes neither change records nor history and
        ' still returns 0.
        If chkRec13Sal.Value = 1 Then
            fGeraReg13I = 0
            Exit Function
        End If

        'Verifica a categoria do trabalhador para inserir os dados pertinentes
        Select Case Trim(CategTrab)
            ' Workers in categories 11 to 26 leave here, also without a history row; every other
            ' category reaches GravaReg13I.
            Case "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26"
                fGeraReg13I = 0
                Exit Function
            Case Else
                ' dsetpff may have no row for the worker, in which case the cargo code falls back
                ' to 0, stored in the String as "0".
                If Not dsetpff.EOF Then
                    If Not IsDBNull(dsetpff.Fields("pffCodCargo").Value) Then
                        sCodCargo = dsetpff.Fields("pffCodCargo").Value
                    Else
                        sCodCargo = 0
                    End If
                Else
                    sCodCargo = 0
                End If
                ' This CBO is used both in the 427 comparison below and as the CodCBO written to
                ' history.
                sCodCBO = oModObj.CR_f76GetCodCBO(sCodEmp, sCodCargo, "0")

                'Verifica se devem ser geradas as alterações do funcionário
                If chkGrAlt.Value = 0 Then
                    ' With the changes box unchecked, all comparisons are skipped but the history
                    ' row is still written.
                    GoTo GravaReg13I
                End If

                ' vrDespr_hre = 1 has the same effect: no change records, but history is updated.
                If vrDespr_hre = 1 Then
                    GoTo GravaReg13I
                End If

                'alteração 403 - nro. carteira trabalho
                If Trim("" & dsetrmo.Fields("pfiCTPSNumero").Value) <> Trim("" & dsetrml.Fields("rmlCTPSNumero").Value) _
                    Or Trim("" & dsetrmo.Fields("pfiCTPSSerie").Value) <> Trim("" & dsetrml.Fields("rmlCTPSSerie").Value) Then
                    ' Each change block follows this pattern: set the code and content, set the
                    ' occurrence text, log it, then generate 13T. A -1 from either call aborts
                    ' before history is saved. Later blocks overwrite these fields, so both calls
                    ' must stay inside their own block.
                    TD_Sefip413.sfp13CdAlt.Value = "403"
                    ' The number is left-padded to 7 characters and the series to 5. For example,
                    ' number "1234" and series "12" give "0001234" & "00012" = "000123400012".
                    TD_Sefip413.sfp13NvCon.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7) & Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
                    vrOcorrencia = "Alteração nro./série cart. trabalho"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'alteração 404 - nome do trabalhador
                If oLib.CR_fEliminaAcentos(Trim("" & dsetrmo.Fields("pesNomeExtenso").Value), True) <> Trim("" & dsetrml.Fields("rmlNomeColab").Value) Then
                    TD_Sefip413.sfp13CdAlt.Value = "404"
                    TD_Sefip413.sfp13NvCon.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
                    vrOcorrencia = "Alteração do nome do colaborador"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'alteração 405 - número do PIS
                If Trim("" & dsetrmo.Fields("pfiPISNumeroDigito").Value) <> Trim("" & dsetrml.Fields("rmlPIS").Value) Then
                    TD_Sefip413.sfp13CdAlt.Value = "405"
                    ' The PIS is formatted to eleven character positions with the "@"
                    ' placeholders.
                    TD_Sefip413.sfp13NvCon.Value = VBLibrary.VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
                    vrOcorrencia = "Alteração do código do PIS"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'alteração 406 - número na relação dos trabalhadores no estabelecimento
                If Not dsetpff.EOF Then
                    If Not IsDBNull(dsetpff.Fields("pffNroRegistro").Value) Then
                        If Trim("" & dsetpff.Fields("pffNroRegistro").Value) <> Trim("" & dsetrml.Fields("rmlNroRegistro").Value) Then
                            TD_Sefip413.sfp13CdAlt.Value = "406"
                            TD_Sefip413.sfp13NvCon.Value = VBLibrary.VB6Methods.Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
                            vrOcorrencia = "Alteração do nro. do registro do colaborador"
                            If fGravaOccor(3) = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            If fGeraReg13T() = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If
                    End If
                End If


                'alteração 408 - data de admissão
                If Trim("" & dsetrmo.Fields("pfuDtInicioContrato").Value) <> Trim("" & dsetrml.Fields("rmlDtAdmissao").Value) Then
                    TD_Sefip413.sfp13CdAlt.Value = "408"
                    ' New content is ddmmyyyy, so 5 March 2021 gives "05" & "03" & "2021" =
                    ' "05032021".
                    dd = VBLibrary.VB6Methods.Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "00", 0, 0)
                    mm = VBLibrary.VB6Methods.Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "00", 0, 0)
                    aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
                    TD_Sefip413.sfp13NvCon.Value = dd & mm & aa
                    vrOcorrencia = "Alteração da data de admissão"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'verifica o código CBO
                sCBOH = IIf(IsDBNull(dsetrml.Fields("rmlCodCBO").Value) = True, "", dsetrml.Fields("rmlCodCBO").Value)

                If Trim(sCodCBO) <> Trim(sCBOH) Then
                    TD_Sefip413.sfp13CdAlt.Value = "427"
                    ' The content is "0" plus the first four characters of the trimmed CBO, so
                    ' "123456" gives "01234".
                    TD_Sefip413.sfp13NvCon.Value = "0" & Strings.Left(Trim(sCodCBO), 4)
                    vrOcorrencia = "Alteração do Cód. CBO"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

                'alteração 428 - data de nascimento
                If Trim("" & dsetrmo.Fields("pfiDataNascim").Value) <> Trim("" & dsetrml.Fields("rmlDtNascim").Value) Then
                    TD_Sefip413.sfp13CdAlt.Value = "428"
                    ' "0#" also yields two digits, so the birth date is built the same ddmmyyyy
                    ' way as the admission date.
                    dd = VBLibrary.VB6Methods.Format6(Day(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
                    mm = VBLibrary.VB6Methods.Format6(Month(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
                    aa = Year(dsetrmo.Fields("pfiDataNascim").Value)
                    TD_Sefip413.sfp13NvCon.Value = dd & mm & aa
                    vrOcorrencia = "Alteração da data de nascimento"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                    If fGeraReg13T() = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                End If

            End Select

' Reached by falling through the comparisons or through either GoTo skip, so history is written in
' all three paths.
GravaReg13I:

            'Gravando os dados atualizados no histórico
            With oRmgLog
                .CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
                ' The history row is tied to the competence llCompetencia. The fields below hold
                ' the same current values that were compared above.
                .DataCompet = llCompetencia
                .CTPSNumero = "" & dsetrmo.Fields("pfiCTPSNumero").Value
                .CTPSSerie = "" & dsetrmo.Fields("pfiCTPSSerie").Value
                .NomeColab = oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesNomeExtenso").Value, True)
                .PIS = "" & dsetrmo.Fields("pfiPISNumeroDigito").Value
                ' The register and FGTS option date come from dsetpff and become "" when it has no
                ' row or the value is null.
                If Not dsetpff.EOF Then
                    If IsDBNull(dsetpff.Fields("pffNroRegistro").Value) Then
                        .NroRegistro = ""
                    Else
                        .NroRegistro = dsetpff.Fields("pffNroRegistro").Value
                    End If
                Else
                    .NroRegistro = ""
                End If
                .DtAdmissao = "" & dsetrmo.Fields("pfuDtInicioContrato").Value
                If Not dsetpff.EOF Then
                    If IsDBNull(dsetpff.Fields("pffFGTSDtOpcao").Value) Then
                        .DtOpcao = ""
                    Else
                        .DtOpcao = dsetpff.Fields("pffFGTSDtOpcao").Value
                    End If
                Else
                    .DtOpcao = ""
                End If
                .DtNascim = "" & dsetrmo.Fields("pfiDataNascim").Value
                .UnidTrab = "" & dsetrmo.Fields("pfuCodLotacao").Value
                .CPF = "" & dsetrmo.Fields("pfiCPFNumeroDigito").Value

                ' The address joins the street-type description from CR_fGetCodPteCarac, street,
                ' number and complement with single spaces, then strips accents.
                sEnderLograd = oLib.CR_fEliminaAcentos(oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetrmo.Fields("PESESEndTpLogradouro").Value, 0) & " " _
                                                        & dsetrmo.Fields("pesEndRua").Value & " " _
                                                        & dsetrmo.Fields("pesEndNumero").Value & " " _
                                                        & dsetrmo.Fields("pesEndComplem").Value, True)

                ' Addresses longer than 50 characters are cut to 50, and an occurrence is logged.
                ' A failure to log aborts before history is saved.
                If VBLibrary.VB6Methods.Len6(sEnderLograd) > 50 Then
                    .EndLograd = Strings.Left(sEnderLograd, 50)
                    vrOcorrencia = "Ender. (rua + nro. + complem.) excede 48 posições"
                    If fGravaOccor(3) = -1 Then
                        fGeraReg13I = -1
                        Exit Function
                    End If
                Else
                    .EndLograd = sEnderLograd
                End If
                .EndBairro = oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndBairro").Value, True) & ""
                .EndCidade = oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndCidade").Value, True) & ""
                .EndEstado = "" & dsetrmo.Fields("pesEndEstado").Value
                .EndCEP = "" & dsetrmo.Fields("pesEndCEP").Value
                'Código CBO (Classificação Brasileira de Ocupações)
                .CodCBO = sCodCBO & ""
                ' A true Retorno after Salva means the save failed; the error is reported and the
                ' result is forced to -1 whatever CR_TrataErros returns.
                .Salva()
                If .Retorno Then
                    fGeraReg13I = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
                    fGeraReg13I = -1
                    Exit Function
                End If
            End With

            ' Reached only after a successful save.
            fGeraReg13I = 0

Saida:
            Exit Function
TrataErro:
            ' Retry re-executes the failing statement and Ignore continues with the next one. Any
            ' other answer returns -1 through Saida.
            Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
                Case vbRetry
                    Resume
                Case vbIgnore
                    Resume Next
            End Select
            fGeraReg13I = -1
            Resume Saida
    End Function

End Class
