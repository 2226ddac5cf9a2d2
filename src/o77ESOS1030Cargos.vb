' Maps rows of table ESO_S1030_TAB_CARGO to private fields exposed as properties, and reads,
' inserts, updates, batches and deletes those rows through an ADODB connection the caller
' supplies. Each SQL text is built with markers: $[...] around text, % before numbers and @ before
' date values. The text is passed to oSQL.CR_Traduz, and only its CR_SQLGerado is executed;
' failures are shown through oErr.CR_ExibeErros, and the cursor and write methods report 0, 1 or 2
' in Retorno. The caller assigns BDConexao and then BDClasse, calls BuscaChave before Salva, and
' opens a cursor with MontaSet or MontaSetID before LeProximo walks it. BuscaChaveHistorico fills
' the Hm fields that BuscaRegHistorico then uses as its key, while SalvaDireto shares SqlDr and
' mControleQuebra to gather inserts into batches of 40.
Imports ADODB

Friend Class o77ESOS1030Cargos
    Implements IDisposable
    '--------------------------------------------------------------------------------------------------------------------------------------
    'Finalidade: ESO_S1030_TAB_CARGO
    '--------------------------------------------------------------------------------------------------------------------------------------
    'Declarações / Constantes
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Const ctObj As String = "o77ESOS1030Cargos" 'Nome da classe
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Declaração do Dataset
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private mChaveExiste As Boolean 'flag que indica que o registro pode existir
    ''' <summary>
    ''' mBuscaChave becomes True only after BuscaChave has run its query, or after MontaSetID finds
    ''' a row, and goes back to False at the start of each BuscaChave or on its error. Salva refuses
    ''' to run while it is False. mChaveExiste, above, holds whether that lookup found a row, and
    ''' Salva picks INSERT or UPDATE from it.
    ''' </summary>
    Private mBuscaChave As Boolean 'Flag que indica que a chave já foi buscada
    ''' <summary>
    ''' Connection assigned by the caller through BDConexao; every query and command of the class
    ''' runs on it, and the methods that test it stop with error 1002 when it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection 'Conexão com o banco a ser utilizada
    ''' <summary>
    ''' Cursor opened by MontaSet or MontaSetID and advanced by LeProximo; sMoveDados always copies
    ''' from its current row. BuscaRegHistorico also loads into it and sets it to Nothing
    ''' afterwards, which ends any walk in progress.
    ''' </summary>
    Private mDset As ADODB.Recordset 'Conjunto de registros resultante de uma consulta
    ''' <summary>
    ''' Status of the last cursor or write call: 0 when it succeeded, 1 when no row was found or the
    ''' cursor reached its end, 2 on any error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet reads every row of a generation, ordered by codCargo; when False, it
    ''' reads only the rows matching Operacao and CodCargo. Assigning BDConexao sets it back to
    ''' True, so TotalSet has to be written after the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database type set through BDClasse. The constructor sets -1, which the query methods treat
    ''' as not configured and reject with error 1020. Types 1 and 2 make SalvaDireto batch its
    ''' inserts. Type 1 also wraps each batch in Begin ... End; and skips one nroRecibo filter in
    ''' BuscaChaveHistorico.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Date fields are Object so they can hold either a value read from the database or an empty
    ''' string standing for null; Salva and SalvaDireto test Trim of DataGeracao and dtLei against
    ''' empty to choose between NULL and an @ date marker.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mCodCargo As String
    Private mOperacao As String
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mdtIniValidade As Object
    Private mdtFimValidade As Object
    Private mdescCargo As String
    Private mCodCBO As String
    Private mdtIniNovaValidadeAlt As Object
    Private mdtFimNovaValidadeAlt As Object
    Private mChaveAlteracao As String
    ''' <summary>
    ''' Number of inserts appended to SqlDr since the last flush; SalvaDireto sends the batch when
    ''' the count reaches 40 and then resets it to 0.
    ''' </summary>
    Private mControleQuebra As Int32
    ''' <summary>
    ''' Pending batch of translated INSERT statements for database types 1 and 2, each followed by a
    ''' semicolon. For type 1 it starts as "Begin " and receives "End;" just before it is executed.
    ''' </summary>
    Private SqlDr As String
    Private macumCargo As Short
    Private mcontagemEsp As Short
    Private mdedicExcl As String
    Private mnrLei As String
    Private mdtLei As Object
    Private msitCargo As Short
    Private mnroRecibo As String
    Private mCodCarreira As String
    '-------------------------------------------------------------------------------------------------------------------------------------------
    'Variaveis para uso EXCLUSIVO da funcao BuscaRegHistorico
    '-------------------------------------------------------------------------------------------------------------------------------------------
    Private HmDataGeracao As Object
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmCodCargo As String
    Private HmOperacao As String
    Private HmacumCargo As Short
    Private HmcontagemEsp As Short
    Private HmdedicExcl As String
    Private HmnrLei As String
    Private HmdtLei As Object
    Private HmsitCargo As Short
    Private HmCodCarreira As String

    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property DataGeracao() As Object
        Get
            ' DataGeracao is part of every key used here: MontaSet, BuscaChave, BuscaRegHistorico,
            ' the UPDATE of Salva and Exclui all filter on it.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Método BuscaRegHistorico    : Encontra o registro 
    '-------------------------------------------------------------------------------------------------------------------------------------
    Function BuscaRegHistorico() As Boolean
        ' Loads into the main fields the row whose key BuscaChaveHistorico saved in the Hm fields,
        ' so that call has to come first. Every m field is overwritten from that row, including
        ' the key fields, so a later Salva or Exclui acts on the historical key unless the caller
        ' assigns the key again. When no row matches, the fields keep their previous values.
        On Error GoTo TrataErro
        Dim lcSql As String
        lcSql = "" 'inicializa a variável do comando Sql
        '---------------------------------------------------------------------------------------------------------------------------------
        'Inserir a codificação do block de comando abaixo
        '---------------------------------------------------------------------------------------------------------------------------------
        If mCnx Is Nothing Then
            ' Error 1002 is the code used throughout the class when mCnx is Nothing, and 1020 is
            ' the code used when BDClasse was never assigned.
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        lcSql = "" & _
                "SELECT * " & _
                "FROM ESO_S1030_TAB_CARGO"
        lcSql = lcSql & " WHERE "
        ' Each key part comes from an Hm field, not from the matching property; after
        ' BuscaChaveHistorico finds nothing these hold empty strings and 0.
        lcSql = lcSql & " DataGeracao = @" & HmDataGeracao
        lcSql = lcSql & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        lcSql = lcSql & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        lcSql = lcSql & " AND NroFilial = %" & CStr(HmNroFilial)
        lcSql = lcSql & " AND CodCargo = $[" & HmCodCargo & "]"
        lcSql = lcSql & " AND Operacao =$[" & HmOperacao & "]"
        With oSQL
            '---------------------------------
            'Executa a tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                ' The recordset goes into the shared mDset because sMoveDados reads only from
                ' mDset when it copies the first row.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                ' When CR_Traduz rejects the text, its CR_MsgErro and CR_SQLGerado are shown under
                ' code 1019 and nothing is executed.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
                GoTo Final
            End If
        End With
        If Not mDset.EOF Then
            'Carrega os dados do registro no objeto
            Call sMoveDados()
        End If
Final:
        ' mDset is released on every path, so after this call LeProximo reports end of set
        ' (Retorno 1) until MontaSet or MontaSetID opens a new cursor.
        mDset = Nothing
        Exit Function
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume Final
    End Function
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property NroFilial() As Short
        Get
            ' A NroFilial of 0 changes Exclui: it then removes every non-exported row of the
            ' generation for the company, whatever the branch and cargo.
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property CodCargo() As String
        Get
            CodCargo = mCodCargo
        End Get
        Set(ByVal Value As String)
            mCodCargo = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property Operacao() As String
        Get
            ' Operacao is part of the key in BuscaChave, BuscaRegHistorico and the WHERE of the
            ' UPDATE, and the UPDATE also writes it back with the same value.
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property Exportado() As String
        Get
            ' Exclui never deletes rows whose Exportado is S or E, and BuscaChaveHistorico reads
            ' only rows where it is S.
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property idEvento() As String
        Get
            ' MontaSetID searches by this value alone, and MontaSet adds it as a filter when the
            ' global gAbrirSomenteEvento is on.
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property tpAmb() As Short
        Get
            ' BuscaChaveHistorico does not use this field; it filters tpAmb by the global
            ' gTipoAmbAtualeSocial instead.
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dtIniValidade() As Object
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As Object)
            mdtIniValidade = Value
            ' A value that is "-" after trimming is stored as an empty string, so the column then
            ' receives empty text instead of the dash. The three other validity setters apply the
            ' same rule, and on reading sMoveDados applies it to dtFimValidade and to the two
            ' NovaValidade columns.
            If mdtIniValidade.Trim = "-" Then
                mdtIniValidade = ""
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dtFimValidade() As Object
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As Object)
            ' Same dash-to-empty rule as dtIniValidade. Salva writes the validity dates as $[...]
            ' text and never as NULL, so an empty value reaches the column as empty text.
            mdtFimValidade = Value
            If mdtFimValidade.Trim = "-" Then
                mdtFimValidade = ""
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property descCargo() As String
        Get
            descCargo = mdescCargo
        End Get
        Set(ByVal Value As String)
            mdescCargo = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property CodCBO() As String
        Get
            CodCBO = mCodCBO
        End Get
        Set(ByVal Value As String)
            mCodCBO = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dtIniNovaValidadeAlt() As Object
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            ' Same dash-to-empty rule as the other validity dates.
            mdtIniNovaValidadeAlt = Value
            If mdtIniNovaValidadeAlt.Trim = "-" Then
                mdtIniNovaValidadeAlt = ""
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dtFimNovaValidadeAlt() As Object
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            ' Same dash-to-empty rule as the other validity dates.
            mdtFimNovaValidadeAlt = Value
            If mdtFimNovaValidadeAlt.Trim = "-" Then
                mdtFimNovaValidadeAlt = ""
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property acumCargo() As Short
        Get
            acumCargo = macumCargo
        End Get
        Set(ByVal Value As Short)
            macumCargo = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property contagemEsp() As Short
        Get
            contagemEsp = mcontagemEsp
        End Get
        Set(ByVal Value As Short)
            mcontagemEsp = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property sitCargo() As Short
        Get
            sitCargo = msitCargo
        End Get
        Set(ByVal Value As Short)
            msitCargo = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dedicExcl() As String
        Get
            dedicExcl = mdedicExcl
        End Get
        Set(ByVal Value As String)
            mdedicExcl = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property NrLei() As String
        Get
            NrLei = mnrLei
        End Get
        Set(ByVal Value As String)
            mnrLei = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property CodCarreira() As String
        Get
            CodCarreira = mCodCarreira
        End Get
        Set(ByVal Value As String)
            mCodCarreira = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Nome dos Campos do Script
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property dtLei() As Object
        Get
            ' dtLei has no dash rule. Salva and SalvaDireto send NULL when its trimmed value is
            ' empty and an @ date marker otherwise.
            dtLei = mdtLei
        End Get
        Set(ByVal Value As Object)
            mdtLei = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Propriedade que informa ao objeto qual é a conexão
    '-------------------------------------------------------------------------------------------------------------------------------------
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Assigning the connection also restarts batching: mTotalSet goes back to True, the
            ' insert counter to 0 and SqlDr to empty. SqlDr loses any "Begin " prefix that
            ' BDClasse set, so BDClasse has to be assigned after BDConexao for type 1 batches to
            ' open with Begin.
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Informa o retorno do objeto
    '-------------------------------------------------------------------------------------------------------------------------------------
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Informa se o objeto tera ordenacao ou nao no dataset 
    '-------------------------------------------------------------------------------------------------------------------------------------
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Informa em qual banco o objeto sera executado
    '-------------------------------------------------------------------------------------------------------------------------------------
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Type 1 seeds the insert buffer with "Begin " so that the first batch of SalvaDireto
            ' opens a block; other types leave SqlDr as it is.
            mTipoBanco = Value
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Informo qual é a ordem utilizada para leitura caso o conjunto seja montado com ordenação.
    '-------------------------------------------------------------------------------------------------------------------------------------
    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para    : Abre um cursor e retorna um conjunto de registros baseado em parametros informados
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim lcSql As String

        lcSql = ""

        ' Opens mDset on the rows of one generation (DataGeracao, HoraGeracao, CodEmpresa,
        ' NroFilial) and loads the first row into the fields; LeProximo then moves through the
        ' rest. Retorno is 1 when nothing matches, and 2 for a missing connection, an unset
        ' database type, a translation error or a runtime error. On success Retorno keeps the
        ' value sMoveDados set, which is 0 for a normal copy.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous cursor is dropped first; the new Recordset object is then replaced by the
        ' one Execute returns.
        mDset = Nothing
        mDset = New ADODB.Recordset

        lcSql = "SELECT * FROM ESO_S1030_TAB_CARGO"

        lcSql = lcSql & " WHERE "

        lcSql = lcSql & " DataGeracao = @" & mDataGeracao
        lcSql = lcSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lcSql = lcSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lcSql = lcSql & " AND NroFilial = %" & CStr(mNroFilial)

        ' gAbrirSomenteEvento is a global one-shot switch. When it is on and idEvento is filled,
        ' the query is narrowed to that event and the switch is turned off, so only this call is
        ' affected. With idEvento empty the switch stays on for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            lcSql = lcSql & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' With mTotalSet False the WHERE also fixes Operacao and codCargo, which limits the result
        ' to one key. With True there is no such filter, and the rows are sorted by codCargo so
        ' that LeProximo returns them in cargo order.
        If mTotalSet = False Then
            lcSql = lcSql & " AND Operacao  =$[" & mOperacao & "]"
            lcSql = lcSql & " AND codCargo =$[" & mCodCargo & "]"
        Else
            lcSql = lcSql & " Order By codCargo ASC"
        End If

        With oSQL
            '---------------------------------
            'execução da tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            '---------------------------------
        End With

        ' An empty result leaves the fields as they were; only Retorno 1 tells the caller that
        ' nothing was loaded.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para     : Verifica se existe o registro com a chave informada
    'Retorno         : True - Registro encontrado
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Function BuscaChave() As Boolean

        ' Checks whether a row exists for the full key DataGeracao, HoraGeracao, CodEmpresa,
        ' NroFilial, codCargo and operacao, and records the answer in mChaveExiste and mBuscaChave
        ' for Salva. It does not touch the fields or mDset; the recordset is local and is closed
        ' at Final. It returns False both when the row is absent and on error. On error
        ' mBuscaChave also stays False, so the next Salva stops with error 1024.
        On Error GoTo TrataErro
        Dim lcSql As String
        lcSql = ""
        ' Both flags start False, so an early exit on a missing connection or an unset type leaves
        ' Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '---------------------------------------------------------------------------------------------------------------------------------
        'Inserir a codificação do block de comando abaixo
        '---------------------------------------------------------------------------------------------------------------------------------
        lcSql = "" & _
                "SELECT * " & _
                "FROM ESO_S1030_TAB_CARGO"

        lcSql = lcSql & " WHERE "

        lcSql = lcSql & " DataGeracao = @" & mDataGeracao
        lcSql = lcSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lcSql = lcSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lcSql = lcSql & " AND NroFilial = %" & CStr(mNroFilial)
        lcSql = lcSql & " AND codCargo =$[" & mCodCargo & "]"
        lcSql = lcSql & " AND operacao =$[" & mOperacao & "]"

        Dim loObj As ADODB.Recordset

        With oSQL
            '---------------------------------
            'Executa a tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                ' The lookup uses its own recordset, so an open MontaSet cursor in mDset keeps its
                ' position.
                loObj = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Final
            End If
            '---------------------------------
        End With

        If loObj.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query has run, whichever answer it gave.
        mBuscaChave = True

Final:
        ' loObj is still Nothing when translation failed, hence the test before Close.
        If Not loObj Is Nothing Then
            If loObj.State = ADODB.ObjectStateEnum.adStateOpen Then loObj.Close()
        End If
        loObj = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume Final

    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para     : Realiza a inserção de um registro com os dados informados
    'Parametros      : pModo = 1 - Inserção
    '                  pModo = 2 - Update
    'Retorno         : False - Erro de processamento
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Salva(ByVal pModo As Short)

        ' Writes the current fields as one row, choosing the statement from pModo and from the
        ' last BuscaChave. A row that is absent with pModo 1 is inserted. A row that is present
        ' with any other pModo is updated. A row that is absent with another pModo fails with
        ' error 45, and a row that is present with pModo 1 fails with error 15. Without a prior
        ' BuscaChave it fails with 1024. The lookup flags are not cleared here, so a second Salva
        ' reuses the same answer.
        On Error GoTo TrataErro

        Dim lcSql As String
        Dim lModo As Short
        Dim liInd As Short
        lcSql = ""

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Example: BuscaChave found no row and pModo is 1, so lModo becomes 1 and an INSERT is
        ' built; had it found a row with pModo 2, lModo would be 0 and an UPDATE would be built.
        If mChaveExiste = False Then
            If pModo = 1 Then
                lModo = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModo = 0
            End If
        End If

' Target of the error handler, which comes back here to build and run the statement again when
' oErr.CR_ExibeErros returns 4.
MontaComando:
        If lModo = 1 Then

            ' The column list and the VALUES list have to stay in the same order; a new column
            ' goes into both lists, into the UPDATE, into SalvaDireto and into sMoveDados.
            lcSql = "" & _
                    "INSERT INTO ESO_S1030_TAB_CARGO("
            lcSql = lcSql & "DataGeracao,"
            lcSql = lcSql & "HoraGeracao,"
            lcSql = lcSql & "CodEmpresa,"
            lcSql = lcSql & "NroFilial,"
            lcSql = lcSql & "codCargo,"
            lcSql = lcSql & "Operacao,"
            lcSql = lcSql & "IndExportacao,"
            lcSql = lcSql & "Exportado,"
            lcSql = lcSql & "Evento,"
            lcSql = lcSql & "versao,"
            lcSql = lcSql & "idEvento,"
            lcSql = lcSql & "tpAmb,"
            lcSql = lcSql & "procEmi,"
            lcSql = lcSql & "indSegmento,"
            lcSql = lcSql & "verProc,"
            lcSql = lcSql & "tpInscricao,"
            lcSql = lcSql & "nrInscricao,"
            lcSql = lcSql & "dtIniValidade,"
            lcSql = lcSql & "dtFimValidade,"
            lcSql = lcSql & "descCargo,"
            lcSql = lcSql & "codCBO,"
            lcSql = lcSql & "acumCargo,"
            lcSql = lcSql & "contagemEsp,"
            lcSql = lcSql & "dedicExcl,"
            lcSql = lcSql & "nrLei,"
            lcSql = lcSql & "dtLei,"
            lcSql = lcSql & "sitCargo,"
            lcSql = lcSql & "nroRecibo,"
            lcSql = lcSql & "dtIniNovaValidadeAlt,"
            lcSql = lcSql & "dtFimNovaValidadeAlt,"
            lcSql = lcSql & "ChaveAlteracao, codCarreira)"

            lcSql = lcSql & " VALUES ("

            ' A trimmed empty DataGeracao goes in as NULL; any other value is sent after the @
            ' date marker.
            If Trim(mDataGeracao) = "" Then
                lcSql = lcSql & "NULL,"
            Else
                lcSql = lcSql & "@" & mDataGeracao & ","
            End If

            lcSql = lcSql & "$[" & mHoraGeracao & "],"
            lcSql = lcSql & "$[" & mCodEmpresa & "],"
            lcSql = lcSql & "%" & CStr(mNroFilial) & ","
            lcSql = lcSql & "$[" & mCodCargo & "],"
            lcSql = lcSql & "$[" & mOperacao & "],"
            lcSql = lcSql & "$[" & mIndExportacao & "],"
            lcSql = lcSql & "$[" & mExportado & "],"
            lcSql = lcSql & "$[" & mEvento & "],"
            lcSql = lcSql & "$[" & mversao & "],"
            lcSql = lcSql & "$[" & midEvento & "],"
            lcSql = lcSql & "%" & CStr(mtpAmb) & ","
            lcSql = lcSql & "%" & CStr(mprocEmi) & ","
            lcSql = lcSql & "%" & CStr(mindSegmento) & ","
            lcSql = lcSql & "$[" & mverProc & "],"
            lcSql = lcSql & "%" & CStr(mtpInscricao) & ","
            lcSql = lcSql & "$[" & mnrInscricao & "],"
            ' The validity and NovaValidade dates are sent as $[...] text, not as @ dates, so
            ' their text form reaches the column, which is empty after the dash rule.
            lcSql = lcSql & "$[" & mdtIniValidade & "],"
            lcSql = lcSql & "$[" & mdtFimValidade & "],"
            lcSql = lcSql & "$[" & mdescCargo & "],"
            lcSql = lcSql & "$[" & mCodCBO & "],"
            lcSql = lcSql & "%" & CStr(macumCargo) & ","
            lcSql = lcSql & "%" & CStr(mcontagemEsp) & ","
            lcSql = lcSql & "$[" & mdedicExcl & "],"
            lcSql = lcSql & "$[" & mnrLei & "],"

            If Trim(mdtLei) = "" Then
                lcSql = lcSql & "NULL,"
            Else
                lcSql = lcSql & "@" & mdtLei & ","
            End If

            lcSql = lcSql & "%" & CStr(msitCargo) & ","
            lcSql = lcSql & "$[" & mnroRecibo & "],"
            lcSql = lcSql & "$[" & mdtIniNovaValidadeAlt & "],"
            lcSql = lcSql & "$[" & mdtFimNovaValidadeAlt & "],"
            lcSql = lcSql & "$[" & mChaveAlteracao & "],"
            lcSql = lcSql & "$[" & mCodCarreira & "])"
        Else
            ' The UPDATE rewrites every non-key column. DataGeracao, HoraGeracao, CodEmpresa,
            ' NroFilial and codCargo appear only in the WHERE, while Operacao appears in both with
            ' the same value.
            lcSql = "" & _
                    "UPDATE ESO_S1030_TAB_CARGO SET "
            lcSql = lcSql & "Operacao =$[" & mOperacao & "],"
            lcSql = lcSql & "IndExportacao =$[" & mIndExportacao & "],"
            lcSql = lcSql & "Exportado =$[" & mExportado & "],"
            lcSql = lcSql & "Evento =$[" & mEvento & "],"
            lcSql = lcSql & "versao =$[" & mversao & "],"
            lcSql = lcSql & "idEvento =$[" & midEvento & "],"
            lcSql = lcSql & "tpAmb = %" & CStr(mtpAmb) & ","
            lcSql = lcSql & "procEmi = %" & CStr(mprocEmi) & ","
            lcSql = lcSql & "indSegmento = %" & CStr(mindSegmento) & ","
            lcSql = lcSql & "verProc =$[" & mverProc & "],"
            lcSql = lcSql & "tpInscricao = %" & CStr(mtpInscricao) & ","
            lcSql = lcSql & "nrInscricao =$[" & mnrInscricao & "],"
            lcSql = lcSql & "dtIniValidade = $[" & mdtIniValidade & "],"
            lcSql = lcSql & "dtFimValidade = $[" & mdtFimValidade & "],"
            lcSql = lcSql & "descCargo =$[" & mdescCargo & "],"
            lcSql = lcSql & "codCBO =$[" & mCodCBO & "],"
            lcSql = lcSql & "nroRecibo =$[" & mnroRecibo & "],"
            lcSql = lcSql & "dedicExcl =$[" & mdedicExcl & "],"
            lcSql = lcSql & "nrLei =$[" & mnrLei & "],"
            lcSql = lcSql & "acumCargo = %" & CStr(macumCargo) & ","
            lcSql = lcSql & "contagemEsp = %" & CStr(mcontagemEsp) & ","
            lcSql = lcSql & "sitCargo = %" & CStr(msitCargo) & ","
            If Trim(mdtLei) = "" Then
                lcSql = lcSql & " dtLei = NULL,"
            Else
                lcSql = lcSql & " dtLei = @" & mdtLei & ","
            End If
            lcSql = lcSql & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
            lcSql = lcSql & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
            lcSql = lcSql & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
            lcSql = lcSql & "codCarreira =$[" & mCodCarreira & "]"

            lcSql = lcSql & " WHERE "

            ' Same six-part key as BuscaChave, so the UPDATE targets the row that the lookup
            ' reported.
            lcSql = lcSql & " DataGeracao = @" & mDataGeracao
            lcSql = lcSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lcSql = lcSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lcSql = lcSql & " AND NroFilial = %" & CStr(mNroFilial)
            lcSql = lcSql & " AND codCargo =$[" & mCodCargo & "]"
            lcSql = lcSql & " AND operacao =$[" & mOperacao & "]"

        End If

        With oSQL

            '---------------------------------
            'execução da tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                ' Retorno becomes 0 whenever Execute raises no error, whatever number of rows the
                ' statement affected.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            '---------------------------------

        End With

        mRetorno = 0
Final:

        Exit Sub

TrataErro:

        ' When the error dialog returns 4, the statement is rebuilt from the current fields and
        ' executed again; any other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If

        mRetorno = 2

        Resume Final

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para     : Realiza a INSERÇÃO DIRETA do registro
    'Parametros      : pModo = 9 - Inserção direta
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub SalvaDireto(ByVal pModo As Short)

        ' Inserts the current fields without any lookup. For database types 1 and 2 the translated
        ' INSERT is appended to SqlDr, and the batch is sent every 40 calls; for other types each
        ' INSERT runs at once. A call with pModo 9 sends whatever is pending and resets the batch,
        ' so a sequence of inserts has to end with SalvaDireto(9) or its last partial batch is
        ' never executed.
        On Error GoTo TrataErro

        Dim lcSql As String
        Dim lModo As Short
        Dim liInd As Short
        lcSql = ""

        ' Flush request. For type 1 a buffer holding only "Begin " has nothing queued and is
        ' skipped; otherwise "End;" is appended before it runs. Example: after three queued
        ' inserts the buffer is Begin INSERT...;INSERT...;INSERT...; and it runs with End; added.
        ' For type 2 an empty buffer fails the first test.
        If pModo = 9 Then

            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                If Trim(SqlDr) <> "" Then
                    If UCase(Trim(SqlDr)) <> "BEGIN" Then
                        If mTipoBanco = 1 Then
                            SqlDr += "End;"
                        End If
                        mCnx.Execute(SqlDr)
                    End If
                End If
            End If

            ' The buffer and counter are reset after the flush, and the Begin prefix is restored
            ' for type 1 so that the next batch opens a new block.
            mRetorno = 0
            SqlDr = ""
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
            mControleQuebra = 0
            Exit Sub

        End If

        ' lModo is fixed at 1, so the code below always builds an INSERT, also when the error
        ' handler resumes at MontaComando.
        lModo = 1

MontaComando:
        If lModo = 1 Then

            lcSql = "" & _
                    "INSERT INTO ESO_S1030_TAB_CARGO("
            lcSql = lcSql & "DataGeracao,"
            lcSql = lcSql & "HoraGeracao,"
            lcSql = lcSql & "CodEmpresa,"
            lcSql = lcSql & "NroFilial,"
            lcSql = lcSql & "codCargo,"
            lcSql = lcSql & "Operacao,"
            lcSql = lcSql & "IndExportacao,"
            lcSql = lcSql & "Exportado,"
            lcSql = lcSql & "Evento,"
            lcSql = lcSql & "versao,"
            lcSql = lcSql & "idEvento,"
            lcSql = lcSql & "tpAmb,"
            lcSql = lcSql & "procEmi,"
            lcSql = lcSql & "indSegmento,"
            lcSql = lcSql & "verProc,"
            lcSql = lcSql & "tpInscricao,"
            lcSql = lcSql & "nrInscricao,"
            lcSql = lcSql & "dtIniValidade,"
            lcSql = lcSql & "dtFimValidade,"
            lcSql = lcSql & "descCargo,"
            lcSql = lcSql & "codCBO,"
            lcSql = lcSql & "acumCargo,"
            lcSql = lcSql & "contagemEsp,"
            lcSql = lcSql & "dedicExcl,"
            lcSql = lcSql & "nrLei,"
            lcSql = lcSql & "dtLei,"
            lcSql = lcSql & "sitCargo,"
            lcSql = lcSql & "nroRecibo,"
            lcSql = lcSql & "dtIniNovaValidadeAlt,"
            lcSql = lcSql & "dtFimNovaValidadeAlt,"
            lcSql = lcSql & "ChaveAlteracao, codCarreira)"

            lcSql = lcSql & " VALUES ("

            ' Same NULL rule for an empty DataGeracao as in Salva; the column and value lists here
            ' repeat those of Salva and must change together with them.
            If Trim(mDataGeracao) = "" Then
                lcSql = lcSql & "NULL,"
            Else
                lcSql = lcSql & "@" & mDataGeracao & ","
            End If

            lcSql = lcSql & "$[" & mHoraGeracao & "],"
            lcSql = lcSql & "$[" & mCodEmpresa & "],"
            lcSql = lcSql & "%" & CStr(mNroFilial) & ","
            lcSql = lcSql & "$[" & mCodCargo & "],"
            lcSql = lcSql & "$[" & mOperacao & "],"
            lcSql = lcSql & "$[" & mIndExportacao & "],"
            lcSql = lcSql & "$[" & mExportado & "],"
            lcSql = lcSql & "$[" & mEvento & "],"
            lcSql = lcSql & "$[" & mversao & "],"
            lcSql = lcSql & "$[" & midEvento & "],"
            lcSql = lcSql & "%" & CStr(mtpAmb) & ","
            lcSql = lcSql & "%" & CStr(mprocEmi) & ","
            lcSql = lcSql & "%" & CStr(mindSegmento) & ","
            lcSql = lcSql & "$[" & mverProc & "],"
            lcSql = lcSql & "%" & CStr(mtpInscricao) & ","
            lcSql = lcSql & "$[" & mnrInscricao & "],"
            lcSql = lcSql & "$[" & mdtIniValidade & "],"
            lcSql = lcSql & "$[" & mdtFimValidade & "],"
            lcSql = lcSql & "$[" & mdescCargo & "],"
            lcSql = lcSql & "$[" & mCodCBO & "],"
            lcSql = lcSql & "%" & CStr(macumCargo) & ","
            lcSql = lcSql & "%" & CStr(mcontagemEsp) & ","
            lcSql = lcSql & "$[" & mdedicExcl & "],"
            lcSql = lcSql & "$[" & mnrLei & "],"

            If Trim(mdtLei) = "" Then
                lcSql = lcSql & "NULL,"
            Else
                lcSql = lcSql & "@" & mdtLei & ","
            End If

            lcSql = lcSql & "%" & CStr(msitCargo) & ","
            lcSql = lcSql & "$[" & mnroRecibo & "],"
            lcSql = lcSql & "$[" & mdtIniNovaValidadeAlt & "],"
            lcSql = lcSql & "$[" & mdtFimNovaValidadeAlt & "],"
            lcSql = lcSql & "$[" & mChaveAlteracao & "],"
            lcSql = lcSql & "$[" & mCodCarreira & "])"
        End If

        With oSQL

            '---------------------------------
            'execução da tradução
            '---------------------------------
            If mTipoBanco <> 1 And mTipoBanco <> 2 Then
                If .CR_Traduz(lcSql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
                mRetorno = 0
                Exit Sub
            Else
                If .CR_Traduz(lcSql, False) Then
                    ' The translated text is appended without a separator; the semicolon is added
                    ' after the counter step below.
                    SqlDr += .CR_SQLGerado
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End If
            '---------------------------------

        End With

        ' Example: on the 39th queued insert the counter goes from 38 to 39, the statement gets
        ' its semicolon and the call returns; on the 40th it reaches 40 and the batch is closed
        ' and sent.
        mControleQuebra += 1
        If mControleQuebra < 40 Then
            SqlDr += ";"
            mRetorno = 0
            Exit Sub
        End If

        ' The 40th statement still needs its own semicolon before "End;" is added for type 1.
        SqlDr += ";"

        If mTipoBanco = 1 Then
            SqlDr += "End;"
        End If

        lcSql = SqlDr

        ' The buffer and counter are reset before the flush, so a failed batch is not sent again;
        ' the next batch starts fresh, with the "Begin " prefix again for type 1.
        SqlDr = ""
        If mTipoBanco = 1 Then
            SqlDr = "Begin "
        End If

        mControleQuebra = 0
        mCnx.Execute(lcSql)

        mRetorno = 0

Final:
        Exit Sub
TrataErro:
        ' Same retry rule as Salva: the answer 4 resumes at MontaComando and builds the current
        ' INSERT again.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If
        mRetorno = 2
        Resume Final
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    'MOVE OS DADOS DO CONJUTO PARA OS CAMPOS DE TRABALHO
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        ' Copies the current row of mDset into the m fields, one column at a time. Null columns
        ' become an empty string for text and dates, or 0 for numbers, so later tests such as
        ' Trim(...) = "" work on them. Numeric columns go through CShort, so a value outside
        ' -32768 to 32767 raises an error and ends with Retorno 2, with the fields before that
        ' column already overwritten. A missing cursor or one past its last row counts as nothing
        ' to load (Retorno 1).
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            ' Date columns keep the database value as Object; only text columns are converted with
            ' CStr.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = CShort(mDset.Fields("NroFilial").Value)
        End If
        If IsDBNull(mDset.Fields("CodCargo").Value) Then
            mCodCargo = ""
        Else
            mCodCargo = CStr(mDset.Fields("CodCargo").Value)
        End If
        If IsDBNull(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = CStr(mDset.Fields("Operacao").Value)
        End If
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
        End If
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = CStr(mDset.Fields("Exportado").Value)
        End If
        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = CStr(mDset.Fields("Evento").Value)
        End If
        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = CStr(mDset.Fields("versao").Value)
        End If
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = CStr(mDset.Fields("idEvento").Value)
        End If
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = CShort(mDset.Fields("tpAmb").Value)
        End If
        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = CShort(mDset.Fields("procEmi").Value)
        End If
        If IsDBNull(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = CShort(mDset.Fields("indSegmento").Value)
        End If
        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = CStr(mDset.Fields("verProc").Value)
        End If
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = CShort(mDset.Fields("tpInscricao").Value)
        End If
        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
        End If
        If IsDBNull(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If
        ' A dash stored in dtFimValidade is read back as empty, matching the rule of its setter;
        ' dtIniValidade above is not treated this way.
        If IsDBNull(mDset.Fields("dtFimValidade").Value) OrElse (Trim(CStr(mDset.Fields("dtFimValidade").Value)) = "-") Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If
        If IsDBNull(mDset.Fields("descCargo").Value) Then
            mdescCargo = ""
        Else
            mdescCargo = CStr(mDset.Fields("descCargo").Value)
        End If
        If IsDBNull(mDset.Fields("CodCBO").Value) Then
            mCodCBO = ""
        Else
            mCodCBO = CStr(mDset.Fields("CodCBO").Value)
        End If
        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) OrElse (Trim(CStr(mDset.Fields("dtIniNovaValidadeAlt").Value)) = "-") Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If
        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) OrElse (Trim(CStr(mDset.Fields("dtFimNovaValidadeAlt").Value)) = "-") Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = CStr(mDset.Fields("ChaveAlteracao").Value)
        End If
        If IsDBNull(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = CStr(mDset.Fields("nroRecibo").Value)
        End If
        If IsDBNull(mDset.Fields("dedicExcl").Value) Then
            mdedicExcl = ""
        Else
            mdedicExcl = CStr(mDset.Fields("dedicExcl").Value)
        End If
        If IsDBNull(mDset.Fields("dtLei").Value) Then
            mdtLei = ""
        Else
            mdtLei = mDset.Fields("dtLei").Value
        End If
        If IsDBNull(mDset.Fields("nrLei").Value) Then
            mnrLei = ""
        Else
            mnrLei = CStr(mDset.Fields("nrLei").Value)
        End If
        If IsDBNull(mDset.Fields("acumCargo").Value) Then
            macumCargo = 0
        Else
            macumCargo = CShort(mDset.Fields("acumCargo").Value)
        End If
        If IsDBNull(mDset.Fields("contagemEsp").Value) Then
            mcontagemEsp = 0
        Else
            mcontagemEsp = CShort(mDset.Fields("contagemEsp").Value)
        End If
        If IsDBNull(mDset.Fields("sitCargo").Value) Then
            msitCargo = 0
        Else
            msitCargo = CShort(mDset.Fields("sitCargo").Value)
        End If
        If IsDBNull(mDset.Fields("CodCarreira").Value) Then
            mCodCarreira = ""
        Else
            mCodCarreira = CStr(mDset.Fields("CodCarreira").Value)
        End If

        ' This 0 is the Retorno that MontaSet, MontaSetID and LeProximo leave after a successful
        ' load.
        mRetorno = 0

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para    : Exclui um registro especifico
    'Retorno        : Retorno = 0 se remover
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim lcSql As String
        lcSql = ""

        ' Deletes the rows of one generation (DataGeracao, HoraGeracao, CodEmpresa) that are not
        ' exported: rows with Exportado S or E are kept, and rows that are null or hold any other
        ' value go. With a non-zero NroFilial, only the rows of that branch and codCargo are
        ' removed. With NroFilial 0 both filters are left out, so every non-exported row of the
        ' generation for the company is deleted. Operacao is not filtered, so every operation of
        ' the cargo is removed together.
        lcSql = "" & _
                "DELETE FROM ESO_S1030_TAB_CARGO"
        lcSql = lcSql & " WHERE "
        lcSql = lcSql & " DataGeracao = @" & mDataGeracao
        lcSql = lcSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lcSql = lcSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lcSql = lcSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If mNroFilial <> 0 Then
            lcSql = lcSql & " AND NroFilial = %" & CStr(mNroFilial)
            lcSql = lcSql & " AND codCargo =$[" & mCodCargo & "]"
        End If

        With oSQL

            '---------------------------------
            'execução da tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                ' mCnx is not tested in this method; a missing connection surfaces as a runtime
                ' error that ends with Retorno 2.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            '---------------------------------

        End With

        mRetorno = 0

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para     : Deixa o apontamento do dataset no próximo registro
    'Retorno         : EOF = True chegou ao fim do conjunto
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub LeProximo()

        '---------------------------------------------------------------------------------------------------------------------------------
        'Controla o fim do conjunto
        '---------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next

        ' Advances mDset and loads the new row through sMoveDados, which sets Retorno 0; at the
        ' end of the set Retorno is 1. Because of On Error Resume Next, a failing MoveNext is
        ' ignored and the EOF test decides the outcome.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '---------------------------------------------------------------------------------------------------------------------------------
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            ' sMoveDados sets Retorno to 0, or to 2 if copying the row fails.
            Call sMoveDados()
        End If

    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Eventos Utilizados na Classe
    '-------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Class_Initialize_VB6()

    End Sub
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        ' Drops the references to the recordset and to the connection; neither is closed here, so
        ' the connection passed to BDConexao is left to its owner.
        mDset = Nothing
        mCnx = Nothing

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para    : Abre um cursor e retorna um conjunto de registros baseado em parametros informados
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Function BuscaChaveHistorico() As Boolean

        On Error GoTo TrataErro

        Dim lcSql As String
        Dim ldInicio, ldFinal As Date
        Dim ldAtual As Date
        Dim liJaProcessados As Integer
        Dim ldUltimo As Date
        Dim liResto As Integer

        lcSql = "" 'inicializa a variável do comando Sql

        ' Finds the newest exported inclusion of the current cargo. The rows searched are those
        ' for CodEmpresa, NroFilial and codCargo with Operacao I, Exportado S, tpAmb equal to the
        ' global gTipoAmbAtualeSocial and a receipt number, with the newest DataGeracao and
        ' HoraGeracao first. Only the first row is read, into the Hm fields; the main fields and
        ' mDset are left untouched. BuscaRegHistorico then uses that Hm key to load the full row.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        lcSql = "" & _
                "SELECT * " & _
                "FROM ESO_S1030_TAB_CARGO"

        lcSql = lcSql & " WHERE "

        lcSql = lcSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        lcSql = lcSql & " AND NroFilial = %" & CStr(mNroFilial)
        lcSql = lcSql & " AND codCargo =$[" & mCodCargo & "]"
        lcSql = lcSql & " AND Operacao = $[I]"
        lcSql = lcSql & " AND Exportado = $[S]"
        lcSql = lcSql & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)

        lcSql = lcSql & " AND nroRecibo Is not Null"
        ' For every type except 1, rows whose nroRecibo equals the literal on the next line are
        ' also excluded; type 1 relies on the not-null test alone.
        If mTipoBanco <> 1 Then
            lcSql = lcSql & " AND nroRecibo <> $[@@] "
        End If
        ' Descending order puts the newest generation first, and the code below reads only that
        ' first row.
        lcSql = lcSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        Dim loObj As ADODB.Recordset

        With oSQL
            '---------------------------------
            'Executa a tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                loObj = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
                GoTo Final
            End If
            '---------------------------------
        End With

        ' The six key fields are cleared before reading, so with no matching row BuscaRegHistorico
        ' searches with empty text and 0; the other Hm fields are not cleared and keep any earlier
        ' values.
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmCodCargo = ""
        HmOperacao = ""

        If Not loObj.EOF Then
            If IsDBNull(loObj.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = loObj.Fields("DataGeracao").Value
            End If
            If IsDBNull(loObj.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = CStr(loObj.Fields("HoraGeracao").Value)
            End If
            If IsDBNull(loObj.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = CStr(loObj.Fields("CodEmpresa").Value)
            End If
            If IsDBNull(loObj.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = CShort(loObj.Fields("NroFilial").Value)
            End If
            If IsDBNull(loObj.Fields("CodCargo").Value) Then
                HmCodCargo = ""
            Else
                HmCodCargo = CStr(loObj.Fields("CodCargo").Value)
            End If
            If IsDBNull(loObj.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = CStr(loObj.Fields("Operacao").Value)
            End If
            If IsDBNull(loObj.Fields("dedicExcl").Value) Then
                HmdedicExcl = ""
            Else
                HmdedicExcl = CStr(loObj.Fields("dedicExcl").Value)
            End If
            If IsDBNull(loObj.Fields("dtLei").Value) Then
                HmdtLei = ""
            Else
                HmdtLei = loObj.Fields("dtLei").Value
            End If
            If IsDBNull(loObj.Fields("nrLei").Value) Then
                HmnrLei = ""
            Else
                HmnrLei = CStr(loObj.Fields("nrLei").Value)
            End If
            If IsDBNull(loObj.Fields("acumCargo").Value) Then
                HmacumCargo = 0
            Else
                HmacumCargo = CShort(loObj.Fields("acumCargo").Value)
            End If
            If IsDBNull(loObj.Fields("contagemEsp").Value) Then
                HmcontagemEsp = 0
            Else
                HmcontagemEsp = CShort(loObj.Fields("contagemEsp").Value)
            End If
            If IsDBNull(loObj.Fields("sitCargo").Value) Then
                HmsitCargo = 0
            Else
                HmsitCargo = CShort(loObj.Fields("sitCargo").Value)
            End If
            If IsDBNull(loObj.Fields("CodCarreira").Value) Then
                HmCodCarreira = ""
            Else
                HmCodCarreira = CStr(loObj.Fields("CodCarreira").Value)
            End If
        End If

Final:
        ' Same cleanup as BuscaChave: the local recordset is closed only if it was opened.
        If Not loObj Is Nothing Then
            If loObj.State = ADODB.ObjectStateEnum.adStateOpen Then loObj.Close()
        End If
        loObj = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)

        Resume Final
        Resume

    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------
    'Função para    : Abre um cursor e retorna um conjunto de registros baseado em parametros informados
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub MontaSetID()

        On Error GoTo TrataErro

        Dim lcSql As String

        lcSql = ""

        ' Opens mDset on every row with the current idEvento, whatever its date, company or
        ' branch, and loads the first one. Its flags run opposite to BuscaChave. No row sets
        ' mChaveExiste True and Retorno 1. A found row sets mChaveExiste False and mBuscaChave
        ' True, so a following Salva(1) builds an INSERT and Salva(2) stops with error 45.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        lcSql = "SELECT * FROM ESO_S1030_TAB_CARGO"
        lcSql = lcSql & " WHERE Idevento =$[" & midEvento & "]"
        lcSql = lcSql & " Order By Idevento ASC"

        With oSQL
            '---------------------------------
            'execução da tradução
            '---------------------------------
            If .CR_Traduz(lcSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            '---------------------------------
        End With

        ' When nothing matches, mBuscaChave keeps its earlier value, so Salva uses whatever the
        ' last lookup left in it together with mChaveExiste True.
        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        End If

        mChaveExiste = False
        mBuscaChave = True

        Call sMoveDados()

        Exit Sub

TrataErro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------
    'Eventos Utilizados na Classe
    '-------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' mTipoBanco starts at -1, so each query method refuses to run until BDClasse is assigned.
        ' Text fields start empty, numeric fields at 0, and the Object date fields stay Nothing
        ' until they are assigned or loaded from a row.
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mCodCargo = ""
        mOperacao = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mdescCargo = ""
        mCodCBO = ""
        mChaveAlteracao = ""
        SqlDr = ""
        mdedicExcl = ""
        mnrLei = ""
        mnroRecibo = ""
        mCodCarreira = ""

        'Inicialização de campos do History
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmCodCargo = ""
        HmOperacao = ""
        HmdedicExcl = ""
        HmnrLei = ""
        HmCodCarreira = ""

        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Calls the overload with False, which only runs Class_Terminate_VB6 to release the
        ' recordset and connection references; the connection itself is not closed by the class.
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        Class_Terminate_VB6()

    End Sub

End Class
