Option Strict Off
Option Explicit On

''' <summary>
''' Reads, inserts, updates and deletes rows of the ESO_CAD_BENEFICIARIO_DEP table through an ADODB
''' connection the caller supplies, keeping one row's columns in the m-prefixed fields and a
''' separately found row in the Hm-prefixed fields. Each statement is written with value markers and
''' passed to CR77Lib.oSQL.CR_Traduz, and only the translated text in CR_SQLGerado is executed.
''' Callers set BDConexao and BDClasse first, then the key properties. They then call MontaSet and
''' LeProximo to read, MontaSetAnt to fetch the newest row whose beneficiary has a receipt, or
''' BuscaChave followed by Salva to write. The query, save and delete Subs report through Retorno: 0
''' for success, 1 for no row, 2 for an error already shown through CR77Lib.oErr.
''' </summary>
Friend Class o77ESOCadBenefDep
	Implements System.IDisposable
	
	Const ctObj As String = "o77ESOCadBenefDep"
	
	''' <summary>
	''' Set only by BuscaChave: True when the lookup found a row with the current six-column key.
	''' Salva uses it to decide whether an insert or an update is allowed.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after a BuscaChave whose query ran to the end. While it is False, Salva stops with
	''' error 1024 and Retorno 2. Nothing in this class clears it after Salva, so a later Salva
	''' reuses the last lookup's result.
	''' </summary>
	Private mBuscaChave As Boolean = False
	
	''' <summary>
	''' Holds the connection reference given through BDConexao; every query and statement runs on
	''' it, and teardown only drops this reference.
	''' </summary>
	Private mCnx As ADODB.Connection = Nothing
	''' <summary>
	''' Result set of the last MontaSet or MontaSetAnt; LeProximo walks it forward and sMoveDados
	''' copies its current row into the m fields.
	''' </summary>
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' 0 when the last operation finished, 1 when no row was found or the set ended, 2 when it
	''' failed after the error was shown.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the NroDependente filter and returns every dependent of the key
	''' ordered by NroDependente; when False it matches one dependent. Assigning BDConexao forces it
	''' to True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never set, and MontaSet, MontaSetAnt and BuscaChave then stop with
	''' error 1020. The value 1 leaves out one extra receipt filter in MontaSetAnt.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	''' <summary>
	''' Object so it can hold either the column's value or an empty string, which sMoveDados stores
	''' for a NULL column. On insert, Salva turns a blank value into SQL NULL.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	Private mNroDependente As Short
	Private mtpDep As String = ""
	Private mnomeDep As String = ""
	''' <summary>
	''' Object for the same reason as mDataGeracao. On update Salva writes NULL for any value
	''' IsDate6 rejects; on insert it does so only for a blank one.
	''' </summary>
	Private mdtNascto As Object
	Private mcpfDep As String = ""
	Private msexoDep As String = ""
	Private mdepIRRF As String = ""
	Private mincFisMen As String = ""
	Private mdepFinsPrev As String = ""
	''' <summary>
	''' Written by Salva and filled by sMoveDados; sMoveDadosAnt has no Hm counterpart to copy it
	''' into.
	''' </summary>
	Private mChaveAlteracao As String = ""
	
	''' <summary>
	''' The Hm fields hold the row MontaSetAnt finds, kept apart from the m fields; only
	''' sMoveDadosAnt fills them and no SQL in this class reads them.
	''' </summary>
	Private HmDataGeracao As Object
	Private HmHoraGeracao As String = ""
	Private HmCodEmpresa As String = ""
	Private HmNroFilial As Short
	Private HmcpfTrab As String = ""
	Private HmnisTrab As String = ""
	Private HmCodPessoa As Integer
	Private HmchvIdentificacao As String = ""
	Private Hmmatricula As String = ""
	Private HmNroDependente As Short
	Private HmtpDep As String = ""
	Private HmnomeDep As String = ""
	Private HmdtNascto As Object
	Private HmcpfDep As String = ""
	Private HmsexoDep As String = ""
	Private HmdepIRRF As String = ""
	Private HmincFisMen As String = ""
	Private HmdepFinsPrev As String = ""
	
	Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property
	
	Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property
	
	Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property
	
	Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property
	
	Property NroDependente() As Short
		Get
			NroDependente = mNroDependente
		End Get
		Set(ByVal Value As Short)
			mNroDependente = Value
		End Set
	End Property
	
	Property tpDep() As String
		Get
			tpDep = mtpDep
		End Get
		Set(ByVal Value As String)
			mtpDep = Value
		End Set
	End Property
	
	Property nomeDep() As String
		Get
			nomeDep = mnomeDep
		End Get
		Set(ByVal Value As String)
			mnomeDep = Value
		End Set
	End Property
	
	Property dtNascto() As Object
		Get
			dtNascto = mdtNascto
		End Get
		Set(ByVal Value As Object)
			mdtNascto = Value
		End Set
	End Property
	
	Property cpfDep() As String
		Get
			cpfDep = mcpfDep
		End Get
		Set(ByVal Value As String)
			mcpfDep = Value
		End Set
	End Property
	
	Property depIRRF() As String
		Get
			depIRRF = mdepIRRF
		End Get
		Set(ByVal Value As String)
			mdepIRRF = Value
		End Set
	End Property
	
	Property sexoDep() As String
		Get
			sexoDep = msexoDep
		End Get
		Set(ByVal Value As String)
			msexoDep = Value
		End Set
	End Property
	
	Property incFisMen() As String
		Get
			incFisMen = mincFisMen
		End Get
		Set(ByVal Value As String)
			mincFisMen = Value
		End Set
	End Property
	
	Property depFinsPrev() As String
		Get
			depFinsPrev = mdepFinsPrev
		End Get
		Set(ByVal Value As String)
			mdepFinsPrev = Value
		End Set
	End Property
	
	Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	''' <summary>
	''' Stores the caller's connection reference and also sets TotalSet to True. A caller wanting a
	''' single dependent from MontaSet must therefore set TotalSet to False after this, not before.
	''' </summary>
	WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	''' <summary>
	''' Read after each call to tell success (0), no row (1) and failure (2) apart.
	''' </summary>
	ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Only meaningful if set after BDConexao, whose setter overwrites it with True.
	''' </summary>
	WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set to anything other than -1 before any of the query methods runs.
	''' </summary>
	WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens mDset on the rows matching DataGeracao, HoraGeracao, CodEmpresa, NroFilial and
	''' chvIdentificacao, plus NroDependente unless TotalSet is True, and loads the first row into
	''' the m fields.
	''' </summary>
	Sub MontaSet()
		'@description: Rotina de montagem de SET de consulta generica
		
		On Error GoTo MontaSet_Erro
		
		Dim pSQL As String
		
		pSQL = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous set is released without an explicit Close, and the fresh Recordset is then
		' replaced by the one Execute returns.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		pSQL = "SELECT * FROM ESO_CAD_BENEFICIARIO_DEP"
		pSQL = pSQL & " WHERE "
		
		' Marker convention for CR_Traduz: '@' precedes a date value, '$[...]' wraps a text value
		' and '%' precedes a number.
		pSQL = pSQL & " DataGeracao = @" & mDataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND NroFilial = %" & mNroFilial
		pSQL = pSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		' Example: with TotalSet True and NroFilial 3, the text ends with "NroFilial = %3 AND
		' chvIdentificacao =$[...] ORDER BY NroDependente ASC". With TotalSet False it ends with
		' "AND NroDependente = %" and the dependent number, unordered.
		If Not mTotalSet Then 
			pSQL = pSQL & " AND NroDependente = %" & mNroDependente
		Else 
			pSQL = pSQL & " ORDER BY NroDependente ASC"
		End If 
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else 
				' Error 1019 shows the translator's message followed by the generated text, so the
				' failing statement is visible to the user.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		' An empty set gives Retorno 1 and leaves the m fields as they were, so the key values the
		' caller set stay in place.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else 
			Call sMoveDados()
		End If 
		
MontaSet_Fim: 
		Exit Sub
MontaSet_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Joins each dependent row to its beneficiary row on the five generation and key columns. It
	''' keeps only beneficiaries that have a nrReciboRetorno and matches CodEmpresa, NroFilial,
	''' chvIdentificacao and NroDependente, but not the generation date or time. Only the first row,
	''' the newest by DataGeracao, HoraGeracao and nrReciboRetorno descending, is copied, and it
	''' goes into the Hm fields.
	''' </summary>
	Sub MontaSetAnt()
		'@description: Montagem de SET de consulta com join
		
		On Error GoTo MontaSetAnt_Erro
		
		Dim pSQL As String
		
		pSQL = ""
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSetAnt", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSetAnt", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		pSQL = "SELECT ESO_CAD_BENEFICIARIO_DEP.* FROM ESO_CAD_BENEFICIARIO_DEP, ESO_CAD_BENEFICIARIO "
		pSQL = pSQL & " WHERE ESO_CAD_BENEFICIARIO_DEP.Datageracao = ESO_CAD_BENEFICIARIO.Datageracao "
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.Horageracao = ESO_CAD_BENEFICIARIO.Horageracao "
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.codempresa = ESO_CAD_BENEFICIARIO.codempresa "
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.nrofilial = ESO_CAD_BENEFICIARIO.nrofilial "
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.chvIdentificacao = ESO_CAD_BENEFICIARIO.chvIdentificacao "
		
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.NroFilial = %" & mNroFilial
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.chvIdentificacao =$[" & mchvIdentificacao & "]"
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO_DEP.NroDependente = %" & mNroDependente
		pSQL = pSQL & " AND ESO_CAD_BENEFICIARIO.nrReciboRetorno Is not Null "
		' For any database kind but 1, rows whose receipt equals the given literal are also
		' excluded; kind 1 relies on the IS NOT NULL test alone.
		If mTipoBanco <> 1 Then 
			pSQL = pSQL & "  AND ESO_CAD_BENEFICIARIO.nrReciboRetorno <> $[@@]"
		End If 
		
		pSQL = pSQL & " ORDER BY ESO_CAD_BENEFICIARIO.DataGeracao DESC, ESO_CAD_BENEFICIARIO.HoraGeracao DESC, ESO_CAD_BENEFICIARIO.nrReciboRetorno DESC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else 
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSetAnt", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else 
			' Unlike MontaSet, this fills the Hm fields. A following LeProximo would still copy
			' rows into the m fields through sMoveDados.
			Call sMoveDadosAnt()
		End If 
		
MontaSetAnt_Fim: 
		Exit Sub
MontaSetAnt_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSetAnt", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full six-column key exists and records the outcome for Salva.
	''' It returns False both when no row exists and when the check could not run; only mBuscaChave
	''' tells these two cases apart.
	''' </summary>
	Function BuscaChave() As Boolean
		On Error GoTo BuscaChave_Erro
		
		Dim pRegistros As ADODB.Recordset
		Dim pSQL As String
		
		mBuscaChave = False
		
		BuscaChave = False
		pSQL = ""
		
		' Leaving early keeps mBuscaChave False, so a following Salva reports error 1024 instead
		' of writing.
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		pSQL = "SELECT * FROM ESO_CAD_BENEFICIARIO_DEP"
		pSQL = pSQL & " WHERE "
		
		pSQL = pSQL & " DataGeracao = @" & mDataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND NroFilial = %" & mNroFilial
		pSQL = pSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		pSQL = pSQL & " AND NroDependente = %" & mNroDependente
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				pRegistros = mCnx.Execute(.CR_SQLGerado, , 0)
			Else 
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
				GoTo BuscaChave_Fim
			End If
		End With 
		
		If pRegistros.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If 
		
		mBuscaChave = True
		
' Reached on success, on a translation failure, and through Resume after a runtime error;
' pRegistros is closed only if it was actually opened.
BuscaChave_Fim: 
		If Not pRegistros Is Nothing Then
			If (pRegistros.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then pRegistros.Close()
		End If
		pRegistros = Nothing
		Exit Function
BuscaChave_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Fim
		
	End Function
	
	''' <summary>
	''' pModo 1 inserts a new row and is allowed only when BuscaChave found no row; any other pModo
	''' updates the row and is allowed only when it exists. For example, after BuscaChave returned
	''' True, Salva(1) shows error 15 and Salva(2) runs the UPDATE; after False, Salva(2) shows
	''' error 45.
	''' </summary>
	Sub Salva(ByVal pModo As Short)
		Dim pSQL As String
		
		On Error GoTo Salva_Erro
		
		pSQL = ""
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		Select Case True
			Case (Not mChaveExiste)
				Select Case pModo
					Case 1
					Case Else
						Call CR77Lib.oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
						mRetorno = 2
						Exit Sub
				End Select 
			Case Else
				Select Case pModo
					Case 1
						Call CR77Lib.oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
						mRetorno = 2
						Exit Sub
				End Select 
		End Select 
		
' Re-entered through Resume when the error dialog returns 4. pSQL is then rebuilt from the current
' field values and executed again.
Salva_Monta: 
		If pModo = 1 Then
			pSQL = "INSERT INTO ESO_CAD_BENEFICIARIO_DEP("
			pSQL = pSQL & "DataGeracao,"
			pSQL = pSQL & "HoraGeracao,"
			pSQL = pSQL & "CodEmpresa,"
			pSQL = pSQL & "NroFilial,"
			pSQL = pSQL & "cpfTrab,"
			pSQL = pSQL & "nisTrab,"
			pSQL = pSQL & "CodPessoa,"
			pSQL = pSQL & "chvIdentificacao,"
			pSQL = pSQL & "matricula,"
			pSQL = pSQL & "NroDependente,"
			pSQL = pSQL & "tpDep,"
			pSQL = pSQL & "nomeDep,"
			pSQL = pSQL & "dtNascto,"
			pSQL = pSQL & "cpfDep,"
			pSQL = pSQL & "sexoDep,"
			pSQL = pSQL & "depIRRF,"
			pSQL = pSQL & "incFisMen,"
			pSQL = pSQL & "depFinsPrev,"
			pSQL = pSQL & "ChaveAlteracao)"
			pSQL = pSQL & " VALUES ("
			
			' Trim gives an empty string both for an unset Object and for the empty string
			' sMoveDados stores for NULL, so either case is written as NULL.
			If Trim(mDataGeracao) = "" Then 
				pSQL = pSQL & "NULL,"
			Else 
				pSQL = pSQL & "@" & mDataGeracao & ","
			End If 
			
			pSQL = pSQL & "$[" & mHoraGeracao & "],"
			pSQL = pSQL & "$[" & mCodEmpresa & "],"
			pSQL = pSQL & "%" & mNroFilial & ","
			pSQL = pSQL & "$[" & mcpfTrab & "],"
			pSQL = pSQL & "$[" & mnisTrab & "],"
			pSQL = pSQL & "%" & mCodPessoa & ","
			pSQL = pSQL & "$[" & mchvIdentificacao & "],"
			pSQL = pSQL & "$[" & mmatricula & "],"
			pSQL = pSQL & "%" & mNroDependente & ","
			pSQL = pSQL & "$[" & mtpDep & "],"
			pSQL = pSQL & "$[" & mnomeDep & "],"
			
			If Trim(mdtNascto) = "" Then 
				pSQL = pSQL & "NULL,"
			Else 
				pSQL = pSQL & "@" & mdtNascto & ","
			End If 
			
			pSQL = pSQL & "$[" & mcpfDep & "],"
			pSQL = pSQL & "$[" & msexoDep & "],"
			pSQL = pSQL & "$[" & mdepIRRF & "],"
			pSQL = pSQL & "$[" & mincFisMen & "],"
			pSQL = pSQL & "$[" & mdepFinsPrev & "],"
			pSQL = pSQL & "$[" & mChaveAlteracao & "])"
		Else 
			' The six key columns appear only in the WHERE clause, so an update rewrites the other
			' columns of exactly the row BuscaChave checked and never changes its key.
			pSQL = "UPDATE ESO_CAD_BENEFICIARIO_DEP SET "
			pSQL = pSQL & "cpfTrab =$[" & mcpfTrab & "],"
			pSQL = pSQL & "nisTrab =$[" & mnisTrab & "],"
			pSQL = pSQL & "CodPessoa = %" & mCodPessoa & ","
			pSQL = pSQL & "matricula =$[" & mmatricula & "],"
			pSQL = pSQL & "tpDep =$[" & mtpDep & "],"
			pSQL = pSQL & "nomeDep =$[" & mnomeDep & "],"
			
			' Here the test is IsDate6 rather than a blank check. A non-date value such as "x"
			' therefore becomes NULL on update, while the insert branch would write "@x".
			If Not VBLibrary.VB6Methods.IsDate6(mdtNascto) Then 
				pSQL = pSQL & "dtNascto = NULL,"
			Else 
				pSQL = pSQL & "dtNascto = @" & mdtNascto & ","
			End If 
			
			pSQL = pSQL & "cpfDep =$[" & mcpfDep & "],"
			pSQL = pSQL & "sexoDep =$[" & msexoDep & "],"
			pSQL = pSQL & "depIRRF =$[" & mdepIRRF & "],"
			pSQL = pSQL & "incFisMen =$[" & mincFisMen & "],"
			pSQL = pSQL & "depFinsPrev =$[" & mdepFinsPrev & "],"
			pSQL = pSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			pSQL = pSQL & " WHERE "
			
			pSQL = pSQL & " DataGeracao = @" & mDataGeracao
			pSQL = pSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			pSQL = pSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			pSQL = pSQL & " AND NroFilial = %" & mNroFilial
			pSQL = pSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			pSQL = pSQL & " AND NroDependente = %" & mNroDependente
		End If 
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else 
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		' Retorno becomes 0 only after Execute returned without raising an error.
		mRetorno = 0
		
Salva_Fim: 
		Exit Sub
Salva_Erro: 
		' A reply of 4 retries the whole statement; any other reply ends with Retorno 2.
		Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
			Case 4 : Resume Salva_Monta
			Case Else
		End Select 
		mRetorno = 2
		Resume Salva_Fim
		
	End Sub
	
	Property HDataGeracao() As Object
		Get
			HDataGeracao = HmDataGeracao
		End Get
		Set(ByVal Value As Object)
			HmDataGeracao = Value
		End Set
	End Property
	
	Property HHoraGeracao() As String
		Get
			HHoraGeracao = HmHoraGeracao
		End Get
		Set(ByVal Value As String)
			HmHoraGeracao = Value
		End Set
	End Property
	
	Property HCodEmpresa() As String
		Get
			HCodEmpresa = HmCodEmpresa
		End Get
		Set(ByVal Value As String)
			HmCodEmpresa = Value
		End Set
	End Property
	
	Property HNroFilial() As Short
		Get
			HNroFilial = HmNroFilial
		End Get
		Set(ByVal Value As Short)
			HmNroFilial = Value
		End Set
	End Property
	
	Property HcpfTrab() As String
		Get
			HcpfTrab = HmcpfTrab
		End Get
		Set(ByVal Value As String)
			HmcpfTrab = Value
		End Set
	End Property
	
	Property HnisTrab() As String
		Get
			HnisTrab = HmnisTrab
		End Get
		Set(ByVal Value As String)
			HmnisTrab = Value
		End Set
	End Property
	
	Property HCodPessoa() As Integer
		Get
			HCodPessoa = HmCodPessoa
		End Get
		Set(ByVal Value As Integer)
			HmCodPessoa = Value
		End Set
	End Property
	
	Property HchvIdentificacao() As String
		Get
			HchvIdentificacao = HmchvIdentificacao
		End Get
		Set(ByVal Value As String)
			HmchvIdentificacao = Value
		End Set
	End Property
	
	Property Hmatricula() As String
		Get
			Hmatricula = Hmmatricula
		End Get
		Set(ByVal Value As String)
			Hmmatricula = Value
		End Set
	End Property
	
	Property HNroDependente() As Short
		Get
			HNroDependente = HmNroDependente
		End Get
		Set(ByVal Value As Short)
			HmNroDependente = Value
		End Set
	End Property
	
	Property HtpDep() As String
		Get
			HtpDep = HmtpDep
		End Get
		Set(ByVal Value As String)
			HmtpDep = Value
		End Set
	End Property
	
	Property HnomeDep() As String
		Get
			HnomeDep = HmnomeDep
		End Get
		Set(ByVal Value As String)
			HmnomeDep = Value
		End Set
	End Property
	
	Property HdtNascto() As Object
		Get
			HdtNascto = HmdtNascto
		End Get
		Set(ByVal Value As Object)
			HmdtNascto = Value
		End Set
	End Property
	
	Property HcpfDep() As String
		Get
			HcpfDep = HmcpfDep
		End Get
		Set(ByVal Value As String)
			HmcpfDep = Value
		End Set
	End Property
	
	Property HdepIRRF() As String
		Get
			HdepIRRF = HmdepIRRF
		End Get
		Set(ByVal Value As String)
			HmdepIRRF = Value
		End Set
	End Property
	
	Property HsexoDep() As String
		Get
			HsexoDep = HmsexoDep
		End Get
		Set(ByVal Value As String)
			HmsexoDep = Value
		End Set
	End Property
	
	Property HincFisMen() As String
		Get
			HincFisMen = HmincFisMen
		End Get
		Set(ByVal Value As String)
			HmincFisMen = Value
		End Set
	End Property
	
	Property HdepFinsPrev() As String
		Get
			HdepFinsPrev = HmdepFinsPrev
		End Get
		Set(ByVal Value As String)
			HmdepFinsPrev = Value
		End Set
	End Property
	
	''' <summary>
	''' Copies every column of mDset's current row into the m fields, turning NULL into an empty
	''' string for text and date fields and 0 for numeric ones. A conversion failure, such as a
	''' NroFilial outside the Short range, jumps to the handler with the earlier fields already
	''' overwritten.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo sMoveDados_Error
		
		' These guards matter only for direct calls; MontaSet and LeProximo test EOF before
		' calling.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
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
		If IsDBNull(mDset.Fields("NroDependente").Value) Then
			mNroDependente = 0
		Else 
			mNroDependente = mDset.Fields("NroDependente").Value
		End If 
		If IsDBNull(mDset.Fields("tpDep").Value) Then
			mtpDep = ""
		Else 
			mtpDep = mDset.Fields("tpDep").Value
		End If 
		If IsDBNull(mDset.Fields("nomeDep").Value) Then
			mnomeDep = ""
		Else 
			mnomeDep = mDset.Fields("nomeDep").Value
		End If 
		If IsDBNull(mDset.Fields("dtNascto").Value) Then
			mdtNascto = ""
		Else 
			mdtNascto = mDset.Fields("dtNascto").Value
		End If 
		If IsDBNull(mDset.Fields("cpfDep").Value) Then
			mcpfDep = ""
		Else 
			mcpfDep = mDset.Fields("cpfDep").Value
		End If 
		If IsDBNull(mDset.Fields("sexoDep").Value) Then
			msexoDep = ""
		Else 
			msexoDep = mDset.Fields("sexoDep").Value
		End If 
		If IsDBNull(mDset.Fields("depIRRF").Value) Then
			mdepIRRF = ""
		Else 
			mdepIRRF = mDset.Fields("depIRRF").Value
		End If 
		If IsDBNull(mDset.Fields("incFisMen").Value) Then
			mincFisMen = ""
		Else 
			mincFisMen = mDset.Fields("incFisMen").Value
		End If 
		If IsDBNull(mDset.Fields("depFinsPrev").Value) Then
			mdepFinsPrev = ""
		Else 
			mdepFinsPrev = mDset.Fields("depFinsPrev").Value
		End If 
		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else 
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If 
		
		mRetorno = 0
		
sMoveDados_Fim: 
		Exit Sub
sMoveDados_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MoveDados", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Same copy as sMoveDados but into the Hm fields, taken from the row MontaSetAnt selected;
	''' ChaveAlteracao is not copied.
	''' </summary>
	Private Sub sMoveDadosAnt()
		On Error GoTo sMoveDadosAnt_Error
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields("DataGeracao").Value) Then
			HmDataGeracao = ""
		Else 
			HmDataGeracao = mDset.Fields("DataGeracao").Value
		End If 
		If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
			HmHoraGeracao = ""
		Else 
			HmHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If 
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			HmCodEmpresa = ""
		Else 
			HmCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If 
		If IsDBNull(mDset.Fields("NroFilial").Value) Then
			HmNroFilial = 0
		Else 
			HmNroFilial = mDset.Fields("NroFilial").Value
		End If 
		If IsDBNull(mDset.Fields("cpfTrab").Value) Then
			HmcpfTrab = ""
		Else 
			HmcpfTrab = mDset.Fields("cpfTrab").Value
		End If 
		If IsDBNull(mDset.Fields("nisTrab").Value) Then
			HmnisTrab = ""
		Else 
			HmnisTrab = mDset.Fields("nisTrab").Value
		End If 
		If IsDBNull(mDset.Fields("CodPessoa").Value) Then
			HmCodPessoa = 0
		Else 
			HmCodPessoa = mDset.Fields("CodPessoa").Value
		End If 
		If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
			HmchvIdentificacao = ""
		Else 
			HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If 
		If IsDBNull(mDset.Fields("matricula").Value) Then
			Hmmatricula = ""
		Else 
			Hmmatricula = mDset.Fields("matricula").Value
		End If 
		If IsDBNull(mDset.Fields("NroDependente").Value) Then
			HmNroDependente = 0
		Else 
			HmNroDependente = mDset.Fields("NroDependente").Value
		End If 
		If IsDBNull(mDset.Fields("tpDep").Value) Then
			HmtpDep = ""
		Else 
			HmtpDep = mDset.Fields("tpDep").Value
		End If 
		If IsDBNull(mDset.Fields("nomeDep").Value) Then
			HmnomeDep = ""
		Else 
			HmnomeDep = mDset.Fields("nomeDep").Value
		End If 
		If IsDBNull(mDset.Fields("dtNascto").Value) Then
			HmdtNascto = ""
		Else 
			HmdtNascto = mDset.Fields("dtNascto").Value
		End If 
		If IsDBNull(mDset.Fields("cpfDep").Value) Then
			HmcpfDep = ""
		Else 
			HmcpfDep = mDset.Fields("cpfDep").Value
		End If 
		If IsDBNull(mDset.Fields("sexoDep").Value) Then
			HmsexoDep = ""
		Else 
			HmsexoDep = mDset.Fields("sexoDep").Value
		End If 
		If IsDBNull(mDset.Fields("depIRRF").Value) Then
			HmdepIRRF = ""
		Else 
			HmdepIRRF = mDset.Fields("depIRRF").Value
		End If 
		If IsDBNull(mDset.Fields("incFisMen").Value) Then
			HmincFisMen = ""
		Else 
			HmincFisMen = mDset.Fields("incFisMen").Value
		End If 
		If IsDBNull(mDset.Fields("depFinsPrev").Value) Then
			HmdepFinsPrev = ""
		Else 
			HmdepFinsPrev = mDset.Fields("depFinsPrev").Value
		End If 
		
		mRetorno = 0
		
sMoveDadosAnt_Fim: 
		Exit Sub
sMoveDadosAnt_Error: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MoveDadosAnt", 0)
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Deletes every dependent row for CodEmpresa, NroFilial and chvIdentificacao, across all
	''' generation dates and times and all NroDependente values. It does not test mCnx or mTipoBanco
	''' first, so a missing connection surfaces through the handler as Retorno 2.
	''' </summary>
	Sub Exclui()
		Dim pSQL As String
		
		'@description: Exclusao de registro no banco de dados
		
		On Error GoTo Exclui_Erro
		
		pSQL = "DELETE FROM ESO_CAD_BENEFICIARIO_DEP"
		pSQL = pSQL & " WHERE "
		
		pSQL = pSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND NroFilial = %" & mNroFilial
		pSQL = pSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else 
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		mRetorno = 0
		
Exclui_Fim: 
		Exit Sub
Exclui_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Narrower than Exclui: it adds DataGeracao and HoraGeracao to the filter, removing all
	''' dependents of one generation whatever their NroDependente.
	''' </summary>
	Sub ExcluiDependentes()
		Dim pSQL As String
		
		'@description: Exclusao de registro no banco de dados
		
		On Error GoTo ExcluiDependentes_Erro
		
		pSQL = "DELETE FROM ESO_CAD_BENEFICIARIO_DEP"
		pSQL = pSQL & " WHERE "
		
		pSQL = pSQL & " DataGeracao = @" & mDataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND NroFilial = %" & mNroFilial
		pSQL = pSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else 
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: ExcluiDependentes", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With 
		
		mRetorno = 0
		
ExcluiDependentes_Fim: 
		Exit Sub
ExcluiDependentes_Erro: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: ExcluiDependentes", 0)
		mRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Advances mDset one row and reloads the m fields. At the end of the set Retorno becomes 1 and
	''' the fields keep the last row. Resume Next swallows errors, so a failing MoveNext does not
	''' change Retorno by itself.
	''' </summary>
	Sub LeProximo()
		'@description: Leitura de proximo registro dentro do SET, chamado atraves de movenext
		
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else 
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			Else 
				Call sMoveDados()
			End If 
		End If 
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Drops the references to the set and the connection without closing either; the connection
	''' was supplied by the caller.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' The finalizer and both Dispose paths run the same teardown, so it may run more than once;
	''' setting the references to Nothing again has no further effect.
	''' </summary>
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted; managed and finalizer paths do the same thing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
