''' <summary>
''' Maps one row of table ESO_S1210_PAGTO_REND_TRAB_PAG onto properties, and reads, checks, inserts,
''' updates and deletes that row through an ADODB connection that the caller supplies. Each query is
''' built as text from the key columns DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab,
''' chvIdentificacao and chvSegmento. The text is passed to CR77Lib.oSQL.CR_Traduz and runs only
''' when that call succeeds. MontaSet opens a recordset and sMoveDados copies the current row into
''' the fields; LeProximo then walks the rest of the set. Salva requires a prior BuscaChave, whose
''' result decides whether an insert or an update is allowed, and most public methods leave their
''' outcome in Retorno instead of returning it.
''' </summary>
Class o77EsoS1210RendTrabPag
    Implements IDisposable

    ' Na alteração deve-se sempre posicionar a classe com a chave primária

    ' Nome da Classe no Banco de Dados
    Private Const ctObj As String = ("o77EsoS1210RendTrabPag")

    'local variable(s) to hold property value(s)
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set to True only when BuscaChave finished its query without error. Salva refuses to run
    ''' while it is False, and each BuscaChave call clears it before trying again.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection given by the caller through BDConexao; every query here runs on it, and
    ''' Class_Terminate_VB6 drops the reference.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados reads the current row
    ''' from it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status of the last MontaSet, Salva, Exclui, LeProximo or sMoveDados call, read through
    ''' Retorno; BuscaChave does not change it.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on only the first five key columns and sorts the rows, so
    ''' several records can be walked with LeProximo; when False, it filters on all seven key
    ''' columns.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New as a not-set marker; MontaSet and BuscaChave stop with error 1020 until
    ''' BDClasse stores another value.
    ''' </summary>
    Private mTipoBanco As Short

    ' Declaração dos campos da tabela ESO_S1210_PAGTO_REND_TRAB_PAG

    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    ''' <summary>
    ''' Object so it can carry either a date read from the table or the empty string that sMoveDados
    ''' stores for a NULL column; Salva turns that empty value back into NULL.
    ''' </summary>
    Private mdtPgto As Object
    Private mindResBr As String
    Private mtpPgto As Short
    Private mchvSegmento As String
    Private mperRefFol As String
    Private mvlrPgtoFol As Double
    Private mideRecPgtoFol As String
    Private mnrReqArqRes As String
    Private mindTpPgto As Short
    Private mindPgtoTt As Short
    Private mCodCategFer As String
    ''' <summary>
    ''' Same date-or-empty convention as mdtPgto.
    ''' </summary>
    Private mdtIniGozFer As Object
    Private mqtdiasFer As Short
    Private mcodPaisExt As String
    Private mindNIFExt As Short
    Private mnifBenefExt As String
    Private mdscLogradExt As String
    Private mnrLogradExt As String
    Private mcomplemExt As String
    Private mbairroExt As String
    Private mnmCidExt As String
    Private mcodPostalExt As String

    Public Property indTpPgto() As Short
        Get
            indTpPgto = mindTpPgto
        End Get
        Set(ByVal Value As Short)
            mindTpPgto = Value
        End Set
    End Property

    Public Property indPgtoTt() As Short
        Get
            indPgtoTt = mindPgtoTt
        End Get
        Set(ByVal Value As Short)
            mindPgtoTt = Value
        End Set
    End Property

    Public Property CodCategFer() As String
        Get
            CodCategFer = mCodCategFer
        End Get
        Set(ByVal Value As String)
            mCodCategFer = Value
        End Set
    End Property

    Public Property dtIniGozFer() As Object
        Get
            dtIniGozFer = mdtIniGozFer
        End Get
        Set(ByVal Value As Object)
            mdtIniGozFer = Value
        End Set
    End Property

    Public Property qtdiasFer() As Short
        Get
            qtdiasFer = mqtdiasFer
        End Get
        Set(ByVal Value As Short)
            mqtdiasFer = Value
        End Set
    End Property


    ''' <summary>
    ''' Part of the key; kept as Object for the same date-or-empty reason as dtPgto.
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

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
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

    Public Property dtPgto() As Object
        Get
            dtPgto = mdtPgto
        End Get
        Set(ByVal Value As Object)
            mdtPgto = Value
        End Set
    End Property

    Public Property indResBr() As String
        Get
            indResBr = mindResBr
        End Get
        Set(ByVal Value As String)
            mindResBr = Value
        End Set
    End Property

    Public Property tpPgto() As Short
        Get
            tpPgto = mtpPgto
        End Get
        Set(ByVal Value As Short)
            mtpPgto = Value
        End Set
    End Property

    Public Property chvSegmento() As String
        Get
            chvSegmento = mchvSegmento
        End Get
        Set(ByVal Value As String)
            mchvSegmento = Value
        End Set
    End Property

    Public Property perRefFol() As String
        Get
            perRefFol = mperRefFol
        End Get
        Set(ByVal Value As String)
            mperRefFol = Value
        End Set
    End Property

    Public Property vlrPgtoFol() As Double
        Get
            vlrPgtoFol = mvlrPgtoFol
        End Get
        Set(ByVal Value As Double)
            mvlrPgtoFol = Value
        End Set
    End Property

    Public Property ideRecPgtoFol() As String
        Get
            ideRecPgtoFol = mideRecPgtoFol
        End Get
        Set(ByVal Value As String)
            mideRecPgtoFol = Value
        End Set
    End Property

    Public Property nrReqArqRes() As String
        Get
            nrReqArqRes = mnrReqArqRes
        End Get
        Set(ByVal Value As String)
            mnrReqArqRes = Value
        End Set
    End Property

    Public Property codPaisExt() As String
        Get
            codPaisExt = mcodPaisExt
        End Get
        Set(ByVal Value As String)
            mcodPaisExt = Value
        End Set
    End Property

    Public Property indNIFExt() As Short
        Get
            indNIFExt = mindNIFExt
        End Get
        Set(ByVal Value As Short)
            mindNIFExt = Value
        End Set
    End Property

    Public Property nifBenefExt() As String
        Get
            nifBenefExt = mnifBenefExt
        End Get
        Set(ByVal Value As String)
            mnifBenefExt = Value
        End Set
    End Property

    Public Property dscLogradExt() As String
        Get
            dscLogradExt = mdscLogradExt
        End Get
        Set(ByVal Value As String)
            mdscLogradExt = Value
        End Set
    End Property

    Public Property nrLogradExt() As String
        Get
            nrLogradExt = mnrLogradExt
        End Get
        Set(ByVal Value As String)
            mnrLogradExt = Value
        End Set
    End Property

    Public Property complemExt() As String
        Get
            complemExt = mcomplemExt
        End Get
        Set(ByVal Value As String)
            mcomplemExt = Value
        End Set
    End Property

    Public Property bairroExt() As String
        Get
            bairroExt = mbairroExt
        End Get
        Set(ByVal Value As String)
            mbairroExt = Value
        End Set
    End Property

    Public Property nmCidExt() As String
        Get
            nmCidExt = mnmCidExt
        End Get
        Set(ByVal Value As String)
            mnmCidExt = Value
        End Set
    End Property

    Public Property codPostalExt() As String
        Get
            codPostalExt = mcodPostalExt
        End Get
        Set(ByVal Value As String)
            mcodPostalExt = Value
        End Set
    End Property


    ''' <summary>
    ''' Storing a connection also switches mTotalSet to True, so a caller that wants MontaSet to
    ''' fetch a single record must set TotalSet = False after assigning BDConexao, not before.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            ' Devolve conexão
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Guarda conexão
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property


    Public ReadOnly Property Retorno() As Short
        Get
            ' Retorno dos métodos públicos da classe:

            ' 0 - Retorno OK
            ' 1 - Set Vazio - EOF ou BOF verdadeiro
            ' 2 - Erro

            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Selects the multi-row or single-row query in MontaSet; a later BDConexao assignment sets it
    ''' back to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the stored value's difference from -1 is checked in this class; it unlocks MontaSet and
    ''' BuscaChave.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        ' Guarda tipo de banco de dados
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
    ''' Opens mDset with the rows that match the key properties and loads the first one into the
    ''' fields. BDConexao and BDClasse must be set first. Example: with TotalSet True and the five
    ''' leading keys filled, every row sharing those five values comes back, ordered by
    ''' chvIdentificacao then chvSegmento, and LeProximo steps through them.
    ''' </summary>
    Public Sub MontaSet()
        ' Monta set de dados para a classe

        On Error GoTo MontaSet_Erro

        Dim s As String = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset is dropped on every call, so a walk in progress with LeProximo
        ' starts over on the new result.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Values are embedded behind type markers: strings inside $[ ], dates after @, integers
        ' after %, and in Salva the double after #. The text is only a template: CR_Traduz turns
        ' it into the statement found in CR_SQLGerado.
        s = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG"

        s = s & " WHERE "
        s = s & " DataGeracao = @" & mDataGeracao

        s = s & " AND " & "HoraGeracao" & " =$[" & mHoraGeracao & "]"
        s = s & " AND " & "CodEmpresa" & " =$[" & mCodEmpresa & "]"
        s = s & " AND " & "Competencia" & " = %" & mCompetencia
        s = s & " AND " & "cpfTrab" & " =$[" & mcpfTrab & "]"

        ' In single-record mode the last two key columns narrow the match to one row; in total
        ' mode they become the sort order instead.
        If Not mTotalSet Then
            s = s & " AND " & "chvIdentificacao" & " =$[" & mchvIdentificacao & "]"
            s = s & " AND " & "chvSegmento" & " =$[" & mchvSegmento & "]"
        Else
            s = s & " ORDER BY chvIdentificacao, chvSegmento ASC"
        End If

        With CR77Lib.oSQL
            ' When translation fails, CR_MsgErro and CR_SQLGerado are shown with error 1019, and
            ' nothing is executed.
            If .CR_Traduz(s, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result keeps the properties' earlier values and sets 1; otherwise sMoveDados
        ' loads the row and sets Retorno to 0 itself.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            'Preenchimento os dados das propriedades
            Call sMoveDados()
        End If

        Exit Sub

' Any runtime error, including a failing Execute, is reported with its own number and ends with 2.
MontaSet_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Tests whether a row with all seven key values exists, without loading it. Returns True when
    ''' it is found and records the answer in mChaveExiste for Salva. If the connection is missing,
    ''' the database type is still -1, translation fails or an error occurs, it returns False and
    ''' mBuscaChave stays False.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Erro

        Dim s As String = ""
        Dim Set1 As ADODB.Recordset
        ' Both flags are cleared first, so a failed lookup leaves Salva blocked instead of reusing
        ' an earlier answer.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        s = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAG"

        s = s & " WHERE "

        s = s & " DataGeracao = @" & mDataGeracao

        s = s & " AND " & "HoraGeracao" & " =$[" & mHoraGeracao & "]"
        s = s & " AND " & "CodEmpresa" & " =$[" & mCodEmpresa & "]"
        s = s & " AND " & "Competencia" & " = %" & mCompetencia
        s = s & " AND " & "cpfTrab" & " =$[" & mcpfTrab & "]"
        ' All seven key columns are always used here, whatever TotalSet holds.
        s = s & " AND " & "chvIdentificacao" & " =$[" & mchvIdentificacao & "]"
        s = s & " AND " & "chvSegmento" & " =$[" & mchvSegmento & "]"

        'Executa a SQL
        With CR77Lib.oSQL
            If .CR_Traduz(s, False) Then
                Set1 = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChave_Sai
            End If
        End With

        'Caso o Set esteja vazio então o registro não existe
        If Set1.EOF Then
            ' mChaveExiste later decides in Salva whether mode 1 or mode 2 may proceed.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

BuscaChave_Sai:
        ' The local recordset is used only for its EOF test; the error handler resumes here, so it
        ' is released on both normal and error exits.
        Set1 = Nothing
        Exit Function

BuscaChave_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Sai
    End Function

    ''' <summary>
    ''' Inserts or updates the row for the current key, checked against the last BuscaChave. Mode 1
    ''' with an existing key fails with error 15. Any mode other than 1 with a missing key fails
    ''' with error 45. Any mode other than 1 with an existing key is treated as an update. Retorno
    ''' is 0 after the statement runs and 2 on any refusal or error.
    ''' </summary>
    Public Sub Salva(pModo As Short)

        ' Se Modo = 1 - Inclusão
        ' Se Modo = 2 - Alteração

        On Error GoTo Salva_Erro

        Dim s As String = ""

        If Not mBuscaChave Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If (Not mChaveExiste) Then
            If (pModo = 1) Then
                pModo = 1
            Else ' Modo = 2
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else ' "Já Existe"

            If (pModo = 1) Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else ' .Modo = 2 (alteração)
                ' pModo is normalised to 2 here, so Salva_Monta builds an UPDATE for any value
                ' other than 1.
                pModo = 2
            End If
        End If

' Restart point for the error handler: when CR_ExibeErros returns 4, the statement is rebuilt from
' the current fields and executed again.
Salva_Monta:
        If pModo = 1 Then
            ' Inclusão
            s = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAG("
            ' The column list must match the VALUES list below position by position. A new field
            ' needs an entry in both lists, in the UPDATE, in sMoveDados and, for strings, in New.
            s = s & "DataGeracao,"
            s = s & "HoraGeracao,"
            s = s & "CodEmpresa,"
            s = s & "Competencia,"
            s = s & "cpfTrab,"
            s = s & "CodPessoa,"
            s = s & "chvIdentificacao,"
            s = s & "matricula,"
            s = s & "ESTipoCategoria,"
            s = s & "ESTipoVinculo,"
            s = s & "dtPgto,"
            s = s & "indResBr,"
            s = s & "tpPgto,"
            s = s & "chvSegmento,"
            s = s & "perRefFol,"
            s = s & "vlrPgtoFol,"
            s = s & "ideRecPgtoFol,"
            s = s & "nrReqArqRes,"
            s = s & "indTpPgto,"
            s = s & "indPgtoTt,"
            s = s & "CodCategFer,"
            s = s & "dtIniGozFer,"
            s = s & "qtdiasFer,"
            s = s & "codPaisExt,"
            s = s & "indNIFExt,"
            s = s & "nifBenefExt,"
            s = s & "dscLogradExt,"
            s = s & "nrLogradExt,"
            s = s & "complemExt,"
            s = s & "bairroExt,"
            s = s & "nmCidExt,"
            s = s & "codPostalExt)"

            s = s & " VALUES ("

            ' A blank DataGeracao is inserted as NULL; Trim reads the Object as text, so a date
            ' value counts as non-blank.
            If Trim(mDataGeracao) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mDataGeracao & ","
            End If

            ' Strings are written inside $[ ] even when empty, so an empty property is stored as
            ' an empty value, not as NULL.
            s = s & "$[" & mHoraGeracao & "],"
            s = s & "$[" & mCodEmpresa & "],"
            s = s & "%" & mCompetencia & ","
            s = s & "$[" & mcpfTrab & "],"
            s = s & "%" & mCodPessoa & ","
            s = s & "$[" & mchvIdentificacao & "],"
            s = s & "$[" & mmatricula & "],"
            s = s & "%" & mESTipoCategoria & ","
            s = s & "%" & mESTipoVinculo & ","

            If Trim(mdtPgto) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtPgto & ","
            End If

            s = s & "$[" & mindResBr & "],"
            s = s & "%" & mtpPgto & ","
            s = s & "$[" & mchvSegmento & "],"
            s = s & "$[" & mperRefFol & "],"
            ' vlrPgtoFol is the only field written with the # marker.
            s = s & "#" & mvlrPgtoFol & ","
            s = s & "$[" & mideRecPgtoFol & "],"
            s = s & "$[" & mnrReqArqRes & "],"
            s = s & "%" & mindTpPgto & ","
            s = s & "%" & mindPgtoTt & ","
            s = s & "$[" & mCodCategFer & "],"

            If Trim(mdtIniGozFer) = "" Then
                s = s & "NULL,"
            Else
                s = s & "@" & mdtIniGozFer & ","
            End If

            s = s & "%" & mqtdiasFer & ","
            s = s & "$[" & mcodPaisExt & "],"
            s = s & "%" & mindNIFExt & ","
            s = s & "$[" & mnifBenefExt & "],"
            s = s & "$[" & mdscLogradExt & "],"
            s = s & "$[" & mnrLogradExt & "],"
            s = s & "$[" & mcomplemExt & "],"
            s = s & "$[" & mbairroExt & "],"
            s = s & "$[" & mnmCidExt & "],"
            s = s & "$[" & mcodPostalExt & "])"
        Else
            ' Alteração
            s = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAG SET "
            ' The UPDATE rewrites every non-key column, and the seven key columns appear only in
            ' the WHERE clause. Changing a key property before Salva therefore targets a different
            ' row instead of renaming this one.
            s = s & "CodPessoa = %" & mCodPessoa & ","
            s = s & "matricula =$[" & mmatricula & "],"
            s = s & "ESTipoCategoria = %" & mESTipoCategoria & ","
            s = s & "ESTipoVinculo = %" & mESTipoVinculo & ","

            ' Unlike the insert, which tests only for a blank value, the update writes NULL for
            ' any value that VBLibrary.VB6Methods.IsDate6 does not accept as a date.
            If Not VBLibrary.VB6Methods.IsDate6(mdtPgto) Then
                s = s & "dtPgto = NULL,"
            Else
                s = s & "dtPgto = @" & mdtPgto & ","
            End If

            s = s & "indResBr =$[" & mindResBr & "],"
            s = s & "tpPgto = %" & mtpPgto & ","
            s = s & "perRefFol =$[" & mperRefFol & "],"
            s = s & "vlrPgtoFol = #" & mvlrPgtoFol & ","
            s = s & "ideRecPgtoFol = $[" & mideRecPgtoFol & "],"
            s = s & "nrReqArqRes =$[" & mnrReqArqRes & "],"
            s = s & "indTpPgto = %" & mindTpPgto & ","
            s = s & "indPgtoTt = %" & mindPgtoTt & ","
            s = s & "CodCategFer =$[" & mCodCategFer & "],"

            ' Same NULL rule as dtPgto in this update.
            If Not VBLibrary.VB6Methods.IsDate6(mdtIniGozFer) Then
                s = s & "dtIniGozFer = NULL,"
            Else
                s = s & "dtIniGozFer = @" & mdtIniGozFer & ","
            End If

            s = s & "qtdiasFer = %" & mqtdiasFer & ","
            s = s & "codPaisExt =$[" & mcodPaisExt & "],"
            s = s & "indNIFExt = %" & mindNIFExt & ","
            s = s & "nifBenefExt =$[" & mnifBenefExt & "],"
            s = s & "dscLogradExt =$[" & mdscLogradExt & "],"
            s = s & "nrLogradExt =$[" & mnrLogradExt & "],"
            s = s & "complemExt =$[" & mcomplemExt & "],"
            s = s & "bairroExt =$[" & mbairroExt & "],"
            s = s & "nmCidExt =$[" & mnmCidExt & "],"
            s = s & "codPostalExt =$[" & mcodPostalExt & "]"

            s = s & " WHERE "

            s = s & " DataGeracao = @" & mDataGeracao

            s = s & " AND " & "HoraGeracao" & " =$[" & mHoraGeracao & "]"
            s = s & " AND " & "CodEmpresa" & " =$[" & mCodEmpresa & "]"
            s = s & " AND " & "Competencia" & " = %" & mCompetencia
            s = s & " AND " & "cpfTrab" & " =$[" & mcpfTrab & "]"
            s = s & " AND " & "chvIdentificacao" & " =$[" & mchvIdentificacao & "]"
            s = s & " AND " & "chvSegmento" & " =$[" & mchvSegmento & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(s, False) Then
                ' The affected-row count is not read, so Retorno becomes 0 once the statement
                ' runs, whether or not a row matched.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Salva_Sai:
        Exit Sub

Salva_Erro:
        ' A result of 4 sends control back to Salva_Monta; any other result ends with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            '   Número da mensagem de erro para CRAgente retornar 4 quando rodando em modo batch
            Resume Salva_Monta
        End If

        mRetorno = 2
        Resume Salva_Sai
    End Sub

    ''' <summary>
    ''' Copies each column of the current mDset row into its field, replacing NULL with an empty
    ''' string for text and dates and with 0 for numbers. MontaSet and LeProximo call it once they
    ''' have confirmed a row, and it repeats the Nothing and EOF checks, setting 1 in those cases. A
    ''' column name missing from the table raises an error that is reported with 2, leaving the
    ''' fields before it already updated.
    ''' </summary>
    Private Sub sMoveDados()
        'Rotina responsável por mover dados gravados no recordset 
        '(dos GETS) para as Propriedades. 
        'Centraliza em único local as rotinas de SET.

        On Error GoTo MoveDados_Erro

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

        If IsDBNull(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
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
            ' Numeric columns are assigned through implicit conversion, so a value outside the
            ' Short or Integer range raises an error handled by MoveDados_Erro.
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If IsDBNull(mDset.Fields("dtPgto").Value) Then
            mdtPgto = ""
        Else
            mdtPgto = mDset.Fields("dtPgto").Value
        End If

        If IsDBNull(mDset.Fields("indResBr").Value) Then
            mindResBr = ""
        Else
            mindResBr = mDset.Fields("indResBr").Value
        End If

        If IsDBNull(mDset.Fields("tpPgto").Value) Then
            mtpPgto = 0
        Else
            mtpPgto = mDset.Fields("tpPgto").Value
        End If

        If IsDBNull(mDset.Fields("chvSegmento").Value) Then
            mchvSegmento = ""
        Else
            mchvSegmento = mDset.Fields("chvSegmento").Value
        End If

        If IsDBNull(mDset.Fields("perRefFol").Value) Then
            mperRefFol = ""
        Else
            mperRefFol = mDset.Fields("perRefFol").Value
        End If

        If IsDBNull(mDset.Fields("vlrPgtoFol").Value) Then
            mvlrPgtoFol = 0
        Else
            ' vlrPgtoFol alone passes through CR77Lib.oLib.CR_fFormataValor before it is stored in
            ' the Double field.
            mvlrPgtoFol = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrPgtoFol").Value)
        End If

        If IsDBNull(mDset.Fields("ideRecPgtoFol").Value) Then
            mideRecPgtoFol = ""
        Else
            mideRecPgtoFol = mDset.Fields("ideRecPgtoFol").Value
        End If

        If IsDBNull(mDset.Fields("nrReqArqRes").Value) Then
            mnrReqArqRes = ""
        Else
            mnrReqArqRes = mDset.Fields("nrReqArqRes").Value
        End If

        If IsDBNull(mDset.Fields("indTpPgto").Value) Then
            mindTpPgto = 0
        Else
            mindTpPgto = mDset.Fields("indTpPgto").Value
        End If

        If IsDBNull(mDset.Fields("indPgtoTt").Value) Then
            mindPgtoTt = 0
        Else
            mindPgtoTt = mDset.Fields("indPgtoTt").Value
        End If

        If IsDBNull(mDset.Fields("CodCategFer").Value) Then
            mCodCategFer = ""
        Else
            mCodCategFer = mDset.Fields("CodCategFer").Value
        End If

        If IsDBNull(mDset.Fields("dtIniGozFer").Value) Then
            mdtIniGozFer = ""
        Else
            mdtIniGozFer = mDset.Fields("dtIniGozFer").Value
        End If

        If IsDBNull(mDset.Fields("qtdiasFer").Value) Then
            mqtdiasFer = 0
        Else
            mqtdiasFer = mDset.Fields("qtdiasFer").Value
        End If

        If IsDBNull(mDset.Fields("codPaisExt").Value) Then
            mcodPaisExt = ""
        Else
            mcodPaisExt = mDset.Fields("codPaisExt").Value
        End If

        If IsDBNull(mDset.Fields("indNIFExt").Value) Then
            mindNIFExt = 0
        Else
            mindNIFExt = mDset.Fields("indNIFExt").Value
        End If

        If IsDBNull(mDset.Fields("nifBenefExt").Value) Then
            mnifBenefExt = ""
        Else
            mnifBenefExt = mDset.Fields("nifBenefExt").Value
        End If

        If IsDBNull(mDset.Fields("dscLogradExt").Value) Then
            mdscLogradExt = ""
        Else
            mdscLogradExt = mDset.Fields("dscLogradExt").Value
        End If

        If IsDBNull(mDset.Fields("nrLogradExt").Value) Then
            mnrLogradExt = ""
        Else
            mnrLogradExt = mDset.Fields("nrLogradExt").Value
        End If

        If IsDBNull(mDset.Fields("complemExt").Value) Then
            mcomplemExt = ""
        Else
            mcomplemExt = mDset.Fields("complemExt").Value
        End If

        If IsDBNull(mDset.Fields("bairroExt").Value) Then
            mbairroExt = ""
        Else
            mbairroExt = mDset.Fields("bairroExt").Value
        End If

        If IsDBNull(mDset.Fields("nmCidExt").Value) Then
            mnmCidExt = ""
        Else
            mnmCidExt = mDset.Fields("nmCidExt").Value
        End If

        If IsDBNull(mDset.Fields("codPostalExt").Value) Then
            mcodPostalExt = ""
        Else
            mcodPostalExt = mDset.Fields("codPostalExt").Value
        End If


        ' 0 is set only after every column has been copied; MontaSet and LeProximo report success
        ' through this line.
        mRetorno = 0
        Exit Sub

MoveDados_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row that matches all seven key properties. No BuscaChave or existence check runs
    ''' first. Retorno is 0 once the statement runs, even if no row matched, and 2 when translation
    ''' or execution fails.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Exclui_Erro

        Dim s As String

        'Monta a instrução SQL "delete"

        s = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAG"

        s = s & " WHERE "
        s = s & " DataGeracao = @" & mDataGeracao

        s = s & " AND " & "HoraGeracao" & " =$[" & mHoraGeracao & "]"
        s = s & " AND " & "CodEmpresa" & " =$[" & mCodEmpresa & "]"
        s = s & " AND " & "Competencia" & " = %" & mCompetencia
        s = s & " AND " & "cpfTrab" & " =$[" & mcpfTrab & "]"

        s = s & " AND " & "chvIdentificacao" & " =$[" & mchvIdentificacao & "]"
        s = s & " AND " & "chvSegmento" & " =$[" & mchvSegmento & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(s, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

Exclui_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset and loads the next row, so MontaSet must have been called first. Retorno
    ''' becomes 1 when there is no set or the end is reached; otherwise sMoveDados sets it. Errors
    ''' here are not reported: execution continues at the next statement.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        'Se o Set estiver vazio devolve return=1 e sai.
        If mDset Is Nothing Then
            mRetorno = 1

            Exit Sub
        End If

        'Lê próximo registro
        mDset.MoveNext()

        'Se for final do arquivo devolve mRetorno = 1 e sai
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            'Preenchimento os dados das propriedades
            sMoveDados()
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only the references are released; neither the recordset nor the connection is closed here,
    ''' and any error is ignored.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub


    ''' <summary>
    ''' Starts with no connection, no lookup done, TotalSet False and mTipoBanco at -1, so BDConexao
    ''' and BDClasse must be set before any query. String fields start empty, numeric fields keep 0,
    ''' and the three date fields start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1

        ' Inicialização das variáves de PROPRIEDADES
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mindResBr = ""
        mchvSegmento = ""
        mperRefFol = ""
        mideRecPgtoFol = ""
        mnrReqArqRes = ""
        mCodCategFer = ""
        mcodPaisExt = ""
        mnifBenefExt = ""
        mdscLogradExt = ""
        mnrLogradExt = ""
        mcomplemExt = ""
        mbairroExt = ""
        mnmCidExt = ""
        mcodPostalExt = ""

        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs Class_Terminate_VB6 through the overload and suppresses finalization; the connection
    ''' passed in BDConexao stays open for its owner.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read; every call runs the same release.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
