' Builds one worker's movement records for the SEFIP file. After checking that the worker
' qualifies, fGeraReg32I stages three values in TD_Sefip432 before each fGeraReg32T call: a
' ddmmyyyy date, a movement code and an FGTS-collection flag. The movements come, in order, from:
' the contract start (category 07 with eSocial category 107/108), the earliest entry row of
' HIST_MOVIMENTACAO, the rescission held in dsetpff or else the earliest exit row, and the
' HIST_AFASTAMENTO absences overlapping DtInicio..dtFim. Cases needing attention are staged in
' vrOcorrencia and written with fGravaOccor(3). It relies on form state (dsetrmo, dsetpff, dd, mm,
' aa, IdAtestSCtrPatr, IdMovDef) and returns 0 on success or skip, -1 on failure.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form
#Region "Métodos Privados"
    ''' <summary>
    ''' Returns 0 when records were written or the worker needs none, -1 when a helper reported -1
    ''' or -2 or an error was not retried or ignored. Every early exit sets the result before
    ''' jumping to Final, so the recordsets are closed on all paths.
    ''' </summary>
    Private Function fGeraReg32I() As Short

        ' Rst is reused by each query in turn and is closed before every reopen. RstAfast is only
        ' opened for the type 12 lookup of a preceding type 04 absence.
        Dim Rst, RstAfast As ADODB.Recordset
        Dim IdRetTag As Short
        ' Passed to fBuscaPagResc and then read as the date shown on a complementary rescission.
        Dim dtMes As Object = Nothing
        Dim dtAfast As Object = Nothing
        Dim SQL As String = ""
        Dim IdTpAtest As Short
        On Error GoTo Trata_Erro

        ' Reset for each worker. Later it takes the hafESIndAlteracao of the first written absence
        ' that gives a non-zero value, and keeps that value.
        IdAtestSCtrPatr = 0

        'se está com regs 13S para somente 13SAL, não tem RESC então não gera
        If chkRec13Sal.Value = CheckBoxConstants.vbChecked Then
            ' With only the 13th-salary records selected, no rescission or movement record is
            ' generated and the result is 0.
            fGeraReg32I = 0
            GoTo Final
        End If
        ' Only these worker categories get movement records; any other category returns 0 with
        ' nothing written.
        Select Case Trim(CategTrab)
            Case "01", "02", "03", "04", "05", "06", "07", "11", "12", "19", "20", "21", "26"
            Case Else
                fGeraReg32I = 0
                GoTo Final
        End Select

        ' These collection codes produce no movement records.
        Select Case txCodRec.Text
            Case "145", "307", "317", "327", "337", "345"
                fGeraReg32I = 0
                GoTo Final
        End Select
        '
        ' RESCISÃO 
        '
        If RemSem13 = 0 And Rem13 = 0 Then                  'ANTES CHECAVA TIPO DE PAGAMENTO
            ' With no remuneration either with or without the 13th, nothing is generated and the
            ' result is 0.
            fGeraReg32I = 0
            GoTo Final
        Else
            'deverão ser preenchidas com a data do início do contrato, quando da ocorrência de admissão.
            If Trim(CategTrab) = "07" Then
                ' Category 07 workers whose eSocial category is 107 or 108 get an X1 record dated
                ' from pfuDtInicioContrato. The lookup runs once for each operand of the Or.
                If CR77Lib.oModObj.CR_f77GetCodCategoriaESocial(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value)) = "107" Or
                CR77Lib.oModObj.CR_f77GetCodCategoriaESocial(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("rmtCodPessoa").Value)) = "108" Then
                    ' The "0#" format pads day and month to two digits, so 5 March 2016 becomes
                    ' "05" & "03" & 2016 = "05032016".
                    dd = Format(Microsoft.VisualBasic.DateAndTime.Day(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                    mm = Format(Microsoft.VisualBasic.DateAndTime.Month(dsetrmo.Fields("pfuDtInicioContrato").Value), "0#")
                    aa = Microsoft.VisualBasic.DateAndTime.Year(dsetrmo.Fields("pfuDtInicioContrato").Value)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "X1"
                    TD_Sefip432.sfp32IdRecFGTS.Value = VB6VariantMethods.Space6(1)
                    IdRetTag = fGeraReg32T()
                    ' A -1 from fGeraReg32T aborts the whole worker; Final still closes the
                    ' recordsets.
                    If IdRetTag = -1 Then
                        fGeraReg32I = -1
                        GoTo Final
                    End If
                End If
            End If

            ' Entry movements (CE, FE, IE, TE) dated within DtInicio..dtFim, oldest first. The
            ' person code is concatenated into the SQL unquoted.
            SQL = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
            SQL = SQL & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
            SQL = SQL & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
            SQL = SQL & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
            SQL = SQL & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
            SQL = SQL & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
            SQL = SQL & " ORDER BY hmvDataMovimentacao ASC"
            Rst = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)
            ' Only the earliest entry row is examined, and a record is written only when its code
            ' is N3; later rows are ignored.
            If Not Rst.EOF Then
                If Not IsDBNull(Rst.Fields("hmvCodMovimREMAG").Value) Then
                    If Trim("" & Rst.Fields("hmvCodMovimREMAG").Value) = "N3" Then
                        dd = Format6(Day(Rst.Fields("hmvDataMovimentacao").Value), "0#")
                        mm = Format6(Month(Rst.Fields("hmvDataMovimentacao").Value), "0#")
                        aa = Year(Rst.Fields("hmvDataMovimentacao").Value)
                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                        TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hmvCodMovimREMAG").Value
                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                        IdRetTag = fGeraReg32T()
                        If IdRetTag = -1 Then
                            fGeraReg32I = -1
                            GoTo Final
                        End If
                    End If
                End If
            End If

            '-----------------------------------------------------------------------------------------------------
            If Not dsetpff.EOF Then
                ' The rescission branch needs a current dsetpff row with a rescission date;
                ' otherwise control falls to the exit-movement query.
                If Not IsDBNull(dsetpff.Fields("pffDtRescisao").Value) Then
                    Dim ano_mes As Integer
                    ' Year and zero-padded month are concatenated as text and converted, e.g. 2016
                    ' and "03" give "201603", then 201603, so the comparison with llCompetencia is
                    ' numeric yyyymm.
                    ano_mes = Year(dsetpff.Fields("pffDtRescisao").Value) & Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#")
                    ' Rescission in the competence or earlier. The compet_post case below is
                    ' reached only for a later month.
                    If ano_mes <= llCompetencia Then
                        ' A rescission without an FGTS cause writes no record; it only logs an
                        ' occurrence in the Else below.
                        If Not IsDBNull(dsetpff.Fields("pffFGTSCausaResc").Value) Then
                            dd = Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#")
                            mm = Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#")
                            aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                            TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                            TD_Sefip432.sfp32CodMov.Value = "" & dsetpff.Fields("pffFGTSCausaResc").Value

                            ' Causes starting with I, and causes L and J, consult fRecFgtsGrfp in
                            ' mode 2. Any other cause is written with a blank FGTS flag.
                            If (Microsoft.VisualBasic.Left(Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I") Or (Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "L") Or Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J" Then
                                'em 13/10/2015 - OCORRENCIA J - Verificação de indicador GRFP recolhido/aberto para o mês 
                                IdRetTag = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 2)
                                ' -2 aborts the worker. A 1 takes the next branch; any other value
                                ' takes the Else that handles two rescissions in the same month.
                                If IdRetTag = -2 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                ElseIf IdRetTag = 1 Then
                                    If (Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J") Then
                                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                    Else
                                        ' "S" flags the FGTS as collected via GRFC. The staged
                                        ' text is logged further down.
                                        TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                        vrOcorrencia = "RESC.COMPL.-ASSUMIDO REC. VIA GRFC, CONFIRA"
                                    End If
                                    ' Applies only when the rescission-date checkbox is unchecked
                                    ' and the rescission month is strictly earlier. For example,
                                    ' rescission 201602 with competence 201603 takes its date from
                                    ' dtMes, while 201603 keeps the rescission date.
                                    If chkInfDtRescisao.Value = CheckBoxConstants.vbUnchecked And ano_mes < llCompetencia Then
                                        'na rescisao complementar, deve apresentar a data da ultima competencia processsada
                                        IdRetTag = fBuscaPagResc(dsetrmo.Fields("rmtCodPessoa").Value, dtMes)
                                        dd = Format6(Day(dtMes), "0#")
                                        mm = Format6(Month(dtMes), "0#")
                                        aa = Year(dtMes)
                                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                    End If
                                Else
                                    'acerto duas rescisões no mesmo mês.
                                    If Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "J" Then
                                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                    Else
                                        TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                        vrOcorrencia = "Resc.Causa I1,I2,I3,I4,I5 ou L -Rec. via GRFC"
                                    End If
                                End If
                                ' The occurrence is logged for the I and L causes; cause J logs none.
                                If Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) <> "J" Then
                                    ' Logs whichever vrOcorrencia text was staged by the 1 or
                                    ' other-value branch above.
                                    IdRetTag = fGravaOccor(3)
                                    If IdRetTag = -1 Then
                                        fGeraReg32I = -1
                                        GoTo Final
                                    End If
                                End If
                            Else
                                ' Causes outside I, L and J keep the rescission date and code with
                                ' a blank FGTS flag.
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                            End If
                            ' Writes the rescission record with the date, code and flag staged
                            ' above.
                            IdRetTag = fGeraReg32T()
                            If IdRetTag = -1 Then
                                fGeraReg32I = -1
                                GoTo Final
                            End If
                            ' IdMovDef is only set here. The jump to Prox1 skips the exit-movement
                            ' query, so the rescission is not reported a second time from
                            ' HIST_MOVIMENTACAO.
                            IdMovDef = True
                            GoTo Prox1
                        Else
                            ' No cause registered: only the occurrence is logged, no record is
                            ' written, and the exit query is still skipped.
                            vrOcorrencia = "Rescisão sem Motivo Cadastrado"
                            IdRetTag = fGravaOccor(3)
                            If IdRetTag = -1 Then
                                fGeraReg32I = -1
                                GoTo Final
                            Else
                                GoTo Prox1
                            End If
                        End If
                    ElseIf ano_mes = compet_post Then
                        If Not IsDBNull(dsetpff.Fields("pffFGTSCausaResc").Value) Then

                            If Microsoft.VisualBasic.Left(Trim(dsetpff.Fields("pffFGTSCausaResc").Value) & "", 1) = "I" _
                            Or Trim("" & dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                                'em 13/10/2015 - OCORRENCIA J - Verificação de indicador GRFP recolhido/aberto para o mês 
                                '            30/05/2016 - alterado para aceitar rescisões complementares de dezembro
                                IdRetTag = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 1)
                                ' -2 aborts the worker. Mode 1 of fRecFgtsGrfp is used here,
                                ' unlike mode 2 above.
                                If IdRetTag = -2 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                ' A 1 logs the GRFC occurrence and writes the rescission record
                                ' with "S". A 0 logs the GFIP occurrence with no record. Any other
                                ' value reaches the "absence of selection" occurrence below.
                                If IdRetTag = 1 Then
                                    vrOcorrencia = "Resc.Mês Post.-Rec. efetuado via GRFC"
                                    IdRetTag = fGravaOccor(3)
                                    If IdRetTag = -1 Then
                                        fGeraReg32I = -1
                                        GoTo Final
                                    End If
                                    dd = Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#")
                                    mm = Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#")
                                    aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                    TD_Sefip432.sfp32CodMov.Value = "" & dsetpff.Fields("pffFGTSCausaResc").Value
                                    TD_Sefip432.sfp32IdRecFGTS.Value = "S"
                                    IdRetTag = fGeraReg32T()
                                    If IdRetTag = -1 Then
                                        fGeraReg32I = -1
                                        GoTo Final
                                    End If
                                    GoTo Prox1
                                ElseIf IdRetTag = 0 Then
                                    vrOcorrencia = "Resc.Mês Post.-Rec. será efetuado via GFIP"
                                    'trab nao tem fgts ou foi rescindido antes da operacao (nao rec. fgts)
                                    IdRetTag = fGravaOccor(3)
                                    If IdRetTag = -1 Then
                                        fGeraReg32I = -1
                                        GoTo Final
                                    End If
                                    GoTo Prox1
                                End If
                                ' Reached for fRecFgtsGrfp results other than -2, 0 and 1. Only
                                ' the occurrence is logged; no record is written.
                                vrOcorrencia = "Resc.Mês Post.-Ausência de Selec.Resc.(rec.GFIP)"
                                IdRetTag = fGravaOccor(3)
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                GoTo Prox1
                            End If
                        End If
                    End If
                End If
            End If

            ' Exit movements (CS, FS, IS, TS) in the period. Reached only when the rescission
            ' branch did not jump to Prox1: no dsetpff row, no date, a month past compet_post, or
            ' compet_post with a null or non-I/L cause.
            SQL = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
            SQL = SQL & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
            SQL = SQL & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
            SQL = SQL & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
            SQL = SQL & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            SQL = SQL & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            SQL = SQL & " ORDER BY hmvDataMovimentacao ASC"
            ' Closes the entry-movement recordset before Rst is reused.
            If Not Rst Is Nothing Then Rst.Close()
            Rst = Nothing
            Rst = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)

            ' Only the earliest exit row is used. A row with a null code logs an occurrence
            ' instead of writing a record.
            If Not Rst.EOF Then
                If Not IsDBNull(Rst.Fields("hmvCodMovimREMAG").Value) Then
                    dd = Format6(Day(Rst.Fields("hmvDataMovimentacao").Value), "0#")
                    mm = Format6(Month(Rst.Fields("hmvDataMovimentacao").Value), "0#")
                    aa = Year(Rst.Fields("hmvDataMovimentacao").Value)
                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                    TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hmvCodMovimREMAG").Value
                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                    IdRetTag = fGeraReg32T()
                    If IdRetTag = -1 Then
                        fGeraReg32I = -1
                        GoTo Final
                    End If
                Else
                    vrOcorrencia = "Movimentação sem código cadastrado"
                    IdRetTag = fGravaOccor(3)
                    If IdRetTag = -1 Then
                        fGeraReg32I = -1
                        GoTo Final
                    End If
                End If
            End If
            '------------------------------------------------------------------------------------------------
Prox1:
            ' Declared outside the loop so it spans both passes. A type 04 absence written in pass
            ' 1 stops the type 12 lookups in pass 2.
            Dim AvisoPrevio As Boolean = False
            ' Pass 1 handles absence types 01, 03 and 04. Pass 2 handles the other types,
            ' excluding 10 and anything not below '50'.
            For i As Short = 1 To 2
                ' Both passes select absences that overlap the period: started on or before dtFim
                ' and returned on or after DtInicio, or not yet returned.
                If i = 1 Then
                    '-------------------------------------------------------------------------------------------------------------------------------
                    SQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                    SQL = SQL & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                    SQL = SQL & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
                    SQL = SQL & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
                    SQL = SQL & " OR hafDataRetorno is Null)"
                    SQL = SQL & " AND (hafTipoAfastamento='01' OR hafTipoAfastamento='03' OR hafTipoAfastamento='04')"
                    SQL = SQL & " ORDER BY hafDataInicioAfast ASC"
                Else

                    SQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                    SQL = SQL & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                    SQL = SQL & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.ZENTATRA.BDClasse)
                    SQL = SQL & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.ZENTATRA.BDClasse)
                    SQL = SQL & " OR hafDataRetorno is Null)"
                    SQL = SQL & " AND hafTipoAfastamento<>'01'"
                    SQL = SQL & " AND hafTipoAfastamento<>'03'"
                    SQL = SQL & " AND hafTipoAfastamento<>'04'"
                    SQL = SQL & " AND hafTipoAfastamento<>'10'"
                    ' String comparison of the type code, so '12' qualifies but '50' and above are
                    ' excluded.
                    SQL = SQL & " AND hafTipoAfastamento<'50'"
                    SQL = SQL & " ORDER BY hafDataInicioAfast ASC"
                End If

                ' Closes the previous recordset (movements or the pass 1 absences) before the next
                ' query.
                If Not Rst Is Nothing Then Rst.Close()
                Rst = Nothing
                Rst = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)

                While Not Rst.EOF
                    ' Dates are compared as yyyy/mm/dd strings. Because each part is zero-padded
                    ' and the largest unit comes first, text order matches date order. This test
                    ' splits absences that started before DtInicio.
                    If Format6(Rst.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd") < Format6(DtInicio, "yyyy/mm/dd") Then
                        ' Still absent at the period end (no return, or return on or after dtFim):
                        ' only a departure record is written.
                        If IsDBNull(Rst.Fields("hafDataRetorno").Value) = True OrElse Format6(Rst.Fields("hafDataRetorno").Value, "yyyy/mm/dd") >= Format6(dtFim, "yyyy/mm/dd") Then
                            ' A missing departure code logs an occurrence and skips the row
                            ' without writing anything.
                            If IsDBNull(Rst.Fields("hafCodAfastREMAG").Value) Then
                                vrOcorrencia = "Afastamento sem  código cadastrado"
                                IdRetTag = fGravaOccor(3)
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                GoTo ProxReg
                            Else
                                ' Teste para n enviar mais de 1 reg 33 com o MAE. dependende de afastamento.
                                IdTpAtest = fVerifGrav("" & Rst.Fields("hafCodAfastREMAG").Value)
                                ' Only a result of 1 from fVerifGrav writes anything; any other
                                ' value skips this row silently. This check exists only in this
                                ' branch.
                                If IdTpAtest = 1 Then
                                    ' A type 12 absence with no aviso prévio written yet looks for
                                    ' a type 04 absence that ended exactly the day before it
                                    ' began.
                                    If ("" & Rst.Fields("hafTipoAfastamento").Value = "12") And AvisoPrevio = False Then

                                        SQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                        SQL = SQL & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                        SQL = SQL & " AND hafTipoAfastamento='04'"
                                        SQL = SQL & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(Rst.Fields("hafDataInicioAfast").Value, CR77LibLogin.ZENTATRA.BDClasse)
                                        ' For example, a type 12 absence starting 10/03/2016
                                        ' matches a type 04 absence whose return is 09/03/2016;
                                        ' the latest such 04 comes first.
                                        SQL = SQL & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value), CR77LibLogin.ZENTATRA.BDClasse)
                                        SQL = SQL & " ORDER BY hafDataInicioAfast DESC"

                                        ' RstAfast is closed at ProxReg after each row, so each
                                        ' lookup starts fresh.
                                        RstAfast = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)
                                        If Not RstAfast.EOF Then
                                            ' The matched 04 absence is dated one day before its
                                            ' own start, e.g. a start of 01/03/2016 gives
                                            ' "29022016".
                                            dtAfast = VB6VariantMethods.DateAdd6("d", -1, RstAfast.Fields("hafDataInicioAfast").Value)
                                            dd = Format6(Day(dtAfast), "0#")
                                            mm = Format6(Month(dtAfast), "0#")
                                            aa = Year(dtAfast)
                                            TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                            TD_Sefip432.sfp32CodMov.Value = "" & RstAfast.Fields("hafCodAfastREMAG").Value

                                            TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                            IdRetTag = fGeraReg32T()
                                            If IdRetTag = -1 Then
                                                fGeraReg32I = -1
                                                GoTo Final
                                            End If
                                        End If
                                    End If
                                    ' Departure records are always dated one day before the
                                    ' absence start; e.g. a start of 10/03/2016 gives "09032016".
                                    dtAfast = VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value)

                                    dd = Format6(Day(dtAfast), "0#")
                                    mm = Format6(Month(dtAfast), "0#")
                                    aa = Year(dtAfast)
                                    TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                    TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastREMAG").Value
                                    TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                    ' Only the first non-zero indicator is kept across all absence
                                    ' records written for this worker.
                                    If IdAtestSCtrPatr = 0 Then
                                        ' Prefixing "0" turns an empty field into 0 and, e.g., "2"
                                        ' into "02", which converts to 2.
                                        IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                    End If
                                    IdRetTag = fGeraReg32T()
                                    If IdRetTag = -1 Then
                                        fGeraReg32I = -1
                                        GoTo Final
                                    End If

                                    ' Set only after the 04 record was written, so later type 12
                                    ' rows (including in pass 2) skip the 04 lookup.
                                    If "" & Rst.Fields("hafTipoAfastamento").Value = "04" Then
                                        AvisoPrevio = True
                                    End If


                                End If
                            End If
                        Else
                            ' Started before the period and returned before dtFim: a departure
                            ' record and a return record are both written, with no fVerifGrav
                            ' check.
                            If IsDBNull(Rst.Fields("hafCodAfastREMAG").Value) Then
                                vrOcorrencia = "Afastamento sem  código cadastrado"
                                IdRetTag = fGravaOccor(3)
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                GoTo ProxReg
                            Else
                                ' Same type 12 lookup as above, for an absence that began before
                                ' the period and has since ended.
                                If Rst.Fields("hafTipoAfastamento").Value = "12" And AvisoPrevio = False Then
                                    SQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                    SQL = SQL & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                    SQL = SQL & " AND hafTipoAfastamento='04'"
                                    SQL = SQL & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(Rst.Fields("hafDataInicioAfast").Value, CR77LibLogin.ZENTATRA.BDClasse)
                                    SQL = SQL & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value), CR77LibLogin.ZENTATRA.BDClasse)
                                    SQL = SQL & " ORDER BY hafDataInicioAfast DESC"

                                    RstAfast = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)
                                    If Not RstAfast.EOF Then
                                        dtAfast = VB6VariantMethods.DateAdd6("d", -1, RstAfast.Fields("hafDataInicioAfast").Value)

                                        dd = Format6(Day(dtAfast), "0#")
                                        mm = Format6(Month(dtAfast), "0#")
                                        aa = Year(dtAfast)
                                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                        TD_Sefip432.sfp32CodMov.Value = "" & RstAfast.Fields("hafCodAfastREMAG").Value
                                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                        IdRetTag = fGeraReg32T()
                                        If IdRetTag = -1 Then
                                            fGeraReg32I = -1
                                            GoTo Final
                                        End If
                                    End If
                                End If
                                dtAfast = VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value)

                                dd = Format6(Day(dtAfast), "0#")
                                mm = Format6(Month(dtAfast), "0#")
                                aa = Year(dtAfast)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                If IdAtestSCtrPatr = 0 Then
                                    IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                End If
                                IdRetTag = fGeraReg32T()
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If

                                ' The return record uses the actual return date and the return
                                ' code hafCodAfastRetREMAG, not the departure code.
                                dd = Format6(Day(Rst.Fields("hafDataRetorno").Value), "0#")
                                mm = Format6(Month(Rst.Fields("hafDataRetorno").Value), "0#")
                                aa = Year(Rst.Fields("hafDataRetorno").Value)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastRetREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                If IdAtestSCtrPatr = 0 Then
                                    IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                End If
                                IdRetTag = fGeraReg32T()
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If

                                If "" & Rst.Fields("hafTipoAfastamento").Value = "04" Then
                                    AvisoPrevio = True
                                End If
                            End If
                        End If
                    Else
                        ' Started within the period and still absent at dtFim: departure record
                        ' only, with the type 12 lookup.
                        If IsDBNull(Rst.Fields("hafDataRetorno").Value) = True OrElse Format6(Rst.Fields("hafDataRetorno").Value, "yyyy/mm/dd") >= Format6(dtFim, "yyyy/mm/dd") Then
                            If IsDBNull(Rst.Fields("hafCodAfastREMAG").Value) Then
                                vrOcorrencia = "Afastamento sem  código cadastrado"
                                IdRetTag = fGravaOccor(3)
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                GoTo ProxReg
                            Else
                                If Rst.Fields("hafTipoAfastamento").Value = "12" And AvisoPrevio = False Then
                                    SQL = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                    SQL = SQL & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                    SQL = SQL & " AND hafTipoAfastamento='04'"
                                    SQL = SQL & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(Rst.Fields("hafDataInicioAfast").Value, CR77LibLogin.ZENTATRA.BDClasse)
                                    SQL = SQL & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value), CR77LibLogin.ZENTATRA.BDClasse)
                                    SQL = SQL & " ORDER BY hafDataInicioAfast DESC"

                                    RstAfast = CR77LibLogin.ZENTATRA.BDConexao.Execute(SQL)
                                    If Not RstAfast.EOF Then
                                        dtAfast = VB6VariantMethods.DateAdd6("d", -1, RstAfast.Fields("hafDataInicioAfast").Value)

                                        dd = Format6(Day(dtAfast), "0#")
                                        mm = Format6(Month(dtAfast), "0#")
                                        aa = Year(dtAfast)
                                        TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                        TD_Sefip432.sfp32CodMov.Value = "" & RstAfast.Fields("hafCodAfastREMAG").Value
                                        TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                        IdRetTag = fGeraReg32T()
                                        If IdRetTag = -1 Then
                                            fGeraReg32I = -1
                                            GoTo Final
                                        End If
                                    End If
                                End If
                                dtAfast = VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value)

                                dd = Format6(Day(dtAfast), "0#")
                                mm = Format6(Month(dtAfast), "0#")
                                aa = Year(dtAfast)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                If IdAtestSCtrPatr = 0 Then
                                    IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                End If
                                IdRetTag = fGeraReg32T()
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If

                                If "" & Rst.Fields("hafTipoAfastamento").Value = "04" Then
                                    AvisoPrevio = True
                                End If
                            End If
                        Else
                            ' Started and returned within the period: departure and return records
                            ' are written. There is no type 12 lookup, and AvisoPrevio is not set
                            ' here.
                            If IsDBNull(Rst.Fields("hafCodAfastREMAG").Value) Then
                                vrOcorrencia = "Afastamento sem  código cadastrado"
                                IdRetTag = fGravaOccor(3)
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                                GoTo ProxReg
                            Else
                                dtAfast = VB6VariantMethods.DateAdd6("d", -1, Rst.Fields("hafDataInicioAfast").Value)

                                dd = Format6(Day(dtAfast), "0#")
                                mm = Format6(Month(dtAfast), "0#")
                                aa = Year(dtAfast)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                If IdAtestSCtrPatr = 0 Then
                                    IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                End If
                                IdRetTag = fGeraReg32T()
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If

                                ' The return date is written as is, without the one-day shift used
                                ' for departures.
                                dd = Format6(Day(Rst.Fields("hafDataRetorno").Value), "0#")
                                mm = Format6(Month(Rst.Fields("hafDataRetorno").Value), "0#")
                                aa = Year(Rst.Fields("hafDataRetorno").Value)
                                TD_Sefip432.sfp32DtMov.Value = dd & mm & aa
                                TD_Sefip432.sfp32CodMov.Value = "" & Rst.Fields("hafCodAfastRetREMAG").Value
                                TD_Sefip432.sfp32IdRecFGTS.Value = Space(1)
                                If IdAtestSCtrPatr = 0 Then
                                    IdAtestSCtrPatr = 0 & Rst.Fields("hafESIndAlteracao").Value
                                End If
                                IdRetTag = fGeraReg32T()
                                If IdRetTag = -1 Then
                                    fGeraReg32I = -1
                                    GoTo Final
                                End If
                            End If
                        End If
                    End If
' Reached after every absence row, including rows skipped for a missing code.
ProxReg:
                    ' Closes any lookup recordset from this row so that the next row's type 12
                    ' lookup starts from Nothing.
                    If Not RstAfast Is Nothing Then RstAfast.Close()
                    RstAfast = Nothing
                    Rst.MoveNext()
                End While
            Next

        End If
        ' Reached after both absence passes, or directly when there is no remuneration.
        fGeraReg32I = 0
' Common exit for success, early skips and errors resumed here. It closes whichever recordsets are
' still open.
Final:
        If Not Rst Is Nothing Then Rst.Close()
        Rst = Nothing
        If Not RstAfast Is Nothing Then RstAfast.Close()
        RstAfast = Nothing
        SQL = ""

        Exit Function
Trata_Erro:
        ' CR_TrataErros chooses the outcome: Retry re-executes the failing statement, Ignore
        ' continues with the statement after it, and any other answer ends the worker with -1.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg32I")
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        ' Any error not retried or ignored marks the worker as failed, then Resume Final releases
        ' the recordsets.
        fGeraReg32I = -1
        Resume Final

    End Function
#End Region
End Class
