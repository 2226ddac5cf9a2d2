''' <summary>
''' History of work accidents and occupational diseases of the occupational-health register (table
''' HIST_ACIDTRAB_DOENCA_OCUP, columns hac*): the CAT data of a person's leave, read by the S-2210
''' generation. MontaSet reads the record of CodPessoa, DataInicioAfast and TipoAfastamento. The
''' body parts and causing agents are lists of "code(.....side)-text&" and "code-text&" items.
''' </summary>
Friend Class oHistAcDoeOc
   Implements System.IDisposable

Private Const ctObj As String = "oHistAcDoeOc"
''' <summary>
''' Supplied by the caller through BD. MontaSet refuses to run while it is Nothing, and Dispose
''' drops the reference without closing it.
''' </summary>
Private mCnx As ADODB.Connection
''' <summary>
''' Result of the last MontaSet, kept between calls so LeProximo can advance through it. sMoveDados
''' reads the row it currently points at.
''' </summary>
Private mDset As ADODB.Recordset
''' <summary>
''' 0 after a row was copied; 1 when the query found nothing or LeProximo passed the last row; 2
''' after an error already shown through oErr.CR_ExibeErros.
''' </summary>
Private mRetorno As Short
''' <summary>
''' False, the default, narrows the query to one leave by start date and leave type. True reads
''' every leave of the person, oldest first, for walking with LeProximo.
''' </summary>
Private mTotalSet As Boolean
''' <summary>
''' Holds -1 from the constructor until TipoBanco is set, and MontaSet stops with error 1020 while
''' it is still -1.
''' </summary>
Private mTipoBanco As Short

''' <summary>
''' Key of the read, together with mDataInicioAfast and mTipoAfastamento. sMoveDados overwrites all
''' three with the copied row's values, so in TotalSet mode they change on every LeProximo, and a
''' later MontaSet uses the last row's key unless they are set again.
''' </summary>
Private mCodPessoa As Integer
''' <summary>
''' Object so it can hold either a date from the database or the empty string that the constructor
''' and sMoveDados use when there is no date. mDtObito follows the same rule.
''' </summary>
Private mDataInicioAfast As Object
Private mTipoAfastamento As String
Private mHoraAcidente As String
Private mNroHorasTrab As String
Private mEspecifTipoAcidente As String
''' <summary>
''' This code and mRegPolicial, mESIniciativaCAT, mTpESInscLocal and mAcidDoenca become 0 when the
''' column is NULL, so 0 also stands for no value.
''' </summary>
Private mTipoCAT As Short
Private mDtObito As Object
Private mRegPolicial As Short
Private mESCodSitGeradora As String
Private mESIniciativaCAT As Short
Private mESObservacao1 As String
Private mESObservacao2 As String
Private mESObservacao3 As String
Private mESObservacao4 As String
Private mCodLocalAcid As String
Private mEspLocAcid As String
Private mCodEspLocAcid As String
Private mCodESAmbLocal As String
Private mESTpLogradouro As String
Private mESDescLogradouro As String
Private mESNrLogradouro As String
Private mESComplemento As String
Private mESBairro As String
Private mESCEP As String
Private mCodMunicipio As String
Private mEstadoAcid As String
Private mCodPaisAcidente As String
Private mCodPostalAcidente As String
Private mTpESInscLocal As Short
Private mNrESInscLocal As String
Private mESNrCatOrigem As String
''' <summary>
''' The four LocalAtingido columns and the four columns of each agent list, for accidents and for
''' diseases, are copied one for one; nothing in the class joins or splits their items.
''' </summary>
Private mLocalAtingido As String
Private mLocalAtingido1 As String
Private mLocalAtingido2 As String
Private mLocalAtingido3 As String
Private mAcidDoenca As Short
Private mAgCauAcid As String
Private mAgCauAcid1 As String
Private mAgCauAcid2 As String
Private mAgCauAcid3 As String
Private mAgCauDoe As String
Private mAgCauDoe1 As String
Private mAgCauDoe2 As String
Private mAgCauDoe3 As String

Public Property CodPessoa() As Integer
   Get
      CodPessoa = mCodPessoa
   End Get
   Set(ByVal Value As Integer)
      mCodPessoa = Value
   End Set
End Property

Public Property DataInicioAfast() As Object
   Get
      DataInicioAfast = mDataInicioAfast
   End Get
   Set(ByVal Value As Object)
      mDataInicioAfast = Value
   End Set
End Property

Public Property TipoAfastamento() As String
   Get
      TipoAfastamento = mTipoAfastamento
   End Get
   Set(ByVal Value As String)
      mTipoAfastamento = Value
   End Set
End Property

Public ReadOnly Property HoraAcidente() As String
   Get
      HoraAcidente = mHoraAcidente
   End Get
End Property

Public ReadOnly Property NroHorasTrab() As String
   Get
      NroHorasTrab = mNroHorasTrab
   End Get
End Property

Public ReadOnly Property EspecifTipoAcidente() As String
   Get
      EspecifTipoAcidente = mEspecifTipoAcidente
   End Get
End Property

Public ReadOnly Property TipoCAT() As Short
   Get
      TipoCAT = mTipoCAT
   End Get
End Property

Public ReadOnly Property DtObito() As Object
   Get
      DtObito = mDtObito
   End Get
End Property

Public ReadOnly Property RegPolicial() As Short
   Get
      RegPolicial = mRegPolicial
   End Get
End Property

Public ReadOnly Property ESCodSitGeradora() As String
   Get
      ESCodSitGeradora = mESCodSitGeradora
   End Get
End Property

Public ReadOnly Property ESIniciativaCAT() As Short
   Get
      ESIniciativaCAT = mESIniciativaCAT
   End Get
End Property

Public ReadOnly Property ESObservacao1() As String
   Get
      ESObservacao1 = mESObservacao1
   End Get
End Property

Public ReadOnly Property ESObservacao2() As String
   Get
      ESObservacao2 = mESObservacao2
   End Get
End Property

Public ReadOnly Property ESObservacao3() As String
   Get
      ESObservacao3 = mESObservacao3
   End Get
End Property

Public ReadOnly Property ESObservacao4() As String
   Get
      ESObservacao4 = mESObservacao4
   End Get
End Property

Public ReadOnly Property CodLocalAcid() As String
   Get
      CodLocalAcid = mCodLocalAcid
   End Get
End Property

Public ReadOnly Property EspLocAcid() As String
   Get
      EspLocAcid = mEspLocAcid
   End Get
End Property

Public ReadOnly Property CodEspLocAcid() As String
   Get
      CodEspLocAcid = mCodEspLocAcid
   End Get
End Property

Public ReadOnly Property CodESAmbLocal() As String
   Get
      CodESAmbLocal = mCodESAmbLocal
   End Get
End Property

Public ReadOnly Property ESTpLogradouro() As String
   Get
      ESTpLogradouro = mESTpLogradouro
   End Get
End Property

Public ReadOnly Property ESDescLogradouro() As String
   Get
      ESDescLogradouro = mESDescLogradouro
   End Get
End Property

Public ReadOnly Property ESNrLogradouro() As String
   Get
      ESNrLogradouro = mESNrLogradouro
   End Get
End Property

Public ReadOnly Property ESComplemento() As String
   Get
      ESComplemento = mESComplemento
   End Get
End Property

Public ReadOnly Property ESBairro() As String
   Get
      ESBairro = mESBairro
   End Get
End Property

Public ReadOnly Property ESCEP() As String
   Get
      ESCEP = mESCEP
   End Get
End Property

Public ReadOnly Property CodMunicipio() As String
   Get
      CodMunicipio = mCodMunicipio
   End Get
End Property

Public ReadOnly Property EstadoAcid() As String
   Get
      EstadoAcid = mEstadoAcid
   End Get
End Property

Public ReadOnly Property CodPaisAcidente() As String
   Get
      CodPaisAcidente = mCodPaisAcidente
   End Get
End Property

Public ReadOnly Property CodPostalAcidente() As String
   Get
      CodPostalAcidente = mCodPostalAcidente
   End Get
End Property

Public ReadOnly Property TpESInscLocal() As Short
   Get
      TpESInscLocal = mTpESInscLocal
   End Get
End Property

Public ReadOnly Property NrESInscLocal() As String
   Get
      NrESInscLocal = mNrESInscLocal
   End Get
End Property

Public ReadOnly Property ESNrCatOrigem() As String
   Get
      ESNrCatOrigem = mESNrCatOrigem
   End Get
End Property

Public ReadOnly Property LocalAtingido() As String
   Get
      LocalAtingido = mLocalAtingido
   End Get
End Property

Public ReadOnly Property LocalAtingido1() As String
   Get
      LocalAtingido1 = mLocalAtingido1
   End Get
End Property

Public ReadOnly Property LocalAtingido2() As String
   Get
      LocalAtingido2 = mLocalAtingido2
   End Get
End Property

Public ReadOnly Property LocalAtingido3() As String
   Get
      LocalAtingido3 = mLocalAtingido3
   End Get
End Property

Public ReadOnly Property AcidDoenca() As Short
   Get
      AcidDoenca = mAcidDoenca
   End Get
End Property

Public ReadOnly Property AgCauAcid() As String
   Get
      AgCauAcid = mAgCauAcid
   End Get
End Property

Public ReadOnly Property AgCauAcid1() As String
   Get
      AgCauAcid1 = mAgCauAcid1
   End Get
End Property

Public ReadOnly Property AgCauAcid2() As String
   Get
      AgCauAcid2 = mAgCauAcid2
   End Get
End Property

Public ReadOnly Property AgCauAcid3() As String
   Get
      AgCauAcid3 = mAgCauAcid3
   End Get
End Property

Public ReadOnly Property AgCauDoe() As String
   Get
      AgCauDoe = mAgCauDoe
   End Get
End Property

Public ReadOnly Property AgCauDoe1() As String
   Get
      AgCauDoe1 = mAgCauDoe1
   End Get
End Property

Public ReadOnly Property AgCauDoe2() As String
   Get
      AgCauDoe2 = mAgCauDoe2
   End Get
End Property

Public ReadOnly Property AgCauDoe3() As String
   Get
      AgCauDoe3 = mAgCauDoe3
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

''' <summary>
''' Checks the connection and database type, drops the previous result, and builds the query on
''' HIST_ACIDTRAB_DOENCA_OCUP. oSQL.CR_Traduz produces the SQL that is actually executed, and the
''' first row is then copied through sMoveDados.
''' </summary>
Public Sub MontaSet()
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   ' Passed as the last argument of CR_ExibeErros for the two setup errors, while translation and
   ' runtime errors pass 0. The 16 used here is the same value as vbCritical.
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

   ' Released before anything can fail, so after a failed translation or query LeProximo finds no
   ' set and gives Retorno 1 instead of moving through the previous result.
   mDset = Nothing

   sSQL = "SELECT * FROM HIST_ACIDTRAB_DOENCA_OCUP"
   ' The person code follows %, the start date follows @, and the leave type sits between $[ and
   ' ]. All three are taken as they stand in the properties, so DataInicioAfast must hold the
   ' start date of the wanted leave.
   sSQL = sSQL & " WHERE hacCodPessoa = %" & CStr(mCodPessoa)
   If Not mTotalSet Then
      sSQL = sSQL & " AND hacDataInicioAfast = @" & mDataInicioAfast
      sSQL = sSQL & " AND hacTipoAfastamento =$[" & mTipoAfastamento & "]"
   Else
      ' Without the date and type filters, the ORDER BY returns the earliest leave first. For a
      ' person with two leaves, MontaSet copies the earlier one, LeProximo the later one, and the
      ' next LeProximo sets Retorno 1.
      sSQL = sSQL & " ORDER BY hacDataInicioAfast ASC"
   End If

   With oSQL
      ' On a failed translation the message and the generated text are shown together under error
      ' 1019, and the query is not run.
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' Retorno 1 here leaves every field as the previous read left it. When there is a row,
   ' sMoveDados sets Retorno itself, to 0 or 2.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

' Errors from Execute or the EOF test land here. Errors inside sMoveDados are handled by its own
' label and reported as MoveDados.
Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Advances to the next row of the set left by MontaSet and copies it, for use in TotalSet mode,
''' where a caller loops while Retorno is 0. When there is no set it only sets Retorno 1.
''' </summary>
Public Sub LeProximo()
   On Error Resume Next

   If mDset Is Nothing Then
      mRetorno = 1
   Else
      Call mDset.MoveNext()
      ' EOF after MoveNext means the previous row was the last one, and the fields keep that row's
      ' values.
      If mDset.EOF = True Then
         mRetorno = 1
      Else
         Call sMoveDados()
      End If
   End If

End Sub

''' <summary>
''' Copies each column of the current row into its field. A NULL becomes an empty string for text
''' and dates or 0 for numbers, and Retorno is set to 0 at the end.
''' </summary>
Private Sub sMoveDados()
   On Error GoTo Err_MoveDados

   If IsDBNull(mDset.Fields("hacCodPessoa").Value) Then
      mCodPessoa = 0
   Else
      mCodPessoa = mDset.Fields("hacCodPessoa").Value
   End If
   ' A missing start date becomes the empty string rather than a date, so a caller has to test for
   ' it before treating DataInicioAfast as a date.
   If IsDBNull(mDset.Fields("hacDataInicioAfast").Value) Then
      mDataInicioAfast = ""
   Else
      mDataInicioAfast = mDset.Fields("hacDataInicioAfast").Value
   End If
   If IsDBNull(mDset.Fields("hacTipoAfastamento").Value) Then
      mTipoAfastamento = ""
   Else
      mTipoAfastamento = mDset.Fields("hacTipoAfastamento").Value
   End If
   If IsDBNull(mDset.Fields("hacHoraAcidente").Value) Then
      mHoraAcidente = ""
   Else
      mHoraAcidente = mDset.Fields("hacHoraAcidente").Value
   End If
   If IsDBNull(mDset.Fields("hacNroHorasTrab").Value) Then
      mNroHorasTrab = ""
   Else
      mNroHorasTrab = mDset.Fields("hacNroHorasTrab").Value
   End If
   If IsDBNull(mDset.Fields("hacEspecifTipoAcidente").Value) Then
      mEspecifTipoAcidente = ""
   Else
      mEspecifTipoAcidente = mDset.Fields("hacEspecifTipoAcidente").Value
   End If
   If IsDBNull(mDset.Fields("hacTipoCAT").Value) Then
      mTipoCAT = 0
   Else
      mTipoCAT = mDset.Fields("hacTipoCAT").Value
   End If
   ' The death date follows the same rule and is the empty string when none is on record.
   If IsDBNull(mDset.Fields("hacDtObito").Value) Then
      mDtObito = ""
   Else
      mDtObito = mDset.Fields("hacDtObito").Value
   End If
   If IsDBNull(mDset.Fields("hacRegPolicial").Value) Then
      mRegPolicial = 0
   Else
      mRegPolicial = mDset.Fields("hacRegPolicial").Value
   End If
   If IsDBNull(mDset.Fields("hacESCodSitGeradora").Value) Then
      mESCodSitGeradora = ""
   Else
      mESCodSitGeradora = mDset.Fields("hacESCodSitGeradora").Value
   End If
   If IsDBNull(mDset.Fields("hacESIniciativaCAT").Value) Then
      mESIniciativaCAT = 0
   Else
      mESIniciativaCAT = mDset.Fields("hacESIniciativaCAT").Value
   End If
   If IsDBNull(mDset.Fields("hacESObservacao1").Value) Then
      mESObservacao1 = ""
   Else
      mESObservacao1 = mDset.Fields("hacESObservacao1").Value
   End If
   If IsDBNull(mDset.Fields("hacESObservacao2").Value) Then
      mESObservacao2 = ""
   Else
      mESObservacao2 = mDset.Fields("hacESObservacao2").Value
   End If
   If IsDBNull(mDset.Fields("hacESObservacao3").Value) Then
      mESObservacao3 = ""
   Else
      mESObservacao3 = mDset.Fields("hacESObservacao3").Value
   End If
   If IsDBNull(mDset.Fields("hacESObservacao4").Value) Then
      mESObservacao4 = ""
   Else
      mESObservacao4 = mDset.Fields("hacESObservacao4").Value
   End If
   If IsDBNull(mDset.Fields("hacCodLocalAcid").Value) Then
      mCodLocalAcid = ""
   Else
      mCodLocalAcid = mDset.Fields("hacCodLocalAcid").Value
   End If
   If IsDBNull(mDset.Fields("hacEspLocAcid").Value) Then
      mEspLocAcid = ""
   Else
      mEspLocAcid = mDset.Fields("hacEspLocAcid").Value
   End If
   If IsDBNull(mDset.Fields("hacCodEspLocAcid").Value) Then
      mCodEspLocAcid = ""
   Else
      mCodEspLocAcid = mDset.Fields("hacCodEspLocAcid").Value
   End If
   If IsDBNull(mDset.Fields("hacCodESAmbLocal").Value) Then
      mCodESAmbLocal = ""
   Else
      mCodESAmbLocal = mDset.Fields("hacCodESAmbLocal").Value
   End If
   If IsDBNull(mDset.Fields("hacESTpLogradouro").Value) Then
      mESTpLogradouro = ""
   Else
      mESTpLogradouro = mDset.Fields("hacESTpLogradouro").Value
   End If
   If IsDBNull(mDset.Fields("hacESDescLogradouro").Value) Then
      mESDescLogradouro = ""
   Else
      mESDescLogradouro = mDset.Fields("hacESDescLogradouro").Value
   End If
   If IsDBNull(mDset.Fields("hacESNrLogradouro").Value) Then
      mESNrLogradouro = ""
   Else
      mESNrLogradouro = mDset.Fields("hacESNrLogradouro").Value
   End If
   If IsDBNull(mDset.Fields("hacESComplemento").Value) Then
      mESComplemento = ""
   Else
      mESComplemento = mDset.Fields("hacESComplemento").Value
   End If
   If IsDBNull(mDset.Fields("hacESBairro").Value) Then
      mESBairro = ""
   Else
      mESBairro = mDset.Fields("hacESBairro").Value
   End If
   If IsDBNull(mDset.Fields("hacESCEP").Value) Then
      mESCEP = ""
   Else
      mESCEP = mDset.Fields("hacESCEP").Value
   End If
   If IsDBNull(mDset.Fields("hacCodMunicipio").Value) Then
      mCodMunicipio = ""
   Else
      mCodMunicipio = mDset.Fields("hacCodMunicipio").Value
   End If
   If IsDBNull(mDset.Fields("hacEstadoAcid").Value) Then
      mEstadoAcid = ""
   Else
      mEstadoAcid = mDset.Fields("hacEstadoAcid").Value
   End If
   If IsDBNull(mDset.Fields("hacCodPaisAcidente").Value) Then
      mCodPaisAcidente = ""
   Else
      mCodPaisAcidente = mDset.Fields("hacCodPaisAcidente").Value
   End If
   If IsDBNull(mDset.Fields("hacCodPostalAcidente").Value) Then
      mCodPostalAcidente = ""
   Else
      mCodPostalAcidente = mDset.Fields("hacCodPostalAcidente").Value
   End If
   If IsDBNull(mDset.Fields("hacTpESInscLocal").Value) Then
      mTpESInscLocal = 0
   Else
      mTpESInscLocal = mDset.Fields("hacTpESInscLocal").Value
   End If
   If IsDBNull(mDset.Fields("hacNrESInscLocal").Value) Then
      mNrESInscLocal = ""
   Else
      mNrESInscLocal = mDset.Fields("hacNrESInscLocal").Value
   End If
   If IsDBNull(mDset.Fields("hacESNrCatOrigem").Value) Then
      mESNrCatOrigem = ""
   Else
      mESNrCatOrigem = mDset.Fields("hacESNrCatOrigem").Value
   End If
   If IsDBNull(mDset.Fields("hacLocalAtingido").Value) Then
      mLocalAtingido = ""
   Else
      mLocalAtingido = mDset.Fields("hacLocalAtingido").Value
   End If
   If IsDBNull(mDset.Fields("hacLocalAtingido1").Value) Then
      mLocalAtingido1 = ""
   Else
      mLocalAtingido1 = mDset.Fields("hacLocalAtingido1").Value
   End If
   If IsDBNull(mDset.Fields("hacLocalAtingido2").Value) Then
      mLocalAtingido2 = ""
   Else
      mLocalAtingido2 = mDset.Fields("hacLocalAtingido2").Value
   End If
   If IsDBNull(mDset.Fields("hacLocalAtingido3").Value) Then
      mLocalAtingido3 = ""
   Else
      mLocalAtingido3 = mDset.Fields("hacLocalAtingido3").Value
   End If
   If IsDBNull(mDset.Fields("hacAcidDoenca").Value) Then
      mAcidDoenca = 0
   Else
      mAcidDoenca = mDset.Fields("hacAcidDoenca").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauAcid").Value) Then
      mAgCauAcid = ""
   Else
      mAgCauAcid = mDset.Fields("hacAgCauAcid").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauAcid1").Value) Then
      mAgCauAcid1 = ""
   Else
      mAgCauAcid1 = mDset.Fields("hacAgCauAcid1").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauAcid2").Value) Then
      mAgCauAcid2 = ""
   Else
      mAgCauAcid2 = mDset.Fields("hacAgCauAcid2").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauAcid3").Value) Then
      mAgCauAcid3 = ""
   Else
      mAgCauAcid3 = mDset.Fields("hacAgCauAcid3").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauDoe").Value) Then
      mAgCauDoe = ""
   Else
      mAgCauDoe = mDset.Fields("hacAgCauDoe").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauDoe1").Value) Then
      mAgCauDoe1 = ""
   Else
      mAgCauDoe1 = mDset.Fields("hacAgCauDoe1").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauDoe2").Value) Then
      mAgCauDoe2 = ""
   Else
      mAgCauDoe2 = mDset.Fields("hacAgCauDoe2").Value
   End If
   If IsDBNull(mDset.Fields("hacAgCauDoe3").Value) Then
      mAgCauDoe3 = ""
   Else
      mAgCauDoe3 = mDset.Fields("hacAgCauDoe3").Value
   End If

   ' Reached only after every column has been copied without error.
   mRetorno = 0
   Exit Sub

' A failed conversion, such as a value too large for a Short field or a column the table lacks,
' stops the copy here. Fields above the failing column hold the new row, those below still hold
' the previous one, and Retorno is 2.
Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Gives every text and date field the empty string, so the properties return "" rather than
''' Nothing before a read. Numeric fields keep 0, TotalSet stays False, and mTipoBanco starts at -1
''' to mark it as not set.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mDataInicioAfast = ""
   mTipoAfastamento = ""
   mHoraAcidente = ""
   mNroHorasTrab = ""
   mEspecifTipoAcidente = ""
   mDtObito = ""
   mESCodSitGeradora = ""
   mESObservacao1 = ""
   mESObservacao2 = ""
   mESObservacao3 = ""
   mESObservacao4 = ""
   mCodLocalAcid = ""
   mEspLocAcid = ""
   mCodEspLocAcid = ""
   mCodESAmbLocal = ""
   mESTpLogradouro = ""
   mESDescLogradouro = ""
   mESNrLogradouro = ""
   mESComplemento = ""
   mESBairro = ""
   mESCEP = ""
   mCodMunicipio = ""
   mEstadoAcid = ""
   mCodPaisAcidente = ""
   mCodPostalAcidente = ""
   mNrESInscLocal = ""
   mESNrCatOrigem = ""
   mLocalAtingido = ""
   mLocalAtingido1 = ""
   mLocalAtingido2 = ""
   mLocalAtingido3 = ""
   mAgCauAcid = ""
   mAgCauAcid1 = ""
   mAgCauAcid2 = ""
   mAgCauAcid3 = ""
   mAgCauDoe = ""
   mAgCauDoe1 = ""
   mAgCauDoe2 = ""
   mAgCauDoe3 = ""

End Sub

''' <summary>
''' Releases the recordset and connection references only; neither is closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
