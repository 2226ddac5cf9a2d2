' Builds the fixed-width, 240-character "C" record for the worker row current in dsetcgo and emits
' at most two of them per call: first an admission or transfer-in record, then a termination or
' transfer-out record. Which records are built depends on HIST_MOVIMENTACAO queries, on the row's
' contract, rescission and CAGED fields, and on the form's option buttons and period bounds. The
' form fields in TD_Caged40_CPortExmToxic hold the record being built, which is then joined into
' RegCTx, mirrored into oCagEsp and written by fGravaCAGED. Each path pushes a resume code on a
' local stack before jumping to MontaRegC, and the pop at the end sends control back to where it
' should continue. Form-level counters (vrTot*, vrNrSeq) are updated along the way.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods

Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when the worker is skipped or its records were built, and -1 when logging an
    ''' occurrence, saving a record or the error handler fails. The caller must position dsetcgo on
    ''' the worker first, because every field is read from that row.
    ''' </summary>
    Private Function fGeraRegC() As Short
        'Lay-out de Registro-C:
        '-----------------------------------------------------------------------------------------------------------------------------------------
        '|Campo | Descrição                        |DE  |PA  |Tam |Tipo         |Observações por Campo                                            |
        '|------|----------------------------------|----|----|----|-------------|-----------------------------------------------------------------|
        '|C001  |TIPO DE REGISTRO                  |001 |001 |001 |N            |CONSTANTE IGUAL A "C"                                            |
        '|C002  |TIPO DE IDENTIFICAÇÃO DO EMPREGADOR|002 |002 |001 |N            |1 - CNPJ, 2- CPF, 3 - CAEPF                                      |
        '|C003  |CNPJ/CPF/CAEPF                    |003 |016 |014 |N            |DEVE SER COMPLETADO COM ZEROS À ESQUERDA                         |
        '|C004  |NÚMERO SEQÜENCIAL                 |017 |021 |005 |N            |DEVE SER COMPLETADO COM ZEROS À ESQUERDA                         |
        '|C005  |PIS/PASEP                         |022 |032 |011 |N            |DEVE SER COMPLETADO COM ZEROS À ESQUERDA                         |
        '|C006  |SEXO                              |033 |033 |001 |N            |1 - MASCULINO, 2 - FEMININO                                      |
        '|C007  |DATA DE NASCIMENTO                |034 |041 |008 |N            |FORMATO DDMMAAAA                                                 |
        '|C008  |GRAU DE INSTRUÇÃO                 |042 |043 |002 |N            |Verificar Tabela XVII - RAIS                                     |
        '|C009  |FILLER                            |044 |047 |004 |AN           |CONSTANTE IGUAL A "ESPAÇO"                                       |
        '|C010  |REMUNERAÇÃO                       |048 |055 |008 |N            |FORMATO: 000000.00                                               |
        '|C011  |HORAS TRABALHADAS/SEMANA          |056 |057 |002 |N            |SE < 10 COMPLETAR COM ZERO À ESQUERDA                            |
        '|C012  |DATA DE ADMISSÃO                  |058 |065 |008 |N            |FORMATO DDMMAAAA                                                 |
        '|C013  |TIPO DE MOVIMENTAÇÃO              |066 |067 |002 |N            |Tabela VIII - CAGED                                              |
        '|C014  |DIA DE DEMISSÃO                   |068 |069 |002 |N            |EXISTINDO MOVIMENTAÇÃO IGUAL A 31 OU 80                          |
        '|C015  |NOME DO TRABALHADOR               |070 |109 |040 |AN           |EXCLUINDO-SE ACENTOS(MUDA DE BYTES)                              |
        '|C016  |Nº DA CARTEIRA DE TRAB (CTPS)     |110 |117 |008 |AN           |COMPLETAR COM ZEROS À ESQUERDA. SE NÃO HOUVER NÚM. PREENCHER COM |
        '|      |                                  |    |    |    |             |ZEROS NÃO SIGNIFICATIVOS                                         |
        '|C017  |Nº DE SÉRIE DA CTPS               |118 |121 |004 |AN           |verificar acima                                                  |
        '|C018  |FILLER                            |122 |128 |007 |AN           |CONSTANTE IGUAL A "ESPAÇO"                                       |
        '|C019  |RAÇA/COR                          |129 |129 |001 |N            |TABELA XV - RAIS                                                 |
        '|C020  |DEFICIÊNCIA FÍSICA                |130 |130 |001 |N            |1 SE FÍSICA, 2 SE HOUVER OUTRO TIPO                              |
        '|C021  |CBO OCUPAÇÃO                      |131 |136 |006 |N            |COMPLETAR COM ZEROS À ESQUERDA                                   |
        '|C022  |APRENDIZ                          |137 |137 |001 |N            |1 APRENDIZ, 2 NÃO APRENDIZ                                       |
        '|C023  |UF DO NÚMERO DA CARTEIRA DE TRABALH|138 |139 |002 |AN           |AA SIGLA DO ESTADO                                               |
        '|C024  |TIPO DE DEFICIÊNCIA               |140 |140 |001 |N            |SE C020 = 1  * TABELA XVI - RAIS                                |
        '|      |                                  |    |    |    |             |SE C020 = 2  * ZERO                                              |
        '|C025  |CPF                               |141 |151 |011 |N            |DEVE SER COMPLETADO COM ZEROS À ESQUERDA                         |
        '|C026  |CEP                               |152 |159 |008 |N            |DEVE SER COMPLETADO COM ZEROS À ESQUERDA                         |
        '|C027  |CÓDIGO DO EXAME MÉDICO            |160 |176 |017 |AN           |PREENCHIMENTO DA ADMISSÃO E DO DES                               |
        '|C028  |DIA DO EXAME                      |177 |178 |002 |N            |PREENCHIMENTO DA ADMISSÃO E DO DESLIGAMENTO                      |
        '|C029  |MÊS DO EXAME                      |179 |180 |002 |N            |PREENCHIMENTO DA ADMISSÃO E DO DESLIGAMENTO                      |
        '|C030  |ANO DO EXAME                      |181 |184 |004 |N            |PREENCHIMENTO DA ADMISSÃO E DO DESLIGAMENTO                      |
        '|C031  |CNPJ DO LABORATÓRIO               |185 |198 |014 |N            |Preencher da admissão e do Desligamento                          |
        '|C032  |UF DO CRM                         |199 |200 |002 |AN           |Preencher da admissão e do Desligamento                          |
        '|C033  |CRM DO MÉDICO                     |201 |210 |010 |AN           |Preencher da admissão e do Desligamento                          |
        '|C034  |TRAB. EM REG. DE TEMPO PARCIAL    |211 |211 |001 |N            |1 - SIM ou 2 - NÃO                                               |
        '|C035  |TRAB. NO REG. DE TELETRABALHO     |212 |212 |001 |N            |1 - SIM ou 2 - NÃO                                               |
        '|C036  |TRAB. NO REG. DE TRAB. INTERMITENT|213 |213 |001 |N            |1 - SIM ou 2 - NÃO                                               |
        '|C037  |FILLER                            |214 |240 |027 |A            |CONSTANTE IGUAL A "ESPAÇO"                                       |
        '-----------------------------------------------------------------------------------------------------------------------------------------
        Dim regs30c As New Collections.Generic.Stack(Of Integer)

        ' Progress marker only: it is set before risky steps so that Trata_Erro can put the last
        ' reached stage into the error text as "Lc.:". Changing its values does not change the
        ' flow.
        Dim Ok As Short
        Dim iResp As Short
        Dim vrInstrucao As String
        Dim rsEvento As ADODB.Recordset
        ' Holds the latest movement query and is reused by later queries; it is closed before each
        ' reuse and again in finaliza.
        Dim rsCAGED As ADODB.Recordset
        ' Kept as a string because it is filled from several sources (contract start or movement
        ' date) and converted with CDate only when the record is assembled.
        Dim DtAdmissao As String
        Dim vrCodRais As String
        ' Holds a year-month key such as 202403, built by string concatenation and compared
        ' against llCompetencia.
        Dim vrCompetAdm As Integer
        Dim vrCompetResc As Integer

        Dim oCag As oCagedEsp

        ' Every runtime error jumps to Trata_Erro, including the deliberate Err.Raise when the
        ' resume stack is empty.
        On Error GoTo Trata_Erro
        '----------------------------------------------
        'Prepara as variaveis c/ "Espaco" ou "Zeros"
        vrInstrucao = ""
        Ok = 0
        DtAdmissao = ""
        vrCodRais = ""
        '----------------------------------------------
        TD_Caged40_CPortExmToxic.cgcTpReg.Value = Space(1)
        TD_Caged40_CPortExmToxic.cgcTpIdent.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcIdentif.Value = VB6.String6(14, "0")
        TD_Caged40_CPortExmToxic.cgcNumSeq.Value = VB6.String6(5, "0")
        TD_Caged40_CPortExmToxic.cgcPisPasep.Value = VB6.String6(11, "0")
        TD_Caged40_CPortExmToxic.cgcSexo.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcDiaNasc.Value = VB6.String6(2, "0")
        TD_Caged40_CPortExmToxic.cgcMesNasc.Value = VB6.String6(2, "0")
        TD_Caged40_CPortExmToxic.cgcAnoNasc.Value = VB6.String6(4, "0")
        TD_Caged40_CPortExmToxic.cgcInstrucao.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcFiller0.Value = Space(4)
        TD_Caged40_CPortExmToxic.cgcRemuneracao.Value = VB6.String6(8, "0")
        TD_Caged40_CPortExmToxic.cgcHorTrab.Value = VB6.String6(2, "0")
        TD_Caged40_CPortExmToxic.cgcAdmDia.Value = VB6.String6(2, "0")
        TD_Caged40_CPortExmToxic.cgcAdmMes.Value = VB6.String6(2, "0")
        TD_Caged40_CPortExmToxic.cgcAdmAno.Value = VB6.String6(4, "0")
        TD_Caged40_CPortExmToxic.cgcTpMovto.Value = VB6.String6(2, "0")
        ' The dismissal day defaults to blanks, not zeros, because admission records leave it
        ' empty and the exam lookup later tests it for blanks.
        TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.String6(2, " ")
        TD_Caged40_CPortExmToxic.cgcNomeFunc.Value = Space(40)
        TD_Caged40_CPortExmToxic.cgcNrCart.Value = Space(8)
        TD_Caged40_CPortExmToxic.cgcSrCart.Value = Space(4)
        TD_Caged40_CPortExmToxic.cgcFiller1.Value = Space(7)
        TD_Caged40_CPortExmToxic.cgcRacaCor.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcDeficFisico.Value = Space(1)
        TD_Caged40_CPortExmToxic.cgcCBO2002.Value = VB6.String6(6, "0")
        TD_Caged40_CPortExmToxic.cgcAprendiz.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcUfCart.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = VB6.String6(1, "0")
        TD_Caged40_CPortExmToxic.cgcCPF.Value = VB6.String6(11, "0")
        TD_Caged40_CPortExmToxic.cgcCEP.Value = VB6.String6(8, "0")
        TD_Caged40_CPortExmToxic.cgcCodExame.Value = Space(17)
        TD_Caged40_CPortExmToxic.cgcDiaExame.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcMesExame.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcAnoExame.Value = Space(4)
        TD_Caged40_CPortExmToxic.cgcCnpjLab.Value = Space(14)
        TD_Caged40_CPortExmToxic.cgcUfLab.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcCRM.Value = Space(10)
        TD_Caged40_CPortExmToxic.cgcTrabParcial.Value = Space(1)
        TD_Caged40_CPortExmToxic.cgcTeletrabalho.Value = Space(1)
        TD_Caged40_CPortExmToxic.cgcTrabIntermitente.Value = Space(1)
        TD_Caged40_CPortExmToxic.cgcFiller2.Value = Space(27)
        '-------------------------------------------------
        DtAdmissao = "" & dsetcgo.Fields("pfuDtInicioContrato").Value

        ' Looks for the worker's most recent CE/FE/IE/TE movement at this company and branch up to
        ' dtFim, newest first, so the first row is the latest one. sCodEmp has its quotes doubled
        ' before being placed in the SQL text.
        Ok = 1 : Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        Sql = Sql & " AND hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "' AND hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
        Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
        Sql = Sql & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
        Sql = Sql & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
        Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
        rsCAGED = CR77LibLogin.ZENTATRA.BDConexao.Execute(Sql, , 0)


        ' Only workers with such a movement take this branch. Every path inside it jumps away, so
        ' the contract-date logic below runs only when no CE/FE/IE/TE movement exists.
        Ok = 2 : If Not rsCAGED.EOF Then

            ' Checks whether a CS/FS/IS/TS movement happened between the latest entry movement
            ' (inclusive) and the period start (exclusive). If it did, the worker left before the
            ' period and nothing is generated.
            Ok = 3 : Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
            Sql = Sql & " AND hmvDataMovimentacao < " & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
            Sql = Sql & " AND hmvDataMovimentacao >= " & CR77Lib.oLib.CR_FormatData(CStr(rsCAGED.Fields("hmvDataMovimentacao").Value), CR77LibLogin.ZENTATRA.BDClasse)
            Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            rsEvento = CR77LibLogin.ZENTATRA.BDConexao.Execute(Sql, , 0)
            If Not rsEvento.EOF Then
                fGeraRegC = 0
                GoTo finaliza

            Else
                ' No exit followed the latest entry, so that entry's date becomes the admission
                ' date in the record.
                DtAdmissao = rsCAGED.Fields("hmvDataMovimentacao").Value

                ' Both dates are formatted as yyyy/mm/dd, so the plain string comparison orders
                ' them like dates; for example "2024/03/01" >= "2024/02/28" is true.
                Ok = 4 : If VB6.Format6(rsCAGED.Fields("hmvDataMovimentacao").Value, "yyyy/mm/dd", 0, 0) >= VB6.Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then

                    ' Entry movements inside the period produce a record only when the second
                    ' generation option is selected. Otherwise the worker is skipped with 0.
                    If opGeracao(1).Value = True Then

                        ' Only CAGED movement code 70 is accepted here; a null or any other code
                        ' is logged as an invalid movement code instead.
                        If Not IsDBNull(rsCAGED.Fields("hmvCodMovimCAGED").Value) AndAlso rsCAGED.Fields("hmvCodMovimCAGED").Value = "70" Then
                            ' A transfer-in counts both as a transfer entry and toward vrTotUDia,
                            ' the balance that the termination paths decrement.
                            vrTotUDia += 1 : vrTotTraEn += 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = rsCAGED.Fields("hmvCodMovimCAGED").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = "  "
                            ' iTpOper 1 makes the CBO step use the current cargo; dtMovim keeps
                            ' the movement date for other routines.
                            iTpOper = 1
                            dtMovim = rsCAGED.Fields("hmvDataMovimentacao").Value
                            DtAdmissao = rsCAGED.Fields("hmvDataMovimentacao").Value
                            ' Resume code 1 makes the pop after MontaRegC continue at FimRegC, so
                            ' the same worker can still get a termination record.
                            regs30c.Push(1)
                            GoTo MontaRegC
                        Else
                            vrOcorrencia = "Código de movimentação inválido"
                            ' fGravaOccor returning -1 aborts the whole call with -1. Any other
                            ' result continues, skipping the entry record but still checking
                            ' terminations.
                            iResp = fGravaOccor(3)
                            If iResp = -1 Then
                                fGeraRegC = -1 : GoTo finaliza
                            End If
                            GoTo FimRegC
                        End If

                    Else
                        fGeraRegC = 0 : GoTo finaliza
                    End If
                Else
                    ' The latest entry predates the period start, so the worker only counts as
                    ' already employed; no entry record is built.
                    vrTot1Dia += 1 'admitido dia anterior
                    ' The "Primeiro Dia" occurrence, carrying the last situation, is logged only
                    ' when chkPrimDia is checked.
                    If chkPrimDia.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                        vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                        iResp = fGravaOccor(3)
                        If iResp = -1 Then
                            fGeraRegC = -1 : GoTo finaliza
                        End If
                    End If
                    GoTo FimRegC

                End If

            End If
        End If

        ' Reached only without CE/FE/IE/TE history. A contract starting on or after DtInicio is a
        ' candidate admission; an earlier one counts as already employed in the Else branch.
        Ok = 5 : If VB6.Format6(dsetcgo.Fields("pfuDtInicioContrato").Value, "yyyy/mm/dd", 0, 0) >= VB6.Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then


            ' With the second generation option, an admission in the competence month is dropped
            ' when pffCAGEDSegDesemprego is 1. A registration date in that competence also drops
            ' the worker.
            Ok = 51 : If opGeracao(1).Value = True Then
                ' For a contract starting 15/03/2024 this gives "2024" & "03" = "202403",
                ' converted to 202403 for the comparison with llCompetencia.
                vrCompetAdm = CStr(Year(dsetcgo.Fields("pfuDtInicioContrato").Value)) & VB6.Format6(Month(dsetcgo.Fields("pfuDtInicioContrato").Value), "0#", 0, 0)
                If vrCompetAdm = llCompetencia Then
                    If Not IsDBNull(dsetcgo.Fields("pffCAGEDSegDesemprego").Value) Then
                        If dsetcgo.Fields("pffCAGEDSegDesemprego").Value = 1 Then
                            fGeraRegC = 0 : GoTo finaliza
                        End If
                    End If
                End If
                ' A non-null pffCAGEDDtRegistro in the current competence returns 0 before any
                ' admission record is built.
                If Not IsDBNull(dsetcgo.Fields("pffCAGEDDtRegistro").Value) Then
                    vrCompetResc = CStr(Year(dsetcgo.Fields("pffCAGEDDtRegistro").Value)) & VB6.Format6(Month(dsetcgo.Fields("pffCAGEDDtRegistro").Value), "0#", 0, 0)
                    If vrCompetResc = llCompetencia Then
                        fGeraRegC = 0 : GoTo finaliza
                    End If
                End If
            Else
                ' The contract start lies inside the screen range when it is on or before
                ' txeDataFinal (first difference >= 0) and on or after txeDataInicio (second
                ' difference <= 0). For the range 01/03–31/03 and a start on 10/03, the
                ' differences are 21 and -9, so the start is inside.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", dsetcgo.Fields("pfuDtInicioContrato").Value, Me.txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 And _
                    VBLibrary.VB6VariantMethods.DateDiff6("d", dsetcgo.Fields("pfuDtInicioContrato").Value, Me.txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                    ' Inside the range, the unemployment-insurance flag must be set. With
                    ' optSegDesemp(0) only value 2 passes; with optSegDesemp(1), values 1 and 2
                    ' pass.
                    If IsDBNull(dsetcgo.Fields("pffCAGEDSegDesemprego").Value) Then
                        fGeraRegC = 0 : GoTo finaliza
                    ElseIf dsetcgo.Fields("pffCAGEDSegDesemprego").Value = 0 Then
                        fGeraRegC = 0 : GoTo finaliza
                    ElseIf optSegDesemp(0).Value = True And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 2 Then
                        fGeraRegC = 0 : GoTo finaliza
                    ElseIf optSegDesemp(1).Value = True And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 1 And dsetcgo.Fields("pffCAGEDSegDesemprego").Value <> 2 Then
                        fGeraRegC = 0 : GoTo finaliza
                    End If
                Else
                    ' Outside the range, the worker passes only when pffCAGEDDtRegistro exists and
                    ' also falls inside txeDataInicio..txeDataFinal.
                    If Not IsDBNull(dsetcgo.Fields("pffCAGEDDtRegistro").Value) Then
                        If VBLibrary.VB6VariantMethods.DateDiff6("d", dsetcgo.Fields("pffCAGEDDtRegistro").Value, Me.txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 _
                            Or VBLibrary.VB6VariantMethods.DateDiff6("d", dsetcgo.Fields("pffCAGEDDtRegistro").Value, Me.txeDataInicio.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            fGeraRegC = 0 : GoTo finaliza
                        End If
                    Else
                        fGeraRegC = 0 : GoTo finaliza
                    End If
                End If

            End If

            If Not IsDBNull(dsetcgo.Fields("pffCAGEDTpAdmissao").Value) Then

                ' Each accepted admission code (10, 20, 25 or 35) bumps its own counter and
                ' vrTotUDia, and copies the code into the movement-type field. The admission date
                ' comes from the contract start.
                Ok = 52 : Select Case dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                    Case "10"
                        vrTot1Empr += 1 : vrTotUDia += 1
                        TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = "  "
                        iTpOper = 0
                        DtAdmissao = dsetcgo.Fields("pfuDtInicioContrato").Value
                        ' Resume codes 2 to 5 return to TotalAdm after the record is written, and
                        ' from there control falls through to the termination checks.
                        regs30c.Push(2)
                        GoTo MontaRegC
                    Case "20" 'Admitido por admissão em reemprego
                        Ok = 53 : vrTotReemp += 1
                        Ok = 54 : vrTotUDia += 1
                        Ok = 55 : TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        Ok = 56 : TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = "  "
                        Ok = 57 : iTpOper = 0
                        Ok = 58 : DtAdmissao = dsetcgo.Fields("pfuDtInicioContrato").Value
                        Ok = 59 : regs30c.Push(3)
                        GoTo MontaRegC
                    Case "25" 'Admitido por prazo determinado
                        vrTotPrzDet += 1 : vrTotUDia += 1
                        TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = "  "
                        iTpOper = 0
                        DtAdmissao = dsetcgo.Fields("pfuDtInicioContrato").Value
                        regs30c.Push(4)
                        GoTo MontaRegC
                    Case "35" 'Admitido por reintegração
                        vrTotReInt += 1 : vrTotUDia += 1
                        TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = "  "
                        iTpOper = 0
                        DtAdmissao = dsetcgo.Fields("pfuDtInicioContrato").Value
                        regs30c.Push(5)
                        GoTo MontaRegC

                    ' An unknown code is logged and skips the record, but still reaches TotalAdm
                    ' and the termination checks.
                    Case Else
                        vrOcorrencia = "Código de admissão inválido"
                        iResp = fGravaOccor(3)
                        If iResp = -1 Then
                            fGeraRegC = -1 : GoTo finaliza
                        End If
                        GoTo TotalAdm
                End Select
            Else
                ' A null admission code is logged the same way, then falls through to TotalAdm.
                vrOcorrencia = "Código de admissão inválido"
                iResp = fGravaOccor(3)
                If iResp = -1 Then
                    fGeraRegC = -1 : GoTo finaliza
                End If
            End If

TotalAdm:
            ' Runs for every admission outcome that was not aborted, whether a record was built or
            ' an invalid code was logged. It is keyed by the worker's person code.
            CR77Lib.oModObj.CR_f77SetGeracaoCaged(dsetcgo.Fields("cgtCodPessoa").Value)

        Else
            ' The contract started before the period, so only the already-employed counter changes
            ' and, optionally, an occurrence is logged.
            vrTot1Dia += 1 'admitido dia anterior
            If chkPrimDia.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                iResp = fGravaOccor(3)
                If iResp = -1 Then
                    fGeraRegC = -1 : GoTo finaliza
                End If
            End If
        End If

FimRegC:
        ' With the first generation option no exit records are produced, so the call ends here
        ' with 0.
        Ok = 6 : If opGeracao(0).Value = True Then
            fGeraRegC = 0 : GoTo finaliza
        Else

            If Not IsDBNull(dsetcgo.Fields("pffDtRescisao").Value) Then
                ' Builds the rescission year-month the same way as vrCompetAdm. A null rescission
                ' date gives 0, which never equals a yyyymm competence.
                vrCompetResc = CStr(Year(dsetcgo.Fields("pffDtRescisao").Value)) & VB6.Format6(Month(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)

            Else
                vrCompetResc = 0
            End If

            ' When the rescission falls in this competence, the latest movement up to dtFim is
            ' checked first.
            Ok = 7 : If vrCompetResc = llCompetencia Then

                Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
                Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                If Not rsCAGED Is Nothing Then rsCAGED.Close() : rsCAGED = Nothing
                rsCAGED = CR77LibLogin.ZENTATRA.BDConexao.Execute(Sql, , 0)
                If Not rsCAGED.EOF Then
                    ' If the worker's newest movement is CS, FS, IS or TS, the rescission key is
                    ' cleared. The exit is then reported through the CAGED code 80 branch below
                    ' rather than as a termination cause.
                    If rsCAGED.Fields("hmvTipoMovimentacao").Value = "CS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "FS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "IS" _
                    Or rsCAGED.Fields("hmvTipoMovimentacao").Value = "TS" Then
                        vrCompetResc = 0
                    End If
                End If
            End If


            ' Each accepted cause (31, 32, 40, 43, 45, 50, 60 or 90) bumps its own counter and
            ' decrements vrTotUDia. The cause goes into the movement type and the rescission day
            ' into the dismissal day.
            Ok = 8 : If vrCompetResc = llCompetencia Then
                If Not IsDBNull(dsetcgo.Fields("pffCAGEDCausaResc").Value) Then
                    Select Case dsetcgo.Fields("pffCAGEDCausaResc").Value
                        Case "31"
                            vrTotSemJu += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            ' The dismissal day is two digits from the rescission date; a
                            ' rescission on the 7th gives "07".
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            ' Resume codes 6 to 13 send control to Out after the record, so at
                            ' most one exit record is built per worker.
                            regs30c.Push(6)
                            GoTo MontaRegC
                        Case "32" 'Desligamento por justa causa
                            vrTotJusCa += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(7)
                            GoTo MontaRegC
                        Case "40" 'Desligamento a pedido
                            vrTotEspon += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(8)
                            GoTo MontaRegC
                        Case "43" 'Desligamento por término do contrato de prazo determinado
                            vrTotTermPrz += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(9)
                            GoTo MontaRegC
                        Case "45" 'Desligamento por término de contrato
                            vrTotTerCo += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(10)
                            GoTo MontaRegC
                        Case "50" 'Desligamento por aposentadoria
                            vrTotApose += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(11)
                            GoTo MontaRegC
                        Case "60" 'Desligamento por morte
                            vrTotMorte += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(12)
                            GoTo MontaRegC
                        Case "90" 'Desligamento por Acordo da CLT
                            vrTotAcordo += 1
                            vrTotUDia -= 1
                            TD_Caged40_CPortExmToxic.cgcTpMovto.Value = dsetcgo.Fields("pffCAGEDCausaResc").Value
                            TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#", 0, 0)
                            iTpOper = 0
                            regs30c.Push(13)
                            GoTo MontaRegC
                        ' An unrecognised cause is logged, and the call ends with 0 and no exit
                        ' record.
                        Case Else
                            vrOcorrencia = "Código de rescisao inválido"
                            iResp = fGravaOccor(3)
                            If iResp = -1 Then
                                fGeraRegC = -1 : GoTo finaliza
                            End If
                            GoTo Out
                    End Select
                Else
                    vrOcorrencia = "Código de rescisão inválido"
                    iResp = fGravaOccor(3)
                    If iResp = -1 Then
                        fGeraRegC = -1 : GoTo finaliza
                    End If
                    GoTo Out
                End If

            Else

                ' Without a termination in this competence, looks for the newest CS/FS/IS/TS
                ' movement inside DtInicio..dtFim as a possible transfer-out.
                Ok = 9 : Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
                Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
                Sql = Sql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
                Sql = Sql & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
                Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
                Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
                Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
                If Not rsCAGED Is Nothing Then rsCAGED.Close() : rsCAGED = Nothing
                rsCAGED = CR77LibLogin.ZENTATRA.BDConexao.Execute(Sql, , 0)

                If Not rsCAGED.EOF Then

                    ' Only CAGED code 80 builds a transfer-out record; any other code is logged as
                    ' invalid and ends the call.
                    If Not IsDBNull(rsCAGED.Fields("hmvCodMovimCAGED").Value) AndAlso rsCAGED.Fields("hmvCodMovimCAGED").Value = "80" Then
                        vrTotUDia -= 1
                        vrTotTraSa += 1 'transferencia de saida
                        TD_Caged40_CPortExmToxic.cgcTpMovto.Value = rsCAGED.Fields("hmvCodMovimCAGED").Value
                        ' The dismissal day comes from the movement date, not from pffDtRescisao.
                        TD_Caged40_CPortExmToxic.cgcDiaDemis.Value = VB6.Format6(Day(rsCAGED.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                        ' iTpOper 2 is the one value that makes the CBO step read the cargo
                        ' history, unless P_EmpCargo is "000".
                        iTpOper = 2
                        dtMovim = rsCAGED.Fields("hmvDataMovimentacao").Value
                        regs30c.Push(14)
                        GoTo MontaRegC
                    Else
                        vrOcorrencia = "Código de movimentação inválido"
                        iResp = fGravaOccor(3)
                        If iResp = -1 Then
                            fGeraRegC = -1 : GoTo finaliza
                        End If
                        GoTo Out
                    End If

                Else
                    ' No exit movement in the period means the worker produces no exit record.
                    GoTo Out
                End If

            End If

        End If
        GoTo finaliza

Out:

        ' Common successful exit after the exit checks.
        fGeraRegC = 0 : Ok = 10

finaliza:
        ' Both recordsets may still be Nothing when an early path jumps here, so each is closed
        ' only if set. Sql is cleared because it is a form-level field.
        If Not rsCAGED Is Nothing Then
            rsCAGED.Close()
        End If
        rsCAGED = Nothing
        If Not rsEvento Is Nothing Then
            rsEvento.Close()
        End If
        rsEvento = Nothing
        Sql = ""

        Exit Function

Trata_Erro:
        ' The error text includes the progress marker, the worker's external registration number
        ' and the last SQL built.
        iResp = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-C  Lc.:" & Ok & " Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
        ' A result of 4 retries the failing statement and 5 skips it. Any other result makes the
        ' call return -1 through finaliza.
        Select Case iResp
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegC = -1 : Resume finaliza


' Shared record builder reached only by GoTo after a resume code was pushed. vrNrSeq is
' form-level, so the numbering continues across workers and calls.
MontaRegC:
        Ok = 60
        vrNrSeq += 1
        TD_Caged40_CPortExmToxic.cgcTpReg.Value = "C"
        ' The identification type comes from tipo_inscr or tipoFilial, depending on opTpProc(0).
        If opTpProc(0).Value = True Then
            TD_Caged40_CPortExmToxic.cgcTpIdent.Value = tipo_inscr
        Else
            TD_Caged40_CPortExmToxic.cgcTpIdent.Value = tipoFilial
        End If
        ' Left-pads the employer identification to 14 digits and keeps the rightmost 14, so
        ' "12345" becomes "00000000012345". A longer value would lose its leading characters.
        Ok = 61 : TD_Caged40_CPortExmToxic.cgcIdentif.Value = VB.Right("00000000000000" & inscr_empr, 14)
        TD_Caged40_CPortExmToxic.cgcNumSeq.Value = VB6.Format6(vrNrSeq, "00000", 0, 0)
        TD_Caged40_CPortExmToxic.cgcPisPasep.Value = VB6.Format6(dsetcgo.Fields("pfiPISNumeroDigito").Value, "00000000000", 0, 0)
        ' pfiSexo 0 maps to "2" (feminine in the layout); every other value, including 1, maps to
        ' "1".
        If dsetcgo.Fields("pfiSexo").Value = 0 Then
            TD_Caged40_CPortExmToxic.cgcSexo.Value = "2"
        Else
            TD_Caged40_CPortExmToxic.cgcSexo.Value = "1"
        End If

        Ok = 62 : TD_Caged40_CPortExmToxic.cgcDiaNasc.Value = VB6.Format6(Day(dsetcgo.Fields("pfiDataNascim").Value), "0#", 0, 0)
        TD_Caged40_CPortExmToxic.cgcMesNasc.Value = VB6.Format6(Month(dsetcgo.Fields("pfiDataNascim").Value), "0#", 0, 0)
        TD_Caged40_CPortExmToxic.cgcAnoNasc.Value = VB6.Format6(Year(dsetcgo.Fields("pfiDataNascim").Value), "000#", 0, 0)
        ' Translates internal education codes to the two-digit layout codes; both 55 and 60 map to
        ' "09". Codes not listed go through the GRAUINST RAIS lookup and are left-padded to two
        ' characters, so "7" becomes "07".
        Ok = 63 : Select Case dsetcgo.Fields("pfiGrauInstrucao").Value
            Case "10" 'Analfabeto
                vrInstrucao = "01"
            Case "20" 'Até Quinta Série Incompleta
                vrInstrucao = "02"
            Case "25" 'De 5ª a 8ª Série Incompleta
                vrInstrucao = "03"
            Case "30" 'Fundamental completo
                vrInstrucao = "04"
            Case "35" 'Médio Incompleto
                vrInstrucao = "05"
            Case "40" 'Médio Completo
                vrInstrucao = "06"
            Case "45" 'Superior Incompleto
                vrInstrucao = "07"
            Case "50" 'Superior Completo
                vrInstrucao = "08"
            Case "55" 'Mestrado
                vrInstrucao = "09"
            Case "60" 'Doutorado
                vrInstrucao = "09"
            Case "65" 'Pós-Graduação
                vrInstrucao = "10"
            Case "75" 'Técnico
                vrInstrucao = "11"
            Case Else
                vrCodRais = fGetCodRAIS("GRAUINST", dsetcgo.Fields("pfiGrauInstrucao").Value)
                vrInstrucao = VB.Right("00" & vrCodRais, 2)
        End Select
        TD_Caged40_CPortExmToxic.cgcInstrucao.Value = vrInstrucao

        ' Admission and transfer-in records, or a P_EmpCargo of "000", take the CBO from the
        ' current cargo. Transfer-out records use fGetCBOHistCargo instead.
        Ok = 64 : If iTpOper = 0 Or iTpOper = 1 Or CR77Lib.P_EmpCargo = "000" Then

            Ok = 65 : If Not IsDBNull(dsetcgo.Fields("pffCodCargo").Value) Then
                Ok = 66 : sCBO = fGetCBOCargo(dsetcgo.Fields("pffCodCargo").Value)
                ' An empty CBO is logged, but the record is still built with the "000000" default
                ' set at the start.
                Ok = 67 : If sCBO = "" Then
                    vrOcorrencia = "Cód. Cargo ou CBO invál."
                    iResp = fGravaOccor(3)
                    If iResp = -1 Then
                        fGeraRegC = -1 : GoTo finaliza
                    End If
                Else
                    TD_Caged40_CPortExmToxic.cgcCBO2002.Value = VB6.Format6(sCBO, "000000", 0, 0)
                End If
                Ok = 68
            Else
                Ok = 69 : sCBO = ""
                vrOcorrencia = "Código de Cargo inválido"
                iResp = fGravaOccor(3)
                If iResp = -1 Then
                    fGeraRegC = -1 : GoTo finaliza
                End If
                Ok = 70
            End If
            Ok = 71
        Else
            Ok = 72 : sCBO = fGetCBOHistCargo()
            Ok = 73 : If sCBO = "" Then
                vrOcorrencia = "Cód. Cargo ou CBO invál."
                iResp = fGravaOccor(3)
                If iResp = -1 Then
                    fGeraRegC = -1 : GoTo finaliza
                End If
            Else
                TD_Caged40_CPortExmToxic.cgcCBO2002.Value = VB6.Format6(sCBO, "000000", 0, 0)
            End If
            Ok = 74
        End If


        ' iTpOper is form-level and has done its job of choosing the CBO source, so later code
        ' reads 0.
        iTpOper = 0 'POR QUE NESTE TIPO DE ARQUIVO(-C) NÃO ACEITA ALTERAÇÃO
        Ok = 75 : vlrRemCaged = 0
        ' With opAprRem(0), fGetVlrFicha supplies the remuneration and -1 aborts. Otherwise it is
        ' computed from the row's salary fields.
        If opAprRem(0).Value Then
            Ok = 76 : iResp = fGetVlrFicha()
            Ok = 77 : If iResp = -1 Then fGeraRegC = -1 : GoTo finaliza
        Else
            Ok = 78 : If VB.Trim(dsetcgo.Fields("pfuTipoSalario").Value) = "1" Then
                ' Salary type "1" multiplies the monthly hours by the salary value. The "0" prefix
                ' turns a null or empty field into "0" before conversion.
                vlrRemCaged = CR77Lib.oLib.CR_fFormataValor("0" & dsetcgo.Fields("CHMensal").Value) * CR77Lib.oLib.CR_fFormataValor("0" & dsetcgo.Fields("pffValorSalario").Value)
            Else
                vlrRemCaged = CR77Lib.oLib.CR_fFormataValor("0" & dsetcgo.Fields("pffValorSalario").Value)
            End If

            ' The gratification is added only in the computed branch and only when the checkbox is
            ' checked.
            If chkBuscaGratificacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                vlrRemCaged += CR77Lib.oModObj.CR_f77BuscaGratificacao(CInt(dsetcgo.Fields("cgtCodPessoa").Value), CR77Lib.P_EmpCargo)
            End If

            Ok = 79
        End If
        Ok = 80
        ' The cap keeps the value within the eight digits of the layout: 1500000 becomes
        ' 999999.99, which yields "99999999".
        If vlrRemCaged > 999999.99 Then
            vlrRemCaged = 999999.99
        End If
        ' Drops the decimal separator by taking six integer and two decimal digits: 1234.5 formats
        ' as "001234.50" and becomes "00123450", whatever separator the locale uses.
        Ok = 81 : TD_Caged40_CPortExmToxic.cgcRemuneracao.Value = VB.Left(VB6.Format6(vlrRemCaged, "000000.00", 0, 0), 6) & VB.Right(VB6.Format6(vlrRemCaged, "000000.00", 0, 0), 2)
        TD_Caged40_CPortExmToxic.cgcHorTrab.Value = VB6.Format6(CR77Lib.oLib.CR_fFormataValor(dsetcgo.Fields("CHSemanal").Value), "00", 0, 0)
        ' DtAdmissao must hold a date string here, either the contract start or a movement date,
        ' or CDate raises an error that goes to the handler.
        TD_Caged40_CPortExmToxic.cgcAdmDia.Value = VB6.Format6(Day(CDate(DtAdmissao)), "0#", 0, 0)
        TD_Caged40_CPortExmToxic.cgcAdmMes.Value = VB6.Format6(Month(CDate(DtAdmissao)), "0#", 0, 0)
        TD_Caged40_CPortExmToxic.cgcAdmAno.Value = VB6.Format6(Year(CDate(DtAdmissao)), "000#", 0, 0)
        TD_Caged40_CPortExmToxic.cgcNomeFunc.Value = CR77Lib.oLib.CR_fEliminaAcentos(dsetcgo.Fields("cgtNomeColab").Value, True)
        Ok = 82 : If IsDBNull(dsetcgo.Fields("pfiCTPSNumero").Value) Then
            TD_Caged40_CPortExmToxic.cgcNrCart.Value = VB6.String6(8, "0")
        Else
            ' Left-pads the work card number to eight digits; a null number becomes all zeros. The
            ' series below works the same way with four digits.
            TD_Caged40_CPortExmToxic.cgcNrCart.Value = VB.Right("00000000" & dsetcgo.Fields("pfiCTPSNumero").Value, 8)
        End If
        Ok = 83 : If IsDBNull(dsetcgo.Fields("pfiCTPSSerie").Value) Then
            TD_Caged40_CPortExmToxic.cgcSrCart.Value = VB6.String6(4, "0")
        Else
            TD_Caged40_CPortExmToxic.cgcSrCart.Value = VB.Right("0000" & dsetcgo.Fields("pfiCTPSSerie").Value, 4)
        End If
        Ok = 84 : If IsDBNull(dsetcgo.Fields("pfiCTPSEstado").Value) Then
            TD_Caged40_CPortExmToxic.cgcUfCart.Value = Space(2)
        Else
            TD_Caged40_CPortExmToxic.cgcUfCart.Value = dsetcgo.Fields("pfiCTPSEstado").Value
        End If
        Ok = 85
        Ok = 86 : TD_Caged40_CPortExmToxic.cgcFiller1.Value = Space(7)

        If Not IsDBNull(dsetcgo.Fields("pffRacaCor").Value) Then
            ' Keeps only the last character of the trimmed race code, and maps "0" to "1"; a null
            ' code leaves a single space.
            TD_Caged40_CPortExmToxic.cgcRacaCor.Value = VB.Right(VB.Trim(dsetcgo.Fields("pffRacaCor").Value), 1)
            If TD_Caged40_CPortExmToxic.cgcRacaCor.Value = "0" Then TD_Caged40_CPortExmToxic.cgcRacaCor.Value = "1"
        Else
            TD_Caged40_CPortExmToxic.cgcRacaCor.Value = Space(1)
        End If
        Ok = 87 : If Not IsDBNull(dsetcgo.Fields("pfiDeficFisico").Value) Then
            ' Deficiency codes 1, 5, 6 and 7 report "1"; every other code, and null, reports "2".
            If dsetcgo.Fields("pfiDeficFisico").Value = 1 Or dsetcgo.Fields("pfiDeficFisico").Value = 5 Or _
                dsetcgo.Fields("pfiDeficFisico").Value = 6 Or dsetcgo.Fields("pfiDeficFisico").Value = 7 Then
                TD_Caged40_CPortExmToxic.cgcDeficFisico.Value = "1"
            Else
                TD_Caged40_CPortExmToxic.cgcDeficFisico.Value = "2"
            End If
        Else
            TD_Caged40_CPortExmToxic.cgcDeficFisico.Value = "2"
        End If

        ' The apprentice flag is "1" only when the RAIS bond type lookup returns 55.
        Ok = 88 : If Not IsDBNull(dsetcgo.Fields("pffRAISTpVinculo").Value) Then
            vrCodRais = fGetCodRAIS("VINCRAIS", dsetcgo.Fields("pffRAISTpVinculo").Value)
            If VB.Trim(vrCodRais) = "55" Then
                TD_Caged40_CPortExmToxic.cgcAprendiz.Value = "1"
            Else
                TD_Caged40_CPortExmToxic.cgcAprendiz.Value = "2"
            End If
        Else
            TD_Caged40_CPortExmToxic.cgcAprendiz.Value = "2"
        End If
        Ok = 89 : If Not IsDBNull(dsetcgo.Fields("pfiDeficFisico").Value) Then
            ' Codes 2 and 5 give type "6", and 0, 3 and 4 give "0". Any other code uses the
            ' TPDEFIC lookup of pfiTipoDeficiencia, and a blank or null result leaves a space.
            Select Case dsetcgo.Fields("pfiDeficFisico").Value
                Case 2, 5
                    TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = "6"
                Case 0, 3, 4
                    TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = "0"
                Case Else
                    If Not IsDBNull(dsetcgo.Fields("pfiTipoDeficiencia").Value) Then
                        vrTipoDefic = fGetCodRAIS("TPDEFIC", dsetcgo.Fields("pfiTipoDeficiencia").Value)
                        If VB.Trim(vrTipoDefic) = "" Then
                            TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = Space(1)
                        Else
                            TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = vrTipoDefic
                        End If
                    Else
                        TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = Space(1)
                    End If
            End Select
        Else
            TD_Caged40_CPortExmToxic.cgcTipoDefic.Value = "0"
        End If
        ' CPF and CEP are left-padded to 11 and 8 digits, with the same truncation rule as the
        ' employer identification.
        TD_Caged40_CPortExmToxic.cgcCPF.Value = VB.Right("00000000000" & dsetcgo.Fields("pfiCPFNumeroDigito").Value, 11)
        TD_Caged40_CPortExmToxic.cgcCEP.Value = VB.Right("00000000" & dsetcgo.Fields("pesEndCEP").Value, 8)

        ' The exam fields are blanked again for each record, so a worker without exam data never
        ' inherits another worker's exam.
        TD_Caged40_CPortExmToxic.cgcCodExame.Value = Space(17)
        TD_Caged40_CPortExmToxic.cgcDiaExame.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcMesExame.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcAnoExame.Value = Space(4)
        TD_Caged40_CPortExmToxic.cgcCnpjLab.Value = Space(14)
        TD_Caged40_CPortExmToxic.cgcUfLab.Value = Space(2)
        TD_Caged40_CPortExmToxic.cgcCRM.Value = Space(10)
        TD_Caged40_CPortExmToxic.cgcFiller2.Value = Space(27)

        ' Rebuilds the admission date as dd/mm/yyyy from the three fields just set, for example
        ' "05/03/2024".
        Dim dtexm As Object = VB6.Format6(TD_Caged40_CPortExmToxic.cgcAdmDia.Value & "/" & TD_Caged40_CPortExmToxic.cgcAdmMes.Value & "/" & TD_Caged40_CPortExmToxic.cgcAdmAno.Value, "dd/mm/yyyy", 0, 0)
        Dim dtsai As Object
        If Trim(TD_Caged40_CPortExmToxic.cgcDiaDemis.Value) <> "" Then
            ' The dismissal date combines the dismissal day with the month and year of txeCompet,
            ' so day "07" in competence 03/2024 gives "07/03/2024". Admission records have a blank
            ' day and get "".
            dtsai = VB6.Format6(TD_Caged40_CPortExmToxic.cgcDiaDemis.Value & "/" & VB6.Format6(Month(CDate(txeCompet.FormattedText)), "0#", 0, 0) & "/" & Year(CDate(txeCompet.FormattedText)), Nothing, 0, 0)
        Else
            dtsai = ""
        End If


        ' The exam lookup runs only when chkRotExmCaged is checked and at least one of the two
        ' dates parses.
        If chkRotExmCaged.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            If VB6.IsDate6(dtexm) Or VB6.IsDate6(dtsai) Then
                With oHstExameCAGED
                    .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
                    ' The dismissal date takes precedence, so exit records look up the exam
                    ' nearest the exit and entry records use the admission date.
                    If VB6.IsDate6(dtsai) Then
                        .DataOcorrencia = dtsai
                    Else
                        .DataOcorrencia = dtexm
                    End If
                    .Ocorrencia = ""
                    .TotalSet = False
                    .MontaSet()
                    ' Exam fields are filled only when the lookup returns 0; otherwise they stay
                    ' blank.
                    If .Retorno = 0 Then
                        TD_Caged40_CPortExmToxic.cgcCodExame.Value = .NroExame
                        TD_Caged40_CPortExmToxic.cgcDiaExame.Value = VB6.Format6(Day(CDate(.DataExame)), "0#", 0, 0)
                        TD_Caged40_CPortExmToxic.cgcMesExame.Value = VB6.Format6(Month(CDate(.DataExame)), "0#", 0, 0)
                        TD_Caged40_CPortExmToxic.cgcAnoExame.Value = VB6.Format6(Year(CDate(.DataExame)), "0#", 0, 0)
                        TD_Caged40_CPortExmToxic.cgcCnpjLab.Value = .CNPJLab
                        TD_Caged40_CPortExmToxic.cgcUfLab.Value = .ufCRM
                        TD_Caged40_CPortExmToxic.cgcCRM.Value = .CRM

                    End If
                End With
            End If
        End If


        ' A non-zero TipoJornada marks part-time; regime 4 marks telework and category 111 marks
        ' intermittent work. Null always gives "2".
        If Not IsDBNull(dsetcgo.Fields("TipoJornada").Value) Then
            If dsetcgo.Fields("TipoJornada").Value <> 0 Then
                TD_Caged40_CPortExmToxic.cgcTrabParcial.Value = "1"
            Else
                TD_Caged40_CPortExmToxic.cgcTrabParcial.Value = "2"
            End If
        Else
            TD_Caged40_CPortExmToxic.cgcTrabParcial.Value = "2"
        End If

        If Not IsDBNull(dsetcgo.Fields("PFFESTpRegimeJor").Value) Then
            If dsetcgo.Fields("PFFESTpRegimeJor").Value = 4 Then 'Teletrabalho
                TD_Caged40_CPortExmToxic.cgcTeletrabalho.Value = "1"
            Else
                TD_Caged40_CPortExmToxic.cgcTeletrabalho.Value = "2"
            End If
        Else
            TD_Caged40_CPortExmToxic.cgcTeletrabalho.Value = "2"
        End If

        If Not IsDBNull(dsetcgo.Fields("PFUESCodCateg").Value) Then
            If dsetcgo.Fields("PFUESCodCateg").Value = "111" Then 'Trab Intermitente
                TD_Caged40_CPortExmToxic.cgcTrabIntermitente.Value = "1"
            Else
                TD_Caged40_CPortExmToxic.cgcTrabIntermitente.Value = "2"
            End If
        Else
            TD_Caged40_CPortExmToxic.cgcTrabIntermitente.Value = "2"
        End If

        ' Concatenates the fields in layout order C001..C037. The positions match the layout only
        ' when every part has its layout width, so a value of another length shifts every later
        ' field.
        RegCTx = TD_Caged40_CPortExmToxic.cgcTpReg.Value & TD_Caged40_CPortExmToxic.cgcTpIdent.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcIdentif.Value & TD_Caged40_CPortExmToxic.cgcNumSeq.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcPisPasep.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcSexo.Value & TD_Caged40_CPortExmToxic.cgcDiaNasc.Value & TD_Caged40_CPortExmToxic.cgcMesNasc.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcAnoNasc.Value & TD_Caged40_CPortExmToxic.cgcInstrucao.Value & TD_Caged40_CPortExmToxic.cgcFiller0.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcRemuneracao.Value & TD_Caged40_CPortExmToxic.cgcHorTrab.Value & TD_Caged40_CPortExmToxic.cgcAdmDia.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcAdmMes.Value & TD_Caged40_CPortExmToxic.cgcAdmAno.Value & TD_Caged40_CPortExmToxic.cgcTpMovto.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcDiaDemis.Value & TD_Caged40_CPortExmToxic.cgcNomeFunc.Value & TD_Caged40_CPortExmToxic.cgcNrCart.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcSrCart.Value & TD_Caged40_CPortExmToxic.cgcFiller1.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcRacaCor.Value & TD_Caged40_CPortExmToxic.cgcDeficFisico.Value & TD_Caged40_CPortExmToxic.cgcCBO2002.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcAprendiz.Value & TD_Caged40_CPortExmToxic.cgcUfCart.Value & TD_Caged40_CPortExmToxic.cgcTipoDefic.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcCPF.Value & TD_Caged40_CPortExmToxic.cgcCEP.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcCodExame.Value & TD_Caged40_CPortExmToxic.cgcDiaExame.Value & TD_Caged40_CPortExmToxic.cgcMesExame.Value & TD_Caged40_CPortExmToxic.cgcAnoExame.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcCnpjLab.Value & TD_Caged40_CPortExmToxic.cgcUfLab.Value & TD_Caged40_CPortExmToxic.cgcCRM.Value
        RegCTx = RegCTx & TD_Caged40_CPortExmToxic.cgcTrabParcial.Value & TD_Caged40_CPortExmToxic.cgcTeletrabalho.Value & _
            TD_Caged40_CPortExmToxic.cgcTrabIntermitente.Value & TD_Caged40_CPortExmToxic.cgcFiller2.Value

        ' oCag refers to the form's oCagEsp object, which is filled with this record's data and
        ' saved.
        Ok = 90 : oCag = oCagEsp : Ok = 91

        oCag.CodEmpresa = sCodEmp
        oCag.NroFilial = filial_ant
        oCag.DataCompet = lsDtCompet
        ' TipoRegistro 3 and the current sequence number identify this saved entry.
        oCag.TipoRegistro = 3
        oCag.NumSeq = vrNrSeq

        Ok = 92
        oCag.Reg30 = "30"
        oCag.CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
        oCag.NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
        oCag.TipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
        oCag.PisPasep = TD_Caged40_CPortExmToxic.cgcPisPasep.Value & ""

        Ok = 93
        oCag.Sexo = TD_Caged40_CPortExmToxic.cgcSexo.Value
        oCag.DataNasc = dsetcgo.Fields("pfiDataNascim").Value
        oCag.Instrucao = TD_Caged40_CPortExmToxic.cgcInstrucao.Value
        ' The CBO is stored empty in this saved copy even though the text record carries it.
        oCag.CBO = ""

        Ok = 84
        oCag.Remuneracao = vlrRemCaged

        If IsDBNull(dsetcgo.Fields("CHSemanal").Value) Then
            oCag.HorTrab = 0
        Else
            oCag.HorTrab = (dsetcgo.Fields("CHSemanal").Value)
        End If
        Ok = 85
        oCag.DataAdm = DtAdmissao
        oCag.TpMovto = TD_Caged40_CPortExmToxic.cgcTpMovto.Value
        ' Val of the blank dismissal day of entry records gives 0.
        oCag.DiaDemis = Val(TD_Caged40_CPortExmToxic.cgcDiaDemis.Value)
        oCag.NomeColab = dsetcgo.Fields("cgtNomeColab").Value
        Ok = 86
        ' Only the last seven digits of the eight-digit card number are stored.
        oCag.NrCart = VB.Right(TD_Caged40_CPortExmToxic.cgcNrCart.Value, 7) & ""
        oCag.SrCart = TD_Caged40_CPortExmToxic.cgcSrCart.Value & ""
        oCag.UFCart = TD_Caged40_CPortExmToxic.cgcUfCart.Value & ""
        oCag.Reg30A = "30"
        oCag.RacaCor = TD_Caged40_CPortExmToxic.cgcRacaCor.Value & ""
        oCag.DeficFisico = TD_Caged40_CPortExmToxic.cgcDeficFisico.Value & ""

        Ok = 87
        oCag.Salva()
        Ok = 88
        ' Clears only the local variable, not oCagEsp.
        oCag = Nothing
        ' Writes the finished "C" record; -1 aborts the call with -1.
        Ok = 89 : iResp = fGravaCAGED("C")
        Ok = 90
        If iResp = -1 Then
            fGeraRegC = -1
            GoTo finaliza
        End If

        Ok = 91
        ' An empty stack means MontaRegC was reached without a resume code; raising error 3 sends
        ' control to Trata_Erro.
        If regs30c.Count = 0 Then Err.Raise(3)
        Dim n As Integer = regs30c.Pop

        ' Resume code 1 continues at FimRegC, codes 2 to 5 at TotalAdm, and codes 6 to 14 at Out.
        ' These match the pushes made before each jump to MontaRegC.
        Select Case n
            Case 1 : GoTo FimRegC
            Case 2 : GoTo TotalAdm
            Case 3 : Ok = 60 : GoTo TotalAdm
            Case 4 : GoTo TotalAdm
            Case 5 : GoTo TotalAdm
            Case 6 : GoTo Out
            Case 7 : GoTo Out
            Case 8 : GoTo Out
            Case 9 : GoTo Out
            Case 10 : GoTo Out
            Case 11 : GoTo Out
            Case 12 : GoTo Out
            Case 13 : GoTo Out
            Case 14 : GoTo Out
        End Select
        Return fGeraRegC

    End Function

End Class
