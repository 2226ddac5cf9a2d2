''' <summary>
''' The eSocial risk map (table ESO_SAU_LOT_CARGO_RISCO, columns emr*): the work environments of a
''' company, each a branch and lotação (and cargo), with one row per risk factor taken from the risk
''' map of the health register, which CR_sGeraMapaRiscos_eSocial_25Detalhado copies for a period. The
''' ...Orig members give the health-register row it came from. MontaSet(pCodEmpresaRisco) reads the
''' risks of CodEmpresa and CodAmbiente with the risk names of company pCodEmpresaRisco; LeProximo
''' the next. S-1060 builds the environments from it, S-2240 the workers' exposure.
''' </summary>
Friend Class o77EsoSauLotCrgRisco
   Implements System.IDisposable

Private Const ctObj As String = "o77EsoSauLotCrgRisco"
''' <summary>
''' Connection supplied by the caller through BDConexao. MontaSet refuses to run while it is
''' Nothing, reporting error 1002 and setting Retorno to 2.
''' </summary>
Private mCnx As ADODB.Connection
''' <summary>
''' Forward cursor over the current result, replaced by MontaSet and walked by LeProximo. It is
''' Nothing before the first MontaSet and after a MontaSet that failed before or during Execute;
''' LeProximo reads Nothing as end of data.
''' </summary>
Private mDset As ADODB.Recordset
''' <summary>
''' Status of the last MontaSet, LeProximo or row load. It is 0 when a row has been copied into the
''' fields, 1 when there is no row (empty result or past the last row), and 2 on an error that has
''' already been shown through oErr.CR_ExibeErros.
''' </summary>
Private mRetorno As Short
Private mTotalSet As Boolean
''' <summary>
''' Database kind set through BDClasse. New sets it to -1, and MontaSet treats -1 as not configured
''' and stops with error 1020, so BDClasse must be set before the first MontaSet.
''' </summary>
Private mTipoBanco As Short

''' <summary>
''' CodEmpresa and CodAmbiente are the two inputs of MontaSet's filter. sMoveDados then overwrites
''' them with the values stored in each row it reads.
''' </summary>
Private mCodEmpresa As String
Private mCodAmbiente As String
Private mNroFilial As Short
Private mCodLotacao As String
Private mcodLotacaoAmbiente As String
Private mNomeAmbiente As String
Private mLocalAmbiente As Short
Private mTpInscr As Short
Private mNrInscr As String
''' <summary>
''' DescrAmbiente0 to DescrAmbiente23 map one to one onto the columns emrDescrAmbiente0 to
''' emrDescrAmbiente23 as separate fields, so a new column needs its field, its property, its load
''' step in sMoveDados and its initializer in New.
''' </summary>
Private mDescrAmbiente0 As String
Private mDescrAmbiente1 As String
Private mDescrAmbiente2 As String
Private mDescrAmbiente3 As String
Private mDescrAmbiente4 As String
Private mDescrAmbiente5 As String
Private mDescrAmbiente6 As String
Private mDescrAmbiente7 As String
Private mDescrAmbiente8 As String
Private mDescrAmbiente9 As String
Private mDescrAmbiente10 As String
Private mDescrAmbiente11 As String
Private mDescrAmbiente12 As String
Private mDescrAmbiente13 As String
Private mDescrAmbiente14 As String
Private mDescrAmbiente15 As String
Private mDescrAmbiente16 As String
Private mDescrAmbiente17 As String
Private mDescrAmbiente18 As String
Private mDescrAmbiente19 As String
Private mDescrAmbiente20 As String
Private mDescrAmbiente21 As String
Private mDescrAmbiente22 As String
Private mDescrAmbiente23 As String
''' <summary>
''' DataRegistro, DataEliminacaoRisco and DataRegistroOrig are Objects that hold either the database
''' date or an empty string when the column is null, so callers must check that the value is a date
''' before treating it as one.
''' </summary>
Private mDataRegistro As Object
Private mCodFtRiscoAmb As String
Private mTpAval As Short
Private mIntConcVlrDbl As Double
Private mGerLimiteTolerancia As Double
Private mUnMed As Short
Private mtecMedicao As String
Private mInsalubridade As Short
Private mPericulosidade As Short
Private mAposentEsp As Short
Private mUtilizaEPC As Short
Private meficaciaEpc As String
Private mUtilizaEPI As Short
Private mCodGrupoRisco As Short
Private mCodRisco As Short
''' <summary>
''' Loaded from rscDenominacao of the joined risk register, not from ESO_SAU_LOT_CARGO_RISCO. It is
''' empty when no register row of the chosen company matches the group and risk codes.
''' </summary>
Private mDenominacaoRisco As String
Private mDataEliminacaoRisco As Object
Private mdscFatRisc1 As String
Private mdscFatRisc2 As String
Private mdscFatRisc3 As String
Private mdscFatRisc4 As String
Private mCodEmpresaOrig As String
Private mNroFilialOrig As Short
Private mcodLotacaoOrig As String
Private mCodCargoOrig As String
Private mCodGrupoRiscoOrig As Short
Private mCodRiscoOrig As Short
Private mDataRegistroOrig As Object

''' <summary>
''' Writable, like CodAmbiente, because both feed MontaSet's WHERE clause. Every other value except
''' eficaciaEpc comes only from the database, hence read-only.
''' </summary>
Public Property CodEmpresa() As String
   Get
      CodEmpresa = mCodEmpresa
   End Get
   Set(ByVal Value As String)
      mCodEmpresa = Value
   End Set
End Property

Public Property CodAmbiente() As String
   Get
      CodAmbiente = mCodAmbiente
   End Get
   Set(ByVal Value As String)
      mCodAmbiente = Value
   End Set
End Property

''' <summary>
''' Filled only by sMoveDados from emrNroFilial; before the first successful load it holds the
''' language default 0.
''' </summary>
Public ReadOnly Property NroFilial() As Short
   Get
      NroFilial = mNroFilial
   End Get
End Property

Public ReadOnly Property CodLotacao() As String
   Get
      CodLotacao = mCodLotacao
   End Get
End Property

Public ReadOnly Property codLotacaoAmbiente() As String
   Get
      codLotacaoAmbiente = mcodLotacaoAmbiente
   End Get
End Property

Public ReadOnly Property NomeAmbiente() As String
   Get
      NomeAmbiente = mNomeAmbiente
   End Get
End Property

Public ReadOnly Property LocalAmbiente() As Short
   Get
      LocalAmbiente = mLocalAmbiente
   End Get
End Property

Public ReadOnly Property TpInscr() As Short
   Get
      TpInscr = mTpInscr
   End Get
End Property

Public ReadOnly Property NrInscr() As String
   Get
      NrInscr = mNrInscr
   End Get
End Property

Public ReadOnly Property DescrAmbiente0() As String
   Get
      DescrAmbiente0 = mDescrAmbiente0
   End Get
End Property

Public ReadOnly Property DescrAmbiente1() As String
   Get
      DescrAmbiente1 = mDescrAmbiente1
   End Get
End Property

Public ReadOnly Property DescrAmbiente2() As String
   Get
      DescrAmbiente2 = mDescrAmbiente2
   End Get
End Property

Public ReadOnly Property DescrAmbiente3() As String
   Get
      DescrAmbiente3 = mDescrAmbiente3
   End Get
End Property

Public ReadOnly Property DescrAmbiente4() As String
   Get
      DescrAmbiente4 = mDescrAmbiente4
   End Get
End Property

Public ReadOnly Property DescrAmbiente5() As String
   Get
      DescrAmbiente5 = mDescrAmbiente5
   End Get
End Property

Public ReadOnly Property DescrAmbiente6() As String
   Get
      DescrAmbiente6 = mDescrAmbiente6
   End Get
End Property

Public ReadOnly Property DescrAmbiente7() As String
   Get
      DescrAmbiente7 = mDescrAmbiente7
   End Get
End Property

Public ReadOnly Property DescrAmbiente8() As String
   Get
      DescrAmbiente8 = mDescrAmbiente8
   End Get
End Property

Public ReadOnly Property DescrAmbiente9() As String
   Get
      DescrAmbiente9 = mDescrAmbiente9
   End Get
End Property

Public ReadOnly Property DescrAmbiente10() As String
   Get
      DescrAmbiente10 = mDescrAmbiente10
   End Get
End Property

Public ReadOnly Property DescrAmbiente11() As String
   Get
      DescrAmbiente11 = mDescrAmbiente11
   End Get
End Property

Public ReadOnly Property DescrAmbiente12() As String
   Get
      DescrAmbiente12 = mDescrAmbiente12
   End Get
End Property

Public ReadOnly Property DescrAmbiente13() As String
   Get
      DescrAmbiente13 = mDescrAmbiente13
   End Get
End Property

Public ReadOnly Property DescrAmbiente14() As String
   Get
      DescrAmbiente14 = mDescrAmbiente14
   End Get
End Property

Public ReadOnly Property DescrAmbiente15() As String
   Get
      DescrAmbiente15 = mDescrAmbiente15
   End Get
End Property

Public ReadOnly Property DescrAmbiente16() As String
   Get
      DescrAmbiente16 = mDescrAmbiente16
   End Get
End Property

Public ReadOnly Property DescrAmbiente17() As String
   Get
      DescrAmbiente17 = mDescrAmbiente17
   End Get
End Property

Public ReadOnly Property DescrAmbiente18() As String
   Get
      DescrAmbiente18 = mDescrAmbiente18
   End Get
End Property

Public ReadOnly Property DescrAmbiente19() As String
   Get
      DescrAmbiente19 = mDescrAmbiente19
   End Get
End Property

Public ReadOnly Property DescrAmbiente20() As String
   Get
      DescrAmbiente20 = mDescrAmbiente20
   End Get
End Property

Public ReadOnly Property DescrAmbiente21() As String
   Get
      DescrAmbiente21 = mDescrAmbiente21
   End Get
End Property

Public ReadOnly Property DescrAmbiente22() As String
   Get
      DescrAmbiente22 = mDescrAmbiente22
   End Get
End Property

Public ReadOnly Property DescrAmbiente23() As String
   Get
      DescrAmbiente23 = mDescrAmbiente23
   End Get
End Property

Public ReadOnly Property DataRegistro() As Object
   Get
      DataRegistro = mDataRegistro
   End Get
End Property

Public ReadOnly Property CodFtRiscoAmb() As String
   Get
      CodFtRiscoAmb = mCodFtRiscoAmb
   End Get
End Property

Public ReadOnly Property TpAval() As Short
   Get
      TpAval = mTpAval
   End Get
End Property

Public ReadOnly Property IntConcVlrDbl() As Double
   Get
      IntConcVlrDbl = mIntConcVlrDbl
   End Get
End Property

Public ReadOnly Property GerLimiteTolerancia() As Double
   Get
      GerLimiteTolerancia = mGerLimiteTolerancia
   End Get
End Property

Public ReadOnly Property UnMed() As Short
   Get
      UnMed = mUnMed
   End Get
End Property

Public ReadOnly Property tecMedicao() As String
   Get
      tecMedicao = mtecMedicao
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

Public ReadOnly Property AposentEsp() As Short
   Get
      AposentEsp = mAposentEsp
   End Get
End Property

Public ReadOnly Property UtilizaEPC() As Short
   Get
      UtilizaEPC = mUtilizaEPC
   End Get
End Property

''' <summary>
''' The only data property besides CodEmpresa and CodAmbiente with a setter, so a caller can replace
''' the loaded value. The next sMoveDados overwrites anything set here, and nothing in this class
''' writes it to the database.
''' </summary>
Public Property eficaciaEpc() As String
   Get
      eficaciaEpc = meficaciaEpc
   End Get
   Set(ByVal Value As String)
      meficaciaEpc = Value
   End Set
End Property

Public ReadOnly Property UtilizaEPI() As Short
   Get
      UtilizaEPI = mUtilizaEPI
   End Get
End Property

Public ReadOnly Property CodGrupoRisco() As Short
   Get
      CodGrupoRisco = mCodGrupoRisco
   End Get
End Property

Public ReadOnly Property CodRisco() As Short
   Get
      CodRisco = mCodRisco
   End Get
End Property

Public ReadOnly Property DenominacaoRisco() As String
   Get
      DenominacaoRisco = mDenominacaoRisco
   End Get
End Property

Public ReadOnly Property DataEliminacaoRisco() As Object
   Get
      DataEliminacaoRisco = mDataEliminacaoRisco
   End Get
End Property

Public ReadOnly Property dscFatRisc1() As String
   Get
      dscFatRisc1 = mdscFatRisc1
   End Get
End Property

Public ReadOnly Property dscFatRisc2() As String
   Get
      dscFatRisc2 = mdscFatRisc2
   End Get
End Property

Public ReadOnly Property dscFatRisc3() As String
   Get
      dscFatRisc3 = mdscFatRisc3
   End Get
End Property

Public ReadOnly Property dscFatRisc4() As String
   Get
      dscFatRisc4 = mdscFatRisc4
   End Get
End Property

Public ReadOnly Property CodEmpresaOrig() As String
   Get
      CodEmpresaOrig = mCodEmpresaOrig
   End Get
End Property

Public ReadOnly Property NroFilialOrig() As Short
   Get
      NroFilialOrig = mNroFilialOrig
   End Get
End Property

Public ReadOnly Property codLotacaoOrig() As String
   Get
      codLotacaoOrig = mcodLotacaoOrig
   End Get
End Property

Public ReadOnly Property CodCargoOrig() As String
   Get
      CodCargoOrig = mCodCargoOrig
   End Get
End Property

Public ReadOnly Property CodGrupoRiscoOrig() As Short
   Get
      CodGrupoRiscoOrig = mCodGrupoRiscoOrig
   End Get
End Property

Public ReadOnly Property CodRiscoOrig() As Short
   Get
      CodRiscoOrig = mCodRiscoOrig
   End Get
End Property

Public ReadOnly Property DataRegistroOrig() As Object
   Get
      DataRegistroOrig = mDataRegistroOrig
   End Get
End Property

''' <summary>
''' The connection is only borrowed: Dispose drops the reference without closing it.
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
''' Any value other than -1 lets MontaSet proceed; this class only compares it with -1.
''' </summary>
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
''' Loads the first risk row of environment CodAmbiente of company CodEmpresa, naming the risks from
''' the register of company pCodEmpresaRisco, which may differ from CodEmpresa. Check Retorno
''' afterwards: 0 means the fields hold the first row, 1 that there were no rows, 2 an error.
''' </summary>
Public Sub MontaSet(ByVal pCodEmpresaRisco As String)
   On Error GoTo Err_MontaSet

   Dim sSQL As String

   ' Passed as the last argument of CR_ExibeErros for the two precondition failures; the
   ' translation and runtime failures below pass 0 instead.
   Const ATENCAO = 1

   ' Neither check uses the result of CR_ExibeErros; the method just returns with Retorno 2 and
   ' leaves mDset as it was.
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

   ' Drops the previous result first, so if translation or execution below fails, a later
   ' LeProximo finds Nothing and reports 1 instead of continuing an old result.
   mDset = Nothing

   ' Only rscDenominacao is taken from the register; every other value comes from the emr columns
   ' of ESO_SAU_LOT_CARGO_RISCO.
   sSQL = "SELECT ESO_SAU_LOT_CARGO_RISCO.*, rscDenominacao FROM ESO_SAU_LOT_CARGO_RISCO"
   ' A LEFT JOIN keeps risk rows that have no register entry, and for them rscDenominacao is null.
   ' The register company is the parameter, not emrCodEmpresa, so one company's register can name
   ' the risks in another company's map.
   sSQL = sSQL & " LEFT JOIN SAU_CAD_RISCO ON rscCodEmpresa =$[" & pCodEmpresaRisco & "] AND rscCodGrupoRisco = emrCodGrupoRisco AND rscCodRisco = emrCodRisco"
   ' Both filter values are written into the text exactly as they stand in the fields, so they
   ' must be set before the call.
   sSQL = sSQL & " WHERE emrCodEmpresa =$[" & mCodEmpresa & "]"
   sSQL = sSQL & " AND emrCodAmbiente =$[" & mCodAmbiente & "]"
   ' Sorting by branch, then risk group, risk and risk factor code lets a caller walking with
   ' LeProximo detect a change of branch or risk by comparing each row with the previous one. For
   ' example, rows with branch/group/risk 1/2/5, 1/2/7 and 2/1/1 arrive in that order, giving two
   ' risks of branch 1 before branch 2 starts.
   sSQL = sSQL & " ORDER BY emrNroFilial, emrCodGrupoRisco, emrCodRisco, emrCodFtRiscoAmb ASC"

   With oSQL
      ' If oSQL cannot translate the command, its message and generated SQL are shown together,
      ' nothing is executed, and mDset stays Nothing.
      If .CR_Traduz(sSQL, False) = False Then
         Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
         mRetorno = 2
         Exit Sub
      End If
      ' Executes the translated text from CR_SQLGerado, not sSQL itself.
      mDset = mCnx.Execute(.CR_SQLGerado, , 0)
   End With

   ' An empty result leaves every field as it was, from New or from an earlier row; only Retorno 1
   ' tells that nothing was read.
   If mDset.EOF Then
      mRetorno = 1
   Else
      Call sMoveDados()
   End If

   Exit Sub

' Any runtime error lands here, for example a failing Execute or an EOF test on a missing result.
' mDset may then be Nothing or a fresh result, so Retorno 2 must be checked before reading the
' fields.
Err_MontaSet:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Advances to the next row and loads it, and is meant to follow a MontaSet that returned 0. It
''' returns 1 when mDset is Nothing or the cursor has passed the last row, and the fields then keep
''' the last row's values.
''' </summary>
Public Sub LeProximo()
   ' Errors are suppressed here. A MoveNext already at end of file raises an ADO error that is
   ' ignored, and EOF is still true, so repeated calls past the end keep returning 1.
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
''' Copies the current row into the fields, mapping null columns to an empty string for text and
''' Object fields and to 0 for numeric ones. After the copy, a null cannot be told apart from a
''' stored 0 or empty text.
''' </summary>
Private Sub sMoveDados()
   ' If a step fails, for example a value that does not fit a Short field, the fields already
   ' copied hold the new row while the later fields keep older values; Retorno 2 marks that mixed
   ' state.
   On Error GoTo Err_MoveDados

   ' Each column is read by name, so a column absent from the result raises an error and stops the
   ' load at that point.
   If IsDBNull(mDset.Fields("emrCodEmpresa").Value) Then
      mCodEmpresa = ""
   Else
      ' Overwrites the company code given to MontaSet with the row's own code.
      mCodEmpresa = mDset.Fields("emrCodEmpresa").Value
   End If
   If IsDBNull(mDset.Fields("emrCodAmbiente").Value) Then
      mCodAmbiente = ""
   Else
      mCodAmbiente = mDset.Fields("emrCodAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("emrNroFilial").Value) Then
      mNroFilial = 0
   Else
      mNroFilial = mDset.Fields("emrNroFilial").Value
   End If
   If IsDBNull(mDset.Fields("emrCodLotacao").Value) Then
      mCodLotacao = ""
   Else
      mCodLotacao = mDset.Fields("emrCodLotacao").Value
   End If
   If IsDBNull(mDset.Fields("emrCodLotacaoAmbiente").Value) Then
      mcodLotacaoAmbiente = ""
   Else
      mcodLotacaoAmbiente = mDset.Fields("emrCodLotacaoAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("emrNomeAmbiente").Value) Then
      mNomeAmbiente = ""
   Else
      mNomeAmbiente = mDset.Fields("emrNomeAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("emrLocalAmbiente").Value) Then
      mLocalAmbiente = 0
   Else
      mLocalAmbiente = mDset.Fields("emrLocalAmbiente").Value
   End If
   If IsDBNull(mDset.Fields("emrTpInscr").Value) Then
      mTpInscr = 0
   Else
      mTpInscr = mDset.Fields("emrTpInscr").Value
   End If
   If IsDBNull(mDset.Fields("emrNrInscr").Value) Then
      mNrInscr = ""
   Else
      mNrInscr = mDset.Fields("emrNrInscr").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente0").Value) Then
      mDescrAmbiente0 = ""
   Else
      mDescrAmbiente0 = mDset.Fields("emrDescrAmbiente0").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente1").Value) Then
      mDescrAmbiente1 = ""
   Else
      mDescrAmbiente1 = mDset.Fields("emrDescrAmbiente1").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente2").Value) Then
      mDescrAmbiente2 = ""
   Else
      mDescrAmbiente2 = mDset.Fields("emrDescrAmbiente2").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente3").Value) Then
      mDescrAmbiente3 = ""
   Else
      mDescrAmbiente3 = mDset.Fields("emrDescrAmbiente3").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente4").Value) Then
      mDescrAmbiente4 = ""
   Else
      mDescrAmbiente4 = mDset.Fields("emrDescrAmbiente4").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente5").Value) Then
      mDescrAmbiente5 = ""
   Else
      mDescrAmbiente5 = mDset.Fields("emrDescrAmbiente5").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente6").Value) Then
      mDescrAmbiente6 = ""
   Else
      mDescrAmbiente6 = mDset.Fields("emrDescrAmbiente6").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente7").Value) Then
      mDescrAmbiente7 = ""
   Else
      mDescrAmbiente7 = mDset.Fields("emrDescrAmbiente7").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente8").Value) Then
      mDescrAmbiente8 = ""
   Else
      mDescrAmbiente8 = mDset.Fields("emrDescrAmbiente8").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente9").Value) Then
      mDescrAmbiente9 = ""
   Else
      mDescrAmbiente9 = mDset.Fields("emrDescrAmbiente9").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente10").Value) Then
      mDescrAmbiente10 = ""
   Else
      mDescrAmbiente10 = mDset.Fields("emrDescrAmbiente10").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente11").Value) Then
      mDescrAmbiente11 = ""
   Else
      mDescrAmbiente11 = mDset.Fields("emrDescrAmbiente11").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente12").Value) Then
      mDescrAmbiente12 = ""
   Else
      mDescrAmbiente12 = mDset.Fields("emrDescrAmbiente12").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente13").Value) Then
      mDescrAmbiente13 = ""
   Else
      mDescrAmbiente13 = mDset.Fields("emrDescrAmbiente13").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente14").Value) Then
      mDescrAmbiente14 = ""
   Else
      mDescrAmbiente14 = mDset.Fields("emrDescrAmbiente14").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente15").Value) Then
      mDescrAmbiente15 = ""
   Else
      mDescrAmbiente15 = mDset.Fields("emrDescrAmbiente15").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente16").Value) Then
      mDescrAmbiente16 = ""
   Else
      mDescrAmbiente16 = mDset.Fields("emrDescrAmbiente16").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente17").Value) Then
      mDescrAmbiente17 = ""
   Else
      mDescrAmbiente17 = mDset.Fields("emrDescrAmbiente17").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente18").Value) Then
      mDescrAmbiente18 = ""
   Else
      mDescrAmbiente18 = mDset.Fields("emrDescrAmbiente18").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente19").Value) Then
      mDescrAmbiente19 = ""
   Else
      mDescrAmbiente19 = mDset.Fields("emrDescrAmbiente19").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente20").Value) Then
      mDescrAmbiente20 = ""
   Else
      mDescrAmbiente20 = mDset.Fields("emrDescrAmbiente20").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente21").Value) Then
      mDescrAmbiente21 = ""
   Else
      mDescrAmbiente21 = mDset.Fields("emrDescrAmbiente21").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente22").Value) Then
      mDescrAmbiente22 = ""
   Else
      mDescrAmbiente22 = mDset.Fields("emrDescrAmbiente22").Value
   End If
   If IsDBNull(mDset.Fields("emrDescrAmbiente23").Value) Then
      mDescrAmbiente23 = ""
   Else
      mDescrAmbiente23 = mDset.Fields("emrDescrAmbiente23").Value
   End If
   If IsDBNull(mDset.Fields("emrDataRegistro").Value) Then
      mDataRegistro = ""
   Else
      mDataRegistro = mDset.Fields("emrDataRegistro").Value
   End If
   If IsDBNull(mDset.Fields("emrCodFtRiscoAmb").Value) Then
      mCodFtRiscoAmb = ""
   Else
      mCodFtRiscoAmb = mDset.Fields("emrCodFtRiscoAmb").Value
   End If
   If IsDBNull(mDset.Fields("emrTpAval").Value) Then
      mTpAval = 0
   Else
      mTpAval = mDset.Fields("emrTpAval").Value
   End If
   If IsDBNull(mDset.Fields("emrIntConcVlrDbl").Value) Then
      mIntConcVlrDbl = 0
   Else
      mIntConcVlrDbl = mDset.Fields("emrIntConcVlrDbl").Value
   End If
   If IsDBNull(mDset.Fields("emrGerLimiteTolerancia").Value) Then
      mGerLimiteTolerancia = 0
   Else
      mGerLimiteTolerancia = mDset.Fields("emrGerLimiteTolerancia").Value
   End If
   If IsDBNull(mDset.Fields("emrUnMed").Value) Then
      mUnMed = 0
   Else
      mUnMed = mDset.Fields("emrUnMed").Value
   End If
   If IsDBNull(mDset.Fields("emrTecMedicao").Value) Then
      mtecMedicao = ""
   Else
      mtecMedicao = mDset.Fields("emrTecMedicao").Value
   End If
   If IsDBNull(mDset.Fields("emrInsalubridade").Value) Then
      mInsalubridade = 0
   Else
      mInsalubridade = mDset.Fields("emrInsalubridade").Value
   End If
   If IsDBNull(mDset.Fields("emrPericulosidade").Value) Then
      mPericulosidade = 0
   Else
      mPericulosidade = mDset.Fields("emrPericulosidade").Value
   End If
   If IsDBNull(mDset.Fields("emrAposentEsp").Value) Then
      mAposentEsp = 0
   Else
      mAposentEsp = mDset.Fields("emrAposentEsp").Value
   End If
   If IsDBNull(mDset.Fields("emrUtilizaEPC").Value) Then
      mUtilizaEPC = 0
   Else
      mUtilizaEPC = mDset.Fields("emrUtilizaEPC").Value
   End If
   If IsDBNull(mDset.Fields("emrEficaciaEpc").Value) Then
      meficaciaEpc = ""
   Else
      meficaciaEpc = mDset.Fields("emrEficaciaEpc").Value
   End If
   If IsDBNull(mDset.Fields("emrUtilizaEPI").Value) Then
      mUtilizaEPI = 0
   Else
      mUtilizaEPI = mDset.Fields("emrUtilizaEPI").Value
   End If
   If IsDBNull(mDset.Fields("emrCodGrupoRisco").Value) Then
      mCodGrupoRisco = 0
   Else
      mCodGrupoRisco = mDset.Fields("emrCodGrupoRisco").Value
   End If
   If IsDBNull(mDset.Fields("emrCodRisco").Value) Then
      mCodRisco = 0
   Else
      mCodRisco = mDset.Fields("emrCodRisco").Value
   End If
   ' The only joined column; it is null whenever the LEFT JOIN found no register row for the
   ' company, group and risk codes.
   If IsDBNull(mDset.Fields("rscDenominacao").Value) Then
      mDenominacaoRisco = ""
   Else
      mDenominacaoRisco = mDset.Fields("rscDenominacao").Value
   End If
   ' A null here means no elimination date, and the field then holds an empty string, not a date.
   If IsDBNull(mDset.Fields("emrDataEliminacaoRisco").Value) Then
      mDataEliminacaoRisco = ""
   Else
      mDataEliminacaoRisco = mDset.Fields("emrDataEliminacaoRisco").Value
   End If
   If IsDBNull(mDset.Fields("emrDscFatRisc1").Value) Then
      mdscFatRisc1 = ""
   Else
      mdscFatRisc1 = mDset.Fields("emrDscFatRisc1").Value
   End If
   If IsDBNull(mDset.Fields("emrDscFatRisc2").Value) Then
      mdscFatRisc2 = ""
   Else
      mdscFatRisc2 = mDset.Fields("emrDscFatRisc2").Value
   End If
   If IsDBNull(mDset.Fields("emrDscFatRisc3").Value) Then
      mdscFatRisc3 = ""
   Else
      mdscFatRisc3 = mDset.Fields("emrDscFatRisc3").Value
   End If
   If IsDBNull(mDset.Fields("emrDscFatRisc4").Value) Then
      mdscFatRisc4 = ""
   Else
      mdscFatRisc4 = mDset.Fields("emrDscFatRisc4").Value
   End If
   If IsDBNull(mDset.Fields("emrCodEmpresaOrig").Value) Then
      mCodEmpresaOrig = ""
   Else
      mCodEmpresaOrig = mDset.Fields("emrCodEmpresaOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrNroFilialOrig").Value) Then
      mNroFilialOrig = 0
   Else
      mNroFilialOrig = mDset.Fields("emrNroFilialOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrCodLotacaoOrig").Value) Then
      mcodLotacaoOrig = ""
   Else
      mcodLotacaoOrig = mDset.Fields("emrCodLotacaoOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrCodCargoOrig").Value) Then
      mCodCargoOrig = ""
   Else
      mCodCargoOrig = mDset.Fields("emrCodCargoOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrCodGrupoRiscoOrig").Value) Then
      mCodGrupoRiscoOrig = 0
   Else
      mCodGrupoRiscoOrig = mDset.Fields("emrCodGrupoRiscoOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrCodRiscoOrig").Value) Then
      mCodRiscoOrig = 0
   Else
      mCodRiscoOrig = mDset.Fields("emrCodRiscoOrig").Value
   End If
   If IsDBNull(mDset.Fields("emrDataRegistroOrig").Value) Then
      mDataRegistroOrig = ""
   Else
      mDataRegistroOrig = mDset.Fields("emrDataRegistroOrig").Value
   End If

   ' Reached only when every column has loaded, so 0 means the fields describe one complete row.
   mRetorno = 0
   Exit Sub

Err_MoveDados:
   Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
   mRetorno = 2

End Sub

''' <summary>
''' Gives every string and Object field an empty string so the getters never return Nothing before
''' the first load, while numeric fields keep the language default 0. mTipoBanco starts at -1 so
''' MontaSet fails until BDClasse is set.
''' </summary>
Public Sub New()
   MyBase.New()

   mCnx = Nothing
   mDset = Nothing
   mTipoBanco = -1
   mCodEmpresa = ""
   mCodAmbiente = ""
   mCodLotacao = ""
   mcodLotacaoAmbiente = ""
   mNomeAmbiente = ""
   mNrInscr = ""
   mDescrAmbiente0 = ""
   mDescrAmbiente1 = ""
   mDescrAmbiente2 = ""
   mDescrAmbiente3 = ""
   mDescrAmbiente4 = ""
   mDescrAmbiente5 = ""
   mDescrAmbiente6 = ""
   mDescrAmbiente7 = ""
   mDescrAmbiente8 = ""
   mDescrAmbiente9 = ""
   mDescrAmbiente10 = ""
   mDescrAmbiente11 = ""
   mDescrAmbiente12 = ""
   mDescrAmbiente13 = ""
   mDescrAmbiente14 = ""
   mDescrAmbiente15 = ""
   mDescrAmbiente16 = ""
   mDescrAmbiente17 = ""
   mDescrAmbiente18 = ""
   mDescrAmbiente19 = ""
   mDescrAmbiente20 = ""
   mDescrAmbiente21 = ""
   mDescrAmbiente22 = ""
   mDescrAmbiente23 = ""
   ' The Object date fields start as empty strings, the same value sMoveDados stores for a null
   ' date, so callers test them the same way in both states.
   mDataRegistro = ""
   mCodFtRiscoAmb = ""
   mtecMedicao = ""
   meficaciaEpc = ""
   mDenominacaoRisco = ""
   mDataEliminacaoRisco = ""
   mdscFatRisc1 = ""
   mdscFatRisc2 = ""
   mdscFatRisc3 = ""
   mdscFatRisc4 = ""
   mCodEmpresaOrig = ""
   mcodLotacaoOrig = ""
   mCodCargoOrig = ""
   mDataRegistroOrig = ""

End Sub

''' <summary>
''' Only releases the references; neither the recordset nor the borrowed connection is closed here.
''' </summary>
Public Sub Dispose() Implements System.IDisposable.Dispose
   mDset = Nothing
   mCnx = Nothing
   GC.SuppressFinalize(Me)
End Sub

End Class
