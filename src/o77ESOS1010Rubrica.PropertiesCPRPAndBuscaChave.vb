Option Strict Off
Option Explicit On
Partial Friend Class o77ESOS1010Rubrica
	Implements IDisposable
	
	''' <summary>
	''' Setter turns a value that trims to a single hyphen into an empty string. Any other value,
	''' blanks included, is stored as given, and the getter returns the stored text.
	''' </summary>
	Public Property dtFimNovaValidadeAlt() As String
		Get
			dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
		End Get
		Set(ByVal Value As String)
			mdtFimNovaValidadeAlt = Value
            ' For example, " - " trims to "-" and is stored as "", while "-1" or "--" are kept
            ' unchanged.
            If mdtFimNovaValidadeAlt.Trim() = "-" Then
                mdtFimNovaValidadeAlt = ""
            End If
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
	''' Sixteen numbered groups follow, each pairing a process type and a process number (strings)
	''' with a decision extension (Short). All are plain pass-through fields with no validation, so
	''' callers must fill each group consistently themselves.
	''' </summary>
	Public Property tpProcessoCPRP16() As String
		Get
			tpProcessoCPRP16 = mtpProcessoCPRP16
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP16 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP16() As String
		Get
			nrProcessoCPRP16 = mnrProcessoCPRP16
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP16 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP16() As Short
		Get
			extDecisaoCPRP16 = mextDecisaoCPRP16
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP16 = Value
		End Set
	End Property
	
	
	Public Property tpProcessoCPRP1() As String
		Get
			tpProcessoCPRP1 = mtpProcessoCPRP1
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP1 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP1() As String
		Get
			nrProcessoCPRP1 = mnrProcessoCPRP1
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP1 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP1() As Short
		Get
			extDecisaoCPRP1 = mextDecisaoCPRP1
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP1 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP2() As String
		Get
			tpProcessoCPRP2 = mtpProcessoCPRP2
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP2 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP2() As String
		Get
			nrProcessoCPRP2 = mnrProcessoCPRP2
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP2 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP2() As Short
		Get
			extDecisaoCPRP2 = mextDecisaoCPRP2
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP2 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP3() As String
		Get
			tpProcessoCPRP3 = mtpProcessoCPRP3
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP3 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP3() As String
		Get
			nrProcessoCPRP3 = mnrProcessoCPRP3
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP3 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP3() As Short
		Get
			extDecisaoCPRP3 = mextDecisaoCPRP3
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP3 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP4() As String
		Get
			tpProcessoCPRP4 = mtpProcessoCPRP4
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP4 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP4() As String
		Get
			nrProcessoCPRP4 = mnrProcessoCPRP4
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP4 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP4() As Short
		Get
			extDecisaoCPRP4 = mextDecisaoCPRP4
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP4 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP5() As String
		Get
			tpProcessoCPRP5 = mtpProcessoCPRP5
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP5 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP5() As String
		Get
			nrProcessoCPRP5 = mnrProcessoCPRP5
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP5 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP5() As Short
		Get
			extDecisaoCPRP5 = mextDecisaoCPRP5
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP5 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP6() As String
		Get
			tpProcessoCPRP6 = mtpProcessoCPRP6
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP6 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP6() As String
		Get
			nrProcessoCPRP6 = mnrProcessoCPRP6
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP6 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP6() As Short
		Get
			extDecisaoCPRP6 = mextDecisaoCPRP6
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP6 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP7() As String
		Get
			tpProcessoCPRP7 = mtpProcessoCPRP7
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP7 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP7() As String
		Get
			nrProcessoCPRP7 = mnrProcessoCPRP7
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP7 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP7() As Short
		Get
			extDecisaoCPRP7 = mextDecisaoCPRP7
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP7 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP8() As String
		Get
			tpProcessoCPRP8 = mtpProcessoCPRP8
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP8 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP8() As String
		Get
			nrProcessoCPRP8 = mnrProcessoCPRP8
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP8 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP8() As Short
		Get
			extDecisaoCPRP8 = mextDecisaoCPRP8
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP8 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP9() As String
		Get
			tpProcessoCPRP9 = mtpProcessoCPRP9
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP9 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP9() As String
		Get
			nrProcessoCPRP9 = mnrProcessoCPRP9
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP9 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP9() As Short
		Get
			extDecisaoCPRP9 = mextDecisaoCPRP9
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP9 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP10() As String
		Get
			tpProcessoCPRP10 = mtpProcessoCPRP10
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP10 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP10() As String
		Get
			nrProcessoCPRP10 = mnrProcessoCPRP10
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP10 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP10() As Short
		Get
			extDecisaoCPRP10 = mextDecisaoCPRP10
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP10 = Value
		End Set
	End Property

	Public Property tpProcessoCPRP11() As String
		Get
			tpProcessoCPRP11 = mtpProcessoCPRP11
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP11 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP11() As String
		Get
			nrProcessoCPRP11 = mnrProcessoCPRP11
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP11 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP11() As Short
		Get
			extDecisaoCPRP11 = mextDecisaoCPRP11
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP11 = Value
		End Set
	End Property
	Public Property tpProcessoCPRP12() As String
		Get
			tpProcessoCPRP12 = mtpProcessoCPRP12
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP12 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP12() As String
		Get
			nrProcessoCPRP12 = mnrProcessoCPRP12
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP12 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP12() As Short
		Get
			extDecisaoCPRP12 = mextDecisaoCPRP12
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP12 = Value
		End Set
	End Property	
	
	Public Property tpProcessoCPRP13() As String
		Get
			tpProcessoCPRP13 = mtpProcessoCPRP13
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP13 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP13() As String
		Get
			nrProcessoCPRP13 = mnrProcessoCPRP13
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP13 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP13() As Short
		Get
			extDecisaoCPRP13 = mextDecisaoCPRP13
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP13 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP14() As String
		Get
			tpProcessoCPRP14 = mtpProcessoCPRP14
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP14 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP14() As String
		Get
			nrProcessoCPRP14 = mnrProcessoCPRP14
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP14 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP14() As Short
		Get
			extDecisaoCPRP14 = mextDecisaoCPRP14
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP14 = Value
		End Set
	End Property
	
	Public Property tpProcessoCPRP15() As String
		Get
			tpProcessoCPRP15 = mtpProcessoCPRP15
		End Get
		Set(ByVal Value As String)
			mtpProcessoCPRP15 = Value
		End Set
	End Property

	Public Property nrProcessoCPRP15() As String
		Get
			nrProcessoCPRP15 = mnrProcessoCPRP15
		End Get
		Set(ByVal Value As String)
			mnrProcessoCPRP15 = Value
		End Set
	End Property
	
	Public Property extDecisaoCPRP15() As Short
		Get
			extDecisaoCPRP15 = mextDecisaoCPRP15
		End Get
		Set(ByVal Value As Short)
			mextDecisaoCPRP15 = Value
		End Set
	End Property
	
	''' <summary>
	''' Kept as text with no parsing or range check, like tetoRemun below.
	''' </summary>
	Public Property codIncCPRP() As String
		Get
			codIncCPRP = mcodIncCPRP
		End Get
		Set(ByVal Value As String)
			mcodIncCPRP = Value
		End Set
	End Property
	
	Public Property tetoRemun() As String
		Get
			tetoRemun = mtetoRemun
		End Get
		Set(ByVal Value As String)
			mtetoRemun = Value
		End Set
	End Property
	
	''' <summary>
	''' Assigning a connection also sets mTotalSet to True. A caller that wants MontaSet to filter
	''' to one rubric must therefore assign TotalSet = False after BDConexao, not before.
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

	''' <summary>
	''' MontaSet and MontaSetID set this to 2 on missing setup, translation failure or runtime
	''' error, and to 1 when the query returns no rows. They do not assign it themselves when rows
	''' are found, and BuscaChave never assigns it.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' Overrides the flag that BDConexao sets. False makes MontaSet filter to mCodRubrica and
	''' mOperacao; True makes it return every rubric of the generation key ordered by CodRubrica.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	''' <summary>
	''' While mTipoBanco is -1, all three query methods stop with error 1020 before building any
	''' SQL. Only the value 1 also sets SqlDr; other values leave SqlDr as it was.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
			If mTipoBanco = 1 Then ' SqlServer
				SqlDr = "Begin "
			End If
		End Set
	End Property
	''' <summary>
	''' Stored only; no method here reads mOrdemSet.
	''' </summary>
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Loads the rubric rows for the current generation key (date, time, company, branch), joined
	''' to RUBRICA, into mDset, then hands the open recordset to sMoveDados. Failures are reported
	''' through CR_ExibeErros and mRetorno.
	''' </summary>
	Public Sub MontaSet()
        On Error GoTo Err_Renamed
		
		Dim sSQL As String
		Dim BDBusca As CRSql80.CRSql 'Class SQL
		
		sSQL = ""
		' Both preconditions are checked before mDset is touched. A missing connection or an unset
		' database type shows its error, sets mRetorno to 2 and leaves the previous recordset in
		' place.
		If (mCnx Is Nothing) Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			
			Exit Sub
		End If
		If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			
			Exit Sub
		End If
		
		' From here on the previous recordset is dropped even if the query later fails. After a
		' translation or runtime failure, mDset is therefore a new, unopened recordset.
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		
		' Não alterar a ordem da SQL
		sSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
		' Each value is preceded by a marker (@, $[...], %) that CR_Traduz rewrites into SQL for
		' the active database. The values are concatenated directly into the text.
		sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' For example, mNroFilial = 3 appends " AND NroFilial = %3".
        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
        ' The comma join together with this equality keeps only rows whose CodRubrica has a
        ' matching rubCodigoRubrica in RUBRICA.
        sSQL = sSQL & " AND CodRubrica = rubCodigoRubrica"
        ' The event filter applies to one call only, because the shared flag is cleared after use.
        ' When midEvento is empty the flag is left set and carries over to a later call.
        If (gAbrirSomenteEvento And midEvento <> "") Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' With mTotalSet False and, say, mCodRubrica 15, this appends " AND CodRubrica = %15" plus
        ' the Operacao filter, with no ORDER BY. With True, all rubrics of the key come back
        ' sorted by CodRubrica.
        If Not mTotalSet Then
            sSQL = sSQL & " AND CodRubrica = %" & CStr(mCodRubrica)
            sSQL = sSQL & " AND Operacao = $[" & mOperacao & "]"
        Else
            sSQL = sSQL & " Order By CodRubrica ASC"
        End If

		BDBusca = CR77Lib.oSQL
		
		' CR_Traduz returning False means translation failed. Both its message and the generated
		' text are shown, so the failing statement is visible.
		If BDBusca.CR_Traduz(sSQL, False) Then
            mDset = mCnx.Execute(BDBusca.CR_SQLGerado,  , 0)
		Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, BDBusca.CR_MsgErro & vbCrLf & BDBusca.CR_SQLGerado, 16, "Método: MontaSet", 0)
			mRetorno = 2
			
			Exit Sub
		End If
		BDBusca = Nothing
		
		' An empty result leaves mDset open at EOF with mRetorno 1. sMoveDados runs only when at
		' least one row exists, with the fresh recordset positioned on its first row.
		If mDset.EOF Then
			mRetorno = 1
			
			Exit Sub
		End If
		
		sMoveDados()
		
		Exit Sub
' Any runtime error, including one raised by Execute, lands here, is reported with Err's number
' and description, and sets mRetorno to 2.
Err_Renamed: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		
		mRetorno = 2
	End Sub
	
    ''' <summary>
    ''' Loads every rubric row for midEvento alone, ordered by CodRubrica, ignoring the generation
    ''' key and mTotalSet. The result is then passed to sMoveDados like MontaSet, and it also sets
    ''' the key flags.
    ''' </summary>
    Public Sub MontaSetID()
        On Error GoTo Err_Renamed

        Dim sSQL As String
        Dim BDBusca As CRSql80.CRSql 'Class SQL

        sSQL = ""
        If (mCnx Is Nothing) Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Não alterar a ordem da SQL
        sSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA, RUBRICA"
        ' For example, midEvento "ID1" gives " WHERE Idevento =$[ID1]". An empty midEvento is not
        ' rejected and is sent as is.
        sSQL = sSQL & " WHERE Idevento =$[" & midEvento & "]"
        sSQL = sSQL & " AND CodRubrica = rubCodigoRubrica"
        sSQL = sSQL & " Order By CodRubrica ASC"


        BDBusca = CR77Lib.oSQL

        If BDBusca.CR_Traduz(sSQL, False) Then
            mDset = mCnx.Execute(BDBusca.CR_SQLGerado,  , 0)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, BDBusca.CR_MsgErro & vbCrLf & BDBusca.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2

            Exit Sub
        End If
        BDBusca = Nothing

        ' With no rows, mChaveExiste becomes True and mRetorno becomes 1, and mBuscaChave is left
        ' as it was. With rows, mChaveExiste becomes False and mBuscaChave True before sMoveDados
        ' runs.
        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1

            Exit Sub
        End If
        mChaveExiste = False
        mBuscaChave = True
        sMoveDados()

        Exit Sub
Err_Renamed:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2
    End Sub
	
	''' <summary>
	''' Returns True when a row with the full key (date, time, company, branch, rubric, operation)
	''' exists, and records the answer in mChaveExiste. mBuscaChave becomes True only when the query
	''' actually ran. A local recordset is used, so mDset and mRetorno are untouched.
	''' </summary>
	Public Function BuscaChave() As Boolean
        On Error GoTo Err_Renamed
		
		Dim sSQL As String
		Dim Dset As ADODB.Recordset
		Dim BDBusca As CRSql80.CRSql 'Class SQL
		
		
		
		sSQL = ""
		' Cleared first so that a setup or translation failure leaves both the flag and the result
		' False.
		mBuscaChave = False
		BuscaChave = False
		
		' These early exits bypass Saida; no recordset has been opened at that point.
		If (mCnx Is Nothing) Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			
			Exit Function
		End If
		If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			
			Exit Function
		End If
		
		'Não alterar a ordem da SQL
		sSQL = "SELECT * FROM ESO_S1010_TAB_RUBRICA"
		' Unlike MontaSet, there is no join with RUBRICA, so a key row counts as existing even
		' without a matching rubric.
		sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
        sSQL = sSQL & " AND CodRubrica = %" & CStr(mCodRubrica)
        sSQL = sSQL & " AND Operacao = $[" & mOperacao & "]"


		BDBusca = CR77Lib.oSQL
		If BDBusca.CR_Traduz(sSQL, False) Then
            Dset = mCnx.Execute(BDBusca.CR_SQLGerado,  , 0)
		Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, BDBusca.CR_MsgErro & vbCrLf & BDBusca.CR_SQLGerado, 16, "Método: BuscaChave", 0)
			
			GoTo Saida
		End If
		BDBusca = Nothing
		
		
		' For example, one matching row sets mChaveExiste True and returns True. Zero rows makes
		' both False, while mBuscaChave still becomes True because the lookup completed.
		If Dset.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		mBuscaChave = True
		
' Shared exit for success, translation failure and runtime errors; it releases the local recordset
' in every case.
Saida: 
		Dset = Nothing
		
		Exit Function
		
' Resume Saida clears the error state and still passes through the release of Dset. The function
' then returns False with mBuscaChave False.
Err_Renamed: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Saida
	End Function
End Class
