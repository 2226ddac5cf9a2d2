Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Descriptors
Imports System.Runtime.InteropServices.Marshal
Imports CRLib80.CR

Partial Class o77ESOCadTrabalhador
	Implements IDisposable
	
	''' <summary>
	''' Saves the worker record. pModo 1 asks for an insert, and any other value, including 0 or a
	''' negative number, asks for an update. mRetorno is 0 only after every statement has run. It is
	''' 2 when the key lookup fails, when the mode does not match whether the row exists, or when a
	''' runtime error is not retried.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		' Every runtime error raised after this line jumps to TrataErro. That includes errors from
		' the key checks, the string building, CR_Traduz and Execute, so no step below needs its
		' own error test.
		On Error GoTo TrataErro

		' The retry path through MontaSQL does not clear this variable. Each branch starts by
		' assigning a new statement head rather than appending, so text left from an earlier pass
		' is dropped before rebuilding.
		Dim Sql As String = ""
		
		' wModo is set before the MontaSQL label and never changed after it. A retry therefore
		' takes the same INSERT or UPDATE branch as the first pass.
		Dim wModo As Short
		' wRet receives the answer of each CR_ExibeErros call. Only the call in TrataErro has its
		' answer tested, to decide between a retry and leaving. The answers of the other calls are
		' stored but not used.
		Dim wRet As Short
		
		' mBuscaChave must be True before anything is saved. Otherwise error 1024 is shown and the
		' method leaves without building any statement.
		If Not mBuscaChave Then
			' This is the only call in the method that passes 1 as the last argument; the others
			' pass 0. No mode has been chosen yet, so no statement text exists when this path
			' exits.
			wRet = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The mode comes from pModo and mChaveExiste together. An insert happens only for pModo 1
		' with no existing row, and an update only for another pModo with an existing row. The
		' other two combinations show error 15 or 45 and write nothing.
		If Not mChaveExiste Then
			' An insert is allowed only when the caller asks for mode 1 and mChaveExiste is False,
			' so both conditions must hold before the INSERT branch is reachable.
			If pModo = 1 Then
				wModo = 1
			Else
				' The caller asked for an update, but there is no stored row for the key. Error 45
				' is shown and nothing is built, so an update is never turned into an insert.
				wRet = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				' The caller asked for an insert, but the key already exists. Error 15 is shown
				' and the method leaves, so an existing row is never inserted a second time.
				wRet = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				' For example, pModo 2 with an existing row reaches this line and later runs three
				' UPDATE statements. pModo 1 on the same row stops at error 15 instead. pModo 0
				' with no row stops at error 45.
				wModo = 0
			End If
		End If
		
' This is the retry target for TrataErro. The checks above it are not repeated on retry, so the
' mode chosen on the first pass is kept.
MontaSQL:
		' oSQL holds the translator taken from CR77Lib.oSQL. It is assigned again before each
		' CR_Traduz call and released after each Execute.
		Dim oSQL As CRSql80.CRSql
		' rdo is passed to Execute for each statement in both modes. Its value is never examined
		' afterwards.
		Dim rdo As Object
		
		' wModo is 1 only for the insert path. Any other value takes the UPDATE path.
		If wModo = 1 Then
			' The column list and the VALUES list below are matched by position. A column added,
			' removed or moved here must change in the same place in VALUES. A mismatch either
			' fails or stores values in the wrong columns.
			sql = "INSERT INTO ESO_CAD_TRABALHADOR("
			' DataGeracao, HoraGeracao, CodEmpresa, NroFilial and chvIdentificacao are the five
			' columns that the UPDATE branch later uses in its WHERE clause. The INSERT writes
			' them like any other column.
			sql = sql & "DataGeracao,"
			sql = sql & "HoraGeracao,"
			' CodEmpresa is written as text inside $[ ], while NroFilial on the next line uses %.
			' The WHERE clauses use the same markers for these two, so a change of marker here
			' must also be made in all three WHERE blocks.
			sql = sql & "CodEmpresa,"
			sql = sql & "NroFilial,"
			sql = sql & "cpfTrab,"
			sql = sql & "nisTrab,"
			sql = sql & "CodPessoa,"
			' chvIdentificacao is the fifth key column. It comes after cpfTrab, nisTrab and
			' CodPessoa, so the key columns are not contiguous in this list, and their VALUES
			' entries follow the same positions.
			sql = sql & "chvIdentificacao,"
			sql = sql & "matricula,"
			' VB names are not case-sensitive. SQL, sql and the declared Sql are one variable, so
			' these lines keep appending like the others.
			SQL = sql & "ESTipoCategoria,"
			SQL = sql & "ESTipoVinculo,"
			SQL = sql & "DtInicioIntervGeracao,"
			SQL = sql & "DtFinalIntervGeracao,"
			SQL = sql & "DtGeracao,"
			SQL = sql & "IndExportacao,"
			SQL = sql & "Exportado,"
			SQL = sql & "Evento,"

			sql = sql & "versao,"
			sql = sql & "idEvento,"
			sql = sql & "indRetificacao,"
			sql = sql & "nrRecibo,"
			sql = sql & "tpAmb,"
			sql = sql & "procEmi,"
			sql = sql & "verProc,"
			sql = sql & "tpInscricao,"
			sql = sql & "nrInscricao,"
			sql = sql & "nomeTrab,"
			' dtAlteracao and dtEf are both date columns. In VALUES each gets its own IsDate6
			' test, so one can be stored as NULL while the other holds a date.
			sql = sql & "dtAlteracao,"
			sql = sql & "dtEf,"
			sql = sql & "dscAlt,"
			sql = sql & "sexo,"
			sql = sql & "racaCor,"
			sql = sql & "estadoCivil,"
			sql = sql & "grauInstrucao,"
			sql = sql & "dtNascto,"
			sql = sql & "codMunicipioNascto,"
			sql = sql & "ufNascto,"
			sql = sql & "paisNascto,"
			sql = sql & "paisNacionalidade,"
			sql = sql & "nomeMae,"
			sql = sql & "nomePai,"
			sql = sql & "nrCtps,"
			sql = sql & "serieCtps,"
			sql = sql & "ufCtps,"
			sql = sql & "nrRIC,"
			sql = sql & "orgaoEmissorRIC,"
			sql = sql & "dtExpedicaoRIC,"
			sql = sql & "nrRG,"
			sql = sql & "orgaoEmissorRG,"
			sql = sql & "dtExpedicaoRG,"
			sql = sql & "nrRNE,"
			sql = sql & "orgaoEmissorRNE,"
			sql = sql & "dtExpedicaoRNE,"
			sql = sql & "nrOC,"
			sql = sql & "orgaoEmissorOC,"
			sql = sql & "dtExpedicaoOC,"
			sql = sql & "dtValidadeOC,"
			sql = sql & "nrCNH,"
			sql = sql & "dtExpedicaoCNH,"
			sql = sql & "ufCNH,"
			sql = sql & "dtValidadeCNH,"
			sql = sql & "dtPriHab,"
			sql = sql & "categoriaCNH,"
			sql = sql & "tpLogradouroEndBR,"
			sql = sql & "descLogradouroEndBR,"
			sql = sql & "nrLogradouroEndBR,"
			sql = sql & "complementoEndBR,"
			sql = sql & "bairroEndBR,"
			sql = sql & "cepEndBR,"
			sql = sql & "codMunicipioEndBR,"
			sql = sql & "ufEndBR,"
			sql = sql & "paisResidenciaEndExt,"
			sql = sql & "descLogradouroEndExt,"
			sql = sql & "nrLogradouroEndExt,"
			sql = sql & "complementoEndExt,"
			sql = sql & "bairroEndExt,"
			sql = sql & "nomeCidadeEndExt,"
			sql = sql & "codPostalEndExt,"
			sql = sql & "dtChegadaEstrang,"
			sql = sql & "classTrabEstrang,"
			sql = sql & "casadoBrEstrang,"
			sql = sql & "filhosBrEstrang,"
			' The InfoDefic columns from defMotoraInfoDefic to ObservacaoInfoDefic all receive
			' text through $[ ], both in the VALUES list and in the first UPDATE.
			sql = sql & "defMotoraInfoDefic,"
			sql = sql & "defVisualInfoDefic,"
			sql = sql & "defAuditivaInfoDefic,"
			sql = sql & "defMentalInfoDefic,"
			sql = sql & "defIntelectualInfoDefic,"
			sql = sql & "reabilitacaoInfoDefic,"
			sql = sql & "ObservacaoInfoDefic,"
			sql = sql & "trabAposentado,"
			sql = sql & "fonePrincipalContato,"
			sql = sql & "foneAlternativoContato,"
			sql = sql & "emaiPrincipalContato,"
			sql = sql & "emaiAlternativoContato,"
			sql = sql & "tpRegimeTrab,"
			sql = sql & "tpRegimePrev,"
			sql = sql & "nrRecINfPrelim,"
			sql = sql & "cadIni,"
			sql = sql & "mtvAlter,"
			sql = sql & "dtAdmissao,"
			sql = sql & "tpAdmissao,"
			sql = sql & "indAdmissao,"
			sql = sql & "indPrimeiroEmprego,"
			sql = sql & "tpRegimeJor,"
			sql = sql & "natAtividade,"
			sql = sql & "mesDataBase,"
			sql = sql & "cnpjSindCategProf,"
			sql = sql & "optanteFGTS,"
			sql = sql & "dtOpcaoFGTS,"
			sql = sql & "hipLeg,"
			sql = sql & "tpInscrAlocTemp,"
			sql = sql & "nrInscrAlocTemp,"
			sql = sql & "cpfTrabSubstituidoTemp,"
			sql = sql & "matricTrabSubstituidoTemp,"
			sql = sql & "indProvimEstat,"
			sql = sql & "tpProvEstat,"
			sql = sql & "dtNomeacaoEstat,"
			sql = sql & "dtPosseEstat,"
			sql = sql & "dtExercicioEstat,"
			sql = sql & "codCargo,"
			sql = sql & "codFuncao,"
			sql = sql & "codCateg,"
			' vlrSalFixo is the first of the three columns written with the # marker. Its VALUES
			' entry and its SET item in the first UPDATE must both keep #.
			sql = sql & "vlrSalFixo,"
			sql = sql & "unidSalFixo,"
			sql = sql & "descSalVariavel,"
			sql = sql & "tpContrato,"
			sql = sql & "dtTermino,"
			sql = sql & "clauAsseg,"
			' The obsContrTrab columns run from 0 to 20, which is 21 columns. Each is filled from
			' its own member, mobsContrTrab0 through mobsContrTrab20, and none is split from a
			' longer text the way justContr is.
			sql = sql & "obsContrTrab0,"
			sql = sql & "obsContrTrab1,"
			sql = sql & "obsContrTrab2,"
			sql = sql & "obsContrTrab3,"
			sql = sql & "obsContrTrab4,"
			sql = sql & "obsContrTrab5,"
			sql = sql & "obsContrTrab6,"
			sql = sql & "obsContrTrab7,"
			sql = sql & "obsContrTrab8,"
			sql = sql & "obsContrTrab9,"
			sql = sql & "obsContrTrab10,"
			sql = sql & "obsContrTrab11,"
			sql = sql & "obsContrTrab12,"
			sql = sql & "obsContrTrab13,"
			sql = sql & "obsContrTrab14,"
			sql = sql & "obsContrTrab15,"
			sql = sql & "obsContrTrab16,"
			sql = sql & "obsContrTrab17,"
			sql = sql & "obsContrTrab18,"
			sql = sql & "obsContrTrab19,"
			sql = sql & "obsContrTrab20,"
			sql = sql & "tpInscricaoLocTrab,"
			sql = sql & "nrInscricaoLocTrab,"
			sql = sql & "tpLogradLocTrabDom,"
			sql = sql & "dscLogradLocTrabDom,"
			sql = sql & "nrLogradLocTrabDom,"
			sql = sql & "complementoLocTrabDom,"
			sql = sql & "bairroLocTrabDom,"
			sql = sql & "cepLocTrabDom,"
			sql = sql & "codMunicLocTrabDom,"
			sql = sql & "ufLocTrabDom,"
			sql = sql & "cpfSubstituidoDom,"
			sql = sql & "matricAntDom,"
			sql = sql & "dtTransfDom,"
			' qtdHorasTF is the second # column. In update mode it is set by the third UPDATE, not
			' the first.
			sql = sql & "qtdHorasTF,"
			sql = sql & "tpJornadaTF,"
			sql = sql & "dscTpJornadaTF,"
			sql = sql & "codJornadaSegTFix,"
			sql = sql & "codJornadaTerTFix,"
			sql = sql & "codJornadaQuaTFix,"
			sql = sql & "codJornadaQuiTFix,"
			sql = sql & "codJornadaSexTFix,"
			sql = sql & "codJornadaSabTFix,"
			sql = sql & "codJornadaDomTFix,"
			sql = sql & "codJornadaDiaVarTFix,"
			sql = sql & "cnpjSindTrabalhador,"
			sql = sql & "nrProcJudAlvJud,"
			sql = sql & "cnpjEmpregadorAnterior,"
			sql = sql & "dtInicioVinculoEmprAnterior,"
			sql = sql & "matriculaEmpregadorAnterior,"
			sql = sql & "observacaoEmprAnterior,"
			sql = sql & "codMotAfast,"
			sql = sql & "dtIniAfast,"
			sql = sql & "dtDeslig,"
			sql = sql & "codCategOrigemTSVDS,"
			sql = sql & "cnpjOrigemTSVDS,"
			sql = sql & "dtAdmissaoOrigemTSVDS,"
			sql = sql & "matricOrigemTSVDS,"
			sql = sql & "categOrigemCedente,"
			sql = sql & "cnpjCedente,"
			sql = sql & "matriculaCedente,"
			sql = sql & "dtAdmissaoCedente,"
			sql = sql & "infoOnusCedente,"
			sql = sql & "tpregTrabCedente,"
			sql = sql & "tpregPrevCedente,"
			sql = sql & "natEstagioTSVES,"
			sql = sql & "nivEstagioTSVES,"
			sql = sql & "areaAtuacaoTSVES,"
			sql = sql & "nrApoliceTSVES,"
			' vlrBolsaTSVES is the third # column. It is also set only by the third UPDATE in
			' update mode.
			sql = sql & "vlrBolsaTSVES,"
			sql = sql & "dtPrevistoTerminoTSVES,"
			sql = sql & "cnpjInstEnsinoTSVES,"
			sql = sql & "nomeRazaoInstEnsTSVES,"
			sql = sql & "descLogradouroInstEnsTSVES,"
			sql = sql & "nrLogradouroInstEnsTSVES,"
			sql = sql & "bairroInstEnsTSVES,"
			sql = sql & "cepInstEnsTSVES,"
			sql = sql & "codMunicipioInstEnsTSVES,"
			sql = sql & "ufInstEnsTSVES,"
			sql = sql & "cnpjAgIntTSVES,"
			sql = sql & "nomeRazaoAgIntTSVES,"
			sql = sql & "descLogradouroAgIntTSVES,"
			sql = sql & "nrLogradouroAgIntTSVES,"
			sql = sql & "bairroAgIntTSVES,"
			sql = sql & "cepAgIntTSVES,"
			sql = sql & "codMunicipioAgIntTSVES,"
			sql = sql & "ufAgIntTSVES,"
			sql = sql & "cpfCoordenadorTSVES,"
			sql = sql & "nomeCoordenadorTSVES,"
			sql = sql & "nomeSoc,"
			sql = sql & "infoCota,"
			' The four justContr columns do not have four members behind them. All four are cut
			' from the single member mjustContr in VALUES and in the second UPDATE.
			sql = sql & "justContr1,"
			sql = sql & "justContr2,"
			sql = sql & "justContr3,"
			sql = sql & "justContr4,"
			sql = sql & "nrInscrTomaServ,"
			sql = sql & "nrInscrAprend,"
			sql = sql & "nrProcJud,"
			sql = sql & "codCarreira,"
			sql = sql & "tpInclContr,"
			sql = sql & "tpInscrTomaServ,"
			sql = sql & "tpInscrAprend,"
			sql = sql & "tpPlanRP,"
			sql = sql & "dtIngrCarr,"
			sql = sql & "tmpParc,"
			sql = sql & "indTetoRGPS,"
			sql = sql & "indAbonoPerm,"
			sql = sql & "indParcRemun,"
			sql = sql & "indRemunCargo,"
			sql = sql & "dtIngSvPub,"
			sql = sql & "dtIniAbono,"
			sql = sql & "dtIniParc,"
			sql = sql & "dtIngrCargo,"
			sql = sql & "dtIniCessao,"
			sql = sql & "objDet,"
			sql = sql & "tpInscAnt,"
			sql = sql & "cpfAntMD,"
			sql = sql & "matricAntMD,"
			sql = sql & "dtAltCPFMD,"
			sql = sql & "observacaoMD,"
			' nrReciboRetorno and ChaveAlteracao are the last two columns of the INSERT. In update
			' mode they close the third UPDATE in the same order.
			sql = sql & "nrReciboRetorno,"
			' This is the last column, so it closes the column list with a parenthesis instead of
			' a comma.
			sql = sql & "ChaveAlteracao)"
			' The values are listed in exactly the order of the column list above. Text values go
			' inside $[ ], integer codes follow %, three amounts follow #, and dates follow @.
			' CR_Traduz turns these markers into the syntax of the target database.
			sql = sql & " VALUES ("
			' Every date follows the same rule. A value that IsDate6 rejects is written as the
			' literal NULL instead of an @ date, so empty or invalid dates are stored as NULL.
			If Not IsDate6(mDataGeracao) Then
				sql = sql & "NULL,"
			Else
				' The member is concatenated exactly as stored after the @ marker, with no
				' formatting here. Its text form must therefore be one that CR_Traduz accepts as a
				' date.
				sql = sql & "@" & mDataGeracao & ","
			End If
			' HoraGeracao is stored as text. Its value is placed between $[ and ] unchanged, and
			' any conversion is left to CR_Traduz. The same marker is used for it in each WHERE
			' clause.
			sql = sql & "$[" & mHoraGeracao & "],"
			sql = sql & "$[" & mCodEmpresa & "],"
			' Numeric members are turned into text with CStr and placed after %. No quoting is
			' added, so the translator sees a bare number, for example %3 for a member holding 3.
			sql = sql & "%" & CStr(mNroFilial) & ","
			sql = sql & "$[" & mcpfTrab & "],"
			sql = sql & "$[" & mnisTrab & "],"
			sql = sql & "%" & CStr(mCodPessoa) & ","
			sql = sql & "$[" & mChvIdentificacao & "],"
			sql = sql & "$[" & mmatricula & "],"
			sql = sql & "%" & CStr(mESTipoCategoria) & ","
			sql = sql & "%" & CStr(mESTipoVinculo) & ","
			' The two interval dates and DtGeracao are tested one by one. For example, a valid
			' start date with an empty end date produces an @ value followed by NULL in the
			' statement text.
			If Not IsDate6(mDtInicioIntervGeracao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mDtInicioIntervGeracao & ","
			End If
			If Not IsDate6(mDtFinalIntervGeracao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mDtFinalIntervGeracao & ","
			End If
			If Not IsDate6(mDtGeracao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mDtGeracao & ","
			End If
			sql = sql & "$[" & mIndExportacao & "],"
			sql = sql & "$[" & mExportado & "],"
			sql = sql & "$[" & mEvento & "],"

			sql = sql & "$[" & mversao & "],"
			sql = sql & "$[" & midEvento & "],"
			' indRetificacao, tpAmb, procEmi and tpInscricao are written as % numbers, while the
			' values around them are $[ ] text. Each marker must match the one used in the first
			' UPDATE.
			sql = sql & "%" & CStr(mindRetificacao) & ","
			sql = sql & "$[" & mnrRecibo & "],"
			sql = sql & "%" & CStr(mtpAmb) & ","
			sql = sql & "%" & CStr(mprocEmi) & ","
			sql = sql & "$[" & mverProc & "],"
			sql = sql & "%" & CStr(mtpInscricao) & ","
			sql = sql & "$[" & mnrInscricao & "],"
			sql = sql & "$[" & mnomeTrab & "],"
			If Not IsDate6(mdtAlteracao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtAlteracao & ","
			End If
			If Not IsDate6(mdtEf) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtEf & ","
			End If
			sql = sql & "$[" & mdscAlt & "],"
			sql = sql & "$[" & msexo & "],"
			' racaCor, estadoCivil and grauInstrucao are three consecutive % values. The dtNascto
			' date that follows them gets its own IsDate6 test.
			sql = sql & "%" & CStr(mracaCor) & ","
			sql = sql & "%" & CStr(mestadoCivil) & ","
			sql = sql & "%" & CStr(mgrauInstrucao) & ","
			If Not IsDate6(mdtNascto) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtNascto & ","
			End If
			sql = sql & "$[" & mcodMunicipioNascto & "],"
			sql = sql & "$[" & mufNascto & "],"
			sql = sql & "$[" & mpaisNascto & "],"
			sql = sql & "$[" & mpaisNacionalidade & "],"
			sql = sql & "$[" & mnomeMae & "],"
			sql = sql & "$[" & mnomePai & "],"
			sql = sql & "$[" & mnrCtps & "],"
			sql = sql & "$[" & mserieCtps & "],"
			sql = sql & "$[" & mufCtps & "],"
			sql = sql & "$[" & mnrRIC & "],"
			sql = sql & "$[" & morgaoEmissorRIC & "],"
			If Not IsDate6(mdtExpedicaoRIC) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExpedicaoRIC & ","
			End If
			sql = sql & "$[" & mnrRG & "],"
			sql = sql & "$[" & morgaoEmissorRG & "],"
			If Not IsDate6(mdtExpedicaoRG) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExpedicaoRG & ","
			End If
			sql = sql & "$[" & mnrRNE & "],"
			sql = sql & "$[" & morgaoEmissorRNE & "],"
			If Not IsDate6(mdtExpedicaoRNE) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExpedicaoRNE & ","
			End If
			sql = sql & "$[" & mnrOC & "],"
			sql = sql & "$[" & morgaoEmissorOC & "],"
			' The OC block has two dates in a row: expedition and validity. Each is tested
			' separately, so either one can become NULL on its own.
			If Not IsDate6(mdtExpedicaoOC) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExpedicaoOC & ","
			End If
			If Not IsDate6(mdtValidadeOC) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtValidadeOC & ","
			End If
			sql = sql & "$[" & mnrCNH & "],"
			' The CNH block mixes text and three date columns, nrCNH, dtExpedicaoCNH, ufCNH,
			' dtValidadeCNH and dtPriHab. The VALUES entries alternate in the same order as the
			' columns.
			If Not IsDate6(mdtExpedicaoCNH) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExpedicaoCNH & ","
			End If
			sql = sql & "$[" & mufCNH & "],"
			If Not IsDate6(mdtValidadeCNH) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtValidadeCNH & ","
			End If
			If Not IsDate6(mdtPriHab) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtPriHab & ","
			End If
			sql = sql & "$[" & mcategoriaCNH & "],"
			sql = sql & "$[" & mtpLogradouroEndBR & "],"
			sql = sql & "$[" & mdescLogradouroEndBR & "],"
			sql = sql & "$[" & mnrLogradouroEndBR & "],"
			sql = sql & "$[" & mcomplementoEndBR & "],"
			sql = sql & "$[" & mbairroEndBR & "],"
			sql = sql & "$[" & mcepEndBR & "],"
			sql = sql & "$[" & mcodMunicipioEndBR & "],"
			sql = sql & "$[" & mufEndBR & "],"
			sql = sql & "$[" & mpaisResidenciaEndExt & "],"
			sql = sql & "$[" & mdescLogradouroEndExt & "],"
			sql = sql & "$[" & mnrLogradouroEndExt & "],"
			sql = sql & "$[" & mcomplementoEndExt & "],"
			sql = sql & "$[" & mbairroEndExt & "],"
			sql = sql & "$[" & mnomeCidadeEndExt & "],"
			sql = sql & "$[" & mcodPostalEndExt & "],"
			If Not IsDate6(mdtChegadaEstrang) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtChegadaEstrang & ","
			End If
			' classTrabEstrang is the only % value in this group. The text value for
			' casadoBrEstrang follows it.
			sql = sql & "%" & CStr(mclassTrabEstrang) & ","
			sql = sql & "$[" & mcasadoBrEstrang & "],"
			
			sql = sql & "$[" & mfilhosBrEstrang & "],"
			sql = sql & "$[" & mdefMotoraInfoDefic & "],"
			sql = sql & "$[" & mdefVisualInfoDefic & "],"
			sql = sql & "$[" & mdefAuditivaInfoDefic & "],"
			sql = sql & "$[" & mdefMentalInfoDefic & "],"
			sql = sql & "$[" & mdefIntelectualInfoDefic & "],"
			sql = sql & "$[" & mreabilitacaoInfoDefic & "],"
			sql = sql & "$[" & mObservacaoInfoDefic & "],"

			sql = sql & "$[" & mtrabAposentado & "],"
			sql = sql & "$[" & mfonePrincipalContato & "],"
			sql = sql & "$[" & mfoneAlternativoContato & "],"
			sql = sql & "$[" & memaiPrincipalContato & "],"
			sql = sql & "$[" & memaiAlternativoContato & "],"
			' tpRegimeTrab and tpRegimePrev are % numbers, and the next two entries are text. The
			' % entry for mtvAlter comes right after them.
			sql = sql & "%" & CStr(mtpRegimeTrab) & ","
			sql = sql & "%" & CStr(mtpRegimePrev) & ","
			sql = sql & "$[" & mnrRecINfPrelim & "],"
			sql = sql & "$[" & mcadIni & "],"
			sql = sql & "%" & CStr(mmtvAlter) & ","
			If Not IsDate6(mdtAdmissao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtAdmissao & ","
			End If
			sql = sql & "%" & CStr(mtpAdmissao) & ","
			sql = sql & "%" & CStr(mindAdmissao) & ","
			' indPrimeiroEmprego is text. The five values around it, tpAdmissao, indAdmissao,
			' tpRegimeJor, natAtividade and mesDataBase, are % numbers.
			sql = sql & "$[" & mindPrimeiroEmprego & "],"
			sql = sql & "%" & CStr(mtpRegimeJor) & ","
			sql = sql & "%" & CStr(mnatAtividade) & ","
			' The member spelled mmesdataBase is the source of the mesDataBase column. Visual
			' Basic ignores letter case, so the spelling difference does not matter.
			sql = sql & "%" & CStr(mmesdataBase) & ","
			sql = sql & "$[" & mcnpjSindCategProf & "],"
			' optanteFGTS is numeric, while its companion date dtOpcaoFGTS is tested with IsDate6
			' on the next lines.
			sql = sql & "%" & CStr(moptanteFGTS) & ","
			If Not IsDate6(mdtOpcaoFGTS) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtOpcaoFGTS & ","
			End If
			sql = sql & "%" & CStr(mhipLeg) & ","
			sql = sql & "%" & CStr(mtpInscrAlocTemp) & ","
			sql = sql & "$[" & mnrInscrAlocTemp & "],"
			sql = sql & "$[" & mcpfTrabSubstituidoTemp & "],"
			sql = sql & "$[" & mmatricTrabSubstituidoTemp & "],"
			' indProvimEstat and tpProvEstat are % numbers. The three dates after them, nomeacao,
			' posse and exercicio, each get their own NULL test.
			sql = sql & "%" & CStr(mindProvimEstat) & ","
			sql = sql & "%" & CStr(mtpProvEstat) & ","
			If Not IsDate6(mdtNomeacaoEstat) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtNomeacaoEstat & ","
			End If
			If Not IsDate6(mdtPosseEstat) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtPosseEstat & ","
			End If
			If Not IsDate6(mdtExercicioEstat) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtExercicioEstat & ","
			End If
			' codCargo, codFuncao and codCateg are stored as text with $[ ], unlike most other
			' code columns here, which use %.
			sql = sql & "$[" & mCodCargo & "],"
			sql = sql & "$[" & mcodFuncao & "],"
			sql = sql & "$[" & mcodCateg & "],"
			' Only vlrSalFixo, qtdHorasTF and vlrBolsaTSVES use the # marker. Other numeric values
			' use %. Each column must keep the same marker in the INSERT and in its UPDATE.
			sql = sql & "#" & CStr(mvlrSalFixo) & ","
			' unidSalFixo uses % even though the amount before it uses #. The two markers must
			' stay this way in the INSERT and in the first UPDATE.
			sql = sql & "%" & CStr(munidSalFixo) & ","
			sql = sql & "$[" & mdescSalVariavel & "],"
			sql = sql & "%" & CStr(mtpContrato) & ","
			If Not IsDate6(mdtTermino) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtTermino & ","
			End If
			sql = sql & "$[" & mclauAsseg & "],"
			sql = sql & "$[" & mobsContrTrab0 & "],"
			sql = sql & "$[" & mobsContrTrab1 & "],"
			sql = sql & "$[" & mobsContrTrab2 & "],"
			sql = sql & "$[" & mobsContrTrab3 & "],"
			sql = sql & "$[" & mobsContrTrab4 & "],"
			sql = sql & "$[" & mobsContrTrab5 & "],"
			sql = sql & "$[" & mobsContrTrab6 & "],"
			sql = sql & "$[" & mobsContrTrab7 & "],"
			sql = sql & "$[" & mobsContrTrab8 & "],"
			sql = sql & "$[" & mobsContrTrab9 & "],"
			sql = sql & "$[" & mobsContrTrab10 & "],"
			sql = sql & "$[" & mobsContrTrab11 & "],"
			sql = sql & "$[" & mobsContrTrab12 & "],"
			sql = sql & "$[" & mobsContrTrab13 & "],"
			sql = sql & "$[" & mobsContrTrab14 & "],"
			sql = sql & "$[" & mobsContrTrab15 & "],"
			sql = sql & "$[" & mobsContrTrab16 & "],"
			sql = sql & "$[" & mobsContrTrab17 & "],"
			sql = sql & "$[" & mobsContrTrab18 & "],"
			sql = sql & "$[" & mobsContrTrab19 & "],"
			sql = sql & "$[" & mobsContrTrab20 & "],"
			' tpInscricaoLocTrab is numeric and starts the place-of-work group. In update mode
			' this group belongs to the third UPDATE.
			sql = sql & "%" & CStr(mtpInscricaoLocTrab) & ","
			sql = sql & "$[" & mnrInscricaoLocTrab & "],"
			sql = sql & "$[" & mtpLogradLocTrabDom & "],"
			sql = sql & "$[" & mdscLogradLocTrabDom & "],"
			sql = sql & "$[" & mnrLogradLocTrabDom & "],"
			sql = sql & "$[" & mcomplementoLocTrabDom & "],"
			sql = sql & "$[" & mbairroLocTrabDom & "],"
			sql = sql & "$[" & mcepLocTrabDom & "],"
			sql = sql & "$[" & mcodMunicLocTrabDom & "],"
			sql = sql & "$[" & mufLocTrabDom & "],"
			sql = sql & "$[" & mcpfSubstituidoDom & "],"
			sql = sql & "$[" & mmatricAntDom & "],"
			If Not IsDate6(dtTransfDom) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtTransfDom & ","
			End If
			sql = sql & "#" & CStr(mqtdHorasTF) & ","
			' tpJornadaTF is % and is followed by eight text codes, codJornadaSegTFix through
			' codJornadaDiaVarTFix, in the same order as in the column list.
			sql = sql & "%" & CStr(mtpJornadaTF) & ","
			sql = sql & "$[" & mdscTpJornadaTF & "],"
			sql = sql & "$[" & mcodJornadaSegTFix & "],"
			sql = sql & "$[" & mcodJornadaTerTFix & "],"
			sql = sql & "$[" & mcodJornadaQuaTFix & "],"
			sql = sql & "$[" & mcodJornadaQuiTFix & "],"
			sql = sql & "$[" & mcodJornadaSexTFix & "],"
			sql = sql & "$[" & mcodJornadaSabTFix & "],"
			sql = sql & "$[" & mcodJornadaDomTFix & "],"
			sql = sql & "$[" & mcodJornadaDiaVarTFix & "],"
			sql = sql & "$[" & mcnpjSindTrabalhador & "],"
			sql = sql & "$[" & mnrProcJudAlvJud & "],"
			sql = sql & "$[" & mcnpjEmpregadorAnterior & "],"
			If Not IsDate6(mdtInicioVinculoEmprAnterior) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtInicioVinculoEmprAnterior & ","
			End If
			sql = sql & "$[" & mmatriculaEmpregadorAnterior & "],"
			sql = sql & "$[" & mobservacaoEmprAnterior & "],"
			' codMotAfast is written as text from mCodMotAfast. The dates dtIniAfast and dtDeslig
			' that follow it are tested separately.
			sql = sql & "$[" & mCodMotAfast & "],"
			If Not IsDate6(mdtIniAfast) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIniAfast & ","
			End If
			If Not IsDate6(mdtDeslig) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtDeslig & ","
			End If
			sql = sql & "$[" & mcodCategOrigemTSVDS & "],"
			sql = sql & "$[" & mcnpjOrigemTSVDS & "],"
			If Not IsDate6(mdtAdmissaoOrigemTSVDS) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtAdmissaoOrigemTSVDS & ","
			End If
			sql = sql & "$[" & mmatricOrigemTSVDS & "],"
			sql = sql & "$[" & mcategOrigemCedente & "],"
			sql = sql & "$[" & mcnpjCedente & "],"
			sql = sql & "$[" & mmatriculaCedente & "],"
			If Not IsDate6(mdtAdmissaoCedente) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtAdmissaoCedente & ","
			End If
			' infoOnusCedente and the two regime codes after it are % numbers. In update mode all
			' three are set by the third UPDATE.
			sql = sql & "%" & CStr(minfoOnusCedente) & ","
			sql = sql & "%" & CStr(mtpRegTrabCedente) & ","
			sql = sql & "%" & CStr(mtpRegPrevCedente) & ","
			sql = sql & "$[" & mnatEstagioTSVES & "],"
			sql = sql & "$[" & mnivEstagioTSVES & "],"
			sql = sql & "$[" & mareaAtuacaoTSVES & "],"
			sql = sql & "$[" & mnrApoliceTSVES & "],"
			sql = sql & "#" & CStr(mvlrBolsaTSVES) & ","
			If Not IsDate6(mdtPrevistoTerminoTSVES) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtPrevistoTerminoTSVES & ","
			End If
			sql = sql & "$[" & mcnpjInstEnsinoTSVES & "],"
			sql = sql & "$[" & mnomeRazaoInstEnsTSVES & "],"
			sql = sql & "$[" & mdescLogradouroInstEnsTSVES & "],"
			sql = sql & "$[" & mnrLogradouroInstEnsTSVES & "],"
			sql = sql & "$[" & mbairroInstEnsTSVES & "],"
			sql = sql & "$[" & mcepInstEnsTSVES & "],"
			sql = sql & "$[" & mcodMunicipioInstEnsTSVES & "],"
			sql = sql & "$[" & mufInstEnsTSVES & "],"
			sql = sql & "$[" & mcnpjAgIntTSVES & "],"
			sql = sql & "$[" & mnomeRazaoAgIntTSVES & "],"
			sql = sql & "$[" & mdescLogradouroAgIntTSVES & "],"
			sql = sql & "$[" & mnrLogradouroAgIntTSVES & "],"
			sql = sql & "$[" & mbairroAgIntTSVES & "],"
			sql = sql & "$[" & mcepAgIntTSVES & "],"
			sql = sql & "$[" & mcodMunicipioAgIntTSVES & "],"
			sql = sql & "$[" & mufAgIntTSVES & "],"
			sql = sql & "$[" & mcpfCoordenadorTSVES & "],"
			sql = sql & "$[" & mnomeCoordenadorTSVES & "],"
			' The nomeSoc column is filled from the member mnmSoc, whose name differs from the
			' column. The second UPDATE reads the same member.
			sql = sql & "$[" & mnmSoc & "],"
			sql = sql & "$[" & minfoCota & "],"
			' justContr is spread over four columns of at most 250, 250, 250 and 249 characters.
			' That means characters 1–250, 251–500, 501–750 and 751–999. For example, 600
			' characters fill the first two columns with 250 each, the third with 100, and the
			' fourth with an empty string. Characters past 999 are not written. The same split
			' appears in the second UPDATE.
			sql = sql & "$[" & Left(mjustContr, 250) & "],"
			sql = sql & "$[" & Mid(mjustContr, 251,250) & "],"
			sql = sql & "$[" & Mid(mjustContr, 501,250) & "],"
			sql = sql & "$[" & Mid(mjustContr, 751,249) & "],"
			sql = sql & "$[" & mnrInscrTomaServ & "],"
			sql = sql & "$[" & mnrInscrAprend & "],"
			sql = sql & "$[" & mnrProcJud & "],"
			sql = sql & "$[" & mcodCarreira & "],"
			' tpInclContr, tpInscrTomaServ, tpInscrAprend and tpPlanRP are four consecutive %
			' numbers. In update mode they belong to the second UPDATE.
			sql = sql & "%" & CStr(mtpInclContr) & ","
			sql = sql & "%" & CStr(mtpInscrTomaServ) & ","
			sql = sql & "%" & CStr(mtpInscrAprend) & ","
			sql = sql & "%" & CStr(mtpPlanRP) & ","
			If Not IsDate6(mdtIngrCarr) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIngrCarr & ","
			End If
			' tmpParc and the four ind columns after it are text. In update mode, however, tmpParc
			' ends the second UPDATE while the four ind columns are in the first.
			sql = sql & "$[" & mtmpParc & "],"
			sql = sql & "$[" & mindTetoRGPS & "],"
			sql = sql & "$[" & mindAbonoPerm & "],"
			sql = sql & "$[" & mindParcRemun & "],"
			sql = sql & "$[" & mindRemunCargo & "],"
			' The five dates from dtIngSvPub to dtIniCessao are each tested separately. In update
			' mode they are the last items of the first UPDATE.
			If Not IsDate6(mdtIngSvPub) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIngSvPub & ","
			End If
			If Not IsDate6(mdtIniAbono) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIniAbono & ","
			End If
			If Not IsDate6(mdtIniParc) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIniParc & ","
			End If
			If Not IsDate6(mdtIngrCargo) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIngrCargo & ","
			End If
			If Not IsDate6(mdtIniCessao) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtIniCessao & ","
			End If
			sql = sql & "$[" & mobjDet & "],"
			' tpInscAnt is the only % value in this final group. The remaining entries up to
			' ChaveAlteracao are text, except for the date dtAltCPFMD.
			sql = sql & "%" & CStr(mtpInscAnt) & ","
			sql = sql & "$[" & mcpfAntMD & "],"
			sql = sql & "$[" & mmatricAntMD & "],"
			If Not IsDate6(mdtAltCPFMD) Then
				sql = sql & "NULL,"
			Else
				sql = sql & "@" & mdtAltCPFMD & ","
			End If
			sql = sql & "$[" & mobservacaoMD & "],"
			sql = sql & "$[" & mnrReciboRetorno & "],"
			' This is the last value, so it closes VALUES with a parenthesis instead of a comma.
			sql = sql & "$[" & mChaveAlteracao & "])"
		Else
			
			' The update is split into three UPDATE statements with the same WHERE. Together they
			' set every non-key column that the INSERT writes. A new column must go into the
			' INSERT column list, the VALUES list and exactly one of these three statements.
			sql = "UPDATE ESO_CAD_TRABALHADOR SET "

			' The first UPDATE starts with cpfTrab because the five key columns are never placed
			' in any SET list. They appear only in the WHERE clauses.
			sql = sql & "cpfTrab =$[" & mcpfTrab & "],"
			sql = sql & "nisTrab =$[" & mnisTrab & "],"
			' The spacing around = and before the markers differs from line to line in these
			' statements. The spacing has no effect on which marker is used, so the columns are
			' set the same way as in the INSERT.
			sql = sql & "CodPessoa = %" & CStr(mCodPessoa) & ","
			sql = sql & "matricula =$[" & mmatricula & "],"
			sql = sql & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			sql = sql & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			' In the UPDATE, a date that IsDate6 rejects sets the column to NULL. This clears any
			' date stored earlier.
			If Not IsDate6(mDtInicioIntervGeracao) Then
				sql = sql & "DtInicioIntervGeracao = NULL,"
			Else
				sql = sql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
			End If
			If Not IsDate6(mDtFinalIntervGeracao) Then
				sql = sql & "DtFinalIntervGeracao = NULL,"
			Else
				sql = sql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			If Not IsDate6(mDtGeracao) Then
				sql = sql & "DtGeracao = NULL,"
			Else
				sql = sql & "DtGeracao = @" & mDtGeracao & ","
			End If
			sql = sql & "IndExportacao =$[" & mIndExportacao & "],"
			sql = sql & "Exportado =$[" & mExportado & "],"
			sql = sql & "Evento =$[" & mEvento & "],"

			sql = sql & "versao =$[" & mversao & "],"
			sql = sql & "idEvento =$[" & midEvento & "],"
			sql = sql & "indRetificacao = %" & CStr(mindRetificacao) & ","
			sql = sql & "nrRecibo =$[" & mnrRecibo & "],"
			sql = sql & "tpAmb = %" & CStr(mtpAmb) & ","
			sql = sql & "procEmi = %" & CStr(mprocEmi) & ","
			sql = sql & "verProc =$[" & mverProc & "],"
			sql = sql & "tpInscricao = %" & CStr(mtpInscricao) & ","
			sql = sql & "nrInscricao =$[" & mnrInscricao & "],"
			sql = sql & "nomeTrab =$[" & mnomeTrab & "],"
			' Like the INSERT, every date here chooses between = NULL and = @ value. An update
			' with an empty date therefore erases the stored date instead of leaving it unchanged.
			If Not IsDate6(mdtAlteracao) Then
				sql = sql & "dtAlteracao = NULL,"
			Else
				sql = sql & "dtAlteracao = @" & mdtAlteracao & ","
			End If
			If Not IsDate6(mdtEf) Then
				sql = sql & "dtEf = NULL,"
			Else
				sql = sql & "dtEf = @" & mdtEf & ","
			End If
			sql = sql & "dscAlt =$[" & mdscAlt & "],"
			sql = sql & "sexo =$[" & msexo & "],"
			sql = sql & "racaCor = %" & CStr(mracaCor) & ","
			sql = sql & "estadoCivil = %" & CStr(mestadoCivil) & ","
			sql = sql & "grauInstrucao = %" & CStr(mgrauInstrucao) & ","
			If Not IsDate6(mdtNascto) Then
				sql = sql & "dtNascto = NULL,"
			Else
				sql = sql & "dtNascto =@" & mdtNascto & ","
			End If
			sql = sql & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
			sql = sql & "ufNascto =$[" & mufNascto & "],"
			sql = sql & "paisNascto =$[" & mpaisNascto & "],"
			sql = sql & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
			sql = sql & "nomeMae =$[" & mnomeMae & "],"
			sql = sql & "nomePai =$[" & mnomePai & "],"
			sql = sql & "nrCtps =$[" & mnrCtps & "],"
			sql = sql & "serieCtps =$[" & mserieCtps & "],"
			sql = sql & "ufCtps =$[" & mufCtps & "],"
			sql = sql & "nrRIC =$[" & mnrRIC & "],"
			sql = sql & "orgaoEmissorRIC =$[" & morgaoEmissorRIC & "],"
			If Not IsDate6(mdtExpedicaoRIC) Then
				sql = sql & "dtExpedicaoRIC = NULL,"
			Else
				sql = sql & "dtExpedicaoRIC = @" & mdtExpedicaoRIC & ","
			End If
			sql = sql & "nrRG =$[" & mnrRG & "],"
			sql = sql & "orgaoEmissorRG =$[" & morgaoEmissorRG & "],"
			If Not IsDate6(mdtExpedicaoRG) Then
				sql = sql & "dtExpedicaoRG = NULL,"
			Else
				sql = sql & "dtExpedicaoRG = @" & mdtExpedicaoRG & ","
			End If
			sql = sql & "nrRNE =$[" & mnrRNE & "],"
			sql = sql & "orgaoEmissorRNE =$[" & morgaoEmissorRNE & "],"
			If Not IsDate6(mdtExpedicaoRNE) Then
				sql = sql & "dtExpedicaoRNE = NULL,"
			Else
				sql = sql & "dtExpedicaoRNE = @" & mdtExpedicaoRNE & ","
			End If
			sql = sql & "nrOC =$[" & mnrOC & "],"
			sql = sql & "orgaoEmissorOC =$[" & morgaoEmissorOC & "],"
			If Not IsDate6(mdtExpedicaoOC) Then
				sql = sql & "dtExpedicaoOC = NULL,"
			Else
				sql = sql & "dtExpedicaoOC = @" & mdtExpedicaoOC & ","
			End If
			If Not IsDate6(mdtValidadeOC) Then
				sql = sql & "dtValidadeOC = NULL,"
			Else
				sql = sql & "dtValidadeOC = @" & mdtValidadeOC & ","
			End If
			sql = sql & "nrCNH =$[" & mnrCNH & "],"
			If Not IsDate6(mdtExpedicaoCNH) Then
				sql = sql & "dtExpedicaoCNH = NULL,"
			Else
				sql = sql & "dtExpedicaoCNH = @" & mdtExpedicaoCNH & ","
			End If
			sql = sql & "ufCNH =$[" & mufCNH & "],"
			If Not IsDate6(mdtValidadeCNH) Then
				sql = sql & "dtValidadeCNH = NULL,"
			Else
				sql = sql & "dtValidadeCNH = @" & mdtValidadeCNH & ","
			End If
			If Not IsDate6(mdtPriHab) Then
				sql = sql & "dtPriHab = NULL,"
			Else
				sql = sql & "dtPriHab = @" & mdtPriHab & ","
			End If
			sql = sql & "categoriaCNH =$[" & mcategoriaCNH & "],"
			sql = sql & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
			sql = sql & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
			sql = sql & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
			sql = sql & "complementoEndBR =$[" & mcomplementoEndBR & "],"
			sql = sql & "bairroEndBR =$[" & mbairroEndBR & "],"
			sql = sql & "cepEndBR =$[" & mcepEndBR & "],"
			sql = sql & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
			sql = sql & "ufEndBR =$[" & mufEndBR & "],"
			sql = sql & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
			sql = sql & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
			sql = sql & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
			sql = sql & "complementoEndExt =$[" & mcomplementoEndExt & "],"
			sql = sql & "bairroEndExt =$[" & mbairroEndExt & "],"
			sql = sql & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
			sql = sql & "codPostalEndExt =$[" & mcodPostalEndExt & "],"
			If Not IsDate6(mdtChegadaEstrang) Then
				sql = sql & "dtChegadaEstrang = NULL,"
			Else
				sql = sql & "dtChegadaEstrang = @" & mdtChegadaEstrang & ","
			End If
			' classTrabEstrang keeps % here, the same marker it uses in the VALUES list.
			sql = sql & "classTrabEstrang = %" & CStr(mclassTrabEstrang) & ","
			sql = sql & "casadoBrEstrang =$[" & mcasadoBrEstrang & "],"

				sql = sql & "filhosBrEstrang =$[" & mfilhosBrEstrang & "],"
			sql = sql & "defMotoraInfoDefic =$[" & mdefMotoraInfoDefic & "],"
			sql = sql & "defVisualInfoDefic =$[" & mdefVisualInfoDefic & "],"
			sql = sql & "defAuditivaInfoDefic =$[" & mdefAuditivaInfoDefic & "],"
			sql = sql & "defMentalInfoDefic =$[" & mdefMentalInfoDefic & "],"
			sql = sql & "defIntelectualInfoDefic =$[" & mdefIntelectualInfoDefic & "],"
			sql = sql & "reabilitacaoInfoDefic =$[" & mreabilitacaoInfoDefic & "],"
			sql = sql & "ObservacaoInfoDefic =$[" & mObservacaoInfoDefic & "],"

			sql = sql & "trabAposentado =$[" & mtrabAposentado & "],"
			sql = sql & "fonePrincipalContato =$[" & mfonePrincipalContato & "],"
			sql = sql & "foneAlternativoContato =$[" & mfoneAlternativoContato & "],"
			sql = sql & "emaiPrincipalContato =$[" & memaiPrincipalContato & "],"
			sql = sql & "emaiAlternativoContato =$[" & memaiAlternativoContato & "],"
			' The regime codes keep % as in the INSERT. A marker mismatch between the two paths
			' would store the same field differently depending on the mode.
			sql = sql & "tpRegimeTrab = %" & CStr(mtpRegimeTrab) & ","
			sql = sql & "tpRegimePrev = %" & CStr(mtpRegimePrev) & ","
			sql = sql & "nrRecINfPrelim =$[" & mnrRecINfPrelim & "],"
			sql = sql & "cadIni =$[" & mcadIni & "],"
			sql = sql & "mtvAlter = %" & CStr(mmtvAlter) & ","
			If Not IsDate6(mdtAdmissao) Then
				sql = sql & "dtAdmissao = NULL,"
			Else
				sql = sql & "dtAdmissao = @" & mdtAdmissao & ","
			End If
			sql = sql & "tpAdmissao = %" & CStr(mtpAdmissao) & ","
			sql = sql & "indAdmissao = %" & CStr(mindAdmissao) & ","
			sql = sql & "indPrimeiroEmprego =$[" & mindPrimeiroEmprego & "],"
			sql = sql & "tpRegimeJor = %" & CStr(mtpRegimeJor) & ","
			sql = sql & "natAtividade = %" & CStr(mnatAtividade) & ","
			sql = sql & "mesDataBase = %" & CStr(mmesdataBase) & ","
			sql = sql & "cnpjSindCategProf =$[" & mcnpjSindCategProf & "],"
			sql = sql & "optanteFGTS = %" & CStr(moptanteFGTS) & ","
			If Not IsDate6(mdtOpcaoFGTS) Then
				sql = sql & "dtOpcaoFGTS = NULL,"
			Else
				sql = sql & "dtOpcaoFGTS = @" & mdtOpcaoFGTS & ","
			End If
			sql = sql & "hipLeg = %" & CStr(mhipLeg) & ","
			sql = sql & "tpInscrAlocTemp = %" & CStr(mtpInscrAlocTemp) & ","
			sql = sql & "nrInscrAlocTemp =$[" & mnrInscrAlocTemp & "],"
			sql = sql & "cpfTrabSubstituidoTemp =$[" & mcpfTrabSubstituidoTemp & "],"
			sql = sql & "matricTrabSubstituidoTemp =$[" & mmatricTrabSubstituidoTemp & "],"
			sql = sql & "indProvimEstat = %" & CStr(mindProvimEstat) & ","
			sql = sql & "tpProvEstat = %" & CStr(mtpProvEstat) & ","
			If Not IsDate6(mdtNomeacaoEstat) Then
				sql = sql & "dtNomeacaoEstat = NULL,"
			Else
				sql = sql & "dtNomeacaoEstat = @" & mdtNomeacaoEstat & ","
			End If
			If Not IsDate6(mdtPosseEstat) Then
				sql = sql & "dtPosseEstat = NULL,"
			Else
				sql = sql & "dtPosseEstat = @" & mdtPosseEstat & ","
			End If
			If Not IsDate6(mdtExercicioEstat) Then
				sql = sql & "dtExercicioEstat = NULL,"
			Else
				sql = sql & "dtExercicioEstat = @" & mdtExercicioEstat & ","
			End If
			sql = sql & "codCargo =$[" & mCodCargo & "],"
			sql = sql & "codFuncao =$[" & mcodFuncao & "],"
			sql = sql & "codCateg =$[" & mcodCateg & "],"
			' vlrSalFixo keeps the # marker in this SET item, the same as in the VALUES list.
			sql = sql & "vlrSalFixo = #" & CStr(mvlrSalFixo) & ","
			sql = sql & "unidSalFixo = %" & CStr(munidSalFixo) & ","
			sql = sql & "descSalVariavel =$[" & mdescSalVariavel & "],"
			sql = sql & "tpContrato = %" & CStr(mtpContrato) & ","
			If Not IsDate6(mdtTermino) Then
				sql = sql & "dtTermino = NULL,"
			Else
				sql = sql & "dtTermino = @" & mdtTermino & ","
			End If
			sql = sql & "clauAsseg =$[" & mclauAsseg & "],"
			sql = sql & "obsContrTrab0 =$[" & mobsContrTrab0 & "],"
			sql = sql & "obsContrTrab1 =$[" & mobsContrTrab1 & "],"
			sql = sql & "obsContrTrab2 =$[" & mobsContrTrab2 & "],"
			sql = sql & "obsContrTrab3 =$[" & mobsContrTrab3 & "],"
			sql = sql & "obsContrTrab4 =$[" & mobsContrTrab4 & "],"
			sql = sql & "obsContrTrab5 =$[" & mobsContrTrab5 & "],"
			sql = sql & "obsContrTrab6 =$[" & mobsContrTrab6 & "],"
			sql = sql & "obsContrTrab7 =$[" & mobsContrTrab7 & "],"
			sql = sql & "obsContrTrab8 =$[" & mobsContrTrab8 & "],"
			sql = sql & "obsContrTrab9 =$[" & mobsContrTrab9 & "],"
			sql = sql & "obsContrTrab10 =$[" & mobsContrTrab10 & "],"
			sql = sql & "obsContrTrab11 =$[" & mobsContrTrab11 & "],"
			sql = sql & "obsContrTrab12 =$[" & mobsContrTrab12 & "],"
			sql = sql & "obsContrTrab13 =$[" & mobsContrTrab13 & "],"
			sql = sql & "obsContrTrab14 =$[" & mobsContrTrab14 & "],"
			sql = sql & "obsContrTrab15 =$[" & mobsContrTrab15 & "],"
			sql = sql & "obsContrTrab16 =$[" & mobsContrTrab16 & "],"
			sql = sql & "obsContrTrab17 =$[" & mobsContrTrab17 & "],"
			sql = sql & "obsContrTrab18 =$[" & mobsContrTrab18 & "],"
			sql = sql & "obsContrTrab19 =$[" & mobsContrTrab19 & "],"
			sql = sql & "obsContrTrab20 =$[" & mobsContrTrab20 & "],"
			' After obsContrTrab20 the first UPDATE jumps to indTetoRGPS. The columns between them
			' in the INSERT order are set by the second and third UPDATE statements, so the split
			' does not follow the INSERT's column order.
			sql = sql & "indTetoRGPS =$[" & mindTetoRGPS & "],"
			sql = sql & "indAbonoPerm =$[" & mindAbonoPerm & "],"
			sql = sql & "indParcRemun =$[" & mindParcRemun & "],"
			sql = sql & "indRemunCargo =$[" & mindRemunCargo & "],"
			If Not IsDate6(mdtIngSvPub) Then
				sql = sql & "dtIngSvPub = NULL,"
			Else
				sql = sql & "dtIngSvPub = @" & mdtIngSvPub & ","
			End If
			If Not IsDate6(mdtIniAbono) Then
				sql = sql & "dtIniAbono = NULL,"
			Else
				sql = sql & "dtIniAbono = @" & mdtIniAbono & ","
			End If
			If Not IsDate6(mdtIniParc) Then
				sql = sql & "dtIniParc = NULL,"
			Else
				sql = sql & "dtIniParc = @" & mdtIniParc & ","
			End If
			If Not IsDate6(mdtIngrCargo) Then
				sql = sql & "dtIngrCargo = NULL,"
			Else
				sql = sql & "dtIngrCargo = @" & mdtIngrCargo & ","
			End If
			If Not IsDate6(mdtIniCessao) Then
				' dtIniCessao is the last SET item of the first UPDATE, so neither branch adds a
				' comma. A column added after it needs a comma added here in both branches.
				sql = sql & "dtIniCessao = NULL"
			Else
				sql = sql & "dtIniCessao = @" & mdtIniCessao
			End If
		
			' The five WHERE columns identify the row and are never changed by an update. These
			' are the same columns the INSERT writes first. All three UPDATE statements must keep
			' this WHERE identical, or they will touch different rows.
			sql = sql & " WHERE "
			' The WHERE pieces start with a space and end without one. Each following piece must
			' begin with " AND" so the text does not run together, for example "@value AND
			' HoraGeracao".
			sql = sql & " DataGeracao = @" & mDataGeracao
			sql = sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sql = sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sql = sql & " AND NroFilial = %" & CStr(mNroFilial)
			sql = sql & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
			' The translator is fetched from CR77Lib.oSQL before each translation. CR_SQLGerado
			' and CR_MsgErro are read from it before the local reference is set to Nothing.
			oSQL = CR77Lib.oSQL
			' The first UPDATE runs here, before the second is built. If translation fails, error
			' 1019 is shown with the translator message and the generated text. The method then
			' leaves before the remaining statements run.
			If oSQL.CR_Traduz(sql, False) Then
				' The translated text in CR_SQLGerado is what runs, never sql itself. The raw
				' markers are therefore never sent to the connection.
				mCnx.Execute(oSQL.CR_SQLGerado, rdo)
			Else
				' The message joins the translator's error text and the generated statement on two
				' lines, so the failing statement can be seen next to the reason.
				wRet = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
			' Only the local reference is released. CR77Lib.oSQL itself is read again before the
			' next translation.
			oSQL = Nothing
			
			' sql is reassigned here, not appended, so the first statement's text is discarded
			' before the second is built.
			sql = "UPDATE ESO_CAD_TRABALHADOR SET "
			' The second UPDATE starts with nomeSoc. It covers nomeSoc through tmpParc, which the
			' first UPDATE does not set.
			sql = sql & "nomeSoc =$[" & mnmSoc & "],"
			sql = sql & "infoCota =$[" & minfoCota & "],"
			' This must use the same offsets as the INSERT, so a text saved by either path is
			' divided the same way.
			sql = sql & "justContr1 =$[" & Left(mjustContr, 250) & "],"
			sql = sql & "justContr2 =$[" & Mid(mjustContr, 251,250) & "],"
			sql = sql & "justContr3 =$[" & Mid(mjustContr, 501,250) & "],"
			sql = sql & "justContr4 =$[" & Mid(mjustContr, 751,249) & "],"
			sql = sql & "nrInscrTomaServ =$[" & mnrInscrTomaServ & "],"
			sql = sql & "nrInscrAprend =$[" & mnrInscrAprend & "],"
			sql = sql & "nrProcJud =$[" & mnrProcJud & "],"
			sql = sql & "codCarreira =$[" & mcodCarreira & "],"
			' tpInclContr and the three codes after it keep % as in the INSERT. Only the spacing
			' differs from the first UPDATE's style.
			sql = sql & "tpInclContr =%" & CStr(mtpInclContr) & ","
			sql = sql & "tpInscrTomaServ =%" & CStr(mtpInscrTomaServ) & ","
			sql = sql & "tpInscrAprend =%" & CStr(mtpInscrAprend) & ","
			sql = sql & "tpPlanRP =%" & CStr(mtpPlanRP) & ","
			If Not IsDate6(mdtIngrCarr) Then
				sql = sql & "dtIngrCarr = NULL,"
			Else
				sql = sql & "dtIngrCarr =@" & mdtIngrCarr & ","
			End If
			' tmpParc ends the second UPDATE's SET list with no trailing comma, because WHERE
			' follows directly.
			sql = sql & "tmpParc =$[" & mtmpParc & "]"
		
			' The WHERE clause is rebuilt piece by piece and must match the first statement's
			' clause exactly, so that both statements write the same row.
			sql = sql & " WHERE "
			sql = sql & " DataGeracao = @" & mDataGeracao
			sql = sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sql = sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sql = sql & " AND NroFilial = %" & CStr(mNroFilial)
			sql = sql & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
			' The translator is fetched again for the second statement after the first reference
			' was released.
			oSQL = CR77Lib.oSQL
			If oSQL.CR_Traduz(sql, False) Then
				' Once this line has run, both earlier statements have been applied. No
				' transaction is opened in this method, so each Execute stands on its own.
				mCnx.Execute(oSQL.CR_SQLGerado, rdo)
			Else
				wRet = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				' The first UPDATE has already been executed when this exit is taken. The row then
				' keeps the first statement's values, but not those of the second or third.
				Exit Sub
			End If
			oSQL = Nothing
			
			' This third statement is not executed inside this branch. It falls through End If to
			' the shared translate-and-execute block, which also runs the INSERT.
			sql = "UPDATE ESO_CAD_TRABALHADOR SET "
			' The third UPDATE covers the place-of-work group through the TSVES and MD columns and
			' ends with ChaveAlteracao. These are the columns the first two statements leave out.
			sql = sql & "tpInscricaoLocTrab = %" & CStr(mtpInscricaoLocTrab) & ","
			sql = sql & "nrInscricaoLocTrab =$[" & mnrInscricaoLocTrab & "],"
			sql = sql & "tpLogradLocTrabDom =$[" & mtpLogradLocTrabDom & "],"
			sql = sql & "dscLogradLocTrabDom =$[" & mdscLogradLocTrabDom & "],"
			sql = sql & "nrLogradLocTrabDom =$[" & mnrLogradLocTrabDom & "],"
			sql = sql & "complementoLocTrabDom =$[" & mcomplementoLocTrabDom & "],"
			sql = sql & "bairroLocTrabDom =$[" & mbairroLocTrabDom & "],"
			sql = sql & "cepLocTrabDom =$[" & mcepLocTrabDom & "],"
			sql = sql & "codMunicLocTrabDom =$[" & mcodMunicLocTrabDom & "],"
			sql = sql & "ufLocTrabDom =$[" & mufLocTrabDom & "],"
			sql = sql & "cpfSubstituidoDom =$[" & mcpfSubstituidoDom & "],"
			sql = sql & "matricAntDom =$[" & mmatricAntDom & "],"
			If Not IsDate6(mdtTransfDom) Then
				sql = sql & "dtTransfDom = NULL,"
			Else
				sql = sql & "dtTransfDom = @" & mdtTransfDom & ","
			End If
			' qtdHorasTF keeps the # marker here, matching the INSERT.
			sql = sql & "qtdHorasTF = #" & CStr(mqtdHorasTF) & ","
			sql = sql & "tpJornadaTF = %" & CStr(mtpJornadaTF) & ","
			sql = sql & "dscTpJornadaTF =$[" & mdscTpJornadaTF & "],"
			sql = sql & "codJornadaSegTFix =$[" & mcodJornadaSegTFix & "],"
			sql = sql & "codJornadaTerTFix =$[" & mcodJornadaTerTFix & "],"
			sql = sql & "codJornadaQuaTFix =$[" & mcodJornadaQuaTFix & "],"
			sql = sql & "codJornadaQuiTFix =$[" & mcodJornadaQuiTFix & "],"
			sql = sql & "codJornadaSexTFix =$[" & mcodJornadaSexTFix & "],"
			sql = sql & "codJornadaSabTFix =$[" & mcodJornadaSabTFix & "],"
			sql = sql & "codJornadaDomTFix =$[" & mcodJornadaDomTFix & "],"
			sql = sql & "codJornadaDiaVarTFix =$[" & mcodJornadaDiaVarTFix & "],"
			sql = sql & "cnpjSindTrabalhador =$[" & mcnpjSindTrabalhador & "],"
			sql = sql & "nrProcJudAlvJud =$[" & mnrProcJudAlvJud & "],"
			sql = sql & "cnpjEmpregadorAnterior =$[" & mcnpjEmpregadorAnterior & "],"
			If Not IsDate6(mdtInicioVinculoEmprAnterior) Then
				sql = sql & "dtInicioVinculoEmprAnterior = NULL,"
			Else
				sql = sql & "dtInicioVinculoEmprAnterior = @" & mdtInicioVinculoEmprAnterior & ","
			End If
			sql = sql & "matriculaEmpregadorAnterior =$[" & mmatriculaEmpregadorAnterior & "],"
			sql = sql & "observacaoEmprAnterior =$[" & mobservacaoEmprAnterior & "],"
			sql = sql & "codMotAfast =$[" & mCodMotAfast & "],"
			If Not IsDate6(mdtIniAfast) Then
				sql = sql & "dtIniAfast = NULL,"
			Else
				sql = sql & "dtIniAfast = @" & mdtIniAfast & ","
			End If
			If Not IsDate6(mdtDeslig) Then
				sql = sql & "dtDeslig = NULL,"
			Else
				sql = sql & "dtDeslig = @" & mdtDeslig & ","
			End If
			sql = sql & "codCategOrigemTSVDS =$[" & mcodCategOrigemTSVDS & "],"
			sql = sql & "cnpjOrigemTSVDS =$[" & mcnpjOrigemTSVDS & "],"
			If Not IsDate6(mdtAdmissaoOrigemTSVDS) Then
				sql = sql & "dtAdmissaoOrigemTSVDS = NULL,"
			Else
				sql = sql & "dtAdmissaoOrigemTSVDS = @" & mdtAdmissaoOrigemTSVDS & ","
			End If
			sql = sql & "matricOrigemTSVDS =$[" & mmatricOrigemTSVDS & "],"
			sql = sql & "categOrigemCedente =$[" & mcategOrigemCedente & "],"
			sql = sql & "cnpjCedente =$[" & mcnpjCedente & "],"
			sql = sql & "matriculaCedente =$[" & mmatriculaCedente & "],"
			If Not IsDate6(mdtAdmissaoCedente) Then
				sql = sql & "dtAdmissaoCedente = NULL,"
			Else
				sql = sql & "dtAdmissaoCedente = @" & mdtAdmissaoCedente & ","
			End If
			sql = sql & "infoOnusCedente = %" & CStr(minfoOnusCedente) & ","
			sql = sql & "tpRegTrabCedente = %" & CStr(mtpRegTrabCedente) & ","
			sql = sql & "tpRegPrevCedente = %" & CStr(mtpRegPrevCedente) & ","
			sql = sql & "natEstagioTSVES =$[" & mnatEstagioTSVES & "],"
			sql = sql & "nivEstagioTSVES =$[" & mnivEstagioTSVES & "],"
			sql = sql & "areaAtuacaoTSVES =$[" & mareaAtuacaoTSVES & "],"
			sql = sql & "nrApoliceTSVES =$[" & mnrApoliceTSVES & "],"
			' vlrBolsaTSVES is the last of the three # columns and keeps # here as in the VALUES
			' list.
			sql = sql & "vlrBolsaTSVES = #" & CStr(mvlrBolsaTSVES) & ","
			If Not IsDate6(mdtPrevistoTerminoTSVES) Then
				sql = sql & "dtPrevistoTerminoTSVES = NULL,"
			Else
				sql = sql & "dtPrevistoTerminoTSVES = @" & mdtPrevistoTerminoTSVES & ","
			End If
			sql = sql & "cnpjInstEnsinoTSVES =$[" & mcnpjInstEnsinoTSVES & "],"
			sql = sql & "nomeRazaoInstEnsTSVES =$[" & mnomeRazaoInstEnsTSVES & "],"
			sql = sql & "descLogradouroInstEnsTSVES =$[" & mdescLogradouroInstEnsTSVES & "],"
			sql = sql & "nrLogradouroInstEnsTSVES =$[" & mnrLogradouroInstEnsTSVES & "],"
			sql = sql & "bairroInstEnsTSVES =$[" & mbairroInstEnsTSVES & "],"
			sql = sql & "cepInstEnsTSVES =$[" & mcepInstEnsTSVES & "],"
			sql = sql & "codMunicipioInstEnsTSVES =$[" & mcodMunicipioInstEnsTSVES & "],"
			sql = sql & "ufInstEnsTSVES =$[" & mufInstEnsTSVES & "],"
			sql = sql & "cnpjAgIntTSVES =$[" & mcnpjAgIntTSVES & "],"
			sql = sql & "nomeRazaoAgIntTSVES =$[" & mnomeRazaoAgIntTSVES & "],"
			sql = sql & "descLogradouroAgIntTSVES =$[" & mdescLogradouroAgIntTSVES & "],"
			sql = sql & "nrLogradouroAgIntTSVES =$[" & mnrLogradouroAgIntTSVES & "],"
			sql = sql & "bairroAgIntTSVES =$[" & mbairroAgIntTSVES & "],"
			sql = sql & "cepAgIntTSVES =$[" & mcepAgIntTSVES & "],"
			sql = sql & "codMunicipioAgIntTSVES =$[" & mcodMunicipioAgIntTSVES & "],"
			sql = sql & "ufAgIntTSVES =$[" & mufAgIntTSVES & "],"
			sql = sql & "cpfCoordenadorTSVES =$[" & mcpfCoordenadorTSVES & "],"
			sql = sql & "nomeCoordenadorTSVES =$[" & mnomeCoordenadorTSVES & "],"
			
			' objDet and the MD columns go straight after the TSVES coordinator fields. This
			' follows the INSERT order, minus the columns handled by the second UPDATE.
			sql = sql & "objDet =$[" & mobjDet & "],"
			sql = sql & "tpInscAnt = %" & CStr(mtpInscAnt) & ","
			sql = sql & "cpfAntMD =$[" & mcpfAntMD & "],"
			sql = sql & "matricAntMD =$[" & mmatricAntMD & "],"

			If Not IsDate6(mdtAltCPFMD) Then
				sql = sql & "dtAltCPFMD = NULL,"
			Else
				sql = sql & "dtAltCPFMD = @" & mdtAltCPFMD & ","
			End If


			sql = sql & "observacaoMD =$[" & mobservacaoMD & "],"
			sql = sql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
			' ChaveAlteracao ends the third UPDATE's SET list with no trailing comma.
			sql = sql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
		
			' This WHERE clause is the third copy and must match the other two exactly.
			sql = sql & " WHERE "
			sql = sql & " DataGeracao = @" & mDataGeracao
			sql = sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sql = sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sql = sql & " AND NroFilial = %" & CStr(mNroFilial)
			sql = sql & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		End If
		
		' This runs the single INSERT, or the third UPDATE. CR_SQLGerado holds the translated text
		' that is actually executed.
		oSQL = CR77Lib.oSQL
		' Both branches end here with one statement left in sql. In insert mode it is the only
		' statement. In update mode it is the third.
		If oSQL.CR_Traduz(sql, False) Then
			' rdo is passed as the affected-record count argument of ADODB's Execute. Nothing here
			' reads it. Success therefore depends only on translation succeeding and Execute
			' raising no error.
			mCnx.Execute(oSQL.CR_SQLGerado, rdo)
		Else
			' In insert mode a failure here means nothing has been written. In update mode the
			' first two UPDATE statements have already run.
			wRet = CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		' This releases the last local reference. mRetorno is set to 0 only after it.
		oSQL = Nothing
		
		' This point is reached only after every statement for the chosen mode has been executed.
		mRetorno = 0
		
' Saida is the common exit and the target of Resume Saida in TrataErro.
Saida:
		' Without this Exit Sub the success path would fall through into TrataErro, show an error
		' dialog with no active error, and reset mRetorno to 2.
		Exit Sub
		
' Any runtime error in the method lands here, including errors from Execute. Err.Number and
' Err.Description are passed on to be shown.
TrataErro: 
		' Unlike the guard paths, which pass fixed codes, this call passes the runtime error's own
		' number and description. Its answer decides whether the method retries.
		wRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		' When CR_ExibeErros returns 4, execution resumes at MontaSQL and every statement is
		' rebuilt from the current field values. In update mode this re-runs any UPDATE that had
		' already executed before the error. This is harmless only because those statements set
		' the same values again.
		If wRet = 4 Then
			' Resume clears the error and jumps back, so On Error stays active for the retry. An
			' error that happens again returns here and shows the dialog again, so the loop lasts
			' as long as the answer is 4.
			Resume MontaSQL
		End If
		' This is reached when the answer is not 4. The failure is recorded, and Resume Saida
		' clears the error before leaving.
		mRetorno = 2
		Resume Saida
		Resume
	End Sub
End Class
