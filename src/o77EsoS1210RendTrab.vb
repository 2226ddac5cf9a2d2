Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Header of one beneficiary in a generation of S-1210 (pagamentos de rendimentos do trabalho), table
''' ESO_S1210_PAGTO_REND_TRAB. The key is the generation, the branch and the CPF. Exclui and ExcluiVinc remove
''' the unexported rows together with the payments of the event.
''' </summary>
Friend Class o77EsoS1210RendTrab
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoS1210RendTrab"

	' classe posicionada / busca solicitada
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' mBuscaChave becomes True only when BuscaChave's query runs to the end. mChaveExiste then
	''' tells whether that key row exists, and Salva reads both flags to choose between INSERT and
	''' UPDATE.
	''' </summary>
	Private mBuscaChave As Boolean = False
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	''' <summary>
	''' mTotalSet sets the shape of MontaSet's query. True lists every beneficiary of the generation
	''' and branch, ordered by branch and name; False narrows the query to mcpfTrab. Assigning
	''' BDConexao turns it on, so a caller that wants one CPF must set TotalSet to False after
	''' giving the connection.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' -1 means the database kind was never given through BDClasse. MontaSet, BuscaChave and
	''' VerifExistenciaRecAnterior refuse to run while it stays -1.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' This is an Object rather than a Date because sMoveDados stores "" when the column is null.
	''' It is appended after the @ marker in every key clause, and only Salva's INSERT checks it
	''' with IsDate6 first.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mIndExportacao As String = ""
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private midEvento As String = ""
	Private mindRetificacao As Short
	Private mnrRecibo As String = ""
	Private mindApuracao As Short
	Private mperApuracao As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnomeTrab As String = ""
	Private mVrDedDep As Double
	Private mNrEvento As Short
	Private mMatrHumanus As String = ""
	Private mnrReciboRetorno As String = ""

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
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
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
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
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
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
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
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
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
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property
	Public Property VrDedDep() As Double
		Get
			VrDedDep = mVrDedDep
		End Get
		Set(ByVal Value As Double)
			mVrDedDep = Value
		End Set
	End Property
	Public Property NrEvento() As Short
		Get
			NrEvento = mNrEvento
		End Get
		Set(ByVal Value As Short)
			mNrEvento = Value
		End Set
	End Property
	Public Property MatrHumanus() As String
		Get
			MatrHumanus = mMatrHumanus
		End Get
		Set(ByVal Value As String)
			mMatrHumanus = Value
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
			' Setting the connection also sets mTotalSet. That is why TotalSet must be assigned
			' after BDConexao, not before, when MontaSet should return a single beneficiary.
			mCnx = Value
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' Read it after MontaSet, LeProximo, Salva, Exclui and ExcluiVinc. BuscaChave and
	''' VerifExistenciaRecAnterior leave it untouched and report only through their Boolean result.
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

	''' <summary>
	''' Any value other than -1 unlocks the guarded data methods. Any value other than 1 also adds
	''' one extra receipt condition to VerifExistenciaRecAnterior's query.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	''' <summary>
	''' MontaSet opens mDset on the rows of one generation (date, time, company, competence, branch)
	''' and loads the first row into the fields; LeProximo walks the rest. Retorno ends as 0 with
	''' the first row loaded, or 1 when nothing matches, and the fields then keep their old values.
	''' It ends as 2 on a missing connection, an unset database kind, a failed translation or a
	''' runtime error.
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

		' The previous recordset is dropped before the query. If the query then fails, mDset is
		' Nothing, and a later LeProximo answers 1 instead of reading rows from an earlier set.
		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQLCmd = mSQLCmd & " WHERE "
		' The markers @, $[...] and % tag each value as a date, text or integer for
		' oSQL.CR_Traduz. Its output, CR_SQLGerado, is the text that actually gets executed.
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
		' With mTotalSet False, the cpfTrab filter pins a single beneficiary and no ORDER BY is
		' added. With it True, the recordset holds every CPF of the branch, sorted by name for
		' LeProximo.
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By NroFilial, nomeTrab ASC"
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

		' On the non-empty path the final status comes from sMoveDados, which sets Retorno to 0 on
		' success or 2 on failure.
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
	''' BuscaChave checks whether the full key (generation, company, competence, branch, CPF)
	''' already exists. It uses a local recordset, so mDset and the loaded fields stay untouched.
	''' True means found; False covers both absent and failed, and only mBuscaChave tells the two
	''' apart for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		' The flag is cleared up front, so a failed or aborted lookup makes Salva stop with code
		' 1024 rather than reuse an older answer.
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

		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				' The result goes into a local recordset, which TrataFim releases on every path,
				' including after an error.
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")
				' Jumping to TrataFim skips setting mBuscaChave, so Salva will refuse to run after
				' this failure.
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
		' This line is reached only when the query ran, whichever way the EOF test went; it is the
		' flag Salva requires.
		mBuscaChave = True

TrataFim:
		mRS = Nothing
		Exit Function

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		' Resume clears the error state before the shared exit releases the recordset.
		Resume TrataFim
	End Function

	' Inclui (1) ou Altera (2) um registro; BuscaChave decide qual dos dois vale
	Public Sub Salva(ByVal pModo As Short)
		' Trace: no row found and pModo 1 gives mModoReal 1 and an INSERT; a row found and pModo 2
		' gives 0 and an UPDATE. A row found with pModo 1 fails with code 15, and no row with
		' pModo 2 fails with code 45; both set Retorno 2. Any pModo other than 1 counts as an
		' update request.
		Dim mSQLCmd As String
		Dim mModoReal As Short

		On Error GoTo TrataErro

		' Without a completed BuscaChave it is unknown whether the key exists, so Salva stops with
		' code 1024 instead of guessing between INSERT and UPDATE.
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

' This label is the retry point. When the error display in TrataErro returns 4, Resume jumps back
' here, rebuilds the same command and runs it again.
MontaComando:
		If mModoReal = 1 Then
			mSQLCmd = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB("
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "NroFilial,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "nisTrab,"
			mSQLCmd = mSQLCmd & "CodPessoa,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "matricula,"
			mSQLCmd = mSQLCmd & "ESTipoCategoria,"
			mSQLCmd = mSQLCmd & "ESTipoVinculo,"
			mSQLCmd = mSQLCmd & "IndExportacao,"
			mSQLCmd = mSQLCmd & "Exportado,"
			mSQLCmd = mSQLCmd & "Evento,"
			mSQLCmd = mSQLCmd & "idEvento,"
			mSQLCmd = mSQLCmd & "indRetificacao,"
			mSQLCmd = mSQLCmd & "nrRecibo,"
			mSQLCmd = mSQLCmd & "indApuracao,"
			mSQLCmd = mSQLCmd & "perApuracao,"
			mSQLCmd = mSQLCmd & "tpAmb,"
			mSQLCmd = mSQLCmd & "procEmi,"
			mSQLCmd = mSQLCmd & "verProc,"
			mSQLCmd = mSQLCmd & "tpInscricao,"
			mSQLCmd = mSQLCmd & "nrInscricao,"
			mSQLCmd = mSQLCmd & "nomeTrab,"
			mSQLCmd = mSQLCmd & "VrDedDep,"
			mSQLCmd = mSQLCmd & "NrEvento,"
			mSQLCmd = mSQLCmd & "MatrHumanus,"
			mSQLCmd = mSQLCmd & "nrReciboRetorno)"
			mSQLCmd = mSQLCmd & " VALUES ("
			' Only the INSERT guards the date. A value that IsDate6 rejects, such as the "" that
			' sMoveDados stores for a null, is written as NULL instead of following the @ marker.
			If Not IsDate6(mDataGeracao) Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mNroFilial) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "$[" & mnisTrab & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "$[" & mchvIdentificacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mindRetificacao) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrRecibo & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mindApuracao) & ","
			mSQLCmd = mSQLCmd & "$[" & mperApuracao & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "$[" & mnomeTrab & "],"
			' VrDedDep is the only value tagged with #, the marker used here for the Double
			' column.
			mSQLCmd = mSQLCmd & "#" & CStr(mVrDedDep) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mNrEvento) & ","
			mSQLCmd = mSQLCmd & "$[" & mMatrHumanus & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrReciboRetorno & "])"
		Else
			' The UPDATE rewrites every non-key column and finds the row with the same six key
			' columns BuscaChave used. The key columns themselves cannot be changed through Salva.
			mSQLCmd = "UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
			mSQLCmd = mSQLCmd & "nisTrab =" & "$[" & mnisTrab & "],"
			mSQLCmd = mSQLCmd & "CodPessoa = " & "%" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "chvIdentificacao =" & "$[" & mchvIdentificacao & "],"
			mSQLCmd = mSQLCmd & "matricula =" & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "ESTipoCategoria = " & "%" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "ESTipoVinculo = " & "%" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "IndExportacao =" & "$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "Exportado =" & "$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "Evento =" & "$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "idEvento =" & "$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "indRetificacao = " & "%" & CStr(mindRetificacao) & ","
			mSQLCmd = mSQLCmd & "nrRecibo =" & "$[" & mnrRecibo & "],"
			mSQLCmd = mSQLCmd & "indApuracao = " & "%" & CStr(mindApuracao) & ","
			mSQLCmd = mSQLCmd & "perApuracao =" & "$[" & mperApuracao & "],"
			mSQLCmd = mSQLCmd & "tpAmb = " & "%" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "procEmi = " & "%" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "verProc =" & "$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "tpInscricao = " & "%" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "nrInscricao =" & "$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "nomeTrab =" & "$[" & mnomeTrab & "],"
			mSQLCmd = mSQLCmd & "VrDedDep = " & "#" & CStr(mVrDedDep) & ","
			mSQLCmd = mSQLCmd & "NrEvento = " & "%" & CStr(mNrEvento) & ","
			mSQLCmd = mSQLCmd & "MatrHumanus =" & "$[" & mMatrHumanus & "],"
			mSQLCmd = mSQLCmd & "nrReciboRetorno =" & "$[" & mnrReciboRetorno & "]"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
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

		' Reached only when the command was executed. Translation failures exit earlier with 2,
		' and runtime errors go through TrataErro.
		mRetorno = 0

TrataFim:
		Exit Sub

TrataErro:
		' The return value of CR_ExibeErros decides the outcome: 4 retries from MontaComando, and
		' any other value gives up with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub

	''' <summary>
	''' sMoveDados copies the current mDset row into the fields, turning each null into "" for text
	''' or 0 for numbers, so no field keeps a value from an earlier row. It sets Retorno 0 at the
	''' end, or 2 if a column is missing or won't convert. After a failure, the fields read before
	''' it hold the new row and the rest keep their old values.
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
			' Under Option Strict Off the column value converts implicitly. A value outside
			' Short's range raises an error that TrataErro turns into Retorno 2.
			mNroFilial = mDset.Fields("NroFilial").Value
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
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		If IsDBNull(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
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
		If IsDBNull(mDset.Fields("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		If IsDBNull(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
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
		If IsDBNull(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		If IsDBNull(mDset.Fields("VrDedDep").Value) Then
			mVrDedDep = 0
		Else
			' VrDedDep is the only column passed through oLib.CR_fFormataValor before it is
			' stored.
			mVrDedDep = oLib.CR_fFormataValor(mDset.Fields("VrDedDep").Value)
		End If
		If IsDBNull(mDset.Fields("NrEvento").Value) Then
			mNrEvento = 0
		Else
			mNrEvento = mDset.Fields("NrEvento").Value
		End If
		If IsDBNull(mDset.Fields("MatrHumanus").Value) Then
			mMatrHumanus = ""
		Else
			mMatrHumanus = mDset.Fields("MatrHumanus").Value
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

	' Recibo do ultimo envio aceito do trabalhador na competencia, para a retificacao
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnterior", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnterior", 1)
			Exit Function
		End If

		' The output is cleared only after the connection checks. An early exit leaves the
		' caller's variable as it was, and the function result stays at its default, False.
		pnrReciboRetorno = ""
		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSQLCmd = mSQLCmd & " AND (Exportado = $[S] OR Exportado = $[E])"
		mSQLCmd = mSQLCmd & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		mSQLCmd = mSQLCmd & " AND nrReciboRetorno Is not Null"
		' This extra condition excludes rows whose receipt is the literal text @@. It applies only
		' when the database kind is not 1.
		If mTipoBanco <> 1 Then
			mSQLCmd = mSQLCmd & " AND nrReciboRetorno <> $[@@] "
		End If
		' When two rows share the same date and time, the receipt text in descending order decides
		' which comes first.
		mSQLCmd = mSQLCmd & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnterior")
				GoTo TrataFim
			End If
		End With

		If Not mRS.EOF Then
			If mRS.Fields("Exportado").Value = "S" Then
				' Concatenating with "" turns a null value into an empty string, although the
				' query already excludes null receipts.
				pnrReciboRetorno = "" & mRS.Fields("nrReciboRetorno").Value
				VerifExistenciaRecAnterior = True
			End If
		End If

TrataFim:
		mRS = Nothing
		Exit Function

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnterior")
		VerifExistenciaRecAnterior = False
		Resume TrataFim
	End Function

	' Exclui as geracoes anteriores nao exportadas do trabalhador na competencia, com os filhos
	Public Sub ExcluiVinc()
		Dim mSQLCmd As String
		Dim mDSetSon As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		' A row counts as unexported when Exportado is null or is anything other than S and E. The
		' explicit Is Null test is needed because a <> comparison with null matches nothing in
		' SQL.
		mSQLCmd = mSQLCmd & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		mSQLCmd = mSQLCmd & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDSetSon = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
				mRetorno = 2
				Exit Sub
			End If
		End With

		' Each matched row drives five deletes keyed by its own generation, company, competence
		' and CPF, without the branch. The header and child rows for that CPF therefore go for
		' every branch of that generation.
		Do While Not mDSetSon.EOF
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			' The child tables are cleared with the same key after the header. No transaction is
			' opened here, so a failure mid-loop returns 2 and the earlier deletes stay done.
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mDSetSon.MoveNext()
		Loop

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc")
		mRetorno = 2
	End Sub

	' Exclui os registros nao exportados da geracao (NroFilial 0) ou de um trabalhador, com os filhos
	Public Sub Exclui()
		Dim mSQLCmd As String
		Dim mDSetSon As ADODB.Recordset = Nothing

		On Error GoTo TrataErro

		mSQLCmd = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
		mSQLCmd = mSQLCmd & " WHERE "
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' In the zero case cpfTrab is not used either, so every unexported beneficiary of the
		' generation is removed.
		If mNroFilial <> 0 Then
			mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mcpfTrab & "]"
		End If
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDSetSon = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
				mRetorno = 2
				Exit Sub
			End If
		End With

		' For each matched row, the header is deleted first, then the PAG, PAGI, PAGP and PAGR
		' child tables, each with that row's key values. A translation failure stops at that table
		' with Retorno 2, and the earlier deletes stay done.
		Do While Not mDSetSon.EOF
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGI"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mSQLCmd = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGR"
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mDSetSon.Fields("Competencia").Value)
			mSQLCmd = mSQLCmd & " AND cpfTrab =$[" & mDSetSon.Fields("cpfTrab").Value & "]"
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
					mRetorno = 2
					Exit Sub
				End If
			End With
			mDSetSon.MoveNext()
		Loop

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
		mRetorno = 2
	End Sub

	''' <summary>
	''' LeProximo advances the cursor MontaSet opened and loads the next row; callers keep looping
	''' while Retorno is 0. On Error Resume Next hides any error in MoveNext itself, so Retorno
	''' reflects only the EOF test and what sMoveDados sets.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		' With no recordset, as after a MontaSet that failed in its query, the walk ends at once
		' with Retorno 1.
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
	''' Dispose only drops the references to the recordset and the connection and closes neither.
	''' The connection stays with whoever supplied it through BDConexao.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
