Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One judicial process of a worker in a generation of S-1202 (ESO_S1202_RMRPPS_PROC_JUDICIAL). The tax and the process number
''' complete the key; MontaSet lists the worker's processes of the generation.
''' </summary>
Friend Class o77EsoS1202RemPJ
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1202RemPJ"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Set only through BDConexao. MontaSet and BuscaChave stop while it is Nothing. Salva uses it
	''' without checking, and counts on an earlier successful BuscaChave having found it set.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' MontaSet opens this cursor and LeProximo advances it. sMoveDados copies its current row into
	''' the fields below, so reading a row overwrites any key the caller had set.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' Chooses the shape of the MontaSet query. True lists every process of the worker in the
	''' generation. False reads only the row with the full key.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' -1 means BDClasse was never assigned, and MontaSet and BuscaChave refuse to run in that
	''' state.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' Holds the date read from the table, or an empty string when the column was null, which is
	''' why it is an Object.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mProcJudTpTrib As Short
	Private mProcJudNrProcJud As String = ""
	Private mProcJudCodSusp As String = ""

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
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	Public Property ProcJudTpTrib() As Short
		Get
			ProcJudTpTrib = mProcJudTpTrib
		End Get
		Set(ByVal Value As Short)
			mProcJudTpTrib = Value
		End Set
	End Property
	Public Property ProcJudNrProcJud() As String
		Get
			ProcJudNrProcJud = mProcJudNrProcJud
		End Get
		Set(ByVal Value As String)
			mProcJudNrProcJud = Value
		End Set
	End Property
	Public Property ProcJudCodSusp() As String
		Get
			ProcJudCodSusp = mProcJudCodSusp
		End Get
		Set(ByVal Value As String)
			mProcJudCodSusp = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
			' Assigning a connection turns list mode on. Example: TotalSet = False followed by
			' BDConexao = cnx leaves MontaSet listing all processes, so TotalSet has to be set
			' after the connection.
			mTotalSet = True
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	''' <summary>
	''' Runs the query for the current field values and loads the first row through sMoveDados.
	''' Retorno ends as 0 for a row, 1 when nothing matched, or 2 on error. Generation, company,
	''' competence and worker always filter; the tax type and process number filter only when
	''' TotalSet is off, and otherwise they order the list.
	''' </summary>
	Public Sub MontaSet()
		Dim mSQLCmd As String

		On Error GoTo TrataErro

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Cleared before the query, so a failed translation leaves it Nothing and a following
		' LeProximo reports 1 instead of walking the previous list.
		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
		mSQLCmd = mSQLCmd & " WHERE "
		' Values are concatenated with a marker that follows the field type (@ for the date, $[ ]
		' for strings, % for integers). Only the text that oSQL.CR_Traduz produces in CR_SQLGerado
		' reaches the connection.
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND ProcJudTpTrib = %" & CStr(mProcJudTpTrib)
			mSQLCmd = mSQLCmd & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By ProcJudTpTrib, ProcJudNrProcJud ASC"
		End If

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With

		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Checks whether a row with all six key fields exists and records the answer for Salva. It
	''' does not change Retorno. On any failure it returns False and leaves mBuscaChave False, so
	''' the next Salva is refused.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		mBuscaChave = False
		BuscaChave = False
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_PROC_JUDICIAL"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND ProcJudTpTrib = %" & CStr(mProcJudTpTrib)
		mSQLCmd = mSQLCmd & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")
				GoTo TrataFim
			End If
		End With

		If mRS.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True

TrataFim:
		' Every path after the query ends here, including the error handler through Resume, so the
		' recordset reference is released each time.
		mRS = Nothing
		Exit Function

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		Resume TrataFim
	End Function

	' Inclui (1) ou Altera (2) um registro; BuscaChave decide qual dos dois vale
	Public Sub Salva(ByVal pModo As Short)
		Dim mSQLCmd As String
		Dim mModoReal As Short

		On Error GoTo TrataErro

		' Salva relies on the last BuscaChave and does not reset its flags. After a key field
		' changes or a row is inserted, BuscaChave must run again, or the stale answer decides the
		' mode.
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Matches the requested mode with what BuscaChave found. Mode 1 with no row inserts, any
		' other mode with a row updates, and both mismatches end with Retorno 2. Example:
		' BuscaChave returned True and Salva(1) is called, so error 15 is shown and nothing is
		' written.
		If Not mChaveExiste Then
			If pModo = 1 Then
				mModoReal = 1
			Else
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			Else
				mModoReal = 0
			End If
		End If

' The error handler resumes here, so a retry rebuilds the command from the field values as they
' are at that moment.
MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S1202_RMRPPS_PROC_JUDICIAL("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "ProcJudTpTrib,"
			mSQLCmd = mSQLCmd & "ProcJudNrProcJud,"
			mSQLCmd = mSQLCmd & "ProcJudCodSusp)"
			mSQLCmd = mSQLCmd & " VALUES ("
			' A DataGeracao that IsDate6 rejects, such as the empty string that sMoveDados stores
			' for a null column, is inserted as NULL.
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mProcJudTpTrib) & ","
			mSQLCmd = mSQLCmd & "$[" & mProcJudNrProcJud & "],"
			mSQLCmd = mSQLCmd & "$[" & mProcJudCodSusp & "])"
		Else
			' ProcJudCodSusp is the only column outside the key, so it is all an update can
			' change.
			mSQLCmd = "UPDATE ESO_S1202_RMRPPS_PROC_JUDICIAL SET "
			mSQLCmd = mSQLCmd & "ProcJudCodSusp =" & "$[" & mProcJudCodSusp & "]"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSQLCmd = mSQLCmd & " AND ProcJudTpTrib = %" & CStr(mProcJudTpTrib)
			mSQLCmd = mSQLCmd & " AND ProcJudNrProcJud =$[" & mProcJudNrProcJud & "]"
		End If

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

TrataFim:
		Exit Sub

TrataErro:
		' When CR_ExibeErros returns 4, the command is rebuilt and run again. Any other answer
		' ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	''' <summary>
	''' Copies the current row into the fields, turning nulls into an empty string or zero. If a
	''' column read fails partway, Retorno becomes 2 and the fields already copied keep their new
	''' values.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro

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
		If IsDBNull(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If IsDBNull(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		If IsDBNull(mDset.Fields("ProcJudTpTrib").Value) Then
			mProcJudTpTrib = 0
		Else
			mProcJudTpTrib = mDset.Fields("ProcJudTpTrib").Value
		End If
		If IsDBNull(mDset.Fields("ProcJudNrProcJud").Value) Then
			mProcJudNrProcJud = ""
		Else
			mProcJudNrProcJud = mDset.Fields("ProcJudNrProcJud").Value
		End If
		If IsDBNull(mDset.Fields("ProcJudCodSusp").Value) Then
			mProcJudCodSusp = ""
		Else
			mProcJudCodSusp = mDset.Fields("ProcJudCodSusp").Value
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

	Public Sub LeProximo()
		' Errors are ignored here. MoveNext on a recordset already at EOF raises one, and EOF
		' still being True then gives Retorno 1.
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			' sMoveDados sets Retorno to 0, or to 2 for the row just reached.
			sMoveDados()
		End If
	End Sub

	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		' Drops both references without calling Close on the recordset or the connection.
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
