''' <summary>
''' People responsible for the environmental records of the health register (table
''' SAU_PPP_CAD_RESP, columns prc*), by branch and start date. MontaSet reads the responsibles of
''' CodEmpresa of one TipoResponsavel, by branch and start date; LeProximo the next.
''' </summary>
Friend Class oSauPPPCadResp
   Implements System.IDisposable

Private Const ctObj As String = "oSauPPPCadResp"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
''' <summary>
''' 0 after a row is loaded, 1 when the set is empty or LeProximo passed its end, 2 after an error
''' shown through oErr.
''' </summary>
Private mRetorno As Short
Private mTotalSet As Boolean
''' <summary>
''' Starts at -1 in New, and MontaSet returns 2 without querying until a caller sets another value.
''' </summary>
Private mTipoBanco As Short

''' <summary>
''' CodEmpresa and TipoResponsavel are the filter of MontaSet and are then overwritten from each
''' row; a null column would leave "" or 0 there for the next MontaSet.
''' </summary>
Private mCodEmpresa As String
Private mTipoResponsavel As Short
Private mNroFilial As Short
''' <summary>
''' Object, so it holds the column's value as read, or "" when prcDataInicio is null.
''' </summary>
Private mDataInicio As Object
Private mCPF As String
Private mNIT As String
Private mNomeResponsavel As String
Private mTpProfis As Short
Private mdscOC As String
Private mCRMCREA As String
Private mUfOC As String
Private mHabilitado As Short

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public WriteOnly Property TipoResponsavel() As Short
   Set(ByVal Value As Short)
      mTipoResponsavel = Value
   End Set
End Property

Public ReadOnly Property NroFilial() As Short
   Get
      NroFilial = mNroFilial
   End Get
End Property

Public ReadOnly Property DataInicio() As Object
   Get
      DataInicio = mDataInicio
   End Get
End Property

Public ReadOnly Property CPF() As String
   Get
      CPF = mCPF
   End Get
End Property

Public ReadOnly Property NIT() As String
   Get
      NIT = mNIT
   End Get
End Property

Public ReadOnly Property NomeResponsavel() As String
   Get
      NomeResponsavel = mNomeResponsavel
   End Get
End Property

Public ReadOnly Property TpProfis() As Short
   Get
      TpProfis = mTpProfis
   End Get
End Property

Public ReadOnly Property dscOC() As String
   Get
      dscOC = mdscOC
   End Get
End Property

Public ReadOnly Property CRMCREA() As String
   Get
      CRMCREA = mCRMCREA
   End Get
End Property

Public ReadOnly Property UfOC() As String
   Get
      UfOC = mUfOC
   End Get
End Property

Public ReadOnly Property Habilitado() As Short
   Get
      Habilitado = mHabilitado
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

   ' Both checks run before mDset is cleared, so a failed check leaves the earlier set in place
   ' for LeProximo.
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

   ' Cleared before the query, so a failed translation or execution leaves no set and LeProximo
   ' answers 1.
   mDset = Nothing

   ' The $[...] and % markers are left to oSQL.CR_Traduz, and only the CR_SQLGerado it returns is
   ' executed; on a False return its message and generated text are shown and Retorno is 2.
   sSQL = "SELECT * FROM SAU_PPP_CAD_RESP"
   sSQL = sSQL & " WHERE prcCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND prcTipoResponsavel = %" & CStr(mTipoResponsavel)
   ' Rows come grouped by branch, and within each branch by start date ascending: all of branch 1
   ' before any of branch 2, and the earliest start first. ASC applies to prcDataInicio only;
   ' branch order is the default ascending.
   sSQL = sSQL & " ORDER BY prcNroFilial, prcDataInicio ASC"

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' With no row, Retorno is 1 and the properties keep what the previous call loaded.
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

   ' Needs a MontaSet first; with no set, Retorno is 1 and nothing is read.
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

   ' Columns are copied one by one; a null text becomes "" and a null number 0. A failure on any
   ' column stops the copy midway, leaving the earlier columns from the new row and the later ones
   ' from the old row, with Retorno 2.
   If IsDBNull(mDset.Fields("prcCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("prcCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("prcTipoResponsavel").Value) Then
      mTipoResponsavel = 0
   Else
      mTipoResponsavel = mDset.Fields("prcTipoResponsavel").Value
   End If
   If IsDBNull(mDset.Fields("prcNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("prcNroFilial").Value
   End If
   If IsDBNull(mDset.Fields("prcDataInicio").Value) Then
      mDataInicio = ""
   Else
      mDataInicio = mDset.Fields("prcDataInicio").Value
   End If
   If IsDBNull(mDset.Fields("prcCPF").Value) Then
      mCPF = ""
   Else
      mCPF = mDset.Fields("prcCPF").Value
   End If
   If IsDBNull(mDset.Fields("prcNIT").Value) Then
      mNIT = ""
   Else
      mNIT = mDset.Fields("prcNIT").Value
   End If
   If IsDBNull(mDset.Fields("prcNomeResponsavel").Value) Then
      mNomeResponsavel = ""
   Else
      mNomeResponsavel = mDset.Fields("prcNomeResponsavel").Value
   End If
   If IsDBNull(mDset.Fields("prcTpProfis").Value) Then
      mTpProfis = 0
   Else
      mTpProfis = mDset.Fields("prcTpProfis").Value
   End If
   If IsDBNull(mDset.Fields("prcDscOC").Value) Then
      mdscOC = ""
   Else
      mdscOC = mDset.Fields("prcDscOC").Value
   End If
   If IsDBNull(mDset.Fields("prcCRMCREA").Value) Then
      mCRMCREA = ""
   Else
      mCRMCREA = mDset.Fields("prcCRMCREA").Value
   End If
   If IsDBNull(mDset.Fields("prcUfOC").Value) Then
      mUfOC = ""
   Else
      mUfOC = mDset.Fields("prcUfOC").Value
   End If
   If IsDBNull(mDset.Fields("prcHabilitado").Value) Then
      mHabilitado = 0
   Else
      mHabilitado = mDset.Fields("prcHabilitado").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Text fields start as "" so the getters return no Nothing before a row is read; numbers start at
''' 0.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mCodEmpresa = ""
   mDataInicio = ""
   mCPF = ""
   mNIT = ""
   mNomeResponsavel = ""
   mdscOC = ""
   mCRMCREA = ""
   mUfOC = ""

End Sub

Public Sub Dispose() Implements System.IDisposable.Dispose
   ' Only releases the references; the connection given through BD is not closed here.
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
