' Builds the type-32 movement records for one worker in the current competence period. Before each
' call to fGeraReg32T it stages a date, a movement code and an indicator on TD_Sefip432, and it
' reports problems by setting vrOcorrencia and calling fGravaOccor(3). Workers excluded by
' chkRec13Sal, by CategTrab, by txCodRec or by zero RemSem13 and Rem13 are skipped at once.
' Otherwise it writes, in order: a contract-start record for category 07, the earliest entry
' movement coded N3, then either a rescission record or the earliest exit movement, and finally
' departure and return records for absences that overlap DtInicio..dtFim. The worker comes from
' the current rows of dsetrmo and dsetpff, and the period from DtInicio, dtFim, llCompetencia and
' compet_post.
Imports VBLibrary

Partial Class f77Gfip8
    Inherits VB6Form


    ''' <summary>
    ''' The result is 0 when the worker is skipped (False converts to 0) and also when every step
    ''' completes, so callers cannot tell the two apart. It is -1 when fGeraReg32T or fGravaOccor
    ''' returns -1, when fRecFgtsGrfp returns -2, or when the error handler does not resume; every
    ''' exit passes through fim.
    ''' </summary>
    Private Function fGeraReg32I() As Short

        ' rs is reused for each successive query (entry movements, exit movements, then the two
        ' absence groups), and each reuse closes the previous recordset first.
        Dim rs As ADODB.Recordset
        ' rs1 is opened only for the type-12 lookup of a preceding type-04 absence, and it is
        ' closed before each reopen and again at fim.
        Dim rs1 As ADODB.Recordset
        Dim Ln As Short
        Dim auxsts As Integer
        Dim wRet As Short
        Dim wGrav As Short
        Dim wErro As Short
        ' decplic holds the day before an absence start, which is the date written on departure
        ' records.
        Dim decplic As Object = Nothing
        Dim vData As Object = Nothing
        Dim Vsql As String = ""



        ' Any runtime error jumps to TrataErro, where CR_TrataErros decides whether to retry the
        ' statement, continue after it or abandon with -1.
        On Error GoTo TrataErro

        ' Reset on every call so that the first absence record written for this worker can set the
        ' value from hafESIndAlteracao.
        IdAtestSCtrPatr = 0

        ' When the box is checked, no type-32 record is produced for anyone; the function returns
        ' 0 after the cleanup at fim.
        If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
            fGeraReg32I = False
            GoTo fim
        End If

        ' The empty Case lets only the listed categories continue. Any other trimmed CategTrab
        ' value ends the call with 0.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"

            Case Else
                fGeraReg32I = False
                GoTo fim
        End Select


        ' These collection codes suppress all movement records; any other code continues.
        Select Case txCodRec.Text
            Case "145", "307", "317", "327", "337", "345"
                fGeraReg32I = False
                GoTo fim
        End Select

        ' With neither remuneration value present, the worker gets no movement records.
        If RemSem13 = 0 And Rem13 = 0 Then
            fGeraReg32I = False
            GoTo fim
        End If

        ' Category 07 workers whose eSocial category is 107 or 108 first get a record dated at
        ' their contract start with code X1. The lookup is called twice with the same person code.
        If Trim(CategTrab) = "07" Then

            'Deve enviar a data de inicio do seu contrato
            If CR77Lib.oModObj.CR_f77GetCodCategoriaESocial(CInt(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value))) = "107" Or
             CR77Lib.oModObj.CR_f77GetCodCategoriaESocial(CInt(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value))) = "108" Then
                ' Day and month are zero-padded to two digits and the four-digit year is appended:
                ' day 5 of month 9 gives "05" & "09" & year, an eight-character ddmmyyyy value.
                ' The same pattern is used for every date below.
                dd = Format(Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                mm = Format(Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                aa = Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                TD_Sefip432.sfp32CodMov.Value = "X1"
                ' The indicator field gets a single blank on records that carry no recollection
                ' flag.
                TD_Sefip432.sfp32IdRecFGTS.Value = VB6VariantMethods.Space6(1)
                ' A -1 from fGeraReg32T stops all further processing; any other value lets the
                ' method continue.
                wRet = fGeraReg32T()
                If wRet = -1 Then
                    fGeraReg32I = -1
                    GoTo fim
                End If
            End If
        End If

        'Movimentacao de Empregado
        Vsql = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
        ' The person code and the two period bounds are concatenated into the SQL text;
        ' CR_FormatData renders each bound in the syntax of the current database class.
        Vsql = Vsql & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        Vsql = Vsql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
        Vsql = Vsql & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)

        'rotina de temporarios
        Vsql = Vsql & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        ' Only entry movement types CE, FE, IE and TE are selected, and the dates run in ascending
        ' order so that the first row is the earliest movement in the period.
        Vsql = Vsql & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"

        Vsql = Vsql & " ORDER BY hmvDataMovimentacao ASC"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
        ' Only the first row is examined, and only when its code is N3; other codes and later rows
        ' produce nothing here.
        If rs.EOF = False Then
            If IsDBNull(rs.Fields("hmvCodMovimREMAG").Value) = False Then
                If Trim("" & rs.Fields("hmvCodMovimREMAG").Value) = "N3" Then
                    dd = VB6Methods.Format6(Day(rs.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(rs.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    aa = Year(rs.Fields("hmvDataMovimentacao").Value)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hmvCodMovimREMAG").Value
                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                    wRet = fGeraReg32T()
                    If wRet = -1 Then
                        fGeraReg32I = -1
                        GoTo fim
                    End If
                End If
            End If
        End If

        'Rescisao do Empregado
        'Rescisão sem entrega do arquivo do GRFP
        If dsetpff.EOF = False Then

            ' A rescission is handled only when dsetpff has a current row with a non-null
            ' rescission date; otherwise control falls through to the exit-movement query.
            If IsDBNull(dsetpff.Fields("pffDtRescisao").Value) = False Then

                'evita que seja enviada movimentação com mês anterior a competência como resc compl
                auxsts = CInt(Year(dsetpff.Fields("pffDtRescisao").Value) & VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0))
                'rescisão anterior a competência
                If auxsts <= llCompetencia Then
                    ' auxsts combines the rescission year with the two-digit month into a yyyymm
                    ' integer, so it orders numerically against llCompetencia. This branch covers
                    ' rescissions in or before the competence month and needs a cause code to
                    ' write a record.
                    If IsDBNull(dsetpff.Fields("pffFGTSCausaResc").Value) = False Then    'codigo da rescisao do grfp
                        ' The record starts out dated at the rescission date and carries the cause
                        ' code. Only the GRFC path with chkInfDtRescisao unchecked replaces this
                        ' date.
                        dd = VB6Methods.Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                        aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                        TD_Sefip432.sfp32CodMov.Value = "" & dsetpff.Fields("pffFGTSCausaResc").Value
                        ' Causes beginning with I, and the exact causes L and J, depend on whether
                        ' a rescission collection file was already sent. Every other cause gets a
                        ' blank indicator.
                        If Strings.Left(Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" Or Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Or Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J" Then
                            'Verif.se foi enviado arq. de recolhimento de Rescisao desta matricula(GRFC)
                            wRet = fRecFgtsGrfp(CInt(dsetrmo.Fields("rmtCodPessoa").Value), 2)
                            ' -2 from fRecFgtsGrfp is treated as a hard failure and ends the call
                            ' with -1.
                            If wRet = -2 Then
                                fGeraReg32I = -1
                                GoTo fim
                            End If
                            ' Result 1 and the other results set the indicator the same way (blank
                            ' for J, "S" otherwise). They differ only in the logged message and in
                            ' the possible date override.
                            If wRet = 1 Then
                                If Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J" Then
                                    'Se Justa Causa n/deposita Rescisorio
                                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                Else
                                    'Para demais Causas, c/aviso de Recol.Compl.
                                    TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                    ' This message is logged by the fGravaOccor call further down,
                                    ' which runs for every cause except J.
                                    vrOcorrencia = "RESC.COMPL.-ASSUMIDO REC. VIA GRFC, CONFIRA"
                                End If

                                'Verificar se menor data da rescisao foi informada no SRA
                                If chkInfDtRescisao.Value = VBRUN.CheckBoxConstants.vbUnchecked And auxsts < llCompetencia Then
                                    ' The date is replaced only when chkInfDtRescisao is unchecked
                                    ' and the rescission month is strictly before llCompetencia. A
                                    ' rescission in the competence month itself keeps
                                    ' pffDtRescisao.
                                    wRet = fBuscaPagResc(CInt(dsetrmo.Fields("rmtCodPessoa").Value), vData)
                                    dd = VB6Methods.Format6(Day(vData), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(vData), "0#", 0, 0)
                                    aa = Year(vData)
                                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa

                                End If
                            Else
                                ' Reached when fRecFgtsGrfp returns any value other than 1 or -2.
                                If Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J" Then
                                    'Se Justa Causa n/deposita Rescisorio
                                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                Else
                                    'Para demais Causas, c/aviso de Recol.Compl.
                                    TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                    vrOcorrencia = "Resc.Causa I1,I2,I3,I4,I5 ou L -Rec. via GRFC"
                                End If
                            End If
                            ' Runs for I and L causes after the indicator is set. It logs
                            ' the message set above; cause J logs no occurrence.
                            If Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) <> "J" Then
                                wRet = fGravaOccor(3)
                                If wRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo fim
                                End If
                            End If
                        Else
                            ' Causes outside I*, L and J get a blank indicator and no occurrence.
                            TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                        End If
                        'gera registro
                        wRet = fGeraReg32T()
                        ' The record is written with whatever date, code and indicator were staged
                        ' above.
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        ' IdMovDef is set only on this path. The jump skips the exit-movement
                        ' query, so a rescission record and an exit-movement record never both
                        ' come from one call.
                        IdMovDef = True
                        GoTo FimMovEmpreg
                    Else    'rescisao sem codigo do GRFP
                        ' A rescission without a cause code writes no record, only an occurrence,
                        ' and still skips the exit-movement query.
                        vrOcorrencia = "Rescisão sem Motivo Cadastrado"
                        wRet = fGravaOccor(3)
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        GoTo FimMovEmpreg
                    End If

                Else

                    'Se rescisao for do mes de competencia verifica se foi enviado arq. de recolhimento de Rescisao
                    If auxsts = compet_post Then
                        ' auxsts is greater than llCompetencia here. Only a rescission whose month
                        ' equals compet_post with an I* or L cause is handled; any other case
                        ' falls through to the exit-movement query.
                        If IsDBNull(dsetpff.Fields("pffFGTSCausaResc").Value) = False Then
                            ' Unlike the earlier branch, cause J is not handled here.
                            If Strings.Left(Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" Or Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                                'Verif.se foi enviado arq. de recolhimento de Rescisao desta matricula(GRFC)
                                wRet = fRecFgtsGrfp(CInt(dsetrmo.Fields("rmtCodPessoa").Value), 1)
                                If wRet = -2 Then
                                    fGeraReg32I = -1
                                    GoTo fim
                                End If
                                'encontrou arquivo de resc. no SFP
                                If wRet = 1 Then
                                    ' A collection file was already found: the occurrence is
                                    ' logged first, then a record is written with the rescission
                                    ' date, the cause and indicator "S".
                                    vrOcorrencia = "Resc.Mês Post.-Rec. efetuado via GRFC"
                                    wRet = fGravaOccor(3)
                                    If wRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo fim
                                    End If
                                    dd = VB6Methods.Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                                    aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                    TD_Sefip432.sfp32CodMov.Value = "" & dsetpff.Fields("pffFGTSCausaResc").Value
                                    'ja recolheu, nao da aviso de rec.complementar
                                    TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                    wRet = fGeraReg32T()
                                    If wRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo fim
                                    End If
                                    GoTo FimMovEmpreg
                                End If
                                'Nao encontrou arquivo de resc. enviado via GRFC
                                'gera resc. no GFIP
                                If wRet = 0 Then
                                    ' fRecFgtsGrfp returned 0: only an occurrence is logged and no
                                    ' rescission record is written.
                                    vrOcorrencia = "Resc.Mês Post.-Rec. será efetuado via GFIP"
                                    wRet = fGravaOccor(3)
                                    If wRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo fim
                                    End If
                                    GoTo FimMovEmpreg
                                Else
                                    'Erro na busca do arquivo de resc. no SFP
                                    vrOcorrencia = "Resc.Mês Post.-Ausência de Selec.Resc.(rec.GFIP)"
                                    ' Reached for any result other than -2, 1 or 0. Again only an
                                    ' occurrence is written.
                                    wRet = fGravaOccor(3)
                                    If wRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo fim
                                    End If
                                    GoTo FimMovEmpreg
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Exit movements (CS, FS, IS, TS) are queried only when no rescission path above jumped to
        ' FimMovEmpreg.
        Vsql = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
        Vsql = Vsql & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        Vsql = Vsql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
        Vsql = Vsql & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
        Vsql = Vsql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
        Vsql = Vsql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
        Vsql = Vsql & " ORDER BY hmvDataMovimentacao ASC"

        ' rs is still open from the entry-movement query, so it is closed before being replaced.
        rs.Close()
        rs = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
        ' Only the earliest exit movement in the period is used. A row with a code gives one
        ' record; a row without a code gives an occurrence.
        If rs.EOF = False Then
            If IsDBNull(rs.Fields("hmvCodMovimREMAG").Value) = False Then
                dd = VB6Methods.Format6(Day(rs.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                mm = VB6Methods.Format6(Month(rs.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                aa = Year(rs.Fields("hmvDataMovimentacao").Value)
                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hmvCodMovimREMAG").Value
                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                wRet = fGeraReg32T()
                If wRet = -1 Then
                    fGeraReg32I = -1
                    GoTo fim
                End If
                ' This jump reaches the label directly below, so the flow is the same as falling
                ' through.
                GoTo FimMovEmpreg
            Else
                vrOcorrencia = "Movimentação sem código cadastrado"
                wRet = fGravaOccor(3)
                If wRet = -1 Then
                    fGeraReg32I = -1
                    GoTo fim
                End If
            End If
        End If

        '---------------------------------------------------
FimMovEmpreg:
        '---------------------------------------------------

        'Para cada tipo de afastamentos (a priori: com Durac.Temporaria e sem Durac.definida)
        'executa o laco a fim de recuperar as datas de Inicio e Fim de cada Tp.Afast.

        '---------------------------------------
        ' Afast.c/dt retorno definida -------------------------------------
        '---------------------------------------
        'chamado 138824
        Dim copiaAfast As Boolean
        ' copiaAfast becomes True once a type-04 absence record is written. After that, type-12
        ' absences no longer look up a preceding type-04 absence, so that record is not repeated.
        copiaAfast = False
        '---- DISPARA OS LACOS PARA OS DOIS TIPOS DE AFASTAMENTO
        For Ln = 1 To 2

            ' Pass 1 reads absence types 01, 03 and 04. Pass 2 reads every other type except 10
            ' and those excluded by the '50' bound, so each absence is visited in at most one
            ' pass.
            If Ln = 1 Then
                Vsql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                Vsql = Vsql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                Vsql = Vsql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                Vsql = Vsql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                ' An absence is selected when it starts on or before dtFim and returns on or after
                ' DtInicio, or has no return date, meaning it overlaps the period.
                Vsql = Vsql & " OR hafDataRetorno is Null)"
                Vsql = Vsql & " AND (hafTipoAfastamento='01' OR hafTipoAfastamento='03' OR hafTipoAfastamento='04')"
                Vsql = Vsql & " ORDER BY hafDataInicioAfast ASC"
            Else
                Vsql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                Vsql = Vsql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                Vsql = Vsql & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                Vsql = Vsql & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                Vsql = Vsql & " OR hafDataRetorno is Null)"
                Vsql = Vsql & " AND hafTipoAfastamento<>'01'"
                Vsql = Vsql & " AND hafTipoAfastamento<>'03'"
                Vsql = Vsql & " AND hafTipoAfastamento<>'04'"
                Vsql = Vsql & " AND hafTipoAfastamento<>'10'"
                'nao mais informar na SEFIP os afastamentos de risco
                Vsql = Vsql & " AND hafTipoAfastamento<'50'"
                Vsql = Vsql & " ORDER BY hafDataInicioAfast ASC"
            End If
            ' rs is always open at this point, from the entry or exit query or from the previous
            ' pass, so Close precedes each re-execution.
            rs.Close()
            rs = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
            Do While rs.EOF = False
                ' Both sides are formatted as zero-padded yyyy/mm/dd strings, so comparing the
                ' text gives chronological order. This branch covers absences that started before
                ' the period.
                If VB6Methods.Format6(rs.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then
                    'faz parte da remuneracao do ped.anterior, se tiver dt retorno deste no mes de compet.tb.informada
                    If IsDBNull(rs.Fields("hafDataRetorno").Value) = True Or VB6Methods.Format6(rs.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtFim, "yyyy/mm/dd", 0, 0) Then
                        ' A row with no absence code is logged and skipped through Cont_afast,
                        ' which still advances the recordset.
                        If IsDBNull(rs.Fields("hafCodAfastREMAG").Value) = True Then
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            wRet = fGravaOccor(3)
                            If wRet = -1 Then
                                fGeraReg32I = -1
                                GoTo fim
                            End If
                            GoTo Cont_afast
                        End If
                        ' In this sub-case only, the record is written only when fVerifGrav
                        ' returns 1 for the code. Any other result writes nothing for this row.
                        wGrav = fVerifGrav("" & rs.Fields("hafCodAfastREMAG").Value)    'verifica se ja foi gravado
                        If wGrav = 1 Then  'nao encontrou registro
                            'verifica pela data retorno se trata se de evento único do mesmo afastamento ou se são afastamentos distintos
                            If "" & rs.Fields("hafTipoAfastamento").Value = "12" And Not copiaAfast Then
                                Vsql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                Vsql = Vsql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                Vsql = Vsql & " AND hafTipoAfastamento='04'"
                                Vsql = Vsql & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(CStr(rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                                Vsql = Vsql & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)), CR77LibLogin.HSIS.BDClasse)
                                Vsql = Vsql & " ORDER BY hafDataInicioAfast DESC"
                                ' rs1 may still be open from an earlier row, so it is closed
                                ' before the new query.
                                If Not rs1 Is Nothing Then rs1.Close()
                                rs1 = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
                                If rs1.EOF = False Then
                                    ' The departure date of the earlier type-04 absence is its own
                                    ' start minus one day.
                                    decplic = VB6VariantMethods.DateAdd6("d", -1, rs1.Fields("hafDataInicioAfast").Value)
                                    dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                                    aa = Year(decplic)
                                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                    TD_Sefip432.sfp32CodMov.Value = "" & rs1.Fields("hafCodAfastREMAG").Value
                                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                    wRet = fGeraReg32T()
                                    If wRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo fim
                                    End If
                                End If
                            End If

                            ' Departure is dated one day before the absence start. A start on day
                            ' 1 of a month gives the last day of the previous month.
                            decplic = VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                            dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                            mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                            aa = Year(decplic)
                            TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                            TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastREMAG").Value
                            TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                            ' Only the first written absence sets this value. Prefixing "0" means
                            ' a value of "3" becomes "03", which is stored as 3, and an empty
                            ' value becomes 0.
                            If IdAtestSCtrPatr = 0 Then
                                IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                            End If
                            'gera registro
                            wRet = fGeraReg32T()
                            If wRet = -1 Then
                                fGeraReg32I = -1
                                GoTo fim
                            End If
                            'controle para afastamentos distintos
                            If "" & rs.Fields("hafTipoAfastamento").Value = "04" Then
                                copiaAfast = True
                            End If
                        End If
                    Else
                        ' This sub-case covers a start before the period with a return before
                        ' dtFim: both departure and return records are written, and fVerifGrav is
                        ' not consulted.
                        If IsDBNull(rs.Fields("hafCodAfastREMAG").Value) = True Then
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            wRet = fGravaOccor(3)
                            If wRet = -1 Then
                                fGeraReg32I = -1
                                GoTo fim
                            End If
                            GoTo Cont_afast
                        End If
                        'verifica pela data retorno se trata se de evento único do mesmo afastamento ou se são afastamentos distintos
                        If rs.Fields("hafTipoAfastamento").Value = "12" And Not copiaAfast Then
                            Vsql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                            Vsql = Vsql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                            Vsql = Vsql & " AND hafTipoAfastamento='04'"
                            Vsql = Vsql & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(CStr(rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                            Vsql = Vsql & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)), CR77LibLogin.HSIS.BDClasse)
                            Vsql = Vsql & " ORDER BY hafDataInicioAfast DESC"
                            If Not rs1 Is Nothing Then rs1.Close()
                            rs1 = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
                            If rs1.EOF = False Then
                                decplic = VB6VariantMethods.DateAdd6("d", -1, rs1.Fields("hafDataInicioAfast").Value)
                                dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                                aa = Year(decplic)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & rs1.Fields("hafCodAfastREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                wRet = fGeraReg32T()
                                If wRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo fim
                                End If
                            End If
                        End If

                        decplic = VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                        dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                        aa = Year(decplic)
                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                        TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastREMAG").Value
                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                        If IdAtestSCtrPatr = 0 Then
                            IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                        End If
                        'gera registro
                        wRet = fGeraReg32T()
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        ' The return record uses the return date itself, not shifted by a day, and
                        ' the return code hafCodAfastRetREMAG.
                        dd = VB6Methods.Format6(Day(rs.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(rs.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        aa = Year(rs.Fields("hafDataRetorno").Value)
                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                        TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastRetREMAG").Value
                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                        If IdAtestSCtrPatr = 0 Then
                            IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                        End If
                        'gera registro
                        wRet = fGeraReg32T()
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        'controle para afastamentos distintos
                        If "" & rs.Fields("hafTipoAfastamento").Value = "04" Then
                            copiaAfast = True
                        End If
                    End If

                ElseIf IsDBNull(rs.Fields("hafDataRetorno").Value) OrElse VB6Methods.Format6(rs.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtFim, "yyyy/mm/dd", 0, 0) Then
                    'Inicio do Afast. posterior a data de Inicio da Comp
                    If IsDBNull(rs.Fields("hafCodAfastREMAG").Value) = True Then
                        ' This branch covers absences starting on or after DtInicio that have no
                        ' return, or return on or after dtFim. Like the earlier open-ended case it
                        ' writes only a departure, but without the fVerifGrav check.
                        vrOcorrencia = "Afastamento sem  código cadastrado"
                        wRet = fGravaOccor(3)
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        GoTo Cont_afast
                    End If
                    'verifica pela data retorno se trata se de evento único do mesmo afastamento ou se são afastamentos distintos
                    If rs.Fields("hafTipoAfastamento").Value = "12" And Not copiaAfast Then
                        Vsql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                        Vsql = Vsql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                        Vsql = Vsql & " AND hafTipoAfastamento='04'"
                        Vsql = Vsql & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(CStr(rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                        Vsql = Vsql & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)), CR77LibLogin.HSIS.BDClasse)
                        Vsql = Vsql & " ORDER BY hafDataInicioAfast DESC"
                        If Not rs1 Is Nothing Then rs1.Close()
                        rs1 = CR77LibLogin.HSIS.BDConexao.Execute(Vsql)
                        If rs1.EOF = False Then
                            decplic = VB6VariantMethods.DateAdd6("d", -1, rs1.Fields("hafDataInicioAfast").Value)
                            dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                            mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                            aa = Year(decplic)
                            TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                            TD_Sefip432.sfp32CodMov.Value = "" & rs1.Fields("hafCodAfastREMAG").Value
                            TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                            wRet = fGeraReg32T()
                            If wRet = -1 Then
                                fGeraReg32I = -1
                                GoTo fim
                            End If
                        End If
                    End If

                    ' The departure record is built exactly as in the earlier branches: start
                    ' minus one day, the absence code and a blank indicator.
                    decplic = VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                    dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                    aa = Year(decplic)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastREMAG").Value
                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                    If IdAtestSCtrPatr = 0 Then
                        IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                    End If
                    'gera registro
                    wRet = fGeraReg32T()
                    If wRet = -1 Then
                        fGeraReg32I = -1
                        GoTo fim
                    End If
                    'controle para afastamentos distintos
                    If "" & rs.Fields("hafTipoAfastamento").Value = "04" Then
                        copiaAfast = True
                    End If

                Else
                    ' This branch covers absences that start and return within the period:
                    ' departure and return records are written, with no type-12 lookup, and
                    ' copiaAfast is left unchanged.
                    If IsDBNull(rs.Fields("hafCodAfastREMAG").Value) = True Then
                        vrOcorrencia = "Afastamento sem  código cadastrado"
                        wRet = fGravaOccor(3)
                        If wRet = -1 Then
                            fGeraReg32I = -1
                            GoTo fim
                        End If
                        GoTo Cont_afast
                    End If

                    decplic = VB6VariantMethods.DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                    dd = VB6Methods.Format6(Day(decplic), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(decplic), "0#", 0, 0)
                    aa = Year(decplic)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastREMAG").Value
                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                    If IdAtestSCtrPatr = 0 Then
                        IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                    End If
                    'gera registro
                    wRet = fGeraReg32T()
                    If wRet = -1 Then
                        fGeraReg32I = -1
                        GoTo fim
                    End If
                    ' The return record is dated on hafDataRetorno and uses hafCodAfastRetREMAG.
                    dd = VB6Methods.Format6(Day(rs.Fields("hafDataRetorno").Value), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(rs.Fields("hafDataRetorno").Value), "0#", 0, 0)
                    aa = Year(rs.Fields("hafDataRetorno").Value)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "" & rs.Fields("hafCodAfastRetREMAG").Value
                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                    If IdAtestSCtrPatr = 0 Then
                        IdAtestSCtrPatr = 0 & rs.Fields("hafESIndAlteracao").Value
                    End If
                    'gera registro
                    wRet = fGeraReg32T()
                    If wRet = -1 Then
                        fGeraReg32I = -1
                        GoTo fim
                    End If
                End If

' Every row path that does not abort reaches this point, including rows skipped for a missing
' code, so the loop always advances.
Cont_afast:
                rs.MoveNext()
            Loop
        Next Ln

        ' Reaching this line means every section finished, and the result is 0, the same value the
        ' early skips return.
        fGeraReg32I = 0

fim:

        ' fim is reached on success, on early skips before any query (rs still Nothing) and after
        ' the error handler, so both recordsets are closed only when they were created.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        If Not rs1 Is Nothing Then
            rs1.Close()
        End If
        rs1 = Nothing
        Vsql = ""

        Exit Function

TrataErro:
        ' CR_TrataErros receives the error number, its text and a context label, and returns a
        ' code that selects the recovery below.
        wErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg32I")
        Select Case wErro
            Case 4
                ' Code 4 re-executes the statement that raised the error.
                Resume
            Case 5
                ' Code 5 continues with the statement after the one that failed.
                Resume Next
        End Select
        ' Any other code abandons the worker with -1, after the cleanup at fim.
        fGeraReg32I = -1
        Resume fim

    End Function

End Class
