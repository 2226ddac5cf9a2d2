Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

Friend Partial Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Copies the current row of mDset into the member fields, one column at a time. A null column
    ''' becomes "" for text members and 0 for numeric ones. Each assignment depends on Option Strict
    ''' Off to convert the column value implicitly to the member's type.
    ''' </summary>
    Private Sub sMoveDados()

        ' Any error in the body jumps to Trata_erro. This covers a column name missing from the
        ' recordset or a value that cannot convert to its field's type. Fields assigned before the
        ' failing line keep their new values, and all later fields keep whatever they held before
        ' the call. The record can therefore be partly loaded when mRetorno comes back as 2.
        On Error GoTo Trata_erro

        ' Nothing is tested before EOF, because reading EOF on a missing recordset would itself
        ' raise an error. With no recordset or no current row, no field is touched, so every
        ' member keeps its value from any earlier load.
        If mDset Is Nothing Then
            ' This path reports nothing through oErr, unlike Trata_erro. A caller that ignores
            ' mRetorno gets no sign that the members still hold the previous record.
            mRetorno = 1
            Exit Sub
        ElseIf mDset.EOF Then
            ' Only EOF is checked here. A recordset positioned before its first row, with BOF set
            ' and EOF clear, passes this test. The first field read then raises an ADO error, and
            ' the method ends through Trata_erro with 2 rather than 1.
            mRetorno = 1
            ' The early exit also skips the mRetorno = 0 near the end, so 1 is the only result
            ' this path can give.
            Exit Sub
        End If

        ' The same null test and default repeat for every column below. A non-null value is
        ' assigned as is, with no trimming or validation, so blanks or padding stored in the
        ' column reach the member unchanged.
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' Resetting to "" on null matters because the member may still hold a value from a row
            ' loaded earlier. Leaving it alone would carry that stale value into the new record.
            mDataGeracao = ""
        Else
            ' If DataGeracao is a date column and mDataGeracao a String, the implicit conversion
            ' writes the date in the current culture's short format and drops a midnight time
            ' part. The resulting text therefore depends on the machine's regional settings.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        ' Each column is fetched from Fields twice, once for the null test and once for the value.
        ' Nothing between the two reads moves the cursor, so both see the same row.
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            ' mDataGeracao and mHoraGeracao are filled from two separate columns. This method
            ' never combines them into one value.
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            ' An empty string stored in the column is not DBNull, so it takes the Else branch. For
            ' a text member this gives the same "" that a null would.
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        ' A numeric default of 0 cannot be told apart from a stored 0. For example, a null
        ' NroFilial and a NroFilial of 0 both leave mNroFilial at 0.
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' If mNroFilial is an integer type, a fractional column value is rounded to the
            ' nearest even whole number on assignment. A stored 2.5 would give 2, and 3.5 would
            ' give 4.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            ' If cpfTrab is stored as a number while mcpfTrab is text, the conversion produces the
            ' plain digits of that number. For example, 1234 becomes "1234", and no padding or
            ' leading zeros are added here.
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            ' For numeric members the Else branch is the one that can fail. An empty string or
            ' non-numeric text in CodPessoa cannot convert, so it raises a cast error and sends
            ' the method to Trata_erro with this member unchanged.
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            mChvIdentificacao = ""
        Else
            ' The value is copied exactly as stored. This method builds nothing from it and does
            ' not compare it with the identifiers read before it.
            mChvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            ' Worked case of a partial load: if reading matricula fails, the members from
            ' DataGeracao through chvIdentificacao already hold this row. mmatricula and every
            ' member after it keep what they held before the call.
            mmatricula = mDset.Fields("matricula").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            ' A text column value such as "12" converts to the number 12. A value like "12a"
            ' raises a cast error and stops the load at this field.
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            ' A value outside the numeric range of mESTipoVinculo raises an overflow error. For a
            ' 16-bit member, for example, 40000 would not fit, and the load would stop here with
            ' mRetorno set to 2.
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            ' The interval start and end columns are read independently. Nothing here checks that
            ' both are present or that one comes before the other.
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If

        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If

        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            ' mDtGeracao comes from a different column than mDataGeracao at the top of the method.
            ' Each has its own null test, so one can be filled while the other is empty.
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If

        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            ' If IndExportacao is a bit column and mIndExportacao a String, the implicit
            ' conversion gives the text "True" or "False" rather than a digit.
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            ' Exportado and IndExportacao are read separately. A row may have one of them null and
            ' the other set, and no consistency between them is enforced here.
            mExportado = mDset.Fields("Exportado").Value
        End If

        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            ' Evento and the versao column after it are copied as stored. This method neither
            ' branches on them nor validates one against the other.
            mEvento = mDset.Fields("Evento").Value
        End If

        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            ' versao is a text member. If the column held a number such as 2.5, the text would use
            ' the current culture's decimal separator.
            mversao = mDset.Fields("versao").Value
        End If

        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            ' midEvento is text, so a null id comes through as "" rather than raising an error. A
            ' caller cannot tell a missing id from a stored empty one.
            midEvento = mDset.Fields("idEvento").Value
        End If

        ' A null indRetificacao becomes 0, the same as a stored 0, so later code sees no
        ' difference between the two.
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            ' A null receipt sets mnrRecibo to "". This clears any receipt left over from a row
            ' loaded earlier.
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If

        ' A null tpAmb becomes 0, the same as a stored 0, so later code sees no difference between
        ' the two.
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsDBNull(mDset.Fields("procEmi").Value) Then
            ' procEmi follows the numeric rule: null becomes 0, and a stored value must convert to
            ' the member's type or the load stops here.
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            ' tpInscricao and nrInscricao, the next column, are defaulted separately. A row can
            ' come through with a type of 0 and a non-empty number, or the reverse.
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        If IsDBNull(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
            mdtAlteracao = ""
        Else
            ' dtAlteracao, dtEf and dscAlt are independent of one another. A row with a change
            ' date but no dscAlt, or the reverse, loads without complaint.
            mdtAlteracao = mDset.Fields("dtAlteracao").Value
        End If

        If IsDBNull(mDset.Fields("dtEf").Value) Then
            mdtEf = ""
        Else
            mdtEf = mDset.Fields("dtEf").Value
        End If

        If IsDBNull(mDset.Fields("dscAlt").Value) Then
            mdscAlt = ""
        Else
            mdscAlt = mDset.Fields("dscAlt").Value
        End If

        If IsDBNull(mDset.Fields("Sexo").Value) Then
            msexo = ""
        Else
            ' VB identifiers are case-insensitive, so msexo and any mSexo spelling elsewhere in
            ' the class refer to the same member.
            msexo = mDset.Fields("Sexo").Value
        End If

        If IsDBNull(mDset.Fields("RacaCor").Value) Then
            mracaCor = 0
        Else
            ' RacaCor, EstadoCivil and grauInstrucao all default to 0. A row with none of them
            ' recorded looks the same as one whose codes are all stored as 0.
            mracaCor = mDset.Fields("RacaCor").Value
        End If

        If IsDBNull(mDset.Fields("EstadoCivil").Value) Then
            mestadoCivil = 0
        Else
            mestadoCivil = mDset.Fields("EstadoCivil").Value
        End If

        If IsDBNull(mDset.Fields("grauInstrucao").Value) Then
            mgrauInstrucao = 0
        Else
            mgrauInstrucao = mDset.Fields("grauInstrucao").Value
        End If

        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            ' No date read in this method is compared with any other. Any combination of values,
            ' including one date falling after another it would normally precede, loads without
            ' error.
            mdtNascto = mDset.Fields("dtNascto").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
            mcodMunicipioNascto = ""
        Else
            ' codMunicipioNascto and ufNascto are text members, so a numeric column value becomes
            ' its digit string and a null becomes "".
            mcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If

        If IsDBNull(mDset.Fields("ufNascto").Value) Then
            mufNascto = ""
        Else
            ' ufNascto is kept exactly as stored. A lowercase value is not converted to upper case
            ' here.
            mufNascto = mDset.Fields("ufNascto").Value
        End If

        If IsDBNull(mDset.Fields("paisNascto").Value) Then
            mpaisNascto = ""
        Else
            ' paisNascto and paisNacionalidade are separate members with separate null tests. One
            ' does not default to the other.
            mpaisNascto = mDset.Fields("paisNascto").Value
        End If

        If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If

        If IsDBNull(mDset.Fields("NomeMae").Value) Then
            mnomeMae = ""
        Else
            ' The lookup strings must match the recordset's column names. Renaming NomeMae or
            ' nomePai in the data source means changing the string here as well.
            mnomeMae = mDset.Fields("NomeMae").Value
        End If

        If IsDBNull(mDset.Fields("nomePai").Value) Then
            mnomePai = ""
        Else
            mnomePai = mDset.Fields("nomePai").Value
        End If

        If IsDBNull(mDset.Fields("nrCtps").Value) Then
            mnrCtps = ""
        Else
            ' nrCtps, serieCtps and ufCtps are not treated as a unit. Each part is cleared or
            ' filled on its own.
            mnrCtps = mDset.Fields("nrCtps").Value
        End If

        If IsDBNull(mDset.Fields("serieCtps").Value) Then
            mserieCtps = ""
        Else
            mserieCtps = mDset.Fields("serieCtps").Value
        End If

        If IsDBNull(mDset.Fields("ufCtps").Value) Then
            mufCtps = ""
        Else
            mufCtps = mDset.Fields("ufCtps").Value
        End If

        If IsDBNull(mDset.Fields("nrRIC").Value) Then
            mnrRIC = ""
        Else
            ' The RIC, RG, RNE and OC groups below share one pattern: a number column, an
            ' orgaoEmissor column and a dtExpedicao column, all text and all "" on null.
            mnrRIC = mDset.Fields("nrRIC").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRIC").Value) Then
            morgaoEmissorRIC = ""
        Else
            morgaoEmissorRIC = mDset.Fields("orgaoEmissorRIC").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRIC").Value) Then
            mdtExpedicaoRIC = ""
        Else
            mdtExpedicaoRIC = mDset.Fields("dtExpedicaoRIC").Value
        End If

        If IsDBNull(mDset.Fields("nrRG").Value) Then
            mnrRG = ""
        Else
            mnrRG = mDset.Fields("nrRG").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRG").Value) Then
            morgaoEmissorRG = ""
        Else
            morgaoEmissorRG = mDset.Fields("orgaoEmissorRG").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRG").Value) Then
            mdtExpedicaoRG = ""
        Else
            mdtExpedicaoRG = mDset.Fields("dtExpedicaoRG").Value
        End If

        If IsDBNull(mDset.Fields("nrRNE").Value) Then
            mnrRNE = ""
        Else
            mnrRNE = mDset.Fields("nrRNE").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRNE").Value) Then
            morgaoEmissorRNE = ""
        Else
            morgaoEmissorRNE = mDset.Fields("orgaoEmissorRNE").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRNE").Value) Then
            mdtExpedicaoRNE = ""
        Else
            mdtExpedicaoRNE = mDset.Fields("dtExpedicaoRNE").Value
        End If

        If IsDBNull(mDset.Fields("nrOC").Value) Then
            mnrOC = ""
        Else
            ' The OC group is the only one of these with a fourth column, dtValidadeOC, read a few
            ' blocks further down.
            mnrOC = mDset.Fields("nrOC").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorOC").Value) Then
            morgaoEmissorOC = ""
        Else
            morgaoEmissorOC = mDset.Fields("orgaoEmissorOC").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoOC").Value) Then
            mdtExpedicaoOC = ""
        Else
            mdtExpedicaoOC = mDset.Fields("dtExpedicaoOC").Value
        End If

        If IsDBNull(mDset.Fields("dtValidadeOC").Value) Then
            mdtValidadeOC = ""
        Else
            mdtValidadeOC = mDset.Fields("dtValidadeOC").Value
        End If

        If IsDBNull(mDset.Fields("nrCNH").Value) Then
            mnrCNH = ""
        Else
            ' The CNH columns are read in a fixed order: number, dtExpedicaoCNH, ufCNH,
            ' dtValidadeCNH, dtPriHab, categoriaCNH. This order matters only for which members are
            ' already updated when one of them fails.
            mnrCNH = mDset.Fields("nrCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoCNH").Value) Then
            mdtExpedicaoCNH = ""
        Else
            mdtExpedicaoCNH = mDset.Fields("dtExpedicaoCNH").Value
        End If

        If IsDBNull(mDset.Fields("ufCNH").Value) Then
            mufCNH = ""
        Else
            mufCNH = mDset.Fields("ufCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtValidadeCNH").Value) Then
            mdtValidadeCNH = ""
        Else
            mdtValidadeCNH = mDset.Fields("dtValidadeCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtPriHab").Value) Then
            mdtPriHab = ""
        Else
            mdtPriHab = mDset.Fields("dtPriHab").Value
        End If

        If IsDBNull(mDset.Fields("categoriaCNH").Value) Then
            mcategoriaCNH = ""
        Else
            ' categoriaCNH is text, so a multi-letter value is kept whole, with no splitting or
            ' normalising.
            mcategoriaCNH = mDset.Fields("categoriaCNH").Value
        End If

        ' The Brazilian address columns and the foreign address columns further down are both
        ' always read. This method does not choose between them, and a row may fill either set,
        ' both, or neither.
        If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            mtpLogradouroEndBR = ""
        Else
            ' The EndBR group sets eight members. A null tpLogradouroEndBR gives "" without
            ' affecting the other seven.
            mtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
            mnrLogradouroEndBR = ""
        Else
            ' nrLogradouroEndBR is text, so a value such as "12A" loads without a cast error,
            ' unlike the numeric members.
            mnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If

        If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("cepEndBR").Value) Then
            mcepEndBR = ""
        Else
            ' cepEndBR is text. If the column is numeric, the value arrives as plain digits; if it
            ' is text stored with punctuation, the punctuation is kept.
            mcepEndBR = mDset.Fields("cepEndBR").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If

        If IsDBNull(mDset.Fields("ufEndBR").Value) Then
            mufEndBR = ""
        Else
            mufEndBR = mDset.Fields("ufEndBR").Value
        End If

        ' The foreign-address group defaults to empty strings on null, like the Brazilian group
        ' above.
        If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If

        If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If

        If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
            mcodPostalEndExt = ""
        Else
            ' codPostalEndExt is text and is kept as stored. No length or pattern is checked.
            mcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If

        If IsDBNull(mDset.Fields("dtChegadaEstrang").Value) Then
            mdtChegadaEstrang = ""
        Else
            ' dtChegadaEstrang and the columns after it are loaded on every call. Nothing here
            ' makes them depend on a column read earlier.
            mdtChegadaEstrang = mDset.Fields("dtChegadaEstrang").Value
        End If

        If IsDBNull(mDset.Fields("classTrabEstrang").Value) Then
            mclassTrabEstrang = 0
        Else
            ' classTrabEstrang is the only numeric member in this group. casadoBrEstrang and
            ' filhosBrEstrang, which follow, are text and default to "".
            mclassTrabEstrang = mDset.Fields("classTrabEstrang").Value
        End If

        If IsDBNull(mDset.Fields("casadoBrEstrang").Value) Then
            mcasadoBrEstrang = ""
        Else
            mcasadoBrEstrang = mDset.Fields("casadoBrEstrang").Value
        End If

        If IsDBNull(mDset.Fields("filhosBrEstrang").Value) Then
            mfilhosBrEstrang = ""
        Else
            mfilhosBrEstrang = mDset.Fields("filhosBrEstrang").Value
        End If

        If IsDBNull(mDset.Fields("defMotoraInfoDefic").Value) Then
            mdefMotoraInfoDefic = ""
        Else
            ' The def...InfoDefic columns are each copied separately. If they are bit columns and
            ' the members Strings, each arrives as "True" or "False".
            mdefMotoraInfoDefic = mDset.Fields("defMotoraInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defVisualInfoDefic").Value) Then
            mdefVisualInfoDefic = ""
        Else
            mdefVisualInfoDefic = mDset.Fields("defVisualInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defAuditivaInfoDefic").Value) Then
            mdefAuditivaInfoDefic = ""
        Else
            mdefAuditivaInfoDefic = mDset.Fields("defAuditivaInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defMentalInfoDefic").Value) Then
            mdefMentalInfoDefic = ""
        Else
            mdefMentalInfoDefic = mDset.Fields("defMentalInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defIntelectualInfoDefic").Value) Then
            mdefIntelectualInfoDefic = ""
        Else
            mdefIntelectualInfoDefic = mDset.Fields("defIntelectualInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            mreabilitacaoInfoDefic = ""
        Else
            mreabilitacaoInfoDefic = mDset.Fields("reabilitacaoInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("ObservacaoInfoDefic").Value) Then
            mObservacaoInfoDefic = ""
        Else
            ' ObservacaoInfoDefic is assigned whole, with no length limit applied in this method.
            mObservacaoInfoDefic = mDset.Fields("ObservacaoInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("trabAposentado").Value) Then
            mtrabAposentado = ""
        Else
            mtrabAposentado = mDset.Fields("trabAposentado").Value
        End If

        If IsDBNull(mDset.Fields("fonePrincipalContato").Value) Then
            mfonePrincipalContato = ""
        Else
            mfonePrincipalContato = mDset.Fields("fonePrincipalContato").Value
        End If

        If IsDBNull(mDset.Fields("foneAlternativoContato").Value) Then
            mfoneAlternativoContato = ""
        Else
            mfoneAlternativoContato = mDset.Fields("foneAlternativoContato").Value
        End If

        If IsDBNull(mDset.Fields("emaiPrincipalContato").Value) Then
            memaiPrincipalContato = ""
        Else
            ' emaiPrincipalContato can be renamed here only together with the recordset column of
            ' that name, because the lookup fails on any name the recordset does not have.
            memaiPrincipalContato = mDset.Fields("emaiPrincipalContato").Value
        End If

        If IsDBNull(mDset.Fields("emaiAlternativoContato").Value) Then
            memaiAlternativoContato = ""
        Else
            memaiAlternativoContato = mDset.Fields("emaiAlternativoContato").Value
        End If

        If IsDBNull(mDset.Fields("tpRegimeTrab").Value) Then
            mtpRegimeTrab = 0
        Else
            ' tpRegimeTrab and tpRegimePrev default to 0 separately. A row can load with one
            ' regime code set and the other at 0.
            mtpRegimeTrab = mDset.Fields("tpRegimeTrab").Value
        End If

        If IsDBNull(mDset.Fields("tpRegimePrev").Value) Then
            mtpRegimePrev = 0
        Else
            mtpRegimePrev = mDset.Fields("tpRegimePrev").Value
        End If

        If IsDBNull(mDset.Fields("nrRecINfPrelim").Value) Then
            mnrRecINfPrelim = ""
        Else
            mnrRecINfPrelim = mDset.Fields("nrRecINfPrelim").Value
        End If

        If IsDBNull(mDset.Fields("cadIni").Value) Then
            mcadIni = ""
        Else
            ' cadIni is a text member. Callers comparing it must match the stored form exactly,
            ' including letter case.
            mcadIni = mDset.Fields("cadIni").Value
        End If

        If IsDBNull(mDset.Fields("mtvAlter").Value) Then
            mmtvAlter = 0
        Else
            mmtvAlter = mDset.Fields("mtvAlter").Value
        End If

        ' The admission date is read like every other date column here. It becomes "" on null, and
        ' a non-null value is assigned through implicit conversion.
        If IsDBNull(mDset.Fields("DtAdmissao").Value) Then
            mdtAdmissao = ""
        Else
            mdtAdmissao = mDset.Fields("DtAdmissao").Value
        End If

        If IsDBNull(mDset.Fields("tpAdmissao").Value) Then
            mtpAdmissao = 0
        Else
            ' tpAdmissao and indAdmissao, the next column, are independent numeric codes. Neither
            ' is checked against the other or against mdtAdmissao.
            mtpAdmissao = mDset.Fields("tpAdmissao").Value
        End If

        If IsDBNull(mDset.Fields("indAdmissao").Value) Then
            mindAdmissao = 0
        Else
            mindAdmissao = mDset.Fields("indAdmissao").Value
        End If

        If IsDBNull(mDset.Fields("indPrimeiroEmprego").Value) Then
            mindPrimeiroEmprego = ""
        Else
            ' indPrimeiroEmprego is text while the admission codes around it are numeric, so a
            ' null here gives "" rather than 0.
            mindPrimeiroEmprego = mDset.Fields("indPrimeiroEmprego").Value
        End If

        If IsDBNull(mDset.Fields("tpRegimeJor").Value) Then
            mtpRegimeJor = 0
        Else
            mtpRegimeJor = mDset.Fields("tpRegimeJor").Value
        End If

        If IsDBNull(mDset.Fields("natAtividade").Value) Then
            mnatAtividade = 0
        Else
            mnatAtividade = mDset.Fields("natAtividade").Value
        End If

        If IsDBNull(mDset.Fields("mesdataBase").Value) Then
            mmesdataBase = 0
        Else
            ' mesdataBase defaults to 0 on null. A stored value is not range-checked, so a value
            ' such as 13 loads unchanged.
            mmesdataBase = mDset.Fields("mesdataBase").Value
        End If

        If IsDBNull(mDset.Fields("cnpjSindCategProf").Value) Then
            mcnpjSindCategProf = ""
        Else
            mcnpjSindCategProf = mDset.Fields("cnpjSindCategProf").Value
        End If

        ' optanteFGTS is numeric and defaults to 0, while its date dtOpcaoFGTS defaults to "". The
        ' two are read independently.
        If IsDBNull(mDset.Fields("optanteFGTS").Value) Then
            moptanteFGTS = 0
        Else
            moptanteFGTS = mDset.Fields("optanteFGTS").Value
        End If

        If IsDBNull(mDset.Fields("dtOpcaoFGTS").Value) Then
            mdtOpcaoFGTS = ""
        Else
            mdtOpcaoFGTS = mDset.Fields("dtOpcaoFGTS").Value
        End If

        If IsDBNull(mDset.Fields("hipLeg").Value) Then
            mhipLeg = 0
        Else
            ' hipLeg, tpInscrAlocTemp and the text columns after them are loaded unconditionally.
            ' No earlier member decides whether they are read.
            mhipLeg = mDset.Fields("hipLeg").Value
        End If

        If IsDBNull(mDset.Fields("tpInscrAlocTemp").Value) Then
            mtpInscrAlocTemp = 0
        Else
            mtpInscrAlocTemp = mDset.Fields("tpInscrAlocTemp").Value
        End If

        If IsDBNull(mDset.Fields("nrInscrAlocTemp").Value) Then
            mnrInscrAlocTemp = ""
        Else
            mnrInscrAlocTemp = mDset.Fields("nrInscrAlocTemp").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            mcpfTrabSubstituidoTemp = ""
        Else
            ' cpfTrabSubstituidoTemp and matricTrabSubstituidoTemp are text, and each can be
            ' filled without the other.
            mcpfTrabSubstituidoTemp = mDset.Fields("cpfTrabSubstituidoTemp").Value
        End If

        If IsDBNull(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            mmatricTrabSubstituidoTemp = ""
        Else
            mmatricTrabSubstituidoTemp = mDset.Fields("matricTrabSubstituidoTemp").Value
        End If

        If IsDBNull(mDset.Fields("indProvimEstat").Value) Then
            mindProvimEstat = 0
        Else
            mindProvimEstat = mDset.Fields("indProvimEstat").Value
        End If

        If IsDBNull(mDset.Fields("tpProvEstat").Value) Then
            mtpProvEstat = 0
        Else
            ' indProvimEstat and tpProvEstat default to 0 on null, while the three Estat dates
            ' after them default to "".
            mtpProvEstat = mDset.Fields("tpProvEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtNomeacaoEstat").Value) Then
            mdtNomeacaoEstat = ""
        Else
            mdtNomeacaoEstat = mDset.Fields("dtNomeacaoEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtPosseEstat").Value) Then
            mdtPosseEstat = ""
        Else
            mdtPosseEstat = mDset.Fields("dtPosseEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtExercicioEstat").Value) Then
            mdtExercicioEstat = ""
        Else
            mdtExercicioEstat = mDset.Fields("dtExercicioEstat").Value
        End If

        If IsDBNull(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            ' CodCargo is held in a text member even though CodPessoa and NroFilial above are
            ' numeric. If the column is numeric, its value arrives as a digit string.
            mCodCargo = mDset.Fields("CodCargo").Value
        End If

        If IsDBNull(mDset.Fields("CodFuncao").Value) Then
            mcodFuncao = ""
        Else
            mcodFuncao = mDset.Fields("CodFuncao").Value
        End If

        If IsDBNull(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If

        ' Any error raised inside CR_fFormataValor on the non-null path is handled like a
        ' conversion error. It ends in Trata_erro, leaving mvlrSalFixo and every later member as
        ' they were.
        If IsDBNull(mDset.Fields("vlrSalFixo").Value) Then
            mvlrSalFixo = 0
        Else
            ' The salary goes through CR77Lib.oLib.CR_fFormataValor before being stored, unlike
            ' the other numeric columns. A null salary skips that call and becomes 0 directly.
            mvlrSalFixo = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSalFixo").Value)
        End If

        If IsDBNull(mDset.Fields("unidSalFixo").Value) Then
            munidSalFixo = 0
        Else
            ' unidSalFixo is a plain numeric copy and does not go through CR_fFormataValor like
            ' vlrSalFixo above.
            munidSalFixo = mDset.Fields("unidSalFixo").Value
        End If

        If IsDBNull(mDset.Fields("descSalVariavel").Value) Then
            mdescSalVariavel = ""
        Else
            ' descSalVariavel is loaded whatever mvlrSalFixo holds. The two are not checked
            ' against each other.
            mdescSalVariavel = mDset.Fields("descSalVariavel").Value
        End If

        If IsDBNull(mDset.Fields("TpContrato").Value) Then
            mtpContrato = 0
        Else
            mtpContrato = mDset.Fields("TpContrato").Value
        End If

        If IsDBNull(mDset.Fields("dtTermino").Value) Then
            mdtTermino = ""
        Else
            ' dtTermino is loaded whatever mtpContrato holds. No check ties this date to the
            ' contract type code.
            mdtTermino = mDset.Fields("dtTermino").Value
        End If

        If IsDBNull(mDset.Fields("clauAsseg").Value) Then
            mclauAsseg = ""
        Else
            mclauAsseg = mDset.Fields("clauAsseg").Value
        End If

        ' The contract notes arrive as 21 separate columns, obsContrTrab0 to obsContrTrab20. Each
        ' is defaulted on its own, so a null in one part leaves an empty string in that slot while
        ' its neighbours keep their text.
        If IsDBNull(mDset.Fields("obsContrTrab0").Value) Then
            mobsContrTrab0 = ""
        Else
            ' Reading the 21 obsContrTrab columns does not join them. They stay in separate
            ' members, unlike the justContr columns near the end, which are concatenated into one.
            mobsContrTrab0 = mDset.Fields("obsContrTrab0").Value
        End If

        ' For example, if obsContrTrab0 holds text, obsContrTrab1 is null and obsContrTrab2 holds
        ' text, the three members become the first text, "" and the third text. Anything that
        ' later joins them would show no gap where the null was.
        If IsDBNull(mDset.Fields("obsContrTrab1").Value) Then
            mobsContrTrab1 = ""
        Else
            mobsContrTrab1 = mDset.Fields("obsContrTrab1").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab2").Value) Then
            mobsContrTrab2 = ""
        Else
            mobsContrTrab2 = mDset.Fields("obsContrTrab2").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab3").Value) Then
            mobsContrTrab3 = ""
        Else
            mobsContrTrab3 = mDset.Fields("obsContrTrab3").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab4").Value) Then
            mobsContrTrab4 = ""
        Else
            mobsContrTrab4 = mDset.Fields("obsContrTrab4").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab5").Value) Then
            mobsContrTrab5 = ""
        Else
            mobsContrTrab5 = mDset.Fields("obsContrTrab5").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab6").Value) Then
            mobsContrTrab6 = ""
        Else
            mobsContrTrab6 = mDset.Fields("obsContrTrab6").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab7").Value) Then
            mobsContrTrab7 = ""
        Else
            mobsContrTrab7 = mDset.Fields("obsContrTrab7").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab8").Value) Then
            mobsContrTrab8 = ""
        Else
            mobsContrTrab8 = mDset.Fields("obsContrTrab8").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab9").Value) Then
            mobsContrTrab9 = ""
        Else
            mobsContrTrab9 = mDset.Fields("obsContrTrab9").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab10").Value) Then
            mobsContrTrab10 = ""
        Else
            mobsContrTrab10 = mDset.Fields("obsContrTrab10").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab11").Value) Then
            mobsContrTrab11 = ""
        Else
            mobsContrTrab11 = mDset.Fields("obsContrTrab11").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab12").Value) Then
            mobsContrTrab12 = ""
        Else
            mobsContrTrab12 = mDset.Fields("obsContrTrab12").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab13").Value) Then
            mobsContrTrab13 = ""
        Else
            mobsContrTrab13 = mDset.Fields("obsContrTrab13").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab14").Value) Then
            mobsContrTrab14 = ""
        Else
            mobsContrTrab14 = mDset.Fields("obsContrTrab14").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab15").Value) Then
            mobsContrTrab15 = ""
        Else
            mobsContrTrab15 = mDset.Fields("obsContrTrab15").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab16").Value) Then
            mobsContrTrab16 = ""
        Else
            mobsContrTrab16 = mDset.Fields("obsContrTrab16").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab17").Value) Then
            mobsContrTrab17 = ""
        Else
            mobsContrTrab17 = mDset.Fields("obsContrTrab17").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab18").Value) Then
            mobsContrTrab18 = ""
        Else
            mobsContrTrab18 = mDset.Fields("obsContrTrab18").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab19").Value) Then
            mobsContrTrab19 = ""
        Else
            mobsContrTrab19 = mDset.Fields("obsContrTrab19").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab20").Value) Then
            mobsContrTrab20 = ""
        Else
            mobsContrTrab20 = mDset.Fields("obsContrTrab20").Value
        End If

        If IsDBNull(mDset.Fields("tpInscricaoLocTrab").Value) Then
            mtpInscricaoLocTrab = 0
        Else
            ' tpInscricaoLocTrab is numeric and nrInscricaoLocTrab is text, matching the split
            ' used for tpInscricao and nrInscricao earlier.
            mtpInscricaoLocTrab = mDset.Fields("tpInscricaoLocTrab").Value
        End If

        If IsDBNull(mDset.Fields("nrInscricaoLocTrab").Value) Then
            mnrInscricaoLocTrab = ""
        Else
            mnrInscricaoLocTrab = mDset.Fields("nrInscricaoLocTrab").Value
        End If

        ' The domestic-workplace address is read independently of the workplace inscription above.
        ' Nulls in either group do not affect the other.
        If IsDBNull(mDset.Fields("tpLogradLocTrabDom").Value) Then
            mtpLogradLocTrabDom = ""
        Else
            mtpLogradLocTrabDom = mDset.Fields("tpLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("dscLogradLocTrabDom").Value) Then
            mdscLogradLocTrabDom = ""
        Else
            mdscLogradLocTrabDom = mDset.Fields("dscLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradLocTrabDom").Value) Then
            mnrLogradLocTrabDom = ""
        Else
            mnrLogradLocTrabDom = mDset.Fields("nrLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("complementoLocTrabDom").Value) Then
            mcomplementoLocTrabDom = ""
        Else
            mcomplementoLocTrabDom = mDset.Fields("complementoLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("bairroLocTrabDom").Value) Then
            mbairroLocTrabDom = ""
        Else
            mbairroLocTrabDom = mDset.Fields("bairroLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("cepLocTrabDom").Value) Then
            mcepLocTrabDom = ""
        Else
            mcepLocTrabDom = mDset.Fields("cepLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("codMunicLocTrabDom").Value) Then
            mcodMunicLocTrabDom = ""
        Else
            mcodMunicLocTrabDom = mDset.Fields("codMunicLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("ufLocTrabDom").Value) Then
            mufLocTrabDom = ""
        Else
            mufLocTrabDom = mDset.Fields("ufLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("cpfSubstituidoDom").Value) Then
            mcpfSubstituidoDom = ""
        Else
            ' cpfSubstituidoDom, matricAntDom and dtTransfDom are independent text members. One
            ' can be set while the others are empty.
            mcpfSubstituidoDom = mDset.Fields("cpfSubstituidoDom").Value
        End If

        If IsDBNull(mDset.Fields("matricAntDom").Value) Then
            mmatricAntDom = ""
        Else
            mmatricAntDom = mDset.Fields("matricAntDom").Value
        End If

        If IsDBNull(mDset.Fields("dtTransfDom").Value) Then
            mdtTransfDom = ""
        Else
            mdtTransfDom = mDset.Fields("dtTransfDom").Value
        End If

        ' qtdHorasTF defaults to 0 on null, so a null and a stored zero give the same hour count.
        If IsDBNull(mDset.Fields("qtdHorasTF").Value) Then
            mqtdHorasTF = 0
        Else
            mqtdHorasTF = mDset.Fields("qtdHorasTF").Value
        End If

        If IsDBNull(mDset.Fields("tpJornadaTF").Value) Then
            mtpJornadaTF = 0
        Else
            ' tpJornadaTF is numeric while dscTpJornadaTF is text. A row with a type of 0 can
            ' still carry a description.
            mtpJornadaTF = mDset.Fields("tpJornadaTF").Value
        End If

        If IsDBNull(mDset.Fields("dscTpJornadaTF").Value) Then
            mdscTpJornadaTF = ""
        Else
            mdscTpJornadaTF = mDset.Fields("dscTpJornadaTF").Value
        End If

        ' One schedule code is read per weekday, plus a code for variable days. Each is defaulted
        ' separately, so any mix of filled and empty days can come through.
        If IsDBNull(mDset.Fields("codJornadaSegTFix").Value) Then
            mcodJornadaSegTFix = ""
        Else
            mcodJornadaSegTFix = mDset.Fields("codJornadaSegTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaTerTFix").Value) Then
            mcodJornadaTerTFix = ""
        Else
            mcodJornadaTerTFix = mDset.Fields("codJornadaTerTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaQuaTFix").Value) Then
            mcodJornadaQuaTFix = ""
        Else
            mcodJornadaQuaTFix = mDset.Fields("codJornadaQuaTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaQuiTFix").Value) Then
            mcodJornadaQuiTFix = ""
        Else
            mcodJornadaQuiTFix = mDset.Fields("codJornadaQuiTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaSexTFix").Value) Then
            mcodJornadaSexTFix = ""
        Else
            mcodJornadaSexTFix = mDset.Fields("codJornadaSexTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaSabTFix").Value) Then
            mcodJornadaSabTFix = ""
        Else
            mcodJornadaSabTFix = mDset.Fields("codJornadaSabTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaDomTFix").Value) Then
            mcodJornadaDomTFix = ""
        Else
            mcodJornadaDomTFix = mDset.Fields("codJornadaDomTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            mcodJornadaDiaVarTFix = ""
        Else
            ' codJornadaDiaVarTFix is read alongside the seven weekday codes. Setting it does not
            ' clear the weekday codes here, and the weekday codes do not clear it.
            mcodJornadaDiaVarTFix = mDset.Fields("codJornadaDiaVarTFix").Value
        End If

        If IsDBNull(mDset.Fields("cnpjSindTrabalhador").Value) Then
            mcnpjSindTrabalhador = ""
        Else
            ' cnpjSindTrabalhador is a different column from cnpjSindCategProf read earlier, and
            ' each loads into its own member.
            mcnpjSindTrabalhador = mDset.Fields("cnpjSindTrabalhador").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJudAlvJud").Value) Then
            mnrProcJudAlvJud = ""
        Else
            mnrProcJudAlvJud = mDset.Fields("nrProcJudAlvJud").Value
        End If

        If IsDBNull(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            mcnpjEmpregadorAnterior = ""
        Else
            ' The four previous-employer columns, cnpjEmpregadorAnterior through
            ' observacaoEmprAnterior, load independently. A row with only some of them filled
            ' still loads.
            mcnpjEmpregadorAnterior = mDset.Fields("cnpjEmpregadorAnterior").Value
        End If

        If IsDBNull(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            mdtInicioVinculoEmprAnterior = ""
        Else
            mdtInicioVinculoEmprAnterior = mDset.Fields("dtInicioVinculoEmprAnterior").Value
        End If

        If IsDBNull(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            mmatriculaEmpregadorAnterior = ""
        Else
            mmatriculaEmpregadorAnterior = mDset.Fields("matriculaEmpregadorAnterior").Value
        End If

        If IsDBNull(mDset.Fields("observacaoEmprAnterior").Value) Then
            mobservacaoEmprAnterior = ""
        Else
            mobservacaoEmprAnterior = mDset.Fields("observacaoEmprAnterior").Value
        End If

        If IsDBNull(mDset.Fields("codCategOrigemTSVDS").Value) Then
            mcodCategOrigemTSVDS = ""
        Else
            ' codCategOrigemTSVDS is a text member, unlike the numeric mESTipoCategoria near the
            ' top. This method does not compare the two.
            mcodCategOrigemTSVDS = mDset.Fields("codCategOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            mcnpjOrigemTSVDS = ""
        Else
            mcnpjOrigemTSVDS = mDset.Fields("cnpjOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            mdtAdmissaoOrigemTSVDS = ""
        Else
            ' dtAdmissaoOrigemTSVDS is a separate column from DtAdmissao and is read into its own
            ' member.
            mdtAdmissaoOrigemTSVDS = mDset.Fields("dtAdmissaoOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("matricOrigemTSVDS").Value) Then
            mmatricOrigemTSVDS = ""
        Else
            mmatricOrigemTSVDS = mDset.Fields("matricOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("categOrigemCedente").Value) Then
            mcategOrigemCedente = ""
        Else
            mcategOrigemCedente = mDset.Fields("categOrigemCedente").Value
        End If

        If IsDBNull(mDset.Fields("cnpjCedente").Value) Then
            mcnpjCedente = ""
        Else
            mcnpjCedente = mDset.Fields("cnpjCedente").Value
        End If

        If IsDBNull(mDset.Fields("matriculaCedente").Value) Then
            mmatriculaCedente = ""
        Else
            mmatriculaCedente = mDset.Fields("matriculaCedente").Value
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoCedente").Value) Then
            mdtAdmissaoCedente = ""
        Else
            mdtAdmissaoCedente = mDset.Fields("dtAdmissaoCedente").Value
        End If

        ' infoOnusCedente and the two regime codes after it are numeric and default to 0. The
        ' cedente text columns above them default to "".
        If IsDBNull(mDset.Fields("infoOnusCedente").Value) Then
            minfoOnusCedente = 0
        Else
            minfoOnusCedente = mDset.Fields("infoOnusCedente").Value
        End If

        If IsDBNull(mDset.Fields("tpRegTrabCedente").Value) Then
            mtpRegTrabCedente = 0
        Else
            mtpRegTrabCedente = mDset.Fields("tpRegTrabCedente").Value
        End If

        If IsDBNull(mDset.Fields("tpRegPrevCedente").Value) Then
            mtpRegPrevCedente = 0
        Else
            mtpRegPrevCedente = mDset.Fields("tpRegPrevCedente").Value
        End If

        If IsDBNull(mDset.Fields("natEstagioTSVES").Value) Then
            mnatEstagioTSVES = ""
        Else
            mnatEstagioTSVES = mDset.Fields("natEstagioTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nivEstagioTSVES").Value) Then
            mnivEstagioTSVES = ""
        Else
            mnivEstagioTSVES = mDset.Fields("nivEstagioTSVES").Value
        End If

        If IsDBNull(mDset.Fields("areaAtuacaoTSVES").Value) Then
            mareaAtuacaoTSVES = ""
        Else
            mareaAtuacaoTSVES = mDset.Fields("areaAtuacaoTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrApoliceTSVES").Value) Then
            mnrApoliceTSVES = ""
        Else
            mnrApoliceTSVES = mDset.Fields("nrApoliceTSVES").Value
        End If

        ' The internship grant follows the salary rule. A non-null value passes through
        ' CR_fFormataValor, and a null one becomes 0 without calling it.
        If IsDBNull(mDset.Fields("vlrBolsaTSVES").Value) Then
            mvlrBolsaTSVES = 0
        Else
            mvlrBolsaTSVES = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBolsaTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            mdtPrevistoTerminoTSVES = ""
        Else
            mdtPrevistoTerminoTSVES = mDset.Fields("dtPrevistoTerminoTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            ' The InstEns columns starting here and the AgInt columns after them each load eight
            ' text members, from a cnpj column through a uf column. Either group can be filled
            ' while the other is empty.
            mcnpjInstEnsinoTSVES = ""
        Else
            mcnpjInstEnsinoTSVES = mDset.Fields("cnpjInstEnsinoTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            mnomeRazaoInstEnsTSVES = ""
        Else
            mnomeRazaoInstEnsTSVES = mDset.Fields("nomeRazaoInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            mdescLogradouroInstEnsTSVES = ""
        Else
            mdescLogradouroInstEnsTSVES = mDset.Fields("descLogradouroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            mnrLogradouroInstEnsTSVES = ""
        Else
            mnrLogradouroInstEnsTSVES = mDset.Fields("nrLogradouroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("bairroInstEnsTSVES").Value) Then
            mbairroInstEnsTSVES = ""
        Else
            mbairroInstEnsTSVES = mDset.Fields("bairroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cepInstEnsTSVES").Value) Then
            mcepInstEnsTSVES = ""
        Else
            mcepInstEnsTSVES = mDset.Fields("cepInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            mcodMunicipioInstEnsTSVES = ""
        Else
            mcodMunicipioInstEnsTSVES = mDset.Fields("codMunicipioInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("ufInstEnsTSVES").Value) Then
            mufInstEnsTSVES = ""
        Else
            mufInstEnsTSVES = mDset.Fields("ufInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cnpjAgIntTSVES").Value) Then
            mcnpjAgIntTSVES = ""
        Else
            mcnpjAgIntTSVES = mDset.Fields("cnpjAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            mnomeRazaoAgIntTSVES = ""
        Else
            mnomeRazaoAgIntTSVES = mDset.Fields("nomeRazaoAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            mdescLogradouroAgIntTSVES = ""
        Else
            mdescLogradouroAgIntTSVES = mDset.Fields("descLogradouroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            mnrLogradouroAgIntTSVES = ""
        Else
            mnrLogradouroAgIntTSVES = mDset.Fields("nrLogradouroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("bairroAgIntTSVES").Value) Then
            mbairroAgIntTSVES = ""
        Else
            mbairroAgIntTSVES = mDset.Fields("bairroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cepAgIntTSVES").Value) Then
            mcepAgIntTSVES = ""
        Else
            mcepAgIntTSVES = mDset.Fields("cepAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            mcodMunicipioAgIntTSVES = ""
        Else
            mcodMunicipioAgIntTSVES = mDset.Fields("codMunicipioAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("ufAgIntTSVES").Value) Then
            mufAgIntTSVES = ""
        Else
            mufAgIntTSVES = mDset.Fields("ufAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            mcpfCoordenadorTSVES = ""
        Else
            ' cpfCoordenadorTSVES and nomeCoordenadorTSVES are independent text members, so one
            ' can load without the other.
            mcpfCoordenadorTSVES = mDset.Fields("cpfCoordenadorTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            mnomeCoordenadorTSVES = ""
        Else
            mnomeCoordenadorTSVES = mDset.Fields("nomeCoordenadorTSVES").Value
        End If

        ' nrReciboRetorno is a separate column from nrRecibo read earlier. Each has its own null
        ' default, so one can be empty while the other is filled.
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        If IsDBNull(mDset.Fields("dtIniAfast").Value) Then
            ' dtIniAfast and dtDeslig are loaded from every row. This method does not use them to
            ' decide whether other members are read.
            mdtIniAfast = ""
        Else
            mdtIniAfast = mDset.Fields("dtIniAfast").Value
        End If

        If IsDBNull(mDset.Fields("dtDeslig").Value) Then
            mdtDeslig = ""
        Else
            mdtDeslig = mDset.Fields("dtDeslig").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            ' ChaveAlteracao is copied as stored. This method builds no value from the other
            ' members.
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        If IsDBNull(mDset.Fields("CodMotAfast").Value) Then
            mCodMotAfast = ""
        Else
            ' CodMotAfast is a text member, unlike the numeric codes elsewhere in this method, so
            ' a null gives "" rather than 0.
            mCodMotAfast = mDset.Fields("CodMotAfast").Value
        End If

        ' The nomeSoc column is stored in mnmSoc.
        If IsDBNull(mDset.Fields("nomeSoc").Value) Then
            mnmSoc = ""
        Else
            mnmSoc = mDset.Fields("nomeSoc").Value
        End If

        If IsDBNull(mDset.Fields("infoCota").Value) Then
            minfoCota = ""
        Else
            minfoCota = mDset.Fields("infoCota").Value
        End If

        ' Only justContr1 is checked for null. When it is null the whole justification is empty,
        ' even if justContr2 to justContr4 hold text. When it is present, the four columns are
        ' joined with no separator, so the text must already be split at the right points in the
        ' database.
        If IsDBNull(mDset.Fields("justContr1").Value) Then
            mjustContr = ""
        Else
            ' For example, with justContr1 "abc", justContr2 "def" and the last two columns
            ' holding empty strings, mjustContr becomes "abcdef". justContr2 to justContr4 are
            ' looked up only on this branch, so a missing one raises an error only when justContr1
            ' is not null.
            mjustContr = mDset.Fields("justContr1").Value & "" & mDset.Fields("justContr2").Value & "" & mDset.Fields("justContr3").Value & "" & mDset.Fields("justContr4").Value
        End If

        If IsDBNull(mDset.Fields("nrInscrTomaServ").Value) Then
            mnrInscrTomaServ = ""
        Else
            ' nrInscrTomaServ and nrInscrAprend are text. Their type codes, tpInscrTomaServ and
            ' tpInscrAprend, are read further down as numbers.
            mnrInscrTomaServ = mDset.Fields("nrInscrTomaServ").Value
        End If

        If IsDBNull(mDset.Fields("nrInscrAprend").Value) Then
            mnrInscrAprend = ""
        Else
            mnrInscrAprend = mDset.Fields("nrInscrAprend").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If

        If IsDBNull(mDset.Fields("codCarreira").Value) Then
            mcodCarreira = ""
        Else
            ' codCarreira, tmpParc and dtIngrCarr are text members. A null in any of them gives ""
            ' without affecting the others.
            mcodCarreira = mDset.Fields("codCarreira").Value
        End If

        If IsDBNull(mDset.Fields("tmpParc").Value) Then
            mtmpParc = ""
        Else
            mtmpParc = mDset.Fields("tmpParc").Value
        End If

        If IsDBNull(mDset.Fields("dtIngrCarr").Value) Then
            mdtIngrCarr = ""
        Else
            mdtIngrCarr = mDset.Fields("dtIngrCarr").Value
        End If

        ' The group of type codes from tpInclContr to tpPlanRP is numeric and defaults to 0. The
        ' indicator columns after it are text and default to "".
        If IsDBNull(mDset.Fields("tpInclContr").Value) Then
            mtpInclContr = 0
        Else
            mtpInclContr = mDset.Fields("tpInclContr").Value
        End If

        If IsDBNull(mDset.Fields("tpInscrTomaServ").Value) Then
            mtpInscrTomaServ = 0
        Else
            mtpInscrTomaServ = mDset.Fields("tpInscrTomaServ").Value
        End If

        If IsDBNull(mDset.Fields("tpInscrAprend").Value) Then
            mtpInscrAprend = 0
        Else
            mtpInscrAprend = mDset.Fields("tpInscrAprend").Value
        End If

        If IsDBNull(mDset.Fields("tpPlanRP").Value) Then
            mtpPlanRP = 0
        Else
            ' tpPlanRP is the last numeric code in this group. A value that does not fit the
            ' member's type raises an overflow error and stops the load here.
            mtpPlanRP = mDset.Fields("tpPlanRP").Value
        End If

        If IsDBNull(mDset.Fields("indTetoRGPS").Value) Then
            mindTetoRGPS = ""
        Else
            ' The four ind columns from indTetoRGPS to indRemunCargo are text. Callers must
            ' compare them against the stored form, because nothing here converts them to a flag.
            mindTetoRGPS = mDset.Fields("indTetoRGPS").Value
        End If

        If IsDBNull(mDset.Fields("indAbonoPerm").Value) Then
            mindAbonoPerm = ""
        Else
            mindAbonoPerm = mDset.Fields("indAbonoPerm").Value
        End If

        If IsDBNull(mDset.Fields("indParcRemun").Value) Then
            mindParcRemun = ""
        Else
            mindParcRemun = mDset.Fields("indParcRemun").Value
        End If

        If IsDBNull(mDset.Fields("indRemunCargo").Value) Then
            mindRemunCargo = ""
        Else
            mindRemunCargo = mDset.Fields("indRemunCargo").Value
        End If

        If IsDBNull(mDset.Fields("dtIngSvPub").Value) Then
            mdtIngSvPub = ""
        Else
            ' The dates from dtIngSvPub to dtIniCessao are each defaulted separately, so any
            ' subset of them can be empty.
            mdtIngSvPub = mDset.Fields("dtIngSvPub").Value
        End If

        If IsDBNull(mDset.Fields("dtIniAbono").Value) Then
            mdtIniAbono = ""
        Else
            mdtIniAbono = mDset.Fields("dtIniAbono").Value
        End If

        If IsDBNull(mDset.Fields("dtIniParc").Value) Then
            mdtIniParc = ""
        Else
            mdtIniParc = mDset.Fields("dtIniParc").Value
        End If

        If IsDBNull(mDset.Fields("dtIngrCargo").Value) Then
            mdtIngrCargo = ""
        Else
            mdtIngrCargo = mDset.Fields("dtIngrCargo").Value
        End If

        If IsDBNull(mDset.Fields("dtIniCessao").Value) Then
            mdtIniCessao = ""
        Else
            ' dtIniCessao is the last of these dates. None of them is compared with the others or
            ' with the admission date.
            mdtIniCessao = mDset.Fields("dtIniCessao").Value
        End If

        If IsDBNull(mDset.Fields("objDet").Value) Then
            mobjDet = ""
        Else
            mobjDet = mDset.Fields("objDet").Value
        End If

        ' tpInscAnt is numeric and defaults to 0. The cpfAntMD, matricAntMD, dtAltCPFMD and
        ' observacaoMD columns that follow are text and default to "".
        If IsDBNull(mDset.Fields("tpInscAnt").Value) Then
            mtpInscAnt = 0
        Else
            mtpInscAnt = mDset.Fields("tpInscAnt").Value
        End If

        If IsDBNull(mDset.Fields("cpfAntMD").Value) Then
            mcpfAntMD = ""
        Else
            ' cpfAntMD and matricAntMD are separate columns from cpfTrab and matricula near the
            ' top, and each pair loads into its own members.
            mcpfAntMD = mDset.Fields("cpfAntMD").Value
        End If

        If IsDBNull(mDset.Fields("matricAntMD").Value) Then
            mmatricAntMD = ""
        Else
            mmatricAntMD = mDset.Fields("matricAntMD").Value
        End If

        If IsDBNull(mDset.Fields("dtAltCPFMD").Value) Then
            mdtAltCPFMD = ""
        Else
            mdtAltCPFMD = mDset.Fields("dtAltCPFMD").Value
        End If

        If IsDBNull(mDset.Fields("observacaoMD").Value) Then
            mobservacaoMD = ""
        Else
            ' observacaoMD is the final column read. A failure here leaves every other member
            ' holding the new row while mobservacaoMD keeps its old text.
            mobservacaoMD = mDset.Fields("observacaoMD").Value
        End If

        ' Success is signalled only after every column has been read. An error anywhere above
        ' skips this line and ends in Trata_erro, so 0 always means the whole row was copied.
        mRetorno = 0

        ' Without this exit, a successful load would fall through into Trata_erro, report an error
        ' and overwrite mRetorno with 2.
        Exit Sub

' The handler ends the Sub normally with no Resume, so the error is absorbed here and does not
' reach the caller; only mRetorno records it. An error raised by CR_ExibeErros itself happens
' inside the active handler and is passed up to the caller.
Trata_erro:
        ' Err.Number and Err.Description still hold the failing error here, because nothing has
        ' cleared them since the jump. The label passed along identifies this method in the
        ' report.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        ' Callers can tell the three outcomes apart by mRetorno: 0 means loaded, 1 means there was
        ' no row to read, and 2 means the read stopped on an error.
        mRetorno = 2

    End Sub

End Class
