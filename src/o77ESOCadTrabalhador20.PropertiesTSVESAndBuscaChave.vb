Partial Class o77ESOCadTrabalhador20

    'Definições da Conexão
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Class-level cursor that MontaSet and MontaSetAnterior close and reopen and that LeProximo
    ''' advances; Exclui uses its own local cursor of the same name instead.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno: the methods that set it use 0 for success, 1 when no row
    ''' was found or the cursor went past its last row, and 2 for any error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Sets the scope of MontaSet: True loads every worker of the generation, ordered by branch and
    ''' name, and False loads only the current chvIdentificacao. Assigning BDConexao sets it to
    ''' True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' MontaSet compares this against 1 to 7 to choose the Evento filter; because it is an Object
    ''' under Option Strict Off the comparison is late-bound, and any other value adds no Evento
    ''' filter.
    ''' </summary>
    Private mTipoEvento As Object
    ''' <summary>
    ''' Appended after the @ marker in each WHERE clause, so its text form is what CR_Traduz
    ''' receives.
    ''' </summary>
    Private mDataGeracao As Object
    ''' <summary>
    ''' A value of 0 makes Exclui drop the branch and key conditions; every other query compares
    ''' NroFilial with this value directly.
    ''' </summary>
    Private mNroFilial As Short
    Private mdtIniAfast As Object
    Private mdtDeslig As Object

    ''' <summary>
    ''' The TSVES properties below store and return their field unchanged, with no trimming or
    ''' validation.
    ''' </summary>
    Public Property cnpjInstEnsinoTSVES() As String
        Get

            cnpjInstEnsinoTSVES = mcnpjInstEnsinoTSVES
        End Get
        Set(pValor As String)
            mcnpjInstEnsinoTSVES = pValor
        End Set
    End Property
    Public Property nomeRazaoInstEnsTSVES() As String
        Get

            nomeRazaoInstEnsTSVES = mnomeRazaoInstEnsTSVES
        End Get
        Set(pValor As String)
            mnomeRazaoInstEnsTSVES = pValor
        End Set
    End Property
    Public Property descLogradouroInstEnsTSVES() As String
        Get

            descLogradouroInstEnsTSVES = mdescLogradouroInstEnsTSVES
        End Get
        Set(pValor As String)
            mdescLogradouroInstEnsTSVES = pValor
        End Set
    End Property
    Public Property nrLogradouroInstEnsTSVES() As String
        Get

            nrLogradouroInstEnsTSVES = mnrLogradouroInstEnsTSVES
        End Get
        Set(pValor As String)
            mnrLogradouroInstEnsTSVES = pValor
        End Set
    End Property
    Public Property bairroInstEnsTSVES() As String
        Get

            bairroInstEnsTSVES = mbairroInstEnsTSVES
        End Get
        Set(pValor As String)
            mbairroInstEnsTSVES = pValor
        End Set
    End Property
    Public Property cepInstEnsTSVES() As String
        Get

            cepInstEnsTSVES = mcepInstEnsTSVES
        End Get
        Set(pValor As String)
            mcepInstEnsTSVES = pValor
        End Set
    End Property
    Public Property codMunicipioInstEnsTSVES() As String
        Get

            codMunicipioInstEnsTSVES = mcodMunicipioInstEnsTSVES
        End Get
        Set(pValor As String)
            mcodMunicipioInstEnsTSVES = pValor
        End Set
    End Property
    Public Property ufInstEnsTSVES() As String
        Get

            ufInstEnsTSVES = mufInstEnsTSVES
        End Get
        Set(pValor As String)
            mufInstEnsTSVES = pValor
        End Set
    End Property
    Public Property cnpjAgIntTSVES() As String
        Get

            cnpjAgIntTSVES = mcnpjAgIntTSVES
        End Get
        Set(pValor As String)
            mcnpjAgIntTSVES = pValor
        End Set
    End Property
    Public Property nomeRazaoAgIntTSVES() As String
        Get

            nomeRazaoAgIntTSVES = mnomeRazaoAgIntTSVES
        End Get
        Set(pValor As String)
            mnomeRazaoAgIntTSVES = pValor
        End Set
    End Property
    Public Property descLogradouroAgIntTSVES() As String
        Get

            descLogradouroAgIntTSVES = mdescLogradouroAgIntTSVES
        End Get
        Set(pValor As String)
            mdescLogradouroAgIntTSVES = pValor
        End Set
    End Property
    Public Property nrLogradouroAgIntTSVES() As String
        Get

            nrLogradouroAgIntTSVES = mnrLogradouroAgIntTSVES
        End Get
        Set(pValor As String)
            mnrLogradouroAgIntTSVES = pValor
        End Set
    End Property
    Public Property bairroAgIntTSVES() As String
        Get

            bairroAgIntTSVES = mbairroAgIntTSVES
        End Get
        Set(pValor As String)
            mbairroAgIntTSVES = pValor
        End Set
    End Property
    Public Property cepAgIntTSVES() As String
        Get

            cepAgIntTSVES = mcepAgIntTSVES
        End Get
        Set(pValor As String)
            mcepAgIntTSVES = pValor
        End Set
    End Property
    Public Property codMunicipioAgIntTSVES() As String
        Get

            codMunicipioAgIntTSVES = mcodMunicipioAgIntTSVES
        End Get
        Set(pValor As String)
            mcodMunicipioAgIntTSVES = pValor
        End Set
    End Property
    Public Property ufAgIntTSVES() As String
        Get

            ufAgIntTSVES = mufAgIntTSVES
        End Get
        Set(pValor As String)
            mufAgIntTSVES = pValor
        End Set
    End Property
    Public Property cpfCoordenadorTSVES() As String
        Get

            cpfCoordenadorTSVES = mcpfCoordenadorTSVES
        End Get
        Set(pValor As String)
            mcpfCoordenadorTSVES = pValor
        End Set
    End Property
    Public Property nomeCoordenadorTSVES() As String
        Get

            nomeCoordenadorTSVES = mnomeCoordenadorTSVES
        End Get
        Set(pValor As String)
            mnomeCoordenadorTSVES = pValor
        End Set
    End Property

    ''' <summary>
    ''' Looks for an already exported record (Exportado S) with the same company, branch, key and
    ''' event whose indRetificacao is not 2, ignoring generation date and time; returns True and
    ''' copies its nrReciboRetorno into the argument when one exists.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean

        Dim mSQL As String
        Dim mCursor As ADODB.Recordset

        ' On error the handler reports it and resumes at the exit, so the function returns its
        ' default False and pnrReciboRetorno keeps its incoming value.
        On Error GoTo GarrariaErro

        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND Exportado = $[S]"
        mSQL = mSQL & " AND indRetificacao <> %2"
        mSQL = mSQL & " AND Evento = $[" & mEvento & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCursor = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo GarrariaSaida
            End If
        End With

        ' Only the first returned row is read; when several exported records match, the one that
        ' supplies the receipt depends on the order the database returns them in.
        If Not mCursor.EOF Then
            ' A null receipt becomes an empty string, so a True result can still come with an
            ' empty pnrReciboRetorno.
            If IsDBNull(mCursor.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = mCursor.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacao = True
        Else
            BuscaRetificacao = False
        End If

GarrariaSaida:
        mCursor = Nothing
        Exit Function

GarrariaErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume GarrariaSaida
        Resume

    End Function
    ''' <summary>
    ''' Removes every unexported generation of the current worker key and event for this company and
    ''' branch, across all DataGeracao and HoraGeracao values; Retorno ends 0 on success and 2 on
    ''' failure.
    ''' </summary>
    Public Sub ExcluiVinc()

        Dim mSQL As String
        Dim mCursorExclusao As ADODB.Recordset

        On Error GoTo GarrariaErro

        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "

        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        mSQL = mSQL & " AND Evento = $[" & mEvento & "]"
        ' Uses the same exported filter as Exclui: nulls are tested explicitly, and rows marked S
        ' or E are never deleted.
        mSQL = mSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCursorExclusao = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        Do While Not mCursorExclusao.EOF
            mSQL = "DELETE FROM ESO_CAD_TRABALHADOR"
            mSQL = mSQL & " WHERE "
            ' The generation date and time come from the selected row, while company, branch and
            ' key come from the object's fields; the SELECT filtered on those same fields, so each
            ' DELETE targets exactly the selected generation.
            mSQL = mSQL & " DataGeracao = @" & mCursorExclusao.Fields("DataGeracao").Value
            mSQL = mSQL & " AND HoraGeracao =$[" & mCursorExclusao.Fields("HoraGeracao").Value & "]"
            mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND NroFilial = %" & mNroFilial
            mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(mSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    GoTo GarrariaSaida
                End If
            End With

            ' Rows in ESO_CAD_TRABALHADOR_DEP are deleted alongside only for event S-2205; for
            ' other events only the main row is deleted.
            If mEvento = "S-2205" Then
                mSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
                mSQL = mSQL & " WHERE "
                mSQL = mSQL & " DataGeracao = @" & mCursorExclusao.Fields("DataGeracao").Value
                mSQL = mSQL & " AND HoraGeracao =$[" & mCursorExclusao.Fields("HoraGeracao").Value & "]"
                mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
                mSQL = mSQL & " AND NroFilial = %" & mNroFilial
                mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
                With CR77Lib.oSQL
                    If .CR_Traduz(mSQL, False) Then
                        mCnx.Execute(.CR_SQLGerado)
                    Else
                        Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                        mRetorno = 2
                        GoTo GarrariaSaida
                    End If
                End With
            End If

            mCursorExclusao.MoveNext()
        Loop
        mRetorno = 0

' Shared exit for success, for a failed translation inside the loop and for runtime errors; the
' cursor is closed only if it was opened and is still open.
GarrariaSaida:
        If Not mCursorExclusao Is Nothing Then
            If mCursorExclusao.State <> ADODB.ObjectStateEnum.adStateClosed Then mCursorExclusao.Close()
            mCursorExclusao = Nothing
        End If
        Exit Sub

GarrariaErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
        Resume GarrariaSaida

    End Sub
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(pValor As String)
            mnrReciboRetorno = pValor
        End Set
    End Property
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(pValor As String)
            mChaveAlteracao = pValor
        End Set
    End Property
    Public Property dtIniAfast() As Object
        Get
            dtIniAfast = mdtIniAfast
        End Get
        Set(pValor As Object)
            mdtIniAfast = pValor
        End Set
    End Property
    Public Property dtDeslig() As Object
        Get
            dtDeslig = mdtDeslig
        End Get
        Set(pValor As Object)
            mdtDeslig = pValor
        End Set
    End Property
    Public Property CodMotAfast() As String
        Get
            CodMotAfast = mCodMotAfast
        End Get
        Set(pValor As String)
            mCodMotAfast = pValor
        End Set
    End Property
    ''' <summary>
    ''' Assigning a connection stores the given object and also sets mTotalSet to True, so a caller
    ''' that wants MontaSet to load a single key must set TotalSet to False after setting BDConexao.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(pValor As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = pValor
            mTotalSet = True
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal pValor As Boolean)
            mTotalSet = pValor
        End Set
    End Property
    ''' <summary>
    ''' Must be set before MontaSet, MontaSetAnterior, BuscaChave or BuscaChaveInteira, which refuse
    ''' to run while the stored value is still -1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pValor As Short)
            mTipoBanco = pValor
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pValor As Short)
            mOrdemSet = pValor
        End Set
    End Property
    ''' <summary>
    ''' Reloads the class cursor with the rows that match the full current key, ignoring mTipoEvento
    ''' and mTotalSet, and passes the first row to sMoveDados; Retorno is 1 when nothing matches.
    ''' </summary>
    Public Sub MontaSetAnterior()

        Dim mSQL As String

        On Error GoTo GarrariaErro

        mSQL = ""

        'Verificação do Processo
        If mCnx Is Nothing Then
            ' Error 1002 is shown when no connection has been assigned through BDConexao.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            GoTo GarrariaSaida
        End If

        'Verificação do Tipo de Banco
        If (mTipoBanco = -1) Then
            ' Error 1020 is shown while BDClasse has not been set.
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            GoTo GarrariaSaida
        End If

        'Limpar o registro (liberar da memória)
        If Not mDset Is Nothing Then
            ' Any cursor left by an earlier call is closed before it is replaced, so a LeProximo
            ' after this call walks the new result.
            If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
        End If
        mDset = Nothing

        mDset = New ADODB.Recordset

        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                GoTo GarrariaSaida
            End If
        End With

        ' Retorno 1 means no row matched; sMoveDados is not called, so the fields keep their
        ' previous values.
        If mDset.EOF Then
            mRetorno = 1
            GoTo GarrariaSaida
        End If

        'Passando para a Rotina de Move de Dados
        sMoveDados()

GarrariaSaida:
        Exit Sub

GarrariaErro:

        ' Retorno 2 on a runtime error; the cursor is left in whatever state it had when the error
        ' occurred.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Loads the class cursor for the current generation, company and branch, optionally filtered
    ''' by event, for either one key or all workers. The first row goes to sMoveDados, and later
    ''' rows are read with LeProximo.
    ''' </summary>
    Public Sub MontaSet()

        Dim mSQL As String

        On Error GoTo GarrariaErro

        mSQL = ""

        'Verificação do Processo
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            GoTo GarrariaSaida
        End If

        'Verificação do Tipo de Banco
        If (mTipoBanco = -1) Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            GoTo GarrariaSaida
        End If

        'Limpar o registro (liberar da memória)
        If Not mDset Is Nothing Then
            If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
        End If
        mDset = Nothing

        mDset = New ADODB.Recordset

        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        ' Event codes are chosen by number: for example, mTipoEvento 5 adds Evento = S-2205 and 7
        ' adds S-2305, while values outside 1 to 7 leave every event in the result.
        If mTipoEvento = 1 Then
            mSQL = mSQL & " AND Evento =$[S-2100]"
        ElseIf mTipoEvento = 2 Then
            mSQL = mSQL & " AND Evento =$[S-2200]"
        ElseIf mTipoEvento = 3 Then
            mSQL = mSQL & " AND Evento =$[S-2300]"
        ElseIf mTipoEvento = 4 Then
            mSQL = mSQL & " AND Evento =$[S-2190]"
        ElseIf mTipoEvento = 5 Then
            mSQL = mSQL & " AND Evento =$[S-2205]"
        ElseIf mTipoEvento = 6 Then
            mSQL = mSQL & " AND Evento =$[S-2206]"
        ElseIf mTipoEvento = 7 Then
            mSQL = mSQL & " AND Evento =$[S-2305]"
        End If
        ' With mTotalSet False, the result is narrowed to the current chvIdentificacao and has no
        ' ORDER BY; with True, it covers every worker and is ordered by NroFilial and then
        ' nomeTrab.
        If Not mTotalSet Then
            mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Else
            mSQL = mSQL & " Order By NroFilial, nomeTrab ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                GoTo GarrariaSaida
            End If
        End With

        If mDset.EOF Then
            mRetorno = 1
            GoTo GarrariaSaida
        End If

        'Passando para a Rotina de Move de Dados
        sMoveDados()

' The success path does not assign Retorno, so it keeps the value an earlier call left.
GarrariaSaida:
        Exit Sub

GarrariaErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Checks whether a row with the full current key exists and sets mChaveExiste and mBuscaChave;
    ''' unlike BuscaChave, it does not read Exportado.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean

        Dim mSQL As String
        Dim mCursor As ADODB.Recordset

        On Error GoTo GarrariaErro

        mSQL = ""
        mBuscaChave = False
        ' Both results start as False, so an early exit for a missing connection or an unset
        ' database kind returns False with mBuscaChave False.
        BuscaChaveInteira = False

        'Verificação do Processo
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verificação do Tipo de Banco
        If (mTipoBanco = -1) Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCursor = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo GarrariaSaida
            End If
        End With

        If mCursor.EOF Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else
            mChaveExiste = True
            BuscaChaveInteira = True
        End If

        ' Set only once the query has run, whether or not a row was found.
        mBuscaChave = True

GarrariaSaida:
        mCursor = Nothing
        Exit Function

GarrariaErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveInteira = False
        Resume GarrariaSaida

    End Function
    ''' <summary>
    ''' Runs the same full-key existence check as BuscaChaveInteira and also loads the found row's
    ''' Exportado into mExportado.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim mSQL As String
        Dim mCursor As ADODB.Recordset

        On Error GoTo GarrariaErro

        mSQL = ""
        mBuscaChave = False
        BuscaChave = False

        'Verificação do Processo
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verificação do Tipo de Banco
        If (mTipoBanco = -1) Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Cleared before the lookup, so a key that is not found, or a query that fails, leaves
        ' mExportado empty instead of holding the previous record's value.
        mExportado = ""
        mSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " DataGeracao = @" & mDataGeracao
        mSQL = mSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        mSQL = mSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND NroFilial = %" & mNroFilial
        mSQL = mSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCursor = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo GarrariaSaida
            End If
        End With

        If mCursor.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
            ' A null Exportado is stored as an empty string, which the deleting methods' filter
            ' treats the same as a row not yet exported.
            If IsDBNull(mCursor.Fields("Exportado").Value) Then
                mExportado = ""
            Else
                mExportado = mCursor.Fields("Exportado").Value
            End If
        End If

        mBuscaChave = True

GarrariaSaida:
        mCursor = Nothing
        Exit Function

GarrariaErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume GarrariaSaida

    End Function

End Class
