Partial Friend Class o77ESOCadTrabalhador

	Public Property dtDeslig() As String
		Get
			dtDeslig = mdtDeslig
		End Get
		Set(ByVal Valor As String)
			mdtDeslig = Valor
		End Set
	End Property
	
	Public Property CodMotAfast() As String
		Get
			CodMotAfast = mCodMotAfast
		End Get
		Set(ByVal Valor As String)
			mCodMotAfast = Valor
		End Set
	End Property

	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Valor As ADODB.Connection)
			'Guardando a conexao que veio como parametro a nivel de modulo
			mCnx = New ADODB.Connection
			' Assigning a connection turns mTotalSet on, so a caller wanting single-key mode in
			' MontaSet must set TotalSet to False after BDConexao, not before.
			mCnx = Valor
			'Informando que a Conexao foi estabelecida
			mTotalSet = True
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Valor As Boolean)
			mTotalSet = Valor
		End Set
	End Property
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Valor As Short)
			mTipoBanco = Valor
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Valor As Short)
			mOrdemSet = Valor
		End Set
	End Property
	
	Public Sub MontaSetAnterior()
		'* Cria um dset de leitura com o SQL a partir das chaves informadas
		
		On Error GoTo MontaSet_Erro
		
		Dim sSQL As String
		
		sSQL = ""
		
		'Testa conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Testa se o usuario ja indicou o tipo de banco
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Inicializando as variaveis
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'O que o usuario esta querendo listar
		sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
		
		sSQL = sSQL & " WHERE "
		
		'Pegando as chaves da tabela (como especificado no Class Diagram)
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		' The @, $[ ] and % markers are not plain SQL; CR_Traduz rewrites them into the final
		' statement before it is executed.
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
			
		End With
		
		' Retorno becomes 1 when no row matches and 2 on any failure; when rows are found it is
		' not assigned here and keeps its earlier value.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
' Errors raised inside sMoveDados also land here and set Retorno to 2.
MontaSet_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub

	Public Sub MontaSet()
		'* Cria um dset de leitura com o SQL a partir das chaves e do tipo de evento informados
		
		On Error GoTo MontaSet_Erro
		
		Dim sSQL As String
		
		sSQL = ""
		
		'Testa conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Testa se o usuario ja indicou o tipo de banco
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Inicializando as variaveis
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'O que o usuario esta querendo listar
		sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
		
		sSQL = sSQL & " WHERE "
		
		'Pegando as chaves da tabela (como especificado no Class Diagram)
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' With gAbrirSomenteEvento on, the branch filter is replaced by the event id; if midEvento
		' is also empty, neither filter is applied and every branch is read.
		If Not gAbrirSomenteEvento Then
			sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		End If
		If gAbrirSomenteEvento And midEvento <> "" Then
			sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
		End If
		' Any mTipoEvento outside 1 to 8 adds no Evento or CadIni filter, so all event types for
		' the date, time and company are returned.
		If mTipoEvento = 1 Then
			sSQL = sSQL & " AND Evento =$[S-2200]"
			sSQL = sSQL & " AND CadIni =$[S]"
		ElseIf mTipoEvento = 2 Then
			sSQL = sSQL & " AND Evento =$[S-2200]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 3 Then
			sSQL = sSQL & " AND Evento =$[S-2300]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 4 Then
			sSQL = sSQL & " AND Evento =$[S-2190]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 5 Then
			sSQL = sSQL & " AND Evento =$[S-2205]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 6 Then
			sSQL = sSQL & " AND Evento =$[S-2206]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 7 Then
			sSQL = sSQL & " AND Evento =$[S-2306]"
			sSQL = sSQL & " AND CadIni =$[N]"
		ElseIf mTipoEvento = 8 Then
			sSQL = sSQL & " AND Evento =$[S-2300]"
			sSQL = sSQL & " AND CadIni =$[S]"
		End If
		
		' With mTotalSet on, the key filter is dropped and all matching workers are listed,
		' ordered by branch and then name.
		If Not mTotalSet Then
			sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		Else
			sSQL = sSQL & " Order By NroFilial, nomeTrab ASC"
		End If
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
			
		End With
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
MontaSet_Erro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	Public Function BuscaChaveInteira() As Boolean
		Dim sSQL As String
		
		Dim dsetChave As ADODB.Recordset
		
		'Inicializando
		On Error GoTo BuscaChave_Err
		sSQL = ""
		' mBuscaChave is True only when the query actually ran, so a False result with mBuscaChave
		' True means "not found" rather than "failed".
		mBuscaChave = False
		BuscaChaveInteira = False
		
		'Testa conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'Testa se o usuario ja indicou o tipo de banco
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'Montando o SQL
		sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
		sSQL = sSQL & " WHERE "
		
		'Pegando as chaves da tabela (como especificado no Class Diagram)
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				dsetChave = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumping to the exit label still releases dsetChave; mBuscaChave stays False
				' because this path skips the line that sets it.
				GoTo BuscaChave_Sair
			End If
		End With
		
		If dsetChave.EOF Then
			mChaveExiste = False
			BuscaChaveInteira = False
		Else
			mChaveExiste = True
			BuscaChaveInteira = True
		End If
		
		mBuscaChave = True
		
BuscaChave_Sair: 
		dsetChave = Nothing
		Exit Function
		
BuscaChave_Err: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChaveInteira = False
		' Resuming at the exit label releases the recordset on error as well.
		Resume BuscaChave_Sair
	End Function
	
	Public Function BuscaChave() As Boolean
		Dim sSQL As String
		
		Dim dsetChave As ADODB.Recordset
		
		'Inicializando
		On Error GoTo BuscaChave_Err
		sSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		'Testa conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'Testa se o usuario ja indicou o tipo de banco
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		' Cleared before the query so a failed or empty lookup never reports a previous record's
		' Exportado value.
		mExportado = ""
		
		'Montando o SQL
		sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
		sSQL = sSQL & " WHERE "
		
		'Pegando as chaves da tabela (como especificado no Class Diagram)
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				dsetChave = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo BuscaChave_Sair
			End If
		End With
		
		If dsetChave.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
			
			' A NULL Exportado column is stored as an empty string, so callers only ever see a
			' String.
			If IsDBNull(dsetChave.Fields("Exportado").Value) Then
				mExportado = ""
			Else
				mExportado = dsetChave.Fields("Exportado").Value
			End If
		End If
		
		mBuscaChave = True
		
BuscaChave_Sair: 
		dsetChave = Nothing
		Exit Function
		
BuscaChave_Err: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Sair
	End Function
	
End Class
