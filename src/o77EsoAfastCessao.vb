Imports VBLibrary.VB6Methods

Class o77EsoAfastCessao
    Implements IDisposable
    Private Const ctObj As String = "o77EsoAfastCessao"
    ''' <summary>
    ''' Holds the outcome of the last BuscaChave: True when a row with the full eight-column key was
    ''' found. Salva reads it to decide between INSERT and UPDATE, and nothing here resets it
    ''' afterwards.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Becomes True only when BuscaChave gets as far as inspecting a result set. Salva refuses to
    ''' run while it is False, so BuscaChave must be called before every first save.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection supplied by the caller through BDConexao; every query and command in the class
    ''' runs on it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Result set opened by MontaSet and walked by LeProximo; sMoveDados copies its current row
    ''' into the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status of the last MontaSet, sMoveDados, LeProximo, Salva, Exclui or ExcluiVinc: 0 success,
    ''' 1 no row or end of the result set, 2 error (already reported through oErr).
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses how MontaSet filters: False restricts it to the single full key, True lists every
    ''' row of the generation date, hour, company and branch. Setting BDConexao forces it back to
    ''' True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been set yet; MontaSet and BuscaChave refuse to run while it
    ''' stays -1. The value 1 also drops a nrReciboRetorno comparison in the two BuscaRetificacao
    ''' queries.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Date fields are typed Object so they can hold either a value read from the database or the
    ''' empty string "" that sMoveDados stores for a NULL column.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mDtOcorrencia As Object
    Private mCodMotivo As String = ""
    Private mTpOcrAfast As Short
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnomeTrab As String = ""
    Private mcodCateg As String = ""
    Private mdtAfastamento As Object
    Private mcodMotAfastamento As String = ""
    Private mcnpjCessionario As String = ""
    Private minfoOnus As Short
    Private mindCessao As Short
    Private mdscSituacao As String = ""
    Private mdtRetorno As Object
    Private mnrReciboRetorno As String = ""
    Private mChaveAlteracao As String = ""

    ''' <summary>
    ''' First part of the row key. DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
    ''' chvIdentificacao, DtOcorrencia, CodMotivo and TpOcrAfast together identify one row in
    ''' BuscaChave, Salva's UPDATE and single-row MontaSet.
    ''' </summary>
    Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property

    Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Property DtOcorrencia() As Object
        Get
            DtOcorrencia = mDtOcorrencia
        End Get
        Set(ByVal Value As Object)
            mDtOcorrencia = Value
        End Set
    End Property

    Property CodMotivo() As String
        Get
            CodMotivo = mCodMotivo
        End Get
        Set(ByVal Value As String)
            mCodMotivo = Value
        End Set
    End Property

    Property TpOcrAfast() As Short
        Get
            TpOcrAfast = mTpOcrAfast
        End Get
        Set(ByVal Value As Short)
            mTpOcrAfast = Value
        End Set
    End Property

    Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property

    Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property

    Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set
    End Property

    Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property

    Property dtAfastamento() As Object
        Get
            dtAfastamento = mdtAfastamento
        End Get
        Set(ByVal Value As Object)
            mdtAfastamento = Value
        End Set
    End Property

    Property codMotAfastamento() As String
        Get
            codMotAfastamento = mcodMotAfastamento
        End Get
        Set(ByVal Value As String)
            mcodMotAfastamento = Value
        End Set
    End Property

    Property cnpjCessionario() As String
        Get
            cnpjCessionario = mcnpjCessionario
        End Get
        Set(ByVal Value As String)
            mcnpjCessionario = Value
        End Set
    End Property

    Property dscSituacao() As String
        Get
            dscSituacao = mdscSituacao
        End Get
        Set(ByVal Value As String)
            mdscSituacao = Value
        End Set
    End Property

    Property infoOnus() As Short
        Get
            infoOnus = minfoOnus
        End Get
        Set(ByVal Value As Short)
            minfoOnus = Value
        End Set
    End Property

    Property indCessao() As Short
        Get
            indCessao = mindCessao
        End Get
        Set(ByVal Value As Short)
            mindCessao = Value
        End Set
    End Property

    Property dtRetorno() As Object
        Get
            dtRetorno = mdtRetorno
        End Get
        Set(ByVal Value As Object)
            mdtRetorno = Value
        End Set
    End Property

    Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property




    ''' <summary>
    ''' Stores the caller's connection and also sets mTotalSet to True. To make MontaSet load a
    ''' single key, set TotalSet to False after this property, not before.
    ''' </summary>
    WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0, 1 or 2 as described for mRetorno. Callers read it after each Sub, because the Subs return
    ''' nothing themselves.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Overrides the listing mode that BDConexao sets. False makes MontaSet filter by the full key.
    ''' </summary>
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Database type code kept in mTipoBanco. It must be set to something other than -1 before
    ''' MontaSet or BuscaChave will work.
    ''' </summary>
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset with the rows for the current generation date, hour, company and branch, and
    ''' loads the first row into the fields through sMoveDados. Use LeProximo to reach the next
    ''' rows. Sets mRetorno to 1 when nothing matches and to 2 on error.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro

        Dim vSQL As String

        vSQL = ""

        ' Both guards report through oErr and return 2 without touching mDset, so a previous
        ' result set is only replaced once both the connection and the database type are set.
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

        ' The SQL uses markers that oSQL.CR_Traduz rewrites: $[..] wraps string fields, @ precedes
        ' date fields and % precedes numeric fields. Values are concatenated directly, so a date
        ' holding "" yields "DataGeracao = @" with nothing after it.
        vSQL = "SELECT * FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial


        ' gAbrirSomenteEvento is a shared flag that acts only once: when it is set and idEvento is
        ' filled, the query is limited to that event, and the flag is cleared so the next MontaSet
        ' anywhere runs without it.
        If gAbrirSomenteEvento And midEvento <> "" Then
            vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If
        ' In single-key mode the remaining four key columns are added, so at most the one row that
        ' BuscaChave would find is returned. In listing mode they are left out and the rows are
        ' sorted for display instead.
        If mTotalSet = False Then
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        Else
            vSQL = vSQL & " Order By NroFilial, nomeTrab, DtOcorrencia, CodMotivo, TpOcrAfast ASC"
        End If


        ' CR_Traduz returning False means the text could not be translated; its message and the
        ' generated SQL are shown, and the method ends with 2 without executing anything.
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' An empty result gives 1. Otherwise the first row is copied into the fields, and
        ' sMoveDados sets mRetorno to 0 or 2.
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If


        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the full eight-column key exists and records the answer in
    ''' mChaveExiste for Salva. Returns True only when the row was found. On any failure it returns
    ''' False and leaves mBuscaChave False, so a later Salva is refused.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim vSQL As String
        Dim Ret As Boolean
        Dim vSet As ADODB.Recordset


        vSQL = ""
        mBuscaChave = False
        Ret = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            BuscaChave = Ret
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            BuscaChave = Ret
            Exit Function
        End If


        ' Uses the same key columns as Salva's UPDATE WHERE clause, so a True answer here means
        ' the UPDATE will reach exactly that key.
        vSQL = "SELECT * FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast


        ' If translation fails, control jumps to bc_final with Ret and mBuscaChave still False.
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                vSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo bc_final
            End If
        End With


        ' Only existence matters; no column is read, and the fields keep the caller's values.
        If vSet.EOF Then
            mChaveExiste = False
            Ret = False
        Else
            mChaveExiste = True
            Ret = True
        End If

        ' Reached only after a successful query, whether or not a row was found. This is what
        ' allows Salva to proceed.
        mBuscaChave = True

' Common exit for success, translation failure and runtime errors (TrataErro resumes here). It
' closes the local result set only if it exists and is open.
bc_final:

        If Not vSet Is Nothing AndAlso vSet.State = ADODB.ObjectStateEnum.adStateOpen Then vSet.Close()
        vSet = Nothing

        BuscaChave = Ret

        Exit Function

' Any runtime error is shown and the lookup counts as not done, so Salva stays blocked until
' BuscaChave succeeds.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        Ret = False
        Resume bc_final
    End Function

    ''' <summary>
    ''' Looks for the latest exported row of this key, ignoring generation date, hour and branch, in
    ''' the current tpAmb, and returns its nrReciboRetorno through the ByRef parameter. Returns True
    ''' only when that latest row has Exportado = "S". When it returns False, the parameter is left
    ''' unchanged.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo TrataErro

        Dim vSQL As String
        Dim vSet As ADODB.Recordset

        ' This query and the next one do not check mCnx or mTipoBanco first. With no connection,
        ' the Execute call raises an error that TrataErro reports.
        vSQL = "SELECT * FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        ' Rows marked "E" are included on purpose, so that they can win the ordering below and
        ' turn the result into False.
        vSQL = vSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' gTipoAmbAtualeSocial is a shared global, so the answer depends on the environment
        ' currently selected in the program, not on mtpAmb.
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        vSQL = vSQL & " AND nrReciboRetorno Is not Null"
        ' For every database type except 1, rows whose nrReciboRetorno equals the literal $[@@]
        ' are also excluded.
        If mTipoBanco <> 1 Then
            vSQL = vSQL & " AND nrReciboRetorno <> $[@@]"
        End If
        ' Newest generation first, then newest hour, then the highest receipt. Only the first row
        ' is examined below.
        vSQL = vSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                vSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo bc_final
            End If
        End With


        ' Example: if the newest matching row has Exportado "E" and an older one has "S", the
        ' result is False, because only the first row counts.
        If Not vSet.EOF Then
            ' The query already excludes NULL receipts, so the empty-string branch only guards
            ' against a NULL coming back anyway.
            If vSet.Fields("Exportado").Value = "S" Then
                If IsDBNull(vSet.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = vSet.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If

' Shared cleanup for all paths. When the function exits through a translation failure or an error,
' its return value stays at the Boolean default False.
bc_final:

        If Not vSet Is Nothing AndAlso vSet.State = ADODB.ObjectStateEnum.adStateOpen Then vSet.Close()
        vSet = Nothing

        Exit Function

' The error is reported and execution resumes at bc_final, so the caller sees False.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume bc_final
        Resume
    End Function

    ''' <summary>
    ''' Variant of BuscaRetificacao that matches only company, chvIdentificacao and DtOcorrencia, so
    ''' a row under a different CodMotivo or TpOcrAfast also counts. It takes the receipt of the
    ''' newest row exported as "S" in the current environment.
    ''' </summary>
    Public Function BuscaRetificacaoAltMotivo(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo TrataErro

        Dim vSQL As String
        Dim vSet As ADODB.Recordset

        vSQL = "SELECT * FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        ' Only "S" rows are considered here, so any row found returns True; unlike
        ' BuscaRetificacao, there is no "E" case to reject.
        vSQL = vSQL & " AND Exportado = $[S]"
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        vSQL = vSQL & " AND nrReciboRetorno Is not Null"
        If mTipoBanco <> 1 Then
            vSQL = vSQL & " AND nrReciboRetorno <> $[@@]"
        End If
        vSQL = vSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                vSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo bc_final
            End If
        End With


        ' Returns True with the receipt of the first row in the DESC ordering; with no rows the
        ' ByRef parameter is left as the caller passed it.
        If Not vSet.EOF Then
            If IsDBNull(vSet.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = vSet.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacaoAltMotivo = True
        Else
            BuscaRetificacaoAltMotivo = False
        End If

bc_final:

        If Not vSet Is Nothing AndAlso vSet.State = ADODB.ObjectStateEnum.adStateOpen Then vSet.Close()
        vSet = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume bc_final
        Resume
    End Function

    ''' <summary>
    ''' Writes the fields to ESO_AFAST_CESSAO. pModo 1 inserts and any other value updates, but only
    ''' if that matches the last BuscaChave result. Sets mRetorno to 0 on success and 2 otherwise.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro

        Dim vSQL As String
        Dim vMode As Short
        Dim vRetorno As Short

        vSQL = ""

        ' Without a completed BuscaChave the existence of the key is unknown, so nothing is
        ' written.
        If Not mBuscaChave Then
            vRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The allowed combinations are key missing with pModo 1, which inserts, and key present
        ' with pModo other than 1, which updates. The two mismatched cases are reported with codes
        ' 45 and 15 and end with 2.
        If Not mChaveExiste Then

            If pModo = 1 Then
                vMode = 1
            Else
                vRetorno = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        Else
            ' Both flags stay as the last BuscaChave left them. After a successful insert, call
            ' BuscaChave again before saving this key a second time, or mChaveExiste will still
            ' say the row is missing.
            If pModo = 1 Then
                vRetorno = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vMode = 0
            End If
        End If

' Target of the retry in TrataErro. It rebuilds the statement from the current fields and executes
' it again, without repeating the checks above.
S_2000:

        ' The INSERT writes every column including the key. The UPDATE further down leaves the
        ' eight key columns alone and uses them only in its WHERE clause.
        If vMode = 1 Then
            vSQL = "INSERT INTO ESO_AFAST_CESSAO("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "nisTrab,"
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "DtOcorrencia,"
            vSQL = vSQL & "CodMotivo,"
            vSQL = vSQL & "TpOcrAfast,"
            vSQL = vSQL & "ESTipoCategoria,"
            vSQL = vSQL & "ESTipoVinculo,"
            vSQL = vSQL & "DtInicioIntervGeracao,"
            vSQL = vSQL & "DtFinalIntervGeracao,"
            vSQL = vSQL & "DtGeracao,"
            vSQL = vSQL & "IndExportacao,"
            vSQL = vSQL & "Exportado,"
            vSQL = vSQL & "Evento,"
            vSQL = vSQL & "idEvento,"

            vSQL = vSQL & "indRetificacao,"
            vSQL = vSQL & "nrRecibo,"
            vSQL = vSQL & "tpAmb,"
            vSQL = vSQL & "procEmi,"
            vSQL = vSQL & "verProc,"
            vSQL = vSQL & "tpInscricao,"
            vSQL = vSQL & "nrInscricao,"
            vSQL = vSQL & "nomeTrab,"
            vSQL = vSQL & "codCateg,"
            vSQL = vSQL & "dtAfastamento,"
            vSQL = vSQL & "codMotAfastamento,"
            vSQL = vSQL & "cnpjCessionario,"
            vSQL = vSQL & "infoOnus,"
            vSQL = vSQL & "indCessao,"
            vSQL = vSQL & "dscSituacao,"
            vSQL = vSQL & "dtRetorno,"
            vSQL = vSQL & "nrReciboRetorno,"

            vSQL = vSQL & "ChaveAlteracao)"

            vSQL = vSQL & " VALUES ("


            ' In the INSERT, a date field whose trimmed text is empty becomes NULL, which includes
            ' the "" that sMoveDados stores for a NULL date. Otherwise the value is written after
            ' the @ marker.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If
            ' Strings and numbers are never written as NULL. An empty string goes in as $[], and
            ' an unset numeric field goes in as 0.
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mNroFilial & ","
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "$[" & mnisTrab & "],"
            vSQL = vSQL & "%" & mCodPessoa & ","
            vSQL = vSQL & "$[" & mchvIdentificacao & "],"
            vSQL = vSQL & "$[" & mmatricula & "],"
            If Trim(mDtOcorrencia) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtOcorrencia & ","
            End If
            vSQL = vSQL & "$[" & mCodMotivo & "],"
            vSQL = vSQL & "%" & mTpOcrAfast & ","
            vSQL = vSQL & "%" & mESTipoCategoria & ","
            vSQL = vSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtGeracao & ","
            End If
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & midEvento & "],"

            vSQL = vSQL & "%" & mindRetificacao & ","
            vSQL = vSQL & "$[" & mnrRecibo & "],"
            vSQL = vSQL & "%" & mtpAmb & ","
            vSQL = vSQL & "%" & mprocEmi & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & mtpInscricao & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            vSQL = vSQL & "$[" & mnomeTrab & "],"
            vSQL = vSQL & "$[" & mcodCateg & "],"
            If Trim(mdtAfastamento) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAfastamento & ","
            End If
            vSQL = vSQL & "$[" & mcodMotAfastamento & "],"
            vSQL = vSQL & "$[" & mcnpjCessionario & "],"
            vSQL = vSQL & "%" & minfoOnus & ","
            vSQL = vSQL & "%" & mindCessao & ","
            vSQL = vSQL & "$[" & mdscSituacao & "],"
            If Trim(mdtRetorno) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtRetorno & ","
            End If
            vSQL = vSQL & "$[" & mnrReciboRetorno & "],"

            vSQL = vSQL & "$[" & mChaveAlteracao & "])"

        Else

            ' Every non-key column is overwritten from the current fields, so unset fields clear
            ' the stored values. Load the row first (MontaSet) and change only what is needed.
            vSQL = "UPDATE ESO_AFAST_CESSAO SET "
            vSQL = vSQL & "cpfTrab =$[" & mcpfTrab & "],"
            vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
            vSQL = vSQL & "CodPessoa = %" & mCodPessoa & ","
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' The UPDATE decides NULL by IsDate6 instead of the empty-text test used in the
            ' INSERT. A value that IsDate6 does not accept is stored as NULL rather than being
            ' sent as text.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                vSQL = vSQL & "DtInicioIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                vSQL = vSQL & "DtFinalIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                vSQL = vSQL & "DtGeracao = NULL,"
            Else
                vSQL = vSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"

            vSQL = vSQL & "indRetificacao = %" & mindRetificacao & ","
            vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
            vSQL = vSQL & "tpAmb = %" & mtpAmb & ","
            vSQL = vSQL & "procEmi = %" & mprocEmi & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpInscricao = %" & mtpInscricao & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"
            vSQL = vSQL & "codCateg =$[" & mcodCateg & "],"
            If IsDate6(mdtAfastamento) = False Then
                vSQL = vSQL & "dtAfastamento = NULL,"
            Else
                vSQL = vSQL & "dtAfastamento = @" & mdtAfastamento & ","
            End If
            vSQL = vSQL & "codMotAfastamento =$[" & mcodMotAfastamento & "],"
            vSQL = vSQL & "cnpjCessionario =$[" & mcnpjCessionario & "],"
            vSQL = vSQL & "infoOnus = %" & minfoOnus & ","
            vSQL = vSQL & "indCessao = %" & mindCessao & ","
            vSQL = vSQL & "dscSituacao =$[" & mdscSituacao & "],"
            If IsDate6(mdtRetorno) = False Then
                vSQL = vSQL & "dtRetorno = NULL,"
            Else
                vSQL = vSQL & "dtRetorno = @" & mdtRetorno & ","
            End If
            vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"

            vSQL = vSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' Same eight-column key as BuscaChave, so the update touches the row whose existence
            ' was just confirmed. If the key fields were changed after BuscaChave, it may match
            ' nothing.
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        End If


        ' Execution errors go to TrataErro. Translation failure is reported here with code 1019
        ' and ends with 2.
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                vRetorno = oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' 0 is set only after Execute returns without error.
        mRetorno = 0

SaiMetodo:
        Exit Sub

' The return value of CR_ExibeErros decides whether to retry: 4 goes back to S_2000, and anything
' else ends with 2.
TrataErro:
        vRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' A retry loops for as long as the user keeps answering 4; the statement is rebuilt from
        ' the fields each time.
        If vRetorno = 4 Then  '' Tenta Novamente
            Resume S_2000
        End If

        mRetorno = 2
        Resume SaiMetodo
        Resume
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every field, replacing the key fields too, so after
    ''' MontaSet or LeProximo the fields describe the row on screen. It is also what makes Salva's
    ''' UPDATE target that row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' Both guards give 1 and leave the fields unchanged, so the values from the previous row
        ' remain.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' NULL columns become "" for strings and date Objects and 0 for numeric fields. A NULL
        ' date read here is written back as NULL by Salva's INSERT, since its trimmed text is
        ' empty.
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

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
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

        ' Integer-typed fields take the column value through implicit conversion; a value out of
        ' range for Short raises an error that TrataErro turns into 2.
        If IsDBNull(mDset.Fields("DtOcorrencia").Value) Then
            mDtOcorrencia = ""
        Else
            mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
        End If

        If IsDBNull(mDset.Fields("CodMotivo").Value) Then
            mCodMotivo = ""
        Else
            mCodMotivo = mDset.Fields("CodMotivo").Value
        End If

        If IsDBNull(mDset.Fields("TpOcrAfast").Value) Then
            mTpOcrAfast = 0
        Else
            mTpOcrAfast = mDset.Fields("TpOcrAfast").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If IsDBNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If

        If IsDBNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If

        If IsDBNull(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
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

        If IsDBNull(mDset.Fields("codCateg").Value) Then
            mcodCateg = ""
        Else
            mcodCateg = mDset.Fields("codCateg").Value
        End If

        If IsDBNull(mDset.Fields("dtAfastamento").Value) Then
            mdtAfastamento = ""
        Else
            mdtAfastamento = mDset.Fields("dtAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("codMotAfastamento").Value) Then
            mcodMotAfastamento = ""
        Else
            mcodMotAfastamento = mDset.Fields("codMotAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("cnpjCessionario").Value) Then
            mcnpjCessionario = ""
        Else
            mcnpjCessionario = mDset.Fields("cnpjCessionario").Value
        End If

        If IsDBNull(mDset.Fields("infoOnus").Value) Then
            minfoOnus = 0
        Else
            minfoOnus = mDset.Fields("infoOnus").Value
        End If

        If IsDBNull(mDset.Fields("indCessao").Value) Then
            mindCessao = 0
        Else
            mindCessao = mDset.Fields("indCessao").Value
        End If

        If IsDBNull(mDset.Fields("dscSituacao").Value) Then
            mdscSituacao = ""
        Else
            mdscSituacao = mDset.Fields("dscSituacao").Value
        End If

        If IsDBNull(mDset.Fields("dtRetorno").Value) Then
            mdtRetorno = ""
        Else
            mdtRetorno = mDset.Fields("dtRetorno").Value
        End If

        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' 0 only after all columns have been copied. If any column is missing or fails to convert,
        ' TrataErro stops partway through with 2, leaving some fields from the new row and some
        ' from the old one.
        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes rows not yet exported, meaning Exportado NULL or different from both "S" and "E".
    ''' With NroFilial other than 0 it deletes the single full key; with NroFilial 0 it deletes
    ''' every unexported row of the generation date, hour and company.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        Dim vSQL As String

        vSQL = "DELETE FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Exported rows survive every Exclui call. For example, with NroFilial 0, rows marked "S"
        ' or "E" in that generation stay while all the others go.
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' NroFilial 0 acts as a wildcard here. Example: CodEmpresa, DataGeracao and HoraGeracao
        ' set and NroFilial = 0 removes the unexported rows of every branch and every worker in
        ' that generation.
        If mNroFilial <> 0 Then
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
            vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        End If


        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' The number of deleted rows is not checked, so deleting nothing still yields 0.
        mRetorno = 0
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the unexported rows of one key across all generations (DataGeracao and HoraGeracao
    ''' are not used), limited to the environment currently in gTipoAmbAtualeSocial. It uses the
    ''' same status values as Exclui.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo TrataErro

        Dim vSQL As String

        vSQL = "DELETE FROM ESO_AFAST_CESSAO"
        vSQL = vSQL & " WHERE "

        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        vSQL = vSQL & " AND CodMotivo =$[" & mCodMotivo & "]"
        vSQL = vSQL & " AND TpOcrAfast = %" & mTpOcrAfast
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Rows of this key recorded under another environment are kept.
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro + vbCrLf + .CR_SQLGerado, 16, "Método: Exclui", 0)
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
    ''' Moves mDset to the next row and loads it. Sets mRetorno to 1 at the end or when MontaSet has
    ''' not opened a result set.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, an error from MoveNext is not reported. If the cursor reached EOF, the
        ' check below still gives 1; otherwise the current row is reloaded.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Call this only after a MontaSet that returned 0, so that the cursor was already on the
        ' first row.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets mRetorno to 0, or to 2 if copying fails.
        sMoveDados()
    End Sub

#Region "Instance Management"
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the result set only if it is still open, then releases it. Errors are ignored so that
    ''' Dispose always completes.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        ' Only this object's reference is released; the connection belongs to the caller, who must
        ' close it.
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Standard Dispose pattern. Both the explicit call and the overridable overload run the same
    ''' cleanup, and SuppressFinalize keeps the runtime from finalizing the object again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The cleanup runs whatever the value of disposing, and the method does nothing else.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
