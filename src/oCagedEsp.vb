' Maps rows of the CAGED_ESPELHO table to and from a set of public properties, one per column, so
' a caller fills the key properties, runs a query or write, and reads the outcome from Retorno (0
' success, 1 no row or end of set, 2 error). Before querying, the caller must assign an open ADODB
' connection through BD and a database type through TipoBanco; MontaSet and MontaSetMovim stop
' without them. MontaSet and MontaSetMovim run a SELECT, keep the recordset in a private field and
' copy its first row into the properties through sMoveDados, and LeProximo then advances that same
' recordset one row per call. Salva builds an INSERT from the current property values, Exclui
' deletes by company or the whole table, and BuscaChave tests whether the five-column key exists
' without touching the open recordset. Text is embedded in the SQL between single quotes after
' fSqlTexto doubles any quotes inside it.
Imports CR77Lib
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods

Friend Class oCagedEsp
    Implements IDisposable

    ''' <summary>
    ''' mvarChaveExiste holds the last result of BuscaChave; mvarBuscaChave is True once a
    ''' BuscaChave query has run to completion and False after one that failed.
    ''' </summary>
    Private mvarChaveExiste As Boolean = False, mvarBuscaChave As Boolean = False
    ''' <summary>
    ''' mvarCn belongs to the caller and arrives through BD; mvarDset is the recordset opened by
    ''' MontaSet or MontaSetMovim and walked by LeProximo; mvarRetorno reports the last operation as
    ''' 0 for success, 1 for no row or end of set, 2 for a missing setting or a caught error.
    ''' </summary>
    Private mvarCn As ADODB.Connection = Nothing, mvarDset As ADODB.Recordset = Nothing, mvarRetorno As Short
    ''' <summary>
    ''' mvarTipoBanco starts at -1, which the query methods treat as not set; Salva passes it to
    ''' oLib.CR_FormatDataEdit when it formats dates. mvarTotalSet is also switched to True whenever
    ''' BD is assigned.
    ''' </summary>
    Private mvarTotalSet As Boolean, mvarOrdemSet As Short, mvarTipoBanco As Short = -1

    '-----------------------------------
    ' Local Para Properties de Retorno
    '-----------------------------------

    'CAGED_ESPELHO
    Private mcgeCodEmpresa As String = ""
    ''' <summary>
    ''' Together with the company code, competence date, record type and sequence number, this
    ''' branch number forms the five-column WHERE used by MontaSet and BuscaChave.
    ''' </summary>
    Private mcgeNroFilial As Short
    Private mcgeDataCompet As String = ""
    Private mcgeTipoRegistro As Short
    Private mcgeNumSeq As Integer

    'CLASE 30 (Movimentação Desligamento)
    Private mcgeReg30 As String = ""
    Private mcgeCodPessoa As Integer
    Private mcgeNroMatrExterno As Integer
    Private mcgeTipoPessoa As String = ""
    Private mcgePisPasep As String = ""
    Private mcgeSexo As String = ""
    ''' <summary>
    ''' Salva writes NULL for this column when the trimmed text is empty, and sMoveDados sets it to
    ''' an empty string when the column is NULL.
    ''' </summary>
    Private mcgeDataNasc As String
    ''' <summary>
    ''' Salva stores only its last character, and only when the first character is "0"; see the
    ''' worked example in Salva.
    ''' </summary>
    Private mcgeInstrucao As String = ""
    Private mcgeCBO As String = ""
    ''' <summary>
    ''' Held as a Double; Salva passes it through oLib.CR_DesformatVlr and sMoveDados reads it back
    ''' through oLib.CR_fFormataValor.
    ''' </summary>
    Private mcgeRemuneracao As Double
    Private mcgeHorTrab As Short
    Private mcgeDataAdm As String = ""
    Private mcgeTpMovto As String = ""
    Private mcgeDiaDemis As Short
    Private mcgeNomeColab As String = ""
    Private mcgeNrCart As String = ""
    Private mcgeSrCart As String = ""
    Private mcgeUFCart As String = ""
    Private mcgeReg40 As String = ""

    'CLASE 40 (Espelho)
    Private mcge1Dia As Integer
    Private mcge1Empr As Integer
    Private mcgeReEmpr As Integer
    Private mcgeTraEn As Integer
    Private mcgeReInt As Integer
    Private mcgeTotAdm As Integer
    Private mcgeSemJu As Integer
    Private mcgeJusca As Integer
    Private mcgeEspon As Integer
    Private mcgeApose As Integer
    Private mcgeMorte As Integer
    Private mcgeTraSa As Integer
    Private mcgeTerCo As Integer
    Private mcgeTotDem As Integer
    Private mcgeUDia As Integer
    Private mcgeReg50 As String = ""

    'CLASE 50 (Total Geral)
    Private mcgeTotEstab As Integer
    Private mcgeTotTipo30 As Integer
    Private mcgeTotTipo40 As Integer
    Private mcgeReg30A As String = ""
    Private mcgeRacaCor As String = ""
    Private mcgeDeficFisico As String = ""
    Private mcgeReg40A As String = ""
    Private mcgePrzDet As Integer
    Private mcgeTermPrz As Integer

    ' Sets
    '------------
    ' CAGED_ESPELHO
    '------------
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mcgeCodEmpresa
        End Get
        Set(ByVal value As String)
            mcgeCodEmpresa = Value
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = mcgeNroFilial
        End Get
        Set(ByVal value As Short)
            mcgeNroFilial = Value
        End Set
    End Property
    ''' <summary>
    ''' Used in the WHERE clause of MontaSet and BuscaChave but not of MontaSetMovim, which
    ''' therefore returns rows for every competence date.
    ''' </summary>
    Public Property DataCompet() As String
        Get
            DataCompet = mcgeDataCompet
        End Get
        Set(ByVal value As String)
            mcgeDataCompet = Value
        End Set
    End Property
    Public Property TipoRegistro() As Short
        Get
            TipoRegistro = mcgeTipoRegistro
        End Get
        Set(ByVal value As Short)
            mcgeTipoRegistro = Value
        End Set
    End Property
    ''' <summary>
    ''' Last key column; MontaSet and BuscaChave match it exactly, MontaSetMovim ignores it.
    ''' </summary>
    Public Property NumSeq() As Integer
        Get
            NumSeq = mcgeNumSeq
        End Get
        Set(ByVal value As Integer)
            mcgeNumSeq = Value
        End Set
    End Property

    '------------
    ' CLASE 30 (Movimentação Desligamento)
    '------------
    Public Property Reg30() As String
        Get
            Reg30 = mcgeReg30
        End Get
        Set(ByVal value As String)
            mcgeReg30 = Value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mcgeCodPessoa
        End Get
        Set(ByVal value As Integer)
            mcgeCodPessoa = Value
        End Set
    End Property
    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mcgeNroMatrExterno
        End Get
        Set(ByVal value As Integer)
            mcgeNroMatrExterno = Value
        End Set
    End Property
    Public Property TipoPessoa() As String
        Get
            TipoPessoa = mcgeTipoPessoa
        End Get
        Set(ByVal value As String)
            mcgeTipoPessoa = Value
        End Set
    End Property
    Public Property PisPasep() As String
        Get
            PisPasep = mcgePisPasep
        End Get
        Set(ByVal value As String)
            mcgePisPasep = Value
        End Set
    End Property
    Public Property Sexo() As String
        Get
            Sexo = mcgeSexo
        End Get
        Set(ByVal value As String)
            mcgeSexo = Value
        End Set
    End Property
    Public Property DataNasc() As String
        Get
            DataNasc = mcgeDataNasc
        End Get
        Set(ByVal value As String)
            mcgeDataNasc = Value
        End Set
    End Property
    Public Property Instrucao() As String
        Get
            Instrucao = mcgeInstrucao
        End Get
        Set(ByVal value As String)
            mcgeInstrucao = Value
        End Set
    End Property
    Public Property CBO() As String
        Get
            CBO = mcgeCBO
        End Get
        Set(ByVal value As String)
            mcgeCBO = Value
        End Set
    End Property
    Public Property Remuneracao() As Double
        Get
            Remuneracao = mcgeRemuneracao
        End Get
        Set(ByVal value As Double)
            mcgeRemuneracao = Value
        End Set
    End Property
    Public Property HorTrab() As Short
        Get
            HorTrab = mcgeHorTrab
        End Get
        Set(ByVal value As Short)
            mcgeHorTrab = Value
        End Set
    End Property
    Public Property DataAdm() As String
        Get
            DataAdm = mcgeDataAdm
        End Get
        Set(ByVal value As String)
            mcgeDataAdm = Value
        End Set
    End Property
    Public Property TpMovto() As String
        Get
            TpMovto = mcgeTpMovto
        End Get
        Set(ByVal value As String)
            mcgeTpMovto = Value
        End Set
    End Property
    Public Property DiaDemis() As Short
        Get
            DiaDemis = mcgeDiaDemis
        End Get
        Set(ByVal value As Short)
            mcgeDiaDemis = Value
        End Set
    End Property
    Public Property NomeColab() As String
        Get
            NomeColab = mcgeNomeColab
        End Get
        Set(ByVal value As String)
            mcgeNomeColab = Value
        End Set
    End Property
    Public Property NrCart() As String
        Get
            NrCart = mcgeNrCart
        End Get
        Set(ByVal value As String)
            mcgeNrCart = Value
        End Set
    End Property
    Public Property SrCart() As String
        Get
            SrCart = mcgeSrCart
        End Get
        Set(ByVal value As String)
            mcgeSrCart = Value
        End Set
    End Property
    Public Property UFCart() As String
        Get
            UFCart = mcgeUFCart
        End Get
        Set(ByVal value As String)
            mcgeUFCart = Value
        End Set
    End Property
    Public Property Reg40() As String
        Get
            Reg40 = mcgeReg40
        End Get
        Set(ByVal value As String)
            mcgeReg40 = Value
        End Set
    End Property

    '------------
    ' CLASE 40 (Espelho)
    '------------
    Public Property PDia() As Integer
        Get
            PDia = mcge1Dia
        End Get
        Set(ByVal value As Integer)
            mcge1Dia = Value
        End Set
    End Property
    Public Property PEmpr() As Integer
        Get
            PEmpr = mcge1Empr
        End Get
        Set(ByVal value As Integer)
            mcge1Empr = Value
        End Set
    End Property
    Public Property ReEmpr() As Integer
        Get
            ReEmpr = mcgeReEmpr
        End Get
        Set(ByVal value As Integer)
            mcgeReEmpr = Value
        End Set
    End Property
    Public Property TraEn() As Integer
        Get
            TraEn = mcgeTraEn
        End Get
        Set(ByVal value As Integer)
            mcgeTraEn = Value
        End Set
    End Property
    Public Property ReInt() As Integer
        Get
            ReInt = mcgeReInt
        End Get
        Set(ByVal value As Integer)
            mcgeReInt = Value
        End Set
    End Property
    Public Property TotAdm() As Integer
        Get
            TotAdm = mcgeTotAdm
        End Get
        Set(ByVal value As Integer)
            mcgeTotAdm = Value
        End Set
    End Property
    Public Property SemJu() As Integer
        Get
            SemJu = mcgeSemJu
        End Get
        Set(ByVal value As Integer)
            mcgeSemJu = Value
        End Set
    End Property
    Public Property Jusca() As Integer
        Get
            Jusca = mcgeJusca
        End Get
        Set(ByVal value As Integer)
            mcgeJusca = Value
        End Set
    End Property
    Public Property Espon() As Integer
        Get
            Espon = mcgeEspon
        End Get
        Set(ByVal value As Integer)
            mcgeEspon = Value
        End Set
    End Property
    Public Property Apose() As Integer
        Get
            Apose = mcgeApose
        End Get
        Set(ByVal value As Integer)
            mcgeApose = Value
        End Set
    End Property
    Public Property Morte() As Integer
        Get
            Morte = mcgeMorte
        End Get
        Set(ByVal value As Integer)
            mcgeMorte = Value
        End Set
    End Property
    Public Property TraSa() As Integer
        Get
            TraSa = mcgeTraSa
        End Get
        Set(ByVal value As Integer)
            mcgeTraSa = Value
        End Set
    End Property
    Public Property TerCo() As Integer
        Get
            TerCo = mcgeTerCo
        End Get
        Set(ByVal value As Integer)
            mcgeTerCo = Value
        End Set
    End Property
    Public Property TotDem() As Integer
        Get
            TotDem = mcgeTotDem
        End Get
        Set(ByVal value As Integer)
            mcgeTotDem = Value
        End Set
    End Property
    Public Property UDia() As Integer
        Get
            UDia = mcgeUDia
        End Get
        Set(ByVal value As Integer)
            mcgeUDia = Value
        End Set
    End Property
    Public Property Reg50() As String
        Get
            Reg50 = mcgeReg50
        End Get
        Set(ByVal value As String)
            mcgeReg50 = Value
        End Set
    End Property

    '------------
    ' CLASE 50 (Total Geral)
    '------------
    Public Property TotEstab() As Integer
        Get
            TotEstab = mcgeTotEstab
        End Get
        Set(ByVal value As Integer)
            mcgeTotEstab = Value
        End Set
    End Property
    Public Property TotTipo30() As Integer
        Get
            TotTipo30 = mcgeTotTipo30
        End Get
        Set(ByVal value As Integer)
            mcgeTotTipo30 = Value
        End Set
    End Property
    Public Property TotTipo40() As Integer
        Get
            TotTipo40 = mcgeTotTipo40
        End Get
        Set(ByVal value As Integer)
            mcgeTotTipo40 = Value
        End Set
    End Property
    Public Property Reg30A() As String
        Get
            Reg30A = mcgeReg30A
        End Get
        Set(ByVal value As String)
            mcgeReg30A = Value
        End Set
    End Property
    Public Property RacaCor() As String
        Get
            RacaCor = mcgeRacaCor
        End Get
        Set(ByVal value As String)
            mcgeRacaCor = Value
        End Set
    End Property
    Public Property DeficFisico() As String
        Get
            DeficFisico = mcgeDeficFisico
        End Get
        Set(ByVal value As String)
            mcgeDeficFisico = Value
        End Set
    End Property
    Public Property Reg40A() As String
        Get
            Reg40A = mcgeReg40A
        End Get
        Set(ByVal value As String)
            mcgeReg40A = Value
        End Set
    End Property
    Public Property PrzDet() As Integer
        Get
            PrzDet = mcgePrzDet
        End Get
        Set(ByVal value As Integer)
            mcgePrzDet = Value
        End Set
    End Property
    Public Property TermPrz() As Integer
        Get
            TermPrz = mcgeTermPrz
        End Get
        Set(ByVal value As Integer)
            mcgeTermPrz = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigning the connection also sets mvarTotalSet to True, overriding an earlier TotalSet
    ''' value; the object keeps the reference and never closes it.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after each call: 0 success, 1 no matching row or end of set, 2 failure; BuscaChave does
    ''' not change it and reports through its return value instead.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before MontaSet, MontaSetMovim or BuscaChave; leaving it at -1 makes them
    ''' show a message and stop without querying.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    Public Sub MontaSet()
        ' ---------------------------------------------------------------------------------------------------
        ' Método que monta um Set e coloca o ponteiro no primeiro elemento, o retorno pode ser conferido
        ' em Retorno
        ' ---------------------------------------------------------------------------------------------------

        Dim WHAT As String = ""

        ' Both preconditions are checked before On Error, so a missing setting shows its own
        ' message and sets Retorno to 2 without going through oErr.CR_TrataErros.
        If mvarCn Is Nothing Then
            VB6.MsgBox6("oCagedEsp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            VB6.MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo TrataErro

        ' Cleared before the query so that, if Execute fails, sMoveDados and LeProximo find no
        ' recordset and return 1 instead of reading rows left over from an earlier set.
        mvarDset = Nothing

        ' Text values are quoted and passed through fSqlTexto while numbers are concatenated
        ' directly, so NroFilial 3 and NumSeq 12 give "AND cgeNroFilial = 3 ... AND cgeNumSeq =
        ' 12".
        WHAT = "SELECT * FROM CAGED_ESPELHO"
        WHAT = WHAT & " WHERE "
        WHAT = WHAT & " cgeCodEmpresa ='" & fSqlTexto(mcgeCodEmpresa) & "'"
        WHAT = WHAT & " AND cgeNroFilial = " & mcgeNroFilial
        WHAT = WHAT & " AND cgeDataCompet ='" & fSqlTexto(mcgeDataCompet) & "'"
        WHAT = WHAT & " AND cgeTipoRegistro = " & mcgeTipoRegistro
        WHAT = WHAT & " AND cgeNumSeq = " & mcgeNumSeq

        ' The recordset stays open in mvarDset so LeProximo can continue from it; it is released
        ' only by the next MontaSet or MontaSetMovim or by Dispose.
        mvarDset = mvarCn.Execute(WHAT, , 0)

        ' An empty result sets Retorno to 1 and leaves the properties as they were; otherwise the
        ' first row is copied in and sMoveDados sets Retorno to 0 or 2.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If
        Exit Sub
        '
        ' Trata Erro
        '
TrataErro:
        ' Any runtime error after On Error lands here, passes its number and description to
        ' oErr.CR_TrataErros and sets Retorno to 2.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    Public Sub MontaSetMovim()
        ' -----------------------------------------------------------------------------------------------------
        ' Método que monta um Set de Dados para Movimento, e coloca o ponteiro no primeiro elemento
        ' o retorno pode ser conferido em Retorno
        ' -----------------------------------------------------------------------------------------------------

        Dim WHAT As String = ""

        ' Same preconditions, error handling and Retorno codes as MontaSet.
        If mvarCn Is Nothing Then
            VB6.MsgBox6("oCagedEsp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetMovim")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            VB6.MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetMovim")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo TrataErro

        mvarDset = Nothing

        ' Filters only on company, branch and record type, so every competence date and sequence
        ' number of that type comes back; for example company "X", branch 1, type 30 returns all
        ' type-30 rows of that branch across periods, to be walked with LeProximo.
        WHAT = "SELECT * FROM CAGED_ESPELHO"
        WHAT = WHAT & " WHERE "
        WHAT = WHAT & " cgeCodEmpresa ='" & fSqlTexto(mcgeCodEmpresa) & "'"
        WHAT = WHAT & " AND cgeNroFilial = " & mcgeNroFilial
        WHAT = WHAT & " AND cgeTipoRegistro = " & mcgeTipoRegistro


        ' No ORDER BY is added, so LeProximo walks the rows in whatever order the database returns
        ' them.
        mvarDset = mvarCn.Execute(WHAT, , 0)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If
        Exit Sub
        '
        ' Trata Erro
        '
TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Runs the same five-column WHERE as MontaSet on a separate recordset that it closes at once,
    ''' so an open set from MontaSet or MontaSetMovim and the current property values stay
    ''' untouched.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        ' -------------------------------------------
        ' Método que verifica se a Chave Existe
        ' -------------------------------------------

        On Error GoTo TrataErro

        Dim WHAT As String = ""

        ' Without a database type it returns False without querying and without changing
        ' mvarBuscaChave or Retorno.
        If mvarTipoBanco = -1 Then
            VB6.MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
            Exit Function
        End If

        WHAT = "SELECT * FROM CAGED_ESPELHO"
        WHAT = WHAT & " WHERE "
        WHAT = WHAT & " cgeCodEmpresa ='" & fSqlTexto(mcgeCodEmpresa) & "'"
        WHAT = WHAT & " AND cgeNroFilial = " & mcgeNroFilial
        WHAT = WHAT & " AND cgeDataCompet ='" & fSqlTexto(mcgeDataCompet) & "'"
        WHAT = WHAT & " AND cgeTipoRegistro = " & mcgeTipoRegistro
        WHAT = WHAT & " AND cgeNumSeq = " & mcgeNumSeq

        Dim rsChave As ADODB.Recordset = mvarCn.Execute(WHAT, , 0)
        If rsChave.EOF Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If
        rsChave.Close()
        ' Marks that a lookup completed; the error path sets it back to False.
        mvarBuscaChave = True
Sair:
        Exit Function
        '
        ' Trata Erro
        '
TrataErro:
        ' Errors also return False, the same value as a missing key, so mvarBuscaChave is what
        ' tells the two cases apart.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
        mvarBuscaChave = False
        BuscaChave = False
        Resume Sair
    End Function

    Public Sub Salva()
        ' -------------------------------------------------------------------
        ' Método que salva um registro na CAGED_ESPELHO
        ' Criado          : 17/12/2003
        ' -------------------------------------------------------------------
        Dim SQL As String = ""

        On Error GoTo TrataErro

        ' Column names here and values below must stay in the same order, one value per column; a
        ' new column has to be added to both lists and to sMoveDados.
        SQL = "INSERT INTO CAGED_ESPELHO("

        SQL = SQL & "cgeCodEmpresa,"
        SQL = SQL & "cgeNroFilial,"
        SQL = SQL & "cgeDataCompet,"
        SQL = SQL & "cgeTipoRegistro,"
        SQL = SQL & "cgeNumSeq,"
        SQL = SQL & "cgeReg30,"
        SQL = SQL & "cgeCodPessoa,"
        SQL = SQL & "cgeNroMatrExterno,"
        SQL = SQL & "cgeTipoPessoa,"
        SQL = SQL & "cgePisPasep,"
        SQL = SQL & "cgeSexo,"
        SQL = SQL & "cgeDataNasc,"
        SQL = SQL & "cgeInstrucao,"
        SQL = SQL & "cgeCBO,"
        SQL = SQL & "cgeRemuneracao,"
        SQL = SQL & "cgeHorTrab,"
        SQL = SQL & "cgeDataAdm,"
        SQL = SQL & "cgeTpMovto,"
        SQL = SQL & "cgeDiaDemis,"
        SQL = SQL & "cgeNomeColab,"
        SQL = SQL & "cgeNrCart,"
        SQL = SQL & "cgeSrCart,"
        SQL = SQL & "cgeUFCart,"
        SQL = SQL & "cgeReg40,"
        SQL = SQL & "cge1Dia,"
        SQL = SQL & "cge1Empr,"
        SQL = SQL & "cgeReEmpr,"
        SQL = SQL & "cgeTraEn,"
        SQL = SQL & "cgeReInt,"
        SQL = SQL & "cgeTotAdm,"
        SQL = SQL & "cgeSemJu,"
        SQL = SQL & "cgeJusca,"
        SQL = SQL & "cgeEspon,"
        SQL = SQL & "cgeApose,"
        SQL = SQL & "cgeMorte,"
        SQL = SQL & "cgeTraSa,"
        SQL = SQL & "cgeTerCo,"
        SQL = SQL & "cgeTotDem,"
        SQL = SQL & "cgeUDia,"
        SQL = SQL & "cgeReg50,"
        SQL = SQL & "cgeTotEstab,"
        SQL = SQL & "cgeTotTipo30,"
        SQL = SQL & "cgeTotTipo40,"
        SQL = SQL & "cgeReg30A,"
        SQL = SQL & "cgeRacaCor,"
        SQL = SQL & "cgeDeficFisico,"
        SQL = SQL & "cgeReg40A,"
        SQL = SQL & "cgePrzDet,"
        SQL = SQL & "cgeTermPrz)"
        SQL = SQL & " VALUES ("
        ' Key columns come first: text in quotes after fSqlTexto, numbers concatenated as they
        ' are.
        SQL = SQL & "'" & fSqlTexto(mcgeCodEmpresa) & "',"
        SQL = SQL & mcgeNroFilial & ","
        SQL = SQL & "'" & fSqlTexto(mcgeDataCompet) & "',"
        SQL = SQL & mcgeTipoRegistro & ","
        SQL = SQL & mcgeNumSeq & ","

        SQL = SQL & "'" & fSqlTexto(mcgeReg30) & "',"
        SQL = SQL & mcgeCodPessoa & ","
        SQL = SQL & mcgeNroMatrExterno & ","
        SQL = SQL & "'" & fSqlTexto(mcgeTipoPessoa) & "',"
        ' PisPasep and, further down, NomeColab go through oLib.CR_fCheckTexto instead of
        ' fSqlTexto before being put between quotes.
        SQL = SQL & "'" & oLib.CR_fCheckTexto(mcgePisPasep) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeSexo) & "',"
        ' A blank or all-space date becomes SQL NULL; otherwise oLib.CR_FormatDataEdit renders it
        ' for the database type in mvarTipoBanco, and no quotes are added around its result here.
        If Trim(mcgeDataNasc) = "" Then
            SQL = SQL & "NULL,"
        Else
            SQL = SQL & oLib.CR_FormatDataEdit(mcgeDataNasc, mvarTipoBanco, "") & ","
        End If
        ' Only a value starting with "0" keeps its last character; anything else, including an
        ' empty string, is written as a single space: "05" gives '5', "12" gives ' ', "" gives '
        ' '.
        If Left(mcgeInstrucao, 1) <> "0" Then
            SQL = SQL & "' ',"
        Else
            SQL = SQL & "'" & fSqlTexto(VB.Right(mcgeInstrucao, 1)) & "',"
        End If
        SQL = SQL & "'" & fSqlTexto(mcgeCBO) & "',"
        ' The Double goes through oLib.CR_DesformatVlr and is written without quotes, like the
        ' other numeric columns.
        SQL = SQL & oLib.CR_DesformatVlr(mcgeRemuneracao) & ","
        SQL = SQL & mcgeHorTrab & ","
        If Trim(mcgeDataAdm) = "" Then
            SQL = SQL & "NULL,"
        Else
            SQL = SQL & oLib.CR_FormatDataEdit(mcgeDataAdm, mvarTipoBanco, "") & ","
        End If
        SQL = SQL & "'" & fSqlTexto(mcgeTpMovto) & "',"
        SQL = SQL & mcgeDiaDemis & ","
        SQL = SQL & "'" & oLib.CR_fCheckTexto(mcgeNomeColab) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeNrCart) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeSrCart) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeUFCart) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeReg40) & "',"

        SQL = SQL & mcge1Dia & ","
        SQL = SQL & mcge1Empr & ","
        SQL = SQL & mcgeReEmpr & ","
        SQL = SQL & mcgeTraEn & ","
        SQL = SQL & mcgeReInt & ","
        SQL = SQL & mcgeTotAdm & ","
        SQL = SQL & mcgeSemJu & ","
        SQL = SQL & mcgeJusca & ","
        SQL = SQL & mcgeEspon & ","
        SQL = SQL & mcgeApose & ","
        SQL = SQL & mcgeMorte & ","
        SQL = SQL & mcgeTraSa & ","
        SQL = SQL & mcgeTerCo & ","
        SQL = SQL & mcgeTotDem & ","
        SQL = SQL & mcgeUDia & ","
        SQL = SQL & "'" & fSqlTexto(mcgeReg50) & "',"

        SQL = SQL & mcgeTotEstab & ","
        SQL = SQL & mcgeTotTipo30 & ","
        SQL = SQL & mcgeTotTipo40 & ","
        SQL = SQL & "'" & fSqlTexto(mcgeReg30A) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeRacaCor) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeDeficFisico) & "',"
        SQL = SQL & "'" & fSqlTexto(mcgeReg40A) & "',"
        SQL = SQL & mcgePrzDet & ","
        SQL = SQL & mcgeTermPrz & ")"

        ' No existence check is made before the INSERT; BuscaChave can be called first with the
        ' same key properties to see whether the row is already there.
        mvarCn.Execute(SQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)

        mvarRetorno = 0

Sair:
        Exit Sub
        '
        ' Trata Erro
        '
TrataErro:
        ' The full SQL text is appended to the error description so the failing statement can be
        ' seen; Resume Sair then leaves with Retorno 2.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva" & "  " & "Sql: " & SQL)
        mvarRetorno = 2
        Resume Sair
    End Sub

    ''' <summary>
    ''' Copies the current row of mvarDset into every field, in the same groups as Salva, replacing
    ''' DBNull with an empty string for text and 0 for numbers.
    ''' </summary>
    Private Sub sMoveDados()
        ' -------------------------------------------------------------------
        ' Método que move os dados do set para as properties
        ' -------------------------------------------------------------------

        On Error GoTo TrataErro

        'Verifica se existe o conjunto
        If mvarDset Is Nothing Then
            ' A missing recordset (as after a failed query) or a position past the last row leaves
            ' all fields unchanged and sets Retorno to 1.
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' CAGED_ESPELHO
        If IsDBNull(mvarDset.Fields("cgeCodEmpresa").Value) Then
            mcgeCodEmpresa = ""
        Else
            ' Non-null values are assigned straight from the field's Value and converted by VB to
            ' the field's type; a value that does not convert raises an error, jumps to TrataErro
            ' with Retorno 2 and leaves the fields already read overwritten.
            mcgeCodEmpresa = mvarDset.Fields("cgeCodEmpresa").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeNroFilial").Value) Then
            mcgeNroFilial = 0
        Else
            mcgeNroFilial = mvarDset.Fields("cgeNroFilial").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeDataCompet").Value) Then
            mcgeDataCompet = ""
        Else
            mcgeDataCompet = mvarDset.Fields("cgeDataCompet").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTipoRegistro").Value) Then
            mcgeTipoRegistro = 0
        Else
            mcgeTipoRegistro = mvarDset.Fields("cgeTipoRegistro").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeNumSeq").Value) Then
            mcgeNumSeq = 0
        Else
            mcgeNumSeq = mvarDset.Fields("cgeNumSeq").Value
        End If

        'Classe 30(Movimento Desligamento)
        If IsDBNull(mvarDset.Fields("cgeReg30").Value) Then
            mcgeReg30 = ""
        Else
            mcgeReg30 = mvarDset.Fields("cgeReg30").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeCodPessoa").Value) Then
            mcgeCodPessoa = 0
        Else
            mcgeCodPessoa = mvarDset.Fields("cgeCodPessoa").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeNroMatrExterno").Value) Then
            mcgeNroMatrExterno = 0
        Else
            mcgeNroMatrExterno = mvarDset.Fields("cgeNroMatrExterno").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTipoPessoa").Value) Then
            mcgeTipoPessoa = ""
        Else
            mcgeTipoPessoa = mvarDset.Fields("cgeTipoPessoa").Value
        End If
        If IsDBNull(mvarDset.Fields("cgePisPasep").Value) Then
            mcgePisPasep = ""
        Else
            mcgePisPasep = mvarDset.Fields("cgePisPasep").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeSexo").Value) Then
            mcgeSexo = ""
        Else
            mcgeSexo = mvarDset.Fields("cgeSexo").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeDataNasc").Value) Then
            mcgeDataNasc = ""
        Else
            mcgeDataNasc = mvarDset.Fields("cgeDataNasc").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeInstrucao").Value) Then
            mcgeInstrucao = ""
        Else
            mcgeInstrucao = mvarDset.Fields("cgeInstrucao").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeCBO").Value) Then
            mcgeCBO = ""
        Else
            mcgeCBO = mvarDset.Fields("cgeCBO").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeRemuneracao").Value) Then
            mcgeRemuneracao = 0
        Else
            ' Unlike the other numeric columns, remuneration passes through oLib.CR_fFormataValor
            ' before assignment.
            mcgeRemuneracao = oLib.CR_fFormataValor(mvarDset.Fields("cgeRemuneracao").Value)
        End If
        If IsDBNull(mvarDset.Fields("cgeHorTrab").Value) Then
            mcgeHorTrab = 0
        Else
            mcgeHorTrab = mvarDset.Fields("cgeHorTrab").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeDataAdm").Value) Then
            mcgeDataAdm = ""
        Else
            mcgeDataAdm = mvarDset.Fields("cgeDataAdm").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTpMovto").Value) Then
            mcgeTpMovto = ""
        Else
            mcgeTpMovto = mvarDset.Fields("cgeTpMovto").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeDiaDemis").Value) Then
            mcgeDiaDemis = 0
        Else
            mcgeDiaDemis = mvarDset.Fields("cgeDiaDemis").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeNomeColab").Value) Then
            mcgeNomeColab = ""
        Else
            mcgeNomeColab = mvarDset.Fields("cgeNomeColab").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeNrCart").Value) Then
            mcgeNrCart = ""
        Else
            mcgeNrCart = mvarDset.Fields("cgeNrCart").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeSrCart").Value) Then
            mcgeSrCart = ""
        Else
            mcgeSrCart = mvarDset.Fields("cgeSrCart").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeUFCart").Value) Then
            mcgeUFCart = ""
        Else
            mcgeUFCart = mvarDset.Fields("cgeUFCart").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReg40").Value) Then
            mcgeReg40 = ""
        Else
            mcgeReg40 = mvarDset.Fields("cgeReg40").Value
        End If

        'CLASE 40 (Espelho)
        If IsDBNull(mvarDset.Fields("cge1Dia").Value) Then
            mcge1Dia = 0
        Else
            mcge1Dia = mvarDset.Fields("cge1Dia").Value
        End If
        If IsDBNull(mvarDset.Fields("cge1Empr").Value) Then
            mcge1Empr = 0
        Else
            mcge1Empr = mvarDset.Fields("cge1Empr").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReEmpr").Value) Then
            mcgeReEmpr = 0
        Else
            mcgeReEmpr = mvarDset.Fields("cgeReEmpr").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTraEn").Value) Then
            mcgeTraEn = 0
        Else
            mcgeTraEn = mvarDset.Fields("cgeTraEn").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReInt").Value) Then
            mcgeReInt = 0
        Else
            mcgeReInt = mvarDset.Fields("cgeReInt").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTotAdm").Value) Then
            mcgeTotAdm = 0
        Else
            mcgeTotAdm = mvarDset.Fields("cgeTotAdm").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeSemJu").Value) Then
            mcgeSemJu = 0
        Else
            mcgeSemJu = mvarDset.Fields("cgeSemJu").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeJusca").Value) Then
            mcgeJusca = 0
        Else
            mcgeJusca = mvarDset.Fields("cgeJusca").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeEspon").Value) Then
            mcgeEspon = 0
        Else
            mcgeEspon = mvarDset.Fields("cgeEspon").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeApose").Value) Then
            mcgeApose = 0
        Else
            mcgeApose = mvarDset.Fields("cgeApose").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeMorte").Value) Then
            mcgeMorte = 0
        Else
            mcgeMorte = mvarDset.Fields("cgeMorte").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTraSa").Value) Then
            mcgeTraSa = 0
        Else
            mcgeTraSa = mvarDset.Fields("cgeTraSa").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTerCo").Value) Then
            mcgeTerCo = 0
        Else
            mcgeTerCo = mvarDset.Fields("cgeTerCo").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTotDem").Value) Then
            mcgeTotDem = 0
        Else
            mcgeTotDem = mvarDset.Fields("cgeTotDem").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeUDia").Value) Then
            mcgeUDia = 0
        Else
            mcgeUDia = mvarDset.Fields("cgeUDia").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReg50").Value) Then
            mcgeReg50 = ""
        Else
            mcgeReg50 = mvarDset.Fields("cgeReg50").Value
        End If

        ' CLASSE 50 (Total Geral)
        If IsDBNull(mvarDset.Fields("cgeTotEstab").Value) Then
            mcgeTotEstab = 0
        Else
            mcgeTotEstab = mvarDset.Fields("cgeTotEstab").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTotTipo30").Value) Then
            mcgeTotTipo30 = 0
        Else
            mcgeTotTipo30 = mvarDset.Fields("cgeTotTipo30").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTotTipo40").Value) Then
            mcgeTotTipo40 = 0
        Else
            mcgeTotTipo40 = mvarDset.Fields("cgeTotTipo40").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReg30A").Value) Then
            mcgeReg30A = ""
        Else
            mcgeReg30A = mvarDset.Fields("cgeReg30A").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeRacaCor").Value) Then
            mcgeRacaCor = ""
        Else
            mcgeRacaCor = mvarDset.Fields("cgeRacaCor").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeDeficFisico").Value) Then
            mcgeDeficFisico = ""
        Else
            mcgeDeficFisico = mvarDset.Fields("cgeDeficFisico").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeReg40A").Value) Then
            mcgeReg40A = ""
        Else
            mcgeReg40A = mvarDset.Fields("cgeReg40A").Value
        End If
        If IsDBNull(mvarDset.Fields("cgePrzDet").Value) Then
            mcgePrzDet = 0
        Else
            mcgePrzDet = mvarDset.Fields("cgePrzDet").Value
        End If
        If IsDBNull(mvarDset.Fields("cgeTermPrz").Value) Then
            mcgeTermPrz = 0
        Else
            mcgeTermPrz = mvarDset.Fields("cgeTermPrz").Value
        End If

        ' Reached only when every column was copied without error.
        mvarRetorno = 0
        Exit Sub
        '
        ' Trata Erro
        '
TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Example: the text it's is returned as it''s, so inside '...' the database reads one quote
    ''' and the literal is not cut short.
    ''' </summary>
    Private Function fSqlTexto(ByVal pTexto As String) As String
        ' Duplica as aspas simples para uso do texto dentro de uma instrução SQL
        fSqlTexto = Replace(pTexto, "'", "''")
    End Function

    ''' <summary>
    ''' pModo 0 deletes only the rows of the current CodEmpresa; any other value leaves the DELETE
    ''' without WHERE and removes every row of the table. Retorno is 0 on success, 2 on error.
    ''' </summary>
    Public Sub Exclui(ByVal pModo As Short)
        ' -------------------------------------------------------------------
        ' Método que exclui um registro no CAGED_ESPELHO
        ' Criado          : 17/12/2003
        ' -------------------------------------------------------------------
        Dim SQL As String = ""

        On Error GoTo TrataErro
        SQL = "DELETE FROM CAGED_ESPELHO"
        ' For example Exclui(0) with CodEmpresa "X" removes all branches, periods and record types
        ' of X, while Exclui(1) removes the rows of all companies.
        If pModo = 0 Then
            SQL = SQL & " WHERE cgeCodEmpresa ='" & fSqlTexto(mcgeCodEmpresa) & "'"
        End If
        mvarCn.Execute(SQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
        mvarRetorno = 0
        Exit Sub
        '
        ' Trata Erro
        '
TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Call only after MontaSet or MontaSetMovim succeeded; because they already loaded the first
    ''' row, the first call here moves to the second, and the caller loops until Retorno becomes 1.
    ''' </summary>
    Public Sub LeProximo()
        ' -----------------------------------------------------------------------------------
        ' Método que se movimenta no conjunto e chama o MoveDados() sempre de um elemento
        ' -----------------------------------------------------------------------------------

        On Error Resume Next


        ' With On Error Resume Next an error from MoveNext is skipped and the EOF test below
        ' decides the result; errors inside sMoveDados are still handled by its own TrataErro.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        Else
            mvarDset.MoveNext()
        End If

        ' After the last row EOF is True and Retorno becomes 1, with the properties still holding
        ' the last row read.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If
        Exit Sub
    End Sub

    '====================================================================================
    Sub New()
        '
        ' Inicializa as variáveis
        '
        MyBase.New()
        ' Class_Initialize_VB6 has an empty body; the field initializers above already set
        ' mvarTipoBanco to -1 and most strings to empty.
        Class_Initialize_VB6()
    End Sub
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Drops the reference to the open recordset only; the connection from BD remains with the
    ''' caller.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mvarDset = Nothing

    End Sub
    '====================================================================================

#Region "IDisposable Support"

    ' Não Sobrescrevo o Finalize porque este codigo não pode ser alterado.

    ' Esta procedure é adicionada por Visual Basic para implemetar corretamente o 
    ' Pattern de Disposable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Não Modifique este Método. Coloque o Código de Limpeza em Dispose(disposing As Boolean).
        Dispose(False)
        ' Dispose passes False, and Dispose(disposing) runs the same cleanup whatever the
        ' argument; SuppressFinalize tells the runtime not to finalize this object.
        GC.SuppressFinalize(Me)
    End Sub

    'IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Ignores disposing and releases mvarDset through Class_Terminate_VB6; calling Dispose
        ' again just sets the field to Nothing once more.
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
