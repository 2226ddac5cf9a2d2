''' <summary>
''' Notes of a branch's environmental records in the health register (table SAU_REG_AMB_OBS, columns
''' rao*): the ergonomic assessment method and the observations, each in four pieces of 250.
''' MontaSet reads the notes of CodEmpresa, NroFilial and NroSeql.
''' </summary>
Friend Class o77SauRegAmbObs
   Implements System.IDisposable

Private Const ctObj As String = "o77SauRegAmbObs"
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mRetorno As Short
Private mTotalSet As Boolean
Private mTipoBanco As Short

Private mCodEmpresa As String
Private mNroFilial As Short
''' <summary>
''' mNroSeql is the filter of a single-record read. sMoveDados also overwrites it with the sequence
''' of each row it reads.
''' </summary>
Private mNroSeql As Short
''' <summary>
''' The ergonomic method and the observation are each split across four columns. Callers read the
''' four pieces and join them as they need.
''' </summary>
Private mmetErg1 As String
Private mmetErg2 As String
Private mmetErg3 As String
Private mmetErg4 As String
Private mObs1 As String
Private mObs2 As String
Private mObs3 As String
Private mObs4 As String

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

Public WriteOnly Property NroSeql() As Short
   Set(ByVal Value As Short)
      mNroSeql = Value
   End Set
End Property

Public ReadOnly Property metErg1() As String
   Get
      metErg1 = mmetErg1
   End Get
End Property

Public ReadOnly Property metErg2() As String
   Get
      metErg2 = mmetErg2
   End Get
End Property

Public ReadOnly Property metErg3() As String
   Get
      metErg3 = mmetErg3
   End Get
End Property

Public ReadOnly Property metErg4() As String
   Get
      metErg4 = mmetErg4
   End Get
End Property

Public ReadOnly Property Obs1() As String
   Get
      Obs1 = mObs1
   End Get
End Property

Public ReadOnly Property Obs2() As String
   Get
      Obs2 = mObs2
   End Get
End Property

Public ReadOnly Property Obs3() As String
   Get
      Obs3 = mObs3
   End Get
End Property

Public ReadOnly Property Obs4() As String
   Get
      Obs4 = mObs4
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

''' <summary>
''' TotalSet decides whether MontaSet reads the single record NroSeql or every record of the branch.
''' </summary>
Public WriteOnly Property TotalSet() As Boolean
   Set(ByVal Value As Boolean)
      mTotalSet = Value
   End Set
End Property

''' <summary>
''' Set CodEmpresa and NroFilial before calling, and also NroSeql unless TotalSet is True. Retorno
''' is 0 with the first record loaded, 1 when nothing matches, and 2 on error, after a message has
''' been shown.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   Const ATENCAO = 1

   ' The connection and BDClasse are checked before the old recordset is cleared, so a refused
   ' call leaves the previous set readable.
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

   ' The recordset is cleared before building the query, so a failed translation leaves LeProximo
   ' returning 1.
   mDset = Nothing

   sSQL = "SELECT * FROM SAU_REG_AMB_OBS"
   ' Text goes inside $[...] and numbers follow %. oSQL.CR_Traduz turns this into CR_SQLGerado,
   ' which is the statement executed.
   sSQL = sSQL & " WHERE raoCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND raoNroFilial = %" & CStr(mNroFilial)
   ' With TotalSet False, only record NroSeql is read. With TotalSet True, the sequence filter is
   ' dropped and the branch's records come in ascending sequence, for example 1, 2, 5. NroSeql is
   ' then ignored.
   If Not mTotalSet Then
      sSQL = sSQL & " AND raoNroSeql = %" & CStr(mNroSeql)
   Else
      sSQL = sSQL & " ORDER BY raoNroSeql ASC"
   End If

   With oSQL
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result leaves the text properties holding the previous read's values.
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
''' LeProximo continues the set from MontaSet and returns 1 after the last record or when no set
''' exists. On Error Resume Next hides any MoveNext error.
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
''' NULL columns become "" or 0. mNroSeql takes each row's sequence, so after reading the whole
''' branch it holds the last one. For example, after records 1, 2 and 5 it holds 5, and a later
''' single read without resetting NroSeql fetches record 5.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("raoCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      mCodEmpresa = mDset.Fields("raoCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("raoNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("raoNroFilial").Value
   End If
   ' A sequence that does not fit a Short raises an error, Retorno becomes 2, and the note fields
   ' keep the previous record's text.
   If IsDBNull(mDset.Fields("raoNroSeql").Value) Then
      mNroSeql = 0
   Else
      mNroSeql = mDset.Fields("raoNroSeql").Value
   End If
   If IsDBNull(mDset.Fields("raoMetErg1").Value) Then
      mmetErg1 = ""
   Else
      mmetErg1 = mDset.Fields("raoMetErg1").Value
   End If
   If IsDBNull(mDset.Fields("raoMetErg2").Value) Then
      mmetErg2 = ""
   Else
      mmetErg2 = mDset.Fields("raoMetErg2").Value
   End If
   If IsDBNull(mDset.Fields("raoMetErg3").Value) Then
      mmetErg3 = ""
   Else
      mmetErg3 = mDset.Fields("raoMetErg3").Value
   End If
   If IsDBNull(mDset.Fields("raoMetErg4").Value) Then
      mmetErg4 = ""
   Else
      mmetErg4 = mDset.Fields("raoMetErg4").Value
   End If
   If IsDBNull(mDset.Fields("raoObs1").Value) Then
      mObs1 = ""
   Else
      mObs1 = mDset.Fields("raoObs1").Value
   End If
   If IsDBNull(mDset.Fields("raoObs2").Value) Then
      mObs2 = ""
   Else
      mObs2 = mDset.Fields("raoObs2").Value
   End If
   If IsDBNull(mDset.Fields("raoObs3").Value) Then
      mObs3 = ""
   Else
      mObs3 = mDset.Fields("raoObs3").Value
   End If
   If IsDBNull(mDset.Fields("raoObs4").Value) Then
      mObs4 = ""
   Else
      mObs4 = mDset.Fields("raoObs4").Value
   End If

   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' mTipoBanco starts at -1 so that MontaSet waits for BDClasse. mNroSeql starts at 0 and mTotalSet
''' starts as False.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mCodEmpresa = ""
   mmetErg1 = ""
   mmetErg2 = ""
   mmetErg3 = ""
   mmetErg4 = ""
   mObs1 = ""
   mObs2 = ""
   mObs3 = ""
   mObs4 = ""

End Sub

''' <summary>
''' The recordset and connection references are released here without being closed.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
