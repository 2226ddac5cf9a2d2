''' <summary>
''' Maps rows of table ESO_S1020_TAB_LOTACAO to one private field per column, exposes them as
''' read/write properties, and reads and writes them with SQL text that is built by concatenation
''' and passed through oSQL.CR_Traduz before mCnx.Execute. A caller assigns BDConexao and BDClasse
''' first; MontaSet, MontaSetID, BuscaChave and both history searches check both and report through
''' oErr.CR_ExibeErros when either is missing. Saving must follow BuscaChave or MontaSetID, which
''' record whether the key row exists so Salva can choose between INSERT and UPDATE. MontaSet opens
''' a recordset kept in mDset that LeProximo walks, with sMoveDados copying the current row into the
''' fields. BuscaChaveHistorico loads a prior exported row into the Hm* fields, which
''' BuscaRegHistorico then uses as its key, and the data-access Subs report 0 (done), 1 (no row or
''' end of set) or 2 (error) through Retorno.
''' </summary>
Friend Class o77ESOS1020Lotacao

    Implements IDisposable
    '** SQL
    ' DROP TABLE ESO_S1020_TAB_LOTACAO;
    'CREATE TABLE ESO_S1020_TAB_LOTACAO(
    '           [DataGeracao] [datetime] NOT NULL,
    '           [HoraGeracao] [char](15) NOT NULL,
    '           [CodEmpresa] [char](15) NOT NULL,
    '           [NroFilial] [smallint] NOT NULL,
    '           [codLotacao] Char(30)    NOT NULL, 
    '           [idChvLotacao] Char(70)    NOT NULL, 
    '           [Operacao] [char](1) NOT NULL,
    '           [IndExportacao] [char](1) NULL,
    '           [Exportado] [char](1) NULL,
    '           [Evento] [char](5) NULL,
    '           [versao] Char(10)    NULL, 
    '           [idEvento] [char](40) NULL,
    '           [tpAmb] [smallint] NULL,
    '           [procEmi] [smallint] NULL,
    '           [verProc] [char](20) NULL,
    '           [tpInscricao] [smallint] NULL,
    '           [nrInscricao] [char](14) NULL,
    '           [dtIniValidade] [char](7) NULL,
    '           [dtFimValidade] [char](7) NULL,
    '           [tpLotacao] [smallint] NULL,
    '           [tpInscEstab] [char](14) NULL,
    '           [nrInscEstab] [char](14) NULL,
    '           [fpas] [char](3) NULL,
    '           [codTerceiros] [char](4) NULL,
    '           [codTercsSusp] [char](14) NULL,
    '           [codProcJudTerc0] [char](21) NULL,
    '           [nrProcJud0] [char](21) NULL,
    '           [codSusp0] [char](14) NULL,
    '           [codProcJudTerc1] [char](21) NULL,
    '           [nrProcJud1] [char](21) NULL,
    '           [codSusp1] [char](14) NULL,
    '           [codProcJudTerc2] [char](21) NULL,
    '           [nrProcJud2] [char](21) NULL,
    '           [codSusp2] [char](14) NULL,
    '           [codProcJudTerc3] [char](21) NULL,
    '           [nrProcJud3] [char](21) NULL,
    '           [codSusp3] [char](14) NULL,
    '           [codProcJudTerc4] [char](21) NULL,
    '           [nrProcJud4] [char](21) NULL,
    '           [codSusp4] [char](14) NULL,
    '           [codProcJudTerc5] [char](21) NULL,
    '           [nrProcJud5] [char](21) NULL,
    '           [codSusp5] [char](14) NULL,
    '           [codProcJudTerc6] [char](21) NULL,
    '           [nrProcJud6] [char](21) NULL,
    '           [codSusp6] [char](14) NULL,
    '           [codProcJudTerc7] [char](21) NULL,
    '           [nrProcJud7] [char](21) NULL,
    '           [codSusp7] [char](14) NULL,
    '           [codProcJudTerc8] [char](21) NULL,
    '           [nrProcJud8] [char](21) NULL,
    '           [codSusp8] [char](14) NULL,
    '           [codProcJudTerc9] [char](21) NULL,
    '           [nrProcJud9] [char](21) NULL,
    '           [codSusp9] [char](14) NULL,
    '           [tpInscContratante] Char(15) NULL,
    '           [nrInscContratante] Char(14) NULL,
    '           [tpInscProprietario] Char(15) NULL,
    '           [nrInscProprietario] Char(14) NULL,
    '           [nroRecibo] [char](40) NULL,
    '           [dtIniNovaValidadeAlt] [char](7) NULL,
    '           [dtFimNovaValidadeAlt] [char](7) NULL,
    '           [ChaveAlteracao] [char](1) NULL
    'CONSTRAINT [PK_HSOCIAL] PRIMARY KEY CLUSTERED 
    '(
    '	[DataGeracao] DESC,
    '	[HoraGeracao] ASC,
    '	[CodEmpresa] ASC,	
    '	[NroFilial] ASC,
    '	[codLotacao] ASC,
    '	[idChvLotacao] ASC,
    '	[Operacao] ASC
    ')WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
    '  ON [PRIMARY]
    '**
    '
    '** CAMPOS
    '#codLotacao     ,Char , 030 , " " , .F.,"CodHistorico (001)"                      , .F. , .F.
    '#idChvLotacao     ,Char , 070 , " " , .F.,"CodHistorico (001)"                      , .F. , .F.
    '#NroFilial    ,Numeric, 001 , 0   , .F.,"NŻ Filial (Inc.Cad.Estab.)"             , .T. , .F.
    '#tpInscricao  ,Numeric, 001 , 0   , .F.,"tpInscricao"                            , .F. , .F.
    '#nrInscricao    ,Char , 014 , " " , .F.,"nrInscricao"                            , .F. , .F.
    '#dtIniValidade    ,Char , 007 , " " , .F.,"(aaaa-mm)"                              , .F. , .F.
    '#dtFimValidade    ,Char , 007 , " " , .F.,"(aaaa-mm)"                              , .F. , .T.
    '#tpLotacao,Numeric, 001 , 0   , .F.,"tpLotacao"                                 , .F. , .F.
    '#busca ,Char , 004                           ,"999-Inclusao/Alteracao/Exclusao"       ,"""0001"""
    '#tpInscEstab,Char , 014                           ,"999-Inclusao/Alteracao/Exclusao"       ,"""0001"""
    '#nrInscEstab,Char , 014                           ,"999-Inclusao/Alteracao/Exclusao"       ,"""0001"""
    '#fpas    ,Char , 003 , " " , .F.,"fpas"                                     , .T. , .F.
    '#codTerceiros,Char,004 , " " , .F.,"codTerceiros"                               , .T. , .F.
    '#codTercsSusp    ,Char 014                           ,"999-Inclusao/Alteracao/Exclusao"       ,"""0001"""
    '#codProcJudTerc0    ,Char , 021 , " " , .F.,"codProcJudTerc0"                         , .T. , .F.
    '#nrProcJud0    ,Char , 021 , " " , .F.,"nrProcJud0"                             , .T. , .F.
    '#codSusp0    ,Char , 014 , " " , .F.,"codSusp0"                               , .T. , .F.
    '#codProcJudTerc1    ,Char , 021 , " " , .F.,"codProcJudTerc1"                         , .T. , .F.
    '#nrProcJud1    ,Char , 021 , " " , .F.,"nrProcJud1"                             , .T. , .F.
    '#codSusp1    ,Char , 014 , " " , .F.,"codSusp1"                               , .T. , .F.
    '#codProcJudTerc2    ,Char , 021 , " " , .F.,"codProcJudTerc2"                         , .T. , .F.
    '#nrProcJud2    ,Char , 021 , " " , .F.,"nrProcJud2"                             , .T. , .F.
    '#codSusp2    ,Char , 014 , " " , .F.,"codSusp2"                               , .T. , .F.
    '#codProcJudTerc3    ,Char , 021 , " " , .F.,"codProcJudTerc3"                         , .T. , .F.
    '#nrProcJud3    ,Char , 021 , " " , .F.,"nrProcJud3"                             , .T. , .F.
    '#codSusp3    ,Char , 014 , " " , .F.,"codSusp3"                               , .T. , .F.
    '#codProcJudTerc4    ,Char , 021 , " " , .F.,"codProcJudTerc4"                         , .T. , .F.
    '#nrProcJud4    ,Char , 021 , " " , .F.,"nrProcJud4"                             , .T. , .F.
    '#codSusp4    ,Char , 014 , " " , .F.,"codSusp4"                               , .T. , .F.
    '#codProcJudTerc5    ,Char , 021 , " " , .F.,"codProcJudTerc5"                         , .T. , .F.
    '#nrProcJud5    ,Char , 021 , " " , .F.,"nrProcJud5"                             , .T. , .F.
    '#codSusp5    ,Char , 014 , " " , .F.,"codSusp5"                               , .T. , .F.
    '#codProcJudTerc6    ,Char , 021 , " " , .F.,"codProcJudTerc6"                         , .T. , .F.
    '#nrProcJud6    ,Char , 021 , " " , .F.,"nrProcJud6"                             , .T. , .F.
    '#codSusp6    ,Char , 014 , " " , .F.,"codSusp6"                               , .T. , .F.
    '#codProcJudTerc7    ,Char , 021 , " " , .F.,"codProcJudTerc7"                         , .T. , .F.
    '#nrProcJud7    ,Char , 021 , " " , .F.,"nrProcJud7"                             , .T. , .F.
    '#codSusp7    ,Char , 014 , " " , .F.,"codSusp7"                               , .T. , .F.
    '#codProcJudTerc8    ,Char , 021 , " " , .F.,"codProcJudTerc8"                         , .T. , .F.
    '#nrProcJud8    ,Char , 021 , " " , .F.,"nrProcJud8"                             , .T. , .F.
    '#codSusp8    ,Char , 014 , " " , .F.,"codSusp8"                               , .T. , .F.
    '#codProcJudTerc9    ,Char , 021 , " " , .F.,"codProcJudTerc9"                         , .T. , .F.
    '#nrProcJud9    ,Char , 021 , " " , .F.,"nrProcJud9"                             , .T. , .F.
    '#codSusp9    ,Char , 014 , " " , .F.,"codSusp9"                               , .T. , .F.
    '**

    Private Const ctObj As String = "o77ESOS1020Lotacao"

    ''' <summary>
    ''' Set by BuscaChave to whether a row with the six key values exists. Salva reads it to choose
    ''' INSERT when False or UPDATE when True. MontaSetID also writes it: False after finding a row
    ''' and True when none matched.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave finished its query without error, or after MontaSetID found a
    ''' row. Salva refuses to run while it is False, so a key search must come before every save.
    ''' BuscaChave resets it to False at its start, so a search that fails or aborts blocks the next
    ''' Salva.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection supplied through BDConexao. It is Nothing until then, and each checking method
    ''' stops with error 1002 while it stays Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset shared by MontaSet, MontaSetID, LeProximo and BuscaRegHistorico. MontaSet and
    ''' MontaSetID leave it open so LeProximo can advance it. BuscaRegHistorico replaces it and
    ''' closes it on exit, which ends any walk already in progress.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno. It is 0 after a row was copied or a write ran, 1 when no
    ''' row was found or the set is exhausted, and 2 after any reported error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's filter. True lists every row of one generation (date, time, company,
    ''' branch); False narrows the query to one codLotacao/idChvLotacao/Operacao. Assigning
    ''' BDConexao sets it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Value given through BDClasse. New sets it to -1, which every checking method treats as not
    ''' set and answers with error 1020. BuscaChaveHistorico adds its '@@' receipt test only when
    ''' this value is not 1.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Typed Object so it can hold either the database value copied by sMoveDados or the empty
    ''' string used when that column is NULL. It is concatenated after '@' in every WHERE clause, so
    ''' its string form is what CR_Traduz receives.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcodLotacao As String
    Private midChvLotacao As String
    Private mOperacao As String
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mdtIniValidade As String
    Private mdtFimValidade As String
    Private mtpLotacao As Short
    Private mtpInscEstab As String
    Private mnrInscEstab As String
    Private mfpas As String
    Private mcodTerceiros As String
    Private mcodTercsSusp As String
    Private mcodProcJudTerc0 As String
    Private mnrProcJud0 As String
    Private mcodSusp0 As String
    Private mcodProcJudTerc1 As String
    Private mnrProcJud1 As String
    Private mcodSusp1 As String
    Private mcodProcJudTerc2 As String
    Private mnrProcJud2 As String
    Private mcodSusp2 As String
    Private mcodProcJudTerc3 As String
    Private mnrProcJud3 As String
    Private mcodSusp3 As String
    Private mcodProcJudTerc4 As String
    Private mnrProcJud4 As String
    Private mcodSusp4 As String
    Private mcodProcJudTerc5 As String
    Private mnrProcJud5 As String
    Private mcodSusp5 As String
    Private mcodProcJudTerc6 As String
    Private mnrProcJud6 As String
    Private mcodSusp6 As String
    Private mcodProcJudTerc7 As String
    Private mnrProcJud7 As String
    Private mcodSusp7 As String
    Private mcodProcJudTerc8 As String
    Private mnrProcJud8 As String
    Private mcodSusp8 As String
    Private mcodProcJudTerc9 As String
    Private mnrProcJud9 As String
    Private mcodSusp9 As String
    Private mtpInscContratante As String
    Private mnrInscContratante As String
    Private mtpInscProprietario As String
    Private mnrInscProprietario As String
    Private mnroRecibo As String
    Private mdtIniNovaValidadeAlt As String
    Private mdtFimNovaValidadeAlt As String
    Private mChaveAlteracao As String

    '
    ' Variaveis Historico
    Private HmDataGeracao As Object
    ''' <summary>
    ''' The Hm* fields hold the newest matching row found by BuscaChaveHistorico. BuscaRegHistorico
    ''' uses HmDataGeracao, HmHoraGeracao, HmCodEmpresa, HmcodLotacao, HmidChvLotacao and HmOperacao
    ''' as its key. Because they are separate from the m* fields, the history search leaves the
    ''' record being edited untouched.
    ''' </summary>
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmcodLotacao As String
    Private HmidChvLotacao As String
    Private HmOperacao As String
    Private HmIndExportacao As String
    Private HmExportado As String
    Private HmEvento As String
    Private Hmversao As String
    Private HmidEvento As String
    Private HmtpAmb As Short
    Private HmprocEmi As Short
    Private HmverProc As String
    Private HmtpInscricao As Short
    Private HmnrInscricao As String
    Private HmdtIniValidade As Object
    Private HmdtFimValidade As Object
    Private HmtpLotacao As Short
    Private HmtpInscEstab As String
    Private HmnrInscEstab As String
    Private Hmfpas As String
    Private HmcodTerceiros As String
    Private HmcodTercSusp As String
    Private HmcodProcJudTerc0 As String
    Private HmnrProcJud0 As String
    Private HmcodSusp0 As String
    Private HmcodProcJudTerc1 As String
    Private HmnrProcJud1 As String
    Private HmcodSusp1 As String
    Private HmcodProcJudTerc2 As String
    Private HmnrProcJud2 As String
    Private HmcodSusp2 As String
    Private HmcodProcJudTerc3 As String
    Private HmnrProcJud3 As String
    Private HmcodSusp3 As String
    Private HmcodProcJudTerc4 As String
    Private HmnrProcJud4 As String
    Private HmcodSusp4 As String
    Private HmcodProcJudTerc5 As String
    Private HmnrProcJud5 As String
    Private HmcodSusp5 As String
    Private HmcodProcJudTerc6 As String
    Private HmnrProcJud6 As String
    Private HmcodSusp6 As String
    Private HmcodProcJudTerc7 As String
    Private HmnrProcJud7 As String
    Private HmcodSusp7 As String
    Private HmcodProcJudTerc8 As String
    Private HmnrProcJud8 As String
    Private HmcodSusp8 As String
    Private HmcodProcJudTerc9 As String
    Private HmnrProcJud9 As String
    Private HmcodSusp9 As String
    Private HmtpInscContratante As String
    Private HmnrInscContratante As String
    Private HmtpInscProprietario As String
    Private HmnrInscProprietario As String
    Private HmnroRecibo As String
    Private HmdtIniNovaValidadeAlt As Object
    Private HmdtFimNovaValidadeAlt As Object
    Private HmChaveAlteracao As String
    '
    Public Property DataGeracao() As Object
        Get
            ' Returns whatever was stored last: the caller's value, the database value from
            ' sMoveDados, or "" when that column was NULL.
            DataGeracao = mDataGeracao

        End Get
        Set(ByVal Value As Object)
            ' No conversion is done here. Salva writes NULL when the trimmed value is empty, and
            ' every query pastes its text directly after the '@' marker.
            mDataGeracao = Value
        End Set
    End Property
    '
    Public Function BuscaRegHistorico() As Boolean
        ' Reloads into the m* fields the row whose key BuscaChaveHistorico left in the Hm* fields,
        ' so it must follow a BuscaChaveHistorico call. When no row matches, the m* fields keep
        ' their earlier values, and the Boolean result is not what signals success.
        On Error GoTo Err_
        Dim lSQL As String
        lSQL = ""
        ' testar se o objeto esta SET a conexao com o banco de dados
        If mCnx Is Nothing Then
            '  o usuario nao fez um SET Conexao antes de chamar este metodo
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaRegHistorico", 1)
            ' Leaves without querying. No field changes and mRetorno keeps its previous value.
            Exit Function
        End If
        ' testa se o usuario fez o SET da classe de Banco de dados em uso
        If mTipoBanco = -1 Then
            '  o usuario nao fez um SET da classe de Banco de dados em uso
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If
        ' Monta SQL de consulta
        lSQL = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        lSQL = lSQL & " WHERE "
        ' The key uses six of the seven primary-key columns; NroFilial is not among them. '@'
        ' precedes the date value and '$[...]' wraps each text value for CR_Traduz to translate.
        ' If BuscaChaveHistorico found nothing, the key parts are blank strings.
        lSQL = lSQL & " DataGeracao = @" & HmDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        lSQL = lSQL & " AND codLotacao =$[" & HmcodLotacao & "]"
        lSQL = lSQL & " AND idChvLotacao =$[" & HmidChvLotacao & "]"
        lSQL = lSQL & " AND Operacao =$[" & HmOperacao & "]"

        With oSQL
            ' CR_Traduz turns the marker syntax into SQL for the connected database and exposes it
            ' as CR_SQLGerado. When it returns False, CR_MsgErro and the generated text are shown
            ' with error 1019 and nothing is executed.
            If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaRegHistorico", 0)
                GoTo Saida
            End If
        End With

        ' Only the first returned row is copied. sMoveDados also sets mRetorno to 0, or to 2 if
        ' reading a field fails.
        If Not mDset.EOF Then
            Call sMoveDados()
        End If
        '
Saida:
        ' Closes and drops mDset on every exit path, errors included. Afterwards mDset is Nothing,
        ' so a later LeProximo returns 1 at once.
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        Exit Function
Err_:
        ' Shows the runtime error and continues at Saida so the recordset is still released.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaRegHistorico", 0)
        Resume Saida
    End Function
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao

        End Get
        Set(ByVal Value As String)
            ' Part of the row key used by BuscaChave, MontaSet, Salva's UPDATE and Exclui. It is
            ' stored exactly as given.
            mHoraGeracao = Value
        End Set
    End Property
    '
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa

        End Get
        Set(ByVal Value As String)
            ' Company code. BuscaChaveHistorico matches on it, codLotacao and idChvLotacao but not
            ' on date or time, so that search spans all generations.
            mCodEmpresa = Value
        End Set
    End Property
    '
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial

        End Get
        Set(ByVal Value As Short)
            ' Short, 0 by default. MontaSet and Salva's UPDATE match on it, but BuscaChave does
            ' not. In Exclui a value of 0 widens the delete to every unexported row of the
            ' generation.
            mNroFilial = Value
        End Set
    End Property
    '
    Public Property CodLotacao() As String
        Get
            CodLotacao = mcodLotacao

        End Get
        Set(ByVal Value As String)
            ' Stored in mcodLotacao and matched as text by every keyed query, and by
            ' BuscaChaveHistorico across generations.
            mcodLotacao = Value
        End Set
    End Property
    '
    Public Property idChvLotacao() As String
        Get
            idChvLotacao = midChvLotacao

        End Get
        Set(ByVal Value As String)
            ' Matched together with codLotacao in every keyed query. Exclui uses it only when
            ' NroFilial is not 0.
            midChvLotacao = Value
        End Set
    End Property
    '
    Public Property Operacao() As String
        Get
            Operacao = mOperacao

        End Get
        Set(ByVal Value As String)
            ' Last column of the key. BuscaChaveHistorico accepts only rows whose value is 'I',
            ' whatever this property currently holds.
            mOperacao = Value
        End Set
    End Property
    '
    Public Function BuscaChaveHistorico() As Boolean
        ' Finds the newest row for the same company, codLotacao and idChvLotacao that has Operacao
        ' 'I', Exportado 'S', a receipt number and the current environment, and copies it into the
        ' Hm* fields. It reads the m* key fields and changes none of them.
        On Error GoTo Err_
        Dim lSQL As String
        lSQL = ""
        ' testar se o objeto esta SET a conexao com o banco de dados
        If mCnx Is Nothing Then
            '  o usuario nao fez um SET Conexao antes de chamar este metodo
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        ' testa se o usuario fez o SET da classe de Banco de dados em uso
        If mTipoBanco = -1 Then
            '  o usuario nao fez um SET da classe de Banco de dados em uso
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If
        ' Monta SQL de consulta
        lSQL = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND codLotacao =$[" & mcodLotacao & "]"
        lSQL = lSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
        lSQL = lSQL & " AND Operacao = $[I]"
        lSQL = lSQL & " AND Exportado = $[S]"
        ' Only rows whose tpAmb equals the global gTipoAmbAtualeSocial qualify, so rows saved
        ' under another environment value are never returned.
        lSQL = lSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        lSQL = lSQL & " AND nroRecibo Is not Null"
        ' When BDClasse holds anything other than 1, rows whose receipt is the literal '@@' are
        ' also excluded. When it holds 1, only the NULL test applies.
        If mTipoBanco <> 1 Then
            lSQL = lSQL & " AND nroRecibo <> $[@@] "
        End If
        ' Sorting newest first means the single row read below belongs to the latest generation,
        ' and older matches are ignored. For example, if an earlier and a later generation both
        ' match, only the later one fills Hm*. HoraGeracao breaks ties between rows of the same
        ' date.
        lSQL = lSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        '
        Dim lDsetH As ADODB.Recordset

        With oSQL
            ' Same translation step as the other queries. The recordset here is local, so mDset
            ' and any MontaSet walk are left alone.
            If .CR_Traduz(lSQL, False) Then
                lDsetH = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChaveHistorico", 0)
                GoTo Saida
            End If
        End With
        '
        HmDataGeracao = ""
        ' The key fields are blanked, together with HmDataGeracao above, before the read. When no
        ' row matches, BuscaRegHistorico then runs with an empty key rather than a stale one. The
        ' non-key Hm* fields are not cleared and keep earlier values.
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmcodLotacao = ""
        HmidChvLotacao = ""
        HmOperacao = ""
        '
        If Not lDsetH.EOF Then
            '
            If IsDBNull(lDsetH.Fields("DataGeracao").Value) Then
                HmDataGeracao = ""
            Else
                ' HmDataGeracao is Object, so it keeps the provider's date value as returned.
                HmDataGeracao = lDsetH.Fields("DataGeracao").Value
            End If

            If IsDBNull(lDsetH.Fields("HoraGeracao").Value) Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = lDsetH.Fields("HoraGeracao").Value
            End If

            If IsDBNull(lDsetH.Fields("CodEmpresa").Value) Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = lDsetH.Fields("CodEmpresa").Value
            End If

            If IsDBNull(lDsetH.Fields("NroFilial").Value) Then
                HmNroFilial = 0
            Else
                ' The column is smallint and HmNroFilial is Short, so the value converts on
                ' assignment. Other numeric Hm* fields follow the same rule.
                HmNroFilial = lDsetH.Fields("NroFilial").Value
            End If

            If IsDBNull(lDsetH.Fields("codLotacao").Value) Then
                HmcodLotacao = ""
            Else
                HmcodLotacao = lDsetH.Fields("codLotacao").Value
            End If

            If IsDBNull(lDsetH.Fields("idChvLotacao").Value) Then
                HmidChvLotacao = ""
            Else
                HmidChvLotacao = lDsetH.Fields("idChvLotacao").Value
            End If

            If IsDBNull(lDsetH.Fields("Operacao").Value) Then
                HmOperacao = ""
            Else
                HmOperacao = lDsetH.Fields("Operacao").Value
            End If

            If IsDBNull(lDsetH.Fields("IndExportacao").Value) Then
                HmIndExportacao = ""
            Else
                HmIndExportacao = lDsetH.Fields("IndExportacao").Value
            End If

            If IsDBNull(lDsetH.Fields("Exportado").Value) Then
                HmExportado = ""
            Else
                HmExportado = lDsetH.Fields("Exportado").Value
            End If

            If IsDBNull(lDsetH.Fields("Evento").Value) Then
                HmEvento = ""
            Else
                HmEvento = lDsetH.Fields("Evento").Value
            End If

            If IsDBNull(lDsetH.Fields("versao").Value) Then
                Hmversao = ""
            Else
                Hmversao = lDsetH.Fields("versao").Value
            End If

            If IsDBNull(lDsetH.Fields("idEvento").Value) Then
                HmidEvento = ""
            Else
                HmidEvento = lDsetH.Fields("idEvento").Value
            End If

            If IsDBNull(lDsetH.Fields("tpAmb").Value) Then
                HmtpAmb = 0
            Else
                HmtpAmb = lDsetH.Fields("tpAmb").Value
            End If

            If IsDBNull(lDsetH.Fields("procEmi").Value) Then
                HmprocEmi = 0
            Else
                HmprocEmi = lDsetH.Fields("procEmi").Value
            End If

            If IsDBNull(lDsetH.Fields("verProc").Value) Then
                HmverProc = ""
            Else
                HmverProc = lDsetH.Fields("verProc").Value
            End If

            If IsDBNull(lDsetH.Fields("tpInscricao").Value) Then
                HmtpInscricao = 0
            Else
                HmtpInscricao = lDsetH.Fields("tpInscricao").Value
            End If

            If IsDBNull(lDsetH.Fields("nrInscricao").Value) Then
                HmnrInscricao = ""
            Else
                HmnrInscricao = lDsetH.Fields("nrInscricao").Value
            End If

            If IsDBNull(lDsetH.Fields("dtIniValidade").Value) Then
                HmdtIniValidade = ""
            Else
                HmdtIniValidade = lDsetH.Fields("dtIniValidade").Value
            End If
            ' Omitir campo vazio (traco).
            If IsDBNull(lDsetH.Fields("dtFimValidade").Value) OrElse Trim(lDsetH.Fields("dtFimValidade").Value) = "-" Then
                ' A value that trims to '-' is treated like NULL and becomes "", matching what the
                ' dtFimValidade setter does with a dash.
                HmdtFimValidade = ""
            Else
                HmdtFimValidade = lDsetH.Fields("dtFimValidade").Value
            End If

            If IsDBNull(lDsetH.Fields("tpLotacao").Value) Then
                HmtpLotacao = 0
            Else
                HmtpLotacao = lDsetH.Fields("tpLotacao").Value
            End If

            If IsDBNull(lDsetH.Fields("tpInscEstab").Value) Then
                HmtpInscEstab = ""
            Else
                HmtpInscEstab = lDsetH.Fields("tpInscEstab").Value
            End If

            If IsDBNull(lDsetH.Fields("nrInscEstab").Value) Then
                HmnrInscEstab = ""
            Else
                HmnrInscEstab = lDsetH.Fields("nrInscEstab").Value
            End If

            If IsDBNull(lDsetH.Fields("fpas").Value) Then
                Hmfpas = ""
            Else
                Hmfpas = lDsetH.Fields("fpas").Value
            End If

            If IsDBNull(lDsetH.Fields("codTerceiros").Value) Then
                HmcodTerceiros = ""
            Else
                HmcodTerceiros = lDsetH.Fields("codTerceiros").Value
            End If

            If IsDBNull(lDsetH.Fields("codTercsSusp").Value) Then
                HmcodTercSusp = ""
            Else
                HmcodTercSusp = lDsetH.Fields("codTercsSusp").Value
            End If

            ' tpInscContratante,nrInscContratante,tpInscProprietario,nrInscProprietario
            If IsDBNull(lDsetH.Fields("tpInscContratante").Value) Then
                HmtpInscContratante = ""
            Else
                HmtpInscContratante = lDsetH.Fields("tpInscContratante").Value
            End If

            If IsDBNull(lDsetH.Fields("nrInscContratante").Value) Then
                HmnrInscContratante = ""
            Else
                HmnrInscContratante = lDsetH.Fields("nrInscContratante").Value
            End If

            If IsDBNull(lDsetH.Fields("tpInscProprietario").Value) Then
                HmtpInscProprietario = ""
            Else
                HmtpInscProprietario = lDsetH.Fields("tpInscProprietario").Value
            End If

            If IsDBNull(lDsetH.Fields("nrInscProprietario").Value) Then
                HmnrInscProprietario = ""
            Else
                HmnrInscProprietario = lDsetH.Fields("nrInscProprietario").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("codProcJudTerc0").Value) Then
                HmcodProcJudTerc0 = ""
            Else
                HmcodProcJudTerc0 = lDsetH.Fields("codProcJudTerc0").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud0").Value) Then
                HmnrProcJud0 = ""
            Else
                HmnrProcJud0 = lDsetH.Fields("nrProcJud0").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp0").Value) Then
                HmcodSusp0 = ""
            Else
                HmcodSusp0 = lDsetH.Fields("codSusp0").Value
            End If

            If IsDBNull(lDsetH.Fields("codProcJudTerc1").Value) Then
                HmcodProcJudTerc1 = ""
            Else
                HmcodProcJudTerc1 = lDsetH.Fields("codProcJudTerc1").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud1").Value) Then
                HmnrProcJud1 = ""
            Else
                HmnrProcJud1 = lDsetH.Fields("nrProcJud1").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp1").Value) Then
                HmcodSusp1 = ""
            Else
                HmcodSusp1 = lDsetH.Fields("codSusp1").Value
            End If

            If IsDBNull(lDsetH.Fields("codProcJudTerc2").Value) Then
                HmcodProcJudTerc2 = ""
            Else
                HmcodProcJudTerc2 = lDsetH.Fields("codProcJudTerc2").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud2").Value) Then
                HmnrProcJud2 = ""
            Else
                HmnrProcJud2 = lDsetH.Fields("nrProcJud2").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp2").Value) Then
                HmcodSusp2 = ""
            Else
                HmcodSusp2 = lDsetH.Fields("codSusp2").Value
            End If

            If IsDBNull(lDsetH.Fields("codProcJudTerc3").Value) Then
                HmcodProcJudTerc3 = ""
            Else
                HmcodProcJudTerc3 = lDsetH.Fields("codProcJudTerc3").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud3").Value) Then
                HmnrProcJud3 = ""
            Else
                HmnrProcJud3 = lDsetH.Fields("nrProcJud3").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp3").Value) Then
                HmcodSusp3 = ""
            Else
                HmcodSusp3 = lDsetH.Fields("codSusp3").Value
            End If

            If IsDBNull(lDsetH.Fields("codProcJudTerc4").Value) Then
                HmcodProcJudTerc4 = ""
            Else
                HmcodProcJudTerc4 = lDsetH.Fields("codProcJudTerc4").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud4").Value) Then
                HmnrProcJud4 = ""
            Else
                HmnrProcJud4 = lDsetH.Fields("nrProcJud4").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp4").Value) Then
                HmcodSusp4 = ""
            Else
                HmcodSusp4 = lDsetH.Fields("codSusp4").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("codProcJudTerc5").Value) Then
                HmcodProcJudTerc5 = ""
            Else
                HmcodProcJudTerc5 = lDsetH.Fields("codProcJudTerc5").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud5").Value) Then
                HmnrProcJud5 = ""
            Else
                HmnrProcJud5 = lDsetH.Fields("nrProcJud5").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp5").Value) Then
                HmcodSusp5 = ""
            Else
                HmcodSusp5 = lDsetH.Fields("codSusp5").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("codProcJudTerc6").Value) Then
                HmcodProcJudTerc6 = ""
            Else
                HmcodProcJudTerc6 = lDsetH.Fields("codProcJudTerc6").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud6").Value) Then
                HmnrProcJud6 = ""
            Else
                HmnrProcJud6 = lDsetH.Fields("nrProcJud6").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp6").Value) Then
                HmcodSusp6 = ""
            Else
                HmcodSusp6 = lDsetH.Fields("codSusp6").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("codProcJudTerc7").Value) Then
                HmcodProcJudTerc7 = ""
            Else
                HmcodProcJudTerc7 = lDsetH.Fields("codProcJudTerc7").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud7").Value) Then
                HmnrProcJud7 = ""
            Else
                HmnrProcJud7 = lDsetH.Fields("nrProcJud7").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp7").Value) Then
                HmcodSusp7 = ""
            Else
                HmcodSusp7 = lDsetH.Fields("codSusp7").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("codProcJudTerc8").Value) Then
                HmcodProcJudTerc8 = ""
            Else
                HmcodProcJudTerc8 = lDsetH.Fields("codProcJudTerc8").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud8").Value) Then
                HmnrProcJud8 = ""
            Else
                HmnrProcJud8 = lDsetH.Fields("nrProcJud8").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp8").Value) Then
                HmcodSusp8 = ""
            Else
                HmcodSusp8 = lDsetH.Fields("codSusp8").Value
            End If
            '

            If IsDBNull(lDsetH.Fields("codProcJudTerc9").Value) Then
                HmcodProcJudTerc9 = ""
            Else
                HmcodProcJudTerc9 = lDsetH.Fields("codProcJudTerc9").Value
            End If

            If IsDBNull(lDsetH.Fields("nrProcJud9").Value) Then
                HmnrProcJud9 = ""
            Else
                HmnrProcJud9 = lDsetH.Fields("nrProcJud9").Value
            End If

            If IsDBNull(lDsetH.Fields("codSusp9").Value) Then
                HmcodSusp9 = ""
            Else
                HmcodSusp9 = lDsetH.Fields("codSusp9").Value
            End If
            '
            If IsDBNull(lDsetH.Fields("nroRecibo").Value) Then
                HmnroRecibo = ""
            Else
                HmnroRecibo = lDsetH.Fields("nroRecibo").Value
            End If
            ' Omitir campo vazio. 
            If IsDBNull(lDsetH.Fields("dtIniNovaValidadeAlt").Value) OrElse Trim(lDsetH.Fields("dtIniNovaValidadeAlt").Value) = "-" Then
                ' Same dash-to-empty rule for the two NovaValidadeAlt columns, matching their
                ' property setters and sMoveDados.
                HmdtIniNovaValidadeAlt = ""
            Else
                HmdtIniNovaValidadeAlt = lDsetH.Fields("dtIniNovaValidadeAlt").Value
            End If
            ' Omitir campo vazio. 
            If IsDBNull(lDsetH.Fields("dtFimNovaValidadeAlt").Value) OrElse Trim(lDsetH.Fields("dtFimNovaValidadeAlt").Value) = "-" Then
                HmdtFimNovaValidadeAlt = ""
            Else
                HmdtFimNovaValidadeAlt = lDsetH.Fields("dtFimNovaValidadeAlt").Value
            End If

            If IsDBNull(lDsetH.Fields("ChaveAlteracao").Value) Then
                HmChaveAlteracao = ""
            Else
                HmChaveAlteracao = lDsetH.Fields("ChaveAlteracao").Value
            End If

        End If
Saida:
        ' Closes the local recordset on both the normal path and the error path.
        If Not lDsetH Is Nothing AndAlso lDsetH.State = ADODB.ObjectStateEnum.adStateOpen Then lDsetH.Close()
        lDsetH = Nothing
        Exit Function
Err_:
        ' After reporting, execution goes to Saida so the recordset is closed.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChaveHistorico", 0)
        Resume Saida
        Resume
    End Function
    '
    '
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
    '
    Public Property Exportado() As String
        Get
            Exportado = mExportado

        End Get
        Set(ByVal Value As String)
            ' Exclui never deletes rows whose value is 'S' or 'E', and BuscaChaveHistorico
            ' considers only rows with 'S'.
            mExportado = Value
        End Set
    End Property
    '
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
            ' MontaSetID selects rows by this value alone.
            midEvento = Value
        End Set
    End Property
    '
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb

        End Get
        Set(ByVal Value As Short)
            ' BuscaChaveHistorico does not read this property. It compares the column with
            ' gTipoAmbAtualeSocial instead.
            mtpAmb = Value
        End Set
    End Property
    '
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
    Public Property dtIniValidade() As String
        Get
            dtIniValidade = mdtIniValidade

        End Get
        Set(ByVal Value As String)
            mdtIniValidade = Value
            ' A value that trims to '-' is stored as empty, so Salva writes "" rather than the
            ' dash. For example, ' - ' becomes "", while any other text, surrounding spaces
            ' included, is kept unchanged.
            If mdtIniValidade.Trim = "-" Then
                ' Criado em 01/08/2020
                mdtIniValidade = ""
            End If
        End Set
    End Property
    '
    '
    Public Property dtFimValidade() As String
        Get
            dtFimValidade = mdtFimValidade

        End Get
        Set(ByVal Value As String)
            mdtFimValidade = Value
            ' Same dash rule as dtIniValidade. sMoveDados loads this column without the rule, so a
            ' '-' already stored comes back unchanged.
            If mdtFimValidade.Trim = "-" Then
                ' Criado em 01/08/2020
                mdtFimValidade = ""
            End If
        End Set
    End Property
    '
    '
    Public Property tpLotacao() As Short
        Get
            tpLotacao = mtpLotacao

        End Get
        Set(ByVal Value As Short)
            mtpLotacao = Value
        End Set
    End Property
    '
    '
    Public Property tpInscEstab() As String
        Get
            tpInscEstab = mtpInscEstab

        End Get
        Set(ByVal Value As String)
            mtpInscEstab = Value
        End Set
    End Property
    '
    '
    Public Property nrInscEstab() As String
        Get
            nrInscEstab = mnrInscEstab

        End Get
        Set(ByVal Value As String)
            mnrInscEstab = Value
        End Set
    End Property
    '
    '
    '  fpas char(003)  NULL, 
    '  codTerceiros char(004)  NULL, 
    '  codTercsSusp char(014) 
    Public Property fpas() As String
        Get
            fpas = mfpas

        End Get
        Set(ByVal Value As String)
            mfpas = Value
        End Set
    End Property
    '
    '
    Public Property codTerceiros() As String
        Get
            codTerceiros = mcodTerceiros

        End Get
        Set(ByVal Value As String)
            mcodTerceiros = Value
        End Set
    End Property
    '
    '
    Public Property codTercsSusp() As String
        Get
            codTercsSusp = mcodTercsSusp

        End Get
        Set(ByVal Value As String)
            mcodTercsSusp = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc0 char(021)  NULL, 
    ' nrProcJud0 char(021)  NULL, 
    ' codSusp0 char(014)  NULL, 
    Public Property codProcJudTerc0() As String
        Get
            codProcJudTerc0 = mcodProcJudTerc0

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc0 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud0() As String
        Get
            nrProcJud0 = mnrProcJud0

        End Get
        Set(ByVal Value As String)
            mnrProcJud0 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp0() As String
        Get
            codSusp0 = mcodSusp0

        End Get
        Set(ByVal Value As String)
            mcodSusp0 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc1 char(021)  NULL, 
    ' nrProcJud1 char(021)  NULL, 
    ' codSusp1 char(014)  NULL, 
    Public Property codProcJudTerc1() As String
        Get
            codProcJudTerc1 = mcodProcJudTerc1

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc1 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud1() As String
        Get
            nrProcJud1 = mnrProcJud1

        End Get
        Set(ByVal Value As String)
            mnrProcJud1 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp1() As String
        Get
            codSusp1 = mcodSusp1

        End Get
        Set(ByVal Value As String)
            mcodSusp1 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc2 char(021)  NULL, 
    ' nrProcJud2 char(021)  NULL, 
    ' codSusp2 char(014)  NULL, 
    Public Property codProcJudTerc2() As String
        Get
            codProcJudTerc2 = mcodProcJudTerc2

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc2 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud2() As String
        Get
            nrProcJud2 = mnrProcJud2

        End Get
        Set(ByVal Value As String)
            mnrProcJud2 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp2() As String
        Get
            codSusp2 = mcodSusp2

        End Get
        Set(ByVal Value As String)
            mcodSusp2 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc3 char(021)  NULL, 
    ' nrProcJud3 char(021)  NULL, 
    ' codSusp3 char(014)  NULL, 
    Public Property codProcJudTerc3() As String
        Get
            codProcJudTerc3 = mcodProcJudTerc3

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc3 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud3() As String
        Get
            nrProcJud3 = mnrProcJud3

        End Get
        Set(ByVal Value As String)
            mnrProcJud3 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp3() As String
        Get
            codSusp3 = mcodSusp3

        End Get
        Set(ByVal Value As String)
            mcodSusp3 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc4 char(021)  NULL, 
    ' nrProcJud4 char(021)  NULL, 
    ' codSusp4 char(014)  NULL, 
    Public Property codProcJudTerc4() As String
        Get
            codProcJudTerc4 = mcodProcJudTerc4

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc4 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud4() As String
        Get
            nrProcJud4 = mnrProcJud4

        End Get
        Set(ByVal Value As String)
            mnrProcJud4 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp4() As String
        Get
            codSusp4 = mcodSusp4

        End Get
        Set(ByVal Value As String)
            mcodSusp4 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc5 char(021)  NULL, 
    ' nrProcJud5 char(021)  NULL, 
    ' codSusp5 char(014)  NULL, 
    Public Property codProcJudTerc5() As String
        Get
            codProcJudTerc5 = mcodProcJudTerc5

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc5 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud5() As String
        Get
            nrProcJud5 = mnrProcJud5

        End Get
        Set(ByVal Value As String)
            mnrProcJud5 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp5() As String
        Get
            codSusp5 = mcodSusp5

        End Get
        Set(ByVal Value As String)
            mcodSusp5 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc6 char(021)  NULL, 
    ' nrProcJud6 char(021)  NULL, 
    ' codSusp6 char(014)  NULL, 
    Public Property codProcJudTerc6() As String
        Get
            codProcJudTerc6 = mcodProcJudTerc6

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc6 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud6() As String
        Get
            nrProcJud6 = mnrProcJud6

        End Get
        Set(ByVal Value As String)
            mnrProcJud6 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp6() As String
        Get
            codSusp6 = mcodSusp6

        End Get
        Set(ByVal Value As String)
            mcodSusp6 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc7 char(021)  NULL, 
    ' nrProcJud7 char(021)  NULL, 
    ' codSusp7 char(014)  NULL, 
    Public Property codProcJudTerc7() As String
        Get
            codProcJudTerc7 = mcodProcJudTerc7

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc7 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud7() As String
        Get
            nrProcJud7 = mnrProcJud7

        End Get
        Set(ByVal Value As String)
            mnrProcJud7 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp7() As String
        Get
            codSusp7 = mcodSusp7

        End Get
        Set(ByVal Value As String)
            mcodSusp7 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc8 char(021)  NULL, 
    ' nrProcJud8 char(021)  NULL, 
    ' codSusp8 char(014)  NULL, 
    Public Property codProcJudTerc8() As String
        Get
            codProcJudTerc8 = mcodProcJudTerc8

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc8 = Value
        End Set
    End Property
    '
    '
    Public Property nrProcJud8() As String
        Get
            nrProcJud8 = mnrProcJud8

        End Get
        Set(ByVal Value As String)
            mnrProcJud8 = Value
        End Set
    End Property
    '
    '
    Public Property codSusp8() As String
        Get
            codSusp8 = mcodSusp8

        End Get
        Set(ByVal Value As String)
            mcodSusp8 = Value
        End Set
    End Property
    '
    '
    ' codProcJudTerc9 char(021)  NULL, 
    ' nrProcJud9 char(021)  NULL, 
    ' codSusp9 char(014)  NULL, 
    Public Property codProcJudTerc9() As String
        Get
            codProcJudTerc9 = mcodProcJudTerc9

        End Get
        Set(ByVal Value As String)
            mcodProcJudTerc9 = Value
        End Set
    End Property
    '
    Public Property nrProcJud9() As String
        Get
            nrProcJud9 = mnrProcJud9

        End Get
        Set(ByVal Value As String)
            mnrProcJud9 = Value
        End Set
    End Property
    '
    Public Property codSusp9() As String
        Get
            codSusp9 = mcodSusp9

        End Get
        Set(ByVal Value As String)
            mcodSusp9 = Value
        End Set
    End Property
    '
    ' tpInscContratante  
    ' nrInscContratante char(14)  NULL, 
    ' tpInscProprietario  
    ' nrInscProprietario char(14)  NULL, 
    Public Property tpInscContratante() As String
        Get
            tpInscContratante = mtpInscContratante

        End Get
        Set(ByVal Value As String)
            mtpInscContratante = Value
        End Set
    End Property

    '
    Public Property nrInscContratante() As String
        Get
            nrInscContratante = mnrInscContratante

        End Get
        Set(ByVal Value As String)
            mnrInscContratante = Value
        End Set
    End Property
    '
    Public Property tpInscProprietario() As String
        Get
            tpInscProprietario = mtpInscProprietario

        End Get
        Set(ByVal Value As String)
            mtpInscProprietario = Value
        End Set
    End Property

    '
    Public Property nrInscProprietario() As String
        Get
            nrInscProprietario = mnrInscProprietario

        End Get
        Set(ByVal Value As String)
            mnrInscProprietario = Value
        End Set
    End Property
    '
    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo

        End Get
        Set(ByVal Value As String)
            ' BuscaChaveHistorico accepts only rows where this column is not NULL, plus, unless
            ' BDClasse is 1, not '@@'.
            mnroRecibo = Value
        End Set
    End Property
    '
    Public Property dtIniNovaValidadeAlt() As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt

        End Get
        Set(ByVal Value As String)
            mdtIniNovaValidadeAlt = Value
            ' Same dash-to-empty rule as dtIniValidade. sMoveDados and BuscaChaveHistorico apply
            ' the equivalent test when reading this column.
            If mdtIniNovaValidadeAlt.Trim = "-" Then
                ' Criado em 01/08/2020
                mdtIniNovaValidadeAlt = ""
            End If
        End Set
    End Property
    '
    Public Property dtFimNovaValidadeAlt() As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt

        End Get
        Set(ByVal Value As String)
            mdtFimNovaValidadeAlt = Value
            ' Same dash-to-empty rule. A caller setting '-' and one setting "" end with the same
            ' stored value.
            If mdtFimNovaValidadeAlt.Trim = "-" Then
                ' Criado em 01/08/2020
                mdtFimNovaValidadeAlt = ""
            End If
        End Set
    End Property
    '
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
    Public Property BDConexao() As ADODB.Connection
        Get

            BDConexao = mCnx

        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also switches MontaSet to the whole-generation query. To load
            ' a single key, set TotalSet to False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property
    '
    Public ReadOnly Property Retorno() As Short
        Get

            ' Holds 0, 1 or 2 as described at mRetorno. BuscaChave and BuscaChaveHistorico do not
            ' set it; BuscaRegHistorico changes it only through its call to sMoveDados.
            Retorno = mRetorno

        End Get
    End Property
    '
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            ' Overrides the value BDConexao put in mTotalSet. Only MontaSet reads it.
            mTotalSet = Value
        End Set
    End Property
    '
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Must be set to something other than -1 before any checking method will query. The
            ' value 1 also changes the receipt filter in BuscaChaveHistorico.
            mTipoBanco = Value
        End Set
    End Property
    '
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    '
    Public Sub MontaSet()
        '
        On Error GoTo Err_
        '
        Dim lSQL As String
        ' Opens the rows of one generation. With mTotalSet True it returns every row of that date,
        ' time, company and branch in codLotacao order; with False it returns only the row
        ' matching the full key. The first row is copied into the fields, and mDset stays open for
        ' LeProximo.
        lSQL = ""
        '
        ' testar se o objeto esta SET a conexao com o banco de dados
        If mCnx Is Nothing Then
            '  o usuario nao fez um SET Conexao antes de chamar este metodo
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            ' Retorno 2 lets the caller tell a setup error apart from an empty result, which is 1.
            mRetorno = 2
            Exit Sub
        End If
        ' testa se o usuario fez o SET da classe de Banco de dados em uso
        If mTipoBanco = -1 Then
            '  o usuario nao fez um SET da classe de Banco de dados em uso
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            ' The same setup failure code as the missing-connection case. No query runs and the
            ' fields are unchanged.
            mRetorno = 2
            Exit Sub
        End If
        ' zera o recordset
        mDset = Nothing
        ' Any earlier recordset reference is dropped here, so a walk started by a previous
        ' MontaSet ends. The new object is replaced by the one Execute returns.
        mDset = New ADODB.Recordset

        ' Monta SQL de consulta
        lSQL = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Unlike BuscaChave, this filter includes NroFilial. '%' precedes a numeric value, as
        ' opposed to the '$[...]' used for text.
        lSQL = lSQL & " AND NroFilial = %" & mNroFilial
        If Not mTotalSet Then
            ' tratar aqui um SET que recebe somente uma determinada filial , funcionario ou qualquer chave diferente
            lSQL = lSQL & " AND codLotacao =$[" & mcodLotacao & "]"
            lSQL = lSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
            lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"
        Else
            ' ORDER BY is added only in the whole-generation case, so LeProximo visits rows
            ' grouped by codLotacao, then idChvLotacao and Operacao.
            lSQL = lSQL & " Order By codLotacao, idChvLotacao ASC, Operacao ASC"
            '
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The returned recordset replaces mDset and remains open after this method
                ' returns.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Empty result: Retorno is 1, the fields keep their earlier values, and mDset stays open
        ' but positioned at EOF.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' Copies the first row; sMoveDados sets Retorno to 0 on success. The usual loop is
        ' MontaSet, then, while Retorno = 0, process the fields and call LeProximo.
        Call sMoveDados()

        Exit Sub
Err_:
        ' Any runtime error, including a failed Execute, ends with Retorno 2. mDset is left in
        ' whatever state it had reached.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    Public Function BuscaChave() As Boolean
        '
        On Error GoTo Err_
        '
        Dim lSQL As String
        lSQL = ""

        ' Both flags are reset first, so a failed or aborted search leaves Salva blocked until a
        ' successful BuscaChave. Only existence is checked; no field is loaded from the row.
        mBuscaChave = False
        BuscaChave = False
        ' testar se o objeto esta SET a conexao com o banco de dados
        If mCnx Is Nothing Then
            '  o usuario nao fez um SET Conexao antes de chamar este metodo
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' testa se o usuario fez o SET da classe de Banco de dados em uso
        If mTipoBanco = -1 Then
            '  o usuario nao fez um SET da classe de Banco de dados em uso
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' Monta SQL de consulta
        lSQL = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        lSQL = lSQL & " WHERE "
        ' Matches six key columns. NroFilial is not part of this test, although Salva's UPDATE
        ' filters on it.
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQL = lSQL & " AND codLotacao =$[" & mcodLotacao & "]"
        lSQL = lSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
        lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"
        '
        Dim lDset As ADODB.Recordset

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Saida
            End If
        End With
        '
        If lDset.EOF Then
            ' No row was found, so Salva will accept only pModo 1, which inserts.
            mChaveExiste = False
            BuscaChave = False
        Else
            ' A row was found, so Salva will accept only a pModo other than 1, which updates.
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set only after the query ran to completion, so Salva acts on an mChaveExiste produced by
        ' a finished search.
        mBuscaChave = True
Saida:
        If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing
        Exit Function
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        ' An error clears the flag and the result, blocking Salva until the search succeeds.
        mBuscaChave = False
        BuscaChave = False
        Resume Saida
    End Function
    '
    Public Sub Salva(ByVal pModo As Short)
        ' pModo : 1 - Incluir
        '         2 - Alterar
        ' MONTA A SQL
        On Error GoTo Err_
        ' Writes the current field values as an INSERT or an UPDATE, chosen from the flags
        ' BuscaChave left and from pModo. A pModo that disagrees with the key's existence is
        ' rejected with Retorno 2 and nothing is written.
        Dim lSQL As String
        Dim lModo As Short

        lSQL = ""

        '
        If Not mBuscaChave Then
            ' BuscaChave must have run successfully since its last reset; otherwise nothing is
            ' written.
            Call oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' se nao existe e foi pedida uma alteracao do registro, error
        If Not mChaveExiste Then
            ' Decision table: key absent with pModo 1 inserts, key absent with any other pModo
            ' gives error 45, key present with pModo 1 gives error 15, and key present with any
            ' other pModo updates.
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModo = 1
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModo = 0
            End If
        End If
        '
Monta_:
        ' Monta_ is the restart point for the retry path in Err_. The whole statement is rebuilt
        ' from the current fields before it runs again.
        If lModo = 1 Then
            lSQL = "INSERT INTO ESO_S1020_TAB_LOTACAO("
            lSQL = lSQL & "DataGeracao,"
            lSQL = lSQL & "HoraGeracao,"
            lSQL = lSQL & "CodEmpresa,"
            lSQL = lSQL & "NroFilial,"
            lSQL = lSQL & "codLotacao,"
            lSQL = lSQL & "idChvLotacao,"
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
            lSQL = lSQL & "tpLotacao,"
            lSQL = lSQL & "tpInscEstab,"
            lSQL = lSQL & "nrInscEstab,"
            lSQL = lSQL & "fpas,"
            lSQL = lSQL & "codTerceiros,"
            lSQL = lSQL & "codTercsSusp,"
            lSQL = lSQL & "codProcJudTerc0,"
            lSQL = lSQL & "nrProcJud0,"
            lSQL = lSQL & "codSusp0,"
            lSQL = lSQL & "codProcJudTerc1,"
            lSQL = lSQL & "nrProcJud1,"
            lSQL = lSQL & "codSusp1,"
            lSQL = lSQL & "codProcJudTerc2,"
            lSQL = lSQL & "nrProcJud2,"
            lSQL = lSQL & "codSusp2,"
            lSQL = lSQL & "codProcJudTerc3,"
            lSQL = lSQL & "nrProcJud3,"
            lSQL = lSQL & "codSusp3,"
            lSQL = lSQL & "codProcJudTerc4,"
            lSQL = lSQL & "nrProcJud4,"
            lSQL = lSQL & "codSusp4,"
            lSQL = lSQL & "codProcJudTerc5,"
            lSQL = lSQL & "nrProcJud5,"
            lSQL = lSQL & "codSusp5,"
            lSQL = lSQL & "codProcJudTerc6,"
            lSQL = lSQL & "nrProcJud6,"
            lSQL = lSQL & "codSusp6,"
            lSQL = lSQL & "codProcJudTerc7,"
            lSQL = lSQL & "nrProcJud7,"
            lSQL = lSQL & "codSusp7,"
            lSQL = lSQL & "codProcJudTerc8,"
            lSQL = lSQL & "nrProcJud8,"
            lSQL = lSQL & "codSusp8,"
            lSQL = lSQL & "codProcJudTerc9,"
            lSQL = lSQL & "nrProcJud9,"
            lSQL = lSQL & "codSusp9,"
            lSQL = lSQL & "tpInscContratante,"
            lSQL = lSQL & "nrInscContratante,"
            lSQL = lSQL & "tpInscProprietario,"
            lSQL = lSQL & "nrInscProprietario,"
            lSQL = lSQL & "nroRecibo,"
            lSQL = lSQL & "dtIniNovaValidadeAlt,"
            lSQL = lSQL & "dtFimNovaValidadeAlt,"
            lSQL = lSQL & "ChaveAlteracao)"
            lSQL = lSQL & " VALUES ("
            ' When DataGeracao is Nothing or blank, the column receives NULL instead of an '@'
            ' date value. Trim of Nothing yields an empty string, so a property that was never set
            ' takes this branch.
            If Trim(mDataGeracao) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mDataGeracao & ","
            End If
            lSQL = lSQL & "$[" & mHoraGeracao & "],"
            lSQL = lSQL & "$[" & mCodEmpresa & "],"
            ' '%' precedes the numeric values (NroFilial, tpAmb, procEmi, tpInscricao, tpLotacao),
            ' and every other value is wrapped in $[...]. The column list above and this value
            ' list must keep the same order and the same count.
            lSQL = lSQL & "%" & mNroFilial & ","
            lSQL = lSQL & "$[" & mcodLotacao & "],"
            lSQL = lSQL & "$[" & midChvLotacao & "],"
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
            lSQL = lSQL & "$[" & mdtIniValidade & "],"
            lSQL = lSQL & "$[" & mdtFimValidade & "],"
            lSQL = lSQL & "%" & mtpLotacao & ","
            lSQL = lSQL & "$[" & mtpInscEstab & "],"
            lSQL = lSQL & "$[" & mnrInscEstab & "],"
            lSQL = lSQL & "$[" & mfpas & "],"
            lSQL = lSQL & "$[" & mcodTerceiros & "],"
            lSQL = lSQL & "$[" & mcodTercsSusp & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc0 & "],"
            lSQL = lSQL & "$[" & mnrProcJud0 & "],"
            lSQL = lSQL & "$[" & mcodSusp0 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc1 & "],"
            lSQL = lSQL & "$[" & mnrProcJud1 & "],"
            lSQL = lSQL & "$[" & mcodSusp1 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc2 & "],"
            lSQL = lSQL & "$[" & mnrProcJud2 & "],"
            lSQL = lSQL & "$[" & mcodSusp2 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc3 & "],"
            lSQL = lSQL & "$[" & mnrProcJud3 & "],"
            lSQL = lSQL & "$[" & mcodSusp3 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc4 & "],"
            lSQL = lSQL & "$[" & mnrProcJud4 & "],"
            lSQL = lSQL & "$[" & mcodSusp4 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc5 & "],"
            lSQL = lSQL & "$[" & mnrProcJud5 & "],"
            lSQL = lSQL & "$[" & mcodSusp5 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc6 & "],"
            lSQL = lSQL & "$[" & mnrProcJud6 & "],"
            lSQL = lSQL & "$[" & mcodSusp6 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc7 & "],"
            lSQL = lSQL & "$[" & mnrProcJud7 & "],"
            lSQL = lSQL & "$[" & mcodSusp7 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc8 & "],"
            lSQL = lSQL & "$[" & mnrProcJud8 & "],"
            lSQL = lSQL & "$[" & mcodSusp8 & "],"
            lSQL = lSQL & "$[" & mcodProcJudTerc9 & "],"
            lSQL = lSQL & "$[" & mnrProcJud9 & "],"
            lSQL = lSQL & "$[" & mcodSusp9 & "],"
            lSQL = lSQL & "$[" & mtpInscContratante & "],"
            lSQL = lSQL & "$[" & mnrInscContratante & "],"
            lSQL = lSQL & "$[" & mtpInscProprietario & "],"
            lSQL = lSQL & "$[" & mnrInscProprietario & "],"
            lSQL = lSQL & "$[" & mnroRecibo & "],"
            lSQL = lSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            lSQL = lSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            lSQL = lSQL & "$[" & mChaveAlteracao & "])"

        Else
            ' The UPDATE rewrites every non-key column and leaves the seven key columns as they
            ' are.
            lSQL = "UPDATE ESO_S1020_TAB_LOTACAO SET "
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
            lSQL = lSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
            lSQL = lSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
            lSQL = lSQL & "tpLotacao = %" & mtpLotacao & ","
            lSQL = lSQL & "tpInscEstab =$[" & mtpInscEstab & "],"
            lSQL = lSQL & "nrInscEstab =$[" & mnrInscEstab & "],"
            lSQL = lSQL & "fpas =$[" & mfpas & "],"
            lSQL = lSQL & "codTerceiros =$[" & mcodTerceiros & "],"
            lSQL = lSQL & "codTercsSusp =$[" & mcodTercsSusp & "],"
            lSQL = lSQL & "codProcJudTerc0 =$[" & mcodProcJudTerc0 & "],"
            lSQL = lSQL & "nrProcJud0 =$[" & mnrProcJud0 & "],"
            lSQL = lSQL & "codSusp0 =$[" & mcodSusp0 & "],"
            lSQL = lSQL & "codProcJudTerc1 =$[" & mcodProcJudTerc1 & "],"
            lSQL = lSQL & "nrProcJud1 =$[" & mnrProcJud1 & "],"
            lSQL = lSQL & "codSusp1 =$[" & mcodSusp1 & "],"
            lSQL = lSQL & "codProcJudTerc2 =$[" & mcodProcJudTerc2 & "],"
            lSQL = lSQL & "nrProcJud2 =$[" & mnrProcJud2 & "],"
            lSQL = lSQL & "codSusp2 =$[" & mcodSusp2 & "],"
            lSQL = lSQL & "codProcJudTerc3 =$[" & mcodProcJudTerc3 & "],"
            lSQL = lSQL & "nrProcJud3 =$[" & mnrProcJud3 & "],"
            lSQL = lSQL & "codSusp3 =$[" & mcodSusp3 & "],"
            lSQL = lSQL & "codProcJudTerc4 =$[" & mcodProcJudTerc4 & "],"
            lSQL = lSQL & "nrProcJud4 =$[" & mnrProcJud4 & "],"
            lSQL = lSQL & "codSusp4 =$[" & mcodSusp4 & "],"
            lSQL = lSQL & "codProcJudTerc5 =$[" & mcodProcJudTerc5 & "],"
            lSQL = lSQL & "nrProcJud5 =$[" & mnrProcJud5 & "],"
            lSQL = lSQL & "codSusp5 =$[" & mcodSusp5 & "],"
            lSQL = lSQL & "codProcJudTerc6 =$[" & mcodProcJudTerc6 & "],"
            lSQL = lSQL & "nrProcJud6 =$[" & mnrProcJud6 & "],"
            lSQL = lSQL & "codSusp6 =$[" & mcodSusp6 & "],"
            lSQL = lSQL & "codProcJudTerc7 =$[" & mcodProcJudTerc7 & "],"
            lSQL = lSQL & "nrProcJud7 =$[" & mnrProcJud7 & "],"
            lSQL = lSQL & "codSusp7 =$[" & mcodSusp7 & "],"
            lSQL = lSQL & "codProcJudTerc8 =$[" & mcodProcJudTerc8 & "],"
            lSQL = lSQL & "nrProcJud8 =$[" & mnrProcJud8 & "],"
            lSQL = lSQL & "codSusp8 =$[" & mcodSusp8 & "],"
            lSQL = lSQL & "codProcJudTerc9 =$[" & mcodProcJudTerc9 & "],"
            lSQL = lSQL & "nrProcJud9 =$[" & mnrProcJud9 & "],"
            lSQL = lSQL & "codSusp9 =$[" & mcodSusp9 & "],"
            lSQL = lSQL & "tpInscContratante =$[" & mtpInscContratante & "],"
            lSQL = lSQL & "nrInscContratante =$[" & mnrInscContratante & "],"
            lSQL = lSQL & "tpInscProprietario =$[" & mtpInscProprietario & "],"
            lSQL = lSQL & "nrInscProprietario =$[" & mnrInscProprietario & "],"
            lSQL = lSQL & "nroRecibo =$[" & mnroRecibo & "],"
            lSQL = lSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
            lSQL = lSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
            lSQL = lSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            lSQL = lSQL & " WHERE "
            ' The WHERE clause matches all seven primary-key columns, NroFilial included.
            lSQL = lSQL & " DataGeracao = @" & mDataGeracao
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND NroFilial = %" & mNroFilial
            lSQL = lSQL & " AND codLotacao =$[" & mcodLotacao & "]"
            lSQL = lSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
            lSQL = lSQL & " AND Operacao =$[" & mOperacao & "]"

        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' Runs the statement without reading rows back. Any provider error jumps to Err_.
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Retorno 0 is set as soon as Execute returns.
        mRetorno = 0
Exit_:
        Exit Sub

Err_:
        ' CR_ExibeErros returns the button the user chose. vbRetry resumes at Monta_ to rebuild
        ' and rerun the statement; any other answer ends with Retorno 2.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
            Case vbRetry
                Resume Monta_
            Case Else
                mRetorno = 2
                Resume Exit_
        End Select
    End Sub
    '
    Private Sub sMoveDados()
        '
        On Error GoTo Err_

        ' Copies the current row of mDset into the m* fields, turning NULL text into "" and NULL
        ' numbers into 0. It never moves the cursor, so callers position it first. Retorno is 0 on
        ' success, 1 with no recordset or at EOF, and 2 on a field error.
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
            ' Keeps the provider's value in the Object field, so the text later pasted after '@'
            ' is that value's string form.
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
            ' Numeric columns are assigned to Short fields. A value outside the Short range raises
            ' an error that ends with Retorno 2, and the fields after it keep their previous
            ' values.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("codLotacao").Value) Then
            mcodLotacao = ""
        Else
            mcodLotacao = mDset.Fields("codLotacao").Value
        End If

        If IsDBNull(mDset.Fields("idChvLotacao").Value) Then
            midChvLotacao = ""
        Else
            midChvLotacao = mDset.Fields("idChvLotacao").Value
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
            ' Unlike the NovaValidadeAlt columns below, there is no dash check here, so the stored
            ' text is copied as it is.
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        If IsDBNull(mDset.Fields("dtFimValidade").Value) Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        If IsDBNull(mDset.Fields("tpLotacao").Value) Then
            mtpLotacao = 0
        Else
            mtpLotacao = mDset.Fields("tpLotacao").Value
        End If

        If IsDBNull(mDset.Fields("tpInscEstab").Value) Then
            mtpInscEstab = ""
        Else
            mtpInscEstab = mDset.Fields("tpInscEstab").Value
        End If

        If IsDBNull(mDset.Fields("nrInscEstab").Value) Then
            mnrInscEstab = ""
        Else
            mnrInscEstab = mDset.Fields("nrInscEstab").Value
        End If

        If IsDBNull(mDset.Fields("fpas").Value) Then
            mfpas = ""
        Else
            mfpas = mDset.Fields("fpas").Value
        End If

        If IsDBNull(mDset.Fields("codTerceiros").Value) Then
            mcodTerceiros = ""
        Else
            mcodTerceiros = mDset.Fields("codTerceiros").Value
        End If

        If IsDBNull(mDset.Fields("codTercsSusp").Value) Then
            mcodTercsSusp = ""
        Else
            mcodTercsSusp = mDset.Fields("codTercsSusp").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc0").Value) Then
            mcodProcJudTerc0 = ""
        Else
            mcodProcJudTerc0 = mDset.Fields("codProcJudTerc0").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud0").Value) Then
            mnrProcJud0 = ""
        Else
            mnrProcJud0 = mDset.Fields("nrProcJud0").Value
        End If

        If IsDBNull(mDset.Fields("codSusp0").Value) Then
            mcodSusp0 = ""
        Else
            mcodSusp0 = mDset.Fields("codSusp0").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc1").Value) Then
            mcodProcJudTerc1 = ""
        Else
            mcodProcJudTerc1 = mDset.Fields("codProcJudTerc1").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud1").Value) Then
            mnrProcJud1 = ""
        Else
            mnrProcJud1 = mDset.Fields("nrProcJud1").Value
        End If

        If IsDBNull(mDset.Fields("codSusp1").Value) Then
            mcodSusp1 = ""
        Else
            mcodSusp1 = mDset.Fields("codSusp1").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc2").Value) Then
            mcodProcJudTerc2 = ""
        Else
            mcodProcJudTerc2 = mDset.Fields("codProcJudTerc2").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud2").Value) Then
            mnrProcJud2 = ""
        Else
            mnrProcJud2 = mDset.Fields("nrProcJud2").Value
        End If

        If IsDBNull(mDset.Fields("codSusp2").Value) Then
            mcodSusp2 = ""
        Else
            mcodSusp2 = mDset.Fields("codSusp2").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc3").Value) Then
            mcodProcJudTerc3 = ""
        Else
            mcodProcJudTerc3 = mDset.Fields("codProcJudTerc3").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud3").Value) Then
            mnrProcJud3 = ""
        Else
            mnrProcJud3 = mDset.Fields("nrProcJud3").Value
        End If

        If IsDBNull(mDset.Fields("codSusp3").Value) Then
            mcodSusp3 = ""
        Else
            mcodSusp3 = mDset.Fields("codSusp3").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc4").Value) Then
            mcodProcJudTerc4 = ""
        Else
            mcodProcJudTerc4 = mDset.Fields("codProcJudTerc4").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud4").Value) Then
            mnrProcJud4 = ""
        Else
            mnrProcJud4 = mDset.Fields("nrProcJud4").Value
        End If

        If IsDBNull(mDset.Fields("codSusp4").Value) Then
            mcodSusp4 = ""
        Else
            mcodSusp4 = mDset.Fields("codSusp4").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc5").Value) Then
            mcodProcJudTerc5 = ""
        Else
            mcodProcJudTerc5 = mDset.Fields("codProcJudTerc5").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud5").Value) Then
            mnrProcJud5 = ""
        Else
            mnrProcJud5 = mDset.Fields("nrProcJud5").Value
        End If

        If IsDBNull(mDset.Fields("codSusp5").Value) Then
            mcodSusp5 = ""
        Else
            mcodSusp5 = mDset.Fields("codSusp5").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc6").Value) Then
            mcodProcJudTerc6 = ""
        Else
            mcodProcJudTerc6 = mDset.Fields("codProcJudTerc6").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud6").Value) Then
            mnrProcJud6 = ""
        Else
            mnrProcJud6 = mDset.Fields("nrProcJud6").Value
        End If

        If IsDBNull(mDset.Fields("codSusp6").Value) Then
            mcodSusp6 = ""
        Else
            mcodSusp6 = mDset.Fields("codSusp6").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc7").Value) Then
            mcodProcJudTerc7 = ""
        Else
            mcodProcJudTerc7 = mDset.Fields("codProcJudTerc7").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud7").Value) Then
            mnrProcJud7 = ""
        Else
            mnrProcJud7 = mDset.Fields("nrProcJud7").Value
        End If

        If IsDBNull(mDset.Fields("codSusp7").Value) Then
            mcodSusp7 = ""
        Else
            mcodSusp7 = mDset.Fields("codSusp7").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc8").Value) Then
            mcodProcJudTerc8 = ""
        Else
            mcodProcJudTerc8 = mDset.Fields("codProcJudTerc8").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud8").Value) Then
            mnrProcJud8 = ""
        Else
            mnrProcJud8 = mDset.Fields("nrProcJud8").Value
        End If

        If IsDBNull(mDset.Fields("codSusp8").Value) Then
            mcodSusp8 = ""
        Else
            mcodSusp8 = mDset.Fields("codSusp8").Value
        End If

        If IsDBNull(mDset.Fields("codProcJudTerc9").Value) Then
            mcodProcJudTerc9 = ""
        Else
            mcodProcJudTerc9 = mDset.Fields("codProcJudTerc9").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJud9").Value) Then
            mnrProcJud9 = ""
        Else
            mnrProcJud9 = mDset.Fields("nrProcJud9").Value
        End If

        If IsDBNull(mDset.Fields("codSusp9").Value) Then
            mcodSusp9 = ""
        Else
            mcodSusp9 = mDset.Fields("codSusp9").Value
        End If

        If IsDBNull(mDset.Fields("tpInscContratante").Value) Then
            mtpInscContratante = ""
        Else
            mtpInscContratante = mDset.Fields("tpInscContratante").Value
        End If

        If IsDBNull(mDset.Fields("nrInscContratante").Value) Then
            mnrInscContratante = ""
        Else
            mnrInscContratante = mDset.Fields("nrInscContratante").Value
        End If

        If IsDBNull(mDset.Fields("tpInscProprietario").Value) Then
            mtpInscProprietario = ""
        Else
            mtpInscProprietario = mDset.Fields("tpInscProprietario").Value
        End If
        '
        If IsDBNull(mDset.Fields("nrInscProprietario").Value) Then
            mnrInscProprietario = ""
        Else
            mnrInscProprietario = mDset.Fields("nrInscProprietario").Value
        End If

        If IsDBNull(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If

        ' A NULL and a value that trims to '-' both load as "", the same rule the property setter
        ' applies.
        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) OrElse Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-" Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If
        '
        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) OrElse Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-" Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every field was copied without error.
        mRetorno = 0
        Exit Sub
        '
Err_:
        ' A failure partway through leaves earlier fields from the new row and later ones from the
        ' previous row; Retorno 2 flags this.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    Public Sub Exclui()
        '
        On Error GoTo Err_
        '
        Dim lSQL As String = "DELETE FROM ESO_S1020_TAB_LOTACAO"
        ' Deletes rows of the generation identified by date, time and company whose Exportado is
        ' NULL or anything other than 'S' and 'E'. Rows marked 'S' or 'E' survive any call.
        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' nao exclui registros ja exportados
        lSQL = lSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' NroFilial 0 widens the delete, so every unexported row of that generation goes, whatever
        ' its branch, lotação or key. For example, NroFilial 3 deletes only the rows matching that
        ' branch, codLotacao and idChvLotacao, of any Operacao, while NroFilial 0 deletes them
        ' all.
        If mNroFilial <> 0 Then
            lSQL = lSQL & " AND NroFilial = %" & mNroFilial
            lSQL = lSQL & " AND codLotacao =$[" & mcodLotacao & "]"
            lSQL = lSQL & " AND idChvLotacao =$[" & midChvLotacao & "]"
        End If
        '
        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' Runs the DELETE without reading rows back. A provider error jumps to Err_ and
                ' ends with Retorno 2.
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Retorno is 0 once Execute returns, including when no row matched.
        mRetorno = 0
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    '
    Public Sub LeProximo()
        '
        On Error Resume Next
        '
        If mDset Is Nothing Then
            ' Advances the set opened by MontaSet or MontaSetID and copies the new row; Retorno 1
            ' means there is no recordset or the cursor is past the last row. Under On Error
            ' Resume Next, a failing MoveNext does not stop the method, so the EOF test and
            ' sMoveDados run against whatever state the recordset is in.
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno back to 0, or to 2, so a loop that tests Retorno continues or
        ' stops accordingly.
        Call sMoveDados()

    End Sub
    Private Sub Class_Initialize_VB6()

    End Sub
    Private Sub Class_Terminate_VB6()
        ' Drops this object's references to the recordset and the connection; Dispose calls it. No
        ' Close is issued here.
        On Error Resume Next
        '
        mDset = Nothing
        mCnx = Nothing
        '
    End Sub
    '
    Public Sub MontaSetID()
        ' Sequencias do SELECT
        ' a) idEvento
        On Error GoTo Err_
        ' Loads the rows whose idEvento equals the current idEvento into mDset for LeProximo and
        ' copies the first. With rows found, mChaveExiste becomes False and mBuscaChave True, so a
        ' following Salva accepts only pModo 1. With none found, mChaveExiste becomes True,
        ' Retorno is 1, and mBuscaChave keeps its value.
        Dim lSQL As String
        lSQL = ""
        ' testar se o objeto esta SET a conexao com o banco de dados
        If mCnx Is Nothing Then
            '  o usuario nao fez um SET Conexao antes de chamar este metodo
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' testa se o usuario fez o SET da classe de Banco de dados em uso
        If mTipoBanco = -1 Then
            '  o usuario nao fez um SET da classe de Banco de dados em uso
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' zera o recordset
        mDset = Nothing
        ' Any earlier recordset reference is dropped, ending a walk started by MontaSet.
        mDset = New ADODB.Recordset
        ' Monta SQL de consulta
        lSQL = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        lSQL = lSQL & " WHERE Idevento =$[" & midEvento & "]"

        ' Every returned row shares the same idEvento, so ordering by that column does not fix the
        ' order among them.
        lSQL = lSQL & " Order By Idevento ASC"

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The returned recordset replaces mDset and stays open for LeProximo.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' No row for this idEvento: only the flag and Retorno change, and the fields keep their
        ' values.
        If mDset.EOF Then
            mChaveExiste = True
            mRetorno = 1
            Exit Sub
        End If
        ' A row exists, and this flag pair lets Salva proceed on its insert path.
        mChaveExiste = False
        mBuscaChave = True
        Call sMoveDados()

        Exit Sub
Err_:
        ' Errors are reported under the label MontaSet, the same label MontaSet itself uses.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub
    '
    Public Sub New()

        MyBase.New()

        ' Starts with no connection, no recordset, both key flags False and mTipoBanco at -1, so
        ' query methods refuse to run until BDConexao and BDClasse are set.
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        ' Text fields start as "" so Salva can concatenate them without further checks. Numeric
        ' fields keep the default 0, and mDataGeracao stays Nothing, which Salva writes as NULL.
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcodLotacao = ""
        midChvLotacao = ""
        mOperacao = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mdtIniValidade = ""
        mdtFimValidade = ""
        mtpInscEstab = ""
        mnrInscEstab = ""
        mfpas = ""
        mcodTerceiros = ""
        mcodTercsSusp = ""
        mcodProcJudTerc0 = ""
        mnrProcJud0 = ""
        mcodSusp0 = ""
        mcodProcJudTerc1 = ""
        mnrProcJud1 = ""
        mcodSusp1 = ""
        mcodProcJudTerc2 = ""
        mnrProcJud2 = ""
        mcodSusp2 = ""
        mcodProcJudTerc3 = ""
        mnrProcJud3 = ""
        mcodSusp3 = ""
        mcodProcJudTerc4 = ""
        mnrProcJud4 = ""
        mcodSusp4 = ""
        mcodProcJudTerc5 = ""
        mnrProcJud5 = ""
        mcodSusp5 = ""
        mcodProcJudTerc6 = ""
        mnrProcJud6 = ""
        mcodSusp6 = ""
        mcodProcJudTerc7 = ""
        mnrProcJud7 = ""
        mcodSusp7 = ""
        mcodProcJudTerc8 = ""
        mnrProcJud8 = ""
        mcodSusp8 = ""
        mcodProcJudTerc9 = ""
        mnrProcJud9 = ""
        mcodSusp9 = ""
        mtpInscContratante = ""
        mnrInscContratante = ""
        mtpInscProprietario = ""
        mnrInscProprietario = ""
        mnroRecibo = ""
        mdtIniNovaValidadeAlt = ""
        mdtFimNovaValidadeAlt = ""
        mChaveAlteracao = ""

        ' Zera variaveis Historico
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmcodLotacao = ""
        HmidChvLotacao = ""
        HmOperacao = ""
        HmIndExportacao = ""
        HmExportado = ""
        HmEvento = ""
        Hmversao = ""
        HmidEvento = ""
        HmverProc = ""
        HmnrInscricao = ""
        HmtpInscEstab = ""
        HmnrInscEstab = ""
        Hmfpas = ""
        HmcodTerceiros = ""
        HmcodTercSusp = ""
        HmcodProcJudTerc0 = ""
        HmnrProcJud0 = ""
        HmcodSusp0 = ""
        HmcodProcJudTerc1 = ""
        HmnrProcJud1 = ""
        HmcodSusp1 = ""
        HmcodProcJudTerc2 = ""
        HmnrProcJud2 = ""
        HmcodSusp2 = ""
        HmcodProcJudTerc3 = ""
        HmnrProcJud3 = ""
        HmcodSusp3 = ""
        HmcodProcJudTerc4 = ""
        HmnrProcJud4 = ""
        HmcodSusp4 = ""
        HmcodProcJudTerc5 = ""
        HmnrProcJud5 = ""
        HmcodSusp5 = ""
        HmcodProcJudTerc6 = ""
        HmnrProcJud6 = ""
        HmcodSusp6 = ""
        HmcodProcJudTerc7 = ""
        HmnrProcJud7 = ""
        HmcodSusp7 = ""
        HmcodProcJudTerc8 = ""
        HmnrProcJud8 = ""
        HmcodSusp8 = ""
        HmcodProcJudTerc9 = ""
        HmnrProcJud9 = ""
        HmcodSusp9 = ""
        HmtpInscContratante = ""
        HmnrInscContratante = ""
        HmtpInscProprietario = ""
        HmnrInscProprietario = ""
        HmnroRecibo = ""
        HmChaveAlteracao = ""

        ' Class_Initialize_VB6 has an empty body, so this call changes nothing.
        Class_Initialize_VB6()

    End Sub
    '
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Delegates cleanup to the overload, which releases the references in Class_Terminate_VB6.
        ' SuppressFinalize then removes the object from finalization.
        Me.Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    '
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Overridable, so a derived class can add its own cleanup. This version releases the mDset
        ' and mCnx references.
        Class_Terminate_VB6()
    End Sub


End Class
