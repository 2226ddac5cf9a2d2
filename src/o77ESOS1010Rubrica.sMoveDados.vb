Option Strict Off
Option Explicit On

Imports ADODB

Partial Class o77ESOS1010Rubrica
	
    ''' <summary>
    ''' Copies the current row of mDset into the object's fields without moving the cursor. mRetorno
    ''' is 1 when there is no row to read, 2 when any read fails, and 0 only when every field has
    ''' been copied.
    ''' </summary>
    Private Sub sMoveDados()
        ' Any error from here on jumps to L0, such as a column name missing from the recordset or
        ' a value that cannot convert to its field. Fields assigned before the failing line keep
        ' their new values and later ones keep their old values, so a result of 2 can leave the
        ' object holding a mix of this row and the previous one.
        On Error GoTo L0
        ' The Nothing check has to come before EOF, because reading EOF on Nothing would raise an
        ' error and report 2 instead of 1.
        If mDset Is Nothing Then
            ' No field is touched on this path either. The caller gets the same 1 as at the end of
            ' the rows, so Retorno alone does not tell a missing recordset from a finished one.
            mRetorno = 1
            Exit Sub
        End If
        ' At EOF there is no current row and reading Fields would fail. The method returns before
        ' any field is touched, so every field keeps its previous value.
        If mDset.EOF Then
            ' A caller that moves the cursor and then calls this can use 1 as its signal that the
            ' rows are finished.
            mRetorno = 1
            Exit Sub
        End If

        ' Every column below follows the same rule. A null becomes an empty string or 0, and
        ' anything else is assigned directly, relying on Option Strict Off to convert it to the
        ' field's type.
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' A null date is stored as an empty string, so code reading DataGeracao must treat ""
            ' as no date rather than expect a date value.
            mDataGeracao = ""
        Else
            ' Each column is read twice, once for the null test and once for the value. Both reads
            ' see the same row, because nothing between them moves the cursor.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            ' The column name appears twice in each block, in the test and in the copy, and both
            ' must change together when a column is renamed.
            mHoraGeracao = ""
        Else
            ' HoraGeracao is copied as stored and gets none of the slash formatting applied to
            ' DataGeracao.
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            ' No Trim is applied, so any padding the column returns stays in CodEmpresa and in
            ' anything compared against it.
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' NroFilial and CodRubrica default to 0 when null, so a 0 cannot be told apart from a
            ' missing value.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("CodRubrica").Value) Then
            mCodRubrica = 0
        Else
            ' CodRubrica is copied as stored, with no range check, once the null test has passed.
            mCodRubrica = mDset.Fields("CodRubrica").Value
        End If

        If IsDBNull(mDset.Fields("Operacao").Value) Then
            ' Operacao, IndExportacao, Exportado, Evento, versao and idEvento all take an empty
            ' string on null and are copied without trimming or length limits.
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
        End If

        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If

        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            ' versao is copied whole, unlike verProc further down, which is limited to 20
            ' characters.
            mversao = mDset.Fields("versao").Value
        End If

        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            ' idEvento is copied exactly as the column returns it, with nothing checking its
            ' length or content.
            midEvento = mDset.Fields("idEvento").Value
        End If

        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            ' tpAmb, procEmi and tpInscricao default to 0 when null. Any other value must convert
            ' to the field's type, or the load stops at L0.
            mtpAmb = 0
        Else
            ' tpAmb comes straight from the column, and no check limits it to any set of values.
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        ' Left receives the value through a string conversion, so mverProc gets text whatever type
        ' the column has. A 25-character value keeps its first 20 and loses the last 5.
        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            ' verProc is cut to at most 20 characters, and a shorter value is copied unchanged.
            mverProc = Left(mDset.Fields("verProc").Value, 20)
        End If

        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            ' tpInscricao and nrInscricao are tested separately, so one can load as its default
            ' while the other holds a stored value.
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            ' nrInscricao is copied whole. No length limit applies to it, unlike verProc and the
            ' validity dates.
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        If IsDBNull(mDset.Fields("dtIniValidade").Value) Then
            ' A null and a stored empty string both end up as "". A value of 7 characters or fewer
            ' passes through Left unchanged.
            mdtIniValidade = ""
        Else
            ' Only the first 7 characters are kept, so "1234-56-78" becomes "1234-56". A shorter
            ' value is kept whole.
            mdtIniValidade = Left(mDset.Fields("dtIniValidade").Value, 7)
        End If

        ' OrElse is needed here because it stops before Trim is called on a DBNull value, which
        ' would raise an error and end the load through L0. A value that trims to "-" counts as no
        ' end date, the same as null. dtIniValidade has no such check, so a "-" there is kept as
        ' "-".
        If IsDBNull(mDset.Fields("dtFimValidade").Value) OrElse (Trim(mDset.Fields("dtFimValidade").Value) = "-") Then
            ' A value such as "  -  " trims to "-" and lands here, while "--" does not, so it
            ' passes through Left and is kept as "--".
            mdtFimValidade = ""
        Else
            ' The end of validity keeps its first 7 characters, as the start of validity does.
            mdtFimValidade = Left(mDset.Fields("dtFimValidade").Value, 7)
        End If

        If IsDBNull(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            ' ideTabRubr is copied whole, with no trimming or length cut.
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If

        If IsDBNull(mDset.Fields("descRubrica").Value) Then
            mdescRubrica = ""
        Else
            ' descRubrica is copied whole, with no limit like the 20 characters applied to
            ' verProc.
            mdescRubrica = mDset.Fields("descRubrica").Value
        End If

        If IsDBNull(mDset.Fields("natRubrica").Value) Then
            ' natRubrica takes 0 on null, like the numeric codes above, rather than the empty
            ' string used for text columns.
            mnatRubrica = 0
        Else
            mnatRubrica = mDset.Fields("natRubrica").Value
        End If

        If IsDBNull(mDset.Fields("indProvDesc").Value) Then
            mindProvDesc = ""
        Else
            ' indProvDesc takes an empty string on null and is otherwise copied as stored.
            mindProvDesc = mDset.Fields("indProvDesc").Value
        End If

        ' The incidence codes default to 0 when null, so a stored 0 and a missing value look the
        ' same once loaded.
        If IsDBNull(mDset.Fields("codIncidCP").Value) Then
            mcodIncidCP = 0
        Else
            ' The incidence codes are read in the order CP, IRRF, FGTS, SIND. The process slot
            ' groups further down follow the same order, with the CPRP slots between CP and IRRF.
            mcodIncidCP = mDset.Fields("codIncidCP").Value
        End If

        If IsDBNull(mDset.Fields("codIncidIRRF").Value) Then
            ' codIncidIRRF follows codIncidCP's rule: 0 on null, otherwise the stored value with
            ' no range check.
            mcodIncidIRRF = 0
        Else
            mcodIncidIRRF = mDset.Fields("codIncidIRRF").Value
        End If

        If IsDBNull(mDset.Fields("codIncidFGTS").Value) Then
            mcodIncidFGTS = 0
        Else
            mcodIncidFGTS = mDset.Fields("codIncidFGTS").Value
        End If

        If IsDBNull(mDset.Fields("codIncidSIND").Value) Then
            mcodIncidSIND = 0
        Else
            mcodIncidSIND = mDset.Fields("codIncidSIND").Value
        End If


        ' The four rep columns take an empty string on null, unlike the incidence codes just
        ' above, which take 0.
        If IsDBNull(mDset.Fields("repDSR").Value) Then
            mrepDSR = ""
        Else
            mrepDSR = mDset.Fields("repDSR").Value
        End If

        If IsDBNull(mDset.Fields("repDecTerceiro").Value) Then
            mrepDecTerceiro = ""
        Else
            mrepDecTerceiro = mDset.Fields("repDecTerceiro").Value
        End If

        If IsDBNull(mDset.Fields("repFerias").Value) Then
            mrepFerias = ""
        Else
            mrepFerias = mDset.Fields("repFerias").Value
        End If

        If IsDBNull(mDset.Fields("repRescisao").Value) Then
            mrepRescisao = ""
        Else
            mrepRescisao = mDset.Fields("repRescisao").Value
        End If

        If IsDBNull(mDset.Fields("observacao").Value) Then
            mobservacao = ""
        Else
            ' observacao is copied whole, with no length cut or trimming.
            mobservacao = mDset.Fields("observacao").Value
        End If

        ' The CP slots run from 0 to 15, 16 in all. Each slot reads four columns: tpProcesso,
        ' nrProcesso and codSusp default to an empty string, while extDecisao defaults to 0. A
        ' column added or renamed in the table must match these names exactly, or the load stops
        ' at L0.
        If IsDBNull(mDset.Fields("tpProcessoCP0").Value) Then
            ' tpProcessoCP0 takes an empty string on null, which is the default for every
            ' tpProcesso column in the CP and CPRP groups.
            mtpProcessoCP0 = ""
        Else
            ' Nothing links the values within a slot. A filled nrProcesso is kept even when
            ' tpProcesso is null, because each column is judged on its own.
            mtpProcessoCP0 = mDset.Fields("tpProcessoCP0").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP0").Value) Then
            mnrProcessoCP0 = ""
        Else
            mnrProcessoCP0 = mDset.Fields("nrProcessoCP0").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP0").Value) Then
            mcodSuspCP0 = ""
        Else
            mcodSuspCP0 = mDset.Fields("codSuspCP0").Value
        End If

        ' extDecisao is the only member of each process slot that defaults to 0 rather than an
        ' empty string.
        If IsDBNull(mDset.Fields("extDecisaoCP0").Value) Then
            mextDecisaoCP0 = 0
        Else
            ' extDecisaoCP0 is copied with no range check, so whatever number the column holds
            ' reaches the field.
            mextDecisaoCP0 = mDset.Fields("extDecisaoCP0").Value
        End If

        ' Slot 1 repeats slot 0 with the suffix 1. Slots are read in ascending order, so an error
        ' in slot 5 leaves slots 6 to 15 and every later group holding their previous values.
        If IsDBNull(mDset.Fields("tpProcessoCP1").Value) Then
            mtpProcessoCP1 = ""
        Else
            mtpProcessoCP1 = mDset.Fields("tpProcessoCP1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP1").Value) Then
            mnrProcessoCP1 = ""
        Else
            mnrProcessoCP1 = mDset.Fields("nrProcessoCP1").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP1").Value) Then
            mcodSuspCP1 = ""
        Else
            mcodSuspCP1 = mDset.Fields("codSuspCP1").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP1").Value) Then
            mextDecisaoCP1 = 0
        Else
            mextDecisaoCP1 = mDset.Fields("extDecisaoCP1").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP2").Value) Then
            mtpProcessoCP2 = ""
        Else
            mtpProcessoCP2 = mDset.Fields("tpProcessoCP2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP2").Value) Then
            mnrProcessoCP2 = ""
        Else
            mnrProcessoCP2 = mDset.Fields("nrProcessoCP2").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP2").Value) Then
            mcodSuspCP2 = ""
        Else
            mcodSuspCP2 = mDset.Fields("codSuspCP2").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP2").Value) Then
            mextDecisaoCP2 = 0
        Else
            mextDecisaoCP2 = mDset.Fields("extDecisaoCP2").Value
        End If


        ' Like the other slots, slot 3 reads tpProcesso, nrProcesso, codSusp and extDecisao, each
        ' followed directly by the slot number with no separator.
        If IsDBNull(mDset.Fields("tpProcessoCP3").Value) Then
            mtpProcessoCP3 = ""
        Else
            mtpProcessoCP3 = mDset.Fields("tpProcessoCP3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP3").Value) Then
            mnrProcessoCP3 = ""
        Else
            mnrProcessoCP3 = mDset.Fields("nrProcessoCP3").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP3").Value) Then
            mcodSuspCP3 = ""
        Else
            mcodSuspCP3 = mDset.Fields("codSuspCP3").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP3").Value) Then
            mextDecisaoCP3 = 0
        Else
            mextDecisaoCP3 = mDset.Fields("extDecisaoCP3").Value
        End If

        ' A slot whose four columns are all null loads as three empty strings and a 0, which is
        ' how an unused slot looks once loaded.
        If IsDBNull(mDset.Fields("tpProcessoCP4").Value) Then
            mtpProcessoCP4 = ""
        Else
            mtpProcessoCP4 = mDset.Fields("tpProcessoCP4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP4").Value) Then
            mnrProcessoCP4 = ""
        Else
            mnrProcessoCP4 = mDset.Fields("nrProcessoCP4").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP4").Value) Then
            mcodSuspCP4 = ""
        Else
            mcodSuspCP4 = mDset.Fields("codSuspCP4").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP4").Value) Then
            mextDecisaoCP4 = 0
        Else
            mextDecisaoCP4 = mDset.Fields("extDecisaoCP4").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP5").Value) Then
            mtpProcessoCP5 = ""
        Else
            mtpProcessoCP5 = mDset.Fields("tpProcessoCP5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP5").Value) Then
            mnrProcessoCP5 = ""
        Else
            mnrProcessoCP5 = mDset.Fields("nrProcessoCP5").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP5").Value) Then
            mcodSuspCP5 = ""
        Else
            mcodSuspCP5 = mDset.Fields("codSuspCP5").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP5").Value) Then
            mextDecisaoCP5 = 0
        Else
            mextDecisaoCP5 = mDset.Fields("extDecisaoCP5").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP6").Value) Then
            mtpProcessoCP6 = ""
        Else
            mtpProcessoCP6 = mDset.Fields("tpProcessoCP6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP6").Value) Then
            mnrProcessoCP6 = ""
        Else
            mnrProcessoCP6 = mDset.Fields("nrProcessoCP6").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP6").Value) Then
            mcodSuspCP6 = ""
        Else
            mcodSuspCP6 = mDset.Fields("codSuspCP6").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP6").Value) Then
            mextDecisaoCP6 = 0
        Else
            mextDecisaoCP6 = mDset.Fields("extDecisaoCP6").Value
        End If


        ' With Option Explicit On, a misspelled field name fails to compile, but a misspelled
        ' column name fails only at run time, at L0.
        If IsDBNull(mDset.Fields("tpProcessoCP7").Value) Then
            mtpProcessoCP7 = ""
        Else
            mtpProcessoCP7 = mDset.Fields("tpProcessoCP7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP7").Value) Then
            mnrProcessoCP7 = ""
        Else
            mnrProcessoCP7 = mDset.Fields("nrProcessoCP7").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP7").Value) Then
            mcodSuspCP7 = ""
        Else
            mcodSuspCP7 = mDset.Fields("codSuspCP7").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP7").Value) Then
            mextDecisaoCP7 = 0
        Else
            mextDecisaoCP7 = mDset.Fields("extDecisaoCP7").Value
        End If

        ' Slots 8 to 15 follow slot 0's four-block pattern without change; only the number suffix
        ' differs.
        If IsDBNull(mDset.Fields("tpProcessoCP8").Value) Then
            mtpProcessoCP8 = ""
        Else
            mtpProcessoCP8 = mDset.Fields("tpProcessoCP8").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP8").Value) Then
            mnrProcessoCP8 = ""
        Else
            mnrProcessoCP8 = mDset.Fields("nrProcessoCP8").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP8").Value) Then
            mcodSuspCP8 = ""
        Else
            mcodSuspCP8 = mDset.Fields("codSuspCP8").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP8").Value) Then
            mextDecisaoCP8 = 0
        Else
            mextDecisaoCP8 = mDset.Fields("extDecisaoCP8").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP9").Value) Then
            mtpProcessoCP9 = ""
        Else
            mtpProcessoCP9 = mDset.Fields("tpProcessoCP9").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP9").Value) Then
            mnrProcessoCP9 = ""
        Else
            mnrProcessoCP9 = mDset.Fields("nrProcessoCP9").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP9").Value) Then
            mcodSuspCP9 = ""
        Else
            mcodSuspCP9 = mDset.Fields("codSuspCP9").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP9").Value) Then
            mextDecisaoCP9 = 0
        Else
            mextDecisaoCP9 = mDset.Fields("extDecisaoCP9").Value
        End If

        ' From slot 10 the suffix has two digits, so the column text is tpProcessoCP10, not
        ' tpProcessoCP010.
        If IsDBNull(mDset.Fields("tpProcessoCP10").Value) Then
            mtpProcessoCP10 = ""
        Else
            mtpProcessoCP10 = mDset.Fields("tpProcessoCP10").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP10").Value) Then
            mnrProcessoCP10 = ""
        Else
            mnrProcessoCP10 = mDset.Fields("nrProcessoCP10").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP10").Value) Then
            mcodSuspCP10 = ""
        Else
            mcodSuspCP10 = mDset.Fields("codSuspCP10").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP10").Value) Then
            mextDecisaoCP10 = 0
        Else
            mextDecisaoCP10 = mDset.Fields("extDecisaoCP10").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP11").Value) Then
            mtpProcessoCP11 = ""
        Else
            mtpProcessoCP11 = mDset.Fields("tpProcessoCP11").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP11").Value) Then
            mnrProcessoCP11 = ""
        Else
            mnrProcessoCP11 = mDset.Fields("nrProcessoCP11").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP11").Value) Then
            mcodSuspCP11 = ""
        Else
            mcodSuspCP11 = mDset.Fields("codSuspCP11").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP11").Value) Then
            mextDecisaoCP11 = 0
        Else
            mextDecisaoCP11 = mDset.Fields("extDecisaoCP11").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP12").Value) Then
            mtpProcessoCP12 = ""
        Else
            mtpProcessoCP12 = mDset.Fields("tpProcessoCP12").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP12").Value) Then
            mnrProcessoCP12 = ""
        Else
            mnrProcessoCP12 = mDset.Fields("nrProcessoCP12").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP12").Value) Then
            mcodSuspCP12 = ""
        Else
            mcodSuspCP12 = mDset.Fields("codSuspCP12").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP12").Value) Then
            mextDecisaoCP12 = 0
        Else
            mextDecisaoCP12 = mDset.Fields("extDecisaoCP12").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP13").Value) Then
            mtpProcessoCP13 = ""
        Else
            mtpProcessoCP13 = mDset.Fields("tpProcessoCP13").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP13").Value) Then
            mnrProcessoCP13 = ""
        Else
            mnrProcessoCP13 = mDset.Fields("nrProcessoCP13").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP13").Value) Then
            mcodSuspCP13 = ""
        Else
            mcodSuspCP13 = mDset.Fields("codSuspCP13").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP13").Value) Then
            mextDecisaoCP13 = 0
        Else
            mextDecisaoCP13 = mDset.Fields("extDecisaoCP13").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCP14").Value) Then
            mtpProcessoCP14 = ""
        Else
            mtpProcessoCP14 = mDset.Fields("tpProcessoCP14").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP14").Value) Then
            mnrProcessoCP14 = ""
        Else
            mnrProcessoCP14 = mDset.Fields("nrProcessoCP14").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP14").Value) Then
            mcodSuspCP14 = ""
        Else
            mcodSuspCP14 = mDset.Fields("codSuspCP14").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP14").Value) Then
            mextDecisaoCP14 = 0
        Else
            mextDecisaoCP14 = mDset.Fields("extDecisaoCP14").Value
        End If

        ' Slot 15 is the last CP slot. After it, the CPRP group starts its numbering at 1.
        If IsDBNull(mDset.Fields("tpProcessoCP15").Value) Then
            mtpProcessoCP15 = ""
        Else
            mtpProcessoCP15 = mDset.Fields("tpProcessoCP15").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCP15").Value) Then
            mnrProcessoCP15 = ""
        Else
            mnrProcessoCP15 = mDset.Fields("nrProcessoCP15").Value
        End If

        If IsDBNull(mDset.Fields("codSuspCP15").Value) Then
            mcodSuspCP15 = ""
        Else
            mcodSuspCP15 = mDset.Fields("codSuspCP15").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCP15").Value) Then
            mextDecisaoCP15 = 0
        Else
            mextDecisaoCP15 = mDset.Fields("extDecisaoCP15").Value
        End If

        'Contribuição Patronal Regime Próprio
        If IsDBNull(mDset.Fields("tpProcessoCPRP1").Value) Then
            ' The CPRP slots fill their own fields, so CPRP slot 1 and CP slot 1 are separate
            ' columns and separate fields.
            mtpProcessoCPRP1 = ""
        Else
            mtpProcessoCPRP1 = mDset.Fields("tpProcessoCPRP1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP1").Value) Then
            mnrProcessoCPRP1 = ""
        Else
            mnrProcessoCPRP1 = mDset.Fields("nrProcessoCPRP1").Value
        End If

        ' No codSusp column is read for the CPRP slots. Each slot from 1 to 16 holds only
        ' tpProcesso, nrProcesso and extDecisao, and the numbering starts at 1, not 0.
        If IsDBNull(mDset.Fields("extDecisaoCPRP1").Value) Then
            mextDecisaoCPRP1 = 0
        Else
            mextDecisaoCPRP1 = mDset.Fields("extDecisaoCPRP1").Value
        End If

        ' CPRP slots from 2 on repeat slot 1's three columns, so the group reads 48 columns in
        ' all, against 64 for the CP group.
        If IsDBNull(mDset.Fields("tpProcessoCPRP2").Value) Then
            mtpProcessoCPRP2 = ""
        Else
            mtpProcessoCPRP2 = mDset.Fields("tpProcessoCPRP2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP2").Value) Then
            mnrProcessoCPRP2 = ""
        Else
            mnrProcessoCPRP2 = mDset.Fields("nrProcessoCPRP2").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP2").Value) Then
            mextDecisaoCPRP2 = 0
        Else
            mextDecisaoCPRP2 = mDset.Fields("extDecisaoCPRP2").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP3").Value) Then
            mtpProcessoCPRP3 = ""
        Else
            mtpProcessoCPRP3 = mDset.Fields("tpProcessoCPRP3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP3").Value) Then
            mnrProcessoCPRP3 = ""
        Else
            mnrProcessoCPRP3 = mDset.Fields("nrProcessoCPRP3").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP3").Value) Then
            mextDecisaoCPRP3 = 0
        Else
            mextDecisaoCPRP3 = mDset.Fields("extDecisaoCPRP3").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP4").Value) Then
            mtpProcessoCPRP4 = ""
        Else
            mtpProcessoCPRP4 = mDset.Fields("tpProcessoCPRP4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP4").Value) Then
            mnrProcessoCPRP4 = ""
        Else
            mnrProcessoCPRP4 = mDset.Fields("nrProcessoCPRP4").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP4").Value) Then
            mextDecisaoCPRP4 = 0
        Else
            mextDecisaoCPRP4 = mDset.Fields("extDecisaoCPRP4").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP5").Value) Then
            mtpProcessoCPRP5 = ""
        Else
            mtpProcessoCPRP5 = mDset.Fields("tpProcessoCPRP5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP5").Value) Then
            mnrProcessoCPRP5 = ""
        Else
            mnrProcessoCPRP5 = mDset.Fields("nrProcessoCPRP5").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP5").Value) Then
            mextDecisaoCPRP5 = 0
        Else
            mextDecisaoCPRP5 = mDset.Fields("extDecisaoCPRP5").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP6").Value) Then
            mtpProcessoCPRP6 = ""
        Else
            mtpProcessoCPRP6 = mDset.Fields("tpProcessoCPRP6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP6").Value) Then
            mnrProcessoCPRP6 = ""
        Else
            mnrProcessoCPRP6 = mDset.Fields("nrProcessoCPRP6").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP6").Value) Then
            mextDecisaoCPRP6 = 0
        Else
            mextDecisaoCPRP6 = mDset.Fields("extDecisaoCPRP6").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP7").Value) Then
            mtpProcessoCPRP7 = ""
        Else
            mtpProcessoCPRP7 = mDset.Fields("tpProcessoCPRP7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP7").Value) Then
            mnrProcessoCPRP7 = ""
        Else
            mnrProcessoCPRP7 = mDset.Fields("nrProcessoCPRP7").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP7").Value) Then
            mextDecisaoCPRP7 = 0
        Else
            mextDecisaoCPRP7 = mDset.Fields("extDecisaoCPRP7").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP8").Value) Then
            mtpProcessoCPRP8 = ""
        Else
            mtpProcessoCPRP8 = mDset.Fields("tpProcessoCPRP8").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP8").Value) Then
            mnrProcessoCPRP8 = ""
        Else
            mnrProcessoCPRP8 = mDset.Fields("nrProcessoCPRP8").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP8").Value) Then
            mextDecisaoCPRP8 = 0
        Else
            mextDecisaoCPRP8 = mDset.Fields("extDecisaoCPRP8").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP9").Value) Then
            mtpProcessoCPRP9 = ""
        Else
            mtpProcessoCPRP9 = mDset.Fields("tpProcessoCPRP9").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP9").Value) Then
            mnrProcessoCPRP9 = ""
        Else
            mnrProcessoCPRP9 = mDset.Fields("nrProcessoCPRP9").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP9").Value) Then
            mextDecisaoCPRP9 = 0
        Else
            mextDecisaoCPRP9 = mDset.Fields("extDecisaoCPRP9").Value
        End If

        ' Two-digit suffixes start at slot 10 here as well, as in tpProcessoCPRP10.
        If IsDBNull(mDset.Fields("tpProcessoCPRP10").Value) Then
            mtpProcessoCPRP10 = ""
        Else
            mtpProcessoCPRP10 = mDset.Fields("tpProcessoCPRP10").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP10").Value) Then
            mnrProcessoCPRP10 = ""
        Else
            mnrProcessoCPRP10 = mDset.Fields("nrProcessoCPRP10").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP10").Value) Then
            mextDecisaoCPRP10 = 0
        Else
            mextDecisaoCPRP10 = mDset.Fields("extDecisaoCPRP10").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP11").Value) Then
            mtpProcessoCPRP11 = ""
        Else
            mtpProcessoCPRP11 = mDset.Fields("tpProcessoCPRP11").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP11").Value) Then
            mnrProcessoCPRP11 = ""
        Else
            mnrProcessoCPRP11 = mDset.Fields("nrProcessoCPRP11").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP11").Value) Then
            mextDecisaoCPRP11 = 0
        Else
            mextDecisaoCPRP11 = mDset.Fields("extDecisaoCPRP11").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP12").Value) Then
            mtpProcessoCPRP12 = ""
        Else
            mtpProcessoCPRP12 = mDset.Fields("tpProcessoCPRP12").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP12").Value) Then
            mnrProcessoCPRP12 = ""
        Else
            mnrProcessoCPRP12 = mDset.Fields("nrProcessoCPRP12").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP12").Value) Then
            mextDecisaoCPRP12 = 0
        Else
            mextDecisaoCPRP12 = mDset.Fields("extDecisaoCPRP12").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP13").Value) Then
            mtpProcessoCPRP13 = ""
        Else
            mtpProcessoCPRP13 = mDset.Fields("tpProcessoCPRP13").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP13").Value) Then
            mnrProcessoCPRP13 = ""
        Else
            mnrProcessoCPRP13 = mDset.Fields("nrProcessoCPRP13").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP13").Value) Then
            mextDecisaoCPRP13 = 0
        Else
            mextDecisaoCPRP13 = mDset.Fields("extDecisaoCPRP13").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP14").Value) Then
            mtpProcessoCPRP14 = ""
        Else
            mtpProcessoCPRP14 = mDset.Fields("tpProcessoCPRP14").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP14").Value) Then
            mnrProcessoCPRP14 = ""
        Else
            mnrProcessoCPRP14 = mDset.Fields("nrProcessoCPRP14").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP14").Value) Then
            mextDecisaoCPRP14 = 0
        Else
            mextDecisaoCPRP14 = mDset.Fields("extDecisaoCPRP14").Value
        End If

        If IsDBNull(mDset.Fields("tpProcessoCPRP15").Value) Then
            mtpProcessoCPRP15 = ""
        Else
            mtpProcessoCPRP15 = mDset.Fields("tpProcessoCPRP15").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP15").Value) Then
            mnrProcessoCPRP15 = ""
        Else
            mnrProcessoCPRP15 = mDset.Fields("nrProcessoCPRP15").Value
        End If

        If IsDBNull(mDset.Fields("extDecisaoCPRP15").Value) Then
            mextDecisaoCPRP15 = 0
        Else
            mextDecisaoCPRP15 = mDset.Fields("extDecisaoCPRP15").Value
        End If

        'Contribuição Patronal Regime Próprio Extra
        If IsDBNull(mDset.Fields("tpProcessoCPRP16").Value) Then
            ' The CP slots run from 0 to 15 and the CPRP slots from 1 to 16, so each group has 16
            ' slots, but their numbers do not line up.
            mtpProcessoCPRP16 = ""
        Else
            mtpProcessoCPRP16 = mDset.Fields("tpProcessoCPRP16").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoCPRP16").Value) Then
            mnrProcessoCPRP16 = ""
        Else
            mnrProcessoCPRP16 = mDset.Fields("nrProcessoCPRP16").Value
        End If

        ' Slot 16 is read after slots 1 to 15 and has the same three columns as them.
        If IsDBNull(mDset.Fields("extDecisaoCPRP16").Value) Then
            mextDecisaoCPRP16 = 0
        Else
            mextDecisaoCPRP16 = mDset.Fields("extDecisaoCPRP16").Value
        End If


        ' tetoRemun stands outside the slot groups and is read once per row, between CPRP slot 16
        ' and codIncCPRP.
        If IsDBNull(mDset.Fields("tetoRemun").Value) Then
            mtetoRemun = ""
        Else
            mtetoRemun = mDset.Fields("tetoRemun").Value
        End If


        ' Unlike codIncidCP, codIncidIRRF, codIncidFGTS and codIncidSIND, which default to 0,
        ' codIncCPRP and tetoRemun default to an empty string when null.
        If IsDBNull(mDset.Fields("codIncCPRP").Value) Then
            mcodIncCPRP = ""
        Else
            ' An empty codIncCPRP after loading means the column was either null or held empty
            ' text.
            mcodIncCPRP = mDset.Fields("codIncCPRP").Value
        End If


        'Contribuição IRRF
        If IsDBNull(mDset.Fields("nrProcessoIRRF0").Value) Then
            ' The IRRF group has 10 slots, numbered 0 to 9, for 20 columns in all.
            mnrProcessoIRRF0 = ""
        Else
            mnrProcessoIRRF0 = mDset.Fields("nrProcessoIRRF0").Value
        End If

        ' The IRRF slots from 0 to 9 hold only nrProcesso and codSusp, with no tpProcesso or
        ' extDecisao. Both default to an empty string.
        If IsDBNull(mDset.Fields("codSuspIRRF0").Value) Then
            mcodSuspIRRF0 = ""
        Else
            ' codSuspIRRF0 defaults to an empty string, as codSusp does in the CP slots.
            mcodSuspIRRF0 = mDset.Fields("codSuspIRRF0").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF1").Value) Then
            mnrProcessoIRRF1 = ""
        Else
            mnrProcessoIRRF1 = mDset.Fields("nrProcessoIRRF1").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF1").Value) Then
            mcodSuspIRRF1 = ""
        Else
            mcodSuspIRRF1 = mDset.Fields("codSuspIRRF1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF2").Value) Then
            mnrProcessoIRRF2 = ""
        Else
            mnrProcessoIRRF2 = mDset.Fields("nrProcessoIRRF2").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF2").Value) Then
            mcodSuspIRRF2 = ""
        Else
            mcodSuspIRRF2 = mDset.Fields("codSuspIRRF2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF3").Value) Then
            mnrProcessoIRRF3 = ""
        Else
            mnrProcessoIRRF3 = mDset.Fields("nrProcessoIRRF3").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF3").Value) Then
            mcodSuspIRRF3 = ""
        Else
            mcodSuspIRRF3 = mDset.Fields("codSuspIRRF3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF4").Value) Then
            mnrProcessoIRRF4 = ""
        Else
            mnrProcessoIRRF4 = mDset.Fields("nrProcessoIRRF4").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF4").Value) Then
            mcodSuspIRRF4 = ""
        Else
            mcodSuspIRRF4 = mDset.Fields("codSuspIRRF4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF5").Value) Then
            mnrProcessoIRRF5 = ""
        Else
            mnrProcessoIRRF5 = mDset.Fields("nrProcessoIRRF5").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF5").Value) Then
            mcodSuspIRRF5 = ""
        Else
            mcodSuspIRRF5 = mDset.Fields("codSuspIRRF5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF6").Value) Then
            mnrProcessoIRRF6 = ""
        Else
            mnrProcessoIRRF6 = mDset.Fields("nrProcessoIRRF6").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF6").Value) Then
            mcodSuspIRRF6 = ""
        Else
            mcodSuspIRRF6 = mDset.Fields("codSuspIRRF6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF7").Value) Then
            mnrProcessoIRRF7 = ""
        Else
            mnrProcessoIRRF7 = mDset.Fields("nrProcessoIRRF7").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF7").Value) Then
            mcodSuspIRRF7 = ""
        Else
            mcodSuspIRRF7 = mDset.Fields("codSuspIRRF7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoIRRF8").Value) Then
            mnrProcessoIRRF8 = ""
        Else
            mnrProcessoIRRF8 = mDset.Fields("nrProcessoIRRF8").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF8").Value) Then
            mcodSuspIRRF8 = ""
        Else
            mcodSuspIRRF8 = mDset.Fields("codSuspIRRF8").Value
        End If

        ' Slot 9 ends the IRRF group, so the suffix never reaches two digits in the IRRF, FGTS or
        ' SIND groups.
        If IsDBNull(mDset.Fields("nrProcessoIRRF9").Value) Then
            mnrProcessoIRRF9 = ""
        Else
            mnrProcessoIRRF9 = mDset.Fields("nrProcessoIRRF9").Value
        End If

        If IsDBNull(mDset.Fields("codSuspIRRF9").Value) Then
            mcodSuspIRRF9 = ""
        Else
            mcodSuspIRRF9 = mDset.Fields("codSuspIRRF9").Value
        End If

        'Contribuição FGTS
        If IsDBNull(mDset.Fields("nrProcessoFGTS0").Value) Then
            ' An error in any FGTS slot leaves the SIND slots, nroRecibo, the alteration dates and
            ' ChaveAlteracao holding the previous row's values.
            mnrProcessoFGTS0 = ""
        Else
            mnrProcessoFGTS0 = mDset.Fields("nrProcessoFGTS0").Value
        End If

        ' The FGTS slots 0 to 9 have the same two-column shape as the IRRF slots.
        If IsDBNull(mDset.Fields("codSuspFGTS0").Value) Then
            mcodSuspFGTS0 = ""
        Else
            mcodSuspFGTS0 = mDset.Fields("codSuspFGTS0").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS1").Value) Then
            mnrProcessoFGTS1 = ""
        Else
            mnrProcessoFGTS1 = mDset.Fields("nrProcessoFGTS1").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS1").Value) Then
            mcodSuspFGTS1 = ""
        Else
            mcodSuspFGTS1 = mDset.Fields("codSuspFGTS1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS2").Value) Then
            mnrProcessoFGTS2 = ""
        Else
            mnrProcessoFGTS2 = mDset.Fields("nrProcessoFGTS2").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS2").Value) Then
            mcodSuspFGTS2 = ""
        Else
            mcodSuspFGTS2 = mDset.Fields("codSuspFGTS2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS3").Value) Then
            mnrProcessoFGTS3 = ""
        Else
            mnrProcessoFGTS3 = mDset.Fields("nrProcessoFGTS3").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS3").Value) Then
            mcodSuspFGTS3 = ""
        Else
            mcodSuspFGTS3 = mDset.Fields("codSuspFGTS3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS4").Value) Then
            mnrProcessoFGTS4 = ""
        Else
            mnrProcessoFGTS4 = mDset.Fields("nrProcessoFGTS4").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS4").Value) Then
            mcodSuspFGTS4 = ""
        Else
            mcodSuspFGTS4 = mDset.Fields("codSuspFGTS4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS5").Value) Then
            mnrProcessoFGTS5 = ""
        Else
            mnrProcessoFGTS5 = mDset.Fields("nrProcessoFGTS5").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS5").Value) Then
            mcodSuspFGTS5 = ""
        Else
            mcodSuspFGTS5 = mDset.Fields("codSuspFGTS5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS6").Value) Then
            mnrProcessoFGTS6 = ""
        Else
            mnrProcessoFGTS6 = mDset.Fields("nrProcessoFGTS6").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS6").Value) Then
            mcodSuspFGTS6 = ""
        Else
            mcodSuspFGTS6 = mDset.Fields("codSuspFGTS6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS7").Value) Then
            mnrProcessoFGTS7 = ""
        Else
            mnrProcessoFGTS7 = mDset.Fields("nrProcessoFGTS7").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS7").Value) Then
            mcodSuspFGTS7 = ""
        Else
            mcodSuspFGTS7 = mDset.Fields("codSuspFGTS7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS8").Value) Then
            mnrProcessoFGTS8 = ""
        Else
            mnrProcessoFGTS8 = mDset.Fields("nrProcessoFGTS8").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS8").Value) Then
            mcodSuspFGTS8 = ""
        Else
            mcodSuspFGTS8 = mDset.Fields("codSuspFGTS8").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoFGTS9").Value) Then
            mnrProcessoFGTS9 = ""
        Else
            mnrProcessoFGTS9 = mDset.Fields("nrProcessoFGTS9").Value
        End If

        If IsDBNull(mDset.Fields("codSuspFGTS9").Value) Then
            mcodSuspFGTS9 = ""
        Else
            mcodSuspFGTS9 = mDset.Fields("codSuspFGTS9").Value
        End If

        'Contribuição Sindical
        If IsDBNull(mDset.Fields("nrProcessoSIND0").Value) Then
            ' SIND0 starts the last group of process slots. After SIND9, only nroRecibo, the two
            ' alteration dates and ChaveAlteracao remain to be read.
            mnrProcessoSIND0 = ""
        Else
            mnrProcessoSIND0 = mDset.Fields("nrProcessoSIND0").Value
        End If

        ' The SIND slots 0 to 9 have the same two-column shape as the IRRF and FGTS slots.
        If IsDBNull(mDset.Fields("codSuspSIND0").Value) Then
            mcodSuspSIND0 = ""
        Else
            mcodSuspSIND0 = mDset.Fields("codSuspSIND0").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND1").Value) Then
            mnrProcessoSIND1 = ""
        Else
            mnrProcessoSIND1 = mDset.Fields("nrProcessoSIND1").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND1").Value) Then
            mcodSuspSIND1 = ""
        Else
            mcodSuspSIND1 = mDset.Fields("codSuspSIND1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND2").Value) Then
            mnrProcessoSIND2 = ""
        Else
            mnrProcessoSIND2 = mDset.Fields("nrProcessoSIND2").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND2").Value) Then
            mcodSuspSIND2 = ""
        Else
            mcodSuspSIND2 = mDset.Fields("codSuspSIND2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND3").Value) Then
            mnrProcessoSIND3 = ""
        Else
            mnrProcessoSIND3 = mDset.Fields("nrProcessoSIND3").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND3").Value) Then
            mcodSuspSIND3 = ""
        Else
            mcodSuspSIND3 = mDset.Fields("codSuspSIND3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND4").Value) Then
            mnrProcessoSIND4 = ""
        Else
            mnrProcessoSIND4 = mDset.Fields("nrProcessoSIND4").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND4").Value) Then
            mcodSuspSIND4 = ""
        Else
            mcodSuspSIND4 = mDset.Fields("codSuspSIND4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND5").Value) Then
            mnrProcessoSIND5 = ""
        Else
            mnrProcessoSIND5 = mDset.Fields("nrProcessoSIND5").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND5").Value) Then
            mcodSuspSIND5 = ""
        Else
            mcodSuspSIND5 = mDset.Fields("codSuspSIND5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND6").Value) Then
            mnrProcessoSIND6 = ""
        Else
            mnrProcessoSIND6 = mDset.Fields("nrProcessoSIND6").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND6").Value) Then
            mcodSuspSIND6 = ""
        Else
            mcodSuspSIND6 = mDset.Fields("codSuspSIND6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND7").Value) Then
            mnrProcessoSIND7 = ""
        Else
            mnrProcessoSIND7 = mDset.Fields("nrProcessoSIND7").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND7").Value) Then
            mcodSuspSIND7 = ""
        Else
            mcodSuspSIND7 = mDset.Fields("codSuspSIND7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND8").Value) Then
            mnrProcessoSIND8 = ""
        Else
            mnrProcessoSIND8 = mDset.Fields("nrProcessoSIND8").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND8").Value) Then
            mcodSuspSIND8 = ""
        Else
            mcodSuspSIND8 = mDset.Fields("codSuspSIND8").Value
        End If

        If IsDBNull(mDset.Fields("nrProcessoSIND9").Value) Then
            mnrProcessoSIND9 = ""
        Else
            mnrProcessoSIND9 = mDset.Fields("nrProcessoSIND9").Value
        End If

        If IsDBNull(mDset.Fields("codSuspSIND9").Value) Then
            mcodSuspSIND9 = ""
        Else
            mcodSuspSIND9 = mDset.Fields("codSuspSIND9").Value
        End If

        ' nroRecibo is empty when null, so an empty value does not show whether the column was
        ' null or held an empty string.
        If IsDBNull(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            ' nroRecibo is copied with no trimming, so any spaces stored with it are kept.
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If


        ' The alteration period follows the same rule as dtFimValidade. Null or "-" gives an empty
        ' string, and anything else is cut to its first 7 characters.
        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) OrElse (Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-") Then
            ' A stored " - " gives "" here, while a value such as "1234-5" has fewer than 7
            ' characters and is kept whole.
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = Left(mDset.Fields("dtIniNovaValidadeAlt").Value, 7)
        End If

        ' The end of the new validity is tested on its own, so a filled start with an end of "-"
        ' loads as a start with an empty end.
        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) OrElse (Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-") Then
            mdtFimNovaValidadeAlt = ""
        Else
            ' Both alteration dates are cut to 7 characters, the same length as the start and end
            ' of validity read earlier.
            mdtFimNovaValidadeAlt = Left(mDset.Fields("dtFimNovaValidadeAlt").Value, 7)
        End If

        ' ChaveAlteracao is the last column read. An error here still leaves every earlier field
        ' already loaded.
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            ' ChaveAlteracao is copied as stored, with no trimming.
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Success is set only after every column has been read without error.
        mRetorno = 0
        ' Exit Sub is needed so that the success path does not fall into L0 and overwrite mRetorno
        ' with 2.
        Exit Sub

' Because L0 ends the Sub, the error never reaches the caller's own handler, and the caller learns
' of it only through mRetorno and the message already shown. The message names the method
' MoveDados, without the leading s.
L0:
        ' The error is shown to the user with its number and description. The recordset is neither
        ' moved nor closed here.
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MoveDados", 0)
        ' A result of 2 tells the caller the load failed partway, and the fields may hold values
        ' from more than one row.
        mRetorno = 2
    End Sub
End Class
