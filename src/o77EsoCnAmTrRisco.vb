' Reads and writes rows of table ESO_COND_AMB_TRAB_RISCO through a caller-supplied ADODB
' connection, holding one row at a time in private fields exposed as properties. Every statement
' is built as text with type markers (@ before the date, $[ ] around strings, % before integers, #
' before doubles) and passed to CR77Lib.oSQL.CR_Traduz, whose CR_SQLGerado output is what gets
' executed. Callers must set BDConexao and BDClasse first. MontaSet loads the first matching row
' and LeProximo walks the rest. BuscaChave must run before Salva, which inserts or updates
' depending on whether the key was found. Each outcome is reported through Retorno as 0 for
' success, 1 for no row and 2 for an error, and errors are shown through
' CR77Lib.oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Friend Class o77EsoCnAmTrRisco
	Implements System.IDisposable
    '------------------------------------------------------------------------------------------------
    'PROPRIEDADES PRIVADAS DA CLASSE
    '------------------------------------------------------------------------------------------------
    Private Const ctObj As String = "o77EsoCnAmTrRisco"

	''' <summary>
	''' Result of the last successful BuscaChave: True when a row with the seven-field key exists.
	''' Salva uses it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean = False
	''' <summary>
	''' True only after BuscaChave finished without error. Salva refuses to run while it is False.
	''' Nothing resets it after Salva, so a later Salva reuses the earlier lookup unless BuscaChave
	''' is called again.
	''' </summary>
	Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Holds the caller's connection object, set through BDConexao. Nothing in this class opens or
    ''' closes it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset returned by MontaSet. LeProximo advances its cursor, and sMoveDados copies the
    ''' current row into the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Outcome of the last operation: 0 success, 1 no row available, 2 error already shown to the
	''' user.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means the database type was never set. MontaSet and BuscaChave stop with error 1020 while
	''' it is -1, but Salva and Exclui do not check it.
	''' </summary>
	Private mTipoBanco As Short = -1
    '----------------------------------------------------------------------------------------
    'MAPEAMENTO DOS CAMPOS DO BANCO
    '----------------------------------------------------------------------------------------
    Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	''' <summary>
	''' CodAmbiente and codAgente, together with the five fields used by MontaSet, form the
	''' seven-field key. BuscaChave, the UPDATE in Salva and Exclui all match on that key.
	''' </summary>
	Private mCodAmbiente As String = ""
	Private mCodGrupoRisco As Short
	Private mCodRisco As Short
	Private mcodAgente As String = ""
	''' <summary>
	''' Double fields are written with the # marker, both in the INSERT and in the UPDATE.
	''' </summary>
	Private mintensidConcentracao As Double
	Private mtecMedicao As String = ""
	Private mutilizacaoEPI As Short
	Private mutilizacaoEPC As Short
	Private mChaveAlteracao As String = ""
	Private mtpAval As Short
	Private munMed As Short
	Private minsalubridade As String = ""
	Private mpericulosidade As String = ""
	Private maposentEsp As String = ""
	Private mlimTolerancia As Double
	Private meficaciaEpc As String = ""
	Private mdscFatRisc1 As String = ""
	Private mdscFatRisc2 As String = ""
	Private mdscFatRisc3 As String = ""
	Private mdscFatRisc4 As String = ""
	
	Public Property dscFatRisc1() As String
		Get
			dscFatRisc1 = mdscFatRisc1
			
		End Get
		Set(ByVal Value As String)
			mdscFatRisc1 = Value
			
		End Set
	End Property
	
	Public Property dscFatRisc2() As String
		Get
			dscFatRisc2 = mdscFatRisc2
			
		End Get
		Set(ByVal Value As String)
			mdscFatRisc2 = Value
			
		End Set
	End Property
	
	Public Property dscFatRisc3() As String
		Get
			dscFatRisc3 = mdscFatRisc3
			
		End Get
		Set(ByVal Value As String)
			mdscFatRisc3 = Value
			
		End Set
	End Property
	
	Public Property dscFatRisc4() As String
		Get
			dscFatRisc4 = mdscFatRisc4
			
		End Get
		Set(ByVal Value As String)
			mdscFatRisc4 = Value
			
		End Set
	End Property
	
	Public Property unMed() As Short
		Get
			unMed = munMed
			
		End Get
		Set(ByVal Value As Short)
			munMed = Value
			
		End Set
	End Property
	
	Public Property insalubridade() As String
		Get
			insalubridade = minsalubridade
			
		End Get
		Set(ByVal Value As String)
			minsalubridade = Value
			
		End Set
	End Property
	
	Public Property periculosidade() As String
		Get
			periculosidade = mpericulosidade
			
		End Get
		Set(ByVal Value As String)
			mpericulosidade = Value
			
		End Set
	End Property
	
	Public Property aposentEsp() As String
		Get
			aposentEsp = maposentEsp
			
		End Get
		Set(ByVal Value As String)
			maposentEsp = Value
			
		End Set
	End Property
	
	Public Property eficaciaEpc() As String
		Get
			eficaciaEpc = meficaciaEpc
			
		End Get
		Set(ByVal Value As String)
			meficaciaEpc = Value
			
		End Set
	End Property
	
	Public Property tpAval() As Short
		Get
			tpAval = mtpAval
			
		End Get
		Set(ByVal Value As Short)
			mtpAval = Value
			
		End Set
	End Property
	
	Public Property utilizacaoEPC() As Short
		Get
			UtilizacaoEPC = mutilizacaoEPC
			
		End Get
		Set(ByVal Value As Short)
			mutilizacaoEPC = Value
			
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
	

    Public Property codAgente() As String
        Get
            codAgente = mcodAgente
        End Get

        Set(ByVal Value As String)
            mcodAgente = Value
        End Set
    End Property
	

    Public Property intensidConcentracao() As Double
        Get
            intensidConcentracao = mintensidConcentracao
        End Get

        Set(ByVal Value As Double)
            mintensidConcentracao = Value
        End Set
    End Property
	
    Public Property limTolerancia() As Double
        Get
            limTolerancia = mlimTolerancia
        End Get

        Set(ByVal Value As Double)
            mlimTolerancia = Value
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
	'------------------------------------------------------------------------------------------------------
	'PROPRIEDADES PUBLICAS DA CLASSE
	'-----
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Only compared with -1 in this class; any other value enables MontaSet and
			' BuscaChave.
			mTipoBanco = Value
			
		End Set
	End Property
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
			
		End Get
		Set(ByVal Value As ADODB.Connection)
            ' The new connection is replaced at once by the caller's object, so mCnx ends up
            ' referring to the caller's connection. Setting it also sets mTotalSet.
            mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
			
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			' Read this after each call to MontaSet, LeProximo, Salva or Exclui. BuscaChave
			' returns its result directly instead.
			Retorno = mRetorno
			
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
			
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
			
		End Set
	End Property
	
	'--------------------------------------------------------------------------------------------------------------------------------------------------
	'METODOS PUBLICOS DA CLASSE
	'--------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub MontaSet()
        ' Any runtime error jumps to Trata_Erro, which shows the error and sets Retorno to 2.
        On Error GoTo Trata_Erro
        Dim vinstr As String
        vinstr = ""
        ' No connection: error 1002 is shown and Retorno is 2, with no query run.
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If (mTipoBanco = -1) Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Drops the reference to any earlier recordset before opening a new one, so a previous
        ' LeProximo loop cannot continue after this call.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Filters on only five fields, leaving out CodAmbiente and codAgente. One set therefore
        ' returns every environment and agent row for the same generation, company, branch and
        ' chvIdentificacao, ordered by codAgente.
        vinstr = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
        vinstr = vinstr & " WHERE "
        vinstr = vinstr & " DataGeracao = @" & mDataGeracao & ""
        vinstr = vinstr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vinstr = vinstr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vinstr = vinstr & " AND NroFilial = %" & mNroFilial
        vinstr = vinstr & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vinstr = vinstr & " ORDER BY codAgente ASC"

        With CR77Lib.oSQL
            If Not .CR_Traduz(vinstr, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            Else
                ' Execute returns a new forward recordset. Translation failure is reported with
                ' error 1019 along with the translator's message and generated text.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        ' An empty result gives Retorno 1 and leaves every field at its earlier value. Otherwise
        ' sMoveDados copies the first row and sets Retorno 0.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If
        Exit Sub
Trata_Erro:
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
    End Sub

    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro
        Dim vinstr As String
        vinstr = ""

        ' Both flags are cleared first so that any early exit or error leaves Salva blocked. The
        ' early exits for a missing connection or an unset database type do not change Retorno.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If (mTipoBanco = -1) Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Matches the full seven-field key, the same filter used by the UPDATE in Salva and by
        ' Exclui. Any row found means the key exists.
        vinstr = "SELECT * FROM ESO_COND_AMB_TRAB_RISCO"
        vinstr = vinstr & " WHERE "
        vinstr = vinstr & " DataGeracao = @" & mDataGeracao & ""
        vinstr = vinstr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vinstr = vinstr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vinstr = vinstr & " AND NroFilial = %" & mNroFilial
        vinstr = vinstr & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vinstr = vinstr & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        vinstr = vinstr & " AND codAgente =$[" & mcodAgente & "]"

        Dim R As ADODB.Recordset

        With CR77Lib.oSQL
            If Not .CR_Traduz(vinstr, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                Exit Function
            Else
                R = mCnx.Execute(.CR_SQLGerado, , 0)
            End If
        End With

        ' Only the presence of a row matters here; its values are not copied into the fields.
        If R.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the lookup completed, which is the condition Salva requires.
        mBuscaChave = True
Trata_SaiFc:
		' Cleanup runs with errors ignored so that closing the local recordset cannot re-enter the
		' handler. It is reached both on success and, through Resume, after an error.
		On Error Resume Next
		If Not R Is Nothing Then R.Close()
		R = Nothing
		Exit Function
Trata_Erro: 
		' On error the lookup counts as not done, so Salva will refuse until BuscaChave succeeds.
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False

		Resume Trata_SaiFc
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert; any other value asks for an update. For example, if BuscaChave
	''' found the row and pModo is 2, vModo becomes 0 and an UPDATE runs. If the row was not found
	''' and pModo is 2, error 45 is shown. If it was found and pModo is 1, error 15 is shown. Both
	''' errors set Retorno 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Trata_Erro
		
		Dim vinstr As String
		
		vinstr = ""
		
		' Without a completed BuscaChave the insert-or-update decision has no basis, so error 1024
		' stops the save.
		If Not mBuscaChave Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
		
		Dim vModo As Short
		If Not mChaveExiste Then 
			If pModo = 1 Then
				vModo = 1
			Else
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else 
			If pModo <> 1 Then
				vModo = 0
			Else
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
' Target of Resume when the user chooses Retry in the error dialog. The statement is rebuilt from
' the current field values and executed again.
Trata_Repete:
		If vModo = 1 Then
			
			vinstr = "INSERT INTO ESO_COND_AMB_TRAB_RISCO("
			vinstr = vinstr & "DataGeracao,"
			vinstr = vinstr & "HoraGeracao,"
			vinstr = vinstr & "CodEmpresa,"
			vinstr = vinstr & "NroFilial,"
            vinstr = vinstr & "cpfTrab,"
            vinstr = vinstr & "nisTrab,"
			vinstr = vinstr & "CodPessoa,"
			vinstr = vinstr & "chvIdentificacao,"
			vinstr = vinstr & "matricula,"
			vinstr = vinstr & "CodAmbiente,"
			vinstr = vinstr & "CodGrupoRisco,"
			vinstr = vinstr & "CodRisco,"
			vinstr = vinstr & "codAgente,"
			vinstr = vinstr & "intensidConcentracao,"
            vinstr = vinstr & "limTolerancia,"
            vinstr = vinstr & "tecMedicao,"
			vinstr = vinstr & "utilizacaoEPI,"
			vinstr = vinstr & "utilizacaoEPC,"
			vinstr = vinstr & "eficaciaEpc,"
			vinstr = vinstr & "ChaveAlteracao,"
			vinstr = vinstr & "tpAval,"
			vinstr = vinstr & "unMed,"
			vinstr = vinstr & "insalubridade,"
			vinstr = vinstr & "periculosidade,"
			vinstr = vinstr & "aposentEsp, dscFatRisc1, dscFatRisc2, dscFatRisc3, dscFatRisc4)"
			vinstr = vinstr & " VALUES ("
			' A null date read by sMoveDados becomes "", and here it turns into SQL NULL. The
			' WHERE clauses elsewhere always use the @ marker with the field as it stands.
			If Trim(mDataGeracao) = "" Then
				vinstr = vinstr & "NULL,"
			Else
				vinstr = vinstr & "@" & mDataGeracao & ","
			End If
			vinstr = vinstr & "$[" & mHoraGeracao & "],"
			vinstr = vinstr & "$[" & mCodEmpresa & "],"
			vinstr = vinstr & "%" & mNroFilial & ","
			vinstr = vinstr & "$[" & mcpfTrab & "],"
			vinstr = vinstr & "$[" & mnisTrab & "],"
			vinstr = vinstr & "%" & mCodPessoa & ","
			vinstr = vinstr & "$[" & mchvIdentificacao & "],"
			vinstr = vinstr & "$[" & mmatricula & "],"
			vinstr = vinstr & "$[" & mCodAmbiente & "],"
			vinstr = vinstr & "%" & mCodGrupoRisco & ","
			vinstr = vinstr & "%" & mCodRisco & ","
			vinstr = vinstr & "$[" & mcodAgente & "],"
            vinstr = vinstr & "#" & mintensidConcentracao & ","
            vinstr = vinstr & "#" & mlimTolerancia & ","
            vinstr = vinstr & "$[" & mtecMedicao & "],"
			vinstr = vinstr & "%" & mutilizacaoEPI & ","
			vinstr = vinstr & "%" & mutilizacaoEPC & ","
			vinstr = vinstr & "$[" & meficaciaEpc & "],"
			vinstr = vinstr & "$[" & mChaveAlteracao & "],"
			vinstr = vinstr & "%" & mtpAval & ","
			vinstr = vinstr & "%" & munMed & ","
			vinstr = vinstr & "$[" & minsalubridade & "],"
			vinstr = vinstr & "$[" & mpericulosidade & "],"
			vinstr = vinstr & "$[" & maposentEsp & "],"
			vinstr = vinstr & "$[" & mdscFatRisc1 & "],"
			vinstr = vinstr & "$[" & mdscFatRisc2 & "],"
			vinstr = vinstr & "$[" & mdscFatRisc3 & "],"
			vinstr = vinstr & "$[" & mdscFatRisc4 & "])"
			
			
		Else
			
			' Sets every column except the seven key columns. To change a key value, the row must
			' be deleted with Exclui and inserted again.
			vinstr = "UPDATE ESO_COND_AMB_TRAB_RISCO SET "
            vinstr = vinstr & "cpfTrab =$[" & mcpfTrab & "],"
            vinstr = vinstr & "nisTrab =$[" & mnisTrab & "],"
            vinstr = vinstr & "CodPessoa = %" & mCodPessoa & ","
            vinstr = vinstr & "matricula =$[" & mmatricula & "],"
            vinstr = vinstr & "CodGrupoRisco = %" & mCodGrupoRisco & ","
            vinstr = vinstr & "CodRisco = %" & mCodRisco & ","
            vinstr = vinstr & "intensidConcentracao =#" & mintensidConcentracao & ","
            vinstr = vinstr & "limTolerancia =#" & mlimTolerancia & ","
            vinstr = vinstr & "tecMedicao =$[" & mtecMedicao & "],"
            vinstr = vinstr & "utilizacaoEPI = %" & mutilizacaoEPI & ","
            vinstr = vinstr & "utilizacaoEPC = %" & mutilizacaoEPC & ","
            vinstr = vinstr & "eficaciaEpc =$[" & meficaciaEpc & "],"
            vinstr = vinstr & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
            vinstr = vinstr & "tpAval = %" & mtpAval & ","
            vinstr = vinstr & "unMed = %" & munMed & ","
            vinstr = vinstr & "insalubridade =$[" & minsalubridade & "],"
            vinstr = vinstr & "periculosidade =$[" & mpericulosidade & "],"
            vinstr = vinstr & "aposentEsp =$[" & maposentEsp & "],"
            vinstr = vinstr & "dscFatRisc1 =$[" & mdscFatRisc1 & "],"
            vinstr = vinstr & "dscFatRisc2 =$[" & mdscFatRisc2 & "],"
            vinstr = vinstr & "dscFatRisc3 =$[" & mdscFatRisc3 & "],"
            vinstr = vinstr & "dscFatRisc4 =$[" & mdscFatRisc4 & "]"

			vinstr = vinstr & " WHERE "
			vinstr = vinstr & " DataGeracao = @" & mDataGeracao & ""
			vinstr = vinstr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			vinstr = vinstr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			vinstr = vinstr & " AND NroFilial = %" & mNroFilial
			vinstr = vinstr & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			vinstr = vinstr & " AND CodAmbiente =$[" & mCodAmbiente & "]"
			vinstr = vinstr & " AND codAgente =$[" & mcodAgente & "]"
			
			
		End If
		
		With CR77Lib.oSQL
			If Not .CR_Traduz(vinstr, False) Then 
				CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else 
				' Executed as a command; the number of affected rows is not checked, so an UPDATE
				' matching nothing still ends with Retorno 0.
				Call mCnx.Execute(.CR_SQLGerado)
			End If
		End With
		
		mRetorno = 0
		
Trata_SaiFc: 
		Exit Sub
Trata_Erro: 
		' If the dialog returns vbRetry, control goes back to Trata_Repete. Any other answer sets
		' Retorno 2 and leaves through Trata_SaiFc.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
			Resume Trata_Repete
		End If
		mRetorno = 2
		
		Resume Trata_SaiFc
	End Sub
	
	''' <summary>
	''' Copies the recordset's current row into the fields. A null column becomes "" for strings and
	''' 0 for numbers, so a later Salva writes those values rather than NULL, except for the date.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Trata_Erro
		
        ' Guards allow LeProximo to call this safely at the end of the set; both cases give
        ' Retorno 1.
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
            ' With Option Strict Off the value is converted implicitly to Short. A value outside
            ' the Short range raises an overflow error, which goes to Trata_Erro with the fields
            ' updated only up to that column.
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

        If IsDBNull(mDset.Fields("CodAmbiente").Value) Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = mDset.Fields("CodAmbiente").Value
        End If

        If IsDBNull(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If

        If IsDBNull(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If

        If IsDBNull(mDset.Fields("codAgente").Value) Then
            mcodAgente = ""
        Else
            mcodAgente = mDset.Fields("codAgente").Value
        End If

        If IsDBNull(mDset.Fields("intensidConcentracao").Value) Then
            mintensidConcentracao = 0
        Else
            mintensidConcentracao = mDset.Fields("intensidConcentracao").Value
        End If

        If IsDBNull(mDset.Fields("limTolerancia").Value) Then
            mlimTolerancia = 0
        Else
            mlimTolerancia = mDset.Fields("limTolerancia").Value
        End If

        If IsDBNull(mDset.Fields("tecMedicao").Value) Then
            mtecMedicao = ""
        Else
            mtecMedicao = mDset.Fields("tecMedicao").Value
        End If

        If IsDBNull(mDset.Fields("utilizacaoEPI").Value) Then
            mutilizacaoEPI = 0
        Else
            mutilizacaoEPI = mDset.Fields("utilizacaoEPI").Value
        End If

        If IsDBNull(mDset.Fields("utilizacaoEPC").Value) Then
            mutilizacaoEPC = 0
        Else
            mutilizacaoEPC = mDset.Fields("utilizacaoEPC").Value
        End If

        If IsDBNull(mDset.Fields("eficaciaEpc").Value) Then
            meficaciaEpc = ""
        Else
            meficaciaEpc = mDset.Fields("eficaciaEpc").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        If IsDBNull(mDset.Fields("tpAval").Value) Then
            mtpAval = 0
        Else
            mtpAval = mDset.Fields("tpAval").Value
        End If

        If IsDBNull(mDset.Fields("unMed").Value) Then
            munMed = 0
        Else
            munMed = mDset.Fields("unMed").Value
        End If

        If IsDBNull(mDset.Fields("insalubridade").Value) Then
            minsalubridade = ""
        Else
            minsalubridade = mDset.Fields("insalubridade").Value
        End If

        If IsDBNull(mDset.Fields("periculosidade").Value) Then
            mpericulosidade = ""
        Else
            mpericulosidade = mDset.Fields("periculosidade").Value
        End If

        If IsDBNull(mDset.Fields("aposentEsp").Value) Then
            maposentEsp = ""
        Else
            maposentEsp = mDset.Fields("aposentEsp").Value
        End If

        If IsDBNull(mDset.Fields("dscFatRisc1").Value) Then
            mdscFatRisc1 = ""
        Else
            mdscFatRisc1 = mDset.Fields("dscFatRisc1").Value
        End If

        If IsDBNull(mDset.Fields("dscFatRisc2").Value) Then
            mdscFatRisc2 = ""
        Else
            mdscFatRisc2 = mDset.Fields("dscFatRisc2").Value
        End If

        If IsDBNull(mDset.Fields("dscFatRisc3").Value) Then
            mdscFatRisc3 = ""
        Else
            mdscFatRisc3 = mDset.Fields("dscFatRisc3").Value
        End If

        If IsDBNull(mDset.Fields("dscFatRisc4").Value) Then
            mdscFatRisc4 = ""
        Else
            mdscFatRisc4 = mDset.Fields("dscFatRisc4").Value
        End If



        ' Reached only when every column was copied.
        mRetorno = 0

		Exit Sub
Trata_Erro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes by the seven-field key currently held in the fields. Unlike the other methods, it
	''' does not check the connection or database type first; a missing connection fails inside
	''' Execute and ends with Retorno 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Trata_Erro
		
		Dim vinstr As String
		vinstr = ""
		
        vinstr = "DELETE FROM ESO_COND_AMB_TRAB_RISCO"
        vinstr = vinstr & " WHERE "
        vinstr = vinstr & " DataGeracao = @" & mDataGeracao & ""
        vinstr = vinstr & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vinstr = vinstr & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vinstr = vinstr & " AND NroFilial = %" & mNroFilial
        vinstr = vinstr & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vinstr = vinstr & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        vinstr = vinstr & " AND codAgente =$[" & mcodAgente & "]"

        With CR77Lib.oSQL
            If Not .CR_Traduz(vinstr, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            Else
                ' Zero deleted rows is not detected, so a key that does not exist still gives
                ' Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
            End If
        End With
		
		mRetorno = 0
		
		Exit Sub
Trata_Erro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	Public Sub LeProximo()
		' Errors are ignored rather than reported. A failing MoveNext or read simply continues to
		' the next statement, and Retorno keeps whatever the last completed step set.
		On Error Resume Next
		If mDset Is Nothing Then 
			mRetorno = 1
			Exit Sub
		End If
		' A typical loop calls MontaSet, reads the properties while Retorno is 0, then calls
		' LeProximo. Reaching the end sets Retorno 1.
		mDset.MoveNext()
		If mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		Else 
			sMoveDados()
		End If
		
	End Sub
	
	'--------------------------------------------------------------------------------------------------------------------------------------------------
	'METODOS PRIVADOS DA CLASSE
	'--------------------------------------------------------------------------------------------------------------------------------------------------
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Only releases the references; the connection belongs to the caller and is not closed here.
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
	''' Runs the termination logic once through Dispose(False) and suppresses finalization.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing argument is ignored; both paths only release the recordset and connection
	''' references.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
