Option Strict Off
Option Explicit On

''' <summary>
''' Maps one row of table ESO_S1005_TAB_ESTABELECIMENTO onto private fields, exposes them as
''' properties, and moves the row to and from the database through an ADODB connection. Every
''' statement is built as marked-up text, passed through CR77Lib.oSQL.CR_Traduz and executed on
''' mCnx. MontaSet, MontaSetID and BuscaRegHistorico load the first matching row through sMoveDados,
''' and LeProximo walks the rest of mDset. Callers must set BDConexao and BDClasse first, and Salva
''' depends on the flags a preceding BuscaChave leaves. BuscaChaveHistorico fills the Hm fields that
''' BuscaRegHistorico then queries by, and outcomes reach callers through Retorno: 0 success, 1 no
''' row, 2 error.
''' </summary>
Friend Class o77ESOS1005Estabel
    Implements IDisposable
    '=========================================================
    'Tabela: ESO_S1005_TAB_ESTABELECIMENTO - Cadastro de estabelecimento
    '=========================================================

    Private Const ctObj As String = "o77ESOS1005Estabel"

    '//*** taVariaveis locais da classe, nao acessiveis externamente
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has completed its query, whatever it found, or after MontaSetID
    ''' found a row. Salva refuses to run while it is False, so a lookup must precede every save.
    ''' </summary>
    Private mBuscaChave As Boolean

    ''' <summary>
    ''' Connection every statement runs on; it stays Nothing until BDConexao is set. MontaSet,
    ''' MontaSetID, BuscaChave and both history lookups test it before building any SQL.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet, MontaSetID or BuscaRegHistorico. sMoveDados copies its current
    ''' row into the fields and LeProximo advances it, so its position is the cursor shared by those
    ''' methods.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome of the last operation, read through Retorno: 0 success, 1 no row or end of
    ''' recordset, 2 error. It is not reset at the start of a call, so a value survives until some
    ''' operation assigns a new one; BuscaChave and the history lookups never assign it.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters only by date, time, company and branch and returns all
    ''' establishments in order for LeProximo to walk. When False it adds the rest of the key.
    ''' Setting BDConexao switches it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 from New, and every guarded method rejects -1 with error 1020 until BDClasse
    ''' stores another value.
    ''' </summary>
    Private mTipoBanco As Short 'Define o banco de dados que sera gerado o RecordSet

    '//*** Inicializacao dos campos da tabela
    Private mDataGeracao As Object 'Obj p/atender as cond.do data(null)
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    ''' <summary>
    ''' Branch number, also part of the key. A value of 0 makes Exclui drop the branch,
    ''' establishment, key and operation filters and delete across all branches for the date, time
    ''' and company.
    ''' </summary>
    Private mNroFilial As Short
    Private mIdentEstabelecimento As String
    Private midChvEstabelecimento As String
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
    ''' <summary>
    ''' Dates are kept as text. Their setters, and sMoveDados for three of them, turn a lone dash
    ''' into an empty string.
    ''' </summary>
    Private mdtIniValidade As String
    Private mdtFimValidade As String
    Private mtpInscEstab As String
    Private mnrInscEstab As String
    Private mCodGPS As Short
    Private mDenominacaoGPS As String
    Private mcnaePreponderante As String
    Private maliqRat As Short
    ''' <summary>
    ''' fap and aliqRatAjustada are the only Double columns. They are written with the # marker,
    ''' while the Short columns use %, and on load they go through CR77Lib.oLib.CR_fFormataValor.
    ''' </summary>
    Private mfap As Double
    Private maliqRatAjustada As Double
    Private mtpProcAdmJudRat As Short
    Private mnrProcAdmJudRat As String
    Private mcodSuspAdmJudRat As String
    Private mtpProcAdmJudFap As Short
    Private mnrProcAdmJudFap As String
    Private mcodSuspAdmJudFap As String
    Private mtpCaepf As String
    Private mindSubstPatronalObra As String
    Private mregPt As Short
    Private mcontApr As Short
    Private mnrProcInfoApr As String
    Private mcontEntEd As String
    ''' <summary>
    ''' Ten parallel slots, 0 to 9, each saved and loaded as its own column of the same name. The
    ''' class does not relate them to contEntEd.
    ''' </summary>
    Private mnrInscEntEduc0 As String
    Private mnrInscEntEduc1 As String
    Private mnrInscEntEduc2 As String
    Private mnrInscEntEduc3 As String
    Private mnrInscEntEduc4 As String
    Private mnrInscEntEduc5 As String
    Private mnrInscEntEduc6 As String
    Private mnrInscEntEduc7 As String
    Private mnrInscEntEduc8 As String
    Private mnrInscEntEduc9 As String
    Private mcontPCD As Short
    Private mnrProcJudPCD As String
    Private mnroRecibo As String
    Private mdtIniNovaValidadeAlt As String
    Private mdtFimNovaValidadeAlt As String
    Private mChaveAlteracao As String 'CodEmpresa;NroFilial;IdentEstabelecimento;sysdate

    '-- Historico --
    Private HmDataGeracao As Object
    ''' <summary>
    ''' The Hm fields hold the key of the row found by BuscaChaveHistorico, and they are the only
    ''' filter BuscaRegHistorico uses. They are never written to the table and are not touched by
    ''' sMoveDados.
    ''' </summary>
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmIdentEstabelecimento As String
    Private HmidChvEstabelecimento As String
    Private HmOperacao As String
    '-- Historico --

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Reloads the row whose full key sits in the Hm fields, so it can only find something after
    ''' BuscaChaveHistorico has located one. It returns True when a row was copied into the current
    ''' fields through sMoveDados. It returns False on a miss, a missing connection, an invalid
    ''' database type or any error. mDset is released at the end, so a LeProximo call afterwards
    ''' reports 1 instead of moving to another row.
    ''' </summary>
    Public Function BuscaRegHistorico() As Boolean

        On Error GoTo Erro_Inicio

        Dim vSQL As String

        vSQL = ""
        ' The guard checks run before any SQL is built. They only show the error and return False;
        ' the current fields and Retorno are left untouched.
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros((1002), "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then 'CR_TIPO_INVALIDO
            Call CR77Lib.oErr.CR_ExibeErros((1020), "", 16, "Método: BuscaRegHistorico", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        vSQL = vSQL & " WHERE "
        ' The Hm values are spliced into the text inside the markers CR_Traduz expects: the date
        ' after @, text inside $[ ], and the branch number after %.
        vSQL = vSQL & " DataGeracao = @" & HmDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & HmHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & HmCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & CStr(HmNroFilial)
        vSQL = vSQL & " AND IdentEstabelecimento =$[" & HmIdentEstabelecimento & "]"
        vSQL = vSQL & " AND idChvEstabelecimento =$[" & HmidChvEstabelecimento & "]"
        vSQL = vSQL & " AND Operacao =$[" & HmOperacao & "]"

        With CR77Lib.oSQL
            ' CR_Traduz converts the marked text into SQL for the configured database and exposes
            ' it as CR_SQLGerado. On failure, its message and the generated text are shown
            ' together and nothing is executed.
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Registro Historico??
            Else
                Call CR77Lib.oErr.CR_ExibeErros((1019), (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: BuscaRegHistorico", 0)
                GoTo Erro_Fim
            End If
        End With

        ' Only the first row is used; a second match would be ignored, because mDset is dropped
        ' right after.
        If mDset.EOF = False Then
            Call sMoveDados()
            BuscaRegHistorico = True
        End If

Erro_Fim:
        mDset = Nothing
        Exit Function

' Any runtime error is shown and control resumes at Erro_Fim, so the function returns False unless
' the row had already been copied.
Erro_Inicio:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaRegHistorico", 0)
        Resume Erro_Fim

    End Function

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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property IdentEstabelecimento() As String
        Get
            IdentEstabelecimento = mIdentEstabelecimento
        End Get
        Set(ByVal Value As String)
            mIdentEstabelecimento = Value
        End Set
    End Property

    Public Property idChvEstabelecimento() As String
        Get
            idChvEstabelecimento = midChvEstabelecimento
        End Get
        Set(ByVal Value As String)
            midChvEstabelecimento = Value
        End Set
    End Property

    Public Property Operacao() As String
        Get
            Operacao = mOperacao
        End Get
        Set(ByVal Value As String)
            mOperacao = Value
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

    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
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

    Public Property dtIniValidade() As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(ByVal Value As String)
            mdtIniValidade = Value
            ' A lone dash, with or without surrounding spaces, is stored as empty; for example " -
            ' " becomes "". dtFimValidade and both alteration dates apply the same rule.
            If mdtIniValidade.Trim() = "-" Then
                mdtIniValidade = ""
            End If
        End Set
    End Property

    Public Property dtFimValidade() As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(ByVal Value As String)
            mdtFimValidade = Value
            If mdtFimValidade.Trim() = "-" Then
                mdtFimValidade = ""
            End If
        End Set
    End Property

    Public Property tpInscEstab() As String
        Get
            tpInscEstab = mtpInscEstab
        End Get
        Set(ByVal Value As String)
            mtpInscEstab = Value
        End Set
    End Property

    Public Property nrInscEstab() As String
        Get
            nrInscEstab = mnrInscEstab
        End Get
        Set(ByVal Value As String)
            mnrInscEstab = Value
        End Set
    End Property

    Public Property CodGPS() As Short
        Get
            CodGPS = mCodGPS
        End Get
        Set(ByVal Value As Short)
            mCodGPS = Value
        End Set
    End Property

    Public Property DenominacaoGPS() As String
        Get
            DenominacaoGPS = mDenominacaoGPS
        End Get
        Set(ByVal Value As String)
            mDenominacaoGPS = Value
        End Set
    End Property

    Public Property cnaePreponderante() As String
        Get
            cnaePreponderante = mcnaePreponderante
        End Get
        Set(ByVal Value As String)
            mcnaePreponderante = Value
        End Set
    End Property

    Public Property aliqRat() As Short
        Get
            aliqRat = maliqRat
        End Get
        Set(ByVal Value As Short)
            maliqRat = Value
        End Set
    End Property

    Public Property fap() As Double
        Get
            fap = mfap
        End Get
        Set(ByVal Value As Double)
            mfap = Value
        End Set
    End Property

    Public Property aliqRatAjustada() As Double
        Get
            aliqRatAjustada = maliqRatAjustada
        End Get
        Set(ByVal Value As Double)
            maliqRatAjustada = Value
        End Set
    End Property

    Public Property tpProcAdmJudRat() As Short
        Get
            tpProcAdmJudRat = mtpProcAdmJudRat
        End Get
        Set(ByVal Value As Short)
            mtpProcAdmJudRat = Value
        End Set
    End Property

    Public Property nrProcAdmJudRat() As String
        Get
            nrProcAdmJudRat = mnrProcAdmJudRat
        End Get
        Set(ByVal Value As String)
            mnrProcAdmJudRat = Value
        End Set
    End Property

    Public Property codSuspAdmJudRat() As String
        Get
            codSuspAdmJudRat = mcodSuspAdmJudRat
        End Get
        Set(ByVal Value As String)
            mcodSuspAdmJudRat = Value
        End Set
    End Property

    Public Property tpProcAdmJudFap() As Short
        Get
            tpProcAdmJudFap = mtpProcAdmJudFap
        End Get
        Set(ByVal Value As Short)
            mtpProcAdmJudFap = Value
        End Set
    End Property

    Public Property nrProcAdmJudFap() As String
        Get
            nrProcAdmJudFap = mnrProcAdmJudFap
        End Get
        Set(ByVal Value As String)
            mnrProcAdmJudFap = Value
        End Set
    End Property

    Public Property codSuspAdmJudFap() As String
        Get
            codSuspAdmJudFap = mcodSuspAdmJudFap
        End Get
        Set(ByVal Value As String)
            mcodSuspAdmJudFap = Value
        End Set
    End Property

    Public Property tpCaepf() As String
        Get
            tpCaepf = mtpCaepf
        End Get
        Set(ByVal Value As String)
            mtpCaepf = Value
        End Set
    End Property

    Public Property indSubstPatronalObra() As String
        Get
            indSubstPatronalObra = mindSubstPatronalObra
        End Get
        Set(ByVal Value As String)
            mindSubstPatronalObra = Value
        End Set
    End Property

    Public Property regPt() As Short
        Get
            regPt = mregPt
        End Get
        Set(ByVal Value As Short)
            mregPt = Value
        End Set
    End Property

    Public Property contApr() As Short
        Get
            contApr = mcontApr
        End Get
        Set(ByVal Value As Short)
            mcontApr = Value
        End Set
    End Property

    Public Property nrProcInfoApr() As String
        Get
            nrProcInfoApr = mnrProcInfoApr
        End Get
        Set(ByVal Value As String)
            mnrProcInfoApr = Value
        End Set
    End Property

    Public Property contEntEd() As String
        Get
            contEntEd = mcontEntEd
        End Get
        Set(ByVal Value As String)
            mcontEntEd = Value
        End Set
    End Property

    Public Property nrInscEntEduc0() As String
        Get
            nrInscEntEduc0 = mnrInscEntEduc0
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc0 = Value
        End Set
    End Property

    Public Property nrInscEntEduc1() As String
        Get
            nrInscEntEduc1 = mnrInscEntEduc1
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc1 = Value
        End Set
    End Property

    Public Property nrInscEntEduc2() As String
        Get
            nrInscEntEduc2 = mnrInscEntEduc2
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc2 = Value
        End Set
    End Property

    Public Property nrInscEntEduc3() As String
        Get
            nrInscEntEduc3 = mnrInscEntEduc3
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc3 = Value
        End Set
    End Property

    Public Property nrInscEntEduc4() As String
        Get
            nrInscEntEduc4 = mnrInscEntEduc4
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc4 = Value
        End Set
    End Property

    Public Property nrInscEntEduc5() As String
        Get
            nrInscEntEduc5 = mnrInscEntEduc5
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc5 = Value
        End Set
    End Property

    Public Property nrInscEntEduc6() As String
        Get
            nrInscEntEduc6 = mnrInscEntEduc6
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc6 = Value
        End Set
    End Property

    Public Property nrInscEntEduc7() As String
        Get
            nrInscEntEduc7 = mnrInscEntEduc7
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc7 = Value
        End Set
    End Property

    Public Property nrInscEntEduc8() As String
        Get
            nrInscEntEduc8 = mnrInscEntEduc8
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc8 = Value
        End Set
    End Property

    Public Property nrInscEntEduc9() As String
        Get
            nrInscEntEduc9 = mnrInscEntEduc9
        End Get
        Set(ByVal Value As String)
            mnrInscEntEduc9 = Value
        End Set
    End Property

    Public Property contPCD() As Short
        Get
            contPCD = mcontPCD
        End Get
        Set(ByVal Value As Short)
            mcontPCD = Value
        End Set
    End Property

    Public Property nrProcJudPCD() As String
        Get
            nrProcJudPCD = mnrProcJudPCD
        End Get
        Set(ByVal Value As String)
            mnrProcJudPCD = Value
        End Set
    End Property

    Public Property nroRecibo() As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(ByVal Value As String)
            mnroRecibo = Value
        End Set
    End Property

    Public Property dtIniNovaValidadeAlt() As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtIniNovaValidadeAlt = Value
            If mdtIniNovaValidadeAlt.Trim() = "-" Then
                mdtIniNovaValidadeAlt = ""
            End If
        End Set
    End Property

    Public Property dtFimNovaValidadeAlt() As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(ByVal Value As String)
            mdtFimNovaValidadeAlt = Value
            If mdtFimNovaValidadeAlt.Trim() = "-" Then
                mdtFimNovaValidadeAlt = ""
            End If
        End Set
    End Property

    Public Function BuscaChaveHistorico() As Boolean

        On Error GoTo Erro_Inicio

        Dim vSQL As String
        Dim vRS As ADODB.Recordset

        vSQL = ""
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros((1002), "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then 'CR_TIPO_INVALIDO
            Call CR77Lib.oErr.CR_ExibeErros((1020), "", 16, "Método: BuscaChaveHistorico", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
        vSQL = vSQL & " AND Operacao = $[I]"
        vSQL = vSQL & " AND Exportado = $[S]"
        ' Descending date then time puts the latest generation first. For example, rows dated D1
        ' at 10:00 and D2 at 08:00, with D2 later, yield the D2 row, and only that first row is
        ' read below.
        vSQL = vSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"


        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                ' The result stays in the local vRS, so mDset and any position LeProximo had
                ' reached are left untouched by this search.
                vRS = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Registro Historico??
            Else
                Call CR77Lib.oErr.CR_ExibeErros((1019), (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: BuscaChaveHistorico", 0)
                GoTo Erro_Fim
            End If
        End With

        ' The Hm fields are cleared before reading, so that when no row matches, BuscaRegHistorico
        ' searches with empty values instead of a key left over from an earlier search.
        HmDataGeracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmNroFilial = 0
        HmIdentEstabelecimento = ""
        HmidChvEstabelecimento = ""
        HmOperacao = ""

        If vRS.EOF = False Then

            ' Null columns become "" or 0, the same defaults sMoveDados uses for the current
            ' fields.
            If IsDBNull(vRS.Fields("DataGeracao").Value) = True Then
                HmDataGeracao = ""
            Else
                HmDataGeracao = vRS.Fields("DataGeracao").Value
            End If
            If IsDBNull(vRS.Fields("HoraGeracao").Value) = True Then
                HmHoraGeracao = ""
            Else
                HmHoraGeracao = vRS.Fields("HoraGeracao").Value
            End If
            If IsDBNull(vRS.Fields("CodEmpresa").Value) = True Then
                HmCodEmpresa = ""
            Else
                HmCodEmpresa = vRS.Fields("CodEmpresa").Value
            End If
            If IsDBNull(vRS.Fields("NroFilial").Value) = True Then
                HmNroFilial = 0
            Else
                ' The value is converted to Short; a value outside that range raises an error,
                ' which is shown through Erro_Inicio.
                HmNroFilial = vRS.Fields("NroFilial").Value
            End If
            If IsDBNull(vRS.Fields("IdentEstabelecimento").Value) = True Then
                HmIdentEstabelecimento = ""
            Else
                HmIdentEstabelecimento = vRS.Fields("IdentEstabelecimento").Value
            End If
            If IsDBNull(vRS.Fields("idChvEstabelecimento").Value) = True Then
                HmidChvEstabelecimento = ""
            Else
                HmidChvEstabelecimento = vRS.Fields("idChvEstabelecimento").Value
            End If
            If IsDBNull(vRS.Fields("Operacao").Value) = True Then
                HmOperacao = ""
            Else
                HmOperacao = vRS.Fields("Operacao").Value
            End If

        End If

Erro_Fim:
        vRS = Nothing
        Exit Function

Erro_Inicio:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChaveHistorico", 0)
        Resume Erro_Fim

    End Function

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also sets mTotalSet to True. A caller who wants MontaSet to match a
    ''' single key must set TotalSet to False after assigning BDConexao, not before.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Overrides the value BDConexao sets. False makes MontaSet use the full seven-part key of the
    ''' current fields.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 lets the guarded methods proceed. -1 is the value New starts with.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal vTipoBanco As Short)
            mTipoBanco = vTipoBanco
        End Set
    End Property

    'Ordde de preferencia para acesso ao banco de dados - Caso o banco setado seja Oracle
    'este valor sera desconsiderado
    '0.Access / Sql Server
    '1.Access / Oracle / Sql Server
    '2.Sql Server / Oracle / Access
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vOrdemSet As Short)
            mOrdemSet = vOrdemSet
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on the rows for the current DataGeracao, HoraGeracao, CodEmpresa and NroFilial,
    ''' and loads the first row into the fields. When mTotalSet is False it adds
    ''' IdentEstabelecimento, idChvEstabelecimento and Operacao to the filter. Otherwise it sorts by
    ''' those three so LeProximo can walk every establishment in order. Retorno ends as 1 when
    ''' nothing matches, 0 when sMoveDados copied a row, and 2 on error.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Erro_Inicio

        Dim vSQL As String

        vSQL = ""
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros((1002), "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then 'CR_TIPO_INVALIDO
            Call CR77Lib.oErr.CR_ExibeErros((1020), "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '//***
        mDset = Nothing
        ' The previous recordset is dropped before the new one opens, so any position a LeProximo
        ' loop had reached is lost.
        mDset = New ADODB.Recordset
        '//***

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
        ' gAbrirSomenteEvento narrows this one call to the current idEvento and is then cleared,
        ' so the next MontaSet uses the normal filter again. With an empty idEvento the condition
        ' fails and the flag is left set for a later call.
        If gAbrirSomenteEvento And midEvento <> "" Then
            vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' Example: with key date D, time T, company 001, branch 1, establishment E1, key K and
        ' operation I, TotalSet False returns only rows matching all seven. TotalSet True returns
        ' every establishment of branch 1 for D, T and 001, ordered by IdentEstabelecimento,
        ' idChvEstabelecimento and Operacao.
        If mTotalSet = False Then
            vSQL = vSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
            vSQL = vSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
            vSQL = vSQL & " AND Operacao =$[" & mOperacao & "]"
        Else
            vSQL = vSQL & " Order By IdentEstabelecimento, idChvEstabelecimento, Operacao ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                ' The recordset is opened as returned by Execute; LeProximo later moves forward
                ' through it one row at a time.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Registro??
            Else
                Call CR77Lib.oErr.CR_ExibeErros((1019), (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result sets Retorno to 1 and leaves the fields holding whatever they had.
        ' Otherwise sMoveDados copies the first row and sets Retorno to 0.
        If mDset.EOF = True Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

Erro_Fim:
        Exit Sub

Erro_Inicio:
        ' A runtime error is shown and reported as 2; the fields may be partly loaded if the error
        ' came from sMoveDados.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row exists with the full seven-part key of the current fields, and records
    ''' the answer in mChaveExiste for Salva. mBuscaChave is cleared first and set to True only
    ''' after the query completes. A missing connection, an invalid database type, a translation
    ''' failure or a runtime error therefore leaves Salva refusing to save. It returns the same
    ''' existence answer it stores.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Erro_Inicio

        Dim vSQL As String
        Dim vRS As ADODB.Recordset

        vSQL = ""
        mBuscaChave = False
        BuscaChave = False
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros((1002), "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then 'CR_TIPO_INVALIDO
            Call CR77Lib.oErr.CR_ExibeErros((1020), "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
        vSQL = vSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
        vSQL = vSQL & " AND Operacao =$[" & mOperacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                ' vRS is local, so the check leaves mDset and the loaded fields untouched.
                vRS = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Registro Chave??
            Else
                Call CR77Lib.oErr.CR_ExibeErros((1019), (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: BuscaChave", 0)
                GoTo Erro_Fim
            End If
        End With

        ' Only EOF is tested, so one or several matching rows both count as existing.
        If vRS.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set to True even when the key was not found, because it records that the lookup ran, not
        ' what it found.
        mBuscaChave = True
Erro_Fim:
        vRS = Nothing
        Exit Function

Erro_Inicio:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Erro_Fim

    End Function

    ''' <summary>
    ''' pModo 1 means insert; any other value means update. If the key is absent and pModo is 1, it
    ''' inserts. If the key is absent and pModo is anything else, it fails with error 45. If the key
    ''' exists and pModo is 1, it fails with error 15. If the key exists and pModo is anything else,
    ''' it updates. Each failure sets Retorno to 2 and success sets 0. mChaveExiste is not refreshed
    ''' after a save, so run BuscaChave again before saving the same object a second time.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Erro_Inicio

        Dim vModo As Short
        Dim vSQL As String
        Dim vErro As Short

        vSQL = ""
        ' Without a completed BuscaChave the existence flag has no meaning, so the save is refused
        ' with Retorno 2 and nothing is executed.
        If mBuscaChave = False Then
            vErro = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then 'CR_INCLUSAO = 1
                vModo = 1 'CR_INCLUSAO_REGISTRO
            Else
                '//*** Nao eh possivel efetuar alteracao, atualizacao de um registro inexistente
                vErro = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then 'CR_INCLUSAO = 1
                '//*** Nao eh possivel efetuar inclusao de um registro **existente
                vErro = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 0 'CR_ALTERACAO_REGISTRO E CR_SET
            End If
        End If

' Retry point: the error handler jumps back here to rebuild the statement from the current fields
' and execute it again.
Monta_SQL:
        If vModo = 1 Then 'CR_INCLUSAO_REGISTRO
            ' The column list and the VALUES list below must stay in the same order, one value per
            ' column. Adding a column means adding it in both places, in the UPDATE, in sMoveDados
            ' and in New.
            vSQL = "INSERT INTO ESO_S1005_TAB_ESTABELECIMENTO("
             vSQL = vSQL & "DataGeracao,"
             vSQL = vSQL & "HoraGeracao,"
             vSQL = vSQL & "CodEmpresa,"
             vSQL = vSQL & "NroFilial,"
             vSQL = vSQL & "IdentEstabelecimento,"
             vSQL = vSQL & "idChvEstabelecimento,"
             vSQL = vSQL & "Operacao,"
             vSQL = vSQL & "IndExportacao,"
             vSQL = vSQL & "Exportado,"
             vSQL = vSQL & "Evento,"
             vSQL = vSQL & "versao,"
             vSQL = vSQL & "idEvento,"
             vSQL = vSQL & "tpAmb,"
             vSQL = vSQL & "procEmi,"
             vSQL = vSQL & "verProc,"
             vSQL = vSQL & "tpInscricao,"
             vSQL = vSQL & "nrInscricao,"
             vSQL = vSQL & "dtIniValidade,"
             vSQL = vSQL & "dtFimValidade,"
             vSQL = vSQL & "tpInscEstab,"
             vSQL = vSQL & "nrInscEstab,"
             vSQL = vSQL & "CodGPS,"
             vSQL = vSQL & "DenominacaoGPS,"
             vSQL = vSQL & "cnaePreponderante,"
             vSQL = vSQL & "aliqRat,"
             vSQL = vSQL & "fap,"
             vSQL = vSQL & "aliqRatAjustada,"
             vSQL = vSQL & "tpProcAdmJudRat,"
             vSQL = vSQL & "nrProcAdmJudRat,"
             vSQL = vSQL & "codSuspAdmJudRat,"
             vSQL = vSQL & "tpProcAdmJudFap,"
             vSQL = vSQL & "nrProcAdmJudFap,"
             vSQL = vSQL & "codSuspAdmJudFap,"
             vSQL = vSQL & "tpCaepf,"
             vSQL = vSQL & "indSubstPatronalObra,"
             vSQL = vSQL & "regPt,"
             vSQL = vSQL & "contApr,"
             vSQL = vSQL & "nrProcInfoApr,"
             vSQL = vSQL & "contEntEd,"
             vSQL = vSQL & "nrInscEntEduc0,"
             vSQL = vSQL & "nrInscEntEduc1,"
             vSQL = vSQL & "nrInscEntEduc2,"
             vSQL = vSQL & "nrInscEntEduc3,"
             vSQL = vSQL & "nrInscEntEduc4,"
             vSQL = vSQL & "nrInscEntEduc5,"
             vSQL = vSQL & "nrInscEntEduc6,"
             vSQL = vSQL & "nrInscEntEduc7,"
             vSQL = vSQL & "nrInscEntEduc8,"
             vSQL = vSQL & "nrInscEntEduc9,"
             vSQL = vSQL & "contPCD,"
             vSQL = vSQL & "nrProcJudPCD,"
             vSQL = vSQL & "nroRecibo,"
             vSQL = vSQL & "dtIniNovaValidadeAlt,"
             vSQL = vSQL & "dtFimNovaValidadeAlt,"
             vSQL = vSQL & "ChaveAlteracao)"
            vSQL = vSQL & " VALUES ("
            ' A blank DataGeracao, such as the "" that sMoveDados stores for a null date, is
            ' written as NULL. Any other value goes in after the @ date marker.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                '<----Verifica se data eh nula
                vSQL = vSQL & ("@" & mDataGeracao) & ","
            End If '<----Verifica se data eh nula
            ' Text values are wrapped in $[ ] for CR_Traduz, Short values are converted with CStr
            ' after %, and the two Double values follow #.
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & CStr(mNroFilial) & ","
            vSQL = vSQL & "$[" & mIdentEstabelecimento & "],"
            vSQL = vSQL & "$[" & midChvEstabelecimento & "],"
            vSQL = vSQL & "$[" & mOperacao & "],"
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & mversao & "],"
            vSQL = vSQL & "$[" & midEvento & "],"
            vSQL = vSQL & "%" & CStr(mtpAmb) & ","
            vSQL = vSQL & "%" & CStr(mprocEmi) & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & CStr(mtpInscricao) & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            vSQL = vSQL & "$[" & mdtIniValidade & "],"
            vSQL = vSQL & "$[" & mdtFimValidade & "],"
            vSQL = vSQL & "$[" & mtpInscEstab & "],"
            vSQL = vSQL & "$[" & mnrInscEstab & "],"
            vSQL = vSQL & "%" & CStr(mCodGPS) & ","
            vSQL = vSQL & "$[" & mDenominacaoGPS & "],"
            vSQL = vSQL & "$[" & mcnaePreponderante & "],"
            vSQL = vSQL & "%" & CStr(maliqRat) & ","
            vSQL = vSQL & "#" & mfap & ","
            vSQL = vSQL & "#" & maliqRatAjustada & ","
            vSQL = vSQL & "%" & CStr(mtpProcAdmJudRat) & ","
            vSQL = vSQL & "$[" & mnrProcAdmJudRat & "],"
            vSQL = vSQL & "$[" & mcodSuspAdmJudRat & "],"
            vSQL = vSQL & "%" & CStr(mtpProcAdmJudFap) & ","
            vSQL = vSQL & "$[" & mnrProcAdmJudFap & "],"
            vSQL = vSQL & "$[" & mcodSuspAdmJudFap & "],"
            vSQL = vSQL & "$[" & mtpCaepf & "],"
            vSQL = vSQL & "$[" & mindSubstPatronalObra & "],"
            vSQL = vSQL & "%" & CStr(mregPt) & ","
            vSQL = vSQL & "%" & CStr(mcontApr) & ","
            vSQL = vSQL & "$[" & mnrProcInfoApr & "],"
            vSQL = vSQL & "$[" & mcontEntEd & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc0 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc1 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc2 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc3 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc4 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc5 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc6 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc7 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc8 & "],"
            vSQL = vSQL & "$[" & mnrInscEntEduc9 & "],"
            vSQL = vSQL & "%" & CStr(mcontPCD) & ","
            vSQL = vSQL & "$[" & mnrProcJudPCD & "],"
            vSQL = vSQL & "$[" & mnroRecibo & "],"
            vSQL = vSQL & "$[" & mdtIniNovaValidadeAlt & "],"
            vSQL = vSQL & "$[" & mdtFimNovaValidadeAlt & "],"
            vSQL = vSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The update rewrites every non-key column from the current fields. The seven key
            ' columns appear only in the WHERE clause, so they cannot be changed by Salva.
            vSQL = "UPDATE ESO_S1005_TAB_ESTABELECIMENTO SET "
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "versao =$[" & mversao & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"
            vSQL = vSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            vSQL = vSQL & "procEmi = %" & CStr(mprocEmi) & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "dtIniValidade =$[" & mdtIniValidade & "],"
            vSQL = vSQL & "dtFimValidade =$[" & mdtFimValidade & "],"
            vSQL = vSQL & "tpInscEstab =$[" & mtpInscEstab & "],"
            vSQL = vSQL & "nrInscEstab =$[" & mnrInscEstab & "],"
            vSQL = vSQL & "CodGPS = %" & CStr(mCodGPS) & ","
            vSQL = vSQL & "DenominacaoGPS =$[" & mDenominacaoGPS & "],"
            vSQL = vSQL & "cnaePreponderante =$[" & mcnaePreponderante & "],"
            vSQL = vSQL & "aliqRat = %" & CStr(maliqRat) & ","
            vSQL = vSQL & "fap = #" & mfap & ","
            vSQL = vSQL & "aliqRatAjustada = #" & maliqRatAjustada & ","
            vSQL = vSQL & "tpProcAdmJudRat = %" & CStr(mtpProcAdmJudRat) & ","
            vSQL = vSQL & "nrProcAdmJudRat =$[" & mnrProcAdmJudRat & "],"
            vSQL = vSQL & "codSuspAdmJudRat =$[" & mcodSuspAdmJudRat & "],"
            vSQL = vSQL & "tpProcAdmJudFap = %" & CStr(mtpProcAdmJudFap) & ","
            vSQL = vSQL & "nrProcAdmJudFap =$[" & mnrProcAdmJudFap & "],"
            vSQL = vSQL & "codSuspAdmJudFap =$[" & mcodSuspAdmJudFap & "],"
            vSQL = vSQL & "tpCaepf =$[" & mtpCaepf & "],"
            vSQL = vSQL & "indSubstPatronalObra =$[" & mindSubstPatronalObra & "],"
            vSQL = vSQL & "regPt = %" & CStr(mregPt) & ","
            vSQL = vSQL & "contApr = %" & CStr(mcontApr) & ","
            vSQL = vSQL & "nrProcInfoApr =$[" & mnrProcInfoApr & "],"
            vSQL = vSQL & "contEntEd =$[" & mcontEntEd & "],"
            vSQL = vSQL & "nrInscEntEduc0 =$[" & mnrInscEntEduc0 & "],"
            vSQL = vSQL & "nrInscEntEduc1 =$[" & mnrInscEntEduc1 & "],"
            vSQL = vSQL & "nrInscEntEduc2 =$[" & mnrInscEntEduc2 & "],"
            vSQL = vSQL & "nrInscEntEduc3 =$[" & mnrInscEntEduc3 & "],"
            vSQL = vSQL & "nrInscEntEduc4 =$[" & mnrInscEntEduc4 & "],"
            vSQL = vSQL & "nrInscEntEduc5 =$[" & mnrInscEntEduc5 & "],"
            vSQL = vSQL & "nrInscEntEduc6 =$[" & mnrInscEntEduc6 & "],"
            vSQL = vSQL & "nrInscEntEduc7 =$[" & mnrInscEntEduc7 & "],"
            vSQL = vSQL & "nrInscEntEduc8 =$[" & mnrInscEntEduc8 & "],"
            vSQL = vSQL & "nrInscEntEduc9 =$[" & mnrInscEntEduc9 & "],"
            vSQL = vSQL & "contPCD = %" & CStr(mcontPCD) & ","
            vSQL = vSQL & "nrProcJudPCD =$[" & mnrProcJudPCD & "],"
            vSQL = vSQL & "nroRecibo =$[" & mnroRecibo & "],"
            vSQL = vSQL & "dtIniNovaValidadeAlt =$[" & mdtIniNovaValidadeAlt & "],"
            vSQL = vSQL & "dtFimNovaValidadeAlt =$[" & mdtFimNovaValidadeAlt & "],"
            vSQL = vSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            vSQL = vSQL & " WHERE "
            ' The WHERE clause uses the same seven-part key BuscaChave checked, so the update
            ' targets the row whose existence was just confirmed, provided the key fields were not
            ' changed in between.
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
            vSQL = vSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
            vSQL = vSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
            vSQL = vSQL & " AND Operacao =$[" & mOperacao & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                ' The number of affected rows is not examined, so a successful Execute is reported
                ' as Retorno 0.
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                vErro = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
Erro_Fim:
        Exit Sub

Erro_Inicio:
        vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' When the error display returns 4, the whole statement is rebuilt from Monta_SQL and run
        ' again. Any other answer ends the save with Retorno 2.
        If vErro = 4 Then
            Resume Monta_SQL
        End If
        mRetorno = 2
        Resume Erro_Fim
        Resume
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every field, column by column, and sets Retorno to 0.
    ''' With no recordset, or at EOF, it sets 1 and leaves the fields unchanged. Each null column
    ''' becomes "" for text and 0 for numbers, so later Salva calls write empty strings or zeros
    ''' rather than nulls, except for a blank DataGeracao. An error partway through leaves earlier
    ''' fields from the new row and later ones from the previous row, with Retorno 2.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Erro_Inicio

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            If mDset.EOF = True Then
                mRetorno = 1
                Exit Sub
            End If
        End If

        If IsDBNull(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = "" 'Isso retorna uma string vazia
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsDBNull(mDset.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsDBNull(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsDBNull(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            ' Numeric columns are converted to Short on assignment; a stored value outside that
            ' range raises an error that ends the copy with Retorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsDBNull(mDset.Fields("IdentEstabelecimento").Value) = True Then
            mIdentEstabelecimento = ""
        Else
            mIdentEstabelecimento = mDset.Fields("IdentEstabelecimento").Value
        End If
        If IsDBNull(mDset.Fields("idChvEstabelecimento").Value) = True Then
            midChvEstabelecimento = ""
        Else
            midChvEstabelecimento = mDset.Fields("idChvEstabelecimento").Value
        End If
        If IsDBNull(mDset.Fields("Operacao").Value) = True Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
        End If
        If IsDBNull(mDset.Fields("IndExportacao").Value) = True Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsDBNull(mDset.Fields("Exportado").Value) = True Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsDBNull(mDset.Fields("Evento").Value) = True Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsDBNull(mDset.Fields("versao").Value) = True Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If IsDBNull(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsDBNull(mDset.Fields("tpAmb").Value) = True Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsDBNull(mDset.Fields("procEmi").Value) = True Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsDBNull(mDset.Fields("verProc").Value) = True Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsDBNull(mDset.Fields("tpInscricao").Value) = True Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsDBNull(mDset.Fields("nrInscricao").Value) = True Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsDBNull(mDset.Fields("dtIniValidade").Value) = True Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If
        ' For dtFimValidade and the two alteration dates, a stored lone dash is also read as
        ' empty, matching their property setters. OrElse keeps Trim from being applied to a null
        ' value.
        If IsDBNull(mDset.Fields("dtFimValidade").Value) = True OrElse Trim(mDset.Fields("dtFimValidade").Value) = "-" Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If
        If IsDBNull(mDset.Fields("tpInscEstab").Value) = True Then
            mtpInscEstab = ""
        Else
            mtpInscEstab = mDset.Fields("tpInscEstab").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEstab").Value) = True Then
            mnrInscEstab = ""
        Else
            mnrInscEstab = mDset.Fields("nrInscEstab").Value
        End If
        If IsDBNull(mDset.Fields("CodGPS").Value) = True Then
            mCodGPS = 0
        Else
            mCodGPS = mDset.Fields("CodGPS").Value
        End If
        If IsDBNull(mDset.Fields("DenominacaoGPS").Value) = True Then
            mDenominacaoGPS = ""
        Else
            mDenominacaoGPS = mDset.Fields("DenominacaoGPS").Value
        End If
        If IsDBNull(mDset.Fields("cnaePreponderante").Value) = True Then
            mcnaePreponderante = ""
        Else
            mcnaePreponderante = mDset.Fields("cnaePreponderante").Value
        End If
        If IsDBNull(mDset.Fields("aliqRat").Value) = True Then
            maliqRat = 0
        Else
            maliqRat = mDset.Fields("aliqRat").Value
        End If
        If IsDBNull(mDset.Fields("fap").Value) = True Then
            mfap = 0
        Else
            ' fap and aliqRatAjustada pass through CR_fFormataValor before landing in the Double
            ' fields; the other numeric columns are assigned directly.
            mfap = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fap").Value)
        End If
        If IsDBNull(mDset.Fields("aliqRatAjustada").Value) = True Then
            maliqRatAjustada = 0
        Else
            maliqRatAjustada = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("aliqRatAjustada").Value)
        End If
        If IsDBNull(mDset.Fields("tpProcAdmJudRat").Value) = True Then
            mtpProcAdmJudRat = 0
        Else
            mtpProcAdmJudRat = mDset.Fields("tpProcAdmJudRat").Value
        End If
        If IsDBNull(mDset.Fields("nrProcAdmJudRat").Value) = True Then
            mnrProcAdmJudRat = ""
        Else
            mnrProcAdmJudRat = mDset.Fields("nrProcAdmJudRat").Value
        End If
        If IsDBNull(mDset.Fields("codSuspAdmJudRat").Value) = True Then
            mcodSuspAdmJudRat = ""
        Else
            mcodSuspAdmJudRat = mDset.Fields("codSuspAdmJudRat").Value
        End If
        If IsDBNull(mDset.Fields("tpProcAdmJudFap").Value) = True Then
            mtpProcAdmJudFap = 0
        Else
            mtpProcAdmJudFap = mDset.Fields("tpProcAdmJudFap").Value
        End If
        If IsDBNull(mDset.Fields("nrProcAdmJudFap").Value) = True Then
            mnrProcAdmJudFap = ""
        Else
            mnrProcAdmJudFap = mDset.Fields("nrProcAdmJudFap").Value
        End If
        If IsDBNull(mDset.Fields("codSuspAdmJudFap").Value) = True Then
            mcodSuspAdmJudFap = ""
        Else
            mcodSuspAdmJudFap = mDset.Fields("codSuspAdmJudFap").Value
        End If
        If IsDBNull(mDset.Fields("tpCaepf").Value) = True Then
            mtpCaepf = ""
        Else
            mtpCaepf = mDset.Fields("tpCaepf").Value
        End If
        If IsDBNull(mDset.Fields("indSubstPatronalObra").Value) = True Then
            mindSubstPatronalObra = ""
        Else
            mindSubstPatronalObra = mDset.Fields("indSubstPatronalObra").Value
        End If
        If IsDBNull(mDset.Fields("regPt").Value) = True Then
            mregPt = 0
        Else
            mregPt = mDset.Fields("regPt").Value
        End If
        If IsDBNull(mDset.Fields("contApr").Value) = True Then
            mcontApr = 0
        Else
            mcontApr = mDset.Fields("contApr").Value
        End If
        If IsDBNull(mDset.Fields("nrProcInfoApr").Value) = True Then
            mnrProcInfoApr = ""
        Else
            mnrProcInfoApr = mDset.Fields("nrProcInfoApr").Value
        End If
        If IsDBNull(mDset.Fields("contEntEd").Value) = True Then
            mcontEntEd = ""
        Else
            mcontEntEd = mDset.Fields("contEntEd").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc0").Value) = True Then
            mnrInscEntEduc0 = ""
        Else
            mnrInscEntEduc0 = mDset.Fields("nrInscEntEduc0").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc1").Value) = True Then
            mnrInscEntEduc1 = ""
        Else
            mnrInscEntEduc1 = mDset.Fields("nrInscEntEduc1").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc2").Value) = True Then
            mnrInscEntEduc2 = ""
        Else
            mnrInscEntEduc2 = mDset.Fields("nrInscEntEduc2").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc3").Value) = True Then
            mnrInscEntEduc3 = ""
        Else
            mnrInscEntEduc3 = mDset.Fields("nrInscEntEduc3").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc4").Value) = True Then
            mnrInscEntEduc4 = ""
        Else
            mnrInscEntEduc4 = mDset.Fields("nrInscEntEduc4").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc5").Value) = True Then
            mnrInscEntEduc5 = ""
        Else
            mnrInscEntEduc5 = mDset.Fields("nrInscEntEduc5").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc6").Value) = True Then
            mnrInscEntEduc6 = ""
        Else
            mnrInscEntEduc6 = mDset.Fields("nrInscEntEduc6").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc7").Value) = True Then
            mnrInscEntEduc7 = ""
        Else
            mnrInscEntEduc7 = mDset.Fields("nrInscEntEduc7").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc8").Value) = True Then
            mnrInscEntEduc8 = ""
        Else
            mnrInscEntEduc8 = mDset.Fields("nrInscEntEduc8").Value
        End If
        If IsDBNull(mDset.Fields("nrInscEntEduc9").Value) = True Then
            mnrInscEntEduc9 = ""
        Else
            mnrInscEntEduc9 = mDset.Fields("nrInscEntEduc9").Value
        End If
        If IsDBNull(mDset.Fields("contPCD").Value) = True Then
            mcontPCD = 0
        Else
            mcontPCD = mDset.Fields("contPCD").Value
        End If
        If IsDBNull(mDset.Fields("nrProcJudPCD").Value) = True Then
            mnrProcJudPCD = ""
        Else
            mnrProcJudPCD = mDset.Fields("nrProcJudPCD").Value
        End If
        If IsDBNull(mDset.Fields("nroRecibo").Value) = True Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If
        If IsDBNull(mDset.Fields("dtIniNovaValidadeAlt").Value) = True OrElse Trim(mDset.Fields("dtIniNovaValidadeAlt").Value) = "-" Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If
        If IsDBNull(mDset.Fields("dtFimNovaValidadeAlt").Value) = True OrElse Trim(mDset.Fields("dtFimNovaValidadeAlt").Value) = "-" Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If
        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) = True Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every column was copied, so 0 means the whole row is loaded.
        mRetorno = 0
Erro_Fim:
        Exit Sub

Erro_Inicio:
        ' On error the copy stops where it failed and reports 2; nothing is resumed.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub


    ''' <summary>
    ''' Deletes the rows of the current DataGeracao, HoraGeracao and CodEmpresa that are not yet
    ''' exported, meaning Exportado is null or is neither S nor E. With NroFilial other than 0, the
    ''' rest of the key narrows this to the current row. With NroFilial 0, every such row of that
    ''' date, time and company is removed. Matching rows are selected first, and each one is then
    ''' deleted by its own key values, one statement per row.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Erro_Inicio

        Dim vSQL As String
        Dim vRS As ADODB.Recordset

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Rows marked S or E are never deleted here, even when every other filter matches.
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Example: NroFilial 0 with date D, time T and company 001 deletes every unexported row
        ' for D, T and 001 in any branch. NroFilial 3 deletes only the row matching the full
        ' current key, if it is unexported.
        If mNroFilial <> 0 Then
            vSQL = vSQL & " AND NroFilial = %" & CStr(mNroFilial)
            vSQL = vSQL & " AND IdentEstabelecimento =$[" & mIdentEstabelecimento & "]"
            vSQL = vSQL & " AND idChvEstabelecimento =$[" & midChvEstabelecimento & "]"
            vSQL = vSQL & " AND Operacao =$[" & mOperacao & "]"
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                vRS = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Filhos??
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Each DELETE takes its key from the selected row rather than from the fields, which is
        ' what lets the NroFilial 0 case reach rows of every branch and establishment.
        Do While Not vRS.EOF
            vSQL = "DELETE FROM ESO_S1005_TAB_ESTABELECIMENTO"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & vRS.Fields("DataGeracao").Value
            vSQL = vSQL & " AND HoraGeracao =$[" & vRS.Fields("HoraGeracao").Value & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & vRS.Fields("CodEmpresa").Value & "]"
            vSQL = vSQL & " AND NroFilial = %" & vRS.Fields("NroFilial").Value
            vSQL = vSQL & " AND IdentEstabelecimento =$[" & vRS.Fields("IdentEstabelecimento").Value & "]"
            vSQL = vSQL & " AND idChvEstabelecimento =$[" & vRS.Fields("idChvEstabelecimento").Value & "]"
            vSQL = vSQL & " AND Operacao =$[" & vRS.Fields("Operacao").Value & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(vSQL, False) = True Then
                    Call mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: Exclui", 0)
                    mRetorno = 2
                    ' A translation failure stops the loop with Retorno 2. Rows deleted before it
                    ' stay deleted, since no transaction is opened here.
                    GoTo Erro_Fim
                End If
            End With
            vRS.MoveNext()
        Loop
        ' Also reached when the selection was empty, so deleting nothing still reports success.
        mRetorno = 0

Erro_Fim:
        ' Cleanup ignores errors, so closing a recordset that was never opened cannot raise a
        ' second error.
        On Error Resume Next
        If Not vRS Is Nothing Then vRS.Close()
        vRS = Nothing
        Exit Sub

Erro_Inicio:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Resume Erro_Fim
    End Sub

    ''' <summary>
    ''' Advances mDset by one row and loads it through sMoveDados, which sets Retorno to 0. At the
    ''' end of the recordset, or with no recordset, it sets 1. A typical loop calls MontaSet, then
    ''' reads the fields and calls LeProximo while Retorno stays 0.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors are suppressed here, so a failure in MoveNext leaves Retorno as it was; loops
        ' should stop on any value other than 0.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF = True Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Drops the references to the recordset and the connection; Dispose calls it. Errors are
    ''' ignored so cleanup cannot raise.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Opens mDset on every row with the current idEvento, regardless of date, company or
    ''' establishment, and loads the first row through sMoveDados. When a row is found it sets
    ''' mBuscaChave to True and mChaveExiste to False. When none is found it sets mChaveExiste to
    ''' True and Retorno to 1. Salva reads both flags afterwards.
    ''' </summary>
    Public Sub MontaSetID()

        On Error GoTo Erro_Inicio

        Dim vSQL As String

        vSQL = ""
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros((1002), "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then 'CR_TIPO_INVALIDO
            Call CR77Lib.oErr.CR_ExibeErros((1020), "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '//***
        mDset = Nothing
        mDset = New ADODB.Recordset
        '//***

        vSQL = "SELECT * FROM ESO_S1005_TAB_ESTABELECIMENTO"
        ' idEvento is the only filter, so every row carrying that event identifier is returned.
        ' Ordering by the same column leaves ties in whatever order the database returns them.
        vSQL = vSQL & " WHERE Idevento =$[" & midEvento & "]"
        vSQL = vSQL & " Order By Idevento ASC"

        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0) '//*** Consulta Registro??
            Else
                Call CR77Lib.oErr.CR_ExibeErros((1019), (.CR_MsgErro) & vbNewLine & (.CR_SQLGerado), 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        If mDset.EOF = True Then
            mChaveExiste = True
            mRetorno = 1
        Else
            mChaveExiste = False
            mBuscaChave = True
            ' Retorno comes from sMoveDados here: 0 when the row was copied, 2 if copying failed.
            Call sMoveDados()
        End If

Erro_Fim:
        Exit Sub

Erro_Inicio:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Starts with no connection, no recordset and database type -1, so BDConexao and BDClasse must
    ''' be set before any lookup. All text fields start empty and numeric ones at zero. mDataGeracao
    ''' and HmDataGeracao are left as Nothing, which Salva treats as a blank date.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False 'Tornando iniciar de Boolean
        mBuscaChave = False  'Tornando iniciar de Boolean

        mCnx = Nothing 'Tornando iniciar de Conexao
        mDset = Nothing
        ' -1 is the value every guarded method checks for, so forgetting BDClasse shows error 1020
        ' instead of running a query.
        mTipoBanco = -1 'CR_TIPO_INVALIDO

        '//*** Inicializacao dos campos da tabela ESO_S1005_TAB_ESTABELECIMENTO
        mHoraGeracao = ""
        mCodEmpresa = ""
        mIdentEstabelecimento = ""
        midChvEstabelecimento = ""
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
        mDenominacaoGPS = ""
        mcnaePreponderante = ""
        mnrProcAdmJudRat = ""
        mcodSuspAdmJudRat = ""
        mnrProcAdmJudFap = ""
        mcodSuspAdmJudFap = ""
        mtpCaepf = ""
        mindSubstPatronalObra = ""
        mnrProcInfoApr = ""
        mcontEntEd = ""
        mnrInscEntEduc0 = ""
        mnrInscEntEduc1 = ""
        mnrInscEntEduc2 = ""
        mnrInscEntEduc3 = ""
        mnrInscEntEduc4 = ""
        mnrInscEntEduc5 = ""
        mnrInscEntEduc6 = ""
        mnrInscEntEduc7 = ""
        mnrInscEntEduc8 = ""
        mnrInscEntEduc9 = ""
        mnrProcJudPCD = ""
        mnroRecibo = ""
        mdtIniNovaValidadeAlt = ""
        mdtFimNovaValidadeAlt = ""
        mChaveAlteracao = ""

        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmIdentEstabelecimento = ""
        HmidChvEstabelecimento = ""
        HmOperacao = ""

        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the cleanup in Class_Terminate_VB6 through the overridable Dispose and then tells the
    ''' garbage collector no finalizer is needed.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs the same cleanup whatever value disposing has, so a derived class overriding this must
    ''' call the base version to release the references.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        Class_Terminate_VB6()
    End Sub
End Class
