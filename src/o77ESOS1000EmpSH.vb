Option Strict Off
Option Explicit On

''' <summary>
''' The software houses of an S-1000 generation (ESO_S1000_TAB_EMPR_SHOUSE): one row a software
''' house (NroOcorrencia) of the branch, under the generation's DataGeracao and HoraGeracao. Set
''' BDConexao, BDClasse and the key, then MontaSet and LeProximo read the generation's rows (all
''' branches with TotalSet, else the NroFilial's); BuscaChave and Salva(1) insert a row. Retorno 0
''' means a row was read or written, 1 no (more) rows, 2 an error already shown.
''' </summary>
Friend Class o77ESOS1000EmpSH
	Implements System.IDisposable
	
	''' <summary>
	''' Result of the last completed BuscaChave. Salva refuses to insert while it is True.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only when BuscaChave's query ran to the end. Salva requires it and clears it after a
	''' successful insert, so each insert needs its own search.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo. It stays Nothing until MontaSet
	''' executes a query, so a LeProximo called first returns 1.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' MontaSet, LeProximo and Salva set it on every path they take. BuscaChave leaves it as it was
	''' and reports only through its return value.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet reads every branch of the company. When False, it adds a NroFilial
	''' filter. BuscaChave ignores it.
	''' </summary>
	Private mTotalSet As Boolean
	Private mTipoBanco As Short
	
	''' <summary>
	''' Held as Object and concatenated into the SQL text as it is, so its string form is what
	''' CR_Traduz receives after the @ marker.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mNroOcorrencia As Short
	Private mcnpjSoftwareHouse As String
	Private mnomeRazaoSH As String
	Private mnomeContatoSH As String
	Private mtelefoneSH As String
	Private memailSH As String
	Private mChaveAlteracao As String
	
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Public Property NroOcorrencia() As Short
		Get
			NroOcorrencia = mNroOcorrencia
		End Get
		Set(ByVal Value As Short)
			mNroOcorrencia = Value
		End Set
	End Property
	
	Public Property cnpjSoftwareHouse() As String
		Get
			cnpjSoftwareHouse = mcnpjSoftwareHouse
		End Get
		Set(ByVal Value As String)
			mcnpjSoftwareHouse = Value
		End Set
	End Property
	
	Public Property nomeRazaoSH() As String
		Get
			nomeRazaoSH = mnomeRazaoSH
		End Get
		Set(ByVal Value As String)
			mnomeRazaoSH = Value
		End Set
	End Property
	
	Public Property nomeContatoSH() As String
		Get
			nomeContatoSH = mnomeContatoSH
		End Get
		Set(ByVal Value As String)
			mnomeContatoSH = Value
		End Set
	End Property
	
	Public Property telefoneSH() As String
		Get
			telefoneSH = mtelefoneSH
		End Get
		Set(ByVal Value As String)
			mtelefoneSH = Value
		End Set
	End Property
	
	Public Property emailSH() As String
		Get
			emailSH = memailSH
		End Get
		Set(ByVal Value As String)
			memailSH = Value
		End Set
	End Property
	
	''' <summary>"1" when the software houses changed since the last exported generation.</summary>
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			' As in o77ESOS1000EMPRESA, a connection turns TotalSet on.
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Only compared against -1 in this class, so any other value lets the query methods
			' run.
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			' Setting this to False before BDConexao has no lasting effect, because the connection
			' setter turns it back on. Set it afterwards to limit MontaSet to one branch.
			mTotalSet = Value
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Reports through Retorno: 0 with the first row loaded into the properties, 1 when the
	''' generation has no rows, and 2 after an error has been shown.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		
		Dim mSQLStr As String
		
		If Not fConectado("MontaSet") Then
			mRetorno = 2
			Exit Sub
		End If
		
		' Dropping the old recordset first means a failed translation or query leaves mDset
		' Nothing, so a later LeProximo returns 1 instead of moving through the previous result.
		mDset = Nothing
		mSQLStr = "SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"
		mSQLStr = mSQLStr & " WHERE "
		' Each value is wrapped in the marker that CR_Traduz reads for it: @ before the date, $[ ]
		' around text and % before a number.
		mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
		mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		If Not mTotalSet Then
			' With TotalSet False and NroFilial 3, the text gains " AND NroFilial = %3".
			mSQLStr = mSQLStr & " AND NroFilial = %" & CStr(mNroFilial)
		End If
		' The order lets LeProximo walk one branch's occurrences in ascending order before it
		' moves to the next branch.
		mSQLStr = mSQLStr & " ORDER BY NroFilial ASC, NroOcorrencia ASC"
		
		With CR77Lib.oSQL
			' CR_Traduz turns the marked text into CR_SQLGerado, which is what the connection
			' runs. When it returns False, its message and the generated text are shown.
			If .CR_Traduz(mSQLStr, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result leaves every property with its previous value, so the caller must test
		' Retorno before reading them.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados has no handler of its own, so a failing column read jumps to this method's
		' ErrorHandler and gives 2.
		Call sMoveDados()
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	Public Sub LeProximo()
		On Error GoTo ErrorHandler
		
		' Guards a call made before MontaSet, or after a MontaSet whose query failed.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' After the last row MoveNext lands on EOF and gives 1. Calling again at EOF makes
		' MoveNext raise an error, which ends in ErrorHandler with 2.
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>True when the row of the key (generation, company, branch, occurrence) exists.</summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo ErrorHandler
		
		Dim mSQLStr As String
		Dim DSet As ADODB.Recordset
		
		' Both flags are cleared first, so any early exit or error returns False with mBuscaChave
		' False, and a following Salva stops with its own error.
		mBuscaChave = False
		BuscaChave = False
		If Not fConectado("BuscaChave") Then Exit Function
		
		mSQLStr = "SELECT NroOcorrencia FROM ESO_S1000_TAB_EMPR_SHOUSE"
		mSQLStr = mSQLStr & " WHERE "
		mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
		mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Unlike MontaSet, the full key is always used, whatever TotalSet holds.
		mSQLStr = mSQLStr & " AND NroFilial = %" & CStr(mNroFilial)
		mSQLStr = mSQLStr & " AND NroOcorrencia = %" & CStr(mNroOcorrencia)
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQLStr, False) = True Then
				DSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With
		
		' Only the presence of a row counts; the selected NroOcorrencia is never read.
		mChaveExiste = Not DSet.EOF
		mBuscaChave = True
		BuscaChave = mChaveExiste
		DSet = Nothing
		Exit Function
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
	End Function
	
	''' <summary>Salva(1) inserts the key's row; BuscaChave must have run and not found it.</summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler
		
		Dim mSQLStr As String
		
		' The search must come first, because without it Salva cannot know whether the key already
		' exists.
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		' Only mode 1 is handled. Any other mode, or a key that BuscaChave found, shows error 15
		' and returns 2 without writing.
		If pModo <> 1 Or mChaveExiste Then
			Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
		
		' The column list and the VALUES list below must stay in the same order, with eleven
		' entries each.
		mSQLStr = "INSERT INTO ESO_S1000_TAB_EMPR_SHOUSE (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, NroOcorrencia,"
		mSQLStr = mSQLStr & " cnpjSoftwareHouse, nomeRazaoSH, nomeContatoSH, telefoneSH, emailSH, ChaveAlteracao)"
		mSQLStr = mSQLStr & " VALUES (@" & mDataGeracao & ", $[" & mHoraGeracao & "], $[" & mCodEmpresa & "]"
		' With NroFilial 2 and NroOcorrencia 1, this part adds ", %2, %1".
		mSQLStr = mSQLStr & ", %" & CStr(mNroFilial) & ", %" & CStr(mNroOcorrencia)
		mSQLStr = mSQLStr & ", $[" & mcnpjSoftwareHouse & "], $[" & mnomeRazaoSH & "], $[" & mnomeContatoSH & "]"
		mSQLStr = mSQLStr & ", $[" & mtelefoneSH & "], $[" & memailSH & "], $[" & mChaveAlteracao & "])"
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQLStr, False) = True Then
				' An error raised by Execute goes to ErrorHandler before mBuscaChave is cleared,
				' so the earlier search still counts for a retry.
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' The next Salva needs a new search.
		mBuscaChave = False
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		mRetorno = 2
	End Sub
	
	' A connection and a database class must be set before any query.
	Private Function fConectado(ByVal pMetodo As String) As Boolean
		' The connection is tested before the database class, so a missing connection is the error
		' shown when neither was set.
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & pMetodo, 1)
			Return False
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & pMetodo, 1)
			Return False
		End If
		Return True
	End Function
	
	Private Sub sMoveDados()
		' DataGeracao keeps whatever the field returns, null included. Each text column has ""
		' appended, so a null becomes an empty string.
		mDataGeracao = mDset.Fields("DataGeracao").Value
		mHoraGeracao = mDset.Fields("HoraGeracao").Value & ""
		mCodEmpresa = mDset.Fields("CodEmpresa").Value & ""
		' NroFilial and NroOcorrencia get no null handling, so a null there fails the conversion
		' and the calling method reports 2.
		mNroFilial = mDset.Fields("NroFilial").Value
		mNroOcorrencia = mDset.Fields("NroOcorrencia").Value
		mcnpjSoftwareHouse = mDset.Fields("cnpjSoftwareHouse").Value & ""
		mnomeRazaoSH = mDset.Fields("nomeRazaoSH").Value & ""
		mnomeContatoSH = mDset.Fields("nomeContatoSH").Value & ""
		mtelefoneSH = mDset.Fields("telefoneSH").Value & ""
		memailSH = mDset.Fields("emailSH").Value & ""
		mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value & ""
		' Reached only after all eleven columns were copied.
		mRetorno = 0
	End Sub
	
	Public Sub New()
		MyBase.New()
		' -1 until BDClasse is set: the query methods refuse to run before that.
		mTipoBanco = -1
		' Text fields start empty, so a property read before any load gives "" and Salva
		' concatenates empty text for fields never set. DataGeracao stays Nothing and the numbers
		' stay 0.
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcnpjSoftwareHouse = ""
		mnomeRazaoSH = ""
		mnomeContatoSH = ""
		mtelefoneSH = ""
		memailSH = ""
		mChaveAlteracao = ""
	End Sub
	
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' Only this object's references are dropped; the connection belongs to the caller.
		mDset = Nothing
		mCnx = Nothing
	End Sub
End Class
