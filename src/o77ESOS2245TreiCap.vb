' Maps one row of the ESO_S2245_TREI_CAP table onto member fields and reads, checks, inserts,
' updates and deletes such rows through a connection the caller supplies. Each statement is built
' as text, with every value preceded by the marker used for its type throughout this class, and
' handed to CR77Lib.oSQL.CR_Traduz; what actually runs is its CR_SQLGerado output. Errors are
' shown through CR77Lib.oErr.CR_ExibeErros, and the methods that set Retorno use 0 for success, 1
' for no row and 2 for failure. A caller sets BDConexao and BDClasse and fills the key properties.
' It then either calls MontaSet and LeProximo to walk rows into the properties, or calls
' BuscaChave and then Salva to insert or update one row. ExcluiVinc also removes matching rows
' from ESO_S2245_TREI_CAP_PROF.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' Holds one row's column values plus the control state below. An instance keeps its open recordset
''' between MontaSet and LeProximo, so each instance walks one set at a time.
''' </summary>
Friend Class o77ESOS2245TreiCap
    Implements System.IDisposable
    '
    Private Const ctObj As String = "o77ESOS2245TreiCap"
    '
    ' Variáveis de controle interno
    '
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has run its query to the end without error; mChaveExiste above
    ''' holds what that query found. Salva checks both and never resets them, so they describe the
    ''' last BuscaChave rather than the table's current state.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Caller's connection, set through BDConexao. MontaSet and BuscaChave stop while it is
    ''' Nothing; the other statement-running methods use it without that check, so a Nothing
    ''' connection there surfaces as a runtime error in their handlers.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset from the latest MontaSet, left open so LeProximo can move through it; MontaSet
    ''' closes a previous open one before replacing it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno; BuscaChave and BuscaRetificacao do not touch it, so after
    ''' those calls it still holds an earlier result.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only by generation date, time, company and branch; when False it
    ''' also filters by chvIdentificacao, codTreiCap and dtTreiCap. Assigning BDConexao sets it
    ''' True, so TotalSet = False only takes effect when set after BDConexao.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Stays -1 from the constructor until BDClasse is set; MontaSet and BuscaChave refuse to run
    ''' while it is -1, and BuscaRetificacao adds one extra filter only when it is not 1.
    ''' </summary>
    Private mTipoBanco As Short
    '
    ' Variáveis copiadas das colunas da tabela no banco de dados
    '
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mchvIdentificacao As String
    Private mcodTreiCap As String
    ''' <summary>
    ''' Typed Object like mDataGeracao because sMoveDados stores either an empty string for a
    ''' database null or the field value as read; Salva inserts NULL when its trimmed text is empty.
    ''' </summary>
    Private mdtTreiCap As Object
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcodCateg As String
    ''' <summary>
    ''' Read through CR_fFormataValor and written with the # marker, while the Short and Integer
    ''' columns are written with %.
    ''' </summary>
    Private mdurTreiCap As Double
    Private mmodTreiCap As Short
    Private mtpTreiCap As Short
    Private mobservacao As String
    Private mobservacao1 As String
    Private mobservacao2 As String
    Private mobservacao3 As String
    Private mnrReciboRetorno As String
    Private mindTreinAnt As String
    '
    ' Property de coluna de tabela DataGeracao
    '
    Public Property DataGeracao() As Object
        Get
            ' Holds an empty string when the last row read had a null DataGeracao, otherwise the
            ' value the recordset field returned; a new instance holds Nothing until set or read.
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela HoraGeracao
    '
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela CodEmpresa
    '
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela NroFilial
    '
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            ' Zero here makes Exclui drop both the branch and chvIdentificacao filters, widening
            ' its delete to every branch of that generation date, time and company.
            mNroFilial = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela chvIdentificacao
    '
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            ' Part of the seven-column key shared by BuscaChave, the UPDATE in Salva and the
            ' single-key form of MontaSet.
            mchvIdentificacao = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela codTreiCap
    '
    Public Property codTreiCap() As String
        Get
            codTreiCap = mcodTreiCap
        End Get
        Set(ByVal Value As String)
            mcodTreiCap = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela dtTreiCap
    '
    Public Property dtTreiCap() As Object
        Get
            dtTreiCap = mdtTreiCap
        End Get
        Set(ByVal Value As Object)
            mdtTreiCap = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela IndExportacao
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
    ' Property de coluna de tabela Exportado
    '
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela Evento
    '
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela idEvento
    '
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            ' MontaSet uses this value as an extra filter only when the global gAbrirSomenteEvento
            ' flag is on and the value is not empty.
            midEvento = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela indRetificacao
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
    ' Property de coluna de tabela nrRecibo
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
    ' Property de coluna de tabela tpAmb
    '
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            ' BuscaRetificacao and ExcluiVinc ignore this member and filter by the global
            ' gTipoAmbAtualeSocial instead; Salva writes this member's value as stored.
            mtpAmb = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela procEmi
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
    ' Property de coluna de tabela verProc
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
    ' Property de coluna de tabela tpInscricao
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
    ' Property de coluna de tabela nrInscricao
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
    ' Property de coluna de tabela nomeTrab
    '
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela cpfTrab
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
    ' Property de coluna de tabela nisTrab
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
    ' Property de coluna de tabela CodPessoa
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
    ' Property de coluna de tabela matricula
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
    ' Property de coluna de tabela codCateg
    '
    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property

    ''' <summary>
    ''' Written as the last column of both the INSERT and the UPDATE; a null column read becomes an
    ''' empty string.
    ''' </summary>
    Public Property indTreinAnt() As String
        Get
            indTreinAnt = mindTreinAnt
        End Get
        Set(ByVal Value As String)
            mindTreinAnt = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela durTreiCap
    '
    Public Property durTreiCap() As Double
        Get
            durTreiCap = mdurTreiCap
        End Get
        Set(ByVal Value As Double)
            mdurTreiCap = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela modTreiCap
    '
    Public Property modTreiCap() As Short
        Get
            modTreiCap = mmodTreiCap
        End Get
        Set(ByVal Value As Short)
            mmodTreiCap = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela tpTreiCap
    '
    Public Property tpTreiCap() As Short
        Get
            tpTreiCap = mtpTreiCap
        End Get
        Set(ByVal Value As Short)
            mtpTreiCap = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela observacao
    '
    Public Property observacao() As String
        Get
            observacao = mobservacao
        End Get
        Set(ByVal Value As String)
            mobservacao = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela observacao1
    '
    Public Property observacao1() As String
        Get
            observacao1 = mobservacao1
        End Get
        Set(ByVal Value As String)
            mobservacao1 = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela observacao2
    '
    Public Property observacao2() As String
        Get
            observacao2 = mobservacao2
        End Get
        Set(ByVal Value As String)
            mobservacao2 = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela observacao3
    '
    Public Property observacao3() As String
        Get
            observacao3 = mobservacao3
        End Get
        Set(ByVal Value As String)
            mobservacao3 = Value
        End Set
    End Property
    '
    ' Property de coluna de tabela nrReciboRetorno
    '
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            ' BuscaRetificacao reads this column from the newest exported matching row and hands
            ' it back through its ByRef argument.
            mnrReciboRetorno = Value
        End Set
    End Property
    '
    ' Property que permite atribuir a conexão com o banco de dados a ser utilizada pela classe
    ' O reconhecimento do tipo do banco de dados será automaticamente efetuado
    '
    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            ' After this assignment the class refers to the caller's connection object itself, so
            ' closing or reopening it elsewhere affects every later call on this instance.
            mCnx = Value
            ' Every connection assignment switches MontaSet back to the wide, non-key filter; set
            ' TotalSet afterwards when one key is wanted.
            mTotalSet = True
        End Set
    End Property
    '
    ' Property read only que indica o retorno padrão das funções e subs
    '
    Public ReadOnly Property Retorno() As Short
        Get
            ' 0 after a successful read or write, 1 when a set is empty or exhausted, 2 after a
            ' validation, translation or runtime error.
            Retorno = mRetorno
        End Get
    End Property
    '
    ' Property que permite indicar se o MontaSet deve trazer todos os registros da tabela, ou
    ' apenas aqueles da filial setada nas properties de NroFilial
    '
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' Only MontaSet reads this; BuscaChave and Salva always use the full key regardless.
            mTotalSet = Value
        End Set
    End Property
    '
    ' Property que permite informar a classe qual a classe de conexao que sera reconhecida
    '
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Must be set before MontaSet or BuscaChave, which reject the constructor's -1.
            mTipoBanco = Value
        End Set
    End Property

    '
    ' Property que permite aos usuarios especificarem a ordem de leitura do set
    '
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    '
    ' Monta um set de registros para leitura
    '
    Public Sub MontaSet()
        ' Builds a SELECT from the current fields, runs it, and copies the first row into the
        ' fields through sMoveDados, leaving mDset open at that row for LeProximo. For example,
        ' with TotalSet True it returns every row for the date, time, company and branch; with
        ' False it narrows to one key.
        On Error GoTo MontaSet_Erro
        '
        Dim sSql As String
        '
        ' Ajusta propriedades de retorno
        '
        sSql = ""
        '
        ' Testa se o objeto conexao está ativo
        '
        If mCnx Is Nothing Then
            ' Reports the missing connection and returns 2 without building any SQL.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        ' Testa se o tipo de banco parametrizado é válido
        '
        If mTipoBanco = -1 Then
            ' A type of -1 means BDClasse was never assigned.
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        ' Inicializa objeto DataSet
        '
        If Not mDset Is Nothing AndAlso mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset
        '
        ' Monta Comando SQL
        '
        sSql = "SELECT * FROM ESO_S2245_TREI_CAP"
        sSql = sSql & " WHERE "
        ' Date, text and whole-number values each get the marker this class uses for their type;
        ' CR_Traduz turns the marked text into the SQL that is run.
        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial

        ' Reads a global flag set outside this class; it is turned off on the next line, so only
        ' one MontaSet that has a non-empty idEvento gets the event filter. While idEvento is
        ' empty the flag stays on for a later call.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            sSql = sSql & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If

        ' Single-key mode, reached only when TotalSet was set False after BDConexao.
        If mTotalSet = False Then
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSql = sSql & " AND codTreiCap =$[" & mcodTreiCap & "]"
            sSql = sSql & " AND dtTreiCap = @" & mdtTreiCap
        End If
        '
        With CR77Lib.oSQL
            ' On a False from CR_Traduz the translator's message and generated text are shown and
            ' nothing is run.
            If .CR_Traduz(sSql, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        ' Testa se o dataset está vazio
        '
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' sMoveDados sets mRetorno to 0 on success or 2 if a column cannot be copied.
        Call sMoveDados()
        Exit Sub
MontaSet_Erro:
        ' Any runtime error, such as a failed Execute, lands here with mRetorno 2; mDset may then
        ' be a new, unopened recordset.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    ' Checa por chave unica
    '
    Public Function BuscaChave() As Boolean
        ' Always filters by all seven key columns, ignoring mTotalSet and the global event flag,
        ' and only reports whether a row exists; no column is copied into the fields.
        On Error GoTo BuscaChave_Err
        '
        Dim sSql As String
        Dim Db As Recordset
        '
        ' Ajusta propriedades de retorno
        '
        sSql = ""
        ' Both flags are cleared first, so any failed check below leaves Salva blocked until a
        ' later successful call.
        mBuscaChave = False
        BuscaChave = False
        '
        ' Valida conexão
        '
        If mCnx Is Nothing Then
            ' Validation failures here return False without setting mRetorno.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '
        ' Testa se o tipo de banco parametrizado é válido
        '
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        '
        ' Monta Comando SQL
        '
        sSql = "SELECT * FROM ESO_S2245_TREI_CAP"
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND codTreiCap =$[" & mcodTreiCap & "]"
        sSql = sSql & " AND dtTreiCap = @" & mdtTreiCap
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                Db = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips to cleanup with mBuscaChave still False; Db is then
                ' Nothing and the cleanup line allows for that.
                GoTo BuscaChave_Sair
            End If
        End With
        '
        ' Testa se o dataset está vazio
        '
        If Db.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
BuscaChave_Sair:
        ' Reached on success, translation failure and runtime error alike, so the key-check
        ' recordset is never kept past this call.
        If Not Db Is Nothing AndAlso Db.State <> ObjectStateEnum.adStateClosed Then Db.Close()
        Db = Nothing
        Exit Function
BuscaChave_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error the function returns False and mBuscaChave stays False.
        Resume BuscaChave_Sair
    End Function

    '
    ' Salva o conteudo da classe
    ' Salvar chave unica = Salva(1)
    '
    ' Salvar somente campos normais = Salva(0)
    '
    Public Sub Salva(ByVal pModo As Short)
        ' Decides between INSERT and UPDATE from the last BuscaChave result and the requested
        ' mode, builds the statement from every field, and runs it. Example: BuscaChave found no
        ' row and Salva(1) inserts. A following Salva(0) without a new BuscaChave still sees
        ' mChaveExiste False and is rejected with error 45.
        On Error GoTo Salva_Err
        '
        Dim sSql As String
        Dim sModo As Short
        '
        ' Ajusta propriedades de retorno
        '
        sSql = ""
        '
        ' Verifica se BuscaChave foi chamada
        '
        If mBuscaChave = False Then
            ' Blocks saving when BuscaChave was never called on this instance or its last call
            ' failed.
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        ' Determina qual operação será realizada
        '
        If mChaveExiste = False Then
            ' Key absent: only mode 1 is accepted and leads to INSERT; any other mode is rejected.
            If pModo = 1 Then
                sModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            ' Key present: any mode other than 1 leads to UPDATE; mode 1 is rejected, so an
            ' existing key is never inserted twice through this method.
            If pModo <> 1 Then
                sModo = 0
            Else
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If
' Retry target used by the error handler, which rebuilds the statement from the fields' current
' values.
Salva_Monta:
        '
        ' Monta Comando SQL
        '
        If sModo = 1 Then
            '
            sSql = "INSERT INTO ESO_S2245_TREI_CAP("
            sSql = sSql & "DataGeracao,"
            sSql = sSql & "HoraGeracao,"
            sSql = sSql & "CodEmpresa,"
            sSql = sSql & "NroFilial,"
            sSql = sSql & "chvIdentificacao,"
            sSql = sSql & "codTreiCap,"
            sSql = sSql & "dtTreiCap,"
            sSql = sSql & "IndExportacao,"
            sSql = sSql & "Exportado,"
            sSql = sSql & "Evento,"
            sSql = sSql & "idEvento,"
            sSql = sSql & "indRetificacao,"
            sSql = sSql & "nrRecibo,"
            sSql = sSql & "tpAmb,"
            sSql = sSql & "procEmi,"
            sSql = sSql & "verProc,"
            sSql = sSql & "tpInscricao,"
            sSql = sSql & "nrInscricao,"
            sSql = sSql & "nomeTrab,"
            sSql = sSql & "cpfTrab,"
            sSql = sSql & "nisTrab,"
            sSql = sSql & "CodPessoa,"
            sSql = sSql & "matricula,"
            sSql = sSql & "codCateg,"
            sSql = sSql & "durTreiCap,"
            sSql = sSql & "modTreiCap,"
            sSql = sSql & "tpTreiCap,"
            sSql = sSql & "observacao,"
            sSql = sSql & "observacao1,"
            sSql = sSql & "observacao2,"
            sSql = sSql & "observacao3,"
            sSql = sSql & "nrReciboRetorno, indTreinAnt)"
            sSql = sSql & " VALUES ("
            '
            If Trim(mDataGeracao) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mDataGeracao & ","
            End If
            ' The remaining columns have no null handling: empty text is written as empty marked
            ' text and unset numbers as 0.
            sSql = sSql & "$[" & mHoraGeracao & "],"
            sSql = sSql & "$[" & mCodEmpresa & "],"
            sSql = sSql & "%" & mNroFilial & ","
            sSql = sSql & "$[" & mchvIdentificacao & "],"
            sSql = sSql & "$[" & mcodTreiCap & "],"
            If Trim(mdtTreiCap) = "" Then
                sSql = sSql & "NULL,"
            Else
                sSql = sSql & "@" & mdtTreiCap & ","
            End If
            sSql = sSql & "$[" & mIndExportacao & "],"
            sSql = sSql & "$[" & mExportado & "],"
            sSql = sSql & "$[" & mEvento & "],"
            sSql = sSql & "$[" & midEvento & "],"
            sSql = sSql & "%" & mindRetificacao & ","
            sSql = sSql & "$[" & mnrRecibo & "],"
            sSql = sSql & "%" & mtpAmb & ","
            sSql = sSql & "%" & mprocEmi & ","
            sSql = sSql & "$[" & mverProc & "],"
            sSql = sSql & "%" & mtpInscricao & ","
            sSql = sSql & "$[" & mnrInscricao & "],"
            sSql = sSql & "$[" & mnomeTrab & "],"
            sSql = sSql & "$[" & mcpfTrab & "],"
            sSql = sSql & "$[" & mnisTrab & "],"
            sSql = sSql & "%" & mCodPessoa & ","
            sSql = sSql & "$[" & mmatricula & "],"
            sSql = sSql & "$[" & mcodCateg & "],"
            sSql = sSql & "#" & mdurTreiCap & ","
            sSql = sSql & "%" & mmodTreiCap & ","
            sSql = sSql & "%" & mtpTreiCap & ","
            sSql = sSql & "$[" & mobservacao & "],"
            sSql = sSql & "$[" & mobservacao1 & "],"
            sSql = sSql & "$[" & mobservacao2 & "],"
            sSql = sSql & "$[" & mobservacao3 & "],"
            sSql = sSql & "$[" & mnrReciboRetorno & "],"
            sSql = sSql & "$[" & mindTreinAnt & "])"
        Else
            ' The seven key columns are not in SET; they only locate the row, so changing a key
            ' property between BuscaChave and Salva aims the UPDATE at a different row.
            sSql = "UPDATE ESO_S2245_TREI_CAP SET "
            sSql = sSql & "IndExportacao =$[" & mIndExportacao & "],"
            sSql = sSql & "Exportado =$[" & mExportado & "],"
            sSql = sSql & "Evento =$[" & mEvento & "],"
            sSql = sSql & "idEvento =$[" & midEvento & "],"
            sSql = sSql & "indRetificacao = %" & mindRetificacao & ","
            sSql = sSql & "nrRecibo =$[" & mnrRecibo & "],"
            sSql = sSql & "tpAmb = %" & mtpAmb & ","
            sSql = sSql & "procEmi = %" & mprocEmi & ","
            sSql = sSql & "verProc =$[" & mverProc & "],"
            sSql = sSql & "tpInscricao = %" & mtpInscricao & ","
            sSql = sSql & "nrInscricao =$[" & mnrInscricao & "],"
            sSql = sSql & "nomeTrab =$[" & mnomeTrab & "],"
            sSql = sSql & "cpfTrab =$[" & mcpfTrab & "],"
            sSql = sSql & "nisTrab =$[" & mnisTrab & "],"
            sSql = sSql & "CodPessoa = %" & mCodPessoa & ","
            sSql = sSql & "matricula =$[" & mmatricula & "],"
            sSql = sSql & "codCateg =$[" & mcodCateg & "],"
            sSql = sSql & "durTreiCap = #" & mdurTreiCap & ","
            sSql = sSql & "modTreiCap = %" & mmodTreiCap & ","
            sSql = sSql & "tpTreiCap = %" & mtpTreiCap & ","
            sSql = sSql & "observacao =$[" & mobservacao & "],"
            sSql = sSql & "observacao1 =$[" & mobservacao1 & "],"
            sSql = sSql & "observacao2 =$[" & mobservacao2 & "],"
            sSql = sSql & "observacao3 =$[" & mobservacao3 & "],"
            sSql = sSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            sSql = sSql & "indTreinAnt =$[" & mindTreinAnt & "]"
            sSql = sSql & " WHERE "

            ' Same seven-column match as BuscaChave, so the row updated is the one whose existence
            ' was checked when the key properties are unchanged.
            sSql = sSql & " DataGeracao = @" & mDataGeracao
            sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSql = sSql & " AND NroFilial = %" & mNroFilial
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSql = sSql & " AND codTreiCap =$[" & mcodTreiCap & "]"
            sSql = sSql & " AND dtTreiCap = @" & mdtTreiCap
            '
        End If
        '
        ' Executa Comando SQL
        '
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                ' Action statement, so no recordset is kept.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        mRetorno = 0
Salva_Sair:
        Exit Sub
Salva_Err:
        ' When CR_ExibeErros returns 4 the statement is rebuilt and run again from Salva_Monta;
        ' any other return ends with mRetorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Salva_Monta
        End If
        mRetorno = 2
        Resume Salva_Sair
    End Sub
    '
    ' Move o conteudo do comando SQL para as variáveis da classe
    '
    Private Sub sMoveDados()
        ' Copies the current row of mDset into the fields; called by MontaSet for the first row
        ' and by LeProximo for each later one. A database null becomes an empty string for text
        ' and date columns and 0 for numeric ones.
        On Error GoTo MoveDados_Erro
        '
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        '
        ' Testa se o dataset está vazio
        '
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '
        ' Inicializa propriedade de retorno
        '
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' After a null read the date fields hold a String, which is why the field is typed
            ' Object.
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
            ' With Option Strict Off the field value is narrowed to Short implicitly; a value
            ' outside the Short range raises an error that lands in MoveDados_Erro. Fields copied
            ' before that point keep the new values and later ones keep the old ones.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsDBNull(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsDBNull(mDset.Fields("codTreiCap").Value) Then
            mcodTreiCap = ""
        Else
            mcodTreiCap = mDset.Fields("codTreiCap").Value
        End If
        If IsDBNull(mDset.Fields("dtTreiCap").Value) Then
            mdtTreiCap = ""
        Else
            mdtTreiCap = mDset.Fields("dtTreiCap").Value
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
        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsDBNull(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If
        If IsDBNull(mDset.Fields("durTreiCap").Value) Then
            mdurTreiCap = 0
        Else
            ' Passed through CR_fFormataValor before being stored as Double.
            mdurTreiCap = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("durTreiCap").Value)
        End If
        If IsDBNull(mDset.Fields("modTreiCap").Value) Then
            mmodTreiCap = 0
        Else
            mmodTreiCap = mDset.Fields("modTreiCap").Value
        End If
        If IsDBNull(mDset.Fields("tpTreiCap").Value) Then
            mtpTreiCap = 0
        Else
            mtpTreiCap = mDset.Fields("tpTreiCap").Value
        End If
        If IsDBNull(mDset.Fields("observacao").Value) Then
            mobservacao = ""
        Else
            mobservacao = mDset.Fields("observacao").Value
        End If
        If IsDBNull(mDset.Fields("observacao1").Value) Then
            mobservacao1 = ""
        Else
            mobservacao1 = mDset.Fields("observacao1").Value
        End If
        If IsDBNull(mDset.Fields("observacao2").Value) Then
            mobservacao2 = ""
        Else
            mobservacao2 = mDset.Fields("observacao2").Value
        End If
        If IsDBNull(mDset.Fields("observacao3").Value) Then
            mobservacao3 = ""
        Else
            mobservacao3 = mDset.Fields("observacao3").Value
        End If
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        If IsDBNull(mDset.Fields("indTreinAnt").Value) Then
            mindTreinAnt = ""
        Else
            mindTreinAnt = mDset.Fields("indTreinAnt").Value
        End If
        '
        mRetorno = 0
        Exit Sub
MoveDados_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    ' Exclui registros da tabela
    '
    Public Sub Exclui()
        ' Deletes by generation date, time and company, and by branch and chvIdentificacao only
        ' when NroFilial is not 0; codTreiCap and dtTreiCap are never part of this filter.
        On Error GoTo Delete_Err
        '
        Dim sSql As String
        '
        ' Monta Comando SQL
        '
        sSql = "DELETE FROM ESO_S2245_TREI_CAP"
        sSql = sSql & " WHERE "

        sSql = sSql & " DataGeracao = @" & mDataGeracao
        sSql = sSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSql = sSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Example: NroFilial 0 gives WHERE DataGeracao, HoraGeracao and CodEmpresa only, removing
        ' every branch's rows of that generation.
        If mNroFilial <> 0 Then
            sSql = sSql & " AND NroFilial = %" & mNroFilial
            sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Success is reported whether or not any row matched.
        mRetorno = 0
        Exit Sub
Delete_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    ' Le o próximo registro de um set já montado
    '
    Public Sub LeProximo()
        ' Every error in this method is ignored, so a failure in MoveNext leaves mRetorno at its
        ' previous value. Callers loop until Retorno is not 0.
        On Error Resume Next
        '
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            ' Moves the set that MontaSet left open; past the last row it returns 1 and the fields
            ' keep the last row's values.
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                ' sMoveDados sets mRetorno to 0 for the new row, or 2 if copying fails.
                Call sMoveDados()
            End If
        End If
    End Sub
    '
    ' Construtor da classe
    '
    Public Sub New()
        MyBase.New()
        '
        ' Inicializa variáveis de controle internas
        '
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' Marks the database type as unset until BDClasse is assigned.
        mTipoBanco = -1
        '
        ' Inicializa variáveis de colunas das tabelas
        '
        mHoraGeracao = ""
        mCodEmpresa = ""
        mchvIdentificacao = ""
        mcodTreiCap = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mcpfTrab = ""
        mnisTrab = ""
        mmatricula = ""
        mcodCateg = ""
        mobservacao = ""
        mobservacao1 = ""
        mobservacao2 = ""
        mobservacao3 = ""
        mnrReciboRetorno = ""
        mindTreinAnt = ""
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    '
    ' Destrutor da classe
    '
    Private Sub Class_Terminate_VB6()
        ' Drops the references to the recordset and connection without closing either; the
        ' connection stays open for the caller who supplied it.
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub
    '
    ' Busca retificações
    '
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        ' Looks for the newest exported row of the same company, chvIdentificacao, dtTreiCap and
        ' codTreiCap in the current global environment that carries a nrReciboRetorno. It returns
        ' True with that receipt only when the newest such row has Exportado "S". Mode and fields
        ' are not changed, and mRetorno is not set.
        On Error GoTo BuscaChave_Err
        '
        Dim sSql As String
        Dim Db As Recordset
        '
        ' Monta Comando SQL
        '
        sSql = "SELECT * FROM ESO_S2245_TREI_CAP"
        sSql = sSql & " WHERE "
        ' Branch, generation date and time are not filtered, so rows from every generation and
        ' branch of this company and key compete for newest.
        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND dtTreiCap = @" & mdtTreiCap
        sSql = sSql & " AND codTreiCap = $[" & mcodTreiCap & "]"
        ' Only rows already marked S or E are considered.
        sSql = sSql & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' Uses the global environment value, not this instance's tpAmb field.
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSql = sSql & " AND nrReciboRetorno Is not Null"
        ' The additional receipt filter is added only when the database type is not 1.
        If mTipoBanco <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> $[@@] " 'nao é comparado com ''
        End If
        ' Newest generation date first, then time; ties fall to the highest receipt number.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                Db = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChaveR_Sair
            End If
        End With

        '
        ' Testa se o dataset está vazio
        '
        If Db.EOF = False Then
            ' Only the first row is examined. Example: the newest match has Exportado E and an
            ' older one has S, so the result is False even though an S row exists.
            If Db.Fields("Exportado").Value = "S" Then
                If IsDBNull(Db.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    ' Written to the caller only on a True result; on False the argument keeps
                    ' whatever the caller passed in.
                    pnrReciboRetorno = Db.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If
BuscaChaveR_Sair:
        If Not Db Is Nothing AndAlso Db.State <> ObjectStateEnum.adStateClosed Then Db.Close()
        Db = Nothing
        Exit Function
BuscaChave_Err:
        ' The function's return is never assigned on this path, so an error yields False.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        ' Goes to cleanup so the recordset is closed on the error path too.
        Resume BuscaChaveR_Sair
        Resume
    End Function

    ''' <summary>
    ''' Finds every row with this instance's company, branch, chvIdentificacao, dtTreiCap and
    ''' codTreiCap in the current global environment that is not marked S or E. It deletes each one
    ''' together with the rows of ESO_S2245_TREI_CAP_PROF that share its seven key values.
    ''' Generation date and time are not filtered, so rows from every generation with that key are
    ''' removed.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo ExcluiVinc_Err

        Dim sSql As String
        Dim Db As Recordset

        sSql = "SELECT * FROM ESO_S2245_TREI_CAP"
        sSql = sSql & " WHERE "
        sSql = sSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSql = sSql & " AND NroFilial = %" & mNroFilial
        sSql = sSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSql = sSql & " AND dtTreiCap = @" & mdtTreiCap
        sSql = sSql & " AND codTreiCap =$[" & mcodTreiCap & "]"
        ' The explicit Is Null test is needed because a comparison with NULL is not true, so
        ' unmarked rows would otherwise be left out.
        sSql = sSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Uses the global environment value rather than this instance's tpAmb field.
        sSql = sSql & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If .CR_Traduz(sSql, False) = True Then
                Db = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Processes the selected rows one at a time; each pass issues two deletes before moving
        ' on.
        While Db.EOF = False
            sSql = "DELETE FROM ESO_S2245_TREI_CAP"
            sSql = sSql & " WHERE "
            ' Uses each selected row's own values rather than the instance fields, so every row is
            ' matched on its own generation date and time.
            sSql = sSql & " DataGeracao = @" & Db.Fields("DataGeracao").Value
            sSql = sSql & " AND HoraGeracao =$[" & Db.Fields("HoraGeracao").Value & "]"
            sSql = sSql & " AND CodEmpresa =$[" & Db.Fields("CodEmpresa").Value & "]"
            sSql = sSql & " AND NroFilial = %" & Db.Fields("NroFilial").Value
            sSql = sSql & " AND chvIdentificacao =$[" & Db.Fields("chvIdentificacao").Value & "]"
            sSql = sSql & " AND dtTreiCap = @" & Db.Fields("dtTreiCap").Value
            sSql = sSql & " AND codTreiCap =$[" & Db.Fields("codTreiCap").Value & "]"

            With CR77Lib.oSQL
                If .CR_Traduz(sSql, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    ' Stops at the first translation failure; this method opens no transaction, so
                    ' rows deleted in earlier passes are not restored here.
                    Db.Close()
                    Exit Sub
                End If
            End With

            ' Removes the rows in ESO_S2245_TREI_CAP_PROF keyed by the same seven values as the
            ' row just deleted.
            sSql = "DELETE FROM ESO_S2245_TREI_CAP_PROF"
            sSql = sSql & " WHERE "
            sSql = sSql & " DataGeracao = @" & Db.Fields("DataGeracao").Value
            sSql = sSql & " AND HoraGeracao =$[" & Db.Fields("HoraGeracao").Value & "]"
            sSql = sSql & " AND CodEmpresa =$[" & Db.Fields("CodEmpresa").Value & "]"
            sSql = sSql & " AND NroFilial = %" & Db.Fields("NroFilial").Value
            sSql = sSql & " AND chvIdentificacao =$[" & Db.Fields("chvIdentificacao").Value & "]"
            sSql = sSql & " AND dtTreiCap = @" & Db.Fields("dtTreiCap").Value
            sSql = sSql & " AND codTreiCap =$[" & Db.Fields("codTreiCap").Value & "]"

            With CR77Lib.oSQL
                If .CR_Traduz(sSql, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Db.Close()
                    Exit Sub
                End If
            End With

            Db.MoveNext()
        End While
        Db.Close()

        ' Success is reported even when no row matched the selection.
        mRetorno = 0

        Exit Sub
ExcluiVinc_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Ignores the disposing argument and only releases the two references through
    ''' Class_Terminate_VB6.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Because the overload ignores its argument, passing False here releases the same
        ' references as True would; SuppressFinalize then tells the runtime not to run a finalizer
        ' for this instance.
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
