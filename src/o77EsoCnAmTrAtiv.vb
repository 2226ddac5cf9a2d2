''' <summary>
''' Work environments of an S-2240 event and the activities done in each (table
''' ESO_COND_AMB_TRAB_ATIV), one row per environment under the key of the ESO_COND_AMB_TRAB row, the
''' description in four pieces of 250. The generation writes them (BuscaChave, Salva); the activity
''' dialog lists them (MontaSet with TotalSet, LeProximo). o77EsoCnAmTr deletes them with the event.
''' </summary>
Friend Class o77EsoCnAmTrAtiv
   Implements System.IDisposable

Private Const ctObj As String = "o77EsoCnAmTrAtiv"
''' <summary>
''' BuscaChave (the only place this is assigned) sets it to whether a row with the full key exists.
''' Salva reads it to choose between INSERT and UPDATE, so it reflects the last lookup that ran.
''' </summary>
Private mChaveExiste As Boolean
''' <summary>
''' This is True only after a BuscaChave whose query ran. Salva refuses to write while it is False,
''' so a missing or failed lookup blocks saving.
''' </summary>
Private mBuscaChave As Boolean
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
''' <summary>
''' This holds the result of the last MontaSet, LeProximo, sMoveDados or Salva: 0 means a row was
''' loaded or saved, 1 means no row or end of set, and 2 means an error. BuscaChave leaves it
''' unchanged and answers through its return value.
''' </summary>
Private mRetorno As Short
''' <summary>
''' When False, the default, MontaSet fetches only the rows matching CodAmbiente and nroSeql. When
''' True, it lists every environment row of the event. The value stays as set across calls until it
''' is set again.
''' </summary>
Private mTotalSet As Boolean
''' <summary>
''' New starts this at -1, and MontaSet and BuscaChave stop with error 1020 while it is still -1.
''' BDClasse must therefore be set before either of them.
''' </summary>
Private mTipoBanco As Short

''' <summary>
''' This is held as Object and concatenated after the @ marker in every query. New and sMoveDados
''' (for a null column) give it an empty string.
''' </summary>
Private mDataGeracao As Object
Private mHoraGeracao As String
Private mCodEmpresa As String
Private mNroFilial As Short
Private mcpfTrab As String
Private mnisTrab As String
Private mCodPessoa As Integer
Private mchvIdentificacao As String
Private mmatricula As String
Private mCodAmbiente As String
''' <summary>
''' Together with CodAmbiente, this completes the row key below the five event columns.
''' </summary>
Private mnroSeql As Short
Private mdscAtivDes As String
Private mdscAtivDes1 As String
Private mdscAtivDes2 As String
Private mdscAtivDes3 As String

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

Public Property nroSeql() As Short
   Get
      nroSeql = mnroSeql
   End Get
   Set(ByVal Value As Short)
      mnroSeql = Value
   End Set
End Property

Public Property dscAtivDes() As String
   Get
      dscAtivDes = mdscAtivDes
   End Get
   Set(ByVal Value As String)
      mdscAtivDes = Value
   End Set
End Property

Public Property dscAtivDes1() As String
   Get
      dscAtivDes1 = mdscAtivDes1
   End Get
   Set(ByVal Value As String)
      mdscAtivDes1 = Value
   End Set
End Property

Public Property dscAtivDes2() As String
   Get
      dscAtivDes2 = mdscAtivDes2
   End Get
   Set(ByVal Value As String)
      mdscAtivDes2 = Value
   End Set
End Property

Public Property dscAtivDes3() As String
   Get
      dscAtivDes3 = mdscAtivDes3
   End Get
   Set(ByVal Value As String)
      mdscAtivDes3 = Value
   End Set
End Property

''' <summary>
''' Setting the connection here does not touch TotalSet, so a caller that wants the full list must
''' set TotalSet itself.
''' </summary>
Public Property BDConexao() As ADODB.Connection
   Get
      BDConexao = mCnx
   End Get
   Set(ByVal Value As ADODB.Connection)
      mCnx = Value
   End Set
End Property

Public WriteOnly Property BDClasse() As Short
   Set(ByVal Value As Short)
      mTipoBanco = Value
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
''' MontaSet runs the query and loads the first row into the properties. Retorno becomes 0 for a
''' loaded row, 1 for no match, or 2 for a missing connection, unset BDClasse, failed translation or
''' database error. DataGeracao, HoraGeracao, CodEmpresa, NroFilial and chvIdentificacao always
''' filter.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' The old set is dropped before anything can fail. If translation or execution then fails,
   ' LeProximo finds Nothing and reports 1 instead of walking stale rows.
   mDset = Nothing

   sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
   sSQL = sSQL & " WHERE DataGeracao = @" & mDataGeracao
   sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
   sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
   ' For example, with TotalSet False and nroSeql 3, the query adds CodAmbiente and nroSeql = 3.
   ' With TotalSet True it instead sorts the whole event by CodAmbiente, then nroSeql, for
   ' LeProximo.
   If Not mTotalSet Then
      sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
      sSQL = sSQL & " AND nroSeql = %" & CStr(mnroSeql)
   Else
      sSQL = sSQL & " ORDER BY CodAmbiente, nroSeql ASC"
   End If

   ' The text with its @, $[ ] and % markers is executed only in the form CR_SQLGerado gives after
   ' CR_Traduz succeeds. On failure, the message and the generated text are both shown.
   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result is not an error: Retorno becomes 1 and the properties keep the values the
   ' caller set.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
   mRetorno = 2

End Sub

''' <summary>
''' BuscaChave tells whether a row with all seven key columns exists and records the answer for
''' Salva. Set the key properties first and call it before Salva. False means either no row or a
''' failed lookup; in the failed case Salva then refuses to run.
''' </summary>
Public Function BuscaChave() As Boolean
   On Error GoTo Err_BuscaChave

   Dim sSQL As String
   Dim wRs As ADODB.Recordset = Nothing

   Const ATENCAO = 1

   ' Both flags are cleared first, so any early exit leaves Salva blocked.
   mBuscaChave = False
   BuscaChave = False

   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", ATENCAO)
      Exit Function
   End If

   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", ATENCAO)
      Exit Function
   End If

   sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_ATIV"
   sSQL = sSQL & " WHERE DataGeracao = @" & mDataGeracao
   sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
   sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
   sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
   sSQL = sSQL & " AND nroSeql = %" & CStr(mnroSeql)

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
         GoTo Exit_Function
      End If
      wRs = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' Only EOF is read from this recordset. Its columns are not copied, so the values the caller
   ' set survive the lookup.
   mChaveExiste = Not wRs.EOF
   BuscaChave = mChaveExiste
   mBuscaChave = True

' Both the normal path and the error path release the lookup recordset here.
Exit_Function:
   wRs = Nothing
   Exit Function

Err_BuscaChave:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
   mBuscaChave = False
   BuscaChave = False
   Resume Exit_Function

End Function

' pModo 1 inserts a row whose key BuscaChave did not find, pModo 2 updates the row it found.
Public Sub Salva(ByVal pModo As Short)
   ' Salva writes only after a BuscaChave has run. For example, if the key was found and pModo is
   ' 1, it raises error 15 and sets Retorno to 2. If the key was not found and pModo is 2, it
   ' raises error 45. If the key was found, any pModo other than 1 updates the row. Salva clears
   ' neither mBuscaChave nor mChaveExiste, so a second call still follows the earlier lookup.
   On Error GoTo Err_Salva

   Dim sSQL As String
   Dim wModo As Short

   Const ATENCAO = 1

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
      End If
      wModo = 0
   Else
      If pModo <> 1 Then
         Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
         mRetorno = 2
         Exit Sub
      End If
      wModo = 1
   End If

' This is the retry target: the statement is rebuilt from the current field values each time the
' error handler resumes here.
Monta_SQL:
   If wModo = 1 Then
      sSQL = "INSERT INTO ESO_COND_AMB_TRAB_ATIV ("
      sSQL = sSQL & "DataGeracao,"
      sSQL = sSQL & "HoraGeracao,"
      sSQL = sSQL & "CodEmpresa,"
      sSQL = sSQL & "NroFilial,"
      sSQL = sSQL & "cpfTrab,"
      sSQL = sSQL & "nisTrab,"
      sSQL = sSQL & "CodPessoa,"
      sSQL = sSQL & "chvIdentificacao,"
      sSQL = sSQL & "matricula,"
      sSQL = sSQL & "CodAmbiente,"
      sSQL = sSQL & "nroSeql,"
      sSQL = sSQL & "dscAtivDes,"
      sSQL = sSQL & "dscAtivDes1,"
      sSQL = sSQL & "dscAtivDes2,"
      sSQL = sSQL & "dscAtivDes3)"
      sSQL = sSQL & " VALUES ("
      sSQL = sSQL & "@" & mDataGeracao & ","
      sSQL = sSQL & "$[" & mHoraGeracao & "]" & ","
      sSQL = sSQL & "$[" & mCodEmpresa & "]" & ","
      sSQL = sSQL & "%" & CStr(mNroFilial) & ","
      sSQL = sSQL & "$[" & mcpfTrab & "]" & ","
      sSQL = sSQL & "$[" & mnisTrab & "]" & ","
      sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
      sSQL = sSQL & "$[" & mchvIdentificacao & "]" & ","
      sSQL = sSQL & "$[" & mmatricula & "]" & ","
      sSQL = sSQL & "$[" & mCodAmbiente & "]" & ","
      sSQL = sSQL & "%" & CStr(mnroSeql) & ","
      sSQL = sSQL & "$[" & mdscAtivDes & "]" & ","
      sSQL = sSQL & "$[" & mdscAtivDes1 & "]" & ","
      sSQL = sSQL & "$[" & mdscAtivDes2 & "]" & ","
      sSQL = sSQL & "$[" & mdscAtivDes3 & "]" & ")"
   Else
      ' The UPDATE writes only the non-key columns, and the seven key columns select the row.
      ' Moving a row to another environment or sequence therefore needs a fresh BuscaChave and an
      ' insert.
      sSQL = "UPDATE ESO_COND_AMB_TRAB_ATIV SET "
      sSQL = sSQL & "cpfTrab = " & "$[" & mcpfTrab & "]" & ","
      sSQL = sSQL & "nisTrab = " & "$[" & mnisTrab & "]" & ","
      sSQL = sSQL & "CodPessoa = " & "%" & CStr(mCodPessoa) & ","
      sSQL = sSQL & "matricula = " & "$[" & mmatricula & "]" & ","
      sSQL = sSQL & "dscAtivDes = " & "$[" & mdscAtivDes & "]" & ","
      sSQL = sSQL & "dscAtivDes1 = " & "$[" & mdscAtivDes1 & "]" & ","
      sSQL = sSQL & "dscAtivDes2 = " & "$[" & mdscAtivDes2 & "]" & ","
      sSQL = sSQL & "dscAtivDes3 = " & "$[" & mdscAtivDes3 & "]"
      sSQL = sSQL & " WHERE DataGeracao = @" & mDataGeracao
      sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
      sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
      sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
      sSQL = sSQL & " AND nroSeql = %" & CStr(mnroSeql)
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
         mRetorno = 2
         Exit Sub
      End If
      Call mCnx.Execute(.CR_SQLGerado, , -1)
   End With

   mRetorno = 0

Exit_Salva:
   Exit Sub

Err_Salva:
   ' If CR_ExibeErros returns 4, the statement is rebuilt and run again. Any other answer ends
   ' with Retorno 2.
   If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
      Resume Monta_SQL
   End If
   mRetorno = 2
   Resume Exit_Salva

End Sub

''' <summary>
''' LeProximo advances the set opened by MontaSet and loads the next row. Retorno becomes 1 when
''' there is no set or the end is reached. Errors here are not raised to the caller.
''' </summary>
Public Sub LeProximo()
   On Error Resume Next

   If mDset Is Nothing Then
      mRetorno = 1
   Else
      Call mDset.MoveNext()
      If mDset.EOF = True Then
         mRetorno = 1
      Else
         Call sMoveDados()
      End If
   End If

End Sub

''' <summary>
''' sMoveDados copies each column of the current row into the fields, turning null into an empty
''' string or 0, and sets Retorno to 0. A missing column or failed conversion jumps to the handler
''' with Retorno 2, leaving the later fields unchanged.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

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
   If IsDBNull(mDset.Fields("CodAmbiente").Value) Then
      mCodAmbiente = ""
   Else
      mCodAmbiente = mDset.Fields("CodAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("nroSeql").Value) Then
      mnroSeql = 0
   Else
      mnroSeql = mDset.Fields("nroSeql").Value
   End If
   If IsDBNull(mDset.Fields("dscAtivDes").Value) Then
      mdscAtivDes = ""
   Else
      mdscAtivDes = mDset.Fields("dscAtivDes").Value
   End If
   If IsDBNull(mDset.Fields("dscAtivDes1").Value) Then
      mdscAtivDes1 = ""
   Else
      mdscAtivDes1 = mDset.Fields("dscAtivDes1").Value
   End If
   If IsDBNull(mDset.Fields("dscAtivDes2").Value) Then
      mdscAtivDes2 = ""
   Else
      mdscAtivDes2 = mDset.Fields("dscAtivDes2").Value
   End If
   If IsDBNull(mDset.Fields("dscAtivDes3").Value) Then
      mdscAtivDes3 = ""
   Else
      mdscAtivDes3 = mDset.Fields("dscAtivDes3").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Text fields start empty and numbers at 0, so a query built before they are set carries empty or
''' zero values.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mDataGeracao = ""
   mHoraGeracao = ""
   mCodEmpresa = ""
   mcpfTrab = ""
   mnisTrab = ""
   mchvIdentificacao = ""
   mmatricula = ""
   mCodAmbiente = ""
   mdscAtivDes = ""
   mdscAtivDes1 = ""
   mdscAtivDes2 = ""
   mdscAtivDes3 = ""

End Sub

''' <summary>
''' Dispose only drops the references to the set and the connection. It does not close the
''' connection, which stays with whoever passed it through BDConexao.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
