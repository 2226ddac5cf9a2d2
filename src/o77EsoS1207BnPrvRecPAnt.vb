' Maps rows of table ESO_S1207_BEN_PREV_REC_PA onto properties and reads, inserts, updates and
' deletes them through an ADO connection. Each statement is written with typed markers and passed
' to CR_Traduz, and only the SQL text it generates is executed: @ goes before dates, $[...] wraps
' text, % goes before integer columns and # before the Double. The caller sets BDConexao and
' BDClasse first. MontaSet opens a result set and loads its first row into the fields, and
' LeProximo walks the rest. BuscaChave must run before Salva, which chooses INSERT or UPDATE from
' its result, and failures go to oErr.CR_ExibeErros and to Retorno rather than being raised.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Seven columns identify one row: DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab,
''' ideChavePeriodo and CodPessoa. Every single-row statement here filters on all seven.
''' </summary>
Friend Class o77EsoS1207BnPrvRecPAnt
	Implements System.IDisposable
	' PROPERTY LOCAL VARIABLES (Needed for Get and Let Property Procedures)

	' Constante com o nome da classe,
	' para uso nas mensagens de erro
	Const ctObj As String = "o77EsoS1207BnPrvRecPAnt"

	''' <summary>
	''' Result of the last BuscaChave query: True when a row with the current key was found. Salva
	''' uses it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without failure. Salva refuses to write while it is
	''' False.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result set opened by MontaSet and walked by LeProximo. BuscaChave uses its own local
	''' recordset, so this cursor stays where it is.
	''' </summary>
	Private mDset As ADODB.Recordset
	Private mRetorno As Short 	'0=OK; 1=EOF/BOF; 2=Erro
	''' <summary>
	''' When True, MontaSet returns every row for the first five key columns, in order. When False,
	''' it filters on the full seven-column key.
	''' </summary>
	Private mTotalSet As Boolean

	Private mOrdemSet As Short
	''' <summary>
	''' Holds -1 from the constructor until BDClasse is set. MontaSet and BuscaChave refuse to query
	''' while it is -1.
	''' </summary>
	Private mTipoBanco As Short
	''' <summary>
	''' Declared as Object so it can hold either a value read from the database or an empty string
	''' standing for NULL. The other Object date fields work the same way.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mideRecPgto As String
	Private mvrRec As Double
	Private mideChavePeriodo As String
	Private mCodPessoa As Integer
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mdtPgto As Object
	Private mMatrESocial As String
	Private mdtAcConv As Object
	Private mtpAcConv As String
	Private mcompAcConv As String
	Private mDtEfAcConv As Object
	Private mdsc As String
	Private mtpBenef As String
	Private mnrBenef As String

	Public Property tpBenef() As String
		Get
			tpBenef = mtpBenef
		End Get
		Set(ByVal Value As String)
			mtpBenef = Value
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

	Public Property dsc() As String
		Get
			dsc = mdsc
		End Get
		Set(ByVal Value As String)
			mdsc = Value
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

	Public Property MatrESocial() As String
		Get
			MatrESocial = mMatrESocial
		End Get
		Set(ByVal Value As String)
			mMatrESocial = Value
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

	''' <summary>
	''' Besides storing the connection, this setter turns mTotalSet on. A caller who wants a
	''' single-row MontaSet must therefore set TotalSet to False after this property, not before.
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
	''' Replaces the current result set with a new query and loads its first row into the fields.
	''' Retorno ends as 0 when a row was loaded, 1 when nothing matched (the fields then keep their
	''' old values) and 2 on any failure.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro

		Dim vSQL As String = ""
		Dim oCRSql As CRSql80.CRSql

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", eDebugLevel.edlDebugVerbose)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", eDebugLevel.edlDebugVerbose)
			mRetorno = 2
			Exit Sub
		End If

		'desaloca recordset
		If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
		mDset = Nothing
		mDset = New ADODB.Recordset

		vSQL = "SELECT * FROM ESO_S1207_BEN_PREV_REC_PA"

		vSQL = vSQL & " WHERE "
		' The date goes in after the @ marker; an Object holding an empty string leaves the marker
		' with no value.
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" + mHoraGeracao + "]"
		vSQL = vSQL & " AND CodEmpresa =$[" + mCodEmpresa + "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia
		vSQL = vSQL & " AND cpfTrab =$[" + mcpfTrab + "]"

		' Example: with TotalSet False the WHERE clause carries all seven key conditions. With
		' TotalSet True it stops after cpfTrab, and the rows come ordered by ideChavePeriodo,
		' ideRecPgto and CodPessoa so LeProximo can walk them.
		If mTotalSet = False Then
			vSQL = vSQL & " AND ideChavePeriodo =$[" + mideChavePeriodo + "]"
			vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
		Else
			vSQL = vSQL & " ORDER BY ideChavePeriodo, ideRecPgto, CodPessoa ASC"
		End If

		' oSQL supplies the translator instance that every statement in this class goes through.
		oCRSql = oSQL

		' CR_Traduz turns the marker syntax into the text found in CR_SQLGerado, and only that
		' generated text is executed. On a translation failure, the message shows the translator's
		' error followed on a new line by the generated text.
		If oCRSql.CR_Traduz(vSQL, False) = True Then
			mDset = mCnx.Execute(oCRSql.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oCRSql.CR_MsgErro & Chr(13) & Chr(10) & oCRSql.CR_SQLGerado, 16, "Método: MontaSet", eDebugLevel.edlDebugNever)
			mRetorno = 2
			Exit Sub
		End If

		oCRSql = Nothing

		' An empty result leaves the fields untouched. Otherwise sMoveDados copies the first row
		' and sets Retorno itself.
		If mDset.EOF = True Then
			mRetorno = 1
		Else
			sMoveDados()
		End If

		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", eDebugLevel.edlDebugNever)
		mRetorno = 2
		Exit Sub

	End Sub

	''' <summary>
	''' Checks whether a row with the full seven-column key exists and returns True only if one
	''' does; the key properties must already be set. It records the answer in mChaveExiste and sets
	''' mBuscaChave only when the query actually ran. It never changes Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro

		Dim vSQL As String = ""
		' A local recordset, so checking a key never moves the cursor that MontaSet opened.
		Dim mDaset As ADODB.Recordset
		Dim oCRSql As CRSql80.CRSql

		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", eDebugLevel.edlDebugVerbose)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", eDebugLevel.edlDebugVerbose)
			Exit Function
		End If

		vSQL = "SELECT * FROM ESO_S1207_BEN_PREV_REC_PA"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" + mHoraGeracao + "]"
		vSQL = vSQL & " AND CodEmpresa =$[" + mCodEmpresa + "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia
		vSQL = vSQL & " AND cpfTrab =$[" + mcpfTrab + "]"
		vSQL = vSQL & " AND ideChavePeriodo =$[" + mideChavePeriodo + "]"
		vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa

		oCRSql = oSQL
		If oCRSql.CR_Traduz(vSQL, False) = True Then
			mDaset = mCnx.Execute(oCRSql.CR_SQLGerado, , 0)
		Else
			Call oErr.CR_ExibeErros(1019, oCRSql.CR_MsgErro & Chr(13) & Chr(10) & oCRSql.CR_SQLGerado, 16, "Método: BuscaChave", eDebugLevel.edlDebugNever)
			' Leaves mBuscaChave False, which keeps Salva blocked until a later BuscaChave
			' succeeds.
			GoTo SaiBusca
		End If

		oCRSql = Nothing

		If mDaset.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		mBuscaChave = True

' The normal path, the translation failure and the error handler all end here, so the local
' recordset is closed in each case.
SaiBusca:
		If Not mDaset Is Nothing AndAlso mDaset.State = ADODB.ObjectStateEnum.adStateOpen Then mDaset.Close()
		mDaset = Nothing
		Exit Function
TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", eDebugLevel.edlDebugNever)
		mBuscaChave = False
		BuscaChave = False
		Resume SaiBusca
	End Function

	''' <summary>
	''' Writes the current field values as one row. pModo 1 asks for an INSERT and is allowed only
	''' when BuscaChave found no row; any other pModo asks for an UPDATE and needs an existing row.
	''' Example: pModo 1 with mChaveExiste True reports an error and sets Retorno to 2 without
	''' touching the table.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)

		On Error GoTo TrataErro

		Dim vTipo As Short 	'1=Insert, 0=Update
		Dim vSQL As String = ""
		Dim oCRSql As CRSql80.CRSql

		' Nothing here resets the BuscaChave flags. If key properties change after BuscaChave,
		' call it again, or these flags still describe the old key.
		If mBuscaChave = False Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", eDebugLevel.edlDebugVerbose)
			mRetorno = 2
			Exit Sub
		End If

		If mChaveExiste = False Then
			If pModo <> 1 Then
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", eDebugLevel.edlDebugNever)
				mRetorno = 2
				Exit Sub
			End If
			vTipo = 1
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", eDebugLevel.edlDebugNever)
				mRetorno = 2
				Exit Sub
			End If
			vTipo = 0
		End If

' The error handler jumps back here when CR_ExibeErros returns 4, so the statement is built and
' executed again.
MontaSQL:
		If vTipo = 1 Then

			vSQL = "INSERT INTO ESO_S1207_BEN_PREV_REC_PA("
			vSQL = vSQL & "DataGeracao,"
			vSQL = vSQL & "HoraGeracao,"
			vSQL = vSQL & "CodEmpresa,"
			vSQL = vSQL & "Competencia,"
			vSQL = vSQL & "cpfTrab,"
			vSQL = vSQL & "dtAcConv,"
			vSQL = vSQL & "tpAcConv,"
			vSQL = vSQL & "compAcConv,"
			vSQL = vSQL & "DtEfAcConv,"
			vSQL = vSQL & "dsc,"
			vSQL = vSQL & "ideRecPgto,"
			vSQL = vSQL & "vrRec,"
			vSQL = vSQL & "ideChavePeriodo,"
			vSQL = vSQL & "CodPessoa,"
			vSQL = vSQL & "matricula,"
			vSQL = vSQL & "ESTipoCategoria,"
			vSQL = vSQL & "ESTipoVinculo,"
			vSQL = vSQL & "tpBenef,"
			vSQL = vSQL & "nrBenef,"
			vSQL = vSQL & "dtPgto,matrESocial)"
			vSQL = vSQL & " VALUES ("

			' A blank date is written as NULL. Because sMoveDados turns NULL dates into empty
			' strings, those values map back to NULL here.
			If Trim(mDataGeracao) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mDataGeracao & ","
			End If

			vSQL = vSQL & "$[" + mHoraGeracao + "],"
			vSQL = vSQL & "$[" + mCodEmpresa + "],"
			vSQL = vSQL & "%" & mCompetencia & ","
			vSQL = vSQL & "$[" + mcpfTrab + "],"

			If Trim(mdtAcConv) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mdtAcConv & ","
			End If

			vSQL = vSQL & "$[" + mtpAcConv + "],"
			vSQL = vSQL & "$[" + mcompAcConv + "],"

			If Trim(mDtEfAcConv) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mDtEfAcConv & ","
			End If

			vSQL = vSQL & "$[" + mdsc + "],"
			vSQL = vSQL & "$[" + mideRecPgto + "],"
			vSQL = vSQL & "#" & mvrRec & ","
			vSQL = vSQL & "$[" + mideChavePeriodo + "],"
			vSQL = vSQL & "%" & mCodPessoa & ","
			vSQL = vSQL & "$[" + mmatricula + "],"
			vSQL = vSQL & "%" & mESTipoCategoria & ","
			vSQL = vSQL & "%" & mESTipoVinculo & ","
			vSQL = vSQL & "$[" + mtpBenef + "],"
			vSQL = vSQL & "$[" + mnrBenef + "],"

			If Trim(mdtPgto) = "" Then
				vSQL = vSQL & "NULL,"
			Else
				vSQL = vSQL & "@" & mdtPgto & ","
			End If

			vSQL = vSQL & "$[" + mMatrESocial + "])"

		Else

			' The UPDATE rewrites every non-key column and filters on the seven key columns, so
			' Salva cannot change a key. Changing a key property only points the statement at a
			' different row.
			vSQL = "UPDATE ESO_S1207_BEN_PREV_REC_PA SET "

			' dtAcConv and DtEfAcConv are tested with IsDate6 on this path. dtPgto below uses the
			' same blank test as the INSERT path.
			If IsDate6(mdtAcConv) = False Then
				vSQL = vSQL & "dtAcConv = NULL,"
			Else
				vSQL = vSQL & "dtAcConv = @" & mdtAcConv & ","
			End If

			vSQL = vSQL & "tpAcConv =$[" + mtpAcConv + "],"
			vSQL = vSQL & "compAcConv =$[" + mcompAcConv + "],"

			If IsDate6(mDtEfAcConv) = False Then
				vSQL = vSQL & "DtEfAcConv = NULL,"
			Else
				vSQL = vSQL & "DtEfAcConv = @" & mDtEfAcConv & ","
			End If

			vSQL = vSQL & "dsc =$[" + mdsc + "],"
			vSQL = vSQL & "ideRecPgto =$[" + mideRecPgto + "],"
			vSQL = vSQL & "vrRec = #" & mvrRec & ","
			vSQL = vSQL & "matricula =$[" + mmatricula + "],"
			vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
			vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
			vSQL = vSQL & "tpBenef =$[" + mtpBenef + "],"
			vSQL = vSQL & "nrBenef =$[" + mnrBenef + "],"

			If Trim(mdtPgto) = "" Then
				vSQL = vSQL & "dtPgto = NULL,"
			Else
				vSQL = vSQL & "dtPgto = @" & mdtPgto & ","
			End If

			vSQL = vSQL & "matrESocial =$[" + mMatrESocial + "]"
			vSQL = vSQL & " WHERE "
			vSQL = vSQL & " DataGeracao = @" & mDataGeracao
			vSQL = vSQL & " AND HoraGeracao =$[" + mHoraGeracao + "]"
			vSQL = vSQL & " AND CodEmpresa =$[" + mCodEmpresa + "]"
			vSQL = vSQL & " AND Competencia = %" & mCompetencia
			vSQL = vSQL & " AND cpfTrab =$[" + mcpfTrab + "]"
			vSQL = vSQL & " AND ideChavePeriodo =$[" + mideChavePeriodo + "]"
			vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa

		End If

		oCRSql = oSQL

		If oCRSql.CR_Traduz(vSQL, False) = True Then
			mCnx.Execute(oCRSql.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, oCRSql.CR_MsgErro & Chr(13) & Chr(10) & oCRSql.CR_SQLGerado, 16, "Método: Salva", eDebugLevel.edlDebugNever)
			mRetorno = 2
			Exit Sub
		End If

		oCRSql = Nothing

		' Reached only after the statement has executed; Retorno 0 means it ran, not that a
		' particular number of rows changed.
		mRetorno = 0

SaiSalva:

		Exit Sub
TrataErro:
		' The value CR_ExibeErros returns picks the recovery: 4 retries from MontaSQL, and any
		' other value ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", eDebugLevel.edlDebugNever) = 4 Then
			Resume MontaSQL
		Else
			mRetorno = 2
			Resume SaiSalva
		End If
	End Sub

	''' <summary>
	''' Copies the current row of mDset into the fields. NULL text and date columns become an empty
	''' string and NULL numeric columns become 0. Retorno is 1 when there is no current row and 0
	''' after a full copy. It is 2 if a read fails partway, with the fields before the failure
	''' already overwritten.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo TrataErro

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If

		If IsDBNull(mDset.Fields("DataGeracao").Value) = True Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If

		If IsDBNull(mDset.Fields("HoraGeracao").Value) = True Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If

		If IsDBNull(mDset.Fields("CodEmpresa").Value) = True Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If

		If IsDBNull(mDset.Fields("Competencia").Value) = True Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If

		If IsDBNull(mDset.Fields("cpfTrab").Value) = True Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If

		If IsDBNull(mDset.Fields("dtAcConv").Value) = True Then
			mdtAcConv = ""
		Else
			mdtAcConv = mDset.Fields("dtAcConv").Value
		End If

		If IsDBNull(mDset.Fields("tpAcConv").Value) = True Then
			mtpAcConv = ""
		Else
			mtpAcConv = mDset.Fields("tpAcConv").Value
		End If

		If IsDBNull(mDset.Fields("compAcConv").Value) = True Then
			mcompAcConv = ""
		Else
			mcompAcConv = mDset.Fields("compAcConv").Value
		End If

		If IsDBNull(mDset.Fields("DtEfAcConv").Value) = True Then
			mDtEfAcConv = ""
		Else
			mDtEfAcConv = mDset.Fields("DtEfAcConv").Value
		End If

		If IsDBNull(mDset.Fields("dsc").Value) = True Then
			mdsc = ""
		Else
			mdsc = mDset.Fields("dsc").Value
		End If

		If IsDBNull(mDset.Fields("ideRecPgto").Value) = True Then
			mideRecPgto = ""
		Else
			mideRecPgto = mDset.Fields("ideRecPgto").Value
		End If

		If IsDBNull(mDset.Fields("ideChavePeriodo").Value) = True Then
			mideChavePeriodo = ""
		Else
			mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
		End If

		If IsDBNull(mDset.Fields("CodPessoa").Value) = True Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		If IsDBNull(mDset.Fields("matricula").Value) = True Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If

		If IsDBNull(mDset.Fields("ESTipoCategoria").Value) = True Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If

		If IsDBNull(mDset.Fields("ESTipoVinculo").Value) = True Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If

		If IsDBNull(mDset.Fields("tpBenef").Value) = True Then
			mtpBenef = ""
		Else
			mtpBenef = mDset.Fields("tpBenef").Value
		End If

		If IsDBNull(mDset.Fields("nrBenef").Value) = True Then
			mnrBenef = ""
		Else
			mnrBenef = mDset.Fields("nrBenef").Value
		End If

		If IsDBNull(mDset.Fields("dtPgto").Value) = True Then
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
		End If

		If IsDBNull(mDset.Fields("MatrESocial").Value) = True Then
			mMatrESocial = ""
		Else
			mMatrESocial = mDset.Fields("MatrESocial").Value
		End If

		mRetorno = 0

		Exit Sub
TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", eDebugLevel.edlDebugNever)
		mRetorno = 2
	End Sub

	Public Property nrBenef() As String
		Get
			nrBenef = mnrBenef
		End Get
		Set(ByVal Value As String)
			mnrBenef = Value
		End Set
	End Property

	''' <summary>
	''' Deletes the rows matching all seven key columns as currently set, without consulting
	''' BuscaChave. Retorno is 0 once the statement has run, whether or not a row matched.
	''' </summary>
	Public Sub Exclui()

		On Error GoTo TrataErro

		Dim vSQL As String = ""
		Dim oCRSql As CRSql80.CRSql

		vSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_PA"
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " DataGeracao = @" & mDataGeracao
		vSQL = vSQL & " AND HoraGeracao =$[" + mHoraGeracao + "]"
		vSQL = vSQL & " AND CodEmpresa =$[" + mCodEmpresa + "]"
		vSQL = vSQL & " AND Competencia = %" & mCompetencia
		vSQL = vSQL & " AND cpfTrab =$[" + mcpfTrab + "]"
		vSQL = vSQL & " AND ideChavePeriodo =$[" + mideChavePeriodo + "]"
		vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa

		oCRSql = oSQL

		If oCRSql.CR_Traduz(vSQL, False) = True Then
			mCnx.Execute(oCRSql.CR_SQLGerado)
		Else
			Call oErr.CR_ExibeErros(1019, oCRSql.CR_MsgErro & Chr(13) & Chr(10) & oCRSql.CR_SQLGerado, 16, "Método: Exclui", eDebugLevel.edlDebugNever)
			mRetorno = 2
			Exit Sub
		End If

		oCRSql = Nothing

		mRetorno = 0

		Exit Sub
TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", eDebugLevel.edlDebugNever)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Moves the MontaSet result set forward one row and loads that row into the fields. Retorno
	''' becomes 1 at the end or when no set has been opened.
	''' </summary>
	Public Sub LeProximo()

		' Any error inside is passed over, so the method never reaches a handler and never sets
		' Retorno to 2 itself.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
		Else
			mDset.MoveNext()
			If mDset.EOF = True Then
				mRetorno = 1
			Else
				sMoveDados()
			End If
		End If

	End Sub

	Private Sub Class_Initialize_VB6()

	End Sub

	''' <summary>
	''' Drops the references to the result set and the connection. The connection came from the
	''' caller through BDConexao.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		mDset = Nothing
		mCnx = Nothing
	End Sub


#Region "IDisposable Support "
	''' <summary>
	''' Sets mTipoBanco to -1 so queries are refused until BDClasse is given, and starts the text
	''' fields as empty strings.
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
		mcpfTrab = ""
		mideRecPgto = ""
		mideChavePeriodo = ""
		mmatricula = ""
		mMatrESocial = ""
		mtpAcConv = ""
		mcompAcConv = ""
		mdsc = ""
		mtpBenef = ""
		mnrBenef = ""

		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs the same cleanup as Class_Terminate_VB6, then suppresses finalization for this
	''' instance.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Call Class_Terminate_VB6()
	End Sub
#End Region
End Class
