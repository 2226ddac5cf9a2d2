Option Explicit On

Imports Microsoft.VisualBasic
Imports VBLibrary
''' <summary>
''' Wraps a single table, ESO_EXAME_TOX_TRAB, through ADODB: its properties mirror the table's
''' columns, and its methods read, insert, update and delete rows. Outcomes are reported through
''' Retorno rather than by exceptions: 0 means success, 1 means no row or the end of the set, and 2
''' means an error that oErr.CR_ExibeErros has already shown. Every statement is written with
''' $[...], @ and % markers and passed to oSQL.CR_Traduz, and only the CR_SQLGerado text is
''' executed. Rows are identified by seven columns: DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
''' chvIdentificacao, dtASO and tpASO.
''' </summary>
Class o77EsoExameToxTrab
    Implements IDisposable

    Const ctObj = "o77EsoExameToxTrab"
    ''' <summary>
    ''' Set True by BuscaChave when the seven-column key matched a row. Salva reads it to choose
    ''' between UPDATE and INSERT.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Records that BuscaChave finished without error. Salva refuses to run until this is True, so
    ''' BuscaChave must be called after the key properties are set and before Salva. Nothing resets
    ''' it after a save, so a later Salva reuses the earlier lookup.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection supplied through BDConexao. MontaSet and BuscaChave stop with error 1002 while it
    ''' is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. sMoveDados copies its current row into
    ''' the fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status read by callers through Retorno: 0 for success, 1 for no row or end of data, 2 for
    ''' failure.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns the whole generation batch in order. When False, it filters down
    ''' to the single keyed row. Setting BDConexao also sets this to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means the database type was never given through BDClasse. MontaSet and BuscaChave reject
    ''' that with error 1020. BuscaRetificacao adds an extra nrReciboRetorno filter for any value
    ''' other than 1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Date-like columns are held as Object so they can carry either a database value or "".
    ''' sMoveDados stores "" for NULL, and Salva turns "" back into NULL on INSERT.
    ''' </summary>
    Private mDataGeracao As Object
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
    Private mnrReciboRetorno As String = ""
    Private mChaveAlteracao As String = ""
    Private mcodCateg As String = ""
    Private mdtExameTox As Object
    Private mcnpjLabTox As String = ""
    Private mcodSeqlExameTox As String = ""
    Private mnomeMedTox As String = ""
    Private mnrCRMTox As String = ""
    Private mufCRMTox As String = ""
    Private mindRecusa As String = ""

    ''' <summary>
    ''' DataGeracao and HoraGeracao, together with CodEmpresa, name a generation batch. They are
    ''' also the first three of the seven key columns used by every lookup, update and delete.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property CodCateg() As String
        Get
            CodCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property

    Public Property dtExameTox() As Object
        Get
            dtExameTox = mdtExameTox
        End Get
        Set(ByVal Value As Object)
            mdtExameTox = Value
        End Set
    End Property

    Public Property CnpjLabTox() As String
        Get
            CnpjLabTox = mcnpjLabTox
        End Get
        Set(ByVal Value As String)
            mcnpjLabTox = Value
        End Set
    End Property

    Public Property CodSeqlExameTox() As String
        Get
            CodSeqlExameTox = mcodSeqlExameTox
        End Get
        Set(ByVal Value As String)
            mcodSeqlExameTox = Value
        End Set
    End Property

    Public Property nomeMedTox() As String
        Get
            nomeMedTox = mnomeMedTox
        End Get
        Set(ByVal Value As String)
            mnomeMedTox = Value
        End Set
    End Property

    Public Property nrCrmTox() As String
        Get
            nrCrmTox = mnrCRMTox
        End Get
        Set(ByVal Value As String)
            mnrCRMTox = Value
        End Set
    End Property

    Public Property ufCrmTox() As String
        Get
            ufCrmTox = mufCRMTox
        End Get
        Set(ByVal Value As String)
            mufCRMTox = Value
        End Set
    End Property

    Public Property indRecusa() As String
        Get
            indRecusa = mindRecusa
        End Get
        Set(ByVal Value As String)
            mindRecusa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property

    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks for the most recent exported row of the same worker record in the current environment.
    ''' It returns True only if that newest row has Exportado "S", and then hands back its
    ''' nrReciboRetorno through the ByRef argument. The argument is left untouched whenever the
    ''' result is False.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo TrataErro
        Dim lSQL As String
        Dim rset As ADODB.Recordset

        ' Unlike the key lookups, this query does not filter on DataGeracao, HoraGeracao or
        ' NroFilial. It therefore spans every generation batch for the company, chvIdentificacao,
        ' dtASO and tpASO.
        lSQL = "SELECT * FROM ESO_EXAME_TOX_TRAB"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND dtASO = @" & mdtASO
        lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)
        ' Only rows marked "S" or "E" qualify here. The opposite filter is used by Exclui and
        ' ExcluiVinc, so rows seen here are never deleted by those methods.
        lSQL = lSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' Restricts the search to the environment held in gTipoAmbAtualeSocial, so rows saved
        ' under another tpAmb value are ignored.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        lSQL = lSQL & " AND nrReciboRetorno Is not Null"
        ' When mTipoBanco is 1 this filter is not added, so rows whose nrReciboRetorno is "@@" can
        ' be returned for that database type.
        If mTipoBanco <> 1 Then
            lSQL = lSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Sorting newest first means only the first row decides the result. For example, if an
        ' older row has Exportado "S" and a newer one has "E", the newer "E" row comes first and
        ' the function returns False.
        lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            ' If the translation fails, the error is shown and control jumps to Saida. In that
            ' case rset is still Nothing and the function keeps its default False.
            If .CR_Traduz(lSQL, False) Then
                rset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, _
                                        .CR_MsgErro & vbNewLine & _
                                        .CR_SQLGerado, 16, _
                                        "Método: BuscaChave", 0)

                GoTo Saida
            End If
        End With

        If rset.EOF = False Then
            ' Exportado "E" also passes the WHERE clause but yields False, so only a latest row
            ' marked "S" supplies a receipt.
            If rset.Fields("Exportado").Value = "S" Then
                If IsDBNull(rset.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = rset.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If

' Shared exit for both the normal and the error path. It closes the recordset only when one was
' opened and is not already closed.
Saida:
        If Not rset Is Nothing AndAlso rset.State <> ADODB.ObjectStateEnum.adStateClosed Then rset.Close()
        rset = Nothing
        Exit Function
TrataErro:
        ' Any runtime error is displayed, the result stays False, and Resume Saida sends control
        ' back to the cleanup block.
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16,
                                "Método: BuscaChave",
                                0)

        Resume Saida
        Resume

    End Function

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Public Property dtASO() As Object
        Get
            dtASO = mdtASO
        End Get
        Set(ByVal Value As Object)
            mdtASO = Value
        End Set
    End Property

    Public Property tpASO() As Short
        Get
            tpASO = mtpASO
        End Get
        Set(ByVal Value As Short)
            mtpASO = Value
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property


    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a connection also switches mTotalSet to True. A caller that wants the single-row
    ''' filter in MontaSet must therefore set TotalSet to False after BDConexao, not before.
    ''' </summary>
    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' The only way callers learn the outcome of MontaSet, Salva, Exclui, ExcluiVinc and LeProximo,
    ''' because those are Subs.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    ''' <summary>
    ''' Chooses between whole-batch mode (True) and single-key mode (False) for the next MontaSet
    ''' call.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores the database type that MontaSet and BuscaChave require and that BuscaRetificacao
    ''' checks against 1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset for the current batch and loads its first row into the properties. Callers then
    ''' use LeProximo to advance through the rows. The outcome ends up in mRetorno: 2 for missing
    ''' setup or an error, 1 for an empty result, otherwise whatever sMoveDados sets.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro

        Dim lSQL As String

        'Inicializa Retorno
        lSQL = ""

        ' The connection is checked first, so a missing connection reports 1002 even when the
        ' database type is also unset.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002,
                                    "",
                                    16,
                                    "Método: MontaSet",
                                    1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020,
                                    "",
                                    16,
                                    "Método: MontaSet",
                                    1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is closed and replaced. LeProximo always
        ' continues from the most recent call.
        If Not mDset Is Nothing AndAlso mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset

        'Constroi instrucao SQL
        lSQL = "SELECT * FROM ESO_EXAME_TOX_TRAB"
        lSQL = lSQL & " WHERE "
        ' Every query is limited to one generation batch, identified by DataGeracao, HoraGeracao
        ' and CodEmpresa.
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        'REGISTROS ENCONTRADOS SOMENTE PARA O EVENTO
        If gAbrirSomenteEvento And midEvento <> "" Then
            lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
            ' The global flag is cleared once it has been used, so the idEvento restriction
            ' affects only one MontaSet call.
            gAbrirSomenteEvento = False
        End If

        ' In single-key mode the other four key columns are added, which narrows the result to at
        ' most the one row that BuscaChave would find.
        If mTotalSet = False Then
            lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND dtASO = @" & mdtASO
            lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)
        Else
            ' Whole-batch mode applies no further filter but fixes the reading order: branch
            ' first, then nomeTrab, dtASO and tpASO. LeProximo follows that order.
            lSQL = lSQL & " Order By NroFilial, nomeTrab, dtASO, tpASO ASC"
        End If


        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The resulting recordset is kept in mDset for LeProximo instead of being closed
                ' here.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019,
                                        .CR_MsgErro & vbNewLine &
                                        .CR_SQLGerado, 16,
                                        "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves every property holding the values the caller set, and reports 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Only the first row is copied here. sMoveDados sets mRetorno to 0 on success.
        sMoveDados()

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16,
                                "Método: MontaSet",
                                0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with the full seven-column key already exists, and returns True if it
    ''' does. It records the outcome in mChaveExiste and mBuscaChave for Salva. Neither mRetorno nor
    ''' any property is changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim lSQL As String
        Dim rset As ADODB.Recordset

        'Inicializa Retorno
        lSQL = ""

        ' Both flags are cleared before any check. A failed or aborted lookup therefore leaves
        ' Salva blocked with error 1024 rather than acting on stale data from an earlier call.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002,
                                    "",
                                    16,
                                    "Método: BuscaChave",
                                    1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020,
                                    "",
                                    16,
                                    "Método: BuscaChave",
                                    1)
            Exit Function
        End If

        'Constroi instrucao SQL


        lSQL = "SELECT * FROM ESO_EXAME_TOX_TRAB"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' The WHERE clause uses the same seven columns as the UPDATE in Salva and the DELETEs in
        ' Exclui, so a True result here means that UPDATE will target this row.
        lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND dtASO = @" & mdtASO
        lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                rset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019,
                                        .CR_MsgErro & vbNewLine &
                                        .CR_SQLGerado, 16,
                                        "Método: BuscaChave", 0)
                ' A translation failure jumps to fim without setting mBuscaChave, so a following
                ' Salva will be refused.
                GoTo fim
            End If
        End With

        If rset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query actually ran. This is the sole place that allows Salva to
        ' proceed.
        mBuscaChave = True

fim:
        If Not rset Is Nothing AndAlso rset.State <> ADODB.ObjectStateEnum.adStateClosed Then rset.Close()
        rset = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16,
                                "Método: BuscaChave",
                                0)
        ' After a runtime error both flags end up False, and Resume fim closes any recordset that
        ' had been opened.
        mBuscaChave = False
        BuscaChave = False
        Resume fim
    End Function

    ''' <summary>
    ''' Writes the current property values to the table. pModo 1 asks for an insert and any other
    ''' value asks for an update, and the existence check from BuscaChave must agree with that
    ''' request. Sets mRetorno to 0 once the statement has executed, or to 2 when refused or on
    ''' error.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro

        Dim lSQL As String
        Dim choice As Short

        'Inicialização da variável de retorno
        lSQL = ""

        ' This guard enforces the call order: set the key properties, call BuscaChave, then call
        ' Salva.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024,
                                    "",
                                    16,
                                    "Método: Salva",
                                    1)
            mRetorno = 2
            Exit Sub
        End If

        ' Decision table: key found with pModo 1 gives error 15; key found with any other pModo
        ' gives UPDATE; key missing with pModo not 1 gives error 45; key missing with pModo 1
        ' gives INSERT.
        If mChaveExiste Then
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15,
                                        "",
                                        16,
                                        "Método: Salva",
                                        0)
                mRetorno = 2
                Exit Sub
            Else
                choice = 0
            End If
        Else
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45,
                                        "",
                                        16,
                                        "Método: Salva",
                                        0)
                mRetorno = 2
                Exit Sub
            Else
                choice = 1
            End If
        End If

' Label used by the error handler, so that a retry rebuilds and re-executes the same INSERT or
' UPDATE from the current field values.
Grava:
        If choice = 1 Then
            ' The column list and the VALUES list must stay in the same order: 38 columns ending
            ' with ChaveAlteracao. Adding a column means adding it in both places.
            lSQL = "INSERT INTO ESO_EXAME_TOX_TRAB("
            lSQL = lSQL & "DataGeracao,"
            lSQL = lSQL & "HoraGeracao,"
            lSQL = lSQL & "CodEmpresa,"
            lSQL = lSQL & "NroFilial,"
            lSQL = lSQL & "cpfTrab,"
            lSQL = lSQL & "nisTrab,"
            lSQL = lSQL & "CodPessoa,"
            lSQL = lSQL & "chvIdentificacao,"
            lSQL = lSQL & "matricula,"
            lSQL = lSQL & "ESTipoCategoria,"
            lSQL = lSQL & "ESTipoVinculo,"
            lSQL = lSQL & "DtInicioIntervGeracao,"
            lSQL = lSQL & "DtFinalIntervGeracao,"
            lSQL = lSQL & "DtGeracao,"
            lSQL = lSQL & "IndExportacao,"
            lSQL = lSQL & "Exportado,"
            lSQL = lSQL & "Evento,"
            lSQL = lSQL & "idEvento,"
            lSQL = lSQL & "indRetificacao,"
            lSQL = lSQL & "nrRecibo,"
            lSQL = lSQL & "tpAmb,"
            lSQL = lSQL & "procEmi,"
            lSQL = lSQL & "verProc,"
            lSQL = lSQL & "tpInscricao,"
            lSQL = lSQL & "nrInscricao,"
            lSQL = lSQL & "nomeTrab,"
            lSQL = lSQL & "dtASO,"
            lSQL = lSQL & "tpASO,"
            lSQL = lSQL & "nrReciboRetorno,"
            lSQL = lSQL & "codCateg,"
            lSQL = lSQL & "dtExameTox,"
            lSQL = lSQL & "cnpjLabTox,"
            lSQL = lSQL & "codSeqlExameTox,"
            lSQL = lSQL & "nomeMedTox,"
            lSQL = lSQL & "nrCRMTox,"
            lSQL = lSQL & "ufCRMTox,"
            lSQL = lSQL & "indRecusa,"
            lSQL = lSQL & "ChaveAlteracao)"
            lSQL = lSQL & " VALUES ("
            ' Date-like fields that are blank after Trim are written as NULL. That is exactly what
            ' sMoveDados produces for a NULL column, so an unchanged NULL date is stored back as
            ' NULL.
            If Trim(mDataGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDataGeracao & ","
            End If
            lSQL = lSQL & "$[" & mHoraGeracao & "],"
            lSQL = lSQL & "$[" & mCodEmpresa & "],"
            lSQL = lSQL & "%" & CStr(mNroFilial) & ","
            lSQL = lSQL & "$[" & mcpfTrab & "],"
            lSQL = lSQL & "$[" & mnisTrab & "],"
            lSQL = lSQL & "%" & CStr(mCodPessoa) & ","
            lSQL = lSQL & "$[" & mchvIdentificacao & "],"
            lSQL = lSQL & "$[" & mmatricula & "],"
            lSQL = lSQL & "%" & CStr(mESTipoCategoria) & ","
            lSQL = lSQL & "%" & CStr(mESTipoVinculo) & ","
            ' Both interval dates are written, or nulled, independently of each other. Nothing
            ' here checks that the start is not after the end.
            If Trim(mDtInicioIntervGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDtGeracao & ","
            End If
            lSQL = lSQL & "$[" & mIndExportacao & "],"
            lSQL = lSQL & "$[" & mExportado & "],"
            lSQL = lSQL & "$[" & mEvento & "],"
            lSQL = lSQL & "$[" & midEvento & "],"
            lSQL = lSQL & "%" & CStr(mindRetificacao) & ","
            lSQL = lSQL & "$[" & mnrRecibo & "],"
            lSQL = lSQL & "%" & CStr(mtpAmb) & ","
            lSQL = lSQL & "%" & CStr(mprocEmi) & ","
            lSQL = lSQL & "$[" & mverProc & "],"
            lSQL = lSQL & "%" & CStr(mtpInscricao) & ","
            lSQL = lSQL & "$[" & mnrInscricao & "],"
            lSQL = lSQL & "$[" & mnomeTrab & "],"
            If Trim(mdtASO) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtASO & ","
            End If
            lSQL = lSQL & "%" & CStr(mtpASO) & ","
            lSQL = lSQL & "$[" & mnrReciboRetorno & "],"
            lSQL = lSQL & "$[" & mcodCateg & "],"
            If Trim(mdtExameTox) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtExameTox & ","
            End If
            lSQL = lSQL & "$[" & mcnpjLabTox & "],"
            lSQL = lSQL & "$[" & mcodSeqlExameTox & "],"
            lSQL = lSQL & "$[" & mnomeMedTox & "],"
            lSQL = lSQL & "$[" & mnrCRMTox & "],"
            lSQL = lSQL & "$[" & mufCRMTox & "],"
            lSQL = lSQL & "$[" & mindRecusa & "],"
            lSQL = lSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The UPDATE leaves out the seven key columns, which appear only in the WHERE clause.
            ' A key change cannot be saved with this method; the caller would have to delete and
            ' insert instead.
            lSQL = "UPDATE ESO_EXAME_TOX_TRAB SET "
            lSQL = lSQL & "cpfTrab =$[" & mcpfTrab & "],"
            lSQL = lSQL & "nisTrab =$[" & mnisTrab & "],"
            lSQL = lSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
            lSQL = lSQL & "matricula =$[" & mmatricula & "],"
            lSQL = lSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            lSQL = lSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            ' Unlike the INSERT branch, the UPDATE nulls a date whenever IsDate6 rejects it, not
            ' only when it is blank.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                lSQL = lSQL & "DtInicioIntervGeracao = NULL,"
            Else
                lSQL = lSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                lSQL = lSQL & "DtFinalIntervGeracao = NULL,"
            Else
                lSQL = lSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                lSQL = lSQL & "DtGeracao = NULL,"
            Else
                lSQL = lSQL & "DtGeracao = @" & mDtGeracao & ","
            End If

            lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lSQL = lSQL & "Exportado =$[" & mExportado & "],"
            lSQL = lSQL & "Evento =$[" & mEvento & "],"
            lSQL = lSQL & "idEvento =$[" & midEvento & "],"
            lSQL = lSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            lSQL = lSQL & "nrRecibo =$[" & mnrRecibo & "],"
            lSQL = lSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            lSQL = lSQL & "procEmi = %" & CStr(mprocEmi) & ","
            lSQL = lSQL & "verProc =$[" & mverProc & "],"
            lSQL = lSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lSQL = lSQL & "nomeTrab =$[" & mnomeTrab & "],"
            lSQL = lSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            lSQL = lSQL & "codCateg =$[" & mcodCateg & "],"
            If Not IsDate6(mdtExameTox) Then
                lSQL = lSQL & "dtExameTox = NULL,"
            Else
                lSQL = lSQL & "dtExameTox = @" & mdtExameTox & ","
            End If
            lSQL = lSQL & "cnpjLabTox =$[" & mcnpjLabTox & "],"
            lSQL = lSQL & "codSeqlExameTox =$[" & mcodSeqlExameTox & "],"
            lSQL = lSQL & "nomeMedTox =$[" & mnomeMedTox & "],"
            lSQL = lSQL & "nrCRMTox =$[" & mnrCRMTox & "],"
            lSQL = lSQL & "ufCRMTox =$[" & mufCRMTox & "],"
            lSQL = lSQL & "indRecusa =$[" & mindRecusa & "],"
            lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            ' Uses the same seven-column match as BuscaChave, so it updates the row whose
            ' existence set mChaveExiste.
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & mDataGeracao
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND dtASO = @" & mdtASO
            lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The statement is executed without reading an affected-row count, so mRetorno 0
                ' only means the statement ran without error.
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call oErr.CR_ExibeErros(1019,
                                        .CR_MsgErro & vbNewLine &
                                        .CR_SQLGerado, 16,
                                        "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim:
        Exit Sub
TrataErro:
        ' CR_ExibeErros returning 4 triggers Resume Grava, which retries the same statement. Any
        ' other answer ends the call with mRetorno 2.
        If oErr.CR_ExibeErros(Err.Number,
                              Err.Description,
                              16,
                              "Método: Salva",
                              0) = 4 Then
            Resume Grava
        End If
        mRetorno = 2
        Resume Fim
    End Sub
    ''' <summary>
    ''' Copies every column of the current mDset row into the backing fields. NULL becomes "" for
    ''' text and date-like fields and 0 for numeric fields. The column names used here must match
    ''' the table, because Fields() raises an error for an unknown name.
    ''' </summary>
    Private Sub sMoveDados()
        'Essa sub-rotina move os dados do recordset para as variáveis
        'A utilização dessa rotina deixa o código das rotinas acima
        'mais limpo e legível
        On Error GoTo TrataErro

        ' Called from MontaSet and LeProximo after their own EOF checks. These guards cover a
        ' direct call on a missing or exhausted recordset.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Storing "" instead of DBNull keeps the Object date fields usable in the string building
        ' in Salva, where Trim("") = "" selects NULL.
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

        ' Numeric columns default to 0 when NULL. For NroFilial, 0 also changes how Exclui builds
        ' its filter.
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

        If IsDBNull(mDset.Fields("CodCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("CodCateg").Value
        End If

        If IsDBNull(mDset.Fields("dtExameTox").Value) Then
            mdtExameTox = ""
        Else
            mdtExameTox = mDset.Fields("dtExameTox").Value
        End If

        If IsDBNull(mDset.Fields("CnpjLabTox").Value) Then
            mcnpjLabTox = ""
        Else
            mcnpjLabTox = mDset.Fields("CnpjLabTox").Value
        End If

        If IsDBNull(mDset.Fields("CodSeqlExameTox").Value) Then
            mcodSeqlExameTox = ""
        Else
            mcodSeqlExameTox = mDset.Fields("CodSeqlExameTox").Value
        End If

        If IsDBNull(mDset.Fields("nomeMedTox").Value) Then
            mnomeMedTox = ""
        Else
            mnomeMedTox = mDset.Fields("nomeMedTox").Value
        End If

        If IsDBNull(mDset.Fields("nrCrmTox").Value) Then
            mnrCRMTox = ""
        Else
            mnrCRMTox = mDset.Fields("nrCrmTox").Value
        End If

        If IsDBNull(mDset.Fields("ufCrmTox").Value) Then
            mufCRMTox = ""
        Else
            mufCRMTox = mDset.Fields("ufCrmTox").Value
        End If

        If IsDBNull(mDset.Fields("indRecusa").Value) Then
            mindRecusa = ""
        Else
            mindRecusa = mDset.Fields("indRecusa").Value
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


        ' Reached only when all columns were copied. A failure partway through leaves earlier
        ' fields updated and later ones still holding their old values, with mRetorno 2.
        mRetorno = 0
        Exit Sub
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16,
                                "Método: MoveDados",
                                0)
        ' Errors set mRetorno 2 so that a LeProximo loop can tell a read failure from the end of
        ' the data (1).
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes rows of the current batch that are not marked as exported. With NroFilial 0 it
    ''' removes every such row of the batch; with any other value it removes only the one keyed row.
    ''' It ends with mRetorno 0, even when nothing was deleted.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        Dim lSQL As String
        Dim rset As ADODB.Recordset

        'Constroi instrução SQL
        lSQL = "SELECT * FROM ESO_EXAME_TOX_TRAB"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Rows whose Exportado is "S" or "E" are kept. The explicit Is Null test is needed because
        ' a NULL Exportado would fail both <> comparisons.
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' NroFilial 0 acts as "whole batch". For example, with DataGeracao, HoraGeracao and
        ' CodEmpresa set and NroFilial 0, every unexported row of that batch is selected, whatever
        ' its branch or worker.
        If mNroFilial <> 0 Then
            lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
            lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQL = lSQL & " AND dtASO = @" & mdtASO
            lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                rset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019,
                                        .CR_MsgErro & vbNewLine &
                                        .CR_SQLGerado, 16,
                                        "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Each selected row is deleted by its own seven-column key, taken from the recordset row
        ' rather than from the properties. The rows removed are exactly the ones the SELECT found.
        Do While rset.EOF = False

            ' The WHERE values are concatenated straight from Fields().Value, so they go through
            ' the same translation markers as the values from the properties.
            lSQL = "DELETE FROM ESO_EXAME_TOX_TRAB"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value
            lSQL = lSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
            lSQL = lSQL & " AND NroFilial = %" & rset.Fields("NroFilial").Value
            lSQL = lSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            lSQL = lSQL & " AND dtASO = @" & rset.Fields("dtASO").Value
            lSQL = lSQL & " AND tpASO = %" & rset.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(lSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Else
                    Call oErr.CR_ExibeErros(1019,
                                            .CR_MsgErro & vbNewLine &
                                            .CR_SQLGerado, 16,
                                            "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            lSQL = "DELETE FROM ESO_EXAME_TOX_TRAB"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value
            lSQL = lSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
            lSQL = lSQL & " AND NroFilial = %" & rset.Fields("NroFilial").Value
            lSQL = lSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            lSQL = lSQL & " AND dtASO = @" & rset.Fields("dtASO").Value
            lSQL = lSQL & " AND tpASO = %" & rset.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(lSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Else
                    Call oErr.CR_ExibeErros(1019,
                                            .CR_MsgErro & vbNewLine &
                                            .CR_SQLGerado, 16,
                                            "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            ' The SELECT recordset is read forward while the deletes run over the same connection.
            rset.MoveNext()

        Loop

        mRetorno = 0

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes the unexported rows of one worker record across all generation batches. It matches
    ''' CodEmpresa, NroFilial, chvIdentificacao, dtASO and tpASO, but not DataGeracao or
    ''' HoraGeracao. It reports through mRetorno like Exclui.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo TrataErro

        Dim lSQL As String
        Dim rset As ADODB.Recordset

        'Constroi instrução SQL
        lSQL = "SELECT * FROM ESO_EXAME_TOX_TRAB"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & CStr(mNroFilial)
        lSQL = lSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQL = lSQL & " AND dtASO = @" & mdtASO
        lSQL = lSQL & " AND tpASO = %" & CStr(mtpASO)
        ' Uses the same exported-row exclusion as Exclui, so rows marked "S" or "E" survive this
        ' clean-up.
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Only rows in the environment given by gTipoAmbAtualeSocial are affected, matching the
        ' scope searched by BuscaRetificacao.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                rset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019,
                                        .CR_MsgErro & vbNewLine &
                                        .CR_SQLGerado, 16,
                                        "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' As in Exclui, each row found is deleted by its own full key read from the recordset.
        Do While rset.EOF = False

            lSQL = "DELETE FROM ESO_EXAME_TOX_TRAB"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value
            lSQL = lSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
            lSQL = lSQL & " AND NroFilial = %" & rset.Fields("NroFilial").Value
            lSQL = lSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            lSQL = lSQL & " AND dtASO = @" & rset.Fields("dtASO").Value
            lSQL = lSQL & " AND tpASO = %" & rset.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(lSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Else
                    Call oErr.CR_ExibeErros(1019,
                                            .CR_MsgErro & vbNewLine &
                                            .CR_SQLGerado, 16,
                                            "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            lSQL = "DELETE FROM ESO_EXAME_TOX_TRAB"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & rset.Fields("DataGeracao").Value
            lSQL = lSQL & " AND HoraGeracao =$[" & rset.Fields("HoraGeracao").Value & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & rset.Fields("CodEmpresa").Value & "]"
            lSQL = lSQL & " AND NroFilial = %" & rset.Fields("NroFilial").Value
            lSQL = lSQL & " AND chvIdentificacao =$[" & rset.Fields("chvIdentificacao").Value & "]"
            lSQL = lSQL & " AND dtASO = @" & rset.Fields("dtASO").Value
            lSQL = lSQL & " AND tpASO = %" & rset.Fields("tpASO").Value

            With oSQL
                If .CR_Traduz(lSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Else
                    Call oErr.CR_ExibeErros(1019,
                                            .CR_MsgErro & vbNewLine &
                                            .CR_SQLGerado, 16,
                                            "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            rset.MoveNext()

        Loop

        mRetorno = 0

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number,
                                Err.Description,
                                16, "Método: ExcluiVinc", 0)
        mRetorno = 2
    End Sub


    ''' <summary>
    ''' Advances mDset, which MontaSet must have opened, and loads the next row into the properties.
    ''' Callers loop while Retorno is 0. A value of 1 means no recordset or end of data; 2 means the
    ''' move or the field copy failed.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are checked by hand through Err.Number instead of jumping to a handler.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        ' A failed MoveNext, for example on a closed recordset, is reported as 2 before EOF is
        ' read.
        If Err.Number <> 0 Then
            mRetorno = 2
            Exit Sub
        End If

        ' Reaching EOF leaves the properties holding the last row read, and reports 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets mRetorno to 0 or 2 for this row.
        sMoveDados()
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Only drops this object's references to the recordset and the connection. It closes neither
    ''' of them, so the connection remains usable by whoever passed it in through BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Dispose runs the termination routine once and suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    'NOTE: o Visual Basic manipula destruidores de objetos de forma diferente dos outros aplicativos da plataforma .NET.
    'NÃO modifique esta rotina.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Runs the termination routine regardless of the disposing flag.
        Class_Terminate_VB6()
    End Sub

End Class
