' Reads and writes rows of CAD_BENEF_PREVIDENCIA, keyed by person code plus benefit sequence
' number, over an ADO connection the caller hands in. A caller fills the fields through properties
' and sets BDConexao and BDClasse. To save, it calls BuscaChave and then Salva; to read, it calls
' MontaSet and then LeProximo in a loop over a recordset joined with MATRICULA_EXTERNA. Each
' statement is built as marked-up text and runs only if oSQL.CR_Traduz accepts it, and failures
' are reported through oErr.CR_ExibeErros. Most methods leave their outcome in Retorno: 0 for
' success, 1 for no row, 2 for failure.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

Friend Class o77CadBenefPrevid
	Implements System.IDisposable
	
	'//
	'// *** Processo de altera??o dos dados da tabela ***
	'//
	'// 10/01/2018 - Utilizando a nova conven??o de nomenclatura para campos de banco de dados
	'//              Utilizando Case na montagem do SQL
	'// 09/05/2018 - (esta altera??o foi implementada na migra??o para o framework 2.92)
	'//              Usando o ID da Empresa (CodEmpresa) em SQLs que consulta Cad_Pessoa (Lotacao, Mat_EXT e Benef_Previd)
	'//
	
	Private Const ctObj As String = "o77CadBenefPrevid"
	
	''' <summary>
	''' Set by BuscaChave to whether the current key already has a row; Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave query has actually run, and it stays True until the next
	''' BuscaChave call; Salva refuses to run while it is False.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result of MontaSet; LeProximo advances it and sMoveDados copies its current row into the
	''' fields below.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result code read through Retorno: 0 means done, 1 means no (more) rows, 2 means an error was
	''' reported.
	''' </summary>
	Private mRetorno As Short
	
	''' <summary>
	''' False makes MontaSet fetch the single row for the current key; True makes it list rows using
	''' the branch, date and ordering filters.
	''' </summary>
	Private mTotalSet As Boolean
	''' <summary>
	''' 1 orders the listing by name, any other value by external registration number.
	''' </summary>
	Private mOrdemSet As Short
	
	''' <summary>
	''' -1, set by the constructor, means the database type was never supplied; ProximoRegistro,
	''' MontaSet and BuscaChave stop when they see it.
	''' </summary>
	Private mTipoBanco As Short
	
	Private mcbpCodPessoa As Integer
	Private mcbpNroSeqlBenef As Short
	Private mcbpMatrESocial As String
	Private mcbpCnpjOrigem As String
	Private mcbpNroBenef As String
	Private mcbpTipoBenef As String
	''' <summary>
	''' The date fields are Objects because they hold either a date read from the recordset or ""
	''' when the column was NULL; Salva turns these back into NULL or a date literal.
	''' </summary>
	Private mcbpDataInicio As Object
	Private mcbpVlrBenef As Double
	Private mcbpTpPlanRP As Short
	Private mcbpDescrSitOrigem As String
	Private mcbpIndDecJud As Short
	Private mcbpIndHomologTC As Short
	Private mcbpDtHomologTC As Object
	Private mcbpNrAtoLegal As String
	Private mcbpTpPenMorte As Short
	Private mcbpPenMorteCpfInst As String
	Private mcbpPenMorteDtObito As Object
	Private mcbpPenMorteAposentado As Short
	Private mcbpIndSuspensao As Short
	Private mcbpMtvSuspensao As Short
	Private mcbpDescrSuspensao As String
	Private mcbpDataAlteracao As Object
	Private mcbpDataFim As Object
	Private mcbpMotivoFim As String
	''' <summary>
	''' Used unconditionally in MontaSet's join filter, so it has to be set for both the single-row
	''' and the listing query.
	''' </summary>
	Private mCodEmpresa As String
	''' <summary>
	''' Zero, the default, means no branch filter in the listing.
	''' </summary>
	Private mNroFilial As Short
	
	''' <summary>
	''' Lower and upper bounds of an inclusive BETWEEN in the listing; an empty start value skips
	''' the date filter entirely.
	''' </summary>
	Private mDataSelInicio As Object
	Private mDataSelFinal As Object
	Private mNroMatrExterno As Integer
	Private mNomeExtenso As String
	''' <summary>
	''' Picks the column the date range applies to: 1 for cbpDataInicio, 2 for cbpDataAlteracao,
	''' anything else for cbpDataFim.
	''' </summary>
	Private mTipoEnquadramento As Short
	Public WriteOnly Property DataSelInicio() As Object
		Set(ByVal Value As Object)
			mDataSelInicio = Value
		End Set
	End Property
	Public WriteOnly Property DataSelFinal() As Object
		Set(ByVal Value As Object)
			mDataSelFinal = Value
		End Set
	End Property
	Public WriteOnly Property CodEmpresa() As String
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public WriteOnly Property TipoEnquadramento() As Short
		Set(ByVal Value As Short)
			mTipoEnquadramento = Value
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mcbpCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mcbpCodPessoa = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns the next free benefit sequence number for the current CodPessoa as
	''' MAX(cbpNroSeqlBenef) + 1, or 1 when the person has no rows; for example, existing sequences
	''' 1, 2 and 5 give 6. Any early exit returns the Integer default 0, so callers can treat 0 as
	''' failure.
	''' </summary>
	Public Function ProximoRegistro() As Integer
		On Error GoTo trata_erro
		
		'//
		'// Busca o pr?ximo registro na tabela.
		'//
		
		Dim lSQL As String
		
		lSQL = ""
		
		If mTipoBanco = -1 Then
			MsgBox6("o77CadBenefPrevid:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ProximoRegistro")
			Exit Function
		End If
		
		lSQL = "SELECT Max(cbpNroSeqlBenef) as M FROM CAD_BENEF_PREVIDENCIA"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " cbpCodPessoa =%" & mcbpCodPessoa
		
		Dim rs As ADODB.Recordset
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				rs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ProximoRegistro", 0)
				GoTo Sai
			End If
		End With
		
		' MAX without GROUP BY yields one row holding NULL when nothing matches, so for a new
		' person the IsDBNull branch is the one that produces 1.
		If rs.EOF Then
			ProximoRegistro = 1
		Else
			' The alias is written "M" in the query and read as "m" here; ADO field lookup by name
			' ignores case.
			If IsDBNull(rs.Fields("m").Value) Then
				ProximoRegistro = 1
			Else
				ProximoRegistro = rs.Fields("m").Value + 1
			End If
		End If
		
Sai: 
		' This is reached on the error path too, so the recordset is always closed and released.
		If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		rs = Nothing
		
		Exit Function
		
trata_erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ProximoRegistro", 0)
		Resume Sai
	End Function
	
	''' <summary>
	''' Second half of the key; with CodPessoa it selects the row in BuscaChave, Salva's UPDATE,
	''' Exclui and single-row MontaSet.
	''' </summary>
	Public Property NroSeqlBenef() As Short
		Get
			NroSeqlBenef = mcbpNroSeqlBenef
		End Get
		Set(ByVal Value As Short)
			mcbpNroSeqlBenef = Value
		End Set
	End Property
	
	Public Property MatrESocial() As String
		Get
			MatrESocial = mcbpMatrESocial
		End Get
		Set(ByVal Value As String)
			mcbpMatrESocial = Value
		End Set
	End Property
	
	Public Property CnpjOrigem() As String
		Get
			CnpjOrigem = mcbpCnpjOrigem
		End Get
		Set(ByVal Value As String)
			mcbpCnpjOrigem = Value
		End Set
	End Property
	
	''' <summary>
	''' Filled only by sMoveDados from the joined MATRICULA_EXTERNA row; the Integer field is
	''' converted to String on return under Option Strict Off.
	''' </summary>
	Public ReadOnly Property NroMatrExterno() As String
		Get
			NroMatrExterno = mNroMatrExterno
		End Get
	End Property
	
	Public ReadOnly Property NomeExtenso() As String
		Get
			NomeExtenso = mNomeExtenso
		End Get
	End Property
	
	Public Property NroBenef() As String
		Get
			NroBenef = mcbpNroBenef
		End Get
		Set(ByVal Value As String)
			mcbpNroBenef = Value
		End Set
	End Property
	
	Public Property TipoBenef() As String
		Get
			TipoBenef = mcbpTipoBenef
		End Get
		Set(ByVal Value As String)
			mcbpTipoBenef = Value
		End Set
	End Property
	
	Public Property DataInicio() As Object
		Get
			DataInicio = mcbpDataInicio
		End Get
		Set(ByVal Value As Object)
			mcbpDataInicio = Value
		End Set
	End Property
	
	Public Property VlrBenef() As Double
		Get
			VlrBenef = mcbpVlrBenef
		End Get
		Set(ByVal Value As Double)
			mcbpVlrBenef = Value
		End Set
	End Property
	
	Public Property TpPlanRP() As Short
		Get
			TpPlanRP = mcbpTpPlanRP
		End Get
		Set(ByVal Value As Short)
			mcbpTpPlanRP = Value
		End Set
	End Property
	
	Public Property DescrSitOrigem() As String
		Get
			DescrSitOrigem = mcbpDescrSitOrigem
		End Get
		Set(ByVal Value As String)
			mcbpDescrSitOrigem = Value
		End Set
	End Property
	
	Public Property IndDecJud() As Short
		Get
			IndDecJud = mcbpIndDecJud
		End Get
		Set(ByVal Value As Short)
			mcbpIndDecJud = Value
		End Set
	End Property
	
	Public Property IndHomologTC() As Short
		Get
			IndHomologTC = mcbpIndHomologTC
		End Get
		Set(ByVal Value As Short)
			mcbpIndHomologTC = Value
		End Set
	End Property
	
	Public Property DtHomologTC() As Object
		Get
			DtHomologTC = mcbpDtHomologTC
		End Get
		Set(ByVal Value As Object)
			mcbpDtHomologTC = Value
		End Set
	End Property
	
	Public Property NrAtoLegal() As String
		Get
			NrAtoLegal = mcbpNrAtoLegal
		End Get
		Set(ByVal Value As String)
			mcbpNrAtoLegal = Value
		End Set
	End Property
	
	Public Property TpPenMorte() As Short
		Get
			TpPenMorte = mcbpTpPenMorte
		End Get
		Set(ByVal Value As Short)
			mcbpTpPenMorte = Value
		End Set
	End Property
	
	Public Property PenMorteCpfInst() As String
		Get
			PenMorteCpfInst = mcbpPenMorteCpfInst
		End Get
		Set(ByVal Value As String)
			mcbpPenMorteCpfInst = Value
		End Set
	End Property
	
	Public Property PenMorteDtObito() As Object
		Get
			PenMorteDtObito = mcbpPenMorteDtObito
		End Get
		Set(ByVal Value As Object)
			mcbpPenMorteDtObito = Value
		End Set
	End Property
	
	Public Property PenMorteAposentado() As Short
		Get
			PenMorteAposentado = mcbpPenMorteAposentado
		End Get
		Set(ByVal Value As Short)
			mcbpPenMorteAposentado = Value
		End Set
	End Property
	
	Public Property IndSuspensao() As Short
		Get
			IndSuspensao = mcbpIndSuspensao
		End Get
		Set(ByVal Value As Short)
			mcbpIndSuspensao = Value
		End Set
	End Property
	
	Public Property MtvSuspensao() As Short
		Get
			MtvSuspensao = mcbpMtvSuspensao
		End Get
		Set(ByVal Value As Short)
			mcbpMtvSuspensao = Value
		End Set
	End Property
	
	Public Property DescrSuspensao() As String
		Get
			DescrSuspensao = mcbpDescrSuspensao
		End Get
		Set(ByVal Value As String)
			mcbpDescrSuspensao = Value
		End Set
	End Property
	
	Public Property DataAlteracao() As Object
		Get
			DataAlteracao = mcbpDataAlteracao
		End Get
		Set(ByVal Value As Object)
			mcbpDataAlteracao = Value
		End Set
	End Property
	
	Public Property DataFim() As Object
		Get
			DataFim = mcbpDataFim
		End Get
		Set(ByVal Value As Object)
			mcbpDataFim = Value
		End Set
	End Property
	
	Public Property MotivoFim() As String
		Get
			MotivoFim = mcbpMotivoFim
		End Get
		Set(ByVal Value As String)
			mcbpMotivoFim = Value
		End Set
	End Property
	
	''' <summary>
	''' The setter keeps the caller's connection object and also switches the listing mode on.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Because of this, a caller who wants MontaSet's single-row form must set TotalSet to
			' False after assigning BDConexao; setting it before would be overwritten.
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
	
	''' <summary>
	''' Within this class the value is only compared with -1, so any other number unlocks the
	''' queries.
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
	''' Runs the SELECT into mDset and loads the first row into the fields. With TotalSet False it
	''' filters by the current key; with TotalSet True it applies the optional branch and date
	''' filters and an ordering. Retorno ends as 0 if a row was loaded, 1 if none matched (the
	''' fields keep their previous values) and 2 on any error.
	''' </summary>
	Public Sub MontaSet()
		Dim lSQL As String
		
		On Error GoTo trata_erro
		
		lSQL = ""
		
		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' Because of the inner join on mteCodPessoa plus the company filter, a benefit with no
		' MATRICULA_EXTERNA row for mCodEmpresa is never returned, even when it is looked up by
		' its full key.
		lSQL = "SELECT * FROM CAD_BENEF_PREVIDENCIA, MATRICULA_EXTERNA"
		lSQL = lSQL & " WHERE cbpCodPessoa = mteCodPessoa"
		lSQL = lSQL & " AND mteCodEmpresa = $[" & mCodEmpresa & "]"
		If Not mTotalSet Then
			lSQL = lSQL & " AND cbpCodPessoa = %" & mcbpCodPessoa
			lSQL = lSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef
		Else
			If mNroFilial <> 0 Then
				lSQL = lSQL & " AND mteNroFilial = %" & mNroFilial
			End If
			' For example, TipoEnquadramento 2 with both bounds set adds "AND cbpDataAlteracao
			' BETWEEN @start AND @end"; only the start value is tested, so the final bound is
			' expected to be set whenever the start is.
			If mDataSelInicio <> "" Then
				If mTipoEnquadramento = 1 Then
					lSQL = lSQL & " AND cbpDataInicio BETWEEN @" & mDataSelInicio
					lSQL = lSQL & " AND @" & mDataSelFinal
				ElseIf mTipoEnquadramento = 2 Then
					lSQL = lSQL & " AND cbpDataAlteracao BETWEEN @" & mDataSelInicio
					lSQL = lSQL & " AND @" & mDataSelFinal
				Else
					lSQL = lSQL & " AND cbpDataFim BETWEEN @" & mDataSelInicio
					lSQL = lSQL & " AND @" & mDataSelFinal
				End If
			End If
			' Person code and sequence number follow as tie-breakers, so rows sharing a name or
			' registration number still come out in a fixed order.
			If mOrdemSet = 1 Then
				lSQL = lSQL & " ORDER BY mteNomeExtenso ASC, mteCodPessoa ASC, cbpNroSeqlBenef ASC"
			Else
				lSQL = lSQL & " ORDER BY mteNroMatrExterno ASC, mteCodPessoa ASC, cbpNroSeqlBenef ASC"
			End If
		End If
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' On a match, sMoveDados sets Retorno itself, to 0 or to 2 if a column read fails.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
		
		Exit Sub
		
trata_erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	Public WriteOnly Property NroFilial() As Short
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	''' <summary>
	''' Checks whether a row exists for the current CodPessoa and NroSeqlBenef and records the
	''' answer for Salva. On a missing connection, a missing database type, a rejected SQL text or a
	''' runtime error it returns False and leaves mBuscaChave False, so a later Salva will refuse to
	''' run.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim lSQL As String
		
		On Error GoTo trata_erro
		lSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		lSQL = "SELECT * FROM CAD_BENEF_PREVIDENCIA"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " cbpCodPessoa = %" & mcbpCodPessoa
		lSQL = lSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef
		
		Dim rs As ADODB.Recordset
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				rs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo Sai
			End If
		End With
		
		If rs.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
		BuscaChave = mChaveExiste
		
Sai: 
		If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
		rs = Nothing
		
		Exit Function
		
trata_erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Sai
	End Function
	
	''' <summary>
	''' pModo 1 requests an INSERT and any other value an UPDATE, checked against BuscaChave's
	''' result: key absent with 1 inserts, key absent with another value reports error 45, key
	''' present with 1 reports error 15, and key present with another value updates. Retorno ends as
	''' 0 only after the statement executes.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim lSQL As String
		Dim lModo As Short
		
		On Error GoTo trata_erro
		
		lSQL = ""
		
		If Not mBuscaChave Then
			oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			Select Case pModo
				Case 1
					lModo = 1
				Case Else
					oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
			End Select
		Else
			Select Case pModo
				Case 1
					oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Case Else
					lModo = 0
			End Select
		End If
		
' Target of the retry in the error handler; jumping here rebuilds the whole statement from the
' current field values and runs it again.
MontaSQL: 
		If lModo = 1 Then
			lSQL = "INSERT INTO CAD_BENEF_PREVIDENCIA("
			
			lSQL = lSQL & "cbpCodPessoa,"
			lSQL = lSQL & "cbpNroSeqlBenef,"
			lSQL = lSQL & "cbpMatrESocial,"
			lSQL = lSQL & "cbpCnpjOrigem,"
			lSQL = lSQL & "cbpNroBenef,"
			lSQL = lSQL & "cbpTipoBenef,"
			lSQL = lSQL & "cbpDataInicio,"
			lSQL = lSQL & "cbpVlrBenef,"
			lSQL = lSQL & "cbpTpPlanRP,"
			lSQL = lSQL & "cbpDescrSitOrigem,"
			lSQL = lSQL & "cbpIndDecJud,"
			lSQL = lSQL & "cbpIndHomologTC,"
			lSQL = lSQL & "cbpDtHomologTC,"
			lSQL = lSQL & "cbpNrAtoLegal,"
			lSQL = lSQL & "cbpTpPenMorte,"
			lSQL = lSQL & "cbpPenMorteCpfInst,"
			lSQL = lSQL & "cbpPenMorteDtObito,"
			lSQL = lSQL & "cbpPenMorteAposentado,"
			lSQL = lSQL & "cbpIndSuspensao,"
			lSQL = lSQL & "cbpMtvSuspensao,"
			lSQL = lSQL & "cbpDescrSuspensao,"
			lSQL = lSQL & "cbpDataAlteracao,"
			lSQL = lSQL & "cbpDataFim,"
			lSQL = lSQL & "cbpMotivoFim)"
			
			lSQL = lSQL & " VALUES ("
			
			' Each value carries the marker this class uses for its kind (% before integers,
			' $[...] around text, @ before dates, # before the amount), and CR_Traduz turns the
			' marked text into the statement that is executed.
			lSQL = lSQL & "%" & mcbpCodPessoa & ","
			lSQL = lSQL & "%" & mcbpNroSeqlBenef & ","
			lSQL = lSQL & "$[" & mcbpMatrESocial & "],"
			lSQL = lSQL & "$[" & mcbpCnpjOrigem & "],"
			lSQL = lSQL & "$[" & mcbpNroBenef & "],"
			lSQL = lSQL & "$[" & mcbpTipoBenef & "],"
			
			' In the INSERT a date column becomes NULL only when its value trims to empty; any
			' other content is sent after the @ marker, whereas the UPDATE branch decides with
			' IsDate6.
			If Trim(mcbpDataInicio) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mcbpDataInicio & ","
			End If
			
			lSQL = lSQL & "#" & mcbpVlrBenef & ","
			lSQL = lSQL & "%" & mcbpTpPlanRP & ","
			lSQL = lSQL & "$[" & mcbpDescrSitOrigem & "],"
			lSQL = lSQL & "%" & mcbpIndDecJud & ","
			lSQL = lSQL & "%" & mcbpIndHomologTC & ","
			
			If Trim(mcbpDtHomologTC) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mcbpDtHomologTC & ","
			End If
			
			lSQL = lSQL & "$[" & mcbpNrAtoLegal & "],"
			lSQL = lSQL & "%" & mcbpTpPenMorte & ","
			lSQL = lSQL & "$[" & mcbpPenMorteCpfInst & "],"
			
			If Trim(mcbpPenMorteDtObito) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mcbpPenMorteDtObito & ","
			End If
			
			lSQL = lSQL & "%" & mcbpPenMorteAposentado & ","
			lSQL = lSQL & "%" & mcbpIndSuspensao & ","
			lSQL = lSQL & "%" & mcbpMtvSuspensao & ","
			lSQL = lSQL & "$[" & mcbpDescrSuspensao & "],"
			
			If Trim(mcbpDataAlteracao) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mcbpDataAlteracao & ","
			End If
			
			If Trim(mcbpDataFim) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mcbpDataFim & ","
			End If
			
			lSQL = lSQL & "$[" & mcbpMotivoFim & "])"
			
		Else
			
			' The key columns are not in the SET list; they only appear in the WHERE clause, so an
			' update cannot move a row to another key.
			lSQL = "UPDATE CAD_BENEF_PREVIDENCIA SET "
			lSQL = lSQL & "cbpMatrESocial =$[" & mcbpMatrESocial & "],"
			lSQL = lSQL & "cbpCnpjOrigem =$[" & mcbpCnpjOrigem & "],"
			lSQL = lSQL & "cbpNroBenef =$[" & mcbpNroBenef & "],"
			lSQL = lSQL & "cbpTipoBenef =$[" & mcbpTipoBenef & "],"

			' When IsDate6 does not accept the stored value, the column is written as NULL instead
			' of a date literal.
			If Not IsDate6(mcbpDataInicio) Then
				lSQL = lSQL & "cbpDataInicio = NULL,"
			Else
				lSQL = lSQL & "cbpDataInicio = @" & mcbpDataInicio & ","
			End If

			lSQL = lSQL & "cbpVlrBenef = #" & mcbpVlrBenef & ","
			lSQL = lSQL & "cbpTpPlanRP = %" & mcbpTpPlanRP & ","
			lSQL = lSQL & "cbpDescrSitOrigem =$[" & mcbpDescrSitOrigem & "],"
			lSQL = lSQL & "cbpIndDecJud = %" & mcbpIndDecJud & ","
			lSQL = lSQL & "cbpIndHomologTC = %" & mcbpIndHomologTC & ","

			If Not IsDate6(mcbpDtHomologTC) Then
				lSQL = lSQL & "cbpDtHomologTC = NULL,"
			Else
				lSQL = lSQL & "cbpDtHomologTC = @" & mcbpDtHomologTC & ","
			End If

			lSQL = lSQL & "cbpNrAtoLegal =$[" & mcbpNrAtoLegal & "],"
			lSQL = lSQL & "cbpTpPenMorte = %" & mcbpTpPenMorte & ","
			lSQL = lSQL & "cbpPenMorteCpfInst =$[" & mcbpPenMorteCpfInst & "],"

			If Not IsDate6(mcbpPenMorteDtObito) Then
				lSQL = lSQL & "cbpPenMorteDtObito = NULL,"
			Else
				lSQL = lSQL & "cbpPenMorteDtObito = @" & mcbpPenMorteDtObito & ","
			End If

			lSQL = lSQL & "cbpPenMorteAposentado = %" & mcbpPenMorteAposentado & ","
			lSQL = lSQL & "cbpIndSuspensao = %" & mcbpIndSuspensao & ","
			lSQL = lSQL & "cbpMtvSuspensao = %" & mcbpMtvSuspensao & ","
			lSQL = lSQL & "cbpDescrSuspensao =$[" & mcbpDescrSuspensao & "],"

			If Not IsDate6(mcbpDataAlteracao) Then
				lSQL = lSQL & "cbpDataAlteracao = NULL,"
			Else
				lSQL = lSQL & "cbpDataAlteracao = @" & mcbpDataAlteracao & ","
			End If

			If Not IsDate6(mcbpDataFim) Then
				lSQL = lSQL & "cbpDataFim = NULL,"
			Else
				lSQL = lSQL & "cbpDataFim = @" & mcbpDataFim & ","
			End If

			lSQL = lSQL & "cbpMotivoFim =$[" & mcbpMotivoFim & "]"
			
			lSQL = lSQL & " WHERE "
			lSQL = lSQL & " cbpCodPessoa = %" & mcbpCodPessoa
			lSQL = lSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef
			
		End If

		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' The count of affected rows is not checked, so an UPDATE matching no row still leaves
		' Retorno at 0.
		mRetorno = 0
		
Sai: 
		Exit Sub
		
trata_erro: 
		' If CR_ExibeErros returns 4 the statement is rebuilt and executed again from MontaSQL;
		' any other answer ends with Retorno 2.
		Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
			Case 4
				Resume MontaSQL
		End Select
		
		mRetorno = 2
		Resume Sai
	End Sub
	
	''' <summary>
	''' Copies the current mDset row into the fields, turning NULL into 0 for numeric columns and ""
	''' for text and date columns. Those "" dates are what the INSERT branch of Salva writes back as
	''' NULL, so a row that is read and then saved again keeps its empty dates empty.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo trata_erro
		'// Move os dados do Recordset para as vari?veis internas
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		ElseIf mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields("cbpCodPessoa").Value) Then
			mcbpCodPessoa = 0
		Else
			mcbpCodPessoa = mDset.Fields("cbpCodPessoa").Value
		End If
		If IsDBNull(mDset.Fields("cbpNroSeqlBenef").Value) Then
			mcbpNroSeqlBenef = 0
		Else
			mcbpNroSeqlBenef = mDset.Fields("cbpNroSeqlBenef").Value
		End If
		If IsDBNull(mDset.Fields("cbpMatrESocial").Value) Then
			mcbpMatrESocial = ""
		Else
			mcbpMatrESocial = mDset.Fields("cbpMatrESocial").Value
		End If
		If IsDBNull(mDset.Fields("cbpCnpjOrigem").Value) Then
			mcbpCnpjOrigem = ""
		Else
			mcbpCnpjOrigem = mDset.Fields("cbpCnpjOrigem").Value
		End If
		' ADO field lookup ignores case, so the upper-case name reaches the same column as
		' cbpNroBenef.
		If IsDBNull(mDset.Fields("CBPNROBENEF").Value) Then
			mcbpNroBenef = ""
		Else
			mcbpNroBenef = mDset.Fields("CBPNROBENEF").Value
		End If
		If IsDBNull(mDset.Fields("cbpTipoBenef").Value) Then
			mcbpTipoBenef = ""
		Else
			mcbpTipoBenef = mDset.Fields("cbpTipoBenef").Value
		End If
		If IsDBNull(mDset.Fields("cbpDataInicio").Value) Then
			mcbpDataInicio = ""
		Else
			mcbpDataInicio = mDset.Fields("cbpDataInicio").Value
		End If
		If IsDBNull(mDset.Fields("cbpVlrBenef").Value) Then
			mcbpVlrBenef = 0
		Else
			' Unlike the other columns, the amount goes through oLib.CR_fFormataValor before being
			' stored in the Double field.
			mcbpVlrBenef = oLib.CR_fFormataValor(mDset.Fields("cbpVlrBenef").Value)
		End If
		If IsDBNull(mDset.Fields("cbpTpPlanRP").Value) Then
			mcbpTpPlanRP = 0
		Else
			mcbpTpPlanRP = mDset.Fields("cbpTpPlanRP").Value
		End If
		If IsDBNull(mDset.Fields("cbpDescrSitOrigem").Value) Then
			mcbpDescrSitOrigem = ""
		Else
			mcbpDescrSitOrigem = mDset.Fields("cbpDescrSitOrigem").Value
		End If
		If IsDBNull(mDset.Fields("cbpIndDecJud").Value) Then
			mcbpIndDecJud = 0
		Else
			mcbpIndDecJud = mDset.Fields("cbpIndDecJud").Value
		End If
		If IsDBNull(mDset.Fields("cbpIndHomologTC").Value) Then
			mcbpIndHomologTC = 0
		Else
			mcbpIndHomologTC = mDset.Fields("cbpIndHomologTC").Value
		End If
		If IsDBNull(mDset.Fields("cbpDtHomologTC").Value) Then
			mcbpDtHomologTC = ""
		Else
			mcbpDtHomologTC = mDset.Fields("cbpDtHomologTC").Value
		End If
		If IsDBNull(mDset.Fields("cbpNrAtoLegal").Value) Then
			mcbpNrAtoLegal = ""
		Else
			mcbpNrAtoLegal = mDset.Fields("cbpNrAtoLegal").Value
		End If
		If IsDBNull(mDset.Fields("cbpTpPenMorte").Value) Then
			mcbpTpPenMorte = 0
		Else
			mcbpTpPenMorte = mDset.Fields("cbpTpPenMorte").Value
		End If
		If IsDBNull(mDset.Fields("cbpPenMorteCpfInst").Value) Then
			mcbpPenMorteCpfInst = ""
		Else
			mcbpPenMorteCpfInst = mDset.Fields("cbpPenMorteCpfInst").Value
		End If
		If IsDBNull(mDset.Fields("cbpPenMorteDtObito").Value) Then
			mcbpPenMorteDtObito = ""
		Else
			mcbpPenMorteDtObito = mDset.Fields("cbpPenMorteDtObito").Value
		End If
		If IsDBNull(mDset.Fields("cbpPenMorteAposentado").Value) Then
			mcbpPenMorteAposentado = 0
		Else
			mcbpPenMorteAposentado = mDset.Fields("cbpPenMorteAposentado").Value
		End If
		If IsDBNull(mDset.Fields("cbpIndSuspensao").Value) Then
			mcbpIndSuspensao = 0
		Else
			mcbpIndSuspensao = mDset.Fields("cbpIndSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("cbpMtvSuspensao").Value) Then
			mcbpMtvSuspensao = 0
		Else
			mcbpMtvSuspensao = mDset.Fields("cbpMtvSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("cbpDescrSuspensao").Value) Then
			mcbpDescrSuspensao = ""
		Else
			mcbpDescrSuspensao = mDset.Fields("cbpDescrSuspensao").Value
		End If
		If IsDBNull(mDset.Fields("cbpDataAlteracao").Value) Then
			mcbpDataAlteracao = ""
		Else
			mcbpDataAlteracao = mDset.Fields("cbpDataAlteracao").Value
		End If
		If IsDBNull(mDset.Fields("cbpDataFim").Value) Then
			mcbpDataFim = ""
		Else
			mcbpDataFim = mDset.Fields("cbpDataFim").Value
		End If
		If IsDBNull(mDset.Fields("cbpMotivoFim").Value) Then
			mcbpMotivoFim = ""
		Else
			mcbpMotivoFim = mDset.Fields("cbpMotivoFim").Value
		End If
		' These two columns exist only because MontaSet's query joins MATRICULA_EXTERNA; both
		' callers of this method read mDset from that query.
		If IsDBNull(mDset.Fields("mteNomeExtenso").Value) Then
			mNomeExtenso = ""
		Else
			mNomeExtenso = mDset.Fields("mteNomeExtenso").Value
		End If
		If IsDBNull(mDset.Fields("mteNroMatrExterno").Value) Then
			mNroMatrExterno = 0
		Else
			mNroMatrExterno = mDset.Fields("mteNroMatrExterno").Value
		End If
		
		' Reached only when every column was read, so 0 means the fields hold a complete row.
		mRetorno = 0
		
		Exit Sub
		
trata_erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes the row for the current CodPessoa and NroSeqlBenef without needing BuscaChave first;
	''' a key with no row still ends with Retorno 0, and any failure ends with Retorno 2.
	''' </summary>
	Public Sub Exclui()
		Dim lSQL As String
		On Error GoTo trata_erro
		
		lSQL = "DELETE FROM CAD_BENEF_PREVIDENCIA"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " cbpCodPessoa = %" & mcbpCodPessoa
		lSQL = lSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
trata_erro: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Typical loop: call MontaSet, process the fields while Retorno is 0, then call this. With
	''' three matching rows, MontaSet loads the first, two calls load the second and third, and the
	''' fourth call sets Retorno to 1.
	''' </summary>
	Public Sub LeProximo()
		'// Usada em conjunto com o Loop para gerenciar o recordset

		On Error Resume Next

		' No MontaSet has produced a recordset yet, so there is nothing to advance.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Sets Retorno to 0 for the new row, or 2 if reading a column fails.
		sMoveDados()
	End Sub
	
	'CLASS_INITIALIZE_VB6
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Puts the object in its not-ready state: no connection, no recordset, no BuscaChave result,
	''' and a database type of -1, so BDConexao and BDClasse have to be set before any query runs.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		
		mCnx = Nothing
		mDset = Nothing
		
		' The sentinel that every query method checks before running.
		mTipoBanco = -1
		
		' The text fields start as "" so Salva has a value to put between the $[ ] markers; the
		' date fields are left unset.
		mcbpMatrESocial = ""
		mcbpCnpjOrigem = ""
		mcbpNroBenef = ""
		mcbpTipoBenef = ""
		mcbpDescrSitOrigem = ""
		mcbpNrAtoLegal = ""
		mcbpPenMorteCpfInst = ""
		mcbpDescrSuspensao = ""
		mcbpMotivoFim = ""
		mCodEmpresa = ""
		mNomeExtenso = ""
		Class_Initialize_VB6()
	End Sub
	
	'CLASS_TERMINATE_VB6
	Private Sub Class_Terminate_VB6()
		' Only drops the references; neither the recordset nor the connection is closed here, so
		' the connection is still the caller's to close.
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	''' <summary>
	''' Both Dispose and the finalizer end up in Class_Terminate_VB6, which only clears mDset and
	''' mCnx; SuppressFinalize stops the finalizer from repeating that work after an explicit
	''' Dispose.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
End Class
