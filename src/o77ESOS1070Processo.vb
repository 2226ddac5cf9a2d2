Option Strict Off
Option Explicit On

''' <summary>
''' Reads and writes rows of the ESO_S1070_TAB_PROCESSO table through an ADODB connection, holding
''' one row at a time in private fields that are exposed as properties. A caller sets BDConexao and
''' BDClasse and fills the key properties. It then either opens a recordset with MontaSet or
''' MontaSetID and walks it with LeProximo, calls BuscaChave and then Salva to insert or update, or
''' calls Exclui to delete. Every query is written with $[...], % and @ value markers and passed to
''' oSQL.CR_Traduz before execution, and sMoveDados copies the current recordset row into the
''' fields. Outcomes are reported through Retorno: 0 for success, 1 for no row found, 2 for an
''' error.
''' </summary>
Friend Class o77ESOS1070Processo
    Implements IDisposable
    '===============================================================================
    'fonte: msXCOMP.vbp - classe CR77ESOS1070Processo.vb
    '-------------------------------------------------------------------------------
    'descrição: classe de acesso a tabela ESO_S1070_TAB_PROCESSO
    '-------------------------------------------------------------------------------
    'arquivos do módulo
    '-------------------
    'CR77ESOS1070Processo.cls - lógica de acesso a dados
    '-------------------------------------------------------------------------------
    '
    'declaração de variáveis
    '------------------------
    'constante de erro
    Const ctObj As String = "o77ESOS1020Processo"
    'variáveis para leitura das propriedades
    Private mChaveExiste As Boolean = False 'indica se a chave está no banco
    ''' <summary>
    ''' mBuscaChave records that BuscaChave, or a MontaSetID that found a row, has finished a
    ''' lookup. Salva refuses to run until it is True, and it reads mChaveExiste, which is set
    ''' alongside it, to choose between INSERT and UPDATE.
    ''' </summary>
    Private mBuscaChave As Boolean = False 'indica se já fez leitura
    '
    'conexão com o banco de dados e recordset para consulta
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Shared cursor. MontaSet, MontaSetID and BuscaRegHistorico replace it, sMoveDados reads its
    ''' current row and LeProximo advances it, so each new query discards the position reached in
    ''' the previous one.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    'variável de retorno de mensagens
    Private mRetorno As Short
    'variável de controle para montagem de set de informação
    Private mTotalSet As Boolean 'montar set com ou sem chave?
    Private mOrdemSet As Short
    '
    'variável de controle do tipo de banco de dados
    Private mTipoBanco As Short = -1
    'variáveis auxiliares para propriedades do componente
    Private mDataGeracao As Object
    ''' <summary>
    ''' DataGeracao, HoraGeracao, CodEmpresa and NroFilial open the WHERE clause in MontaSet,
    ''' BuscaChave and Salva's UPDATE, so they must be set before those calls. Exclui uses the first
    ''' three and adds NroFilial only when it is non-zero.
    ''' </summary>
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    ''' <summary>
    ''' BuscaChave matches IdentProcesso together with Operacao, but Salva's UPDATE matches it
    ''' together with idChvProcesso. The existence check and the row actually updated are therefore
    ''' chosen by different column sets.
    ''' </summary>
    Private mIdentProcesso As String = ""
    Private midChvProcesso As String = ""
    ''' <summary>
    ''' Operacao is part of BuscaChave's key and of Exclui's per-branch filter, while
    ''' BuscaChaveHistorico only considers rows whose value is I.
    ''' </summary>
    Private mOperacao As String = ""
    Private mIndExportacao As String = ""
    ''' <summary>
    ''' Exclui never deletes a row whose Exportado is S or E, and BuscaChaveHistorico requires S.
    ''' </summary>
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    ''' <summary>
    ''' idEvento is the only filter in MontaSetID, and in MontaSet it is an optional filter used
    ''' only when gAbrirSomenteEvento is set.
    ''' </summary>
    Private midEvento As String = ""
    ''' <summary>
    ''' BuscaChaveHistorico filters on the global gTipoAmbAtualeSocial, not on this field; tpAmb is
    ''' only read and written with the row.
    ''' </summary>
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    ''' <summary>
    ''' Date-like values are kept as Object so they can hold either a database value or an empty
    ''' string. The setters of the four validity dates turn a lone "-" into an empty string.
    ''' </summary>
    Private mdtIniValidade As Object
    Private mdtFimValidade As Object
    Private mtpProcesso As String = ""
    Private mnrProcesso As String = ""
    Private mindSusp As String = ""
    ''' <summary>
    ''' On INSERT an empty or blank dtDecisao becomes NULL. On UPDATE it becomes NULL whenever the
    ''' value does not pass IsDate6.
    ''' </summary>
    Private mdtDecisao As Object
    Private mindDeposito As Short
    Private mufVara As String = ""
    Private mcodMunicipio As String = ""
    Private midVara As String = ""
    Private mindAuditoria As Short
    Private mdtIniNovaValidadeAlt As Object
    Private mdtFimNovaValidadeAlt As Object
    Private mChaveAlteracao As String = ""
    ''' <summary>
    ''' sMoveDados loads nroRecibo from the table, and a row qualifies in BuscaChaveHistorico only
    ''' when its nroRecibo is not null.
    ''' </summary>
    Private mnroRecibo As String = ""
    Private mcodSusp As String = ""
    Private mindMatProc As Short
    Private mObservacao As String = ""
    '
    'variáveis auxiliares para leitura da generica do banco
    Private HmdtIniValidade As String = ""
    ''' <summary>
    ''' The H-prefixed fields are written only by BuscaChaveHistorico, from the newest exported
    ''' inclusion row. BuscaRegHistorico then uses their key part to reload that whole row, and no
    ''' property exposes them.
    ''' </summary>
    Private HmdtFimValidade As String = ""
    Private HmtpProcesso As String = ""
    Private HmnrProcesso As String = ""
    Private HMindSusp As String = ""
    Private HmdtDecisao As String = ""
    Private HmindDeposito As Short
    Private HmufVara As String = ""
    Private HmcodMunicipio As String = ""
    Private HmidVara As String = ""
    Private HmindAuditoria As Short
    ''' <summary>
    ''' BuscaChaveHistorico blanks the key fields and Hmobservacao before reading. The other H
    ''' fields keep their earlier values when no history row is found.
    ''' </summary>
    Private HmDataGeracao As String = ""
    Private HmHoraGeracao As String = ""
    Private HmCodEmpresa As String = ""
    Private HmNroFilial As Short
    Private HmOperacao As String = ""
    Private HmIdentProcesso As String = ""
    Private HmidChvProcesso As String = ""
    Private HmcodSusp As String = ""
    Private HmindMatProc As Short
    Private Hmobservacao As String = ""
    '
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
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
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    '
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    '
    Public Property IndMatProc() As Short
        Get
            IndMatProc = mindMatProc
        End Get
        Set(ByVal Value As Short)
            mindMatProc = Value
        End Set
    End Property
    '
    Public Property CodSusp() As String
        Get
            CodSusp = mcodSusp
        End Get
        Set(ByVal Value As String)
            mcodSusp = Value
        End Set
    End Property
    '
    Public Property IdentProcesso() As String
        Get
            IdentProcesso = mIdentProcesso
        End Get
        Set(ByVal Value As String)
            mIdentProcesso = Value
        End Set
    End Property
    Public Property idChvProcesso() As String
        Get
            idChvProcesso = midChvProcesso
        End Get
        Set(ByVal Value As String)
            midChvProcesso = Value
        End Set
    End Property
    '
    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
        End Set
    End Property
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
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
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
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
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
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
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
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    '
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
    Public Property dtIniValidade() As Object
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As Object)
            mdtIniValidade = Value
            ' Trim is called late-bound on the Object, so the value has to be a string. For
            ' example " - " is stored as "", and Salva then writes an empty text for this date
            ' instead of the dash.
            If mdtIniValidade.Trim = "-" Then mdtIniValidade = ""
        End Set
    End Property
    '
    Public Property dtFimValidade() As Object
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As Object)
            mdtFimValidade = Value
            ' Same dash rule as dtIniValidade, matching what sMoveDados applies when it reads
            ' dtFimValidade from the table.
            If mdtFimValidade.Trim = "-" Then mdtFimValidade = ""
        End Set
    End Property
    '
    Public Property tpProcesso() As String
        Get
            tpProcesso = mtpProcesso
        End Get
        Set(ByVal Value As String)
            mtpProcesso = Value
        End Set
    End Property
    '
    Public Property nrProcesso() As String
        Get
            nrProcesso = mnrProcesso
        End Get
        Set(ByVal Value As String)
            mnrProcesso = Value
        End Set
    End Property
    '
    Public Property indSusp() As String
        Get
            indSusp = mindSusp
        End Get
        Set(ByVal Value As String)
            mindSusp = Value
        End Set
    End Property
    '
    Public Property dtDecisao() As Object
        Get
            dtDecisao = mdtDecisao
        End Get
        Set(ByVal Value As Object)
            ' No normalisation happens here. Salva decides between NULL and a date literal from
            ' the raw value, with a different test for INSERT and for UPDATE.
            mdtDecisao = Value
        End Set
    End Property
    '
    Public Property indDeposito() As Short
        Get
            indDeposito = mindDeposito
        End Get
        Set(ByVal Value As Short)
            mindDeposito = Value
        End Set
    End Property
    '
    Public Property ufVara() As String
        Get
            ufVara = mufVara
        End Get
        Set(ByVal Value As String)
            mufVara = Value
        End Set
    End Property
    '
    Public Property CodMunicipio() As String
        Get
            CodMunicipio = mcodMunicipio
        End Get
        Set(ByVal Value As String)
            mcodMunicipio = Value
        End Set
    End Property
    '
    Public Property idVara() As String
        Get
            idVara = midVara
        End Get
        Set(ByVal Value As String)
            midVara = Value
        End Set
    End Property
    '
    Public Property indAuditoria() As Short
        Get
            indAuditoria = mindAuditoria
        End Get
        Set(ByVal Value As Short)
            mindAuditoria = Value
        End Set
    End Property
    '
    Public Property Observacao() As String
        Get
            Observacao = mObservacao
        End Get
        Set(ByVal Value As String)
            mObservacao = Value
        End Set
    End Property
    '
    Public Property dtIniNovaValidadeAlt() As Object
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtIniNovaValidadeAlt = Value
            ' Normalised like the other validity dates, and sMoveDados applies the same dash rule
            ' on read.
            If mdtIniNovaValidadeAlt.Trim = "-" Then mdtIniNovaValidadeAlt = ""
        End Set
    End Property
    '
    Public Property dtFimNovaValidadeAlt() As Object
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As Object)
            mdtFimNovaValidadeAlt = Value
            ' Dash rule again, so Salva writes "" for a new end date given as "-".
            If mdtFimNovaValidadeAlt.Trim = "-" Then mdtFimNovaValidadeAlt = ""
        End Set
    End Property
    '
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    '
    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property
    '
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection switches the class to full-set mode. TotalSet = False must
            ' therefore be set after BDConexao, or MontaSet will not add the Operacao,
            ' IdentProcesso and idChvProcesso filters.
            mTotalSet = True
        End Set
    End Property
    '
    Public ReadOnly Property Retorno() As Short
        Get
            'retorna mensagem
            Retorno = mRetorno
        End Get
    End Property
    '
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pTipo As Boolean)
            'pTipo = montar set com todos os campos?
            mTotalSet = pTipo
        End Set
    End Property
    '
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pTipo As Short)
            'pTipo = tipo de banco de dados
            mTipoBanco = pTipo
        End Set
    End Property
    '
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pTipo As Short)
            'pTipo = tipo da ordenação
            mOrdemSet = pTipo
        End Set
    End Property
    '
    Sub MontaSet()
        '-----------------------------------------------------------------------
        'finalidade: montar set para acesso aos dados
        'parâmetros: nenhum
        'retorno:
        '   mDset = set de dados
        '   mRetorno = mensagem de erro
        '-----------------------------------------------------------------------
        Dim lSQL As String = ""
        Dim lRs As ADODB.Recordset
        '
        On Error GoTo Erro_MontaSet
        '
        'verifica conexão
        If mCnx Is Nothing Then
            ' MontaSet loads the rows matching the key into mDset and copies the first one into
            ' the fields. Without a connection it shows error 1002 and sets Retorno to 2 before
            ' touching mDset.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        'verifica tipo de banco
        If mTipoBanco = -1 Then
            ' mTipoBanco stays at -1 until BDClasse is assigned. MontaSet, MontaSetID, BuscaChave,
            ' BuscaChaveHistorico and BuscaRegHistorico all stop at this test while it is unset;
            ' Salva and Exclui do not test it.
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        'traduz o comando SQL do formato único para o formato do SQL local
        mDset = Nothing
        ' This empty recordset only clears the previous result. Execute below replaces it, and if
        ' translation fails it is left empty.
        mDset = New ADODB.Recordset
        '
        lSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        lSQL = lSQL & " WHERE "
        ' Text values are wrapped in $[...], Short values follow % and dates follow @, the
        ' notation CR_Traduz converts for the local database. mDataGeracao is concatenated as it
        ' stands.
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & mNroFilial

        ' gAbrirSomenteEvento works once. When it is set and idEvento is known, the query is
        ' narrowed to that event and the flag is cleared, so the next MontaSet runs without this
        ' filter. With an empty idEvento the flag stays set.
        If (gAbrirSomenteEvento = True) And (midEvento <> "") Then
            lSQL = lSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        '
        'se quiser trazer todos os dados, não coloca mais nada na cláusula WHERE
        If Not mTotalSet Then
            '
            lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"
            ' In narrowed mode the query targets one record by Operacao, IdentProcesso and
            ' idChvProcesso and has no ORDER BY. In full mode the WHERE stops at the key fields,
            ' and rows come sorted by IdentProcesso, idChvProcesso and idEvento for LeProximo to
            ' walk.
            lSQL = lSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            lSQL = lSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"
            '
        Else
            'define a ordem dentro do SELECT
            lSQL = lSQL & " Order By IdentProcesso, idChvProcesso ASC, idevento Asc"
        End If
        '
        If oSQL.CR_Traduz(lSQL, False) Then
            ' CR_SQLGerado holds the translated text. The recordset returned by Execute becomes
            ' mDset and starts on its first row, if there is one.
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' A translation failure is shown with both the translator's message and the generated
            ' SQL, then reported as Retorno 2.
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        '
        'se não achou nada, sai da rotina
        If mDset.EOF Then
            ' Retorno 1 means no row matched. The fields keep whatever values the caller set.
            mRetorno = 1
            Exit Sub
        Else
            ' sMoveDados overwrites every field with the first row and sets Retorno to 0, or to 2
            ' if reading a column fails.
            Call sMoveDados() 'move dados do recordset para variáveis locais
        End If
        '
        Exit Sub
        '
Erro_MontaSet:
        ' Any runtime error after the checks lands here, is shown, and leaves Retorno at 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        '
    End Sub
    '
    Function BuscaChave() As Boolean
        '-----------------------------------------------------------------------
        'finalidade: verifica se esta chave existe no banco de dados
        'parâmetros: nenhum
        'retorno:
        '   mChaveExiste = informa ao usuario se a chave esta cadastrada ou nao
        '   mRetorno = mensagem de erro
        '-----------------------------------------------------------------------
        Dim lSQL As String = ""
        Dim lDset As ADODB.Recordset
        '
        mBuscaChave = False
        BuscaChave = False
        '
        On Error GoTo Erro_BuscaChave
        '
        'verifica conexão
        If mCnx Is Nothing Then
            ' These early exits show the error but, unlike MontaSet, leave Retorno untouched, so
            ' callers must rely on the Boolean result.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        'verifica tipo de banco
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        'traduz o comando SQL do formato único para o formato do SQL local
        lSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & mNroFilial
        '
        lSQL = lSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
        ' idChvProcesso is not part of this check. Any row sharing IdentProcesso and Operacao
        ' under the same key counts as existing.
        lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"

        If oSQL.CR_Traduz(lSQL, False) Then
            lDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo Sai_BuscaChave
        End If
        '
        'se não há registro, chave não existe
        If lDset.EOF Then
            ' mChaveExiste mirrors the Boolean result, so that Salva picks INSERT when it is False
            ' and UPDATE when it is True.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        '
        mBuscaChave = True
        '
Sai_BuscaChave:
        ' Cleanup shared by the success path, the translation failure and the error path via
        ' Resume. The recordset is closed only if it is open, and the lookup result survives in
        ' the flags.
        If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing
        Exit Function
        '
Erro_BuscaChave:
        ' An error resets both the flag and the result before the jump to cleanup, so a following
        ' Salva stops at its mBuscaChave check.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai_BuscaChave
    End Function
    '
    Function BuscaChaveHistorico() As Boolean
        '-----------------------------------------------------------------------
        'finalidade: busca o último envio desta chave no histórico de envios
        'parâmetro: nenhum
        'retorno:
        '   HmDataGeracao... = dados do último envio encontrado
        '-----------------------------------------------------------------------
        '
        Dim lSQL As String
        Dim lDset As ADODB.Recordset
        '
        On Error GoTo Erro_BuscaChaveHistorico
        ' BuscaChaveHistorico looks up the latest exported inclusion of this IdentProcesso for the
        ' same company and branch and copies it into the H fields. The caller's own fields are not
        ' changed.
        lSQL = ""
        '
        'verifica conexão
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        'verifica tipo de banco
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        'traduz o comando SQL do formato único para o formato do SQL local
        lSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & mNroFilial
        lSQL = lSQL & " AND Operacao = $[I]"
        lSQL = lSQL & " AND Exportado = $[S]"
        lSQL = lSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
        ' The environment comes from the global gTipoAmbAtualeSocial rather than from the tpAmb
        ' property.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        lSQL = lSQL & " AND nroRecibo Is not Null"
        ' For every database type other than 1 an extra inequality on nroRecibo is added. Type 1
        ' relies only on the IS NOT NULL test.
        If mTipoBanco <> 1 Then
            lSQL = lSQL & " AND nroRecibo <> $[@@] "
        End If
        ' Sorting newest first makes the single row read below the latest one. For example, of two
        ' rows on the same date, the one with the later HoraGeracao is taken.
        lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        '
        If oSQL.CR_Traduz(lSQL, False) Then
            lDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChaveHistorico", 0)
            GoTo Sai_BuscaChaveHistorico
        End If
        '
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmOperacao = ""
        HmIdentProcesso = ""
        Hmobservacao = ""

        'se não há registro, chave não existe
        If Not lDset.EOF Then
            ' Only the first row is read. Each column is null-checked, with text becoming "" and
            ' numbers 0.
            If IsDBNull(lDset.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = lDset.Fields("DataGeracao").Value
            End If

            If IsDBNull(lDset.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = lDset.Fields("HoraGeracao").Value
            End If

            If IsDBNull(lDset.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = lDset.Fields("CodEmpresa").Value
            End If

            If IsDBNull(lDset.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                HmNroFilial = lDset.Fields("NroFilial").Value
            End If

            If IsDBNull(lDset.Fields("IdentProcesso").Value) Then
                HmIdentProcesso = ""
            Else
                HmIdentProcesso = lDset.Fields("IdentProcesso").Value
            End If

            If IsDBNull(lDset.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = lDset.Fields("Operacao").Value
            End If

            If IsDBNull(lDset.Fields("dtIniValidade").Value) Then
                HmdtIniValidade = ""
            Else
                HmdtIniValidade = lDset.Fields("dtIniValidade").Value
            End If

            ' A lone "-" in dtFimValidade is treated like a null end date, the same rule that
            ' sMoveDados and the property setter apply.
            If IsDBNull(lDset.Fields("dtFimValidade").Value) OrElse (Trim(lDset.Fields("dtFimValidade").Value) = "-") Then
                HmdtFimValidade = ""
            Else
                HmdtFimValidade = lDset.Fields("dtFimValidade").Value
            End If

            If IsDBNull(lDset.Fields("tpProcesso").Value) Then
                HmtpProcesso = ""
            Else
                HmtpProcesso = lDset.Fields("tpProcesso").Value
            End If

            If IsDBNull(lDset.Fields("nrProcesso").Value) Then
                HmnrProcesso = ""
            Else
                HmnrProcesso = lDset.Fields("nrProcesso").Value

            End If

            If IsDBNull(lDset.Fields("indSusp").Value) Then
                HMindSusp = ""
            Else
                HMindSusp = lDset.Fields("indSusp").Value
            End If

            If IsDBNull(lDset.Fields("dtDecisao").Value) Then
                HmdtDecisao = ""
            Else
                HmdtDecisao = lDset.Fields("dtDecisao").Value
            End If

            If IsDBNull(lDset.Fields("indDeposito").Value) Then
                HmindDeposito = 0
            Else
                HmindDeposito = lDset.Fields("indDeposito").Value
            End If

            If IsDBNull(lDset.Fields("ufVara").Value) Then
                HmufVara = ""
            Else
                HmufVara = lDset.Fields("ufVara").Value
            End If

            If IsDBNull(lDset.Fields("CodMunicipio").Value) Then
                HmcodMunicipio = ""
            Else
                HmcodMunicipio = lDset.Fields("CodMunicipio").Value
            End If

            If IsDBNull(lDset.Fields("idVara").Value) Then
                HmidVara = ""
            Else
                HmidVara = lDset.Fields("idVara").Value
            End If

            If IsDBNull(lDset.Fields("indAuditoria").Value) Then
                HmindAuditoria = 0
            Else
                HmindAuditoria = lDset.Fields("indAuditoria").Value
            End If

            If IsDBNull(lDset.Fields("IndMatProc").Value) Then
                HmindMatProc = 0
            Else
                HmindMatProc = lDset.Fields("IndMatProc").Value
            End If

            If IsDBNull(lDset.Fields("CodSusp").Value) Then
                HmcodSusp = ""
            Else
                HmcodSusp = lDset.Fields("CodSusp").Value
            End If

            If IsDBNull(lDset.Fields("Observacao").Value) Then
                Hmobservacao = ""
            Else
                Hmobservacao = lDset.Fields("Observacao").Value
            End If

        End If

Sai_BuscaChaveHistorico:
        ' Shared exit for success, translation failure and errors. It closes the recordset only
        ' when it is open.
        If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing
        Exit Function
        '
Erro_BuscaChaveHistorico:
        ' Errors are shown and control returns to the cleanup label. H fields assigned before the
        ' failing column keep their new values.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume Sai_BuscaChaveHistorico
        Resume
        '
    End Function

    ''' <summary>
    ''' Inserts or updates the current field values once a lookup has set the existence flags. pModo
    ''' 1 asks for an insert and any other value for an update, and the request must agree with
    ''' mChaveExiste or an error is shown with Retorno 2. The built statement goes through CR_Traduz
    ''' and is executed on mCnx, with Retorno 0 on success.
    ''' </summary>
    Sub Salva(ByVal pModo As Short)
        '-----------------------------------------------------------------------
        'finalidade: salva dados nas tabelas
        'parâmetro:
        '   pModo = informa se é inclusao ou alteracao
        '           1=inclusao / diferente de 1 = alteracao
        'retorno:
        '   mRetorno = mensagem de erro
        '-----------------------------------------------------------------------
        '
        Dim lSQL As String = ""
        Dim lRs As ADODB.Recordset

        Dim lModo As Short

        '
        On Error GoTo Erro_Salva
        '
        'se não fez a busca pelo ID não pode salvar, lança erro
        If Not mBuscaChave Then
            ' Without a completed lookup there is no record of whether the key exists, so Salva
            ' stops with Retorno 2.
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        'testa a chave
        lModo = 0
        ' Key absent and pModo 1 gives an INSERT. Key absent with another pModo shows error 45.
        ' Key present and pModo 1 shows error 15. Key present with another pModo gives an UPDATE.
        ' Salva does not change the flags, so a second Salva(1) after a successful insert builds
        ' the same INSERT again.
        If Not mChaveExiste Then 'Se não existir esta chave no banco, não pode mandar alterar
            If pModo = 1 Then
                lModo = 1
            Else
                'lança mensagem de erro
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then 'Se já exsitir a chave não pode mandar incluir
                'lança mensagem de erro
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModo = 0
            End If
        End If

        'traduz o comando SQL do formato único para o formato do SQL local
Monta_Salva:
        ' Monta_Salva is also where the error handler can resume, so the statement is rebuilt from
        ' the current fields each time control reaches it.
        If lModo = 1 Then
            '
            ' incluindo registro novo
            '
            lSQL = "INSERT INTO ESO_S1070_TAB_PROCESSO("
            lSQL = lSQL & "DataGeracao,"
            lSQL = lSQL & "HoraGeracao,"
            lSQL = lSQL & "CodEmpresa,"
            lSQL = lSQL & "NroFilial,"
            lSQL = lSQL & "IdentProcesso,"
            lSQL = lSQL & "idChvProcesso,"
            lSQL = lSQL & "Operacao,"
            lSQL = lSQL & "IndExportacao,"
            lSQL = lSQL & "Exportado,"
            lSQL = lSQL & "Evento,"
            lSQL = lSQL & "versao,"
            lSQL = lSQL & "idEvento,"
            lSQL = lSQL & "tpAmb,"
            lSQL = lSQL & "procEmi,"
            lSQL = lSQL & "verProc,"
            lSQL = lSQL & "tpInscricao,"
            lSQL = lSQL & "nrInscricao,"
            lSQL = lSQL & "dtIniValidade,"
            lSQL = lSQL & "dtFimValidade,"
            lSQL = lSQL & "tpProcesso,"
            lSQL = lSQL & "nrProcesso,"
            lSQL = lSQL & "indSusp,"
            lSQL = lSQL & "dtDecisao,"
            lSQL = lSQL & "indDeposito,"
            lSQL = lSQL & "ufVara,"
            lSQL = lSQL & "codMunicipio,"
            lSQL = lSQL & "idVara,"
            lSQL = lSQL & "indAuditoria,"
            lSQL = lSQL & "nroRecibo,"
            lSQL = lSQL & "dtIniNovaValidadeAlt,"
            lSQL = lSQL & "dtFimNovaValidadeAlt,"
            lSQL = lSQL & "indMatProc,"
            lSQL = lSQL & "codSusp,"
            lSQL = lSQL & "observacao,"
            lSQL = lSQL & "ChaveAlteracao)"
            '
            lSQL = lSQL & " VALUES ("
            ' A blank DataGeracao is inserted as NULL; otherwise it follows the @ date marker.
            If Trim(mDataGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDataGeracao & ","
            End If
            lSQL = lSQL & "$[" & mHoraGeracao & "],"
            lSQL = lSQL & "$[" & mCodEmpresa & "],"
            lSQL = lSQL & "%" & mNroFilial & ","
            lSQL = lSQL & "$[" & mIdentProcesso & "],"
            lSQL = lSQL & "$[" & midChvProcesso & "],"
            lSQL = lSQL & "$[" & mOperacao & "],"
            lSQL = lSQL & "$[" & mIndExportacao & "],"
            lSQL = lSQL & "$[" & mExportado & "],"
            lSQL = lSQL & "$[" & mEvento & "],"
            lSQL = lSQL & "$[" & mversao & "],"
            lSQL = lSQL & "$[" & midEvento & "],"
            lSQL = lSQL & "%" & mtpAmb & ","
            lSQL = lSQL & "%" & mprocEmi & ","
            lSQL = lSQL & "$[" & mverProc & "],"
            lSQL = lSQL & "%" & mtpInscricao & ","
            lSQL = lSQL & "$[" & mnrInscricao & "],"
            ' The validity dates are written as text inside $[...], so an empty value is stored as
            ' an empty string rather than NULL.
            lSQL = lSQL & "$[" & mdtIniValidade & "],"
            lSQL = lSQL & "$[" & mdtFimValidade & "],"
            lSQL = lSQL & "$[" & mtpProcesso & "],"
            lSQL = lSQL & "$[" & mnrProcesso & "],"
            lSQL = lSQL & "%" & mindSusp & ","

            ' dtDecisao follows the same blank-means-NULL rule as DataGeracao in the INSERT.
            If Trim(mdtDecisao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtDecisao & ","
            End If

            lSQL = lSQL & "%" & mindDeposito & ","
            lSQL = lSQL & "$[" & mufVara & "],"
            lSQL = lSQL & "$[" & mcodMunicipio & "],"
            lSQL = lSQL & "$[" & midVara & "],"
            lSQL = lSQL & "%" & mindAuditoria & ","
            lSQL = lSQL & "$[" & mnroRecibo & "],"
            lSQL = lSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            lSQL = lSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            lSQL = lSQL & "%" & mindMatProc & ","
            lSQL = lSQL & "$[" & mcodSusp & "],"
            lSQL = lSQL & "$[" & mObservacao & "],"
            lSQL = lSQL & "$[" & mChaveAlteracao & "])"
            '
        Else
            '
            ' alterando registro existente
            '
            lSQL = "UPDATE ESO_S1070_TAB_PROCESSO SET "
            ' The UPDATE rewrites every column of the INSERT list except the six used in its WHERE
            ' clause, Operacao included, from the current fields.
            lSQL = lSQL & "Operacao =$[" & mOperacao & "],"
            lSQL = lSQL & "IndExportacao =$[" & mIndExportacao & "],"
            lSQL = lSQL & "Exportado =$[" & mExportado & "],"
            lSQL = lSQL & "Evento =$[" & mEvento & "],"
            lSQL = lSQL & "versao =$[" & mversao & "],"
            lSQL = lSQL & "idEvento =$[" & midEvento & "],"
            lSQL = lSQL & "tpAmb = %" & mtpAmb & ","
            lSQL = lSQL & "procEmi = %" & mprocEmi & ","
            lSQL = lSQL & "verProc =$[" & mverProc & "],"
            lSQL = lSQL & "tpInscricao = %" & mtpInscricao & ","
            lSQL = lSQL & "nrInscricao =$[" & mnrInscricao & "],"
            lSQL = lSQL & "nroRecibo =$[" & mnroRecibo & "],"

            lSQL = lSQL & "dtIniValidade = $[" & mdtIniValidade & "],"
            lSQL = lSQL & "dtFimValidade = $[" & mdtFimValidade & "],"
            lSQL = lSQL & "tpProcesso =$[" & mtpProcesso & "],"
            lSQL = lSQL & "nrProcesso =$[" & mnrProcesso & "],"
            lSQL = lSQL & "indSusp = %" & mindSusp & ","

            ' Here NULL is chosen by IsDate6 rather than by a blank check, so a non-empty value
            ' that is not a date is also written as NULL.
            If Not VBLibrary.VB6Methods.IsDate6(mdtDecisao) Then
                lSQL = lSQL & "dtDecisao = NULL,"
            Else
                lSQL = lSQL & "dtDecisao = @" & mdtDecisao & ","
            End If

            lSQL = lSQL & "indDeposito = %" & mindDeposito & ","
            lSQL = lSQL & "ufVara =$[" & mufVara & "],"
            lSQL = lSQL & "codMunicipio =$[" & mcodMunicipio & "],"

            lSQL = lSQL & "idVara =$[" & midVara & "],"
            lSQL = lSQL & "indAuditoria = %" & mindAuditoria & ","
            lSQL = lSQL & "observacao = $[" & mObservacao & "],"
            lSQL = lSQL & "dtIniNovaValidadeAlt = $[" & mdtIniNovaValidadeAlt & "],"
            lSQL = lSQL & "dtFimNovaValidadeAlt = $[" & mdtFimNovaValidadeAlt & "],"
            lSQL = lSQL & "indMatProc = %" & mindMatProc & ","
            lSQL = lSQL & "codSusp =$[" & mcodSusp & "],"
            lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' The row is found by six columns. Operacao is not one of them, unlike in BuscaChave,
            ' so the update targets whatever idChvProcesso the fields currently hold.
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & mDataGeracao
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND NroFilial = %" & mNroFilial
            lSQL = lSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            lSQL = lSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"


        End If
        '
        If oSQL.CR_Traduz(lSQL, False) Then
            'executa o comando SQL
            mCnx.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        ' Retorno becomes 0 only after Execute returns without raising an error.
        mRetorno = 0
Sai_Salva:
        Exit Sub
        '
Erro_Salva:
        ' When CR_ExibeErros returns 4, control goes back to Monta_Salva, and the statement is
        ' rebuilt and executed again. Any other return ends with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Monta_Salva
        End If
        mRetorno = 2
        Resume Sai_Salva
    End Sub
    '
    Private Sub sMoveDados()
        '-----------------------------------------------------------------------
        'finalidade: move dados do recordset para variáveis locais
        'parâmetros: nenhum
        'retorno:
        '   mCodEmpresa...variáveis locais da classe
        '   mRetorno = mensagem de erro
        '-----------------------------------------------------------------------
        On Error GoTo Erro_MoveDados
        '
        'se não há dados, sai com aviso de nada encontrado
        If mDset Is Nothing Then
            ' sMoveDados copies the current row of mDset into the fields, mapping nulls to "" for
            ' text and dates and to 0 for numbers. With no recordset, or at EOF, it only sets
            ' Retorno to 1.
            mRetorno = 1
            Exit Sub
        ElseIf mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' A null DataGeracao becomes "", which Salva's INSERT would later write as NULL.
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

        If IsDBNull(mDset.Fields("IdentProcesso").Value) Then
            mIdentProcesso = ""
        Else
            mIdentProcesso = mDset.Fields("IdentProcesso").Value
        End If

        If IsDBNull(mDset.Fields("idChvProcesso").Value) Then
            midChvProcesso = ""
        Else
            midChvProcesso = mDset.Fields("idChvProcesso").Value
        End If

        If IsDBNull(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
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

        If IsDBNull(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        ' A lone "-" is read as empty for the end date and for both new-validity dates, but
        ' dtIniValidade is copied as stored.
        If IsDBNull(mDset.Fields("dtFimValidade").Value) OrElse (Trim(mDset.Fields("dtFimValidade").Value) = "-") Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        If IsDBNull(mDset.Fields("tpProcesso").Value) Then
            mtpProcesso = ""
        Else
            mtpProcesso = mDset.Fields("tpProcesso").Value
        End If

        If IsDBNull(mDset.Fields("nrProcesso").Value) Then
            mnrProcesso = ""
        Else
            mnrProcesso = mDset.Fields("nrProcesso").Value
        End If

        If IsDBNull(mDset.Fields("indSusp").Value) Then
            mindSusp = ""
        Else
            mindSusp = mDset.Fields("indSusp").Value
        End If

        If IsDBNull(mDset.Fields("dtDecisao").Value) Then
            mdtDecisao = ""
        Else
            mdtDecisao = mDset.Fields("dtDecisao").Value
        End If

        If IsDBNull(mDset.Fields("indDeposito").Value) Then
            mindDeposito = 0
        Else
            mindDeposito = mDset.Fields("indDeposito").Value
        End If

        If IsDBNull(mDset.Fields("ufVara").Value) Then
            mufVara = ""
        Else
            mufVara = mDset.Fields("ufVara").Value
        End If

        If IsDBNull(mDset.Fields("CodMunicipio").Value) Then
            mcodMunicipio = ""
        Else
            mcodMunicipio = mDset.Fields("CodMunicipio").Value
        End If

        If IsDBNull(mDset.Fields("idVara").Value) Then
            midVara = ""
        Else
            midVara = mDset.Fields("idVara").Value
        End If

        If IsDBNull(mDset.Fields("indAuditoria").Value) Then
            mindAuditoria = 0
        Else
            mindAuditoria = mDset.Fields("indAuditoria").Value
        End If

        If IsDBNull(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If

        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) OrElse (Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-") Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If

        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) OrElse (Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-") Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        If IsDBNull(mDset.Fields("IndMatProc").Value) Then
            mindMatProc = 0
        Else
            mindMatProc = mDset.Fields("IndMatProc").Value
        End If

        If IsDBNull(mDset.Fields("CodSusp").Value) Then
            mcodSusp = ""
        Else
            mcodSusp = mDset.Fields("CodSusp").Value
        End If

        If IsDBNull(mDset.Fields("Observacao").Value) Then
            mObservacao = ""
        Else
            mObservacao = mDset.Fields("Observacao").Value
        End If
        '
        mRetorno = 0
        Exit Sub
        '
Erro_MoveDados:
        ' A failed column read, such as a missing column or a value that does not fit a Short,
        ' keeps the fields already overwritten and sets Retorno 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub
    '
    Sub Exclui()
        '-----------------------------------------------------------------------
        'finalidade: exclui dados da tabela S-1070
        'parâmetro: nenhum
        'retorno: mRetorno = mensagem de erro
        '-----------------------------------------------------------------------
        Dim lSQL As String = ""
        '
        On Error GoTo Erro_Exclui
        '
        'traduz o comando SQL do formato único para o formato do SQL local
        lSQL = "DELETE FROM ESO_S1070_TAB_PROCESSO"
        ' Builds a DELETE for the current key. There is no connection or BDClasse test here, so a
        ' missing connection is reported through the error handler with Retorno 2.
        lSQL = lSQL & " WHERE "
        ' DataGeracao, HoraGeracao and CodEmpresa always restrict the delete, and rows whose
        ' Exportado is S or E are always kept.
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        'verifica se o evento já foi exportado
        '------------------------------------------------
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' With NroFilial 0 nothing else is added, so every unexported row of that company with
        ' that date and time is removed across all branches. With a non-zero branch the delete
        ' narrows to one record by branch, IdentProcesso, idChvProcesso and Operacao.
        If mNroFilial <> 0 Then
            lSQL = lSQL & " AND NroFilial = %" & mNroFilial
            lSQL = lSQL & " AND IdentProcesso =$[" & mIdentProcesso & "]"
            lSQL = lSQL & " AND idChvProcesso =$[" & midChvProcesso & "]"
            lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"
        End If
        '
        If oSQL.CR_Traduz(lSQL, False) Then
            'executa o comando SQL
            mCnx.Execute(oSQL.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
        Else
            ' A translation failure shows the message and the generated SQL and runs no statement.
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If
        'mostra o resultado da exclusao
        mRetorno = 0
Sai_Exclui:
        Exit Sub
Erro_Exclui:
        ' Any runtime error, including one from Execute, ends with Retorno 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    Sub LeProximo()
        '-----------------------------------------------------------------------
        'finalidade: le proximo registro do set
        'parametros: nenhum
        'retorno: mRetorno = mensagem
        '-----------------------------------------------------------------------
        '
        'se der erro, não quer que apareça nada na tela
        On Error Resume Next
        '
        'se não há set, sai com aviso de nada encontrado
        If mDset Is Nothing Then
            ' LeProximo advances the cursor opened by MontaSet or MontaSetID and loads the next
            ' row. Without a cursor it reports Retorno 1, and On Error Resume Next keeps runtime
            ' errors off the screen.
            mRetorno = 1
            Exit Sub
        End If
        'le próximo registro
        mDset.MoveNext()
        ' Reaching EOF sets Retorno 1, the signal that ends a read loop. The fields still hold the
        ' previous row.
        If mDset.EOF Then
            mRetorno = 1
        Else
            ' sMoveDados sets Retorno 0 for each loaded row, so callers can loop while Retorno is
            ' 0.
            Call sMoveDados() 'move dados do recordset para variáveis locais
        End If
        '
    End Sub
    '
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Drops the references to the recordset and the connection, and runs when Dispose is called.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'se der erro, não quer que apareça nada na tela
        On Error Resume Next
        '
        'fecha conexão com o banco ou com a querytabledef
        mDset = Nothing
        ' With mCnx cleared, BDConexao returns Nothing and the query methods stop at their
        ' connection check.
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Reloads the full history row named by the H key fields, so BuscaChaveHistorico must run
    ''' first. sMoveDados copies the matched row into the regular fields, replacing the caller's key
    ''' with the historical one. mDset is released at the end, so a following LeProximo reports
    ''' Retorno 1.
    ''' </summary>
    Function BuscaRegHistorico() As Boolean
        '-----------------------------------------------------------------------
        'finalidade: carrega o registro do último envio encontrado no histórico
        'parâmetro: nenhum
        'retorno:
        '   mCodEmpresa...variáveis locais da classe
        '-----------------------------------------------------------------------
        '
        Dim lSQL As String
        '
        On Error GoTo Erro_BuscaRegHistorico
        lSQL = ""
        '
        'verifica conexão
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        'verifica tipo de banco
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        'traduz o comando SQL do formato único para o formato do SQL local
        lSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"
        lSQL = lSQL & " WHERE "
        ' The key comes from the H fields, the date, time, company, branch, operation and
        ' IdentProcesso of the history row, not from the current properties.
        lSQL = lSQL & " DataGeracao = @" & HmDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        lSQL = lSQL & " AND NroFilial = %" & HmNroFilial

        lSQL = lSQL & " AND Operacao =$[" & HmOperacao & "]"
        lSQL = lSQL & " AND IdentProcesso =$[" & HmIdentProcesso & "]"

        If oSQL.CR_Traduz(lSQL, False) Then
            ' The result is put in the shared mDset, replacing any set opened by MontaSet.
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaRegHistorico", 0)
            GoTo Sai_BuscaRegHistorico
        End If
        'se não há registro, chave não existe
        If Not mDset.EOF Then
            ' When no row matches, the fields are left unchanged and Retorno is not updated.
            Call sMoveDados() 'move dados do recordset para variáveis locais
        End If
Sai_BuscaRegHistorico:
        ' Every path that reaches this label, errors included via Resume, releases the cursor.
        mDset = Nothing
        Exit Function
        '
Erro_BuscaRegHistorico:
        ' Errors are shown and then pass through the same release step.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume Sai_BuscaRegHistorico

    End Function

    ''' <summary>
    ''' Opens mDset on the rows whose idEvento equals the current idEvento and loads the first one.
    ''' A hit sets mBuscaChave True and mChaveExiste False, so a following Salva(1) builds an INSERT
    ''' and any other mode shows error 45. No hit sets mChaveExiste True and Retorno 1 and leaves
    ''' mBuscaChave as it was.
    ''' </summary>
    Public Sub MontaSetID()
        '-----------------------------------------------------------------------
        'Finalidade: Montar set de informação
        'Parâmetros:
        '   Nenhum
        'Retorno:
        '   mRetorno = mensagem de erro
        '-----------------------------------------------------------------------

        Dim lSQL As String = ""
        Dim lRs As ADODB.Recordset

        On Error GoTo Erro_MontaSet

        'verifica conexão
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'verifica tipo de banco
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Traduz o comando SQL do formato único para o formato do SQL local

        lSQL = "SELECT * FROM ESO_S1070_TAB_PROCESSO"

        ' Only idEvento filters the rows; the company and date key plays no part, and the ORDER BY
        ' uses the same column.
        lSQL = lSQL & " WHERE Idevento =$[" & midEvento & "]"
        lSQL = lSQL & " Order By Idevento ASC"

        If oSQL.CR_Traduz(lSQL, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' Se não achou nada, sai da rotina

        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        Else
            mChaveExiste = False
            mBuscaChave = True
            ' The fields are overwritten with the first matching row, including the key fields
            ' that Salva's UPDATE uses.
            sMoveDados() 'move dados do recordset para variáveis locais
        End If

        Exit Sub

Erro_MontaSet:
        ' Errors are reported under the MontaSet label and set Retorno 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    '
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    '
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Delegates to the overload, which runs Class_Terminate_VB6 to drop the recordset and
        ' connection references; finalization is then suppressed for this instance.
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    '
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
