' Loads, inserts, updates and deletes single rows of table ESO_INTEGRA_SST through an ADODB
' connection supplied by the caller. Each row is identified by DataGeracao, HoraGeracao,
' CodEmpresa, NroFilial and idEvento, and its columns are exposed as properties. Every statement
' is built as text with @, $[ ] or % before each value and passed to CR77Lib.oSQL.CR_Traduz; only
' the CR_SQLGerado text it produces is executed. Callers set BDConexao and BDClasse before
' MontaSet or BuscaChave, and must call BuscaChave before Salva. Outcomes are read from Retorno: 0
' means done, 1 means no row and 2 means error.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class o77EsoIntegraSST
	Implements IDisposable
	'Nome da Classe de Negácio   : o77EsoIntegraSST
	'---------------------------------------------------------------------
	Const ctObj As String = "o77EsoIntegraSST"
	'------------------------------
	'Variaveis Particulares da DLL
	'------------------------------
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave becomes True only after BuscaChave has finished its query, and Salva refuses to
	''' run without it. mChaveExiste keeps what that query found, and Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Set to 0 after a successful save, delete or row copy, to 1 when there is no recordset or no
	''' row, and to 2 on any error.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse has not been set. MontaSet and BuscaChave stop with error 1020 while it
	''' keeps that value.
	''' </summary>
	Private mTipoBanco As Short = -1
	'Campos da Tabela
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private midEvento As String = ""
	Private mEvento As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mmatricula As String = ""
	Private mCodPessoa As Integer
	Private midEventoTerc As String = ""
	Private mnroRecibo As String = ""
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	''' <summary>
	''' Declared as Object so that it can take whatever the recordset returns, or "" when the column
	''' is null. Salva writes NULL for it when its trimmed text is empty, and the WHERE clauses
	''' concatenate it through its default string form.
	''' </summary>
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
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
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
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public Property idEventoTerc() As String
		Get
			idEventoTerc = midEventoTerc
		End Get
		Set(ByVal Value As String)
			midEventoTerc = Value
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
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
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
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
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
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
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
	''' <summary>
	''' The Connection created first is replaced at once by the passed object, so every query runs
	''' on the caller's connection. That connection is shared, not owned.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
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
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
	''' <summary>
	''' Reads the row matching the five key properties into the fields and keeps the recordset open
	''' so that LeProximo can advance through it. It stops with Retorno 2 when the connection is
	''' missing, BDClasse is unset, translation fails or a runtime error occurs.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo fimSub
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		' Closes the recordset from an earlier MontaSet before a new one replaces it.
		If mDset IsNot Nothing AndAlso mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
		mDset = Nothing
		mDset = New ADODB.Recordset
		'Monta o SQL e Busca a pessoa
		sSQL = "SELECT * FROM ESO_INTEGRA_SST"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND idEvento =$[" & midEvento & "]"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				' The Recordset returned by Execute becomes mDset, which sMoveDados and LeProximo
				' read later.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		' With no match the fields keep their previous values, because sMoveDados is not called.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		'Move o Dados para as Variaveis
		sMoveDados()
		Exit Sub
		'---------------------------------------------------------------------
		'   Rotina utilizada para tratamento de erros de Runtime do Visual Basic
		'---------------------------------------------------------------------
fimSub: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	''' <summary>
	''' Runs the same keyed SELECT as MontaSet on a local recordset. It records only whether a row
	''' exists and copies no column into the fields. Both the return value and mChaveExiste carry
	''' that result for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo fimSub
		Dim sSQL As String = ""
		Dim oDSet As ADODB.Recordset
		'----------------------------------------------------------------------------------------------
		'   ROTINA UTILIZADA PARA SABER SE EXISTE O REGISTRO DENTRO DO BANCO DE DADOS 
		'   PARA SER UTILIZAR DO NA HORA DE EXECUTA O METODO SALVA()
		'----------------------------------------------------------------------------------------------
		mBuscaChave = False
		' Cleared first, so an early exit or a failure leaves Salva blocked until BuscaChave
		' completes.
		BuscaChave = False
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		'Monta o SQL e Busca a pessoa
		sSQL = "SELECT * FROM ESO_INTEGRA_SST"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND idEvento =$[" & midEvento & "]"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				oDSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' A translation failure skips the existence check, so mBuscaChave stays False.
				GoTo fimOK
			End If
		End With
		If oDSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
' Both success and the error handler reach this point, so the local recordset is closed and its
' reference dropped on every path.
fimOK: 
		If oDSet IsNot Nothing AndAlso oDSet.State <> ADODB.ObjectStateEnum.adStateClosed Then oDSet.Close()
		oDSet = Nothing
		Exit Function
		'---------------------------------------------------------------------
		'   Rotina utilizada para tratamento de erros de Runtime do Visual Basic
		'---------------------------------------------------------------------
fimSub: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' Resumes into fimOK so the local recordset is still released after an error.
		Resume fimOK
	End Function
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update. For a key BuscaChave did
	''' not find, pModo 1 inserts and pModo 0 stops with error 45. For a key it found, pModo 1 stops
	''' with error 15 and pModo 0 updates.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo fimSub
		Dim aModo As Short
		Dim sSQL As String = ""
		'Controle para não permitir adicionar a mesma Pessoa Duas vezes
		If Not mBuscaChave Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		'Verifica se o vai ser INSERT OU UPDATE
		If Not mChaveExiste Then
			If pModo = 1 Then
				aModo = 1
			Else
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				aModo = 0
			End If
		End If
' Target of the Resume in the error handler. The statement is rebuilt from the current fields and
' executed again.
montaSQL: 
		If aModo = 1 Then
			'INSERT
			sSQL = "INSERT INTO ESO_INTEGRA_SST("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "idEvento,"
			sSQL = sSQL & "Evento,"
			sSQL = sSQL & "tpAmb,"
			sSQL = sSQL & "procEmi,"
			sSQL = sSQL & "verProc,"
			sSQL = sSQL & "cpfTrab,"
			sSQL = sSQL & "nisTrab,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "CodPessoa,"
			sSQL = sSQL & "idEventoTerc,"
			sSQL = sSQL & "nroRecibo)"
			sSQL = sSQL & " VALUES ("
			' Trim works on the string form of the Object, so both "" and a value made only of
			' spaces become SQL NULL.
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & CStr(mNroFilial) & ","
			sSQL = sSQL & "$[" & midEvento & "],"
			sSQL = sSQL & "$[" & mEvento & "],"
			sSQL = sSQL & "%" & CStr(mtpAmb) & ","
			sSQL = sSQL & "%" & CStr(mprocEmi) & ","
			sSQL = sSQL & "$[" & mverProc & "],"
			sSQL = sSQL & "$[" & mcpfTrab & "],"
			sSQL = sSQL & "$[" & mnisTrab & "],"
			sSQL = sSQL & "$[" & mmatricula & "],"
			sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
			sSQL = sSQL & "$[" & midEventoTerc & "],"
			sSQL = sSQL & "$[" & mnroRecibo & "])"
		Else
			'UPDATE
			sSQL = "UPDATE ESO_INTEGRA_SST SET "
			' Only the non-key columns are rewritten. The five key values stay in the WHERE clause
			' to select the row, so a key can't be changed through Salva.
			sSQL = sSQL & "Evento =$[" & mEvento & "],"
			sSQL = sSQL & "tpAmb = %" & CStr(mtpAmb) & ","
			sSQL = sSQL & "procEmi = %" & CStr(mprocEmi) & ","
			sSQL = sSQL & "verProc =$[" & mverProc & "],"
			sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
			sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			sSQL = sSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
			sSQL = sSQL & "idEventoTerc =$[" & midEventoTerc & "],"
			sSQL = sSQL & "nroRecibo =$[" & mnroRecibo & "]"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
			sSQL = sSQL & " AND idEvento =$[" & midEvento & "]"
		End If
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
fimOK: 
		Exit Sub
		'---------------------------------------------------------------------
		'   Rotina utilizada para tratamento de erros de Runtime do Visual Basic
		'---------------------------------------------------------------------
fimSub: 
		' When CR_ExibeErros returns 4, the statement is built and executed again. Any other
		' answer ends the call with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume montaSQL
		End If
		mRetorno = 2
		Resume fimOK
	End Sub
	''' <summary>
	''' Copies the current row of mDset into the fields. A null column becomes "" for text and date
	''' fields, and 0 for numeric fields.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo fimSub
		'--------------------------------------------------------------
		'   ROTINA UTILIZADA PARA MOVER OS DADOS DO RECORDSET PRINCIPAL
		'   PARA AS VARIÁVEIS PÚBLICAS DA DLL
		'   OUTROS RECORDSET QUE EXISTIR SERÃO USADOS EM OUTROS LUGARES
		'--------------------------------------------------------------
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			If mDset.EOF Then
				mRetorno = 1
			Else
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
					' Under Option Strict Off the value is converted implicitly. A value outside
					' the range of Short raises an error, which sets Retorno to 2 and leaves the
					' fields copied so far changed.
					mNroFilial = mDset.Fields("NroFilial").Value
				End If
				If IsDBNull(mDset.Fields("idEvento").Value) Then
					midEvento = ""
				Else
					midEvento = mDset.Fields("idEvento").Value
				End If
				If IsDBNull(mDset.Fields("Evento").Value) Then
					mEvento = ""
				Else
					mEvento = mDset.Fields("Evento").Value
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
				If IsDBNull(mDset.Fields("cpfTrab").Value) Then
					mcpfTrab = ""
				Else
					mcpfTrab = mDset.Fields("cpfTrab").Value
				End If
				If IsDBNull(mDset.Fields("nisTrab").Value) Then
					mnisTrab = ""
				Else
					mnisTrab = mDset.Fields("nisTrab").Value
				End If
				If IsDBNull(mDset.Fields("matricula").Value) Then
					mmatricula = ""
				Else
					mmatricula = mDset.Fields("matricula").Value
				End If
				If IsDBNull(mDset.Fields("CodPessoa").Value) Then
					mCodPessoa = 0
				Else
					mCodPessoa = mDset.Fields("CodPessoa").Value
				End If
				If IsDBNull(mDset.Fields("idEventoTerc").Value) Then
					midEventoTerc = ""
				Else
					midEventoTerc = mDset.Fields("idEventoTerc").Value
				End If
				If IsDBNull(mDset.Fields("nroRecibo").Value) Then
					mnroRecibo = ""
				Else
					mnroRecibo = mDset.Fields("nroRecibo").Value
				End If
				mRetorno = 0
			End If
		End If
		Exit Sub
		'---------------------------------------------------------------------
		'   Rotina utilizada para tratamento de erros de Runtime do Visual Basic
		'---------------------------------------------------------------------
fimSub: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	''' <summary>
	''' Deletes the row matching the five key properties. It does not check the connection or
	''' BDClasse first; with no connection, Execute raises and the handler sets Retorno to 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo fimSub
		Dim sSQL As String = ""
		sSQL = "DELETE FROM ESO_INTEGRA_SST"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		sSQL = sSQL & " AND idEvento =$[" & midEvento & "]"
		With CR77Lib.oSQL
			If .CR_Traduz(sSQL, False) = True Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub
		'---------------------------------------------------------------------
		'   Rotina utilizada para tratamento de erros de Runtime do Visual Basic
		'---------------------------------------------------------------------
fimSub: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	Public Sub LeProximo()
		' A failed move sets mRetorno to 2. Otherwise mRetorno reports 1 at the end of the set, or
		' whatever sMoveDados sets.
		On Error Resume Next
		' mDset is Nothing until MontaSet has run.
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			' The recordset holds only rows matching the full key, so the next row is another
			' match for that same key.
			mDset.MoveNext()
			If Err.Number <> 0 Then
				mRetorno = 2
			ElseIf mDset.EOF Then
				mRetorno = 1
			Else
				sMoveDados()
			End If
		End If
	End Sub
	Private Sub Class_Initialize_VB6()
		'---------------------------------------------------------------------
		'   Rotina utilizada para iniciar as variáveis globais quando a classe
		'   é carregada.
		'---------------------------------------------------------------------
	End Sub
	Private Sub Class_Terminate_VB6()
		'---------------------------------------------------------------------
		'   Rotina utilizada para finalizar as variáveis globais quando a classe
		'   é descarregada.
		'---------------------------------------------------------------------
		On Error Resume Next
		' Only drops the references. Neither the recordset nor the caller's connection is closed
		' here.
		mDset = Nothing
		mCnx = Nothing
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not read. Both Dispose and this overload run the same release.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
