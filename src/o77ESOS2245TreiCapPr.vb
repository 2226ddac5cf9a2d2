' Maps rows of table ESO_S2245_TREI_CAP_PROF to one in-memory record of eight key fields
' (DataGeracao through codInstrutor) and six data fields, each exposed as a property. The caller
' supplies the connection through BDConexao and a database type through BDClasse; MontaSet and
' BuscaChave refuse to run while mCnx is Nothing or mTipoBanco is still -1. MontaSet fills the
' shared cursor mDset and copies its first row into the fields through sMoveDados, and LeProximo
' steps through the remaining rows. BuscaChave must run before Salva, which uses the flags it sets
' to choose between INSERT and UPDATE. Each statement is written with value markers and passed to
' oSQL.CR_Traduz, and only the text it returns in CR_SQLGerado is executed; MontaSet, Salva,
' Exclui and LeProximo report 0 for success, 1 for no row and 2 for failure in Retorno.
Option Strict Off
Option Explicit On

Imports ADODB
Friend Class o77ESOS2245TreiCapPr
	Implements System.IDisposable
	
	' Constantes ------------------------------------------------------------------------
	
	Private Const ctObj As String = "o77ESOS2245TreiCapPr"
	
	' Variáveis -------------------------------------------------------------------
	
	' Indica se a chave do objeto existe no Banco de Dados
	Private mChaveExiste As Boolean
	
	' Indica se houve uma busca de chave anterior a tentativa de atualização
	Private mBuscaChave As Boolean
	
	'-Conexão com o Banco de Dados
	Private mCnx As ADODB.Connection
	
	'-Cursor de objetos
	Private mDset As ADODB.Recordset
	
	'- Retorno de métodos
	Private mRetorno As Short
	
	'-Indica se deve trazer todos os dados na montagem do Set de Objetos
	Private mTotalSet As Boolean
	
	'-Indica qual a ordem deve ser usada na montagem do Set
	Private mOrdemSet As Short
	
	'-Tipo de Banco de Dados que esta sendo usado
	Private mTipoBanco As Short
	
	' Propriedades      -------------------------------------------------------------
	
	Private mDataGeracao As Object
	''' <summary>
	''' Together with mDataGeracao, the fields from here through mcodInstrutor make up the WHERE
	''' clause of every lookup, update and delete in this class.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mchvIdentificacao As String
	Private mcodTreiCap As String
	''' <summary>
	''' Declared as Object, like mDataGeracao, so it can hold either a database date or "" when
	''' sMoveDados read a NULL column.
	''' </summary>
	Private mdtTreiCap As Object
	Private mcodInstrutor As String
	''' <summary>
	''' The fields from here down are written by Salva but never appear in a WHERE clause, so
	''' changing only these never changes which row is addressed.
	''' </summary>
	Private mcpfProf As String
	Private mnomeProf As String
	Private mtpProf As Short
	Private mmatricula As String
	Private mformProf As String
	Private mcodCBO As String
	Private mnacProf As Short
	
	Public Property DataGeracao() As Object
		Get
			
			DataGeracao = mDataGeracao
			
		End Get
		Set(ByVal NewValue As Object)
			
			mDataGeracao = NewValue
			
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			
			HoraGeracao = mHoraGeracao
			
		End Get
		Set(ByVal NewValue As String)
			
			mHoraGeracao = NewValue
			
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			
			CodEmpresa = mCodEmpresa
			
		End Get
		Set(ByVal NewValue As String)
			
			mCodEmpresa = NewValue
			
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			
			NroFilial = mNroFilial
			
		End Get
		Set(ByVal NewValue As Short)
			
			mNroFilial = NewValue
			
		End Set
	End Property
	
	Public Property NacProf() As Short
		Get
			
			NacProf = mnacProf
			
		End Get
		Set(ByVal NewValue As Short)
			
			mnacProf = NewValue
			
		End Set
	End Property
	
	Public Property chvIdentificacao() As String
		Get
			
			chvIdentificacao = mchvIdentificacao
			
		End Get
		Set(ByVal NewValue As String)
			
			mchvIdentificacao = NewValue
			
		End Set
	End Property
	
	Public Property codTreiCap() As String
		Get
			
			codTreiCap = mcodTreiCap
			
		End Get
		Set(ByVal NewValue As String)
			
			mcodTreiCap = NewValue
			
		End Set
	End Property
	
	Public Property dtTreiCap() As Object
		Get
			
			dtTreiCap = mdtTreiCap
			
		End Get
		Set(ByVal NewValue As Object)
			
			mdtTreiCap = NewValue
			
		End Set
	End Property
	
	Public Property codInstrutor() As String
		Get
			
			codInstrutor = mcodInstrutor
			
		End Get
		Set(ByVal NewValue As String)
			
			mcodInstrutor = NewValue
			
		End Set
	End Property
	
	Public Property cpfProf() As String
		Get
			
			cpfProf = mcpfProf
			
		End Get
		Set(ByVal NewValue As String)
			
			mcpfProf = NewValue
			
		End Set
	End Property
	
	Public Property nomeProf() As String
		Get
			
			nomeProf = mnomeProf
			
		End Get
		Set(ByVal NewValue As String)
			
			mnomeProf = NewValue
			
		End Set
	End Property
	
	Public Property tpProf() As Short
		Get
			
			tpProf = mtpProf
			
		End Get
		Set(ByVal NewValue As Short)
			
			mtpProf = NewValue
			
		End Set
	End Property
	
	Public Property matricula() As String
		Get
			
			matricula = mmatricula
			
		End Get
		Set(ByVal NewValue As String)
			
			mmatricula = NewValue
			
		End Set
	End Property
	
	Public Property formProf() As String
		Get
			
			formProf = mformProf
			
		End Get
		Set(ByVal NewValue As String)
			
			mformProf = NewValue
			
		End Set
	End Property
	
	Public Property codCBO() As String
		Get
			
			codCBO = mcodCBO
			
		End Get
		Set(ByVal NewValue As String)
			
			mcodCBO = NewValue
			
		End Set
	End Property
	
	''' <summary>
	''' Keeps the caller's connection, which this class never opens or closes. It also resets
	''' mTotalSet to True, so TotalSet(False) only takes effect if it is assigned after BDConexao.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal NewValue As ADODB.Connection)
			
			mCnx = New ADODB.Connection
			
			mCnx = NewValue
			
			mTotalSet = True
			
			
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' False makes MontaSet also filter on codInstrutor, so it matches one full key. True returns
	''' every instructor row for the other seven key values.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal NewValue As Boolean)
			
			mTotalSet = NewValue
			
		End Set
	End Property
	
	''' <summary>
	''' Any value other than -1 lets MontaSet and BuscaChave run.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal NewValue As Short)
			
			mTipoBanco = NewValue
			
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal NewValue As Short)
			
			mOrdemSet = NewValue
			
		End Set
	End Property
	
	''' <summary>
	''' Rebuilds the cursor for the current key values and loads its first row. When nothing
	''' matches, the properties keep their previous values and Retorno is 1.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Trata_Erro
		
		Dim I As Short
		Dim sSQL As String
		
		sSQL = ""
		
		If mCnx Is Nothing Then
			I = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			I = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' A cursor left open by an earlier MontaSet is closed before it is replaced, so LeProximo
		' always walks the latest result.
		If Not mDset Is Nothing AndAlso mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		sSQL = "SELECT * FROM ESO_S2245_TREI_CAP_PROF"
		
		sSQL = sSQL & " WHERE "
		
		' Dates follow an @ marker, strings sit inside $[ ] and Short values follow %. Every
		' statement in this class uses this same form for CR_Traduz.
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		
		
		' With mTotalSet True, one training code and date can return one row per instructor, and
		' LeProximo walks through them.
		If mTotalSet = False Then
			sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		End If
		
		' CR_SQLGerado is executed only after CR_Traduz returns True. On False its text is shown
		' together with CR_MsgErro, and nothing runs.
		If oSQL.CR_Traduz(sSQL, False) Then
			mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			I = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' Callers must check for Retorno 1 before reading the properties, because an empty result
		' leaves them unchanged.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
		
Trata_Erro: 
		
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row with all eight key values exists, stores the answer in mChaveExiste and
	''' records in mBuscaChave that the check finished. It uses a local recordset, so the cursor
	''' read by LeProximo is not disturbed, and it does not set Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Trata_Erro
		
		Dim I As Short
		Dim sSQL As String
		Dim rsBusca As ADODB.Recordset
		
		sSQL = ""
		
		' Both flags are cleared first, so any early exit or error leaves Salva refusing to write
		' until a later search succeeds.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			I = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			I = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		sSQL = "SELECT * FROM ESO_S2245_TREI_CAP_PROF"
		
		sSQL = sSQL & " WHERE "
		
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		
		sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		
		If oSQL.CR_Traduz(sSQL, False) Then
			rsBusca = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
		Else
			I = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
			GoTo BuscaChave_Fim
		End If
		
		If rsBusca.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Set only when the query actually ran, whether or not a row was found.
		mBuscaChave = True
		
BuscaChave_Fim: 
		' Both the normal path and the error handler pass through here, so the local recordset is
		' closed however the function ends.
		If Not rsBusca Is Nothing AndAlso rsBusca.State <> ADODB.ObjectStateEnum.adStateClosed Then rsBusca.Close()
		rsBusca = Nothing
		Exit Function
		
		
Trata_Erro: 
		
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Fim
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update, and the request must
	''' agree with the latest BuscaChave. For example, after BuscaChave returns True, Salva(1) ends
	''' with Retorno 2 while Salva(0) runs the UPDATE. After it returns False, only Salva(1)
	''' proceeds. The flags stay as BuscaChave left them until it runs again.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Trata_Erro
		
		Dim I As Short
		Dim nModo As Short
		Dim sSQL As String
		
		sSQL = ""
		
		If mBuscaChave = False Then
			
			I = oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
			
		ElseIf mChaveExiste = False Then 
			If pModo = 1 Then
				nModo = 1
			Else
				I = oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				I = oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				nModo = 0
			End If
		End If
		
		
' The error handler resumes here when CR_ExibeErros returns 4, which rebuilds and re-executes the
' statement with the nModo already chosen.
Salva_Modo2: 
		If nModo = 1 Then
			sSQL = "INSERT INTO ESO_S2245_TREI_CAP_PROF("
			
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "chvIdentificacao,"
			sSQL = sSQL & "codTreiCap,"
			sSQL = sSQL & "dtTreiCap,"
			sSQL = sSQL & "codInstrutor,"
			sSQL = sSQL & "cpfProf,"
			sSQL = sSQL & "nomeProf,"
			sSQL = sSQL & "tpProf,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "formProf,"
			sSQL = sSQL & "nacProf,"
			sSQL = sSQL & "codCBO)"
			
			sSQL = sSQL & " VALUES ("
			
			' A blank date is written as NULL rather than as an @ marker with no value. A date
			' that sMoveDados read as NULL arrives here as "" and is therefore saved as NULL
			' again.
			If Trim(CStr(mDataGeracao)) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			
			sSQL = sSQL & "%" & mNroFilial & ","
			
			sSQL = sSQL & "$[" & mchvIdentificacao & "],"
			
			sSQL = sSQL & "$[" & mcodTreiCap & "],"
			
			If Trim(CStr(mdtTreiCap)) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtTreiCap & ","
			End If
			
			sSQL = sSQL & "$[" & mcodInstrutor & "],"
			
			sSQL = sSQL & "$[" & mcpfProf & "],"
			
			sSQL = sSQL & "$[" & mnomeProf & "],"
			
			sSQL = sSQL & "%" & mtpProf & ","
			
			sSQL = sSQL & "$[" & mmatricula & "],"
			
			sSQL = sSQL & "$[" & mformProf & "],"
			
			sSQL = sSQL & "%" & mnacProf & ","
			
			sSQL = sSQL & "$[" & mcodCBO & "])"
			
		Else
			' The UPDATE changes only the six data columns, and the key values are used solely to
			' locate the row.
			sSQL = "UPDATE ESO_S2245_TREI_CAP_PROF SET "
			
			
			sSQL = sSQL & "cpfProf =$[" & mcpfProf & "],"
			
			sSQL = sSQL & "nomeProf =$[" & mnomeProf & "],"
			
			sSQL = sSQL & "tpProf = %" & mtpProf & ","
			
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			
			sSQL = sSQL & "formProf =$[" & mformProf & "],"
			
			sSQL = sSQL & "codCBO =$[" & mcodCBO & "],"
			
			sSQL = sSQL & "nacProf =%" & mnacProf
			
			
			sSQL = sSQL & " WHERE "
			
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			
			sSQL = sSQL & " AND NroFilial = %" & mNroFilial
			
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
			
			sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
			
			sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
			
		End If
		
		
		If oSQL.CR_Traduz(sSQL, False) Then
			mCnx.Execute(oSQL.CR_SQLGerado)
		Else
			I = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' Reached only after Execute returns without raising an error.
		mRetorno = 0
		
Salva_Fim: 
		Exit Sub
		
		
Trata_Erro: 
		
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
		If I = 4 Then
			Resume Salva_Modo2
		End If
		
		mRetorno = 2
		Resume Salva_Fim
		
	End Sub
	
	''' <summary>
	''' Copies the cursor's current row into the fields, turning NULL into "" for strings and dates
	''' and into 0 for Short values, so the properties never return DBNull. A missing or exhausted
	''' cursor gives Retorno 1 and leaves the fields untouched.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Trata_Erro
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		If IsDBNull(mDset.Fields("DataGeracao").Value) = True Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields("HoraGeracao").Value) = True Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields("CodEmpresa").Value) = True Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If IsDBNull(mDset.Fields("NroFilial").Value) = True Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) = True Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		
		If IsDBNull(mDset.Fields("codTreiCap").Value) = True Then
			mcodTreiCap = ""
		Else
			mcodTreiCap = mDset.Fields("codTreiCap").Value
		End If
		
		If IsDBNull(mDset.Fields("dtTreiCap").Value) = True Then
			mdtTreiCap = ""
		Else
			mdtTreiCap = mDset.Fields("dtTreiCap").Value
		End If
		
		If IsDBNull(mDset.Fields("codInstrutor").Value) = True Then
			mcodInstrutor = ""
		Else
			mcodInstrutor = mDset.Fields("codInstrutor").Value
		End If
		
		If IsDBNull(mDset.Fields("cpfProf").Value) = True Then
			mcpfProf = ""
		Else
			mcpfProf = mDset.Fields("cpfProf").Value
		End If
		
		If IsDBNull(mDset.Fields("nomeProf").Value) = True Then
			mnomeProf = ""
		Else
			mnomeProf = mDset.Fields("nomeProf").Value
		End If
		
		If IsDBNull(mDset.Fields("tpProf").Value) = True Then
			mtpProf = 0
		Else
			mtpProf = mDset.Fields("tpProf").Value
		End If
		
		If IsDBNull(mDset.Fields("matricula").Value) = True Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		
		If IsDBNull(mDset.Fields("formProf").Value) = True Then
			mformProf = ""
		Else
			mformProf = mDset.Fields("formProf").Value
		End If
		
		If IsDBNull(mDset.Fields("codCBO").Value) = True Then
			mcodCBO = ""
		Else
			mcodCBO = mDset.Fields("codCBO").Value
		End If
		
		If IsDBNull(mDset.Fields("NacProf").Value) = True Then
			mnacProf = 0
		Else
			mnacProf = mDset.Fields("NacProf").Value
		End If
		
		
		mRetorno = 0
		
		Exit Sub
		
' An error partway through leaves the earlier fields already overwritten while Retorno becomes 2.
Trata_Erro: 
		Dim I As Short
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row that matches all eight key values and needs no prior BuscaChave. When no row
	''' matches, nothing is deleted and Retorno is still 0.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		
		Dim I As Short
		Dim sSQL As String
		
		sSQL = "DELETE FROM ESO_S2245_TREI_CAP_PROF"
		
		sSQL = sSQL & " WHERE "
		
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		
		
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		
		
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		
		sSQL = sSQL & " AND codTreiCap = $[" & mcodTreiCap & "]"
		
		
		sSQL = sSQL & " AND dtTreiCap = @" & mdtTreiCap
		
		
		sSQL = sSQL & " AND codInstrutor =$[" & mcodInstrutor & "]"
		
		
		If oSQL.CR_Traduz(sSQL, False) Then 
			mCnx.Execute(oSQL.CR_SQLGerado)
		Else
			I = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, vbCritical, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		mRetorno = 0
		
		Exit Sub
		
		
Trata_Erro: 
		
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the cursor that MontaSet opened and loads the next row. For example, with three
	''' matching rows MontaSet loads row 1, the next two calls load rows 2 and 3, and a third call
	''' reports Retorno 1. Errors raised by MoveNext itself are skipped by Resume Next.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			End If
			
			Call sMoveDados()
			
		End If
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	Public Sub New()
		MyBase.New()
		
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 means BDClasse has not been called yet, and MontaSet and BuscaChave refuse to run
		' until it is replaced.
		mTipoBanco = -1
		
		mHoraGeracao = ""
		mCodEmpresa = ""
		
		mchvIdentificacao = ""
		mcodTreiCap = ""
		
		mcodInstrutor = ""
		mcpfProf = ""
		mnomeProf = ""
		mmatricula = ""
		mformProf = ""
		mcodCBO = ""
		
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Drops the references to the cursor and the connection without calling Close on either one.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	''' <summary>
	''' The overload below ignores its flag and always runs Class_Terminate_VB6, so passing False
	''' still releases both references.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
