' Reads and writes rows of ESO_S1060_TAB_AMB_TRABALHO, one row at a time, through public
' properties that mirror the table's columns. The caller first sets BDConexao and BDClasse, fills
' the key properties, and then calls one of the query methods. MontaSet or MontaSetID opens a
' recordset held in mDset and loads its first row, and LeProximo walks through the rest. Salva is
' allowed only after BuscaChave has run, because BuscaChave decides whether Salva inserts or
' updates. Each statement is built with $[ ], % and @ markers around values and passed to
' CR77Lib.oSQL.CR_Traduz, and the generated CR_SQLGerado text is what gets executed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VB6 = Microsoft.VisualBasic
Friend Class o77EsoS1060AmbTrab
	Implements System.IDisposable
	
	Private Const ctObj As String = "o77EsoS1060AmbTrab"
	
	''' <summary>
	''' Set by BuscaChave, and inverted by MontaSetID; Salva reads it to choose between INSERT and
	''' UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' Gate for Salva. Set True only when BuscaChave finishes its query or MontaSetID finds a row;
	''' any failure in BuscaChave leaves it False, so Salva refuses with error 1024.
	''' </summary>
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Every query method except Exclui checks this first and stops with error 1002 while it is
	''' Nothing.
	''' </summary>
	Private mCnx As Connection = Nothing
	''' <summary>
	''' Cursor shared by MontaSet, MontaSetID and BuscaRegHistorico (which open it), sMoveDados
	''' (which copies the current row) and LeProximo (which advances it).
	''' </summary>
	Private mDset As Recordset = Nothing
	''' <summary>
	''' Status read through Retorno: 0 means a row was loaded or a statement ran, 1 means no row or
	''' end of the set, 2 means an error was reported.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the CodAmbiente, IdentAmbiente and Operacao filters and returns
	''' every row of the generation. Assigning BDConexao turns it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means the database kind was never set; every query method except Exclui then stops with
	''' error 1020. BuscaChaveHistorico also compares it with 1.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	''' <summary>
	''' Declared as Object because it receives raw field values from the recordset. It is
	''' concatenated after "@" in every WHERE clause.
	''' </summary>
	Private mDataGeracao As Object
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Private mHoraGeracao As String = ""
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	
	Private mCodEmpresa As String = ""
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	
	Private mNroFilial As Short
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	
	Private mCodAmbiente As String = ""
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	
	
	Private mIdentAmbiente As String = ""
	Public Property IdentAmbiente() As String
		Get
			IdentAmbiente = mIdentAmbiente
		End Get
		Set(Value As String)
			mIdentAmbiente = Value
		End Set
	End Property
	
	
	Private mOperacao As String = ""
	Public Property Operacao() As String
		Get
			Operacao = mOperacao
		End Get
		Set(Value As String)
			mOperacao = Value
		End Set
	End Property
	
	
	Private mIndExportacao As String = ""
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(Value As String)
			mIndExportacao = Value
		End Set
	End Property
	
	
	Private mExportado As String = ""
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(Value As String)
			mExportado = Value
		End Set
	End Property
	
	
	Private mEvento As String = ""
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(Value As String)
			mEvento = Value
		End Set
	End Property
	
	
	Private mversao As String = ""
	Public Property versao() As String
		Get
			versao = mversao
		End Get
		Set(Value As String)
			mversao = Value
		End Set
	End Property
	
	Private midEvento As String = ""
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(Value As String)
			midEvento = Value
		End Set
	End Property
	
	
	Private mtpAmb As Short
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(Value As Short)
			mtpAmb = Value
		End Set
	End Property
	
	
	Private mprocEmi As Short
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(Value As Short)
			mprocEmi = Value
		End Set
	End Property
	
	
	Private mverProc As String = ""
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(Value As String)
			mverProc = Value
		End Set
	End Property
	
	
	Private mtpInscricao As Short
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	
	
	Private mnrInscricao As String = ""
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(Value As String)
			mnrInscricao = Value
		End Set
	End Property
	
	
	Private mdtIniValidade As String = ""
	Public Property dtIniValidade() As String
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(Value As String)
			mdtIniValidade = Value
			' A lone "-" (surrounding spaces ignored) is stored as an empty string. The other
			' three validity-date setters below do the same.
			If mdtIniValidade.Trim = "-" Then
				mdtIniValidade = ""
			End If
		End Set
	End Property
	
	
	Private mdtFimValidade As String = ""
	Public Property dtFimValidade() As String
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(Value As String)
			mdtFimValidade = Value
			If mdtFimValidade.Trim = "-" Then
				mdtFimValidade = ""
			End If
		End Set
	End Property
	
	
	Private mtpInscAmbiente As Short
	Public Property tpInscAmbiente() As Short
		Get
			tpInscAmbiente = mtpInscAmbiente
		End Get
		Set(Value As Short)
			mtpInscAmbiente = Value
		End Set
	End Property
	
	
	Private mnrInscAmbiente As String = ""
	Public Property nrInscAmbiente() As String
		Get
			nrInscAmbiente = mnrInscAmbiente
		End Get
		Set(Value As String)
			mnrInscAmbiente = Value
		End Set
	End Property
	
	
	Private mcodLotacaoAmbiente As String = ""
	Public Property codLotacaoAmbiente() As String
		Get
			codLotacaoAmbiente = mcodLotacaoAmbiente
		End Get
		Set(Value As String)
			mcodLotacaoAmbiente = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Saved as 24 columns of 250 characters each, so at most 6000 characters persist and anything
	''' longer is dropped. sMoveDados joins the slices back together in order.
	''' </summary>
	Private mDescrAmbiente As String = ""
	Public Property DescrAmbiente() As String
		Get
			DescrAmbiente = mDescrAmbiente
		End Get
		Set(Value As String)
			mDescrAmbiente = Value
		End Set
	End Property
	
	
	Private mlocalAmbiente As Short
	Public Property LocalAmbiente() As Short
		Get
			LocalAmbiente = mlocalAmbiente
		End Get
		Set(Value As Short)
			mlocalAmbiente = Value
		End Set
	End Property
	
	
	Private mnmAmb As String = ""
	Public Property nmAmb() As String
		Get
			nmAmb = mnmAmb
		End Get
		Set(Value As String)
			mnmAmb = Value
		End Set
	End Property
	
	''' <summary>
	''' Key of the newest exported inclusion found by BuscaChaveHistorico. BuscaRegHistorico uses
	''' the date, time and operation from here to reload that row.
	''' </summary>
	Private HmDataGeracao As Object
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmNroFilial As Short
	Private HmCodAmbiente As String = ""
	Private HmIdentAmbiente As String = ""
	Private HmOperacao As String = ""
	Private HmnmAmb As String = ""
	
	''' <summary>
	''' Finds the most recent row for the current company, branch, CodAmbiente and IdentAmbiente
	''' with Operacao 'I', Exportado 'S', tpAmb equal to the global eSocial environment and a
	''' receipt number. Only the first (newest) row is copied into the Hm fields. The Boolean result
	''' is never set to True, so callers learn the outcome from the Hm fields; an empty
	''' HmHoraGeracao after the call means nothing matched.
	''' </summary>
	Function BuscaChaveHistorico() As Boolean
		
		On Error GoTo L2
		
		Dim lSql As String = ""
		Dim lDset As Recordset
		Dim lRet As Short
		
		If mCnx Is Nothing Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "BuscaChaveHistorico", 1)
			Return Nothing
		End If
		If mTipoBanco = -1 Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "BuscaChaveHistorico", 1)
			Return Nothing
		End If
		
		lSql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		
		lSql = lSql & " WHERE "
		lSql = lSql & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
		lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
		lSql = lSql & " AND Operacao = $[I]"
		lSql = lSql & " AND Exportado = $[S]"
		lSql = lSql & " AND tpAmb = %" & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
		lSql = lSql & " AND nroRecibo Is not Null"
		' The extra receipt filter against '@@' is added for every database kind except 1, where
		' only the NOT NULL test applies.
		If mTipoBanco <> 1 Then
			lSql = lSql & " AND nroRecibo <> $[@@] "
		End If
		' Sorting newest first means that reading only the first row yields the latest generation.
		lSql = lSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "BuscaChaveHistorico", 0)
				GoTo L1
			End If
		End With
		
		
		' The Hm fields are cleared before reading, so a search with no match leaves blanks
		' instead of the key from an earlier search.
		HmDataGeracao = ""
		HmHoraGeracao = ""
		HmCodEmpresa = ""
		HmNroFilial = 0
		HmCodAmbiente = ""
		HmIdentAmbiente = ""
		HmOperacao = ""
		If lDset.EOF = False Then
			If IsDBNull(lDset.Fields("DataGeracao").Value) Then
				HmDataGeracao = ""
			Else
				HmDataGeracao = lDset.Fields("DataGeracao").Value
			End If
			If IsDBNull(lDset.Fields("HoraGeracao").Value) Then
				HmHoraGeracao = ""
			Else
				HmHoraGeracao = lDset.Fields("HoraGeracao").Value
			End If
			If IsDBNull(lDset.Fields("CodEmpresa").Value) Then
				HmCodEmpresa = ""
			Else
				HmCodEmpresa = lDset.Fields("CodEmpresa").Value
			End If
			If IsDBNull(lDset.Fields("NroFilial").Value) Then
				HmNroFilial = 0
			Else
				HmNroFilial = lDset.Fields("NroFilial").Value
			End If
			If IsDBNull(lDset.Fields("CodAmbiente").Value) Then
				HmCodAmbiente = ""
			Else
				HmCodAmbiente = lDset.Fields("CodAmbiente").Value
			End If
			If IsDBNull(lDset.Fields("IdentAmbiente").Value) Then
				HmIdentAmbiente = ""
			Else
				HmIdentAmbiente = lDset.Fields("IdentAmbiente").Value
			End If
			If IsDBNull(lDset.Fields("Operacao").Value) Then
				HmOperacao = ""
			Else
				HmOperacao = lDset.Fields("Operacao").Value
			End If
		End If
		
		
L1: 
		lDset = Nothing
		Exit Function
L2: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "BuscaChaveHistorico", 0)
		Resume L1
		
	End Function
	
	''' <summary>
	''' Reloads the row found by BuscaChaveHistorico into mDset and every property through
	''' sMoveDados. It combines HmDataGeracao, HmHoraGeracao and HmOperacao with the current
	''' company, branch, CodAmbiente and IdentAmbiente, so it must run after BuscaChaveHistorico and
	''' before those key properties change.
	''' </summary>
	Function BuscaRegHistorico() As Boolean
		
		On Error GoTo L2
		
		Dim lSql As String = ""
		Dim lRet As Short
		
		If mCnx Is Nothing Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "BuscaRegHistorico", 1)
			Return Nothing
		End If
		If mTipoBanco = -1 Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "BuscaRegHistorico", 1)
			Return Nothing
		End If
		
		lSql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & HmDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
		lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
		lSql = lSql & " AND Operacao =$[" & HmOperacao & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "BuscaRegHistorico", 0)
				GoTo L1
			End If
		End With
		
		' With no match, the properties keep their previous values and mRetorno is left unchanged.
		If mDset.EOF = True Then
			Exit Function
		End If
		sMoveDados()
		Exit Function
		
L1: 
		mDset = Nothing
		Exit Function
L2: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "BuscaRegHistorico", 0)
		Resume L1
		
	End Function
	Private mnroRecibo As String = ""
	Public Property nroRecibo() As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(Value As String)
			mnroRecibo = Value
		End Set
	End Property
	
	
	Private mdtIniNovaValidadeAlt As String = ""
	Public Property dtIniNovaValidadeAlt() As String
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(Value As String)
			mdtIniNovaValidadeAlt = Value
			If mdtIniNovaValidadeAlt.Trim = "-" Then
				mdtIniNovaValidadeAlt = ""
			End If
		End Set
	End Property
	
	
	Private mdtFimNovaValidadeAlt As String = ""
	Public Property dtFimNovaValidadeAlt() As String
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(Value As String)
			mdtFimNovaValidadeAlt = Value
			If mdtFimNovaValidadeAlt.Trim = "-" Then
				mdtFimNovaValidadeAlt = ""
			End If
		End Set
	End Property
	
	
	Private mChaveAlteracao As String = ""
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	''' <summary>
	''' The caller's connection replaces the freshly created one, and mTotalSet becomes True.
	''' TotalSet = False must therefore be assigned after this property when MontaSet should filter
	''' by the full key.
	''' </summary>
	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		Set(Value As Connection)
			mCnx = New Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' 0 = success, 1 = no row or end of set, 2 = error; see mRetorno.
	''' </summary>
	ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	WriteOnly Property TotalSet() As Boolean
		Set(Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Database kind stored in mTipoBanco. It must be assigned a value other than -1 before any
	''' query method runs.
	''' </summary>
	WriteOnly Property BDClasse() As Short
		Set(Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	WriteOnly Property OrdemSet() As Short
		Set(Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens the rows of one generation (DataGeracao plus HoraGeracao) for the company and branch,
	''' ordered by CodAmbiente and then Operacao, and loads the first row into the properties. The
	''' set can be narrowed by idEvento through a one-shot global flag, and by CodAmbiente,
	''' IdentAmbiente and Operacao when mTotalSet is False. Callers then use LeProximo to walk the
	''' remaining rows.
	''' </summary>
	Sub MontaSet()
		
		On Error GoTo L0
		
		Dim lSql As String = ""
		Dim lRet As Short
		
		If mCnx Is Nothing Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Dropping the previous set first means a failure below leaves LeProximo without a cursor
		' from an earlier call.
		mDset = Nothing
		mDset = New Recordset
		lSql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
		
		' The global flag is consumed: it is reset after use, so only this call is narrowed by
		' idEvento. If idEvento is empty the flag stays set for a later call.
		If CR77LibWS_eSocial.gAbrirSomenteEvento = True And midEvento <> "" Then
			lSql = lSql & " AND Idevento =$[" & midEvento & "]"
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		
		If mTotalSet = False Then
			lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
			lSql = lSql & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		lSql = lSql & " Order by CodAmbiente, Operacao ASC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty set gives mRetorno 1 and leaves the properties as they were.
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		sMoveDados()
		
		Exit Sub
		
L0: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether the full key (generation date and time, company, branch, CodAmbiente,
	''' IdentAmbiente, Operacao) already exists. It records the answer in mChaveExiste and returns
	''' it. It marks mBuscaChave so Salva knows a check was made; errors leave mBuscaChave False,
	''' which blocks Salva.
	''' </summary>
	Function BuscaChave() As Boolean
		
		On Error GoTo L2
		
		Dim lSql As String = ""
		Dim lDset As Recordset
		Dim lRet As Short
		mBuscaChave = False
		BuscaChave = False
		If mCnx Is Nothing Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "BuscaChave", 1)
			Exit Function
		End If
		
		lSql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
		lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
		lSql = lSql & " AND Operacao =$[" & mOperacao & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "BuscaChave", 0)
				GoTo L1
			End If
		End With
		
		' The recordset is only tested for EOF; no field values are loaded from it.
		If lDset.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
L1: 
		lDset = Nothing
		Exit Function
		
L2: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume L1
		
	End Function
	
	''' <summary>
	''' pModo 1 requests an insert and any other value requests an update, checked against the last
	''' BuscaChave result. Key absent with 1 gives INSERT. Key absent with another value gives error
	''' 45. Key present with 1 gives error 15. Key present with another value gives UPDATE. Every
	''' refusal sets mRetorno 2, and a successful execution sets 0.
	''' </summary>
	Sub Salva(ByVal pModo As Short)
		
		On Error GoTo L3
		
		Dim lSql As String = ""
		Dim lRet As Short
		
		If mBuscaChave = False Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: " & "Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		Dim lInclui As Short
		If mChaveExiste = False Then
			If pModo = 1 Then
				lInclui = 1
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: " & "Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				lRet = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: " & "Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				lInclui = 0
			End If
		End If
		
' The error handler resumes here when the user chooses retry (CR_ExibeErros returns 4). The
' statement is rebuilt from the current property values, with lInclui still holding the chosen
' branch.
L1: 
		If lInclui = 1 Then
			lSql = "INSERT INTO ESO_S1060_TAB_AMB_TRABALHO("
			lSql = lSql & "DataGeracao,"
			lSql = lSql & "HoraGeracao,"
			lSql = lSql & "CodEmpresa,"
			lSql = lSql & "NroFilial,"
			lSql = lSql & "CodAmbiente,"
			lSql = lSql & "IdentAmbiente,"
			lSql = lSql & "Operacao,"
			lSql = lSql & "IndExportacao,"
			lSql = lSql & "Exportado,"
			lSql = lSql & "Evento,"
			lSql = lSql & "versao,"
			lSql = lSql & "idEvento,"
			lSql = lSql & "tpAmb,"
			lSql = lSql & "procEmi,"
			lSql = lSql & "verProc,"
			lSql = lSql & "tpInscricao,"
			lSql = lSql & "nrInscricao,"
			lSql = lSql & "dtIniValidade,"
			lSql = lSql & "dtFimValidade,"
			lSql = lSql & "tpInscAmbiente,"
			lSql = lSql & "nrInscAmbiente,"
			lSql = lSql & "codLotacaoAmbiente,"
			lSql = lSql & "nmAmb,"
			lSql = lSql & "DescrAmbiente0,"
			lSql = lSql & "DescrAmbiente1,"
			lSql = lSql & "DescrAmbiente2,"
			lSql = lSql & "DescrAmbiente3,"
			lSql = lSql & "DescrAmbiente4,"
			lSql = lSql & "DescrAmbiente5,"
			lSql = lSql & "DescrAmbiente6,"
			lSql = lSql & "DescrAmbiente7,"
			lSql = lSql & "DescrAmbiente8,"
			lSql = lSql & "DescrAmbiente9,"
			lSql = lSql & "DescrAmbiente10,"
			lSql = lSql & "DescrAmbiente11,"
			lSql = lSql & "DescrAmbiente12,"
			lSql = lSql & "DescrAmbiente13,"
			lSql = lSql & "DescrAmbiente14,"
			lSql = lSql & "DescrAmbiente15,"
			lSql = lSql & "DescrAmbiente16,"
			lSql = lSql & "DescrAmbiente17,"
			lSql = lSql & "DescrAmbiente18,"
			lSql = lSql & "DescrAmbiente19,"
			lSql = lSql & "DescrAmbiente20,"
			lSql = lSql & "DescrAmbiente21,"
			lSql = lSql & "DescrAmbiente22,"
			lSql = lSql & "DescrAmbiente23,"
			lSql = lSql & "localAmbiente,"
			lSql = lSql & "nroRecibo,"
			lSql = lSql & "dtIniNovaValidadeAlt,"
			lSql = lSql & "dtFimNovaValidadeAlt,"
			lSql = lSql & "ChaveAlteracao)"
			
			lSql = lSql & " VALUES ("
			' Only the INSERT turns a blank DataGeracao into NULL; every WHERE clause in this
			' class always writes "@" followed by the value.
			If VB.Trim(mDataGeracao) = "" Then
				lSql = lSql & "NULL,"
			Else
				lSql = lSql & "@" & mDataGeracao & ","
			End If
			lSql = lSql & "$[" & mHoraGeracao & "],"
			lSql = lSql & "$[" & mCodEmpresa & "],"
			lSql = lSql & "%" & CStr(mNroFilial) & ","
			lSql = lSql & "$[" & mCodAmbiente & "],"
			lSql = lSql & "$[" & mIdentAmbiente & "],"
			lSql = lSql & "$[" & mOperacao & "],"
			lSql = lSql & "$[" & mIndExportacao & "],"
			lSql = lSql & "$[" & mExportado & "],"
			lSql = lSql & "$[" & mEvento & "],"
			lSql = lSql & "$[" & mversao & "],"
			lSql = lSql & "$[" & midEvento & "],"
			lSql = lSql & "%" & CStr(mtpAmb) & ","
			lSql = lSql & "%" & CStr(mprocEmi) & ","
			lSql = lSql & "$[" & mverProc & "],"
			lSql = lSql & "%" & CStr(mtpInscricao) & ","
			lSql = lSql & "$[" & mnrInscricao & "],"
			lSql = lSql & "$[" & mdtIniValidade & "],"
			lSql = lSql & "$[" & mdtFimValidade & "],"
			lSql = lSql & "%" & CStr(mtpInscAmbiente) & ","
			lSql = lSql & "$[" & mnrInscAmbiente & "],"
			lSql = lSql & "$[" & mcodLotacaoAmbiente & "],"
			lSql = lSql & "$[" & mnmAmb & "],"
			' Left and Mid return an empty string past the end of the text. For example, a
			' 600-character description stores characters 1–250 in column 0, 251–500 in column 1,
			' 501–600 in column 2, and empty strings in columns 3 to 23.
			lSql = lSql & "$[" & VB.Left(mDescrAmbiente, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 751, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 1001, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 1251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 1501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 1751, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 2001, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 2251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 2501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 2751, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 3001, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 3251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 3501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 3751, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 4001, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 4251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 4501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 4751, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 5001, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 5251, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 5501, 250) & "],"
			lSql = lSql & "$[" & VB.Mid(mDescrAmbiente, 5751, 250) & "],"
			
			lSql = lSql & "%" & CStr(mlocalAmbiente) & ","
			lSql = lSql & "$[" & mnroRecibo & "],"
			lSql = lSql & "$[" & mdtIniNovaValidadeAlt & "],"
			lSql = lSql & "$[" & mdtFimNovaValidadeAlt & "],"
			lSql = lSql & "$[" & mChaveAlteracao & "])"
			
		Else
			' The key columns appear only in the WHERE clause, so an update never moves a row to
			' another key; codLotacaoAmbiente is written only by the INSERT.
			lSql = "UPDATE ESO_S1060_TAB_AMB_TRABALHO SET "
			lSql = lSql & "IndExportacao =$[" & mIndExportacao & "],"
			lSql = lSql & "Exportado =$[" & mExportado & "],"
			lSql = lSql & "Evento =$[" & mEvento & "],"
			lSql = lSql & "versao =$[" & mversao & "],"
			lSql = lSql & "idEvento =$[" & midEvento & "],"
			lSql = lSql & "tpAmb = %" & CStr(mtpAmb) & ","
			lSql = lSql & "procEmi = %" & CStr(mprocEmi) & ","
			lSql = lSql & "verProc =$[" & mverProc & "],"
			lSql = lSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
			lSql = lSql & "nrInscricao =$[" & mnrInscricao & "],"
			lSql = lSql & "dtIniValidade =$[" & mdtIniValidade & "],"
			lSql = lSql & "dtFimValidade =$[" & mdtFimValidade & "],"
			lSql = lSql & "tpInscAmbiente = %" & CStr(mtpInscAmbiente) & ","
			lSql = lSql & "nrInscAmbiente =$[" & mnrInscAmbiente & "],"
			lSql = lSql & "nmAmb =$[" & mnmAmb & "],"
			lSql = lSql & "DescrAmbiente0 =$[" & VB.Left(mDescrAmbiente, 250) & "],"
			lSql = lSql & "DescrAmbiente1 =$[" & VB.Mid(mDescrAmbiente, 251, 250) & "],"
			lSql = lSql & "DescrAmbiente2 =$[" & VB.Mid(mDescrAmbiente, 501, 250) & "],"
			lSql = lSql & "DescrAmbiente3 =$[" & VB.Mid(mDescrAmbiente, 751, 250) & "],"
			lSql = lSql & "DescrAmbiente4 =$[" & VB.Mid(mDescrAmbiente, 1001, 250) & "],"
			lSql = lSql & "DescrAmbiente5 =$[" & VB.Mid(mDescrAmbiente, 1251, 250) & "],"
			lSql = lSql & "DescrAmbiente6 =$[" & VB.Mid(mDescrAmbiente, 1501, 250) & "],"
			lSql = lSql & "DescrAmbiente7 =$[" & VB.Mid(mDescrAmbiente, 1751, 250) & "],"
			lSql = lSql & "DescrAmbiente8 =$[" & VB.Mid(mDescrAmbiente, 2001, 250) & "],"
			lSql = lSql & "DescrAmbiente9 =$[" & VB.Mid(mDescrAmbiente, 2251, 250) & "],"
			lSql = lSql & "DescrAmbiente10 =$[" & VB.Mid(mDescrAmbiente, 2501, 250) & "],"
			lSql = lSql & "DescrAmbiente11 =$[" & VB.Mid(mDescrAmbiente, 2751, 250) & "],"
			lSql = lSql & "DescrAmbiente12 =$[" & VB.Mid(mDescrAmbiente, 3001, 250) & "],"
			lSql = lSql & "DescrAmbiente13 =$[" & VB.Mid(mDescrAmbiente, 3251, 250) & "],"
			lSql = lSql & "DescrAmbiente14 =$[" & VB.Mid(mDescrAmbiente, 3501, 250) & "],"
			lSql = lSql & "DescrAmbiente15 =$[" & VB.Mid(mDescrAmbiente, 3751, 250) & "],"
			lSql = lSql & "DescrAmbiente16 =$[" & VB.Mid(mDescrAmbiente, 4001, 250) & "],"
			lSql = lSql & "DescrAmbiente17 =$[" & VB.Mid(mDescrAmbiente, 4251, 250) & "],"
			lSql = lSql & "DescrAmbiente18 =$[" & VB.Mid(mDescrAmbiente, 4501, 250) & "],"
			lSql = lSql & "DescrAmbiente19 =$[" & VB.Mid(mDescrAmbiente, 4751, 250) & "],"
			lSql = lSql & "DescrAmbiente20 =$[" & VB.Mid(mDescrAmbiente, 5001, 250) & "],"
			lSql = lSql & "DescrAmbiente21 =$[" & VB.Mid(mDescrAmbiente, 5251, 250) & "],"
			lSql = lSql & "DescrAmbiente22 =$[" & VB.Mid(mDescrAmbiente, 5501, 250) & "],"
			lSql = lSql & "DescrAmbiente23 =$[" & VB.Mid(mDescrAmbiente, 5751, 250) & "],"
			
			lSql = lSql & "localAmbiente = %" & CStr(mlocalAmbiente) & ","
			lSql = lSql & "nroRecibo =$[" & mnroRecibo & "],"
			lSql = lSql & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			lSql = lSql & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			lSql = lSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			lSql = lSql & " WHERE "
			lSql = lSql & " DataGeracao = @" & mDataGeracao
			lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
			lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
			lSql = lSql & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
L2: 
		Exit Sub
L3: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Salva", 0)
		' A return value of 4 from the error dialog retries the statement from L1; any other
		' answer ends with mRetorno 2.
		If lRet = 4 Then
			Resume L1
		End If
		mRetorno = 2
		Resume L2
		
	End Sub
	
	''' <summary>
	''' Copies the current row of mDset into every property field. NULL becomes "" for text and 0
	''' for numbers. dtFimValidade, dtIniNovaValidadeAlt and dtFimNovaValidadeAlt are also cleared
	''' when they hold "-". It sets mRetorno 0 on success and 1 when there is no cursor or no
	''' current row.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo L0
		
		Dim lRet As Short
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		If IsDBNull(mDset.Fields("CodAmbiente").Value) Then
			mCodAmbiente = ""
		Else
			mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("IdentAmbiente").Value) Then
			mIdentAmbiente = ""
		Else
			mIdentAmbiente = mDset.Fields("IdentAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("Operacao").Value) Then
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
			mversao = mDset.Fields("versao").Value
		End If
		If IsDBNull(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		If IsDBNull(mDset.Fields("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		If IsDBNull(mDset.Fields("procEmi").Value) Then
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
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		If IsDBNull(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		If IsDBNull(mDset.Fields("dtIniValidade").Value) Then
			mdtIniValidade = ""
		Else
			mdtIniValidade = mDset.Fields("dtIniValidade").Value
		End If
		' OrElse keeps Trim from running on a DBNull value.
		If IsDBNull(mDset.Fields("dtFimValidade").Value) = True OrElse VB.Trim(mDset.Fields("dtFimValidade").Value) = "-" Then
			mdtFimValidade = ""
		Else
			mdtFimValidade = mDset.Fields("dtFimValidade").Value
		End If
		If IsDBNull(mDset.Fields("tpInscAmbiente").Value) Then
			mtpInscAmbiente = 0
		Else
			mtpInscAmbiente = mDset.Fields("tpInscAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("nrInscAmbiente").Value) Then
			mnrInscAmbiente = ""
		Else
			mnrInscAmbiente = mDset.Fields("nrInscAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("codLotacaoAmbiente").Value) Then
			mcodLotacaoAmbiente = ""
		Else
			mcodLotacaoAmbiente = mDset.Fields("codLotacaoAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("nmAmb").Value) Then
			mnmAmb = ""
		Else
			mnmAmb = mDset.Fields("nmAmb").Value
		End If
		' A NULL first slice makes the whole description empty, even if later slices hold text.
		' Otherwise the 24 slices are joined, with NULL slices counted as empty.
		If IsDBNull(mDset.Fields("DescrAmbiente0").Value) Then
			mDescrAmbiente = ""
		Else
			mDescrAmbiente = ""
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente0").Value) = True, "", mDset.Fields("DescrAmbiente0").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente1").Value) = True, "", mDset.Fields("DescrAmbiente1").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente2").Value) = True, "", mDset.Fields("DescrAmbiente2").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente3").Value) = True, "", mDset.Fields("DescrAmbiente3").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente4").Value) = True, "", mDset.Fields("DescrAmbiente4").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente5").Value) = True, "", mDset.Fields("DescrAmbiente5").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente6").Value) = True, "", mDset.Fields("DescrAmbiente6").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente7").Value) = True, "", mDset.Fields("DescrAmbiente7").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente8").Value) = True, "", mDset.Fields("DescrAmbiente8").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente9").Value) = True, "", mDset.Fields("DescrAmbiente9").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente10").Value) = True, "", mDset.Fields("DescrAmbiente10").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente11").Value) = True, "", mDset.Fields("DescrAmbiente11").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente12").Value) = True, "", mDset.Fields("DescrAmbiente12").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente13").Value) = True, "", mDset.Fields("DescrAmbiente13").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente14").Value) = True, "", mDset.Fields("DescrAmbiente14").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente15").Value) = True, "", mDset.Fields("DescrAmbiente15").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente16").Value) = True, "", mDset.Fields("DescrAmbiente16").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente17").Value) = True, "", mDset.Fields("DescrAmbiente17").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente18").Value) = True, "", mDset.Fields("DescrAmbiente18").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente19").Value) = True, "", mDset.Fields("DescrAmbiente19").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente20").Value) = True, "", mDset.Fields("DescrAmbiente20").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente21").Value) = True, "", mDset.Fields("DescrAmbiente21").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente22").Value) = True, "", mDset.Fields("DescrAmbiente22").Value)
			mDescrAmbiente = mDescrAmbiente & If(IsDBNull(mDset.Fields("DescrAmbiente23").Value) = True, "", mDset.Fields("DescrAmbiente23").Value)
			
		End If
		If IsDBNull(mDset.Fields("LocalAmbiente").Value) Then
			mlocalAmbiente = 0
		Else
			mlocalAmbiente = mDset.Fields("LocalAmbiente").Value
		End If
		If IsDBNull(mDset.Fields("nroRecibo").Value) Then
			mnroRecibo = ""
		Else
			mnroRecibo = mDset.Fields("nroRecibo").Value
		End If
		If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) = True OrElse VB.Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-" Then
			mdtIniNovaValidadeAlt = ""
		Else
			mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
		End If
		If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) = True OrElse VB.Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-" Then
			mdtFimNovaValidadeAlt = ""
		Else
			mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
		End If
		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		mRetorno = 0
		Exit Sub
L0: 
		' The reported method name here is "MoveDados", not the actual Sub name.
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes rows of the current generation and company that are not marked exported; Exportado
	''' must be NULL or something other than 'S' or 'E'. With NroFilial 0, every such row of the
	''' generation is removed across all branches and ambientes; otherwise only the row with the
	''' full key is removed. Unlike the other methods, it does not check mCnx or mTipoBanco.
	''' </summary>
	Sub Exclui()
		
		On Error GoTo L0
		
		Dim lSql As String = ""
		Dim lRet As Short
		
		
		lSql = "DELETE FROM ESO_S1060_TAB_AMB_TRABALHO"
		lSql = lSql & " WHERE "
		lSql = lSql & " DataGeracao = @" & mDataGeracao
		lSql = lSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSql = lSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		' Rows already marked 'S' or 'E' are never deleted here.
		lSql = lSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		If mNroFilial <> 0 Then
			lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
			lSql = lSql & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			lSql = lSql & " AND IdentAmbiente =$[" & mIdentAmbiente & "]"
			lSql = lSql & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub
L0: 
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Advances the open set and loads the next row. mRetorno becomes 1 at the end of the set or
	''' when no set is open, and sMoveDados sets it otherwise. Runtime errors are ignored under
	''' Resume Next, so Retorno is the only signal a caller gets.
	''' </summary>
	Sub LeProximo()
		
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		sMoveDados()
		
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Releases the recordset and connection references. Dispose runs this; it is not run
	''' automatically on finalization.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Opens every row whose idEvento matches, regardless of date, company or branch, and loads the
	''' first one. A hit sets mChaveExiste False and mBuscaChave True, so a following Salva(1) takes
	''' the INSERT path and any other mode is refused with error 45. A miss sets mChaveExiste True
	''' and returns 1 without touching mBuscaChave. Errors are reported under the name "MontaSet".
	''' </summary>
	Sub MontaSetID()

		On Error GoTo L0

		Dim lSql As String = ""
		Dim lRet As Short
		
		If mCnx Is Nothing Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			lRet = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & "MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		mDset = Nothing
		mDset = New Recordset
		lSql = "SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"


		lSql = lSql & " WHERE Idevento =$[" & midEvento & "]"

		lSql = lSql & " Order By Idevento ASC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(lSql, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lRet = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: " & "MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		If mDset.EOF = True Then
			mChaveExiste = True
			mRetorno = 1
			Exit Sub
		End If
		mChaveExiste = False
		mBuscaChave = True

		sMoveDados()

		Exit Sub

L0:
		lRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & "MontaSet", 0)
		mRetorno = 2

	End Sub


	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
	''' <summary>
	''' Runs the release in Class_Terminate_VB6 through Dispose(False), then suppresses
	''' finalization, so cleanup happens only when Dispose is called.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub

	
End Class
