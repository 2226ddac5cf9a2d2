Partial Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Loads the newest exported record that has a receipt for the given company, branch and
    ''' payroll item in the current environment into the H fields, and sets bHistAnterior.
    ''' bHistAnterior is True only when such a row exists and its Operacao is neither E nor A. All
    ''' fields are reset before the query, so after a False result they hold blanks and zeros, never
    ''' values from an earlier call.
    ''' </summary>
    Private Sub sBuscaHistorico(pCodEmpresa As String, pNroFilial As Int16, pCodRubrica As Int16)
        ' sSql is built in pieces below and sent whole to Execute; this starting value is replaced
        ' before any piece is added.
        Dim sSql As String = ""

        ' From here on, any error goes to TrataErro, including errors in the reset, in the query
        ' and in each field read.
        On Error GoTo TrataErro

        ' Clearing every field first means an exit on no row, on Operacao E or A, or on an error
        ' leaves nothing from a previous lookup. Text fields go to "" and numeric fields to 0, the
        ' same values the null checks below assign.
        HdtIniValidade = ""
        ' The validity dates are reset to empty strings. A caller that gets no loaded record
        ' therefore sees text blanks, not dates, in both validity fields.
        HdtFimValidade = ""
        HdescRubrica = ""
        ' In this first group only natRubrica and the four codIncid fields are reset to 0. The
        ' validity dates, descRubrica, indProvDesc and the four rep fields are reset to empty
        ' strings, and the reads below use the same split when a column is null.
        HnatRubrica = 0
        HindProvDesc = ""
        ' Each of the four incidence codes, CP, IRRF, FGTS and SIND, has its own group of process
        ' slots further down. Each code is loaded from the column with the same name as its field
        ' without the H.
        HcodIncidCP = 0
        HcodIncidIRRF = 0
        HcodIncidFGTS = 0
        HcodIncidSIND = 0
        ' The four rep fields are reset as text here and later copied from the columns of the same
        ' names, with no check on their content beyond the null test.
        HrepDSR = ""
        HrepDecTerceiro = ""
        HrepFerias = ""
        HrepRescisao = ""

        ' CP slots run from 0 to 15. Each slot has a process type, process number, decision extent
        ' and suspension code.
        HtpProcessoCP0 = ""
        ' Within a CP slot only extDecisao is reset to a number. The process type, process number
        ' and suspension code are text, and the same four-field layout repeats for every slot up
        ' to CP15.
        HnrProcessoCP0 = ""
        HextDecisaoCP0 = 0
        HcodSuspCP0 = ""
        HtpProcessoCP1 = ""
        HnrProcessoCP1 = ""
        HextDecisaoCP1 = 0
        HcodSuspCP1 = ""
        HtpProcessoCP2 = ""
        HnrProcessoCP2 = ""
        HextDecisaoCP2 = 0
        HcodSuspCP2 = ""
        HtpProcessoCP3 = ""
        HnrProcessoCP3 = ""
        HextDecisaoCP3 = 0
        HcodSuspCP3 = ""
        HtpProcessoCP4 = ""
        HnrProcessoCP4 = ""
        HextDecisaoCP4 = 0
        HcodSuspCP4 = ""
        HtpProcessoCP5 = ""
        HnrProcessoCP5 = ""
        HextDecisaoCP5 = 0
        HcodSuspCP5 = ""
        HtpProcessoCP6 = ""
        HnrProcessoCP6 = ""
        HextDecisaoCP6 = 0
        HcodSuspCP6 = ""
        HtpProcessoCP7 = ""
        HnrProcessoCP7 = ""
        HextDecisaoCP7 = 0
        HcodSuspCP7 = ""
        ' Clearing CP8 to CP15 here is what the column check further down depends on. When
        ' extDecisaoCP8 is absent, those slots are never read, so this reset is the only thing
        ' that empties them between calls.
        HtpProcessoCP8 = ""
        HnrProcessoCP8 = ""
        HextDecisaoCP8 = 0
        HcodSuspCP8 = ""
        HtpProcessoCP9 = ""
        HnrProcessoCP9 = ""
        HextDecisaoCP9 = 0
        HcodSuspCP9 = ""
        HtpProcessoCP10 = ""
        HnrProcessoCP10 = ""
        HextDecisaoCP10 = 0
        HcodSuspCP10 = ""
        HtpProcessoCP11 = ""
        HnrProcessoCP11 = ""
        HextDecisaoCP11 = 0
        HcodSuspCP11 = ""
        HtpProcessoCP12 = ""
        HnrProcessoCP12 = ""
        HextDecisaoCP12 = 0
        HcodSuspCP12 = ""
        HtpProcessoCP13 = ""
        HnrProcessoCP13 = ""
        HextDecisaoCP13 = 0
        HcodSuspCP13 = ""
        HtpProcessoCP14 = ""
        HnrProcessoCP14 = ""
        HextDecisaoCP14 = 0
        HcodSuspCP14 = ""
        ' CP15 is the highest CP slot both here and in the reads below, so the reset and the reads
        ' cover the same sixteen slots.
        HtpProcessoCP15 = ""
        HnrProcessoCP15 = ""
        HextDecisaoCP15 = 0
        HcodSuspCP15 = ""

        ' tetoRemun and codIncCPRP are held as text and reset to "", unlike the numeric incidence
        ' codes above.
        HcodIncCPRP = ""
        HtetoRemun = ""

        ' CPRP slots are numbered from 1 to 16, not from 0, and have no suspension code.
        HtpProcessoCPRP1 = ""
        HnrProcessoCPRP1 = ""
        ' In a CPRP slot extDecisao is the only numeric member; the process type and process
        ' number are reset as text.
        HextDecisaoCPRP1 = 0
        HtpProcessoCPRP2 = ""
        HnrProcessoCPRP2 = ""
        HextDecisaoCPRP2 = 0
        HtpProcessoCPRP3 = ""
        HnrProcessoCPRP3 = ""
        HextDecisaoCPRP3 = 0
        HtpProcessoCPRP4 = ""
        HnrProcessoCPRP4 = ""
        HextDecisaoCPRP4 = 0
        HtpProcessoCPRP5 = ""
        HnrProcessoCPRP5 = ""
        HextDecisaoCPRP5 = 0
        HtpProcessoCPRP6 = ""
        HnrProcessoCPRP6 = ""
        HextDecisaoCPRP6 = 0
        HtpProcessoCPRP7 = ""
        HnrProcessoCPRP7 = ""
        HextDecisaoCPRP7 = 0
        HtpProcessoCPRP8 = ""
        HnrProcessoCPRP8 = ""
        HextDecisaoCPRP8 = 0
        HtpProcessoCPRP9 = ""
        HnrProcessoCPRP9 = ""
        HextDecisaoCPRP9 = 0
        HtpProcessoCPRP10 = ""
        HnrProcessoCPRP10 = ""
        HextDecisaoCPRP10 = 0
        HtpProcessoCPRP11 = ""
        HnrProcessoCPRP11 = ""
        HextDecisaoCPRP11 = 0
        HtpProcessoCPRP12 = ""
        HnrProcessoCPRP12 = ""
        HextDecisaoCPRP12 = 0
        HtpProcessoCPRP13 = ""
        HnrProcessoCPRP13 = ""
        HextDecisaoCPRP13 = 0
        HtpProcessoCPRP14 = ""
        HnrProcessoCPRP14 = ""
        HextDecisaoCPRP14 = 0
        HtpProcessoCPRP15 = ""
        HnrProcessoCPRP15 = ""
        HextDecisaoCPRP15 = 0
        ' CPRP16 is the last slot reset here, and the reads under the layout flag also stop at 16.
        ' All sixteen slots therefore start blank before the query.
        HtpProcessoCPRP16 = ""
        HnrProcessoCPRP16 = ""
        HextDecisaoCPRP16 = 0


        ' IRRF, FGTS and SIND slots run from 0 to 9 and hold only the process number and
        ' suspension code.
        HnrProcessoIRRF0 = ""
        ' Unlike the CP and CPRP slots, these groups carry no process type and no decision extent.
        ' Each slot is a pair of text fields, a process number and a suspension code.
        HcodSuspIRRF0 = ""
        HnrProcessoIRRF1 = ""
        HcodSuspIRRF1 = ""
        HnrProcessoIRRF2 = ""
        HcodSuspIRRF2 = ""
        HnrProcessoIRRF3 = ""
        HcodSuspIRRF3 = ""
        HnrProcessoIRRF4 = ""
        HcodSuspIRRF4 = ""
        HnrProcessoIRRF5 = ""
        HcodSuspIRRF5 = ""
        HnrProcessoIRRF6 = ""
        HcodSuspIRRF6 = ""
        HnrProcessoIRRF7 = ""
        HcodSuspIRRF7 = ""
        HnrProcessoIRRF8 = ""
        HcodSuspIRRF8 = ""
        HnrProcessoIRRF9 = ""
        HcodSuspIRRF9 = ""

        ' FGTS slots use the same two text fields per slot as the IRRF slots, numbered 0 to 9.
        HnrProcessoFGTS0 = ""
        HcodSuspFGTS0 = ""
        HnrProcessoFGTS1 = ""
        HcodSuspFGTS1 = ""
        HnrProcessoFGTS2 = ""
        HcodSuspFGTS2 = ""
        HnrProcessoFGTS3 = ""
        HcodSuspFGTS3 = ""
        HnrProcessoFGTS4 = ""
        HcodSuspFGTS4 = ""
        HnrProcessoFGTS5 = ""
        HcodSuspFGTS5 = ""
        HnrProcessoFGTS6 = ""
        HcodSuspFGTS6 = ""
        HnrProcessoFGTS7 = ""
        HcodSuspFGTS7 = ""
        HnrProcessoFGTS8 = ""
        HcodSuspFGTS8 = ""
        HnrProcessoFGTS9 = ""
        HcodSuspFGTS9 = ""

        ' SIND slots repeat the IRRF and FGTS shape: ten pairs of process number and suspension
        ' code, all reset to empty strings.
        HnrProcessoSIND0 = ""
        HcodSuspSIND0 = ""
        HnrProcessoSIND1 = ""
        HcodSuspSIND1 = ""
        HnrProcessoSIND2 = ""
        HcodSuspSIND2 = ""
        HnrProcessoSIND3 = ""
        HcodSuspSIND3 = ""
        HnrProcessoSIND4 = ""
        HcodSuspSIND4 = ""
        HnrProcessoSIND5 = ""
        HcodSuspSIND5 = ""
        HnrProcessoSIND6 = ""
        HcodSuspSIND6 = ""
        HnrProcessoSIND7 = ""
        HcodSuspSIND7 = ""
        HnrProcessoSIND8 = ""
        HcodSuspSIND8 = ""
        HnrProcessoSIND9 = ""
        HcodSuspSIND9 = ""

        ' Observacao is reset here and read last of all. If the handler leaves at any earlier
        ' read, this field stays empty.
        HObservacao = ""

        ' tetoRemun, codIncCPRP and CPRP slots 1 to 9 get the same blank and zero values here as
        ' in the reset above. Slots 10 to 16 are set only once, further up.
        HcodIncCPRP = ""
        HtetoRemun = ""

        HtpProcessoCPRP1 = ""
        HnrProcessoCPRP1 = ""
        HextDecisaoCPRP1 = 0
        HtpProcessoCPRP2 = ""
        HnrProcessoCPRP2 = ""
        HextDecisaoCPRP2 = 0
        HtpProcessoCPRP3 = ""
        HnrProcessoCPRP3 = ""
        HextDecisaoCPRP3 = 0
        HtpProcessoCPRP4 = ""
        HnrProcessoCPRP4 = ""
        HextDecisaoCPRP4 = 0
        HtpProcessoCPRP5 = ""
        HnrProcessoCPRP5 = ""
        HextDecisaoCPRP5 = 0
        HtpProcessoCPRP6 = ""
        HnrProcessoCPRP6 = ""
        HextDecisaoCPRP6 = 0
        HtpProcessoCPRP7 = ""
        HnrProcessoCPRP7 = ""
        HextDecisaoCPRP7 = 0
        HtpProcessoCPRP8 = ""
        HnrProcessoCPRP8 = ""
        HextDecisaoCPRP8 = 0
        HtpProcessoCPRP9 = ""
        HnrProcessoCPRP9 = ""
        HextDecisaoCPRP9 = 0


        ' The statement is one concatenated string. Every filter added below begins with a space,
        ' which keeps the clauses apart in the text that is sent.
        sSql = ""
        ' SELECT * returns every column, and each field is then read by name, so column order in
        ' the table does not matter. A column that the code reads but the result lacks raises an
        ' error, and that error goes to TrataErro.
        sSql = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
        ' Each apostrophe is doubled so the company code stays inside the quoted literal. For
        ' example, A'B is sent as 'A''B'.
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        ' Both keys are Int16, so CStr yields only digits with an optional minus sign, in the
        ' range -32768 to 32767, and they need no quoting.
        sSql = sSql & " AND NroFilial = " & CStr(pNroFilial)
        ' As a worked example, pCodEmpresa 01, pNroFilial 3 and pCodRubrica 1050 give the text
        ' WHERE CodEmpresa = '01' AND NroFilial = 3 AND CodRubrica = 1050 at this point.
        sSql = sSql & " AND CodRubrica = " & CStr(pCodRubrica)
        ' Only records marked with S in Exportado are considered.
        sSql = sSql & " AND Exportado = 'S'"
        ' The environment value is appended without quotes, so it must be a literal the database
        ' accepts as it stands. Rows from any other tpAmb are never picked.
        sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        'Rotina só está sendo chamada para registros que já possuem nroRecibo
        sSql = sSql & " AND nroRecibo Is not Null"
        ' When BDClasse is 1, only rows with a null receipt are left out. For any other value,
        ' rows whose nroRecibo is an empty string are left out too. So with BDClasse 1, a row with
        ' an empty receipt can still be the one loaded.
        If HSIS.BDClasse <> 1 Then
            ' This is the only filter that depends on a setting outside the arguments. The same
            ' company, branch and item can therefore select different rows under different
            ' BDClasse values.
            sSql = sSql & " AND nroRecibo <> '' "
        End If
        ' Newest generation first, so the first row is the one loaded. For example, two rows with
        ' the same DataGeracao and HoraGeracao values 09:00 and 14:30 give the 14:30 row. Only
        ' when date and time are equal does the higher nroRecibo decide.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        ' The flag is cleared before the query runs. If Execute fails and the handler leaves
        ' through TrataSaida, the caller sees False.
        bHistAnterior = False
        ' Connection.Execute in ADO returns a forward-only, read-only recordset. That is enough
        ' here, because only the current row is read and nothing is written back.
        Dim voRs As ADODB.Recordset
        ' Only the current row is read and the cursor is never moved, so at most one record is
        ' loaded however many rows match.
        voRs = HSIS.BDConexao.Execute(sSql)

        ' No matching row: the flag is cleared and every field keeps its reset value.
        If voRs.EOF = True Then
            bHistAnterior = False
            ' The recordset returned for the empty result is still open, so the jump goes through
            ' TrataSaida to close it before leaving.
            GoTo TrataSaida
        End If

        ' Only the newest matching row is judged, because the cursor is never moved past it. If
        ' its Operacao is E or A, the flag is False even when older rows with other codes exist.
        ' All fields then keep the blanks and zeros from the reset.
        If voRs.Fields("Operacao").Value = "E" Or voRs.Fields("Operacao").Value = "A" Then
            ' Both comparisons in the condition above are evaluated, because Or does not
            ' short-circuit. Each one reads Operacao from the same current row.
            bHistAnterior = False
            ' In effect this exit matches the no-row exit: the flag is False, every field holds
            ' its reset value, and the recordset is closed at TrataSaida.
            GoTo TrataSaida
        Else
            ' The flag is set before any column is read. It therefore stays True if a later read
            ' fails and the error handler ends the routine early.
            bHistAnterior = True
        End If

        ' Every column below follows the same rule. A database null becomes "" for text fields and
        ' 0 for numeric ones, the same as the reset, so a null column and a stored zero or empty
        ' value look alike to the caller. Any other value is assigned through implicit conversion
        ' to the field's type. A value that cannot convert raises an error that goes to TrataErro.
        If IsDBNull(voRs.Fields("dtIniValidade").Value) Then
            ' Each column is looked up by name twice, once for the null test and once for the
            ' value. Both lookups see the same row, because nothing moves the cursor between them.
            HdtIniValidade = ""
        Else
            HdtIniValidade = voRs.Fields("dtIniValidade").Value
        End If
        ' The two validity dates are loaded before any other column. For example, a row with a
        ' start date and a null end date gives a filled HdtIniValidade and an empty
        ' HdtFimValidade.
        If IsDBNull(voRs.Fields("dtFimValidade").Value) Then
            HdtFimValidade = ""
        Else
            HdtFimValidade = voRs.Fields("dtFimValidade").Value
        End If

        ' Columns are read in the written order. When the handler leaves early, fields above the
        ' failing read hold row values and fields below it keep the reset. For example, if
        ' descRubrica cannot convert and the handler returns neither 4 nor 5, both validity dates
        ' are loaded and everything from descRubrica on stays blank or zero.
        If IsDBNull(voRs.Fields("descRubrica").Value) Then
            HdescRubrica = ""
        Else
            HdescRubrica = voRs.Fields("descRubrica").Value
        End If
        If IsDBNull(voRs.Fields("natRubrica").Value) Then
            HnatRubrica = 0
        Else
            HnatRubrica = voRs.Fields("natRubrica").Value
        End If
        ' indProvDesc sits between two numeric fields. A row with nulls in natRubrica, indProvDesc
        ' and codIncidCP gives 0, an empty string and 0, so the default depends on the field and
        ' not on the position.
        If IsDBNull(voRs.Fields("indProvDesc").Value) Then
            HindProvDesc = ""
        Else
            HindProvDesc = voRs.Fields("indProvDesc").Value
        End If
        ' The four incidence codes are read one after another here, while their process slots are
        ' read much later. CP slots follow directly, and the IRRF, FGTS and SIND slots come only
        ' after the CPRP block and tetoRemun.
        If IsDBNull(voRs.Fields("codIncidCP").Value) Then
            HcodIncidCP = 0
        Else
            HcodIncidCP = voRs.Fields("codIncidCP").Value
        End If
        If IsDBNull(voRs.Fields("codIncidIRRF").Value) Then
            HcodIncidIRRF = 0
        Else
            HcodIncidIRRF = voRs.Fields("codIncidIRRF").Value
        End If
        If IsDBNull(voRs.Fields("codIncidFGTS").Value) Then
            HcodIncidFGTS = 0
        Else
            HcodIncidFGTS = voRs.Fields("codIncidFGTS").Value
        End If
        If IsDBNull(voRs.Fields("codIncidSIND").Value) Then
            HcodIncidSIND = 0
        Else
            HcodIncidSIND = voRs.Fields("codIncidSIND").Value
        End If
        If IsDBNull(voRs.Fields("repDSR").Value) Then
            HrepDSR = ""
        Else
            HrepDSR = voRs.Fields("repDSR").Value
        End If
        If IsDBNull(voRs.Fields("repDecTerceiro").Value) Then
            HrepDecTerceiro = ""
        Else
            HrepDecTerceiro = voRs.Fields("repDecTerceiro").Value
        End If
        If IsDBNull(voRs.Fields("repFerias").Value) Then
            HrepFerias = ""
        Else
            HrepFerias = voRs.Fields("repFerias").Value
        End If
        If IsDBNull(voRs.Fields("repRescisao").Value) Then
            HrepRescisao = ""
        Else
            HrepRescisao = voRs.Fields("repRescisao").Value
        End If
        ' Within each CP slot the columns are read as tpProcesso, nrProcesso, codSusp, then
        ' extDecisao, which differs from the reset order above. For example, if nrProcessoCP0
        ' fails and the handler leaves, HtpProcessoCP0 holds the row value and the other three CP0
        ' fields keep the reset.
        If IsDBNull(voRs.Fields("tpProcessoCP0").Value) Then
            HtpProcessoCP0 = ""
        Else
            HtpProcessoCP0 = voRs.Fields("tpProcessoCP0").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP0").Value) Then
            HnrProcessoCP0 = ""
        Else
            HnrProcessoCP0 = voRs.Fields("nrProcessoCP0").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP0").Value) Then
            HcodSuspCP0 = ""
        Else
            HcodSuspCP0 = voRs.Fields("codSuspCP0").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP0").Value) Then
            HextDecisaoCP0 = 0
        Else
            HextDecisaoCP0 = voRs.Fields("extDecisaoCP0").Value
        End If
        ' Every slot runs its own null checks, whether or not the earlier slots were filled. A row
        ' that fills only CP0 still reads CP1 onward, and those slots end blank and zero.
        If IsDBNull(voRs.Fields("tpProcessoCP1").Value) Then
            HtpProcessoCP1 = ""
        Else
            HtpProcessoCP1 = voRs.Fields("tpProcessoCP1").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP1").Value) Then
            HnrProcessoCP1 = ""
        Else
            HnrProcessoCP1 = voRs.Fields("nrProcessoCP1").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP1").Value) Then
            HcodSuspCP1 = ""
        Else
            HcodSuspCP1 = voRs.Fields("codSuspCP1").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP1").Value) Then
            HextDecisaoCP1 = 0
        Else
            HextDecisaoCP1 = voRs.Fields("extDecisaoCP1").Value
        End If
        ' CP0 to CP7 are read with no column check, so those thirty-two columns must exist in any
        ' table this runs against. Only the block from CP8 onward is guarded.
        If IsDBNull(voRs.Fields("tpProcessoCP2").Value) Then
            HtpProcessoCP2 = ""
        Else
            HtpProcessoCP2 = voRs.Fields("tpProcessoCP2").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP2").Value) Then
            HnrProcessoCP2 = ""
        Else
            HnrProcessoCP2 = voRs.Fields("nrProcessoCP2").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP2").Value) Then
            HcodSuspCP2 = ""
        Else
            HcodSuspCP2 = voRs.Fields("codSuspCP2").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP2").Value) Then
            HextDecisaoCP2 = 0
        Else
            HextDecisaoCP2 = voRs.Fields("extDecisaoCP2").Value
        End If
        If IsDBNull(voRs.Fields("tpProcessoCP3").Value) Then
            HtpProcessoCP3 = ""
        Else
            HtpProcessoCP3 = voRs.Fields("tpProcessoCP3").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP3").Value) Then
            HnrProcessoCP3 = ""
        Else
            HnrProcessoCP3 = voRs.Fields("nrProcessoCP3").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP3").Value) Then
            HcodSuspCP3 = ""
        Else
            HcodSuspCP3 = voRs.Fields("codSuspCP3").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP3").Value) Then
            HextDecisaoCP3 = 0
        Else
            HextDecisaoCP3 = voRs.Fields("extDecisaoCP3").Value
        End If
        If IsDBNull(voRs.Fields("tpProcessoCP4").Value) Then
            HtpProcessoCP4 = ""
        Else
            HtpProcessoCP4 = voRs.Fields("tpProcessoCP4").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP4").Value) Then
            HnrProcessoCP4 = ""
        Else
            HnrProcessoCP4 = voRs.Fields("nrProcessoCP4").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP4").Value) Then
            HcodSuspCP4 = ""
        Else
            HcodSuspCP4 = voRs.Fields("codSuspCP4").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP4").Value) Then
            HextDecisaoCP4 = 0
        Else
            HextDecisaoCP4 = voRs.Fields("extDecisaoCP4").Value
        End If
        If IsDBNull(voRs.Fields("tpProcessoCP5").Value) Then
            HtpProcessoCP5 = ""
        Else
            HtpProcessoCP5 = voRs.Fields("tpProcessoCP5").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP5").Value) Then
            HnrProcessoCP5 = ""
        Else
            HnrProcessoCP5 = voRs.Fields("nrProcessoCP5").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP5").Value) Then
            HcodSuspCP5 = ""
        Else
            HcodSuspCP5 = voRs.Fields("codSuspCP5").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP5").Value) Then
            HextDecisaoCP5 = 0
        Else
            HextDecisaoCP5 = voRs.Fields("extDecisaoCP5").Value
        End If
        If IsDBNull(voRs.Fields("tpProcessoCP6").Value) Then
            HtpProcessoCP6 = ""
        Else
            HtpProcessoCP6 = voRs.Fields("tpProcessoCP6").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP6").Value) Then
            HnrProcessoCP6 = ""
        Else
            HnrProcessoCP6 = voRs.Fields("nrProcessoCP6").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP6").Value) Then
            HcodSuspCP6 = ""
        Else
            HcodSuspCP6 = voRs.Fields("codSuspCP6").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP6").Value) Then
            HextDecisaoCP6 = 0
        Else
            HextDecisaoCP6 = voRs.Fields("extDecisaoCP6").Value
        End If
        If IsDBNull(voRs.Fields("tpProcessoCP7").Value) Then
            HtpProcessoCP7 = ""
        Else
            HtpProcessoCP7 = voRs.Fields("tpProcessoCP7").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoCP7").Value) Then
            HnrProcessoCP7 = ""
        Else
            HnrProcessoCP7 = voRs.Fields("nrProcessoCP7").Value
        End If
        If IsDBNull(voRs.Fields("codSuspCP7").Value) Then
            HcodSuspCP7 = ""
        Else
            HcodSuspCP7 = voRs.Fields("codSuspCP7").Value
        End If
        If IsDBNull(voRs.Fields("extDecisaoCP7").Value) Then
            HextDecisaoCP7 = 0
        Else
            HextDecisaoCP7 = voRs.Fields("extDecisaoCP7").Value
        End If

        ' Slots 8 to 15 are read only when the table has the extDecisaoCP8 column. That one column
        ' stands for the whole group. The other CP8 to CP15 columns are read without their own
        ' check, so they must exist whenever extDecisaoCP8 does. When it is absent, these slots
        ' keep the blanks and zeros from the reset.
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
            ' The column check runs once per call, after the query has already returned the row,
            ' and its single result covers all thirty-two reads in this block. Inside, each slot
            ' keeps the same tpProcesso, nrProcesso, codSusp, extDecisao order as CP0 to CP7.
            If IsDBNull(voRs.Fields("tpProcessoCP8").Value) Then
                HtpProcessoCP8 = ""
            Else
                HtpProcessoCP8 = voRs.Fields("tpProcessoCP8").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP8").Value) Then
                HnrProcessoCP8 = ""
            Else
                HnrProcessoCP8 = voRs.Fields("nrProcessoCP8").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP8").Value) Then
                HcodSuspCP8 = ""
            Else
                HcodSuspCP8 = voRs.Fields("codSuspCP8").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP8").Value) Then
                HextDecisaoCP8 = 0
            Else
                HextDecisaoCP8 = voRs.Fields("extDecisaoCP8").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP9").Value) Then
                HtpProcessoCP9 = ""
            Else
                HtpProcessoCP9 = voRs.Fields("tpProcessoCP9").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP9").Value) Then
                HnrProcessoCP9 = ""
            Else
                HnrProcessoCP9 = voRs.Fields("nrProcessoCP9").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP9").Value) Then
                HcodSuspCP9 = ""
            Else
                HcodSuspCP9 = voRs.Fields("codSuspCP9").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP9").Value) Then
                HextDecisaoCP9 = 0
            Else
                HextDecisaoCP9 = voRs.Fields("extDecisaoCP9").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP10").Value) Then
                HtpProcessoCP10 = ""
            Else
                HtpProcessoCP10 = voRs.Fields("tpProcessoCP10").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP10").Value) Then
                HnrProcessoCP10 = ""
            Else
                HnrProcessoCP10 = voRs.Fields("nrProcessoCP10").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP10").Value) Then
                HcodSuspCP10 = ""
            Else
                HcodSuspCP10 = voRs.Fields("codSuspCP10").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP10").Value) Then
                HextDecisaoCP10 = 0
            Else
                HextDecisaoCP10 = voRs.Fields("extDecisaoCP10").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP11").Value) Then
                HtpProcessoCP11 = ""
            Else
                HtpProcessoCP11 = voRs.Fields("tpProcessoCP11").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP11").Value) Then
                HnrProcessoCP11 = ""
            Else
                HnrProcessoCP11 = voRs.Fields("nrProcessoCP11").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP11").Value) Then
                HcodSuspCP11 = ""
            Else
                HcodSuspCP11 = voRs.Fields("codSuspCP11").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP11").Value) Then
                HextDecisaoCP11 = 0
            Else
                HextDecisaoCP11 = voRs.Fields("extDecisaoCP11").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP12").Value) Then
                HtpProcessoCP12 = ""
            Else
                HtpProcessoCP12 = voRs.Fields("tpProcessoCP12").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP12").Value) Then
                HnrProcessoCP12 = ""
            Else
                HnrProcessoCP12 = voRs.Fields("nrProcessoCP12").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP12").Value) Then
                HcodSuspCP12 = ""
            Else
                HcodSuspCP12 = voRs.Fields("codSuspCP12").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP12").Value) Then
                HextDecisaoCP12 = 0
            Else
                HextDecisaoCP12 = voRs.Fields("extDecisaoCP12").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP13").Value) Then
                HtpProcessoCP13 = ""
            Else
                HtpProcessoCP13 = voRs.Fields("tpProcessoCP13").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP13").Value) Then
                HnrProcessoCP13 = ""
            Else
                HnrProcessoCP13 = voRs.Fields("nrProcessoCP13").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP13").Value) Then
                HcodSuspCP13 = ""
            Else
                HcodSuspCP13 = voRs.Fields("codSuspCP13").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP13").Value) Then
                HextDecisaoCP13 = 0
            Else
                HextDecisaoCP13 = voRs.Fields("extDecisaoCP13").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCP14").Value) Then
                HtpProcessoCP14 = ""
            Else
                HtpProcessoCP14 = voRs.Fields("tpProcessoCP14").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP14").Value) Then
                HnrProcessoCP14 = ""
            Else
                HnrProcessoCP14 = voRs.Fields("nrProcessoCP14").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP14").Value) Then
                HcodSuspCP14 = ""
            Else
                HcodSuspCP14 = voRs.Fields("codSuspCP14").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP14").Value) Then
                HextDecisaoCP14 = 0
            Else
                HextDecisaoCP14 = voRs.Fields("extDecisaoCP14").Value
            End If
            ' CP15 is the last slot read under the check. The code then goes on to the layout flag
            ' whether or not this block ran.
            If IsDBNull(voRs.Fields("tpProcessoCP15").Value) Then
                HtpProcessoCP15 = ""
            Else
                HtpProcessoCP15 = voRs.Fields("tpProcessoCP15").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCP15").Value) Then
                HnrProcessoCP15 = ""
            Else
                HnrProcessoCP15 = voRs.Fields("nrProcessoCP15").Value
            End If
            If IsDBNull(voRs.Fields("codSuspCP15").Value) Then
                HcodSuspCP15 = ""
            Else
                HcodSuspCP15 = voRs.Fields("codSuspCP15").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCP15").Value) Then
                HextDecisaoCP15 = 0
            Else
                HextDecisaoCP15 = voRs.Fields("extDecisaoCP15").Value
            End If
        End If

        ' The CPRP slots 1 to 16 are read only when this layout flag is set; otherwise they stay
        ' blank and zero from the reset. tetoRemun, codIncCPRP and the IRRF, FGTS and SIND columns
        ' below are read outside the flag, so those columns must exist under every layout.
        If CR77LibCamposBD.HCampoBD.eSocial_layout_v02 Then

            ' The flag is read from a shared setting at the time of the call, not from the
            ' recordset. The same stored row can therefore yield filled or blank CPRP slots
            ' depending on that setting. Each slot is read as tpProcesso, nrProcesso, then
            ' extDecisao.
            If IsDBNull(voRs.Fields("tpProcessoCPRP1").Value) Then
                HtpProcessoCPRP1 = ""
            Else
                HtpProcessoCPRP1 = voRs.Fields("tpProcessoCPRP1").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP1").Value) Then
                HnrProcessoCPRP1 = ""
            Else
                HnrProcessoCPRP1 = voRs.Fields("nrProcessoCPRP1").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP1").Value) Then
                HextDecisaoCPRP1 = 0
            Else
                HextDecisaoCPRP1 = voRs.Fields("extDecisaoCPRP1").Value
            End If

            ' As with the CP slots, a null in CPRP1 does not stop the reads. Every one of the
            ' sixteen slots is read and defaulted on its own.
            If IsDBNull(voRs.Fields("tpProcessoCPRP2").Value) Then
                HtpProcessoCPRP2 = ""
            Else
                HtpProcessoCPRP2 = voRs.Fields("tpProcessoCPRP2").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP2").Value) Then
                HnrProcessoCPRP2 = ""
            Else
                HnrProcessoCPRP2 = voRs.Fields("nrProcessoCPRP2").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP2").Value) Then
                HextDecisaoCPRP2 = 0
            Else
                HextDecisaoCPRP2 = voRs.Fields("extDecisaoCPRP2").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP3").Value) Then
                HtpProcessoCPRP3 = ""
            Else
                HtpProcessoCPRP3 = voRs.Fields("tpProcessoCPRP3").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP3").Value) Then
                HnrProcessoCPRP3 = ""
            Else
                HnrProcessoCPRP3 = voRs.Fields("nrProcessoCPRP3").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP3").Value) Then
                HextDecisaoCPRP3 = 0
            Else
                HextDecisaoCPRP3 = voRs.Fields("extDecisaoCPRP3").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP4").Value) Then
                HtpProcessoCPRP4 = ""
            Else
                HtpProcessoCPRP4 = voRs.Fields("tpProcessoCPRP4").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP4").Value) Then
                HnrProcessoCPRP4 = ""
            Else
                HnrProcessoCPRP4 = voRs.Fields("nrProcessoCPRP4").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP4").Value) Then
                HextDecisaoCPRP4 = 0
            Else
                HextDecisaoCPRP4 = voRs.Fields("extDecisaoCPRP4").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP5").Value) Then
                HtpProcessoCPRP5 = ""
            Else
                HtpProcessoCPRP5 = voRs.Fields("tpProcessoCPRP5").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP5").Value) Then
                HnrProcessoCPRP5 = ""
            Else
                HnrProcessoCPRP5 = voRs.Fields("nrProcessoCPRP5").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP5").Value) Then
                HextDecisaoCPRP5 = 0
            Else
                HextDecisaoCPRP5 = voRs.Fields("extDecisaoCPRP5").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP6").Value) Then
                HtpProcessoCPRP6 = ""
            Else
                HtpProcessoCPRP6 = voRs.Fields("tpProcessoCPRP6").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP6").Value) Then
                HnrProcessoCPRP6 = ""
            Else
                HnrProcessoCPRP6 = voRs.Fields("nrProcessoCPRP6").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP6").Value) Then
                HextDecisaoCPRP6 = 0
            Else
                HextDecisaoCPRP6 = voRs.Fields("extDecisaoCPRP6").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP7").Value) Then
                HtpProcessoCPRP7 = ""
            Else
                HtpProcessoCPRP7 = voRs.Fields("tpProcessoCPRP7").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP7").Value) Then
                HnrProcessoCPRP7 = ""
            Else
                HnrProcessoCPRP7 = voRs.Fields("nrProcessoCPRP7").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP7").Value) Then
                HextDecisaoCPRP7 = 0
            Else
                HextDecisaoCPRP7 = voRs.Fields("extDecisaoCPRP7").Value
            End If
            If IsDBNull(voRs.Fields("tpProcessoCPRP8").Value) Then
                HtpProcessoCPRP8 = ""
            Else
                HtpProcessoCPRP8 = voRs.Fields("tpProcessoCPRP8").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP8").Value) Then
                HnrProcessoCPRP8 = ""
            Else
                HnrProcessoCPRP8 = voRs.Fields("nrProcessoCPRP8").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP8").Value) Then
                HextDecisaoCPRP8 = 0
            Else
                HextDecisaoCPRP8 = voRs.Fields("extDecisaoCPRP8").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP9").Value) Then
                HtpProcessoCPRP9 = ""
            Else
                HtpProcessoCPRP9 = voRs.Fields("tpProcessoCPRP9").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP9").Value) Then
                HnrProcessoCPRP9 = ""
            Else
                HnrProcessoCPRP9 = voRs.Fields("nrProcessoCPRP9").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP9").Value) Then
                HextDecisaoCPRP9 = 0
            Else
                HextDecisaoCPRP9 = voRs.Fields("extDecisaoCPRP9").Value
            End If


            ' CPRP10 to CPRP16 follow the same three-column pattern as slots 1 to 9. They were
            ' reset once at the top, so they also start blank and zero before these reads.
            If IsDBNull(voRs.Fields("tpProcessoCPRP10").Value) Then
                HtpProcessoCPRP10 = ""
            Else
                HtpProcessoCPRP10 = voRs.Fields("tpProcessoCPRP10").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP10").Value) Then
                HnrProcessoCPRP10 = ""
            Else
                HnrProcessoCPRP10 = voRs.Fields("nrProcessoCPRP10").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP10").Value) Then
                HextDecisaoCPRP10 = 0
            Else
                HextDecisaoCPRP10 = voRs.Fields("extDecisaoCPRP10").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP11").Value) Then
                HtpProcessoCPRP11 = ""
            Else
                HtpProcessoCPRP11 = voRs.Fields("tpProcessoCPRP11").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP11").Value) Then
                HnrProcessoCPRP11 = ""
            Else
                HnrProcessoCPRP11 = voRs.Fields("nrProcessoCPRP11").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP11").Value) Then
                HextDecisaoCPRP11 = 0
            Else
                HextDecisaoCPRP11 = voRs.Fields("extDecisaoCPRP11").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP12").Value) Then
                HtpProcessoCPRP12 = ""
            Else
                HtpProcessoCPRP12 = voRs.Fields("tpProcessoCPRP12").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP12").Value) Then
                HnrProcessoCPRP12 = ""
            Else
                HnrProcessoCPRP12 = voRs.Fields("nrProcessoCPRP12").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP12").Value) Then
                HextDecisaoCPRP12 = 0
            Else
                HextDecisaoCPRP12 = voRs.Fields("extDecisaoCPRP12").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP13").Value) Then
                HtpProcessoCPRP13 = ""
            Else
                HtpProcessoCPRP13 = voRs.Fields("tpProcessoCPRP13").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP13").Value) Then
                HnrProcessoCPRP13 = ""
            Else
                HnrProcessoCPRP13 = voRs.Fields("nrProcessoCPRP13").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP13").Value) Then
                HextDecisaoCPRP13 = 0
            Else
                HextDecisaoCPRP13 = voRs.Fields("extDecisaoCPRP13").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP14").Value) Then
                HtpProcessoCPRP14 = ""
            Else
                HtpProcessoCPRP14 = voRs.Fields("tpProcessoCPRP14").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP14").Value) Then
                HnrProcessoCPRP14 = ""
            Else
                HnrProcessoCPRP14 = voRs.Fields("nrProcessoCPRP14").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP14").Value) Then
                HextDecisaoCPRP14 = 0
            Else
                HextDecisaoCPRP14 = voRs.Fields("extDecisaoCPRP14").Value
            End If

            If IsDBNull(voRs.Fields("tpProcessoCPRP15").Value) Then
                HtpProcessoCPRP15 = ""
            Else
                HtpProcessoCPRP15 = voRs.Fields("tpProcessoCPRP15").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP15").Value) Then
                HnrProcessoCPRP15 = ""
            Else
                HnrProcessoCPRP15 = voRs.Fields("nrProcessoCPRP15").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP15").Value) Then
                HextDecisaoCPRP15 = 0
            Else
                HextDecisaoCPRP15 = voRs.Fields("extDecisaoCPRP15").Value
            End If


            ' CPRP16 is the final slot read. With the flag off, all forty-eight CPRP fields keep
            ' their reset values.
            If IsDBNull(voRs.Fields("tpProcessoCPRP16").Value) Then
                HtpProcessoCPRP16 = ""
            Else
                HtpProcessoCPRP16 = voRs.Fields("tpProcessoCPRP16").Value
            End If
            If IsDBNull(voRs.Fields("nrProcessoCPRP16").Value) Then
                HnrProcessoCPRP16 = ""
            Else
                HnrProcessoCPRP16 = voRs.Fields("nrProcessoCPRP16").Value
            End If
            If IsDBNull(voRs.Fields("extDecisaoCPRP16").Value) Then
                HextDecisaoCPRP16 = 0
            Else
                HextDecisaoCPRP16 = voRs.Fields("extDecisaoCPRP16").Value
            End If
        End If

        ' tetoRemun and codIncCPRP are read as text and are loaded whatever the layout flag says.
        ' With the flag off, they can hold row values while every CPRP slot stays blank.
        If IsDBNull(voRs.Fields("tetoRemun").Value) Then
            HtetoRemun = ""
        Else
            HtetoRemun = voRs.Fields("tetoRemun").Value
        End If
        If IsDBNull(voRs.Fields("codIncCPRP").Value) Then
            HcodIncCPRP = ""
        Else
            HcodIncCPRP = voRs.Fields("codIncCPRP").Value
        End If
        ' IRRF slots are read as process number, then suspension code, from slot 0 to slot 9. A
        ' failure inside slot 4 that makes the handler leave therefore leaves slots 0 to 3 loaded
        ' and slots 4 to 9 blank.
        If IsDBNull(voRs.Fields("nrProcessoIRRF0").Value) Then
            HnrProcessoIRRF0 = ""
        Else
            HnrProcessoIRRF0 = voRs.Fields("nrProcessoIRRF0").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF0").Value) Then
            HcodSuspIRRF0 = ""
        Else
            HcodSuspIRRF0 = voRs.Fields("codSuspIRRF0").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF1").Value) Then
            HnrProcessoIRRF1 = ""
        Else
            HnrProcessoIRRF1 = voRs.Fields("nrProcessoIRRF1").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF1").Value) Then
            HcodSuspIRRF1 = ""
        Else
            HcodSuspIRRF1 = voRs.Fields("codSuspIRRF1").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF2").Value) Then
            HnrProcessoIRRF2 = ""
        Else
            HnrProcessoIRRF2 = voRs.Fields("nrProcessoIRRF2").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF2").Value) Then
            HcodSuspIRRF2 = ""
        Else
            HcodSuspIRRF2 = voRs.Fields("codSuspIRRF2").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF3").Value) Then
            HnrProcessoIRRF3 = ""
        Else
            HnrProcessoIRRF3 = voRs.Fields("nrProcessoIRRF3").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF3").Value) Then
            HcodSuspIRRF3 = ""
        Else
            HcodSuspIRRF3 = voRs.Fields("codSuspIRRF3").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF4").Value) Then
            HnrProcessoIRRF4 = ""
        Else
            HnrProcessoIRRF4 = voRs.Fields("nrProcessoIRRF4").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF4").Value) Then
            HcodSuspIRRF4 = ""
        Else
            HcodSuspIRRF4 = voRs.Fields("codSuspIRRF4").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF5").Value) Then
            HnrProcessoIRRF5 = ""
        Else
            HnrProcessoIRRF5 = voRs.Fields("nrProcessoIRRF5").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF5").Value) Then
            HcodSuspIRRF5 = ""
        Else
            HcodSuspIRRF5 = voRs.Fields("codSuspIRRF5").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF6").Value) Then
            HnrProcessoIRRF6 = ""
        Else
            HnrProcessoIRRF6 = voRs.Fields("nrProcessoIRRF6").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF6").Value) Then
            HcodSuspIRRF6 = ""
        Else
            HcodSuspIRRF6 = voRs.Fields("codSuspIRRF6").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF7").Value) Then
            HnrProcessoIRRF7 = ""
        Else
            HnrProcessoIRRF7 = voRs.Fields("nrProcessoIRRF7").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF7").Value) Then
            HcodSuspIRRF7 = ""
        Else
            HcodSuspIRRF7 = voRs.Fields("codSuspIRRF7").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF8").Value) Then
            HnrProcessoIRRF8 = ""
        Else
            HnrProcessoIRRF8 = voRs.Fields("nrProcessoIRRF8").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF8").Value) Then
            HcodSuspIRRF8 = ""
        Else
            HcodSuspIRRF8 = voRs.Fields("codSuspIRRF8").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoIRRF9").Value) Then
            HnrProcessoIRRF9 = ""
        Else
            HnrProcessoIRRF9 = voRs.Fields("nrProcessoIRRF9").Value
        End If
        If IsDBNull(voRs.Fields("codSuspIRRF9").Value) Then
            HcodSuspIRRF9 = ""
        Else
            HcodSuspIRRF9 = voRs.Fields("codSuspIRRF9").Value
        End If
        ' FGTS slots use the same pair order as IRRF. The twenty FGTS fields are reached only
        ' after all twenty IRRF reads have either succeeded or been skipped by the handler.
        If IsDBNull(voRs.Fields("nrProcessoFGTS0").Value) Then
            HnrProcessoFGTS0 = ""
        Else
            HnrProcessoFGTS0 = voRs.Fields("nrProcessoFGTS0").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS0").Value) Then
            HcodSuspFGTS0 = ""
        Else
            HcodSuspFGTS0 = voRs.Fields("codSuspFGTS0").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS1").Value) Then
            HnrProcessoFGTS1 = ""
        Else
            HnrProcessoFGTS1 = voRs.Fields("nrProcessoFGTS1").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS1").Value) Then
            HcodSuspFGTS1 = ""
        Else
            HcodSuspFGTS1 = voRs.Fields("codSuspFGTS1").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS2").Value) Then
            HnrProcessoFGTS2 = ""
        Else
            HnrProcessoFGTS2 = voRs.Fields("nrProcessoFGTS2").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS2").Value) Then
            HcodSuspFGTS2 = ""
        Else
            HcodSuspFGTS2 = voRs.Fields("codSuspFGTS2").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS3").Value) Then
            HnrProcessoFGTS3 = ""
        Else
            HnrProcessoFGTS3 = voRs.Fields("nrProcessoFGTS3").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS3").Value) Then
            HcodSuspFGTS3 = ""
        Else
            HcodSuspFGTS3 = voRs.Fields("codSuspFGTS3").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS4").Value) Then
            HnrProcessoFGTS4 = ""
        Else
            HnrProcessoFGTS4 = voRs.Fields("nrProcessoFGTS4").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS4").Value) Then
            HcodSuspFGTS4 = ""
        Else
            HcodSuspFGTS4 = voRs.Fields("codSuspFGTS4").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS5").Value) Then
            HnrProcessoFGTS5 = ""
        Else
            HnrProcessoFGTS5 = voRs.Fields("nrProcessoFGTS5").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS5").Value) Then
            HcodSuspFGTS5 = ""
        Else
            HcodSuspFGTS5 = voRs.Fields("codSuspFGTS5").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS6").Value) Then
            HnrProcessoFGTS6 = ""
        Else
            HnrProcessoFGTS6 = voRs.Fields("nrProcessoFGTS6").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS6").Value) Then
            HcodSuspFGTS6 = ""
        Else
            HcodSuspFGTS6 = voRs.Fields("codSuspFGTS6").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS7").Value) Then
            HnrProcessoFGTS7 = ""
        Else
            HnrProcessoFGTS7 = voRs.Fields("nrProcessoFGTS7").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS7").Value) Then
            HcodSuspFGTS7 = ""
        Else
            HcodSuspFGTS7 = voRs.Fields("codSuspFGTS7").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS8").Value) Then
            HnrProcessoFGTS8 = ""
        Else
            HnrProcessoFGTS8 = voRs.Fields("nrProcessoFGTS8").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS8").Value) Then
            HcodSuspFGTS8 = ""
        Else
            HcodSuspFGTS8 = voRs.Fields("codSuspFGTS8").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoFGTS9").Value) Then
            HnrProcessoFGTS9 = ""
        Else
            HnrProcessoFGTS9 = voRs.Fields("nrProcessoFGTS9").Value
        End If
        If IsDBNull(voRs.Fields("codSuspFGTS9").Value) Then
            HcodSuspFGTS9 = ""
        Else
            HcodSuspFGTS9 = voRs.Fields("codSuspFGTS9").Value
        End If
        ' SIND is the last process group read before observacao. Like IRRF and FGTS, it has no
        ' layout flag or column check, so all twenty SIND columns must exist.
        If IsDBNull(voRs.Fields("nrProcessoSIND0").Value) Then
            HnrProcessoSIND0 = ""
        Else
            HnrProcessoSIND0 = voRs.Fields("nrProcessoSIND0").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND0").Value) Then
            HcodSuspSIND0 = ""
        Else
            HcodSuspSIND0 = voRs.Fields("codSuspSIND0").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND1").Value) Then
            HnrProcessoSIND1 = ""
        Else
            HnrProcessoSIND1 = voRs.Fields("nrProcessoSIND1").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND1").Value) Then
            HcodSuspSIND1 = ""
        Else
            HcodSuspSIND1 = voRs.Fields("codSuspSIND1").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND2").Value) Then
            HnrProcessoSIND2 = ""
        Else
            HnrProcessoSIND2 = voRs.Fields("nrProcessoSIND2").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND2").Value) Then
            HcodSuspSIND2 = ""
        Else
            HcodSuspSIND2 = voRs.Fields("codSuspSIND2").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND3").Value) Then
            HnrProcessoSIND3 = ""
        Else
            HnrProcessoSIND3 = voRs.Fields("nrProcessoSIND3").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND3").Value) Then
            HcodSuspSIND3 = ""
        Else
            HcodSuspSIND3 = voRs.Fields("codSuspSIND3").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND4").Value) Then
            HnrProcessoSIND4 = ""
        Else
            HnrProcessoSIND4 = voRs.Fields("nrProcessoSIND4").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND4").Value) Then
            HcodSuspSIND4 = ""
        Else
            HcodSuspSIND4 = voRs.Fields("codSuspSIND4").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND5").Value) Then
            HnrProcessoSIND5 = ""
        Else
            HnrProcessoSIND5 = voRs.Fields("nrProcessoSIND5").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND5").Value) Then
            HcodSuspSIND5 = ""
        Else
            HcodSuspSIND5 = voRs.Fields("codSuspSIND5").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND6").Value) Then
            HnrProcessoSIND6 = ""
        Else
            HnrProcessoSIND6 = voRs.Fields("nrProcessoSIND6").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND6").Value) Then
            HcodSuspSIND6 = ""
        Else
            HcodSuspSIND6 = voRs.Fields("codSuspSIND6").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND7").Value) Then
            HnrProcessoSIND7 = ""
        Else
            HnrProcessoSIND7 = voRs.Fields("nrProcessoSIND7").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND7").Value) Then
            HcodSuspSIND7 = ""
        Else
            HcodSuspSIND7 = voRs.Fields("codSuspSIND7").Value
        End If
        If IsDBNull(voRs.Fields("nrProcessoSIND8").Value) Then
            HnrProcessoSIND8 = ""
        Else
            HnrProcessoSIND8 = voRs.Fields("nrProcessoSIND8").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND8").Value) Then
            HcodSuspSIND8 = ""
        Else
            HcodSuspSIND8 = voRs.Fields("codSuspSIND8").Value
        End If
        ' SIND9 ends the ten SIND pairs. Each of the three groups read after tetoRemun holds
        ' twenty fields, sixty in all.
        If IsDBNull(voRs.Fields("nrProcessoSIND9").Value) Then
            HnrProcessoSIND9 = ""
        Else
            HnrProcessoSIND9 = voRs.Fields("nrProcessoSIND9").Value
        End If
        If IsDBNull(voRs.Fields("codSuspSIND9").Value) Then
            HcodSuspSIND9 = ""
        Else
            HcodSuspSIND9 = voRs.Fields("codSuspSIND9").Value
        End If

        ' This is the last column read. Reaching this point means every column for the active
        ' layout and table shape was loaded.
        If IsDBNull(voRs.Fields("observacao").Value) Then
            ' A null observacao gives an empty string, the same as the reset, so a row with no
            ' observation and a failed lookup look alike in this field.
            HObservacao = ""
        Else
            HObservacao = voRs.Fields("observacao").Value
        End If

' Both the normal end and every error path that leaves through Resume TrataSaida arrive here.
TrataSaida:
        ' voRs stays Nothing when Execute itself failed, so Close is called only on a recordset
        ' that was actually returned.
        If voRs Is Nothing = False Then
            ' Close releases the rows returned by Execute. Every exit that reaches this label
            ' passes through it, including the no-row exit, the E or A exit and the handler's
            ' exit.
            voRs.Close()
        End If
        ' The local reference is dropped after Close, so nothing in this routine keeps the
        ' recordset once it returns.
        voRs = Nothing

        ' Exit Sub keeps the normal path from running into TrataErro below. Without it,
        ' CR_TrataErros would be called with Err.Number 0 on every successful lookup.
        Exit Sub

' Any runtime error after On Error GoTo lands here. Err still holds its number and message, which
' are passed on through Err.Number and ErrorToString(). The routine name is passed as
' BuscaHistorico, without the leading s. An error raised inside this handler before a Resume is
' not caught here and goes to the caller.
TrataErro:
        ' CR_TrataErros decides how to go on after any runtime error in this routine. A result of
        ' 4 re-runs the statement that failed, so the same decision is made again each time that
        ' statement fails. A result of 5 skips the statement and continues with the next one. Any
        ' other result leaves through TrataSaida, which closes the recordset; fields already
        ' loaded keep their values.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")
            Case 4
                ' Resume repeats the exact statement that failed. For example, if Execute failed
                ' and the handler returns 4, the same sSql text is sent again. A failing field
                ' read is likewise attempted again on the same row.
                Resume
            ' When a field read is skipped this way, that field keeps the blank or zero from the
            ' reset at the top. bHistAnterior has already been set to True by then, so the caller
            ' can get a flagged record with some fields empty.
            Case 5
                ' If the skipped statement is the Execute call, voRs stays Nothing. The EOF test
                ' that follows then fails in turn and comes back here for another decision.
                Resume Next
        End Select
        ' Reached for any result other than 4 or 5, including results the Select does not list.
        Resume TrataSaida
        Resume


    End Sub

End Class
