''' <summary>
''' A worker's own exposure to a risk of the risk map of the health register (table
''' SAU_LOT_CARGO_RISCO_PESS, columns lrp*): how the protection works for him and whether the risk
''' gives him unhealthy or dangerous work or special retirement. MontaSet reads the row of the map
''' row (company, branch, lotação, cargo, risk group, risk, registration date) and CodPessoa.
''' </summary>
Friend Class o77SauLotCrRsPess
   Implements System.IDisposable

Private Const ctObj As String = "o77SauLotCrRsPess"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mNroFilial As Short
Private mCodLotacao As String
Private mCodCargo As String
Private mCodGrupoRisco As Short
Private mCodRisco As Short
''' <summary>
''' mDataRegistro is an Object because it can hold a database date or "", the value New and a NULL
''' column give it. It is appended after the @ marker unchanged.
''' </summary>
Private mDataRegistro As Object
Private mCodPessoa As Integer
''' <summary>
''' These five values are stored codes copied as they are. A NULL column, or an object that has not
''' read a row yet, shows 0.
''' </summary>
Private mGerProtecaoEpiEpc As Short
Private mGerEpiNaoUsado As Short
Private mInsalubridade As Short
Private mPericulosidade As Short
Private mAposEspecial As Short

''' <summary>
''' The eight key properties are write-only filters. Each must hold the map row's key before
''' MontaSet, because every one of them becomes an equality condition.
''' </summary>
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

Public WriteOnly Property CodGrupoRisco() As Short
   Set(ByVal Value As Short)
      mCodGrupoRisco = Value
   End Set
End Property

Public WriteOnly Property CodRisco() As Short
   Set(ByVal Value As Short)
      mCodRisco = Value
   End Set
End Property

Public WriteOnly Property DataRegistro() As Object
   Set(ByVal Value As Object)
      mDataRegistro = Value
   End Set
End Property

Public WriteOnly Property CodPessoa() As Integer
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

Public ReadOnly Property GerProtecaoEpiEpc() As Short
   Get
      GerProtecaoEpiEpc = mGerProtecaoEpiEpc
   End Get
End Property

Public ReadOnly Property GerEpiNaoUsado() As Short
   Get
      GerEpiNaoUsado = mGerEpiNaoUsado
   End Get
End Property

Public ReadOnly Property Insalubridade() As Short
   Get
      Insalubridade = mInsalubridade
   End Get
End Property

Public ReadOnly Property Periculosidade() As Short
   Get
      Periculosidade = mPericulosidade
   End Get
End Property

Public ReadOnly Property AposEspecial() As Short
   Get
      AposEspecial = mAposEspecial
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
''' Retorno is 0 when the first matching row is loaded, 1 when the worker has no row for that risk,
''' and 2 when a check, the translation or the query fails. In the last case the error message is
''' shown first.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   ' These checks come before the old recordset is cleared, so a call rejected here leaves any
   ' earlier set in place.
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

   ' Clearing the recordset first means a failed translation leaves LeProximo returning 1, not
   ' stepping through rows of a previous risk.
   mDset = Nothing

   sSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO_PESS"
   ' Text goes inside $[...], numbers follow % and the date follows @. oSQL.CR_Traduz converts
   ' these into CR_SQLGerado, which is what the connection executes.
   sSQL = sSQL & " WHERE lrpCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND lrpNroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND lrpCodLotacao =$[" & mCodLotacao & "]"
   sSQL = sSQL & " AND lrpCodCargo =$[" & mCodCargo & "]"
   sSQL = sSQL & " AND lrpCodGrupoRisco = %" & CStr(mCodGrupoRisco)
   sSQL = sSQL & " AND lrpCodRisco = %" & CStr(mCodRisco)
   sSQL = sSQL & " AND lrpDataRegistro = @" & mDataRegistro
   ' No ORDER BY is given, so when several rows match, LeProximo returns them in whatever order
   ' the database produces.
   sSQL = sSQL & " AND lrpCodPessoa = %" & CStr(mCodPessoa)

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' On an empty result the output properties keep whatever the last successful read put there.
   ' Check Retorno before trusting them.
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
''' Use only after MontaSet. Retorno is 1 at the end of the rows or when no recordset exists. On
''' Error Resume Next hides errors from MoveNext without any message.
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
''' NULL text columns become "" and NULL numbers become 0. Every key field is rewritten from the
''' row, so the filter properties end up holding the row's values.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("lrpCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("lrpCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("lrpNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("lrpNroFilial").Value
   End If
   If IsDBNull(mDset.Fields("lrpCodLotacao").Value) Then
      mCodLotacao = ""
   Else
      mCodLotacao = mDset.Fields("lrpCodLotacao").Value
   End If
   If IsDBNull(mDset.Fields("lrpCodCargo").Value) Then
      mCodCargo = ""
   Else
      mCodCargo = mDset.Fields("lrpCodCargo").Value
   End If
   If IsDBNull(mDset.Fields("lrpCodGrupoRisco").Value) Then
      mCodGrupoRisco = 0
   Else
      mCodGrupoRisco = mDset.Fields("lrpCodGrupoRisco").Value
   End If
   If IsDBNull(mDset.Fields("lrpCodRisco").Value) Then
      mCodRisco = 0
   Else
      mCodRisco = mDset.Fields("lrpCodRisco").Value
   End If
   If IsDBNull(mDset.Fields("lrpDataRegistro").Value) Then
      mDataRegistro = ""
   Else
      mDataRegistro = mDset.Fields("lrpDataRegistro").Value
   End If
   If IsDBNull(mDset.Fields("lrpCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("lrpCodPessoa").Value
   End If
   ' Each Short field takes the column value through an implicit conversion. A value out of range,
   ' such as 70000, raises an error and gives Retorno 2, and the fields after it keep their old
   ' values.
   If IsDBNull(mDset.Fields("lrpGerProtecaoEpiEpc").Value) Then
      mGerProtecaoEpiEpc = 0
   Else
      mGerProtecaoEpiEpc = mDset.Fields("lrpGerProtecaoEpiEpc").Value
   End If
   If IsDBNull(mDset.Fields("lrpGerEpiNaoUsado").Value) Then
      mGerEpiNaoUsado = 0
   Else
      mGerEpiNaoUsado = mDset.Fields("lrpGerEpiNaoUsado").Value
   End If
   If IsDBNull(mDset.Fields("lrpInsalubridade").Value) Then
      mInsalubridade = 0
   Else
      mInsalubridade = mDset.Fields("lrpInsalubridade").Value
   End If
   If IsDBNull(mDset.Fields("lrpPericulosidade").Value) Then
      mPericulosidade = 0
   Else
      mPericulosidade = mDset.Fields("lrpPericulosidade").Value
   End If
   If IsDBNull(mDset.Fields("lrpAposEspecial").Value) Then
      mAposEspecial = 0
   Else
      mAposEspecial = mDset.Fields("lrpAposEspecial").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' mTipoBanco starts at -1 so that MontaSet refuses to run until BDClasse is set. The text keys and
''' the date start as "".
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mCodEmpresa = ""
   mCodLotacao = ""
   mCodCargo = ""
   mDataRegistro = ""

End Sub

''' <summary>
''' Only the references are dropped here; the recordset and the connection themselves are not
''' closed.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
