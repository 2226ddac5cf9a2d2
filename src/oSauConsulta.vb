''' <summary>
''' Medical consultations of the occupational-health register (table SAU_CONSULTA, columns sac*).
''' MontaSetAfastamento reads the consultation that gave a person's leave (DataAfastamento and
''' TipoAfastamento), the latest first: attending doctor, lesion, diagnosis and days off, which the
''' S-2210 and S-2230 generation copies.
''' </summary>
Friend Class oSauConsulta
   Implements System.IDisposable

Private Const ctObj As String = "oSauConsulta"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

''' <summary>
''' CodPessoa, DataAfastamento and TipoAfastamento form the filter of MontaSetAfastamento and are
''' then overwritten with each row's own values.
''' </summary>
Private mCodPessoa As Integer
''' <summary>
''' Object because it holds the date as read from the column, or an empty string when that column is
''' null or nothing was set.
''' </summary>
Private mDataAfastamento As Object
Private mTipoAfastamento As String
Private mDataConsulta As Object
Private mHoraConsulta As String
Private mCodMedico As Integer
Private mMotivo As String
''' <summary>
''' Short: a day count beyond Short's range raises an error in sMoveDados, which ends with Retorno
''' 2.
''' </summary>
Private mNroDiasAfastamento As Short
Private mInternação As Short
Private mAfastamento As Short
Private mDescComplLesao As String
Private mDiagnostico As String
Private mObservacao As String
Private mESCodCNES As String

Public WriteOnly Property CodPessoa() As Integer
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

Public WriteOnly Property DataAfastamento() As Object
   Set(ByVal Value As Object)
      mDataAfastamento = Value
   End Set
End Property

Public WriteOnly Property TipoAfastamento() As String
   Set(ByVal Value As String)
      mTipoAfastamento = Value
   End Set
End Property

Public ReadOnly Property DataConsulta() As Object
   Get
      DataConsulta = mDataConsulta
   End Get
End Property

Public ReadOnly Property HoraConsulta() As String
   Get
      HoraConsulta = mHoraConsulta
   End Get
End Property

Public ReadOnly Property CodMedico() As Integer
   Get
      CodMedico = mCodMedico
   End Get
End Property

Public ReadOnly Property Motivo() As String
   Get
      Motivo = mMotivo
   End Get
End Property

Public ReadOnly Property NroDiasAfastamento() As Short
   Get
      NroDiasAfastamento = mNroDiasAfastamento
   End Get
End Property

Public ReadOnly Property Internação() As Short
   Get
      Internação = mInternação
   End Get
End Property

Public ReadOnly Property Afastamento() As Short
   Get
      Afastamento = mAfastamento
   End Get
End Property

Public ReadOnly Property DescComplLesao() As String
   Get
      DescComplLesao = mDescComplLesao
   End Get
End Property

Public ReadOnly Property Diagnostico() As String
   Get
      Diagnostico = mDiagnostico
   End Get
End Property

Public ReadOnly Property Observacao() As String
   Get
      Observacao = mObservacao
   End Get
End Property

Public ReadOnly Property ESCodCNES() As String
   Get
      ESCodCNES = mESCodCNES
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

Public Sub MontaSetAfastamento()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   If mCnx Is Nothing Then
      Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAfastamento", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' TipoBanco must be set before this call; New leaves it at -1, which stops the call here with
   ' Retorno 2 and no query.
   If mTipoBanco = -1 Then
      Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAfastamento", ATENCAO)
      mRetorno = 2
      Exit Sub
   End If

   ' Cleared before the query so that a failed translation or execution leaves no set, and
   ' LeProximo then returns 1 instead of going on through an earlier set.
   mDset = Nothing

   sSQL = "SELECT * FROM SAU_CONSULTA"
   sSQL = sSQL & " WHERE sacCodPessoa = %" & CStr(mCodPessoa)
   ' The leave date is concatenated as it stands; after a row whose date was null it holds an
   ' empty string, so it has to be set again before the next call.
   sSQL = sSQL & " AND sacDataAfastamento = @" & mDataAfastamento
   sSQL = sSQL & " AND sacTipoAfastamento =$[" & mTipoAfastamento & "]"
   ' Latest first: two consultations of the same day at 09:00 and 14:00 come back with the 14:00
   ' one first, which MontaSetAfastamento loads; LeProximo then steps to older ones.
   sSQL = sSQL & " ORDER BY sacDataConsulta DESC, sacHoraConsulta DESC"

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetAfastamento", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' Retorno 1 when no consultation is recorded for that person, leave date and leave type.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAfastamento", 0)
   mRetorno = 2

End Sub

Public Sub LeProximo()
   ' Errors pass silently; Retorno is 1 without a set or past the oldest consultation, otherwise
   ' whatever sMoveDados sets.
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

   ' Every column is read by name from SELECT *; if one is missing, the fields read before it hold
   ' the new row, the later ones keep the previous row's values, and Retorno is 2.
   If IsDBNull(mDset.Fields("sacCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("sacCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("sacDataAfastamento").Value) Then
      mDataAfastamento = ""
   Else
      mDataAfastamento = mDset.Fields("sacDataAfastamento").Value
   End If
   If IsDBNull(mDset.Fields("sacTipoAfastamento").Value) Then
      mTipoAfastamento = ""
   Else
      mTipoAfastamento = mDset.Fields("sacTipoAfastamento").Value
   End If
   If IsDBNull(mDset.Fields("sacDataConsulta").Value) Then
      mDataConsulta = ""
   Else
      mDataConsulta = mDset.Fields("sacDataConsulta").Value
   End If
   If IsDBNull(mDset.Fields("sacHoraConsulta").Value) Then
      mHoraConsulta = ""
   Else
      mHoraConsulta = mDset.Fields("sacHoraConsulta").Value
   End If
   If IsDBNull(mDset.Fields("sacCodMedico").Value) Then
      mCodMedico = 0
   Else
      mCodMedico = mDset.Fields("sacCodMedico").Value
   End If
   If IsDBNull(mDset.Fields("sacMotivo").Value) Then
      mMotivo = ""
   Else
      mMotivo = mDset.Fields("sacMotivo").Value
   End If
   If IsDBNull(mDset.Fields("sacNroDiasAfastamento").Value) Then
      mNroDiasAfastamento = 0
   Else
      mNroDiasAfastamento = mDset.Fields("sacNroDiasAfastamento").Value
   End If
   ' The column name has no cedilla, unlike the field and the property it fills.
   If IsDBNull(mDset.Fields("sacInternacao").Value) Then
      mInternação = 0
   Else
      mInternação = mDset.Fields("sacInternacao").Value
   End If
   If IsDBNull(mDset.Fields("sacAfastamento").Value) Then
      mAfastamento = 0
   Else
      mAfastamento = mDset.Fields("sacAfastamento").Value
   End If
   If IsDBNull(mDset.Fields("sacDescComplLesao").Value) Then
      mDescComplLesao = ""
   Else
      mDescComplLesao = mDset.Fields("sacDescComplLesao").Value
   End If
   If IsDBNull(mDset.Fields("sacDiagnostico").Value) Then
      mDiagnostico = ""
   Else
      mDiagnostico = mDset.Fields("sacDiagnostico").Value
   End If
   If IsDBNull(mDset.Fields("sacObservacao").Value) Then
      mObservacao = ""
   Else
      mObservacao = mDset.Fields("sacObservacao").Value
   End If
   If IsDBNull(mDset.Fields("sacESCodCNES").Value) Then
      mESCodCNES = ""
   Else
      mESCodCNES = mDset.Fields("sacESCodCNES").Value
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
   ' Text and date fields start as empty strings so their properties return that before any row is
   ' read; the numeric ones start at 0.
   mDataAfastamento = ""
   mTipoAfastamento = ""
   mDataConsulta = ""
   mHoraConsulta = ""
   mMotivo = ""
   mDescComplLesao = ""
   mDiagnostico = ""
   mObservacao = ""
   mESCodCNES = ""

End Sub

''' <summary>
''' Drops the references only; neither the recordset nor the caller's connection is closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
