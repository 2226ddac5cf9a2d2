''' <summary>
''' Protective equipment of the risks of a work environment of the eSocial risk map (table
''' ESO_SAU_LOT_CARGO_RS_EPI, columns ere*), which CR_sGeraMapaRiscos_eSocial_25Detalhado builds from
''' the health register. MontaSet reads the equipment of CodEmpresa, CodAmbiente, CodGrupoRisco and
''' CodRisco; the requirement flags are 1 yes, 2 no.
''' </summary>
Friend Class o77EsoSauLotCrgRsEpi
   Implements System.IDisposable

Private Const ctObj As String = "o77EsoSauLotCrgRsEpi"
''' <summary>
''' Connection supplied by the caller through BDConexao; MontaSet reports an error and returns 2
''' while it is Nothing, and this class never opens or closes it.
''' </summary>
Private mCnx As ADODB.Connection
''' <summary>
''' Recordset of the last MontaSet query, kept open so that LeProximo can walk it row by row. It is
''' Nothing before the first query and after a query that fails to translate.
''' </summary>
Private mDset As ADODB.Recordset
''' <summary>
''' Status of the last call: 0 means a row was loaded into the fields, 1 means no row (empty result
''' or past the end), and 2 means an error was reported through oErr.
''' </summary>
Private mRetorno As Short
Private mTotalSet As Boolean
''' <summary>
''' Starts at -1 in New, and MontaSet refuses to run until BDClasse has replaced it with another
''' value.
''' </summary>
Private mTipoBanco As Short

''' <summary>
''' The four key fields serve twice: the caller's values filter the query, and sMoveDados then
''' overwrites them with each row's values.
''' </summary>
Private mCodEmpresa As String
Private mCodAmbiente As String
Private mCodGrupoRisco As Short
Private mCodRisco As Short
Private mCodEquipamento As String
''' <summary>
''' Short fields read 0 when their column is null, so a requirement flag of 0 means "empty",
''' distinct from the 1 and 2 values of the table.
''' </summary>
Private mEStpEpiEpc As Short
Private mNroCA As String
Private mESdscEpi1 As String
Private mESdscEpi2 As String
Private mESdscEpi3 As String
Private mESdscEpi4 As String
Private mESeficaciaEpi As String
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

Public WriteOnly Property CodAmbiente() As String
   Set(ByVal Value As String)
      mCodAmbiente = Value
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

Public ReadOnly Property CodEquipamento() As String
   Get
      CodEquipamento = mCodEquipamento
   End Get
End Property

Public ReadOnly Property EStpEpiEpc() As Short
   Get
      EStpEpiEpc = mEStpEpiEpc
   End Get
End Property

Public ReadOnly Property NroCA() As String
   Get
      NroCA = mNroCA
   End Get
End Property

Public ReadOnly Property ESdscEpi1() As String
   Get
      ESdscEpi1 = mESdscEpi1
   End Get
End Property

Public ReadOnly Property ESdscEpi2() As String
   Get
      ESdscEpi2 = mESdscEpi2
   End Get
End Property

Public ReadOnly Property ESdscEpi3() As String
   Get
      ESdscEpi3 = mESdscEpi3
   End Get
End Property

Public ReadOnly Property ESdscEpi4() As String
   Get
      ESdscEpi4 = mESdscEpi4
   End Get
End Property

Public ReadOnly Property ESeficaciaEpi() As String
   Get
      ESeficaciaEpi = mESeficaciaEpi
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

''' <summary>
''' Must be set before MontaSet. The object is only referenced here, not copied.
''' </summary>
Public Property BDConexao() As ADODB.Connection
   Get
      BDConexao = mCnx
   End Get
   Set(ByVal Value As ADODB.Connection)
      mCnx = Value
   End Set
End Property

''' <summary>
''' Any value other than -1 lets MontaSet pass its second precondition check.
''' </summary>
Public WriteOnly Property BDClasse() As Short
   Set(ByVal Value As Short)
      mTipoBanco = Value
   End Set
End Property

''' <summary>
''' Callers test this after MontaSet and after each LeProximo, and read the equipment properties
''' only when it is 0.
''' </summary>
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
''' Checks both preconditions, builds the query from the four key fields, translates it through oSQL
''' and loads the first row. For example, company "01", environment "A1", group 3 and risk 12 give
''' "... ereCodEmpresa =$[01] AND ereCodAmbiente =$[A1] AND ereCodGrupoRisco = %3 AND ereCodRisco =
''' %12 ...", and CR_Traduz rewrites these markers into CR_SQLGerado.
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

   ' The old recordset is dropped first, so a later translation failure leaves Nothing and
   ' LeProximo then returns 1 instead of continuing through stale rows.
   mDset = Nothing

   sSQL = "SELECT * FROM ESO_SAU_LOT_CARGO_RS_EPI"
   sSQL = sSQL & " WHERE ereCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND ereCodAmbiente =$[" & mCodAmbiente & "]"
   sSQL = sSQL & " AND ereCodGrupoRisco = %" & CStr(mCodGrupoRisco)
   sSQL = sSQL & " AND ereCodRisco = %" & CStr(mCodRisco)
   ' The ascending order on equipment code fixes the order in which LeProximo returns the rows.
   sSQL = sSQL & " ORDER BY ereCodEquipamento ASC"

   With oSQL
      ' On a translation failure, the message shows both the translator's error and the generated
      ' SQL text.
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' The first row is copied at once, so Retorno 0 here already means the properties hold data.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

' Any runtime error, including a failing Execute, ends here with Retorno 2.
Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Advances the cursor and copies the next row. Callers loop while Retorno is 0. It returns 1 when
''' MontaSet has not produced a recordset or the last row has already been read.
''' </summary>
Public Sub LeProximo()
   ' Errors here are not reported through oErr, unlike in MontaSet and sMoveDados.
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
''' Copies every column of the current row into the fields, turning nulls into "" or 0, so the
''' getters never return DBNull.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   ' The key fields are overwritten here, so after reading they hold the current row's keys rather
   ' than the caller's input.
   If IsDBNull(mDset.Fields("ereCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("ereCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("ereCodAmbiente").Value) Then
      mCodAmbiente = ""
   Else
      mCodAmbiente = mDset.Fields("ereCodAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("ereCodGrupoRisco").Value) Then
      mCodGrupoRisco = 0
   Else
      mCodGrupoRisco = mDset.Fields("ereCodGrupoRisco").Value
   End If
   If IsDBNull(mDset.Fields("ereCodRisco").Value) Then
      mCodRisco = 0
   Else
      mCodRisco = mDset.Fields("ereCodRisco").Value
   End If
   If IsDBNull(mDset.Fields("ereCodEquipamento").Value) Then
      mCodEquipamento = ""
   Else
      mCodEquipamento = mDset.Fields("ereCodEquipamento").Value
   End If
   If IsDBNull(mDset.Fields("ereESTpEpiEpc").Value) Then
      mEStpEpiEpc = 0
   Else
      mEStpEpiEpc = mDset.Fields("ereESTpEpiEpc").Value
   End If
   If IsDBNull(mDset.Fields("ereNroCA").Value) Then
      mNroCA = ""
   Else
      mNroCA = mDset.Fields("ereNroCA").Value
   End If
   If IsDBNull(mDset.Fields("ereESDscEpi1").Value) Then
      mESdscEpi1 = ""
   Else
      mESdscEpi1 = mDset.Fields("ereESDscEpi1").Value
   End If
   If IsDBNull(mDset.Fields("ereESDscEpi2").Value) Then
      mESdscEpi2 = ""
   Else
      mESdscEpi2 = mDset.Fields("ereESDscEpi2").Value
   End If
   If IsDBNull(mDset.Fields("ereESDscEpi3").Value) Then
      mESdscEpi3 = ""
   Else
      mESdscEpi3 = mDset.Fields("ereESDscEpi3").Value
   End If
   If IsDBNull(mDset.Fields("ereESDscEpi4").Value) Then
      mESdscEpi4 = ""
   Else
      mESdscEpi4 = mDset.Fields("ereESDscEpi4").Value
   End If
   If IsDBNull(mDset.Fields("ereESEficaciaEpi").Value) Then
      mESeficaciaEpi = ""
   Else
      mESeficaciaEpi = mDset.Fields("ereESEficaciaEpi").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPIMedProtecao").Value) Then
      mESReqEPIMedProtecao = 0
   Else
      mESReqEPIMedProtecao = mDset.Fields("ereESReqEPIMedProtecao").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPICodFuncionamento").Value) Then
      mESReqEPICodFuncionamento = 0
   Else
      mESReqEPICodFuncionamento = mDset.Fields("ereESReqEPICodFuncionamento").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPIPrazoValidade").Value) Then
      mESReqEPIPrazoValidade = 0
   Else
      mESReqEPIPrazoValidade = mDset.Fields("ereESReqEPIPrazoValidade").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPIPeriodoTroca").Value) Then
      mESReqEPIPeriodoTroca = 0
   Else
      mESReqEPIPeriodoTroca = mDset.Fields("ereESReqEPIPeriodoTroca").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPIHigienizacao").Value) Then
      mESReqEPIHigienizacao = 0
   Else
      mESReqEPIHigienizacao = mDset.Fields("ereESReqEPIHigienizacao").Value
   End If
   If IsDBNull(mDset.Fields("ereESReqEPIUsoIninterrupto").Value) Then
      mESReqEPIUsoIninterrupto = 0
   Else
      mESReqEPIUsoIninterrupto = mDset.Fields("ereESReqEPIUsoIninterrupto").Value
   End If

   ' Retorno becomes 0 only after every column has been copied. If a conversion raises an error,
   ' the handler sets 2, and the fields assigned before the failing column hold the new row's
   ' values while the later ones keep the previous row's.
   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' The string fields start as "" so that their getters return text even before any row is read. The
''' Short fields start at 0 by default.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   ' The -1 here forces callers to set BDClasse before MontaSet can run.
   mTipoBanco = -1
   mCodEmpresa = ""
   mCodAmbiente = ""
   mCodEquipamento = ""
   mNroCA = ""
   mESdscEpi1 = ""
   mESdscEpi2 = ""
   mESdscEpi3 = ""
   mESdscEpi4 = ""
   mESeficaciaEpi = ""

End Sub

''' <summary>
''' Only clears both references, without calling Close on the recordset or the connection, so
''' closing the connection stays with the caller.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
