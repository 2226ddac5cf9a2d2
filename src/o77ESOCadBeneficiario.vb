Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CRSql80
Imports VBLibrary.VB6Methods
''' <summary>
''' Keeps one ESO_CAD_BENEFICIARIO row in m-prefixed fields behind properties, plus Hm-prefixed
''' fields holding the newest exported row for a company and key. After BDConexao and BDClasse are
''' set and the key properties are filled, MontaSet or MontaSetAnterior opens the shared mDset
''' cursor, and sMoveDados copies each row into the fields as LeProximo advances. BuscaChave or
''' BuscaChaveInteira must run before Salva, which inserts or updates depending on what the search
''' found. Statements use $[...], % and @ value markers and run only once oSQL.CR_Traduz accepts
''' them. Retorno reports 0, 1 or 2 for most methods.
''' </summary>
Friend Class o77ESOCadBeneficiario : Implements IDisposable

  Private Const ctObj As String = "o77ESOCadBeneficiario"

  ' The modes of Salva, as the S-2400 screen passes them: 1 inserts, any other value updates.
  Public Enum enumTipoSalvamento As Short
    Insert = 1
    Update = 2
  End Enum

  ''' <summary>
  ''' Records whether the last BuscaChave or BuscaChaveInteira found a row with the full five-part
  ''' key. Salva reads it to pick its branch: False allows only an insert (pModo 1), and True allows
  ''' only an update (any other pModo). Neither Salva nor the delete methods change it, so after an
  ''' insert or a delete it still describes the earlier search until the next search runs.
  ''' </summary>
  Private mChaveExiste As Boolean = False
  ''' <summary>
  ''' True only when a key search got as far as checking its recordset. Both search methods clear it
  ''' at entry and again in their error handlers. Salva refuses to run with error 1024 while it is
  ''' False, which forces a search before the first save on a new instance. Nothing in the class
  ''' sets it back to False after Salva, so later saves reuse the old search result.
  ''' </summary>
  Private mBuscaChave As Boolean = False
  ''' <summary>
  ''' The connection every statement runs on, taken from BDConexao. MontaSet, MontaSetAnterior,
  ''' sBuscaHistorico and both key searches show error 1002 and stop when it is Nothing.
  ''' BuscaRetificacao, ExcluiVinc, ExcluiAnterior and Exclui have no such check, so a missing
  ''' connection reaches their error handlers instead, as a runtime error on Execute.
  ''' </summary>
  Private mCnx As ADODB.Connection = Nothing
  ''' <summary>
  ''' The cursor shared by MontaSet, MontaSetAnterior, sBuscaHistorico, sMoveDados and LeProximo.
  ''' Each of the three query methods replaces it. Calling sBuscaHistorico while walking a MontaSet
  ''' result with LeProximo therefore switches LeProximo to the history rows, and sMoveDados then
  ''' copies history rows into the m fields.
  ''' </summary>
  Private mDset As ADODB.Recordset = Nothing
  ''' <summary>
  ''' Status read through Retorno: 0 after success, 1 when a query returned no rows or LeProximo
  ''' passed the last row, and 2 after a translation or runtime error. BuscaChave, BuscaChaveInteira
  ''' and BuscaRetificacao return Booleans and leave it untouched, so after them Retorno still shows
  ''' the previous method's outcome.
  ''' </summary>
  Private mRetorno As Short
  ''' <summary>
  ''' When True, MontaSet drops the chvIdentificacao filter and orders all matching rows by
  ''' NroFilial and nomeTrab, so LeProximo walks many people. When False, it reads just the one key.
  ''' BDConexao sets it to True, so a caller wanting a single key must set TotalSet to False after
  ''' setting the connection, not before.
  ''' </summary>
  Private mTotalSet As Boolean
  Private mOrdemSet As Short
  ''' <summary>
  ''' Database type code from BDClasse. The value -1 means it was never set, and the query methods
  ''' stop with error 1020 in that case. When it equals 1, sBuscaHistorico and BuscaRetificacao
  ''' leave out their extra nrReciboRetorno &lt;&gt; $[@@] condition and rely only on the Is not
  ''' Null test.
  ''' </summary>
  Private mTipoBanco As Short = -1
  ''' <summary>
  ''' Declared Object but filled only by the Short setter TipoEvento. MontaSet compares it with 1
  ''' and 2 to add an Evento filter. When it was never set, or holds any other value, neither
  ''' comparison holds and rows of every event are returned.
  ''' </summary>
  Private mTipoEvento As Object
  ''' <summary>
  ''' First of the five values (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao)
  ''' that every single-row query, update and delete matches on. It is pasted after @ as it stands,
  ''' so its string form is what reaches CR_Traduz. sMoveDados stores an empty string here when the
  ''' column is null.
  ''' </summary>
  Private mDataGeracao As Object
  Private mHoraGeracao As String = ""
  ''' <summary>
  ''' Company code used by every query in the class. ExcluiVinc puts this value into both of its
  ''' DELETEs, while Exclui takes the company from each selected row instead.
  ''' </summary>
  Private mCodEmpresa As String = ""
  ''' <summary>
  ''' Held as Short, so a table value above 32767 raises an overflow when sMoveDados or
  ''' sBuscaHistorico copies it. Exclui reads 0 here as every branch, and MontaSet leaves the branch
  ''' out when gAbrirSomenteEvento is True.
  ''' </summary>
  Private mNroFilial As Short
  Private mcpfTrab As String = ""
  Private mnisTrab As String = ""
  Private mCodPessoa As Integer
  ''' <summary>
  ''' Last part of the key. BuscaRetificacao appends its optional ptpAlterac argument to this value
  ''' before matching, and MontaSet leaves it out entirely when TotalSet is on.
  ''' </summary>
  Private mchvIdentificacao As String = ""
  Private mmatricula As String = ""
  Private mESTipoCategoria As Short
  Private mESTipoVinculo As Short
  ''' <summary>
  ''' The Object-typed date fields (this one, DtFinalIntervGeracao, DtGeracao, dtAlteracao,
  ''' dtIncFisMen and dtNascto) hold either a value read from the table or an empty string for null.
  ''' Salva passes each one to IsDate6 and writes NULL when IsDate6 rejects it, instead of pasting
  ''' the value after @.
  ''' </summary>
  Private mDtInicioIntervGeracao As Object
  Private mDtFinalIntervGeracao As Object
  Private mDtGeracao As Object
  Private mIndExportacao As String = ""
  ''' <summary>
  ''' The code singles out the Exportado values S and E. The delete methods skip rows holding either
  ''' one, BuscaRetificacao only looks at rows holding one of them, and only S yields a receipt.
  ''' BuscaChave refreshes this field from the row it finds, and Salva writes it back as it stands.
  ''' </summary>
  Private mExportado As String = ""
  Private mEvento As String = ""
  Private mversao As String = ""
  ''' <summary>
  ''' MontaSet uses this as an extra filter only when the global gAbrirSomenteEvento is True and
  ''' this value is not empty. Salva writes it in both the insert and the update.
  ''' </summary>
  Private midEvento As String = ""
  Private mindRetificacao As Short
  Private mnrRecibo As String = ""
  Private mtpAmb As Short
  Private mprocEmi As Short
  Private mverProc As String = ""
  Private mtpInscricao As Short
  Private mnrInscricao As String = ""
  Private mnomeTrab As String = ""
  Private mdtAlteracao As Object
  Private msexo As String = ""
  Private mracaCor As Short
  Private mestadoCivil As Short
  Private mincFisMen As String = ""
  Private mdtIncFisMen As Object
  Private mdtNascto As Object
  Private mcodMunicipioNascto As String = ""
  Private mufNascto As String = ""
  Private mpaisNascto As String = ""
  Private mpaisNacionalidade As String = ""
  Private mnomeMae As String = ""
  Private mnomePai As String = ""
  Private mtpLogradouroEndBR As String = ""
  Private mdescLogradouroEndBR As String = ""
  Private mnrLogradouroEndBR As String = ""
  Private mcomplementoEndBR As String = ""
  Private mbairroEndBR As String = ""
  Private mcepEndBR As String = ""
  Private mcodMunicipioEndBR As String = ""
  Private mufEndBR As String = ""
  Private mpaisResidenciaEndExt As String = ""
  Private mdescLogradouroEndExt As String = ""
  Private mnrLogradouroEndExt As String = ""
  Private mcomplementoEndExt As String = ""
  Private mbairroEndExt As String = ""
  Private mnomeCidadeEndExt As String = ""
  Private mcodPostalEndExt As String = ""
  ''' <summary>
  ''' Receipt value written by Salva, either in the insert or in a second UPDATE, and loaded by
  ''' sMoveDados. sBuscaHistorico keeps no Hm copy of it. BuscaRetificacao hands the newest receipt
  ''' back through its ByRef argument instead of storing it here.
  ''' </summary>
  Private mnrReciboRetorno As String = ""
  ''' <summary>
  ''' Written by Salva, in the insert and in its second UPDATE, but sMoveDados does not load it.
  ''' After MontaSet or LeProximo it therefore still holds whatever the caller last assigned.
  ''' </summary>
  Private mChaveAlteracao As String = ""
  ''' <summary>
  ''' The Hm fields mirror most m fields for the history row. sLimpaHistorico empties them and
  ''' sBuscaHistorico refills them from the newest exported row. No query and no Salva in the class
  ''' reads them; they reach callers only through the H-prefixed properties.
  ''' </summary>
  Private HmDataGeracao As Object
  Private HmHoraGeracao As String = ""
  Private HmCodEmpresa As String = ""
  Private HmNroFilial As Short
  Private HmcpfTrab As String = ""
  Private HmnisTrab As String = ""
  Private HmCodPessoa As Integer
  Private HmchvIdentificacao As String = ""
  Private Hmmatricula As String = ""
  Private HmESTipoCategoria As Short
  Private HmESTipoVinculo As Short
  Private HmDtInicioIntervGeracao As Object
  Private HmDtFinalIntervGeracao As Object
  Private HmDtGeracao As Object
  Private HmIndExportacao As String = ""
  Private HmExportado As String = ""
  Private HmEvento As String = ""
  Private Hmversao As String = ""
  Private HmidEvento As String = ""
  Private HmindRetificacao As Short
  Private HmnrRecibo As String = ""
  Private HmtpAmb As Short
  Private HmprocEmi As Short
  Private HmverProc As String = ""
  Private HmtpInscricao As Short
  Private HmnrInscricao As String = ""
  Private HmnomeTrab As String = ""
  Private HmdtAlteracao As Object
  Private Hmsexo As String = ""
  Private HmracaCor As Short
  Private HmestadoCivil As Short
  Private HmincFisMen As String = ""
  Private HmdtIncFisMen As Object
  Private HmdtNascto As Object
  Private HmcodMunicipioNascto As String = ""
  Private HmufNascto As String = ""
  Private HmpaisNascto As String = ""
  Private HmpaisNacionalidade As String = ""
  Private HmnomeMae As String = ""
  Private HmnomePai As String = ""
  Private HmtpLogradouroEndBR As String = ""
  Private HmdescLogradouroEndBR As String = ""
  Private HmnrLogradouroEndBR As String = ""
  Private HmcomplementoEndBR As String = ""
  Private HmbairroEndBR As String = ""
  Private HmcepEndBR As String = ""
  Private HmcodMunicipioEndBR As String = ""
  Private HmufEndBR As String = ""
  Private HmpaisResidenciaEndExt As String = ""
  Private HmdescLogradouroEndExt As String = ""
  Private HmnrLogradouroEndExt As String = ""
  Private HmcomplementoEndExt As String = ""
  Private HmbairroEndExt As String = ""
  Private HmnomeCidadeEndExt As String = ""
  Private HmcodPostalEndExt As String = ""
  '
  ' *********************************************************************************
  '   Procedimento.: Class_Initialize        (Private)
  '   Descricao....: Construtor do Objeto o77ESOCadBeneficiario
  '   Criacao......: 02/Dez/14 15:11
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Private Sub Class_Initialize_VB6()

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: Class_Terminate         (Private)
  '   Descricao....: Destrutor do Objeto o77ESOCadBeneficiario
  '   Criacao......: 02/Dez/14 15:11
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Private Sub Class_Terminate_VB6()

    ' Runs from Dispose. On Error Resume Next keeps the release of both references from raising
    ' during disposal.
    On Error Resume Next
    mDset = Nothing
    ' Only the reference is dropped. The connection is the caller's object from BDConexao and is
    ' not closed here, and mDset is released without being closed first.
    mCnx = Nothing

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: TipoEvento           (WriteOnly)
  '   Tipo.........: Short
  '   Descricao....: Envia tipo do evento
  '   Criacao......: 02/Dez/14 15:11
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public WriteOnly Property TipoEvento() As Short

    Set(ByVal Value As Short)

      ' Stored as a Short inside an Object field. Only 1 and 2 change MontaSet's query, selecting
      ' S-2400 or S-2405 rows respectively.
      mTipoEvento = Value

    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: DataGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property DataGeracao() As Object

    Get
      DataGeracao = mDataGeracao

    End Get

    Set(ByVal Value As Object)
      ' The Object passes through unchanged. Whatever form is stored here is concatenated after @
      ' in every key clause, so the caller controls the date text that CR_Traduz receives.
      mDataGeracao = Value

    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: sBuscaHistorico              (Public)
  '   Parametros...: pCodEmpresa                    
  '                  pNroFilial                     
  '                  pchvIdentificacao              
  '                  pEvento
  '   Criacao......: 02/Dez/14 15:11
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pchvIdentificacao As String, ByVal pEvento As String)

    ' Loads into the Hm fields the newest row for a company and key that is marked S, belongs to
    ' the current environment and has a receipt. It reuses mDset, so it should not be called in
    ' the middle of a LeProximo loop over MontaSet rows. Retorno is 0 with the Hm fields filled, 1
    ' when no row matched, or 2 when setup is missing or an error occurs.
    On Error GoTo L0

    Dim vSql As String = ""
    Dim vErr As Short

    ' Both guards run before the history is cleared. When the connection or the database type is
    ' missing, the Hm fields keep the previous lookup.
    If mCnx Is Nothing Then
      vErr = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
      mRetorno = 2
      Exit Sub
    End If

    If mTipoBanco = -1 Then
      vErr = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
      mRetorno = 2
      Exit Sub
    End If

    mDset = Nothing
    mDset = New ADODB.Recordset
    ' Clearing happens before the query. On a translation failure or an empty result the Hm fields
    ' stay empty rather than holding an older person's history; a runtime error partway through
    ' the copy leaves only the fields copied so far.
    sLimpaHistorico()
    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    ' Rows are matched by company and key with no branch filter. Together with the filters below,
    ' the query selects every exported version of that key that has a receipt, whatever its
    ' branch.
    vSql = vSql & " CodEmpresa =$[" & pCodEmpresa & "]"
    vSql = vSql & " AND chvIdentificacao = $[" & pchvIdentificacao & "]"
    vSql = vSql & " AND Exportado = $[S]"
    ' gTipoAmbAtualeSocial is a global. Rows saved under another tpAmb never count as history
    ' here.
    vSql = vSql & " AND tpAmb = %" & gTipoAmbAtualeSocial
    vSql = vSql & " AND nrReciboRetorno Is not Null"
    ' With BDClasse = 1 only the Is not Null test applies. Any other database type also excludes
    ' rows holding that literal, so with mTipoBanco 2 such a row is skipped, while with 1 it could
    ' be picked.
    If mTipoBanco <> 1 Then
      vSql = vSql & " AND nrReciboRetorno <> $[@@] "
    End If

    ' Sorting newest first by DataGeracao, then HoraGeracao, with nrReciboRetorno breaking ties,
    ' puts the wanted row first. Only that first row is copied below; later rows stay unread in
    ' mDset.
    vSql = vSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

    With oSQL
      ' CR_Traduz receives the marker-based SQL. On True, CR_SQLGerado holds the text to run. On
      ' False, CR_MsgErro and that text go into error 1019 and nothing is executed.
      If .CR_Traduz(vSql, False) Then
        mDset = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSetAnt", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With

    ' Retorno is set to 0 before the EOF test so that an empty result can turn it into 1. A
    ' runtime error during the copy later overrides it with 2.
    mRetorno = 0
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If


    '
    '--------------------------------- Carrega Historico ---------------------------------
    '
    If IsDBNull(mDset.Fields("DataGeracao").Value) Then
      ' Each column is copied by the same rule. A null becomes an empty string for text and date
      ' fields, or 0 for numeric ones. Any other value is assigned and converted to the field's
      ' type under Option Strict Off.
      HmDataGeracao = ""
    Else
      HmDataGeracao = mDset.Fields("DataGeracao").Value
    End If
    If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
      HmHoraGeracao = ""
    Else
      HmHoraGeracao = mDset.Fields("HoraGeracao").Value
    End If
    If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
      HmCodEmpresa = ""
    Else
      HmCodEmpresa = mDset.Fields("CodEmpresa").Value
    End If
    If IsDBNull(mDset.Fields("NroFilial").Value) Then
      HmNroFilial = 0
    Else
      ' The value converts to Short on assignment. A NroFilial above 32767 raises an overflow that
      ' lands in L0 and sets Retorno to 2, and the Hm fields after this one stay cleared.
      HmNroFilial = mDset.Fields("NroFilial").Value
    End If
    If IsDBNull(mDset.Fields("cpfTrab").Value) Then
      HmcpfTrab = ""
    Else
      HmcpfTrab = mDset.Fields("cpfTrab").Value
    End If
    If IsDBNull(mDset.Fields("nisTrab").Value) Then
      HmnisTrab = ""
    Else
      HmnisTrab = mDset.Fields("nisTrab").Value
    End If
    If IsDBNull(mDset.Fields("CodPessoa").Value) Then
      HmCodPessoa = 0
    Else
      HmCodPessoa = mDset.Fields("CodPessoa").Value
    End If
    If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
      HmchvIdentificacao = ""
    Else
      HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
    End If
    If IsDBNull(mDset.Fields("matricula").Value) Then
      Hmmatricula = ""
    Else
      Hmmatricula = mDset.Fields("matricula").Value
    End If
    If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
      HmESTipoCategoria = 0
    Else
      HmESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
    End If
    If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
      HmESTipoVinculo = 0
    Else
      HmESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
    End If
    If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
      HmDtInicioIntervGeracao = ""
    Else
      HmDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
    End If
    If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
      HmDtFinalIntervGeracao = ""
    Else
      HmDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
    End If
    If IsDBNull(mDset.Fields("DtGeracao").Value) Then
      HmDtGeracao = ""
    Else
      HmDtGeracao = mDset.Fields("DtGeracao").Value
    End If
    If IsDBNull(mDset.Fields("IndExportacao").Value) Then
      HmIndExportacao = ""
    Else
      HmIndExportacao = mDset.Fields("IndExportacao").Value
    End If
    If IsDBNull(mDset.Fields("Exportado").Value) Then
      HmExportado = ""
    Else
      HmExportado = mDset.Fields("Exportado").Value
    End If
    If IsDBNull(mDset.Fields("Evento").Value) Then
      HmEvento = ""
    Else
      HmEvento = mDset.Fields("Evento").Value
    End If
    If IsDBNull(mDset.Fields("versao").Value) Then
      Hmversao = ""
    Else
      Hmversao = mDset.Fields("versao").Value
    End If
    If IsDBNull(mDset.Fields("idEvento").Value) Then
      HmidEvento = ""
    Else
      HmidEvento = mDset.Fields("idEvento").Value
    End If
    If IsDBNull(mDset.Fields("indRetificacao").Value) Then
      HmindRetificacao = 0
    Else
      HmindRetificacao = mDset.Fields("indRetificacao").Value
    End If


    ' nrReciboRetorno, the column the query filters on, is not copied into any Hm field; only
    ' nrRecibo is.
    If IsDBNull(mDset.Fields("nrRecibo").Value) Then
      HmnrRecibo = ""
    Else
      HmnrRecibo = mDset.Fields("nrRecibo").Value
    End If
    If IsDBNull(mDset.Fields("tpAmb").Value) Then
      HmtpAmb = 0
    Else
      HmtpAmb = mDset.Fields("tpAmb").Value
    End If
    If IsDBNull(mDset.Fields("procEmi").Value) Then
      HmprocEmi = 0
    Else
      HmprocEmi = mDset.Fields("procEmi").Value
    End If
    If IsDBNull(mDset.Fields("verProc").Value) Then
      HmverProc = ""
    Else
      HmverProc = mDset.Fields("verProc").Value
    End If
    If IsDBNull(mDset.Fields("tpInscricao").Value) Then
      HmtpInscricao = 0
    Else
      HmtpInscricao = mDset.Fields("tpInscricao").Value
    End If


    If IsDBNull(mDset.Fields("nrInscricao").Value) Then
      HmnrInscricao = ""
    Else
      HmnrInscricao = mDset.Fields("nrInscricao").Value
    End If
    If IsDBNull(mDset.Fields("nomeTrab").Value) Then
      HmnomeTrab = ""
    Else
      HmnomeTrab = mDset.Fields("nomeTrab").Value
    End If
    If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
      HmdtAlteracao = ""
    Else
      HmdtAlteracao = mDset.Fields("dtAlteracao").Value
    End If
    If IsDBNull(mDset.Fields("Sexo").Value) Then
      Hmsexo = ""
    Else
      Hmsexo = mDset.Fields("Sexo").Value
    End If
    If IsDBNull(mDset.Fields("RacaCor").Value) Then
      HmracaCor = 0
    Else
      HmracaCor = mDset.Fields("RacaCor").Value
    End If
    If IsDBNull(mDset.Fields("EstadoCivil").Value) Then
      HmestadoCivil = 0
    Else
      HmestadoCivil = mDset.Fields("EstadoCivil").Value
    End If
    If IsDBNull(mDset.Fields("incFisMen").Value) Then
      HmincFisMen = ""
    Else
      HmincFisMen = mDset.Fields("incFisMen").Value
    End If
    If IsDBNull(mDset.Fields("dtIncFisMen").Value) Then
      HmdtIncFisMen = ""
    Else
      HmdtIncFisMen = mDset.Fields("dtIncFisMen").Value
    End If
    If IsDBNull(mDset.Fields("dtNascto").Value) Then
      HmdtNascto = ""
    Else
      HmdtNascto = mDset.Fields("dtNascto").Value
    End If
    If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
      HmcodMunicipioNascto = ""
    Else
      HmcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
    End If
    If IsDBNull(mDset.Fields("ufNascto").Value) Then
      HmufNascto = ""
    Else
      HmufNascto = mDset.Fields("ufNascto").Value
    End If
    If IsDBNull(mDset.Fields("paisNascto").Value) Then
      HmpaisNascto = ""
    Else
      HmpaisNascto = mDset.Fields("paisNascto").Value
    End If
    If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
      HmpaisNacionalidade = ""
    Else
      HmpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
    End If
    If IsDBNull(mDset.Fields("NomeMae").Value) Then
      HmnomeMae = ""
    Else
      HmnomeMae = mDset.Fields("NomeMae").Value
    End If
    If IsDBNull(mDset.Fields("nomePai").Value) Then
      HmnomePai = ""
    Else
      HmnomePai = mDset.Fields("nomePai").Value
    End If
    If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
      HmtpLogradouroEndBR = ""
    Else
      HmtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
      HmdescLogradouroEndBR = ""
    Else
      HmdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
      HmnrLogradouroEndBR = ""
    Else
      HmnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
      HmcomplementoEndBR = ""
    Else
      HmcomplementoEndBR = mDset.Fields("complementoEndBR").Value
    End If
    If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
      HmbairroEndBR = ""
    Else
      HmbairroEndBR = mDset.Fields("bairroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("cepEndBR").Value) Then
      HmcepEndBR = ""
    Else
      HmcepEndBR = mDset.Fields("cepEndBR").Value
    End If
    If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
      HmcodMunicipioEndBR = ""
    Else
      HmcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
    End If
    If IsDBNull(mDset.Fields("ufEndBR").Value) Then
      HmufEndBR = ""
    Else
      HmufEndBR = mDset.Fields("ufEndBR").Value
    End If
    If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
      HmpaisResidenciaEndExt = ""
    Else
      HmpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
    End If
    If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
      HmdescLogradouroEndExt = ""
    Else
      HmdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
      HmnrLogradouroEndExt = ""
    Else
      HmnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
      HmcomplementoEndExt = ""
    Else
      HmcomplementoEndExt = mDset.Fields("complementoEndExt").Value
    End If
    If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
      HmbairroEndExt = ""
    Else
      HmbairroEndExt = mDset.Fields("bairroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
      HmnomeCidadeEndExt = ""
    Else
      HmnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
    End If
    If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
      HmcodPostalEndExt = ""
    Else
      HmcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
    End If
    ' Exit Sub keeps the successful path out of the error block, so Retorno stays 0.
    Exit Sub

L0:
    ' Any runtime error while querying or copying is shown through oErr and sets Retorno to 2. The
    ' Hm fields keep whatever was copied before the error.
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: sLimpahistorico              (Private)
  '   Parametros...: 
  '   Criacao......: 02/Dez/14 15:11
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Private Sub sLimpaHistorico()
    ' Resets every Hm field to an empty string or 0, the same values sBuscaHistorico uses for
    ' nulls. An empty history therefore looks the same as a history row whose columns are all
    ' null.
    HmDataGeracao = ""
    HmHoraGeracao = ""
    HmCodEmpresa = ""
    HmNroFilial = 0
    HmcpfTrab = ""
    HmnisTrab = ""
    HmCodPessoa = 0
    HmchvIdentificacao = ""
    Hmmatricula = ""
    HmESTipoCategoria = 0
    HmESTipoVinculo = 0
    HmDtInicioIntervGeracao = ""
    HmDtFinalIntervGeracao = ""
    HmDtGeracao = ""
    HmIndExportacao = ""
    HmExportado = ""
    HmEvento = ""
    Hmversao = ""
    HmidEvento = ""
    HmindRetificacao = 0
    HmnrRecibo = ""
    HmtpAmb = 0
    HmprocEmi = 0
    HmverProc = ""
    HmtpInscricao = 0
    HmnrInscricao = ""
    HmnomeTrab = ""
    HmdtAlteracao = ""
    Hmsexo = ""
    HmracaCor = 0
    HmestadoCivil = 0
    HmincFisMen = ""
    HmdtIncFisMen = ""
    HmdtNascto = ""
    HmcodMunicipioNascto = ""
    HmufNascto = ""
    HmpaisNascto = ""
    HmpaisNacionalidade = ""
    HmnomeMae = ""
    HmnomePai = ""
    HmtpLogradouroEndBR = ""
    HmdescLogradouroEndBR = ""
    HmnrLogradouroEndBR = ""
    HmcomplementoEndBR = ""
    HmbairroEndBR = ""
    HmcepEndBR = ""
    HmcodMunicipioEndBR = ""
    HmufEndBR = ""
    HmpaisResidenciaEndExt = ""
    HmdescLogradouroEndExt = ""
    HmnrLogradouroEndExt = ""
    HmcomplementoEndExt = ""
    HmbairroEndExt = ""
    HmnomeCidadeEndExt = ""
    HmcodPostalEndExt = ""
  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: HoraGeracao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HoraGeracao() As String
    Get
      HoraGeracao = mHoraGeracao
    End Get
    Set(ByVal Value As String)
      ' Second part of the key, concatenated between $[ and ]. The history queries sort on it
      ' right after DataGeracao to pick the newest row within a day.
      mHoraGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: CodEmpresa           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mCodEmpresa
    End Get
    Set(ByVal Value As String)
      ' Read by every query. The setter accepts any text, including an empty string, which then
      ' goes unchanged into the $[...] key clauses.
      mCodEmpresa = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: NroFilial          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property NroFilial() As Short
    Get
      NroFilial = mNroFilial
    End Get
    Set(ByVal Value As Short)
      ' A Short. Exclui treats 0 as every branch and also drops the key filter in that case.
      ' sBuscaHistorico and BuscaRetificacao do not filter on it at all.
      mNroFilial = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: cpfTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property cpfTrab() As String
    Get
      cpfTrab = mcpfTrab
    End Get
    Set(ByVal Value As String)
      mcpfTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nisTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nisTrab() As String
    Get
      nisTrab = mnisTrab
    End Get
    Set(ByVal Value As String)
      mnisTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: CodPessoa          (ReadWrite)
  '   Tipo.........: Integer
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property CodPessoa() As Integer
    Get
      CodPessoa = mCodPessoa
    End Get
    Set(ByVal Value As Integer)
      mCodPessoa = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: chvIdentificacao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property chvIdentificacao() As String
    Get
      chvIdentificacao = mchvIdentificacao
    End Get
    Set(ByVal Value As String)
      ' When BuscaRetificacao is called with ptpAlterac, the stored key is not changed; the suffix
      ' is added only inside that one query.
      mchvIdentificacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: matricula           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property matricula() As String
    Get
      matricula = mmatricula
    End Get
    Set(ByVal Value As String)
      mmatricula = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: ESTipoCategoria          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property ESTipoCategoria() As Short
    Get
      ESTipoCategoria = mESTipoCategoria
    End Get
    Set(ByVal Value As Short)
      mESTipoCategoria = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: ESTipoVinculo          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property ESTipoVinculo() As Short
    Get
      ESTipoVinculo = mESTipoVinculo
    End Get
    Set(ByVal Value As Short)
      mESTipoVinculo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: DtInicioIntervGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property DtInicioIntervGeracao() As Object
    Get
      DtInicioIntervGeracao = mDtInicioIntervGeracao
    End Get
    Set(ByVal Value As Object)
      mDtInicioIntervGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: DtFinalIntervGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property DtFinalIntervGeracao() As Object
    Get
      DtFinalIntervGeracao = mDtFinalIntervGeracao
    End Get
    Set(ByVal Value As Object)
      mDtFinalIntervGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: DtGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property DtGeracao() As Object
    Get
      DtGeracao = mDtGeracao
    End Get
    Set(ByVal Value As Object)
      mDtGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: IndExportacao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property IndExportacao() As String
    Get
      IndExportacao = mIndExportacao
    End Get
    Set(ByVal Value As String)
      mIndExportacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Exportado           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property Exportado() As String
    Get
      Exportado = mExportado
    End Get
    Set(ByVal Value As String)
      ' A caller that sets this before Salva must do so after BuscaChave. BuscaChave resets the
      ' field to the Exportado of the row it found, or to an empty string when none is found.
      mExportado = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Evento           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property Evento() As String
    Get
      Evento = mEvento
    End Get
    Set(ByVal Value As String)
      ' Used as a filter by ExcluiVinc and BuscaRetificacao. MontaSet ignores it and filters
      ' through TipoEvento instead.
      mEvento = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: versao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property versao() As String
    Get
      versao = mversao
    End Get
    Set(ByVal Value As String)
      mversao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: idEvento           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property idEvento() As String
    Get
      idEvento = midEvento
    End Get
    Set(ByVal Value As String)
      midEvento = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: indRetificacao          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property indRetificacao() As Short
    Get
      indRetificacao = mindRetificacao
    End Get
    Set(ByVal Value As Short)
      mindRetificacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nrRecibo           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nrRecibo() As String
    Get
      nrRecibo = mnrRecibo
    End Get
    Set(ByVal Value As String)
      mnrRecibo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: tpAmb          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property tpAmb() As Short
    Get
      tpAmb = mtpAmb
    End Get
    Set(ByVal Value As Short)
      ' Saved by Salva as given. The history, receipt and ExcluiVinc queries filter on the global
      ' gTipoAmbAtualeSocial, not on this value.
      mtpAmb = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: procEmi          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property procEmi() As Short
    Get
      procEmi = mprocEmi
    End Get
    Set(ByVal Value As Short)
      mprocEmi = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: verProc           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property verProc() As String
    Get
      verProc = mverProc
    End Get
    Set(ByVal Value As String)
      mverProc = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: tpInscricao          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property tpInscricao() As Short
    Get
      tpInscricao = mtpInscricao
    End Get
    Set(ByVal Value As Short)
      mtpInscricao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nrInscricao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nrInscricao() As String
    Get
      nrInscricao = mnrInscricao
    End Get
    Set(ByVal Value As String)
      mnrInscricao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nomeTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nomeTrab() As String
    Get
      nomeTrab = mnomeTrab
    End Get
    Set(ByVal Value As String)
      ' MontaSet orders by this column, after NroFilial, when TotalSet is True.
      mnomeTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HDataGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...: 02/Dez/14 15:11
  '
  ' *********************************************************************************
  '
  Public Property HDataGeracao() As Object
    Get
      ' The H properties read and write the Hm fields. Assigning one changes only the in-memory
      ' copy, because no method in the class writes Hm values to the table.
      HDataGeracao = HmDataGeracao
    End Get
    Set(ByVal Value As Object)
      HmDataGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HHoraGeracao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HHoraGeracao() As String
    Get
      HHoraGeracao = HmHoraGeracao
    End Get
    Set(ByVal Value As String)
      HmHoraGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HCodEmpresa           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HCodEmpresa() As String
    Get
      HCodEmpresa = HmCodEmpresa
    End Get
    Set(ByVal Value As String)
      HmCodEmpresa = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HNroFilial          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HNroFilial() As Short
    Get
      HNroFilial = HmNroFilial
    End Get
    Set(ByVal Value As Short)
      ' sBuscaHistorico fills this from the history row. That row can belong to a different branch
      ' than NroFilial, because that query does not filter by branch.
      HmNroFilial = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcpfTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcpfTrab() As String
    Get
      HcpfTrab = HmcpfTrab
    End Get
    Set(ByVal Value As String)
      HmcpfTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnisTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnisTrab() As String
    Get
      HnisTrab = HmnisTrab
    End Get
    Set(ByVal Value As String)
      HmnisTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HCodPessoa          (ReadWrite)
  '   Tipo.........: Integer
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HCodPessoa() As Integer
    Get
      HCodPessoa = HmCodPessoa
    End Get
    Set(ByVal Value As Integer)
      HmCodPessoa = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HchvIdentificacao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HchvIdentificacao() As String
    Get
      HchvIdentificacao = HmchvIdentificacao
    End Get
    Set(ByVal Value As String)
      HmchvIdentificacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Hmatricula           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property Hmatricula() As String
    Get
      Hmatricula = Hmmatricula
    End Get
    Set(ByVal Value As String)
      Hmmatricula = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HESTipoCategoria          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HESTipoCategoria() As Short
    Get
      HESTipoCategoria = HmESTipoCategoria
    End Get
    Set(ByVal Value As Short)
      HmESTipoCategoria = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HESTipoVinculo          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HESTipoVinculo() As Short
    Get
      HESTipoVinculo = HmESTipoVinculo
    End Get
    Set(ByVal Value As Short)
      HmESTipoVinculo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HDtInicioIntervGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HDtInicioIntervGeracao() As Object
    Get
      HDtInicioIntervGeracao = HmDtInicioIntervGeracao
    End Get
    Set(ByVal Value As Object)
      HmDtInicioIntervGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HDtFinalIntervGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HDtFinalIntervGeracao() As Object
    Get
      HDtFinalIntervGeracao = HmDtFinalIntervGeracao
    End Get
    Set(ByVal Value As Object)
      HmDtFinalIntervGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HDtGeracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HDtGeracao() As Object
    Get
      HDtGeracao = HmDtGeracao
    End Get
    Set(ByVal Value As Object)
      HmDtGeracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HIndExportacao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HIndExportacao() As String
    Get
      HIndExportacao = HmIndExportacao
    End Get
    Set(ByVal Value As String)
      HmIndExportacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HExportado           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HExportado() As String
    Get
      HExportado = HmExportado
    End Get
    Set(ByVal Value As String)
      ' After a successful sBuscaHistorico this holds S, because that query only selects Exportado
      ' = S rows. After an empty lookup it is an empty string.
      HmExportado = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HEvento           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HEvento() As String
    Get
      HEvento = HmEvento
    End Get
    Set(ByVal Value As String)
      HmEvento = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Hversao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property Hversao() As String
    Get
      Hversao = Hmversao
    End Get
    Set(ByVal Value As String)
      Hmversao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HidEvento           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HidEvento() As String
    Get
      HidEvento = HmidEvento
    End Get
    Set(ByVal Value As String)
      HmidEvento = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HindRetificacao          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HindRetificacao() As Short
    Get
      HindRetificacao = HmindRetificacao
    End Get
    Set(ByVal Value As Short)
      HmindRetificacao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnrRecibo           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnrRecibo() As String
    Get
      HnrRecibo = HmnrRecibo
    End Get
    Set(ByVal Value As String)
      ' This is the history row's nrRecibo column. The history row's nrReciboRetorno is not kept
      ' anywhere in the class.
      HmnrRecibo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HtpAmb          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HtpAmb() As Short
    Get
      HtpAmb = HmtpAmb
    End Get
    Set(ByVal Value As Short)
      ' After a successful lookup this equals the value gTipoAmbAtualeSocial had at that moment,
      ' since the query filters on it.
      HmtpAmb = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HprocEmi          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HprocEmi() As Short
    Get
      HprocEmi = HmprocEmi
    End Get
    Set(ByVal Value As Short)
      HmprocEmi = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HverProc           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HverProc() As String
    Get
      HverProc = HmverProc
    End Get
    Set(ByVal Value As String)
      HmverProc = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HtpInscricao          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HtpInscricao() As Short
    Get
      HtpInscricao = HmtpInscricao
    End Get
    Set(ByVal Value As Short)
      HmtpInscricao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnrInscricao           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnrInscricao() As String
    Get
      HnrInscricao = HmnrInscricao
    End Get
    Set(ByVal Value As String)
      HmnrInscricao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnomeTrab           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnomeTrab() As String
    Get
      HnomeTrab = HmnomeTrab
    End Get
    Set(ByVal Value As String)
      HmnomeTrab = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HdtAlteracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HdtAlteracao() As Object
    Get
      HdtAlteracao = HmdtAlteracao
    End Get
    Set(ByVal Value As Object)
      HmdtAlteracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HSexo           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HSexo() As String
    Get
      HSexo = Hmsexo
    End Get
    Set(ByVal Value As String)
      Hmsexo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HRacaCor          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HRacaCor() As Short
    Get
      HRacaCor = HmracaCor
    End Get
    Set(ByVal Value As Short)
      HmracaCor = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HEstadoCivil          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HEstadoCivil() As Short
    Get
      HEstadoCivil = HmestadoCivil
    End Get
    Set(ByVal Value As Short)
      HmestadoCivil = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HincFisMen           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HincFisMen() As String
    Get
      HincFisMen = HmincFisMen
    End Get
    Set(ByVal Value As String)
      HmincFisMen = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HdtNascto           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HdtNascto() As Object
    Get
      HdtNascto = HmdtNascto
    End Get
    Set(ByVal Value As Object)
      HmdtNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HdtIncFisMen           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HdtIncFisMen() As Object
    Get
      HdtIncFisMen = HmdtIncFisMen
    End Get
    Set(ByVal Value As Object)
      HmdtIncFisMen = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcodMunicipioNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcodMunicipioNascto() As String
    Get
      HcodMunicipioNascto = HmcodMunicipioNascto
    End Get
    Set(ByVal Value As String)
      HmcodMunicipioNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HufNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HufNascto() As String
    Get
      HufNascto = HmufNascto
    End Get
    Set(ByVal Value As String)
      HmufNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HpaisNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HpaisNascto() As String
    Get
      HpaisNascto = HmpaisNascto
    End Get
    Set(ByVal Value As String)
      HmpaisNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HpaisNacionalidade           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HpaisNacionalidade() As String
    Get
      HpaisNacionalidade = HmpaisNacionalidade
    End Get
    Set(ByVal Value As String)
      HmpaisNacionalidade = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HNomeMae           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HNomeMae() As String
    Get
      HNomeMae = HmnomeMae
    End Get
    Set(ByVal Value As String)
      HmnomeMae = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnomePai           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnomePai() As String
    Get
      HnomePai = HmnomePai
    End Get
    Set(ByVal Value As String)
      HmnomePai = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HtpLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HtpLogradouroEndBR() As String
    Get
      HtpLogradouroEndBR = HmtpLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      HmtpLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HdescLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HdescLogradouroEndBR() As String
    Get
      HdescLogradouroEndBR = HmdescLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      HmdescLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnrLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnrLogradouroEndBR() As String
    Get
      HnrLogradouroEndBR = HmnrLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      HmnrLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcomplementoEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcomplementoEndBR() As String
    Get
      HcomplementoEndBR = HmcomplementoEndBR
    End Get
    Set(ByVal Value As String)
      HmcomplementoEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HbairroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HbairroEndBR() As String
    Get
      HbairroEndBR = HmbairroEndBR
    End Get
    Set(ByVal Value As String)
      HmbairroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcepEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcepEndBR() As String
    Get
      HcepEndBR = HmcepEndBR
    End Get
    Set(ByVal Value As String)
      HmcepEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcodMunicipioEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcodMunicipioEndBR() As String
    Get
      HcodMunicipioEndBR = HmcodMunicipioEndBR
    End Get
    Set(ByVal Value As String)
      HmcodMunicipioEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HufEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HufEndBR() As String
    Get
      HufEndBR = HmufEndBR
    End Get
    Set(ByVal Value As String)
      HmufEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HpaisResidenciaEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HpaisResidenciaEndExt() As String
    Get
      HpaisResidenciaEndExt = HmpaisResidenciaEndExt
    End Get
    Set(ByVal Value As String)
      HmpaisResidenciaEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HdescLogradouroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HdescLogradouroEndExt() As String
    Get
      HdescLogradouroEndExt = HmdescLogradouroEndExt
    End Get
    Set(ByVal Value As String)
      HmdescLogradouroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnrLogradouroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnrLogradouroEndExt() As String
    Get
      HnrLogradouroEndExt = HmnrLogradouroEndExt
    End Get
    Set(ByVal Value As String)
      HmnrLogradouroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcomplementoEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcomplementoEndExt() As String
    Get
      HcomplementoEndExt = HmcomplementoEndExt
    End Get
    Set(ByVal Value As String)
      HmcomplementoEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HbairroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HbairroEndExt() As String
    Get
      HbairroEndExt = HmbairroEndExt
    End Get
    Set(ByVal Value As String)
      HmbairroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HnomeCidadeEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HnomeCidadeEndExt() As String
    Get
      HnomeCidadeEndExt = HmnomeCidadeEndExt
    End Get
    Set(ByVal Value As String)
      HmnomeCidadeEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: HcodPostalEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property HcodPostalEndExt() As String
    Get
      HcodPostalEndExt = HmcodPostalEndExt
    End Get
    Set(ByVal Value As String)
      HmcodPostalEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: dtAlteracao           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property dtAlteracao() As Object
    Get
      dtAlteracao = mdtAlteracao
    End Get
    Set(ByVal Value As Object)
      ' Salva writes NULL for this column unless IsDate6 accepts the stored value.
      mdtAlteracao = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Sexo           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property Sexo() As String
    Get
      Sexo = msexo
    End Get
    Set(ByVal Value As String)
      msexo = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: RacaCor          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property RacaCor() As Short
    Get
      RacaCor = mracaCor
    End Get
    Set(ByVal Value As Short)
      mracaCor = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: EstadoCivil          (ReadWrite)
  '   Tipo.........: Short
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property EstadoCivil() As Short
    Get
      EstadoCivil = mestadoCivil
    End Get
    Set(ByVal Value As Short)
      mestadoCivil = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: incFisMen           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property incFisMen() As String
    Get
      incFisMen = mincFisMen
    End Get
    Set(ByVal Value As String)
      mincFisMen = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: dtNascto           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property dtNascto() As Object
    Get
      dtNascto = mdtNascto
    End Get
    Set(ByVal Value As Object)
      ' Same rule as the other date fields: Salva writes the value after @ only when IsDate6
      ' accepts it, and NULL otherwise.
      mdtNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: dtIncFisMen           (ReadWrite)
  '   Tipo.........: Object
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property dtIncFisMen() As Object
    Get
      dtIncFisMen = mdtIncFisMen
    End Get
    Set(ByVal Value As Object)
      mdtIncFisMen = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: codMunicipioNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property codMunicipioNascto() As String
    Get
      codMunicipioNascto = mcodMunicipioNascto
    End Get
    Set(ByVal Value As String)
      mcodMunicipioNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: ufNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property ufNascto() As String
    Get
      ufNascto = mufNascto
    End Get
    Set(ByVal Value As String)
      mufNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: paisNascto           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property paisNascto() As String
    Get
      paisNascto = mpaisNascto
    End Get
    Set(ByVal Value As String)
      mpaisNascto = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: paisNacionalidade           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property paisNacionalidade() As String
    Get
      paisNacionalidade = mpaisNacionalidade
    End Get
    Set(ByVal Value As String)
      mpaisNacionalidade = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: NomeMae           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property NomeMae() As String
    Get
      NomeMae = mnomeMae
    End Get
    Set(ByVal Value As String)
      mnomeMae = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nomePai           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nomePai() As String
    Get
      nomePai = mnomePai
    End Get
    Set(ByVal Value As String)
      mnomePai = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: tpLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property tpLogradouroEndBR() As String
    Get
      tpLogradouroEndBR = mtpLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      mtpLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: descLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property descLogradouroEndBR() As String
    Get
      descLogradouroEndBR = mdescLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      mdescLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nrLogradouroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nrLogradouroEndBR() As String
    Get
      nrLogradouroEndBR = mnrLogradouroEndBR
    End Get
    Set(ByVal Value As String)
      mnrLogradouroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: complementoEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property complementoEndBR() As String
    Get
      complementoEndBR = mcomplementoEndBR
    End Get
    Set(ByVal Value As String)
      mcomplementoEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: bairroEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property bairroEndBR() As String
    Get
      bairroEndBR = mbairroEndBR
    End Get
    Set(ByVal Value As String)
      mbairroEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: cepEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property cepEndBR() As String
    Get
      cepEndBR = mcepEndBR
    End Get
    Set(ByVal Value As String)
      mcepEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: codMunicipioEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property codMunicipioEndBR() As String
    Get
      codMunicipioEndBR = mcodMunicipioEndBR
    End Get
    Set(ByVal Value As String)
      mcodMunicipioEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: ufEndBR           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property ufEndBR() As String
    Get
      ufEndBR = mufEndBR
    End Get
    Set(ByVal Value As String)
      mufEndBR = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: paisResidenciaEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property paisResidenciaEndExt() As String
    Get
      paisResidenciaEndExt = mpaisResidenciaEndExt
    End Get
    Set(ByVal Value As String)
      mpaisResidenciaEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: descLogradouroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property descLogradouroEndExt() As String
    Get
      descLogradouroEndExt = mdescLogradouroEndExt
    End Get
    Set(ByVal Value As String)
      mdescLogradouroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nrLogradouroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nrLogradouroEndExt() As String
    Get
      nrLogradouroEndExt = mnrLogradouroEndExt
    End Get
    Set(ByVal Value As String)
      mnrLogradouroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: complementoEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property complementoEndExt() As String
    Get
      complementoEndExt = mcomplementoEndExt
    End Get
    Set(ByVal Value As String)
      mcomplementoEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: bairroEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property bairroEndExt() As String
    Get
      bairroEndExt = mbairroEndExt
    End Get
    Set(ByVal Value As String)
      mbairroEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: nomeCidadeEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nomeCidadeEndExt() As String
    Get
      nomeCidadeEndExt = mnomeCidadeEndExt
    End Get
    Set(ByVal Value As String)
      mnomeCidadeEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: codPostalEndExt           (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 25/Jan/13 10:09
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property codPostalEndExt() As String
    Get
      codPostalEndExt = mcodPostalEndExt
    End Get
    Set(ByVal Value As String)
      mcodPostalEndExt = Value
    End Set

  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: BuscaRetificacao
  '   Tipo.........: Boolean
  '   Parametros...: pnrReciboRetorno (String - Referenciado)
  '                  ptpAlterac (String - Referenciado/Opcional)
  '   Descricao....: Busca recibo do ultimo registro exportado
  ' *********************************************************************************
  Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String, Optional ByRef ptpAlterac As String = "") As Boolean

    ' Returns True, along with the receipt of the newest matching row, only when that row is
    ' marked S. If the newest row is marked E it returns False even when an older S row exists,
    ' and pnrReciboRetorno is left unchanged. It neither checks BDConexao nor sets Retorno; a
    ' missing connection or a query error just yields False after the error is shown.
    On Error GoTo L2

    Dim vSql As String = ""
    Dim vErr As Short
    Dim rs As ADODB.Recordset

    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
    ' ptpAlterac is appended to the key. With chvIdentificacao 123 and ptpAlterac A, the row
    ' searched for has the key 123A; the default empty string searches the plain key.
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & ptpAlterac & "]"
    ' Accepting E as well as S means the newest row may be an E row. The check below then returns
    ' False rather than moving on to an older S row.
    vSql = vSql & " AND (Exportado = $[S] OR Exportado = $[E])"
    vSql = vSql & " AND nrReciboRetorno Is not Null"
    If mTipoBanco <> 1 Then
      vSql = vSql & " AND nrReciboRetorno <> $[@@] "
    End If

    ' Evento must be set before the call, since the query matches it exactly.
    vSql = vSql & " AND Evento = $[" & mEvento & "]"

    vSql = vSql & " AND tpAmb = %" & gTipoAmbAtualeSocial

    ' Same newest-first order as sBuscaHistorico; only the first row is inspected.
    vSql = vSql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

    With oSQL
      If .CR_Traduz(vSql, False) Then
        rs = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo L1
      End If
    End With

    ' Exportado can be compared directly because the WHERE clause limits it to S or E, so it is
    ' not null here.
    If Not rs.EOF Then
      If rs.Fields("Exportado").Value = "S" Then
        If IsDBNull(rs.Fields("nrReciboRetorno").Value) Then
          pnrReciboRetorno = ""
        Else
          pnrReciboRetorno = rs.Fields("nrReciboRetorno").Value
        End If
        BuscaRetificacao = True
      Else
        BuscaRetificacao = False
      End If
    Else
      BuscaRetificacao = False
    End If

L1:
    ' Both the normal path and the error path (through Resume L1) release rs here. When the query
    ' never ran, rs is already Nothing.
    rs = Nothing
    Exit Function

L2:
    ' After the error is shown, Resume L1 continues at the cleanup with the function result still
    ' False, since nothing set it to True before the error.
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    Resume L1

  End Function
  '
  ' *********************************************************************************
  '   Procedimento.: ExcluiVinc               
  '   Criacao......: 11/Mai/2016 14:45 
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub ExcluiVinc()

    ' Removes every row that is not marked S or E for the current company, branch, key and event
    ' in the current environment, together with its ESO_CAD_BENEFICIARIO_DEP rows. Each selected
    ' row supplies DataGeracao and HoraGeracao, while the company, branch and key come from the m
    ' fields. Retorno is 0 when the loop finishes and 2 on any failure; rows deleted before a
    ' failure stay deleted.
    On Error GoTo L0

    Dim vSql As String
    Dim vErr As Short
    Dim rsA As ADODB.Recordset

    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"
    vSql = vSql & " WHERE "

    vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
    vSql = vSql & " AND NroFilial = %" & mNroFilial
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    vSql = vSql & " AND Evento = $[" & mEvento & "]"
    ' A row qualifies when Exportado is null or holds anything other than S and E. The explicit Is
    ' Null test is needed because in SQL a null makes both <> comparisons unknown, which would
    ' exclude the row.
    vSql = vSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
    vSql = vSql & " AND tpAmb = %" & gTipoAmbAtualeSocial

    With oSQL
      If .CR_Traduz(vSql, False) Then
        rsA = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        ' When the SELECT cannot be translated, nothing is deleted and Retorno is 2.
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With

    ' An empty result skips the loop and ends with Retorno 0.
    Do While Not rsA.EOF

      vSql = "DELETE FROM ESO_CAD_BENEFICIARIO"
      vSql = vSql & " WHERE "
      ' The DELETE does not repeat the Evento or Exportado tests. It removes whatever row has this
      ' generation date and time together with the same company, branch and key.
      vSql = vSql & " DataGeracao = @" & rsA.Fields("DataGeracao").Value
      vSql = vSql & " AND HoraGeracao =$[" & rsA.Fields("HoraGeracao").Value & "]"
      vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSql = vSql & " AND NroFilial = %" & mNroFilial
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

      With oSQL
        If .CR_Traduz(vSql, False) Then
          mCnx.Execute(.CR_SQLGerado)
        Else
          vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
          mRetorno = 2
          sFechaRs(rsA)
          Exit Sub
        End If
      End With

      ' Dependent rows are removed with the same five values, after the main row, in the same pass
      ' of the loop.
      vSql = "DELETE FROM ESO_CAD_BENEFICIARIO_DEP"
      vSql = vSql & " WHERE "
      vSql = vSql & " DataGeracao = @" & rsA.Fields("DataGeracao").Value
      vSql = vSql & " AND HoraGeracao =$[" & rsA.Fields("HoraGeracao").Value & "]"
      vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSql = vSql & " AND NroFilial = %" & mNroFilial
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

      With oSQL
        If .CR_Traduz(vSql, False) Then
          mCnx.Execute(.CR_SQLGerado)
        Else
          vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
          mRetorno = 2
          sFechaRs(rsA)
          Exit Sub
        End If
      End With

      rsA.MoveNext()

    Loop

    sFechaRs(rsA)
    mRetorno = 0

    Exit Sub
L0:
    ' sFechaRs accepts Nothing, so this cleanup also works when the error happened before rsA was
    ' assigned.
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
    sFechaRs(rsA)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: nrReciboRetorno             
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property nrReciboRetorno() As String
    Get
      nrReciboRetorno = mnrReciboRetorno
    End Get
    Set(ByVal Value As String)
      ' Not filled by BuscaRetificacao, which returns the receipt through its argument. A caller
      ' that wants that receipt saved must assign it here before Salva.
      mnrReciboRetorno = Value
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: ChaveAlteracao            (ReadWrite)
  '   Tipo.........: String
  '   Descricao....: Default Property
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Property ChaveAlteracao() As String
    Get
      ChaveAlteracao = mChaveAlteracao
    End Get
    Set(ByVal Value As String)
      ' sMoveDados never fills this, so after rows are loaded it keeps the caller's last
      ' assignment, which Salva then writes.
      mChaveAlteracao = Value
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: BDConexao                    (WriteOnly)
  '   Tipo.........: ADODB.Connection
  '   Descricao....: Conexao com o banco
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public WriteOnly Property BDConexao() As ADODB.Connection
    Set(ByVal Value As ADODB.Connection)
      ' The new Connection created here is immediately replaced by the caller's object. mCnx
      ' therefore refers to the same connection the caller holds, and closing it elsewhere affects
      ' every method here.
      mCnx = New ADODB.Connection
      mCnx = Value
      ' Setting the connection also turns on the full-table mode that TotalSet controls.
      ' TotalSet(False) has to come after BDConexao for MontaSet to read a single key.
      mTotalSet = True
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: Retorno                      (ReadOnly)
  '   Tipo.........: Short
  '   Descricao....: Codigo de retorno dos metodos
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public ReadOnly Property Retorno() As Short
    Get
      ' Reflects the last method that set mRetorno. The Boolean search methods leave it as it was.
      Retorno = mRetorno
    End Get
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: TotalSet                      (WriteOnly)
  '   Tipo.........: Boolean
  '   Descricao....: Select total da tabela
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public WriteOnly Property TotalSet() As Boolean
    Set(ByVal Value As Boolean)
      ' Only MontaSet reads this flag; BDConexao also writes it.
      mTotalSet = Value
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: BDClasse                     (WriteOnly)
  '   Tipo.........: Short
  '   Descricao....: Codigo do Banco de Dados
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public WriteOnly Property BDClasse() As Short
    Set(ByVal Value As Short)
      ' Must be set before any query method. The value 1 also changes the receipt filters of
      ' sBuscaHistorico and BuscaRetificacao.
      mTipoBanco = Value
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: OrdemSet                     (WriteOnly)
  '   Tipo.........: Short
  '   Descricao....: Ordem do select
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mOrdemSet = Value
    End Set
  End Property
  '
  ' *********************************************************************************
  '   Procedimento.: MontaSetAnterior              (Public)
  '   Parametros...: 
  '   Criacao......: 03/Dez/2015 09:45
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub MontaSetAnterior()

    ' Opens mDset on the single row chosen by the full five-part key and copies it into the m
    ' fields. It ignores TotalSet, TipoEvento, IdEvento and gAbrirSomenteEvento. Retorno is 1 when
    ' no row matches; otherwise sMoveDados sets it.
    On Error GoTo L0

    Dim vSql As String = ""
    Dim vErr As Short

    If mCnx Is Nothing Then
      vErr = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
      mRetorno = 2
      Exit Sub
    End If

    If mTipoBanco = -1 Then
      vErr = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
      mRetorno = 2
      Exit Sub
    End If

    mDset = Nothing
    mDset = New ADODB.Recordset
    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSql = vSql & " AND NroFilial = %" & mNroFilial
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

    With oSQL
      If .CR_Traduz(vSql, False) Then
        mDset = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With


    ' An empty result leaves all m fields as they were, including the key values just used.
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    sMoveDados()

    Exit Sub
L0:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: MontaSet              (Public)
  '   Parametros...: 
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub MontaSet()

    ' Opens mDset on the rows selected by the key fields and the filters below, then copies the
    ' first row into the m fields; LeProximo walks the rest. For example, with gAbrirSomenteEvento
    ' False, TipoEvento 2 and TotalSet False, the filters are DataGeracao, HoraGeracao,
    ' CodEmpresa, NroFilial, Evento S-2405 and chvIdentificacao, which select only the rows of one
    ' key and event.
    On Error GoTo L0

    Dim vSql As String = ""
    Dim vErr As Short

    If mCnx Is Nothing Then
      vErr = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
      mRetorno = 2
      Exit Sub
    End If

    If mTipoBanco = -1 Then
      vErr = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
      mRetorno = 2
      Exit Sub
    End If

    mDset = Nothing
    mDset = New ADODB.Recordset
    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    ' gAbrirSomenteEvento is a global. When it is True, the branch filter is dropped and rows of
    ' every branch for that date, time and company can come back.
    If Not gAbrirSomenteEvento Then 'se for para abrir todos with nro de filial
      vSql = vSql & " AND NroFilial = %" & mNroFilial
    End If

    ' The IdEvento filter applies only when the global is True and midEvento is not empty. With
    ' the global True and midEvento empty, neither this filter nor the branch filter is added.
    If gAbrirSomenteEvento And midEvento <> "" Then 'se for para campo alterado buscar idevento
      vSql = vSql & " AND Idevento =$[" & midEvento & "]"
    End If

    ' mTipoEvento is an Object compared under Option Strict Off. Any value other than 1 and 2 adds
    ' no event filter.
    If mTipoEvento = 1 Then 'foi solicitado o campo alterado/incluido neste tipo de Evento
      vSql = vSql & " AND Evento =$[S-2400]"
    ElseIf mTipoEvento = 2 Then 'foi solicitado o campo alterado/incluido neste tipo de Evento
      vSql = vSql & " AND Evento =$[S-2405]"
    End If

    ' Without TotalSet, the key narrows the result to one person and no ORDER BY is added. With
    ' TotalSet, every person matching the other filters is returned, sorted by branch and then by
    ' name.
    If Not mTotalSet Then
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    Else
      vSql = vSql & " Order By NroFilial, nomeTrab ASC"
    End If

    With oSQL
      If .CR_Traduz(vSql, False) Then
        mDset = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With


    ' EOF right after the query means no rows. Retorno becomes 1 and the m fields are unchanged.
    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    ' sMoveDados sets Retorno to 0, or to 2 if a column cannot be copied.
    sMoveDados()

    Exit Sub
L0:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: BuscaChaveInteira            (Public)
  '   Tipo.........: Boolean
  '   Parametros...: 
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Function BuscaChaveInteira() As Boolean

    ' Checks whether a row with the full five-part key exists and records the answer in
    ' mChaveExiste and mBuscaChave for Salva. Unlike BuscaChave, it leaves mExportado alone, so a
    ' value the caller set for Exportado survives.
    On Error GoTo L2

    Dim vSql As String
    Dim vErr As Short
    Dim rs As ADODB.Recordset

    vSql = ""
    ' Both flags start False, so an early exit or an error leaves Salva blocked.
    mBuscaChave = False
    BuscaChaveInteira = False
    '
    '-------------------------------- Verificacoes iniciais ------------------------------
    '
    If mCnx Is Nothing Then
      vErr = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
      ' Exiting here leaves mBuscaChave False, so a following Salva fails with error 1024 instead
      ' of writing.
      Exit Function
    End If

    If mTipoBanco = -1 Then
      vErr = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSql = vSql & " AND NroFilial = %" & mNroFilial
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

    With oSQL
      If .CR_Traduz(vSql, False) Then
        rs = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo L1
      End If
    End With

    ' Only existence matters here; no column of the found row is read.
    If rs.EOF Then
      mChaveExiste = False
      BuscaChaveInteira = False
    Else
      mChaveExiste = True
      BuscaChaveInteira = True
    End If
    ' Reached only when the query ran, whatever its result. A translation failure jumps past this
    ' line to L1, leaving the flag False.
    mBuscaChave = True

L1:
    rs = Nothing
    Exit Function

L2:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChaveInteira = False

    Resume L1

  End Function
  '
  ' *********************************************************************************
  '   Procedimento.: BuscaChave               
  '   Parametros...: 
  '   Criacao......: 16/Dez/2015 11:50
  '   Alteracoes...: 
  ' *********************************************************************************
  '
  Public Function BuscaChave() As Boolean

    ' Runs the same existence test as BuscaChaveInteira, but also loads Exportado from the found
    ' row into mExportado, or empties it when no row exists. Salva then writes back the row's
    ' current Exportado unless the caller changes it after this call.
    On Error GoTo L2

    Dim vSql As String
    Dim vErr As Short
    Dim rs As ADODB.Recordset

    vSql = ""
    mBuscaChave = False
    BuscaChave = False
    '
    '-------------------------------- Verificacoes iniciais ------------------------------
    '
    If mCnx Is Nothing Then
      vErr = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    If mTipoBanco = -1 Then
      vErr = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
      Exit Function
    End If

    ' Cleared before the query, so a missing row or a failed translation leaves Exportado empty
    ' rather than holding a previous person's value.
    mExportado = ""

    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"

    vSql = vSql & " WHERE "

    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSql = vSql & " AND NroFilial = %" & mNroFilial
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

    With oSQL
      If .CR_Traduz(vSql, False) Then
        rs = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
        GoTo L1
      End If
    End With

    If rs.EOF Then
      mChaveExiste = False
      BuscaChave = False
    Else
      mChaveExiste = True
      BuscaChave = True
      ' Only Exportado is loaded. The other m fields keep what the caller set, so Salva writes
      ' those values over the row.
      If IsDBNull(rs.Fields("Exportado").Value) Then
        mExportado = ""
      Else
        mExportado = rs.Fields("Exportado").Value
      End If
    End If
    mBuscaChave = True

L1:
    rs = Nothing
    Exit Function

L2:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
    mBuscaChave = False
    BuscaChave = False

    Resume L1

  End Function
  '
  ' *********************************************************************************
  '   Procedimento.: Salva              
  '   Parametros...: pModo (Short - Por Valor)
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  '
  ' *********************************************************************************
  '
  Public Sub Salva(ByVal pModo As Short)

    ' Writes the m fields to ESO_CAD_BENEFICIARIO, either as an INSERT of all columns or as two
    ' UPDATEs located by the five-part key. It depends on the flags left by BuscaChave or
    ' BuscaChaveInteira. Retorno is 0 when the last statement was sent, and 2 on a refused mode, a
    ' translation failure or a runtime error.
    On Error GoTo L3

    Dim vSql As String = ""
    Dim lMode As Short
    Dim vErr As Short

    ' Without a prior search the code cannot tell whether the row exists, so it stops with error
    ' 1024.
    If Not mBuscaChave Then
      vErr = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
      mRetorno = 2
      Exit Sub
    End If

    ' The mode must agree with the search result: no row plus pModo 1 inserts, and an existing row
    ' plus any other pModo updates. The two mismatches stop with error 45 (update requested, no
    ' row) or error 15 (insert requested, row exists) and write nothing.
    If mChaveExiste = False Then
      If pModo = 1 Then
        lMode = 1
      Else
        vErr = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
    Else
      If pModo <> 1 Then
        lMode = 0
      Else
        vErr = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
    End If

' L1 is the restart point used by the error handler. lMode keeps its value, so a restart rebuilds
' and reruns the same kind of statement.
L1:
    If lMode = 1 Then

      vSql = "INSERT INTO ESO_CAD_BENEFICIARIO("
      vSql = vSql & "DataGeracao,"
      vSql = vSql & "HoraGeracao,"
      vSql = vSql & "CodEmpresa,"
      vSql = vSql & "NroFilial,"
      vSql = vSql & "cpfTrab,"
      vSql = vSql & "nisTrab,"
      vSql = vSql & "CodPessoa,"
      vSql = vSql & "chvIdentificacao,"
      vSql = vSql & "matricula,"
      vSql = vSql & "ESTipoCategoria,"
      vSql = vSql & "ESTipoVinculo,"
      vSql = vSql & "DtInicioIntervGeracao,"
      vSql = vSql & "DtFinalIntervGeracao,"
      vSql = vSql & "DtGeracao,"
      vSql = vSql & "IndExportacao,"
      vSql = vSql & "Exportado,"
      vSql = vSql & "Evento,"
      vSql = vSql & "versao,"
      vSql = vSql & "idEvento,"
      vSql = vSql & "indRetificacao,"
      vSql = vSql & "nrRecibo,"
      vSql = vSql & "tpAmb,"
      vSql = vSql & "procEmi,"
      vSql = vSql & "verProc,"
      vSql = vSql & "tpInscricao,"
      vSql = vSql & "nrInscricao,"
      vSql = vSql & "nomeTrab,"
      vSql = vSql & "dtAlteracao,"
      vSql = vSql & "sexo,"
      vSql = vSql & "racaCor,"
      vSql = vSql & "estadoCivil,"
      vSql = vSql & "incFisMen,"
      vSql = vSql & "dtIncFisMen,"
      vSql = vSql & "dtNascto,"
      vSql = vSql & "codMunicipioNascto,"
      vSql = vSql & "ufNascto,"
      vSql = vSql & "paisNascto,"
      vSql = vSql & "paisNacionalidade,"
      vSql = vSql & "nomeMae,"
      vSql = vSql & "nomePai,"
      vSql = vSql & "tpLogradouroEndBR,"
      vSql = vSql & "descLogradouroEndBR,"
      vSql = vSql & "nrLogradouroEndBR,"
      vSql = vSql & "complementoEndBR,"
      vSql = vSql & "bairroEndBR,"
      vSql = vSql & "cepEndBR,"
      vSql = vSql & "codMunicipioEndBR,"
      vSql = vSql & "ufEndBR,"
      vSql = vSql & "paisResidenciaEndExt,"
      vSql = vSql & "descLogradouroEndExt,"
      vSql = vSql & "nrLogradouroEndExt,"
      vSql = vSql & "complementoEndExt,"
      vSql = vSql & "bairroEndExt,"
      vSql = vSql & "nomeCidadeEndExt,"
      vSql = vSql & "codPostalEndExt,"
      vSql = vSql & "nrReciboRetorno,"
      vSql = vSql & "ChaveAlteracao)"
      vSql = vSql & " VALUES ("
      ' DataGeracao, a key column, also goes through IsDate6 on insert, so a rejected date inserts
      ' NULL there. The UPDATE WHERE clauses paste the value after @ without that check.
      If Not IsDate6(mDataGeracao) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mDataGeracao & ","
      End If
      ' Text columns are written as $[value] and numeric columns as %value. The values are
      ' concatenated as they stand.
      vSql = vSql & "$[" & mHoraGeracao & "],"
      vSql = vSql & "$[" & mCodEmpresa & "],"
      vSql = vSql & "%" & mNroFilial & ","
      vSql = vSql & "$[" & mcpfTrab & "],"
      vSql = vSql & "$[" & mnisTrab & "],"
      vSql = vSql & "%" & mCodPessoa & ","
      vSql = vSql & "$[" & mchvIdentificacao & "],"
      vSql = vSql & "$[" & mmatricula & "],"
      vSql = vSql & "%" & mESTipoCategoria & ","
      vSql = vSql & "%" & mESTipoVinculo & ","
      If Not IsDate6(mDtInicioIntervGeracao) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mDtInicioIntervGeracao & ","
      End If
      If Not IsDate6(mDtFinalIntervGeracao) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mDtFinalIntervGeracao & ","
      End If
      If Not IsDate6(mDtGeracao) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mDtGeracao & ","
      End If
      vSql = vSql & "$[" & mIndExportacao & "],"
      vSql = vSql & "$[" & mExportado & "],"
      vSql = vSql & "$[" & mEvento & "],"
      vSql = vSql & "$[" & mversao & "],"
      vSql = vSql & "$[" & midEvento & "],"
      vSql = vSql & "%" & mindRetificacao & ","
      vSql = vSql & "$[" & mnrRecibo & "],"
      vSql = vSql & "%" & mtpAmb & ","
      vSql = vSql & "%" & mprocEmi & ","
      vSql = vSql & "$[" & mverProc & "],"
      vSql = vSql & "%" & mtpInscricao & ","
      vSql = vSql & "$[" & mnrInscricao & "],"
      vSql = vSql & "$[" & mnomeTrab & "],"
      If Not IsDate6(mdtAlteracao) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mdtAlteracao & ","
      End If
      vSql = vSql & "$[" & msexo & "],"
      vSql = vSql & "%" & mracaCor & ","
      vSql = vSql & "%" & mestadoCivil & ","
      vSql = vSql & "$[" & mincFisMen & "],"
      If Not IsDate6(mdtIncFisMen) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mdtIncFisMen & ","
      End If
      If Not IsDate6(mdtNascto) Then
        vSql = vSql & "NULL,"
      Else
        vSql = vSql & "@" & mdtNascto & ","
      End If
      vSql = vSql & "$[" & mcodMunicipioNascto & "],"
      vSql = vSql & "$[" & mufNascto & "],"
      vSql = vSql & "$[" & mpaisNascto & "],"
      vSql = vSql & "$[" & mpaisNacionalidade & "],"
      vSql = vSql & "$[" & mnomeMae & "],"
      vSql = vSql & "$[" & mnomePai & "],"
      vSql = vSql & "$[" & mtpLogradouroEndBR & "],"
      vSql = vSql & "$[" & mdescLogradouroEndBR & "],"
      vSql = vSql & "$[" & mnrLogradouroEndBR & "],"
      vSql = vSql & "$[" & mcomplementoEndBR & "],"
      vSql = vSql & "$[" & mbairroEndBR & "],"
      vSql = vSql & "$[" & mcepEndBR & "],"
      vSql = vSql & "$[" & mcodMunicipioEndBR & "],"
      vSql = vSql & "$[" & mufEndBR & "],"
      vSql = vSql & "$[" & mpaisResidenciaEndExt & "],"
      vSql = vSql & "$[" & mdescLogradouroEndExt & "],"
      vSql = vSql & "$[" & mnrLogradouroEndExt & "],"
      vSql = vSql & "$[" & mcomplementoEndExt & "],"
      vSql = vSql & "$[" & mbairroEndExt & "],"
      vSql = vSql & "$[" & mnomeCidadeEndExt & "],"
      vSql = vSql & "$[" & mcodPostalEndExt & "],"
      ' The insert writes nrReciboRetorno and ChaveAlteracao in the same statement, whereas the
      ' update branch writes them in a separate second UPDATE.
      vSql = vSql & "$[" & mnrReciboRetorno & "],"
      vSql = vSql & "$[" & mChaveAlteracao & "])"
    Else
      ' The SET list leaves out the five key columns, so an update never moves a row to another
      ' key. It also leaves out nrReciboRetorno and ChaveAlteracao, which the second UPDATE
      ' handles.
      vSql = "UPDATE ESO_CAD_BENEFICIARIO SET "
      vSql = vSql & "cpfTrab =$[" & mcpfTrab & "],"
      vSql = vSql & "nisTrab =$[" & mnisTrab & "],"
      vSql = vSql & "CodPessoa = %" & mCodPessoa & ","
      vSql = vSql & "matricula =$[" & mmatricula & "],"
      vSql = vSql & "ESTipoCategoria = %" & mESTipoCategoria & ","
      vSql = vSql & "ESTipoVinculo = %" & mESTipoVinculo & ","
      If Not IsDate6(mDtInicioIntervGeracao) Then
        vSql = vSql & "DtInicioIntervGeracao = NULL,"
      Else
        vSql = vSql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
      End If
      If Not IsDate6(mDtFinalIntervGeracao) Then
        vSql = vSql & "DtFinalIntervGeracao = NULL,"
      Else
        vSql = vSql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
      End If
      If Not IsDate6(mDtGeracao) Then
        vSql = vSql & "DtGeracao = NULL,"
      Else
        vSql = vSql & "DtGeracao = @" & mDtGeracao & ","
      End If
      vSql = vSql & "IndExportacao =$[" & mIndExportacao & "],"
      vSql = vSql & "Exportado =$[" & mExportado & "],"
      vSql = vSql & "Evento =$[" & mEvento & "],"
      vSql = vSql & "versao =$[" & mversao & "],"
      vSql = vSql & "idEvento =$[" & midEvento & "],"
      vSql = vSql & "indRetificacao = %" & mindRetificacao & ","
      vSql = vSql & "nrRecibo =$[" & mnrRecibo & "],"
      vSql = vSql & "tpAmb = %" & mtpAmb & ","
      vSql = vSql & "procEmi = %" & mprocEmi & ","
      vSql = vSql & "verProc =$[" & mverProc & "],"
      vSql = vSql & "tpInscricao = %" & mtpInscricao & ","
      vSql = vSql & "nrInscricao =$[" & mnrInscricao & "],"
      vSql = vSql & "nomeTrab =$[" & mnomeTrab & "],"
      If Not IsDate6(mdtAlteracao) Then
        vSql = vSql & "dtAlteracao = NULL,"
      Else
        vSql = vSql & "dtAlteracao = @" & mdtAlteracao & ","
      End If
      vSql = vSql & "sexo =$[" & msexo & "],"
      vSql = vSql & "racaCor = %" & mracaCor & ","
      vSql = vSql & "estadoCivil = %" & mestadoCivil & ","
      vSql = vSql & "incFisMen = $[" & mincFisMen & "],"
      If Not IsDate6(mdtIncFisMen) Then
        vSql = vSql & "dtIncFisMen = NULL,"
      Else
        vSql = vSql & "dtIncFisMen =@" & mdtIncFisMen & ","
      End If
      If Not IsDate6(mdtNascto) Then
        vSql = vSql & "dtNascto = NULL,"
      Else
        vSql = vSql & "dtNascto =@" & mdtNascto & ","
      End If
      vSql = vSql & "codMunicipioNascto =$[" & mcodMunicipioNascto & "],"
      vSql = vSql & "ufNascto =$[" & mufNascto & "],"
      vSql = vSql & "paisNascto =$[" & mpaisNascto & "],"
      vSql = vSql & "paisNacionalidade =$[" & mpaisNacionalidade & "],"
      vSql = vSql & "nomeMae =$[" & mnomeMae & "],"
      vSql = vSql & "nomePai =$[" & mnomePai & "],"
      vSql = vSql & "tpLogradouroEndBR =$[" & mtpLogradouroEndBR & "],"
      vSql = vSql & "descLogradouroEndBR =$[" & mdescLogradouroEndBR & "],"
      vSql = vSql & "nrLogradouroEndBR =$[" & mnrLogradouroEndBR & "],"
      vSql = vSql & "complementoEndBR =$[" & mcomplementoEndBR & "],"
      vSql = vSql & "bairroEndBR =$[" & mbairroEndBR & "],"
      vSql = vSql & "cepEndBR =$[" & mcepEndBR & "],"
      vSql = vSql & "codMunicipioEndBR =$[" & mcodMunicipioEndBR & "],"
      vSql = vSql & "ufEndBR =$[" & mufEndBR & "],"
      vSql = vSql & "paisResidenciaEndExt =$[" & mpaisResidenciaEndExt & "],"
      vSql = vSql & "descLogradouroEndExt =$[" & mdescLogradouroEndExt & "],"
      vSql = vSql & "nrLogradouroEndExt =$[" & mnrLogradouroEndExt & "],"
      vSql = vSql & "complementoEndExt =$[" & mcomplementoEndExt & "],"
      vSql = vSql & "bairroEndExt =$[" & mbairroEndExt & "],"
      vSql = vSql & "nomeCidadeEndExt =$[" & mnomeCidadeEndExt & "],"
      vSql = vSql & "codPostalEndExt =$[" & mcodPostalEndExt & "]"

      ' The WHERE clause uses the same five key values the search matched, so the key fields must
      ' not change between the search and Salva.
      vSql = vSql & " WHERE "
      vSql = vSql & " DataGeracao = @" & mDataGeracao
      vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSql = vSql & " AND NroFilial = %" & mNroFilial
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

      ' The first UPDATE runs here, inside the branch. If its translation fails, Salva stops
      ' before the receipt UPDATE and nothing is changed.
      With oSQL
        If .CR_Traduz(vSql, False) Then
          mCnx.Execute(.CR_SQLGerado)
        Else
          vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
          mRetorno = 2
          Exit Sub
        End If
      End With

      ' This second statement is left in vSql and executed by the shared block after End If, the
      ' same block that runs the INSERT in the other branch.
      vSql = "UPDATE ESO_CAD_BENEFICIARIO SET "
      vSql = vSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
      vSql = vSql & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

      vSql = vSql & " WHERE "
      vSql = vSql & " DataGeracao = @" & mDataGeracao
      vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
      vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
      vSql = vSql & " AND NroFilial = %" & mNroFilial
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

    End If

    ' Runs the INSERT, or the receipt UPDATE after the data UPDATE has already run. A failure here
    ' in update mode leaves the data columns changed but the receipt columns unchanged.
    With oSQL
      If .CR_Traduz(vSql, False) Then
        mCnx.Execute(.CR_SQLGerado)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With

    ' Retorno 0 means the last statement was sent; Salva does not check how many rows it affected.
    mRetorno = 0

L2:
    Exit Sub

L3:
    ' If the error display returns 4, execution resumes at L1 and the statement is built and run
    ' again with the same field values; in update mode that means both statements. Any other
    ' answer sets Retorno to 2 and leaves through L2.
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
    If vErr = 4 Then
      Resume L1
    End If
    mRetorno = 2
    Resume L2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: sMoveDados              (Private)
  '   Parametros...: 
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...: 06/Nov/2014 09:40
  '                  04/Mar/2018 14:39
  '                  Alterado IDevento para Char como solicitado em level 1015-I
  ' *********************************************************************************
  '
  Private Sub sMoveDados()

    ' Copies the current mDset row into the m fields, turning nulls into an empty string or 0, and
    ' sets Retorno to 0. When mDset is Nothing or at EOF it only sets Retorno to 1. When a value
    ' cannot be converted it sets Retorno to 2 and leaves the fields after that column as they
    ' were.
    On Error GoTo L0

    Dim vErr As Short

    If mDset Is Nothing Then
      mRetorno = 1
      Exit Sub
    End If

    If mDset.EOF Then
      mRetorno = 1
      Exit Sub
    End If

    ' The key fields are overwritten too. After LeProximo the key properties point at the row just
    ' read, so BuscaChave, Salva or ExcluiAnterior would then act on that row.
    If IsDBNull(mDset.Fields("DataGeracao").Value) Then
      mDataGeracao = ""
    Else
      mDataGeracao = mDset.Fields("DataGeracao").Value
    End If
    If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
      mHoraGeracao = ""
    Else
      mHoraGeracao = mDset.Fields("HoraGeracao").Value
    End If
    If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
      mCodEmpresa = ""
    Else
      mCodEmpresa = mDset.Fields("CodEmpresa").Value
    End If
    If IsDBNull(mDset.Fields("NroFilial").Value) Then
      mNroFilial = 0
    Else
      mNroFilial = mDset.Fields("NroFilial").Value
    End If
    If IsDBNull(mDset.Fields("cpfTrab").Value) Then
      mcpfTrab = ""
    Else
      mcpfTrab = mDset.Fields("cpfTrab").Value
    End If
    If IsDBNull(mDset.Fields("nisTrab").Value) Then
      mnisTrab = ""
    Else
      mnisTrab = mDset.Fields("nisTrab").Value
    End If
    If IsDBNull(mDset.Fields("CodPessoa").Value) Then
      mCodPessoa = 0
    Else
      mCodPessoa = mDset.Fields("CodPessoa").Value
    End If
    If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
      mchvIdentificacao = ""
    Else
      mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
    End If
    If IsDBNull(mDset.Fields("matricula").Value) Then
      mmatricula = ""
    Else
      mmatricula = mDset.Fields("matricula").Value
    End If
    If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
      mESTipoCategoria = 0
    Else
      mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
    End If
    If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
      mESTipoVinculo = 0
    Else
      mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
    End If
    If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
      mDtInicioIntervGeracao = ""
    Else
      mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
    End If
    If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
      mDtFinalIntervGeracao = ""
    Else
      mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
    End If
    If IsDBNull(mDset.Fields("DtGeracao").Value) Then
      mDtGeracao = ""
    Else
      mDtGeracao = mDset.Fields("DtGeracao").Value
    End If
    If IsDBNull(mDset.Fields("IndExportacao").Value) Then
      mIndExportacao = ""
    Else
      mIndExportacao = mDset.Fields("IndExportacao").Value
    End If
    If IsDBNull(mDset.Fields("Exportado").Value) Then
      mExportado = ""
    Else
      mExportado = mDset.Fields("Exportado").Value
    End If
    If IsDBNull(mDset.Fields("Evento").Value) Then
      mEvento = ""
    Else
      mEvento = mDset.Fields("Evento").Value
    End If
    If IsDBNull(mDset.Fields("versao").Value) Then
      mversao = ""
    Else
      mversao = mDset.Fields("versao").Value
    End If
    If IsDBNull(mDset.Fields("idEvento").Value) Then
      midEvento = ""
    Else
      midEvento = mDset.Fields("idEvento").Value
    End If
    If IsDBNull(mDset.Fields("indRetificacao").Value) Then
      mindRetificacao = 0
    Else
      mindRetificacao = mDset.Fields("indRetificacao").Value
    End If


    If IsDBNull(mDset.Fields("nrRecibo").Value) Then
      mnrRecibo = ""
    Else
      mnrRecibo = mDset.Fields("nrRecibo").Value
    End If
    If IsDBNull(mDset.Fields("tpAmb").Value) Then
      mtpAmb = 0
    Else
      mtpAmb = mDset.Fields("tpAmb").Value
    End If
    If IsDBNull(mDset.Fields("procEmi").Value) Then
      mprocEmi = 0
    Else
      mprocEmi = mDset.Fields("procEmi").Value
    End If
    If IsDBNull(mDset.Fields("verProc").Value) Then
      mverProc = ""
    Else
      mverProc = mDset.Fields("verProc").Value
    End If
    If IsDBNull(mDset.Fields("tpInscricao").Value) Then
      mtpInscricao = 0
    Else
      mtpInscricao = mDset.Fields("tpInscricao").Value
    End If


    If IsDBNull(mDset.Fields("nrInscricao").Value) Then
      mnrInscricao = ""
    Else
      mnrInscricao = mDset.Fields("nrInscricao").Value
    End If
    If IsDBNull(mDset.Fields("nomeTrab").Value) Then
      mnomeTrab = ""
    Else
      mnomeTrab = mDset.Fields("nomeTrab").Value
    End If
    If IsDBNull(mDset.Fields("dtAlteracao").Value) Then
      mdtAlteracao = ""
    Else
      mdtAlteracao = mDset.Fields("dtAlteracao").Value
    End If
    If IsDBNull(mDset.Fields("Sexo").Value) Then
      msexo = ""
    Else
      msexo = mDset.Fields("Sexo").Value
    End If
    If IsDBNull(mDset.Fields("RacaCor").Value) Then
      mracaCor = 0
    Else
      mracaCor = mDset.Fields("RacaCor").Value
    End If
    If IsDBNull(mDset.Fields("EstadoCivil").Value) Then
      mestadoCivil = 0
    Else
      mestadoCivil = mDset.Fields("EstadoCivil").Value
    End If
    If IsDBNull(mDset.Fields("incFisMen").Value) Then
      mincFisMen = ""
    Else
      mincFisMen = mDset.Fields("incFisMen").Value
    End If
    If IsDBNull(mDset.Fields("dtIncFisMen").Value) Then
      mdtIncFisMen = 0
    Else
      mdtIncFisMen = mDset.Fields("dtIncFisMen").Value
    End If
    If IsDBNull(mDset.Fields("dtNascto").Value) Then
      mdtNascto = ""
    Else
      mdtNascto = mDset.Fields("dtNascto").Value
    End If
    If IsDBNull(mDset.Fields("codMunicipioNascto").Value) Then
      mcodMunicipioNascto = ""
    Else
      mcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
    End If
    If IsDBNull(mDset.Fields("ufNascto").Value) Then
      mufNascto = ""
    Else
      mufNascto = mDset.Fields("ufNascto").Value
    End If
    If IsDBNull(mDset.Fields("paisNascto").Value) Then
      mpaisNascto = ""
    Else
      mpaisNascto = mDset.Fields("paisNascto").Value
    End If
    If IsDBNull(mDset.Fields("paisNacionalidade").Value) Then
      mpaisNacionalidade = ""
    Else
      mpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
    End If
    If IsDBNull(mDset.Fields("NomeMae").Value) Then
      mnomeMae = ""
    Else
      mnomeMae = mDset.Fields("NomeMae").Value
    End If
    If IsDBNull(mDset.Fields("nomePai").Value) Then
      mnomePai = ""
    Else
      mnomePai = mDset.Fields("nomePai").Value
    End If
    If IsDBNull(mDset.Fields("tpLogradouroEndBR").Value) Then
      mtpLogradouroEndBR = ""
    Else
      mtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("descLogradouroEndBR").Value) Then
      mdescLogradouroEndBR = ""
    Else
      mdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("nrLogradouroEndBR").Value) Then
      mnrLogradouroEndBR = ""
    Else
      mnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("complementoEndBR").Value) Then
      mcomplementoEndBR = ""
    Else
      mcomplementoEndBR = mDset.Fields("complementoEndBR").Value
    End If
    If IsDBNull(mDset.Fields("bairroEndBR").Value) Then
      mbairroEndBR = ""
    Else
      mbairroEndBR = mDset.Fields("bairroEndBR").Value
    End If
    If IsDBNull(mDset.Fields("cepEndBR").Value) Then
      mcepEndBR = ""
    Else
      mcepEndBR = mDset.Fields("cepEndBR").Value
    End If
    If IsDBNull(mDset.Fields("codMunicipioEndBR").Value) Then
      mcodMunicipioEndBR = ""
    Else
      mcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
    End If
    If IsDBNull(mDset.Fields("ufEndBR").Value) Then
      mufEndBR = ""
    Else
      mufEndBR = mDset.Fields("ufEndBR").Value
    End If
    If IsDBNull(mDset.Fields("paisResidenciaEndExt").Value) Then
      mpaisResidenciaEndExt = ""
    Else
      mpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
    End If
    If IsDBNull(mDset.Fields("descLogradouroEndExt").Value) Then
      mdescLogradouroEndExt = ""
    Else
      mdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("nrLogradouroEndExt").Value) Then
      mnrLogradouroEndExt = ""
    Else
      mnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("complementoEndExt").Value) Then
      mcomplementoEndExt = ""
    Else
      mcomplementoEndExt = mDset.Fields("complementoEndExt").Value
    End If
    If IsDBNull(mDset.Fields("bairroEndExt").Value) Then
      mbairroEndExt = ""
    Else
      mbairroEndExt = mDset.Fields("bairroEndExt").Value
    End If
    If IsDBNull(mDset.Fields("nomeCidadeEndExt").Value) Then
      mnomeCidadeEndExt = ""
    Else
      mnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
    End If
    If IsDBNull(mDset.Fields("codPostalEndExt").Value) Then
      mcodPostalEndExt = ""
    Else
      mcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
    End If
    ' Unlike sBuscaHistorico, this copy includes nrReciboRetorno.
    If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
      mnrReciboRetorno = ""
    Else
      mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
    End If


    mRetorno = 0
    Exit Sub
L0:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: ExcluiAnterior              
  '   Parametros...: 
  '   Criacao......: 08/Dez/2015 14:27
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub ExcluiAnterior()

    ' Deletes the single row with the five-part key from ESO_CAD_BENEFICIARIO only. It does not
    ' check Exportado and does not touch ESO_CAD_BENEFICIARIO_DEP, unlike Exclui and ExcluiVinc.
    ' Retorno is 0 once the DELETE was sent, even if no row matched.
    On Error GoTo L0

    Dim vSql As String
    Dim vErr As Short

    vSql = "DELETE FROM ESO_CAD_BENEFICIARIO"
    vSql = vSql & " WHERE "
    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
    vSql = vSql & " AND NroFilial = %" & mNroFilial
    vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

    With oSQL
      If .CR_Traduz(vSql, False) Then
        mCnx.Execute(.CR_SQLGerado)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With

    mRetorno = 0
    Exit Sub
L0:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: Exclui              (Public)
  '   Parametros...: 
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub Exclui()

    ' Deletes the rows not marked S or E for the current generation date, time and company,
    ' together with their ESO_CAD_BENEFICIARIO_DEP rows. A nonzero NroFilial limits the deletion
    ' to one branch and key; 0 widens it to every branch and key.
    On Error GoTo L0

    Dim vSql As String
    Dim vErr As Short
    Dim rs As ADODB.Recordset

    vSql = "SELECT * FROM ESO_CAD_BENEFICIARIO"
    vSql = vSql & " WHERE "
    vSql = vSql & " DataGeracao = @" & mDataGeracao
    vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
    vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"

    vSql = vSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

    ' With NroFilial 0 and a filled chvIdentificacao, every unmarked row of that date, time and
    ' company is still removed, because the key filter is added only together with the branch
    ' filter.
    If mNroFilial <> 0 Then
      vSql = vSql & " AND NroFilial = %" & mNroFilial
      vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
    End If

    With oSQL
      If .CR_Traduz(vSql, False) Then
        rs = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
      End If
    End With

    Do While Not rs.EOF

      vSql = "DELETE FROM ESO_CAD_BENEFICIARIO"
      vSql = vSql & " WHERE "
      ' The values come from the selected row rather than the m fields because, with NroFilial 0,
      ' each row can have a different branch and key.
      vSql = vSql & " DataGeracao = @" & rs.Fields("DataGeracao").Value
      vSql = vSql & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
      vSql = vSql & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
      vSql = vSql & " AND NroFilial = %" & rs.Fields("NroFilial").Value
      vSql = vSql & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"

      With oSQL
        If .CR_Traduz(vSql, False) Then
          mCnx.Execute(.CR_SQLGerado)
        Else
          vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
          mRetorno = 2
          sFechaRs(rs)
          Exit Sub
        End If
      End With

      vSql = "DELETE FROM ESO_CAD_BENEFICIARIO_DEP"
      vSql = vSql & " WHERE "
      vSql = vSql & " DataGeracao = @" & rs.Fields("DataGeracao").Value
      vSql = vSql & " AND HoraGeracao =$[" & rs.Fields("HoraGeracao").Value & "]"
      vSql = vSql & " AND CodEmpresa =$[" & rs.Fields("CodEmpresa").Value & "]"
      vSql = vSql & " AND NroFilial = %" & rs.Fields("NroFilial").Value
      vSql = vSql & " AND chvIdentificacao =$[" & rs.Fields("chvIdentificacao").Value & "]"

      With oSQL
        If .CR_Traduz(vSql, False) Then
          mCnx.Execute(.CR_SQLGerado)
        Else
          vErr = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
          mRetorno = 2
          sFechaRs(rs)
          Exit Sub
        End If
      End With

      rs.MoveNext()

    Loop

    ' Rows deleted in earlier passes stay deleted when a later translation fails; this method
    ' opens no transaction.
    sFechaRs(rs)
    mRetorno = 0
    Exit Sub

L0:
    vErr = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
    sFechaRs(rs)
    mRetorno = 2

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: LeProximo               (Public)
  '   Parametros...: 
  '   Criacao......: 06/Set/2013 14:48
  '   Alteracoes...:
  '
  ' *********************************************************************************
  '
  Public Sub LeProximo()

    ' Advances mDset and loads the new row through sMoveDados, or sets Retorno to 1 at the end or
    ' when no cursor exists. Errors are ignored here, so a failing MoveNext falls through to the
    ' EOF test instead of reaching oErr.
    On Error Resume Next

    If mDset Is Nothing Then
      mRetorno = 1
    Else
      ' MoveNext comes first because MontaSet already loaded the first row. A caller can keep
      ' looping while Retorno stays 0.
      mDset.MoveNext()
      If mDset.EOF Then
        mRetorno = 1
      Else
        sMoveDados()
      End If
    End If

  End Sub
  '
  ' *********************************************************************************
  '   Procedimento.: sFechaRs              (Private)
  '   Parametros...: pRs (ADODB.Recordset - Por Valor)
  '   Descricao....: Fecha o recordset se estiver aberto
  ' *********************************************************************************
  '
  Private Sub sFechaRs(ByVal pRs As ADODB.Recordset)
    ' pRs is passed ByVal but refers to the same recordset object, so closing it closes the
    ' caller's cursor. Nothing and already-closed recordsets are skipped.
    If pRs Is Nothing Then Exit Sub
    If pRs.State = ADODB.ObjectStateEnum.adStateOpen Then pRs.Close()
  End Sub
#Region "IDisposable Support"
  ''' <summary>
  ''' Only calls the empty initialize routine. The initial state (mTipoBanco -1, both search flags
  ''' False, no connection) comes from the field initializers.
  ''' </summary>
  Sub New()
    Class_Initialize_VB6()
  End Sub
  ''' <summary>
  ''' Runs the terminate routine whatever the value of disposing, dropping the connection and cursor
  ''' references.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
  ' Este código foi adicionado por Visual Basic para implementar corretamente o padrão descartável.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
    Dispose(True)
    ' Finalization is suppressed for this instance once the references have been dropped.
    GC.SuppressFinalize(Me)
  End Sub
#End Region

End Class
