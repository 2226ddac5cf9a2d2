' Reads and writes rows of the ESO_S2420_BENEF_PREVID table through an ADODB connection, keeping
' one row's columns in private fields that the public properties expose. The caller hands over the
' connection with BDConexao and the database kind with BDClasse, and fills the key properties. It
' then either opens a set with MontaSet and walks it with LeProximo, or checks the key with
' BuscaChave before inserting or updating with Salva. Every statement except the one in
' VerifExistenciaRecAnterior is written with value markers and passed to CR77Lib.oSQL.CR_Traduz,
' and the text actually executed is its CR_SQLGerado. MontaSet, LeProximo, Salva, Exclui and
' ExcluiVinc report through Retorno, and failures go to oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class o77EsoS2420BenPrevid
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoS2420BenPrevid"
	
	''' <summary>
	''' Set by BuscaChave. mBuscaChave records that the key lookup ran to its end, and mChaveExiste
	''' records whether a row with that key was found. Salva refuses to write until mBuscaChave is
	''' True, and uses mChaveExiste to choose between insert and update.
	''' </summary>
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Status read through Retorno: 0 after a row was loaded or a statement ran, 1 when the set is
	''' empty or exhausted, and 2 after a reported error. BuscaChave and VerifExistenciaRecAnterior
	''' never touch it, so after them it still holds the previous method's status.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet loads every row of the generation batch. When False, it adds the
	''' chvIdentificacao, tpBenef and nrBenef filter so that only one beneficiary's row is read.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database kind from BDClasse. New sets it to -1, and MontaSet, BuscaChave and
	''' VerifExistenciaRecAnterior stop with error 1020 while it is still -1.
	''' VerifExistenciaRecAnterior also reads it to decide whether empty receipts are filtered out.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Held as Object so that sMoveDados can store an empty string for a null column. The insert in
	''' Salva writes NULL when it trims to empty, and the WHERE clauses append it after the @
	''' marker.
	''' </summary>
	Private mDataGeracao As Object
	
	Private mHoraGeracao As String
	
	Private mCodEmpresa As String
	
	Private mCompetencia As Integer
	
	Private mNroFilial As Short
	
	Private mcpfTrab As String
	
	Private mnisTrab As String
	
	Private mCodPessoa As Integer
	
	Private mchvIdentificacao As String
	
	Private mmatricula As String
	
	Private mESTipoCategoria As Short
	
	Private mESTipoVinculo As Short
	
	Private mIndExportacao As String
	
	Private mExportado As String
	
	Private mEvento As String
	
	Private midEvento As String
	
	Private mindRetificacao As Short
	
	Private mnrRecibo As String
	
	Private mtpAmb As Short
	
	Private mprocEmi As Short
	
	Private mverProc As String
	
	Private mtpInscricao As Short
	
	Private mnrInscricao As String
	
	Private mnomeTrab As String
	
	Private mcpfBenef As String
	
	Private mnrBenef As String
	
	''' <summary>
	''' Same pattern as mDataGeracao: either a value read from the column or an empty string for a
	''' null one. The insert tests it with Trim, while the update tests it with IsDate6.
	''' </summary>
	Private mdtBenef As Object
	
	Private mtpBenef As String
	
	Private mmtvTermino As String
	
	''' <summary>
	''' VerifExistenciaRecAnterior returns the receipt it finds through its ByRef argument and
	''' leaves this field unchanged.
	''' </summary>
	Private mnrReciboRetorno As String
	
    ''' <summary>
    ''' Finds the latest receipt already returned for this beneficiary in any generation batch of
    ''' the same CodEmpresa and Competencia. Only rows whose Exportado is S or E count, and tpAmb is
    ''' compared with the global gTipoAmbAtualeSocial, not with this object's tpAmb. With two
    ''' matches, the row with the later DataGeracao wins; on equal dates the later HoraGeracao wins,
    ''' then the higher nrReciboRetorno. Returns True with the receipt, or False.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo ErrorHandler
        Dim SQL As String

        SQL = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        ' Cleared only after the connection and database checks pass. On those early exits the
        ' argument keeps whatever the caller passed, and the function returns False.
        pnrReciboRetorno = ""

        SQL = "SELECT * FROM ESO_S2420_BENEF_PREVID"
        SQL = SQL & " WHERE "

        ' Values are embedded directly here, with Replace doubling single quotes: a value ab'c
        ' becomes ab''c inside the literal. CR_Traduz receives True for this query, unlike the
        ' marker-based ones.
        SQL = SQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND Competencia = " & mCompetencia
        SQL = SQL & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
        SQL = SQL & " AND tpBenef ='" & Replace(mtpBenef, "'", "''") & "'"
        SQL = SQL & " AND nrBenef ='" & Replace(mnrBenef, "'", "''") & "'"
        SQL = SQL & " AND (Exportado = 'S' OR Exportado = 'E')"
        SQL = SQL & " AND tpAmb = " & gTipoAmbAtualeSocial
        SQL = SQL & " AND nrReciboRetorno Is not Null"
        ' With BDClasse set to 1, only the Is not Null test applies. For any other value, rows
        ' holding an empty receipt are excluded as well.
        If mTipoBanco <> 1 Then
            SQL = SQL & " AND nrReciboRetorno <> '' "
        End If
        SQL = SQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim oDSet As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(SQL, True) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                Exit Function
            Else
                oDSet = mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adOptionUnspecified)
            End If
        End With
        ' Only the first row of the descending sort is read, which is the latest one.
        If oDSet.EOF = False Then
            pnrReciboRetorno = "" & oDSet.Fields("nrReciboRetorno").Value
            VerifExistenciaRecAnterior = True
        Else
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        End If
ErrorHandlerExit:
        ' Reached on both the normal path and the error path, so the local recordset reference is
        ' always dropped before returning.
        oDSet = Nothing
        Exit Function
ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume ErrorHandlerExit
    End Function
	''' <summary>
	''' DataGeracao, HoraGeracao, CodEmpresa and Competencia together name a generation batch.
	''' MontaSet, BuscaChave, the Salva update and Exclui all filter on these four.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal value As Object)
			mDataGeracao = value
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
	''' <summary>
	''' Not part of the row key, but ExcluiVinc filters on it and MontaSet sorts a full set by it
	''' first.
	''' </summary>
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
	''' <summary>
	''' Together with tpBenef and nrBenef this completes the row key inside a batch. Exclui treats
	''' an empty value as every unexported beneficiary of the batch.
	''' </summary>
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
	''' <summary>
	''' S and E mark rows that VerifExistenciaRecAnterior may take a receipt from, and that Exclui
	''' and ExcluiVinc will not delete.
	''' </summary>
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
	''' <summary>
	''' Stored and written exactly as given. VerifExistenciaRecAnterior and ExcluiVinc filter on the
	''' global gTipoAmbAtualeSocial rather than on this value.
	''' </summary>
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
	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property
	Public Property nrBenef() As String
		Get
			nrBenef = mnrBenef
		End Get
		Set(ByVal Value As String)
			mnrBenef = Value
		End Set
	End Property
	Public Property dtBenef() As Object
		Get
			dtBenef = mdtBenef
		End Get
		Set(ByVal value As Object)
			mdtBenef = value
		End Set
	End Property
	Public Property tpBenef() As String
		Get
			tpBenef = mtpBenef
		End Get
		Set(ByVal Value As String)
			mtpBenef = Value
		End Set
	End Property
	Public Property mtvTermino() As String
		Get
			mtvTermino = mmtvTermino
		End Get
		Set(ByVal Value As String)
			mmtvTermino = Value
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
	''' <summary>
	''' Must be assigned before any query method; MontaSet, BuscaChave and
	''' VerifExistenciaRecAnterior stop with error 1002 while the connection is Nothing.
	''' </summary>
	Public WriteOnly Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning the connection also turns TotalSet on. A caller that wants a single
			' beneficiary from MontaSet must set TotalSet = False after this assignment, not
			' before.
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
	''' Any value other than -1 lets the data methods run. Only the value 1 changes a query, in
	''' VerifExistenciaRecAnterior.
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
	''' Opens mDset for the generation batch and loads its first row into the fields through
	''' sMoveDados; later rows come from LeProximo. The set stays in mDset between calls, so each
	''' MontaSet replaces the previous one and resets LeProximo's position.
	''' </summary>
	Public Sub MontaSet()
        On Error GoTo ErrorHandler
        Dim SQL As String

        SQL = ""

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

        ' Drops the previous set before a new query runs. The fresh recordset is then replaced by
        ' the one Execute returns.
        mDset = Nothing
        mDset = New ADODB.Recordset
        SQL = "SELECT * FROM ESO_S2420_BENEF_PREVID"
        SQL = SQL & " WHERE "

        ' Marker convention: @ precedes date values, $[ ] wraps strings and % precedes numbers.
        ' The marked text goes to CR_Traduz, and only its CR_SQLGerado is executed.
        SQL = SQL & " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND Competencia = %" & mCompetencia

        ' gAbrirSomenteEvento is a one-shot global. It narrows the set to one idEvento and is
        ' cleared here, so the next MontaSet opens the normal selection again. If idEvento is
        ' empty, the flag stays set for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            SQL = SQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' The single-beneficiary branch has no ORDER BY. The full-batch branch sorts by NroFilial,
        ' nomeTrab, tpBenef and nrBenef.
        If mTotalSet = False Then
            SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            SQL = SQL & " AND tpBenef =$[" & mtpBenef & "]"
            SQL = SQL & " AND nrBenef =$[" & mnrBenef & "]"
        Else
            SQL = SQL & " Order By NroFilial, nomeTrab, tpBenef, nrBenef ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(SQL, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            Else
                mDset = mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adOptionUnspecified)
            End If
        End With

        ' An empty set leaves every field as it was and reports 1.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

ErrorHandlerExit:
        Exit Sub
ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Resume ErrorHandlerExit
    End Sub
	
    ''' <summary>
    ''' Checks whether the full key (the generation batch plus chvIdentificacao, nrBenef and
    ''' tpBenef) already has a row, and stores the answer for Salva. mBuscaChave is cleared first
    ''' and set True only after the check completes. Any early exit, CR_Traduz failure or error
    ''' therefore leaves Salva blocked.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo ErrorHandler
        Dim SQL As String

        SQL = ""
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

        SQL = "SELECT * FROM ESO_S2420_BENEF_PREVID"
        SQL = SQL & " WHERE "

        SQL = SQL & " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND Competencia = %" & mCompetencia

        SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        SQL = SQL & " AND nrBenef =$[" & mnrBenef & "]"
        SQL = SQL & " AND tpBenef =$[" & mtpBenef & "]"

        Dim oDSet As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(SQL, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo ErrorHandlerExit
            Else
                oDSet = mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adOptionUnspecified)
            End If
        End With
        If oDSet.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
ErrorHandlerExit:
        ' Reached on success, after a CR_Traduz failure (when oDSet is still Nothing) and after an
        ' error. AndAlso makes the Nothing test guard the State test.
        If Not oDSet Is Nothing AndAlso oDSet.State = ADODB.ObjectStateEnum.adStateOpen Then oDSet.Close()
        oDSet = Nothing
        Exit Function
ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume ErrorHandlerExit
    End Function
	
    ''' <summary>
    ''' Inserts or updates the row for the current key, depending on the last BuscaChave. pModo 1
    ''' asks for an insert and any other value for an update. With no existing row only 1 is
    ''' accepted (otherwise error 45); with an existing row 1 is refused (error 15). For example,
    ''' after BuscaChave returns True, Salva(1) reports 2 without touching the table, while Salva(0)
    ''' runs the UPDATE. The BuscaChave flags are left as they were.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo ErrorHandler
        Dim SQL As String
        Dim lModo As Short

        SQL = ""

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            lModo = 1
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModo = 0
            End If
        End If

' The error handler resumes here when CR_ExibeErros returns 4, rebuilding and running the
' statement again from the current field values.
MontaSQL:
        If lModo = 1 Then
            SQL = "INSERT INTO ESO_S2420_BENEF_PREVID("
            SQL = SQL & "DataGeracao,"
            SQL = SQL & "HoraGeracao,"
            SQL = SQL & "CodEmpresa,"
            SQL = SQL & "Competencia,"
            SQL = SQL & "NroFilial,"
            SQL = SQL & "cpfTrab,"
            SQL = SQL & "nisTrab,"
            SQL = SQL & "CodPessoa,"
            SQL = SQL & "chvIdentificacao,"
            SQL = SQL & "matricula,"
            SQL = SQL & "ESTipoCategoria,"
            SQL = SQL & "ESTipoVinculo,"
            SQL = SQL & "IndExportacao,"
            SQL = SQL & "Exportado,"
            SQL = SQL & "Evento,"
            SQL = SQL & "idEvento,"
            SQL = SQL & "indRetificacao,"
            SQL = SQL & "nrRecibo,"
            SQL = SQL & "tpAmb,"
            SQL = SQL & "procEmi,"
            SQL = SQL & "verProc,"
            SQL = SQL & "tpInscricao,"
            SQL = SQL & "nrInscricao,"
            SQL = SQL & "nomeTrab,"
            SQL = SQL & "cpfBenef,"
            SQL = SQL & "nrBenef,"
            SQL = SQL & "dtBenef,"
            SQL = SQL & "tpBenef,"
            SQL = SQL & "mtvTermino,"
            SQL = SQL & "nrReciboRetorno)"
            SQL = SQL & " VALUES ("

            ' A blank DataGeracao is stored as NULL; otherwise it goes in behind the date marker.
            ' dtBenef below follows the same Trim rule.
            If Trim(mDataGeracao) = "" Then
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@" & mDataGeracao & ","
            End If
            SQL = SQL & "$[" & mHoraGeracao & "],"
            SQL = SQL & "$[" & mCodEmpresa & "],"
            SQL = SQL & "%" & mCompetencia & ","
            SQL = SQL & "%" & CStr(mNroFilial) & ","
            SQL = SQL & "$[" & mcpfTrab & "],"
            SQL = SQL & "$[" & mnisTrab & "],"
            SQL = SQL & "%" & mCodPessoa & ","
            SQL = SQL & "$[" & mchvIdentificacao & "],"
            SQL = SQL & "$[" & mmatricula & "],"
            SQL = SQL & "%" & CStr(mESTipoCategoria) & ","
            SQL = SQL & "%" & CStr(mESTipoVinculo) & ","
            SQL = SQL & "$[" & mIndExportacao & "],"
            SQL = SQL & "$[" & mExportado & "],"
            SQL = SQL & "$[" & mEvento & "],"
            SQL = SQL & "$[" & midEvento & "],"
            SQL = SQL & "%" & CStr(mindRetificacao) & ","
            SQL = SQL & "$[" & mnrRecibo & "],"
            SQL = SQL & "%" & CStr(mtpAmb) & ","
            SQL = SQL & "%" & CStr(mprocEmi) & ","
            SQL = SQL & "$[" & mverProc & "],"
            SQL = SQL & "%" & CStr(mtpInscricao) & ","
            SQL = SQL & "$[" & mnrInscricao & "],"
            SQL = SQL & "$[" & mnomeTrab & "],"
            SQL = SQL & "$[" & mcpfBenef & "],"
            SQL = SQL & "$[" & mnrBenef & "],"
            If Trim(mdtBenef) = "" Then
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@" & mdtBenef & ","
            End If
            SQL = SQL & "$[" & mtpBenef & "],"
            SQL = SQL & "$[" & mmtvTermino & "],"
            SQL = SQL & "$[" & mnrReciboRetorno & "])"
        Else
            ' Every non-key column is set. DataGeracao, HoraGeracao, CodEmpresa, Competencia,
            ' chvIdentificacao, nrBenef and tpBenef appear only in the WHERE, so this path cannot
            ' change them.
            SQL = "UPDATE ESO_S2420_BENEF_PREVID SET "
            SQL = SQL & "NroFilial = %" & CStr(mNroFilial) & ","
            SQL = SQL & "cpfTrab =$[" & mcpfTrab & "],"
            SQL = SQL & "nisTrab =$[" & mnisTrab & "],"
            SQL = SQL & "CodPessoa = %" & mCodPessoa & ","
            SQL = SQL & "matricula =$[" & mmatricula & "],"
            SQL = SQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            SQL = SQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            SQL = SQL & "IndExportacao =$[" & mIndExportacao & "],"
            SQL = SQL & "Exportado =$[" & mExportado & "],"
            SQL = SQL & "Evento =$[" & mEvento & "],"
            SQL = SQL & "idEvento =$[" & midEvento & "],"
            SQL = SQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            SQL = SQL & "nrRecibo =$[" & mnrRecibo & "],"
            SQL = SQL & "tpAmb = %" & CStr(mtpAmb) & ","
            SQL = SQL & "procEmi = %" & CStr(mprocEmi) & ","
            SQL = SQL & "verProc =$[" & mverProc & "],"
            SQL = SQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            SQL = SQL & "nrInscricao =$[" & mnrInscricao & "],"
            SQL = SQL & "nomeTrab =$[" & mnomeTrab & "],"
            SQL = SQL & "cpfBenef =$[" & mcpfBenef & "],"
            ' The update tests dtBenef with IsDate6 instead of Trim: whenever IsDate6 returns
            ' False for the stored value, the column is written as NULL.
            If VBLibrary.VB6Methods.IsDate6(mdtBenef) = False Then
                SQL = SQL & "dtBenef = NULL,"
            Else
                SQL = SQL & "dtBenef = @" & mdtBenef & ","
            End If
            SQL = SQL & "mtvTermino =$[" & mmtvTermino & "],"
            SQL = SQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            SQL = SQL & " WHERE "

            SQL = SQL & " DataGeracao = @" & mDataGeracao
            SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SQL = SQL & " AND Competencia = %" & mCompetencia

            SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            SQL = SQL & " AND nrBenef =$[" & mnrBenef & "]"
            SQL = SQL & " AND tpBenef =$[" & mtpBenef & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(SQL, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            End If
        End With
        ' Set only after Execute returns; an error raised by Execute goes to the handler instead.
        mRetorno = 0
ErrorHandlerExit:
        Exit Sub
ErrorHandler:
        ' A return of 4 from CR_ExibeErros sends control back to MontaSQL for another attempt. Any
        ' other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If
        mRetorno = 2
        Resume ErrorHandlerExit
    End Sub
	
	''' <summary>
	''' Copies the current row of mDset into the fields. A null string or date column becomes an
	''' empty string and a null numeric column becomes 0. Values are converted on assignment under
	''' Option Strict Off, so a value that does not fit the field type raises an error. That error
	''' ends the copy part way, with Retorno 2 and the earlier fields already overwritten.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo ErrorHandler
		
		' Both checks leave the fields untouched and report 1.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mDset.Fields.Item("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields.Item("DataGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields.Item("HoraGeracao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields.Item("CodEmpresa").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields.Item("Competencia").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields.Item("NroFilial").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields.Item("cpfTrab").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nisTrab").Value) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields.Item("nisTrab").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields.Item("CodPessoa").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("chvIdentificacao").Value) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields.Item("chvIdentificacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields.Item("matricula").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields.Item("ESTipoCategoria").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields.Item("ESTipoVinculo").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("IndExportacao").Value) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields.Item("IndExportacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Exportado").Value) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields.Item("Exportado").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("Evento").Value) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields.Item("Evento").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("idEvento").Value) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields.Item("idEvento").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("indRetificacao").Value) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields.Item("indRetificacao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrRecibo").Value) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields.Item("nrRecibo").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("tpAmb").Value) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields.Item("tpAmb").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("procEmi").Value) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields.Item("procEmi").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("verProc").Value) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields.Item("verProc").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("tpInscricao").Value) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields.Item("tpInscricao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrInscricao").Value) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields.Item("nrInscricao").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nomeTrab").Value) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields.Item("nomeTrab").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("cpfBenef").Value) Then
			mcpfBenef = ""
		Else
			mcpfBenef = mDset.Fields.Item("cpfBenef").Value
		End If
		
		If IsDBNull(mDset.Fields.Item("nrBenef").Value) Then
			mnrBenef = ""
		Else
			mnrBenef = mDset.Fields.Item("nrBenef").Value
		End If
		
        If IsDBNull(mDset.Fields.Item("dtBenef").Value) Then
            mdtBenef = ""
        Else
            mdtBenef = mDset.Fields.Item("dtBenef").Value
        End If

        If IsDBNull(mDset.Fields.Item("tpBenef").Value) Then
            mtpBenef = ""
        Else
            mtpBenef = mDset.Fields.Item("tpBenef").Value
        End If

        If IsDBNull(mDset.Fields.Item("mtvTermino").Value) Then
            mmtvTermino = ""
        Else
            mmtvTermino = mDset.Fields.Item("mtvTermino").Value
        End If

        If IsDBNull(mDset.Fields.Item("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields.Item("nrReciboRetorno").Value
        End If

        ' Reported only after every column has been copied.
        mRetorno = 0
ErrorHandlerExit:
		Exit Sub
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		Resume ErrorHandlerExit
	End Sub
	
	''' <summary>
	''' Deletes the unexported rows of the generation batch, meaning those whose Exportado is null
	''' or any value other than S and E. For example, a row with N or null is removed, while one
	''' with S or E is kept. With chvIdentificacao set, only that beneficiary's row is affected.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErrorHandler
		Dim SQL As String
		
		SQL = "DELETE FROM ESO_S2420_BENEF_PREVID"
		SQL = SQL & " WHERE "
		
		SQL = SQL & " DataGeracao = @" & mDataGeracao
		SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		SQL = SQL & " AND Competencia = %" & mCompetencia
        ' In SQL a <> comparison against NULL is never true, so the Is Null alternative is what
        ' includes rows that were never marked.
        SQL = SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' An empty chvIdentificacao skips the key filter. Every unexported row of the batch is
        ' then deleted, whatever tpBenef and nrBenef hold.
        If mchvIdentificacao <> "" Then
			SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			SQL = SQL & " AND tpBenef =$[" & mtpBenef & "]"
			SQL = SQL & " AND nrBenef =$[" & mnrBenef & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(SQL, False) = False Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			Else
				mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
			End If
		End With
		mRetorno = 0
ErrorHandlerExit: 
		Exit Sub
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		Resume ErrorHandlerExit
	End Sub
	
	''' <summary>
	''' Deletes one beneficiary's unexported rows across all generation batches of the company,
	''' branch and competence. Unlike Exclui, it ignores DataGeracao and HoraGeracao and adds
	''' NroFilial and the gTipoAmbAtualeSocial filter on tpAmb.
	''' </summary>
	Public Sub ExcluiVinc()
        On Error GoTo ErrorHandler
		Dim SQL As String
		
		SQL = "DELETE FROM ESO_S2420_BENEF_PREVID"
		SQL = SQL & " WHERE "

        SQL = SQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & CStr(mNroFilial)
        SQL = SQL & " AND Competencia = %" & mCompetencia

        SQL = SQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        SQL = SQL & " AND tpBenef =$[" & mtpBenef & "]"
        SQL = SQL & " AND nrBenef =$[" & mnrBenef & "]"

        SQL = SQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        SQL = SQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If .CR_Traduz(SQL, False) = False Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                GoTo ErrorHandlerExit
            Else
                mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adOptionUnspecified)
            End If
        End With
        mRetorno = 0
ErrorHandlerExit:
        Exit Sub
ErrorHandler: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
		Resume ErrorHandlerExit
	End Sub
	
	
	''' <summary>
	''' Together with MontaSet this forms a read loop: each call moves one row forward and loads it.
	''' After the last row, Retorno becomes 1 and the fields still hold that last row.
	''' </summary>
	Public Sub LeProximo()
		' Under On Error Resume Next, an error from MoveNext does not stop the call; the EOF test
		' that follows decides the outcome.
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call mDset.MoveNext()
		
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Sets both references to Nothing without calling Close on either, so the connection supplied
	''' through BDConexao is not closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' mTipoBanco starts at -1, so the query methods refuse to run until BDClasse is set. Every
	''' string field starts empty, so a query built before all properties are filled holds empty
	''' literals. mDataGeracao, mdtBenef and the numeric fields keep their defaults.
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
		
		mnisTrab = ""
		
		mchvIdentificacao = ""
		
		mmatricula = ""
		
		mIndExportacao = ""
		
		mExportado = ""
		
		mEvento = ""
		
		midEvento = ""
		
		mnrRecibo = ""
		
		mverProc = ""
		
		mnrInscricao = ""
		
		mnomeTrab = ""
		
		mcpfBenef = ""
		
		mnrBenef = ""
		
		mtpBenef = ""
		
		mmtvTermino = ""
		
		mnrReciboRetorno = ""
		
		Class_Initialize_VB6()
	End Sub
	
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
    ''' <summary>
    ''' Dispose(True) performs the release, and SuppressFinalize keeps Finalize from running
    ''' Class_Terminate_VB6 a second time.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs the same release whether or not it is called from Dispose.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
