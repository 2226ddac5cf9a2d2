Option Strict Off
Option Explicit On

Imports ADODB
Partial Friend Class o77ESOCadTrabalhador20
	Implements System.IDisposable
	''' <summary>
	''' Set by BuscaChave and BuscaChaveInteira to whether a row with the full key (DataGeracao,
	''' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao) was found; a lookup that fails before
	''' or during its query leaves it at its earlier value.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after a key lookup has run its query to completion, so mChaveExiste is meaningful
	''' only while this is True; each lookup sets it to False first.
	''' </summary>
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Database kind, stored through BDClasse; -1 means not set, and MontaSet, MontaSetAnterior,
	''' BuscaChave and BuscaChaveInteira report error 1020 and stop while it is still -1.
	''' </summary>
	Private mTipoBanco As Short = -1
	''' <summary>
	''' HoraGeracao, CodEmpresa and chvIdentificacao, together with mDataGeracao and mNroFilial,
	''' form the row key from which every query in this class builds its WHERE clause.
	''' </summary>
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mcpfTrab As String = "" 'local copy
	Private mnisTrab As String = "" 'local copy
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = "" 'local copy
	Private mIndExportacao As String = "" 'local copy
	''' <summary>
	''' Filled by BuscaChave from the found row, and empty when the column is null or no row was
	''' found; the deleting methods never remove rows whose Exportado is S or E.
	''' </summary>
	Private mExportado As String = ""
	Private mEvento As String = "" 'local copy
	Private mversao As String = "" 'local copy
	Private midEvento As String = "" 'local copy
	Private mnrRecibo As String = "" 'local copy
	Private mverProc As String = "" 'local copy
	Private mnrInscricao As String = "" 'local copy
	Private mnomeTrab As String = "" 'local copy
	Private msexo As String = "" 'local copy
	Private mcodMunicipioNascto As String = "" 'local copy
	Private mufNascto As String = "" 'local copy
	Private mpaisNascto As String = "" 'local copy
	Private mpaisNacionalidade As String = "" 'local copy
	Private mnomeMae As String = "" 'local copy
	Private mnomePai As String = "" 'local copy
	Private mnrCtps As String = "" 'local copy
	Private mserieCtps As String = "" 'local copy
	Private mufCtps As String = "" 'local copy
	Private mnrRIC As String = "" 'local copy
	Private morgaoEmissorRIC As String = "" 'local copy
	Private mnrRG As String = "" 'local copy
	Private morgaoEmissorRG As String = ""
	Private mnrRNE As String = ""
	Private morgaoEmissorRNE As String = ""
	Private mnrOC As String = ""
	Private morgaoEmissorOC As String = ""
	Private mnrCNH As String = ""
	Private mufCNH As String = ""
	Private mcategoriaCNH As String = ""
	Private mtpLogradouroEndBR As String = ""
	Private mdescLogradouroEndBR As String = ""
	Private mnrLogradouroEndBR As String = ""
	Private mcomplementoEndBR As String = ""
	Private mbairroEndBR As String = ""
	Private mcepEndBR As String = ""
	Private mcodMunicipioEndBR As String = ""
	Private mufEndBR As String = ""
	Private mpaisResidenciaEndExt As String = ""
	Private mdescLogradouroEndExt As String = ""
	Private mnrLogradouroEndExt As String = ""
	Private mcomplementoEndExt As String = ""
	Private mbairroEndExt As String = ""
	Private mnomeCidadeEndExt As String = ""
	Private mcodPostalEndExt As String = ""
	Private mcasadoBrEstrang As String = ""
	Private mfilhosBrEstrang As String = ""
	Private mdefMotoraInfoDefic As String = ""
	Private mdefVisualInfoDefic As String = ""
	Private mdefAuditivaInfoDefic As String = ""
	Private mdefMentalInfoDefic As String = ""
	Private mdefIntelectualInfoDefic As String = ""
	Private mreabilitacaoInfoDefic As String = ""
	Private mObservacaoInfoDefic As String = ""
	Private mtrabAposentado As String = ""
	Private mfonePrincipalContato As String = ""
	Private mfoneAlternativoContato As String = ""
	Private memaiPrincipalContato As String = ""
	Private memaiAlternativoContato As String = ""
	Private mnrRecINfPrelim As String = ""
	Private mindPrimeiroEmprego As String = ""
	Private mcnpjSindCategProf As String = ""
	Private mnrInscrAlocTemp As String = ""
	Private mcpfTrabSubstituidoTemp As String = ""
	Private mmatricTrabSubstituidoTemp As String = ""
	Private mcodCargo As String = ""
	Private mcodFuncao As String = ""
	Private mcodCateg As String = ""
	Private mdescSalVariavel As String = ""
	Private mnrInscricaoLocTrab As String = ""
	Private mtpLogradLocTrabDom As String = ""
	Private mdscLogradLocTrabDom As String = ""
	Private mnrLogradLocTrabDom As String = ""
	Private mcomplementoLocTrabDom As String = ""
	Private mbairroLocTrabDom As String = ""
	Private mcepLocTrabDom As String = ""
	Private mcodMunicLocTrabDom As String = ""
	Private mufLocTrabDom As String = ""
	Private mdscTpJornadaTF As String = ""
	Private mcodJornadaSegTFix As String = ""
	Private mcodJornadaTerTFix As String = ""
	Private mcodJornadaQuaTFix As String = ""
	Private mcodJornadaQuiTFix As String = ""
	Private mcodJornadaSexTFix As String = ""
	Private mcodJornadaSabTFix As String = ""
	Private mcodJornadaDomTFix As String = ""
	Private mcodJornadaDiaVarTFix As String = ""
	Private mcnpjSindTrabalhador As String = ""
	Private mnrProcJudAlvJud As String = ""
	Private mcnpjEmpregadorAnterior As String = ""
	Private mmatriculaEmpregadorAnterior As String = ""
	Private mobservacaoEmprAnterior As String = ""
	Private mnrCrmAso As String = ""
	Private mufCrmAso As String = ""
	Private mcodCategOrigemTSVDS As String = ""
	Private mcnpjOrigemTSVDS As String = ""
	Private mmatricOrigemTSVDS As String = ""
	Private mcategOrigemCedente As String = ""
	Private mcnpjCedente As String = ""
	Private mmatriculaCedente As String = ""
	Private mnatEstagioTSVES As String = ""
	Private mnivEstagioTSVES As String = ""
	Private mareaAtuacaoTSVES As String = ""
	Private mnrApoliceTSVES As String = ""
	Private mcnpjInstEnsinoTSVES As String = ""
	Private mnomeRazaoInstEnsTSVES As String = ""
	Private mdescLogradouroInstEnsTSVES As String = ""
	Private mnrLogradouroInstEnsTSVES As String = ""
	Private mbairroInstEnsTSVES As String = ""
	Private mcepInstEnsTSVES As String = ""
	Private mcodMunicipioInstEnsTSVES As String = ""
	Private mufInstEnsTSVES As String = ""
	Private mcnpjAgIntTSVES As String = ""
	Private mnomeRazaoAgIntTSVES As String = ""
	Private mdescLogradouroAgIntTSVES As String = ""
	Private mnrLogradouroAgIntTSVES As String = ""
	Private mbairroAgIntTSVES As String = ""
	Private mcepAgIntTSVES As String = ""
	Private mcodMunicipioAgIntTSVES As String = ""
	Private mufAgIntTSVES As String = ""
	Private mcpfCoordenadorTSVES As String = ""
	Private mnomeCoordenadorTSVES As String = ""
	
	''' <summary>
	''' Set and read only through the nrReciboRetorno property; BuscaRetificacao returns its receipt
	''' through its ByRef argument instead of writing here.
	''' </summary>
	Private mnrReciboRetorno As String = ""
	
	Private mChaveAlteracao As String = "" 'local copy
	Private mCodMotAfast As String = "" 'local copy
	
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmcpfTrab As String = ""
	Private HmnisTrab As String = ""
	Private HmchvIdentificacao As String = ""
	Private Hmmatricula As String = ""
	Private HmIndExportacao As String = ""
	Private HmExportado As String = ""
	Private HmEvento As String = ""
	Private Hmversao As String = ""
	Private HmidEvento As String = ""
	Private HmnrRecibo As String = ""
	Private HmverProc As String = ""
	Private HmnrInscricao As String = ""
	Private HmnomeTrab As String = ""
	Private Hmsexo As String = ""
	Private HmcodMunicipioNascto As String = ""
	Private HmufNascto As String = ""
	Private HmpaisNascto As String = ""
	Private HmpaisNacionalidade As String = ""
	Private HmnomeMae As String = ""
	Private HmnomePai As String = ""
	Private HmnrCtps As String = ""
	Private HmserieCtps As String = ""
	Private HmufCtps As String = ""
	Private HmnrRIC As String = ""
	Private HmorgaoEmissorRIC As String = ""
	Private HmnrRG As String = ""
	Private HmorgaoEmissorRG As String = ""
	Private HmnrRNE As String = ""
	Private HmorgaoEmissorRNE As String = ""
	Private HmnrOC As String = ""
	Private HmorgaoEmissorOC As String = ""
	Private HmnrCNH As String = ""
	Private HmufCNH As String = ""
	Private HmcategoriaCNH As String = ""
	Private HmtpLogradouroEndBR As String = ""
	Private HmdescLogradouroEndBR As String = ""
	Private HmnrLogradouroEndBR As String = ""
	Private HmcomplementoEndBR As String = ""
	Private HmbairroEndBR As String = ""
	Private HmcepEndBR As String = ""
	Private HmcodMunicipioEndBR As String = ""
	Private HmufEndBR As String = ""
	Private HmpaisResidenciaEndExt As String = ""
	Private HmdescLogradouroEndExt As String = ""
	Private HmnrLogradouroEndExt As String = ""
	Private HmcomplementoEndExt As String = ""
	Private HmbairroEndExt As String = ""
	Private HmnomeCidadeEndExt As String = ""
	Private HmcodPostalEndExt As String = ""
	Private HmcasadoBrEstrang As String = ""
	Private HmfilhosBrEstrang As String = ""
	Private HmdefMotoraInfoDefic As String = ""
	Private HmdefVisualInfoDefic As String = ""
	Private HmdefAuditivaInfoDefic As String = ""
	Private HmdefMentalInfoDefic As String = ""
	Private HmdefIntelectualInfoDefic As String = ""
	Private HmreabilitacaoInfoDefic As String = ""
	Private HmObservacaoInfoDefic As String = ""
	Private HmtrabAposentado As String = ""
	Private HmfonePrincipalContato As String = ""
	Private HmfoneAlternativoContato As String = ""
	Private HmemaiPrincipalContato As String = ""
	Private HmemaiAlternativoContato As String = ""
	Private HmnrRecINfPrelim As String = ""
	Private HmindPrimeiroEmprego As String = ""
	Private HmcnpjSindCategProf As String = ""
	Private HmnrInscrAlocTemp As String = ""
	Private HmcpfTrabSubstituidoTemp As String = ""
	Private HmmatricTrabSubstituidoTemp As String = ""
	Private HmCodCargo As String = ""
	Private HmcodFuncao As String = ""
	Private HmcodCateg As String = ""
	Private HmdescSalVariavel As String = ""
	Private HmnrInscricaoLocTrab As String = ""
	Private HmtpLogradLocTrabDom As String = ""
	Private HmdscLogradLocTrabDom As String = ""
	Private HmnrLogradLocTrabDom As String = ""
	Private HmcomplementoLocTrabDom As String = ""
	Private HmbairroLocTrabDom As String = ""
	Private HmcepLocTrabDom As String = ""
	Private HmcodMunicLocTrabDom As String = ""
	Private HmufLocTrabDom As String = ""
	Private HmdscTpJornadaTF As String = ""
	Private HmcodJornadaSegTFix As String = ""
	Private HmcodJornadaTerTFix As String = ""
	Private HmcodJornadaQuaTFix As String = ""
	Private HmcodJornadaQuiTFix As String = ""
	Private HmcodJornadaSexTFix As String = ""
	Private HmcodJornadaSabTFix As String = ""
	Private HmcodJornadaDomTFix As String = ""
	Private HmcodJornadaDiaVarTFix As String = ""
	Private HmcnpjSindTrabalhador As String = ""
	Private HmnrProcJudAlvJud As String = ""
	Private HmcnpjEmpregadorAnterior As String = ""
	Private HmmatriculaEmpregadorAnterior As String = ""
	Private HmobservacaoEmprAnterior As String = ""
	Private HmnrCrmAso As String = ""
	Private HmufCrmAso As String = ""
	Private HmcodCategOrigemTSVDS As String = ""
	Private HmcnpjOrigemTSVDS As String = ""
	Private HmmatricOrigemTSVDS As String = ""
	Private HmcategOrigemCedente As String = ""
	Private HmcnpjCedente As String = ""
	Private HmmatriculaCedente As String = ""
	Private HmnatEstagioTSVES As String = ""
	Private HmnivEstagioTSVES As String = ""
	Private HmareaAtuacaoTSVES As String = ""
	Private HmnrApoliceTSVES As String = ""
	Private HmcnpjInstEnsinoTSVES As String = ""
	Private HmnomeRazaoInstEnsTSVES As String = ""
	Private HmdescLogradouroInstEnsTSVES As String = ""
	Private HmnrLogradouroInstEnsTSVES As String = ""
	Private HmbairroInstEnsTSVES As String = ""
	Private HmcepInstEnsTSVES As String = ""
	Private HmcodMunicipioInstEnsTSVES As String = ""
	Private HmufInstEnsTSVES As String = ""
	Private HmcnpjAgIntTSVES As String = ""
	Private HmnomeRazaoAgIntTSVES As String = ""
	Private HmdescLogradouroAgIntTSVES As String = ""
	Private HmnrLogradouroAgIntTSVES As String = ""
	Private HmbairroAgIntTSVES As String = ""
	Private HmcepAgIntTSVES As String = ""
	Private HmcodMunicipioAgIntTSVES As String = ""
	Private HmufAgIntTSVES As String = ""
	Private HmcpfCoordenadorTSVES As String = ""
	Private HmnomeCoordenadorTSVES As String = ""
	Private HmCodMotAfast As String = ""
	
	''' <summary>
	''' Deletes the rows that match the full current key from ESO_CAD_TRABALHADOR without checking
	''' Exportado and without touching ESO_CAD_TRABALHADOR_DEP; Retorno ends 0 on success and 2 on
	''' any failure.
	''' </summary>
	Public Sub ExcluiAnterior()
		' Any runtime error, including one raised by the database during Execute, jumps to L0,
		' which reports it and sets Retorno to 2.
		On Error GoTo L0
		
		'Não Compilar este método "Exclui" a partir do Gerador
		'Se a chave é um ONEXOneCampoSeq e a chavePrincipal está ligada
		'Isto irá excluir vários registros 
		
		Dim mSQL As String
		' The query text uses the @, $[...] and % markers and is passed to CR_Traduz; what
		' actually runs against mCnx is its CR_SQLGerado output.
		mSQL = "DELETE FROM ESO_CAD_TRABALHADOR" 
		mSQL = mSQL & " WHERE " 
		
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao 
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND NroFilial = %" & mNroFilial 
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		' When CR_Traduz returns False, error 1019 is shown with its message and the generated
		' text, and nothing is executed.
		If CR77Lib.oSQL.CR_Traduz(mSQL) Then 
			mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
		Else 
			CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' Reached only after the DELETE has run; Retorno is 0 even if no row matched the key.
		mRetorno = 0
		Exit Sub
L0: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
		
	End Sub
	
	' Foi Declarado o Método Exclui no PAI
	Public Sub Exclui()
		' Deletes every not-yet-exported record of the current generation (DataGeracao,
		' HoraGeracao, CodEmpresa) along with the ESO_CAD_TRABALHADOR_DEP rows that share its key.
		' It first selects the candidates and then deletes each one by its own key; Retorno ends 0
		' on success and 2 on failure.
		On Error GoTo L0
		
		Dim mSQL As String
		mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR" 
		mSQL = mSQL & " WHERE " 
		
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao 
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Exportado Is Null is tested separately because in SQL a null compared with <> is not
		' true, so those rows would otherwise be kept; rows marked S or E are never selected and
		' so survive.
		mSQL = mSQL & " AND (Exportado Is Null" 
		mSQL = mSQL & " OR (Exportado <> $[S]" 
		mSQL = mSQL & " AND Exportado <> $[E]))" 
		
		' A branch of zero widens the deletion. With NroFilial 0, every unexported row of that
		' generation and company is removed, whatever its branch and key; with NroFilial 3, only
		' branch 3 and the current chvIdentificacao are affected.
		If mNroFilial <> 0 Then 
			mSQL = mSQL & " AND NroFilial = %" & mNroFilial 
			mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If 
		
		' This local cursor shadows the class field mDset, so deleting does not move the cursor
		' that MontaSet opens and LeProximo walks.
		Dim mDset As ADODB.Recordset
		If CR77Lib.oSQL.CR_Traduz(mSQL) Then 
			mDset = mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado, , 0)
		Else 
			CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' Each DELETE takes its key values from the selected row, not from the object's fields,
		' which lets the branch-zero case remove rows that belong to other branches and keys.
		Do While Not mDset.EOF
			mSQL = "DELETE FROM ESO_CAD_TRABALHADOR" 
			mSQL = mSQL & " WHERE " 
			
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND NroFilial = %" & mDset("NroFilial").Value
			mSQL = mSQL & " AND chvIdentificacao =$[" & mDset("chvIdentificacao").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(mSQL) Then 
				mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else 
				CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				' The cursor is closed here before leaving, because this path does not pass
				' through the error label.
				mDset.Close()
				Exit Sub
			End If
			' The dependant-table rows with the same five-part key are removed right after their
			' main row; if this step fails, the main row has already been deleted.
			mSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP" 
			mSQL = mSQL & " WHERE " 
			
			mSQL = mSQL & " DataGeracao = @" & mDset("DataGeracao").Value
			mSQL = mSQL & " AND HoraGeracao =$[" & mDset("HoraGeracao").Value & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mDset("CodEmpresa").Value & "]"
			mSQL = mSQL & " AND NroFilial = %" & mDset("NroFilial").Value
			mSQL = mSQL & " AND chvIdentificacao =$[" & mDset("chvIdentificacao").Value & "]"
			If CR77Lib.oSQL.CR_Traduz(mSQL) Then 
				mCnx.Execute(CR77Lib.oSQL.CR_SQLGerado)
			Else 
				CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				mDset.Close()
				Exit Sub
			End If
			mDset.MoveNext()
			
		Loop 
		mDset.Close()
		
		' Retorno is also 0 when the SELECT returned no rows, so zero does not mean that anything
		' was deleted.
		mRetorno = 0
		Exit Sub
L0: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
		' The local cursor may still be Nothing if the error came before Execute returned, so it
		' is checked before its State is read.
		If Not mDset Is Nothing Then
			If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		End If
		
	End Sub
	
	''' <summary>
	''' Moves the class cursor opened by MontaSet or MontaSetAnterior to the next row and hands that
	''' row to sMoveDados; Retorno becomes 1 when there is no cursor or the move passes the last
	''' row.
	''' </summary>
	Public Sub LeProximo()
		' Errors are ignored here, so a failing MoveNext falls through to the EOF test instead of
		' reaching a handler.
		On Error Resume Next
		If IsNothing(mDset) Then 
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		End If
		
		' A successful move does not assign Retorno, so it keeps the value left by the call that
		' opened or last moved the cursor.
		Call sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	
	''' <summary>
	''' Clears the references to the class cursor and the connection, ignoring any error raised
	''' while doing so.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' The constructor runs Class_Initialize_VB6, which is empty, before the object is used.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Routes disposal to Class_Terminate_VB6 and then suppresses finalization of this instance.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The Disposing flag is not consulted, so every call, including one from a derived override,
	''' runs the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
End Class
