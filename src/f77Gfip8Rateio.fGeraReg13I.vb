' Builds the per-worker alteration records for the SEFIP export and refreshes the remuneration log
' for that worker. fGeraReg13I compares the current person and contract rows of dsetrmo and
' dsetpff with the previously logged row of dsetrml. When alteration output is enabled, each
' differing field fills TD_Sefip413 with a change code and its new content, records an occurrence
' through fGravaOccor and writes a record through fGeraReg13T. After the checks, the current
' values are copied into oRmgLog and saved, so later runs compare against them. It returns 0 on
' success or on a skip, and -1 on any failure.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form

    ' Campo: oRmgLog - Objeto utilizado para carga de dados no arquivo .dbRemuneLog


    '=====================================


    'Dimensionando variáveis

    Private Function fGeraReg13I() As Short

        ' CodCargo is a String, so the numeric 0 assigned below becomes "0" under Option Strict
        ' Off before it reaches the CBO lookup.
        Dim CodCargo As String
        Dim sCodCBOlml As String
        ' Despite its name, giRetCBO holds the status of every helper call; -1 from any of them
        ' makes the function return -1 at once.
        Dim giRetCBO As Short
        Dim sCodCBO As String
        Dim sRua As String

        ' TRATAMENTO DOS ERROS
        On Error GoTo Trata_Erro

        ' Reset on every call, before any of the early returns.
        contSens = 0

        ' Ajuste para quando usuario selecionou o campo "Somente Receita 13o.Salário"
        If Me.chkRec13Sal.Value = 1 Then
            ' With only the 13th-salary revenue selected, no record or log entry is produced and
            ' the call counts as a success.
            fGeraReg13I = 0
        Else

            ' CategTrab is trimmed, so a padded code such as " 13" still matches the skip list.
            Select Case Trim(CategTrab)

                Case "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26"
                    ' Workers in categories 11 to 26 are skipped with success; nothing is compared
                    ' or logged for them.
                    fGeraReg13I = 0


                Case Else


                    ' When the contract recordset has no current row, or its job code is null, job
                    ' code "0" is used for the CBO lookup.
                    If Not dsetpff.EOF Then
                        If Not IsDBNull(dsetpff.Fields("pffCodCargo").Value) Then
                            CodCargo = dsetpff.Fields("pffCodCargo").Value
                        Else
                            CodCargo = 0
                        End If
                    Else
                        CodCargo = 0
                    End If

                    ' The lookup runs before the alteration checks because both the 427 comparison
                    ' and the log's CodCBO use it, even when alteration output is off.
                    sCodCBO = CR77Lib.oModObj.CR_f76GetCodCBO(sCodEmp, CodCargo, "0")

                    ' With alteration output unchecked, the empty branch falls straight through to
                    ' Grava13, so the log is still refreshed.
                    If chkGrAlt.Value = 0 Then

                    Else
                        ' When vrDespr_hre is 1, every comparison is bypassed and only the log is
                        ' updated.
                        If vrDespr_hre = 1 Then GoTo Grava13

                        ' Alteração do número da CTPS
                        If Trim("" & dsetrmo.Fields("pfiCTPSNumero").Value) <> Trim("" & dsetrml.Fields("rmlCTPSNumero").Value) Or Trim("" & dsetrmo.Fields("pfiCTPSSerie").Value) <> Trim("" & dsetrml.Fields("rmlCTPSSerie").Value) Then
                            ' Fields are read as "" & value, so a null compares as an empty
                            ' string. A change in either the number or the series yields a single
                            ' 403 record.
                            TD_Sefip413.sfp13CdAlt.Value = "403"
                            ' For example, number 1234 and series 12 give "0001234" & "00012" =
                            ' "000123400012".
                            TD_Sefip413.sfp13NvCon.Value = Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSNumero").Value, 7) & Strings.Right("0000000" & dsetrmo.Fields("pfiCTPSSerie").Value, 5)
                            vrOcorrencia = "Alteração nro./série cart. trabalho"
                            ' The occurrence is recorded before the record is written. If either
                            ' step fails, the function returns -1 and the log is not saved.
                            giRetCBO = fGravaOccor(3)
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            ' The record must be written inside each block, because the next
                            ' differing field overwrites sfp13CdAlt and sfp13NvCon; each
                            ' difference produces its own record.
                            giRetCBO = fGeraReg13T()
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If

                        ' Alteração do nome do colaborador
                        If CR77Lib.oLib.CR_fEliminaAcentos(Trim("" & dsetrmo.Fields("pesNomeExtenso").Value), True) <> Trim("" & dsetrml.Fields("rmlNomeColab").Value) Then
                            ' The current name is stripped of accents before the comparison
                            ' because the log stores NomeColab in that form, so an unchanged
                            ' accented name does not reappear as a change.
                            TD_Sefip413.sfp13CdAlt.Value = "404"
                            ' The written name goes through fElimMaiEsp rather than the accent
                            ' stripping used for the comparison.
                            TD_Sefip413.sfp13NvCon.Value = fElimMaiEsp("" & dsetrmo.Fields("pesNomeExtenso").Value)
                            vrOcorrencia = "Alteração do nome do colaborador"
                            giRetCBO = fGravaOccor(3)
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            giRetCBO = fGeraReg13T()
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If

                        ' Alteração do Código PIS
                        If Trim("" & dsetrmo.Fields("pfiPISNumeroDigito").Value) <> Trim("" & dsetrml.Fields("rmlPIS").Value) Then
                            TD_Sefip413.sfp13CdAlt.Value = "405"
                            ' The PIS is written through an 11-position "@" mask.
                            TD_Sefip413.sfp13NvCon.Value = VBLibrary.VB6Methods.Format6(dsetrmo.Fields("pfiPISNumeroDigito").Value, "@@@@@@@@@@@", 0, 0)
                            vrOcorrencia = "Alteração do código do PIS"
                            giRetCBO = fGravaOccor(3)
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            giRetCBO = fGeraReg13T()
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If

                        ' Alteração do Número de Registro do Colaborador
                        If Not dsetpff.EOF Then
                            ' The check runs only when a contract row exists and its registration
                            ' number is not null; a null current value never produces a 406
                            ' record, whatever the log holds.
                            If Not IsDBNull(dsetpff.Fields("pffNroRegistro").Value) Then

                                If Trim("" & dsetpff.Fields("pffNroRegistro").Value) <> Trim("" & dsetrml.Fields("rmlNroRegistro").Value) Then
                                    TD_Sefip413.sfp13CdAlt.Value = "406"
                                    TD_Sefip413.sfp13NvCon.Value = VBLibrary.VB6Methods.Format6(dsetpff.Fields("pffNroRegistro").Value, "@@@@@@@@@@@", 0, 0)
                                    vrOcorrencia = "Alteração do nro. do registro do colaborador"
                                    giRetCBO = fGravaOccor(3)
                                    If giRetCBO = -1 Then
                                        fGeraReg13I = -1
                                        Exit Function
                                    End If
                                    giRetCBO = fGeraReg13T()
                                    If giRetCBO = -1 Then
                                        fGeraReg13I = -1
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If

                        ' Alteração da Data de Admissão
                        If Trim("" & dsetrmo.Fields("pfuDtInicioContrato").Value) <> Trim("" & dsetrml.Fields("rmlDtAdmissao").Value) Then
                            TD_Sefip413.sfp13CdAlt.Value = "408"

                            ' dd, mm and aa are form-level values shared with other code. A value
                            ' that cannot be converted to a date makes Day raise an error, which
                            ' goes to Trata_Erro.
                            dd = VBLibrary.VB6Methods.Format6(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                            mm = VBLibrary.VB6Methods.Format6(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                            aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)

                            ' Builds ddmmyyyy: an admission on 5 March 1990 gives "05" & "03" &
                            ' "1990" = "05031990".
                            TD_Sefip413.sfp13NvCon.Value = dd & mm & aa
                            vrOcorrencia = "Alteração da data de admissão"
                            giRetCBO = fGravaOccor(3)
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            giRetCBO = fGeraReg13T()
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If

                        ' Alteração do Código CBO
                        sCodCBOlml = If(IsDBNull(dsetrml.Fields("rmlCodCBO").Value), "", dsetrml.Fields("rmlCodCBO").Value)
                        ' A null logged CBO becomes "". The full trimmed codes are compared, not
                        ' the shortened form that is written.
                        If Trim(sCodCBO) <> Trim(sCodCBOlml) Then
                            TD_Sefip413.sfp13CdAlt.Value = "427"
                            ' Only the first four characters are sent, prefixed with "0", so
                            ' "252105" becomes "02521".
                            TD_Sefip413.sfp13NvCon.Value = "0" & Strings.Left(Trim(sCodCBO), 4)
                            vrOcorrencia = "Alteração do Cód. CBO"
                            giRetCBO = fGravaOccor(3)
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            giRetCBO = fGeraReg13T()
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        End If

                        ' 428 - Alteração da DataNascim (UPDOLD)
                        '---------------------------------------------
                        ' Data do nascimento do empregado
                        If Trim("" & dsetrmo.Fields("pfiDataNascim").Value) <> Trim("" & dsetrml.Fields("rmlDtNascim").Value) Then

                            ' The new content uses the same ddmmyyyy construction as the admission
                            ' date.
                            TD_Sefip413.sfp13CdAlt.Value = "428"

                            dd = VBLibrary.VB6Methods.Format6(Day(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
                            mm = VBLibrary.VB6Methods.Format6(Month(dsetrmo.Fields("pfiDataNascim").Value), "0#", 0, 0)
                            aa = Year(dsetrmo.Fields("pfiDataNascim").Value)

                            TD_Sefip413.sfp13NvCon.Value = dd & mm & aa
                            vrOcorrencia = "Alteração da data de nascimento"
                            giRetCBO = fGravaOccor(3)

                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                            giRetCBO = fGeraReg13T()

                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If

                        End If

                    End If
                    ' THTML : BLL
Grava13:            ' Antes de gravar o registro 13I, vamos alimentar o objeto oRemagLog
                    ' Reached on every path of the Case Else branch: after the comparisons, with
                    ' alteration output off, or through the jump when vrDespr_hre is 1.
                    With oRmgLog

                        .CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
                        .DataCompet = llCompetencia
                        .CTPSNumero = "" & dsetrmo.Fields("pfiCTPSNumero").Value
                        .CTPSSerie = "" & dsetrmo.Fields("pfiCTPSSerie").Value
                        ' Stored in the same accent-stripped form that the 404 comparison expects
                        ' on the next run.
                        .NomeColab = CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesNomeExtenso").Value, True)
                        .PIS = "" & dsetrmo.Fields("pfiPISNumeroDigito").Value
                        ' NroRegistro and DtOpcao fall back to "" when the contract recordset has
                        ' no current row or the field is null.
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

                        ' OBSERVAÇÕES IMPORTANTES: abaixo está sendo incluido a rua, numero e o complemento no endereço de lograd.
                        '                         esta montagem foi feita porque estes dados estavam vindo em um novo campo e esta
                        '                         versão do sistema não possuia este campo, apenas os campos rua, numero e complem.
                        sRua = CR77Lib.oLib.CR_fEliminaAcentos(CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetrmo.Fields("PESESEndTpLogradouro").Value, 0) & " " & dsetrmo.Fields("pesEndRua").Value & " " & dsetrmo.Fields("pesEndNumero").Value & " " & dsetrmo.Fields("pesEndComplem").Value, True)
                        ' The address joins the TPLOGRAD description, street, number and
                        ' complement, with accents removed. Above 50 characters it is cut to the
                        ' first 50 and an occurrence is recorded; for example, a 62-character
                        ' address keeps positions 1 to 50.
                        If VBLibrary.VB6Methods.Len6(sRua) > 50 Then
                            .EndLograd = Strings.Left(sRua, 50)
                            vrOcorrencia = "Ender. (rua + nro. + complem.) excede 48 posições"
                            giRetCBO = fGravaOccor(3)
                            ' A failure to record this occurrence returns -1 before Salva runs, so
                            ' the log is not updated.
                            If giRetCBO = -1 Then
                                fGeraReg13I = -1
                                Exit Function
                            End If
                        Else
                            .EndLograd = sRua
                        End If
                        ' FIM DE OBSERVAÇÕES IMPORTANTES

                        .EndBairro = "" & CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndBairro").Value, True)
                        .EndCidade = "" & CR77Lib.oLib.CR_fEliminaAcentos("" & dsetrmo.Fields("pesEndCidade").Value, True)
                        .EndEstado = "" & dsetrmo.Fields("pesEndEstado").Value
                        .EndCEP = "" & dsetrmo.Fields("pesEndCEP").Value
                        ' The log keeps the full code returned by the lookup, not the
                        ' five-character form written for a 427 change.
                        .CodCBO = "" & sCodCBO

                        ' Salva signals failure by leaving Retorno True. In that case the error is
                        ' passed to CR_TrataErros and -1 is returned; otherwise the function
                        ' returns 0.
                        .Salva()
                        If .Retorno Then
                            giRetCBO = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
                            fGeraReg13I = -1
                        Else
                            fGeraReg13I = 0
                        End If
                    End With

            End Select

        End If

' Normal exit label; the error handler also resumes here once it has set -1.
Sai_Funcao:
        Exit Function

Trata_Erro:
        ' TRATAMENTO DOS ERROS
        giRetCBO = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg.13I")
        ' CR_TrataErros decides the recovery. A result of 4 retries the failing statement, 5
        ' continues with the statement after it, and any other value returns -1.
        Select Case giRetCBO
            Case 4 : Resume
            Case 5 : Resume Next
        End Select
        ' Reached for every result other than 4 or 5.
        fGeraReg13I = -1
        Resume Sai_Funcao

    End Function

End Class
