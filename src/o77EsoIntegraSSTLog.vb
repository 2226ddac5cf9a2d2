''' <summary>
''' Reads, checks, inserts, updates and deletes rows of table ESO_INTEGRA_SST_LOG, each keyed by
''' DataGeracao, HoraGeracao, CodEmpresa, NroFilial and indexSeq, with textoLog as the only non-key
''' column. The caller first supplies a connection through BDConexao and a database type through
''' BDClasse, then fills the key properties. MontaSet opens the matching rows and copies the first
''' one into the properties, and LeProximo steps through the rest. Salva needs a prior BuscaChave,
''' whose result decides between INSERT and UPDATE. Every statement passes through
''' CR77Lib.oSQL.CR_Traduz before it runs, and outcomes are reported through Retorno instead of
''' exceptions.
''' </summary>
Class o77EsoIntegraSSTLog
  Implements IDisposable
  Const ctObj As String = "o77EsoIntegraSSTLog"
  ''' <summary>
  ''' mBuscaChave and mChaveExiste carry the result of the last BuscaChave over to Salva;
  ''' mBuscaChave is true only when that search ran its query to the end.
  ''' </summary>
  Private mChaveExiste As Boolean = False, mBuscaChave As Boolean = False, mCnx As ADODB.Connection = Nothing
  Private mDset As ADODB.Recordset = Nothing, mRetorno As Short
  ''' <summary>
  ''' mTipoBanco starts at -1, and MontaSet and BuscaChave refuse to run until BDClasse replaces
  ''' that value.
  ''' </summary>
  Private mTotalSet As Boolean, mOrdemSet As Short, mTipoBanco As Short = -1
  ''' <summary>
  ''' Typed Object because sMoveDados stores the raw field value here, or "" when the column is
  ''' DBNull; Salva trims it to decide whether to insert NULL.
  ''' </summary>
  Private mDataGeracao As Object
  Private mHoraGeracao As String = ""
  Private mCodEmpresa As String = ""
  Private mNroFilial As Short
  Private mindexSeq As Integer
  Private mtextoLog As String = ""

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

  Property indexSeq() As Integer
    Get
      indexSeq = mindexSeq
    End Get
    Set(ByVal Value As Integer)
      mindexSeq = Value
    End Set
  End Property

  Property textoLog() As String
    Get
      textoLog = mtextoLog
    End Get
    Set(ByVal Value As String)
      mtextoLog = Value
    End Set
  End Property

  WriteOnly Property BDConexao() As ADODB.Connection
    Set(ByVal Value As ADODB.Connection)
      mCnx = New ADODB.Connection
      mCnx = Value
      mTotalSet = True
    End Set
  End Property
  ''' <summary>
  ''' Status of the last MontaSet, LeProximo, sMoveDados, Salva or Exclui; BuscaChave leaves it
  ''' unchanged and answers through its return value instead.
  ''' </summary>
  ReadOnly Property Retorno() As Short
    Get
      Retorno = mRetorno
    End Get
  End Property
  WriteOnly Property TotalSet() As Boolean
    Set(ByVal Value As Boolean)
      mTotalSet = Value
    End Set
  End Property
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

  Public Sub MontaSet()
    On Error GoTo trata_erro
    Dim vErro As Short
    Dim ssql As String = ""

    If mCnx Is Nothing Then
      vErro = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
      mRetorno = sOCRRetorno.crFALHOU
      Exit Sub
    End If
    If mTipoBanco = -1 Then
      vErro = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
      mRetorno = sOCRRetorno.crFALHOU
      Exit Sub
    End If
    ' Closes any cursor left open by an earlier MontaSet before a new query replaces it.
    If Not mDset Is Nothing AndAlso (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
    mDset = Nothing
    mDset = New ADODB.Recordset
    ssql = "SELECT * FROM ESO_INTEGRA_SST_LOG"
    ssql = ssql & " WHERE "
    ' Values are concatenated straight into the text, inside the @, $[ ] and % markers that
    ' CR_Traduz turns into the final SQL.
    ssql = ssql & " DataGeracao = @" & mDataGeracao
    ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
    ssql = ssql & " AND indexSeq = %" & CStr(mindexSeq)

    With CR77Lib.oSQL
      If Not .CR_Traduz(ssql, False) Then
        vErro = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = sOCRRetorno.crFALHOU
        Exit Sub
      Else
        ' The recordset returned by Execute becomes mDset, the cursor that sMoveDados reads and
        ' LeProximo advances.
        mDset = mCnx.Execute(.CR_SQLGerado, , 0)
      End If
    End With

    ' When no row matches, the properties keep the values the caller set, and Retorno is
    ' crSEMDADOS.
    If mDset.EOF Then
      mRetorno = sOCRRetorno.crSEMDADOS
      Exit Sub
    End If

    Call sMoveDados()
    Exit Sub
trata_erro:
    vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = sOCRRetorno.crFALHOU
  End Sub

  Public Function BuscaChave() As Boolean
    On Error GoTo trata_erro
    Dim vErro As Short
    Dim ssql As String = "", nExiste As Boolean = False
    ' Cleared first, so a search that fails or stops early leaves Salva blocked.
    mBuscaChave = False

    If mCnx Is Nothing Then
      vErro = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
      BuscaChave = nExiste
      Exit Function
    End If

    If mTipoBanco = -1 Then
      vErro = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
      BuscaChave = nExiste
      Exit Function
    End If

    ssql = "SELECT * FROM ESO_INTEGRA_SST_LOG"
    ssql = ssql & " WHERE "
    ssql = ssql & " DataGeracao = @" & mDataGeracao
    ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
    ssql = ssql & " AND indexSeq = %" & CStr(mindexSeq)
    Dim Rst As ADODB.Recordset

    With CR77Lib.oSQL
      If Not .CR_Traduz(ssql, False) Then
        vErro = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo sai_funcao
      Else
        Rst = mCnx.Execute(.CR_SQLGerado, , 0)
      End If
    End With

    ' Only existence is recorded here; the row's fields are not copied into the properties.
    If Rst.EOF Then
      mChaveExiste = False
      nExiste = False
    Else
      mChaveExiste = True
      nExiste = True
    End If
    mBuscaChave = True
' Reached after success, after a translation failure (GoTo) and after a runtime error (Resume), so
' Rst is released on every path.
sai_funcao:
    ' Errors while closing an unopened or failed Rst are ignored rather than sent back to
    ' trata_erro.
    On Error Resume Next
    If Not Rst Is Nothing AndAlso (Rst.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then Rst.Close()
    Rst = Nothing
    BuscaChave = nExiste
    Exit Function
trata_erro:
    vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    nExiste = False
    Resume sai_funcao
  End Function

  Public Sub Salva(ByVal pModo As Short)
    On Error GoTo trata_erro
    Dim vErro As Short
    Dim ssql As String = "", nModo As Short

    ' Neither flag is changed by Salva, so the choice keeps resting on the last BuscaChave until
    ' it is called again.
    If Not (mBuscaChave) Then
      vErro = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
      mRetorno = sOCRRetorno.crFALHOU
      Exit Sub
    End If

    ' Decision table: key found with crINCLUSAO gives error 15; key found with any other mode
    ' gives an UPDATE; key missing with crINCLUSAO gives an INSERT; key missing with any other
    ' mode gives error 45.
    If mChaveExiste Then
      If pModo = sOCRModo.crINCLUSAO Then
        vErro = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
        mRetorno = sOCRRetorno.crFALHOU
        Exit Sub
      End If
      nModo = sOCRModo.crALTERACAO
    Else
      If pModo <> sOCRModo.crINCLUSAO Then
        vErro = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
        mRetorno = sOCRRetorno.crFALHOU
        Exit Sub
      End If
      nModo = sOCRModo.crINCLUSAO
    End If
monta_sql:
    If nModo = sOCRModo.crINCLUSAO Then
      ssql = "INSERT INTO ESO_INTEGRA_SST_LOG("
      ssql = ssql & "DataGeracao,"
      ssql = ssql & "HoraGeracao,"
      ssql = ssql & "CodEmpresa,"
      ssql = ssql & "NroFilial,"
      ssql = ssql & "indexSeq,"
      ssql = ssql & "textoLog)"
      ssql = ssql & " VALUES ("
      ' Only INSERT maps a blank date to NULL; the UPDATE and DELETE filters always use the @
      ' form.
      If Trim(mDataGeracao) = "" Then
        ssql = ssql & "NULL,"
      Else
        ssql = ssql & "@" & mDataGeracao & ","
      End If
      ssql = ssql & "$[" & mHoraGeracao & "],"
      ssql = ssql & "$[" & mCodEmpresa & "],"
      ssql = ssql & "%" & CStr(mNroFilial) & ","
      ssql = ssql & "%" & CStr(mindexSeq) & ","
      ssql = ssql & "$[" & mtextoLog & "])"
    Else
      ' Only textoLog is rewritten; the five key fields form the WHERE clause, so the row's key
      ' never changes here.
      ssql = "UPDATE ESO_INTEGRA_SST_LOG SET "
      ssql = ssql & "textoLog =$[" & mtextoLog & "]"
      ssql = ssql & " WHERE "
      ssql = ssql & " DataGeracao = @" & mDataGeracao
      ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
      ssql = ssql & " AND indexSeq = %" & CStr(mindexSeq)
    End If

    With CR77Lib.oSQL
      If Not .CR_Traduz(ssql, False) Then
        vErro = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
        mRetorno = sOCRRetorno.crFALHOU
        Exit Sub
      Else
        mCnx.Execute(.CR_SQLGerado)
      End If
    End With

    mRetorno = sOCRRetorno.crOK
sai_funcao:
    Exit Sub
trata_erro:
    ' An answer of 4 from the error dialog rebuilds and runs the statement again with the same
    ' nModo; any other answer sets crFALHOU.
    Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
      Case 4 : Resume monta_sql
      Case Else : mRetorno = sOCRRetorno.crFALHOU
    End Select
    Resume sai_funcao
  End Sub

  ''' <summary>
  ''' Copies the current row of mDset into the fields, turning DBNull into "" for text and 0 for
  ''' numbers, so null and empty cannot be told apart afterwards. Because the key fields are
  ''' overwritten, a later Salva or Exclui acts on the row just loaded.
  ''' </summary>
  Private Sub sMoveDados()
    On Error GoTo trata_erro
    Dim vErro As Short
    If mDset Is Nothing Then
      mRetorno = sOCRRetorno.crSEMDADOS
      Exit Sub
    End If
    If (mDset.EOF) Then
      mRetorno = sOCRRetorno.crSEMDADOS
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
      ' Assigning to a Short raises an error for values outside -32768..32767; that error reaches
      ' trata_erro and yields crFALHOU.
      mNroFilial = mDset.Fields("NroFilial").Value
    End If
    If IsDBNull(mDset.Fields("indexSeq").Value) Then
      mindexSeq = 0
    Else
      mindexSeq = mDset.Fields("indexSeq").Value
    End If
    If IsDBNull(mDset.Fields("textoLog").Value) Then
      mtextoLog = ""
    Else
      mtextoLog = mDset.Fields("textoLog").Value
    End If
    mRetorno = sOCRRetorno.crOK
    Exit Sub
trata_erro:
    vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = sOCRRetorno.crFALHOU
  End Sub

  ''' <summary>
  ''' Deletes every row matching the current key and needs no BuscaChave. Unlike MontaSet, it does
  ''' not check mCnx or mTipoBanco first; a missing connection fails at Execute and is reported by
  ''' trata_erro.
  ''' </summary>
  Public Sub Exclui()
    On Error GoTo trata_erro
    Dim vErro As Short
    Dim ssql As String = ""

    ssql = "DELETE FROM ESO_INTEGRA_SST_LOG"
    ssql = ssql & " WHERE "
    ssql = ssql & " DataGeracao = @" & mDataGeracao
    ssql = ssql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    ssql = ssql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    ssql = ssql & " AND NroFilial = %" & CStr(mNroFilial)
    ssql = ssql & " AND indexSeq = %" & CStr(mindexSeq)

    With CR77Lib.oSQL
      If Not .CR_Traduz(ssql, False) Then
        vErro = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
        mRetorno = sOCRRetorno.crFALHOU
        Exit Sub
      Else
        mCnx.Execute(.CR_SQLGerado)
      End If
    End With

    mRetorno = sOCRRetorno.crOK
    Exit Sub
trata_erro:
    vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = sOCRRetorno.crFALHOU
  End Sub

  ''' <summary>
  ''' Requires a prior MontaSet. A typical loop is: call MontaSet, then, while Retorno is crOK, read
  ''' the properties and call LeProximo.
  ''' </summary>
  Public Sub LeProximo()
    On Error Resume Next

    If mDset Is Nothing Then
      mRetorno = sOCRRetorno.crSEMDADOS
      Exit Sub
    End If
    ' Clears any earlier error, so the check after MoveNext reflects only that call.
    Err.Clear()
    mDset.MoveNext()
    If Err.Number <> 0 Then
      mRetorno = sOCRRetorno.crFALHOU
      Exit Sub
    End If
    If mDset.EOF Then
      mRetorno = sOCRRetorno.crSEMDADOS
      Exit Sub
    End If
    Call sMoveDados()
  End Sub

  Private Sub Class_Initialize_VB6()
  End Sub

  ''' <summary>
  ''' Closes the recordset and drops both references, but does not close the connection.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    If Not mDset Is Nothing AndAlso (mDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
    mDset = Nothing : mCnx = Nothing
  End Sub
#Region "IDisposable Support"
  ''' <summary>
  ''' Runs the same cleanup as Class_Terminate_VB6.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
  ''' <summary>
  ''' The disposing flag is ignored; the cleanup is the same on every call.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
  Public Sub New()
    MyBase.New()
    Class_Initialize_VB6()
  End Sub
#End Region
End Class
' Fim da classe
