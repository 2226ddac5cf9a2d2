' Reads and writes rows of the table RGL_HIST_EXM_CAGED, one row at a time, through the ADO
' connection assigned to BDConexao. The caller sets BDConexao and BDClasse, then fills the key
' properties CodPessoa, DataOcorrencia and Ocorrencia. MontaSet or MontaSet2 then query the table
' and copy the first row into the properties through sMoveDados, and LeProximo moves on to later
' rows. BuscaChave must run before Salva, which uses its result to choose between INSERT and
' UPDATE. Each SQL text carries % before numbers, @ before dates and $[...] around text, and is
' run only after oSQL.CR_Traduz accepts it; Retorno reports 0 for success, 1 for no row and 2 for
' an error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods

Friend Class o77RglHstExmCaged
    Implements IDisposable

    Private Const ctObj As String = "o77RglHstExmCaged"

    ''' <summary>
    ''' Set only by BuscaChave and kept until the next BuscaChave call. Salva refuses to run while
    ''' mBuscaChave is False, and it uses mChaveExiste to decide between insert and update.
    ''' </summary>
    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome of the last MontaSet, MontaSet2, Salva, Exclui or LeProximo call: 0 means success, 1
    ''' means no row or past the last row, and 2 means an error was shown. BuscaChave does not
    ''' change it.
    ''' </summary>
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1 as a "not set" marker. MontaSet, MontaSet2 and BuscaChave stop with
    ''' error 1020 until BDClasse assigns another value.
    ''' </summary>
    Private mTipoBanco As Short

    Private mrheCodPessoa As Integer
    ''' <summary>
    ''' Holds a date read from the recordset, or "" when the column was null. It is concatenated
    ''' after @ into every key filter, so its string form is what reaches the SQL.
    ''' </summary>
    Private mrheDataOcorrencia As Object
    Private mrheOcorrencia As String
    Private mrheNroExame As String
    Private mrheDataExame As Object
    Private mrheCNPJLab As String
    Private mrheUFCRM As String
    Private mrheCRM As String
    Private mrheCodSeqlExame As String
    Private mrheNmMedico As String
    Private mrheIndRecusa As String

    Public Property CodPessoa() As Integer

        Get
            CodPessoa = mrheCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mrheCodPessoa = Value
        End Set
    End Property

    Public Property DataOcorrencia() As Object

        Get
            DataOcorrencia = mrheDataOcorrencia
        End Get
        Set(ByVal Value As Object)
            mrheDataOcorrencia = Value
        End Set
    End Property

    Public Property Ocorrencia() As String

        Get
            Ocorrencia = mrheOcorrencia
        End Get
        Set(ByVal Value As String)
            mrheOcorrencia = Value
        End Set
    End Property

    Public Property NroExame() As String

        Get
            NroExame = mrheNroExame
        End Get
        Set(ByVal Value As String)
            mrheNroExame = Value
        End Set
    End Property

    Public Property DataExame() As Object

        Get
            DataExame = mrheDataExame
        End Get
        Set(ByVal Value As Object)
            mrheDataExame = Value
        End Set
    End Property

    Public Property CNPJLab() As String

        Get
            CNPJLab = mrheCNPJLab
        End Get
        Set(ByVal Value As String)
            mrheCNPJLab = Value
        End Set
    End Property

    Public Property CodSeqlExame() As String

        Get
            CodSeqlExame = mrheCodSeqlExame
        End Get
        Set(ByVal Value As String)
            mrheCodSeqlExame = Value
        End Set
    End Property

    Public Property NmMedico() As String

        Get
            NmMedico = mrheNmMedico
        End Get
        Set(ByVal Value As String)
            mrheNmMedico = Value
        End Set
    End Property

    Public Property IndRecusa() As String

        Get
            IndRecusa = mrheIndRecusa
        End Get
        Set(ByVal Value As String)
            mrheIndRecusa = Value
        End Set
    End Property

    Public Property ufCRM() As String

        Get
            ufCRM = mrheUFCRM
        End Get
        Set(ByVal Value As String)
            mrheUFCRM = Value
        End Set
    End Property

    Public Property CRM() As String

        Get
            CRM = mrheCRM
        End Get
        Set(ByVal Value As String)
            mrheCRM = Value
        End Set
    End Property

    ''' <summary>
    ''' Every query and command in the class runs on the connection assigned here. Assigning one
    ''' also sets mTotalSet to True.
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

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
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
    ''' Loads rows that match CodPessoa and DataOcorrencia, ordered by occurrence, and filters on
    ''' Ocorrencia only when it is not blank. For example, an Ocorrencia of "  " trims to "", so the
    ''' clause is dropped and every occurrence of that person on that date is returned.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim wSQL As String
        wSQL = ""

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

        ' Replaces any earlier recordset, so the position reached by LeProximo is lost.
        mDset = Nothing
        mDset = New ADODB.Recordset

        wSQL = "SELECT * FROM RGL_HIST_EXM_CAGED"

        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " rheCodPessoa = %" & mrheCodPessoa

        wSQL = wSQL & " AND rheDataOcorrencia = @" & mrheDataOcorrencia
        If Trim(mrheOcorrencia) <> "" Then
            wSQL = wSQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"
        End If

        wSQL = wSQL & " ORDER BY rheOcorrencia ASC"

        With oSQL
            ' CR_SQLGerado is executed only when CR_Traduz returns True. Otherwise error 1019 is
            ' shown with the translator's message and the generated text.
            If .CR_Traduz(wSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' On an empty result the properties keep whatever values they held before, so callers must
        ' check Retorno before reading them.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 when it copies the row, or to 2 if reading a field fails.
        Call sMoveDados()

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Same flow as MontaSet, but it filters on CodPessoa alone and has no ORDER BY, so rows come
    ''' in whatever order the database returns. Its error messages still carry the label "Método:
    ''' MontaSet".
    ''' </summary>
    Public Sub MontaSet2()

        On Error GoTo TrataErro

        Dim wSQL As String
        wSQL = ""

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

        wSQL = "SELECT * FROM RGL_HIST_EXM_CAGED"

        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " rheCodPessoa = %" & mrheCodPessoa

        With oSQL
            If .CR_Traduz(wSQL) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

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

    ''' <summary>
    ''' Checks whether a row with the full three-part key exists, without touching mDset or any
    ''' property. Unlike MontaSet, the Ocorrencia clause is always included, even when the value is
    ''' blank. The answer is returned and also stored in mChaveExiste for Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim wSQL As String
        wSQL = ""

        ' Cleared first, so any exit before the query completes leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        ' These early exits return before the Buscou label, so mBuscaChave stays False.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        wSQL = "SELECT * FROM RGL_HIST_EXM_CAGED"

        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " rheCodPessoa = %" & mrheCodPessoa

        wSQL = wSQL & " AND rheDataOcorrencia = @" & mrheDataOcorrencia
        wSQL = wSQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"

        Dim rs As ADODB.Recordset
        With oSQL
            If .CR_Traduz(wSQL) Then
                rs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure skips setting mBuscaChave, so Salva will still refuse to
                ' run.
                GoTo Buscou
            End If
        End With

        If rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query ran, whether or not it found a row.
        mBuscaChave = True
Buscou:
        rs = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After a runtime error the function returns False with mBuscaChave False, and rs is
        ' released at Buscou.
        Resume Buscou

    End Function

    ''' <summary>
    ''' pModo 1 asks for an insert and any other value asks for an update. Key absent with pModo 1
    ''' inserts, and key present with any other value updates. Key absent with an update request
    ''' shows error 45, and key present with pModo 1 shows error 15; both set Retorno to 2. For
    ''' example, after BuscaChave returned True, Salva(2) updates the row, while Salva(1) reports
    ''' "Registro já existe".
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim wSQL As String
        Dim wInsereReg As Short

        wSQL = ""

        If mBuscaChave = False Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                wInsereReg = 1
            Else
                Call oErr.CR_ExibeErros(45, "Registro inexistente", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                wInsereReg = 0
            Else
                Call oErr.CR_ExibeErros(15, "Registro já existe", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If
' The error handler resumes here when CR_ExibeErros returns 4, so the command is rebuilt from the
' current fields and executed again.
MontaComando:
        If wInsereReg = 1 Then

            wSQL = "INSERT INTO RGL_HIST_EXM_CAGED("
            wSQL = wSQL & "rheCodPessoa,"
            wSQL = wSQL & "rheDataOcorrencia,"
            wSQL = wSQL & "rheOcorrencia,"
            wSQL = wSQL & "rheNroExame,"
            wSQL = wSQL & "rheDataExame,"
            wSQL = wSQL & "rheCNPJLab,"
            wSQL = wSQL & "rheUFCRM,"
            wSQL = wSQL & "rheCRM,"
            wSQL = wSQL & "rheCodSeqlExame,"
            wSQL = wSQL & "rheNmMedico,"
            wSQL = wSQL & "rheIndRecusa)"

            wSQL = wSQL & " VALUES ("

            wSQL = wSQL & "%" & mrheCodPessoa & ","
            ' A blank date becomes NULL, which also covers the "" that sMoveDados stores for a
            ' null column. Any other value is passed after @.
            If Trim(mrheDataOcorrencia) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mrheDataOcorrencia & ","
            End If
            wSQL = wSQL & "$[" & mrheOcorrencia & "],"
            wSQL = wSQL & "$[" & mrheNroExame & "],"
            If Trim(mrheDataExame) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mrheDataExame & ","
            End If
            wSQL = wSQL & "$[" & mrheCNPJLab & "],"
            wSQL = wSQL & "$[" & mrheUFCRM & "],"
            wSQL = wSQL & "$[" & mrheCRM & "],"
            wSQL = wSQL & "$[" & mrheCodSeqlExame & "],"
            wSQL = wSQL & "$[" & mrheNmMedico & "],"
            wSQL = wSQL & "$[" & mrheIndRecusa & "])"

        Else

            ' The key columns are not in the SET list; they only locate the row. Changing a key
            ' therefore means calling Exclui and then inserting.
            wSQL = "UPDATE RGL_HIST_EXM_CAGED SET "
            wSQL = wSQL & "rheNroExame =$[" & mrheNroExame & "],"
            ' Here the test is IsDate6 rather than a blank check, so a non-blank value it rejects
            ' is written as NULL. The insert branch would pass that same value after @.
            If Not IsDate6(mrheDataExame) Then
                wSQL = wSQL & "rheDataExame = NULL,"
            Else
                wSQL = wSQL & "rheDataExame = @" & mrheDataExame & ","
            End If
            wSQL = wSQL & "rheCNPJLab =$[" & mrheCNPJLab & "],"
            wSQL = wSQL & "rheUFCRM =$[" & mrheUFCRM & "],"
            wSQL = wSQL & "rheCRM =$[" & mrheCRM & "],"
            wSQL = wSQL & "rheCodSeqlExame =$[" & mrheCodSeqlExame & "],"
            wSQL = wSQL & "rheNmMedico =$[" & mrheNmMedico & "],"
            wSQL = wSQL & "rheIndRecusa =$[" & mrheIndRecusa & "]"

            wSQL = wSQL & " WHERE "

            wSQL = wSQL & " rheCodPessoa = %" & mrheCodPessoa

            wSQL = wSQL & " AND rheDataOcorrencia = @" & mrheDataOcorrencia
            wSQL = wSQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"

        End If

        With oSQL
            If .CR_Traduz(wSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
Atualizou:
        Exit Sub

TrataErro:
        ' The value CR_ExibeErros returns decides the outcome: 4 retries from MontaComando, and
        ' any other value sets Retorno to 2 and leaves.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
            Case 4 : Resume MontaComando
        End Select
        mRetorno = 2
        Resume Atualizou

    End Sub

    ''' <summary>
    ''' Copies the current row into the fields. A null CodPessoa becomes 0 and every other null
    ''' column becomes "". Because of that, a null date reloaded here is written back as NULL by
    ''' Salva's insert branch.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("rheCodPessoa").Value) Then
            mrheCodPessoa = 0
        Else
            mrheCodPessoa = mDset.Fields("rheCodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("rheDataOcorrencia").Value) Then
            mrheDataOcorrencia = ""
        Else
            mrheDataOcorrencia = mDset.Fields("rheDataOcorrencia").Value
        End If

        If IsDBNull(mDset.Fields("rheOcorrencia").Value) Then
            mrheOcorrencia = ""
        Else
            mrheOcorrencia = mDset.Fields("rheOcorrencia").Value
        End If

        If IsDBNull(mDset.Fields("rheNroExame").Value) Then
            mrheNroExame = ""
        Else
            mrheNroExame = mDset.Fields("rheNroExame").Value
        End If

        If IsDBNull(mDset.Fields("rheDataExame").Value) Then
            mrheDataExame = ""
        Else
            mrheDataExame = mDset.Fields("rheDataExame").Value
        End If

        If IsDBNull(mDset.Fields("rheCNPJLab").Value) Then
            mrheCNPJLab = ""
        Else
            mrheCNPJLab = mDset.Fields("rheCNPJLab").Value
        End If

        If IsDBNull(mDset.Fields("rheUFCRM").Value) Then
            mrheUFCRM = ""
        Else
            mrheUFCRM = mDset.Fields("rheUFCRM").Value
        End If

        If IsDBNull(mDset.Fields("rheCRM").Value) Then
            mrheCRM = ""
        Else
            mrheCRM = mDset.Fields("rheCRM").Value
        End If

        If IsDBNull(mDset.Fields("rheCodSeqlExame").Value) Then
            mrheCodSeqlExame = ""
        Else
            mrheCodSeqlExame = mDset.Fields("rheCodSeqlExame").Value
        End If

        If IsDBNull(mDset.Fields("rheNmMedico").Value) Then
            mrheNmMedico = ""
        Else
            mrheNmMedico = mDset.Fields("rheNmMedico").Value
        End If

        If IsDBNull(mDset.Fields("rheIndRecusa").Value) Then
            mrheIndRecusa = ""
        Else
            mrheIndRecusa = mDset.Fields("rheIndRecusa").Value
        End If

        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the three-part key taken from the current properties. It neither checks the
    ''' connection and mTipoBanco nor requires BuscaChave. Retorno is 0 even when no row matched,
    ''' because the affected count is not read.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim wSQL As String

        wSQL = "DELETE FROM RGL_HIST_EXM_CAGED"

        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " rheCodPessoa = %" & mrheCodPessoa

        wSQL = wSQL & " AND rheDataOcorrencia = @" & mrheDataOcorrencia
        wSQL = wSQL & " AND rheOcorrencia =$[" & mrheOcorrencia & "]"

        With oSQL
            If .CR_Traduz(wSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' With Resume Next, a failure in MoveNext is not reported and execution goes on to the EOF
    ''' test. Retorno becomes 1 past the last row; otherwise the next row is loaded.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

    End Sub


    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Drops the references to the recordset and the connection without calling Close on either.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing

    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Leaves mTipoBanco at -1, so BDClasse must be assigned before any query. The string fields
    ''' start as "", while the two date Objects start as Nothing and CodPessoa starts at 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        'CR INICIAR String
        mrheOcorrencia = ""
        mrheNroExame = ""
        mrheCNPJLab = ""
        mrheUFCRM = ""
        mrheCRM = ""
        mrheCodSeqlExame = ""
        mrheNmMedico = ""
        mrheIndRecusa = ""
        'FIM INICIAR
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' The disposing flag is passed as False and the overload ignores it. Either way
    ''' Class_Terminate_VB6 runs and releases the references.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
#End Region
End Class
