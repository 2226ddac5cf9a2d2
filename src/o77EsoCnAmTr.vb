Imports VBLibrary.VB6Methods

''' <summary>
''' Table-access object for rows of ESO_COND_AMB_TRAB and its child tables ESO_COND_AMB_TRAB_ATIV,
''' _COD_ATIV, _RISCO, _EPI and _RESP. Callers set the key properties, then call BuscaChave before
''' Salva, or MontaSet and then LeProximo to walk rows. Every method reads the instance fields. The
''' outcome is reported through Retorno or through a Boolean return value.
''' </summary>
Friend Class o77EsoCnAmTr
	Implements IDisposable
	'
	'--- Constantes
	Private Const ctObj As String = "o77EsoCnAmTr"
	'
	'--- Variáveis
	Dim mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave has run its query to the end without error. Salva refuses to run
	''' while this is False, so BuscaChave must be called first on every instance that saves.
	''' </summary>
	Dim mBuscaChave As Boolean = False
	''' <summary>
	''' Connection supplied by the caller through BDConexao. Every query and command in this object
	''' runs on it through Execute.
	''' </summary>
	Dim mCnx As ADODB.Connection = Nothing
	Dim mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome code read through Retorno: 0 means success, 1 means no row was found or the end was
	''' reached, and 2 means an error, which has already been shown through CR77Lib.oErr.
	''' </summary>
	Dim mRetorno As Short
	''' <summary>
	''' When False, MontaSet filters by chvIdentificacao to get one record. When True, it drops that
	''' filter and orders the result by NroFilial, CodAmbiente and nomeTrab. Setting BDConexao turns
	''' this on.
	''' </summary>
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' -1 means the database type has not been set. MontaSet, BuscaAmbAnterior, BuscaChave,
	''' VerifExistenciaAmbiente and BuscaInicioCondAmbiente stop with an error while it keeps that
	''' value.
	''' </summary>
	Dim mTipoBanco As Short = -1
   '
   '--- Campos da Tabela
   Dim mDataGeracao As Object
   ''' <summary>
   ''' This field, together with mDataGeracao above and CodEmpresa, NroFilial and chvIdentificacao,
   ''' forms the five-column condition that BuscaChave, MontaSet and the UPDATE in Salva use to find
   ''' a single row.
   ''' </summary>
   Dim mHoraGeracao As String = ""
   Dim mCodEmpresa As String = ""
   Dim mNroFilial As Short
   Dim mcpfTrab As String = ""
   Dim mnisTrab As String = ""
   Dim mCodPessoa As Integer
   Dim mchvIdentificacao As String = ""
   Dim mmatricula As String = ""	
	Dim mcodCateg As String = ""	
   Dim mESTipoCategoria As Short
   Dim mESTipoVinculo As Short
   ''' <summary>
   ''' The date fields are Object because they hold either a date or "". sMoveDados stores "" when
   ''' the column is DBNull, and Salva then writes NULL instead of a date literal.
   ''' </summary>
   Dim mDtInicioIntervGeracao As Object
   Dim mDtFinalIntervGeracao As Object
   Dim mDtGeracao As Object
	''' <summary>
	''' Exportado is compared with "S" and "E" in several queries. A NULL value, or any other value,
	''' is treated as not exported, and only such rows can be deleted by Exclui and ExcluiVinc.
	''' </summary>
	Dim mIndExportacao As String = ""
	Dim mExportado As String = ""
	Dim mEvento As String = ""
	Dim midEvento As String = ""
	Dim mindRetificacao As Short
	Dim mnrRecibo As String = ""
	Dim mtpAmb As Short
	Dim mprocEmi As Short
	Dim mverProc As String = ""
	Dim mtpInscricao As Short
	Dim mnrInscricao As String = ""	
	Dim mnomeTrab As String = ""	
	Dim mCodAmbiente As String = ""	
   ''' <summary>
   ''' Start date of the condition. BuscaInicioCondAmbiente reads the same column from the earliest
   ''' exported original row.
   ''' </summary>
   Dim mdtIniCondicao As Object
	Dim mnrReciboRetorno As String = ""	
	Dim mChaveAlteracao As String = ""	
   '
   Public Property DataGeracao() As Object
      Get
         DataGeracao = mDataGeracao
      End Get
      Set(ByVal vNovoValor As Object)
         mDataGeracao = vNovoValor
      End Set
   End Property

   Public Property HoraGeracao() As String
      Get
         HoraGeracao = mHoraGeracao
      End Get
      Set(ByVal vNovoValor As String)
         mHoraGeracao = vNovoValor
      End Set
   End Property

   Public Property CodEmpresa() As String
      Get
         CodEmpresa = mCodEmpresa
      End Get
      Set(ByVal vNovoValor As String)
         mCodEmpresa = vNovoValor
      End Set
   End Property

   Public Property NroFilial() As Short
      Get
         NroFilial = mNroFilial
      End Get
      Set(ByVal vNovoValor As Short)
         mNroFilial = vNovoValor
      End Set
   End Property

   Public Property cpfTrab() As String
      Get
         cpfTrab = mcpfTrab
      End Get
      Set(ByVal vNovoValor As String)
         mcpfTrab = vNovoValor
      End Set
   End Property

   Public Property nisTrab() As String
      Get
         nisTrab = mnisTrab
      End Get
      Set(ByVal vNovoValor As String)
         mnisTrab = vNovoValor
      End Set
   End Property

   Public Property CodPessoa() As Integer
      Get
         CodPessoa = mCodPessoa
      End Get
      Set(ByVal vNovoValor As Integer)
         mCodPessoa = vNovoValor
      End Set
   End Property

	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal vNovoValor As String)
			mchvIdentificacao = vNovoValor
		End Set
	End Property
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal vNovoValor As String)
			mmatricula = vNovoValor
		End Set
	End Property

   Public Property ESTipoCategoria() As Short
      Get
         ESTipoCategoria = mESTipoCategoria
      End Get
      Set(ByVal vNovoValor As Short)
         mESTipoCategoria = vNovoValor
      End Set
   End Property

   Public Property ESTipoVinculo() As Short
      Get
         ESTipoVinculo = mESTipoVinculo
      End Get
      Set(ByVal vNovoValor As Short)
         mESTipoVinculo = vNovoValor
      End Set
   End Property

   ''' <summary>
   ''' Start of the generation interval. In Salva, the INSERT writes NULL when the trimmed value is
   ''' "", but the UPDATE writes NULL whenever IsDate6 rejects the value.
   ''' </summary>
   Public Property DtInicioIntervGeracao() As Object
      Get
         DtInicioIntervGeracao = mDtInicioIntervGeracao
      End Get
      Set(ByVal vNovoValor As Object)
         mDtInicioIntervGeracao = vNovoValor
      End Set
   End Property

   Public Property DtFinalIntervGeracao() As Object
      Get
         DtFinalIntervGeracao = mDtFinalIntervGeracao
      End Get
      Set(ByVal vNovoValor As Object)
         mDtFinalIntervGeracao = vNovoValor
      End Set
   End Property

   Public Property DtGeracao() As Object
      Get
         DtGeracao = mDtGeracao
      End Get
      Set(ByVal vNovoValor As Object)
         mDtGeracao = vNovoValor
      End Set
   End Property

   Public Property IndExportacao() As String
      Get
         IndExportacao = mIndExportacao
      End Get
      Set(ByVal vNovoValor As String)
         mIndExportacao = vNovoValor
      End Set
   End Property

   ''' <summary>
   ''' Export marker copied to and from the Exportado column. The filters in this class treat "S"
   ''' and "E" as exported.
   ''' </summary>
   Public Property Exportado() As String
      Get
         Exportado = mExportado
      End Get
      Set(ByVal vNovoValor As String)
         mExportado = vNovoValor
      End Set
   End Property

   Public Property Evento() As String
      Get
         Evento = mEvento
      End Get
      Set(ByVal vNovoValor As String)
         mEvento = vNovoValor
      End Set
   End Property

   Public Property idEvento() As String
      Get
         idEvento = midEvento
      End Get
      Set(ByVal vNovoValor As String)
         midEvento = vNovoValor
      End Set
   End Property

   Public Property indRetificacao() As Short
      Get
         indRetificacao = mindRetificacao
      End Get
      Set(ByVal vNovoValor As Short)
         mindRetificacao = vNovoValor
      End Set
   End Property

   Public Property nrRecibo() As String
      Get
         nrRecibo = mnrRecibo
      End Get
      Set(ByVal vNovoValor As String)
         mnrRecibo = vNovoValor
      End Set
   End Property

   Public Property tpAmb() As Short
      Get
         tpAmb = mtpAmb
      End Get
      Set(ByVal vNovoValor As Short)
         mtpAmb = vNovoValor
      End Set
   End Property

   Public Property procEmi() As Short
      Get
         procEmi = mprocEmi
      End Get
      Set(ByVal vNovoValor As Short)
         mprocEmi = vNovoValor
      End Set
   End Property

   Public Property verProc() As String
      Get
         verProc = mverProc
      End Get
      Set(ByVal vNovoValor As String)
         mverProc = vNovoValor
      End Set
   End Property

   Public Property tpInscricao() As Short
      Get
         tpInscricao = mtpInscricao
      End Get
      Set(ByVal vNovoValor As Short)
         mtpInscricao = vNovoValor
      End Set
   End Property

   Public Property nrInscricao() As String
      Get
         nrInscricao = mnrInscricao
      End Get
      Set(ByVal vNovoValor As String)
         mnrInscricao = vNovoValor
      End Set
   End Property

   Public Property nomeTrab() As String
      Get
         nomeTrab = mnomeTrab
      End Get
      Set(ByVal vNovoValor As String)
         mnomeTrab = vNovoValor
      End Set
   End Property

	''' <summary>
	''' Environment code. ExcluiVinc, VerifExistenciaAmbiente and BuscaInicioCondAmbiente filter by
	''' it. BuscaAmbAnterior looks for rows whose code differs from it.
	''' </summary>
	Public Property CodAmbiente() As String
		Get
			CodAmbiente = mCodAmbiente
		End Get
		Set(ByVal vNovoValor As String)
			mCodAmbiente = vNovoValor
		End Set
	End Property
	''' <summary>
	''' Stored as "" when the column is NULL, so Salva writes NULL back on insert and on update.
	''' </summary>
	Public Property dtIniCondicao() As Object
		Get
			dtIniCondicao = mdtIniCondicao
		End Get
		Set(ByVal vNovoValor As Object)
			mdtIniCondicao = vNovoValor
		End Set
	End Property
	Public Property codCateg() As String
		Get
			codCateg = mcodCateg
		End Get
		Set(ByVal vNovoValor As String)
			mcodCateg = vNovoValor
		End Set
	End Property

	''' <summary>
	''' Receipt number returned for the row. VerifExistenciaAmbiente accepts only rows where it is
	''' not NULL.
	''' </summary>
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal vNovoValor As String)
			mnrReciboRetorno = vNovoValor
		End Set
	End Property

	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		Set(ByVal vNovoValor As String)
			mChaveAlteracao = vNovoValor
		End Set
	End Property
	
	'-------------------------------------------
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal vNovoValor As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = vNovoValor
			' Assigning a connection also switches MontaSet to the ordered listing mode. Set
			' TotalSet to False after BDConexao to look up a single key.
			mTotalSet = True
		End Set
	End Property

	''' <summary>
	''' Read this after MontaSet, BuscaAmbAnterior, ExcluiVinc, Salva, Exclui or LeProximo.
	''' BuscaChave and the Boolean functions report through their return value instead.
	''' </summary>
	ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	''' <summary>
	''' Must be assigned after BDConexao, because that setter forces the flag to True.
	''' </summary>
	WriteOnly Property TotalSet() As Boolean
		Set(ByVal vNovoValor As Boolean)
			mTotalSet = vNovoValor
		End Set
	End Property

	''' <summary>
	''' Stores the database type. Any value other than -1 allows the queries to run, and
	''' VerifExistenciaAmbiente adds an extra receipt condition when the value is not 1.
	''' </summary>
	WriteOnly Property BDClasse() As Short
		Set(ByVal vNovoValor As Short)
			mTipoBanco = vNovoValor
		End Set
	End Property

	''' <summary>
	''' Stores the value in mOrdemSet. None of the queries in this class read it.
	''' </summary>
	WriteOnly Property OrdemSet() As Short
		Set(ByVal vNovoValor As Short)
			mOrdemSet = vNovoValor
		End Set
	End Property

	''' <summary>
	''' Opens mDset on the rows for the current generation date, time, company and branch, and loads
	''' the first row into the fields through sMoveDados. The result is a single key lookup or an
	''' ordered list, depending on mTotalSet. Further rows are read with LeProximo.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		'
		Dim lSQL As String = ""
		'
		If mCnx Is Nothing Then
         ' Without a connection, nothing is queried and Retorno becomes 2.
         CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			' "Conexão não existe"
			mRetorno = 2
			Exit Sub
		End If
		'
		If mTipoBanco = -1 Then
         CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			' "Tipo de Banco não foi definido"
			mRetorno = 2
			Exit Sub
		End If
		'
		mDset = Nothing
		' Replaces any previous recordset, so a later LeProximo walks only the rows of this query.
		mDset = New ADODB.Recordset
      '
      lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND NroFilial = %" & mNroFilial
		' The global flag narrows the query to one idEvento and is cleared right away. It
		' therefore affects only the next MontaSet call, and only when midEvento is not empty.
		If (gAbrirSomenteEvento = True) And (midEvento <> "") Then
         lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
      End If
      ' Example: with TotalSet False, the query returns at most the one row that matches all five
      ' key columns. With TotalSet True, it returns every row of that generation for the branch,
      ' ordered for display.
      If Not mTotalSet Then
         lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      Else
         lSQL = lSQL & " Order By NroFilial, CodAmbiente , nomeTrab ASC"
      End If
      '
      With CR77Lib.oSQL
         ' If translation fails, the message and the generated text are shown, Retorno is 2, and
         ' mDset stays an empty new Recordset.
         If .CR_Traduz(lSQL) Then
            Me.mDset = mCnx.Execute(.CR_SQLGerado)
         Else
            CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet")
            ' "Erro ao traduzir SQL..."
            mRetorno = 2
            Exit Sub
         End If
      End With
      '
      If mDset.EOF Then
         ' An empty result leaves the fields as the caller set them and returns 1.
         mRetorno = 1
         Exit Sub
      End If
      '
      sMoveDados()

      ' On success, sMoveDados has set Retorno to 0 and mDset stays positioned on the first row
      ' for LeProximo.
      Exit Sub

' Any runtime error is shown with its number and description, and Retorno becomes 2.
TrataErro:
      CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
      mRetorno = 2

	End Sub


	''' <summary>
	''' Looks up the most recent exported row of the same company and identification key that
	''' belongs to a different environment. It loads that row into the fields only when the row has
	''' no dtFimCondicao. This replaces mDset and all fields on success.
	''' </summary>
	Public Sub BuscaAmbAnterior()
		On Error GoTo TrataErro
		'
		Dim lSQL As String = ""
		'
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetMontaSetAmbAnterior", 1)
			' "Conexão não existe"
			mRetorno = 2
			Exit Sub
		End If
		'
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetMontaSetAmbAnterior", 1)
			' "Tipo de Banco não foi definido"
			mRetorno = 2
			Exit Sub
		End If
		'
		mDset = Nothing
		mDset = New ADODB.Recordset
		'
		lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
		lSQL = lSQL & " WHERE "
		' This query has no NroFilial or generation date filter, so it searches across every
		' branch and generation of the company.
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		' Rows of the current environment are excluded, so only other environments the worker was
		' assigned to are found.
		lSQL = lSQL & " AND CodAmbiente <>$[" & mCodAmbiente & "]"
		lSQL = lSQL & " AND Exportado = $[S]"
		' Newest first, so only the latest exported row of another environment is examined.
		lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
		'
		With CR77Lib.oSQL
			If .CR_Traduz(lSQL) Then
				Me.mDset = mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetAmbAnterior")
				' "Erro ao traduzir SQL..."
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		'
		If Not IsDBNull(mDset.Fields("dtFimCondicao").Value) Then
			' If the latest row already has an end date, it is not loaded and Retorno becomes 1.
			' Example: the newest row for environment B has dtFimCondicao set, so no row is loaded
			' even if older open rows exist.
			mRetorno = 1
			Exit Sub
		End If
		'
		sMoveDados()
		'
		Exit Sub
		'
TrataErro:
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetMontaSetAmbAnterior")
		mRetorno = 2

	End Sub

   ''' <summary>
   ''' Checks whether a row with the current five key values exists. It records the result in
   ''' mChaveExiste and unlocks Salva through mBuscaChave. Returns True only when the row exists and
   ''' the query ran without error.
   ''' </summary>
   Public Function BuscaChave() As Boolean
      On Error GoTo TrataErro
      '
      Dim lSQL As String = ""
      Dim lSet As ADODB.Recordset
      '
      mBuscaChave = False
      ' Both flags start False, so a lookup that fails leaves Salva blocked rather than deciding
      ' from an old result.
      BuscaChave = False
      '
      If mCnx Is Nothing Then
         CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
         ' "Conexão não existe"
         Exit Function
      End If
      '
      If mTipoBanco = -1 Then
         CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
         ' "Tipo de Banco não foi definido"
         Exit Function
      End If
      '
      lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
      lSQL = lSQL & " WHERE "
      lSQL = lSQL & " DataGeracao = @" & mDataGeracao
      lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      lSQL = lSQL & " AND NroFilial = %" & mNroFilial
      lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      '
      With CR77Lib.oSQL
         If .CR_Traduz(lSQL) Then
            lSet = mCnx.Execute(.CR_SQLGerado)
         Else
            CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave")
            ' "Erro ao traduzir SQL..."
            GoTo Final
         End If
      End With
      '
      If lSet.EOF Then
         ' mChaveExiste decides in Salva between INSERT, which requires the row to be missing, and
         ' UPDATE, which requires it to exist.
         mChaveExiste = False
         BuscaChave = False
      Else
         mChaveExiste = True
         BuscaChave = True
      End If
      '
      mBuscaChave = True
      '
Final:
      ' Shared exit path for success and failure: closes the local recordset if it is open and
      ' releases it.
      If lSet IsNot Nothing AndAlso lSet.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet.Close()
      lSet = Nothing
      Exit Function
      '
TrataErro:
      ' On error, the message is shown and both the flag and the return value are set to False, so
      ' Salva stays blocked.
      CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
      mBuscaChave = False
      BuscaChave = False
      Resume Final

   End Function

   ''' <summary>
   ''' Deletes the unexported rows for the current company, branch, identification key and
   ''' environment in the current gTipoAmbAtualeSocial, together with their child rows. It does not
   ''' test mCnx or mTipoBanco first. Retorno becomes 0 after every row is processed, or 2 on the
   ''' first failure.
   ''' </summary>
   Public Sub ExcluiVinc()
      On Error GoTo TrataErro
      '
      Dim lSQL As String = ""
      Dim lSet As ADODB.Recordset
      '
      lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
      ' The selection uses the instance fields. The deletes below use each selected row's own
      ' values for the generation date and time.
      lSQL = lSQL & " WHERE "
      lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
      lSQL = lSQL & " AND NroFilial = %" & mNroFilial
      lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]" 
      ' Rows marked "S" or "E" are never selected, so exported records and their children are
      ' kept.
      lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
      ' Only rows of the current environment type are touched. The same condition is repeated in
      ' the parent DELETE.
      lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
      '
      With CR77Lib.oSQL
         If .CR_Traduz(lSQL) Then
            lSet = mCnx.Execute(.CR_SQLGerado)
         Else
            CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
            ' "Erro ao traduzir SQL..."
            mRetorno = 2
            GoTo Final
         End If
      End With
      '
      While Not lSet.EOF
         '
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB"
         ' The parent row is deleted before its children. If a later child delete fails, the loop
         ' stops with Retorno 2 and the parent is already gone.
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
         lSQL = lSQL & " AND CodAmbiente =$[" & lSet.Fields("CodAmbiente").Value & "]"
         lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
         lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
         '
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
         End With
         '
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB_ATIV"
         ' The activity and activity-code deletes match on date, time, company, branch and key,
         ' with no CodAmbiente condition. They remove child rows of every environment that share
         ' those values.
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
         '
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
         End With
         '
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB_COD_ATIV"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
         '
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
         End With
         '
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
			End With
			'
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_EPI"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
			lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			lSQL = lSQL & " AND NroFilial = %" & mNroFilial
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			'
			With CR77Lib.oSQL
				If .CR_Traduz(lSQL) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
					' "Erro ao traduzir SQL..."
					mRetorno = 2
					GoTo Final
				End If
			End With
         '
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
         lSQL = lSQL & " AND NroFilial = %" & mNroFilial
         lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
         End With
			'
			lSet.MoveNext()
			'
		End While
      ' Reached only when every selected row, including none, was processed without error.
      mRetorno = 0
      '
Final:
      ' Shared exit path: the selection recordset is closed if it is still open and then released.
      If lSet IsNot Nothing AndAlso lSet.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet.Close()
      lSet = Nothing
      Exit Sub
      '
TrataErro:
      CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
      mRetorno = 2
      Resume Final
		'
   End Sub

	''' <summary>
	''' Returns True when the newest row for this company, key and environment in the current
	''' environment type that carries a receipt is exported with "S". It fills the ByRef strings
	''' with its receipt, its activities with their codes, its risks, and the protective equipment
	''' per risk. The string fields inside each record are joined with "@".
	''' </summary>
	Public Function VerifExistenciaAmbiente(ByRef pnrReciboRetorno As String, ByRef pDescrAtiv As String, ByRef pRiscos As String _
														, ByRef pEpiEpc As String) As Boolean
		On Error GoTo TrataErro
		'
		Dim lSQL As String = ""
		Dim lSet As ADODB.Recordset
		Dim lSet1 As ADODB.Recordset
		Dim lSet2 As ADODB.Recordset
		'
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaAmbiente", 1)
			' "Conexão não existe"
			Exit Function
		End If
		'
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaAmbiente", 1)
			' "Tipo de Banco não foi definido"
			Exit Function
		End If
		'
		pnrReciboRetorno = ""
		' The out parameters are cleared before the query, so every False result leaves them
		' empty. When the connection or database type is missing, the function exits early with
		' False and leaves them untouched.
		pDescrAtiv = ""
		pRiscos = ""
		pEpiEpc = ""
		'
		lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
		' Rows marked "S" or "E" are both selected here, but only an "S" in the newest row leads
		' to True.
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		lSQL = lSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
		lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		lSQL = lSQL & " AND nrReciboRetorno Is not Null"
		' For database types other than 1, rows whose receipt equals a fixed text are also
		' excluded.
		If mTipoBanco <> 1 Then
			lSQL = lSQL & " AND nrReciboRetorno <> $[@@] "
		End If
		' The newest row comes first, and only that first row is examined below.
		lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		'
		With CR77Lib.oSQL
			If .CR_Traduz(lSQL) Then
				lSet = mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
				' "Erro ao traduzir SQL..."
				GoTo Final
			End If
		End With
		'
		If Not lSet.EOF Then
			' Example: if the newest row is "E" and an older one is "S", the function still
			' returns False with empty outputs.
			If lSet.Fields("Exportado").Value = "S" Then
				pnrReciboRetorno = "" & lSet.Fields("nrReciboRetorno").Value
				VerifExistenciaAmbiente = True
				'
				lSQL = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
				' Each activity row appends CodAmbiente, "@", and its four description columns
				' joined with no separator, then "@" plus each code from COD_ATIV in CodAtiv
				' order. Example: environment A1, description "Solda" and codes 10 and 20 give
				' "A1@Solda@10@20". The next activity's text is appended directly after it.
				lSQL = lSQL & " WHERE "
				lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
				lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
				lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
				lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
				lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
				lSQL = lSQL & " Order By CodAmbiente , nroSeql ASC"
				'
				With CR77Lib.oSQL
					If .CR_Traduz(lSQL) Then
						lSet1 = mCnx.Execute(.CR_SQLGerado)
					Else
						CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
						' "Erro ao traduzir SQL..."
						GoTo Final
					End If
				End With
				'
				While Not lSet1.EOF
					'
					pDescrAtiv = pDescrAtiv & lSet1.Fields("CodAmbiente").Value & "@" _
								  & "" & lSet1.Fields("dscAtivDes").Value _
								  & "" & lSet1.Fields("dscAtivDes1").Value _
								  & "" & lSet1.Fields("dscAtivDes2").Value _
								  & "" & lSet1.Fields("dscAtivDes3").Value
					'
					lSQL = "SELECT * FROM ESO_COND_AMB_TRAB_COD_ATIV"
					lSQL = lSQL & " WHERE "
					lSQL = lSQL & " DataGeracao = @" & lSet1.Fields("DataGeracao").Value
					lSQL = lSQL & " AND HoraGeracao =$[" & lSet1.Fields("HoraGeracao").Value & "]"
					lSQL = lSQL & " AND CodEmpresa =$[" & lSet1.Fields("CodEmpresa").Value & "]"
					lSQL = lSQL & " AND NroFilial = %" & lSet1.Fields("NroFilial").Value
					lSQL = lSQL & " AND chvIdentificacao =$[" & lSet1.Fields("chvIdentificacao").Value & "]"
					lSQL = lSQL & " AND CodAmbiente =$[" & lSet1.Fields("CodAmbiente").Value & "]"
					lSQL = lSQL & " Order By CodAtiv ASC"
					With CR77Lib.oSQL
						If .CR_Traduz(lSQL) Then
							lSet2 = mCnx.Execute(.CR_SQLGerado)
						Else
							CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
							' "Erro ao traduzir SQL..."
							GoTo Final
						End If
					End With
					' Appends one "@code" per activity code row of the same environment as the
					' current activity row.
					While Not lSet2.EOF
						pDescrAtiv = pDescrAtiv & "@" & lSet2.Fields("codAtiv").Value
						'
						lSet2.MoveNext()
						'
					End While
					' The code recordset is closed before the next activity row reuses lSet2.
					If lSet2 IsNot Nothing AndAlso lSet2.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet2.Close()
					lSet1.MoveNext()
					'
				End While
				'
				If lSet1 IsNot Nothing AndAlso lSet1.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet1.Close()
				' The lSet1 variable is reused for risk rows of the selected parent row's
				' environment, ordered by codAgente.
				lSQL = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
				lSQL = lSQL & " WHERE "
				lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
				lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
				lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
				lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
				lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
				lSQL = lSQL & " AND CodAmbiente =$[" & lSet.Fields("CodAmbiente").Value & "]"
				lSQL = lSQL & " Order By codAgente ASC"
				'
				With CR77Lib.oSQL
					If .CR_Traduz(lSQL) Then
						lSet1 = mCnx.Execute(.CR_SQLGerado)
					Else
						CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
						' "Erro ao traduzir SQL..."
						GoTo Final
					End If
				End With
				'
				While Not lSet1.EOF
					' Each risk row appends twelve "@"-separated columns from CodAgente to
					' utilizacaoEPI, then "@" and the four dscFatRisc columns joined with no
					' separator. That gives thirteen segments per risk, and consecutive risks are
					' appended with no separator between them.
					pRiscos = pRiscos & "" & lSet1.Fields("CodAgente").Value & "@" & lSet1.Fields("TpAval").Value & "@" & lSet1.Fields("limTolerancia").Value & "@" _
						      & "" & lSet1.Fields("eficaciaEpc").Value & "@" & "" & lSet1.Fields("intensidConcentracao").Value & "@" _
								& "" & lSet1.Fields("UnMed").Value & "@" & "" & lSet1.Fields("tecMedicao").Value & "@" _
								& "" & lSet1.Fields("Insalubridade").Value & "@" & "" & lSet1.Fields("Periculosidade").Value & "@" _
								& "" & lSet1.Fields("AposentEsp").Value & "@" & "" & lSet1.Fields("utilizacaoEPC").Value & "@" _
								& "" & lSet1.Fields("utilizacaoEPI").Value & "@" & "" & lSet1.Fields("dscFatRisc1").Value _
								& "" & lSet1.Fields("dscFatRisc2").Value _
								& "" & lSet1.Fields("dscFatRisc3").Value _
								& "" & lSet1.Fields("dscFatRisc4").Value
					'
					lSQL = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"
					lSQL = lSQL & " WHERE "
					lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
					lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
					lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
					lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
					lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
					lSQL = lSQL & " AND CodAmbiente =$[" & lSet.Fields("CodAmbiente").Value & "]"
					' EPI rows are fetched per risk agent, so pEpiEpc lists the equipment grouped
					' in the same agent order as pRiscos.
					lSQL = lSQL & " AND CodAgente =$[" & lSet1.Fields("CodAgente").Value & "]"
					lSQL = lSQL & " Order By codEquipamento ASC"
					With CR77Lib.oSQL
						If .CR_Traduz(lSQL) Then
							lSet2 = mCnx.Execute(.CR_SQLGerado)
						Else
							CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
							' "Erro ao traduzir SQL..."
							GoTo Final
						End If
					End With
					'
					While Not lSet2.EOF
						' Each equipment row appends the agent code, equipment code and caEPI, the
						' four dscEpi columns joined, then eficaciaEPI through usoIninterrupto.
						' That is eleven "@"-separated segments, with rows appended directly one
						' after another.
						pEpiEpc = pEpiEpc & "" & lSet1.Fields("CodAgente").Value & "@" & "" & lSet2.Fields("CodEquipamento").Value & "@" _
									& "" & lSet2.Fields("caEPI").Value & "@" _
									& "" & lSet2.Fields("dscEpi1").Value _
									& "" & lSet2.Fields("dscEpi2").Value _
									& "" & lSet2.Fields("dscEpi3").Value _
									& "" & lSet2.Fields("dscEpi4").Value & "@" _
									& "" & lSet2.Fields("eficaciaEPI").Value & "@" _
									& "" & lSet2.Fields("medProtecao").Value & "@" _
									& "" & lSet2.Fields("condFuncionamento").Value & "@" _
									& "" & lSet2.Fields("prazoValidade").Value & "@" _
									& "" & lSet2.Fields("periodicTroca").Value & "@" _
									& "" & lSet2.Fields("higienizacao").Value & "@" _
									& "" & lSet2.Fields("usoIninterrupto").Value
						'
						lSet2.MoveNext()
						'
					End While
					If lSet2 IsNot Nothing AndAlso lSet2.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet2.Close()
					'
					lSet1.MoveNext()
					'
				End While
				'
			Else
				' Newest row is "E": the result is False and the outputs are cleared.
				pnrReciboRetorno = ""
				pDescrAtiv = ""
				pRiscos = ""
				pEpiEpc = ""
				VerifExistenciaAmbiente = False
			End If
		Else
			' No row matched the filters: the result is False with empty outputs.
			pnrReciboRetorno = ""
			pDescrAtiv = ""
			pRiscos = ""
			pEpiEpc = ""
			VerifExistenciaAmbiente = False
		End If
		'
Final:
		' Shared exit path: each recordset that is still open is closed.
		If lSet IsNot Nothing AndAlso lSet.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet.Close()
		If lSet1 IsNot Nothing AndAlso lSet1.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet1.Close()
		If lSet2 IsNot Nothing AndAlso lSet2.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet2.Close()
		lSet = Nothing
		lSet1 = Nothing
		Exit Function
		'
TrataErro:
		' On error, the message is shown and the function returns False. The out parameters keep
		' whatever they had been filled with up to that point.
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaAmbiente")
		VerifExistenciaAmbiente = False
		Resume Final
		Resume

	End Function

	''' <summary>
	''' Finds the earliest exported original row (indRetificacao 1) for this company, key and
	''' environment in the current environment type. Returns True with its dtIniCondicao in
	''' pDtInicioCond when IsDate6 accepts that value.
	''' </summary>
	Public Function BuscaInicioCondAmbiente(ByRef pDtInicioCond As Object) As Boolean
		On Error GoTo TrataErro
		'
		Dim lSQL As String = ""
		Dim lSet As ADODB.Recordset
		'
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaAmbiente", 1)
			' "Conexão não existe"
			Exit Function
		End If
		'
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaAmbiente", 1)
			' "Tipo de Banco não foi definido"
			Exit Function
		End If
		'
		BuscaInicioCondAmbiente = False
		' The output starts as "", so every False result after this point returns an empty value.
		pDtInicioCond = ""
		lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		lSQL = lSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
		lSQL = lSQL & " AND Exportado = $[S]"
		' Only rows with indRetificacao equal to 1 are considered.
		lSQL = lSQL & " AND indRetificacao = %1"
		lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
		' Ascending order makes the first row the oldest generation by date and time.
		lSQL = lSQL & " ORDER BY DataGeracao ASC, HoraGeracao ASC"
		'
		With CR77Lib.oSQL
			If .CR_Traduz(lSQL) Then
				lSet = mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente")
				' "Erro ao traduzir SQL..."
				GoTo Final
			End If
		End With
		'
		If Not lSet.EOF Then
			' If the oldest row's date is not accepted by IsDate6, the result is False, even if
			' later rows hold a valid date.
			If IsDate6(lSet.Fields("dtIniCondicao").Value) Then
				pDtInicioCond = lSet.Fields("dtIniCondicao").Value
				BuscaInicioCondAmbiente = True
			End If
		End If
		'
Final:
		lSet = Nothing
		Exit Function
		'
TrataErro:
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaAmbiente")
		BuscaInicioCondAmbiente = False
		Resume Final

	End Function

	''' <summary>
	''' Writes the fields to ESO_COND_AMB_TRAB. pModo 1 inserts a new row, and any other value
	''' updates the existing row. The choice is checked against the last BuscaChave result. Retorno
	''' becomes 0 on success and 2 on any refusal or failure.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
      On Error GoTo TrataErro
      '
      Dim lSQL As String = ""
      Dim lSaida As Short
      '
      If Not mBuscaChave Then
         ' Refused until BuscaChave has completed, because mChaveExiste would otherwise be
         ' meaningless.
         CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
         ' "Comando 'BuscaChave' não foi efetuado"
         mRetorno = 2
         Exit Sub
      End If
      '
      If Not mChaveExiste Then
         ' Key missing: only an insert (pModo 1) is allowed. Any other mode reports that the key
         ' does not exist.
         If pModo = 1 Then
            lSaida = 1
         Else
            CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
            ' "Chave não existe"
            mRetorno = 2
            Exit Sub
         End If
      Else
         ' Key present: any mode except 1 becomes an update. Mode 1 reports that the record
         ' already exists.
         If pModo <> 1 Then
            lSaida = 0
         Else
            CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
            ' "Registro já existe"
            mRetorno = 2
            Exit Sub
         End If
      End If
      '
MontaSQL:
      ' Error handling can jump back to this label, and the statement is rebuilt from the current
      ' field values.
      If lSaida = 1 Then
         '
         lSQL = "INSERT INTO ESO_COND_AMB_TRAB("
         lSQL = lSQL & "DataGeracao,"
         lSQL = lSQL & "HoraGeracao,"
         lSQL = lSQL & "CodEmpresa,"
         lSQL = lSQL & "NroFilial,"
         lSQL = lSQL & "cpfTrab,"
         lSQL = lSQL & "nisTrab,"
         lSQL = lSQL & "CodPessoa,"
         lSQL = lSQL & "chvIdentificacao,"
         lSQL = lSQL & "matricula,"
         lSQL = lSQL & "CodCateg,"
         lSQL = lSQL & "ESTipoCategoria,"
         lSQL = lSQL & "ESTipoVinculo,"
         lSQL = lSQL & "DtInicioIntervGeracao,"
         lSQL = lSQL & "DtFinalIntervGeracao,"
         lSQL = lSQL & "DtGeracao,"
         lSQL = lSQL & "IndExportacao,"
			lSQL = lSQL & "Exportado,"
			lSQL = lSQL & "Evento,"
			lSQL = lSQL & "idEvento,"
         lSQL = lSQL & "indRetificacao,"
			lSQL = lSQL & "nrRecibo,"
         lSQL = lSQL & "tpAmb,"
         lSQL = lSQL & "procEmi,"
			lSQL = lSQL & "verProc,"
         lSQL = lSQL & "tpInscricao,"
			lSQL = lSQL & "nrInscricao,"
			lSQL = lSQL & "nomeTrab,"
			lSQL = lSQL & "CodAmbiente,"
			lSQL = lSQL & "dtIniCondicao,"
			lSQL = lSQL & "nrReciboRetorno,"
			lSQL = lSQL & "ChaveAlteracao)"
         '
         lSQL = lSQL & " VALUES ("
         '
         If Trim(mDataGeracao) = "" Then
            ' On insert, a date column is written as NULL when its trimmed value is "", which is
            ' the value sMoveDados stores for a NULL column.
            lSQL = lSQL & "NULL,"
         Else
            lSQL = lSQL & "@" & mDataGeracao & ","
         End If
         '
         lSQL = lSQL & "$[" & mHoraGeracao & "],"

         lSQL = lSQL & "$[" & mCodEmpresa & "],"

         lSQL = lSQL & "%" & mNroFilial & ","

         lSQL = lSQL & "$[" & mcpfTrab & "],"

         lSQL = lSQL & "$[" & mnisTrab & "],"

         lSQL = lSQL & "%" & mCodPessoa & ","

         lSQL = lSQL & "$[" & mchvIdentificacao & "],"

         lSQL = lSQL & "$[" & mmatricula & "],"

         lSQL = lSQL & "$[" & mcodCateg & "],"

         lSQL = lSQL & "%" & mESTipoCategoria & ","

         lSQL = lSQL & "%" & mESTipoVinculo & ","

         '
         If Trim(mDtInicioIntervGeracao) = "" Then
            lSQL = lSQL & "NULL,"
         Else
            lSQL = lSQL & "@" & mDtInicioIntervGeracao & ","
         End If
         '
            If Trim(mDtFinalIntervGeracao) = "" Then
               lSQL = lSQL & "NULL,"
            Else
               lSQL = lSQL & "@" & mDtFinalIntervGeracao & ","
            End If
         '
         If Trim(mDtGeracao) = "" Then
            lSQL = lSQL & "NULL,"
         Else
            lSQL = lSQL & "@" & mDtGeracao & ","
         End If
         '
         lSQL = lSQL & "$[" & mIndExportacao & "],"
			lSQL = lSQL & "$[" & mExportado & "],"
			lSQL = lSQL & "$[" & mEvento & "],"
			lSQL = lSQL & "$[" & midEvento & "],"

         lSQL = lSQL & "%" & mindRetificacao & ","

			lSQL = lSQL & "$[" & mnrRecibo & "],"

         lSQL = lSQL & "%" & mtpAmb & ","

         lSQL = lSQL & "%" & mprocEmi & ","

			lSQL = lSQL & "$[" & mverProc & "],"

         lSQL = lSQL & "%" & mtpInscricao & ","

			lSQL = lSQL & "$[" & mnrInscricao & "],"

			lSQL = lSQL & "$[" & mnomeTrab & "],"

			lSQL = lSQL & "$[" & mCodAmbiente & "],"

			'
			If Trim(mdtIniCondicao) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mdtIniCondicao & ","
			End If
			'
			lSQL = lSQL & "$[" & mnrReciboRetorno & "],"
         lSQL = lSQL & "$[" & mChaveAlteracao & "])"
			'
		Else
			' The UPDATE changes every column except the five key columns, CodAmbiente and the key
			' itself, which identify the row in the WHERE clause.
			lSQL = "UPDATE ESO_COND_AMB_TRAB SET "
         lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
         lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
         lSQL = lSQL & "CodPessoa = %" & mCodPessoa & ","
         lSQL = lSQL & "matricula =$[" & mmatricula & "],"
         lSQL = lSQL & "CodCateg =$[" & mcodCateg & "],"
         lSQL = lSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
         lSQL = lSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
         '
         If Not IsDate6(mDtInicioIntervGeracao) Then
            ' On update, anything that IsDate6 does not accept becomes NULL, not only "".
            lSQL = lSQL & "DtInicioIntervGeracao = NULL,"
         Else
            lSQL = lSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
         End If
         '
         If Not IsDate6(mDtFinalIntervGeracao) Then
            lSQL = lSQL & "DtFinalIntervGeracao = NULL,"
         Else
            lSQL = lSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
			End If
			'
         If Not IsDate6(mDtGeracao) Then
            lSQL = lSQL & "DtGeracao = NULL,"
         Else
            lSQL = lSQL & "DtGeracao = @" & mDtGeracao & ","
         End If
			'
         lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
			lSQL = lSQL & "Exportado =$[" & mExportado & "],"
			lSQL = lSQL & "Evento =$[" & mEvento & "],"
			lSQL = lSQL & "idEvento =$[" & midEvento & "],"
         lSQL = lSQL & "indRetificacao = %" & mindRetificacao & ","
			lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
			lSQL = lSQL & "tpAmb = %" & mtpAmb & ","
			lSQL = lSQL & "procEmi = %" & mprocEmi & ","
			lSQL = lSQL & "verProc =$[" & mverProc & "],"
			lSQL = lSQL & "tpInscricao = %" & mtpInscricao & ","
			lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
			lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"
			'
			If Not IsDate6(mdtIniCondicao) Then
				lSQL = lSQL & "dtIniCondicao = NULL,"
			Else
				lSQL = lSQL & "dtIniCondicao = @" & mdtIniCondicao & ","
			End If
			'
			lSQL = lSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
         lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
         '
         lSQL = lSQL & " WHERE "
         ' The same five-column key used by BuscaChave, so the update affects the row that was
         ' found there.
         lSQL = lSQL & " DataGeracao = @" & mDataGeracao
         lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
         lSQL = lSQL & " AND NroFilial = %" & mNroFilial
         lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
         '
      End If
      '
      With CR77Lib.oSQL
         If .CR_Traduz(lSQL) Then
            ' The statement runs through the connection without returning a recordset. Execution
            ' errors go to TrataErro.
            mCnx.Execute(.CR_SQLGerado, , -1)
         Else
            CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva")
            ' "Erro ao traduzir SQL..."
            mRetorno = 2
            Exit Sub
         End If
      End With
      '
      mRetorno = 0
Final:
      Exit Sub
      '
TrataErro:
      ' When the error display returns 4, execution resumes at MontaSQL and the statement is built
      ' and run again. Any other result sets Retorno to 2.
      If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
         Resume MontaSQL
      End If
      mRetorno = 2
      Resume Final
      '
   End Sub

   ''' <summary>
   ''' Copies the current row of mDset into the fields. It does nothing and returns 1 when there is
   ''' no recordset or it is at EOF. Used by MontaSet, BuscaAmbAnterior and LeProximo.
   ''' </summary>
   Private Sub sMoveDados()
      On Error GoTo TrataErro
      '
      If mDset Is Nothing Then
         mRetorno = 1
         Exit Sub
      End If
      '
      If mDset.EOF Then
         mRetorno = 1
         Exit Sub
      End If
      '
      If IsDBNull(mDset.Fields("DataGeracao").Value) Then
         ' Text and date columns that are DBNull become "", so later string tests and Salva's NULL
         ' handling work on them.
         mDataGeracao = ""
      Else
         mDataGeracao = mDset.Fields("DataGeracao").Value
      End If
      '
      If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
         mHoraGeracao = ""
      Else
         mHoraGeracao = mDset.Fields("HoraGeracao").Value
      End If
		'
      If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
         mCodEmpresa = ""
      Else
         mCodEmpresa = mDset.Fields("CodEmpresa").Value
      End If
		'
      If IsDBNull(mDset.Fields("NroFilial").Value) Then
         ' Numeric columns that are DBNull become 0, so a zero read back cannot be told apart from
         ' a stored 0.
         mNroFilial = 0
      Else
         mNroFilial = mDset.Fields("NroFilial").Value
      End If
		'
      If IsDBNull(mDset.Fields("cpfTrab").Value) Then
         mcpfTrab = ""
      Else
         mcpfTrab = mDset.Fields("cpfTrab").Value
      End If
		'
      If IsDBNull(mDset.Fields("nisTrab").Value) Then
         mnisTrab = ""
      Else
         mnisTrab = mDset.Fields("nisTrab").Value
      End If
		'
      If IsDBNull(mDset.Fields("CodPessoa").Value) Then
         mCodPessoa = 0
      Else
         mCodPessoa = mDset.Fields("CodPessoa").Value
      End If
		'
      If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
         mchvIdentificacao = ""
      Else
         mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
      End If
		'
      If IsDBNull(mDset.Fields("matricula").Value) Then
         mmatricula = ""
      Else
         mmatricula = mDset.Fields("matricula").Value
      End If
		'
		If IsDBNull(mDset.Fields("codCateg").Value) Then
			mcodCateg = ""
		Else
			mcodCateg = mDset.Fields("codCateg").Value
		End If
		'
      If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
         mESTipoCategoria = 0
      Else
         mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
      End If
		'
      If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
         mESTipoVinculo = 0
      Else
         mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
      End If
		'
      If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
         ' Date values are kept as whatever the provider returns. A DBNull becomes "", not
         ' Nothing.
         mDtInicioIntervGeracao = ""
      Else
         mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
      End If
		'
      If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
         mDtFinalIntervGeracao = ""
      Else
         mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
      End If
		'
      If IsDBNull(mDset.Fields("DtGeracao").Value) Then
         mDtGeracao = ""
      Else
         mDtGeracao = mDset.Fields("DtGeracao").Value
      End If
		'
      If IsDBNull(mDset.Fields("IndExportacao").Value) Then
         mIndExportacao = ""
      Else
         mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		'
		If IsDBNull(mDset.Fields("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		'
		If IsDBNull(mDset.Fields("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		'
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
		'
		If IsDBNull(mDset.Fields("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		'
      If IsDBNull(mDset.Fields("tpAmb").Value) Then
         mtpAmb = 0
      Else
         mtpAmb = mDset.Fields("tpAmb").Value
		End If
		'
		If IsDBNull(mDset.Fields("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		'
		If IsDBNull(mDset.Fields("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		'
		If IsDBNull(mDset.Fields("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		'
		If IsDBNull(mDset.Fields("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		'
		If IsDBNull(mDset.Fields("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		'
      If IsDBNull(mDset.Fields("CodAmbiente").Value) Then
         mCodAmbiente = ""
      Else
         mCodAmbiente = mDset.Fields("CodAmbiente").Value
		End If
		'
		If IsDBNull(mDset.Fields("dtIniCondicao").Value) Then
			mdtIniCondicao = ""
		Else
			mdtIniCondicao = mDset.Fields("dtIniCondicao").Value
		End If
		'
		If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		'
		If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
			mChaveAlteracao = ""
		Else
			mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
		End If
		'
      mRetorno = 0
' Retorno is 0 only when every column was copied. An error partway leaves earlier fields updated
' and sets 2.
Final:
      Exit Sub
		'
TrataErro:
      ' The error is shown and Retorno becomes 2. Fields copied before the failing column keep
      ' their new values.
      CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2

	End Sub

	''' <summary>
	''' Deletes the unexported rows of the current generation date, time and company, along with
	''' their activity, EPI, risk, responsible and activity-code child rows. Each row's own key
	''' values are used. Retorno becomes 0 when all are done and 2 on the first failure.
	''' </summary>
	Public Sub Exclui()
      On Error GoTo TrataErro
		'
		Dim lSQL As String = ""
		Dim lSet As ADODB.Recordset
		'
		lSQL = "SELECT * FROM ESO_COND_AMB_TRAB"
		lSQL = lSQL & " WHERE "
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Rows marked "S" or "E" are never selected, so exported generations survive.
		lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' With NroFilial 0, no branch or key filter is added. Example: date D, time T and company
		' C with NroFilial 0 delete every unexported row of that generation for the company across
		' all branches and keys.
		If mNroFilial <> 0 Then
			lSQL = lSQL & " AND NroFilial = %" & mNroFilial
			lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If					
		'
		With CR77Lib.oSQL
			If .CR_Traduz(lSQL) Then
				lSet = mCnx.Execute(.CR_SQLGerado)
			Else
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
				' "Erro ao traduzir SQL..."
				mRetorno = 2
				Exit Sub
			End If
		End With
      '
      While Not lSet.EOF
         ' The parent row is deleted first, then the children in the same iteration. A failure
         ' stops the loop with the parent already removed.
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
			With CR77Lib.oSQL
				If .CR_Traduz(lSQL) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
					' "Erro ao traduzir SQL..."
					mRetorno = 2
					GoTo Final
				End If
			End With
			'
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_ATIV"
			' Child deletes match on the parent's five key values only, so child rows of every
			' environment under that key are removed.
			lSQL = lSQL & " WHERE "
			lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
			lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
			lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
			lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
			lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
			With CR77Lib.oSQL
				If .CR_Traduz(lSQL) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
					' "Erro ao traduzir SQL..."
					mRetorno = 2
					GoTo Final
				End If
			End With
			'
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_EPI"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
			End With
			'
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
			End With
			'
         lSQL = "DELETE FROM ESO_COND_AMB_TRAB_RESP"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
               GoTo Final
            End If
			End With
			'
			lSQL = "DELETE FROM ESO_COND_AMB_TRAB_COD_ATIV"
         lSQL = lSQL & " WHERE "
         lSQL = lSQL & " DataGeracao = @" & lSet.Fields("DataGeracao").Value
         lSQL = lSQL & " AND HoraGeracao =$[" & lSet.Fields("HoraGeracao").Value & "]"
         lSQL = lSQL & " AND CodEmpresa =$[" & lSet.Fields("CodEmpresa").Value & "]"
         lSQL = lSQL & " AND NroFilial = %" & lSet.Fields("NroFilial").Value
         lSQL = lSQL & " AND chvIdentificacao =$[" & lSet.Fields("chvIdentificacao").Value & "]"
			'
         With CR77Lib.oSQL
            If .CR_Traduz(lSQL) Then
               mCnx.Execute(.CR_SQLGerado, , -1)
            Else
               CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
               ' "Erro ao traduzir SQL..."
               mRetorno = 2
					GoTo Final
            End If
			End With
			'
			lSet.MoveNext()
			'
		End While
      '
		mRetorno = 0
' Shared exit path: the selection recordset is closed if open and released.
Final:
		If lSet IsNot Nothing AndAlso lSet.State <> ADODB.ObjectStateEnum.adStateClosed Then lSet.Close()
		lSet = Nothing
		Exit Sub
      '
TrataErro:
      CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
      mRetorno = 2
      Resume Final

   End Sub

	''' <summary>
	''' Moves mDset to the next row and loads it into the fields. Retorno becomes 1 when there is no
	''' recordset or the end is reached, and 0 from sMoveDados on a loaded row.
	''' </summary>
	Public Sub LeProximo()
		' Errors are skipped without being shown, so a failing MoveNext continues to the EOF test.
		On Error Resume Next
		'
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			' Each call advances one row. Call it after a MontaSet that returned 0, until Retorno
			' becomes 1.
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				sMoveDados()
			End If
		End If
	End Sub


#Region "Métodos Private"


	''' <summary>
	''' Inicializações VB6
   ''' </summary>
	''' <remarks></remarks>
   Private Sub Class_Initialize_VB6()
   End Sub

   ''' <summary>
   ''' Liberações VB6
   ''' </summary>
   ''' <remarks></remarks>
	Private Sub Class_Terminate_VB6()
		' Errors while releasing are ignored.
		On Error Resume Next
		' Only the references are dropped. Neither the recordset nor the caller's connection is
		' closed here.
		mDset = Nothing
		mCnx = Nothing
	End Sub

#End Region

#Region "Construtores e Destruidores de Classe"

	''' <summary>
	''' No setup is done here. BDConexao and BDClasse must be set before the query methods can run.
	''' </summary>
	Public Sub New()

		Class_Initialize_VB6()


	End Sub


	''' <summary>
	''' Releases the references through Dispose(True) and suppresses finalization.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub


	''' <summary>
	''' The disposing flag is not checked, and calling this more than once just clears the
	''' references again.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

#End Region

End Class
