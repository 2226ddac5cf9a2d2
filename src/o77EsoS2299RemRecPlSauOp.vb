Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Health-plan operator of a payment of S-2299 (ESO_S2299_REMUN_REC_PLSAUOP) with what the
''' holder paid; the dependants' lines are in ESO_S2299_REMUN_REC_PLSAUOPDP.
''' </summary>
Friend Class o77EsoS2299RemRecPlSauOp
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS2299RemRecPlSauOp"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mTipoBanco As Short = -1

	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mchvIdentificacao As String = ""
	Private mideRecPgto As String = ""
	Private mideChaveLocal As String = ""
	Private mcnpjOper As String = ""
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String = ""
	Private mideEstabLotCodLotacao As String = ""
	Private mregANS As String = ""
	Private mvrPgTit As Double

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
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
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
	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
		End Set
	End Property
	Public Property cnpjOper() As String
		Get
			cnpjOper = mcnpjOper
		End Get
		Set(ByVal Value As String)
			mcnpjOper = Value
		End Set
	End Property
	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property
	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property
	Public Property ideEstabLotCodLotacao() As String
		Get
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
		End Get
		Set(ByVal Value As String)
			mideEstabLotCodLotacao = Value
		End Set
	End Property
	Public Property regANS() As String
		Get
			regANS = mregANS
		End Get
		Set(ByVal Value As String)
			mregANS = Value
		End Set
	End Property
	Public Property vrPgTit() As Double
		Get
			vrPgTit = mvrPgTit
		End Get
		Set(ByVal Value As Double)
			mvrPgTit = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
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

	' Lista as linhas de operadora de plano de saúde de um pagamento; sem TotalSet, so a linha da chave inteira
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

		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			mSQLCmd = mSQLCmd & " AND cnpjOper =$[" & mcnpjOper & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By ideChaveLocal, cnpjOper ASC"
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

		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		mSQLCmd = mSQLCmd & " AND cnpjOper =$[" & mcnpjOper & "]"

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

MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S2299_REMUN_REC_PLSAUOP("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "ideRecPgto,"
			mSQLCmd = mSQLCmd & "ideChaveLocal,"
			mSQLCmd = mSQLCmd & "cnpjOper,"
			mSQLCmd = mSQLCmd & "ideEstabLotTpInsc,"
			mSQLCmd = mSQLCmd & "ideEstabLotNrInsc,"
			mSQLCmd = mSQLCmd & "ideEstabLotCodLotacao,"
			mSQLCmd = mSQLCmd & "regANS,"
			mSQLCmd = mSQLCmd & "vrPgTit)"
			mSQLCmd = mSQLCmd & " VALUES ("
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "$[" & mchvIdentificacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mideRecPgto & "],"
			mSQLCmd = mSQLCmd & "$[" & mideChaveLocal & "],"
			mSQLCmd = mSQLCmd & "$[" & mcnpjOper & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mideEstabLotTpInsc) & ","
			mSQLCmd = mSQLCmd & "$[" & mideEstabLotNrInsc & "],"
			mSQLCmd = mSQLCmd & "$[" & mideEstabLotCodLotacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mregANS & "],"
			mSQLCmd = mSQLCmd & "#" & CStr(mvrPgTit) & ")"
		Else
			mSQLCmd = "UPDATE ESO_S2299_REMUN_REC_PLSAUOP SET "
			mSQLCmd = mSQLCmd & "ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc) & ","
			mSQLCmd = mSQLCmd & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
			mSQLCmd = mSQLCmd & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
			mSQLCmd = mSQLCmd & "regANS =$[" & mregANS & "],"
			mSQLCmd = mSQLCmd & "vrPgTit = #" & CStr(mvrPgTit)
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
			mSQLCmd = mSQLCmd & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			mSQLCmd = mSQLCmd & " AND cnpjOper =$[" & mcnpjOper & "]"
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
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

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
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		If IsDBNull(mDset.Fields("ideRecPgto").Value) Then
			mideRecPgto = ""
		Else
			mideRecPgto = mDset.Fields("ideRecPgto").Value
		End If
		If IsDBNull(mDset.Fields("ideChaveLocal").Value) Then
			mideChaveLocal = ""
		Else
			mideChaveLocal = mDset.Fields("ideChaveLocal").Value
		End If
		If IsDBNull(mDset.Fields("cnpjOper").Value) Then
			mcnpjOper = ""
		Else
			mcnpjOper = mDset.Fields("cnpjOper").Value
		End If
		If IsDBNull(mDset.Fields("ideEstabLotTpInsc").Value) Then
			mideEstabLotTpInsc = 0
		Else
			mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
		End If
		If IsDBNull(mDset.Fields("ideEstabLotNrInsc").Value) Then
			mideEstabLotNrInsc = ""
		Else
			mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
		End If
		If IsDBNull(mDset.Fields("ideEstabLotCodLotacao").Value) Then
			mideEstabLotCodLotacao = ""
		Else
			mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
		End If
		If IsDBNull(mDset.Fields("regANS").Value) Then
			mregANS = ""
		Else
			mregANS = mDset.Fields("regANS").Value
		End If
		If IsDBNull(mDset.Fields("vrPgTit").Value) Then
			mvrPgTit = 0
		Else
			mvrPgTit = mDset.Fields("vrPgTit").Value
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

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

	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
