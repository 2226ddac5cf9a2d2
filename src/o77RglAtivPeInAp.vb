''' <summary>
''' Hazardous, unhealthy or special-retirement activities (table 28 of eSocial) a worker does in his
''' cargo (table RGL_ATIV_PE_IN_AP, columns rap*), which take the place of the cargo's list. MontaSet
''' reads the activities of CodPessoa and CodCargo; pOrdem 0 lists them in the order they were given
''' (rapSequencia), any other value by activity code. LeProximo reads the next.
''' </summary>
Friend Class o77RglAtivPeInAp
   Implements System.IDisposable

Private Const ctObj As String = "o77RglAtivPeInAp"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodPessoa As Integer
Private mCodCargo As String
Private mCodAtvPeInAp As String

Public WriteOnly Property CodPessoa() As Integer
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

Public WriteOnly Property CodCargo() As String
   Set(ByVal Value As String)
      mCodCargo = Value
   End Set
End Property

Public ReadOnly Property CodAtvPeInAp() As String
   Get
      CodAtvPeInAp = mCodAtvPeInAp
   End Get
End Property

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
''' MontaSet needs BDConexao and BDClasse set beforehand, and it uses CodPessoa and CodCargo as the
''' filter. Afterwards, Retorno is 0 when the first row is loaded into CodAtvPeInAp, 1 when no
''' activity matches, and 2 when a check, the translation or the query fails (a message is shown
''' first).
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

   ' New sets mTipoBanco to -1, so this catches an object whose BDClasse was never assigned.
   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' The old recordset is dropped before anything can fail. If translation or execution then
   ' fails, LeProximo finds Nothing and returns 1 instead of moving through the previous person's
   ' rows.
   mDset = Nothing

   sSQL = "SELECT * FROM RGL_ATIV_PE_IN_AP"
   ' The query is written in a neutral form: % before numbers, $[...] around text and @ before
   ' dates. oSQL.CR_Traduz turns it into CR_SQLGerado, and only that text is executed.
   sSQL = sSQL & " WHERE rapCodPessoa = %" & CStr(mCodPessoa)
   sSQL = sSQL & " AND rapCodCargo =$[" & mCodCargo & "]"
   If pOrdem = 0 Then
      sSQL = sSQL & " ORDER BY rapSequencia ASC"
   Else
      sSQL = sSQL & " ORDER BY rapCodAtvPeInAp ASC"
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' EOF right after opening means the filter matched nothing. The previous CodAtvPeInAp is then
   ' left as it was.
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
''' Call LeProximo only after MontaSet. Retorno is 0 with the next activity loaded, and 1 at the end
''' or when no set was built. On Error Resume Next means a failing MoveNext shows no message.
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
''' A NULL column becomes 0 or "". The filter fields are overwritten too, so CodPessoa and CodCargo
''' now hold the row's own values, and a later MontaSet reuses them.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("rapCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("rapCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("rapCodCargo").Value) Then
      mCodCargo = ""
   Else
      mCodCargo = mDset.Fields("rapCodCargo").Value
   End If
   If IsDBNull(mDset.Fields("rapCodAtvPeInAp").Value) Then
      mCodAtvPeInAp = ""
   Else
      mCodAtvPeInAp = mDset.Fields("rapCodAtvPeInAp").Value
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
   mCodCargo = ""
   mCodAtvPeInAp = ""

End Sub

Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
