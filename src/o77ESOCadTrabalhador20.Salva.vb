#If VERSAO <> "SHARP" Then
Partial Friend Class o77ESOCadTrabalhador20
    Implements IDisposable

    ''' <summary>
    ''' Saves the current member fields as one ESO_CAD_TRABALHADOR row. pModo 1 inserts and requires
    ''' the key to be absent; any other value updates and requires the key to exist. mRetorno is set
    ''' to 0 after the last statement runs, and the checks and the error handler set it to 2.
    ''' </summary>
    Sub Salva(pModo As Short)
        ' Any runtime error while building or executing the statements, including one raised by
        ' mCnx.Execute, goes to Trata_Erro.
        On Error GoTo Trata_Erro

        ' Holds the marked-up statement text handed to oSQL.CR_Traduz. The translated form read
        ' back from CR_SQLGerado, not this text, is what mCnx.Execute receives. On the update path
        ' it is filled and executed twice in one call, once for each UPDATE half.
        Dim sSQL As String
        ' Chooses the branch after Trata_Grava: 1 builds the INSERT, and 0 builds the two UPDATE
        ' statements. Only the mode checks below assign it. Because it is a local of this call, it
        ' keeps its value when the handler resumes at Trata_Grava, so a retry takes the same
        ' branch without checking mBuscaChave or mChaveExiste again.
        Dim mFaz As Short

        ' The empty value is never translated as it stands. Both branches after Trata_Grava start
        ' with a fresh assignment of the statement's opening words before anything is appended.
        sSQL = ""

        ' mChaveExiste is only consulted once mBuscaChave is True. Otherwise the save stops with
        ' message 1024 and nothing is written.
        If mBuscaChave = False Then
            ' The return value of CR_ExibeErros is ignored here, unlike in Trata_Erro, where a
            ' return of 4 starts a retry. This is also the only call in the method that passes 1
            ' rather than 0 as the last argument.
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            ' Every normal way out of this method assigns mRetorno before leaving: 2 on each
            ' refusal or failure, and 0 only after the final Execute. A caller therefore does not
            ' read a value left over from an earlier save on the same object.
            mRetorno = 2
            ' This exit comes before Trata_Grava, so no statement text is built or sent and the
            ' database is untouched.
            Exit Sub
        End If

        ' Mode and key state must agree. No key with mode 1 inserts (mFaz 1); no key with another
        ' mode shows message 45; an existing key with mode 1 shows message 15; an existing key
        ' with another mode updates (mFaz 0).
        If mChaveExiste = False Then
            ' Any pModo other than 1 counts as an update request, so 0, 2 and -1 all behave alike.
            ' Example: pModo 1 with mChaveExiste False sets mFaz to 1 and builds the INSERT, while
            ' pModo 2 in the same state goes to message 45 instead.
            If pModo = 1 Then
                ' This is the only place mFaz becomes 1: no row holds the key and an insert was
                ' asked for.
                mFaz = 1
            Else
                ' Refuses to update a row whose key lookup found nothing, before any SQL is built,
                ' so no UPDATE is sent for a missing row.
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            ' With the key already present, only a mode other than 1 gets through. Example: pModo
            ' 1 here shows message 15 and returns with mRetorno 2, while pModo 2 sets mFaz to 0
            ' and leads to the two UPDATE statements.
            If pModo = 1 Then
                ' Stops a second insert of a key the lookup reported as present, before the INSERT
                ' text is built, so no duplicate-key INSERT is sent from this path.
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                ' This is the only other value the method gives mFaz. The If at Trata_Grava treats
                ' every value other than 1 as the update path.
                mFaz = 0
            End If
        End If

' This is the resume target for a retry. Everything from here reassigns sSQL from scratch, so no
' text from the failed attempt is carried into the new statement.
Trata_Grava:
        ' Both branches leave sSQL ready for the shared translate-and-execute block after this If.
        ' It holds either the full INSERT, or the second UPDATE after the first UPDATE has already
        ' been executed inside the Else.
        If mFaz = 1 Then
            ' Column order here must match the order of the values built below, one for one.
            ' Adding or moving a column means changing both lists at the same position and adding
            ' the column to one of the two UPDATE statements.
            sSQL = "INSERT INTO ESO_CAD_TRABALHADOR("
            ' Each column name is appended with its own trailing comma, and the list is closed by
            ' the parenthesis after ChaveAlteracao. The first four columns here, together with
            ' chvIdentificacao further down, are the five that both UPDATE statements match on in
            ' their WHERE clauses.
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            ' chvIdentificacao is the fifth key column but is not next to the other four, so its
            ' VALUES entry sits right after the CodPessoa value, matching this position.
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "DtInicioIntervGeracao,"
            sSQL = sSQL & "DtFinalIntervGeracao,"
            sSQL = sSQL & "DtGeracao,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "versao,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "dtAlteracao,"
            sSQL = sSQL & "sexo,"
            sSQL = sSQL & "racaCor,"
            sSQL = sSQL & "estadoCivil,"
            sSQL = sSQL & "grauInstrucao,"
            sSQL = sSQL & "dtNascto,"
            sSQL = sSQL & "codMunicipioNascto,"
            sSQL = sSQL & "ufNascto,"
            sSQL = sSQL & "paisNascto,"
            sSQL = sSQL & "paisNacionalidade,"
            sSQL = sSQL & "nomeMae,"
            sSQL = sSQL & "nomePai,"
            sSQL = sSQL & "nrCtps,"
            sSQL = sSQL & "serieCtps,"
            sSQL = sSQL & "ufCtps,"
            sSQL = sSQL & "nrRIC,"
            sSQL = sSQL & "orgaoEmissorRIC,"
            sSQL = sSQL & "dtExpedicaoRIC,"
            sSQL = sSQL & "nrRG,"
            sSQL = sSQL & "orgaoEmissorRG,"
            sSQL = sSQL & "dtExpedicaoRG,"
            sSQL = sSQL & "nrRNE,"
            sSQL = sSQL & "orgaoEmissorRNE,"
            sSQL = sSQL & "dtExpedicaoRNE,"
            sSQL = sSQL & "nrOC,"
            sSQL = sSQL & "orgaoEmissorOC,"
            sSQL = sSQL & "dtExpedicaoOC,"
            sSQL = sSQL & "dtValidadeOC,"
            sSQL = sSQL & "nrCNH,"
            sSQL = sSQL & "dtExpedicaoCNH,"
            sSQL = sSQL & "ufCNH,"
            sSQL = sSQL & "dtValidadeCNH,"
            sSQL = sSQL & "dtPriHab,"
            sSQL = sSQL & "categoriaCNH,"
            sSQL = sSQL & "tpLogradouroEndBR,"
            sSQL = sSQL & "descLogradouroEndBR,"
            sSQL = sSQL & "nrLogradouroEndBR,"
            sSQL = sSQL & "complementoEndBR,"
            sSQL = sSQL & "bairroEndBR,"
            sSQL = sSQL & "cepEndBR,"
            sSQL = sSQL & "codMunicipioEndBR,"
            sSQL = sSQL & "ufEndBR,"
            sSQL = sSQL & "paisResidenciaEndExt,"
            sSQL = sSQL & "descLogradouroEndExt,"
            sSQL = sSQL & "nrLogradouroEndExt,"
            sSQL = sSQL & "complementoEndExt,"
            sSQL = sSQL & "bairroEndExt,"
            sSQL = sSQL & "nomeCidadeEndExt,"
            sSQL = sSQL & "codPostalEndExt,"
            sSQL = sSQL & "dtChegadaEstrang,"
            sSQL = sSQL & "classTrabEstrang,"
            sSQL = sSQL & "casadoBrEstrang,"
            sSQL = sSQL & "filhosBrEstrang,"
            sSQL = sSQL & "defMotoraInfoDefic,"
            sSQL = sSQL & "defVisualInfoDefic,"
            sSQL = sSQL & "defAuditivaInfoDefic,"
            sSQL = sSQL & "defMentalInfoDefic,"
            sSQL = sSQL & "defIntelectualInfoDefic,"
            sSQL = sSQL & "reabilitacaoInfoDefic,"
            sSQL = sSQL & "ObservacaoInfoDefic,"
            sSQL = sSQL & "trabAposentado,"
            sSQL = sSQL & "fonePrincipalContato,"
            sSQL = sSQL & "foneAlternativoContato,"
            sSQL = sSQL & "emaiPrincipalContato,"
            sSQL = sSQL & "emaiAlternativoContato,"
            sSQL = sSQL & "tpRegimeTrab,"
            sSQL = sSQL & "tpRegimePrev,"
            sSQL = sSQL & "nrRecINfPrelim,"
            sSQL = sSQL & "dtAdmissao,"
            sSQL = sSQL & "tpAdmissao,"
            sSQL = sSQL & "indAdmissao,"
            sSQL = sSQL & "indPrimeiroEmprego,"
            sSQL = sSQL & "tpRegimeJor,"
            sSQL = sSQL & "natAtividade,"
            sSQL = sSQL & "mesDataBase,"
            sSQL = sSQL & "cnpjSindCategProf,"
            sSQL = sSQL & "optanteFGTS,"
            sSQL = sSQL & "dtOpcaoFGTS,"
            sSQL = sSQL & "motivoContratacaoTemp,"
            sSQL = sSQL & "tpInscrAlocTemp,"
            sSQL = sSQL & "nrInscrAlocTemp,"
            sSQL = sSQL & "cpfTrabSubstituidoTemp,"
            sSQL = sSQL & "matricTrabSubstituidoTemp,"
            sSQL = sSQL & "indProvimEstat,"
            sSQL = sSQL & "tpProvEstat,"
            sSQL = sSQL & "dtNomeacaoEstat,"
            sSQL = sSQL & "dtPosseEstat,"
            sSQL = sSQL & "dtExercicioEstat,"
            sSQL = sSQL & "codCargo,"
            sSQL = sSQL & "codFuncao,"
            sSQL = sSQL & "codCateg,"
            sSQL = sSQL & "vlrSalFixo,"
            sSQL = sSQL & "unidSalFixo,"
            sSQL = sSQL & "descSalVariavel,"
            sSQL = sSQL & "tpContrato,"
            sSQL = sSQL & "dtTermino,"
            ' Every non-key column above this entry is set by the first UPDATE, and every column
            ' from here to ChaveAlteracao is set by the second. A column added to this list
            ' therefore belongs in whichever UPDATE covers the position where it is inserted.
            sSQL = sSQL & "tpInscricaoLocTrab,"
            sSQL = sSQL & "nrInscricaoLocTrab,"
            sSQL = sSQL & "tpLogradLocTrabDom,"
            sSQL = sSQL & "dscLogradLocTrabDom,"
            sSQL = sSQL & "nrLogradLocTrabDom,"
            sSQL = sSQL & "complementoLocTrabDom,"
            sSQL = sSQL & "bairroLocTrabDom,"
            sSQL = sSQL & "cepLocTrabDom,"
            sSQL = sSQL & "codMunicLocTrabDom,"
            sSQL = sSQL & "ufLocTrabDom,"
            sSQL = sSQL & "qtdHorasTF,"
            sSQL = sSQL & "tpJornadaTF,"
            sSQL = sSQL & "dscTpJornadaTF,"
            sSQL = sSQL & "codJornadaSegTFix,"
            sSQL = sSQL & "codJornadaTerTFix,"
            sSQL = sSQL & "codJornadaQuaTFix,"
            sSQL = sSQL & "codJornadaQuiTFix,"
            sSQL = sSQL & "codJornadaSexTFix,"
            sSQL = sSQL & "codJornadaSabTFix,"
            sSQL = sSQL & "codJornadaDomTFix,"
            sSQL = sSQL & "codJornadaDiaVarTFix,"
            sSQL = sSQL & "cnpjSindTrabalhador,"
            sSQL = sSQL & "nrProcJudAlvJud,"
            sSQL = sSQL & "cnpjEmpregadorAnterior,"
            sSQL = sSQL & "dtInicioVinculoEmprAnterior,"
            sSQL = sSQL & "matriculaEmpregadorAnterior,"
            sSQL = sSQL & "observacaoEmprAnterior,"
            sSQL = sSQL & "codMotAfast,"
            sSQL = sSQL & "dtIniAfast,"
            sSQL = sSQL & "dtDeslig,"
            sSQL = sSQL & "dtAsoAdm,"
            sSQL = sSQL & "nrCrmAso,"
            sSQL = sSQL & "ufCrmAso,"
            sSQL = sSQL & "codCategOrigemTSVDS,"
            sSQL = sSQL & "cnpjOrigemTSVDS,"
            sSQL = sSQL & "dtAdmissaoOrigemTSVDS,"
            sSQL = sSQL & "matricOrigemTSVDS,"
            sSQL = sSQL & "categOrigemCedente,"
            sSQL = sSQL & "cnpjCedente,"
            sSQL = sSQL & "matriculaCedente,"
            sSQL = sSQL & "dtAdmissaoCedente,"
            sSQL = sSQL & "infoOnusCedente,"
            sSQL = sSQL & "natEstagioTSVES,"
            sSQL = sSQL & "nivEstagioTSVES,"
            sSQL = sSQL & "areaAtuacaoTSVES,"
            sSQL = sSQL & "nrApoliceTSVES,"
            sSQL = sSQL & "vlrBolsaTSVES,"
            sSQL = sSQL & "dtPrevistoTerminoTSVES,"
            sSQL = sSQL & "cnpjInstEnsinoTSVES,"
            sSQL = sSQL & "nomeRazaoInstEnsTSVES,"
            sSQL = sSQL & "descLogradouroInstEnsTSVES,"
            sSQL = sSQL & "nrLogradouroInstEnsTSVES,"
            sSQL = sSQL & "bairroInstEnsTSVES,"
            sSQL = sSQL & "cepInstEnsTSVES,"
            sSQL = sSQL & "codMunicipioInstEnsTSVES,"
            sSQL = sSQL & "ufInstEnsTSVES,"
            sSQL = sSQL & "cnpjAgIntTSVES,"
            sSQL = sSQL & "nomeRazaoAgIntTSVES,"
            sSQL = sSQL & "descLogradouroAgIntTSVES,"
            sSQL = sSQL & "nrLogradouroAgIntTSVES,"
            sSQL = sSQL & "bairroAgIntTSVES,"
            sSQL = sSQL & "cepAgIntTSVES,"
            sSQL = sSQL & "codMunicipioAgIntTSVES,"
            sSQL = sSQL & "ufAgIntTSVES,"
            sSQL = sSQL & "cpfCoordenadorTSVES,"
            sSQL = sSQL & "nomeCoordenadorTSVES,"
            sSQL = sSQL & "nrReciboRetorno,"
            ' The closing parenthesis here ends the column list. " VALUES (" is then appended with
            ' a leading space, so the two lists stay apart in the generated text.
            sSQL = sSQL & "ChaveAlteracao)"
            ' Each value carries a marker that oSQL.CR_Traduz processes: @ before dates, $[ ]
            ' around text, % before codes such as NroFilial and tpAmb, and # before vlrSalFixo and
            ' vlrBolsaTSVES. Changing a column's marker changes how CR_Traduz handles its value.
            sSQL = sSQL & " VALUES ("
            ' On insert, only a blank or all-space date becomes NULL. Any other text, whether or
            ' not it is a valid date, is sent after the @ marker as it stands.
            If RTrim(mDataGeracao) = "" Then
                ' Example: mDataGeracao holding only spaces trims to "", so "NULL," is appended
                ' with no marker, while a value X would append "@X,". Both branches end in a comma
                ' so the next value follows directly.
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            ' HoraGeracao, CodEmpresa, NroFilial and chvIdentificacao are written as given, with
            ' no blank check. Together with DataGeracao they are the columns the update's WHERE
            ' clause matches on.
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            ' HoraGeracao and CodEmpresa take the $[ ] text marker here and NroFilial takes %. The
            ' WHERE clauses of both UPDATE statements mark each of these key columns the same way,
            ' so a marker change here has to be repeated in both places there.
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            ' Example: mNroFilial 3 appends "%3," to the text. Values after % get no blank test
            ' and are never replaced with NULL by this method. Whatever text the member converts
            ' to is written directly after the marker.
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mnisTrab & "],"
            ' CodPessoa is one of the %-marked values mixed in among $[ ]-marked text columns. The
            ' marker belongs to the column, not to its position, so moving a column in the list
            ' means moving its marker with it.
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            ' Every optional date in the VALUES list has the same two-way shape as DataGeracao:
            ' NULL when the member is blank after RTrim, otherwise the member text placed after @
            ' exactly as held.
            If RTrim(mDtInicioIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If RTrim(mDtFinalIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            ' DtGeracao is a separate column from the key column DataGeracao. Only DataGeracao
            ' appears in the WHERE clauses, so an update can change DtGeracao but never
            ' DataGeracao.
            If RTrim(mDtGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtGeracao & ","
            End If
            ' IndExportacao and Exportado are text-marked and written as given. An empty member
            ' therefore puts "$[]," into the generated text for them, not NULL.
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & mversao & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mindRetificacao & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            ' Example: mtpAmb 1 appends "%1,". tpAmb and procEmi, like the other %-marked values,
            ' are always written after their marker and are never turned into NULL here.
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            ' Text values go between $[ and ] exactly as the member holds them. This method does
            ' not trim, escape or length-check them, so a name with trailing spaces keeps those
            ' spaces in the generated text.
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            If RTrim(mdtAlteracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtAlteracao & ","
            End If
            sSQL = sSQL & "$[" & msexo & "],"
            sSQL = sSQL & "%" & mracaCor & ","
            sSQL = sSQL & "%" & mestadoCivil & ","
            sSQL = sSQL & "%" & mgrauInstrucao & ","
            If RTrim(mdtNascto) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtNascto & ","
            End If
            sSQL = sSQL & "$[" & mcodMunicipioNascto & "],"
            sSQL = sSQL & "$[" & mufNascto & "],"
            sSQL = sSQL & "$[" & mpaisNascto & "],"
            sSQL = sSQL & "$[" & mpaisNacionalidade & "],"
            sSQL = sSQL & "$[" & mnomeMae & "],"
            sSQL = sSQL & "$[" & mnomePai & "],"
            sSQL = sSQL & "$[" & mnrCtps & "],"
            sSQL = sSQL & "$[" & mserieCtps & "],"
            sSQL = sSQL & "$[" & mufCtps & "],"
            sSQL = sSQL & "$[" & mnrRIC & "],"
            sSQL = sSQL & "$[" & morgaoEmissorRIC & "],"
            If RTrim(mdtExpedicaoRIC) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExpedicaoRIC & ","
            End If
            sSQL = sSQL & "$[" & mnrRG & "],"
            sSQL = sSQL & "$[" & morgaoEmissorRG & "],"
            If RTrim(mdtExpedicaoRG) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExpedicaoRG & ","
            End If
            sSQL = sSQL & "$[" & mnrRNE & "],"
            sSQL = sSQL & "$[" & morgaoEmissorRNE & "],"
            If RTrim(mdtExpedicaoRNE) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExpedicaoRNE & ","
            End If
            sSQL = sSQL & "$[" & mnrOC & "],"
            sSQL = sSQL & "$[" & morgaoEmissorOC & "],"
            If RTrim(mdtExpedicaoOC) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExpedicaoOC & ","
            End If
            If RTrim(mdtValidadeOC) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtValidadeOC & ","
            End If
            sSQL = sSQL & "$[" & mnrCNH & "],"
            If RTrim(mdtExpedicaoCNH) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExpedicaoCNH & ","
            End If
            sSQL = sSQL & "$[" & mufCNH & "],"
            If RTrim(mdtValidadeCNH) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtValidadeCNH & ","
            End If
            If RTrim(mdtPriHab) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtPriHab & ","
            End If
            sSQL = sSQL & "$[" & mcategoriaCNH & "],"
            sSQL = sSQL & "$[" & mtpLogradouroEndBR & "],"
            sSQL = sSQL & "$[" & mdescLogradouroEndBR & "],"
            sSQL = sSQL & "$[" & mnrLogradouroEndBR & "],"
            sSQL = sSQL & "$[" & mcomplementoEndBR & "],"
            sSQL = sSQL & "$[" & mbairroEndBR & "],"
            sSQL = sSQL & "$[" & mcepEndBR & "],"
            sSQL = sSQL & "$[" & mcodMunicipioEndBR & "],"
            sSQL = sSQL & "$[" & mufEndBR & "],"
            sSQL = sSQL & "$[" & mpaisResidenciaEndExt & "],"
            sSQL = sSQL & "$[" & mdescLogradouroEndExt & "],"
            sSQL = sSQL & "$[" & mnrLogradouroEndExt & "],"
            sSQL = sSQL & "$[" & mcomplementoEndExt & "],"
            sSQL = sSQL & "$[" & mbairroEndExt & "],"
            sSQL = sSQL & "$[" & mnomeCidadeEndExt & "],"
            sSQL = sSQL & "$[" & mcodPostalEndExt & "],"
            If RTrim(mdtChegadaEstrang) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtChegadaEstrang & ","
            End If
            ' classTrabEstrang is %-marked, while its neighbours casadoBrEstrang and
            ' filhosBrEstrang are text-marked. The update path uses the same marker for each of
            ' these three columns.
            sSQL = sSQL & "%" & mclassTrabEstrang & ","
            sSQL = sSQL & "$[" & mcasadoBrEstrang & "],"
            sSQL = sSQL & "$[" & mfilhosBrEstrang & "],"
            sSQL = sSQL & "$[" & mdefMotoraInfoDefic & "],"
            sSQL = sSQL & "$[" & mdefVisualInfoDefic & "],"
            sSQL = sSQL & "$[" & mdefAuditivaInfoDefic & "],"
            sSQL = sSQL & "$[" & mdefMentalInfoDefic & "],"
            sSQL = sSQL & "$[" & mdefIntelectualInfoDefic & "],"
            sSQL = sSQL & "$[" & mreabilitacaoInfoDefic & "],"
            sSQL = sSQL & "$[" & mObservacaoInfoDefic & "],"
            sSQL = sSQL & "$[" & mtrabAposentado & "],"
            sSQL = sSQL & "$[" & mfonePrincipalContato & "],"
            sSQL = sSQL & "$[" & mfoneAlternativoContato & "],"
            sSQL = sSQL & "$[" & memaiPrincipalContato & "],"
            sSQL = sSQL & "$[" & memaiAlternativoContato & "],"
            sSQL = sSQL & "%" & mtpRegimeTrab & ","
            sSQL = sSQL & "%" & mtpRegimePrev & ","
            sSQL = sSQL & "$[" & mnrRecINfPrelim & "],"
            ' DtAdmissao is tested with RTrim here, while the update path tests the same member
            ' with IsDate6. A member value that IsDate6 rejects but that is not blank is stored
            ' after @ on insert and as NULL on a later update.
            If RTrim(mDtAdmissao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtAdmissao & ","
            End If
            sSQL = sSQL & "%" & mtpAdmissao & ","
            sSQL = sSQL & "%" & mindAdmissao & ","
            ' indPrimeiroEmprego is text-marked although the values around it are %-marked, and it
            ' keeps the $[ ] marker in the first UPDATE as well.
            sSQL = sSQL & "$[" & mindPrimeiroEmprego & "],"
            sSQL = sSQL & "%" & mtpRegimeJor & ","
            sSQL = sSQL & "%" & mnatAtividade & ","
            sSQL = sSQL & "%" & mmesdataBase & ","
            sSQL = sSQL & "$[" & mcnpjSindCategProf & "],"
            sSQL = sSQL & "%" & moptanteFGTS & ","
            ' dtOpcaoFGTS is decided only by its own blank test. Whatever optanteFGTS holds, a
            ' blank date becomes NULL and a non-blank one is written after @.
            If RTrim(mdtOpcaoFGTS) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtOpcaoFGTS & ","
            End If
            sSQL = sSQL & "%" & mmotivoContratacaoTemp & ","
            sSQL = sSQL & "%" & mtpInscrAlocTemp & ","
            sSQL = sSQL & "$[" & mnrInscrAlocTemp & "],"
            sSQL = sSQL & "$[" & mcpfTrabSubstituidoTemp & "],"
            sSQL = sSQL & "$[" & mmatricTrabSubstituidoTemp & "],"
            sSQL = sSQL & "%" & mindProvimEstat & ","
            sSQL = sSQL & "%" & mtpProvEstat & ","
            If RTrim(mdtNomeacaoEstat) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtNomeacaoEstat & ","
            End If
            If RTrim(mdtPosseEstat) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtPosseEstat & ","
            End If
            If RTrim(mdtExercicioEstat) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtExercicioEstat & ","
            End If
            sSQL = sSQL & "$[" & mcodCargo & "],"
            sSQL = sSQL & "$[" & mcodFuncao & "],"
            sSQL = sSQL & "$[" & mcodCateg & "],"
            ' # is used only for vlrSalFixo and vlrBolsaTSVES in this method, in both the INSERT
            ' and the UPDATE paths. Neither has a blank test, so each is always written after its
            ' marker.
            sSQL = sSQL & "#" & mvlrSalFixo & ","
            sSQL = sSQL & "%" & munidSalFixo & ","
            sSQL = sSQL & "$[" & mdescSalVariavel & "],"
            sSQL = sSQL & "%" & mtpContrato & ","
            If RTrim(mdtTermino) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtTermino & ","
            End If
            sSQL = sSQL & "%" & mtpInscricaoLocTrab & ","
            sSQL = sSQL & "$[" & mnrInscricaoLocTrab & "],"
            sSQL = sSQL & "$[" & mtpLogradLocTrabDom & "],"
            sSQL = sSQL & "$[" & mdscLogradLocTrabDom & "],"
            sSQL = sSQL & "$[" & mnrLogradLocTrabDom & "],"
            sSQL = sSQL & "$[" & mcomplementoLocTrabDom & "],"
            sSQL = sSQL & "$[" & mbairroLocTrabDom & "],"
            sSQL = sSQL & "$[" & mcepLocTrabDom & "],"
            sSQL = sSQL & "$[" & mcodMunicLocTrabDom & "],"
            sSQL = sSQL & "$[" & mufLocTrabDom & "],"
            sSQL = sSQL & "%" & mqtdHorasTF & ","
            sSQL = sSQL & "%" & mtpJornadaTF & ","
            sSQL = sSQL & "$[" & mdscTpJornadaTF & "],"
            sSQL = sSQL & "$[" & mcodJornadaSegTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaTerTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaQuaTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaQuiTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaSexTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaSabTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaDomTFix & "],"
            sSQL = sSQL & "$[" & mcodJornadaDiaVarTFix & "],"
            sSQL = sSQL & "$[" & mcnpjSindTrabalhador & "],"
            sSQL = sSQL & "$[" & mnrProcJudAlvJud & "],"
            sSQL = sSQL & "$[" & mcnpjEmpregadorAnterior & "],"
            If RTrim(mdtInicioVinculoEmprAnterior) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtInicioVinculoEmprAnterior & ","
            End If
            sSQL = sSQL & "$[" & mmatriculaEmpregadorAnterior & "],"
            sSQL = sSQL & "$[" & mobservacaoEmprAnterior & "],"
            ' mCodMotAfast is text-marked here and in the second UPDATE, unlike most other
            ' code-like values in this list, which use %.
            sSQL = sSQL & "$[" & mCodMotAfast & "],"
            If RTrim(mdtIniAfast) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtIniAfast & ","
            End If
            If RTrim(mdtDeslig) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtDeslig & ","
            End If
            If RTrim(mdtAsoAdm) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtAsoAdm & ","
            End If
            sSQL = sSQL & "$[" & mnrCrmAso & "],"
            sSQL = sSQL & "$[" & mufCrmAso & "],"
            sSQL = sSQL & "$[" & mcodCategOrigemTSVDS & "],"
            sSQL = sSQL & "$[" & mcnpjOrigemTSVDS & "],"
            If RTrim(mdtAdmissaoOrigemTSVDS) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtAdmissaoOrigemTSVDS & ","
            End If
            sSQL = sSQL & "$[" & mmatricOrigemTSVDS & "],"
            sSQL = sSQL & "$[" & mcategOrigemCedente & "],"
            sSQL = sSQL & "$[" & mcnpjCedente & "],"
            sSQL = sSQL & "$[" & mmatriculaCedente & "],"
            If RTrim(mdtAdmissaoCedente) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtAdmissaoCedente & ","
            End If
            ' infoOnusCedente is the last %-marked value in the list. The values that follow are
            ' text-marked, except vlrBolsaTSVES, which takes #, and dtPrevistoTerminoTSVES, which
            ' takes @ or NULL.
            sSQL = sSQL & "%" & minfoOnusCedente & ","
            sSQL = sSQL & "$[" & mnatEstagioTSVES & "],"
            sSQL = sSQL & "$[" & mnivEstagioTSVES & "],"
            sSQL = sSQL & "$[" & mareaAtuacaoTSVES & "],"
            sSQL = sSQL & "$[" & mnrApoliceTSVES & "],"
            sSQL = sSQL & "#" & mvlrBolsaTSVES & ","

            If RTrim(mdtPrevistoTerminoTSVES) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtPrevistoTerminoTSVES & ","
            End If

            ' The institution, agent and coordinator values from here to nrReciboRetorno are all
            ' plain text written as given, with no blank test. Empty members therefore produce
            ' "$[]," entries rather than NULL.
            sSQL = sSQL & "$[" & mcnpjInstEnsinoTSVES & "],"
            sSQL = sSQL & "$[" & mnomeRazaoInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mdescLogradouroInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mnrLogradouroInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mbairroInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mcepInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mcodMunicipioInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mufInstEnsTSVES & "],"
            sSQL = sSQL & "$[" & mcnpjAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mnomeRazaoAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mdescLogradouroAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mnrLogradouroAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mbairroAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mcepAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mcodMunicipioAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mufAgIntTSVES & "],"
            sSQL = sSQL & "$[" & mcpfCoordenadorTSVES & "],"
            sSQL = sSQL & "$[" & mnomeCoordenadorTSVES & "],"
            sSQL = sSQL & "$[" & mnrReciboRetorno & "],"
            ' This closes the VALUES list. ChaveAlteracao must stay last here and last in the
            ' column list above.
            sSQL = sSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The update is split into two UPDATE statements with the same WHERE clause. This
            ' first one sets cpfTrab through dtTermino and runs right after it is built. The
            ' second sets tpInscricaoLocTrab through ChaveAlteracao and runs in the shared block
            ' after the If. If the second one raises an error, the row already holds the new
            ' values from the first.
            sSQL = "UPDATE ESO_CAD_TRABALHADOR SET "
            ' Every non-key column is rewritten on update. A blank member field therefore
            ' overwrites the stored value rather than leaving it as it was.
            sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
            ' Each SET entry is the column name, "=", and the same marker the INSERT uses for that
            ' column. Example: mCodPessoa 7 gives "CodPessoa = %7,". The spacing around "=" varies
            ' from entry to entry, but the marker placement does not.
            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' Unlike the insert path, an update date is tested with IsDate6. Any value for which
            ' it returns False is stored as NULL, which clears a date already in the row.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                ' Example: if IsDate6 rejects the text in mDtInicioIntervGeracao, the SET list
                ' gets "DtInicioIntervGeracao = NULL,". If it accepts the text, that text follows
                ' @ unchanged, so IsDate6 only chooses the branch and does not reformat the value.
                sSQL = sSQL & "DtInicioIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                sSQL = sSQL & "DtFinalIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                sSQL = sSQL & "DtGeracao = NULL,"
            Else
                sSQL = sSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "versao =$[" & mversao & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            ' dtAlteracao follows the same IsDate6 rule as the other SET dates. A member holding
            ' text that IsDate6 rejects clears any date already stored in the row.
            If IsDate6(mdtAlteracao) = False Then
                sSQL = sSQL & "dtAlteracao = NULL,"
            Else
                sSQL = sSQL & "dtAlteracao = @" & mdtAlteracao & ","
            End If
            sSQL = sSQL & "sexo =$[" & msexo & "],"
            sSQL = sSQL & "racaCor = %" & mracaCor & ","
            sSQL = sSQL & "estadoCivil = %" & mestadoCivil & ","
            sSQL = sSQL & "grauInstrucao = %" & mgrauInstrucao & ","
            If IsDate6(mdtNascto) = False Then
                sSQL = sSQL & "dtNascto = NULL,"
            Else
                ' Here @ follows "=" with no space, unlike the other dates. Only the spacing
                ' differs: the member text still comes directly after @.
                sSQL = sSQL & "dtNascto =@" & mdtNascto & ","
            End If
            sSQL = sSQL & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
            sSQL = sSQL & "ufNascto =$[" & mufNascto & "],"
            sSQL = sSQL & "paisNascto =$[" & mpaisNascto & "],"
            sSQL = sSQL & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
            sSQL = sSQL & "nomeMae =$[" & mnomeMae & "],"
            sSQL = sSQL & "nomePai =$[" & mnomePai & "],"
            sSQL = sSQL & "nrCtps =$[" & mnrCtps & "],"
            sSQL = sSQL & "serieCtps =$[" & mserieCtps & "],"
            sSQL = sSQL & "ufCtps =$[" & mufCtps & "],"
            sSQL = sSQL & "nrRIC =$[" & mnrRIC & "],"
            sSQL = sSQL & "orgaoEmissorRIC =$[" & morgaoEmissorRIC & "],"
            If IsDate6(mdtExpedicaoRIC) = False Then
                sSQL = sSQL & "dtExpedicaoRIC = NULL,"
            Else
                sSQL = sSQL & "dtExpedicaoRIC = @" & mdtExpedicaoRIC & ","
            End If
            sSQL = sSQL & "nrRG =$[" & mnrRG & "],"
            sSQL = sSQL & "orgaoEmissorRG =$[" & morgaoEmissorRG & "],"
            If IsDate6(mdtExpedicaoRG) = False Then
                sSQL = sSQL & "dtExpedicaoRG = NULL,"
            Else
                sSQL = sSQL & "dtExpedicaoRG = @" & mdtExpedicaoRG & ","
            End If
            sSQL = sSQL & "nrRNE =$[" & mnrRNE & "],"
            sSQL = sSQL & "orgaoEmissorRNE =$[" & morgaoEmissorRNE & "],"
            If IsDate6(mdtExpedicaoRNE) = False Then
                sSQL = sSQL & "dtExpedicaoRNE = NULL,"
            Else
                sSQL = sSQL & "dtExpedicaoRNE = @" & mdtExpedicaoRNE & ","
            End If
            sSQL = sSQL & "nrOC =$[" & mnrOC & "],"
            sSQL = sSQL & "orgaoEmissorOC =$[" & morgaoEmissorOC & "],"
            If IsDate6(mdtExpedicaoOC) = False Then
                sSQL = sSQL & "dtExpedicaoOC = NULL,"
            Else
                sSQL = sSQL & "dtExpedicaoOC = @" & mdtExpedicaoOC & ","
            End If
            If IsDate6(mdtValidadeOC) = False Then
                sSQL = sSQL & "dtValidadeOC = NULL,"
            Else
                sSQL = sSQL & "dtValidadeOC = @" & mdtValidadeOC & ","
            End If
            sSQL = sSQL & "nrCNH =$[" & mnrCNH & "],"
            If IsDate6(mdtExpedicaoCNH) = False Then
                sSQL = sSQL & "dtExpedicaoCNH = NULL,"
            Else
                sSQL = sSQL & "dtExpedicaoCNH = @" & mdtExpedicaoCNH & ","
            End If
            sSQL = sSQL & "ufCNH =$[" & mufCNH & "],"
            If IsDate6(mdtValidadeCNH) = False Then
                sSQL = sSQL & "dtValidadeCNH = NULL,"
            Else
                sSQL = sSQL & "dtValidadeCNH = @" & mdtValidadeCNH & ","
            End If
            If IsDate6(mdtPriHab) = False Then
                sSQL = sSQL & "dtPriHab = NULL,"
            Else
                sSQL = sSQL & "dtPriHab = @" & mdtPriHab & ","
            End If
            sSQL = sSQL & "categoriaCNH =$[" & mcategoriaCNH & "],"
            sSQL = sSQL & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
            sSQL = sSQL & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
            sSQL = sSQL & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
            sSQL = sSQL & "complementoEndBR =$[" & mcomplementoEndBR & "],"
            sSQL = sSQL & "bairroEndBR =$[" & mbairroEndBR & "],"
            sSQL = sSQL & "cepEndBR =$[" & mcepEndBR & "],"
            sSQL = sSQL & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
            sSQL = sSQL & "ufEndBR =$[" & mufEndBR & "],"
            sSQL = sSQL & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
            sSQL = sSQL & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
            sSQL = sSQL & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
            sSQL = sSQL & "complementoEndExt =$[" & mcomplementoEndExt & "],"
            sSQL = sSQL & "bairroEndExt =$[" & mbairroEndExt & "],"
            sSQL = sSQL & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
            sSQL = sSQL & "codPostalEndExt =$[" & mcodPostalEndExt & "],"
            If IsDate6(mdtChegadaEstrang) = False Then
                sSQL = sSQL & "dtChegadaEstrang = NULL,"
            Else
                sSQL = sSQL & "dtChegadaEstrang = @" & mdtChegadaEstrang & ","
            End If
            sSQL = sSQL & "classTrabEstrang = %" & mclassTrabEstrang & ","
            sSQL = sSQL & "casadoBrEstrang =$[" & mcasadoBrEstrang & "],"
            sSQL = sSQL & "filhosBrEstrang =$[" & mfilhosBrEstrang & "],"
            sSQL = sSQL & "defMotoraInfoDefic =$[" & mdefMotoraInfoDefic & "],"
            sSQL = sSQL & "defVisualInfoDefic =$[" & mdefVisualInfoDefic & "],"
            sSQL = sSQL & "defAuditivaInfoDefic =$[" & mdefAuditivaInfoDefic & "],"
            sSQL = sSQL & "defMentalInfoDefic =$[" & mdefMentalInfoDefic & "],"
            sSQL = sSQL & "defIntelectualInfoDefic =$[" & mdefIntelectualInfoDefic & "],"
            sSQL = sSQL & "reabilitacaoInfoDefic =$[" & mreabilitacaoInfoDefic & "],"
            sSQL = sSQL & "ObservacaoInfoDefic =$[" & mObservacaoInfoDefic & "],"
            sSQL = sSQL & "trabAposentado =$[" & mtrabAposentado & "],"
            sSQL = sSQL & "fonePrincipalContato =$[" & mfonePrincipalContato & "],"
            sSQL = sSQL & "foneAlternativoContato =$[" & mfoneAlternativoContato & "],"
            sSQL = sSQL & "emaiPrincipalContato =$[" & memaiPrincipalContato & "],"
            sSQL = sSQL & "emaiAlternativoContato =$[" & memaiAlternativoContato & "],"
            sSQL = sSQL & "tpRegimeTrab = %" & mtpRegimeTrab & ","
            sSQL = sSQL & "tpRegimePrev = %" & mtpRegimePrev & ","
            sSQL = sSQL & "nrRecINfPrelim =$[" & mnrRecINfPrelim & "],"
            If IsDate6(mDtAdmissao) = False Then
                sSQL = sSQL & "dtAdmissao = NULL,"
            Else
                sSQL = sSQL & "dtAdmissao = @" & mDtAdmissao & ","
            End If
            sSQL = sSQL & "tpAdmissao = %" & mtpAdmissao & ","
            sSQL = sSQL & "indAdmissao = %" & mindAdmissao & ","
            sSQL = sSQL & "indPrimeiroEmprego =$[" & mindPrimeiroEmprego & "],"
            sSQL = sSQL & "tpRegimeJor = %" & mtpRegimeJor & ","
            sSQL = sSQL & "natAtividade = %" & mnatAtividade & ","
            sSQL = sSQL & "mesDataBase = %" & mmesdataBase & ","
            sSQL = sSQL & "cnpjSindCategProf =$[" & mcnpjSindCategProf & "],"
            sSQL = sSQL & "optanteFGTS = %" & moptanteFGTS & ","
            ' As on insert, dtOpcaoFGTS is decided only by its own test, independent of the
            ' optanteFGTS value written just before it.
            If IsDate6(mdtOpcaoFGTS) = False Then
                sSQL = sSQL & "dtOpcaoFGTS = NULL,"
            Else
                sSQL = sSQL & "dtOpcaoFGTS = @" & mdtOpcaoFGTS & ","
            End If
            sSQL = sSQL & "motivoContratacaoTemp = %" & mmotivoContratacaoTemp & ","
            sSQL = sSQL & "tpInscrAlocTemp = %" & mtpInscrAlocTemp & ","
            sSQL = sSQL & "nrInscrAlocTemp =$[" & mnrInscrAlocTemp & "],"
            sSQL = sSQL & "cpfTrabSubstituidoTemp =$[" & mcpfTrabSubstituidoTemp & "],"
            sSQL = sSQL & "matricTrabSubstituidoTemp =$[" & mmatricTrabSubstituidoTemp & "],"
            sSQL = sSQL & "indProvimEstat = %" & mindProvimEstat & ","
            sSQL = sSQL & "tpProvEstat = %" & mtpProvEstat & ","
            If IsDate6(mdtNomeacaoEstat) = False Then
                sSQL = sSQL & "dtNomeacaoEstat = NULL,"
            Else
                sSQL = sSQL & "dtNomeacaoEstat = @" & mdtNomeacaoEstat & ","
            End If
            If IsDate6(mdtPosseEstat) = False Then
                sSQL = sSQL & "dtPosseEstat = NULL,"
            Else
                sSQL = sSQL & "dtPosseEstat = @" & mdtPosseEstat & ","
            End If
            If IsDate6(mdtExercicioEstat) = False Then
                sSQL = sSQL & "dtExercicioEstat = NULL,"
            Else
                sSQL = sSQL & "dtExercicioEstat = @" & mdtExercicioEstat & ","
            End If
            sSQL = sSQL & "codCargo =$[" & mcodCargo & "],"
            sSQL = sSQL & "codFuncao =$[" & mcodFuncao & "],"
            sSQL = sSQL & "codCateg =$[" & mcodCateg & "],"
            sSQL = sSQL & "vlrSalFixo = #" & mvlrSalFixo & ","
            sSQL = sSQL & "unidSalFixo = %" & munidSalFixo & ","
            sSQL = sSQL & "descSalVariavel =$[" & mdescSalVariavel & "],"
            sSQL = sSQL & "tpContrato = %" & mtpContrato & ","
            If IsDate6(mdtTermino) = False Then
                ' The last assignment of the first UPDATE has no trailing comma because the WHERE
                ' clause is appended next. Adding a column after it means moving the comma.
                sSQL = sSQL & "dtTermino = NULL"
            Else
                ' Like the NULL branch, this one ends without a comma. Appending "" adds nothing,
                ' so the text ends right after the date value and " WHERE " follows it.
                sSQL = sSQL & "dtTermino = @" & mdtTermino & ""
            End If

            ' The five key fields pick out the row and appear only in WHERE, never in SET, so an
            ' update cannot move a record to a different key. The second UPDATE must use the same
            ' five conditions.
            sSQL = sSQL & " WHERE "
            ' The key date is appended after @ exactly as held, with no RTrim or IsDate6 test,
            ' unlike the dates in the SET list. Each condition starts with a space and is joined
            ' by AND, so the words stay apart in the generated text.
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            ' NroFilial takes % in the WHERE clause just as in the INSERT, and has no closing
            ' bracket after the value. Example: mNroFilial 3 gives " AND NroFilial = %3", and the
            ' next condition starts directly after it.
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

            ' The first UPDATE is translated and executed on its own. A translation failure shows
            ' message 1019 with the generated text and leaves the method before the second UPDATE
            ' is built.
            With oSQL
                ' The first half has to be executed here, inside the Else, because sSQL is
                ' overwritten with the second UPDATE right after. Only the second half reaches the
                ' shared execute block after the If.
                If .CR_Traduz(sSQL, False) Then
                    ' Runs the translated text on the ADODB connection. Any error it raises is
                    ' handled by Trata_Erro, so the second UPDATE is only built if this one
                    ' succeeded.
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    ' Neither UPDATE has run yet, so a translation failure of the first half
                    ' leaves the row unchanged. The message text joins CR_MsgErro and the
                    ' generated SQL with a line break.
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With


            ' Assigning with "=" rather than "&" discards the first statement's text, which has
            ' already been executed. From here on sSQL holds only the second half.
            sSQL = "UPDATE ESO_CAD_TRABALHADOR SET "
            ' Example: mtpInscricaoLocTrab 1 gives "tpInscricaoLocTrab = %1,". This is the first
            ' column the first UPDATE did not set, and the INSERT lists it right after dtTermino.
            sSQL = sSQL & "tpInscricaoLocTrab = %" & mtpInscricaoLocTrab & ","
            sSQL = sSQL & "nrInscricaoLocTrab =$[" & mnrInscricaoLocTrab & "],"
            sSQL = sSQL & "tpLogradLocTrabDom =$[" & mtpLogradLocTrabDom & "],"
            sSQL = sSQL & "dscLogradLocTrabDom =$[" & mdscLogradLocTrabDom & "],"
            sSQL = sSQL & "nrLogradLocTrabDom =$[" & mnrLogradLocTrabDom & "],"
            sSQL = sSQL & "complementoLocTrabDom =$[" & mcomplementoLocTrabDom & "],"
            sSQL = sSQL & "bairroLocTrabDom =$[" & mbairroLocTrabDom & "],"
            sSQL = sSQL & "cepLocTrabDom =$[" & mcepLocTrabDom & "],"
            sSQL = sSQL & "codMunicLocTrabDom =$[" & mcodMunicLocTrabDom & "],"
            sSQL = sSQL & "ufLocTrabDom =$[" & mufLocTrabDom & "],"
            sSQL = sSQL & "qtdHorasTF = %" & mqtdHorasTF & ","
            sSQL = sSQL & "tpJornadaTF = %" & mtpJornadaTF & ","
            sSQL = sSQL & "dscTpJornadaTF =$[" & mdscTpJornadaTF & "],"
            sSQL = sSQL & "codJornadaSegTFix =$[" & mcodJornadaSegTFix & "],"
            sSQL = sSQL & "codJornadaTerTFix =$[" & mcodJornadaTerTFix & "],"
            sSQL = sSQL & "codJornadaQuaTFix =$[" & mcodJornadaQuaTFix & "],"
            sSQL = sSQL & "codJornadaQuiTFix =$[" & mcodJornadaQuiTFix & "],"
            sSQL = sSQL & "codJornadaSexTFix =$[" & mcodJornadaSexTFix & "],"
            sSQL = sSQL & "codJornadaSabTFix =$[" & mcodJornadaSabTFix & "],"
            sSQL = sSQL & "codJornadaDomTFix =$[" & mcodJornadaDomTFix & "],"
            sSQL = sSQL & "codJornadaDiaVarTFix =$[" & mcodJornadaDiaVarTFix & "],"
            sSQL = sSQL & "cnpjSindTrabalhador =$[" & mcnpjSindTrabalhador & "],"
            sSQL = sSQL & "nrProcJudAlvJud =$[" & mnrProcJudAlvJud & "],"
            sSQL = sSQL & "cnpjEmpregadorAnterior =$[" & mcnpjEmpregadorAnterior & "],"
            ' Dates in the second half use the same IsDate6 test as the first half. A rejected
            ' value clears the stored date in this half too, even though the first half has
            ' already been written.
            If IsDate6(mdtInicioVinculoEmprAnterior) = False Then
                sSQL = sSQL & "dtInicioVinculoEmprAnterior = NULL,"
            Else
                sSQL = sSQL & "dtInicioVinculoEmprAnterior = @" & mdtInicioVinculoEmprAnterior & ","
            End If
            sSQL = sSQL & "matriculaEmpregadorAnterior =$[" & mmatriculaEmpregadorAnterior & "],"
            sSQL = sSQL & "observacaoEmprAnterior =$[" & mobservacaoEmprAnterior & "],"
            sSQL = sSQL & "codMotAfast =$[" & mCodMotAfast & "],"
            If IsDate6(mdtIniAfast) = False Then
                sSQL = sSQL & "dtIniAfast = NULL,"
            Else
                sSQL = sSQL & "dtIniAfast = @" & mdtIniAfast & ","
            End If
            If IsDate6(mdtDeslig) = False Then
                sSQL = sSQL & "dtDeslig = NULL,"
            Else
                sSQL = sSQL & "dtDeslig = @" & mdtDeslig & ","
            End If
            If IsDate6(mdtAsoAdm) = False Then
                sSQL = sSQL & "dtAsoAdm = NULL,"
            Else
                sSQL = sSQL & "dtAsoAdm = @" & mdtAsoAdm & ","
            End If
            sSQL = sSQL & "nrCrmAso =$[" & mnrCrmAso & "],"
            sSQL = sSQL & "ufCrmAso =$[" & mufCrmAso & "],"
            sSQL = sSQL & "codCategOrigemTSVDS =$[" & mcodCategOrigemTSVDS & "],"
            sSQL = sSQL & "cnpjOrigemTSVDS =$[" & mcnpjOrigemTSVDS & "],"
            If IsDate6(mdtAdmissaoOrigemTSVDS) = False Then
                sSQL = sSQL & "dtAdmissaoOrigemTSVDS = NULL,"
            Else
                sSQL = sSQL & "dtAdmissaoOrigemTSVDS = @" & mdtAdmissaoOrigemTSVDS & ","
            End If
            sSQL = sSQL & "matricOrigemTSVDS =$[" & mmatricOrigemTSVDS & "],"
            sSQL = sSQL & "categOrigemCedente =$[" & mcategOrigemCedente & "],"
            sSQL = sSQL & "cnpjCedente =$[" & mcnpjCedente & "],"
            sSQL = sSQL & "matriculaCedente =$[" & mmatriculaCedente & "],"
            If IsDate6(mdtAdmissaoCedente) = False Then
                sSQL = sSQL & "dtAdmissaoCedente = NULL,"
            Else
                sSQL = sSQL & "dtAdmissaoCedente = @" & mdtAdmissaoCedente & ","
            End If
            sSQL = sSQL & "infoOnusCedente = %" & minfoOnusCedente & ","
            sSQL = sSQL & "natEstagioTSVES =$[" & mnatEstagioTSVES & "],"
            sSQL = sSQL & "nivEstagioTSVES =$[" & mnivEstagioTSVES & "],"
            sSQL = sSQL & "areaAtuacaoTSVES =$[" & mareaAtuacaoTSVES & "],"
            sSQL = sSQL & "nrApoliceTSVES =$[" & mnrApoliceTSVES & "],"
            ' vlrBolsaTSVES keeps the # marker it has on insert and is written with no blank test,
            ' like vlrSalFixo in the first half.
            sSQL = sSQL & "vlrBolsaTSVES = #" & mvlrBolsaTSVES & ","

            If IsDate6(mdtPrevistoTerminoTSVES) = False Then
                sSQL = sSQL & "dtPrevistoTerminoTSVES = NULL,"
            Else
                sSQL = sSQL & "dtPrevistoTerminoTSVES = @" & mdtPrevistoTerminoTSVES & ","
            End If

            sSQL = sSQL & "cnpjInstEnsinoTSVES =$[" & mcnpjInstEnsinoTSVES & "],"
            sSQL = sSQL & "nomeRazaoInstEnsTSVES =$[" & mnomeRazaoInstEnsTSVES & "],"
            sSQL = sSQL & "descLogradouroInstEnsTSVES =$[" & mdescLogradouroInstEnsTSVES & "],"
            sSQL = sSQL & "nrLogradouroInstEnsTSVES =$[" & mnrLogradouroInstEnsTSVES & "],"
            sSQL = sSQL & "bairroInstEnsTSVES =$[" & mbairroInstEnsTSVES & "],"
            sSQL = sSQL & "cepInstEnsTSVES =$[" & mcepInstEnsTSVES & "],"
            sSQL = sSQL & "codMunicipioInstEnsTSVES =$[" & mcodMunicipioInstEnsTSVES & "],"
            sSQL = sSQL & "ufInstEnsTSVES =$[" & mufInstEnsTSVES & "],"
            sSQL = sSQL & "cnpjAgIntTSVES =$[" & mcnpjAgIntTSVES & "],"
            sSQL = sSQL & "nomeRazaoAgIntTSVES =$[" & mnomeRazaoAgIntTSVES & "],"
            sSQL = sSQL & "descLogradouroAgIntTSVES =$[" & mdescLogradouroAgIntTSVES & "],"
            sSQL = sSQL & "nrLogradouroAgIntTSVES =$[" & mnrLogradouroAgIntTSVES & "],"
            sSQL = sSQL & "bairroAgIntTSVES =$[" & mbairroAgIntTSVES & "],"
            sSQL = sSQL & "cepAgIntTSVES =$[" & mcepAgIntTSVES & "],"
            sSQL = sSQL & "codMunicipioAgIntTSVES =$[" & mcodMunicipioAgIntTSVES & "],"
            sSQL = sSQL & "ufAgIntTSVES =$[" & mufAgIntTSVES & "],"
            sSQL = sSQL & "cpfCoordenadorTSVES =$[" & mcpfCoordenadorTSVES & "],"
            sSQL = sSQL & "nomeCoordenadorTSVES =$[" & mnomeCoordenadorTSVES & "],"
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            ' No comma here because the WHERE clause follows. ChaveAlteracao is rewritten on every
            ' update along with the other columns.
            sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            sSQL = sSQL & " WHERE "
            ' These must stay identical to the first UPDATE's conditions. If they drift apart, the
            ' two halves of one save would land on different rows.
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            ' The second statement ends after this condition with no terminator. The shared block
            ' below passes it to CR_Traduz as the last step of the update path.
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        End If

        ' Runs the INSERT, or the second UPDATE on the update path. An error from Execute goes to
        ' Trata_Erro instead of reaching the success line.
        With oSQL
            ' On the insert path this is the only translate-and-execute step of the call. On the
            ' update path it is the second, so anything that stops the save from here on does so
            ' after the first UPDATE has changed the row.
            If .CR_Traduz(sSQL, False) Then
                ' The result of Execute is not inspected. Reaching mRetorno = 0 means the
                ' statement ran without raising an error, not that a row was inserted or changed,
                ' so an UPDATE whose WHERE matches no row still counts as success.
                mCnx.Execute(.CR_SQLGerado)
            Else
                ' On the update path this exit leaves the first half's columns holding their new
                ' values while mRetorno reports 2. On the insert path nothing has been written.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Success is reported only when every statement of this save has executed without raising
        ' an error.
        mRetorno = 0

' Reached through Resume from the handler, which clears the pending error before the method
' returns.
Trata_Sai:

        ' Without this Exit Sub, the success path would fall through into the Trata_Erro lines and
        ' call CR_ExibeErros with no pending error.
        Exit Sub

' Shows the runtime error number and description through oErr. Its return decides between retrying
' the save and giving up.
Trata_Erro:
        ' A return of 4 from CR_ExibeErros jumps back to Trata_Grava. That rebuilds the statements
        ' from the member fields and runs the whole save again, so on the update path the first
        ' UPDATE runs a second time and writes the same values. Any other return marks the save as
        ' failed.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume Trata_Grava
        ' Reached when CR_ExibeErros returns anything other than 4. The method sets no retry
        ' limit: each return of 4 runs the save again from Trata_Grava, so the loop lasts as long
        ' as the error repeats and that answer keeps coming back.
        mRetorno = 2
        ' mRetorno is already 2 at this point, and Trata_Sai holds only Exit Sub. The method
        ' therefore returns with the failure code and runs no further statement.
        Resume Trata_Sai


    End Sub

End Class
#End If
