Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

Friend Class o77EsoGpsAqsProducao
	Implements System.IDisposable
	'
	'-------------------------------------------------------------------------------
	'Módulo de Persistência dos Dados da Tabela ESO_GPS_AQS_PRODUCAO
	'-------------------------------------------------------------------------------
	'
Const ctObj As String = "o77EsoGpsAqsProducao"
	
	''' <summary>
	''' Set by BuscaChave to whether a row with the full seven-column key was found. Salva reads it
	''' to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished its query without error. Salva refuses to run and
	''' returns 2 while it is False, so BuscaChave must be called before each save.
	''' </summary>
	Private mBuscaChave As Boolean
	
	''' <summary>
	''' Connection used by every query. MontaSet and BuscaChave stop with error 1002 when it is
	''' Nothing, while Salva and Exclui use it without that check.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result of the last MontaSet. sMoveDados copies its current row into the fields, and
	''' LeProximo moves it forward.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Status of the last MontaSet, LeProximo, Salva or Exclui. The code sets 0 on success, 1 when
	''' there is no row or the set has ended, and 2 on error. Salva also returns 15 or 45 when the
	''' requested mode does not fit the key search.
	''' </summary>
	Private mRetorno As Short
	
	''' <summary>
	''' When True, MontaSet filters only by espCodEmpresa, espCodGPS and espCompet and returns every
	''' matching row in order. When False, it matches the full key. Assigning BDConexao turns it on.
	''' </summary>
	Private mTotalSet As Boolean
Private mOrdemSet As Short
	
''' <summary>
''' Starts at -1 in Class_Initialize_VB6. MontaSet and BuscaChave reject that value with error 1020,
''' so BDClasse must be set before they are called.
''' </summary>
Private mTipoBanco As Short
	
	Private mespCodEmpresa As String
Private mespCodGPS As Short
Private mespCompet As Integer
Private mespTpInscricao As Short
Private mespNrInscricao As String
Private mespNmContratante As String
Private mespSerie As String
Private mespNumDocto As String
''' <summary>
''' Held as Object so it can carry either the recordset's date value or "" when the column is NULL.
''' Salva turns blank or non-date values into NULL.
''' </summary>
Private mespDtEmissaoNF As Object
Private mespIndAquisicao As Short
Private mespVlrBruto As Double
Private mespVlrContribDescPR As Double
Private mespVlrGilratDescPR As Double
Private mespVlrSenarDescPR As Double
Private mespNrProcJud As String
Private mespVrCPNRet As Double
Private mespVrRatNRet As Double
Private mespVrSenarNRet As Double
Private mespindOpcCP As Short
Private mespJNrProcJud As String
Private mespJVrCPNRet As Double
Private mespJVrRatNRet As Double
Private mespJVrSenarNRet As Double
	
	
	
	'% CodEmpresa: propriedade de escrita e leitura
	Public Property CodEmpresa() As String
		Get 
			CodEmpresa = mespCodEmpresa
		End Get
		Set(ByVal Value As String) 
			mespCodEmpresa = Value
		End Set
	End Property
	
	
	
	'% codGPS: propriedade de escrita e leitura
	Public Property codGPS() As Short
		Get 
			codGPS = mespCodGPS
		End Get
		Set(ByVal Value As Short) 
			mespCodGPS = Value
		End Set
	End Property
	
	
	
	'% compet: propriedade de escrita e leitura
	Public Property compet() As Integer
		Get 
			compet = mespCompet
		End Get
		Set(ByVal Value As Integer) 
			mespCompet = Value
		End Set
	End Property
	
	
	
	'% tpInscricao: propriedade de escrita e leitura
	Public Property tpInscricao() As Short
		Get 
			tpInscricao = mespTpInscricao
		End Get
		Set(ByVal Value As Short) 
			mespTpInscricao = Value
		End Set
	End Property
	
	
	
	'% nrInscricao: propriedade de escrita e leitura
	Public Property nrInscricao() As String
		Get 
			nrInscricao = mespNrInscricao
		End Get
		Set(ByVal Value As String) 
			mespNrInscricao = Value
		End Set
	End Property
	
	
	
	'% NmContratante: propriedade de escrita e leitura
	Public Property NmContratante() As String
		Get 
			NmContratante = mespNmContratante
		End Get
		Set(ByVal Value As String) 
			mespNmContratante = Value
		End Set
	End Property
	
	
	
	'% Serie: propriedade de escrita e leitura
	Public Property Serie() As String
		Get 
			Serie = mespSerie
		End Get
		Set(ByVal Value As String) 
			mespSerie = Value
		End Set
	End Property
	
	
	
	'% NumDocto: propriedade de escrita e leitura
	Public Property NumDocto() As String
		Get 
			NumDocto = mespNumDocto
		End Get
		Set(ByVal Value As String) 
			mespNumDocto = Value
		End Set
	End Property
	
	
	
	'% dtEmissaoNF: propriedade de escrita e leitura
	Public Property dtEmissaoNF() As Object
		Get 
			dtEmissaoNF = mespDtEmissaoNF
		End Get
		Set(ByVal Value As Object) 
			mespDtEmissaoNF = Value
		End Set
	End Property
	
	
	
	'% indAquisicao: propriedade de escrita e leitura
	Public Property indAquisicao() As Short
		Get 
			indAquisicao = mespIndAquisicao
		End Get
		Set(ByVal Value As Short) 
			mespIndAquisicao = Value
		End Set
	End Property
	
	
	
	'% indOpcCP: propriedade de escrita e leitura
	Public Property indOpcCP() As Short
		Get 
			indOpcCP = mespindOpcCP
		End Get
		Set(ByVal Value As Short) 
			mespindOpcCP = Value
		End Set
	End Property
	
	
	
	'% VlrBruto: propriedade de escrita e leitura
	Public Property vlrBruto() As Double
		Get 
			vlrBruto = mespVlrBruto
		End Get
		Set(ByVal Value As Double) 
			mespVlrBruto = Value
		End Set
	End Property
	
	
	
	'% vrJCPNRet: propriedade de escrita
	Public WriteOnly Property vrJCPNRet() As Double
		Set(ByVal Value As Double) 
			' Writes the same field as the jvrCPNRet setter, so either property changes the value
			' saved to espJvrCPNRet.
			mespJVrCPNRet = Value
		End Set
	End Property
	
	
	
	'% VlrContribDescPR: propriedade de escrita e leitura
	Public Property vlrContribDescPR() As Double
		Get 
			vlrContribDescPR = mespVlrContribDescPR
		End Get
		Set(ByVal Value As Double) 
			mespVlrContribDescPR = Value
		End Set
	End Property
	
	
	
	'% VrCPNRet: propriedade de escrita e leitura
	Public Property vrCPNRet() As Double
		Get 
			vrCPNRet = mespVrCPNRet
		End Get
		Set(ByVal Value As Double) 
			mespVrCPNRet = Value
		End Set
	End Property
	
	
	'% jVrCPNRet: propriedade de escrita e leitura
	Public Property jvrCPNRet() As Double
		Get 
			jvrCPNRet = mespJVrCPNRet
		End Get
		Set(ByVal Value As Double) 
			mespJVrCPNRet = Value
		End Set
	End Property
	
	
	
	'% VrRatNRet: propriedade de escrita e leitura
	Public Property vrRatNRet() As Double
		Get 
			vrRatNRet = mespVrRatNRet
		End Get
		Set(ByVal Value As Double) 
			mespVrRatNRet = Value
		End Set
	End Property
	
	'% JvrRatNRet: propriedade de escrita e leitura
	Public Property JvrRatNRet() As Double
		Get 
			JvrRatNRet = mespJVrRatNRet
		End Get
		Set(ByVal Value As Double) 
			mespJVrRatNRet = Value
		End Set
	End Property
	
	
	
	'% VrSenarNRet: propriedade de escrita e leitura
	Public Property vrSenarNRet() As Double
		Get 
			vrSenarNRet = mespVrSenarNRet
		End Get
		Set(ByVal Value As Double) 
			mespVrSenarNRet = Value
		End Set
	End Property
	
	'% JvrSenarNRet: propriedade de escrita e leitura
	Public Property JvrSenarNRet() As Double
		Get 
			JvrSenarNRet = mespJVrSenarNRet
		End Get
		Set(ByVal Value As Double) 
			mespJVrSenarNRet = Value
		End Set
	End Property
	
	
	'% VlrGilratDescPR: propriedade de escrita e leitura
	Public Property vlrGilratDescPR() As Double
		Get 
			vlrGilratDescPR = mespVlrGilratDescPR
		End Get
		Set(ByVal Value As Double) 
			mespVlrGilratDescPR = Value
		End Set
	End Property
	
	
	
	'% VlrSenarDescPR: propriedade de escrita e leitura
	Public Property vlrSenarDescPR() As Double
		Get 
			vlrSenarDescPR = mespVlrSenarDescPR
		End Get
		Set(ByVal Value As Double) 
			mespVlrSenarDescPR = Value
		End Set
	End Property
	
	
	
	'% NrProcJud: propriedade de escrita e leitura
	Public Property nrProcJud() As String
		Get 
			nrProcJud = mespNrProcJud
		End Get
		Set(ByVal Value As String) 
			mespNrProcJud = Value
		End Set
	End Property
	
	
	
	'% BDConexao: Propriedade de gravação da aplicação
	Public Property BDConexao() As ADODB.Connection
		Get 
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection) 
			mCnx = New ADODB.ConnectionClass
			mCnx = Value
			' Assigning a connection switches MontaSet to the full ordered listing. Set TotalSet
			' to False afterwards to read a single record by its key.
			mTotalSet = True
		End Set
	End Property
	
	
	
	'% JnrProcJud: propriedade de escrita e leitura
	Public Property JnrProcJud() As String
		Get 
			JnrProcJud = mespJNrProcJud
		End Get
		Set(ByVal Value As String) 
			mespJNrProcJud = Value
		End Set
	End Property
	
	
	
	
	'% Retorno: Propriedade de leitura dos métodos da classe
	Public ReadOnly Property Retorno() As Short
		Get 
			Retorno = mRetorno
		End Get
	End Property
	
	
	
	'% TotalSet: Propriedade de gravação da aplicação
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean) 
			mTotalSet = Value
		End Set
	End Property
	
	
	
	'% BDClasse: Propriedade de gravação da aplicação
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short) 
			mTipoBanco = Value
		End Set
	End Property
	
	
	
	'% OrdemSet: Propriedade de gravação da aplicação
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short) 
			mOrdemSet = Value
		End Set
	End Property
	
	
	
	'
	'-------------------------------------------
	'Rotinas dos Métodos Tratados pela Classe
	'-------------------------------------------
	'
	'% MontaSet: Lê um conjunto de registros no banco de dados
	Public Sub MontaSet()
		'
		On Error GoTo Erro_MontaSet
		'
Dim sSQL As String = ""
		'
		If mCnx Is Nothing Then
			' Without a connection nothing is queried, and Retorno 2 tells the caller that no set
			' was built.
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'
		mDset = Nothing
		' Any previous set is dropped, so calling MontaSet in the middle of a LeProximo loop
		' restarts the reading.
		mDset = New ADODB.RecordsetClass
		'
		sSQL = "SELECT * FROM ESO_GPS_AQS_PRODUCAO"
		' Values are written with markers rather than as SQL literals: strings inside $[ ], Short
		' and Integer values after %, Doubles after # and the date after @. CR_Traduz turns this
		' text into the statement found in CR_SQLGerado. For example, company 01, GPS 2 and
		' espCompet 202401 give espCodEmpresa =$[01] AND espCodGPS = %2 AND espCompet = %202401.
		sSQL = sSQL & " WHERE "
sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
	sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
sSQL = sSQL & " AND espCompet = %" & mespCompet
		'
		If Not mTotalSet Then
			' Single-record mode adds the other four key columns, so only rows sharing all seven
			' key values come back.
			sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		
		Else
			' Listing mode sorts by espTpInscricao, espNrInscricao and espDtEmissaoNF, and
			' LeProximo walks the rows in that order.
			sSQL = sSQL & " ORDER BY espTpInscricao, espNrInscricao, espDtEmissaoNF ASC"
		End If
		'
		With CR77Lib.oSQL
			' When translation fails, the message and the generated text are shown together,
			' Retorno becomes 2 and nothing is executed.
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		If mDset.EOF Then
			' An empty result leaves the fields holding their earlier values, so callers must
			' check for Retorno 1 before reading properties.
			mRetorno = 1
			Exit Sub
		Else
			' Copies the first row into the fields and sets Retorno to 0, or to 2 if a column read
			' raises an error.
			sMoveDados()
		End If
		'
		Exit Sub
		'
Erro_MontaSet: 
		'
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		' Any runtime error in the method, including one raised by Execute, ends here with Retorno
		' 2.
		mRetorno = 2
		'
	End Sub
	
	'
	'% BuscaChave: Procura uma chave e informa se ela existe
	Public Function BuscaChave() As Boolean
		'
		On Error GoTo Erro_BuscaChave
		'
Dim sSQL As String = ""
' Local recordset used only to test whether the key exists. Every path that reaches
' Exit_BuscaChave releases it.
Dim rDSet As ADODB.Recordset
		'
		mBuscaChave = False
		' mBuscaChave starts False, so a failed or aborted search leaves Salva refusing to act
		' rather than using an older result.
		BuscaChave = False
		'
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			' These early exits return False without touching Retorno.
			Exit Function
		End If
		'
		If mTipoBanco = - 1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		'
		sSQL = "SELECT * FROM ESO_GPS_AQS_PRODUCAO"
		sSQL = sSQL & " WHERE "
sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
	sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
sSQL = sSQL & " AND espCompet = %" & mespCompet
		' BuscaChave always uses the full key, whatever TotalSet holds.
		sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				rDSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' Jumps past the flag update, so mBuscaChave stays False.
				GoTo Exit_BuscaChave
			End If
		End With
		'
		If rDSet.EOF Then
			' Only whether a row exists matters here. No column is copied from rDSet into the
			' fields.
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		'
		mBuscaChave = True
		'
Exit_BuscaChave: 
		'
		rDSet = Nothing
		'
		Exit Function
		'
Erro_BuscaChave: 
		'
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state and still passes through the release of rDSet.
		Resume Exit_BuscaChave
		'
	End Function
	
	'
	'% Salva: Salva os dados na tabela com base no conjunto de propriedades
	Public Sub Salva(ByVal pModo As Short)
		'
		On Error GoTo Erro_Salva
		'
Dim sSQL As String = ""
' 1 means INSERT and 0 means UPDATE. The value comes from mChaveExiste together with pModo, not
' from pModo alone.
Dim iModo As Short
		'
		If Not mBuscaChave Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		'
		If Not mChaveExiste Then
			' pModo 1 asks for an insert, and any other value asks for an update. A missing key
			' with an update request returns 45, and an existing key with an insert request
			' returns 15; neither case sends SQL. For example, a found key with pModo 2 gives
			' iModo 0 and an UPDATE.
			If pModo <> 1 Then
				mRetorno = 45
				Exit Sub
			End If
			'
			iModo = 1
		Else
			If pModo = 1 Then
				mRetorno = 15
				Exit Sub
			End If
			iModo = 0
		End If
		'
Monta_Salva: 
		' Monta_Salva is also where the Retry path resumes, so the statement is rebuilt from the
		' current field values on each attempt.
		If iModo = 1 Then
			sSQL = "INSERT INTO ESO_GPS_AQS_PRODUCAO("
			sSQL = sSQL & "espCodEmpresa,"
			sSQL = sSQL & "espCodGPS,"
			sSQL = sSQL & "espCompet,"
			sSQL = sSQL & "espTpInscricao,"
			sSQL = sSQL & "espNrInscricao,"
			sSQL = sSQL & "espNmContratante,"
			sSQL = sSQL & "espSerie,"
			sSQL = sSQL & "espNumDocto,"
			sSQL = sSQL & "espDtEmissaoNF,"
			sSQL = sSQL & "espIndAquisicao,"
			sSQL = sSQL & "espVlrBruto,"
			sSQL = sSQL & "espVlrContribDescPR,"
			sSQL = sSQL & "espVlrGilratDescPR,"
			sSQL = sSQL & "espVlrSenarDescPR,"
			sSQL = sSQL & "espNrProcJud,"
			sSQL = sSQL & "espvrCPNRet,"
			sSQL = sSQL & "espvrRatNRet,"
			sSQL = sSQL & "espvrSenarNRet,"
			sSQL = sSQL & "espIndOpcCP,"
			sSQL = sSQL & "espJNrProcJud,"
			sSQL = sSQL & "espJvrCPNRet,"
			sSQL = sSQL & "espJvrRatNRet,"
			sSQL = sSQL & "espJvrSenarNRet)"
			sSQL = sSQL & " VALUES ("
sSQL = sSQL & "$[" & mespCodEmpresa & "],"
sSQL = sSQL & "%" & mespCodGPS & ","
sSQL = sSQL & "%" & mespCompet & ","
sSQL = sSQL & "%" & mespTpInscricao & ","
sSQL = sSQL & "$[" & mespNrInscricao & "],"
sSQL = sSQL & "$[" & mespNmContratante & "],"
sSQL = sSQL & "$[" & mespSerie & "],"
sSQL = sSQL & "$[" & mespNumDocto & "],"
			' A date that is blank after Trim is inserted as NULL; otherwise the value follows the
			' @ marker.
			If Trim(mespDtEmissaoNF) = "" Then
				sSQL = sSQL & "NULL,"
			
			Else
				sSQL = sSQL & "@" & mespDtEmissaoNF & ","
			End If
sSQL = sSQL & "%" & mespIndAquisicao & ","
sSQL = sSQL & "#" & mespVlrBruto & ","
sSQL = sSQL & "#" & mespVlrContribDescPR & ","
sSQL = sSQL & "#" & mespVlrGilratDescPR & ","
sSQL = sSQL & "#" & mespVlrSenarDescPR & ","
sSQL = sSQL & "$[" & mespNrProcJud & "],"
sSQL = sSQL & "#" & mespVrCPNRet & ","
sSQL = sSQL & "#" & mespVrRatNRet & ","
sSQL = sSQL & "#" & mespVrSenarNRet & ","
sSQL = sSQL & "%" & mespindOpcCP & ","
sSQL = sSQL & "$[" & mespJNrProcJud & "],"
sSQL = sSQL & "#" & mespJVrCPNRet & ","
sSQL = sSQL & "#" & mespJVrRatNRet & ","
sSQL = sSQL & "#" & mespJVrSenarNRet & ")"
		Else
			' The UPDATE uses the seven key columns only in its WHERE clause, so a key cannot be
			' changed through Salva.
			sSQL = "UPDATE ESO_GPS_AQS_PRODUCAO SET "
sSQL = sSQL & "espNmContratante =$[" & mespNmContratante & "],"
			' Here any value that IsDate6 rejects becomes NULL, a different test from the blank
			' check used by INSERT.
			If Not IsDate6(mespDtEmissaoNF) Then
				sSQL = sSQL & "espDtEmissaoNF = NULL,"
			
			Else
				sSQL = sSQL & "espDtEmissaoNF = @" & mespDtEmissaoNF & ","
			End If
sSQL = sSQL & "espIndAquisicao = %" & mespIndAquisicao & ","
sSQL = sSQL & "espVlrBruto = #" & mespVlrBruto & ","
sSQL = sSQL & "espVlrContribDescPR = #" & mespVlrContribDescPR & ","
sSQL = sSQL & "espVlrGilratDescPR = #" & mespVlrGilratDescPR & ","
sSQL = sSQL & "espVlrSenarDescPR = #" & mespVlrSenarDescPR & ","
sSQL = sSQL & "espNrProcJud =$[" & mespNrProcJud & "],"
sSQL = sSQL & "espvrCPNRet = #" & mespVrCPNRet & ","
sSQL = sSQL & "espvrRatNRet = #" & mespVrRatNRet & ","
sSQL = sSQL & "espvrSenarNRet = #" & mespVrSenarNRet & ","
sSQL = sSQL & "espIndOpcCP = %" & mespindOpcCP & ","
sSQL = sSQL & "espJNrProcJud =$[" & mespJNrProcJud & "],"
sSQL = sSQL & "espJvrCPNRet = #" & mespJVrCPNRet & ","
sSQL = sSQL & "espJvrRatNRet = #" & mespJVrRatNRet & ","
sSQL = sSQL & "espJvrSenarNRet = #" & mespJVrSenarNRet
			sSQL = sSQL & " WHERE "
sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
	sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
sSQL = sSQL & " AND espCompet = %" & mespCompet
			sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		End If
		'
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				' The affected row count is not read, so an UPDATE that matches no row still ends
				' with Retorno 0.
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
		'
Exit_Salva: 
		Exit Sub
		'
Erro_Salva: 
		'
		If (CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry) Then
			Resume Monta_Salva
		End If
		mRetorno = 2
		Resume Exit_Salva
		'
	End Sub
	
	'
	'%MoveDados: Move os dados do registro do dataset para a classe
	Private Sub sMoveDados()
		'
		On Error GoTo Erro_MoveDados
		'
		If mDset Is Nothing Then
			' Retorno 1 here is the same code that MontaSet and LeProximo use for an empty or
			' finished set.
			mRetorno = 1
			Exit Sub
		End If
		'
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		'
		
		If IsDBNull(mDset.Fields("espCodEmpresa").Value) Then
		
			' Each NULL column becomes "" for text and 0 for numbers, so the caller sees a NULL
			' the same way as a stored empty or zero value.
			mespCodEmpresa = ""
			
		Else
			mespCodEmpresa = mDset.Fields("espCodEmpresa").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espCodGPS").Value) Then
		
			mespCodGPS = 0
			
		Else
			mespCodGPS = mDset.Fields("espCodGPS").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espCompet").Value) Then
		
			mespCompet = 0
			
		Else
			mespCompet = mDset.Fields("espCompet").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espTpInscricao").Value) Then
		
			mespTpInscricao = 0
			
		Else
			mespTpInscricao = mDset.Fields("espTpInscricao").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espNrInscricao").Value) Then
		
			mespNrInscricao = ""
			
		Else
			mespNrInscricao = mDset.Fields("espNrInscricao").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espNmContratante").Value) Then
		
			mespNmContratante = ""
			
		Else
			mespNmContratante = mDset.Fields("espNmContratante").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espSerie").Value) Then
		
			mespSerie = ""
			
		Else
			mespSerie = mDset.Fields("espSerie").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espNumDocto").Value) Then
		
			mespNumDocto = ""
			
		Else
			mespNumDocto = mDset.Fields("espNumDocto").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espDtEmissaoNF").Value) Then
		
			' The date falls back to "", which a later INSERT through Salva writes back as NULL.
			mespDtEmissaoNF = ""
			
		Else
			mespDtEmissaoNF = mDset.Fields("espDtEmissaoNF").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espIndAquisicao").Value) Then
		
			mespIndAquisicao = 0
			
		Else
			mespIndAquisicao = mDset.Fields("espIndAquisicao").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espVlrBruto").Value) Then
		
			mespVlrBruto = 0
			
		Else
			' Value columns pass through CR_fFormataValor before being stored in the Double
			' fields.
			mespVlrBruto = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrBruto").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espVlrContribDescPR").Value) Then
		
			mespVlrContribDescPR = 0
			
		Else
			mespVlrContribDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrContribDescPR").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espVlrGilratDescPR").Value) Then
		
			mespVlrGilratDescPR = 0
			
		Else
			mespVlrGilratDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrGilratDescPR").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espVlrSenarDescPR").Value) Then
		
			mespVlrSenarDescPR = 0
			
		Else
			mespVlrSenarDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVlrSenarDescPR").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espNrProcJud").Value) Then
		
			mespNrProcJud = ""
			
		Else
			mespNrProcJud = mDset.Fields("espNrProcJud").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espvrCPNRet").Value) Then
		
			mespVrCPNRet = 0
			
		Else
			mespVrCPNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espvrCPNRet").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espvrRatNRet").Value) Then
		
			mespVrRatNRet = 0
			
		Else
			mespVrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espvrRatNRet").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espVrSenarNRet").Value) Then
		
			mespVrSenarNRet = 0
			
		Else
			mespVrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espVrSenarNRet").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espIndOpcCP").Value) Then
		
			mespindOpcCP = 0
			
		Else
			mespindOpcCP = mDset.Fields("espIndOpcCP").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espJNrProcJud").Value) Then
		
			mespJNrProcJud = ""
			
		Else
			mespJNrProcJud = mDset.Fields("espJNrProcJud").Value
			
		End If
		
		If IsDBNull(mDset.Fields("espJvrCPNRet").Value) Then
		
			mespJVrCPNRet = 0
			
		Else
			mespJVrCPNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espJvrCPNRet").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espJvrRatNRet").Value) Then
		
			mespJVrRatNRet = 0
			
		Else
			mespJVrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espJvrRatNRet").Value)
			
		End If
		
		If IsDBNull(mDset.Fields("espJVrSenarNRet").Value) Then
		
			mespJVrSenarNRet = 0
			
		Else
			mespJVrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("espJVrSenarNRet").Value)
			
		End If
		
		' Reached only after every column was read. An error partway through jumps to the handler
		' with Retorno 2 and leaves the earlier fields already overwritten.
		mRetorno = 0
		Exit Sub
		'
Erro_MoveDados: 
		'
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		'
	End Sub
	
	'
	'%Exclui: Exclui o registro
	Public Sub Exclui()
		'
		On Error GoTo Erro_Exclui
		'
Dim sSQL As String = ""
		'
		sSQL = "DELETE FROM ESO_GPS_AQS_PRODUCAO"
		' Exclui does not check the connection or call BuscaChave. It deletes by the full
		' seven-column key and reports 0 whether or not a row matched.
		sSQL = sSQL & " WHERE "
sSQL = sSQL & " espCodEmpresa =$[" & mespCodEmpresa & "]"
	sSQL = sSQL & " AND espCodGPS = %" & mespCodGPS
sSQL = sSQL & " AND espCompet = %" & mespCompet
		sSQL = sSQL & " AND espTpInscricao = %" & mespTpInscricao
sSQL = sSQL & " AND espNrInscricao =$[" & mespNrInscricao & "]"
sSQL = sSQL & " AND espSerie =$[" & mespSerie & "]"
sSQL = sSQL & " AND espNumDocto =$[" & mespNumDocto & "]"
		'
		
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
		'
Exit_Exclui: 
		Exit Sub
		'
Erro_Exclui: 
		'
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		'
	End Sub
	
	'
	'%LeProximo: Lê o próximo registro do Dataset
	Public Sub LeProximo()
		'
		On Error Resume Next
		'
		If mDset Is Nothing Then
			' Typical use is MontaSet, then read the properties and call LeProximo until Retorno
			' becomes 1.
			mRetorno = 1
		Else
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				' sMoveDados copies the new row and sets Retorno to 0.
				sMoveDados()
				
			End If
			
		End If
		'
	End Sub
	
	'
	
	Private Sub Class_Initialize_VB6()
		' Both flags start False, so a new object must run BuscaChave before Salva will act.
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		
		' -1 marks the database type as unset until BDClasse is assigned.
		mTipoBanco = - 1
		
		'CHAVE.Inicio
		mespCodEmpresa = ""
mespNrInscricao = ""
mespNmContratante = ""
mespSerie = ""
mespNumDocto = ""
mespNrProcJud = ""
mespJNrProcJud = ""
		'CHAVE.Fim
		
		
	End Sub
	Private Sub Class_Terminate_VB6()
		'
		On Error Resume Next
		'
		mDset = Nothing
		' Only the object's references are dropped here.
		mCnx = Nothing
		
	End Sub
	Public Sub New()
		MyBase.New()
Class_Initialize_VB6()
	End Sub
	
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
' Both Dispose overloads end in Class_Terminate_VB6, whatever value the disposing flag has.
Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
