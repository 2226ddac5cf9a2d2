Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Loads the newest exported, acknowledged record for the given company and identification key
    ''' into the Hm history values. On return mRetorno is 0 when a row was loaded, 1 when no row
    ''' matched, and 2 when a check, the SQL translation or any runtime error failed.
    ''' </summary>
    Public Sub sBuscaHistorico(ByVal pCodEmpresa As String,
                            ByVal pNroFilial As Short,
                            ByVal pchvIdentificacao As String,
                            ByVal pEvento As String)


        ' Any runtime error below jumps to Erro_Renamed, including a column missing from the table
        ' or a value that cannot convert to its Hm variable. History values read before the
        ' failure keep what they were given, so a caller must check mRetorno before using them.
        On Error GoTo Erro_Renamed

        Dim sSQL As String

        ' sSQL starts empty and grows by appending. Every piece added below begins with a space,
        ' so adjacent keywords and conditions never run together.
        sSQL = ""

        ' Both guards return before the recordset is replaced or the history is cleared, so the
        ' previous Hm values stay untouched on these failures.
        If mCnx Is Nothing Then
            ' The report is labelled "Método: MontaSetAnt", as is every report in this method, so
            ' messages from here carry that name rather than sBuscaHistorico.
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' A value of -1 is rejected here because the query below changes with the database type.
        If mTipoBanco = -1 Then
            ' Both guard reports pass 1 as the last CR_ExibeErros argument. The translation and
            ' runtime reports later in this method pass 0.
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset reference is dropped before the new query, so nothing from an
        ' earlier search can be read after this point.
        If Not mDset Is Nothing Then
            ' Close is called only on an open recordset, because ADO raises an error when a closed
            ' one is closed. That error would jump to Erro_Renamed before the search even runs.
            If mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        End If
        mDset = Nothing
        ' If a failure occurs between here and the Execute below, mDset is left as this new,
        ' unopened recordset rather than Nothing. It then holds no rows from either the old or the
        ' new search.
        mDset = New ADODB.Recordset

        'Limpando as variáveis
        sLimpaHistorico()

        ' Every column read below must exist in ESO_CAD_TRABALHADOR. A missing or renamed column
        ' fails at its Fields lookup and ends in the error handler with mRetorno = 2.
        sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"

        'Quebrando a instrução para conseguir interpretar o & no $[]
        sSQL = sSQL & " WHERE "

        ' The five ? markers are bound by position. Their order must match the sAdicionaParametro
        ' calls further down: company first, then the bare key, then the _1, _2 and _3 variants.
        sSQL = sSQL & " CodEmpresa = ?"
        ' One search covers the key and its three suffixed forms. For key "123" it matches "123",
        ' "123_1", "123_2" and "123_3", and only the newest of those rows is kept.
        sSQL = sSQL & " AND (chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?)"
        ' Rows whose Exportado differs from the $[S] value never match. Rows where it is null
        ' never match either, because comparing a null with = is not true in SQL.
        sSQL = sSQL & " AND Exportado = $[S]"
        ' The event filter lets a change event fall back to the event it changes. S-2205 also
        ' accepts S-2100, S-2200 and S-2300; S-2206 also accepts S-2100 and S-2200; S-2306 also
        ' accepts S-2300. Any other pEvento, including an empty one, adds no event filter, so the
        ' newest row of any event is returned.
        If pEvento = "S-2205" Then
            ' All listed events share one ordering. For "S-2205", a newer S-2100, S-2200 or S-2300
            ' row wins over an older S-2205 row for the same key.
            sSQL = sSQL & " AND (Evento = $[S-2205] OR Evento = $[S-2100] OR Evento = $[S-2200] OR Evento = $[S-2300])"
        ElseIf pEvento = "S-2206" Then
            ' S-2300 is not in this list. For "S-2206", an S-2300 row is never returned, even when
            ' it is the newest row for the key.
            sSQL = sSQL & " AND (Evento = $[S-2206] OR Evento = $[S-2100] OR Evento = $[S-2200])"
        ElseIf pEvento = "S-2306" Then
            ' For "S-2306", only S-2306 and S-2300 rows qualify. S-2100 and S-2200 rows for the
            ' same key are skipped.
            sSQL = sSQL & " AND (Evento = $[S-2306] OR Evento = $[S-2300])"
        End If

        ' The environment value is concatenated into the text behind the % marker rather than
        ' bound as a parameter. Only rows from the current environment in gTipoAmbAtualeSocial can
        ' match.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' Only rows that received a return receipt count as acknowledged; rows still waiting for a
        ' return are skipped.
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"

        ' For mTipoBanco = 1 the receipt is only checked for null. For every other type, rows
        ' whose receipt equals the $[@@] literal are also excluded.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If

        ' Newest first: generation date, then time, then receipt number as the tie breaker. Only
        ' the first row is read, so this order decides which submission becomes the history.
        sSQL = sSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        ' Inside this block, .CR_Traduz, .CR_MsgErro and .CR_SQLGerado all refer to oSQL. The text
        ' executed below is therefore the text this CR_Traduz call produced.
        With oSQL
            ' CR_Traduz turns the $[ ] and % markers into the final text in CR_SQLGerado. On
            ' failure the message and the generated SQL are both shown, and nothing is executed.
            If Not .CR_Traduz(sSQL, False) Then
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetAnt", 0)
                ' Unlike the two guards, this failure comes after sLimpaHistorico. The Hm values
                ' are already cleared when mRetorno is set to 2, so they do not keep their earlier
                ' contents.
                mRetorno = 2
                Exit Sub
            End If
            ' The command uses the translated text with positional parameters, so the company and
            ' key values are never concatenated into the SQL.
            Dim oCmd As New ADODB.Command
            ' The command is created inside this call and bound to mCnx, the connection the first
            ' guard checked. Its parameter list starts empty on each search, so no value carries
            ' over from an earlier call.
            oCmd.ActiveConnection = mCnx
            ' adCmdText makes ADO send CommandText as SQL text. In that text, the ? markers are
            ' the positional parameters appended below.
            oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' The translated text must still hold exactly five ? markers, one for each parameter
            ' appended below. Otherwise the values no longer line up with the conditions they are
            ' meant for.
            oCmd.CommandText = .CR_SQLGerado
            ' Appending "" turns Nothing into an empty string, so a missing company code is bound
            ' as "" instead of failing.
            sAdicionaParametro(oCmd, pCodEmpresa & "")
            ' With a Nothing or empty key, this binds "", and the three suffixed forms below
            ' become "_1", "_2" and "_3".
            sAdicionaParametro(oCmd, pchvIdentificacao & "")
            ' The suffixed keys are built here. Their order must stay aligned with the OR list in
            ' the WHERE clause.
            sAdicionaParametro(oCmd, pchvIdentificacao & "_1")
            sAdicionaParametro(oCmd, pchvIdentificacao & "_2")
            ' The collection now holds five values in this order: company, key, key_1, key_2,
            ' key_3. They match the ? markers from left to right.
            sAdicionaParametro(oCmd, pchvIdentificacao & "_3")
            ' Execute uses the parameters appended above and returns a new recordset, which
            ' replaces the one created earlier. Only its current, first row is read below, so
            ' moving through the rows is never needed.
            mDset = oCmd.Execute()
        End With

        ' 0 is set before the EOF test so that an empty result reports 1 and never keeps an
        ' earlier status.
        mRetorno = 0

        ' With no matching row the Hm values stay as sLimpaHistorico left them.
        If mDset.EOF Then
            ' An empty result shows no message. The caller sees mRetorno = 1 and the values
            ' sLimpaHistorico left.
            mRetorno = 1
            Exit Sub
        End If

        ' Obtém os dados da tabela ESO_CAD_TRABALHADOR
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            HmDataGeracao = ""
        Else
            ' DataGeracao and HoraGeracao are the first two sort keys, so these two values show
            ' when the chosen submission was generated.
            HmDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        ' Each column is tested with IsDBNull before it is read, because assigning DBNull to a
        ' String or numeric variable raises a cast error. That error would stop the reads at this
        ' column and jump to Erro_Renamed.
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            HmHoraGeracao = ""
        Else
            HmHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        ' The WHERE clause bound pCodEmpresa against this column. On success, the value read is
        ' the company the database matched for that parameter.
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            HmCodEmpresa = ""
        Else
            HmCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        ' A null branch becomes 0, the same default used for every numeric column.
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            HmNroFilial = 0
        Else
            HmNroFilial = mDset.Fields("NroFilial").Value
        End If

        ' cpfTrab and nisTrab are not part of the search. They come from whichever row the key,
        ' the event filter and the ordering selected.
        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            HmcpfTrab = ""
        Else
            HmcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            HmnisTrab = ""
        Else
            HmnisTrab = mDset.Fields("nisTrab").Value
        End If

        ' A null CodPessoa gives 0, which a caller cannot tell apart from a stored 0.
        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            HmCodPessoa = 0
        Else
            HmCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        ' This is the key stored on the row, so it is not necessarily pchvIdentificacao. A search
        ' on "123" may load "123_2" when that suffixed record was the newest match.
        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            HmchvIdentificacao = ""
        Else
            HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsDBNull(mDset.Fields("matricula").Value) Then
            Hmmatricula = ""
        Else
            Hmmatricula = mDset.Fields("matricula").Value
        End If
        ' For ESTipoCategoria and ESTipoVinculo, a 0 after a successful load may be either a
        ' stored 0 or a null column.
        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            HmESTipoCategoria = 0
        Else
            HmESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            HmESTipoVinculo = 0
        Else
            HmESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        ' The interval start and end are read independently. A row with a start and a null end
        ' loads a filled HmDtInicioIntervGeracao and an empty HmDtFinalIntervGeracao.
        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            HmDtInicioIntervGeracao = ""
        Else
            HmDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If

        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            HmDtFinalIntervGeracao = ""
        Else
            HmDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If

        ' DtGeracao is a separate column from DataGeracao. Only DataGeracao takes part in the
        ' ordering, so this value plays no part in which row was chosen.
        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            HmDtGeracao = ""
        Else
            HmDtGeracao = mDset.Fields("DtGeracao").Value
        End If

        ' IndExportacao is a separate column from Exportado. Only Exportado is filtered on, so
        ' IndExportacao can hold any stored value or "".
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            HmIndExportacao = ""
        Else
            HmIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        ' A returned row has passed the Exportado filter, so this column is never null here. The
        ' "" branch is reached only if that filter changes.
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            HmExportado = ""
        Else
            HmExportado = mDset.Fields("Exportado").Value
        End If

        ' HmEvento is the event of the chosen row, which can differ from pEvento. A search with
        ' "S-2206" may load "S-2200".
        If IsDBNull(mDset.Fields("Evento").Value) Then
            HmEvento = ""
        Else
            HmEvento = mDset.Fields("Evento").Value
        End If

        If IsDBNull(mDset.Fields("versao").Value) Then
            Hmversao = ""
        Else
            Hmversao = mDset.Fields("versao").Value
        End If

        ' idEvento is loaded as stored. The search does not use it, so two rows with the same
        ' idEvento are ordered only by the generation date, time and receipt.
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            HmidEvento = ""
        Else
            HmidEvento = mDset.Fields("idEvento").Value
        End If

        ' A null indRetificacao gives 0. After a load, 0 may therefore mean either a stored 0 or
        ' no value.
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            HmindRetificacao = 0
        Else
            HmindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        ' nrRecibo is a separate column from nrReciboRetorno. The receipt this query filtered and
        ' sorted on is not copied into any Hm value in this method.
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            HmnrRecibo = ""
        Else
            HmnrRecibo = mDset.Fields("nrRecibo").Value
        End If

        ' The query compared tpAmb with gTipoAmbAtualeSocial, so a returned row has a non-null
        ' tpAmb. HmtpAmb then matches the current environment, and the 0 branch is not taken.
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            HmtpAmb = 0
        Else
            HmtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsDBNull(mDset.Fields("procEmi").Value) Then
            HmprocEmi = 0
        Else
            HmprocEmi = mDset.Fields("procEmi").Value
        End If

        If IsDBNull(mDset.Fields("verProc").Value) Then
            HmverProc = ""
        Else
            HmverProc = mDset.Fields("verProc").Value
        End If

        ' tpInscricao and nrInscricao are read separately. A row with only one of them filled
        ' loads that value and the default for the other, 0 for the type and "" for the number.
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            HmtpInscricao = 0
        Else
            HmtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            HmnrInscricao = ""
        Else
            HmnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        If IsDBNull(mDset.Fields("nomeTrab").Value) Then
            HmnomeTrab = ""
        Else
            HmnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        ' dtAlteracao, dtEf and dscAlt are read for every chosen row, whatever its event. They
        ' hold "" whenever that row left them null.
        If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
            HmdtAlteracao = ""
        Else
            HmdtAlteracao = mDset.Fields("dtAlteracao").Value
        End If

        If IsDBNull(mDset.Fields("dtEf").Value) Then
            HmdtEf = ""
        Else
            HmdtEf = mDset.Fields("dtEf").Value
        End If

        If IsDBNull(mDset.Fields("dscAlt").Value) Then
            HmdscAlt = ""
        Else
            HmdscAlt = mDset.Fields("dscAlt").Value
        End If

        ' Sexo falls back to "", while RacaCor, EstadoCivil and grauInstrucao right after it fall
        ' back to 0. The empty value is not the same across this group.
        If IsDBNull(mDset.Fields("Sexo").Value) Then
            Hmsexo = ""
        Else
            Hmsexo = mDset.Fields("Sexo").Value
        End If

        If IsDBNull(mDset.Fields("RacaCor").Value) Then
            HmracaCor = 0
        Else
            HmracaCor = mDset.Fields("RacaCor").Value
        End If

        If IsDBNull(mDset.Fields("EstadoCivil").Value) Then
            HmestadoCivil = 0
        Else
            HmestadoCivil = mDset.Fields("EstadoCivil").Value
        End If

        If IsDBNull(mDset.Fields("grauInstrucao").Value) Then
            HmgrauInstrucao = 0
        Else
            HmgrauInstrucao = mDset.Fields("grauInstrucao").Value
        End If

        ' The birth date is assigned as the field gives it, with no formatting call. Its form
        ' depends on the column type and on the conversion into HmdtNascto.
        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            HmdtNascto = ""
        Else
            HmdtNascto = mDset.Fields("dtNascto").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
            HmcodMunicipioNascto = ""
        Else
            HmcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If

        If IsDBNull(mDset.Fields("ufNascto").Value) Then
            HmufNascto = ""
        Else
            HmufNascto = mDset.Fields("ufNascto").Value
        End If

        ' paisNascto and paisNacionalidade are separate columns. A null in one does not affect the
        ' other.
        If IsDBNull(mDset.Fields("paisNascto").Value) Then
            HmpaisNascto = ""
        Else
            HmpaisNascto = mDset.Fields("paisNascto").Value
        End If

        If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
            HmpaisNacionalidade = ""
        Else
            HmpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If

        If IsDBNull(mDset.Fields("NomeMae").Value) Then
            HmnomeMae = ""
        Else
            HmnomeMae = mDset.Fields("NomeMae").Value
        End If

        If IsDBNull(mDset.Fields("nomePai").Value) Then
            HmnomePai = ""
        Else
            HmnomePai = mDset.Fields("nomePai").Value
        End If

        ' The CTPS number, series and state are read one by one, with no check that they agree. A
        ' number with a null series loads a filled HmnrCtps and an empty HmserieCtps.
        If IsDBNull(mDset.Fields("nrCtps").Value) Then
            HmnrCtps = ""
        Else
            HmnrCtps = mDset.Fields("nrCtps").Value
        End If

        If IsDBNull(mDset.Fields("serieCtps").Value) Then
            HmserieCtps = ""
        Else
            HmserieCtps = mDset.Fields("serieCtps").Value
        End If

        If IsDBNull(mDset.Fields("ufCtps").Value) Then
            HmufCtps = ""
        Else
            HmufCtps = mDset.Fields("ufCtps").Value
        End If

        ' The RIC, RG, RNE and OC groups each keep a number, an issuer and dates in separate
        ' columns, with the same null-to-"" rule. None of them is required for the load to
        ' succeed.
        If IsDBNull(mDset.Fields("nrRIC").Value) Then
            HmnrRIC = ""
        Else
            HmnrRIC = mDset.Fields("nrRIC").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRIC").Value) Then
            HmorgaoEmissorRIC = ""
        Else
            HmorgaoEmissorRIC = mDset.Fields("orgaoEmissorRIC").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRIC").Value) Then
            HmdtExpedicaoRIC = ""
        Else
            HmdtExpedicaoRIC = mDset.Fields("dtExpedicaoRIC").Value
        End If

        If IsDBNull(mDset.Fields("nrRG").Value) Then
            HmnrRG = ""
        Else
            HmnrRG = mDset.Fields("nrRG").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRG").Value) Then
            HmorgaoEmissorRG = ""
        Else
            HmorgaoEmissorRG = mDset.Fields("orgaoEmissorRG").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRG").Value) Then
            HmdtExpedicaoRG = ""
        Else
            HmdtExpedicaoRG = mDset.Fields("dtExpedicaoRG").Value
        End If

        If IsDBNull(mDset.Fields("nrRNE").Value) Then
            HmnrRNE = ""
        Else
            HmnrRNE = mDset.Fields("nrRNE").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorRNE").Value) Then
            HmorgaoEmissorRNE = ""
        Else
            HmorgaoEmissorRNE = mDset.Fields("orgaoEmissorRNE").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoRNE").Value) Then
            HmdtExpedicaoRNE = ""
        Else
            HmdtExpedicaoRNE = mDset.Fields("dtExpedicaoRNE").Value
        End If

        If IsDBNull(mDset.Fields("nrOC").Value) Then
            HmnrOC = ""
        Else
            HmnrOC = mDset.Fields("nrOC").Value
        End If

        If IsDBNull(mDset.Fields("orgaoEmissorOC").Value) Then
            HmorgaoEmissorOC = ""
        Else
            HmorgaoEmissorOC = mDset.Fields("orgaoEmissorOC").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoOC").Value) Then
            HmdtExpedicaoOC = ""
        Else
            HmdtExpedicaoOC = mDset.Fields("dtExpedicaoOC").Value
        End If

        If IsDBNull(mDset.Fields("dtValidadeOC").Value) Then
            HmdtValidadeOC = ""
        Else
            HmdtValidadeOC = mDset.Fields("dtValidadeOC").Value
        End If

        ' The CNH group is six columns read in sequence. A failure on any one of them leaves that
        ' value and every later Hm value as sLimpaHistorico set them.
        If IsDBNull(mDset.Fields("nrCNH").Value) Then
            HmnrCNH = ""
        Else
            HmnrCNH = mDset.Fields("nrCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtExpedicaoCNH").Value) Then
            HmdtExpedicaoCNH = ""
        Else
            HmdtExpedicaoCNH = mDset.Fields("dtExpedicaoCNH").Value
        End If

        If IsDBNull(mDset.Fields("ufCNH").Value) Then
            HmufCNH = ""
        Else
            HmufCNH = mDset.Fields("ufCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtValidadeCNH").Value) Then
            HmdtValidadeCNH = ""
        Else
            HmdtValidadeCNH = mDset.Fields("dtValidadeCNH").Value
        End If

        If IsDBNull(mDset.Fields("dtPriHab").Value) Then
            HmdtPriHab = ""
        Else
            HmdtPriHab = mDset.Fields("dtPriHab").Value
        End If

        If IsDBNull(mDset.Fields("categoriaCNH").Value) Then
            HmcategoriaCNH = ""
        Else
            HmcategoriaCNH = mDset.Fields("categoriaCNH").Value
        End If

        ' The EndBR columns and the EndExt columns below are both read for every row. A caller may
        ' receive both groups filled, both empty, or one of each.
        If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            HmtpLogradouroEndBR = ""
        Else
            HmtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
            HmdescLogradouroEndBR = ""
        Else
            HmdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
            HmnrLogradouroEndBR = ""
        Else
            HmnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
            HmcomplementoEndBR = ""
        Else
            HmcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If

        If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
            HmbairroEndBR = ""
        Else
            HmbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If

        If IsDBNull(mDset.Fields("cepEndBR").Value) Then
            HmcepEndBR = ""
        Else
            HmcepEndBR = mDset.Fields("cepEndBR").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
            HmcodMunicipioEndBR = ""
        Else
            HmcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If

        If IsDBNull(mDset.Fields("ufEndBR").Value) Then
            HmufEndBR = ""
        Else
            HmufEndBR = mDset.Fields("ufEndBR").Value
        End If

        If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
            HmpaisResidenciaEndExt = ""
        Else
            HmpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
            HmdescLogradouroEndExt = ""
        Else
            HmdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
            HmnrLogradouroEndExt = ""
        Else
            HmnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
            HmcomplementoEndExt = ""
        Else
            HmcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If

        If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
            HmbairroEndExt = ""
        Else
            HmbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If

        If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
            HmnomeCidadeEndExt = ""
        Else
            HmnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If

        If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
            HmcodPostalEndExt = ""
        Else
            HmcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If

        ' dtChegadaEstrang falls back to "" and classTrabEstrang falls back to 0, so this group
        ' mixes both defaults.
        If IsDBNull(mDset.Fields("dtChegadaEstrang").Value) Then
            HmdtChegadaEstrang = ""
        Else
            HmdtChegadaEstrang = mDset.Fields("dtChegadaEstrang").Value
        End If

        If IsDBNull(mDset.Fields("classTrabEstrang").Value) Then
            HmclassTrabEstrang = 0
        Else
            HmclassTrabEstrang = mDset.Fields("classTrabEstrang").Value
        End If

        If IsDBNull(mDset.Fields("casadoBrEstrang").Value) Then
            HmcasadoBrEstrang = ""
        Else
            HmcasadoBrEstrang = mDset.Fields("casadoBrEstrang").Value
        End If

        If IsDBNull(mDset.Fields("filhosBrEstrang").Value) Then
            HmfilhosBrEstrang = ""
        Else
            HmfilhosBrEstrang = mDset.Fields("filhosBrEstrang").Value
        End If

        ' Each InfoDefic flag is read on its own and falls back to "". Nothing here checks that
        ' any flag is set or that the flags agree with each other.
        If IsDBNull(mDset.Fields("defMotoraInfoDefic").Value) Then
            HmdefMotoraInfoDefic = ""
        Else
            HmdefMotoraInfoDefic = mDset.Fields("defMotoraInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defVisualInfoDefic").Value) Then
            HmdefVisualInfoDefic = ""
        Else
            HmdefVisualInfoDefic = mDset.Fields("defVisualInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defAuditivaInfoDefic").Value) Then
            HmdefAuditivaInfoDefic = ""
        Else
            HmdefAuditivaInfoDefic = mDset.Fields("defAuditivaInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defMentalInfoDefic").Value) Then
            HmdefMentalInfoDefic = ""
        Else
            HmdefMentalInfoDefic = mDset.Fields("defMentalInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("defIntelectualInfoDefic").Value) Then
            HmdefIntelectualInfoDefic = ""
        Else
            HmdefIntelectualInfoDefic = mDset.Fields("defIntelectualInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            HmreabilitacaoInfoDefic = ""
        Else
            HmreabilitacaoInfoDefic = mDset.Fields("reabilitacaoInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("ObservacaoInfoDefic").Value) Then
            HmObservacaoInfoDefic = ""
        Else
            HmObservacaoInfoDefic = mDset.Fields("ObservacaoInfoDefic").Value
        End If

        If IsDBNull(mDset.Fields("trabAposentado").Value) Then
            HmtrabAposentado = ""
        Else
            HmtrabAposentado = mDset.Fields("trabAposentado").Value
        End If

        ' The four contact columns are independent. A null principal phone does not make the
        ' alternative phone take its place.
        If IsDBNull(mDset.Fields("fonePrincipalContato").Value) Then
            HmfonePrincipalContato = ""
        Else
            HmfonePrincipalContato = mDset.Fields("fonePrincipalContato").Value
        End If

        If IsDBNull(mDset.Fields("foneAlternativoContato").Value) Then
            HmfoneAlternativoContato = ""
        Else
            HmfoneAlternativoContato = mDset.Fields("foneAlternativoContato").Value
        End If

        If IsDBNull(mDset.Fields("emaiPrincipalContato").Value) Then
            HmemaiPrincipalContato = ""
        Else
            HmemaiPrincipalContato = mDset.Fields("emaiPrincipalContato").Value
        End If

        If IsDBNull(mDset.Fields("emaiAlternativoContato").Value) Then
            HmemaiAlternativoContato = ""
        Else
            HmemaiAlternativoContato = mDset.Fields("emaiAlternativoContato").Value
        End If

        ' tpRegimeTrab and tpRegimePrev fall back to 0 on null. Neither is checked against the
        ' other here.
        If IsDBNull(mDset.Fields("tpRegimeTrab").Value) Then
            HmtpRegimeTrab = 0
        Else
            HmtpRegimeTrab = mDset.Fields("tpRegimeTrab").Value
        End If

        If IsDBNull(mDset.Fields("tpRegimePrev").Value) Then
            HmtpRegimePrev = 0
        Else
            HmtpRegimePrev = mDset.Fields("tpRegimePrev").Value
        End If

        If IsDBNull(mDset.Fields("nrRecINfPrelim").Value) Then
            HmnrRecINfPrelim = ""
        Else
            HmnrRecINfPrelim = mDset.Fields("nrRecINfPrelim").Value
        End If

        If IsDBNull(mDset.Fields("cadIni").Value) Then
            HmcadIni = ""
        Else
            HmcadIni = mDset.Fields("cadIni").Value
        End If

        If IsDBNull(mDset.Fields("mtvAlter").Value) Then
            HmmtvAlter = 0
        Else
            HmmtvAlter = mDset.Fields("mtvAlter").Value
        End If

        ' Suppose the value in DtAdmissao could not convert. HmdtAdmissao and every Hm value read
        ' after it would keep what sLimpaHistorico gave them, while the values read above would
        ' already be filled.
        If IsDBNull(mDset.Fields("DtAdmissao").Value) Then
            HmdtAdmissao = ""
        Else
            HmdtAdmissao = mDset.Fields("DtAdmissao").Value
        End If

        ' tpAdmissao and indAdmissao default to 0, while indPrimeiroEmprego below defaults to "".
        If IsDBNull(mDset.Fields("tpAdmissao").Value) Then
            HmtpAdmissao = 0
        Else
            HmtpAdmissao = mDset.Fields("tpAdmissao").Value
        End If

        If IsDBNull(mDset.Fields("indAdmissao").Value) Then
            HmindAdmissao = 0
        Else
            HmindAdmissao = mDset.Fields("indAdmissao").Value
        End If

        If IsDBNull(mDset.Fields("indPrimeiroEmprego").Value) Then
            HmindPrimeiroEmprego = ""
        Else
            HmindPrimeiroEmprego = mDset.Fields("indPrimeiroEmprego").Value
        End If

        If IsDBNull(mDset.Fields("tpRegimeJor").Value) Then
            HmtpRegimeJor = 0
        Else
            HmtpRegimeJor = mDset.Fields("tpRegimeJor").Value
        End If

        If IsDBNull(mDset.Fields("natAtividade").Value) Then
            HmnatAtividade = 0
        Else
            HmnatAtividade = mDset.Fields("natAtividade").Value
        End If

        If IsDBNull(mDset.Fields("mesdataBase").Value) Then
            HmmesdataBase = 0
        Else
            HmmesdataBase = mDset.Fields("mesdataBase").Value
        End If

        If IsDBNull(mDset.Fields("cnpjSindCategProf").Value) Then
            HmcnpjSindCategProf = ""
        Else
            HmcnpjSindCategProf = mDset.Fields("cnpjSindCategProf").Value
        End If

        ' optanteFGTS falls back to 0 and dtOpcaoFGTS falls back to "". An empty option date can
        ' therefore sit beside a non-zero optanteFGTS.
        If IsDBNull(mDset.Fields("optanteFGTS").Value) Then
            HmoptanteFGTS = 0
        Else
            HmoptanteFGTS = mDset.Fields("optanteFGTS").Value
        End If

        If IsDBNull(mDset.Fields("dtOpcaoFGTS").Value) Then
            HmdtOpcaoFGTS = ""
        Else
            HmdtOpcaoFGTS = mDset.Fields("dtOpcaoFGTS").Value
        End If

        If IsDBNull(mDset.Fields("hipLeg").Value) Then
            HmhipLeg = 0
        Else
            HmhipLeg = mDset.Fields("hipLeg").Value
        End If

        ' The AlocTemp type and number follow the same split as tpInscricao and nrInscricao: 0 for
        ' a null type and "" for a null number.
        If IsDBNull(mDset.Fields("tpInscrAlocTemp").Value) Then
            HmtpInscrAlocTemp = 0
        Else
            HmtpInscrAlocTemp = mDset.Fields("tpInscrAlocTemp").Value
        End If

        If IsDBNull(mDset.Fields("nrInscrAlocTemp").Value) Then
            HmnrInscrAlocTemp = ""
        Else
            HmnrInscrAlocTemp = mDset.Fields("nrInscrAlocTemp").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            HmcpfTrabSubstituidoTemp = ""
        Else
            HmcpfTrabSubstituidoTemp = mDset.Fields("cpfTrabSubstituidoTemp").Value
        End If

        If IsDBNull(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            HmmatricTrabSubstituidoTemp = ""
        Else
            HmmatricTrabSubstituidoTemp = mDset.Fields("matricTrabSubstituidoTemp").Value
        End If

        ' indProvimEstat and tpProvEstat fall back to 0. The three Estat dates after them fall
        ' back to "".
        If IsDBNull(mDset.Fields("indProvimEstat").Value) Then
            HmindProvimEstat = 0
        Else
            HmindProvimEstat = mDset.Fields("indProvimEstat").Value
        End If

        If IsDBNull(mDset.Fields("tpProvEstat").Value) Then
            HmtpProvEstat = 0
        Else
            HmtpProvEstat = mDset.Fields("tpProvEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtNomeacaoEstat").Value) Then
            HmdtNomeacaoEstat = ""
        Else
            HmdtNomeacaoEstat = mDset.Fields("dtNomeacaoEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtPosseEstat").Value) Then
            HmdtPosseEstat = ""
        Else
            HmdtPosseEstat = mDset.Fields("dtPosseEstat").Value
        End If

        If IsDBNull(mDset.Fields("dtExercicioEstat").Value) Then
            HmdtExercicioEstat = ""
        Else
            HmdtExercicioEstat = mDset.Fields("dtExercicioEstat").Value
        End If

        ' CodCargo, CodFuncao and codCateg fall back to "" on null, while unidSalFixo below falls
        ' back to 0.
        If IsDBNull(mDset.Fields("CodCargo").Value) Then
            HmCodCargo = ""
        Else
            HmCodCargo = mDset.Fields("CodCargo").Value
        End If

        If IsDBNull(mDset.Fields("CodFuncao").Value) Then
            HmcodFuncao = ""
        Else
            HmcodFuncao = mDset.Fields("CodFuncao").Value
        End If

        If IsDBNull(mDset.Fields("codCateg").Value) Then
            HmcodCateg = ""
        Else
            HmcodCateg = mDset.Fields("codCateg").Value
        End If

        If IsDBNull(mDset.Fields("vlrSalFixo").Value) Then
            HmvlrSalFixo = 0
        Else
            ' Only vlrSalFixo and vlrBolsaTSVES pass through CR_fFormataValor. Every other column
            ' is assigned exactly as read, so a new monetary column needs the same call if it must
            ' match these two.
            HmvlrSalFixo = oLib.CR_fFormataValor(mDset.Fields("vlrSalFixo").Value)

        End If

        If IsDBNull(mDset.Fields("unidSalFixo").Value) Then
            HmunidSalFixo = 0
        Else
            HmunidSalFixo = mDset.Fields("unidSalFixo").Value
        End If

        If IsDBNull(mDset.Fields("descSalVariavel").Value) Then
            HmdescSalVariavel = ""
        Else
            HmdescSalVariavel = mDset.Fields("descSalVariavel").Value
        End If

        ' TpContrato loads into HmtpContrato and falls back to 0. dtTermino below is read whatever
        ' the contract type is.
        If IsDBNull(mDset.Fields("TpContrato").Value) Then
            HmtpContrato = 0
        Else
            HmtpContrato = mDset.Fields("TpContrato").Value
        End If

        If IsDBNull(mDset.Fields("dtTermino").Value) Then
            HmdtTermino = ""
        Else
            HmdtTermino = mDset.Fields("dtTermino").Value
        End If

        If IsDBNull(mDset.Fields("clauAsseg").Value) Then
            HmclauAsseg = ""
        Else
            HmclauAsseg = mDset.Fields("clauAsseg").Value
        End If

        ' The observation is kept as 21 separate values, obsContrTrab0 to obsContrTrab20, each
        ' with its own null test. This differs from justContr further down, whose parts are joined
        ' into one value.
        If IsDBNull(mDset.Fields("obsContrTrab0").Value) Then
            HmobsContrTrab0 = ""
        Else
            HmobsContrTrab0 = mDset.Fields("obsContrTrab0").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab1").Value) Then
            HmobsContrTrab1 = ""
        Else
            HmobsContrTrab1 = mDset.Fields("obsContrTrab1").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab2").Value) Then
            HmobsContrTrab2 = ""
        Else
            HmobsContrTrab2 = mDset.Fields("obsContrTrab2").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab3").Value) Then
            HmobsContrTrab3 = ""
        Else
            HmobsContrTrab3 = mDset.Fields("obsContrTrab3").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab4").Value) Then
            HmobsContrTrab4 = ""
        Else
            HmobsContrTrab4 = mDset.Fields("obsContrTrab4").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab5").Value) Then
            HmobsContrTrab5 = ""
        Else
            HmobsContrTrab5 = mDset.Fields("obsContrTrab5").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab6").Value) Then
            HmobsContrTrab6 = ""
        Else
            HmobsContrTrab6 = mDset.Fields("obsContrTrab6").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab7").Value) Then
            HmobsContrTrab7 = ""
        Else
            HmobsContrTrab7 = mDset.Fields("obsContrTrab7").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab8").Value) Then
            HmobsContrTrab8 = ""
        Else
            HmobsContrTrab8 = mDset.Fields("obsContrTrab8").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab9").Value) Then
            HmobsContrTrab9 = ""
        Else
            HmobsContrTrab9 = mDset.Fields("obsContrTrab9").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab10").Value) Then
            HmobsContrTrab10 = ""
        Else
            HmobsContrTrab10 = mDset.Fields("obsContrTrab10").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab11").Value) Then
            HmobsContrTrab11 = ""
        Else
            HmobsContrTrab11 = mDset.Fields("obsContrTrab11").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab12").Value) Then
            HmobsContrTrab12 = ""
        Else
            HmobsContrTrab12 = mDset.Fields("obsContrTrab12").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab13").Value) Then
            HmobsContrTrab13 = ""
        Else
            HmobsContrTrab13 = mDset.Fields("obsContrTrab13").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab14").Value) Then
            HmobsContrTrab14 = ""
        Else
            HmobsContrTrab14 = mDset.Fields("obsContrTrab14").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab15").Value) Then
            HmobsContrTrab15 = ""
        Else
            HmobsContrTrab15 = mDset.Fields("obsContrTrab15").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab16").Value) Then
            HmobsContrTrab16 = ""
        Else
            HmobsContrTrab16 = mDset.Fields("obsContrTrab16").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab17").Value) Then
            HmobsContrTrab17 = ""
        Else
            HmobsContrTrab17 = mDset.Fields("obsContrTrab17").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab18").Value) Then
            HmobsContrTrab18 = ""
        Else
            HmobsContrTrab18 = mDset.Fields("obsContrTrab18").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab19").Value) Then
            HmobsContrTrab19 = ""
        Else
            HmobsContrTrab19 = mDset.Fields("obsContrTrab19").Value
        End If

        If IsDBNull(mDset.Fields("obsContrTrab20").Value) Then
            HmobsContrTrab20 = ""
        Else
            HmobsContrTrab20 = mDset.Fields("obsContrTrab20").Value
        End If

        ' The LocTrab type falls back to 0 and its number falls back to "", the same split used
        ' for the other inscription pairs.
        If IsDBNull(mDset.Fields("tpInscricaoLocTrab").Value) Then
            HmtpInscricaoLocTrab = 0
        Else
            HmtpInscricaoLocTrab = mDset.Fields("tpInscricaoLocTrab").Value
        End If

        If IsDBNull(mDset.Fields("nrInscricaoLocTrab").Value) Then
            HmnrInscricaoLocTrab = ""
        Else
            HmnrInscricaoLocTrab = mDset.Fields("nrInscricaoLocTrab").Value
        End If

        ' The LocTrabDom address columns are read even when the LocTrab inscription above is
        ' filled. Both can be loaded for one row.
        If IsDBNull(mDset.Fields("tpLogradLocTrabDom").Value) Then
            HmtpLogradLocTrabDom = ""
        Else
            HmtpLogradLocTrabDom = mDset.Fields("tpLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("dscLogradLocTrabDom").Value) Then
            HmdscLogradLocTrabDom = ""
        Else
            HmdscLogradLocTrabDom = mDset.Fields("dscLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradLocTrabDom").Value) Then
            HmnrLogradLocTrabDom = ""
        Else
            HmnrLogradLocTrabDom = mDset.Fields("nrLogradLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("complementoLocTrabDom").Value) Then
            HmcomplementoLocTrabDom = ""
        Else
            HmcomplementoLocTrabDom = mDset.Fields("complementoLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("bairroLocTrabDom").Value) Then
            HmbairroLocTrabDom = ""
        Else
            HmbairroLocTrabDom = mDset.Fields("bairroLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("cepLocTrabDom").Value) Then
            HmcepLocTrabDom = ""
        Else
            HmcepLocTrabDom = mDset.Fields("cepLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("codMunicLocTrabDom").Value) Then
            HmcodMunicLocTrabDom = ""
        Else
            HmcodMunicLocTrabDom = mDset.Fields("codMunicLocTrabDom").Value
        End If

        If IsDBNull(mDset.Fields("ufLocTrabDom").Value) Then
            HmufLocTrabDom = ""
        Else
            HmufLocTrabDom = mDset.Fields("ufLocTrabDom").Value
        End If

        ' cpfSubstituidoDom, matricAntDom and dtTransfDom are independent. A transfer date can
        ' load alongside an empty cpfSubstituidoDom.
        If IsDBNull(mDset.Fields("cpfSubstituidoDom").Value) Then
            HmcpfSubstituidoDom = ""
        Else
            HmcpfSubstituidoDom = mDset.Fields("cpfSubstituidoDom").Value
        End If

        If IsDBNull(mDset.Fields("matricAntDom").Value) Then
            HmmatricAntDom = ""
        Else
            HmmatricAntDom = mDset.Fields("matricAntDom").Value
        End If

        If IsDBNull(mDset.Fields("dtTransfDom").Value) Then
            HmdtTransfDom = ""
        Else
            HmdtTransfDom = mDset.Fields("dtTransfDom").Value
        End If

        ' qtdHorasTF and tpJornadaTF fall back to 0. The description and the day codes below fall
        ' back to "".
        If IsDBNull(mDset.Fields("qtdHorasTF").Value) Then
            HmqtdHorasTF = 0
        Else
            HmqtdHorasTF = mDset.Fields("qtdHorasTF").Value
        End If

        If IsDBNull(mDset.Fields("tpJornadaTF").Value) Then
            HmtpJornadaTF = 0
        Else
            HmtpJornadaTF = mDset.Fields("tpJornadaTF").Value
        End If

        If IsDBNull(mDset.Fields("dscTpJornadaTF").Value) Then
            HmdscTpJornadaTF = ""
        Else
            HmdscTpJornadaTF = mDset.Fields("dscTpJornadaTF").Value
        End If

        ' Eight day columns, Seg to Dom plus DiaVar, are read one by one. A null day code gives ""
        ' for that day only.
        If IsDBNull(mDset.Fields("codJornadaSegTFix").Value) Then
            HmcodJornadaSegTFix = ""
        Else
            HmcodJornadaSegTFix = mDset.Fields("codJornadaSegTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaTerTFix").Value) Then
            HmcodJornadaTerTFix = ""
        Else
            HmcodJornadaTerTFix = mDset.Fields("codJornadaTerTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaQuaTFix").Value) Then
            HmcodJornadaQuaTFix = ""
        Else
            HmcodJornadaQuaTFix = mDset.Fields("codJornadaQuaTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaQuiTFix").Value) Then
            HmcodJornadaQuiTFix = ""
        Else
            HmcodJornadaQuiTFix = mDset.Fields("codJornadaQuiTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaSexTFix").Value) Then
            HmcodJornadaSexTFix = ""
        Else
            HmcodJornadaSexTFix = mDset.Fields("codJornadaSexTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaSabTFix").Value) Then
            HmcodJornadaSabTFix = ""
        Else
            HmcodJornadaSabTFix = mDset.Fields("codJornadaSabTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaDomTFix").Value) Then
            HmcodJornadaDomTFix = ""
        Else
            HmcodJornadaDomTFix = mDset.Fields("codJornadaDomTFix").Value
        End If

        If IsDBNull(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            HmcodJornadaDiaVarTFix = ""
        Else
            HmcodJornadaDiaVarTFix = mDset.Fields("codJornadaDiaVarTFix").Value
        End If

        ' cnpjSindTrabalhador is read separately from cnpjSindCategProf above, so the two can hold
        ' different values.
        If IsDBNull(mDset.Fields("cnpjSindTrabalhador").Value) Then
            HmcnpjSindTrabalhador = ""
        Else
            HmcnpjSindTrabalhador = mDset.Fields("cnpjSindTrabalhador").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJudAlvJud").Value) Then
            HmnrProcJudAlvJud = ""
        Else
            HmnrProcJudAlvJud = mDset.Fields("nrProcJudAlvJud").Value
        End If

        ' The EmprAnterior columns are read for every row, and each falls back to "" when it is
        ' null.
        If IsDBNull(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            HmcnpjEmpregadorAnterior = ""
        Else
            HmcnpjEmpregadorAnterior = mDset.Fields("cnpjEmpregadorAnterior").Value
        End If

        If IsDBNull(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            HmdtInicioVinculoEmprAnterior = ""
        Else
            HmdtInicioVinculoEmprAnterior = mDset.Fields("dtInicioVinculoEmprAnterior").Value
        End If

        If IsDBNull(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            HmmatriculaEmpregadorAnterior = ""
        Else
            HmmatriculaEmpregadorAnterior = mDset.Fields("matriculaEmpregadorAnterior").Value
        End If

        If IsDBNull(mDset.Fields("observacaoEmprAnterior").Value) Then
            HmobservacaoEmprAnterior = ""
        Else
            HmobservacaoEmprAnterior = mDset.Fields("observacaoEmprAnterior").Value
        End If

        ' The TSVDS origin columns and the Cedente columns below are separate sets. Each column
        ' falls back on its own, with no check between the two sets.
        If IsDBNull(mDset.Fields("codCategOrigemTSVDS").Value) Then
            HmcodCategOrigemTSVDS = ""
        Else
            HmcodCategOrigemTSVDS = mDset.Fields("codCategOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            HmcnpjOrigemTSVDS = ""
        Else
            HmcnpjOrigemTSVDS = mDset.Fields("cnpjOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            HmdtAdmissaoOrigemTSVDS = ""
        Else
            HmdtAdmissaoOrigemTSVDS = mDset.Fields("dtAdmissaoOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("matricOrigemTSVDS").Value) Then
            HmmatricOrigemTSVDS = ""
        Else
            HmmatricOrigemTSVDS = mDset.Fields("matricOrigemTSVDS").Value
        End If

        If IsDBNull(mDset.Fields("categOrigemCedente").Value) Then
            HmcategOrigemCedente = ""
        Else
            HmcategOrigemCedente = mDset.Fields("categOrigemCedente").Value
        End If

        If IsDBNull(mDset.Fields("cnpjCedente").Value) Then
            HmcnpjCedente = ""
        Else
            HmcnpjCedente = mDset.Fields("cnpjCedente").Value
        End If

        If IsDBNull(mDset.Fields("matriculaCedente").Value) Then
            HmmatriculaCedente = ""
        Else
            HmmatriculaCedente = mDset.Fields("matriculaCedente").Value
        End If

        If IsDBNull(mDset.Fields("dtAdmissaoCedente").Value) Then
            HmdtAdmissaoCedente = ""
        Else
            HmdtAdmissaoCedente = mDset.Fields("dtAdmissaoCedente").Value
        End If

        ' infoOnusCedente, tpRegTrabCedente and tpRegPrevCedente fall back to 0. The other Cedente
        ' columns fall back to "".
        If IsDBNull(mDset.Fields("infoOnusCedente").Value) Then
            HminfoOnusCedente = 0
        Else
            HminfoOnusCedente = mDset.Fields("infoOnusCedente").Value
        End If

        If IsDBNull(mDset.Fields("tpRegTrabCedente").Value) Then
            HmtpRegTrabCedente = 0
        Else
            HmtpRegTrabCedente = mDset.Fields("tpRegTrabCedente").Value
        End If

        If IsDBNull(mDset.Fields("tpRegPrevCedente").Value) Then
            HmtpRegPrevCedente = 0
        Else
            HmtpRegPrevCedente = mDset.Fields("tpRegPrevCedente").Value
        End If

        ' The TSVES group mixes defaults: vlrBolsaTSVES falls back to 0, and every other TSVES
        ' column read here falls back to "".
        If IsDBNull(mDset.Fields("natEstagioTSVES").Value) Then
            HmnatEstagioTSVES = ""
        Else
            HmnatEstagioTSVES = mDset.Fields("natEstagioTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nivEstagioTSVES").Value) Then
            HmnivEstagioTSVES = ""
        Else
            HmnivEstagioTSVES = mDset.Fields("nivEstagioTSVES").Value
        End If

        If IsDBNull(mDset.Fields("areaAtuacaoTSVES").Value) Then
            HmareaAtuacaoTSVES = ""
        Else
            HmareaAtuacaoTSVES = mDset.Fields("areaAtuacaoTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrApoliceTSVES").Value) Then
            HmnrApoliceTSVES = ""
        Else
            HmnrApoliceTSVES = mDset.Fields("nrApoliceTSVES").Value
        End If

        If IsDBNull(mDset.Fields("vlrBolsaTSVES").Value) Then
            HmvlrBolsaTSVES = 0
        Else
            ' Formatted the same way as vlrSalFixo; a null bolsa value stays 0 and never reaches
            ' CR_fFormataValor.
            HmvlrBolsaTSVES = oLib.CR_fFormataValor(mDset.Fields("vlrBolsaTSVES").Value)
        End If

        If IsDBNull(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            HmdtPrevistoTerminoTSVES = ""
        Else
            HmdtPrevistoTerminoTSVES = mDset.Fields("dtPrevistoTerminoTSVES").Value
        End If

        ' The InstEns and AgInt columns are two parallel sets, read in the same order: nomeRazao,
        ' logradouro, number, bairro, cep, municipality code and uf.
        If IsDBNull(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            HmcnpjInstEnsinoTSVES = ""
        Else
            HmcnpjInstEnsinoTSVES = mDset.Fields("cnpjInstEnsinoTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            HmnomeRazaoInstEnsTSVES = ""
        Else
            HmnomeRazaoInstEnsTSVES = mDset.Fields("nomeRazaoInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            HmdescLogradouroInstEnsTSVES = ""
        Else
            HmdescLogradouroInstEnsTSVES = mDset.Fields("descLogradouroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            HmnrLogradouroInstEnsTSVES = ""
        Else
            HmnrLogradouroInstEnsTSVES = mDset.Fields("nrLogradouroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("bairroInstEnsTSVES").Value) Then
            HmbairroInstEnsTSVES = ""
        Else
            HmbairroInstEnsTSVES = mDset.Fields("bairroInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cepInstEnsTSVES").Value) Then
            HmcepInstEnsTSVES = ""
        Else
            HmcepInstEnsTSVES = mDset.Fields("cepInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            HmcodMunicipioInstEnsTSVES = ""
        Else
            HmcodMunicipioInstEnsTSVES = mDset.Fields("codMunicipioInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("ufInstEnsTSVES").Value) Then
            HmufInstEnsTSVES = ""
        Else
            HmufInstEnsTSVES = mDset.Fields("ufInstEnsTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cnpjAgIntTSVES").Value) Then
            HmcnpjAgIntTSVES = ""
        Else
            HmcnpjAgIntTSVES = mDset.Fields("cnpjAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            HmnomeRazaoAgIntTSVES = ""
        Else
            HmnomeRazaoAgIntTSVES = mDset.Fields("nomeRazaoAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            HmdescLogradouroAgIntTSVES = ""
        Else
            HmdescLogradouroAgIntTSVES = mDset.Fields("descLogradouroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            HmnrLogradouroAgIntTSVES = ""
        Else
            HmnrLogradouroAgIntTSVES = mDset.Fields("nrLogradouroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("bairroAgIntTSVES").Value) Then
            HmbairroAgIntTSVES = ""
        Else
            HmbairroAgIntTSVES = mDset.Fields("bairroAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("cepAgIntTSVES").Value) Then
            HmcepAgIntTSVES = ""
        Else
            HmcepAgIntTSVES = mDset.Fields("cepAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            HmcodMunicipioAgIntTSVES = ""
        Else
            HmcodMunicipioAgIntTSVES = mDset.Fields("codMunicipioAgIntTSVES").Value
        End If

        If IsDBNull(mDset.Fields("ufAgIntTSVES").Value) Then
            HmufAgIntTSVES = ""
        Else
            HmufAgIntTSVES = mDset.Fields("ufAgIntTSVES").Value
        End If

        ' cpfCoordenadorTSVES and nomeCoordenadorTSVES are read separately, so one can be filled
        ' while the other is "".
        If IsDBNull(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            HmcpfCoordenadorTSVES = ""
        Else
            HmcpfCoordenadorTSVES = mDset.Fields("cpfCoordenadorTSVES").Value
        End If

        If IsDBNull(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            HmnomeCoordenadorTSVES = ""
        Else
            HmnomeCoordenadorTSVES = mDset.Fields("nomeCoordenadorTSVES").Value
        End If

        ' dtIniAfast and dtDeslig fall back to "" on null. An empty value here means the chosen
        ' row left the column null.
        If IsDBNull(mDset.Fields("dtIniAfast").Value) Then
            HmdtIniAfast = ""
        Else
            HmdtIniAfast = mDset.Fields("dtIniAfast").Value
        End If

        If IsDBNull(mDset.Fields("dtDeslig").Value) Then
            HmdtDeslig = ""
        Else
            HmdtDeslig = mDset.Fields("dtDeslig").Value
        End If

        If IsDBNull(mDset.Fields("nomeSoc").Value) Then
            ' The column is nomeSoc but the target is HmnmSoc, so a search by column name will not
            ' find this assignment.
            HmnmSoc = ""
        Else
            HmnmSoc = mDset.Fields("nomeSoc").Value
        End If

        ' infoCota falls back to "", like the text columns around it.
        If IsDBNull(mDset.Fields("infoCota").Value) Then
            HminfoCota = ""
        Else
            HminfoCota = mDset.Fields("infoCota").Value
        End If

        ' Only justContr1 is tested for null. When it is null the whole value is "" and justContr2
        ' to justContr4 are not read, so text stored only in those parts is dropped.
        If IsDBNull(mDset.Fields("justContr1").Value) Then
            HmjustContr = ""
        Else
            ' The four parts are joined with no separator. For example "abc", "def", "" and ""
            ' give "abcdef".
            HmjustContr = mDset.Fields("justContr1").Value & "" & mDset.Fields("justContr2").Value & "" & mDset.Fields("justContr3").Value & "" & mDset.Fields("justContr4").Value
        End If

        ' nrInscrTomaServ and nrInscrAprend are read here, but their types, tpInscrTomaServ and
        ' tpInscrAprend, are read later, after the career columns. This read order matters only
        ' when a read fails partway.
        If IsDBNull(mDset.Fields("nrInscrTomaServ").Value) Then
            HmnrInscrTomaServ = ""
        Else
            HmnrInscrTomaServ = mDset.Fields("nrInscrTomaServ").Value
        End If

        If IsDBNull(mDset.Fields("nrInscrAprend").Value) Then
            HmnrInscrAprend = ""
        Else
            HmnrInscrAprend = mDset.Fields("nrInscrAprend").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud").Value) Then
            HmnrProcJud = ""
        Else
            HmnrProcJud = mDset.Fields("nrProcJud").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud").Value) Then
            HmnrProcJud = ""
        Else
            HmnrProcJud = mDset.Fields("nrProcJud").Value
        End If


        ' codCarreira, tmpParc and dtIngrCarr fall back to "" on null.
        If IsDBNull(mDset.Fields("codCarreira").Value) Then
            HmcodCarreira = ""
        Else
            HmcodCarreira = mDset.Fields("codCarreira").Value
        End If

        If IsDBNull(mDset.Fields("tmpParc").Value) Then
            HmtmpParc = ""
        Else
            HmtmpParc = mDset.Fields("tmpParc").Value
        End If

        If IsDBNull(mDset.Fields("dtIngrCarr").Value) Then
            HmdtIngrCarr = ""
        Else
            HmdtIngrCarr = mDset.Fields("dtIngrCarr").Value
        End If

        ' tpInclContr, tpInscrTomaServ, tpInscrAprend and tpPlanRP fall back to 0. A 0 here can
        ' also be a stored 0.
        If IsDBNull(mDset.Fields("tpInclContr").Value) Then
            HmtpInclContr = 0
        Else
            HmtpInclContr = mDset.Fields("tpInclContr").Value
        End If

        If IsDBNull(mDset.Fields("tpInscrTomaServ").Value) Then
            HmtpInscrTomaServ = 0
        Else
            HmtpInscrTomaServ = mDset.Fields("tpInscrTomaServ").Value
        End If

        If IsDBNull(mDset.Fields("tpInscrAprend").Value) Then
            HmtpInscrAprend = 0
        Else
            HmtpInscrAprend = mDset.Fields("tpInscrAprend").Value
        End If

        If IsDBNull(mDset.Fields("tpPlanRP").Value) Then
            HmtpPlanRP = 0
        Else
            HmtpPlanRP = mDset.Fields("tpPlanRP").Value
        End If

        ' The four ind columns from indTetoRGPS to indRemunCargo fall back to "", unlike the tp
        ' columns just above.
        If IsDBNull(mDset.Fields("indTetoRGPS").Value) Then
            HmindTetoRGPS = ""
        Else
            HmindTetoRGPS = mDset.Fields("indTetoRGPS").Value
        End If

        If IsDBNull(mDset.Fields("indAbonoPerm").Value) Then
            HmindAbonoPerm = ""
        Else
            HmindAbonoPerm = mDset.Fields("indAbonoPerm").Value
        End If

        If IsDBNull(mDset.Fields("indParcRemun").Value) Then
            HmindParcRemun = ""
        Else
            HmindParcRemun = mDset.Fields("indParcRemun").Value
        End If

        If IsDBNull(mDset.Fields("indRemunCargo").Value) Then
            HmindRemunCargo = ""
        Else
            HmindRemunCargo = mDset.Fields("indRemunCargo").Value
        End If

        ' The five dates from dtIngSvPub to dtIniCessao are independent. Each is "" when its
        ' column is null.
        If IsDBNull(mDset.Fields("dtIngSvPub").Value) Then
            HmdtIngSvPub = ""
        Else
            HmdtIngSvPub = mDset.Fields("dtIngSvPub").Value
        End If

        If IsDBNull(mDset.Fields("dtIniAbono").Value) Then
            HmdtIniAbono = ""
        Else
            HmdtIniAbono = mDset.Fields("dtIniAbono").Value
        End If

        If IsDBNull(mDset.Fields("dtIniParc").Value) Then
            HmdtIniParc = ""
        Else
            HmdtIniParc = mDset.Fields("dtIniParc").Value
        End If

        If IsDBNull(mDset.Fields("dtIngrCargo").Value) Then
            HmdtIngrCargo = ""
        Else
            HmdtIngrCargo = mDset.Fields("dtIngrCargo").Value
        End If

        If IsDBNull(mDset.Fields("dtIniCessao").Value) Then
            HmdtIniCessao = ""
        Else
            HmdtIniCessao = mDset.Fields("dtIniCessao").Value
        End If

        ' objDet falls back to "" and is otherwise assigned exactly as read.
        If IsDBNull(mDset.Fields("objDet").Value) Then
            HmobjDet = ""

        Else
            HmobjDet = mDset.Fields("objDet").Value
        End If

        ' tpInscAnt falls back to 0, while the MD columns after it fall back to "". A row with
        ' only the MD columns filled loads tpInscAnt as 0.
        If IsDBNull(mDset.Fields("tpInscAnt").Value) Then
            HmtpInscAnt = 0
        Else
            HmtpInscAnt = mDset.Fields("tpInscAnt").Value
        End If

        If IsDBNull(mDset.Fields("cpfAntMD").Value) Then
            HmcpfAntMD = ""
        Else
            HmcpfAntMD = mDset.Fields("cpfAntMD").Value
        End If

        If IsDBNull(mDset.Fields("matricAntMD").Value) Then
            HmmatricAntMD = ""
        Else
            HmmatricAntMD = mDset.Fields("matricAntMD").Value
        End If

        If IsDBNull(mDset.Fields("dtAltCPFMD").Value) Then
            HmdtAltCPFMD = ""
        Else
            HmdtAltCPFMD = mDset.Fields("dtAltCPFMD").Value
        End If

        ' observacaoMD is the last column read. mRetorno keeps the 0 set before the EOF test only
        ' when this read succeeds.
        If IsDBNull(mDset.Fields("observacaoMD").Value) Then
            HmobservacaoMD = ""
        Else
            HmobservacaoMD = mDset.Fields("observacaoMD").Value
        End If


        ' Keeps the success path from falling into the handler, which would otherwise report an
        ' error and overwrite mRetorno with 2.
        Exit Sub

' Runtime errors are reported through CR_ExibeErros with the error number and description and
' leave mRetorno = 2. Any Hm values already filled stay as they are.
Erro_Renamed:
        ' Err.Number and Err.Description still describe the failing statement, because nothing
        ' between the jump and this call clears Err.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Appends one unnamed adVarChar input parameter. An empty name means binding follows append
    ''' order, which is why the call order above matters.
    ''' </summary>
    Private Sub sAdicionaParametro(ByVal pCmd As ADODB.Command, ByVal pValor As String)
        ' The size is at least 1 because ADO rejects a variable-length parameter with size 0. For
        ' "" the size is 1, and for "123_1" it is 5, the length of the value.
        pCmd.Parameters.Append(pCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pValor)), pValor))
    End Sub

End Class
