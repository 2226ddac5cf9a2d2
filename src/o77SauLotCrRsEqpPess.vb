''' <summary>
''' The protective equipment a worker uses against a risk of the risk map of the health register
''' (table SAU_LOT_CARGO_RISCO_EQP_PESS, columns lqp*). MontaSet reads the equipment of the map row
''' (company, branch, lotação, cargo, risk group, risk, registration date) and CodPessoa; the
''' efficacy and requirement flags are 1 yes, 2 no.
''' </summary>
Friend Class o77SauLotCrRsEqpPess
   Implements System.IDisposable

Private Const ctObj As String = "o77SauLotCrRsEqpPess"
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
''' mDataRegistro is an Object so that it can hold either the date read from the column or "", which
''' New and a NULL column give it. MontaSet appends it after @ as it stands.
''' </summary>
Private mDataRegistro As Object
Private mCodPessoa As Integer
Private mCodEquipamento As String
Private mNroCaEpi As String
''' <summary>
''' The equipment description is kept in four separate columns. Callers join the pieces themselves;
''' this class does not concatenate them.
''' </summary>
Private mDescrEquipamento1 As String
Private mDescrEquipamento2 As String
Private mDescrEquipamento3 As String
Private mDescrEquipamento4 As String
''' <summary>
''' The efficacy flag and the six requirement flags hold 1 or 2 as stored. They hold 0 when the
''' column is NULL or before any row has been read, so 0 means not recorded, not no.
''' </summary>
Private mESEficaciaEpiEpc As Short
Private mESReqEPIMedProtecao As Short
Private mESReqEPICodFuncionamento As Short
Private mESReqEPIPrazoValidade As Short
Private mESReqEPIPeriodoTroca As Short
Private mESReqEPIHigienizacao As Short
Private mESReqEPIUsoIninterrupto As Short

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

Public ReadOnly Property CodEquipamento() As String
   Get
      CodEquipamento = mCodEquipamento
   End Get
End Property

Public ReadOnly Property NroCaEpi() As String
   Get
      NroCaEpi = mNroCaEpi
   End Get
End Property

Public ReadOnly Property DescrEquipamento1() As String
   Get
      DescrEquipamento1 = mDescrEquipamento1
   End Get
End Property

Public ReadOnly Property DescrEquipamento2() As String
   Get
      DescrEquipamento2 = mDescrEquipamento2
   End Get
End Property

Public ReadOnly Property DescrEquipamento3() As String
   Get
      DescrEquipamento3 = mDescrEquipamento3
   End Get
End Property

Public ReadOnly Property DescrEquipamento4() As String
   Get
      DescrEquipamento4 = mDescrEquipamento4
   End Get
End Property

Public ReadOnly Property ESEficaciaEpiEpc() As Short
   Get
      ESEficaciaEpiEpc = mESEficaciaEpiEpc
   End Get
End Property

Public ReadOnly Property ESReqEPIMedProtecao() As Short
   Get
      ESReqEPIMedProtecao = mESReqEPIMedProtecao
   End Get
End Property

Public ReadOnly Property ESReqEPICodFuncionamento() As Short
   Get
      ESReqEPICodFuncionamento = mESReqEPICodFuncionamento
   End Get
End Property

Public ReadOnly Property ESReqEPIPrazoValidade() As Short
   Get
      ESReqEPIPrazoValidade = mESReqEPIPrazoValidade
   End Get
End Property

Public ReadOnly Property ESReqEPIPeriodoTroca() As Short
   Get
      ESReqEPIPeriodoTroca = mESReqEPIPeriodoTroca
   End Get
End Property

Public ReadOnly Property ESReqEPIHigienizacao() As Short
   Get
      ESReqEPIHigienizacao = mESReqEPIHigienizacao
   End Get
End Property

Public ReadOnly Property ESReqEPIUsoIninterrupto() As Short
   Get
      ESReqEPIUsoIninterrupto = mESReqEPIUsoIninterrupto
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
''' All eight filter properties must be set before the call, since each one narrows the query and
''' none is optional. Retorno is 0 with the first equipment loaded, 1 when the worker has none for
''' that map row, and 2 on error, after a message has been shown.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   ' Both checks run before the recordset is cleared, so a call that fails here keeps the earlier
   ' set readable through LeProximo.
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

   ' The old recordset is cleared before the query is built. A failed translation then leaves
   ' LeProximo returning 1 rather than continuing an older list.
   mDset = Nothing

   sSQL = "SELECT * FROM SAU_LOT_CARGO_RISCO_EQP_PESS"
   ' Text keys go inside $[...], numbers follow %, and the registration date follows @. CR_Traduz
   ' rewrites these markers into CR_SQLGerado, the statement actually run. The same key must reach
   ' all eight conditions; one wrong value returns no rows, not an error.
   sSQL = sSQL & " WHERE lqpCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND lqpNroFilial = %" & CStr(mNroFilial)
   sSQL = sSQL & " AND lqpCodLotacao =$[" & mCodLotacao & "]"
   sSQL = sSQL & " AND lqpCodCargo =$[" & mCodCargo & "]"
   sSQL = sSQL & " AND lqpCodGrupoRisco = %" & CStr(mCodGrupoRisco)
   sSQL = sSQL & " AND lqpCodRisco = %" & CStr(mCodRisco)
   ' The date is joined in exactly as it is held. For example, a DataRegistro that still holds ""
   ' from New leaves nothing after the @ marker.
   sSQL = sSQL & " AND lqpDataRegistro = @" & mDataRegistro
   sSQL = sSQL & " AND lqpCodPessoa = %" & CStr(mCodPessoa)
   ' Ordering by equipment code makes LeProximo return the equipment in code order, for example
   ' 001 before 010.
   sSQL = sSQL & " ORDER BY lqpCodEquipamento ASC"

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result leaves every output property with the values of the previous read, so check
   ' Retorno before using them.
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
''' LeProximo is only meaningful after a MontaSet that returned 0. It returns 1 past the last
''' equipment, and it returns 1 at once when no recordset exists. Errors from MoveNext are passed
''' over by On Error Resume Next and produce no message.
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
''' NULL text columns become "" and NULL numbers become 0. The key fields are also replaced by the
''' row's values; they equal the filter because the query matched on them.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   ' Fields are copied one by one in this order. If a value does not fit its Short field, for
   ' example 40000 in a flag column, the conversion raises an error and Retorno becomes 2. The
   ' fields after that one then keep the previous row's values.
   If IsDBNull(mDset.Fields("lqpCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("lqpCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("lqpNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("lqpNroFilial").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodLotacao").Value) Then
      mCodLotacao = ""
   Else
      mCodLotacao = mDset.Fields("lqpCodLotacao").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodCargo").Value) Then
      mCodCargo = ""
   Else
      mCodCargo = mDset.Fields("lqpCodCargo").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodGrupoRisco").Value) Then
      mCodGrupoRisco = 0
   Else
      mCodGrupoRisco = mDset.Fields("lqpCodGrupoRisco").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodRisco").Value) Then
      mCodRisco = 0
   Else
      mCodRisco = mDset.Fields("lqpCodRisco").Value
   End If
   If IsDBNull(mDset.Fields("lqpDataRegistro").Value) Then
      mDataRegistro = ""
   Else
      mDataRegistro = mDset.Fields("lqpDataRegistro").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("lqpCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("lqpCodEquipamento").Value) Then
      mCodEquipamento = ""
   Else
      mCodEquipamento = mDset.Fields("lqpCodEquipamento").Value
   End If
   If IsDBNull(mDset.Fields("lqpNroCaEpi").Value) Then
      mNroCaEpi = ""
   Else
      mNroCaEpi = mDset.Fields("lqpNroCaEpi").Value
   End If
   If IsDBNull(mDset.Fields("lqpDescrEquipamento1").Value) Then
      mDescrEquipamento1 = ""
   Else
      mDescrEquipamento1 = mDset.Fields("lqpDescrEquipamento1").Value
   End If
   If IsDBNull(mDset.Fields("lqpDescrEquipamento2").Value) Then
      mDescrEquipamento2 = ""
   Else
      mDescrEquipamento2 = mDset.Fields("lqpDescrEquipamento2").Value
   End If
   If IsDBNull(mDset.Fields("lqpDescrEquipamento3").Value) Then
      mDescrEquipamento3 = ""
   Else
      mDescrEquipamento3 = mDset.Fields("lqpDescrEquipamento3").Value
   End If
   If IsDBNull(mDset.Fields("lqpDescrEquipamento4").Value) Then
      mDescrEquipamento4 = ""
   Else
      mDescrEquipamento4 = mDset.Fields("lqpDescrEquipamento4").Value
   End If
   If IsDBNull(mDset.Fields("lqpESEficaciaEpiEpc").Value) Then
      mESEficaciaEpiEpc = 0
   Else
      mESEficaciaEpiEpc = mDset.Fields("lqpESEficaciaEpiEpc").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPIMedProtecao").Value) Then
      mESReqEPIMedProtecao = 0
   Else
      mESReqEPIMedProtecao = mDset.Fields("lqpESReqEPIMedProtecao").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPICodFuncionamento").Value) Then
      mESReqEPICodFuncionamento = 0
   Else
      mESReqEPICodFuncionamento = mDset.Fields("lqpESReqEPICodFuncionamento").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPIPrazoValidade").Value) Then
      mESReqEPIPrazoValidade = 0
   Else
      mESReqEPIPrazoValidade = mDset.Fields("lqpESReqEPIPrazoValidade").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPIPeriodoTroca").Value) Then
      mESReqEPIPeriodoTroca = 0
   Else
      mESReqEPIPeriodoTroca = mDset.Fields("lqpESReqEPIPeriodoTroca").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPIHigienizacao").Value) Then
      mESReqEPIHigienizacao = 0
   Else
      mESReqEPIHigienizacao = mDset.Fields("lqpESReqEPIHigienizacao").Value
   End If
   If IsDBNull(mDset.Fields("lqpESReqEPIUsoIninterrupto").Value) Then
      mESReqEPIUsoIninterrupto = 0
   Else
      mESReqEPIUsoIninterrupto = mDset.Fields("lqpESReqEPIUsoIninterrupto").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' New leaves the numeric keys and flags at 0 and gives the text and date fields "". It sets
''' mTipoBanco to -1 so that MontaSet refuses to run until BDClasse is assigned.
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
   mCodEquipamento = ""
   mNroCaEpi = ""
   mDescrEquipamento1 = ""
   mDescrEquipamento2 = ""
   mDescrEquipamento3 = ""
   mDescrEquipamento4 = ""

End Sub

''' <summary>
''' Dispose only drops the references to the recordset and connection; it does not close either of
''' them.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
