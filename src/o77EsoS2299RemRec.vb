Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One payment (dmDev, ideRecPgto) of a worker in a generation of S-2299 (ESO_S2299_REMUN_REC). The generation
''' builds it from a payroll run; its items and health-plan lines carry the same ideRecPgto.
''' </summary>
Friend Class o77EsoS2299RemRec
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS2299RemRec"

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
	Private mvrRec As Double
	Private mdtPgto As Object
	Private mnrProcJudCSR As String = ""
	Private mcodConv0 As String = ""
	Private mcodConv1 As String = ""
	Private mcodConv2 As String = ""
	Private mcodConv3 As String = ""
	Private mcodConv4 As String = ""
	Private mcodConv5 As String = ""
	Private mcodConv6 As String = ""
	Private mcodConv7 As String = ""
	Private mcodConv8 As String = ""
	Private mcodConv9 As String = ""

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
	Public Property vrRec() As Double
		Get
			vrRec = mvrRec
		End Get
		Set(ByVal Value As Double)
			mvrRec = Value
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
	Public Property nrProcJudCSR() As String
		Get
			nrProcJudCSR = mnrProcJudCSR
		End Get
		Set(ByVal Value As String)
			mnrProcJudCSR = Value
		End Set
	End Property
	Public Property codConv0() As String
		Get
			codConv0 = mcodConv0
		End Get
		Set(ByVal Value As String)
			mcodConv0 = Value
		End Set
	End Property
	Public Property codConv1() As String
		Get
			codConv1 = mcodConv1
		End Get
		Set(ByVal Value As String)
			mcodConv1 = Value
		End Set
	End Property
	Public Property codConv2() As String
		Get
			codConv2 = mcodConv2
		End Get
		Set(ByVal Value As String)
			mcodConv2 = Value
		End Set
	End Property
	Public Property codConv3() As String
		Get
			codConv3 = mcodConv3
		End Get
		Set(ByVal Value As String)
			mcodConv3 = Value
		End Set
	End Property
	Public Property codConv4() As String
		Get
			codConv4 = mcodConv4
		End Get
		Set(ByVal Value As String)
			mcodConv4 = Value
		End Set
	End Property
	Public Property codConv5() As String
		Get
			codConv5 = mcodConv5
		End Get
		Set(ByVal Value As String)
			mcodConv5 = Value
		End Set
	End Property
	Public Property codConv6() As String
		Get
			codConv6 = mcodConv6
		End Get
		Set(ByVal Value As String)
			mcodConv6 = Value
		End Set
	End Property
	Public Property codConv7() As String
		Get
			codConv7 = mcodConv7
		End Get
		Set(ByVal Value As String)
			mcodConv7 = Value
		End Set
	End Property
	Public Property codConv8() As String
		Get
			codConv8 = mcodConv8
		End Get
		Set(ByVal Value As String)
			mcodConv8 = Value
		End Set
	End Property
	Public Property codConv9() As String
		Get
			codConv9 = mcodConv9
		End Get
		Set(ByVal Value As String)
			mcodConv9 = Value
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

	' Lista as linhas de pagamento (ideRecPgto) de um trabalhador numa geração; sem TotalSet, so a linha da chave inteira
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
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By ideRecPgto ASC"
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

		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"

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
			mSQLCmd = "INSERT INTO ESO_S2299_REMUN_REC("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "ideRecPgto,"
			mSQLCmd = mSQLCmd & "vrRec,"
			mSQLCmd = mSQLCmd & "dtPgto,"
			mSQLCmd = mSQLCmd & "nrProcJudCSR,"
			mSQLCmd = mSQLCmd & "codConv0,"
			mSQLCmd = mSQLCmd & "codConv1,"
			mSQLCmd = mSQLCmd & "codConv2,"
			mSQLCmd = mSQLCmd & "codConv3,"
			mSQLCmd = mSQLCmd & "codConv4,"
			mSQLCmd = mSQLCmd & "codConv5,"
			mSQLCmd = mSQLCmd & "codConv6,"
			mSQLCmd = mSQLCmd & "codConv7,"
			mSQLCmd = mSQLCmd & "codConv8,"
			mSQLCmd = mSQLCmd & "codConv9)"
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
			mSQLCmd = mSQLCmd & "#" & CStr(mvrRec) & ","
			If Not IsDate6(mdtPgto) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtPgto & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mnrProcJudCSR & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv0 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv1 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv2 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv3 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv4 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv5 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv6 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv7 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv8 & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodConv9 & "])"
		Else
			mSQLCmd = "UPDATE ESO_S2299_REMUN_REC SET "
			mSQLCmd = mSQLCmd & "vrRec = #" & CStr(mvrRec) & ","
			If Not IsDate6(mdtPgto) Then
				mSQLCmd = mSQLCmd & "dtPgto = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtPgto = @" & mdtPgto & ","
			End If
			mSQLCmd = mSQLCmd & "nrProcJudCSR =$[" & mnrProcJudCSR & "],"
			mSQLCmd = mSQLCmd & "codConv0 =$[" & mcodConv0 & "],"
			mSQLCmd = mSQLCmd & "codConv1 =$[" & mcodConv1 & "],"
			mSQLCmd = mSQLCmd & "codConv2 =$[" & mcodConv2 & "],"
			mSQLCmd = mSQLCmd & "codConv3 =$[" & mcodConv3 & "],"
			mSQLCmd = mSQLCmd & "codConv4 =$[" & mcodConv4 & "],"
			mSQLCmd = mSQLCmd & "codConv5 =$[" & mcodConv5 & "],"
			mSQLCmd = mSQLCmd & "codConv6 =$[" & mcodConv6 & "],"
			mSQLCmd = mSQLCmd & "codConv7 =$[" & mcodConv7 & "],"
			mSQLCmd = mSQLCmd & "codConv8 =$[" & mcodConv8 & "],"
			mSQLCmd = mSQLCmd & "codConv9 =$[" & mcodConv9 & "]"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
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
		If IsDBNull(mDset.Fields("vrRec").Value) Then
			mvrRec = 0
		Else
			mvrRec = mDset.Fields("vrRec").Value
		End If
		If IsDBNull(mDset.Fields("dtPgto").Value) Then
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
		End If
		If IsDBNull(mDset.Fields("nrProcJudCSR").Value) Then
			mnrProcJudCSR = ""
		Else
			mnrProcJudCSR = mDset.Fields("nrProcJudCSR").Value
		End If
		If IsDBNull(mDset.Fields("codConv0").Value) Then
			mcodConv0 = ""
		Else
			mcodConv0 = mDset.Fields("codConv0").Value
		End If
		If IsDBNull(mDset.Fields("codConv1").Value) Then
			mcodConv1 = ""
		Else
			mcodConv1 = mDset.Fields("codConv1").Value
		End If
		If IsDBNull(mDset.Fields("codConv2").Value) Then
			mcodConv2 = ""
		Else
			mcodConv2 = mDset.Fields("codConv2").Value
		End If
		If IsDBNull(mDset.Fields("codConv3").Value) Then
			mcodConv3 = ""
		Else
			mcodConv3 = mDset.Fields("codConv3").Value
		End If
		If IsDBNull(mDset.Fields("codConv4").Value) Then
			mcodConv4 = ""
		Else
			mcodConv4 = mDset.Fields("codConv4").Value
		End If
		If IsDBNull(mDset.Fields("codConv5").Value) Then
			mcodConv5 = ""
		Else
			mcodConv5 = mDset.Fields("codConv5").Value
		End If
		If IsDBNull(mDset.Fields("codConv6").Value) Then
			mcodConv6 = ""
		Else
			mcodConv6 = mDset.Fields("codConv6").Value
		End If
		If IsDBNull(mDset.Fields("codConv7").Value) Then
			mcodConv7 = ""
		Else
			mcodConv7 = mDset.Fields("codConv7").Value
		End If
		If IsDBNull(mDset.Fields("codConv8").Value) Then
			mcodConv8 = ""
		Else
			mcodConv8 = mDset.Fields("codConv8").Value
		End If
		If IsDBNull(mDset.Fields("codConv9").Value) Then
			mcodConv9 = ""
		Else
			mcodConv9 = mDset.Fields("codConv9").Value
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
