Partial Friend Class o77ESOCadTrabalhador20
    Implements IDisposable

    ''' <summary>
    ''' Loads the newest exported registration record for one company, branch and identification key
    ''' into the Hm fields, restricted to the events that pEvento accepts. mRetorno ends as 0 when a
    ''' record was loaded and 1 when the query ran but matched nothing. It ends as 2 for a missing
    ''' connection, a database type of -1, a translation failure or any run-time error. Only the
    ''' first row is read, and mDset is left open on it.
    ''' </summary>
    Public Sub sBuscaHistorico _
                (ByVal pCodEmpresa As String, _
                 ByVal pNroFilial As Short, _
                 ByVal pchvIdentificacao As String, _
                 ByVal pEvento As String)
        'Monta Set
        On Error GoTo Trata_Erro
        ' vSQL is built by appending fragments, and each fragment starts with a space so the
        ' pieces never run together. For example, after the first two appends the text reads
        ' SELECT * FROM ESO_CAD_TRABALHADOR WHERE, followed by the next condition.
        Dim vSQL As String = ""


        ' Checked first, so no recordset is created and nothing is cleared when there is no
        ' connection. Error 1002 is shown and mRetorno is 2.
        If mCnx Is Nothing Then
            ' Both pre-checks pass 1 as the last argument to CR_ExibeErros, while the translation
            ' and run-time error paths pass 0. The 16 and the method label text are the same on
            ' all four error calls in this method, so only the error number and the text tell the
            ' paths apart.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
            ' Every failure path in this method sets mRetorno to 2: missing connection, database
            ' type -1, translation failure and run-time error. A caller cannot tell them apart
            ' from mRetorno alone. Only the error number shown to the user distinguishes them.
            mRetorno = 2
            ' Leaving here means mDset still references whatever recordset it held before this
            ' call. A caller that reads mDset after a result of 2 may therefore see an earlier
            ' lookup's rows.
            Exit Sub
        End If

        ' A database type of -1 stops the lookup with error 1020 before any SQL is built or
        ' translated.
        If mTipoBanco = -1 Then
            ' mCnx is tested first. When the connection is missing and the type is also -1, only
            ' error 1002 is reported and this line is never reached.
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            ' As with the connection check, mDset is not replaced on this exit, so it still points
            ' at the previous call's recordset.
            Exit Sub
        End If

        'Cria retorno de dados
        mDset = Nothing
        ' This recordset is replaced by the one returned from oCmd.Execute when the query runs. On
        ' the translation-failure exit, mDset stays this new, unopened recordset.
        mDset = New ADODB.Recordset

        ' Runs before the query on every path that gets past the connection and database-type
        ' checks. Those two early exits skip it, so whatever the Hm fields held before stays
        ' untouched on those paths.
        Call sLimpaHistorico()

        ' The statement is written in the notation read by oTradSQL.CR_Traduz: $[...] around
        ' literals, % before the branch number, ? for bound values. What actually runs is the
        ' translated text taken from CR_SQLGerado, not vSQL itself.
        vSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        ' WHERE is padded on both sides and the next fragment also begins with a space, so the
        ' text holds two spaces here. SQL treats that as a single separator.
        vSQL = vSQL + " WHERE "
        ' This first ? marker pairs with the first parameter appended to oCmd further down, which
        ' carries vCodEmpresa.
        vSQL = vSQL + " CodEmpresa = ?"
        ' The branch number is a Short, so it is written into the statement text directly instead
        ' of being bound. Only the two string inputs go through parameters.
        vSQL = vSQL + " AND NroFilial = %" & CStr(pNroFilial)
        ' This second ? marker pairs with the second appended parameter, vChvIdentificacao. In the
        ' finished text it sits after the branch condition, which is literal text and takes no
        ' parameter slot.
        vSQL = vSQL + " AND chvIdentificacao = ?"
        ' Records not marked as exported are never returned. A newer record that is still pending
        ' does not count as history.
        vSQL = vSQL + " AND Exportado = $[S]"
        ' The event list sets which earlier records may serve as history. A request for S-2205
        ' accepts S-2205, S-2100, S-2200 or S-2300. S-2206 accepts S-2206, S-2100 or S-2200, but
        ' not S-2300. S-2305 accepts S-2305 or S-2300. Any other pEvento adds no event condition,
        ' so the latest exported record of any event is taken. The comparison is exact, so a
        ' differently cased code also falls into that last case.
        If pEvento = "S-2205" Then
            ' The alternatives are wrapped in parentheses because AND binds tighter than OR.
            ' Without them, any row whose Evento is S-2100, S-2200 or S-2300 would match, whatever
            ' its company, branch, key or export flag, and the newest such row would be loaded.
            vSQL = vSQL + " AND (Evento = $[S-2205] OR Evento = $[S-2100] OR Evento = $[S-2200] OR Evento = $[S-2300])"
        ElseIf pEvento = "S-2206" Then
            ' Again grouped in parentheses for the same reason. A history search for an S-2206
            ' request never picks an S-2300 or S-2305 row, even when that row is the newest
            ' exported one for the key.
            vSQL = vSQL + " AND (Evento = $[S-2206] OR Evento = $[S-2100] OR Evento = $[S-2200])"
        ElseIf pEvento = "S-2305" Then
            ' S-2305 looks only among S-2305 and S-2300 rows. Suppose an exported S-2200 row for
            ' the same key is newer than an exported S-2300 row: the S-2300 row is loaded, because
            ' S-2200 is outside this list.
            vSQL = vSQL + " AND (Evento = $[S-2305] OR Evento = $[S-2300])"
        End If
        ' Only the first row is read below, so this ordering is what makes the method load the
        ' most recently generated export. If two rows share the same DataGeracao and HoraGeracao,
        ' the database decides which one comes first.
        vSQL = vSQL + " Order By DataGeracao DESC, HoraGeracao DESC"

        ' CR_SQLGerado and CR_MsgErro are read right after CR_Traduz on this object, so they refer
        ' to this statement's translation.
        Dim oTradSQL As CRSql80.CRSql = CR77Lib.oSQL

        ' On failure, the translator's message and whatever text it generated are shown together
        ' with error 1019, mRetorno becomes 2, and nothing is executed.
        If oTradSQL.CR_Traduz(vSQL, False) = True Then


            ' Concatenating with "" turns a Nothing argument into an empty string, so neither Len
            ' nor the parameter value below ever receives Nothing.
            Dim vCodEmpresa As String = pCodEmpresa & ""
            ' The key gets the same Nothing-to-empty treatment as the company code. Its length
            ' then sizes the second parameter.
            Dim vChvIdentificacao As String = pchvIdentificacao & ""
            ' A new Command is created on every call that reaches this point. The two parameters
            ' appended below therefore never pile up on top of parameters from an earlier lookup.
            Dim oCmd As New ADODB.Command
            ' The mCnx object itself is assigned, not a connection string, so the command runs on
            ' that existing connection.
            oCmd.ActiveConnection = mCnx
            ' CR_SQLGerado is read only inside the branch where CR_Traduz returned True. The
            ' command therefore always receives a successfully translated statement, never the raw
            ' vSQL notation.
            oCmd.CommandText = oTradSQL.CR_SQLGerado
            ' adCmdText tells ADO that CommandText is a statement to run, not a table name or a
            ' stored procedure name.
            oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' Parameters are bound by position. This one must stay first and the next one second,
            ' matching the order of the ? markers in vSQL. Reordering the WHERE clauses without
            ' reordering these appends would bind the company code to the identification key. The
            ' size is at least 1 because ADO rejects a variable-length parameter declared with
            ' size 0. An empty code is still sent as an empty value.
            oCmd.Parameters.Append(oCmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(vCodEmpresa)), vCodEmpresa))
            ' Sizing follows the same rule as the first parameter. For a key of 11 characters the
            ' parameter is declared with size 11. For Nothing or "", the value is "" and the size
            ' is 1.
            oCmd.Parameters.Append(oCmd.CreateParameter("chvIdentificacao", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(vChvIdentificacao)), vChvIdentificacao))
            ' Execute returns a new recordset that becomes mDset. The command object itself is not
            ' kept after the method ends.
            mDset = oCmd.Execute()

        Else
            ' The translator's message and its generated text are joined with a line break. The
            ' user sees the reason for the failure and the SQL it produced in one error display.
            Call oErr.CR_ExibeErros(1019, oTradSQL.CR_MsgErro & vbCrLf & oTradSQL.CR_SQLGerado, 16, "Método: MontaSetAnt", 0)
            mRetorno = 2
            ' oTradSQL is only a local reference to CR77Lib.oSQL. Leaving without setting it to
            ' Nothing affects this method's variable, not the shared translator.
            Exit Sub
        End If

        ' Only reached when translation succeeded. The failure branch exits before this line.
        oTradSQL = Nothing
        'Retorno sem erros
        mRetorno = 0

        ' mRetorno was set to 0 just above, so the empty case only needs to overwrite it with 1.
        ' With no row, none of the Hm fields are read, and they keep what they held after
        ' sLimpaHistorico.
        If mDset.EOF Then
            ' Results 0 and 1 both mean the query ran. Only 1 tells the caller that the Hm fields
            ' still hold what sLimpaHistorico left and that mDset is open on an empty result.
            mRetorno = 1
            Exit Sub
        End If

        ' Every column below follows the same rule: a database null becomes "" for text fields and
        ' 0 for numeric ones. After loading, a stored empty string or zero cannot be told apart
        ' from a missing value. Each column named here must exist in ESO_CAD_TRABALHADOR. SELECT *
        ' returns only what the table has, and an unknown name raises an error that goes to
        ' Trata_Erro with the remaining fields not loaded.
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' Each column is looked up by name twice, once for the null test and once for the
            ' read. Renaming a column in the table means changing both strings in its block, or
            ' the lookup that was missed raises an error.
            HmDataGeracao = ""
        Else
            ' DataGeracao is the first sort key. This value is therefore the largest DataGeracao
            ' among all rows that passed the filter.
            HmDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            HmHoraGeracao = ""
        Else
            ' HoraGeracao only breaks ties between rows with the same DataGeracao. A later time on
            ' an earlier date never wins over any time on a later date.
            HmHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            HmCodEmpresa = ""
        Else
            ' The query compared CodEmpresa with pCodEmpresa, so on a loaded row this holds that
            ' same code. It can differ only where the database comparison ignores case or trailing
            ' spaces.
            HmCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        ' The branch number also filtered the query with an exact numeric comparison, so when a
        ' row is found this always equals pNroFilial.
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            ' The filter compared NroFilial with a number, and a null never satisfies that
            ' comparison. A loaded row therefore never takes this 0 branch.
            HmNroFilial = 0
        Else
            HmNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            ' cpfTrab and nisTrab go into text fields with "" for null. Any leading zeros in a
            ' stored text value are kept as they are.
            HmcpfTrab = ""
        Else
            HmcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            HmnisTrab = ""
        Else
            HmnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            HmCodPessoa = 0
        Else
            ' The value is converted implicitly to the type of HmCodPessoa. A stored value that
            ' does not fit raises an error, and control jumps to Trata_Erro with every later
            ' column left unloaded. The same holds for each numeric column below.
            HmCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            ' The key was matched against a bound parameter, and a null key never equals that
            ' parameter. A loaded row therefore never reaches this branch.
            HmchvIdentificacao = ""
        Else
            HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsDBNull(mDset.Fields("matricula").Value) Then
            Hmmatricula = ""
        Else
            ' matricula is not part of the filter. It comes from whichever accepted row was
            ' newest, so it can differ from a matricula the caller is currently working with.
            Hmmatricula = mDset.Fields("matricula").Value
        End If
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
        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            HmDtInicioIntervGeracao = ""
        Else
            ' The start and end of the generation interval are loaded independently. Nothing here
            ' checks that DtInicioIntervGeracao is not later than DtFinalIntervGeracao.
            HmDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            HmDtFinalIntervGeracao = ""
        Else
            HmDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            HmDtGeracao = ""
        Else
            ' DtGeracao is separate from DataGeracao. Only DataGeracao and HoraGeracao decide
            ' which row is loaded, so DtGeracao plays no part in choosing the row.
            HmDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            HmIndExportacao = ""
        Else
            HmIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            HmExportado = ""
        Else
            ' The query kept only rows whose Exportado equals S, so a loaded row puts S here, up
            ' to the database's case rules.
            HmExportado = mDset.Fields("Exportado").Value
        End If
        ' HmEvento tells which accepted event the loaded record came from. For an S-2205 request
        ' it can be S-2100, S-2200 or S-2300 rather than S-2205 itself, so callers cannot assume
        ' it equals pEvento.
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
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            HmidEvento = ""
        Else
            HmidEvento = mDset.Fields("idEvento").Value
        End If
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            HmindRetificacao = 0
        Else
            HmindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            HmnrRecibo = ""
        Else
            ' A null receipt number becomes "", not Nothing. Code that needs the receipt from the
            ' earlier export must test HmnrRecibo for an empty string.
            HmnrRecibo = mDset.Fields("nrRecibo").Value
        End If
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
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            HmtpInscricao = 0
        Else
            ' tpInscricao is numeric and nrInscricao is text. A loaded pair of 0 and "" means both
            ' columns were null or stored blank.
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
        If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
            HmdtAlteracao = ""
        Else
            HmdtAlteracao = mDset.Fields("dtAlteracao").Value
        End If
        If IsDBNull(mDset.Fields("Sexo").Value) Then
            Hmsexo = ""
        Else
            ' The string in Fields() has to match the column name in the table. The Hm field name
            ' is independent of it, as with Sexo and Hmsexo here.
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
        If IsDBNull(mDset.Fields("dtNascto").Value) Then
            HmdtNascto = ""
        Else
            ' The null case stores "", so this field holds text. If the column comes back as a
            ' date value, the implicit conversion formats it with the current culture's date
            ' settings, and the text can vary between machines.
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
            ' The CTPS number, series and state go into three separate text fields. Nothing checks
            ' that they are filled together, so a number can load next to an empty series.
            HmufCtps = mDset.Fields("ufCtps").Value
        End If
        If IsDBNull(mDset.Fields("nrRIC").Value) Then
            HmnrRIC = ""
        Else
            ' The RIC, RG, RNE, OC and CNH blocks below are loaded the same way: number, issuer
            ' and dates, each column on its own. One document can be fully present while the
            ' others are all "".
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
            ' The validity dates of OC here and of CNH below are copied as stored. No comparison
            ' with the current date or with the issue date is made in this method.
            HmdtValidadeOC = mDset.Fields("dtValidadeOC").Value
        End If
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
        If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            HmtpLogradouroEndBR = ""
        Else
            ' The Brazilian address block (EndBR) and the foreign address block (EndExt) are both
            ' read for every loaded row. Which of them holds data depends only on what was stored.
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
            ' The foreign address fields are all text with "" for null. A row with a Brazilian
            ' address leaves these empty unless the table held values for both.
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
        If IsDBNull(mDset.Fields("dtChegadaEstrang").Value) Then
            HmdtChegadaEstrang = ""
        Else
            HmdtChegadaEstrang = mDset.Fields("dtChegadaEstrang").Value
        End If
        If IsDBNull(mDset.Fields("classTrabEstrang").Value) Then
            HmclassTrabEstrang = 0
        Else
            ' classTrabEstrang defaults to 0, while casadoBrEstrang and filhosBrEstrang default to
            ' "". Checks for missing foreign-worker data must use a different empty value per
            ' field.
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
        If IsDBNull(mDset.Fields("defMotoraInfoDefic").Value) Then
            HmdefMotoraInfoDefic = ""
        Else
            ' The InfoDefic flag columns are each loaded on their own. A caller deciding whether
            ' any deficiency was recorded has to read every one of them, including
            ' reabilitacaoInfoDefic.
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
        If IsDBNull(mDset.Fields("fonePrincipalContato").Value) Then
            HmfonePrincipalContato = ""
        Else
            ' The phone and e-mail contact columns are all text. A null main contact gives "" even
            ' when the alternative one is filled, and no fallback between them happens here.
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
        If IsDBNull(mDset.Fields("DtAdmissao").Value) Then
            HmDtAdmissao = ""
        Else
            ' DtAdmissao and the admission codes that follow come from the loaded row. Together
            ' with HmEvento they tell which kind of record supplied them.
            HmDtAdmissao = mDset.Fields("DtAdmissao").Value
        End If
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
        If IsDBNull(mDset.Fields("optanteFGTS").Value) Then
            ' optanteFGTS is numeric and dtOpcaoFGTS is text. They are read without checking each
            ' other, so a non-zero option flag can come with an empty option date.
            HmoptanteFGTS = 0
        Else
            HmoptanteFGTS = mDset.Fields("optanteFGTS").Value
        End If
        If IsDBNull(mDset.Fields("dtOpcaoFGTS").Value) Then
            HmdtOpcaoFGTS = ""
        Else
            HmdtOpcaoFGTS = mDset.Fields("dtOpcaoFGTS").Value
        End If
        If IsDBNull(mDset.Fields("motivoContratacaoTemp").Value) Then
            HmmotivoContratacaoTemp = 0
        Else
            HmmotivoContratacaoTemp = mDset.Fields("motivoContratacaoTemp").Value
        End If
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
        ' Only the two monetary columns, this one and vlrBolsaTSVES, pass through
        ' oLib.CR_fFormataValor before being stored. A null skips that call and stores 0 directly.
        If IsDBNull(mDset.Fields("vlrSalFixo").Value) Then
            HmvlrSalFixo = 0
        Else
            ' The raw field value is handed to CR_fFormataValor. If that call raises an error,
            ' control goes to Trata_Erro, and unidSalFixo and every later column stay unloaded.
            HmvlrSalFixo = oLib.CR_fFormataValor(mDset.Fields("vlrSalFixo").Value)
        End If
        If IsDBNull(mDset.Fields("unidSalFixo").Value) Then
            HmunidSalFixo = 0
        Else
            ' unidSalFixo sits next to the salary value but is assigned directly, without
            ' CR_fFormataValor.
            HmunidSalFixo = mDset.Fields("unidSalFixo").Value
        End If
        If IsDBNull(mDset.Fields("descSalVariavel").Value) Then
            HmdescSalVariavel = ""
        Else
            HmdescSalVariavel = mDset.Fields("descSalVariavel").Value
        End If
        If IsDBNull(mDset.Fields("TpContrato").Value) Then
            HmtpContrato = 0
        Else
            ' TpContrato and dtTermino are independent. A stored contract type with a null
            ' dtTermino leaves HmdtTermino as "".
            HmtpContrato = mDset.Fields("TpContrato").Value
        End If
        If IsDBNull(mDset.Fields("dtTermino").Value) Then
            HmdtTermino = ""
        Else
            HmdtTermino = mDset.Fields("dtTermino").Value
        End If
        If IsDBNull(mDset.Fields("tpInscricaoLocTrab").Value) Then
            HmtpInscricaoLocTrab = 0
        Else
            ' tpInscricaoLocTrab is numeric with 0 for null. Its number, nrInscricaoLocTrab, is
            ' text with "" for null.
            HmtpInscricaoLocTrab = mDset.Fields("tpInscricaoLocTrab").Value
        End If
        If IsDBNull(mDset.Fields("nrInscricaoLocTrab").Value) Then
            HmnrInscricaoLocTrab = ""
        Else
            HmnrInscricaoLocTrab = mDset.Fields("nrInscricaoLocTrab").Value
        End If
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
        If IsDBNull(mDset.Fields("qtdHorasTF").Value) Then
            HmqtdHorasTF = 0
        Else
            ' qtdHorasTF is assigned directly, not through CR_fFormataValor. Any rounding or range
            ' check comes only from the implicit conversion to the type of HmqtdHorasTF.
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
        If IsDBNull(mDset.Fields("codJornadaSegTFix").Value) Then
            HmcodJornadaSegTFix = ""
        Else
            ' Each weekday's schedule code and the variable-day code are separate columns. A day
            ' with no stored code is left "" and does not take another day's value.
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
        If IsDBNull(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            HmcnpjEmpregadorAnterior = ""
        Else
            ' The previous-employer columns are read for every loaded row. Whether they hold data
            ' depends only on what the stored record contains.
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
        If IsDBNull(mDset.Fields("dtAsoAdm").Value) Then
            HmdtAsoAdm = ""
        Else
            ' dtAsoAdm, nrCrmAso and ufCrmAso are loaded independently, with "" for each null.
            HmdtAsoAdm = mDset.Fields("dtAsoAdm").Value
        End If
        If IsDBNull(mDset.Fields("nrCrmAso").Value) Then
            HmnrCrmAso = ""
        Else
            HmnrCrmAso = mDset.Fields("nrCrmAso").Value
        End If
        If IsDBNull(mDset.Fields("ufCrmAso").Value) Then
            HmufCrmAso = ""
        Else
            HmufCrmAso = mDset.Fields("ufCrmAso").Value
        End If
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
        If IsDBNull(mDset.Fields("infoOnusCedente").Value) Then
            HminfoOnusCedente = 0
        Else
            ' infoOnusCedente is the only numeric column in the cedente group and defaults to 0.
            ' The other cedente fields default to "".
            HminfoOnusCedente = mDset.Fields("infoOnusCedente").Value
        End If
        If IsDBNull(mDset.Fields("natEstagioTSVES").Value) Then
            HmnatEstagioTSVES = ""
        Else
            ' The internship (TSVES) block runs from here to cpfCoordenadorTSVES and
            ' nomeCoordenadorTSVES. Apart from vlrBolsaTSVES, every column in it is text with ""
            ' for null.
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
        ' Handled like vlrSalFixo: the value goes through oLib.CR_fFormataValor, and a null stores
        ' 0 without that call.
        If IsDBNull(mDset.Fields("vlrBolsaTSVES").Value) Then
            HmvlrBolsaTSVES = 0
        Else
            HmvlrBolsaTSVES = oLib.CR_fFormataValor(mDset.Fields("vlrBolsaTSVES").Value)
        End If
        If IsDBNull(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            HmdtPrevistoTerminoTSVES = ""
        Else
            HmdtPrevistoTerminoTSVES = mDset.Fields("dtPrevistoTerminoTSVES").Value
        End If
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
        If IsDBNull(mDset.Fields("dtIniAfast").Value) Then
            HmdtIniAfast = ""
        Else
            ' dtIniAfast and dtDeslig are the last two columns read. A failure on any earlier
            ' column skips them, so after a result of 2 they keep whatever they held before the
            ' failure.
            HmdtIniAfast = mDset.Fields("dtIniAfast").Value
        End If
        If IsDBNull(mDset.Fields("dtDeslig").Value) Then
            HmdtDeslig = ""
        Else
            ' This is the final column. Reaching the next statement means every column above was
            ' found and assigned without error.
            HmdtDeslig = mDset.Fields("dtDeslig").Value
        End If

        ' Without this exit, a successful load would fall through into Trata_Erro, show an error
        ' and set mRetorno to 2.
        Exit Sub

' Control reaches this label only through On Error GoTo. Every normal path ends in Exit Sub before
' it.
Trata_Erro:
        ' Reached from any run-time error raised after On Error. That includes a column name the
        ' recordset does not have, or a value that cannot be assigned to its Hm field. Fields
        ' assigned before the failure keep their new values and the rest keep what they held, so
        ' callers have to check mRetorno = 2 rather than the fields.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
        ' mDset is not reset here. An error during the field reads leaves it open on the returned
        ' row. An error inside oCmd.Execute leaves it as the unopened recordset created earlier in
        ' this method.
        mRetorno = 2

    End Sub

End Class
