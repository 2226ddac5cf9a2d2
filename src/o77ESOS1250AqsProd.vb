''' <summary>
''' Holds one row of the ESO_S1250_MENSAL_AQS_PRODUCAO table in private fields exposed as
''' properties, and runs that table's reads, inserts, updates, deletes and aggregate rewrites over
''' an ADODB connection supplied by the caller. Each statement is built as text with value markers,
''' passed to CR77Lib.oSQL.CR_Traduz, and executed only when that call returns True, using the text
''' it exposes as CR_SQLGerado. MontaSet fills the shared recordset and copies its first row into
''' the fields through sMoveDados, and LeProximo walks the remaining rows the same way. Salva
''' depends on a prior BuscaChave to choose between insert and update. SetTotal and SetTotalAdq
''' write group sums and event ids back onto the detail rows. Failures are caught, shown through
''' CR77Lib.oErr.CR_ExibeErros and reported as a code in Retorno rather than thrown to the caller.
''' </summary>
Friend Class o77ESOS1250AqsProd
    Implements IDisposable

    Private Const ctObj As String = "o77ESOS1350AqsProd"

    ''' <summary>
    ''' Result of the last BuscaChave: True when at least one row matched its filter. Salva reads it
    ''' to decide whether the current key calls for an UPDATE or an INSERT.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set True only when BuscaChave reaches the point of inspecting its result without error.
    ''' Salva refuses to run while it is False, so a skipped, rejected or failed key check blocks
    ''' every write through Salva.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset shared by MontaSet, LeProximo and sMoveDados. SetTotal and SetTotalAdq replace it
    ''' with their grouped query results, which lack most table columns, so MontaSet must run again
    ''' before LeProximo is used after either of them.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code read through Retorno: 0 success, 1 nothing found, 2 error. Each method that
    ''' sets it overwrites the previous value, while BuscaChave and VerifExistenciaRecAnterior leave
    ''' it unchanged and report through their own return values instead.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' True means queries match a whole group by date, time, company, competence and, in some
    ''' methods, branch. False makes them append acquirer, producer and, in MontaSet and BuscaChave,
    ''' invoice columns, so they narrow to a single record or group.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database class set through BDClasse. New sets it to -1, and the methods that check it
    ''' (MontaSet, SetTotalAdq, SetTotal, BuscaChave, VerifExistenciaRecAnterior) stop with error
    ''' 1020 while it stays at -1. VerifExistenciaRecAnterior also compares it with 1 to decide on
    ''' one extra filter.
    ''' </summary>
    Private mTipoBanco As Short

    Private mCodEmpresa As String
    ''' <summary>
    ''' Appended after the % marker in every WHERE and INSERT, so it is one of the key columns of
    ''' every statement this class builds.
    ''' </summary>
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mInscricaoEmp As String
    Private mtpInscricaoAdq As Short
    Private mnrInscricaoAdq As String
    Private mInscricaoAdq As String
    Private mtpInscProdutor As Short
    Private mnrInscProdutor As String
    Private mInscricaoProdutor As String
    Private mnomeProdutor As String
    Private mindAquisicao As Short
    Private mvlrTotalAquisicaoAdq As Double
    Private mvlrBrutoProd As Double
    Private mvlrContribDescPRProd As Double
    Private mvlrGilratDescPRProd As Double
    Private mvlrSenarDescPRProd As Double
    Private mserieNF As String
    Private mnumDoctoNF As String
    ''' <summary>
    ''' Typed Object because it holds either the value read from the database or an empty string,
    ''' which sMoveDados stores for NULL. Salva writes NULL when its trimmed text is empty.
    ''' </summary>
    Private mdtEmissaoNF As Object
    Private mvlrBruto As Double
    Private mvlrContribDescPR As Double
    Private mvlrGilratDescPR As Double
    Private mvlrSenarDescPR As Double
    Private mnrProcJud As String
    Private mcodSuspProcJud As String
    Private mvrCPnRet As Double
    Private mvrRatNRet As Double
    Private mvrSenarNRet As Double
    Private mnrReciboRetorno As String
    ''' <summary>
    ''' Typed Object for the same reason as mdtEmissaoNF. Together with mHoraGeracao and
    ''' mCodEmpresa, it appears in the WHERE of every SELECT, UPDATE and DELETE except the one in
    ''' VerifExistenciaRecAnterior.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mindOpcCP As Short
    Private mJnrProcJud As String
    Private mJcodSusp As String
    Private mJvrCPNRet As Double
    Private mJvrRatNRet As Double
    Private mJvrSenarNRet As Double
    '
    '   Propriedades Publicas
    '
    '*******************************************************
    '   PROPRIEDADE CodEmpresa
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal vNewVal As String)
            ' The text is pasted inside $[ ] in every filter and insert, so changing it redirects
            ' which rows the next call reads, updates or deletes.
            mCodEmpresa = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE Competencia
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal vNewVal As Integer)
            ' An Integer concatenated after % in every statement. SetTotal and SetTotalAdq match
            ' on it in their grouped SELECTs, but their UPDATEs take the competence from each
            ' group row.
            mCompetencia = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE NroFilial
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal vNewVal As Short)
            mNroFilial = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE IndExportacao
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal vNewVal As String)
            mIndExportacao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE Exportado
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal vNewVal As String)
            mExportado = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE Evento
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal vNewVal As String)
            mEvento = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE DataGeracao
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal vNewVal As Object)
            ' Accepts any value; it is concatenated after the @ marker as its default text form.
            ' An empty string makes Salva's INSERT write NULL in this column.
            mDataGeracao = vNewVal
        End Set
    End Property
    '*******************************************************
    '   PROPRIEDADE HoraGeracao
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal vNewVal As String)
            mHoraGeracao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE idEvento
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal vNewVal As String)
            ' Used as a filter by Exclui when non-empty, by Salva's UPDATE branch, and by MontaSet
            ' when the global gAbrirSomenteEvento is set. SetTotal writes fresh values into the
            ' table column, but not into this field.
            midEvento = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE indRetificacao
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal vNewVal As Short)
            ' One of the only four columns Salva changes on an existing row; the others are
            ' IndExportacao, Exportado and nrRecibo.
            mindRetificacao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrRecibo
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal vNewVal As String)
            mnrRecibo = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE indApuracao
    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal vNewVal As Short)
            mindApuracao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE perApuracao
    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal vNewVal As String)
            mperApuracao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE tpAmb
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal vNewVal As Short)
            mtpAmb = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE procEmi
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal vNewVal As Short)
            mprocEmi = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE verProc
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal vNewVal As String)
            mverProc = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE tpInscricao
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal vNewVal As Short)
            mtpInscricao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrInscricao
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal vNewVal As String)
            mnrInscricao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE InscricaoEmp
    Public Property InscricaoEmp() As String
        Get
            InscricaoEmp = mInscricaoEmp
        End Get
        Set(ByVal vNewVal As String)
            mInscricaoEmp = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE tpInscricaoAdq
    Public Property tpInscricaoAdq() As Short
        Get
            tpInscricaoAdq = mtpInscricaoAdq
        End Get
        Set(ByVal vNewVal As Short)
            mtpInscricaoAdq = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrInscricaoAdq
    Public Property nrInscricaoAdq() As String
        Get
            nrInscricaoAdq = mnrInscricaoAdq
        End Get
        Set(ByVal vNewVal As String)
            mnrInscricaoAdq = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE InscricaoAdq
    Public Property InscricaoAdq() As String
        Get
            InscricaoAdq = mInscricaoAdq
        End Get
        Set(ByVal vNewVal As String)
            mInscricaoAdq = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE tpInscProdutor
    Public Property tpInscProdutor() As Short
        Get
            tpInscProdutor = mtpInscProdutor
        End Get
        Set(ByVal vNewVal As Short)
            mtpInscProdutor = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrInscProdutor
    Public Property nrInscProdutor() As String
        Get
            nrInscProdutor = mnrInscProdutor
        End Get
        Set(ByVal vNewVal As String)
            mnrInscProdutor = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE InscricaoProdutor
    Public Property InscricaoProdutor() As String
        Get
            InscricaoProdutor = mInscricaoProdutor
        End Get
        Set(ByVal vNewVal As String)
            mInscricaoProdutor = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nomeProdutor
    Public Property nomeProdutor() As String
        Get
            nomeProdutor = mnomeProdutor
        End Get
        Set(ByVal vNewVal As String)
            mnomeProdutor = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE indAquisicao
    Public Property indAquisicao() As Short
        Get
            indAquisicao = mindAquisicao
        End Get
        Set(ByVal vNewVal As Short)
            mindAquisicao = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrTotalAquisicaoAdq
    Public Property vlrTotalAquisicaoAdq() As Double
        Get
            ' Only read back here. SetTotal fills the table column with the vlrBruto sum of the
            ' row's branch, employer, acquirer and acquisition indicator.
            vlrTotalAquisicaoAdq = mvlrTotalAquisicaoAdq
        End Get
        Set(ByVal vNewVal As Double)
            mvlrTotalAquisicaoAdq = vNewVal
        End Set
    End Property


    '*******************************************************
    '   PROPRIEDADE vlrBrutoProd
    Public Property vlrBrutoProd() As Double
        Get
            ' Filled in the table by SetTotalAdq with the vlrBruto sum of the row's producer
            ' group, and read back through sMoveDados.
            vlrBrutoProd = mvlrBrutoProd
        End Get
        Set(ByVal vNewVal As Double)
            mvlrBrutoProd = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrContribDescPRProd
    Public Property vlrContribDescPRProd() As Double
        Get
            vlrContribDescPRProd = mvlrContribDescPRProd
        End Get
        Set(ByVal vNewVal As Double)
            mvlrContribDescPRProd = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrGilratDescPRProd
    Public Property vlrGilratDescPRProd() As Double
        Get
            vlrGilratDescPRProd = mvlrGilratDescPRProd
        End Get
        Set(ByVal vNewVal As Double)
            mvlrGilratDescPRProd = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrSenarDescPRProd
    Public Property vlrSenarDescPRProd() As Double
        Get
            vlrSenarDescPRProd = mvlrSenarDescPRProd
        End Get
        Set(ByVal vNewVal As Double)
            mvlrSenarDescPRProd = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE serieNF
    Public Property serieNF() As String
        Get
            serieNF = mserieNF
        End Get
        Set(ByVal vNewVal As String)
            mserieNF = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE numDoctoNF
    Public Property numDoctoNF() As String
        Get
            numDoctoNF = mnumDoctoNF
        End Get
        Set(ByVal vNewVal As String)
            mnumDoctoNF = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE dtEmissaoNF
    Public Property dtEmissaoNF() As Object
        Get
            dtEmissaoNF = mdtEmissaoNF
        End Get
        Set(ByVal vNewVal As Object)
            mdtEmissaoNF = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrBruto
    Public Property vlrBruto() As Double
        Get
            ' Per-invoice amount; it is the column summed by both SetTotal and SetTotalAdq, so
            ' rows must be saved before either total is computed.
            vlrBruto = mvlrBruto
        End Get
        Set(ByVal vNewVal As Double)
            mvlrBruto = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrContribDescPR
    Public Property vlrContribDescPR() As Double
        Get
            vlrContribDescPR = mvlrContribDescPR
        End Get
        Set(ByVal vNewVal As Double)
            mvlrContribDescPR = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrGilratDescPR
    Public Property vlrGilratDescPR() As Double
        Get
            vlrGilratDescPR = mvlrGilratDescPR
        End Get
        Set(ByVal vNewVal As Double)
            mvlrGilratDescPR = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vlrSenarDescPR
    Public Property vlrSenarDescPR() As Double
        Get
            vlrSenarDescPR = mvlrSenarDescPR
        End Get
        Set(ByVal vNewVal As Double)
            mvlrSenarDescPR = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrProcJud
    Public Property nrProcJud() As String
        Get
            nrProcJud = mnrProcJud
        End Get
        Set(ByVal vNewVal As String)
            mnrProcJud = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE codSuspProcJud
    Public Property codSuspProcJud() As String
        Get
            codSuspProcJud = mcodSuspProcJud
        End Get
        Set(ByVal vNewVal As String)
            mcodSuspProcJud = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vrCPNRet
    Public Property vrCPNRet() As Double
        Get
            vrCPNRet = mvrCPnRet
        End Get
        Set(ByVal vNewVal As Double)
            mvrCPnRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vrRatNRet
    Public Property vrRatNRet() As Double
        Get
            vrRatNRet = mvrRatNRet
        End Get
        Set(ByVal vNewVal As Double)
            mvrRatNRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE vrSenarNRet
    Public Property vrSenarNRet() As Double
        Get
            vrSenarNRet = mvrSenarNRet
        End Get
        Set(ByVal vNewVal As Double)
            mvrSenarNRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE indOpcCP
    Public Property indOpcCP() As Short
        Get
            indOpcCP = mindOpcCP
        End Get
        Set(ByVal vNewVal As Short)
            mindOpcCP = vNewVal
        End Set
    End Property

   
    '*******************************************************
    '   PROPRIEDADE JnrProcJud
    Public Property JnrProcJud() As String
        Get
            JnrProcJud = mJnrProcJud
        End Get
        Set(ByVal vNewVal As String)
            mJnrProcJud = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE JcodSusp
    Public Property JcodSusp() As String
        Get
            JcodSusp = mJcodSusp
        End Get
        Set(ByVal vNewVal As String)
            mJcodSusp = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE JvrCPNRet
    Public Property JvrCPNRet() As Double
        Get
            JvrCPNRet = mJvrCPNRet
        End Get
        Set(ByVal vNewVal As Double)
            mJvrCPNRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE JvrRatNRet
    Public Property JvrRatNRet() As Double
        Get
            JvrRatNRet = mJvrRatNRet
        End Get
        Set(ByVal vNewVal As Double)
            mJvrRatNRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE JvrSenarNRet
    Public Property JvrSenarNRet() As Double
        Get
            JvrSenarNRet = mJvrSenarNRet
        End Get
        Set(ByVal vNewVal As Double)
            mJvrSenarNRet = vNewVal
        End Set
    End Property

    '*******************************************************
    '   PROPRIEDADE nrReciboRetorno
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal vNewVal As String)
            ' The column VerifExistenciaRecAnterior reads from the newest exported row. Salva
            ' writes it only on INSERT.
            mnrReciboRetorno = vNewVal
        End Set
    End Property

    '*******************************************************
    '                 FIM DAS PROPRIEDADES PUBLICAS
    '                 -----------------------------
    '   BDConexao           -Referencia uma conexao aberta (ADODB.Connection)
    '   Retorno             -Retorna 0 se o método executou com sucesso
    '                        1 se não encontrou registros
    '                        2 se ocorreu algum erro
    '
    '*******************************************************
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The Connection created here is overwritten on the next line, so the field ends up
            ' referencing the caller's connection object. This class never opens it, and
            ' Class_Terminate_VB6 only drops the reference.
            mCnx = New ADODB.Connection
            ' Assigning the connection also resets mTotalSet to True. A caller that wants
            ' single-record filters must therefore set TotalSet to False after BDConexao, not
            ' before.
            mCnx = Value
            '
            '   Na montagem de set jah incluir tambem os dados de uma tabela FILHA
            '
            mTotalSet = True
            '
        End Set
    End Property

    ''' <summary>
    ''' Meaningful only after a method that sets mRetorno. BuscaChave and VerifExistenciaRecAnterior
    ''' leave the earlier value in place.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Read by MontaSet, SetTotalAdq, SetTotal and BuscaChave to choose between group and
    ''' single-record filters. Exclui, ExcluiGeral, Salva and VerifExistenciaRecAnterior ignore it.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            '
            '   Se nao for total sera filtrado o unico registro para uma leitura/exclusao
            '
            mTotalSet = Value
            '
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 lets the guarded methods proceed. Only VerifExistenciaRecAnterior
    ''' looks at the actual value, comparing it with 1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            '
            '   O usuário deverá preencher com a classe do banco de dados a ser lido/gravado   (CR77Lib.CR_nTipoMySQL)
            '
            mTipoBanco = Value
            '
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            '
            '   O usuário poderá informar a ordem em que deseja ler: (Value)
            '       0 - Sem definição                     mOrdemSet = 0
            '       1 - Ordem tabela X                    mOrdemSet = 1
            '       2 - Ordem tabela Y                    mOrdemSet = 2
            '       ..
            '
            '   Por default utilizar o INDICE PRIMÁRIO (se nada for definido)
            '
            mOrdemSet = Value
            '
        End Set
    End Property



    ''' <summary>
    ''' Reads rows for the current date, time, company, competence and branch into mDset and loads
    ''' the first into the properties; Retorno is 1 when none match. With mTotalSet False it adds
    ''' acquirer, producer, series and document number, giving at most one invoice line. With it
    ''' True it returns the whole branch ordered by branch, employer, acquirer, indicator, period,
    ''' producer and invoice, ready for LeProximo.
    ''' </summary>
    Public Sub MontaSet()
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        If mCnx Is Nothing Then
            ' Without a connection nothing can run, so error 1002 is shown and Retorno is 2 before
            ' any query is built.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If mTipoBanco = -1 Then
            ' mTipoBanco still at its -1 initial value means BDClasse was never set; the method
            ' stops with error 1020.
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        mDset = Nothing
        ' This fresh Recordset is discarded when the Execute result is assigned below; it only
        ' guarantees that mDset is not Nothing if the query is never executed.
        mDset = New ADODB.Recordset
        '
        strSQL = ""
        '
        '   FORMATO P/ SELECT
        '
        strSQL = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        ' In this class @ precedes date values, $[ ] encloses text, % precedes integer values and
        ' # precedes Double values. The values themselves are concatenated as text before
        ' CR_Traduz sees the statement.
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        strSQL = strSQL & " AND NroFilial = %" & mNroFilial
        '
        If gAbrirSomenteEvento And midEvento <> "" Then
            ' The event filter applies only when the global gAbrirSomenteEvento is set and
            ' idEvento is non-empty. The flag is then cleared, so it affects one MontaSet call.
            ' With an empty idEvento the flag stays set and will apply to a later call from any
            ' code that reads it.
            strSQL = strSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        '
        If Not mTotalSet Then
            '
            strSQL = strSQL & " AND NroFilial = %" & mNroFilial
            ' Single-record mode: acquirer, producer, invoice series and document number together
            ' pick one line within the branch, matching the filter BuscaChave uses.
            strSQL = strSQL & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
            strSQL = strSQL & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"
            strSQL = strSQL & " AND serieNF =$[" & mserieNF & "]"
            strSQL = strSQL & " AND numDoctoNF =$[" & mnumDoctoNF & "]"
            '
        Else
            '
            strSQL = strSQL & " Order By NroFilial,InscricaoEmp,InscricaoAdq, indApuracao,perApuracao,Inscricaoprodutor,serieNF,numDoctoNF ASC"

            '
        End If
        '
        With CR77Lib.oSQL
            ' Only text accepted by CR_Traduz is executed. On rejection, its message and the
            ' generated text are shown as error 1019, and Retorno is 2 with mDset still the empty
            ' Recordset created above.
            If .CR_Traduz(strSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                '
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        If mDset.EOF Then
            ' No match leaves every property as it was before the call, so callers must check
            ' Retorno rather than read the properties.
            mRetorno = 1
        Else
            ' sMoveDados sets Retorno to 0 after copying the row, or to 2 if a conversion fails
            ' part-way.
            Call sMoveDados()
        End If
        '
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        ' Any runtime error, including a failed Execute, lands here. The error is shown and
        ' Retorno becomes 2, whatever mDset holds at that point.
        mRetorno = 2
        '
    End Sub
    ''' <summary>
    ''' Sums vlrBruto, vlrContribDescPR, vlrGilratDescPR and vlrSenarDescPR per company, competence,
    ''' branch, employer, acquirer, period, acquisition indicator and producer, then copies each
    ''' group's sums into the matching ...Prod columns. Example: two invoice lines for one producer
    ''' with vlrBruto 100 and 50 give vBr 150, and both rows get vlrBrutoProd 150. With mTotalSet
    ''' True every branch is processed; with False only the current branch, employer, acquirer and
    ''' producer.
    ''' </summary>
    Public Sub SetTotalAdq()
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        If mCnx Is Nothing Then
            ' Same connection and database-class guards as MontaSet, with the same error codes and
            ' Retorno 2.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        mDset = Nothing
        mDset = New ADODB.Recordset
        '
        strSQL = ""
        '
        '   FORMATO P/ SELECT
        '
        strSQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor, "
        ' The aliases vBr, vCDPR, vGDPR and vSDPR are the names the UPDATE loop below reads, so
        ' renaming one here means renaming it there too.
        strSQL = strSQL & " sum(vlrBruto) as vBr, sum(vlrContribDescPR) as vCDPR, sum(vlrGilratDescPR) as vGDPR,"
        strSQL = strSQL & "sum(vlrSenarDescPR) as vSDPR"
        strSQL = strSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        If Not mTotalSet Then
            ' The narrowed mode here filters by employer as well, but not by invoice, so it still
            ' sums all invoices of the producer.
            strSQL = strSQL & " AND NroFilial = %" & mNroFilial
            strSQL = strSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            strSQL = strSQL & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
            strSQL = strSQL & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"
        End If
        ' Every non-aggregated column in the SELECT must appear here. Each resulting row is one
        ' producer group within its period and acquisition indicator.
        strSQL = strSQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor"
        strSQL = strSQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, InscricaoProdutor"
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                '
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        If mDset.EOF Then
            ' No group means there is nothing to write; Retorno is 1 and no UPDATE is sent.
            mRetorno = 1
            Exit Sub
        End If
        '
        While Not mDset.EOF
            ' One UPDATE per group row, built from scratch so values from the previous group never
            ' carry over.
            strSQL = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "

            strSQL = strSQL & " vlrBrutoProd = #" & mDset.Fields("vBr").Value & ","
            strSQL = strSQL & " VlrContribDescPRProd = #" & mDset.Fields("vCDPR").Value & ","
            strSQL = strSQL & " vlrGilratDescPRProd = #" & mDset.Fields("vGDPR").Value & ","
            strSQL = strSQL & " vlrSenarDescPRProd = #" & mDset.Fields("vSDPR").Value
            strSQL = strSQL & " WHERE "
            ' Date, time and company come from the object, and the other keys from the group row.
            ' perApuracao is not in this WHERE, so every row of that employer, acquirer, indicator
            ' and producer receives the group's sums whatever its period.
            strSQL = strSQL & " DataGeracao = @" & mDataGeracao
            strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            strSQL = strSQL & " AND Competencia = %" & mDset.Fields("Competencia").Value
            strSQL = strSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").Value
            strSQL = strSQL & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            strSQL = strSQL & " AND indAquisicao = %" & mDset.Fields("indAquisicao").Value
            strSQL = strSQL & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"
            strSQL = strSQL & " AND InscricaoProdutor =$[" & mDset.Fields("InscricaoProdutor").Value & "]"

            With CR77Lib.oSQL
                If .CR_Traduz(strSQL, False) Then
                    ' The statement runs without reading the records-affected count, so a group
                    ' that matches no row passes silently.
                    mCnx.Execute(.CR_SQLGerado)
                    '
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    '
                    mRetorno = 2
                    ' A rejected UPDATE ends the loop with Retorno 2. Groups already written stay
                    ' written, since no transaction is opened around the loop.
                    Exit Sub
                    '
                End If
            End With
            ' Advances the grouped recordset. When the loop ends, mDset sits at EOF on grouped
            ' rows, not on table rows.
            mDset.MoveNext()
        End While

        ' Success is reported only after every group was written.
        mRetorno = 0
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        '
    End Sub

    ''' <summary>
    ''' Deletes every row of the current generation date, time, company and competence across all
    ''' branches, whatever their export status, unlike Exclui. There is no Nothing check on the
    ''' connection here, so a missing connection ends in TrataErro with Retorno 2.
    ''' </summary>
    Public Sub ExcluiGeral()
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        '   FORMATO P/ DELETE
        '
        '   From
        '
        strSQL = "DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                ' Executed without checking how many rows were removed; deleting nothing still
                ' reports Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                '
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        mRetorno = 0
        '
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
        '
    End Sub

    ''' <summary>
    ''' Runs two passes. The first sums vlrBruto per company, competence, branch, employer,
    ''' acquirer, period and acquisition indicator, and stores the sum in vlrTotalAquisicaoAdq of
    ''' the matching rows. The second groups without the indicator and gives each group a new
    ''' IdEvento. With mTotalSet True the whole competence is processed; with False only the current
    ''' branch, employer and acquirer.
    ''' </summary>
    Public Sub SetTotal()
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        ' Holds the event id requested for the current group in the second pass; it is rebuilt on
        ' every iteration.
        Dim strIdEvento As String
        '
        If mCnx Is Nothing Then
            ' Same guards as MontaSet: no connection gives error 1002, and an unset database class
            ' gives error 1020, both with Retorno 2.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        mDset = Nothing
        mDset = New ADODB.Recordset
        '
        strSQL = ""
        '
        '   FORMATO P/ SELECT
        '
        strSQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, indAquisicao, "
        ' Only the vlrBruto total is needed here; vBr is the alias the first UPDATE loop reads.
        strSQL = strSQL & " sum(vlrBruto) as vBr"
        strSQL = strSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia

        ' Narrowed mode stops at the acquirer, so all producers and invoices of that acquirer are
        ' summed together.
        If Not mTotalSet Then
            strSQL = strSQL & " AND NroFilial = %" & mNroFilial
            strSQL = strSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            strSQL = strSQL & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
        End If
        ' Grouping includes indAquisicao, so one acquirer can produce several totals, one per
        ' indicator and period.
        strSQL = strSQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao, indAquisicao"
        strSQL = strSQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao, indAquisicao"
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                '
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        If mDset.EOF Then
            ' With no rows, neither pass runs and Retorno is 1.
            mRetorno = 1
            Exit Sub
        End If
        '
        While Not mDset.EOF
            strSQL = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            ' Example: an acquirer with vlrBruto 100 and 200 under one indAquisicao and 50 under
            ' another gives groups of 300 and 50. Rows of the first indicator get
            ' vlrTotalAquisicaoAdq 300, and rows of the second get 50.
            strSQL = strSQL & "vlrTotalAquisicaoAdq = #" & mDset.Fields("vBr").Value
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " DataGeracao = @" & mDataGeracao
            strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            ' Competence, branch, employer, acquirer and indicator come from the group row, so in
            ' whole-competence mode each branch's rows are updated from their own group.
            strSQL = strSQL & " AND Competencia = %" & mDset.Fields("Competencia").Value
            strSQL = strSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").Value
            strSQL = strSQL & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            strSQL = strSQL & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"
            ' perApuracao is not matched, so groups that differ only by period update the same
            ' rows, and the one ordered last keeps its total.
            strSQL = strSQL & " AND indAquisicao = %" & mDset.Fields("indAquisicao").Value
            With CR77Lib.oSQL
                If .CR_Traduz(strSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                    '
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    '
                    mRetorno = 2
                    ' A rejected UPDATE leaves earlier groups updated and skips the second pass
                    ' entirely.
                    Exit Sub
                    '
                End If
            End With
            ' Advances to the next indicator group; the loop ends at EOF before the second query
            ' replaces mDset.
            mDset.MoveNext()
        End While
        ' The second pass drops indAquisicao from the grouping, so all indicators of one acquirer
        ' and period fall into a single group; the summed vBr is selected but not read below.
        strSQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq, perApuracao, "
        strSQL = strSQL & " sum(vlrBruto) as vBr"
        strSQL = strSQL & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia

        If Not mTotalSet Then
            strSQL = strSQL & " AND NroFilial = %" & mNroFilial
            strSQL = strSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            strSQL = strSQL & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
        End If
        strSQL = strSQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao"
        strSQL = strSQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAdq,  perApuracao"
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                ' mDset is replaced by the second result, so the first pass's recordset is no
                ' longer referenced.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                '
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        If mDset.EOF Then
            ' Retorno is 1 here even though the first pass may already have written totals.
            mRetorno = 1
            Exit Sub
        End If
        '
        While Not mDset.EOF
            '
            strIdEvento = CR77Lib.oModObj.CR_f77GetIdEvento(Val(mtpInscricao), mnrInscricao, "S-1250")
            ' A new id is requested for every group row, built from the object's employer
            ' registration type and number, not from the row. All rows of that branch, employer
            ' and acquirer then share it, so the two indicator groups of the earlier example end
            ' up under one IdEvento.
            strSQL = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            strSQL = strSQL & " IdEvento =$[" & strIdEvento & "] "
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " DataGeracao = @" & mDataGeracao
            strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            strSQL = strSQL & " AND Competencia = %" & mDset.Fields("Competencia").Value
            strSQL = strSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").Value
            strSQL = strSQL & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            ' The WHERE stops at the acquirer. If one acquirer has rows in two perApuracao values,
            ' both groups update the same rows, and the id requested for the group ordered last is
            ' what remains.
            strSQL = strSQL & " AND InscricaoAdq =$[" & mDset.Fields("InscricaoAdq").Value & "]"
            '
            With CR77Lib.oSQL
                If .CR_Traduz(strSQL, False) Then
                    ' The object's idEvento field is not updated; MontaSet has to reload the rows
                    ' to see the new ids.
                    mCnx.Execute(.CR_SQLGerado)
                    '
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    '
                    mRetorno = 2
                    Exit Sub
                    '
                End If
            End With
            '
            mDset.MoveNext()
            '
        End While
        '
        mRetorno = 0
        ' Retorno 0 is set only after both passes finish without a rejected statement.
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        '
    End Sub

    ''' <summary>
    ''' Checks whether rows exist for the current key and records the answer in mChaveExiste and
    ''' mBuscaChave for Salva. The function result is True on a match. Retorno is not touched, and
    ''' the rows read are discarded instead of loaded into the properties.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        mBuscaChave = False
        ' Both flags start False, so any early exit below leaves Salva blocked.
        BuscaChave = False
        '
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            ' Returning here keeps mBuscaChave False, so a later Salva fails with error 1024
            ' instead of writing.
            Exit Function
        End If
        '
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If
        '
        strSQL = ""
        strSQL = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        ' The branch is always part of the key here, unlike the SetTotal queries.
        strSQL = strSQL & " AND NroFilial = %" & mNroFilial

        ' With mTotalSet True, the default after BDConexao, only the first five columns are
        ' compared, so any row of that branch counts as an existing key. Salva would then refuse
        ' an insert with error 15.
        If Not mTotalSet Then
            strSQL = strSQL & " AND InscricaoAdq =$[" & mInscricaoAdq & "]"
            strSQL = strSQL & " AND InscricaoProdutor =$[" & mInscricaoProdutor & "]"
            strSQL = strSQL & " AND serieNF =$[" & mserieNF & "]"
            strSQL = strSQL & " AND numDoctoNF =$[" & mnumDoctoNF & "]"
        End If
        '
        Dim rsTMP As ADODB.Recordset
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                ' The result goes into a local recordset so mDset and the position of a
                ' MontaSet/LeProximo walk are left intact.
                rsTMP = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                ' A rejected query skips setting mBuscaChave, so Salva stays blocked; rsTMP is
                ' still Nothing at Fim.
                GoTo Fim
                '
            End If
        End With
        '
        If rsTMP.EOF Then
            ' EOF on the first read means no row matched; the key is free and Salva may only
            ' insert.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        '
        mBuscaChave = True
        '
Fim:
        ' Cleanup is reached on success, after a rejected query and, through Resume Fim, after a
        ' runtime error. It closes the local recordset only when it was opened.
        If Not rsTMP Is Nothing Then
            If rsTMP.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTMP.Close()
        End If
        rsTMP = Nothing
        '
        Exit Function
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        ' An error also clears mBuscaChave, so a failed check can never authorise a write.
        mBuscaChave = False
        BuscaChave = False
        '
        Resume Fim
        '
    End Function
    '
    Public Sub Salva(ByVal pModo As Short)
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        ' The write actually chosen: 1 for INSERT, 0 for UPDATE. It is fixed before Grava, so a
        ' retry repeats the same kind of statement.
        Dim nModo As Short
        '
        If Not mBuscaChave Then
            ' Salva depends on the flags set by the latest BuscaChave; without a completed check
            ' it stops with error 1024 and Retorno 2.
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If mChaveExiste Then
            ' Decision table: key exists and pModo 1 gives error 15; key exists and any other
            ' pModo updates; key absent and pModo 1 inserts; key absent and any other pModo gives
            ' error 45. Example: pModo 2 on a new key ends with error 45 and Retorno 2.
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                nModo = 0
            End If
        Else
            If pModo = 1 Then
                nModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
                '
            End If
        End If
        '
Grava:
        If nModo = 1 Then
            ' The column list and the VALUES list below must stay in the same order and length.
            ' Adding a column means adding it at the same position in both, or values land in the
            ' wrong columns.
            strSQL = "INSERT INTO ESO_S1250_MENSAL_AQS_PRODUCAO("

            strSQL = strSQL & "DataGeracao,"        '1
            strSQL = strSQL & "HoraGeracao,"        '2
            strSQL = strSQL & "CodEmpresa,"         '3
            strSQL = strSQL & "Competencia,"        '4
            strSQL = strSQL & "NroFilial,"          '5
            strSQL = strSQL & "IndExportacao,"      '6
            strSQL = strSQL & "Exportado,"          '7
            strSQL = strSQL & "Evento,"             '8

            strSQL = strSQL & "idEvento,"           '10
            strSQL = strSQL & "indRetificacao,"            '11
            strSQL = strSQL & "nrRecibo,"           '12
            strSQL = strSQL & "indApuracao,"               '13
            strSQL = strSQL & "perApuracao,"               '14
            strSQL = strSQL & "tpAmb,"                     '15
            strSQL = strSQL & "procEmi,"                   '16
            strSQL = strSQL & "verProc,"                   '17
            strSQL = strSQL & "tpInscricao,"               '18
            strSQL = strSQL & "nrInscricao,"               '19
            strSQL = strSQL & "InscricaoEmp,"              '21
            strSQL = strSQL & "tpInscricaoAdq,"            '22
            strSQL = strSQL & "nrInscricaoAdq,"            '23
            strSQL = strSQL & "InscricaoAdq,"              '24
            strSQL = strSQL & "tpInscProdutor,"            '25
            strSQL = strSQL & "nrInscProdutor,"            '26
            strSQL = strSQL & "InscricaoProdutor,"         '27
            strSQL = strSQL & "nomeProdutor,"              '28
            strSQL = strSQL & "indAquisicao,"              '29
            strSQL = strSQL & "vlrTotalAquisicaoAdq,"      '30
            strSQL = strSQL & "vlrBrutoProd,"
            strSQL = strSQL & "vlrContribDescPRProd,"
            strSQL = strSQL & "vlrGilratDescPRProd,"
            strSQL = strSQL & "vlrSenarDescPRProd,"

            strSQL = strSQL & "serieNF,"
            strSQL = strSQL & "numDoctoNF,"
            strSQL = strSQL & "dtEmissaoNF,"
            strSQL = strSQL & "vlrBruto,"
            strSQL = strSQL & "vlrContribDescPR,"
            strSQL = strSQL & "vlrGilratDescPR,"
            strSQL = strSQL & "vlrSenarDescPR,"
            strSQL = strSQL & "nrProcJud,"
            strSQL = strSQL & "codSuspProcJud,"
            strSQL = strSQL & "vrCPnRet,"
            strSQL = strSQL & "vrRatNRet,"
            strSQL = strSQL & "vrSenarNRet,"
            strSQL = strSQL & "indOpcCP,"
            strSQL = strSQL & "JnrProcJud,"
            strSQL = strSQL & "JcodSusp,"
            strSQL = strSQL & "JvrCPNRet,"
            strSQL = strSQL & "JvrRatNRet,"
            strSQL = strSQL & "JvrSenarNRet,"
            strSQL = strSQL & "nrReciboRetorno)"
            '
            strSQL = strSQL & " VALUES ("
            '
            If Trim(mDataGeracao) = "" Then
                ' A blank generation date is written as NULL. Since sMoveDados stores NULL dates
                ' as an empty string, a row that was read and then inserted keeps its NULL.
                strSQL = strSQL & "NULL,"                   ' 1
            Else
                strSQL = strSQL & "@" & mDataGeracao & ","  ' 1
            End If
            strSQL = strSQL & "$[" & mHoraGeracao & "],"         ' 2
            strSQL = strSQL & "$[" & mCodEmpresa & "],"         ' 3
            strSQL = strSQL & "%" & mCompetencia & ","          ' 4
            strSQL = strSQL & "%" & mNroFilial & ","            ' 5
            strSQL = strSQL & "$[" & mIndExportacao & "],"      ' 6
            strSQL = strSQL & "$[" & mExportado & "],"          ' 7
            strSQL = strSQL & "$[" & mEvento & "],"             ' 8

            strSQL = strSQL & "$[" & midEvento & "],"           ' 10
            strSQL = strSQL & "%" & mindRetificacao & ","       ' 11
            strSQL = strSQL & "$[" & mnrRecibo & "],"           ' 12
            strSQL = strSQL & "%" & mindApuracao & ","            '13
            strSQL = strSQL & "$[" & mperApuracao & "],"            '14
            strSQL = strSQL & "%" & mtpAmb & ","                      '15
            strSQL = strSQL & "%" & mprocEmi & ","                    '16
            strSQL = strSQL & "$[" & mverProc & "],"                    '17
            strSQL = strSQL & "%" & mtpInscricao & ","                '18
            strSQL = strSQL & "$[" & mnrInscricao & "],"            '19
            strSQL = strSQL & "$[" & mInscricaoEmp & "],"        '21
            strSQL = strSQL & "%" & mtpInscricaoAdq & ","            '22
            strSQL = strSQL & "$[" & mnrInscricaoAdq & "],"            '23
            strSQL = strSQL & "$[" & mInscricaoAdq & "],"        '24
            strSQL = strSQL & "%" & mtpInscProdutor & ","       '25
            strSQL = strSQL & "$[" & mnrInscProdutor & "],"  '26
            strSQL = strSQL & "$[" & mInscricaoProdutor & "],"  '27
            strSQL = strSQL & "$[" & mnomeProdutor & "],"    '28
            strSQL = strSQL & "%" & mindAquisicao & ","  '29
            ' Totals are inserted as the object holds them; SetTotal and SetTotalAdq overwrite
            ' them in the table later.
            strSQL = strSQL & "#" & mvlrTotalAquisicaoAdq & "," '30
            strSQL = strSQL & "#" & mvlrBrutoProd & ","
            strSQL = strSQL & "#" & mvlrContribDescPRProd & ","
            strSQL = strSQL & "#" & mvlrGilratDescPRProd & ","
            strSQL = strSQL & "#" & mvlrSenarDescPRProd & ","

            strSQL = strSQL & "$[" & mserieNF & "],"
            strSQL = strSQL & "$[" & mnumDoctoNF & "],"
            ' Same NULL rule as DataGeracao, applied to the invoice issue date.
            If Trim(mdtEmissaoNF) = "" Then
                strSQL = strSQL & "NULL,"
            Else
                strSQL = strSQL & "@" & mdtEmissaoNF & ","
            End If
            strSQL = strSQL & "#" & mvlrBruto & ","
            strSQL = strSQL & "#" & mvlrContribDescPR & ","
            strSQL = strSQL & "#" & mvlrGilratDescPR & ","
            strSQL = strSQL & "#" & mvlrSenarDescPR & ","
            strSQL = strSQL & "$[" & mnrProcJud & "],"
            strSQL = strSQL & "$[" & mcodSuspProcJud & "],"
            strSQL = strSQL & "#" & mvrCPnRet & ","
            strSQL = strSQL & "#" & mvrRatNRet & ","
            strSQL = strSQL & "#" & mvrSenarNRet & ","
            strSQL = strSQL & "%" & mindOpcCP & ","
            strSQL = strSQL & "$[" & mJnrProcJud & "],"
            strSQL = strSQL & "$[" & mJcodSusp & "],"
            strSQL = strSQL & "#" & mJvrCPNRet & ","
            strSQL = strSQL & "#" & mJvrRatNRet & ","
            strSQL = strSQL & "#" & mJvrSenarNRet & ","
            strSQL = strSQL & "$[" & mnrReciboRetorno & "])"
            '
        Else
            ' An existing record gets only its export status, export flag, rectification indicator
            ' and receipt number changed; all other properties set on the object are ignored in
            ' this branch.
            strSQL = "UPDATE ESO_S1250_MENSAL_AQS_PRODUCAO SET "
            strSQL = strSQL & "IndExportacao =$[" & mIndExportacao & "],"
            strSQL = strSQL & "Exportado =$[" & mExportado & "],"
            strSQL = strSQL & "indRetificacao = %" & mindRetificacao & ","
            strSQL = strSQL & "nrRecibo =$[" & mnrRecibo & "]"
            '
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " DataGeracao = @" & mDataGeracao
            strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"

            strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            strSQL = strSQL & " AND Competencia = %" & mCompetencia
            strSQL = strSQL & " AND NroFilial = %" & mNroFilial
            ' The match is by idEvento, not by invoice key, so every row of that event in the
            ' branch receives the same four values. For example, three invoice lines sharing one
            ' event id are all marked with the same Exportado.
            strSQL = strSQL & " AND idEvento =$[" & midEvento & "]"

        End If
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                ' The statement is executed without checking the affected count; an UPDATE
                ' matching no row still ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
                '
            End If
        End With
        '
        mRetorno = 0
        '
Fim:
        Exit Sub
        '
TrataErro:
        '
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = 4 Then
            ' When CR_ExibeErros returns 4, the statement is rebuilt from the current fields and
            ' sent again from Grava. Any other answer ends with Retorno 2.
            Resume Grava
        End If
        mRetorno = 2
        ' Resume Fim clears the error state before leaving, which plain Exit Sub from a handler
        ' would not do in this error model.
        Resume Fim
        '
    End Sub
    '
    Private Sub sMoveDados()
        '
        On Error GoTo TrataErro
        '
        If mDset Is Nothing Then
            ' Nothing or EOF leaves every property unchanged and reports 1, so callers can rely on
            ' Retorno alone.
            mRetorno = 1
            Exit Sub
        End If
        '
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '
        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' NULL becomes an empty string for text and date fields and 0 for numeric ones, so
            ' callers never see DBNull. A stored empty string and a NULL therefore read back the
            ' same.
            mDataGeracao = ""
        Else
            ' The database value is kept as is in the Object field, so its type follows the
            ' provider rather than a fixed .NET type.
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        '
        If IsDBNull(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        '
        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        '
        If IsDBNull(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            ' The field value is converted implicitly to Integer; a non-numeric or out-of-range
            ' value raises an error handled below.
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        '
        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' The value is converted implicitly to Short. A stored value outside -32768 to 32767
            ' raises an overflow, which TrataErro turns into Retorno 2, after the fields above
            ' have already been overwritten.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        '
        If IsDBNull(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        '
        If IsDBNull(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        '
        If IsDBNull(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        '
        If IsDBNull(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            ' After SetTotal this reflects the id written to the table, which is how the new event
            ' id reaches the object.
            midEvento = mDset.Fields("idEvento").Value
        End If
        '
        If IsDBNull(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        '
        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        '
        If IsDBNull(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If
        '
        If IsDBNull(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If
        '
        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        '
        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        '
        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        '
        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        '
        If IsDBNull(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        '
        If IsDBNull(mDset.Fields("InscricaoEmp").Value) Then
            mInscricaoEmp = ""
        Else
            mInscricaoEmp = mDset.Fields("InscricaoEmp").Value
        End If
        '
        If IsDBNull(mDset.Fields("tpInscricaoAdq").Value) Then
            mtpInscricaoAdq = 0
        Else
            mtpInscricaoAdq = mDset.Fields("tpInscricaoAdq").Value
        End If
        '
        If IsDBNull(mDset.Fields("nrInscricaoAdq").Value) Then
            mnrInscricaoAdq = ""
        Else
            mnrInscricaoAdq = mDset.Fields("nrInscricaoAdq").Value
        End If
        '
        If IsDBNull(mDset.Fields("InscricaoAdq").Value) Then
            mInscricaoAdq = ""
        Else
            mInscricaoAdq = mDset.Fields("InscricaoAdq").Value
        End If
        '
        If IsDBNull(mDset.Fields("tpInscProdutor").Value) Then
            mtpInscProdutor = 0
        Else
            mtpInscProdutor = mDset.Fields("tpInscProdutor").Value
        End If
        '
        If IsDBNull(mDset.Fields("nrInscProdutor").Value) Then
            mnrInscProdutor = ""
        Else
            mnrInscProdutor = mDset.Fields("nrInscProdutor").Value
        End If
        '
        If IsDBNull(mDset.Fields("InscricaoProdutor").Value) Then
            mInscricaoProdutor = ""
        Else
            mInscricaoProdutor = mDset.Fields("InscricaoProdutor").Value
        End If
        '
        If IsDBNull(mDset.Fields("nomeProdutor").Value) Then
            mnomeProdutor = ""
        Else
            mnomeProdutor = mDset.Fields("nomeProdutor").Value
        End If
        '
        If IsDBNull(mDset.Fields("indAquisicao").Value) Then
            mindAquisicao = 0
        Else
            mindAquisicao = mDset.Fields("indAquisicao").Value
        End If
        '
        If IsDBNull(mDset.Fields("vlrTotalAquisicaoAdq").Value) Then
            mvlrTotalAquisicaoAdq = 0
        Else
            ' Monetary columns pass through CR_fFormataValor before being stored as Double, unlike
            ' the text and integer columns above.
            mvlrTotalAquisicaoAdq = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrTotalAquisicaoAdq").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrBrutoProd").Value) Then
            mvlrBrutoProd = 0
        Else
            mvlrBrutoProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBrutoProd").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrContribDescPRProd").Value) Then
            mvlrContribDescPRProd = 0
        Else
            mvlrContribDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrContribDescPRProd").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrGilratDescPRProd").Value) Then
            mvlrGilratDescPRProd = 0
        Else
            mvlrGilratDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrGilratDescPRProd").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrSenarDescPRProd").Value) Then
            mvlrSenarDescPRProd = 0
        Else
            mvlrSenarDescPRProd = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSenarDescPRProd").Value)
        End If
        '
        If IsDBNull(mDset.Fields("serieNF").Value) Then
            mserieNF = ""
        Else
            mserieNF = mDset.Fields("serieNF").Value
        End If
        '
        If IsDBNull(mDset.Fields("numDoctoNF").Value) Then
            mnumDoctoNF = ""
        Else
            mnumDoctoNF = mDset.Fields("numDoctoNF").Value
        End If
        '
        If IsDBNull(mDset.Fields("dtEmissaoNF").Value) Then
            ' An empty string here makes Salva's INSERT write NULL, preserving a NULL issue date
            ' across read and insert.
            mdtEmissaoNF = ""
        Else
            mdtEmissaoNF = mDset.Fields("dtEmissaoNF").Value
        End If
        '
        If IsDBNull(mDset.Fields("vlrBruto").Value) Then
            mvlrBruto = 0
        Else
            mvlrBruto = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBruto").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrContribDescPR").Value) Then
            mvlrContribDescPR = 0
        Else
            mvlrContribDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrContribDescPR").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrGilratDescPR").Value) Then
            mvlrGilratDescPR = 0
        Else
            mvlrGilratDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrGilratDescPR").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vlrSenarDescPR").Value) Then
            mvlrSenarDescPR = 0
        Else
            mvlrSenarDescPR = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSenarDescPR").Value)
        End If
        '
        If IsDBNull(mDset.Fields("nrProcJud").Value) Then
            mnrProcJud = ""
        Else
            mnrProcJud = mDset.Fields("nrProcJud").Value
        End If
        '
        If IsDBNull(mDset.Fields("codSuspProcJud").Value) Then
            mcodSuspProcJud = ""
        Else
            mcodSuspProcJud = mDset.Fields("codSuspProcJud").Value
        End If
        '
        If IsDBNull(mDset.Fields("vrCPNRet").Value) Then
            mvrCPnRet = 0
        Else
            ' The field name differs from the private field only in letter case; ADO field lookups
            ' by name are not case-sensitive.
            mvrCPnRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrCPNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vrRatNRet").Value) Then
            mvrRatNRet = 0
        Else
            mvrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrRatNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("vrSenarNRet").Value) Then
            mvrSenarNRet = 0
        Else
            mvrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrSenarNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("indOpcCP").Value) Then
            mindOpcCP = 0
        Else
            mindOpcCP = mDset.Fields("indOpcCP").Value
        End If
        '
        If IsDBNull(mDset.Fields("JnrProcJud").Value) Then
            mJnrProcJud = ""
        Else
            mJnrProcJud = mDset.Fields("JnrProcJud").Value
        End If
        '
        If IsDBNull(mDset.Fields("JcodSusp").Value) Then
            mJcodSusp = ""
        Else
            mJcodSusp = mDset.Fields("JcodSusp").Value
        End If
        '
        If IsDBNull(mDset.Fields("JvrCPNRet").Value) Then
            mJvrCPNRet = 0
        Else
            mJvrCPNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("JvrCPNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("JvrRatNRet").Value) Then
            mJvrRatNRet = 0
        Else
            mJvrRatNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("JvrRatNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("JvrSenarNRet").Value) Then
            mJvrSenarNRet = 0
        Else
            mJvrSenarNRet = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("JvrSenarNRet").Value)
        End If
        '
        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            ' This is the last column copied; Retorno 0 below means every column was read and
            ' converted.
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        '
        mRetorno = 0
        '
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        ' A failure part-way leaves the fields before the failing column holding the new row and
        ' the rest holding the previous one, so Retorno 2 means the properties are mixed.
        mRetorno = 2
        '
    End Sub
    '
    Public Sub Exclui()
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        '   FORMATO P/ DELETE
        '
        '   From
        '
        strSQL = "DELETE FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        '
        '   Where
        '
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " DataGeracao = @" & mDataGeracao
        strSQL = strSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        strSQL = strSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' Rows with Exportado S or E are kept; these are the values VerifExistenciaRecAnterior
        ' treats as exported. Is Null must be spelled out because a comparison with NULL is never
        ' true in SQL, so without it rows with no flag would not be deleted.
        strSQL = strSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        strSQL = strSQL & " AND NroFilial = %" & mNroFilial
        ' Without an event id the whole branch's unexported rows for the generation are deleted;
        ' with one, only that event's rows.
        If midEvento <> "" Then strSQL = strSQL & " AND Idevento =$[" & midEvento & "]"
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                ' Like ExcluiGeral, this method has no Nothing check on the connection; a missing
                ' connection is caught by TrataErro and gives Retorno 2.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                '
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        mRetorno = 0
        '
        Exit Sub
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        ' Errors are shown with the Exclui label and leave the table as the database left it.
        mRetorno = 2
        '
    End Sub

    ''' <summary>
    ''' Advances the recordset filled by MontaSet and loads the next row into the properties. It
    ''' ends with Retorno 1 at the end of the rows. On Error Resume Next means a failing call here
    ''' is not reported; execution continues with the next statement.
    ''' </summary>
    Public Sub LeProximo()
        '
        On Error Resume Next
        '
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        '
        With mDset
            ' Moving past the last row sets EOF, which the next check turns into Retorno 1 without
            ' touching the properties.
            .MoveNext()
            '
            If .EOF Then
                ' At EOF the properties still hold the last row read, so loops must stop on
                ' Retorno 1 before using them.
                mRetorno = 1
                Exit Sub
            End If
        End With
        '
        Call sMoveDados()
        '
    End Sub
    '
    Private Sub Class_Initialize_VB6()
        '
    End Sub
    '
    Private Sub Class_Terminate_VB6()
        '
        On Error Resume Next
        '
        mDset = Nothing
        ' Only the references are dropped; the connection belongs to the caller, and no Close is
        ' issued on it here.
        mCnx = Nothing
        '
    End Sub

    ''' <summary>
    ''' Looks up the newest exported row of the company and competence in the current eSocial
    ''' environment. The result is True, with its nrReciboRetorno in pnrReciboRetorno, only when
    ''' that newest row has Exportado S. Retorno is not changed.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        '
        On Error GoTo TrataErro
        '
        Dim strSQL As String
        '
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            ' An early exit here returns False and leaves pnrReciboRetorno as the caller passed
            ' it, because the clearing below has not run yet.
            Exit Function
        End If
        '
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        '
        pnrReciboRetorno = ""
        ' From here on, every path that does not find a receipt returns False with an empty
        ' pnrReciboRetorno.
        VerifExistenciaRecAnterior = False
        '
        strSQL = "SELECT * FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        strSQL = strSQL & " AND Competencia = %" & mCompetencia
        strSQL = strSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' The environment comes from the global gTipoAmbAtualeSocial, so receipts saved under
        ' another tpAmb are not considered.
        strSQL = strSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        strSQL = strSQL & " AND nrReciboRetorno Is not Null"
        If mTipoBanco <> 1 Then
            ' When the database class is not 1, rows whose nrReciboRetorno equals the literal
            ' shown are also left out.
            strSQL = strSQL & " AND nrReciboRetorno <> $[@@]"
        End If
        ' Newest generation first: ordered by date, then time, then receipt number, so the first
        ' row read is the latest one.
        strSQL = strSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        'Ultimo recibo:
        '
        Dim rsTMP As ADODB.Recordset
        '
        With CR77Lib.oSQL
            If .CR_Traduz(strSQL, False) Then
                rsTMP = mCnx.Execute(.CR_SQLGerado, , 0)
                '
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo Fim
                '
            End If
        End With
        '
        If Not rsTMP.EOF Then
            ' Only the first row is examined. If the newest exported row has E, the result is
            ' False even when an older row has S. For example, rows S then E in time order give
            ' False.
            If rsTMP.Fields("Exportado").Value = "S" Then
                ' Concatenating with an empty string turns the field value into String before it
                ' reaches the ByRef parameter.
                pnrReciboRetorno = "" & rsTMP.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            End If
        End If
        '
Fim:
        ' Reached on success, after a rejected query and, through Resume Fim, after an error. The
        ' local recordset is closed only when it is open.
        If Not rsTMP Is Nothing Then
            If rsTMP.State <> ADODB.ObjectStateEnum.adStateClosed Then rsTMP.Close()
        End If
        rsTMP = Nothing
        '
        Exit Function
        '
TrataErro:
        '
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: VerifExistenciaRecAnteerior", 0)
        ' An error returns False. pnrReciboRetorno is not cleared here, so it stays empty only if
        ' the error happened after it was reset.
        VerifExistenciaRecAnterior = False
        '
        Resume Fim
        '
    End Function

    ''' <summary>
    ''' Sets the initial state: no key check done, no connection, database class -1 and empty text
    ''' fields. Numeric fields keep their default 0, and mDataGeracao and mdtEmissaoNF stay Nothing.
    ''' </summary>
    Public Sub New()
        '
        '   Definir os valores iniciais Propriedades
        '
        mChaveExiste = False
        ' Starting False makes Salva refuse to write until BuscaChave has run on this instance.
        mBuscaChave = False
        '
        mCnx = Nothing
        ' MontaSet creates the recordset; until then LeProximo and sMoveDados see Nothing and
        ' report 1.
        mDset = Nothing
        '
        mTipoBanco = -1
        '
        mCodEmpresa = ""
        ' Text fields start as empty strings so that statements built before any property is set
        ' concatenate empty values instead of Nothing.
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mInscricaoEmp = ""
        mnrInscricaoAdq = ""
        mInscricaoAdq = ""
        mnrInscProdutor = ""
        mInscricaoProdutor = ""
        mnomeProdutor = ""
        mserieNF = ""
        mnumDoctoNF = ""
        mnrProcJud = ""
        mcodSuspProcJud = ""
        mnrReciboRetorno = ""
        ' mHoraGeracao is part of every key, so leaving it empty makes every filter compare
        ' HoraGeracao with an empty text.
        mHoraGeracao = ""
        mJnrProcJud = ""
        mJcodSusp = ""
        '
        Call Class_Initialize_VB6()
        '
    End Sub

    '
    Public Sub Dispose() Implements IDisposable.Dispose
        '
        Dispose(False)
        ' Dispose(False) runs Class_Terminate_VB6, which drops the recordset and connection
        ' references. SuppressFinalize then tells the runtime not to schedule a finalizer call for
        ' this instance.
        GC.SuppressFinalize(Me)
        '
    End Sub
    '
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        '
        Call Class_Terminate_VB6()
        '
    End Sub
    '
End Class
