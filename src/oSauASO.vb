''' <summary>
''' Exams of the occupational-health certificates (ASO) of the health register (table SAU_ASO,
''' columns aso*): for a person's ASO, one row per exam it took, TipoReg 1 for the ASO's own exam
''' and 3 for each complementary exam, with the complementary exam's name (EXAME_MEDICO) and
''' procedure (EXAME_MEDICO_PESSOA). MontaSetSauExames reads the exams of CodPessoa, of one ASO when
''' CodExameMedico is set; LeProximoSauExames the next.
''' </summary>
Friend Class oSauASO
   Implements System.IDisposable

Private Const ctObj As String = "oSauASO"
Private mCnx As ADODB.Connection
''' <summary>
''' Set built by MontaSetSauExames and walked by LeProximoSauExames; each step copies the current
''' row into the fields below through sMoveDados.
''' </summary>
Private mDset As ADODB.Recordset
''' <summary>
''' 0 when a row was copied, 1 when the set is empty or the last row has been passed, 2 after any
''' error.
''' </summary>
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mCodPessoa As Integer
Private mCodExameMedico As Integer
''' <summary>
''' Object because it holds the column's value as read, or an empty string when that column is null
''' or nothing has been read yet.
''' </summary>
Private mDataExame As Object
Private mTipoReg As Short
Private mCodExameMedicoCompl As Integer
Private mDataExameCompl As Object
Private mDenomExame As String
Private mESprocRealizado As String

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property CodPessoa() As Integer
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

''' <summary>
''' Both input and output: set before MontaSetSauExames to pick one ASO, then overwritten by each
''' row read, so it must be set back to 0 before a later call meant to read every ASO of the person.
''' </summary>
Public Property CodExameMedico() As Integer
   Get
      CodExameMedico = mCodExameMedico
   End Get
   Set(ByVal Value As Integer)
      mCodExameMedico = Value
   End Set
End Property

Public Property DataExame() As Object
   Get
      DataExame = mDataExame
   End Get
   Set(ByVal Value As Object)
      mDataExame = Value
   End Set
End Property

Public ReadOnly Property TipoReg() As Short
   Get
      TipoReg = mTipoReg
   End Get
End Property

Public ReadOnly Property CodExameMedicoCompl() As Integer
   Get
      CodExameMedicoCompl = mCodExameMedicoCompl
   End Get
End Property

Public ReadOnly Property DataExameCompl() As Object
   Get
      DataExameCompl = mDataExameCompl
   End Get
End Property

Public ReadOnly Property DenomExame() As String
   Get
      DenomExame = mDenomExame
   End Get
End Property

Public ReadOnly Property ESprocRealizado() As String
   Get
      ESprocRealizado = mESprocRealizado
   End Get
End Property

Public WriteOnly Property BD() As ADODB.Connection
   Set(ByVal Value As ADODB.Connection)
      mCnx = Value
   End Set
End Property

Public WriteOnly Property TipoBanco() As Short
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

Public Sub MontaSetSauExames()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   ' Both checks run before mDset is cleared and return 2 without touching the database; BD must
   ' be set, and TipoBanco set to anything but the -1 that New gives it.
   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetSauExames", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetSauExames", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' Cleared before the query so that a failed translation or execution leaves no set, and
   ' LeProximoSauExames then returns 1 instead of going on through an earlier one.
   mDset = Nothing

   sSQL = "SELECT SAU_ASO.*, exmDenominacao, expESProcRealizado FROM SAU_ASO"
   ' The left joins keep an exam row even when its complementary exam has no name or the person
   ' has no procedure for it; those columns come back null and sMoveDados turns them into empty
   ' strings.
   sSQL = sSQL & " LEFT JOIN EXAME_MEDICO ON exmCodEmpresa = asoCodEmpresa AND exmCodExameMedico = asoCodExameMedicoCompl"
   sSQL = sSQL & " LEFT JOIN EXAME_MEDICO_PESSOA ON expCodPessoa = asoCodPessoa AND expCodExameMedico = asoCodExameMedicoCompl AND expDataExame = asoDataExameCompl"
   ' The markers before each value are left for oSQL.CR_Traduz, which produces the statement
   ' actually run on mCnx.
   sSQL = sSQL & " WHERE asoCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND asoCodPessoa = %" & CStr(mCodPessoa)
   ' Without an exam every ASO of the person is read.
   If mCodExameMedico <> 0 Then
      sSQL = sSQL & " AND asoCodExameMedico = %" & CStr(mCodExameMedico)
      sSQL = sSQL & " AND asoDataExame = @" & mDataExame
   End If
   ' Keeps each ASO's rows together, its own exam before its complementary ones: an ASO of exam 5
   ' with complementary exams 12 and 7 reads as TipoReg 1, then 3 with 7, then 3 with 12.
   sSQL = sSQL & " ORDER BY asoDataExame, asoCodExameMedico, asoTipoReg, asoCodExameMedicoCompl"

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetSauExames", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' The first row is loaded at once, so after Retorno 0 the properties already hold it and
   ' LeProximoSauExames moves on to the second.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetSauExames", 0)
   mRetorno = 2

End Sub

Public Sub LeProximoSauExames()
   ' Errors here are not reported; Retorno is 1 with no set or past the last row, otherwise
   ' whatever sMoveDados sets.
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

Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   ' Columns are read by name, so a missing one raises an error: the fields read before it hold
   ' the new row, the rest keep the previous one, and Retorno is 2.
   If IsDBNull(mDset.Fields("asoCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("asoCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("asoCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("asoCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("asoCodExameMedico").Value) Then
      mCodExameMedico = 0
   Else
      mCodExameMedico = mDset.Fields("asoCodExameMedico").Value
   End If
   If IsDBNull(mDset.Fields("asoDataExame").Value) Then
      mDataExame = ""
   Else
      mDataExame = mDset.Fields("asoDataExame").Value
   End If
   If IsDBNull(mDset.Fields("asoTipoReg").Value) Then
      mTipoReg = 0
   Else
      mTipoReg = mDset.Fields("asoTipoReg").Value
   End If
   If IsDBNull(mDset.Fields("asoCodExameMedicoCompl").Value) Then
      mCodExameMedicoCompl = 0
   Else
      mCodExameMedicoCompl = mDset.Fields("asoCodExameMedicoCompl").Value
   End If
   If IsDBNull(mDset.Fields("asoDataExameCompl").Value) Then
      mDataExameCompl = ""
   Else
      mDataExameCompl = mDset.Fields("asoDataExameCompl").Value
   End If
   If IsDBNull(mDset.Fields("exmDenominacao").Value) Then
      mDenomExame = ""
   Else
      mDenomExame = mDset.Fields("exmDenominacao").Value
   End If
   If IsDBNull(mDset.Fields("expESProcRealizado").Value) Then
      mESprocRealizado = ""
   Else
      mESprocRealizado = mDset.Fields("expESProcRealizado").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mCodEmpresa = ""
   mDataExame = ""
   mDataExameCompl = ""
   mDenomExame = ""
   mESprocRealizado = ""

End Sub

''' <summary>
''' Drops the references only; neither the recordset nor the caller's connection is closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
