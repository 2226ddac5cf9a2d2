' Maps rows of table ESO_S1000_TAB_EMPREGADOR to a set of properties, and reads, inserts, updates
' and deletes those rows through an ADODB connection that the caller supplies. Every statement is
' built as text with value markers, and CR77Lib.oSQL.CR_Traduz converts it; only the text it
' leaves in CR_SQLGerado is executed. A caller first sets BDConexao and BDClasse, then the key
' properties DataGeracao, HoraGeracao, CodEmpresa, NroFilial and, where used, Operacao. To read,
' call MontaSet once and then LeProximo repeatedly, with sMoveDados copying the current row into
' the fields. To write, call BuscaChave and then Salva, which relies on the two flags BuscaChave
' leaves behind. MontaSet, Salva, Exclui, LeProximo and sMoveDados report their outcome through
' Retorno: 0 for success, 1 when no row is available, and 2 after an error has been shown.
Option Strict Off
Option Explicit On

''' <summary>
''' Implements IDisposable only so that Dispose can drop the references to the recordset and the
''' connection that this instance holds.
''' </summary>
Friend Class o77ESOS1000EMPRESA
	Implements System.IDisposable

    Const ctObj As String = "o77ESOS1000EMPRESA"
	
	''' <summary>
	''' Result of the last completed BuscaChave, True when a row with the four key columns exists.
	''' Salva reads it to choose between UPDATE and INSERT.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only when BuscaChave ran its query to the end. Salva refuses to run while it is False.
	''' Nothing resets it after a save, so a second Salva reuses the earlier existence result until
	''' BuscaChave is called again.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Cursor opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row into
	''' the fields below.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Outcome code: 0 for success, 1 when no row is found or the cursor is past the end, 2 when an
	''' error was shown through CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet returns every NroFilial for the key, ordered ascending. When False, it
	''' filters on mNroFilial. The BDConexao setter turns it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' The constructor sets it to -1 to mean "not set". MontaSet and BuscaChave stop with error
	''' 1020 while it still holds -1. No other value is tested in this class.
	''' </summary>
	Private mTipoBanco As Short
	
	
	''' <summary>
	''' Holds whatever the DataGeracao column returned, or "" for NULL. Every WHERE clause
	''' concatenates it straight after the "@" marker.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mNroFilial As Short
	Private mOperacao As String
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private mversao As String
	Private midEvento As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mdtIniValidade As String
	Private mdtFimValidade As String
	Private mnomeRazao As String
	Private mclassTrib As Short
	Private mnatJuridica As Short
	Private mindCooperativa As Short
	Private mindConstrutora As Short
	Private mindDesFolha As Short
	Private mindOptRegEletron As Short
	Private mmultTabRubricas As String
	Private mindEntEd As String
	Private mindEtt As String
	Private mnrRegEtt As String
	Private mideMinLei As String
	Private mnrCertificado As String
	''' <summary>
	''' Date-like values kept as Object. sMoveDados stores "" for NULL, and Salva writes NULL for
	''' any value that VB6Methods.IsDate6 does not accept, so an empty value survives a
	''' read-and-save cycle as NULL.
	''' </summary>
	Private mdtEmissaoCertificado As Object
	Private mdtVenctoCertificado As Object
	Private mnrProtRenovacao As String
	Private mdtProtRenovacao As Object
	Private mdtDou As Object
	Private mpagDou As Short
	Private mnomeContato As String
	Private mcpfContato As String
	Private mfoneFixoContato As String
	Private mfoneCelularContato As String
	Private memailContato As String
	Private mideEFR As String
	Private mcnpjEFR As String
	Private mindRPPS As String
	Private mindAcordoIsencaoMulta As Short
	Private mindSituacaoEspecial As Short
	Private mindSitPF As Short
	Private mdtIniNovaValidadeAlt As String
	Private mdtFimNovaValidadeAlt As String
	Private mChaveAlteracao As String
	Private mnroRecibo As String
	Private mindUGRPPS As String
	Private mesferaOP As Short
	Private mpoderOP As Short
	''' <summary>
	''' The only Double field. Salva writes it with the "#" marker, where other numeric fields use
	''' "%".
	''' </summary>
	Private mvrTetoRem As Double
	Private mprevComp As String
	Private mindOpcCP As Short
	Private mindPorte As String
	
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
	
	Public Property Operacao() As String
		Get
			Operacao = mOperacao
		End Get
		Set(ByVal Value As String)
			mOperacao = Value
		End Set
	End Property
	
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property
	
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property
	
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property
	
	Public Property versao() As String
		Get
			versao = mversao
		End Get
		Set(ByVal Value As String)
			mversao = Value
		End Set
	End Property
	
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property
	
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property
	
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property
	
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property
	
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	
	Public Property dtIniValidade() As String
		Get
			dtIniValidade = mdtIniValidade
		End Get
		Set(ByVal Value As String)
			mdtIniValidade = Value
			' A lone "-" is stored as an empty string; the comparison trims spaces first, so " - "
			' also becomes "". The three other period setters below apply the same rule.
			If mdtIniValidade.Trim = "-" Then
				mdtIniValidade = ""
			End If
		End Set
	End Property
	
	Public Property dtFimValidade() As String
		Get
			dtFimValidade = mdtFimValidade
		End Get
		Set(ByVal Value As String)
			mdtFimValidade = Value
			If mdtFimValidade.Trim = "-" Then
				mdtFimValidade = ""
			End If
		End Set
	End Property
	
	Public Property nomeRazao() As String
		Get
			nomeRazao = mnomeRazao
		End Get
		Set(ByVal Value As String)
			mnomeRazao = Value
		End Set
	End Property
	
	Public Property classTrib() As Short
		Get
			classTrib = mclassTrib
		End Get
		Set(ByVal Value As Short)
			mclassTrib = Value
		End Set
	End Property
	
	Public Property natJuridica() As Short
		Get
			natJuridica = mnatJuridica
		End Get
		Set(ByVal Value As Short)
			mnatJuridica = Value
		End Set
	End Property
	
	Public Property indCooperativa() As Short
		Get
			indCooperativa = mindCooperativa
		End Get
		Set(ByVal Value As Short)
			mindCooperativa = Value
		End Set
	End Property
	
	Public Property indConstrutora() As Short
		Get
			indConstrutora = mindConstrutora
		End Get
		Set(ByVal Value As Short)
			mindConstrutora = Value
		End Set
	End Property
	
	Public Property indDesFolha() As Short
		Get
			indDesFolha = mindDesFolha
		End Get
		Set(ByVal Value As Short)
			mindDesFolha = Value
		End Set
	End Property
	
	Public Property indOptRegEletron() As Short
		Get
			indOptRegEletron = mindOptRegEletron
		End Get
		Set(ByVal Value As Short)
			mindOptRegEletron = Value
		End Set
	End Property
	
	Public Property multTabRubricas() As String
		Get
			multTabRubricas = mmultTabRubricas
		End Get
		Set(ByVal Value As String)
			mmultTabRubricas = Value
		End Set
	End Property
	
	Public Property indEntEd() As String
		Get
			indEntEd = mindEntEd
		End Get
		Set(ByVal Value As String)
			mindEntEd = Value
		End Set
	End Property
	
	Public Property indEtt() As String
		Get
			indEtt = mindEtt
		End Get
		Set(ByVal Value As String)
			mindEtt = Value
		End Set
	End Property
	
	Public Property nrRegEtt() As String
		Get
			nrRegEtt = mnrRegEtt
		End Get
		Set(ByVal Value As String)
			mnrRegEtt = Value
		End Set
	End Property
	
	Public Property ideMinLei() As String
		Get
			ideMinLei = mideMinLei
		End Get
		Set(ByVal Value As String)
			mideMinLei = Value
		End Set
	End Property
	
	Public Property nrCertificado() As String
		Get
			nrCertificado = mnrCertificado
		End Get
		Set(ByVal Value As String)
			mnrCertificado = Value
		End Set
	End Property
	
	Public Property dtEmissaoCertificado() As Object
		Get
			dtEmissaoCertificado = mdtEmissaoCertificado
		End Get
		Set(ByVal Value As Object)
			mdtEmissaoCertificado = Value
		End Set
	End Property
	
	Public Property dtVenctoCertificado() As Object
		Get
			dtVenctoCertificado = mdtVenctoCertificado
		End Get
		Set(ByVal Value As Object)
			mdtVenctoCertificado = Value
		End Set
	End Property
	
	Public Property nrProtRenovacao() As String
		Get
			nrProtRenovacao = mnrProtRenovacao
		End Get
		Set(ByVal Value As String)
			mnrProtRenovacao = Value
		End Set
	End Property
	
	Public Property dtProtRenovacao() As Object
		Get
			dtProtRenovacao = mdtProtRenovacao
		End Get
		Set(ByVal Value As Object)
			mdtProtRenovacao = Value
		End Set
	End Property
	
	Public Property dtDou() As Object
		Get
			dtDou = mdtDou
		End Get
		Set(ByVal Value As Object)
			mdtDou = Value
		End Set
	End Property
	
	Public Property pagDou() As Short
		Get
			pagDou = mpagDou
		End Get
		Set(ByVal Value As Short)
			mpagDou = Value
		End Set
	End Property
	
	Public Property nomeContato() As String
		Get
			nomeContato = mnomeContato
		End Get
		Set(ByVal Value As String)
			mnomeContato = Value
		End Set
	End Property
	
	Public Property cpfContato() As String
		Get
			cpfContato = mcpfContato
		End Get
		Set(ByVal Value As String)
			mcpfContato = Value
		End Set
	End Property
	
	Public Property foneFixoContato() As String
		Get
			foneFixoContato = mfoneFixoContato
		End Get
		Set(ByVal Value As String)
			mfoneFixoContato = Value
		End Set
	End Property
	
	Public Property foneCelularContato() As String
		Get
			foneCelularContato = mfoneCelularContato
		End Get
		Set(ByVal Value As String)
			mfoneCelularContato = Value
		End Set
	End Property
	
	Public Property emailContato() As String
		Get
			emailContato = memailContato
		End Get
		Set(ByVal Value As String)
			memailContato = Value
		End Set
	End Property
	
	Public Property ideEFR() As String
		Get
			ideEFR = mideEFR
		End Get
		Set(ByVal Value As String)
			mideEFR = Value
		End Set
	End Property
	
	Public Property cnpjEFR() As String
		Get
			cnpjEFR = mcnpjEFR
		End Get
		Set(ByVal Value As String)
			mcnpjEFR = Value
		End Set
	End Property
	
	Public Property indRPPS() As String
		Get
			indRPPS = mindRPPS
		End Get
		Set(ByVal Value As String)
			mindRPPS = Value
		End Set
	End Property
	
	Public Property indAcordoIsencaoMulta() As Short
		Get
			indAcordoIsencaoMulta = mindAcordoIsencaoMulta
		End Get
		Set(ByVal Value As Short)
			mindAcordoIsencaoMulta = Value
		End Set
	End Property
	
	Public Property indSituacaoEspecial() As Short
		Get
			indSituacaoEspecial = mindSituacaoEspecial
		End Get
		Set(ByVal Value As Short)
			mindSituacaoEspecial = Value
		End Set
	End Property
	
	Public Property indSitPF() As Short
		Get
			indSitPF = mindSitPF
		End Get
		Set(ByVal Value As Short)
			mindSitPF = Value
		End Set
	End Property
	
	Public Property dtIniNovaValidadeAlt() As String
		Get
			dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtIniNovaValidadeAlt = Value
			If mdtIniNovaValidadeAlt.Trim = "-" Then
				mdtIniNovaValidadeAlt = ""
			End If
		End Set
	End Property
	
	Public Property dtFimNovaValidadeAlt() As String
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtFimNovaValidadeAlt = Value
			If mdtFimNovaValidadeAlt.Trim = "-" Then
				mdtFimNovaValidadeAlt = ""
			End If
		End Set
	End Property
	
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	Public Property nroRecibo() As String
		Get
			nroRecibo = mnroRecibo
		End Get
		Set(ByVal Value As String)
			mnroRecibo = Value
		End Set
	End Property
	
	Public Property indUGRPPS() As String
		Get
			indUGRPPS = mindUGRPPS
		End Get
		Set(ByVal Value As String)
			mindUGRPPS = Value
		End Set
	End Property
	
	Public Property prevComp() As String
		Get
			prevComp = mprevComp
		End Get
		Set(ByVal Value As String)
			mprevComp = Value
		End Set
	End Property
	
	Public Property esferaOP() As Short
		Get
			esferaOP = mesferaOP
		End Get
		Set(ByVal Value As Short)
			mesferaOP = Value
		End Set
	End Property
	
	Public Property poderOP() As Short
		Get
			poderOP = mpoderOP
		End Get
		Set(ByVal Value As Short)
			mpoderOP = Value
		End Set
	End Property
	
	Public Property vrTetoRem() As Double
		Get
			vrTetoRem = mvrTetoRem
		End Get
		Set(ByVal Value As Double)
			mvrTetoRem = Value
		End Set
	End Property
	
	Public Property indOpcCP() As Short
		Get
			indOpcCP = mindOpcCP
		End Get
		Set(ByVal Value As Short)
			mindOpcCP = Value
		End Set
	End Property
	
	Public Property indPorte() As String
		Get
			indPorte = mindPorte
		End Get
		Set(ByVal Value As String)
			mindPorte = Value
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' Assigning a connection also sets mTotalSet to True. If the caller wants a single
			' NroFilial, TotalSet = False must be set after BDConexao, because the reverse order
			' leaves MontaSet returning all branches.
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after MontaSet, LeProximo, Salva or Exclui to learn whether the call succeeded (0),
	''' found nothing (1) or failed (2).
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Write-only switch read by MontaSet. Set it to False to filter on NroFilial.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Stored in mTipoBanco. Its only role here is to move it away from -1, which MontaSet and
	''' BuscaChave require before they run.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens mDset on the rows matching DataGeracao, HoraGeracao and CodEmpresa, plus the optional
	''' filters below, and loads the first row. Retorno ends as 0 when a row was loaded, 1 when none
	''' matched, and 2 on a missing connection, an unset BDClasse, a failed translation or a runtime
	''' error.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErrorHandler
		
		Dim mSQLStr As String
		mSQLStr = ""
		
		' Both checks run before any SQL is built, so a caller that has not set BDConexao or
		' BDClasse gets a displayed error and Retorno 2 without touching the database.
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Any recordset left from an earlier call is replaced, so a cursor obtained before this
		' call is no longer the one LeProximo advances.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		mSQLStr = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
		mSQLStr = mSQLStr & " WHERE "
		' The three key columns are always filtered. Markers follow the field type: $[...] wraps
		' string values, @ precedes the date, % precedes Short values.
		mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
		mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		' An empty Operacao adds no condition, so rows with any Operacao are returned.
		If mOperacao <> "" Then
			mSQLStr = mSQLStr & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		' The global switch is consumed once. It applies the idEvento filter only when idEvento is
		' non-empty, and then it is reset to False. When idEvento is empty, the switch stays set
		' for a later call.
		If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
			mSQLStr = mSQLStr & " AND Idevento =$[" & midEvento & "]"
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		
		' Example: with TotalSet False and NroFilial 3 the statement ends with "AND NroFilial =
		' %3". With TotalSet True it ends with "Order By NroFilial ASC" and lists every branch.
		If Not mTotalSet Then
			mSQLStr = mSQLStr & " AND NroFilial = %" & CStr(mNroFilial)
		Else
			mSQLStr = mSQLStr & " Order By NroFilial ASC"
		End If
		
		With CR77Lib.oSQL
			' Only a successful translation reaches Execute. On failure, the translator's message
			' and the text it produced are shown together with error 1019.
			If .CR_Traduz(mSQLStr, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' With no matching row the fields keep the values they already held, and only Retorno (1)
		' reports the miss.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados loads the first row and sets Retorno to 0, or to 2 if copying fails.
		Call sMoveDados()
		Exit Sub
		
ErrorHandler: 
		
		' Any runtime error from building, executing or reading ends here, is displayed and leaves
		' Retorno at 2.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks whether a row exists for DataGeracao, HoraGeracao, CodEmpresa and NroFilial, without
	''' Operacao. It records the answer in mChaveExiste and marks the check as done in mBuscaChave
	''' for Salva. It returns the existence result and does not touch Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo ErrorHandler1
		
		Dim mSQLStr As String
		Dim DSet As ADODB.Recordset
		
		mSQLStr = ""
		
		' Both flags start False, so any early exit or error leaves Salva blocked until a later
		' BuscaChave succeeds.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		mSQLStr = "SELECT * FROM ESO_S1000_TAB_EMPREGADOR"
		mSQLStr = mSQLStr & " WHERE "
		mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
		mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' The key always includes NroFilial here, unlike MontaSet, whose filter depends on
		' TotalSet.
		mSQLStr = mSQLStr & " AND NroFilial = %" & CStr(mNroFilial)
		With CR77Lib.oSQL
			If .CR_Traduz(mSQLStr, False) = True Then
				DSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' A failed translation jumps to the cleanup label, with the function result and
				' mBuscaChave still False from the reset above.
				GoTo ErrorHandler
			End If
		End With
		
		' Only the presence of a first row matters, so no field values are copied from it.
		If DSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Reached only when the query finished. Both error paths bypass this line.
		mBuscaChave = True
		
' Shared exit: it closes the local recordset if it is open and releases it, on success as well as
' after an error.
ErrorHandler: 
		
		If Not DSet Is Nothing Then
			If DSet.State = ADODB.ObjectStateEnum.adStateOpen Then DSet.Close()
		End If
		DSet = Nothing
		
		Exit Function
		
' Runtime errors land here. After the error is shown, Resume ErrorHandler clears the error state
' and continues with the cleanup above.
ErrorHandler1: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		
		Resume ErrorHandler
	End Function
	
	''' <summary>
	''' Writes the current field values. With pModo = 1 it inserts a new row, and with any other
	''' value it updates an existing one, depending on the result of the preceding BuscaChave.
	''' Retorno becomes 0 after the statement runs and 2 on any refusal or error.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErrorHandler1
		
		Dim mSQLStr As String
		
		Dim mInsert As Short
		
		mSQLStr = ""
		
		' BuscaChave must have completed first. Without it there is no reliable answer on whether
		' to insert or update.
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			
			mRetorno = 2
			Exit Sub
		End If
		
		' The four outcomes: row exists and pModo 1 gives error 15; row exists and another pModo
		' gives UPDATE; no row and pModo 1 gives INSERT; no row and another pModo gives error 45.
		If mChaveExiste Then
			
			If pModo = 1 Then
				
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				
				mRetorno = 2
				Exit Sub
			End If
			
			mInsert = 0
		Else
			
			If pModo <> 1 Then
				
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				
				mRetorno = 2
				Exit Sub
			End If
			
			mInsert = 1
		End If
		
' Retry point. The error handler resumes here when CR_ExibeErros returns 4, so the whole statement
' is rebuilt from the current fields and executed again.
Repetir: 
		
		' Column list and VALUES list must stay in the same order, one entry each. Adding a column
		' means adding it to both places, and to sMoveDados.
		If mInsert = 1 Then
			mSQLStr = "INSERT INTO ESO_S1000_TAB_EMPREGADOR("
			
			mSQLStr = mSQLStr & "DataGeracao,"
			mSQLStr = mSQLStr & "HoraGeracao,"
			mSQLStr = mSQLStr & "CodEmpresa,"
			mSQLStr = mSQLStr & "NroFilial,"
			mSQLStr = mSQLStr & "Operacao,"
			mSQLStr = mSQLStr & "IndExportacao,"
			mSQLStr = mSQLStr & "Exportado,"
			mSQLStr = mSQLStr & "Evento,"
			mSQLStr = mSQLStr & "versao,"
			mSQLStr = mSQLStr & "idEvento,"
			mSQLStr = mSQLStr & "tpAmb,"
			mSQLStr = mSQLStr & "procEmi,"
			mSQLStr = mSQLStr & "verProc,"
			mSQLStr = mSQLStr & "tpInscricao,"
			mSQLStr = mSQLStr & "nrInscricao,"
			mSQLStr = mSQLStr & "dtIniValidade,"
			mSQLStr = mSQLStr & "dtFimValidade,"
			mSQLStr = mSQLStr & "nomeRazao,"
			mSQLStr = mSQLStr & "classTrib,"
			mSQLStr = mSQLStr & "natJuridica,"
			mSQLStr = mSQLStr & "indCooperativa,"
			mSQLStr = mSQLStr & "indConstrutora,"
			mSQLStr = mSQLStr & "indDesFolha,"
			mSQLStr = mSQLStr & "indOptRegEletron,"
			mSQLStr = mSQLStr & "multTabRubricas,"
			mSQLStr = mSQLStr & "indEntEd,"
			mSQLStr = mSQLStr & "indEtt,"
			mSQLStr = mSQLStr & "nrRegEtt,"
			mSQLStr = mSQLStr & "ideMinLei,"
			mSQLStr = mSQLStr & "nrCertificado,"
			mSQLStr = mSQLStr & "dtEmissaoCertificado,"
			mSQLStr = mSQLStr & "dtVenctoCertificado,"
			mSQLStr = mSQLStr & "nrProtRenovacao,"
			mSQLStr = mSQLStr & "dtProtRenovacao,"
			mSQLStr = mSQLStr & "dtDou,"
			mSQLStr = mSQLStr & "pagDou,"
			mSQLStr = mSQLStr & "nomeContato,"
			mSQLStr = mSQLStr & "cpfContato,"
			mSQLStr = mSQLStr & "foneFixoContato,"
			mSQLStr = mSQLStr & "foneCelularContato,"
			mSQLStr = mSQLStr & "emailContato,"
			mSQLStr = mSQLStr & "ideEFR,"
			mSQLStr = mSQLStr & "cnpjEFR,"
			mSQLStr = mSQLStr & "indRPPS,"
			mSQLStr = mSQLStr & "indAcordoIsencaoMulta,"
			mSQLStr = mSQLStr & "indSituacaoEspecial,"
			mSQLStr = mSQLStr & "indSitPF,"
			mSQLStr = mSQLStr & "dtIniNovaValidadeAlt,"
			mSQLStr = mSQLStr & "dtFimNovaValidadeAlt,"
			mSQLStr = mSQLStr & "ChaveAlteracao,"
			mSQLStr = mSQLStr & "indUGRPPS,"
			mSQLStr = mSQLStr & "prevComp,"
			mSQLStr = mSQLStr & "esferaOP,"
			mSQLStr = mSQLStr & "poderOP,"
			mSQLStr = mSQLStr & "vrTetoRem,"
			mSQLStr = mSQLStr & "indOpcCP,"
			mSQLStr = mSQLStr & "indPorte,"
			mSQLStr = mSQLStr & "nroRecibo)"
			
			mSQLStr = mSQLStr & " VALUES ("
			
			' An empty or blank DataGeracao is inserted as NULL, not as an "@" marker with nothing
			' after it.
			If Trim(mDataGeracao) = "" Then
				mSQLStr = mSQLStr & "NULL,"
			Else
				mSQLStr = mSQLStr & "@" & mDataGeracao & ","
			End If
			mSQLStr = mSQLStr & "$[" & mHoraGeracao & "],"
			mSQLStr = mSQLStr & "$[" & mCodEmpresa & "],"
			mSQLStr = mSQLStr & "%" & CStr(mNroFilial) & ","
			mSQLStr = mSQLStr & "$[" & mOperacao & "],"
			mSQLStr = mSQLStr & "$[" & mIndExportacao & "],"
			mSQLStr = mSQLStr & "$[" & mExportado & "],"
			mSQLStr = mSQLStr & "$[" & mEvento & "],"
			mSQLStr = mSQLStr & "$[" & mversao & "],"
			mSQLStr = mSQLStr & "$[" & midEvento & "],"
			mSQLStr = mSQLStr & "%" & CStr(mtpAmb) & ","
			mSQLStr = mSQLStr & "%" & CStr(mprocEmi) & ","
			mSQLStr = mSQLStr & "$[" & mverProc & "],"
			mSQLStr = mSQLStr & "%" & CStr(mtpInscricao) & ","
			mSQLStr = mSQLStr & "$[" & mnrInscricao & "],"
			mSQLStr = mSQLStr & "$[" & mdtIniValidade & "],"
			mSQLStr = mSQLStr & "$[" & mdtFimValidade & "],"
			mSQLStr = mSQLStr & "$[" & mnomeRazao & "],"
			mSQLStr = mSQLStr & "%" & CStr(mclassTrib) & ","
			mSQLStr = mSQLStr & "%" & CStr(mnatJuridica) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindCooperativa) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindConstrutora) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindDesFolha) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindOptRegEletron) & ","
			mSQLStr = mSQLStr & "$[" & mmultTabRubricas & "],"
			mSQLStr = mSQLStr & "$[" & mindEntEd & "],"
			mSQLStr = mSQLStr & "$[" & mindEtt & "],"
			mSQLStr = mSQLStr & "$[" & mnrRegEtt & "],"
			mSQLStr = mSQLStr & "$[" & mideMinLei & "],"
			mSQLStr = mSQLStr & "$[" & mnrCertificado & "],"
			' The four optional dates go in as NULL whenever IsDate6 rejects them, which includes
			' the "" that sMoveDados stores for NULL columns.
			If VBLibrary.VB6Methods.IsDate6(mdtEmissaoCertificado) = False Then
				mSQLStr = mSQLStr & "NULL,"
			Else
				mSQLStr = mSQLStr & "@" & mdtEmissaoCertificado & ","
			End If
			If VBLibrary.VB6Methods.IsDate6(mdtVenctoCertificado) = False Then
				mSQLStr = mSQLStr & "NULL,"
			Else
				mSQLStr = mSQLStr & "@" & mdtVenctoCertificado & ","
			End If
			mSQLStr = mSQLStr & "$[" & mnrProtRenovacao & "],"
			If VBLibrary.VB6Methods.IsDate6(mdtProtRenovacao) = False Then
				mSQLStr = mSQLStr & "NULL,"
			Else
				mSQLStr = mSQLStr & "@" & mdtProtRenovacao & ","
			End If
			If VBLibrary.VB6Methods.IsDate6(mdtDou) = False Then
				mSQLStr = mSQLStr & "NULL,"
			Else
				mSQLStr = mSQLStr & "@" & mdtDou & ","
			End If
			mSQLStr = mSQLStr & "%" & CStr(mpagDou) & ","
			mSQLStr = mSQLStr & "$[" & mnomeContato & "],"
			mSQLStr = mSQLStr & "$[" & mcpfContato & "],"
			mSQLStr = mSQLStr & "$[" & mfoneFixoContato & "],"
			mSQLStr = mSQLStr & "$[" & mfoneCelularContato & "],"
			mSQLStr = mSQLStr & "$[" & memailContato & "],"
			mSQLStr = mSQLStr & "$[" & mideEFR & "],"
			mSQLStr = mSQLStr & "$[" & mcnpjEFR & "],"
			mSQLStr = mSQLStr & "$[" & mindRPPS & "],"
			mSQLStr = mSQLStr & "%" & CStr(mindAcordoIsencaoMulta) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindSituacaoEspecial) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindSitPF) & ","
			mSQLStr = mSQLStr & "$[" & mdtIniNovaValidadeAlt & "],"
			mSQLStr = mSQLStr & "$[" & mdtFimNovaValidadeAlt & "],"
			mSQLStr = mSQLStr & "$[" & mChaveAlteracao & "],"
			mSQLStr = mSQLStr & "$[" & mindUGRPPS & "],"
			mSQLStr = mSQLStr & "$[" & mprevComp & "],"
			mSQLStr = mSQLStr & "%" & CStr(mesferaOP) & ","
			mSQLStr = mSQLStr & "%" & CStr(mpoderOP) & ","
			mSQLStr = mSQLStr & "#" & CStr(mvrTetoRem) & ","
			mSQLStr = mSQLStr & "%" & CStr(mindOpcCP) & ","
			mSQLStr = mSQLStr & "$[" & mindPorte & "],"
			mSQLStr = mSQLStr & "$[" & mnroRecibo & "])"
		Else
			' The SET list omits DataGeracao, HoraGeracao, CodEmpresa, NroFilial and Operacao.
			' Those identify the row and cannot be changed through Salva.
			mSQLStr = "UPDATE ESO_S1000_TAB_EMPREGADOR SET "
			mSQLStr = mSQLStr & "IndExportacao =$[" & mIndExportacao & "],"
			mSQLStr = mSQLStr & "Exportado =$[" & mExportado & "],"
			mSQLStr = mSQLStr & "Evento =$[" & mEvento & "],"
			mSQLStr = mSQLStr & "versao =$[" & mversao & "],"
			mSQLStr = mSQLStr & "idEvento =$[" & midEvento & "],"
			mSQLStr = mSQLStr & "tpAmb = %" & CStr(mtpAmb) & ","
			mSQLStr = mSQLStr & "procEmi = %" & CStr(mprocEmi) & ","
			mSQLStr = mSQLStr & "verProc =$[" & mverProc & "],"
			mSQLStr = mSQLStr & "tpInscricao = %" & CStr(mtpInscricao) & ","
			mSQLStr = mSQLStr & "nrInscricao =$[" & mnrInscricao & "],"
			mSQLStr = mSQLStr & "dtIniValidade =$[" & mdtIniValidade & "],"
			mSQLStr = mSQLStr & "dtFimValidade =$[" & mdtFimValidade & "],"
			mSQLStr = mSQLStr & "nomeRazao =$[" & mnomeRazao & "],"
			mSQLStr = mSQLStr & "classTrib = %" & CStr(mclassTrib) & ","
			mSQLStr = mSQLStr & "natJuridica = %" & CStr(mnatJuridica) & ","
			mSQLStr = mSQLStr & "indCooperativa = %" & CStr(mindCooperativa) & ","
			mSQLStr = mSQLStr & "indConstrutora = %" & CStr(mindConstrutora) & ","
			mSQLStr = mSQLStr & "indDesFolha = %" & CStr(mindDesFolha) & ","
			mSQLStr = mSQLStr & "indOptRegEletron = %" & CStr(mindOptRegEletron) & ","
			mSQLStr = mSQLStr & "multTabRubricas =$[" & mmultTabRubricas & "],"
			mSQLStr = mSQLStr & "indEntEd =$[" & mindEntEd & "],"
			mSQLStr = mSQLStr & "indEtt =$[" & mindEtt & "],"
			mSQLStr = mSQLStr & "nrRegEtt =$[" & mnrRegEtt & "],"
			mSQLStr = mSQLStr & "ideMinLei =$[" & mideMinLei & "],"
			mSQLStr = mSQLStr & "nrCertificado =$[" & mnrCertificado & "],"
			If VBLibrary.VB6Methods.IsDate6(mdtEmissaoCertificado) = False Then
				mSQLStr = mSQLStr & "dtEmissaoCertificado = NULL,"
			Else
				mSQLStr = mSQLStr & "dtEmissaoCertificado = @" & mdtEmissaoCertificado & ","
			End If
			If VBLibrary.VB6Methods.IsDate6(mdtVenctoCertificado) = False Then
				mSQLStr = mSQLStr & "dtVenctoCertificado = NULL,"
			Else
				mSQLStr = mSQLStr & "dtVenctoCertificado = @" & mdtVenctoCertificado & ","
			End If
			mSQLStr = mSQLStr & "nrProtRenovacao =$[" & mnrProtRenovacao & "],"
			If VBLibrary.VB6Methods.IsDate6(mdtProtRenovacao) = False Then
				mSQLStr = mSQLStr & "dtProtRenovacao = NULL,"
			Else
				mSQLStr = mSQLStr & "dtProtRenovacao = @" & mdtProtRenovacao & ","
			End If
			If VBLibrary.VB6Methods.IsDate6(mdtDou) = False Then
				mSQLStr = mSQLStr & "dtDou = NULL,"
			Else
				mSQLStr = mSQLStr & "dtDou = @" & mdtDou & ","
			End If
			mSQLStr = mSQLStr & "pagDou = %" & CStr(mpagDou) & ","
			mSQLStr = mSQLStr & "nomeContato =$[" & mnomeContato & "],"
			mSQLStr = mSQLStr & "cpfContato =$[" & mcpfContato & "],"
			mSQLStr = mSQLStr & "foneFixoContato =$[" & mfoneFixoContato & "],"
			mSQLStr = mSQLStr & "foneCelularContato =$[" & mfoneCelularContato & "],"
			mSQLStr = mSQLStr & "emailContato =$[" & memailContato & "],"
			mSQLStr = mSQLStr & "ideEFR =$[" & mideEFR & "],"
			mSQLStr = mSQLStr & "cnpjEFR =$[" & mcnpjEFR & "],"
			mSQLStr = mSQLStr & "indRPPS =$[" & mindRPPS & "],"
			mSQLStr = mSQLStr & "indAcordoIsencaoMulta = %" & CStr(mindAcordoIsencaoMulta) & ","
			mSQLStr = mSQLStr & "indSituacaoEspecial = %" & CStr(mindSituacaoEspecial) & ","
			mSQLStr = mSQLStr & "indSitPF = %" & CStr(mindSitPF) & ","
			mSQLStr = mSQLStr & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
			mSQLStr = mSQLStr & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
			mSQLStr = mSQLStr & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
			mSQLStr = mSQLStr & "indUGRPPS =$[" & mindUGRPPS & "],"
			mSQLStr = mSQLStr & "prevComp =$[" & mprevComp & "],"
			mSQLStr = mSQLStr & "esferaOP = %" & CStr(mesferaOP) & ","
			mSQLStr = mSQLStr & "poderOP = %" & CStr(mpoderOP) & ","
			mSQLStr = mSQLStr & "vrTetoRem = #" & CStr(mvrTetoRem) & ","
			mSQLStr = mSQLStr & "indOpcCP = %" & CStr(mindOpcCP) & ","
			mSQLStr = mSQLStr & "indPorte = $[" & mindPorte & "],"
			mSQLStr = mSQLStr & "nroRecibo =$[" & mnroRecibo & "]"
			
			' The WHERE clause adds Operacao to the four columns BuscaChave checked, so only a row
			' with the same Operacao as the current field is changed.
			mSQLStr = mSQLStr & " WHERE "
			mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
			mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLStr = mSQLStr & " AND NroFilial = %" & CStr(mNroFilial)
			mSQLStr = mSQLStr & " AND Operacao =$[" & mOperacao & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSQLStr, False) = True Then
				' The statement returns no rows, so Execute is called without reading a result.
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' Success falls through into the label below, which simply exits.
		mRetorno = 0
		
' Common exit reached both by success and by Resume from the error handler.
ErrorHandler: 
		
		Exit Sub
		
ErrorHandler1: 
		
		' A return value of 4 from the error display sends control back to Repetir to try the same
		' save again. Any other value sets Retorno to 2 and exits.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Repetir
		End If
		
		mRetorno = 2
		
		Resume ErrorHandler
	End Sub
	
	''' <summary>
	''' Deletes the rows for DataGeracao, HoraGeracao, CodEmpresa and Operacao across every
	''' NroFilial, leaving out those whose Exportado is S or E. Retorno is 0 after the statement
	''' runs, even when no row matched, and 2 on error. It needs no prior BuscaChave.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErrorHandler
		
		Dim mSQLStr As String
		
		' NroFilial is not part of this filter, so every branch stored under the same generation
		' key and Operacao is affected.
		mSQLStr = "DELETE FROM ESO_S1000_TAB_EMPREGADOR"
		mSQLStr = mSQLStr & " WHERE "
		mSQLStr = mSQLStr & " DataGeracao = @" & mDataGeracao
		mSQLStr = mSQLStr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLStr = mSQLStr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLStr = mSQLStr & " AND Operacao =$[" & mOperacao & "]"
		' Rows with Exportado NULL, or with any value other than S and E, are removed. Rows marked
		' S or E stay.
		mSQLStr = mSQLStr & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		With CR77Lib.oSQL
			If .CR_Traduz(mSQLStr, False) = True Then
				Call mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by MontaSet and loads the next row. Retorno becomes 1 once the
	''' end is passed, or if MontaSet never opened a cursor. A typical loop calls MontaSet and then
	''' LeProximo while Retorno is 0.
	''' </summary>
	Public Sub LeProximo()
		' Errors here are skipped rather than reported, so Retorno keeps whatever value the
		' failing step left unchanged.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Moving before checking EOF means the row MontaSet already loaded is not read twice.
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
	End Sub
	
	''' <summary>
	''' Copies every column of the current mDset row into the matching field. Each NULL becomes ""
	''' for string and Object fields, or 0 for numeric ones. Retorno ends as 0, as 1 when there is
	''' no current row, or as 2 when a conversion or lookup fails.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo ErrorHandler
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Fields are read by column name, so a column missing from the SELECT * result raises an
		' error that ends in the handler with Retorno 2.
		If IsDBNull(mDset.Fields.Item("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields.Item("DataGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields.Item("HoraGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields.Item("CodEmpresa").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("NroFilial").Value) Then
			mNroFilial = 0
		Else
			' With Option Strict Off the column value is converted to Short on assignment. A value
			' outside the Short range raises an error that reaches the handler.
			mNroFilial = mDset.Fields.Item("NroFilial").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Operacao").Value) Then
			mOperacao = ""
		Else
			mOperacao = mDset.Fields.Item("Operacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields.Item("IndExportacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields.Item("Exportado").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields.Item("Evento").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("versao").Value) Then
			mversao = ""
		Else
			mversao = mDset.Fields.Item("versao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields.Item("idEvento").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields.Item("tpAmb").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields.Item("procEmi").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields.Item("verProc").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields.Item("tpInscricao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields.Item("nrInscricao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtIniValidade").Value) Then
			mdtIniValidade = ""
		Else
			' dtIniValidade is copied as stored. Only the other three period columns turn a stored
			' "-" into "".
			mdtIniValidade = mDset.Fields.Item("dtIniValidade").Value
		End If
		
		' Both NULL and a trimmed "-" become "", matching the rule in the dtFimValidade setter.
		If IsDBNull(mDset.Fields.Item("dtFimValidade").Value) OrElse Trim(mDset.Fields.Item("dtFimValidade").Value) = "-" Then
			mdtFimValidade = ""
		Else
			mdtFimValidade = mDset.Fields.Item("dtFimValidade").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nomeRazao").Value) Then
			mnomeRazao = ""
		Else
			mnomeRazao = mDset.Fields.Item("nomeRazao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("classTrib").Value) Then
			mclassTrib = 0
		Else
			mclassTrib = mDset.Fields.Item("classTrib").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("natJuridica").Value) Then
			mnatJuridica = 0
		Else
			mnatJuridica = mDset.Fields.Item("natJuridica").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indCooperativa").Value) Then
			mindCooperativa = 0
		Else
			mindCooperativa = mDset.Fields.Item("indCooperativa").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indConstrutora").Value) Then
			mindConstrutora = 0
		Else
			mindConstrutora = mDset.Fields.Item("indConstrutora").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indDesFolha").Value) Then
			mindDesFolha = 0
		Else
			mindDesFolha = mDset.Fields.Item("indDesFolha").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indOptRegEletron").Value) Then
			mindOptRegEletron = 0
		Else
			mindOptRegEletron = mDset.Fields.Item("indOptRegEletron").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("multTabRubricas").Value) Then
			mmultTabRubricas = ""
		Else
			mmultTabRubricas = mDset.Fields.Item("multTabRubricas").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indEntEd").Value) Then
			mindEntEd = ""
		Else
			mindEntEd = mDset.Fields.Item("indEntEd").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indEtt").Value) Then
			mindEtt = ""
		Else
			mindEtt = mDset.Fields.Item("indEtt").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrRegEtt").Value) Then
			mnrRegEtt = ""
		Else
			mnrRegEtt = mDset.Fields.Item("nrRegEtt").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("ideMinLei").Value) Then
			mideMinLei = ""
		Else
			mideMinLei = mDset.Fields.Item("ideMinLei").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrCertificado").Value) Then
			mnrCertificado = ""
		Else
			mnrCertificado = mDset.Fields.Item("nrCertificado").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtEmissaoCertificado").Value) Then
			mdtEmissaoCertificado = ""
		Else
			mdtEmissaoCertificado = mDset.Fields.Item("dtEmissaoCertificado").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtVenctoCertificado").Value) Then
			mdtVenctoCertificado = ""
		Else
			mdtVenctoCertificado = mDset.Fields.Item("dtVenctoCertificado").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrProtRenovacao").Value) Then
			mnrProtRenovacao = ""
		Else
			mnrProtRenovacao = mDset.Fields.Item("nrProtRenovacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtProtRenovacao").Value) Then
			mdtProtRenovacao = ""
		Else
			mdtProtRenovacao = mDset.Fields.Item("dtProtRenovacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtDou").Value) Then
			mdtDou = ""
		Else
			mdtDou = mDset.Fields.Item("dtDou").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("pagDou").Value) Then
			mpagDou = 0
		Else
			mpagDou = mDset.Fields.Item("pagDou").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nomeContato").Value) Then
			mnomeContato = ""
		Else
			mnomeContato = mDset.Fields.Item("nomeContato").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("cpfContato").Value) Then
			mcpfContato = ""
		Else
			mcpfContato = mDset.Fields.Item("cpfContato").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("foneFixoContato").Value) Then
			mfoneFixoContato = ""
		Else
			mfoneFixoContato = mDset.Fields.Item("foneFixoContato").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("foneCelularContato").Value) Then
			mfoneCelularContato = ""
		Else
			mfoneCelularContato = mDset.Fields.Item("foneCelularContato").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("emailContato").Value) Then
			memailContato = ""
		Else
			memailContato = mDset.Fields.Item("emailContato").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("ideEFR").Value) Then
			mideEFR = ""
		Else
			mideEFR = mDset.Fields.Item("ideEFR").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("cnpjEFR").Value) Then
			mcnpjEFR = ""
		Else
			mcnpjEFR = mDset.Fields.Item("cnpjEFR").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indRPPS").Value) Then
			mindRPPS = ""
		Else
			mindRPPS = mDset.Fields.Item("indRPPS").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indAcordoIsencaoMulta").Value) Then
			mindAcordoIsencaoMulta = 0
		Else
			mindAcordoIsencaoMulta = mDset.Fields.Item("indAcordoIsencaoMulta").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indSituacaoEspecial").Value) Then
			mindSituacaoEspecial = 0
		Else
			mindSituacaoEspecial = mDset.Fields.Item("indSituacaoEspecial").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indSitPF").Value) Then
			mindSitPF = 0
		Else
			mindSitPF = mDset.Fields.Item("indSitPF").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtIniNovaValidadeAlt").Value) OrElse Trim(mDset.Fields.Item("dtIniNovaValidadeAlt").Value) = "-" Then
			mdtIniNovaValidadeAlt = ""
		Else
			mdtIniNovaValidadeAlt = mDset.Fields.Item("dtIniNovaValidadeAlt").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("dtFimNovaValidadeAlt").Value) OrElse Trim(mDset.Fields.Item("dtFimNovaValidadeAlt").Value) = "-" Then
			mdtFimNovaValidadeAlt = ""
		Else
			mdtFimNovaValidadeAlt = mDset.Fields.Item("dtFimNovaValidadeAlt").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields.Item("ChaveAlteracao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nroRecibo").Value) Then
			mnroRecibo = ""
		Else
			mnroRecibo = mDset.Fields.Item("nroRecibo").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indUGRPPS").Value) Then
			mindUGRPPS = ""
		Else
			mindUGRPPS = mDset.Fields.Item("indUGRPPS").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("prevComp").Value) Then
			mprevComp = ""
		Else
			mprevComp = mDset.Fields.Item("prevComp").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("esferaOP").Value) Then
			mesferaOP = 0
		Else
			mesferaOP = mDset.Fields.Item("esferaOP").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("poderOP").Value) Then
			mpoderOP = 0
		Else
			mpoderOP = mDset.Fields.Item("poderOP").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("vrTetoRem").Value) Then
			mvrTetoRem = 0
		Else
			mvrTetoRem = mDset.Fields.Item("vrTetoRem").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indOpcCP").Value) Then
			mindOpcCP = 0
		Else
			mindOpcCP = mDset.Fields.Item("indOpcCP").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indPorte").Value) Then
			mindPorte = ""
		Else
			mindPorte = mDset.Fields.Item("indPorte").Value
		End If
		
		' Reached only after every column has been copied. A failure part way through leaves
		' earlier fields updated and later ones holding the previous row's values.
		mRetorno = 0
		Exit Sub
		
ErrorHandler: 
		
		' Errors are reported under the label "MoveDados", not under the method's own name.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Releases the references to the recordset and the connection, ignoring any error. It does not
	''' call Close on either object.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Initializes every string field to "" and sets mTipoBanco to -1, so BDClasse has to be
	''' assigned before MontaSet or BuscaChave. The Object date fields and the numeric fields keep
	''' their defaults.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mOperacao = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mverProc = ""
		mnrInscricao = ""
		mdtIniValidade = ""
		mdtFimValidade = ""
		mnomeRazao = ""
		mmultTabRubricas = ""
		mindEntEd = ""
		mindEtt = ""
		mnrRegEtt = ""
		mideMinLei = ""
		mnrCertificado = ""
		mnrProtRenovacao = ""
		mnomeContato = ""
		mcpfContato = ""
		mfoneFixoContato = ""
		mfoneCelularContato = ""
		memailContato = ""
		mideEFR = ""
		mcnpjEFR = ""
		mindRPPS = ""
		mdtIniNovaValidadeAlt = ""
		mdtFimNovaValidadeAlt = ""
		mChaveAlteracao = ""
		mnroRecibo = ""
		mindUGRPPS = ""
		mprevComp = ""
		mindPorte = ""
		Class_Initialize_VB6()
	End Sub
	
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		' Runs the same release as Class_Terminate_VB6 and then stops the finalizer from running
		' for this instance.
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' Ignores disposing and always just clears the two database references.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
