Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

Friend Class o77EsoMonitSauTrab
    Implements IDisposable

    '--------------------------------------------------------------------------------------------------
    Private Const ctObj As String = "o77EsoMonitSauTrab"
    '--------------------------------------------------------------------------------------------------
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only when BuscaChave finishes its lookup without error. Salva refuses to run while
    ''' it is False. mChaveExiste, declared just above, holds what that lookup found, and Salva uses
    ''' it to choose between INSERT and UPDATE.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' This is the connection used by every query. It is assigned through BDConexao. MontaSet and
    ''' BuscaChave check it for Nothing before building SQL. BuscaRetificacao, Exclui and ExcluiVinc
    ''' use it directly, so it must be assigned before they are called.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' MontaSet opens this recordset and LeProximo walks it. sMoveDados copies its current row into
    ''' the data fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status left by MontaSet, LeProximo, Salva, Exclui, ExcluiVinc and the row loader: 0 after
    ''' success, 1 when there is no row to load, 2 after missing setup, a failed SQL translation or
    ''' a runtime error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses the shape of MontaSet's query. True loads every row of one generation in listing
    ''' order; False loads only the row matching the full key. The BDConexao setter forces this to
    ''' True, so TotalSet = False must be written after the connection is assigned.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database kind supplied through BDClasse. The value -1 means it has not been set yet, and
    ''' MontaSet and BuscaChave stop with an error in that state. BuscaRetificacao adds one extra
    ''' receipt condition only when the kind is not 1.
    ''' </summary>
    Private mTipoBanco As Short = -1
    '--------------------------------------------------------------------------------------------------
    Private mDataGeracao As Object
    ''' <summary>
    ''' mDataGeracao, mHoraGeracao and mCodEmpresa identify one generation batch. Together with
    ''' mNroFilial, mchvIdentificacao, mdtASO and mtpASO they form the seven-column key used by
    ''' BuscaChave, Salva's UPDATE and the DELETE statements.
    ''' </summary>
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    ''' <summary>
    ''' Date fields are held as Object so they can carry either a date read from the table or the
    ''' empty string that sMoveDados stores for a NULL column. Salva turns that empty value back
    ''' into NULL.
    ''' </summary>
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnomeTrab As String = ""
    Private mdtASO As Object
    Private mtpASO As Short
    Private mresultadoASO As Short
    Private mnisResponsavelMonit As String = ""
    Private mnrCRMRespMonit As String = ""
    Private mufCRMRespMonit As String = ""
    Private mnomeMedico As String = ""
    Private mnrCRM As String = ""
    Private mufCRM As String = ""
    ''' <summary>
    ''' Receipt stored with the record by Salva and filled by sMoveDados. BuscaRetificacao reads the
    ''' same column straight from the table and returns it through its argument, not through this
    ''' field.
    ''' </summary>
    Private mnrReciboRetorno As String = ""
    Private mChaveAlteracao As String = ""
    Private mcodCateg As String = ""
    Private mcpfResponsavelMonit As String = ""
    Private mnomeResponsavelMonit As String = ""
    Private mcpfMedicoASO As String = ""
    Private mnisMedicoASO As String = ""
    '--------------------------------------------------------------------------------------------------
    Public Property DataGeracao() As Object
        Get
            ' Can hold a date or the empty string that sMoveDados uses for NULL. It is written
            ' after an @ marker in every generation filter, and Salva's INSERT writes NULL when it
            ' trims to empty.
            Return mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property HoraGeracao() As String
        Get
            ' Stored and compared as text in every generation filter. It must match the stored
            ' value exactly, for example a value read back by sMoveDados.
            Return mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property CodCateg() As String
        Get
            Return mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property cpfResponsavelMonit() As String
        Get
            Return mcpfResponsavelMonit
        End Get
        Set(ByVal Value As String)
            mcpfResponsavelMonit = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nomeResponsavelMonit() As String
        Get
            Return mnomeResponsavelMonit
        End Get
        Set(ByVal Value As String)
            mnomeResponsavelMonit = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property cpfMedicoAso() As String
        Get
            Return mcpfMedicoASO
        End Get
        Set(ByVal Value As String)
            mcpfMedicoASO = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nisMedicoAso() As String
        Get
            Return mnisMedicoASO
        End Get
        Set(ByVal Value As String)
            mnisMedicoASO = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property NroFilial() As Short
        Get
            ' Also switches Exclui between two modes: 0 removes every unexported record of the
            ' generation, while any other value narrows the delete to the single keyed record.
            Return mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property cpfTrab() As String
        Get
            Return mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nisTrab() As String
        Get
            Return mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property CodPessoa() As Integer
        Get
            Return mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property chvIdentificacao() As String
        Get
            ' Part of the seven-column key. BuscaRetificacao and ExcluiVinc filter on it, with the
            ' ASO date and type, across all generations of the company.
            Return mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property matricula() As String
        Get
            Return mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property ESTipoCategoria() As Short
        Get
            Return mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property ESTipoVinculo() As Short
        Get
            Return mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property DtInicioIntervGeracao() As Object
        Get
            Return mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property DtFinalIntervGeracao() As Object
        Get
            Return mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property DtGeracao() As Object
        Get
            Return mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property IndExportacao() As String
        Get
            Return mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property Exportado() As String
        Get
            ' The values S and E mark a record as exported. Exclui and ExcluiVinc never delete
            ' such rows, and BuscaRetificacao considers only them. Any other value, including
            ' NULL, leaves a row deletable.
            Return mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property Evento() As String
        Get
            Return mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property idEvento() As String
        Get
            ' Besides being stored with the record, this value narrows MontaSet to one event when
            ' gAbrirSomenteEvento is set and the value is not empty.
            Return midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property indRetificacao() As Short
        Get
            Return mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set

    End Property

    '--------------------------------------------------------------------------------------------------
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean

        ' Finds the most recent exported record (Exportado S or E) with the same company, key, ASO
        ' date and type in the environment held by gTipoAmbAtualeSocial that has a receipt. It
        ' returns True and writes that receipt into pnrReciboRetorno only when the newest such row
        ' has Exportado = S. Otherwise it returns False and leaves the argument unchanged.
        ' DataGeracao, HoraGeracao and NroFilial play no part in the search.
        On Error GoTo TrataErro

        Dim sSQL As String
        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =" & "$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO
        ' Both exported states are fetched so that a newer E row can take precedence over an older
        ' S row. Only the first row after sorting is examined below.
        sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' The extra condition is added for every database kind except 1. For kind 1, only the IS
        ' NOT NULL test restricts the receipt.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Sorted newest first by generation date, then time, then receipt text, so the first row
        ' of rs is the latest candidate.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        Dim rs As ADODB.Recordset
        With oSQL
            ' CR_Traduz rewrites the marker syntax ($[ ] around text, @ before dates, % before
            ' numbers) into the statement exposed as CR_SQLGerado. If it fails, its message is
            ' shown and the function leaves without querying.
            If .CR_Traduz(sSQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: BuscaChave", 0)
                GoTo TrataRetorno
            End If
        End With

        ' Example: rows (day 10, E) and (day 5, S) sort with the E row first, so the result is
        ' False even though an S row with a receipt exists. With only (day 5, S, receipt R), the
        ' result is True and pnrReciboRetorno becomes R.
        If Not rs.EOF Then
            If rs.Fields("Exportado").Value = "S" Then
                ' The query already excludes NULL receipts, so this test only guards the read of
                ' the field itself.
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
TrataRetorno:
        rs = Nothing
        Exit Function
' A runtime error is reported and control resumes at TrataRetorno. The function then returns
' whatever value had been assigned so far, which is False by default.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                                           "Método: BuscaChave", 0)


        Resume TrataRetorno
        Resume

        Return BuscaRetificacao
    End Function
    '--------------------------------------------------------------------------------------------------
    Public Property nrRecibo() As String
        Get
            Return mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property tpAmb() As Short
        Get
            ' Value stored with the record. BuscaRetificacao and ExcluiVinc filter on the global
            ' gTipoAmbAtualeSocial instead of on this field.
            Return mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property procEmi() As Short
        Get
            Return mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property verProc() As String
        Get
            Return mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property tpInscricao() As Short
        Get
            Return mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nrInscricao() As String
        Get
            Return mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nomeTrab() As String
        Get
            Return mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property dtASO() As Object
        Get
            ' Held as Object like the other dates. It is written after the @ marker in every keyed
            ' query, so it should hold the value read from the table or an equivalent date.
            Return mdtASO
        End Get
        Set(ByVal Value As Object)
            mdtASO = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property tpASO() As Short
        Get
            ' Last of the seven key columns. BuscaRetificacao and ExcluiVinc also filter on it.
            Return mtpASO
        End Get
        Set(ByVal Value As Short)
            mtpASO = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property resultadoASO() As Short
        Get
            Return mresultadoASO
        End Get
        Set(ByVal Value As Short)
            mresultadoASO = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nisResponsavelMonit() As String
        Get
            Return mnisResponsavelMonit
        End Get
        Set(ByVal Value As String)
            mnisResponsavelMonit = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nrCRMRespMonit() As String
        Get
            Return mnrCRMRespMonit
        End Get
        Set(ByVal Value As String)
            mnrCRMRespMonit = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property ufCRMRespMonit() As String
        Get
            Return mufCRMRespMonit
        End Get
        Set(ByVal Value As String)
            mufCRMRespMonit = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nomeMedico() As String
        Get
            Return mnomeMedico
        End Get
        Set(ByVal Value As String)
            mnomeMedico = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nrCRM() As String
        Get
            Return mnrCRM
        End Get
        Set(ByVal Value As String)
            mnrCRM = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property ufCRM() As String
        Get
            Return mufCRM
        End Get
        Set(ByVal Value As String)
            mufCRM = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property nrReciboRetorno() As String
        Get
            Return mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property ChaveAlteracao() As String
        Get
            Return mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set

    End Property
    '--------------------------------------------------------------------------------------------------
    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Assigning a connection also sets mTotalSet to True, so MontaSet defaults to the full
            ' listing after connecting. Write TotalSet afterwards to switch to a single keyed row.
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True

        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public ReadOnly Property Retorno() As Short
        Get
            ' Callers can loop while this is 0: MontaSet loads the first row, then each LeProximo
            ' loads the next until this reports 1.
            Return mRetorno
        End Get
    End Property
    '--------------------------------------------------------------------------------------------------
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' Must be written after BDConexao, because that setter overwrites this flag with True.
            mTotalSet = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Until this is written, mTipoBanco stays -1 and MontaSet and BuscaChave refuse to
            ' run.
            mTipoBanco = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------
    Public Sub MontaSet()
        ' Opens mDset with the rows of one generation (DataGeracao, HoraGeracao, CodEmpresa) and
        ' loads the first row into the fields. With mTotalSet True it takes every row, ordered by
        ' branch, worker name, ASO date and type. With mTotalSet False it adds the other key
        ' columns, so at most the one keyed row is read. Retorno ends as 0 when a row was loaded,
        ' 1 when none matched, and 2 on missing setup or an error.
        On Error GoTo TrataErro

        Dim sSQL As String = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, _
                                               "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, _
                                               "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from a previous call is closed and dropped before the new query replaces
        ' it. This stops LeProximo from continuing through rows of an earlier query.
        Call sFechaRs(mDset)
        mDset = Nothing

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
        ' gAbrirSomenteEvento is a one-shot global request. When it is set and idEvento is
        ' present, the query is narrowed to that event and the flag is cleared, so only this call
        ' is affected. If idEvento is empty, the flag stays set for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =" & "$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' Example: after BDConexao (mTotalSet True), the statement ends with the ORDER BY and
        ' returns the whole batch. After TotalSet = False, it also filters by NroFilial,
        ' chvIdentificacao, dtASO and tpASO and has no ORDER BY.
        If Not mTotalSet Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO
        Else
            sSQL = sSQL & " Order By NroFilial, nomeTrab, dtASO, tpASO ASC"
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the fields holding whatever values they had before. Only a
        ' non-empty result overwrites them through sMoveDados, which also sets Retorno to 0.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                           "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Function BuscaChave() As Boolean
        ' Checks whether a row with the full seven-column key already exists and records the
        ' answer for Salva. mChaveExiste holds the result, and mBuscaChave becomes True only when
        ' the query actually ran. Returns True when the row exists. It must be called after the
        ' key properties are set and before Salva, which reads both flags.
        Dim sSQL As String = ""

        On Error GoTo TrataErro

        ' mBuscaChave and the return value start False, so any early exit or error leaves Salva
        ' blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, _
                                               "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, _
                                               "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO

        Dim rs As ADODB.Recordset
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: BuscaChave", 0)
                GoTo TrataRetorno
            End If
        End With

        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran. The translation-failure path jumps straight to
        ' TrataRetorno and skips this line.
        mBuscaChave = True

TrataRetorno:
        Call sFechaRs(rs)
        rs = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                                           "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume TrataRetorno

    End Function
    '--------------------------------------------------------------------------------------------------
    Public Sub Salva(ByVal pModo As Short)
        ' Writes the current field values to ESO_MONIT_SAU_TRAB as an INSERT or an UPDATE, chosen
        ' from pModo and the key check done by BuscaChave. pModo = 1 requires the key to be absent
        ' and inserts; any other pModo requires the key to exist and updates. Retorno is 0 after
        ' the statement runs. It is 2 when the key check was not done, the mode contradicts it,
        ' translation fails, or an error is not retried.
        Dim sSQL As String = ""

        On Error GoTo TrataErro

        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, _
                                               "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim iModo As Short

        ' Cases: key absent and pModo 1 gives INSERT; key absent and pModo 0 reports error 45; key
        ' present and pModo 1 reports error 15; key present and pModo 2 gives UPDATE.
        If mChaveExiste = False Then
            If pModo = 1 Then
                iModo = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, _
                                                   "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        ElseIf pModo = 1 Then
            Call oErr.CR_ExibeErros(15, "", 16, _
                                               "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        Else
            iModo = 0
        End If

' Target of the retry in TrataErro. A retried call rebuilds the whole statement from the current
' fields before running it again.
MontaSQL:
        If iModo = 1 Then
            ' The column list and the VALUES list below must stay in the same order. Adding a
            ' column means adding it to both lists, to the UPDATE and to sMoveDados.
            sSQL = "INSERT INTO ESO_MONIT_SAU_TRAB("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "DtInicioIntervGeracao,"
            sSQL = sSQL & "DtFinalIntervGeracao,"
            sSQL = sSQL & "DtGeracao,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "dtASO,"
            sSQL = sSQL & "tpASO,"
            sSQL = sSQL & "resultadoASO,"
            sSQL = sSQL & "nisResponsavelMonit,"
            sSQL = sSQL & "nrCRMRespMonit,"
            sSQL = sSQL & "ufCRMRespMonit,"
            sSQL = sSQL & "nomeMedico,"
            sSQL = sSQL & "nrCRM,"
            sSQL = sSQL & "ufCRM,"
            sSQL = sSQL & "nrReciboRetorno,"
            sSQL = sSQL & "codCateg,"
            sSQL = sSQL & "cpfResponsavelMonit,"
            sSQL = sSQL & "nomeResponsavelMonit,"
            sSQL = sSQL & "cpfMedicoASO,"
            sSQL = sSQL & "nisMedicoASO,"
            sSQL = sSQL & "ChaveAlteracao)"
            sSQL = sSQL & " VALUES ("
            ' A date column becomes NULL when its value trims to empty, which is what sMoveDados
            ' stores for a NULL column. A loaded row with empty dates is therefore written back
            ' with NULLs.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mnisTrab & "],"
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtGeracao & ","
            End If
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mindRetificacao & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            If Trim(mdtASO) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtASO & ","
            End If
            sSQL = sSQL & "%" & mtpASO & ","
            sSQL = sSQL & "%" & mresultadoASO & ","
            sSQL = sSQL & "$[" & mnisResponsavelMonit & "],"
            sSQL = sSQL & "$[" & mnrCRMRespMonit & "],"
            sSQL = sSQL & "$[" & mufCRMRespMonit & "],"
            sSQL = sSQL & "$[" & mnomeMedico & "],"
            sSQL = sSQL & "$[" & mnrCRM & "],"
            sSQL = sSQL & "$[" & mufCRM & "],"
            sSQL = sSQL & "$[" & mnrReciboRetorno & "],"
            sSQL = sSQL & "$[" & mcodCateg & "],"
            sSQL = sSQL & "$[" & mcpfResponsavelMonit & "],"
            sSQL = sSQL & "$[" & mnomeResponsavelMonit & "],"
            sSQL = sSQL & "$[" & mcpfMedicoASO & "],"
            sSQL = sSQL & "$[" & mnisMedicoASO & "],"
            sSQL = sSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The seven key columns are not in the SET list; they only select the row in the WHERE
            ' clause, so an UPDATE cannot change them. The row to update is the one whose key
            ' values are currently held in the fields.
            sSQL = "UPDATE ESO_MONIT_SAU_TRAB SET "
            sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' Unlike the INSERT, dates here are checked with IsDate6, so any value it does not
            ' accept, not only an empty string, is written as NULL.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                sSQL = sSQL & "DtInicioIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                sSQL = sSQL & "DtFinalIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                sSQL = sSQL & "DtGeracao = NULL,"
            Else
                sSQL = sSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            sSQL = sSQL & "resultadoASO = %" & mresultadoASO & ","
            sSQL = sSQL & "nisResponsavelMonit =$[" & mnisResponsavelMonit & "],"
            sSQL = sSQL & "nrCRMRespMonit =$[" & mnrCRMRespMonit & "],"
            sSQL = sSQL & "ufCRMRespMonit =$[" & mufCRMRespMonit & "],"
            sSQL = sSQL & "nomeMedico =$[" & mnomeMedico & "],"
            sSQL = sSQL & "nrCRM =$[" & mnrCRM & "],"
            sSQL = sSQL & "ufCRM =$[" & mufCRM & "],"
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            sSQL = sSQL & "codCateg =$[" & mcodCateg & "],"
            sSQL = sSQL & "cpfResponsavelMonit =$[" & mcpfResponsavelMonit & "],"
            sSQL = sSQL & "nomeResponsavelMonit =$[" & mnomeResponsavelMonit & "],"
            sSQL = sSQL & "cpfMedicoASO =$[" & mcpfMedicoASO & "],"
            sSQL = sSQL & "nisMedicoASO =$[" & mnisMedicoASO & "],"
            sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' Executed without reading a record count, so an UPDATE that matches no row still
                ' leaves Retorno at 0.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

TrataRetorno:
        Exit Sub

TrataErro:
        ' When the error routine returns 4, execution resumes at MontaSQL and the statement is
        ' rebuilt and run again. Any other answer sets Retorno to 2 and leaves through
        ' TrataRetorno.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                           "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If
        mRetorno = 2

        Resume TrataRetorno

    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub sMoveDados()

        ' Copies every column of mDset's current row into the matching field. NULL becomes an
        ' empty string for text and date fields and 0 for numeric ones, and Retorno is then set to
        ' 0. Retorno is 1 when there is no recordset or it is at EOF. It is 2 on a read or
        ' conversion error, in which case fields already copied keep their new values.
        On Error GoTo TrataErro


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' DataGeracao and the other date columns become an empty string on NULL. This matches the
        ' Trim test that Salva's INSERT uses to write NULL back.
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
        ' Numeric columns are assigned straight into Short or Integer fields. A value outside the
        ' field's range raises an error that TrataErro reports with Retorno 2.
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
        ' dtASO is part of the key used by BuscaChave, Salva's UPDATE and the deletes, so the
        ' value read here is the one those filters will compare against.
        If IsDBNull(mDset.Fields("dtASO").Value) Then
            mdtASO = ""
        Else
            mdtASO = mDset.Fields("dtASO").Value
        End If
        If IsDBNull(mDset.Fields("tpASO").Value) Then
            mtpASO = 0
        Else
            mtpASO = mDset.Fields("tpASO").Value
        End If
        If IsDBNull(mDset.Fields("resultadoASO").Value) Then
            mresultadoASO = 0
        Else
            mresultadoASO = mDset.Fields("resultadoASO").Value
        End If
        If IsDBNull(mDset.Fields("nisResponsavelMonit").Value) Then
            mnisResponsavelMonit = ""
        Else
            mnisResponsavelMonit = mDset.Fields("nisResponsavelMonit").Value
        End If
        If IsDBNull(mDset.Fields("nrCRMRespMonit").Value) Then
            mnrCRMRespMonit = ""
        Else
            mnrCRMRespMonit = mDset.Fields("nrCRMRespMonit").Value
        End If
        If IsDBNull(mDset.Fields("ufCRMRespMonit").Value) Then
            mufCRMRespMonit = ""
        Else
            mufCRMRespMonit = mDset.Fields("ufCRMRespMonit").Value
        End If
        If IsDBNull(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If
        If IsDBNull(mDset.Fields("nrCRM").Value) Then
            mnrCRM = ""
        Else
            mnrCRM = mDset.Fields("nrCRM").Value
        End If
        If IsDBNull(mDset.Fields("ufCRM").Value) Then
            mufCRM = ""
        Else
            mufCRM = mDset.Fields("ufCRM").Value
        End If
        ' Columns are looked up by name, so the order of these blocks does not have to follow the
        ' table or the INSERT column list.
        If IsDBNull(mDset.Fields("CodCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("CodCateg").Value
        End If
        If IsDBNull(mDset.Fields("cpfResponsavelMonit").Value) Then
            mcpfResponsavelMonit = ""
        Else
            mcpfResponsavelMonit = mDset.Fields("cpfResponsavelMonit").Value
        End If
        If IsDBNull(mDset.Fields("nomeResponsavelMonit").Value) Then
            mnomeResponsavelMonit = ""
        Else
            mnomeResponsavelMonit = mDset.Fields("nomeResponsavelMonit").Value
        End If
        If IsDBNull(mDset.Fields("cpfMedicoAso").Value) Then
            mcpfMedicoASO = ""
        Else
            mcpfMedicoASO = mDset.Fields("cpfMedicoAso").Value
        End If
        If IsDBNull(mDset.Fields("nisMedicoAso").Value) Then
            mnisMedicoASO = ""
        Else
            mnisMedicoASO = mDset.Fields("nisMedicoAso").Value
        End If
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                           "Método: MoveDados", 0)
        mRetorno = 2

    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Sub Exclui()
        ' Deletes unexported records of the current generation together with their rows in
        ' ESO_MONIT_SAU_TRAB_EXAMES. It first selects the candidates, then issues two DELETEs for
        ' each one, keyed on that row's own seven key columns. Retorno is 0 when every candidate
        ' was handled and 2 on failure. Rows deleted before a failure stay deleted.
        Dim sSQL As String

        On Error GoTo TrataErro

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =" & "$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =" & "$[" & mCodEmpresa & "]"
        ' NULL is tested separately because a comparison with NULL is never true. Without this
        ' test, records never marked as exported would not be candidates.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Example: with NroFilial 0, every unexported record of the generation is removed,
        ' whatever its branch. With NroFilial 3, only the record matching branch 3, the key, the
        ' ASO date and the type is a candidate.
        If mNroFilial <> 0 Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtASO = @" & mdtASO
            sSQL = sSQL & " AND tpASO = %" & mtpASO
        End If

        Dim rs As ADODB.Recordset
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: Exclui", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With

        ' Each DELETE uses values read from rs rather than the object's fields. In the
        ' whole-generation case, each candidate therefore removes exactly its own row and its own
        ' exam rows.
        While Not rs.EOF
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =" & "$[" & rs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =" & "$[" & rs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rs.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & rs.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rs.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rs.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                                   "Método: Exclui", 0)
                    mRetorno = 2
                    Call sFechaRs(rs)
                    Exit Sub
                End If
            End With
            ' Exam rows are removed right after their parent row, using the same seven key values.
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =" & "$[" & rs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =" & "$[" & rs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rs.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & rs.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rs.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rs.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                                   "Método: Exclui", 0)
                    mRetorno = 2
                    Call sFechaRs(rs)
                    Exit Sub
                End If
            End With
            rs.MoveNext()
        End While

        mRetorno = 0
        Call sFechaRs(rs)
        Exit Sub

' A runtime error is reported, Retorno becomes 2 and the candidate recordset is closed.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                           "Método: Exclui", 0)
        mRetorno = 2
        Call sFechaRs(rs)

    End Sub
    Public Sub ExcluiVinc()
        Dim sSQL As String

        ' Deletes the unexported records for one company, branch, key, ASO date and type in the
        ' current environment, across every generation date and time, together with their exam
        ' rows. It works like Exclui, except the candidate query ignores DataGeracao and
        ' HoraGeracao and adds the tpAmb filter. Each candidate is then deleted by its own full
        ' key.
        On Error GoTo TrataErro

        sSQL = "SELECT * FROM ESO_MONIT_SAU_TRAB"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =" & "$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =" & "$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtASO = @" & mdtASO
        sSQL = sSQL & " AND tpASO = %" & mtpASO
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Only rows of the environment in gTipoAmbAtualeSocial are candidates. Records with the
        ' same key in other environments are kept.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        Dim rs As ADODB.Recordset
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                               "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Example: two unexported generations of the same ASO at different times both match. Both
        ' are deleted, each with its own exam rows.
        While Not rs.EOF
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =" & "$[" & rs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =" & "$[" & rs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rs.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & rs.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rs.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rs.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                                   "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            sSQL = "DELETE FROM ESO_MONIT_SAU_TRAB_EXAMES"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rs.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =" & "$[" & rs.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =" & "$[" & rs.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND NroFilial = %" & rs.Fields("NroFilial").Value
            sSQL = sSQL & " AND chvIdentificacao =" & "$[" & rs.Fields("chvIdentificacao").Value & "]"
            sSQL = sSQL & " AND dtASO = @" & rs.Fields("dtASO").Value
            sSQL = sSQL & " AND tpASO = %" & rs.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, _
                                                   "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            rs.MoveNext()
        End While

        mRetorno = 0

        Exit Sub

' A runtime error is reported and Retorno becomes 2. Deletes already executed in earlier
' iterations remain in effect.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
                                           "Método: ExcluiVinc", 0)
        mRetorno = 2

    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Sub LeProximo()

        ' Advances mDset by one row and loads it through sMoveDados, which sets Retorno to 0. At
        ' EOF, or when there is no recordset, Retorno becomes 1 and the fields keep the previous
        ' row. Errors are ignored here, so a failed step shows only through the Retorno value that
        ' follows.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub sFechaRs(ByRef rs As ADODB.Recordset)
        ' Closes a recordset only if it exists and is open, ignoring any error, so it can be
        ' called on Nothing or an already-closed recordset. It does not clear the reference;
        ' callers set it to Nothing themselves where they need to.
        On Error Resume Next
        If Not rs Is Nothing Then
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub Class_Initialize_VB6()

    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub Class_Terminate_VB6()
        ' Drops this object's references to the recordset and to the caller-supplied connection.
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Sub New()
        ' Calls Class_Initialize_VB6, which contains no statements.
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    '--------------------------------------------------------------------------------------------------
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Runs the release in Class_Terminate_VB6 through the overload below and suppresses
        ' finalization.
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    'IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not examined; every call runs the same release of the two
        ' references.
        Class_Terminate_VB6()
    End Sub
End Class
