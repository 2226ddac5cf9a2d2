''' <summary>
''' Instructors of the training register (table TRN_INSTRUTOR, columns ins*): an internal one
''' (Origem 0) is a person of the personnel register, an external one is kept with its own data
''' (oDadoInstrutor). MontaSet reads the instructor of CodEmpresa and CodInstrutor.
''' </summary>
Friend Class oInstrutor
   Implements System.IDisposable

Private Const ctObj As String = "oInstrutor"
''' <summary>
''' Set by the caller through BD. MontaSet stops with error 1002 and Retorno 2 while it is Nothing;
''' no database type is checked in this class.
''' </summary>
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean

''' <summary>
''' Input of the read, together with mCodInstrutor. sMoveDados overwrites both with the row's
''' values, so after a read they hold what the table stored.
''' </summary>
Private mCodEmpresa As String
Private mCodInstrutor As String
Private mCodPessoa As Integer
Private mOrigem As Short
Private mNome As String
Private mformProf As String
Private mNacProf As Short

Public WriteOnly Property CodEmpresa() As String
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public Property CodInstrutor() As String
   Get
      CodInstrutor = mCodInstrutor
   End Get
   Set(ByVal Value As String)
      mCodInstrutor = Value
   End Set
End Property

Public ReadOnly Property CodPessoa() As Integer
   Get
      CodPessoa = mCodPessoa
   End Get
End Property

Public ReadOnly Property Origem() As Short
   Get
      Origem = mOrigem
   End Get
End Property

Public ReadOnly Property Nome() As String
   Get
      Nome = mNome
   End Get
End Property

Public ReadOnly Property formProf() As String
   Get
      formProf = mformProf
   End Get
End Property

Public ReadOnly Property NacProf() As Short
   Get
      NacProf = mNacProf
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
''' Drops the previous set and queries TRN_INSTRUTOR by company and instructor code, both placed
''' between $[ and ]. It copies the first matching row, or sets Retorno 1 when none matches, leaving
''' the fields from any earlier read.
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

   mDset = Nothing

   sSQL = "SELECT * FROM TRN_INSTRUTOR"
   sSQL = sSQL & " WHERE insCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND insCodInstrutor =$[" & mCodInstrutor & "]"

   With oSQL
      ' The SQL actually run is CR_SQLGerado. A failed translation is shown under error 1019 with
      ' that text, and the query is skipped.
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
''' Moves to the next row with the same company and instructor code and copies it. Retorno is 1 at
''' the end of the set, or when MontaSet has not produced one.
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
''' NULL text columns become the empty string and NULL numbers become 0, so CodPessoa 0 and NacProf
''' 0 also stand for no value. A failed conversion stops the copy part way and sets Retorno 2.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("insCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("insCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("insCodInstrutor").Value) Then
      mCodInstrutor = ""
   Else
      mCodInstrutor = mDset.Fields("insCodInstrutor").Value
   End If
   If IsDBNull(mDset.Fields("insCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("insCodPessoa").Value
   End If
   If IsDBNull(mDset.Fields("insOrigem").Value) Then
      mOrigem = 0
   Else
      mOrigem = mDset.Fields("insOrigem").Value
   End If
   If IsDBNull(mDset.Fields("insNome").Value) Then
      mNome = ""
   Else
      mNome = mDset.Fields("insNome").Value
   End If
   If IsDBNull(mDset.Fields("insFormProf").Value) Then
      mformProf = ""
   Else
      mformProf = mDset.Fields("insFormProf").Value
   End If
   If IsDBNull(mDset.Fields("insNacProf").Value) Then
      mNacProf = 0
   Else
      mNacProf = mDset.Fields("insNacProf").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Text fields start empty so the properties return an empty string before any read; the numeric
''' fields start at 0.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mCodEmpresa = ""
   mCodInstrutor = ""
   mNome = ""
   mformProf = ""

End Sub

''' <summary>
''' Releases the recordset and connection references without closing either.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
