' Maps rows of the ESO_COND_AMB_TRAB_EPI table to and from the fields of one object, through an
' ADODB connection handed in by the caller. Callers set the connection (BDConexao) and the
' database kind (BDClasse) and fill the key properties. They then either call MontaSet to load the
' first matching row and LeProximo to step through the rest, or call BuscaChave followed by Salva
' to insert or update, or call Exclui to delete. Every statement is built as text with $[...], %
' and @ markers, passed through CR77Lib.oSQL.CR_Traduz, and only the resulting CR_SQLGerado is
' executed. Outcomes of MontaSet, LeProximo, Salva and Exclui are read from Retorno: 0 on success,
' 1 when no row is available, 2 after an error already shown through CR77Lib.oErr.CR_ExibeErros.
Imports ADODB

Friend Class o77EsoCnAmTrEpi
    Implements IDisposable

	Const ctObj As String = "o77EsoCnAmTrEpi"

	''' <summary>
	''' Set only by BuscaChave and read by Salva: mChaveExiste records whether the key row was
	''' found, and mBuscaChave records that the lookup completed without error. Both keep their
	''' values until BuscaChave runs again.
	''' </summary>
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False

	''' <summary>
	''' mCnx is the caller's connection. mDset holds the open result of MontaSet and is the cursor
	''' that LeProximo advances.
	''' </summary>
	Private mCnx As Connection = Nothing
	Private mDset As Recordset = Nothing
	''' <summary>
	''' Status read through Retorno: 0 means success, 1 means no row (empty result or end of
	''' cursor), and 2 means an error that has already been reported.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the codEquipamento filter and returns every equipment row for the
	''' key, sorted. Setting BDConexao forces this to True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short

	''' <summary>
	''' -1 means BDClasse was never set, and MontaSet and BuscaChave refuse to run in that state.
	''' </summary>
	Private mTipoBanco As Short = -1

	''' <summary>
	''' Object rather than a date type, so it can hold the "" that sMoveDados stores for a NULL
	''' column. Salva's insert writes that blank value as NULL.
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
    Private mCodAmbiente As String = ""
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
	Private mcodAgente As String = ""
	Private mcodEquipamento As String = ""
	Private mtpEpiEpc As Short
    Private mdscEpi1 As String = ""
	Private mdscEpi2 As String = ""
	Private mdscEpi3 As String = ""
	Private mdscEpi4 As String = ""
	Private mcaEPI As String = ""
	Private meficaciaEpi As String = ""
	Private mmedProtecao As String = ""
	Private mcondFuncionamento As String = ""
	Private mprazoValidade As String = ""
    Private mperiodicTroca As String = ""
    Private mhigienizacao As String = ""
    Private mChaveAlteracao As String = ""
    Private musoIninterrupto As String = ""

    Public Property usoIninterrupto() As String
        Get
            usoIninterrupto = musoIninterrupto
        End Get
        Set(ByVal Value As String)
            musoIninterrupto = Value
        End Set
    End Property

	Public Property codAgente() As String
		Get
            codAgente = mcodAgente
		End Get
		Set(ByVal Value As String)
            mcodAgente = Value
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

	Public Property CodAmbiente() As String
		Get
            CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal Value As String)
            mCodAmbiente = Value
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

	Public Property CodEquipamento() As String
		Get
			CodEquipamento = mcodEquipamento
		End Get
		Set(ByVal Value As String)
			mcodEquipamento = Value
		End Set
	End Property

	Public Property caEPI() As String
		Get
			caEPI = mcaEPI
		End Get
		Set(ByVal Value As String)
			mcaEPI = Value
		End Set
	End Property

	Public Property eficaciaEPI() As String
		Get
			eficaciaEPI = meficaciaEpi
		End Get
		Set(ByVal Value As String)
			meficaciaEpi = Value
		End Set
	End Property

	Public Property medProtecao() As String
		Get
			medProtecao = mmedProtecao
		End Get
		Set(ByVal Value As String)
			mmedProtecao = Value
		End Set
	End Property

	Public Property condFuncionamento() As String
		Get
			condFuncionamento = mcondFuncionamento
		End Get
		Set(ByVal Value As String)
            mcondFuncionamento = Value
		End Set
	End Property

	Public Property prazoValidade() As String
		Get
			prazoValidade = mprazoValidade
		End Get
		Set(ByVal Value As String)
			mprazoValidade = Value
		End Set
	End Property

	Public Property periodicTroca() As String
		Get
            periodicTroca = mperiodicTroca
		End Get
		Set(ByVal Value As String)
            mperiodicTroca = Value
		End Set
	End Property

	Public Property higienizacao() As String
		Get
			higienizacao = mhigienizacao
		End Get
		Set(ByVal Value As String)
			mhigienizacao = Value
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

	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As Connection)
			' The Connection created here is replaced at once by Value. The caller's connection is
			' kept, not a copy. Setting this also switches MontaSet to list mode, so TotalSet =
			' False must be assigned after BDConexao to fetch a single equipment row.
			mCnx = New Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Write-only switch for MontaSet's filter mode. It is overwritten to True whenever BDConexao
	''' is set.
	''' </summary>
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
	''' Loads the first matching row into the fields through sMoveDados and leaves mDset open for
	''' LeProximo. The key is DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and
	''' codAgente. CodAmbiente is not part of this filter, so rows from every CodAmbiente with that
	''' key are returned.
	''' </summary>
	Public Sub MontaSet()
		Dim mSQL As String = ""

		On Error GoTo MontaSet_Erro

		' Both checks stop before any query is built. They report through CR_ExibeErros and return
		' status 2.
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

		' The previous cursor is dropped first, so a failed call leaves no stale result for
		' LeProximo to continue from.
		mDset = Nothing
		mDset = New Recordset

        mSQL = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"

		mSQL = mSQL & " WHERE "

		' Values are spliced into the text with markers that follow the field types: @ before the
		' date object, % before the numeric fields, and $[...] around the string fields. CR_Traduz
		' turns this text into the final SQL.
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND NroFilial = %" & mNroFilial
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND codAgente =$[" & mcodAgente & "]"

		' Example: with three equipment rows for one agent, TotalSet True yields all three ordered
		' by codEquipamento, and LeProximo walks them. With TotalSet False, only the row whose
		' codEquipamento equals the current field is returned.
		If mTotalSet = False Then
			mSQL = mSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"
		Else
			mSQL = mSQL & " ORDER BY codEquipamento ASC"
		End If

		With CR77Lib.oSQL
			' If the translation fails, the message and the generated text are shown and nothing
			' is executed.
			If .CR_Traduz(mSQL, False) = True Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		' An empty result leaves every field as the caller set it and returns status 1.
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If

		' sMoveDados sets Retorno to 0, or to 2 if a column read fails.
		Call sMoveDados()

		Exit Sub

MontaSet_Erro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Returns True when a row with the full key exists, CodAmbiente and codEquipamento included.
	''' Salva must be preceded by this call. The lookup uses its own temporary recordset, so the
	''' cursor opened by MontaSet is not disturbed.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQL As String = ""
		Dim mDsetTemp As Recordset
		Dim mRet As Boolean

		On Error GoTo BuscaChave_Erro

		' The flag is cleared first, so any early exit or error leaves Salva refusing to write
		' until a lookup succeeds. The connection and type checks return False without touching
		' Retorno.
		mBuscaChave = False
		mRet = False

		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			BuscaChave = mRet
			Exit Function
		End If

		If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			BuscaChave = mRet
			Exit Function
		End If

        ' The key matches the WHERE clause used by the UPDATE in Salva and by Exclui, so the
        ' existence answer refers to exactly the row those statements target.
        mSQL = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"

		mSQL = mSQL & " WHERE "
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND NroFilial = %" & mNroFilial
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		mSQL = mSQL & " AND codAgente =$[" & mcodAgente & "]"
		mSQL = mSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) = True Then
				mDsetTemp = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo BuscaChave_Fim
			End If
		End With

		' Only whether the result is empty matters; none of the columns are read.
		If mDsetTemp.EOF = True Then
			mChaveExiste = False
			mRet = False
		Else
			mChaveExiste = True
			mRet = True
		End If

		' Reached only when the query actually ran. A translation failure jumps past this line, so
		' mBuscaChave stays False.
		mBuscaChave = True

' Shared exit for both the normal path and the error path. It releases the temporary recordset and
' returns mRet.
BuscaChave_Fim:
		mDsetTemp = Nothing
		BuscaChave = mRet
		Exit Function

BuscaChave_Erro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		mRet = False
		Resume BuscaChave_Fim
	End Function

	''' <summary>
	''' Writes the current fields according to the last BuscaChave result. pModo = 1 inserts and is
	''' accepted only when the key was not found. Any other pModo updates and is accepted only when
	''' the key was found. Every other combination is reported and returns status 2 without touching
	''' the table.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim mSQL As String = ""
		Dim mModo As Short

		On Error GoTo Salva_Erro

		' Guards against writing with a stale or failed lookup. Without a completed BuscaChave,
		' the insert-or-update choice below has nothing to go on.
		If mBuscaChave = False Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mChaveExiste = False Then
			If pModo = 1 Then
				mModo = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				mModo = 0
			Else
				Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If

' Re-entry point for the error handler. The statement is rebuilt from the current fields and
' executed again.
Salva_Monta:
		If mModo = 1 Then
            mSQL = "INSERT INTO ESO_COND_AMB_TRAB_EPI("
			mSQL = mSQL & "DataGeracao,"
			mSQL = mSQL & "HoraGeracao,"
			mSQL = mSQL & "CodEmpresa,"
			mSQL = mSQL & "NroFilial,"
			mSQL = mSQL & "cpfTrab,"
			mSQL = mSQL & "nisTrab,"
			mSQL = mSQL & "CodPessoa,"
			mSQL = mSQL & "chvIdentificacao,"
			mSQL = mSQL & "matricula,"
			mSQL = mSQL & "CodAmbiente,"
			mSQL = mSQL & "CodGrupoRisco,"
			mSQL = mSQL & "CodRisco,"
			mSQL = mSQL & "codAgente,"
			mSQL = mSQL & "codEquipamento,"
			mSQL = mSQL & "tpEpiEpc,"
			mSQL = mSQL & "dscEpi1,"
			mSQL = mSQL & "dscEpi2,"
			mSQL = mSQL & "dscEpi3,"
			mSQL = mSQL & "dscEpi4,"
			mSQL = mSQL & "caEPI,"
			mSQL = mSQL & "eficaciaEPI,"
			mSQL = mSQL & "medProtecao,"
			mSQL = mSQL & "condFuncionamento,"
			mSQL = mSQL & "prazoValidade,"
			mSQL = mSQL & "periodicTroca,"
			mSQL = mSQL & "higienizacao,"
            mSQL = mSQL & "usoIninterrupto,"
			mSQL = mSQL & "ChaveAlteracao)"

			mSQL = mSQL & " VALUES ("

			' A blank date, such as the "" that sMoveDados stores for NULL, is written as SQL
			' NULL. Any other value gets the @ marker.
			If Trim(mDataGeracao) = "" Then
				mSQL = mSQL & "NULL,"
			Else
				mSQL = mSQL & "@" & mDataGeracao & ","
			End If

			mSQL = mSQL & "$[" & mHoraGeracao & "],"
			mSQL = mSQL & "$[" & mCodEmpresa & "],"
			mSQL = mSQL & "%" & mNroFilial & ","
			mSQL = mSQL & "$[" & mcpfTrab & "],"
			mSQL = mSQL & "$[" & mnisTrab & "],"
			mSQL = mSQL & "%" & mCodPessoa & ","
			mSQL = mSQL & "$[" & mchvIdentificacao & "],"
			mSQL = mSQL & "$[" & mmatricula & "],"
			mSQL = mSQL & "$[" & mCodAmbiente & "],"
			mSQL = mSQL & "%" & mCodGrupoRisco & ","
			mSQL = mSQL & "%" & mCodRisco & ","
			mSQL = mSQL & "$[" & mcodAgente & "],"
			mSQL = mSQL & "$[" & mcodEquipamento & "],"
			mSQL = mSQL & "%" & mtpEpiEpc & ","
            mSQL = mSQL & "$[" & mdscEpi1 & "],"
			mSQL = mSQL & "$[" & mdscEpi2 & "],"
			mSQL = mSQL & "$[" & mdscEpi3 & "],"
			mSQL = mSQL & "$[" & mdscEpi4 & "],"
			mSQL = mSQL & "$[" & mcaEPI & "],"
			mSQL = mSQL & "$[" & meficaciaEpi & "],"
			mSQL = mSQL & "$[" & mmedProtecao & "],"
			mSQL = mSQL & "$[" & mcondFuncionamento & "],"
			mSQL = mSQL & "$[" & mprazoValidade & "],"
			mSQL = mSQL & "$[" & mperiodicTroca & "],"
			mSQL = mSQL & "$[" & mhigienizacao & "],"
			mSQL = mSQL & "$[" & musoIninterrupto & "],"
			mSQL = mSQL & "$[" & mChaveAlteracao & "])"

		Else
            ' The update rewrites every non-key column. The key columns appear only in the WHERE
            ' clause, so changing a key property here selects a different target row instead of
            ' renaming one.
            mSQL = "UPDATE ESO_COND_AMB_TRAB_EPI SET "

			mSQL = mSQL & "cpfTrab =$[" & mcpfTrab & "],"
			mSQL = mSQL & "nisTrab =$[" & mnisTrab & "],"
			mSQL = mSQL & "CodPessoa = %" & mCodPessoa & ","
			mSQL = mSQL & "matricula =$[" & mmatricula & "],"
			mSQL = mSQL & "CodGrupoRisco = %" & mCodGrupoRisco & ","
			mSQL = mSQL & "CodRisco = %" & mCodRisco & ","
			mSQL = mSQL & "tpEpiEpc = %" & mtpEpiEpc & ","
			mSQL = mSQL & "dscEpi1 =$[" & mdscEpi1 & "],"
			mSQL = mSQL & "dscEpi2 =$[" & mdscEpi2 & "],"
			mSQL = mSQL & "dscEpi3 =$[" & mdscEpi3 & "],"
			mSQL = mSQL & "dscEpi4 =$[" & mdscEpi4 & "],"
			mSQL = mSQL & "caEPI =$[" & mcaEPI & "],"
			mSQL = mSQL & "eficaciaEPI =$[" & meficaciaEpi & "],"
			mSQL = mSQL & "medProtecao =$[" & mmedProtecao & "],"
			mSQL = mSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"
			mSQL = mSQL & "prazoValidade =$[" & mprazoValidade & "],"
			mSQL = mSQL & "periodicTroca =$[" & mperiodicTroca & "],"
			mSQL = mSQL & "higienizacao =$[" & mhigienizacao & "],"
			mSQL = mSQL & "usoIninterrupto =$[" & musoIninterrupto & "],"
			mSQL = mSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

			' Same eight-column key as BuscaChave and Exclui.
			mSQL = mSQL & " WHERE "

			mSQL = mSQL & " DataGeracao = @" & mDataGeracao
			mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQL = mSQL & " AND NroFilial = %" & mNroFilial
			mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			mSQL = mSQL & " AND codAgente =$[" & mcodAgente & "]"

			mSQL = mSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"
		End If

		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) = True Then
				' Whether a row was actually inserted or updated is not checked. Reaching the next
				' line is enough for status 0.
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

Salva_Fim:
		Exit Sub

Salva_Erro:
		' When CR_ExibeErros returns 4, control resumes at Salva_Monta and the whole statement is
		' built and run again. Any other result ends with status 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then Resume Salva_Monta
		mRetorno = 2
		Resume Salva_Fim
	End Sub

	''' <summary>
	''' Copies the current row of mDset into the fields. NULL text columns become "" and NULL
	''' numeric columns become 0, so after a load, blank and zero cannot be told apart from NULL.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo MoveDados_Erro

		' Both exits return status 1 and leave the fields unchanged.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If

		' A NULL date becomes "", not a date value. That blank is what Salva's insert later turns
		' back into NULL.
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

		' Numeric columns are assigned straight into Short or Integer fields. A stored value
		' outside the field's range raises an error, which the handler reports as status 2, with
		' earlier fields in this method already overwritten.
		If IsDBNull(mDset.Fields("NroFilial").Value) = True Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If

		If IsDBNull(mDset.Fields("cpfTrab").Value) = True Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If

		If IsDBNull(mDset.Fields("nisTrab").Value) = True Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If

		If IsDBNull(mDset.Fields("CodPessoa").Value) = True Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If

		If IsDBNull(mDset.Fields("chvIdentificacao").Value) = True Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If

		If IsDBNull(mDset.Fields("matricula").Value) = True Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If

        If IsDBNull(mDset.Fields("CodAmbiente").Value) = True Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = mDset.Fields("CodAmbiente").Value
        End If

		If IsDBNull(mDset.Fields("CodGrupoRisco").Value) = True Then
			mCodGrupoRisco = 0
		Else
			mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
		End If

		If IsDBNull(mDset.Fields("CodRisco").Value) = True Then
			mCodRisco = 0
		Else
			mCodRisco = mDset.Fields("CodRisco").Value
		End If

		If IsDBNull(mDset.Fields("codAgente").Value) = True Then
			mcodAgente = ""
		Else
			mcodAgente = mDset.Fields("codAgente").Value
		End If

		If IsDBNull(mDset.Fields("CodEquipamento").Value) = True Then
			mcodEquipamento = ""
		Else
			mcodEquipamento = mDset.Fields("CodEquipamento").Value
		End If

		If IsDBNull(mDset.Fields("tpEpiEpc").Value) = True Then
			mtpEpiEpc = 0
		Else
			mtpEpiEpc = mDset.Fields("tpEpiEpc").Value
		End If

		If IsDBNull(mDset.Fields("dscEpi1").Value) = True Then
            mdscEpi1 = ""
		Else
			mdscEpi1 = mDset.Fields("dscEpi1").Value
		End If

		If IsDBNull(mDset.Fields("dscEpi2").Value) = True Then
			mdscEpi2 = ""
		Else
			mdscEpi2 = mDset.Fields("dscEpi2").Value
		End If

		If IsDBNull(mDset.Fields("dscEpi3").Value) = True Then
			mdscEpi3 = ""
		Else
			mdscEpi3 = mDset.Fields("dscEpi3").Value
		End If

		If IsDBNull(mDset.Fields("dscEpi4").Value) = True Then
			mdscEpi4 = ""
		Else
			mdscEpi4 = mDset.Fields("dscEpi4").Value
		End If

		If IsDBNull(mDset.Fields("caEPI").Value) = True Then
			mcaEPI = ""
		Else
			mcaEPI = mDset.Fields("caEPI").Value
		End If

		If IsDBNull(mDset.Fields("eficaciaEPI").Value) = True Then
			meficaciaEpi = ""
		Else
			meficaciaEpi = mDset.Fields("eficaciaEPI").Value
		End If

		If IsDBNull(mDset.Fields("medProtecao").Value) = True Then
			mmedProtecao = ""
		Else
			mmedProtecao = mDset.Fields("medProtecao").Value
		End If

		If IsDBNull(mDset.Fields("condFuncionamento").Value) = True Then
			mcondFuncionamento = ""
		Else
			mcondFuncionamento = mDset.Fields("condFuncionamento").Value
		End If

		If IsDBNull(mDset.Fields("prazoValidade").Value) = True Then
			mprazoValidade = ""
		Else
			mprazoValidade = mDset.Fields("prazoValidade").Value
		End If

		If IsDBNull(mDset.Fields("periodicTroca").Value) = True Then
			mperiodicTroca = ""
		Else
			mperiodicTroca = mDset.Fields("periodicTroca").Value
		End If

		If IsDBNull(mDset.Fields("higienizacao").Value) = True Then
			mhigienizacao = ""
		Else
			mhigienizacao = mDset.Fields("higienizacao").Value
		End If

		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) = True Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If

        If IsDBNull(mDset.Fields("usoIninterrupto").Value) = True Then
            musoIninterrupto = ""
        Else
            musoIninterrupto = mDset.Fields("usoIninterrupto").Value
        End If


		' Status 0 only after every column has been copied. A failure partway leaves some fields
		' from the new row and some from before.
		mRetorno = 0

		Exit Sub

MoveDados_Erro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	Public Property tpEpiEpc() As Short
		Get
			tpEpiEpc = mtpEpiEpc
		End Get
		Set(ByVal Value As Short)
			mtpEpiEpc = Value
		End Set
	End Property

	Public Property dscEpi1() As String
		Get
			dscEpi1 = mdscEpi1
		End Get
		Set(ByVal Value As String)
			mdscEpi1 = Value
		End Set
	End Property

	Public Property dscEpi2() As String
		Get
			dscEpi2 = mdscEpi2
		End Get
		Set(ByVal Value As String)
			mdscEpi2 = Value
		End Set
	End Property

	Public Property dscEpi3() As String
		Get
			dscEpi3 = mdscEpi3
		End Get
		Set(ByVal Value As String)
			mdscEpi3 = Value
		End Set
	End Property

	Public Property dscEpi4() As String
		Get
			dscEpi4 = mdscEpi4
		End Get
		Set(ByVal Value As String)
			mdscEpi4 = Value
		End Set
	End Property

	''' <summary>
	''' Deletes the row matching the same eight-column key as BuscaChave and Salva's update. It runs
	''' without a prior lookup or connection/type check, so status 0 means the statement executed,
	''' not that a row existed.
	''' </summary>
	Public Sub Exclui()
		Dim mSQL As String = ""

		On Error GoTo Exclui_Erro

        mSQL = "DELETE FROM ESO_COND_AMB_TRAB_EPI"

		mSQL = mSQL & " WHERE "

		' Any key field left at its default still takes part in the filter, for example NroFilial
		' 0 or CodAmbiente "". The delete then matches only rows holding those values.
		mSQL = mSQL & " DataGeracao = @" & mDataGeracao
		mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQL = mSQL & " AND NroFilial = %" & mNroFilial
		mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		mSQL = mSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		mSQL = mSQL & " AND codAgente =$[" & mcodAgente & "]"

		mSQL = mSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"

		With CR77Lib.oSQL
			If .CR_Traduz(mSQL, False) = True Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		mRetorno = 0

Exclui_Fim:
		Exit Sub

Exclui_Erro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Resume Exclui_Fim
	End Sub

	''' <summary>
	''' Advances the cursor opened by MontaSet and loads the next row into the fields. At the end of
	''' the rows, status becomes 1 and the fields keep the last row's values.
	''' </summary>
	Public Sub LeProximo()
		' Errors in this method are ignored, so Retorno is set only by the checks below and by
		' sMoveDados.
		On Error Resume Next

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		mDset.MoveNext()

		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If

		Call sMoveDados()
	End Sub

	Private Sub Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Only drops this object's references to the recordset and the connection. Close is not called
	''' on either, and the caller's connection stays usable through its own reference.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		mDset = Nothing
		mCnx = Nothing
	End Sub

	Public Sub New()
		Class_Initialize_VB6()
	End Sub

    ''' <summary>
    ''' Dispose(False) is passed here, but Dispose(Boolean) ignores the argument, so the same
    ''' release runs either way.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
