Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods

''' <summary>
''' Maps one row of table ESO_COND_DIF_TERMINO to in-memory fields. The Property pairs hold column
''' values. MontaSet and LeProximo fill them from query results, BuscaChave and BuscaChaveInteira
''' test whether a key exists, and Salva, Exclui and ExcluiVinc write back. Callers assign BDConexao
''' and BDClasse first and read Retorno after the Sub calls: 0 is success, 1 is no row and 2 is
''' failure. Each statement is written as marked text, translated by CR77Lib.oSQL.CR_Traduz, and
''' only its CR_SQLGerado output is executed.
''' </summary>
Friend Class o77EsoCondDifTer
    Implements IDisposable

    Private Const ctObj As String = "o77EsoCondDifTer"

    ''' <summary>
    ''' Set by whichever key lookup ran last. Salva uses it to pick INSERT or UPDATE, and to reject
    ''' an insert over an existing row or an update of a missing one.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave or BuscaChaveInteira ran their query without error. Salva stops
    ''' with error 1024 while it is False, so a lookup must come before the first save.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Result set opened by MontaSet and walked by LeProximo. It stays open between calls so the
    ''' cursor position survives. It is closed when MontaSet runs again or in Class_Terminate_VB6.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status exposed through Retorno: 0 means the step succeeded, 1 means no row or no more rows,
    ''' and 2 means a reported failure.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses between MontaSet's two query shapes: False fetches one row by full key, True lists a
    ''' whole generation. The BDConexao setter also switches it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New, meaning unset. MontaSet, BuscaChave and BuscaChaveInteira stop with
    ''' error 1020 until BDClasse assigns another value. Nothing else in this class reads it.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' The date columns are held as Object, so they can carry either a database value or the empty
    ''' string that sMoveDados stores for NULL. Salva's insert tests for that empty text to write
    ''' NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mdtFimCondicao As Object
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
    Private mDenominacaoRisco As String
    Private mtpCondicao As Short
    Private mcodAgente As String
    Private mChaveAlteracao As String

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal value As String)
            mcpfTrab = value
        End Set
    End Property

    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal value As String)
            mnisTrab = value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal value As String)
            mchvIdentificacao = value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal value As String)
            mmatricula = value
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal value As Short)
            mESTipoCategoria = value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal value As Short)
            mESTipoVinculo = value
        End Set
    End Property

    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal value As Object)
            mDtInicioIntervGeracao = value
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal value As Object)
            mDtFinalIntervGeracao = value
        End Set
    End Property

    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal value As Object)
            mDtGeracao = value
        End Set
    End Property

    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal value As String)
            mIndExportacao = value
        End Set
    End Property

    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal value As String)
            mExportado = value
        End Set
    End Property

    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal value As String)
            mEvento = value
        End Set
    End Property

    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal value As String)
            mversao = value
        End Set
    End Property

    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal value As Short)
            mindRetificacao = value
        End Set
    End Property

    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal value As String)
            mnrRecibo = value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal value As Short)
            mtpAmb = value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal value As Short)
            mprocEmi = value
        End Set
    End Property

    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal value As Short)
            mindSegmento = value
        End Set
    End Property

    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal value As String)
            mverProc = value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal value As Short)
            mtpInscricao = value
        End Set
    End Property

    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal value As String)
            mnrInscricao = value
        End Set
    End Property

    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal value As String)
            mnomeTrab = value
        End Set
    End Property

    Public Property dtFimCondicao() As Object
        Get
            dtFimCondicao = mdtFimCondicao
        End Get
        Set(ByVal value As Object)
            mdtFimCondicao = value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(ByVal value As Short)
            mCodGrupoRisco = value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(ByVal value As Short)
            mCodRisco = value
        End Set
    End Property

    Public Property DenominacaoRisco() As String
        Get
            DenominacaoRisco = mDenominacaoRisco
        End Get
        Set(ByVal value As String)
            mDenominacaoRisco = value
        End Set
    End Property

    Public Property tpCondicao() As Short
        Get
            tpCondicao = mtpCondicao
        End Get
        Set(ByVal value As Short)
            mtpCondicao = value
        End Set
    End Property

    Public Property CodAgente() As String
        Get
            CodAgente = mcodAgente
        End Get
        Set(ByVal value As String)
            mcodAgente = value
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal value As String)
            mChaveAlteracao = value
        End Set
    End Property

    ''' <summary>
    ''' Besides keeping the caller's connection, the setter forces mTotalSet to True. MontaSet
    ''' therefore lists rows unless TotalSet = False is assigned after the connection, not before
    ''' it.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read this after MontaSet, LeProximo, Salva, Exclui or ExcluiVinc. The two key lookups report
    ''' through their Boolean result instead and leave this value untouched.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' False makes MontaSet fetch a single row by the full eight-column key. True lists every row
    ''' of one generation. Assigning BDConexao afterwards resets it to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mTotalSet = value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 lets MontaSet and the key lookups pass their type check. The value
    ''' itself is not used anywhere else in this class.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal value As Short)
            mTipoBanco = value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset and copies its first row into the fields. Retorno is 1 when nothing matches, 0
    ''' once a row is loaded and 2 on any failure. Later rows are read with LeProximo.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim lComando As String
        lComando = ""
        ' Without a connection nothing can run. Error 1002 is shown and Retorno is set to 2 before
        ' any query text is built.
        If mCnx Is Nothing Then
            'Nao foi aberta a conexao
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            'Tipo de banco nao foi definido
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' An earlier result set is closed before the new one replaces it, so repeated MontaSet
        ' calls don't leave open cursors on the shared connection.
        If Not mDset Is Nothing AndAlso (mDset.State And ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset
        lComando = "SELECT * FROM ESO_COND_DIF_TERMINO"
        lComando = lComando & " WHERE "

        'Acessando pelo indice primario
        lComando = lComando & " DataGeracao = @" & mDataGeracao
        ' The marker $[...] wraps string values, % prefixes numbers and @ prefixes the date
        ' values. This text is not valid SQL until CR_Traduz converts it, so the same markers must
        ' be kept when adding conditions.
        lComando = lComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lComando = lComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' With mTotalSet False, the five remaining key columns are added so at most one row
        ' matches. With it True, every row sharing DataGeracao, HoraGeracao and CodEmpresa is
        ' returned, sorted by NroFilial, nomeTrab, dtFimCondicao, CodGrupoRisco and CodRisco.
        If Not mTotalSet Then

            lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
            lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
            lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)

        Else

            lComando = lComando & " Order By NroFilial, nomeTrab, dtFimCondicao,CodGrupoRisco,CodRisco ASC"

        End If

        With CR77Lib.oSQL
            ' When translation fails, the message shows both CR_MsgErro and the partly generated
            ' SQL. Nothing is executed and Retorno becomes 2.
            If Not .CR_Traduz(lComando, False) Then
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

            ' Execute with RecordsAffected omitted and Options 0 returns a recordset. It is kept
            ' in mDset so LeProximo can continue from the first row.
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)

        End With

        ' An empty result leaves every field with its previous value. Only Retorno = 1 tells the
        ' caller that nothing was loaded.
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub
TrataErro:
        ' Runtime errors raised while building or executing the query arrive here. They are shown
        ' through CR_ExibeErros and turned into Retorno 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Looks for a row matching CodEmpresa, NroFilial, chvIdentificacao, dtFimCondicao,
    ''' CodGrupoRisco and CodRisco; DataGeracao and HoraGeracao are not compared. It returns True
    ''' only on a match and records that in mChaveExiste. On a match it also copies the stored
    ''' Exportado value into mExportado.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro
        Dim lComando As String
        lComando = ""
        Dim lSet As ADODB.Recordset
        ' Both results are cleared first, so any early exit below leaves Salva blocked and the
        ' function returning False.
        BuscaChave = False
        mBuscaChave = False
        If mCnx Is Nothing Then
            'Nao foi aberta a conexao
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            'Tipo de banco nao foi definido
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' Cleared before the query so a miss leaves mExportado empty instead of carrying a value
        ' from an earlier record.
        mExportado = ""
        lComando = "SELECT * FROM ESO_COND_DIF_TERMINO"
        lComando = lComando & " WHERE "

        'Acessando pelo indice primario

        lComando = lComando & " CodEmpresa =$[" & mCodEmpresa & "]"
        lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
        lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
        lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)
        With CR77Lib.oSQL

            ' On a translation failure control jumps straight to SaidadaSub. That skips
            ' mBuscaChave = True, so Salva stays blocked after a lookup that never ran.
            If .CR_Traduz(lComando, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else

                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaidadaSub

            End If
        End With
        If lSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else

            mChaveExiste = True
            BuscaChave = True
            ' A NULL Exportado becomes an empty string, the same mapping sMoveDados uses.
            If IsDBNull(lSet.Fields("Exportado").Value) Then
                mExportado = ""
            Else
                mExportado = lSet.Fields("Exportado").Value
            End If

        End If
        ' Reached only when the query ran, whether or not a row was found. A miss is still a
        ' completed lookup and allows an insert through Salva.
        mBuscaChave = True
' Shared exit for success, translation failure and the error handler's Resume. The recordset is
' closed only if it was opened; lSet is still Nothing when the failure came before Execute.
SaidadaSub:
        If Not lSet Is Nothing AndAlso (lSet.State And ObjectStateEnum.adStateOpen) <> 0 Then lSet.Close()
        lSet = Nothing
        Exit Function
' Errors clear both results and resume at SaidadaSub, so the local recordset is released even
' after a failure.
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume SaidadaSub

    End Function

    ''' <summary>
    ''' Same flow as BuscaChave, but the WHERE clause also compares DataGeracao and HoraGeracao. It
    ''' matches the same eight columns as Salva's UPDATE. It leaves mExportado alone, and its error
    ''' messages carry the BuscaChave label.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean
        On Error GoTo TrataErro
        Dim lComando As String
        lComando = ""
        Dim lSet As ADODB.Recordset
        BuscaChaveInteira = False
        mBuscaChave = False
        If mCnx Is Nothing Then
            'Nao foi aberta a conexao
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            'Tipo de banco nao foi definido
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        lComando = "SELECT * FROM ESO_COND_DIF_TERMINO"
        lComando = lComando & " WHERE "

        'Acessando pelo indice primario

        lComando = lComando & " DataGeracao = @" & mDataGeracao
        lComando = lComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lComando = lComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
        lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
        lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)
        With CR77Lib.oSQL

            If .CR_Traduz(lComando, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else

                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaidadaSub

            End If
        End With
        ' For example, with the same six key values but a different HoraGeracao, BuscaChave
        ' returns True while this returns False.
        If lSet.EOF Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else

            mChaveExiste = True
            BuscaChaveInteira = True
        End If
        mBuscaChave = True
SaidadaSub:
        If Not lSet Is Nothing AndAlso (lSet.State And ObjectStateEnum.adStateOpen) <> 0 Then lSet.Close()
        lSet = Nothing
        Exit Function
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveInteira = False
        Resume SaidadaSub

    End Function

    ''' <summary>
    ''' pModo = 1 requests an INSERT; any other value requests an UPDATE. The choice is checked
    ''' against mChaveExiste from the prior lookup: no row with 1 inserts; no row with another value
    ''' gives error 45; an existing row with 1 gives error 15; an existing row with another value
    ''' updates. Retorno ends as 0 or 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro
        Dim lComando As String
        Dim lComandoPk As String
        Dim lModo As Short
        Dim lResp As Short
        lComando = ""
        ' A lookup must have completed first, because mChaveExiste is only meaningful after one.
        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        If Not mChaveExiste Then
            If pModo = 1 Then
                lModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub
            Else
                lModo = 0
            End If
        End If

' Retry point: the error handler resumes here to rebuild the statement from the current field
' values and run it again.
MontaComando:
        ' The INSERT lists all 35 columns. The VALUES list below must keep exactly the same order
        ' and count, so adding a column means editing both lists.
        If lModo = 1 Then

            lComando = "INSERT INTO ESO_COND_DIF_TERMINO("
            lComando = lComando & "DataGeracao,"
            lComando = lComando & "HoraGeracao,"
            lComando = lComando & "CodEmpresa,"
            lComando = lComando & "NroFilial,"
            lComando = lComando & "cpfTrab,"
            lComando = lComando & "nisTrab,"
            lComando = lComando & "CodPessoa,"
            lComando = lComando & "chvIdentificacao,"
            lComando = lComando & "matricula,"
            lComando = lComando & "ESTipoCategoria,"
            lComando = lComando & "ESTipoVinculo,"
            lComando = lComando & "DtInicioIntervGeracao,"
            lComando = lComando & "DtFinalIntervGeracao,"
            lComando = lComando & "DtGeracao,"
            lComando = lComando & "IndExportacao,"
            lComando = lComando & "Exportado,"
            lComando = lComando & "Evento,"
            lComando = lComando & "versao,"
            lComando = lComando & "idEvento,"
            lComando = lComando & "indRetificacao,"
            lComando = lComando & "nrRecibo,"
            lComando = lComando & "tpAmb,"
            lComando = lComando & "procEmi,"
            lComando = lComando & "indSegmento,"
            lComando = lComando & "verProc,"
            lComando = lComando & "tpInscricao,"
            lComando = lComando & "nrInscricao,"
            lComando = lComando & "nomeTrab,"
            lComando = lComando & "dtFimCondicao,"
            lComando = lComando & "CodGrupoRisco,"
            lComando = lComando & "CodRisco,"
            lComando = lComando & "DenominacaoRisco,"
            lComando = lComando & "tpCondicao,"
            lComando = lComando & "codAgente,"
            lComando = lComando & "ChaveAlteracao)"
            lComando = lComando & " VALUES ("
            ' The four date columns are tested for blank text. An empty value, which is what
            ' sMoveDados stores for NULL, becomes NULL; anything else is written after @. For
            ' example, mDtGeracao = "" produces "NULL," in that position.
            If Trim(CStr(mDataGeracao)) = "" Then
                lComando = lComando & "NULL,"
            Else
                lComando = lComando & "@" & mDataGeracao & ","
            End If
            lComando = lComando & "$[" & mHoraGeracao & "],"
            lComando = lComando & "$[" & mCodEmpresa & "],"
            lComando = lComando & "%" & CStr(mNroFilial) & ","
            lComando = lComando & "$[" & mcpfTrab & "],"
            lComando = lComando & "$[" & mnisTrab & "],"
            lComando = lComando & "%" & CStr(mCodPessoa) & ","
            lComando = lComando & "$[" & mchvIdentificacao & "],"
            lComando = lComando & "$[" & mmatricula & "],"
            lComando = lComando & "%" & CStr(mESTipoCategoria) & ","
            lComando = lComando & "%" & CStr(mESTipoVinculo) & ","
            If Trim(CStr(mDtInicioIntervGeracao)) = "" Then
                lComando = lComando & "NULL,"
            Else
                lComando = lComando & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(CStr(mDtFinalIntervGeracao)) = "" Then
                lComando = lComando & "NULL,"
            Else
                lComando = lComando & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(CStr(mDtGeracao)) = "" Then
                lComando = lComando & "NULL,"
            Else
                lComando = lComando & "@" & mDtGeracao & ","
            End If
            lComando = lComando & "$[" & mIndExportacao & "],"
            lComando = lComando & "$[" & mExportado & "],"
            lComando = lComando & "$[" & mEvento & "],"
            lComando = lComando & "$[" & mversao & "],"
            lComando = lComando & "$[" & midEvento & "],"
            lComando = lComando & "%" & CStr(mindRetificacao) & ","
            lComando = lComando & "$[" & mnrRecibo & "],"
            lComando = lComando & "%" & CStr(mtpAmb) & ","
            lComando = lComando & "%" & CStr(mprocEmi) & ","
            lComando = lComando & "%" & CStr(mindSegmento) & ","
            lComando = lComando & "$[" & mverProc & "],"
            lComando = lComando & "%" & CStr(mtpInscricao) & ","
            lComando = lComando & "$[" & mnrInscricao & "],"
            lComando = lComando & "$[" & mnomeTrab & "],"
            If Trim(CStr(mdtFimCondicao)) = "" Then
                lComando = lComando & "NULL,"
            Else
                lComando = lComando & "@" & mdtFimCondicao & ","
            End If
            lComando = lComando & "%" & CStr(mCodGrupoRisco) & ","
            lComando = lComando & "%" & CStr(mCodRisco) & ","
            lComando = lComando & "$[" & mDenominacaoRisco & "],"
            lComando = lComando & "%" & CStr(mtpCondicao) & ","
            lComando = lComando & "$[" & mcodAgente & "],"
            lComando = lComando & "$[" & mChaveAlteracao & "])"

        Else
            ' The UPDATE sets every column except the eight key columns in its WHERE clause, which
            ' stay unchanged. Three dates use IsDate6 instead of a blank test, so any value
            ' IsDate6 rejects is written as NULL. dtFimCondicao is a key column and is not set
            ' here.
            lComando = "UPDATE ESO_COND_DIF_TERMINO SET "
            lComando = lComando & "cpfTrab =$[" & mcpfTrab & "],"
            lComando = lComando & "nisTrab =$[" & mnisTrab & "],"
            lComando = lComando & "CodPessoa = %" & CStr(mCodPessoa) & ","
            lComando = lComando & "matricula =$[" & mmatricula & "],"
            lComando = lComando & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            lComando = lComando & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            If Not IsDate6(mDtInicioIntervGeracao) Then
                lComando = lComando & "DtInicioIntervGeracao = NULL,"
            Else
                lComando = lComando & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                lComando = lComando & "DtFinalIntervGeracao = NULL,"
            Else
                lComando = lComando & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                lComando = lComando & "DtGeracao = NULL,"
            Else
                lComando = lComando & "DtGeracao = @" & mDtGeracao & ","
            End If
            lComando = lComando & "IndExportacao =$[" & mIndExportacao & "],"
            lComando = lComando & "Exportado =$[" & mExportado & "],"
            lComando = lComando & "Evento =$[" & mEvento & "],"
            lComando = lComando & "versao =$[" & mversao & "],"
            lComando = lComando & "idEvento =$[" & midEvento & "],"
            lComando = lComando & "indRetificacao = %" & CStr(mindRetificacao) & ","
            lComando = lComando & "nrRecibo =$[" & mnrRecibo & "],"
            lComando = lComando & "tpAmb = %" & CStr(mtpAmb) & ","
            lComando = lComando & "procEmi = %" & CStr(mprocEmi) & ","
            lComando = lComando & "indSegmento = %" & CStr(mindSegmento) & ","
            lComando = lComando & "verProc =$[" & mverProc & "],"
            lComando = lComando & "tpInscricao = %" & CStr(mtpInscricao) & ","
            lComando = lComando & "nrInscricao =$[" & mnrInscricao & "],"
            lComando = lComando & "nomeTrab =$[" & mnomeTrab & "],"
            lComando = lComando & "DenominacaoRisco =$[" & mDenominacaoRisco & "],"
            lComando = lComando & "tpCondicao = %" & CStr(mtpCondicao) & ","
            lComando = lComando & "codAgente =$[" & mcodAgente & "],"
            lComando = lComando & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            lComando = lComando & " WHERE "

            ' These eight conditions are the ones BuscaChaveInteira checks. BuscaChave checks only
            ' the last six.
            lComando = lComando & " DataGeracao = @" & mDataGeracao
            lComando = lComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lComando = lComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
            lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
            lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)

        End If

        With CR77Lib.oSQL
            ' Retorno 0 afterwards only reports that the statement ran. The number of affected
            ' rows is not read.
            If .CR_Traduz(lComando, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            End If
        End With
        mRetorno = 0

SaidadaSub:
        Exit Sub
TrataErro:
        ' If CR_ExibeErros returns 4, control resumes at MontaComando and the same statement is
        ' rebuilt and executed again. Any other answer sets Retorno 2 and leaves through
        ' SaidadaSub.
        lResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        If lResp = 4 Then
            Resume MontaComando
        End If
        mRetorno = 2
        Resume SaidadaSub
        Resume

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into all 35 fields. NULL becomes "" for the string and date
    ''' Object fields and 0 for the numeric ones. It is called by MontaSet and LeProximo, and sets
    ''' Retorno 1 when there is no current row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro
        mRetorno = 0
        'Rotina que devera ser usada nos relatorios
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        ElseIf mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' Storing "" for a NULL date lets a record read here be inserted again by Salva with NULL
        ' in the same column.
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
        ' With Option Strict Off, the database value converts implicitly to Short. A value outside
        ' the Short range raises an error handled below, and the fields already copied keep their
        ' new values.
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
        If IsDBNull(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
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
        If IsDBNull(mDset.Fields("dtFimCondicao").Value) Then
            mdtFimCondicao = ""
        Else
            mdtFimCondicao = mDset.Fields("dtFimCondicao").Value
        End If
        If IsDBNull(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If
        If IsDBNull(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If
        If IsDBNull(mDset.Fields("DenominacaoRisco").Value) Then
            mDenominacaoRisco = ""
        Else
            mDenominacaoRisco = mDset.Fields("DenominacaoRisco").Value
        End If
        If IsDBNull(mDset.Fields("tpCondicao").Value) Then
            mtpCondicao = 0
        Else
            mtpCondicao = mDset.Fields("tpCondicao").Value
        End If
        If IsDBNull(mDset.Fields("CodAgente").Value) Then
            mcodAgente = ""
        Else
            mcodAgente = mDset.Fields("CodAgente").Value
        End If
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        Exit Sub
' Failures here are labelled MoveDados and set Retorno 2. A caller looping on Retorno = 0 then
' stops.
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Always deletes by DataGeracao, HoraGeracao and CodEmpresa. The other five key columns are
    ''' added only when mNroFilial is not zero. For example, NroFilial = 0 removes every row of that
    ''' generation for the company, while NroFilial = 3 removes just the matching row.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        Dim lComando As String
        lComando = "DELETE FROM ESO_COND_DIF_TERMINO"
        lComando = lComando & " WHERE "

        'Acessando pelo indice primario
        lComando = lComando & " DataGeracao = @" & mDataGeracao
        lComando = lComando & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lComando = lComando & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' No connection or BDClasse check is made here. With no connection, the Execute call
        ' raises an error that the handler turns into Retorno 2.
        If mNroFilial <> 0 Then

            lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
            lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
            lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)

        End If
        With CR77Lib.oSQL

            If .CR_Traduz(lComando, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With
        mRetorno = 0
        Exit Sub
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the six columns BuscaChave compares, ignoring DataGeracao and HoraGeracao. A
    ''' single call can therefore remove matching rows from several generations at once. Its error
    ''' messages carry the Exclui label.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo TrataErro
        Dim lComando As String
        lComando = "DELETE FROM ESO_COND_DIF_TERMINO"
        lComando = lComando & " WHERE "

        'Acessando pelo indice primario

        lComando = lComando & " CodEmpresa =$[" & mCodEmpresa & "]"
        lComando = lComando & " AND NroFilial = %" & CStr(mNroFilial)
        lComando = lComando & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lComando = lComando & " AND dtFimCondicao = @" & mdtFimCondicao
        lComando = lComando & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lComando = lComando & " AND CodRisco = %" & CStr(mCodRisco)
        With CR77Lib.oSQL

            If .CR_Traduz(lComando, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With
        mRetorno = 0
        Exit Sub
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances mDset and loads the next row, setting Retorno 1 at the end or when no query is
    ''' open. The usual loop is MontaSet, then read the fields and call LeProximo while Retorno is
    ''' 0. Errors in this Sub are suppressed rather than reported; sMoveDados still reports its own.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the result set if it is open and drops both references. The connection came from the
    ''' caller through BDConexao and is only released here, not closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not mDset Is Nothing AndAlso (mDset.State And ObjectStateEnum.adStateOpen) <> 0 Then mDset.Close()
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Flags start False, mTipoBanco starts at -1 so BDClasse is required, and string fields start
    ''' empty. Numeric fields keep their default of 0, and the Object date fields stay Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mDenominacaoRisco = ""
        mcodAgente = ""
        mChaveAlteracao = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 through Dispose(Boolean), then suppresses
    ''' finalization because that cleanup has already run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is not consulted, so this cleanup runs the same way whatever value is
    ''' passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
