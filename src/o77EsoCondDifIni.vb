' Reads and writes rows of the ESO_COND_DIF_INICIO table through an ADODB connection supplied by
' the caller, keeping one row's columns in private fields exposed as properties. Every statement
' is built as text in a marker syntax and passed to CR77Lib.oSQL.CR_Traduz, and only its
' CR_SQLGerado output is executed; failures are shown through CR77Lib.oErr.CR_ExibeErros. Callers
' assign BDConexao and BDClasse, then fill the key properties. MontaSet opens a cursor whose rows
' sMoveDados copies into the fields, and LeProximo walks forward through it; BuscaChave or
' BuscaChaveInteira must run before Salva, which inserts or updates according to whether the key
' was found. Results come back through Retorno: 0 for success, 1 for no row or end of cursor, 2
' for an error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods

Friend Class o77EsoCondDifIni
	Implements IDisposable


'------------------------------------------------------------------------------------------------------
'ARQUIVO: o77EsoCondDifIni.cls
'CLASSE: o77EsoCondDifIni
'OBJETIVOS: Responsável pelo acesso a tabela ESO_COND_DIF_INICIO
'------------------------------------------------------------------------------------------------------

Private Const ctObj As String = "o77EsoCondDifIni"
'Própriedades do Objeto ESO_COND_DIF_INICIO

'chave de acesso a tabela e conexão
Private mCnx As ADODB.Connection
''' <summary>
''' Cursor opened by MontaSet and advanced by LeProximo; it stays open between calls and is closed
''' only by the next MontaSet or by Class_Terminate_VB6.
''' </summary>
Private mDset As ADODB.Recordset
''' <summary>
''' Outcome of the last MontaSet, Salva, SalvaGeral, Exclui, ExcluiVinc, LeProximo or sMoveDados: 0
''' done, 1 no row, 2 failure. BuscaChave and BuscaChaveInteira report through their return value
''' and leave it unchanged.
''' </summary>
Private mRetorno As Short
''' <summary>
''' True makes MontaSet list every row of one generation, company and branch; False makes it filter
''' on the full eight-column key.
''' </summary>
Private mTotalSet As Boolean
''' <summary>
''' Set True only after a BuscaChave or BuscaChaveInteira query has run to completion, whether or
''' not it found a row; Salva refuses to write while it is False.
''' </summary>
Private mBuscaChave As Boolean
Private mOrdemSet As Short
''' <summary>
''' The -1 from New means BDClasse was never assigned; MontaSet, BuscaChave and BuscaChaveInteira
''' stop with error 1020 in that case.
''' </summary>
Private mTipoBanco As Short
''' <summary>
''' Result of the last key search; Salva allows an insert only when it is False and an update only
''' when it is True.
''' </summary>
Private mChaveExiste As Boolean
'Armazena as propriedades da tabela ESO_COND_DIF_INICIO
Private mDataGeracao As Object
Private mHoraGeracao As String
Private mCodEmpresa As String
Private mNroFilial As Short
Private mcpfTrab As String
Private mnisTrab As String
Private mCodPessoa As Integer
Private mchvIdentificacao As String
Private mmatricula As String
Private mESTipoCategoria As Short
Private mESTipoVinculo As Short
Private mDtInicioIntervGeracao As Object
Private mDtFinalIntervGeracao As Object
Private mDtGeracao As Object
Private mIndExportacao As String
Private mExportado As String
Private mEvento As String
Private mversao As String
Private midEvento As String
Private mindRetificacao As Short
Private mnrRecibo As String
Private mtpAmb As Short
Private mprocEmi As Short
Private mindSegmento As Short
Private mverProc As String
Private mtpInscricao As Short
Private mnrInscricao As String
Private mnomeTrab As String
Private mdtIniCondicao As Object
Private mCodGrupoRisco As Short
Private mCodRisco As Short
Private mDenominacaoRisco As String
Private mtpCondicao As Short
Private mcodAgente As String
Private mintensidConcentracao As String
Private mtecMedicao As String
Private mutilizacaoEPC As Short
Private mutilizacaoEPI As Short
Private mChaveAlteracao As String
Private mmedProtecao As String
Private mcondFuncionamento As String
Private mprazoValidade As String
Private mperiodicTroca As String
Private mhigienizacao As String

Public Property medProtecao As String
    Get
        medProtecao = mmedProtecao
    End Get
    Set(ByVal pVal As String)
        mmedProtecao = pVal
    End Set
End Property
Public Property condFuncionamento As String
    Get
        condFuncionamento = mcondFuncionamento
    End Get
    Set(ByVal pVal As String)
        mcondFuncionamento = pVal
    End Set
End Property
Public Property prazoValidade As String
    Get
        prazoValidade = mprazoValidade
    End Get
    Set(ByVal pVal As String)
        mprazoValidade = pVal
    End Set
End Property
Public Property periodicTroca As String
    Get
        periodicTroca = mperiodicTroca
    End Get
    Set(ByVal pVal As String)
        mperiodicTroca = pVal
    End Set
End Property
Public Property higienizacao As String
    Get
        higienizacao = mhigienizacao
    End Get
    Set(ByVal pVal As String)
        mhigienizacao = pVal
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

Public Property DtInicioIntervGeracao() As Object
	Get
		DtInicioIntervGeracao = mDtInicioIntervGeracao
	End Get
Set(ByVal Value As Object)
		mDtInicioIntervGeracao = Value
	End Set
End Property

Public Property DtFinalIntervGeracao() As Object
	Get
		DtFinalIntervGeracao = mDtFinalIntervGeracao
	End Get
Set(ByVal Value As Object)
		mDtFinalIntervGeracao = Value
	End Set
End Property

Public Property DtGeracao() As Object
	Get
		DtGeracao = mDtGeracao
	End Get
Set(ByVal Value As Object)
		mDtGeracao = Value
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

Public Property indSegmento() As Short
	Get
		indSegmento = mindSegmento
	End Get
Set(ByVal Value As Short)
		mindSegmento = Value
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

Public Property dtIniCondicao() As Object
	Get
		dtIniCondicao = mdtIniCondicao
	End Get
Set(ByVal Value As Object)
		mdtIniCondicao = Value
	End Set
End Property

Public Property CodGrupoRisco() As Short
	Get
		CodGrupoRisco = mCodGrupoRisco
	End Get
Set(ByVal Value As Short)
		mCodGrupoRisco = Value
	End Set
End Property

Public Property CodRisco() As Short
	Get
		CodRisco = mCodRisco
	End Get
Set(ByVal Value As Short)
		mCodRisco = Value
	End Set
End Property

Public Property DenominacaoRisco() As String
	Get
		DenominacaoRisco = mDenominacaoRisco
	End Get
Set(ByVal Value As String)
		mDenominacaoRisco = Value
	End Set
End Property

Public Property tpCondicao() As Short
	Get
		tpCondicao = mtpCondicao
	End Get
Set(ByVal Value As Short)
		mtpCondicao = Value
	End Set
End Property

Public Property CodAgente() As String
	Get
		CodAgente = mcodAgente
	End Get
Set(ByVal Value As String)
		mcodAgente = Value
	End Set
End Property

Public Property intensidConcentracao() As String
	Get
		intensidConcentracao = mintensidConcentracao
	End Get
Set(ByVal Value As String)
		mintensidConcentracao = Value
	End Set
End Property

Public Property tecMedicao() As String
	Get
		tecMedicao = mtecMedicao
	End Get
Set(ByVal Value As String)
		mtecMedicao = Value
	End Set
End Property

Public Property utilizacaoEPC() As Short
	Get
		utilizacaoEPC = mutilizacaoEPC
	End Get
Set(ByVal Value As Short)
		mutilizacaoEPC = Value
	End Set
End Property

Public Property utilizacaoEPI() As Short
	Get
		utilizacaoEPI = mutilizacaoEPI
	End Get
Set(ByVal Value As Short)
		mutilizacaoEPI = Value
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

''' <summary>
''' Assigning a connection also sets mTotalSet to True, so TotalSet = False must be assigned after
''' BDConexao for MontaSet to filter on the full key; in the other order MontaSet lists the whole
''' generation.
''' </summary>
Public Property BDConexao() As ADODB.Connection
	Get
		BDConexao = mCnx
	End Get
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
	Set(ByVal pVal As Boolean)
		mTotalSet = pVal
	End Set
End Property

''' <summary>
''' Stores the database kind in mTipoBanco; any value other than -1 passes the checks in MontaSet
''' and the key searches.
''' </summary>
Public WriteOnly Property BDClasse() As Short
	Set(ByVal pVal As Short)
		mTipoBanco = pVal
	End Set
End Property

Public WriteOnly Property OrdemSet() As Short
	Set(ByVal pVal As Short)
		mOrdemSet = pVal
	End Set
End Property

''' <summary>
''' Replaces mDset with the rows that match the current key properties and loads the first one into
''' the fields. With mTotalSet True the filter is DataGeracao, HoraGeracao, CodEmpresa and
''' NroFilial, sorted by branch, worker name, condition date, risk group and risk; otherwise
''' identification, condition date, risk group and risk are added. Retorno ends as 1 when no rows
''' match, 2 on a failure, or as sMoveDados sets it.
''' </summary>
Public Sub MontaSet()
	On Error GoTo ErroMontaSet
	
	Dim mSQL As String = ""
	
	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	
	If mTipoBanco = - 1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
		mRetorno = 2
		Exit Sub
	End If
	
	' The cursor from an earlier call is closed before it is replaced, which releases the earlier
	' result.
	If Not mDset Is Nothing Then
		If mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
	End If
	mDset = Nothing
	mDset = New Recordset
	
	mSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
	mSQL = mSQL & " WHERE "
	' Text values go inside $[ ], numbers follow % and dates follow @; CR_Traduz works from this
	' markup, and CR_SQLGerado holds the statement that is actually run.
	mSQL = mSQL & " DataGeracao = @" & mDataGeracao
	mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	If Not mTotalSet Then
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
		mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	Else
		' The ORDER BY stands in place of the per-row filters, so the list covers every worker and
		' risk of the branch in this generation.
		mSQL = mSQL & " Order By NroFilial, nomeTrab, dtIniCondicao,CodGrupoRisco,CodRisco ASC"
	End If
	
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	' EOF right after opening means no rows matched; the fields then keep whatever values they
	' held before.
	If mDset.EOF Then
		mRetorno = 1
		Exit Sub
	Else
		sMoveDados()
	End If
	
	Exit Sub
	
	
' Any runtime error, including one raised by the Execute call, ends here with Retorno 2; mDset may
' then be an unopened Recordset.
ErroMontaSet: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
	mRetorno = 2
	Exit Sub
	
End Sub

''' <summary>
''' Checks whether a row exists for company, branch, identification, condition date, risk group and
''' risk in any generation, because DataGeracao and HoraGeracao are not in this filter. On a hit it
''' also loads Exportado. It returns the found flag and sets mBuscaChave only when the query itself
''' ran, which is the flag Salva checks.
''' </summary>
Public Function BuscaChave() As Boolean
	On Error GoTo ErroBuscaChave
	
	Dim mSQL As String = ""
	
	' Both flags start False, so a failed check or an early exit leaves Salva blocked.
	mBuscaChave = False
	BuscaChave = False
	
	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	
	If mTipoBanco = - 1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	
	' Exportado is cleared before the query, so it stays "" when no row is found or the query
	' fails.
	mExportado = ""
	mSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
	mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
	mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	
	' This local recordset hides the mDset field, so a cursor opened by MontaSet stays where it
	' was for LeProximo.
	Dim mDset As Recordset
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo SaidaBuscaChave
		End If
	End With
	
	If mDset.EOF Then
		mChaveExiste = False
		BuscaChave = False
	Else
		mChaveExiste = True
		BuscaChave = True
		
		If IsDBNull(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = CStr(mDset.Fields("Exportado").Value)
		End If
	End If
	
	mBuscaChave = True
	
' Reached on success, after a translation failure and through Resume from the error handler, so
' the local recordset is closed on every path that got past the input checks.
SaidaBuscaChave: 
	If Not mDset Is Nothing Then
		If mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
	End If
	mDset = Nothing
	
	Exit Function
	
' The error path clears mBuscaChave as well as the return value, so Salva cannot run on a search
' that failed partway.
ErroBuscaChave: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
	mBuscaChave = False
	BuscaChave = False
	Resume SaidaBuscaChave
	
End Function

''' <summary>
''' Performs the same existence check as BuscaChave but adds DataGeracao and HoraGeracao, so it
''' looks only within one generation, and it does not read Exportado. Example: a row saved under an
''' earlier generation makes BuscaChave return True but BuscaChaveInteira return False for a new
''' DataGeracao, so a following Salva(1) is allowed to insert it under the new generation.
''' </summary>
Public Function BuscaChaveInteira() As Boolean
	On Error GoTo ErroBuscaChaveInteira
	
	Dim mSQL As String = ""
	
	mBuscaChave = False
	BuscaChaveInteira = False
	
	If mCnx Is Nothing Then
		Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	
	If mTipoBanco = - 1 Then
		Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
		Exit Function
	End If
	
	mSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " DataGeracao = @" & mDataGeracao
	mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
	mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
	mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	
	Dim mDset As Recordset
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mDset = mCnx.Execute(.CR_SQLGerado, , 0)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
			GoTo SaidaBuscaChave
		End If
	End With
	
	If mDset.EOF Then
		mChaveExiste = False
		BuscaChaveInteira = False
	Else
		mChaveExiste = True
		BuscaChaveInteira = True
	End If
	
	mBuscaChave = True
	
SaidaBuscaChave: 
	If Not mDset Is Nothing Then
		If mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
	End If
	mDset = Nothing
	
	Exit Function
	
ErroBuscaChaveInteira: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
	mBuscaChave = False
	BuscaChaveInteira = False
	Resume SaidaBuscaChave
	
End Function

''' <summary>
''' Writes the fields to the table after a key search. A pModo of 1 asks for an insert and any other
''' value asks for an update, and the request must agree with mChaveExiste: a found key with pModo 1
''' fails with error 15, and a missing key with another pModo fails with error 45, both giving
''' Retorno 2. Example: after BuscaChave returned True, Salva(2) builds the UPDATE; after it
''' returned False, Salva(1) builds the INSERT.
''' </summary>
Public Sub Salva(ByVal pModo As Short)
	On Error GoTo ErroSalva
	
	Dim mSQL As String = ""
	Dim mModoBco As Short
	
	'Verifica se já foi feito Busca por chave
	If Not mBuscaChave Then
		Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
		mRetorno = 2
		Exit Sub
	End If
	
	If Not mChaveExiste Then
		If pModo = 1 Then
			mModoBco = 1
		Else
			Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
	Else
		If pModo = 1 Then
			Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		Else
			mModoBco = 0
		End If
	End If
	
' Re-entry point for the retry in ErroSalva; mModoBco is already decided, so the same kind of
' statement is rebuilt and run again.
MontaComando: 
	If mModoBco = 1 Then
		' The column list and the VALUES list are matched by position, so a column added to one
		' must go at the same place in the other.
		mSQL = "INSERT INTO ESO_COND_DIF_INICIO("
		mSQL = mSQL & "DataGeracao,"
		mSQL = mSQL & "HoraGeracao,"
		mSQL = mSQL & "CodEmpresa,"
		mSQL = mSQL & "NroFilial,"
		mSQL = mSQL & "cpfTrab,"
		mSQL = mSQL & "nisTrab,"
		mSQL = mSQL & "CodPessoa,"
		mSQL = mSQL & "chvIdentificacao,"
		mSQL = mSQL & "matricula,"
		mSQL = mSQL & "ESTipoCategoria,"
		mSQL = mSQL & "ESTipoVinculo,"
		mSQL = mSQL & "DtInicioIntervGeracao,"
		mSQL = mSQL & "DtFinalIntervGeracao,"
		mSQL = mSQL & "DtGeracao,"
		mSQL = mSQL & "IndExportacao,"
		mSQL = mSQL & "Exportado,"
		mSQL = mSQL & "Evento,"
		mSQL = mSQL & "versao,"
		mSQL = mSQL & "idEvento,"
		mSQL = mSQL & "indRetificacao,"
		mSQL = mSQL & "nrRecibo,"
		mSQL = mSQL & "tpAmb,"
		mSQL = mSQL & "procEmi,"
		mSQL = mSQL & "indSegmento,"
		mSQL = mSQL & "verProc,"
		mSQL = mSQL & "tpInscricao,"
		mSQL = mSQL & "nrInscricao,"
		mSQL = mSQL & "nomeTrab,"
		mSQL = mSQL & "dtIniCondicao,"
		mSQL = mSQL & "CodGrupoRisco,"
		mSQL = mSQL & "CodRisco,"
		mSQL = mSQL & "DenominacaoRisco,"
		mSQL = mSQL & "tpCondicao,"
		mSQL = mSQL & "codAgente,"
		mSQL = mSQL & "intensidConcentracao,"
		mSQL = mSQL & "tecMedicao,"
		mSQL = mSQL & "utilizacaoEPC,"
		mSQL = mSQL & "utilizacaoEPI,"
		mSQL = mSQL & "medProtecao,"
		mSQL = mSQL & "condFuncionamento,"
		mSQL = mSQL & "prazoValidade,"
		mSQL = mSQL & "periodicTroca,"
		mSQL = mSQL & "higienizacao,"
		mSQL = mSQL & "ChaveAlteracao)"
		mSQL = mSQL & " VALUES ("
		' An empty date, such as the "" that sMoveDados stores for NULL, is written as NULL rather
		' than as an @ value.
		If Trim(CStr(mDataGeracao)) = "" Then
			mSQL = mSQL & "NULL,"
		Else
			mSQL = mSQL & "@" & mDataGeracao & ","
		End If
		mSQL = mSQL & "$[" & mHoraGeracao & "],"
		mSQL = mSQL & "$[" & mCodEmpresa & "],"
		mSQL = mSQL & "%" & CStr(mNroFilial) & ","
		mSQL = mSQL & "$[" & mcpfTrab & "],"
		mSQL = mSQL & "$[" & mnisTrab & "],"
		mSQL = mSQL & "%" & CStr(mCodPessoa) & ","
		mSQL = mSQL & "$[" & mchvIdentificacao & "],"
		mSQL = mSQL & "$[" & mmatricula & "],"
		mSQL = mSQL & "%" & CStr(mESTipoCategoria) & ","
		mSQL = mSQL & "%" & CStr(mESTipoVinculo) & ","
		If Trim(CStr(mDtInicioIntervGeracao)) = "" Then
			mSQL = mSQL & "NULL,"
		Else
			mSQL = mSQL & "@" & mDtInicioIntervGeracao & ","
		End If
		If Trim(CStr(mDtFinalIntervGeracao)) = "" Then
			mSQL = mSQL & "NULL,"
		Else
			mSQL = mSQL & "@" & mDtFinalIntervGeracao & ","
		End If
		If Trim(CStr(mDtGeracao)) = "" Then
			mSQL = mSQL & "NULL,"
		Else
			mSQL = mSQL & "@" & mDtGeracao & ","
		End If
		mSQL = mSQL & "$[" & mIndExportacao & "],"
		mSQL = mSQL & "$[" & mExportado & "],"
		mSQL = mSQL & "$[" & mEvento & "],"
		mSQL = mSQL & "$[" & mversao & "],"
		mSQL = mSQL & "$[" & midEvento & "],"
		mSQL = mSQL & "%" & CStr(mindRetificacao) & ","
		mSQL = mSQL & "$[" & mnrRecibo & "],"
		mSQL = mSQL & "%" & CStr(mtpAmb) & ","
		mSQL = mSQL & "%" & CStr(mprocEmi) & ","
		mSQL = mSQL & "%" & CStr(mindSegmento) & ","
		mSQL = mSQL & "$[" & mverProc & "],"
		mSQL = mSQL & "%" & CStr(mtpInscricao) & ","
		mSQL = mSQL & "$[" & mnrInscricao & "],"
		mSQL = mSQL & "$[" & mnomeTrab & "],"
		If Trim(CStr(mdtIniCondicao)) = "" Then
			mSQL = mSQL & "NULL,"
		Else
			mSQL = mSQL & "@" & mdtIniCondicao & ","
		End If
		mSQL = mSQL & "%" & CStr(mCodGrupoRisco) & ","
		mSQL = mSQL & "%" & CStr(mCodRisco) & ","
		mSQL = mSQL & "$[" & mDenominacaoRisco & "],"
		mSQL = mSQL & "%" & CStr(mtpCondicao) & ","
		mSQL = mSQL & "$[" & mcodAgente & "],"
		mSQL = mSQL & "$[" & mintensidConcentracao & "],"
		mSQL = mSQL & "$[" & mtecMedicao & "],"
		mSQL = mSQL & "%" & CStr(mutilizacaoEPC) & ","
		mSQL = mSQL & "%" & CStr(mutilizacaoEPI) & ","
		mSQL = mSQL & "$[" & mmedProtecao & "],"
		mSQL = mSQL & "$[" & mcondFuncionamento & "],"
		mSQL = mSQL & "$[" & mprazoValidade & "],"
		mSQL = mSQL & "$[" & mperiodicTroca & "],"
		mSQL = mSQL & "$[" & mhigienizacao & "],"
		mSQL = mSQL & "$[" & mChaveAlteracao & "])"
	Else
		' The eight key columns stay out of SET and appear only in WHERE, so Salva never changes a
		' row's key.
		mSQL = "UPDATE ESO_COND_DIF_INICIO SET "
		mSQL = mSQL & "cpfTrab =$[" & mcpfTrab & "],"
		mSQL = mSQL & "nisTrab =$[" & mnisTrab & "],"
		mSQL = mSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
		mSQL = mSQL & "matricula =$[" & mmatricula & "],"
		mSQL = mSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
		mSQL = mSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
		' The update tests dates with IsDate6 instead of the empty-string test used by the insert,
		' so any value IsDate6 does not accept is written as NULL.
		If Not IsDate6(mDtInicioIntervGeracao) Then
			mSQL = mSQL & "DtInicioIntervGeracao = NULL,"
		Else
			mSQL = mSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
		End If
		If Not IsDate6(mDtFinalIntervGeracao) Then
			mSQL = mSQL & "DtFinalIntervGeracao = NULL,"
		Else
			mSQL = mSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
		End If
		If Not IsDate6(mDtGeracao) Then
			mSQL = mSQL & "DtGeracao = NULL,"
		Else
			mSQL = mSQL & "DtGeracao = @" & mDtGeracao & ","
		End If
		mSQL = mSQL & "IndExportacao =$[" & mIndExportacao & "],"
		mSQL = mSQL & "Exportado =$[" & mExportado & "],"
		mSQL = mSQL & "Evento =$[" & mEvento & "],"
		mSQL = mSQL & "versao =$[" & mversao & "],"
		mSQL = mSQL & "idEvento =$[" & midEvento & "],"
		mSQL = mSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
		mSQL = mSQL & "nrRecibo =$[" & mnrRecibo & "],"
		mSQL = mSQL & "tpAmb = %" & CStr(mtpAmb) & ","
		mSQL = mSQL & "procEmi = %" & CStr(mprocEmi) & ","
		mSQL = mSQL & "indSegmento = %" & CStr(mindSegmento) & ","
		mSQL = mSQL & "verProc =$[" & mverProc & "],"
		mSQL = mSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
		mSQL = mSQL & "nrInscricao =$[" & mnrInscricao & "],"
		mSQL = mSQL & "nomeTrab =$[" & mnomeTrab & "],"
		mSQL = mSQL & "DenominacaoRisco =$[" & mDenominacaoRisco & "],"
		mSQL = mSQL & "tpCondicao = %" & CStr(mtpCondicao) & ","
		mSQL = mSQL & "codAgente =$[" & mcodAgente & "],"
		mSQL = mSQL & "intensidConcentracao =$[" & mintensidConcentracao & "],"
		mSQL = mSQL & "tecMedicao =$[" & mtecMedicao & "],"
		mSQL = mSQL & "utilizacaoEPC = %" & CStr(mutilizacaoEPC) & ","
		mSQL = mSQL & "utilizacaoEPI = %" & CStr(mutilizacaoEPI) & ","
		mSQL = mSQL & "medProtecao =$[" & mmedProtecao & "],"
		mSQL = mSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"
		mSQL = mSQL & "prazoValidade =$[" & mprazoValidade & "],"
		mSQL = mSQL & "periodicTroca =$[" & mperiodicTroca & "],"
		mSQL = mSQL & "higienizacao =$[" & mhigienizacao & "],"
		mSQL = mSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
		mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	End If
	
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	' Retorno becomes 0 once Execute returns, whether or not a row actually matched the UPDATE
	' filter.
	mRetorno = 0
	
SaidaSalva: 
	Exit Sub
	
' The value returned by CR_ExibeErros decides the outcome: 4 resumes at MontaComando to rebuild
' and retry the statement, and any other value ends with Retorno 2.
ErroSalva: 
	Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,  _
		"Método: Salva", 0)
		Case 4
			Resume MontaComando
	End Select
	
	mRetorno = 2
	Resume SaidaSalva
	
End Sub

''' <summary>
''' Copies the five text columns medProtecao, condFuncionamento, prazoValidade, periodicTroca and
''' higienizacao onto every row of one generation, company, branch, identification and condition
''' date. CodGrupoRisco and CodRisco are not in the filter, so every risk of that worker and date
''' receives the same values. It checks neither the connection nor a prior key search; a missing
''' connection ends in the error handler with Retorno 2.
''' </summary>
Public Sub SalvaGeral()
	On Error GoTo ErroSalva
	
	Dim mSQL As String = ""
	
	mSQL = "UPDATE ESO_COND_DIF_INICIO SET "
	mSQL = mSQL & "medProtecao =$[" & mmedProtecao & "],"
	mSQL = mSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"
	mSQL = mSQL & "prazoValidade =$[" & mprazoValidade & "],"
	mSQL = mSQL & "periodicTroca =$[" & mperiodicTroca & "],"
	mSQL = mSQL & "higienizacao =$[" & mhigienizacao & "]"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " DataGeracao = @" & mDataGeracao
	mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
	
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: SalvaGeral", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	mRetorno = 0
	
SaidaSalva: 
	Exit Sub
	
ErroSalva: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: SalvaGeral", 0)
	mRetorno = 2
	Resume SaidaSalva
	
End Sub

''' <summary>
''' Copies the current row of mDset into every field. A NULL text column becomes "", a NULL number
''' becomes 0 and a NULL date becomes "", so callers never see DBNull. A value too large for its
''' Short or Integer field raises a conversion error, which ends with Retorno 2 and leaves the
''' fields filled only up to that column.
''' </summary>
Private Sub sMoveDados()
	On Error GoTo ErroMoveDados
	
	' Without a current row it sets Retorno to 1 and changes no field.
	If mDset Is Nothing Then
		mRetorno = 1
		Exit Sub
	Else
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
	End If
	'Carrega objeto com os dados
	If IsDBNull(mDset.Fields("DataGeracao").Value) Then
		mDataGeracao = ""
	Else
		mDataGeracao = mDset.Fields("DataGeracao").Value
	End If
	If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
		mHoraGeracao = ""
	Else
		mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
	End If
	If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
		mCodEmpresa = ""
	Else
		mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
	End If
	If IsDBNull(mDset.Fields("NroFilial").Value) Then
		mNroFilial = 0
	Else
		mNroFilial = CShort(mDset.Fields("NroFilial").Value)
	End If
	If IsDBNull(mDset.Fields("cpfTrab").Value) Then
		mcpfTrab = ""
	Else
		mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
	End If
	If IsDBNull(mDset.Fields("nisTrab").Value) Then
		mnisTrab = ""
	Else
		mnisTrab = CStr(mDset.Fields("nisTrab").Value)
	End If
	If IsDBNull(mDset.Fields("CodPessoa").Value) Then
		mCodPessoa = 0
	Else
		mCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
	End If
	If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
		mchvIdentificacao = ""
	Else
		mchvIdentificacao = CStr(mDset.Fields("chvIdentificacao").Value)
	End If
	If IsDBNull(mDset.Fields("matricula").Value) Then
		mmatricula = ""
	Else
		mmatricula = CStr(mDset.Fields("matricula").Value)
	End If
	If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
		mESTipoCategoria = 0
	Else
		mESTipoCategoria = CShort(mDset.Fields("ESTipoCategoria").Value)
	End If
	If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
		mESTipoVinculo = 0
	Else
		mESTipoVinculo = CShort(mDset.Fields("ESTipoVinculo").Value)
	End If
	If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
		mDtInicioIntervGeracao = ""
	Else
		mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
	End If
	If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
		mDtFinalIntervGeracao = ""
	Else
		mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
	End If
	If IsDBNull(mDset.Fields("DtGeracao").Value) Then
		mDtGeracao = ""
	Else
		mDtGeracao = mDset.Fields("DtGeracao").Value
	End If
	If IsDBNull(mDset.Fields("IndExportacao").Value) Then
		mIndExportacao = ""
	Else
		mIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
	End If
	If IsDBNull(mDset.Fields("Exportado").Value) Then
		mExportado = ""
	Else
		mExportado = CStr(mDset.Fields("Exportado").Value)
	End If
	If IsDBNull(mDset.Fields("Evento").Value) Then
		mEvento = ""
	Else
		mEvento = CStr(mDset.Fields("Evento").Value)
	End If
	If IsDBNull(mDset.Fields("versao").Value) Then
		mversao = ""
	Else
		mversao = CStr(mDset.Fields("versao").Value)
	End If
	If IsDBNull(mDset.Fields("idEvento").Value) Then
		midEvento = ""
	Else
		midEvento = CStr(mDset.Fields("idEvento").Value)
	End If
	If IsDBNull(mDset.Fields("indRetificacao").Value) Then
		mindRetificacao = 0
	Else
		mindRetificacao = CShort(mDset.Fields("indRetificacao").Value)
	End If
	If IsDBNull(mDset.Fields("nrRecibo").Value) Then
		mnrRecibo = ""
	Else
		mnrRecibo = CStr(mDset.Fields("nrRecibo").Value)
	End If
	If IsDBNull(mDset.Fields("tpAmb").Value) Then
		mtpAmb = 0
	Else
		mtpAmb = CShort(mDset.Fields("tpAmb").Value)
	End If
	If IsDBNull(mDset.Fields("procEmi").Value) Then
		mprocEmi = 0
	Else
		mprocEmi = CShort(mDset.Fields("procEmi").Value)
	End If
	If IsDBNull(mDset.Fields("indSegmento").Value) Then
		mindSegmento = 0
	Else
		mindSegmento = CShort(mDset.Fields("indSegmento").Value)
	End If
	If IsDBNull(mDset.Fields("verProc").Value) Then
		mverProc = ""
	Else
		mverProc = CStr(mDset.Fields("verProc").Value)
	End If
	If IsDBNull(mDset.Fields("tpInscricao").Value) Then
		mtpInscricao = 0
	Else
		mtpInscricao = CShort(mDset.Fields("tpInscricao").Value)
	End If
	If IsDBNull(mDset.Fields("nrInscricao").Value) Then
		mnrInscricao = ""
	Else
		mnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
	End If
	If IsDBNull(mDset.Fields("nomeTrab").Value) Then
		mnomeTrab = ""
	Else
		mnomeTrab = CStr(mDset.Fields("nomeTrab").Value)
	End If
	If IsDBNull(mDset.Fields("dtIniCondicao").Value) Then
		mdtIniCondicao = ""
	Else
		mdtIniCondicao = mDset.Fields("dtIniCondicao").Value
	End If
	If IsDBNull(mDset.Fields("CodGrupoRisco").Value) Then
		mCodGrupoRisco = 0
	Else
		mCodGrupoRisco = CShort(mDset.Fields("CodGrupoRisco").Value)
	End If
	If IsDBNull(mDset.Fields("CodRisco").Value) Then
		mCodRisco = 0
	Else
		mCodRisco = CShort(mDset.Fields("CodRisco").Value)
	End If
	If IsDBNull(mDset.Fields("DenominacaoRisco").Value) Then
		mDenominacaoRisco = ""
	Else
		mDenominacaoRisco = CStr(mDset.Fields("DenominacaoRisco").Value)
	End If
	If IsDBNull(mDset.Fields("tpCondicao").Value) Then
		mtpCondicao = 0
	Else
		mtpCondicao = CShort(mDset.Fields("tpCondicao").Value)
	End If
	If IsDBNull(mDset.Fields("CodAgente").Value) Then
		mcodAgente = ""
	Else
		mcodAgente = CStr(mDset.Fields("CodAgente").Value)
	End If
	If IsDBNull(mDset.Fields("intensidConcentracao").Value) Then
		mintensidConcentracao = ""
	Else
		mintensidConcentracao = CStr(mDset.Fields("intensidConcentracao").Value)
	End If
	If IsDBNull(mDset.Fields("tecMedicao").Value) Then
		mtecMedicao = ""
	Else
		mtecMedicao = CStr(mDset.Fields("tecMedicao").Value)
	End If
	If IsDBNull(mDset.Fields("utilizacaoEPC").Value) Then
		mutilizacaoEPC = 0
	Else
		mutilizacaoEPC = CShort(mDset.Fields("utilizacaoEPC").Value)
	End If
	If IsDBNull(mDset.Fields("utilizacaoEPI").Value) Then
		mutilizacaoEPI = 0
	Else
		mutilizacaoEPI = CShort(mDset.Fields("utilizacaoEPI").Value)
	End If
	If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
		mChaveAlteracao = ""
	Else
		mChaveAlteracao = CStr(mDset.Fields("ChaveAlteracao").Value)
	End If
	If IsDBNull(mDset.Fields("medProtecao").Value) Then
		mmedProtecao = ""
	Else
		mmedProtecao = CStr(mDset.Fields("medProtecao").Value)
	End If
	If IsDBNull(mDset.Fields("condFuncionamento").Value) Then
		mcondFuncionamento = ""
	Else
		mcondFuncionamento = CStr(mDset.Fields("condFuncionamento").Value)
	End If
	If IsDBNull(mDset.Fields("prazoValidade").Value) Then
		mprazoValidade = ""
	Else
		mprazoValidade = CStr(mDset.Fields("prazoValidade").Value)
	End If
	If IsDBNull(mDset.Fields("periodicTroca").Value) Then
		mperiodicTroca = ""
	Else
		mperiodicTroca = CStr(mDset.Fields("periodicTroca").Value)
	End If
	If IsDBNull(mDset.Fields("higienizacao").Value) Then
		mhigienizacao = ""
	Else
		mhigienizacao = CStr(mDset.Fields("higienizacao").Value)
	End If
	
	mRetorno = 0
	
	Exit Sub
	
ErroMoveDados: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
	mRetorno = 2
	Exit Sub
	
End Sub

''' <summary>
''' Deletes rows by generation. When NroFilial is not 0, the full eight-column key selects the row;
''' when it is 0, only DataGeracao, HoraGeracao and CodEmpresa are used. Example: NroFilial = 0 with
''' a given DataGeracao and HoraGeracao removes every branch, worker and risk that the company
''' generated at that date and time.
''' </summary>
Public Sub Exclui()
	On Error GoTo ErroExclui

	Dim mSQL As String = ""
	
	mSQL = "DELETE FROM ESO_COND_DIF_INICIO"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " DataGeracao = @" & mDataGeracao
	mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	' NroFilial 0 is the switch between deleting one keyed row and deleting the whole generation.
	If mNroFilial <> 0 Then
		mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
		mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	End If
	
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	mRetorno = 0
	
	Exit Sub
	
ErroExclui: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
	mRetorno = 2
	Exit Sub
	
End Sub

''' <summary>
''' Deletes a condition by company, branch, identification, condition date, risk group and risk
''' across all generations, then removes the rows with the same key from ESO_COND_DIF_INICIO_EPI.
''' The two statements run separately: if the first cannot be translated, the second is not
''' attempted, and nothing here undoes the first delete when the second fails.
''' </summary>
Public Sub ExcluiVinc()
	On Error GoTo ErroExclui

	Dim mSQL As String = ""
	
	mSQL = "DELETE FROM ESO_COND_DIF_INICIO"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
	mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
	mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	' The second delete reuses the same six key values, so both tables must still carry them in
	' the same form.
	mSQL = "DELETE FROM ESO_COND_DIF_INICIO_EPI"
	mSQL = mSQL & " WHERE "
	mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
	mSQL = mSQL & " AND NroFilial = %" & CStr(mNroFilial)
	mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	mSQL = mSQL & " AND dtIniCondicao = @" & mdtIniCondicao
	mSQL = mSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
	mSQL = mSQL & " AND CodRisco = %" & CStr(mCodRisco)
	With CR77Lib.oSQL
		If .CR_Traduz(mSQL, False) Then
			mCnx.Execute(.CR_SQLGerado)
		Else
			Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
			mRetorno = 2
			Exit Sub
		End If
	End With
	
	mRetorno = 0
	
	Exit Sub
	
ErroExclui: 
	Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
	mRetorno = 2
	Exit Sub
	
End Sub

''' <summary>
''' Moves to the next row of the MontaSet cursor and loads it, with Retorno 1 marking the end. A
''' reading loop calls MontaSet, processes the fields while Retorno is 0, and calls LeProximo each
''' time.
''' </summary>
Public Sub LeProximo()
	' Errors raised in this method itself go unreported; sMoveDados keeps its own handler and
	' still sets Retorno 2 on a failed load.
	On Error Resume Next
	If mDset Is Nothing Then
		mRetorno = 1
	Else
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End If
End Sub

Private Sub Class_Initialize_VB6()
End Sub

''' <summary>
''' Closes the open recordset and drops the references; the connection is not closed here.
''' </summary>
Private Sub Class_Terminate_VB6()
	On Error Resume Next
	If Not mDset Is Nothing Then
		If mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
	End If
	mDset = Nothing
	mCnx = Nothing
End Sub

	''' <summary>
	''' Text fields start as "", while the Object date fields and the numbers keep their defaults
	''' until assigned or loaded; mTipoBanco starts at -1 so that BDClasse must be assigned before
	''' any query.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = - 1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		mversao = ""
		midEvento = ""
		mnrRecibo = ""
		mverProc = ""
		mnrInscricao = ""
		mnomeTrab = ""
		mDenominacaoRisco = ""
		mcodAgente = ""
		mintensidConcentracao = ""
		mtecMedicao = ""
		mChaveAlteracao = ""
		mmedProtecao = ""
		mcondFuncionamento = ""
		mprazoValidade = ""
		mperiodicTroca = ""
		mhigienizacao = ""
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Both Dispose overloads end in Class_Terminate_VB6 whatever the flag, and GC.SuppressFinalize
	''' then tells the runtime not to finalize this instance.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

End Class
