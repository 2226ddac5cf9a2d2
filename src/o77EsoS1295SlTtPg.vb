Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' One request of S-1295 (solicitação de totalização para pagamento em contingência) of a competence,
''' table ESO_S1295_SOL_TOT_PAG. The key is the generation and the branch.
''' </summary>
Friend Class o77EsoS1295SlTtPg
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1295SlTtPg"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	''' <summary>
	''' Connection supplied from outside through BDConexao; every query and command of the class
	''' runs on it, and MontaSet and BuscaChave stop with error 1002 while it is Nothing.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados reads its current row into
	''' the fields below.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' Becomes True whenever a connection is assigned through BDConexao, and can be overwritten
	''' through TotalSet.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' Minus one means no database type has been given through BDClasse yet; MontaSet and
	''' BuscaChave refuse to run, with error 1020, while it keeps that value.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' Held as Object so it can carry either the value read from the table or the empty string that
	''' sMoveDados stores for a null column; it is appended after the @ date marker in every key
	''' filter.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	''' <summary>
	''' Together with DataGeracao, HoraGeracao, CodEmpresa and Competencia, this forms the
	''' five-column filter used by MontaSet, BuscaChave, Exclui and the UPDATE in Salva.
	''' </summary>
	Private mNroFilial As Short
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private midEvento As String = ""
	Private mindApuracao As Short
	Private mperApuracao As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnmResp As String = ""
	Private mcpfResp As String = ""
	Private mtelefone As String = ""
	Private memail As String = ""
	Private mnrReciboRetorno As String = ""

	''' <summary>
	''' Setting this, HoraGeracao, CodEmpresa, Competencia and NroFilial before BuscaChave, Salva or
	''' Exclui selects the row those methods act on; each successful row load in sMoveDados
	''' overwrites all five from the table.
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
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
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
	''' <summary>
	''' Besides being saved, a non-empty value narrows MontaSet to this one event while the global
	''' gAbrirSomenteEvento flag is on.
	''' </summary>
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public Property indApuracao() As Short
		Get
			indApuracao = mindApuracao
		End Get
		Set(ByVal Value As Short)
			mindApuracao = Value
		End Set
	End Property
	Public Property perApuracao() As String
		Get
			perApuracao = mperApuracao
		End Get
		Set(ByVal Value As String)
			mperApuracao = Value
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
	Public Property nmResp() As String
		Get
			nmResp = mnmResp
		End Get
		Set(ByVal Value As String)
			mnmResp = Value
		End Set
	End Property
	Public Property cpfResp() As String
		Get
			cpfResp = mcpfResp
		End Get
		Set(ByVal Value As String)
			mcpfResp = Value
		End Set
	End Property
	Public Property telefone() As String
		Get
			telefone = mtelefone
		End Get
		Set(ByVal Value As String)
			mtelefone = Value
		End Set
	End Property
	Public Property email() As String
		Get
			email = memail
		End Get
		Set(ByVal Value As String)
			memail = Value
		End Set
	End Property
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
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
			' BuscaChave never changes this value and reports through its Boolean result instead,
			' so after BuscaChave it still holds the outcome of the previous call.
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
			' The shown code only compares this value with minus one, so any other number lets
			' MontaSet and BuscaChave proceed.
			mTipoBanco = Value
		End Set
	End Property

	''' <summary>
	''' Opens the rows matching the key fields and loads the first into the fields; LeProximo then
	''' walks the rest. Retorno ends as 0 with a row loaded, 1 when nothing matched, or 2 after an
	''' error.
	''' </summary>
	Public Sub MontaSet()
		Dim mSQLCmd As String

		On Error GoTo TrataErro

		' Both checks run before the old recordset is dropped, so a failed precondition keeps any
		' earlier recordset available to LeProximo.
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

		' Cleared first so that a failed translation or query leaves mDset as Nothing, and a later
		' LeProximo answers 1 instead of reading an older row.
		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_S1295_SOL_TOT_PAG"
		mSQLCmd = mSQLCmd & " WHERE "
		' The @, $[ ] and % markers tag date, text and numeric values; the marked command goes to
		' oSQL.CR_Traduz, and when that returns True, CR_SQLGerado holds the statement that is
		' executed.
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
		' Parametro para abrir somente um Evento do Lote (painel)
		If gAbrirSomenteEvento And midEvento <> "" Then
			mSQLCmd = mSQLCmd & " AND idEvento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		mSQLCmd = mSQLCmd & " Order By NroFilial ASC"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With

		' A non-empty result is copied into the fields at once, so the key fields now reflect the
		' row read, and sMoveDados sets Retorno to 0.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub

TrataErro:
		' Any runtime error, a failed Execute included, ends here with Retorno 2, and mDset may
		' then still be Nothing.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub

	''' <summary>
	''' Checks whether a row with the current key exists, without loading it, and keeps the answer
	''' in mChaveExiste for Salva. It returns True only when a row was found. mBuscaChave becomes
	''' True only when the query itself ran, so a missing connection, an unset BDClasse, a failed
	''' translation or a runtime error all leave Salva blocked with error 1024.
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

		' Unlike MontaSet, this query never adds the idEvento filter and never touches
		' gAbrirSomenteEvento.
		mSQLCmd = "SELECT * FROM ESO_S1295_SOL_TOT_PAG"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				' The result goes into a local recordset, so mDset and the fields loaded by
				' MontaSet are left as they were.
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

' Reached from the success path, the translation failure and the error handler alike, so the local
' recordset reference is dropped on every exit after the checks.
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

		' Salva reads mBuscaChave and mChaveExiste but never changes them, so they still describe
		' the row as the last BuscaChave found it.
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		' Case by case: key absent with pModo 1 inserts; key absent with any other pModo fails
		' with error 45; key present with pModo 1 fails with error 15; key present with any other
		' pModo updates. Example: BuscaChave returned True and Salva(2) is called, so mModoReal
		' becomes 0 and the UPDATE branch is built.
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

' Target of the retry in the error handler, which rebuilds the whole command from the current
' field values before executing it again.
MontaComando:
		If mModoReal = 1 Then
			' Column list and value list are matched by position, 21 entries each; a new column
			' must go into both at the same place, into the UPDATE and into sMoveDados.
			mSQLCmd = "INSERT INTO ESO_S1295_SOL_TOT_PAG("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "NroFilial,"
			mSQLCmd = mSQLCmd & "IndExportacao,"
			mSQLCmd = mSQLCmd & "Exportado,"
			mSQLCmd = mSQLCmd & "Evento,"
			mSQLCmd = mSQLCmd & "idEvento,"
			mSQLCmd = mSQLCmd & "indApuracao,"
			mSQLCmd = mSQLCmd & "perApuracao,"
			mSQLCmd = mSQLCmd & "tpAmb,"
			mSQLCmd = mSQLCmd & "procEmi,"
			mSQLCmd = mSQLCmd & "verProc,"
			mSQLCmd = mSQLCmd & "tpInscricao,"
			mSQLCmd = mSQLCmd & "nrInscricao,"
			mSQLCmd = mSQLCmd & "nmResp,"
			mSQLCmd = mSQLCmd & "cpfResp,"
			mSQLCmd = mSQLCmd & "telefone,"
			mSQLCmd = mSQLCmd & "email,"
			mSQLCmd = mSQLCmd & "nrReciboRetorno)"
			mSQLCmd = mSQLCmd & " VALUES ("
			' A DataGeracao that IsDate6 rejects, such as the empty string stored for a null
			' column, is written as NULL; the key filters in the other statements have no such
			' branch.
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mNroFilial) & ","
			mSQLCmd = mSQLCmd & "$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mindApuracao) & ","
			mSQLCmd = mSQLCmd & "$[" & mperApuracao & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "$[" & mnmResp & "],"
			mSQLCmd = mSQLCmd & "$[" & mcpfResp & "],"
			mSQLCmd = mSQLCmd & "$[" & mtelefone & "],"
			mSQLCmd = mSQLCmd & "$[" & memail & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrReciboRetorno & "])"
		Else
			' The five key columns are left out of the SET list, so an update keeps the row under
			' its key; the WHERE uses whatever key fields are set when Salva runs.
			mSQLCmd = "UPDATE ESO_S1295_SOL_TOT_PAG SET "
			mSQLCmd = mSQLCmd & "IndExportacao =" & "$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "Exportado =" & "$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "Evento =" & "$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "idEvento =" & "$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "indApuracao = " & "%" & CStr(mindApuracao) & ","
			mSQLCmd = mSQLCmd & "perApuracao =" & "$[" & mperApuracao & "],"
			mSQLCmd = mSQLCmd & "tpAmb = " & "%" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "procEmi = " & "%" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "verProc =" & "$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "tpInscricao = " & "%" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "nrInscricao =" & "$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "nmResp =" & "$[" & mnmResp & "],"
			mSQLCmd = mSQLCmd & "cpfResp =" & "$[" & mcpfResp & "],"
			mSQLCmd = mSQLCmd & "telefone =" & "$[" & mtelefone & "],"
			mSQLCmd = mSQLCmd & "email =" & "$[" & memail & "],"
			mSQLCmd = mSQLCmd & "nrReciboRetorno =" & "$[" & mnrReciboRetorno & "]"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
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

		' Zero here means only that the statement ran; the number of rows it affected is not
		' checked.
		mRetorno = 0

TrataFim:
		Exit Sub

TrataErro:
		' When the error display returns 4, the command is rebuilt and executed again from
		' MontaComando; any other answer gives Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	''' <summary>
	''' Copies every column of the current row of mDset into the fields, key columns included,
	''' turning database nulls into the empty string for text and DataGeracao and into 0 for numeric
	''' columns. It is called only when mDset is not at EOF. If a read or conversion fails partway,
	''' the fields already copied keep their new values, the rest keep the old ones, and Retorno
	''' becomes 2; the report names MoveDados.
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
		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		If IsDBNull(mDset.Fields("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		If IsDBNull(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		If IsDBNull(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		If IsDBNull(mDset.Fields("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		If IsDBNull(mDset.Fields("indApuracao").Value) Then
			mindApuracao = 0
		Else
			mindApuracao = mDset.Fields("indApuracao").Value
		End If
		If IsDBNull(mDset.Fields("perApuracao").Value) Then
			mperApuracao = ""
		Else
			mperApuracao = mDset.Fields("perApuracao").Value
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
		If IsDBNull(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		If IsDBNull(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		If IsDBNull(mDset.Fields("nmResp").Value) Then
			mnmResp = ""
		Else
			mnmResp = mDset.Fields("nmResp").Value
		End If
		If IsDBNull(mDset.Fields("cpfResp").Value) Then
			mcpfResp = ""
		Else
			mcpfResp = mDset.Fields("cpfResp").Value
		End If
		If IsDBNull(mDset.Fields("telefone").Value) Then
			mtelefone = ""
		Else
			mtelefone = mDset.Fields("telefone").Value
		End If
		If IsDBNull(mDset.Fields("email").Value) Then
			memail = ""
		Else
			memail = mDset.Fields("email").Value
		End If
		If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub

	' Exclui o registro da chave
	Public Sub Exclui()
		Dim mSQLCmd As String

		' Deletes by the current key without checking mCnx, mTipoBanco or a prior BuscaChave; with
		' no connection the Execute call fails and the handler sets Retorno 2. A result of 0 does
		' not show that any row was removed.
		On Error GoTo TrataErro

		mSQLCmd = "DELETE FROM ESO_S1295_SOL_TOT_PAG"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
				mRetorno = 2
				Exit Sub
			End If
		End With
		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
		mRetorno = 2
	End Sub

	Public Sub LeProximo()
		' Errors are skipped here, so a failing MoveNext does not stop the method; the EOF test
		' and the load still run on whatever row is current.
		On Error Resume Next
		' Nothing here means MontaSet was never called, stopped before querying, or failed; it is
		' treated like end of data.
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
		' Only references are dropped; neither the recordset nor the connection is closed by this
		' method.
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
