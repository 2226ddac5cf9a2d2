''' <summary>
''' Maps rows of the ESO_MONIT_SAU_TRAB_EXAMES table onto one set of fields. Callers fill these
''' fields through the properties, and sMoveDados refills them from the database. Before querying, a
''' caller must set BDConexao and BDClasse. MontaSet then loads the first matching row and LeProximo
''' walks the rest, while BuscaChave must precede Salva, which uses its answer to choose between
''' INSERT and UPDATE. Each statement is written with @, $[...] and % markers and handed to
''' oSQL.CR_Traduz, whose CR_SQLGerado text is what runs on the connection. MontaSet, LeProximo,
''' Salva and Exclui report through Retorno: 0 for success, 1 when no row is available, 2 for an
''' error.
''' </summary>
Friend Class o77EsoMonitSauExames
   Implements System.IDisposable

Private Const ctObj As String = "o77EsoMonitSauExames"
''' <summary>
''' Set by BuscaChave: True when the key row was found. Salva reads it to choose between UPDATE and
''' INSERT.
''' </summary>
Private mChaveExiste As Boolean
''' <summary>
''' True only after a BuscaChave whose query ran to completion. Salva refuses to run while it is
''' False.
''' </summary>
Private mBuscaChave As Boolean
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
''' <summary>
''' Result code: 0 success, 1 no row (empty result or end of recordset reached), 2 error.
''' </summary>
Private mRetorno As Short
''' <summary>
''' When True, MontaSet drops the codExame filter and returns every exam of the key, ordered by
''' codExame. Assigning BDConexao turns it on.
''' </summary>
Private mTotalSet As Boolean
Private mOrdemSet As Short
''' <summary>
''' Database type code. The constructor sets -1, which means BDClasse was never written, and
''' MontaSet and BuscaChave refuse to query in that state.
''' </summary>
Private mTipoBanco As Short


''' <summary>
''' Date columns are held as Object so they can carry either a date or the empty string that
''' sMoveDados stores for a NULL column. Salva writes NULL back when the trimmed value is empty.
''' </summary>
Private mDataGeracao As Object
Private mHoraGeracao As String
Private mCodEmpresa As String
Private mNroFilial As Short
Private mcpfTrab As String
Private mnisTrab As String
Private mCodPessoa As Integer
Private mChvIdentificacao As String
Private mmatricula As String
Private mdtASO As Object
Private mtpASO As Short
Private mcodExame As String
Private mdtExame As Object
Private mdescExame As String
Private mprocRealizado As String
Private mobsProc As String
Private mordemExame As Short
Private mindResultado As Short
Private mChaveAlteracao As String
Private mobsProc1 As String
Private mobsProc2 As String
Private mobsProc3 As String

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
      chvIdentificacao = mChvIdentificacao
   End Get
   Set(ByVal Value As String)
      mChvIdentificacao = Value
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

Public Property dtASO() As Object
   Get
      dtASO = mdtASO
   End Get
   Set(ByVal Value As Object)
      mdtASO = Value
   End Set
End Property

Public Property tpASO() As Short
   Get
      tpASO = mtpASO
   End Get
   Set(ByVal Value As Short)
      mtpASO = Value
   End Set
End Property

Public Property codExame() As String
   Get
      codExame = mcodExame
   End Get
   Set(ByVal Value As String)
      mcodExame = Value
   End Set
End Property

Public Property dtExame() As Object
   Get
      dtExame = mdtExame
   End Get
   Set(ByVal Value As Object)
      mdtExame = Value
   End Set
End Property

Public Property descExame() As String
   Get
      descExame = mdescExame
   End Get
   Set(ByVal Value As String)
      mdescExame = Value
   End Set
End Property

Public Property procRealizado() As String
   Get
      procRealizado = mprocRealizado
   End Get
   Set(ByVal Value As String)
      mprocRealizado = Value
   End Set
End Property

Public Property ObsProc() As String
   Get
      ObsProc = mobsProc
   End Get
   Set(ByVal Value As String)
      mobsProc = Value
   End Set
End Property
Public Property ObsProc1() As String
   Get
      ObsProc1 = mobsProc1
   End Get
   Set(ByVal Value As String)
      mobsProc1 = Value
   End Set
End Property
Public Property ObsProc2() As String
   Get
      ObsProc2 = mobsProc2
   End Get
   Set(ByVal Value As String)
      mobsProc2 = Value
   End Set
End Property
Public Property ObsProc3() As String
   Get
      ObsProc3 = mobsProc3
   End Get
   Set(ByVal Value As String)
      mobsProc3 = Value
   End Set
End Property

Public Property ordemExame() As Short
   Get
      ordemExame = mordemExame
   End Get
   Set(ByVal Value As Short)
      mordemExame = Value
   End Set
End Property

Public Property indResultado() As Short
   Get
      indResultado = mindResultado
   End Get
   Set(ByVal Value As Short)
      mindResultado = Value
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


Public Property BDConexao() As ADODB.Connection
   Get
      BDConexao = mCnx
   End Get
   Set(ByVal Value As ADODB.Connection)
      ' Assigning a connection also sets mTotalSet, so a caller wanting a single exam from
      ' MontaSet must write TotalSet = False after this property.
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

''' <summary>
''' Any value other than -1 lets MontaSet and BuscaChave get past their database type check.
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
''' Runs the SELECT for the current key fields into mDset and, when a row comes back, copies it into
''' the fields through sMoveDados. mRetorno ends as 0, as 1 for no rows, or as 2 on any failure.
''' Example: with TotalSet True and three exams stored for one ASO, the lowest codExame is loaded
''' here, and two LeProximo calls load the other two.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet
   
   Dim sSQL As String
   
   sSQL = ""
   
   Const ATENCAO = 1
   
   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If
   
   Select Case mTipoBanco
   Case -1
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
      mRetorno = 2
      Exit Sub
   End Select
   
   ' The previous recordset is replaced, so a walk started by an earlier MontaSet cannot be
   ' continued with LeProximo.
   mDset = Nothing
   mDset = New ADODB.Recordset
   
   sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES"
   sSQL = sSQL & " WHERE "
   ' The WHERE clause matches seven key columns here. codExame, the eighth, is added only when
   ' mTotalSet is False; otherwise the rows are ordered by it instead.
   sSQL = sSQL & " DataGeracao = @" & mDataGeracao
   sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
   sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
   sSQL = sSQL & " AND dtASO = @" & mdtASO
   sSQL = sSQL & " AND tpASO = %" & CStr(mtpASO)
   If Not mTotalSet Then
      sSQL = sSQL & " AND codExame =$[" & mcodExame & "]"
   Else
      sSQL = sSQL & " Order By codExame ASC"
   End If
   
   With oSQL
       ' CR_Traduz turns the marker syntax into the SQL actually executed, exposed as
       ' CR_SQLGerado. A False return means translation failed, and its message plus the generated
       ' text are shown.
       If .CR_Traduz(sSQL, False) = False Then
           Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
           mRetorno = 2
           Exit Sub
       Else
          mDset = mCnx.Execute(.CR_SQLGerado, , 0)
       End If
   End With
   
   ' An empty result is not treated as an error: mRetorno 1 tells the caller nothing matched, and
   ' the fields keep the values they had.
   If mDset.EOF = True Then
      mRetorno = 1
   Else
      Call sMoveDados
   End If

   Exit Sub

Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
   mRetorno = 2
           
End Sub
''' <summary>
''' Checks whether a row with all eight key values exists, returning True if so and recording the
''' answer for Salva. Unlike MontaSet, it uses a local recordset and loads no column into the
''' fields, so the property values stay as the caller set them.
''' </summary>
Public Function BuscaChave() As Boolean
   On Error GoTo Err_BuscaChave
   
   Dim sSQL As String
   
   sSQL = ""
   
   ' Cleared before any check, so every early exit leaves Salva blocked until a lookup completes.
   ' mChaveExiste from an earlier call is then ignored.
   mBuscaChave = False
   
   BuscaChave = False
   
   Const ATENCAO = 1
   
   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", ATENCAO)
      Exit Function
   End If
   
   Select Case mTipoBanco
   Case -1
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", ATENCAO)
      Exit Function
   End Select
   
   sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB_EXAMES"
   sSQL = sSQL & " WHERE "
   sSQL = sSQL & " DataGeracao = @" & mDataGeracao
   sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
   sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
   sSQL = sSQL & " AND dtASO = @" & mdtASO
   sSQL = sSQL & " AND tpASO = %" & CStr(mtpASO)
   sSQL = sSQL & " AND codExame =$[" & mcodExame & "]"
   
   Dim wRs As ADODB.Recordset
   With oSQL
       If .CR_Traduz(sSQL, False) = False Then
           Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
           GoTo Exit_Function
       Else
          wRs = mCnx.Execute(.CR_SQLGerado, , 0)
       End If
   End With
   If wRs.EOF Then
      mChaveExiste = False
      BuscaChave = False
   Else
      mChaveExiste = True
      BuscaChave = True
   End If
   
   ' Reached only after the query executed, marking mChaveExiste as valid for Salva.
   mBuscaChave = True
   
Exit_Function:
   ' Runs on the normal exit, after a translation failure and after the error handler's Resume.
   ' The local recordset is closed only when it was actually opened.
   If Not wRs Is Nothing AndAlso wRs.State = ADODB.ObjectStateEnum.adStateOpen Then wRs.Close()
   wRs = Nothing
   
   Exit Function
   
Err_BuscaChave:
   ' Any runtime error leaves both the return value and mBuscaChave False, so a following Salva
   ' stops with error 1024.
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
   mBuscaChave = False
   BuscaChave = False
   Resume Exit_Function
           
End Function


''' <summary>
''' Writes the current fields as one row. pModo 1 asks for an INSERT; any other value asks for an
''' UPDATE of the row matched by the eight key columns. The mode must agree with the last
''' BuscaChave. Example: BuscaChave returns False, and Salva(1) inserts and sets mRetorno 0. The
''' same lookup followed by Salva(0) reports error 45 and sets mRetorno 2 instead.
''' </summary>
Public Sub Salva(pModo As Short)
   
   On Error GoTo Err_Salva
   
   Dim sSQL As String
   Dim wModo As Short
   sSQL = ""
   
   Const ATENCAO = 1
   
   ' Without a completed BuscaChave there is no valid mChaveExiste to decide the mode, so the
   ' method stops with error 1024.
   If mBuscaChave = False Then
      Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If
   
   If mChaveExiste = True Then
      If pModo = 1 Then
         Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
         mRetorno = 2
         Exit Sub
      Else
         wModo = 0
      End If
   Else
      If pModo = 1 Then
         wModo = 1
      Else
         Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
         mRetorno = 2
         Exit Sub
      End If
   End If
            
' Monta_SQL is also the resume point of the error handler, so a retry rebuilds the statement from
' the current fields before executing it again.
Monta_SQL:
   If wModo = 1 Then
      sSQL = "INSERT INTO ESO_MONIT_SAU_TRAB_EXAMES("
      sSQL = sSQL & "DataGeracao,"
      sSQL = sSQL & "HoraGeracao,"
      sSQL = sSQL & "CodEmpresa,"
      sSQL = sSQL & "NroFilial,"
      sSQL = sSQL & "cpfTrab,"
      sSQL = sSQL & "nisTrab,"
      sSQL = sSQL & "CodPessoa,"
      sSQL = sSQL & "chvIdentificacao,"
      sSQL = sSQL & "matricula,"
      sSQL = sSQL & "dtASO,"
      sSQL = sSQL & "tpASO,"
      sSQL = sSQL & "codExame,"
      sSQL = sSQL & "dtExame,"
      sSQL = sSQL & "descExame,"
      sSQL = sSQL & "procRealizado,"
      sSQL = sSQL & "obsProc,"
      sSQL = sSQL & "obsProc1,"
      sSQL = sSQL & "obsProc2,"
      sSQL = sSQL & "obsProc3,"
      sSQL = sSQL & "ordemExame,"
      sSQL = sSQL & "indResultado,"
      sSQL = sSQL & "ChaveAlteracao)"

      sSQL = sSQL & " VALUES ("
      
      ' An empty date becomes SQL NULL; any other value is emitted after the @ marker. The same
      ' rule applies to dtASO and dtExame below.
      If Trim(mDataGeracao) = "" Then
         sSQL = sSQL & "NULL,"
      Else
         sSQL = sSQL & "@" & mDataGeracao & ","
      End If
      sSQL = sSQL & "$[" & mHoraGeracao & "],"
      sSQL = sSQL & "$[" & mCodEmpresa & "],"
      sSQL = sSQL & "%" & CStr(mNroFilial) & ","
      sSQL = sSQL & "$[" & mcpfTrab & "],"
      sSQL = sSQL & "$[" & mnisTrab & "],"
      sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
      sSQL = sSQL & "$[" & mChvIdentificacao & "],"
      sSQL = sSQL & "$[" & mmatricula & "],"
      If Trim(mdtASO) = "" Then
         sSQL = sSQL & "NULL,"
      Else
         sSQL = sSQL & "@" & mdtASO & ","
      End If
      sSQL = sSQL & "%" & CStr(mtpASO) & ","
      sSQL = sSQL & "$[" & mcodExame & "],"
      If Trim(mdtExame) = "" Then
         sSQL = sSQL & "NULL,"
      Else
         sSQL = sSQL & "@" & mdtExame & ","
      End If
      sSQL = sSQL & "$[" & mdescExame & "],"
      sSQL = sSQL & "$[" & mprocRealizado & "],"
      sSQL = sSQL & "$[" & mobsProc & "],"
      sSQL = sSQL & "$[" & mobsProc1 & "],"
      sSQL = sSQL & "$[" & mobsProc2 & "],"
      sSQL = sSQL & "$[" & mobsProc3 & "],"
      sSQL = sSQL & "%" & CStr(mordemExame) & ","
      sSQL = sSQL & "%" & CStr(mindResultado) & ","
      sSQL = sSQL & "$[" & mChaveAlteracao & "])"
   Else
      ' The UPDATE sets only non-key columns. The eight key columns appear only in the WHERE
      ' clause, so editing a key property before Salva changes which row is targeted rather than
      ' altering that row's key.
      sSQL = "UPDATE ESO_MONIT_SAU_TRAB_EXAMES SET "
      sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
      sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
      sSQL = sSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
      sSQL = sSQL & "matricula =$[" & mmatricula & "],"
      ' Here dtExame is tested with IsDate6 rather than an empty check, so any value that is not a
      ' date, not only an empty one, is written as NULL.
      If Not VBLibrary.VB6Methods.IsDate6(mdtExame) Then
         sSQL = sSQL & "dtExame = " & "NULL,"
      Else
         sSQL = sSQL & "dtExame = " & "@" & mdtExame & ","
      End If
      sSQL = sSQL & "descExame =$[" & mdescExame & "],"
      sSQL = sSQL & "procRealizado =$[" & mprocRealizado & "],"
      sSQL = sSQL & "obsProc =$[" & mobsProc & "],"
      sSQL = sSQL & "obsProc1 =$[" & mobsProc1 & "],"
      sSQL = sSQL & "obsProc2 =$[" & mobsProc2 & "],"
      sSQL = sSQL & "obsProc3 =$[" & mobsProc3 & "],"
      sSQL = sSQL & "ordemExame = %" & CStr(mordemExame) & ","
      sSQL = sSQL & "indResultado = %" & CStr(mindResultado) & ","
      sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
      sSQL = sSQL & " WHERE "
      sSQL = sSQL & " DataGeracao = @" & mDataGeracao
      sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
      sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
      sSQL = sSQL & " AND dtASO = @" & mdtASO
      sSQL = sSQL & " AND tpASO = %" & CStr(mtpASO)
      sSQL = sSQL & " AND codExame =$[" & mcodExame & "]"
   End If
   
   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
         mRetorno = 2
         Exit Sub
      Else
         Call mCnx.Execute(.CR_SQLGerado, , -1)
      End If
   End With
   
   ' Set once Execute returns without raising. No affected-row count is checked, so an UPDATE that
   ' matched nothing also ends with 0.
   mRetorno = 0
   
Exit_Salva:
   
   Exit Sub
   
Err_Salva:
   ' When CR_ExibeErros returns 4, control resumes at Monta_SQL and the statement is built and
   ' executed again. Any other return ends with mRetorno 2.
   If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
      Resume Monta_SQL
   End If
   mRetorno = 2
   Resume Exit_Salva

End Sub


''' <summary>
''' Copies the current row of mDset into every field. NULL text and date columns become the empty
''' string, and NULL numeric columns become 0. Key fields are overwritten too, so a later Salva or
''' Exclui targets the row just loaded.
''' </summary>
Private Sub sMoveDados()
    
   On Error GoTo Err_MoveDados
   
   If mDset Is Nothing Then
      mRetorno = 1
      Exit Sub
   End If
   
   If mDset.EOF = True Then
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
      mChvIdentificacao = ""
   Else
      mChvIdentificacao = mDset.Fields("chvIdentificacao").Value
   End If
   If IsDBNull(mDset.Fields("matricula").Value) Then
      mmatricula = ""
   Else
      mmatricula = mDset.Fields("matricula").Value
   End If
   If IsDBNull(mDset.Fields("dtASO").Value) Then
      mdtASO = ""
   Else
      mdtASO = mDset.Fields("dtASO").Value
   End If
   If IsDBNull(mDset.Fields("tpASO").Value) Then
      mtpASO = 0
   Else
      mtpASO = mDset.Fields("tpASO").Value
   End If
   If IsDBNull(mDset.Fields("codExame").Value) Then
      mcodExame = ""
   Else
      mcodExame = mDset.Fields("codExame").Value
   End If
   If IsDBNull(mDset.Fields("dtExame").Value) Then
      mdtExame = ""
   Else
      mdtExame = mDset.Fields("dtExame").Value
   End If
   If IsDBNull(mDset.Fields("descExame").Value) Then
      mdescExame = ""
   Else
      mdescExame = mDset.Fields("descExame").Value
   End If
   If IsDBNull(mDset.Fields("procRealizado").Value) Then
      mprocRealizado = ""
   Else
      mprocRealizado = mDset.Fields("procRealizado").Value
   End If
   If IsDBNull(mDset.Fields("ObsProc").Value) Then
      mobsProc = ""
   Else
      mobsProc = mDset.Fields("ObsProc").Value
   End If
   If IsDBNull(mDset.Fields("ObsProc1").Value) Then
      mobsProc1 = ""
   Else
      mobsProc1 = mDset.Fields("ObsProc1").Value
   End If
   If IsDBNull(mDset.Fields("ObsProc2").Value) Then
      mobsProc2 = ""
   Else
      mobsProc2 = mDset.Fields("ObsProc2").Value
   End If
   If IsDBNull(mDset.Fields("ObsProc3").Value) Then
      mobsProc3 = ""
   Else
      mobsProc3 = mDset.Fields("ObsProc3").Value
   End If
   If IsDBNull(mDset.Fields("ordemExame").Value) Then
      mordemExame = 0
   Else
      mordemExame = mDset.Fields("ordemExame").Value
   End If
   If IsDBNull(mDset.Fields("indResultado").Value) Then
      mindResultado = 0
   Else
      mindResultado = mDset.Fields("indResultado").Value
   End If
   If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
      mChaveAlteracao = ""
   Else
      mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
   End If

   ' Reached only when every column was read. A missing column or failed conversion jumps to the
   ' handler, leaving the fields partly updated and mRetorno at 2.
   mRetorno = 0
   
   Exit Sub
   
Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2
   
End Sub

''' <summary>
''' Deletes the row matched by all eight key fields, without requiring BuscaChave first. mRetorno is
''' 0 after a successful execute and 2 after a translation or runtime failure.
''' </summary>
Public Sub Exclui()
   
   On Error GoTo Err_Exclui
   
   Dim sSQL As String

   ' The WHERE clause is the same eight-column key used by BuscaChave and the UPDATE in Salva, so
   ' all three address the same single row.
   sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
   sSQL = sSQL & " WHERE "
   sSQL = sSQL & " DataGeracao = @" & mDataGeracao
   sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
   sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
   sSQL = sSQL & " AND dtASO = @" & mdtASO
   sSQL = sSQL & " AND tpASO = %" & CStr(mtpASO)
   sSQL = sSQL & " AND codExame =$[" & mcodExame & "]"
   
   With oSQL
       If .CR_Traduz(sSQL, False) = False Then
           Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
           mRetorno = 2
           Exit Sub
       Else
           Call mCnx.Execute(.CR_SQLGerado, , -1)
       End If
   End With
   
   mRetorno = 0
   
   Exit Sub
   
Err_Exclui:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
   mRetorno = 2
   
End Sub

''' <summary>
''' Advances the recordset opened by MontaSet and loads the next row into the fields. mRetorno
''' becomes 1 when there is no recordset or the end is reached.
''' </summary>
Public Sub LeProximo()
   
   ' With Resume Next, a failing MoveNext does not stop the EOF check that follows. sMoveDados
   ' keeps its own handler, which still reports errors.
   On Error Resume Next
   
   If mDset Is Nothing Then
      mRetorno = 1
   Else
      Call mDset.MoveNext
      If mDset.EOF = True Then
         mRetorno = 1
      Else
         Call sMoveDados
      End If
   End If
   
End Sub
Private Sub Class_Initialize_VB6()
End Sub
''' <summary>
''' Only clears the recordset and connection references; Close is not called on either.
''' </summary>
Private Sub Class_Terminate_VB6()
   
   On Error Resume Next
   
   mDset = Nothing
   mCnx = Nothing
   
End Sub

''' <summary>
''' Starts with no connection, no completed lookup and mTipoBanco at -1. BDConexao and BDClasse must
''' be set before MontaSet or BuscaChave will query, and BuscaChave must run before Salva.
''' </summary>
Public Sub New()
   MyBase.New()
   
   mChaveExiste = False
   
   mBuscaChave = False
   
   mCnx = Nothing
   mDset = Nothing
   
   ' -1 is the value that MontaSet and BuscaChave reject with error 1020.
   mTipoBanco = -1


   mHoraGeracao = ""
   mCodEmpresa = ""
   mcpfTrab = ""
   mnisTrab = ""
   mChvIdentificacao = ""
   mmatricula = ""
   mcodExame = ""
   mdescExame = ""
   mprocRealizado = ""
   mobsProc = ""
   mChaveAlteracao = ""
   mobsProc1 = ""
   mobsProc2 = ""
   mobsProc3 = ""
   
   Class_Initialize_VB6()
End Sub

''' <summary>
''' Runs the same cleanup as Class_Terminate_VB6 and suppresses finalization. The overload it calls
''' ignores its disposing flag.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   Dispose(False)
   GC.SuppressFinalize(Me)
End Sub

Protected Overridable Sub Dispose(ByVal disposing As Boolean)
   Class_Terminate_VB6()
End Sub

End Class
