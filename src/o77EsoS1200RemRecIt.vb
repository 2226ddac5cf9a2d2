' Maps one row of the ESO_S1200_REMUN_REC_ITENS table onto private fields exposed as properties,
' and runs that row's database work through an ADODB connection supplied by the caller. A caller
' sets BDConexao and BDClasse and fills the key properties. For reads, MontaSet and LeProximo copy
' each row into the fields through sMoveDados. For writes, BuscaChave is followed by Salva, Exclui
' deletes, and SalvaDireto inserts without a check; for database type 1, SalvaDireto queues its
' inserts and runs them together. Every statement is built as marked-up text and passed to
' oSQL.CR_Traduz, and only the resulting CR_SQLGerado is executed. Outcomes are reported through
' Retorno and through dialogs from oErr.CR_ExibeErros, not through exceptions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CR77Lib
''' <summary>
''' Each instance holds a single item row at a time. Reading a row through sMoveDados overwrites
''' every field, so any values meant for a write must be set after any read done on the same
''' instance.
''' </summary>
Friend Class o77EsoS1200RemRecIt
    Implements System.IDisposable


    '
    '--- o77EsoS1200RemRecIt - ESO_S1200_REMUN_REC_ITENS
    '
    Private Const ctObj As String = "o77EsoS1200RemRecIt"



    '->> Variáveis auxiliares para tratamento de dados
    Dim mChaveExiste As Boolean
    ''' <summary>
    ''' mBuscaChave is True only after a BuscaChave query has run to completion, and mChaveExiste
    ''' then records whether the key matched a row. Salva refuses to run until mBuscaChave is True
    ''' and picks insert or update from mChaveExiste. Neither flag is reset when key properties
    ''' change, so BuscaChave has to be repeated for each new key.
    ''' </summary>
    Dim mBuscaChave As Boolean

    '->> Variáveis auxiliares para conexão c/ Banco de Dados
    Dim mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados reads the current row from
    ''' it.
    ''' </summary>
    Dim mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome of the last call, read through Retorno: 0 for success, 1 when no row was found or
    ''' the end of the recordset was reached, 2 for an error already shown through oErr.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet narrows the select to one item by ideChaveLocal and codRubr. When True,
    ''' it returns all items of the header key ordered by those two columns. Assigning BDConexao
    ''' turns this on, so TotalSet = False has to come after the connection is assigned.
    ''' </summary>
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short
    ''' <summary>
    ''' Database type set through BDClasse. The constructor sets -1, meaning not yet set, which
    ''' MontaSet and BuscaChave reject. Type 1 switches SalvaDireto to batching its inserts into
    ''' SqlDr.
    ''' </summary>
    Dim mTipoBanco As Short

    '--- Declaração de campos do select
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mideRecPgto As String
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String
    Private mideEstabLotCodLotacao As String
    Private mideChaveLocal As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcodRubr As String
    Private mideTabRubr As String
    Private mqtdRubr As Double
    Private mfatorRubr As Double
    Private mvrUnit As Double
    Private mvrRubr As Double
    Private mqtdDiasAv As Short
    Private mindSimples As Short
    Private mgrauExp As Short
    Private mcodConv0 As String
    Private mcodConv1 As String
    Private mcodConv2 As String
    Private mcodConv3 As String
    Private mcodConv4 As String
    Private mcodConv5 As String
    Private mcodConv6 As String
    Private mcodConv7 As String
    Private mcodConv8 As String
    Private mcodConv9 As String

    '-- Variáveis para compor SQL dinâmico
    Private SqlDr As String

    '--- Declaração de métodos Set e Get

    Public Property qtdDiasAv() As Short
        Get
            qtdDiasAv = mqtdDiasAv
        End Get
        Set(ByVal Value As Short)
            mqtdDiasAv = Value
        End Set
    End Property

    Public Property fatorRubr() As Double
        Get
            fatorRubr = mfatorRubr
        End Get
        Set(ByVal Value As Double)
            mfatorRubr = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared as Object because sMoveDados stores either the column value or an empty string for
    ''' NULL. The value is concatenated after an @ marker in every WHERE clause, and a value that is
    ''' blank after trimming makes both inserts write NULL.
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
    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
        End Set
    End Property
    Public Property ideEstabLotTpInsc() As Short
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
        Set(ByVal Value As Short)
            mideEstabLotTpInsc = Value
        End Set
    End Property
    Public Property ideEstabLotNrInsc() As String
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
        Set(ByVal Value As String)
            mideEstabLotNrInsc = Value
        End Set
    End Property
    Public Property ideEstabLotCodLotacao() As String
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
        Set(ByVal Value As String)
            mideEstabLotCodLotacao = Value
        End Set
    End Property
    ''' <summary>
    ''' ideChaveLocal and codRubr, together with DataGeracao, HoraGeracao, CodEmpresa, Competencia,
    ''' cpfTrab, ideRecPgto and CodPessoa, form the nine-column key matched by BuscaChave, Exclui
    ''' and the UPDATE in Salva. They are the only key parts MontaSet drops when TotalSet is True.
    ''' </summary>
    Public Property ideChaveLocal() As String
        Get
            ideChaveLocal = mideChaveLocal
        End Get
        Set(ByVal Value As String)
            mideChaveLocal = Value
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
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property
    Public Property codRubr() As String
        Get
            codRubr = mcodRubr
        End Get
        Set(ByVal Value As String)
            mcodRubr = Value
        End Set
    End Property
    Public Property ideTabRubr() As String
        Get
            ideTabRubr = mideTabRubr
        End Get
        Set(ByVal Value As String)
            mideTabRubr = Value
        End Set
    End Property
    ''' <summary>
    ''' Read through oLib.CR_fFormataValor in sMoveDados, as are fatorRubr, vrUnit and vrRubr,
    ''' instead of being assigned straight from the column.
    ''' </summary>
    Public Property qtdRubr() As Double
        Get
            qtdRubr = mqtdRubr
        End Get
        Set(ByVal Value As Double)
            mqtdRubr = Value
        End Set
    End Property
    Public Property vrUnit() As Double
        Get
            vrUnit = mvrUnit
        End Get
        Set(ByVal Value As Double)
            mvrUnit = Value
        End Set
    End Property
    Public Property vrRubr() As Double
        Get
            vrRubr = mvrRubr
        End Get
        Set(ByVal Value As Double)
            mvrRubr = Value
        End Set
    End Property
    Public Property indSimples() As Short
        Get
            indSimples = mindSimples
        End Get
        Set(ByVal Value As Short)
            mindSimples = Value
        End Set
    End Property
    Public Property grauExp() As Short
        Get
            grauExp = mgrauExp
        End Get
        Set(ByVal Value As Short)
            mgrauExp = Value
        End Set
    End Property
    ''' <summary>
    ''' codConv0 to codConv9 are ten separate string columns that every insert and update writes in
    ''' numeric order; each starts as an empty string from the constructor.
    ''' </summary>
    Public Property codConv0() As String
        Get
            codConv0 = mcodConv0
        End Get
        Set(ByVal Value As String)
            mcodConv0 = Value
        End Set
    End Property
    Public Property codConv1() As String
        Get
            codConv1 = mcodConv1
        End Get
        Set(ByVal Value As String)
            mcodConv1 = Value
        End Set
    End Property
    Public Property codConv2() As String
        Get
            codConv2 = mcodConv2
        End Get
        Set(ByVal Value As String)
            mcodConv2 = Value
        End Set
    End Property
    Public Property codConv3() As String
        Get
            codConv3 = mcodConv3
        End Get
        Set(ByVal Value As String)
            mcodConv3 = Value
        End Set
    End Property
    Public Property codConv4() As String
        Get
            codConv4 = mcodConv4
        End Get
        Set(ByVal Value As String)
            mcodConv4 = Value
        End Set
    End Property
    Public Property codConv5() As String
        Get
            codConv5 = mcodConv5
        End Get
        Set(ByVal Value As String)
            mcodConv5 = Value
        End Set
    End Property
    Public Property codConv6() As String
        Get
            codConv6 = mcodConv6
        End Get
        Set(ByVal Value As String)
            mcodConv6 = Value
        End Set
    End Property
    Public Property codConv7() As String
        Get
            codConv7 = mcodConv7
        End Get
        Set(ByVal Value As String)
            mcodConv7 = Value
        End Set
    End Property
    Public Property codConv8() As String
        Get
            codConv8 = mcodConv8
        End Get
        Set(ByVal Value As String)
            mcodConv8 = Value
        End Set
    End Property
    Public Property codConv9() As String
        Get
            codConv9 = mcodConv9
        End Get
        Set(ByVal Value As String)
            mcodConv9 = Value
        End Set
    End Property

    '--- Métodos de Banco de Dados

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            'Cria objeto de conexao
            mCnx = New ADODB.Connection
            'Aponta pra conexao criada
            mCnx = Value
            ' Assigning a connection always switches MontaSet to the ordered full-list mode; set
            ' TotalSet to False afterwards to fetch a single item.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' The only way to put MontaSet back into single-item mode after BDConexao has been assigned.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides recording the type, seeding SqlDr with "Begin " for type 1 opens the block that
    ''' SalvaDireto fills and SalvaDireto(9) closes. Setting it to 1 again restarts the block and
    ''' discards any inserts still queued.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        ' 1 - SQL
        ' 2 - Oracle
        ' 3 - MySql
        Set(ByVal Value As Short)
            mTipoBanco = Value
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the select for the current key fields and loads the first row into the properties
    ''' through sMoveDados, leaving mDset positioned there for LeProximo. Retorno becomes 1 when
    ''' nothing matched, and 2 when the connection or database type is missing, translation fails or
    ''' an error is raised. For example, with TotalSet True and three stored items under the header
    ''' key, the first item in ideChaveLocal, codRubr order is loaded and two LeProximo calls reach
    ''' the other two.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo MontaSet_Error

        Dim s_SQL As String
        '--->
        s_SQL = ""

        ' Checked before any SQL is built, so a missing connection is reported through oErr rather
        ' than failing inside Execute.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' -1 is the constructor's value, so this catches a caller that never assigned BDClasse.
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is released and replaced, so a LeProximo loop on
        ' this instance continues over the new result.
        mDset = Nothing
        mDset = New ADODB.Recordset

        s_SQL = "SELECT * "
        s_SQL = s_SQL & " FROM ESO_S1200_REMUN_REC_ITENS"
        s_SQL = s_SQL & " WHERE "
        ' Values are spliced into the text with type markers: @ before the date, $[ ] around
        ' strings, % before integer fields, and # before doubles in the writes. The marked text is
        ' what oSQL.CR_Traduz receives, and only its CR_SQLGerado output reaches the database.
        s_SQL = s_SQL & " DataGeracao = @" & mDataGeracao
        s_SQL = s_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s_SQL = s_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        s_SQL = s_SQL & " AND Competencia = %" & mCompetencia
        s_SQL = s_SQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        s_SQL = s_SQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        s_SQL = s_SQL & " AND CodPessoa = %" & mCodPessoa

        ' Single-item mode adds the last two key columns so the full nine-column key is matched.
        ' Full mode instead orders the header's items so LeProximo visits them by ideChaveLocal,
        ' then codRubr.
        If mTotalSet = False Then
            s_SQL = s_SQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            s_SQL = s_SQL & " AND codRubr =$[" & mcodRubr & "]"

        Else
            s_SQL = s_SQL & " Order By ideChaveLocal, codRubr ASC"
        End If

        With oSQL
            ' On translation failure, both the error message and the generated SQL text are passed
            ' to the dialog.
            If Not .CR_Traduz(s_SQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With
        '--->
        If mDset.EOF Then
            ' With no matching row the fields keep their previous values, since sMoveDados is not
            ' called.
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 when it succeeds, so no success code is set here.
        Call sMoveDados()

Exit Sub
MontaSet_Error:
         Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the full nine-column key exists, returns the answer and records it
    ''' for Salva. It returns False both when no row matches and when the check could not run. The
    ''' two cases differ only in mBuscaChave, which is True only in the first, so afterwards Salva
    ''' inserts in one case and refuses in the other.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Error

        Dim s_SQL As String
        Dim rs As Recordset
        '--->
        s_SQL = ""
        ' Cleared first so that an early exit or a failure leaves Salva blocked instead of relying
        ' on a previous result.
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

        s_SQL = "SELECT * FROM ESO_S1200_REMUN_REC_ITENS"
        s_SQL = s_SQL & " WHERE "
        s_SQL = s_SQL & " DataGeracao = @" & mDataGeracao
        s_SQL = s_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s_SQL = s_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        s_SQL = s_SQL & " AND Competencia = %" & mCompetencia
        s_SQL = s_SQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        s_SQL = s_SQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        s_SQL = s_SQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        s_SQL = s_SQL & " AND CodPessoa = %" & mCodPessoa
        s_SQL = s_SQL & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(s_SQL, False) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Skips the EOF test with mBuscaChave still False; rs is never assigned on this
                ' path.
                GoTo BuscaChave_Resume
            End If
        End With

        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set only once the query result has been examined, which marks mChaveExiste as valid for
        ' Salva.
        mBuscaChave = True
' Common exit for success, translation failure and handled errors, releasing the recordset used
' only for the existence test.
BuscaChave_Resume:
        '--->
        rs = Nothing
Exit Function
BuscaChave_Error:
         Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resumes at the common exit so rs is released even after an error.
        Resume BuscaChave_Resume
    End Function

    ''' <summary>
    ''' Inserts or updates the current row depending on pModo and on the last BuscaChave result,
    ''' which must have run for the same key. pModo 1 is accepted only when the key was not found
    ''' and produces an INSERT. Any other value is accepted only when the key was found and produces
    ''' an UPDATE. For example, BuscaChave returning True followed by Salva(1) shows oErr code 15
    ''' and sets Retorno to 2 without touching the table, while Salva(2) updates the row.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        'Salva(1) ' Inclusao
        'Salva(2) ' Alteracao
        On Error GoTo Salva_Error

        Dim s_SQL As String
        Dim Modo As Short

        '--->
        s_SQL = ""

        ' Without a completed BuscaChave, mChaveExiste carries no meaning, so the write is
        ' refused.
        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                Modo = 1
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
                ' Modo 0 selects the UPDATE branch below. Modo is a local value so the retry label
                ' can rebuild the same kind of statement.
                Modo = 0
            End If
        End If

' Target of the retry path in Salva_Error: the statement is rebuilt from the current fields and
' executed again.
Salva_Grava:
        If Modo = 1 Then 'Insert
            '
            '--- INSERT na Tabela ESO_S1200_REMUN_REC_ITENS
            '
            s_SQL = "INSERT INTO ESO_S1200_REMUN_REC_ITENS("
            ' The column list and the VALUES list must stay in the same order; vrRubr and
            ' qtdDiasAv come last in both, not beside the other value columns.
            s_SQL = s_SQL & "DataGeracao,"
            s_SQL = s_SQL & "HoraGeracao,"
            s_SQL = s_SQL & "CodEmpresa,"
            s_SQL = s_SQL & "Competencia,"
            s_SQL = s_SQL & "cpfTrab,"
            s_SQL = s_SQL & "ideRecPgto,"
            s_SQL = s_SQL & "ideEstabLotTpInsc,"
            s_SQL = s_SQL & "ideEstabLotNrInsc,"
            s_SQL = s_SQL & "ideEstabLotCodLotacao,"
            s_SQL = s_SQL & "ideChaveLocal,"
            s_SQL = s_SQL & "CodPessoa,"
            s_SQL = s_SQL & "matricula,"
            s_SQL = s_SQL & "codRubr,"
            s_SQL = s_SQL & "ideTabRubr,"
            s_SQL = s_SQL & "qtdRubr,"
            s_SQL = s_SQL & "fatorRubr,"
            s_SQL = s_SQL & "vrUnit,"
            s_SQL = s_SQL & "indSimples,"
            s_SQL = s_SQL & "grauExp,"
            s_SQL = s_SQL & "codConv0,"
            s_SQL = s_SQL & "codConv1,"
            s_SQL = s_SQL & "codConv2,"
            s_SQL = s_SQL & "codConv3,"
            s_SQL = s_SQL & "codConv4,"
            s_SQL = s_SQL & "codConv5,"
            s_SQL = s_SQL & "codConv6,"
            s_SQL = s_SQL & "codConv7,"
            s_SQL = s_SQL & "codConv8,"
            s_SQL = s_SQL & "codConv9,"
            s_SQL = s_SQL & "vrRubr, qtdDiasAv)"
            s_SQL = s_SQL & " VALUES ("

            ' A DataGeracao that is blank after trimming, such as the empty string sMoveDados
            ' stores for a NULL column, is written as NULL. Otherwise it gets the @ marker as in
            ' the WHERE clauses.
            If Trim(mDataGeracao) = "" Then
                s_SQL = s_SQL & "NULL,"
            Else
                s_SQL = s_SQL & "@" & mDataGeracao & ","
            End If
            s_SQL = s_SQL & "$[" & mHoraGeracao & "],"
            s_SQL = s_SQL & "$[" & mCodEmpresa & "],"
            s_SQL = s_SQL & "%" & mCompetencia & ","
            s_SQL = s_SQL & "$[" & mcpfTrab & "],"
            s_SQL = s_SQL & "$[" & mideRecPgto & "],"
            s_SQL = s_SQL & "%" & mideEstabLotTpInsc & ","
            s_SQL = s_SQL & "$[" & mideEstabLotNrInsc & "],"
            s_SQL = s_SQL & "$[" & mideEstabLotCodLotacao & "],"
            s_SQL = s_SQL & "$[" & mideChaveLocal & "],"
            s_SQL = s_SQL & "%" & mCodPessoa & ","
            s_SQL = s_SQL & "$[" & mmatricula & "],"
            s_SQL = s_SQL & "$[" & mcodRubr & "],"
            s_SQL = s_SQL & "$[" & mideTabRubr & "],"
            s_SQL = s_SQL & "#" & mqtdRubr & ","
            s_SQL = s_SQL & "#" & mfatorRubr & ","
            s_SQL = s_SQL & "#" & mvrUnit & ","
            s_SQL = s_SQL & "%" & mindSimples & ","
            s_SQL = s_SQL & "%" & mgrauExp & ","
            s_SQL = s_SQL & "$[" & mcodConv0 & "],"
            s_SQL = s_SQL & "$[" & mcodConv1 & "],"
            s_SQL = s_SQL & "$[" & mcodConv2 & "],"
            s_SQL = s_SQL & "$[" & mcodConv3 & "],"
            s_SQL = s_SQL & "$[" & mcodConv4 & "],"
            s_SQL = s_SQL & "$[" & mcodConv5 & "],"
            s_SQL = s_SQL & "$[" & mcodConv6 & "],"
            s_SQL = s_SQL & "$[" & mcodConv7 & "],"
            s_SQL = s_SQL & "$[" & mcodConv8 & "],"
            s_SQL = s_SQL & "$[" & mcodConv9 & "],"
            s_SQL = s_SQL & "#" & mvrRubr & ","
            s_SQL = s_SQL & "%" & mqtdDiasAv & ")"

            '
        Else 'Update
            '
            '--- UPDATE na Tabela ESO_S1200_REMUN_REC_ITENS
            '
            s_SQL = "UPDATE ESO_S1200_REMUN_REC_ITENS SET "
            ' Only non-key columns are assigned; the nine key columns appear solely in the WHERE
            ' clause. Changing a key property after BuscaChave therefore makes this UPDATE target
            ' a different row, or none.
            s_SQL = s_SQL & "ideEstabLotTpInsc = %" & Trim(mideEstabLotTpInsc) & ","
            s_SQL = s_SQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            s_SQL = s_SQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            s_SQL = s_SQL & "matricula =$[" & mmatricula & "],"
            s_SQL = s_SQL & "ideTabRubr =$[" & mideTabRubr & "],"
            s_SQL = s_SQL & "qtdRubr = #" & mqtdRubr & ","
            s_SQL = s_SQL & "fatorRubr = #" & mfatorRubr & ","
            s_SQL = s_SQL & "vrUnit = #" & mvrUnit & ","
            s_SQL = s_SQL & "vrRubr = #" & mvrRubr & ","
            s_SQL = s_SQL & "indSimples = %" & mindSimples & ","
            s_SQL = s_SQL & "grauExp = %" & mgrauExp & ","
            s_SQL = s_SQL & "codConv0 =$[" & mcodConv0 & "],"
            s_SQL = s_SQL & "codConv1 =$[" & mcodConv1 & "],"
            s_SQL = s_SQL & "codConv2 =$[" & mcodConv2 & "],"
            s_SQL = s_SQL & "codConv3 =$[" & mcodConv3 & "],"
            s_SQL = s_SQL & "codConv4 =$[" & mcodConv4 & "],"
            s_SQL = s_SQL & "codConv5 =$[" & mcodConv5 & "],"
            s_SQL = s_SQL & "codConv6 =$[" & mcodConv6 & "],"
            s_SQL = s_SQL & "codConv7 =$[" & mcodConv7 & "],"
            s_SQL = s_SQL & "codConv8 =$[" & mcodConv8 & "],"
            s_SQL = s_SQL & "codConv9 =$[" & mcodConv9 & "],"
            ' The last assignment has no trailing comma because the WHERE clause follows directly.
            s_SQL = s_SQL & "qtdDiasAv = %" & mqtdDiasAv

            s_SQL = s_SQL & " WHERE "
            s_SQL = s_SQL & " DataGeracao = @" & mDataGeracao
            s_SQL = s_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            s_SQL = s_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            s_SQL = s_SQL & " AND Competencia = %" & mCompetencia
            s_SQL = s_SQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            s_SQL = s_SQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
            s_SQL = s_SQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            s_SQL = s_SQL & " AND CodPessoa = %" & mCodPessoa
            s_SQL = s_SQL & " AND codRubr =$[" & mcodRubr & "]"
            '
        End If

        With oSQL

            If .CR_Traduz(s_SQL, False) Then
                ' The number of affected rows is not examined, so a WHERE that matches nothing
                ' still ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With
        mRetorno = 0
Salva_Resume:
        '--->
Exit Sub
Salva_Error:

        ' The dialog's answer decides the outcome: vbRetry rebuilds and re-executes from
        ' Salva_Grava, and any other answer sets Retorno to 2.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva" & " Lin.: " & VB.Erl, 0)
            Case = vbRetry
                Resume Salva_Grava
        End Select

        mRetorno = 2
        Resume Salva_Resume
    End Sub

    ''' <summary>
    ''' Inserts the current fields without an existence check, or, with pModo 9, flushes the queued
    ''' block. For database types other than 1, each insert is translated and executed at once. For
    ''' type 1, the translated insert is appended to SqlDr with a trailing semicolon, and nothing
    ''' reaches the database until SalvaDireto(9).
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)
        'SalvaDireto(1) ' Inclusao
        'SalvaDireto(9) ' Finaliza Instrução
        On Error GoTo SalvaDireto_Error

        Dim s_SQL As String
        Dim Modo As Short
        Dim RRC As Short
        Dim vSql As String
        vSql = ""
        '---
        If pModo = 9 Then
            If mTipoBanco = 1 Then
                ' Comparing the trimmed, upper-cased text with BEGIN detects a block that holds no
                ' queued inserts, which is then not executed.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        SqlDr = SqlDr & "End;"
                    End If
                    ' All queued inserts run in one Execute. For example, after BDClasse = 1 and
                    ' two inserts, SqlDr reads "Begin <insert1>;<insert2>;"; "End;" is appended
                    ' and the whole text is sent once.
                    mCnx.Execute(SqlDr, , -1)
                End If
                mRetorno = 0
                ' Reset only after Execute returns. If Execute raises an error, the queued text
                ' stays in SqlDr, and a retry from the handler repeats this Execute.
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
            Else
                ' Non-batching types have nothing queued, so finishing only clears SqlDr.
                mRetorno = 0
                SqlDr = ""
            End If
            Exit Sub
        End If

        '---

        s_SQL = ""

        ' Modo is always 1 here, so any pModo other than 9 produces an insert.
        Modo = 1

SalvaDireto_Grava:
        If Modo = 1 Then 'Insert
            '
            '--- INSERT na Tabela ESO_S1200_REMUN_REC_ITENS
            '
            s_SQL = "INSERT INTO ESO_S1200_REMUN_REC_ITENS("
            ' Same column order and the same NULL rule for DataGeracao as the INSERT in Salva; the
            ' two copies must change together.
            s_SQL = s_SQL & "DataGeracao,"
            s_SQL = s_SQL & "HoraGeracao,"
            s_SQL = s_SQL & "CodEmpresa,"
            s_SQL = s_SQL & "Competencia,"
            s_SQL = s_SQL & "cpfTrab,"
            s_SQL = s_SQL & "ideRecPgto,"
            s_SQL = s_SQL & "ideEstabLotTpInsc,"
            s_SQL = s_SQL & "ideEstabLotNrInsc,"
            s_SQL = s_SQL & "ideEstabLotCodLotacao,"
            s_SQL = s_SQL & "ideChaveLocal,"
            s_SQL = s_SQL & "CodPessoa,"
            s_SQL = s_SQL & "matricula,"
            s_SQL = s_SQL & "codRubr,"
            s_SQL = s_SQL & "ideTabRubr,"
            s_SQL = s_SQL & "qtdRubr,"
            s_SQL = s_SQL & "fatorRubr,"
            s_SQL = s_SQL & "vrUnit,"
            s_SQL = s_SQL & "indSimples,"
            s_SQL = s_SQL & "grauExp,"
            s_SQL = s_SQL & "codConv0,"
            s_SQL = s_SQL & "codConv1,"
            s_SQL = s_SQL & "codConv2,"
            s_SQL = s_SQL & "codConv3,"
            s_SQL = s_SQL & "codConv4,"
            s_SQL = s_SQL & "codConv5,"
            s_SQL = s_SQL & "codConv6,"
            s_SQL = s_SQL & "codConv7,"
            s_SQL = s_SQL & "codConv8,"
            s_SQL = s_SQL & "codConv9,"
            s_SQL = s_SQL & "vrRubr, qtdDiasAv)"
            s_SQL = s_SQL & " VALUES ("

            If Trim(mDataGeracao) = "" Then
                s_SQL = s_SQL & "NULL,"
            Else
                s_SQL = s_SQL & "@" & mDataGeracao & ","
            End If
            s_SQL = s_SQL & "$[" & mHoraGeracao & "],"
            s_SQL = s_SQL & "$[" & mCodEmpresa & "],"
            s_SQL = s_SQL & "%" & mCompetencia & ","
            s_SQL = s_SQL & "$[" & mcpfTrab & "],"
            s_SQL = s_SQL & "$[" & mideRecPgto & "],"
            s_SQL = s_SQL & "%" & mideEstabLotTpInsc & ","
            s_SQL = s_SQL & "$[" & mideEstabLotNrInsc & "],"
            s_SQL = s_SQL & "$[" & mideEstabLotCodLotacao & "],"
            s_SQL = s_SQL & "$[" & mideChaveLocal & "],"
            s_SQL = s_SQL & "%" & mCodPessoa & ","
            s_SQL = s_SQL & "$[" & mmatricula & "],"
            s_SQL = s_SQL & "$[" & mcodRubr & "],"
            s_SQL = s_SQL & "$[" & mideTabRubr & "],"
            s_SQL = s_SQL & "#" & mqtdRubr & ","
            s_SQL = s_SQL & "#" & mfatorRubr & ","
            s_SQL = s_SQL & "#" & mvrUnit & ","
            s_SQL = s_SQL & "%" & mindSimples & ","
            s_SQL = s_SQL & "%" & mgrauExp & ","
            s_SQL = s_SQL & "$[" & mcodConv0 & "],"
            s_SQL = s_SQL & "$[" & mcodConv1 & "],"
            s_SQL = s_SQL & "$[" & mcodConv2 & "],"
            s_SQL = s_SQL & "$[" & mcodConv3 & "],"
            s_SQL = s_SQL & "$[" & mcodConv4 & "],"
            s_SQL = s_SQL & "$[" & mcodConv5 & "],"
            s_SQL = s_SQL & "$[" & mcodConv6 & "],"
            s_SQL = s_SQL & "$[" & mcodConv7 & "],"
            s_SQL = s_SQL & "$[" & mcodConv8 & "],"
            s_SQL = s_SQL & "$[" & mcodConv9 & "],"
            s_SQL = s_SQL & "#" & mvrRubr & ","
            s_SQL = s_SQL & "%" & mqtdDiasAv & ")"

            '
        End If

        ' Non-batching path: the insert is executed immediately and Retorno is set to 0.
        If mTipoBanco <> 1 Then
            With oSQL

                If .CR_Traduz(s_SQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    ' On translation failure the sub exits without assigning mRetorno, so Retorno
                    ' keeps the value left by the previous call.
                    RRC = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS", 0)
                    Exit Sub
                End If

            End With
            mRetorno = 0
        Else
            With oSQL
                If .CR_Traduz(s_SQL, False) Then
                    ' Only the translated text is queued, each followed by a semicolon so the
                    ' block holds one statement per insert.
                    SqlDr = SqlDr & .CR_SQLGerado & ";"
                Else
                    RRC = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS", 0)
                    Exit Sub
                End If
            End With
            '---
            mRetorno = 0
        End If
SalvaDireto_Resume:
        '--->
Exit Sub
SalvaDireto_Error:

        RRC = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva ESO_S1200_REMUN_REC_ITENS" & " Lin.: " & VB.Erl, 0)
        ' vbRetry with pModo 9 repeats the statement that failed, which is the batch Execute; for
        ' inserts it rebuilds from SalvaDireto_Grava. Any other answer sets Retorno to 2.
        Select Case RRC
            Case = vbRetry
                If pModo = 9 Then Resume
                Resume SalvaDireto_Grava
        End Select

        mRetorno = 2
        Resume SalvaDireto_Resume
        Resume
    End Sub

    ''' <summary>
    ''' Copies the current recordset row into every field, mapping NULL to an empty string for text
    ''' and the date, and to 0 for numbers. Conversions are implicit under Option Strict Off. A
    ''' value that does not fit its field, such as a qtdDiasAv column above 32767 going into a
    ''' Short, raises an error that sets Retorno to 2 after the earlier fields have already been
    ''' overwritten.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo MoveDados_Error

        ' These guards let LeProximo call this at any time; a missing or exhausted recordset gives
        ' Retorno 1 and leaves the fields untouched.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("DataGeracao").Value) Then
            ' Stored as an empty string, which the inserts later turn back into NULL.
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

        If IsDBNull(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If

        If IsDBNull(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If

        If IsDBNull(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If

        If IsDBNull(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If

        If IsDBNull(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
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

        If IsDBNull(mDset.Fields("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset.Fields("codRubr").Value
        End If

        If IsDBNull(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If

        If IsDBNull(mDset.Fields("qtdRubr").Value) Then
            mqtdRubr = 0
        Else
            ' The four double columns go through oLib.CR_fFormataValor before being assigned; the
            ' other numeric columns are assigned directly.
            mqtdRubr = oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
        End If

        If IsDBNull(mDset.Fields("fatorRubr").Value) Then
            mfatorRubr = 0
        Else
            mfatorRubr = oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
        End If

        If IsDBNull(mDset.Fields("vrUnit").Value) Then
            mvrUnit = 0
        Else
            mvrUnit = oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
        End If

        If IsDBNull(mDset.Fields("vrRubr").Value) Then
            mvrRubr = 0
        Else
            mvrRubr = oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
        End If

        If IsDBNull(mDset.Fields("qtdDiasAv").Value) Then
            mqtdDiasAv = 0
        Else
            mqtdDiasAv = mDset.Fields("qtdDiasAv").Value
        End If

        If IsDBNull(mDset.Fields("indSimples").Value) Then
            mindSimples = 0
        Else
            mindSimples = mDset.Fields("indSimples").Value
        End If

        If IsDBNull(mDset.Fields("grauExp").Value) Then
            mgrauExp = 0
        Else
            mgrauExp = mDset.Fields("grauExp").Value
        End If

        If IsDBNull(mDset.Fields("codConv0").Value) Then
            mcodConv0 = ""
        Else
            mcodConv0 = mDset.Fields("codConv0").Value
        End If

        If IsDBNull(mDset.Fields("codConv1").Value) Then
            mcodConv1 = ""
        Else
            mcodConv1 = mDset.Fields("codConv1").Value
        End If

        If IsDBNull(mDset.Fields("codConv2").Value) Then
            mcodConv2 = ""
        Else
            mcodConv2 = mDset.Fields("codConv2").Value
        End If

        If IsDBNull(mDset.Fields("codConv3").Value) Then
            mcodConv3 = ""
        Else
            mcodConv3 = mDset.Fields("codConv3").Value
        End If

        If IsDBNull(mDset.Fields("codConv4").Value) Then
            mcodConv4 = ""
        Else
            mcodConv4 = mDset.Fields("codConv4").Value
        End If

        If IsDBNull(mDset.Fields("codConv5").Value) Then
            mcodConv5 = ""
        Else
            mcodConv5 = mDset.Fields("codConv5").Value
        End If

        If IsDBNull(mDset.Fields("codConv6").Value) Then
            mcodConv6 = ""
        Else
            mcodConv6 = mDset.Fields("codConv6").Value
        End If

        If IsDBNull(mDset.Fields("codConv7").Value) Then
            mcodConv7 = ""
        Else
            mcodConv7 = mDset.Fields("codConv7").Value
        End If

        If IsDBNull(mDset.Fields("codConv8").Value) Then
            mcodConv8 = ""
        Else
            mcodConv8 = mDset.Fields("codConv8").Value
        End If

        If IsDBNull(mDset.Fields("codConv9").Value) Then
            mcodConv9 = ""
        Else
            mcodConv9 = mDset.Fields("codConv9").Value
        End If

        ' Success is reported only after every column has been copied.
        mRetorno = 0
Exit Sub
MoveDados_Error:
         Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row matching the full nine-column key. It needs no prior BuscaChave and checks
    ''' neither the connection nor the database type. A missing connection makes Execute raise an
    ''' error that the handler reports, ending with Retorno 2, and a key that matches no row still
    ''' ends with Retorno 0.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Error

        Dim s_SQL As String
        '--->
        s_SQL = ""

        '
        '--- DELETE na Tabela ESO_S1200_REMUN_REC_ITENS
        '
        s_SQL = "DELETE FROM ESO_S1200_REMUN_REC_ITENS"
        s_SQL = s_SQL & " WHERE "
        s_SQL = s_SQL & " DataGeracao = @" & mDataGeracao
        s_SQL = s_SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        s_SQL = s_SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        s_SQL = s_SQL & " AND Competencia = %" & mCompetencia
        s_SQL = s_SQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        s_SQL = s_SQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        s_SQL = s_SQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        s_SQL = s_SQL & " AND CodPessoa = %" & mCodPessoa
        s_SQL = s_SQL & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(s_SQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
Exit Sub
Exclui_Error:
         Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset one row and loads it through sMoveDados. It sets Retorno to 1 at the end of
    ''' the recordset or when MontaSet has not produced one. A typical loop calls MontaSet with
    ''' TotalSet True, then repeats LeProximo while Retorno stays 0.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors from MoveNext or the EOF test are suppressed here; sMoveDados still reports its
        ' own errors through its handler.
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
    ''' Drops this object's references to the recordset and connection without calling Close on
    ''' either, so the connection passed through BDConexao stays open for its owner.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'Finalizacao
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' mTipoBanco starts at -1 so that MontaSet and BuscaChave refuse to run before BDClasse is
    ''' set. Strings start empty, numbers at 0, and mDataGeracao as Nothing. SqlDr starts empty, so
    ''' the "Begin " prefix exists only once BDClasse is set to 1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Inicializacao
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mideRecPgto = ""
        mideEstabLotNrInsc = ""
        mideEstabLotCodLotacao = ""
        mideChaveLocal = ""
        mmatricula = ""
        mcodRubr = ""
        mideTabRubr = ""
        mcodConv0 = ""
        mcodConv1 = ""
        mcodConv2 = ""
        mcodConv3 = ""
        mcodConv4 = ""
        mcodConv5 = ""
        mcodConv6 = ""
        mcodConv7 = ""
        mcodConv8 = ""
        mcodConv9 = ""
        SqlDr = ""
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases the references through Dispose(False) and Class_Terminate_VB6. The disposing flag
    ''' is not examined, so both overloads do the same work.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
