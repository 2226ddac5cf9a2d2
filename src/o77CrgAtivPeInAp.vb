''' <summary>
''' Hazardous, unhealthy or special-retirement activities (table 28 of eSocial) of a cargo in a
''' lotação (table CRG_ATIV_PE_IN_AP, columns cap*). MontaSet reads the activities of CodEmpresa,
''' NroFilial, CodLotacao and CodCargo; pOrdem 0 lists them in the order they were given
''' (capSequencia), any other value by activity code. LeProximo reads the next.
''' </summary>
Friend Class o77CrgAtivPeInAp
   Implements System.IDisposable

Private Const ctObj As String = "o77CrgAtivPeInAp"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
''' <summary>
''' Outcome of the last MontaSet or LeProximo: 0 means a row was loaded, 1 means no row or the end
''' of the rows, and 2 means a check or an error failed.
''' </summary>
Private mRetorno As Short
Private mTotalSet As Boolean
''' <summary>
''' This is set through BDClasse. New sets it to -1, meaning not given, and MontaSet refuses to run
''' with error 1020 while it stays -1.
''' </summary>
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mNroFilial As Short
Private mCodLotacao As String
Private mCodCargo As String
Private mCodAtvPeInAp As String

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property NroFilial() As Short
   Set(ByVal Value As Short)
      mNroFilial = Value
   End Set
End Property

Public WriteOnly Property CodLotacao() As String
   Set(ByVal Value As String)
      mCodLotacao = Value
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

Public Sub MontaSet(ByVal pOrdem As Short)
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

   mDset = Nothing

   sSQL = "SELECT * FROM CRG_ATIV_PE_IN_AP"
   ' Text keys go inside $[ ] markers and the branch number goes after %. CR_Traduz turns all of
   ' them into the final SQL in CR_SQLGerado.
   sSQL = sSQL & " WHERE capCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND capNroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND capCodLotacao =$[" & mCodLotacao & "]"
   sSQL = sSQL & " AND capCodCargo =$[" & mCodCargo & "]"
   ' pOrdem 0 keeps the entry order by capSequencia. Any other value, 1 or -5 alike, sorts by
   ' activity code.
   If pOrdem = 0 Then
      sSQL = sSQL & " ORDER BY capSequencia ASC"
   Else
      sSQL = sSQL & " ORDER BY capCodAtvPeInAp ASC"
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result leaves CodAtvPeInAp as it was before the call, because sMoveDados does not
   ' run.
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
''' After the last row, MoveNext sets EOF and mRetorno becomes 1. A further call raises an error on
''' MoveNext at EOF, which On Error Resume Next skips, and EOF still gives 1.
''' </summary>
Public Sub LeProximo()
   On Error Resume Next

   ' mDset is Nothing when MontaSet never ran or stopped before Execute. In that case LeProximo
   ' reports 1 instead of failing.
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
''' The filter fields are refilled from the row as well, so the next MontaSet searches with the
''' values of the last row read.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("capCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("capCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("capNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("capNroFilial").Value
   End If
   If IsDBNull(mDset.Fields("capCodLotacao").Value) Then
      mCodLotacao = ""
   Else
      mCodLotacao = mDset.Fields("capCodLotacao").Value
   End If
   If IsDBNull(mDset.Fields("capCodCargo").Value) Then
      mCodCargo = ""
   Else
      mCodCargo = mDset.Fields("capCodCargo").Value
   End If
   If IsDBNull(mDset.Fields("capCodAtvPeInAp").Value) Then
      mCodAtvPeInAp = ""
   Else
      mCodAtvPeInAp = mDset.Fields("capCodAtvPeInAp").Value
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
   mCodLotacao = ""
   mCodCargo = ""
   mCodAtvPeInAp = ""

End Sub

''' <summary>
''' Both references are dropped. A MontaSet after Dispose stops at the connection check with error
''' 1002 and mRetorno 2.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
