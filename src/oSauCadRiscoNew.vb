''' <summary>
''' The risks of the health register (table SAU_CAD_RISCO, columns rsc*), by risk group and code.
''' MontaSet reads the risk of CodEmpresa, CodGrupoRisco and CodRisco, or with TotalSet every risk of
''' the group.
''' </summary>
Friend Class oSauCadRiscoNew
   Implements System.IDisposable

Private Const ctObj As String = "oSauCadRiscoNew"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
''' <summary>
''' False by default, which makes MontaSet look up one risk; True reads every risk of the group.
''' </summary>
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mCodGrupoRisco As Short
Private mCodRisco As Short
Private mDenominacao As String

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property CodGrupoRisco() As Short
   Set(ByVal Value As Short)
      mCodGrupoRisco = Value
   End Set
End Property

''' <summary>
''' Overwritten by each row read, so after walking a whole group it holds the last risk's code and
''' must be set again before a single lookup.
''' </summary>
Public WriteOnly Property CodRisco() As Short
   Set(ByVal Value As Short)
      mCodRisco = Value
   End Set
End Property

Public ReadOnly Property Denominacao() As String
   Get
      Denominacao = mDenominacao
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

Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' TipoBanco must be set before MontaSet; New leaves it at -1, which stops the call here with
   ' Retorno 2.
   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' Cleared first so a failed query leaves no set, and LeProximo then returns 1 rather than
   ' reading an earlier set.
   mDset = Nothing

   sSQL = "SELECT * FROM SAU_CAD_RISCO"
   sSQL = sSQL & " WHERE rscCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND rscCodGrupoRisco = %" & CStr(mCodGrupoRisco)
   ' The code filter and the ordering exclude each other: one row needs no order, while a group is
   ' read by code, so risks 3, 1 and 7 come back as 1, 3, 7.
   If Not mTotalSet Then
      sSQL = sSQL & " AND rscCodRisco = %" & CStr(mCodRisco)
   Else
      sSQL = sSQL & " ORDER BY rscCodRisco ASC"
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' Retorno 1 when no risk matches; otherwise the first row is already loaded into Denominacao.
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
   ' Errors pass silently; Retorno is 1 without a set or past the last risk.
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

   ' Reads by name from SELECT *, so each of these columns must exist in SAU_CAD_RISCO; a null
   ' code becomes 0 and a null name an empty string.
   If IsDBNull(mDset.Fields("rscCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("rscCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("rscCodGrupoRisco").Value) Then
      mCodGrupoRisco = 0
   Else
      mCodGrupoRisco = mDset.Fields("rscCodGrupoRisco").Value
   End If
   If IsDBNull(mDset.Fields("rscCodRisco").Value) Then
      mCodRisco = 0
   Else
      mCodRisco = mDset.Fields("rscCodRisco").Value
   End If
   If IsDBNull(mDset.Fields("rscDenominacao").Value) Then
      mDenominacao = ""
   Else
      mDenominacao = mDset.Fields("rscDenominacao").Value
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
   mDenominacao = ""

End Sub

''' <summary>
''' Drops the references only; the recordset and the caller's connection are not closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
