''' <summary>
''' Instructors of a training event of the training register (table TRN_EVENTO_INSTRUTOR, columns
''' evi*): one row per instructor of a course event and subject. MontaSet reads the instructors of
''' CodEmpresa, CodCurso, CodEvento and CodDisciplina; pOrdem 0 lists them in the order they were
''' given (eviSequencia), any other value by instructor code. LeProximo reads the next.
''' </summary>
Friend Class oEventoInstr
   Implements System.IDisposable

Private Const ctObj As String = "oEventoInstr"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean

Private mCodEmpresa As String
Private mCodCurso As String
Private mCodEvento As String
Private mCodDisciplina As String
Private mCodInstrutor As String

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property CodCurso() As String
   Set(ByVal Value As String)
      mCodCurso = Value
   End Set
End Property

Public WriteOnly Property CodEvento() As String
   Set(ByVal Value As String)
      mCodEvento = Value
   End Set
End Property

Public WriteOnly Property CodDisciplina() As String
   Set(ByVal Value As String)
      mCodDisciplina = Value
   End Set
End Property

Public ReadOnly Property CodInstrutor() As String
   Get
      CodInstrutor = mCodInstrutor
   End Get
End Property

Public WriteOnly Property BD() As ADODB.Connection
   Set(ByVal Value As ADODB.Connection)
      mCnx = Value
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
''' Loads the instructors of one course event and subject, selected by CodEmpresa, CodCurso,
''' CodEvento and CodDisciplina. Retorno ends at 0 with the first row loaded, 1 when none match, or
''' 2 after a missing connection, a failed translation or a run-time error.
''' </summary>
Public Sub MontaSet(ByVal pOrdem As Short)
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' The recordset is dropped first so that, when the query fails, LeProximo answers 1 instead of
   ' continuing an earlier list.
   mDset = Nothing

   sSQL = "SELECT * FROM TRN_EVENTO_INSTRUTOR"
   sSQL = sSQL & " WHERE eviCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND eviCodCurso =$[" & mCodCurso & "]"
   sSQL = sSQL & " AND eviCodEvento =$[" & mCodEvento & "]"
   sSQL = sSQL & " AND eviCodDisciplina =$[" & mCodDisciplina & "]"
   ' pOrdem 0 gives ORDER BY eviSequencia. pOrdem 1, or any other non-zero value, gives ORDER BY
   ' eviCodInstrutor.
   If pOrdem = 0 Then
      sSQL = sSQL & " ORDER BY eviSequencia ASC"
   Else
      sSQL = sSQL & " ORDER BY eviCodInstrutor ASC"
   End If

   ' The $[...] markers are left for CR_Traduz. Only the generated CR_SQLGerado is run, and it is
   ' shown with the error message when translation fails.
   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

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
''' Call only after MontaSet. Retorno becomes 1 when there is no recordset or MoveNext passes the
''' last row; otherwise sMoveDados loads the row and sets Retorno to 0.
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
''' Copies the current row, with NULL columns as empty strings. The four key fields, which the
''' caller can only write, are also rewritten from the row on each read.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("eviCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("eviCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("eviCodCurso").Value) Then
      mCodCurso = ""
   Else
      mCodCurso = mDset.Fields("eviCodCurso").Value
   End If
   If IsDBNull(mDset.Fields("eviCodEvento").Value) Then
      mCodEvento = ""
   Else
      mCodEvento = mDset.Fields("eviCodEvento").Value
   End If
   If IsDBNull(mDset.Fields("eviCodDisciplina").Value) Then
      mCodDisciplina = ""
   Else
      mCodDisciplina = mDset.Fields("eviCodDisciplina").Value
   End If
   If IsDBNull(mDset.Fields("eviCodInstrutor").Value) Then
      mCodInstrutor = ""
   Else
      mCodInstrutor = mDset.Fields("eviCodInstrutor").Value
   End If

   ' Reached only after every column was copied. An error on any column jumps to Err_MoveDados,
   ' which sets Retorno to 2 while the columns copied before it keep their new values.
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
   mCodEmpresa = ""
   mCodCurso = ""
   mCodEvento = ""
   mCodDisciplina = ""
   mCodInstrutor = ""

End Sub

''' <summary>
''' Releases the recordset and the connection reference without closing the connection.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
