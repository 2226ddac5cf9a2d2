Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One income-tax base of a payment of S-1210 (payments of earlier periods), table
''' ESO_S1210_PAGTO_REND_TRAB_PAGR.
''' </summary>
Friend Class o77EsoS1210RendTrabPagR
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1210RendTrabPagR"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave becomes True only when BuscaChave completes its query, and Salva is refused
	''' while it is False. mChaveExiste above carries the lookup's answer.
	''' </summary>
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' The connection is supplied through BDConexao. mDset is the cursor MontaSet opens, LeProximo
	''' advances and sMoveDados reads.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' True returns every tax-base row under the seven parent columns. False also filters on
	''' codCategAnt, perRef and tpBcIRRF. BDConexao forces True, so TotalSet = False only works when
	''' assigned after the connection.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' -1 means BDClasse has not been set, and MontaSet and BuscaChave stop with error 1020 in that
	''' case.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' Object so it can hold a date or "" from a null column. On insert, IsDate6 decides whether
	''' NULL is written.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	''' <summary>
	''' DataGeracao through chvSegmento, plus codCategAnt, perRef and tpBcIRRF, form the ten-column
	''' key. vrBcIRRF is the only column an UPDATE changes.
	''' </summary>
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mchvIdentificacao As String = ""
	Private mchvSegmento As String = ""
	Private mcodCategAnt As String = ""
	Private mperRef As String = ""
	''' <summary>
	''' A Short that is part of the key, written with the % prefix like Competencia.
	''' </summary>
	Private mtpBcIRRF As Short
	''' <summary>
	''' Written with # through CStr and read back through oLib.CR_fFormataValor.
	''' </summary>
	Private mvrBcIRRF As Double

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
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	Public Property chvSegmento() As String
		Get
			chvSegmento = mchvSegmento
		End Get
		Set(ByVal Value As String)
			mchvSegmento = Value
		End Set
	End Property
	Public Property codCategAnt() As String
		Get
			codCategAnt = mcodCategAnt
		End Get
		Set(ByVal Value As String)
			mcodCategAnt = Value
		End Set
	End Property
	Public Property perRef() As String
		Get
			perRef = mperRef
		End Get
		Set(ByVal Value As String)
			mperRef = Value
		End Set
	End Property
	Public Property tpBcIRRF() As Short
		Get
			tpBcIRRF = mtpBcIRRF
		End Get
		Set(ByVal Value As Short)
			mtpBcIRRF = Value
		End Set
	End Property
	Public Property vrBcIRRF() As Double
		Get
			vrBcIRRF = mvrBcIRRF
		End Get
		Set(ByVal Value As Double)
			mvrBcIRRF = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
			' Assigning the connection puts the class back in list mode, overriding an earlier
			' TotalSet = False.
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' MontaSet, Salva, sMoveDados and LeProximo set this. BuscaChave answers only through its
	''' return value.
	''' </summary>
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
	''' Needs BDConexao and BDClasse. It queries by the key properties and loads the first row; the
	''' caller reads while Retorno is 0 and calls LeProximo for each next row.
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

		' The previous cursor is dropped first, so a later failure makes LeProximo report 1
		' instead of reading old rows.
		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
		mSQLCmd = mSQLCmd & " WHERE "
		' The markers tell oSQL.CR_Traduz each value's type: @ dates, $[ ] text, % integers, #
		' Doubles. CR_SQLGerado holds the translated SQL. For example, tpBcIRRF 3 adds " AND
		' tpBcIRRF = %3".
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND chvSegmento =$[" & mchvSegmento & "]"
		' Outside list mode the three child key columns narrow the result. In list mode rows come
		' ordered by codCategAnt, perRef and tpBcIRRF, all ascending.
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND codCategAnt =$[" & mcodCategAnt & "]"
			mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
			mSQLCmd = mSQLCmd & " AND tpBcIRRF = %" & CStr(mtpBcIRRF)
		Else
			mSQLCmd = mSQLCmd & " Order By codCategAnt, perRef, tpBcIRRF ASC"
		End If

		With oSQL
			' Translation failure shows error 1019 with message and generated text and leaves
			' mDset Nothing.
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With

		' An empty result sets Retorno 1 and keeps the filter values in the properties.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub

' Any runtime error, Execute failures included, sets Retorno 2.
TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Checks whether the full ten-column key exists, returning the answer and storing it for
	''' Salva. It neither loads properties nor alters mDset or Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		' Cleared first so that every early exit keeps Salva blocked.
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

		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND chvSegmento =$[" & mchvSegmento & "]"
		mSQLCmd = mSQLCmd & " AND codCategAnt =$[" & mcodCategAnt & "]"
		mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
		mSQLCmd = mSQLCmd & " AND tpBcIRRF = %" & CStr(mtpBcIRRF)

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")
				' Leaves mBuscaChave False and keeps mChaveExiste from the previous lookup.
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
		' Set only after the query completes; this lets Salva run.
		mBuscaChave = True

TrataFim:
		' The local recordset is released on every exit path; only EOF was used.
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
		' Uses pModo with the last lookup. An absent key and pModo 1 inserts, and a present key
		' with any pModo other than 1 updates. Absent with another value raises error 45, and
		' present with pModo 1 raises 15. The flags are those of the latest BuscaChave and Salva
		' leaves them unchanged.
		Dim mSQLCmd As String
		Dim mModoReal As Short

		On Error GoTo TrataErro

		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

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
				' 0 chooses the UPDATE branch.
				mModoReal = 0
			End If
		End If

' Resume point for TrataErro. The command is rebuilt from the current fields with the mModoReal
' already decided.
MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAGR("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "chvSegmento,"
			mSQLCmd = mSQLCmd & "codCategAnt,"
			mSQLCmd = mSQLCmd & "perRef,"
			mSQLCmd = mSQLCmd & "tpBcIRRF,"
			mSQLCmd = mSQLCmd & "vrBcIRRF)"
			mSQLCmd = mSQLCmd & " VALUES ("
			' A DataGeracao failing IsDate6, such as "", goes in as NULL. Elsewhere the WHERE
			' clauses always use @ with the value.
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "$[" & mchvIdentificacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mchvSegmento & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodCategAnt & "],"
			mSQLCmd = mSQLCmd & "$[" & mperRef & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpBcIRRF) & ","
			' CStr follows the current culture, so vrBcIRRF 2500.5 is written "#2500,5" under a
			' comma-decimal culture and "#2500.5" under a dot-decimal one.
			mSQLCmd = mSQLCmd & "#" & CStr(mvrBcIRRF) & ")"
		Else
			mSQLCmd = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAGR SET "
			' vrBcIRRF is the one column updated, since every other column belongs to the key
			' matched below.
			mSQLCmd = mSQLCmd & "vrBcIRRF = " & "#" & CStr(mvrBcIRRF) & ""
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			mSQLCmd = mSQLCmd & " AND chvSegmento =$[" & mchvSegmento & "]"
			mSQLCmd = mSQLCmd & " AND codCategAnt =$[" & mcodCategAnt & "]"
			mSQLCmd = mSQLCmd & " AND perRef =$[" & mperRef & "]"
			mSQLCmd = mSQLCmd & " AND tpBcIRRF = %" & CStr(mtpBcIRRF)
		End If

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				' The Execute result is dropped and affected rows are not read, so an UPDATE
				' matching nothing still gives Retorno 0.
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
		' A return of 4 resumes at MontaComando to rebuild and run the same command again. Any
		' other return ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	''' <summary>
	''' Loads the current row into the fields, with nulls becoming "" or 0. A failure on one field
	''' leaves earlier fields loaded, later ones unchanged, and Retorno 2.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro

		If IsDBNull(mDset.Fields("DataGeracao").Value) Then
			' A null date becomes "", which IsDate6 rejects on a later save.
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
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		If IsDBNull(mDset.Fields("chvSegmento").Value) Then
			mchvSegmento = ""
		Else
			mchvSegmento = mDset.Fields("chvSegmento").Value
		End If
		If IsDBNull(mDset.Fields("codCategAnt").Value) Then
			mcodCategAnt = ""
		Else
			mcodCategAnt = mDset.Fields("codCategAnt").Value
		End If
		If IsDBNull(mDset.Fields("perRef").Value) Then
			mperRef = ""
		Else
			mperRef = mDset.Fields("perRef").Value
		End If
		If IsDBNull(mDset.Fields("tpBcIRRF").Value) Then
			mtpBcIRRF = 0
		Else
			' Assigned without conversion helpers; Option Strict Off lets the column value convert
			' implicitly to Short.
			mtpBcIRRF = mDset.Fields("tpBcIRRF").Value
		End If
		If IsDBNull(mDset.Fields("vrBcIRRF").Value) Then
			mvrBcIRRF = 0
		Else
			' Goes through oLib.CR_fFormataValor before being stored.
			mvrBcIRRF = oLib.CR_fFormataValor(mDset.Fields("vrBcIRRF").Value)
		End If

		' This 0 is what MontaSet and LeProximo leave after a good read.
		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Moves to the next row of the MontaSet cursor. It gives Retorno 1 after the last row or
	''' without a cursor; otherwise it reloads the fields.
	''' </summary>
	Public Sub LeProximo()
		' Errors are ignored and not reported through oErr. Only the assignments below or
		' sMoveDados change Retorno.
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
	End Sub

	''' <summary>
	''' The references are released without Close, so the connection given through BDConexao remains
	''' open.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
