''' <summary>
''' Medical exams taken by a person (table EXAME_MEDICO_PESSOA, columns exp*): the result of one
''' exam (normal or altered, stable or worse), whether it was the reference exam and the notes on
''' the procedure. MontaSet reads the exam of CodPessoa, CodExameMedico and DataExame among the
''' exams the company pCodEmpresa registers (EXAME_MEDICO), optionally of one exam name and type.
''' </summary>
Friend Class oSauExmPessNew
   Implements System.IDisposable

Private Const ctObj As String = "oSauExmPessNew"
Private mCnx As ADODB.Connection
Private mCodCustom As String
Private mDset As ADODB.Recordset
''' <summary>
''' Result of the last MontaSet, LeProximo or row load: 0 when a row was loaded, 1 when there was no
''' row or the set ran past its end, 2 after an error already shown through oErr.
''' </summary>
Private mRetorno As Short
''' <summary>
''' When True, MontaSet drops the date filter and returns every matching exam ordered by date, to be
''' walked with LeProximo; when False, only the exam taken on DataExame.
''' </summary>
Private mTotalSet As Boolean
''' <summary>
''' Left at -1 by New; MontaSet refuses to run until the caller sets it to any other value.
''' </summary>
Private mTipoBanco As Short

Private mCodPessoa As Integer
Private mCodExameMedico As Integer
''' <summary>
''' Held as Object: set by the caller as the date put into the query, and replaced by the row's
''' expDataExame, or "" when that column is null.
''' </summary>
Private mDataExame As Object
Private mObsProcMedTerap As String
Private mExameRefSeq As Short
Private mResNorAlt As Short
Private mResEstAgr As Short

''' <summary>
''' CodPessoa, CodExameMedico and DataExame are both filter and result: each row loaded overwrites
''' them, so a later MontaSet that does not set them again searches for the keys of the last row
''' read.
''' </summary>
Public WriteOnly Property CodPessoa() As Integer
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

Public WriteOnly Property CodExameMedico() As Integer
   Set(ByVal Value As Integer)
      mCodExameMedico = Value
   End Set
End Property

Public WriteOnly Property DataExame() As Object
   Set(ByVal Value As Object)
      mDataExame = Value
   End Set
End Property

Public ReadOnly Property ObsProcMedTerap() As String
   Get
      ObsProcMedTerap = mObsProcMedTerap
   End Get
End Property

Public ReadOnly Property ExameRefSeq() As Short
   Get
      ExameRefSeq = mExameRefSeq
   End Get
End Property

Public ReadOnly Property ResNorAlt() As Short
   Get
      ResNorAlt = mResNorAlt
   End Get
End Property

Public ReadOnly Property ResEstAgr() As Short
   Get
      ResEstAgr = mResEstAgr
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

' The customisation of the installation, as the screens hand it over with the connection.
Public WriteOnly Property CodCustom() As String
   Set(ByVal Value As String)
      mCodCustom = Value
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

Public Sub MontaSet(ByVal pCodEmpresa As String, ByVal pDenominacao As String, ByVal pTipoExame As Short, ByVal pTipoExameOcup As Short)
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

   ' Cleared only after both checks, so a failed check leaves the earlier set for LeProximo; a
   ' failed translation or execution below leaves no set, and LeProximo then answers 1.
   mDset = Nothing

   ' The %, $[...] and @ markers are left for oSQL.CR_Traduz, and only its CR_SQLGerado is
   ' executed. For example, MontaSet(company, "", 0, 0) filters by person, exam and company alone,
   ' since an empty name and zero types add no condition.
   sSQL = "SELECT EXAME_MEDICO_PESSOA.* FROM EXAME_MEDICO_PESSOA, EXAME_MEDICO"
   sSQL = sSQL & " WHERE expCodPessoa = %" & CStr(mCodPessoa)
   sSQL = sSQL & " AND expCodExameMedico = %" & CStr(mCodExameMedico)
   sSQL = sSQL & " AND exmCodExameMedico = expCodExameMedico"
   sSQL = sSQL & " AND exmCodEmpresa =$[" & pCodEmpresa & "]"
   If pDenominacao <> "" Then sSQL = sSQL & " AND exmDenominacao =$[" & pDenominacao & "]"
   If pTipoExame <> 0 Then sSQL = sSQL & " AND exmTipoExame = %" & CStr(pTipoExame)
   If pTipoExameOcup <> 0 Then sSQL = sSQL & " AND expTipoExameOcup = %" & CStr(pTipoExameOcup)
   If Not mTotalSet Then
      sSQL = sSQL & " AND expDataExame = @" & mDataExame
   Else
      sSQL = sSQL & " ORDER BY expDataExame ASC"
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result sets Retorno to 1 and leaves the previous row's values in the properties.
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

Public Sub LeProximo()
   On Error Resume Next

   If mDset Is Nothing Then
      mRetorno = 1
   Else
      ' Each call advances one row; at the end Retorno is 1 and the properties keep the last row.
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

   ' Null columns become 0 or "", so a stored zero or empty text cannot be told apart from a null.
   If IsDBNull(mDset.Fields("expCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("expCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("expCodExameMedico").Value) Then
      mCodExameMedico = 0
   Else
      mCodExameMedico = mDset.Fields("expCodExameMedico").Value
   End If
   If IsDBNull(mDset.Fields("expDataExame").Value) Then
      mDataExame = ""
   Else
      mDataExame = mDset.Fields("expDataExame").Value
   End If
   If IsDBNull(mDset.Fields("expObsProcMedTerap").Value) Then
      mObsProcMedTerap = ""
   Else
      mObsProcMedTerap = mDset.Fields("expObsProcMedTerap").Value
   End If
   If IsDBNull(mDset.Fields("expExameRefSeq").Value) Then
      mExameRefSeq = 0
   Else
      mExameRefSeq = mDset.Fields("expExameRefSeq").Value
   End If
   If IsDBNull(mDset.Fields("expResNorAlt").Value) Then
      mResNorAlt = 0
   Else
      mResNorAlt = mDset.Fields("expResNorAlt").Value
   End If
   If IsDBNull(mDset.Fields("expResEstAgr").Value) Then
      mResEstAgr = 0
   Else
      mResEstAgr = mDset.Fields("expResEstAgr").Value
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
   mDataExame = ""
   mObsProcMedTerap = ""

End Sub

Public Sub Dispose() Implements System.IDisposable.Dispose
   ' Only drops the references; nothing is closed here, so the connection set through BD is left
   ' as the caller had it.
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
