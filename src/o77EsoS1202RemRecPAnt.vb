Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One law of earlier periods (ideADC) of a payment demonstrative of S-1202, table ESO_S1202_RMRPPS_REC_PA:
''' the agreement date is the law date (dtLei), its effect date dtEfLei and its description the law number.
''' </summary>
Friend Class o77EsoS1202RemRecPAnt
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1202RemRecPAnt"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Supplied through BDConexao and used by every query here; MontaSet and BuscaChave stop with
	''' error 1002 while it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Cursor opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row into
	''' the fields below.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' True makes MontaSet list every record of one worker in a generation, filtering on five key
	''' columns and sorting by ideRecPgto, ideChavePeriodo and CodPessoa; False reads one record by
	''' all eight key columns. BDConexao sets it back to True, so TotalSet = False must follow the
	''' connection.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' Stays -1 until BDClasse is set; MontaSet and BuscaChave refuse to run while it is -1.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' DataGeracao through cpfTrab plus ideRecPgto, ideChavePeriodo and CodPessoa are the eight key
	''' columns of BuscaChave, single-record MontaSet and the UPDATE in Salva.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mideRecPgto As String = ""
	Private mideChavePeriodo As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mMatrESocial As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mcodCateg As String = ""
	''' <summary>
	''' The four Object fields hold a date or, after a null column, an empty string; Salva asks
	''' IsDate6 of each whether to write NULL or an @ literal.
	''' </summary>
	Private mdtPgto As Object
	Private mvrRec As Double
	Private mdtAcConv As Object
	Private mtpAcConv As String = ""
	Private mcompAcConv As String = ""
	''' <summary>
	''' Salva writes and sMoveDados reads this field, mdtAcConv and mdsc under the column names
	''' dtEfLei, dtLei and NrLei, so renaming one of those columns means changing both methods.
	''' </summary>
	Private mDtEfAcConv As Object
	Private mdsc As String = ""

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
	Public Property ideRecPgto() As String
		Get
			ideRecPgto = mideRecPgto
		End Get
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
	End Property
	Public Property ideChavePeriodo() As String
		Get
			ideChavePeriodo = mideChavePeriodo
		End Get
		Set(ByVal Value As String)
			mideChavePeriodo = Value
		End Set
	End Property
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	Public Property MatrESocial() As String
		Get
			MatrESocial = mMatrESocial
		End Get
		Set(ByVal Value As String)
			mMatrESocial = Value
		End Set
	End Property
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property
	Public Property codCateg() As String
		Get
			codCateg = mcodCateg
		End Get
		Set(ByVal Value As String)
			mcodCateg = Value
		End Set
	End Property
	Public Property dtPgto() As Object
		Get
			dtPgto = mdtPgto
		End Get
		Set(ByVal Value As Object)
			mdtPgto = Value
		End Set
	End Property
	Public Property vrRec() As Double
		Get
			vrRec = mvrRec
		End Get
		Set(ByVal Value As Double)
			mvrRec = Value
		End Set
	End Property
	Public Property dtAcConv() As Object
		Get
			dtAcConv = mdtAcConv
		End Get
		Set(ByVal Value As Object)
			mdtAcConv = Value
		End Set
	End Property
	Public Property tpAcConv() As String
		Get
			tpAcConv = mtpAcConv
		End Get
		Set(ByVal Value As String)
			mtpAcConv = Value
		End Set
	End Property
	Public Property compAcConv() As String
		Get
			compAcConv = mcompAcConv
		End Get
		Set(ByVal Value As String)
			mcompAcConv = Value
		End Set
	End Property
	Public Property DtEfAcConv() As Object
		Get
			DtEfAcConv = mDtEfAcConv
		End Get
		Set(ByVal Value As Object)
			mDtEfAcConv = Value
		End Set
	End Property
	Public Property dsc() As String
		Get
			dsc = mdsc
		End Get
		Set(ByVal Value As String)
			mdsc = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also resets TotalSet to True, discarding an earlier TotalSet
			' = False.
			mCnx = Value
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' Result of the last MontaSet, LeProximo or Salva call: 0 ok, 1 no more rows, 2 error.
	''' BuscaChave answers through its return value and leaves this unchanged.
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
	''' Opens mDset for all records of the worker or for one record and loads the first row into the
	''' properties; callers then loop on LeProximo until Retorno is 1.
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

		' Dropping the old cursor first means a failed translation leaves no cursor behind, so
		' LeProximo returns 1 instead of reading earlier rows.
		mDset = Nothing
		' The markers @ (date), $[...] (text), % (integer) and # (double) tag each value for
		' oSQL.CR_Traduz; only its output, CR_SQLGerado, is executed.
		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_REC_PA"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
			mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)
		Else
			' In list mode the last three key columns sort instead of filter; for example payment
			' A with period 1 comes before payment A with period 2, and persons 3 then 7 within
			' each.
			mSQLCmd = mSQLCmd & " Order By ideRecPgto, ideChavePeriodo, CodPessoa ASC"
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

		' EOF on a fresh recordset means no row matched; Retorno becomes 1 and the properties keep
		' their previous values.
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
	''' Checks whether a record with all eight key columns exists and records the answer in
	''' mChaveExiste for Salva; mBuscaChave turns True only when the query actually ran.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		' Clearing mBuscaChave first means a failed lookup cannot leave Salva relying on an
		' earlier answer.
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

		mSQLCmd = "SELECT * FROM ESO_S1202_RMRPPS_REC_PA"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)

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
		' Reached on success, on translation failure and from TrataErro, so the temporary
		' recordset is released on each of those paths.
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
				mModoReal = 0
			End If
		End If

' Target of the retry in TrataErro, so the statement is rebuilt from the current field values
' before it is executed again.
MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S1202_RMRPPS_REC_PA("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "ideRecPgto,"
			mSQLCmd = mSQLCmd & "ideChavePeriodo,"
			mSQLCmd = mSQLCmd & "CodPessoa,"
			mSQLCmd = mSQLCmd & "matricula,"
			mSQLCmd = mSQLCmd & "MatrESocial,"
			mSQLCmd = mSQLCmd & "ESTipoCategoria,"
			mSQLCmd = mSQLCmd & "ESTipoVinculo,"
			mSQLCmd = mSQLCmd & "codCateg,"
			mSQLCmd = mSQLCmd & "dtPgto,"
			mSQLCmd = mSQLCmd & "vrRec,"
			mSQLCmd = mSQLCmd & "dtLei,"
			mSQLCmd = mSQLCmd & "tpAcConv,"
			mSQLCmd = mSQLCmd & "compAcConv,"
			mSQLCmd = mSQLCmd & "dtEfLei,"
			mSQLCmd = mSQLCmd & "NrLei)"
			mSQLCmd = mSQLCmd & " VALUES ("
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "$[" & mideRecPgto & "],"
			mSQLCmd = mSQLCmd & "$[" & mideChavePeriodo & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "$[" & mMatrESocial & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "$[" & mcodCateg & "],"
			' Each optional date is checked on its own, so one missing date becomes NULL without
			' affecting the others; a valid dtPgto with an empty dtAcConv writes an @ date and
			' then NULL.
			If Not IsDate6(mdtPgto) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtPgto & ","
			End If
			mSQLCmd = mSQLCmd & "#" & CStr(mvrRec) & ","
			If Not IsDate6(mdtAcConv) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtAcConv & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mtpAcConv & "],"
			mSQLCmd = mSQLCmd & "$[" & mcompAcConv & "],"
			If Not IsDate6(mDtEfAcConv) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDtEfAcConv & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mdsc & "])"
		Else
			' Only non-key columns are rewritten; the WHERE repeats the eight key columns of
			' BuscaChave, so changing a key property between BuscaChave and Salva(2) aims the
			' update at a different record.
			mSQLCmd = "UPDATE ESO_S1202_RMRPPS_REC_PA SET "
			mSQLCmd = mSQLCmd & "matricula =" & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "MatrESocial =" & "$[" & mMatrESocial & "],"
			mSQLCmd = mSQLCmd & "ESTipoCategoria = " & "%" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "ESTipoVinculo = " & "%" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "codCateg =" & "$[" & mcodCateg & "],"
			If Not IsDate6(mdtPgto) Then
				mSQLCmd = mSQLCmd & "dtPgto = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtPgto = @" & mdtPgto & ","
			End If
			mSQLCmd = mSQLCmd & "vrRec = " & "#" & CStr(mvrRec) & ","
			If Not IsDate6(mdtAcConv) Then
				mSQLCmd = mSQLCmd & "dtLei = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtLei = @" & mdtAcConv & ","
			End If
			mSQLCmd = mSQLCmd & "tpAcConv =" & "$[" & mtpAcConv & "],"
			mSQLCmd = mSQLCmd & "compAcConv =" & "$[" & mcompAcConv & "],"
			If Not IsDate6(mDtEfAcConv) Then
				mSQLCmd = mSQLCmd & "dtEfLei = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtEfLei = @" & mDtEfAcConv & ","
			End If
			mSQLCmd = mSQLCmd & "NrLei =" & "$[" & mdsc & "]"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
			mSQLCmd = mSQLCmd & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			mSQLCmd = mSQLCmd & " AND CodPessoa = %" & CStr(mCodPessoa)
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
		' A return of 4 from the error display resumes at MontaComando to rebuild and run the
		' statement again; any other return ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	''' <summary>
	''' Copies the current mDset row into the fields: null text becomes "", null numbers 0, null
	''' dates an empty string, and vrRec passes through oLib.CR_fFormataValor. A failure midway sets
	''' Retorno 2 and can leave the fields mixed between two rows.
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
		If IsDBNull(mDset.Fields("ideRecPgto").Value) Then
			mideRecPgto = ""
		Else
			mideRecPgto = mDset.Fields("ideRecPgto").Value
		End If
		If IsDBNull(mDset.Fields("ideChavePeriodo").Value) Then
			mideChavePeriodo = ""
		Else
			mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
		End If
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If IsDBNull(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If IsDBNull(mDset.Fields("MatrESocial").Value) Then
			mMatrESocial = ""
		Else
			mMatrESocial = mDset.Fields("MatrESocial").Value
		End If
		If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		If IsDBNull(mDset.Fields("codCateg").Value) Then
			mcodCateg = ""
		Else
			mcodCateg = mDset.Fields("codCateg").Value
		End If
		If IsDBNull(mDset.Fields("dtPgto").Value) Then
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
		End If
		If IsDBNull(mDset.Fields("vrRec").Value) Then
			mvrRec = 0
		Else
			mvrRec = oLib.CR_fFormataValor(mDset.Fields("vrRec").Value)
		End If
		If IsDBNull(mDset.Fields("dtLei").Value) Then
			mdtAcConv = ""
		Else
			mdtAcConv = mDset.Fields("dtLei").Value
		End If
		If IsDBNull(mDset.Fields("tpAcConv").Value) Then
			mtpAcConv = ""
		Else
			mtpAcConv = mDset.Fields("tpAcConv").Value
		End If
		If IsDBNull(mDset.Fields("compAcConv").Value) Then
			mcompAcConv = ""
		Else
			mcompAcConv = mDset.Fields("compAcConv").Value
		End If
		If IsDBNull(mDset.Fields("dtEfLei").Value) Then
			mDtEfAcConv = ""
		Else
			mDtEfAcConv = mDset.Fields("dtEfLei").Value
		End If
		If IsDBNull(mDset.Fields("NrLei").Value) Then
			mdsc = ""
		Else
			mdsc = mDset.Fields("NrLei").Value
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Advances the cursor opened by MontaSet and loads the new row; Retorno 1 marks the end or a
	''' missing cursor. Under On Error Resume Next a failed MoveNext is not reported here, while
	''' sMoveDados still reports its own failures.
	''' </summary>
	Public Sub LeProximo()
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
	''' Drops both references without calling Close on either; the connection is the one supplied
	''' through BDConexao.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
