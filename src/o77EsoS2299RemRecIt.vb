Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One rubric of a payment of S-2299 by establishment and lotação (ESO_S2299_REMUN_REC_ITENS). The generation
''' inserts them with SalvaDireto; the export groups them by establishment and lotação.
''' </summary>
Friend Class o77EsoS2299RemRecIt
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS2299RemRecIt"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mTipoBanco As Short = -1
	' Inserts of SalvaDireto waiting for SalvaDireto(9) (database class 1 only)
	Private SqlDr As String = ""

	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mchvIdentificacao As String = ""
	Private mideRecPgto As String = ""
	Private mideEstabLotTpInsc As Short
	Private mideEstabLotNrInsc As String = ""
	Private mideEstabLotCodLotacao As String = ""
	Private mcodRubr As String = ""
	Private mideChaveLocal As String = ""
	Private mideTabRubr As String = ""
	Private mfatorRubr As Double
	Private mvrUnit As Double
	Private mqtdRubr As Double
	Private mvrRubr As Double
	Private mindSimples As Short
	Private mgrauExp As Short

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
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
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
	Public Property ideTabRubr() As String
		Get
			ideTabRubr = mideTabRubr
		End Get
		Set(ByVal Value As String)
			mideTabRubr = Value
		End Set
	End Property
	Public Property fatorRubr() As Double
		Get
			fatorRubr = mfatorRubr
		End Get
		Set(ByVal Value As Double)
			mfatorRubr = Value
		End Set
	End Property
	Public Property vrUnit() As Double
		Get
			vrUnit = mvrUnit
		End Get
		Set(ByVal Value As Double)
			mvrUnit = Value
		End Set
	End Property
	Public Property qtdRubr() As Double
		Get
			qtdRubr = mqtdRubr
		End Get
		Set(ByVal Value As Double)
			mqtdRubr = Value
		End Set
	End Property
	Public Property vrRubr() As Double
		Get
			vrRubr = mvrRubr
		End Get
		Set(ByVal Value As Double)
			mvrRubr = Value
		End Set
	End Property
	Public Property indSimples() As Short
		Get
			indSimples = mindSimples
		End Get
		Set(ByVal Value As Short)
			mindSimples = Value
		End Set
	End Property
	Public Property grauExp() As Short
		Get
			grauExp = mgrauExp
		End Get
		Set(ByVal Value As Short)
			mgrauExp = Value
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

	' Lista as linhas de rubrica de um pagamento; sem TotalSet, so a linha da chave inteira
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
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc)
			mSQLCmd = mSQLCmd & " AND ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "]"
			mSQLCmd = mSQLCmd & " AND ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "]"
			mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By ideEstabLotTpInsc, ideEstabLotNrInsc, ideEstabLotCodLotacao, codRubr ASC"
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

		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
		mSQLCmd = mSQLCmd & " AND ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc)
		mSQLCmd = mSQLCmd & " AND ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "]"
		mSQLCmd = mSQLCmd & " AND ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "]"
		mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"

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
			mSQLCmd = "INSERT INTO ESO_S2299_REMUN_REC_ITENS("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "ideRecPgto,"
			mSQLCmd = mSQLCmd & "ideEstabLotTpInsc,"
			mSQLCmd = mSQLCmd & "ideEstabLotNrInsc,"
			mSQLCmd = mSQLCmd & "ideEstabLotCodLotacao,"
			mSQLCmd = mSQLCmd & "codRubr,"
			mSQLCmd = mSQLCmd & "ideChaveLocal,"
			mSQLCmd = mSQLCmd & "ideTabRubr,"
			mSQLCmd = mSQLCmd & "fatorRubr,"
			mSQLCmd = mSQLCmd & "vrUnit,"
			mSQLCmd = mSQLCmd & "qtdRubr,"
			mSQLCmd = mSQLCmd & "vrRubr,"
			mSQLCmd = mSQLCmd & "indSimples,"
			mSQLCmd = mSQLCmd & "grauExp)"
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
			mSQLCmd = mSQLCmd & "%" & CStr(mideEstabLotTpInsc) & ","
			mSQLCmd = mSQLCmd & "$[" & mideEstabLotNrInsc & "],"
			mSQLCmd = mSQLCmd & "$[" & mideEstabLotCodLotacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mcodRubr & "],"
			mSQLCmd = mSQLCmd & "$[" & mideChaveLocal & "],"
			mSQLCmd = mSQLCmd & "$[" & mideTabRubr & "],"
			mSQLCmd = mSQLCmd & "#" & CStr(mfatorRubr) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mvrUnit) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mqtdRubr) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mvrRubr) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mindSimples) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mgrauExp) & ")"
		Else
			mSQLCmd = "UPDATE ESO_S2299_REMUN_REC_ITENS SET "
			mSQLCmd = mSQLCmd & "ideChaveLocal =$[" & mideChaveLocal & "],"
			mSQLCmd = mSQLCmd & "ideTabRubr =$[" & mideTabRubr & "],"
			mSQLCmd = mSQLCmd & "fatorRubr = #" & CStr(mfatorRubr) & ","
			mSQLCmd = mSQLCmd & "vrUnit = #" & CStr(mvrUnit) & ","
			mSQLCmd = mSQLCmd & "qtdRubr = #" & CStr(mqtdRubr) & ","
			mSQLCmd = mSQLCmd & "vrRubr = #" & CStr(mvrRubr) & ","
			mSQLCmd = mSQLCmd & "indSimples = %" & CStr(mindSimples) & ","
			mSQLCmd = mSQLCmd & "grauExp = %" & CStr(mgrauExp)
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			mSQLCmd = mSQLCmd & " AND ideRecPgto =$[" & mideRecPgto & "]"
			mSQLCmd = mSQLCmd & " AND ideEstabLotTpInsc = %" & CStr(mideEstabLotTpInsc)
			mSQLCmd = mSQLCmd & " AND ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "]"
			mSQLCmd = mSQLCmd & " AND ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "]"
			mSQLCmd = mSQLCmd & " AND codRubr =$[" & mcodRubr & "]"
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

	' SalvaDireto(1) inclui sem buscar a chave; SalvaDireto(9) finaliza a instrucao
	' (no banco classe 1 as inclusoes vao juntas num bloco Begin ... End; nos outros, uma a uma)
	Public Sub SalvaDireto(ByVal pModo As Short)
		Dim mSQLCmd As String

		On Error GoTo TrataErro

		If pModo = 9 Then
			If mTipoBanco = 1 And Trim(SqlDr) <> "" Then
				mCnx.Execute("Begin " & SqlDr & "End;", , -1)
			End If
			SqlDr = ""
			mRetorno = 0
			Exit Sub
		End If

		mSQLCmd = "INSERT INTO ESO_S2299_REMUN_REC_ITENS("
		mSQLCmd = mSQLCmd & "DataGeracao,"
		mSQLCmd = mSQLCmd & "HoraGeracao,"
		mSQLCmd = mSQLCmd & "CodEmpresa,"
		mSQLCmd = mSQLCmd & "Competencia,"
		mSQLCmd = mSQLCmd & "chvIdentificacao,"
		mSQLCmd = mSQLCmd & "ideRecPgto,"
		mSQLCmd = mSQLCmd & "ideEstabLotTpInsc,"
		mSQLCmd = mSQLCmd & "ideEstabLotNrInsc,"
		mSQLCmd = mSQLCmd & "ideEstabLotCodLotacao,"
		mSQLCmd = mSQLCmd & "codRubr,"
		mSQLCmd = mSQLCmd & "ideChaveLocal,"
		mSQLCmd = mSQLCmd & "ideTabRubr,"
		mSQLCmd = mSQLCmd & "fatorRubr,"
		mSQLCmd = mSQLCmd & "vrUnit,"
		mSQLCmd = mSQLCmd & "qtdRubr,"
		mSQLCmd = mSQLCmd & "vrRubr,"
		mSQLCmd = mSQLCmd & "indSimples,"
		mSQLCmd = mSQLCmd & "grauExp)"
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
		mSQLCmd = mSQLCmd & "%" & CStr(mideEstabLotTpInsc) & ","
		mSQLCmd = mSQLCmd & "$[" & mideEstabLotNrInsc & "],"
		mSQLCmd = mSQLCmd & "$[" & mideEstabLotCodLotacao & "],"
		mSQLCmd = mSQLCmd & "$[" & mcodRubr & "],"
		mSQLCmd = mSQLCmd & "$[" & mideChaveLocal & "],"
		mSQLCmd = mSQLCmd & "$[" & mideTabRubr & "],"
		mSQLCmd = mSQLCmd & "#" & CStr(mfatorRubr) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mvrUnit) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mqtdRubr) & ","
		mSQLCmd = mSQLCmd & "#" & CStr(mvrRubr) & ","
		mSQLCmd = mSQLCmd & "%" & CStr(mindSimples) & ","
		mSQLCmd = mSQLCmd & "%" & CStr(mgrauExp) & ")"

		With oSQL
			If Not .CR_Traduz(mSQLCmd) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: SalvaDireto")
				mRetorno = 2
				Exit Sub
			End If
			If mTipoBanco = 1 Then
				SqlDr = SqlDr & .CR_SQLGerado & ";"
			Else
				mCnx.Execute(.CR_SQLGerado, , -1)
			End If
		End With

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: SalvaDireto")
		mRetorno = 2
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
		If IsDBNull(mDset.Fields("codRubr").Value) Then
			mcodRubr = ""
		Else
			mcodRubr = mDset.Fields("codRubr").Value
		End If
		If IsDBNull(mDset.Fields("ideChaveLocal").Value) Then
			mideChaveLocal = ""
		Else
			mideChaveLocal = mDset.Fields("ideChaveLocal").Value
		End If
		If IsDBNull(mDset.Fields("ideTabRubr").Value) Then
			mideTabRubr = ""
		Else
			mideTabRubr = mDset.Fields("ideTabRubr").Value
		End If
		If IsDBNull(mDset.Fields("fatorRubr").Value) Then
			mfatorRubr = 0
		Else
			mfatorRubr = mDset.Fields("fatorRubr").Value
		End If
		If IsDBNull(mDset.Fields("vrUnit").Value) Then
			mvrUnit = 0
		Else
			mvrUnit = mDset.Fields("vrUnit").Value
		End If
		If IsDBNull(mDset.Fields("qtdRubr").Value) Then
			mqtdRubr = 0
		Else
			mqtdRubr = mDset.Fields("qtdRubr").Value
		End If
		If IsDBNull(mDset.Fields("vrRubr").Value) Then
			mvrRubr = 0
		Else
			mvrRubr = mDset.Fields("vrRubr").Value
		End If
		If IsDBNull(mDset.Fields("indSimples").Value) Then
			mindSimples = 0
		Else
			mindSimples = mDset.Fields("indSimples").Value
		End If
		If IsDBNull(mDset.Fields("grauExp").Value) Then
			mgrauExp = 0
		Else
			mgrauExp = mDset.Fields("grauExp").Value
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
