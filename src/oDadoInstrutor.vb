''' <summary>
''' Personal data of the external instructors of the training register (table
''' TRN_INSTRUTOR_DADO, columns ind*): CPF and occupation (CBO). MontaSet reads the instructor of
''' CodEmpresa and CodInstrutor.
''' </summary>
Friend Class oDadoInstrutor
   Implements System.IDisposable

Private Const ctObj As String = "oDadoInstrutor"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mCodInstrutor As String
Private mNumeroCPF As String
Private mCodCBO As String

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property CodInstrutor() As String
   Set(ByVal Value As String)
      mCodInstrutor = Value
   End Set
End Property

Public ReadOnly Property NumeroCPF() As String
   Get
      NumeroCPF = mNumeroCPF
   End Get
End Property

Public ReadOnly Property CodCBO() As String
   Get
      CodCBO = mCodCBO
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

''' <summary>
''' Loads the instructor matching CodEmpresa and CodInstrutor. Retorno ends at 0 with the row copied
''' into the properties, 1 when no row matches, or 2 after a missing connection, an unset TipoBanco,
''' a failed translation or a run-time error.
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

   ' -1 is the value New leaves in mTipoBanco, so a caller that never set TipoBanco stops here
   ' with error 1020 and Retorno 2, before any query is built.
   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' The recordset is dropped first so that, when the query fails, LeProximo finds no recordset
   ' and answers 1 instead of moving through an older result.
   mDset = Nothing

   sSQL = "SELECT * FROM TRN_INSTRUTOR_DADO"
   sSQL = sSQL & " WHERE indCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND indCodInstrutor =$[" & mCodInstrutor & "]"

   ' CR_Traduz processes the $[...] markers, and only its output CR_SQLGerado is executed. When it
   ' fails, that output is shown together with the message.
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
''' Moves to the next row after MontaSet. Retorno becomes 1 when there is no recordset or the end is
''' passed; otherwise the row is copied in and Retorno is 0.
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
''' Copies the current row into the fields, turning NULL columns into empty strings. This also
''' overwrites CodEmpresa and CodInstrutor with the row's own values, and in this class only this
''' routine sets Retorno to 0.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("indCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("indCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("indCodInstrutor").Value) Then
      mCodInstrutor = ""
   Else
      mCodInstrutor = mDset.Fields("indCodInstrutor").Value
   End If
   If IsDBNull(mDset.Fields("indNumeroCPF").Value) Then
      mNumeroCPF = ""
   Else
      mNumeroCPF = mDset.Fields("indNumeroCPF").Value
   End If
   If IsDBNull(mDset.Fields("indCodCBO").Value) Then
      mCodCBO = ""
   Else
      mCodCBO = mDset.Fields("indCodCBO").Value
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
   mCodInstrutor = ""
   mNumeroCPF = ""
   mCodCBO = ""

End Sub

''' <summary>
''' Releases the recordset and the reference to the connection, which came from BD; the connection
''' itself is not closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
