Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods

Friend Class o77EsoAfTemporario23
    Implements IDisposable

    Const ctObj As String = "o77EsoAfTemporario23"

    ''' <summary>
    ''' Set by BuscaChave to True when the last key lookup found a matching row; Salva uses it to
    ''' choose between UPDATE and INSERT.
    ''' </summary>
    Dim mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after BuscaChave has finished its query without an error. Salva refuses to write
    ''' while it is False, so BuscaChave must run first. Salva never clears it, so the result of the
    ''' last lookup still decides later saves until BuscaChave runs again.
    ''' </summary>
    Dim mBuscaChave As Boolean = False

    ''' <summary>
    ''' Connection given by the caller through BDConexao. Every query and command in the class runs
    ''' on it.
    ''' </summary>
    Dim mCnx As Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. sMoveDados copies its current row into
    ''' the fields below.
    ''' </summary>
    Dim mDset As Recordset = Nothing
    ''' <summary>
    ''' Status of the last operation: 0 on success, 1 when no row was found or the end of the
    ''' recordset was reached, 2 on any error. Callers read it through Retorno.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns every row of a generation for the company and branch, sorted.
    ''' When False, it filters down to the single row that matches the full key. Assigning BDConexao
    ''' sets it to True.
    ''' </summary>
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short

    ''' <summary>
    ''' A value of -1 means BDClasse was never called, and MontaSet and BuscaChave stop with an
    ''' error in that case. A value of 1 leaves out the extra nrReciboRetorno filter in the two
    ''' retification searches.
    ''' </summary>
    Dim mTipoBanco As Short = -1

    ''' <summary>
    ''' The date fields are typed Object because sMoveDados stores either the database value or ""
    ''' for a NULL column. Salva and the WHERE clauses turn them into text after the @ marker.
    ''' </summary>
    Dim mDataGeracao As Object
    Dim mHoraGeracao As String = ""
    Dim mCodEmpresa As String = ""
    ''' <summary>
    ''' Branch number, and part of the record key. In Exclui a value of 0 widens the delete to every
    ''' branch of the generation.
    ''' </summary>
    Dim mNroFilial As Short
    Dim mcpfTrab As String = ""
    Dim mnisTrab As String = ""
    ''' <summary>
    ''' Numeric person code. Besides being saved, it is shown in Salva's error message to identify
    ''' the failing record.
    ''' </summary>
    Dim mCodPessoa As Integer
    Dim mchvIdentificacao As String = ""
    Dim mmatricula As String = ""
    ''' <summary>
    ''' Part of the key in every search, update and delete. It is one of only three columns that
    ''' BuscaRetificacaoAltMotivo matches on, with CodEmpresa and chvIdentificacao.
    ''' </summary>
    Dim mDtOcorrencia As Object
    ''' <summary>
    ''' CodMotivo and TpOcrAfast complete the key. ExcluiVinc and BuscaRetificacao match on them
    ''' even though they ignore the generation date and time.
    ''' </summary>
    Dim mCodMotivo As String = ""
    Dim mTpOcrAfast As Short
    Dim mESTipoCategoria As Short
    Dim mESTipoVinculo As Short
    Dim mDtInicioIntervGeracao As Object
    Dim mDtFinalIntervGeracao As Object
    Dim mDtGeracao As Object
    Dim mIndExportacao As String = ""
    Dim mExportado As String = ""
    Dim mEvento As String = ""
    ''' <summary>
    ''' MontaSet filters on this event id only when the global gAbrirSomenteEvento flag is also set.
    ''' </summary>
    Private midEvento As String = ""
    Dim mindRetificacao As Short
    Dim mnrRecibo As String = ""
    ''' <summary>
    ''' Stored with each row. The retification searches and ExcluiVinc compare the column against
    ''' the global gTipoAmbAtualeSocial, not against this field.
    ''' </summary>
    Dim mtpAmb As Short
    Dim mprocEmi As Short
    Dim mverProc As String = ""
    Dim mtpInscricao As Short
    Dim mnrInscricao As String = ""
    Dim mnomeTrab As String = ""
    Dim mcodCateg As String = ""
    Dim mdtAfastamento As Object
    Dim mcodMotAfastamento As String = ""
    Dim minfoMesmoMtv As String = ""
    Dim mtpAcidenteTransito As Short
    Dim mobservacaoAf1 As String = ""
    Dim mobservacaoAf2 As String = ""
    Dim mobservacaoAf3 As String = ""
    Dim mobservacaoAf4 As String = ""
    Dim mcodCID As String = ""
    Dim mqtdDiasAfastamento As Short
    Dim mnomeMedico As String = ""
    Dim mideOC As Short
    Dim mnrCRM As String = ""
    Dim mufCRM As String = ""
    Dim mcnpjCessionario As String = ""
    Dim minfoOnus As Short
    Dim mcnpjSindicato As String = ""
    Dim minfoOnusRemuneracao As Short
    Dim mRetifOrigRetif As Short
    Dim mRetifTpProc As Short
    Dim mRetifNrProc As String = ""
    Dim mdtRetorno As Object
    Dim mcodMotAfastamentoRet As String = ""
    Dim mnrReciboRetorno As String = ""
    Dim mChaveAlteracao As String = ""

    '*-----------------------* 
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
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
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
    Public Property DtOcorrencia() As Object
        Get
            DtOcorrencia = mDtOcorrencia
        End Get
        Set(ByVal Value As Object)
            mDtOcorrencia = Value
        End Set
    End Property
    Public Property CodMotivo() As String
        Get
            CodMotivo = mCodMotivo
        End Get
        Set(ByVal Value As String)
            mCodMotivo = Value
        End Set
    End Property
    Public Property TpOcrAfast() As Short
        Get
            TpOcrAfast = mTpOcrAfast
        End Get
        Set(ByVal Value As Short)
            mTpOcrAfast = Value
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
    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property
    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property
    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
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
    ''' <summary>
    ''' The searches and deletes compare this column against "S" and "E". Exclui and ExcluiVinc keep
    ''' rows holding either value, and BuscaRetificacao takes a receipt only from a row holding "S".
    ''' </summary>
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
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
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
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property
    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property
    Public Property dtAfastamento() As Object
        Get
            dtAfastamento = mdtAfastamento
        End Get
        Set(ByVal Value As Object)
            mdtAfastamento = Value
        End Set
    End Property
    Public Property codMotAfastamento() As String
        Get
            codMotAfastamento = mcodMotAfastamento
        End Get
        Set(ByVal Value As String)
            mcodMotAfastamento = Value
        End Set
    End Property
    Public Property infoMesmoMtv() As String
        Get
            infoMesmoMtv = minfoMesmoMtv
        End Get
        Set(ByVal Value As String)
            minfoMesmoMtv = Value
        End Set
    End Property
    Public Property tpAcidenteTransito() As Short
        Get
            tpAcidenteTransito = mtpAcidenteTransito
        End Get
        Set(ByVal Value As Short)
            mtpAcidenteTransito = Value
        End Set
    End Property
    Public Property observacaoAf1() As String
        Get
            observacaoAf1 = mobservacaoAf1
        End Get
        Set(ByVal Value As String)
            mobservacaoAf1 = Value
        End Set
    End Property
    Public Property observacaoAf2() As String
        Get
            observacaoAf2 = mobservacaoAf2
        End Get
        Set(ByVal Value As String)
            mobservacaoAf2 = Value
        End Set
    End Property
    Public Property observacaoAf3() As String
        Get
            observacaoAf3 = mobservacaoAf3
        End Get
        Set(ByVal Value As String)
            mobservacaoAf3 = Value
        End Set
    End Property
    Public Property observacaoAf4() As String
        Get
            observacaoAf4 = mobservacaoAf4
        End Get
        Set(ByVal Value As String)
            mobservacaoAf4 = Value
        End Set
    End Property
    Public Property codCID() As String
        Get
            codCID = mcodCID
        End Get
        Set(ByVal Value As String)
            mcodCID = Value
        End Set
    End Property
    Public Property qtdDiasAfastamento() As Short
        Get
            qtdDiasAfastamento = mqtdDiasAfastamento
        End Get
        Set(ByVal Value As Short)
            mqtdDiasAfastamento = Value
        End Set
    End Property
    Public Property nomeMedico() As String
        Get
            nomeMedico = mnomeMedico
        End Get
        Set(ByVal Value As String)
            mnomeMedico = Value
        End Set
    End Property
    Public Property ideOC() As Short
        Get
            ideOC = mideOC
        End Get
        Set(ByVal Value As Short)
            mideOC = Value
        End Set
    End Property
    Public Property nrCRM() As String
        Get
            nrCRM = mnrCRM
        End Get
        Set(ByVal Value As String)
            mnrCRM = Value
        End Set
    End Property
    Public Property ufCRM() As String
        Get
            ufCRM = mufCRM
        End Get
        Set(ByVal Value As String)
            mufCRM = Value
        End Set
    End Property
    Public Property cnpjCessionario() As String
        Get
            cnpjCessionario = mcnpjCessionario
        End Get
        Set(ByVal Value As String)
            mcnpjCessionario = Value
        End Set
    End Property
    Public Property infoOnus() As Short
        Get
            infoOnus = minfoOnus
        End Get
        Set(ByVal Value As Short)
            minfoOnus = Value
        End Set
    End Property
    Public Property cnpjSindicato() As String
        Get
            cnpjSindicato = mcnpjSindicato
        End Get
        Set(ByVal Value As String)
            mcnpjSindicato = Value
        End Set
    End Property
    Public Property infoOnusRemuneracao() As Short
        Get
            infoOnusRemuneracao = minfoOnusRemuneracao
        End Get
        Set(ByVal Value As Short)
            minfoOnusRemuneracao = Value
        End Set
    End Property
    Public Property RetifOrigRetif() As Short
        Get
            RetifOrigRetif = mRetifOrigRetif
        End Get
        Set(ByVal Value As Short)
            mRetifOrigRetif = Value
        End Set
    End Property
    Public Property RetifTpProc() As Short
        Get
            RetifTpProc = mRetifTpProc
        End Get
        Set(ByVal Value As Short)
            mRetifTpProc = Value
        End Set
    End Property
    Public Property RetifNrProc() As String
        Get
            RetifNrProc = mRetifNrProc
        End Get
        Set(ByVal Value As String)
            mRetifNrProc = Value
        End Set
    End Property
    ''' <summary>
    ''' Like the other date properties it accepts any value. On insert, Salva writes NULL for a
    ''' blank value; on update, it writes NULL for any value IsDate6 rejects.
    ''' </summary>
    Public Property dtRetorno() As Object
        Get
            dtRetorno = mdtRetorno
        End Get
        Set(ByVal Value As Object)
            mdtRetorno = Value
        End Set
    End Property
    Public Property codMotAfastamentoRet() As String
        Get
            codMotAfastamentoRet = mcodMotAfastamentoRet
        End Get
        Set(ByVal Value As String)
            mcodMotAfastamentoRet = Value
        End Set
    End Property
    ''' <summary>
    ''' BuscaRetificacao and BuscaRetificacaoAltMotivo read this column back, and only from rows
    ''' where it is not NULL.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    '*-----------------------* Propriedades Livro 2
    Public Property BDConexao() As Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As Connection)

            'cria uma nova conexao
            mCnx = New Connection

            mCnx = Value
            ' Assigning a connection resets MontaSet to full-set mode, which overrides any earlier
            ' TotalSet = False.
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' Callers check this after MontaSet, LeProximo, Salva, Exclui and ExcluiVinc. BuscaChave and
    ''' the two retification searches report through their return value and leave this unchanged.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property
    ''' <summary>
    ''' Set this to False after BDConexao to make MontaSet load only the record identified by the
    ''' full key.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set to something other than -1 before MontaSet or BuscaChave can run. The value 1
    ''' also changes the receipt filter in the retification searches.
    ''' </summary>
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
    ''' Loads rows of ESO_AFAST_TEMPORARIO into mDset and copies the first one into the properties.
    ''' With TotalSet True it opens every row of one generation for a company and branch, sorted;
    ''' otherwise it opens only the row matching the full key. LeProximo then advances through the
    ''' remaining rows.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo MontaSet_Error

        Dim xSql As String

        xSql = ""

        'verifica conexão
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, ("Método: " & "MontaSet"), 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, ("Método: " & "MontaSet"), 1)
            mRetorno = 2
            Exit Sub
        End If
        'inicializa o Recordset
        If Not mDset Is Nothing AndAlso mDset.State = ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        mDset = New Recordset

        xSql = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        ' String values go inside $[ ], dates follow @ and numbers follow %. The finished text
        ' goes to CR_Traduz, and only its CR_SQLGerado output is executed.
        xSql = xSql + " DataGeracao = @" & mDataGeracao

        xSql = xSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"

        xSql = xSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"

        xSql = xSql + " AND NroFilial = %" & mNroFilial

        ' The global flag works as a one-shot request. When it is set and an event id is present,
        ' the query is limited to that idEvento and the flag is cleared, so the next MontaSet is
        ' not filtered. If the flag is set but midEvento is empty, the flag stays set for a later
        ' call.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            xSql = xSql + " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False ' reseta a variável
        End If

        ' Single-record mode adds the other four key columns. Full-set mode sorts instead. Because
        ' NroFilial is already fixed by the WHERE clause, rows come out by nomeTrab, then
        ' DtOcorrencia, CodMotivo and TpOcrAfast; for example, two rows for the same worker appear
        ' with the earlier occurrence date first.
        If mTotalSet = False Then
            xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

            xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

            xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"

            xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast

        Else
            xSql = xSql & " Order By NroFilial, nomeTrab, DtOcorrencia, CodMotivo, TpOcrAfast ASC"
        End If

        With CR77Lib.oSQL
            ' On a translation failure, the message and the generated text are shown and Retorno
            ' becomes 2. mDset is left as the new, unopened Recordset created above.
            If .CR_Traduz(xSql, False) = True Then
                ' Execute returns its own recordset, which replaces the empty one created a few
                ' lines earlier.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "MontaSet"), 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' An empty result gives Retorno 1 and leaves every property holding its previous value,
        ' including the key values used for the search.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados fills the properties from the first row and sets Retorno to 0, or to 2 if a
        ' column cannot be read or converted.
        sMoveDados()
        Exit Sub

' Any runtime error in the steps above lands here, is reported with the method name, and gives
' Retorno 2.
MontaSet_Error:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "MontaSet"), 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Checks whether a row with the full eight-column key exists, without loading it. The answer
    ''' is kept in mChaveExiste for Salva, and mBuscaChave records that a lookup finished. Returns
    ''' True only when a row was found.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Err

        Dim xSql As String
        Dim mDssBusca As Recordset

        ' Both results are cleared first, so a lookup that fails part way leaves Salva blocked
        ' until a later lookup succeeds.
        mBuscaChave = False
        BuscaChave = False

        'verifica conexão
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 1)
            Exit Function
        End If
        xSql = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        xSql = xSql + " DataGeracao = @" & mDataGeracao

        xSql = xSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"

        xSql = xSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"

        xSql = xSql + " AND NroFilial = %" & mNroFilial

        xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

        xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"

        xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast

        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                mDssBusca = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
                ' A translation failure goes straight to cleanup with mBuscaChave still False, so
                ' Salva will refuse to write.
                GoTo BuscaChave_Exit
            End If
        End With

        ' Example: if the key was saved earlier, EOF is False and mChaveExiste becomes True. A
        ' following Salva(1) is then refused, while Salva with any other mode updates that row.
        If mDssBusca.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set only after the query ran and its result was read, which is the condition Salva
        ' checks.
        mBuscaChave = True

BuscaChave_Exit:
        ' Cleanup runs on every path that reaches this label. The local recordset is closed only
        ' if it was actually opened.
        If Not mDssBusca Is Nothing AndAlso mDssBusca.State = ObjectStateEnum.adStateOpen Then mDssBusca.Close()
        mDssBusca = Nothing
        Exit Function

' After the error is reported, execution resumes at the cleanup label with both the function
' result and mBuscaChave False.
BuscaChave_Err:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Exit
    End Function
    ''' <summary>
    ''' Looks for the newest exported row for the same company, worker key, occurrence date, reason
    ''' and type, in the environment held in gTipoAmbAtualeSocial; generation date, time and branch
    ''' are ignored. When that newest row holds "S", its receipt goes into pnrReciboRetorno and the
    ''' function returns True.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo ErrorHandler
        Dim xSql As String
        Dim mDssBusca As Recordset
        xSql = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        xSql = xSql + " CodEmpresa =$[" & mCodEmpresa & "]"
        xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia
        xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"
        xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast
        ' Rows holding "E" stay in the result so they can come first in the sort below. Only the
        ' top row's own Exportado value decides the outcome.
        xSql = xSql + " AND (Exportado = $[S] OR Exportado = $[E])"
        xSql = xSql + " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        xSql = xSql + " AND nrReciboRetorno Is not Null"
        ' With database type 1, only the IS NOT NULL test applies. Every other type also excludes
        ' the $[@@] value.
        If mTipoBanco <> 1 Then
            xSql = xSql + " AND " & "nrReciboRetorno" & " <> $[@@]"
        End If

        ' Newest generation first: a later DataGeracao wins, then a higher HoraGeracao on the same
        ' date. Remaining ties fall back to nrReciboRetorno in descending order.
        xSql = xSql + " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                mDssBusca = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
                GoTo BuscaChave_Exit
            End If
        End With
        ' Example: if the newest matching row holds "E" and an older one holds "S" with a receipt,
        ' the function returns False and leaves pnrReciboRetorno unchanged. If no row matches at
        ' all, the result is also False.
        If Not mDssBusca.EOF Then
            If mDssBusca.Fields("Exportado").Value = "S" Then
                ' The query already excludes NULL receipts, so this test only guards the
                ' assignment to the ByRef string.
                If IsDBNull(mDssBusca.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = mDssBusca.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If

' The translation failure and the error handler both end here. In those cases the function returns
' its default of False and pnrReciboRetorno is not changed.
BuscaChave_Exit:
        If Not mDssBusca Is Nothing AndAlso mDssBusca.State = ObjectStateEnum.adStateOpen Then mDssBusca.Close()
        mDssBusca = Nothing
        Exit Function

ErrorHandler:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
        Resume BuscaChave_Exit
        Resume
    End Function
    ''' <summary>
    ''' Works like BuscaRetificacao but matches only company, worker key and occurrence date, so a
    ''' receipt is still found after the reason or occurrence type has changed. Only rows holding
    ''' "S" are considered, and the newest one's receipt is returned.
    ''' </summary>
    Public Function BuscaRetificacaoAltMotivo(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo ErrorHandler
        Dim xSql As String
        Dim mDssBusca As Recordset
        xSql = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        xSql = xSql + " CodEmpresa =$[" & mCodEmpresa & "]"

        xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

        ' Because the query filters on "S" directly, any row found is accepted. BuscaRetificacao
        ' instead checks Exportado after reading.
        xSql = xSql + " AND Exportado = $[S]"

        xSql = xSql + " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        xSql = xSql + " AND nrReciboRetorno Is not Null"
        If mTipoBanco <> 1 Then
            xSql = xSql + " AND " & "nrReciboRetorno" & " <> $[@@]"
        End If
        xSql = xSql + " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                mDssBusca = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
                GoTo BuscaChave_Exit
            End If
        End With
        ' The first row is the newest by the sort order above, so its receipt wins over older
        ' exported rows for the same occurrence date.
        If Not mDssBusca.EOF Then
            If IsDBNull(mDssBusca.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = mDssBusca.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacaoAltMotivo = True
        Else
            BuscaRetificacaoAltMotivo = False
        End If

BuscaChave_Exit:
        If Not mDssBusca Is Nothing AndAlso mDssBusca.State = ObjectStateEnum.adStateOpen Then mDssBusca.Close()
        mDssBusca = Nothing
        Exit Function

ErrorHandler:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "BuscaChave"), 0)
        Resume BuscaChave_Exit
        Resume
    End Function
    ''' <summary>
    ''' Writes the current property values to ESO_AFAST_TEMPORARIO. It inserts when pModo is 1 and
    ''' updates otherwise, after checking the mode against the last BuscaChave result. Retorno is 0
    ''' on success, and 2 when the check fails or the statement cannot be built or run.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Salva_Error

        Dim xSql As String
        Dim sErrMsg As Short

        Dim uModo As Short


        xSql = ""
        ' Without a finished BuscaChave, it is not known whether the key exists, so nothing is
        ' written.
        If mBuscaChave = False Then
            sErrMsg = CR77Lib.oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical, ("Método: " & "Salva"), 1)
            mRetorno = 2
            Exit Sub
        End If
        ' Four combinations are possible. Key found with pModo 1 is refused; key found with any
        ' other mode updates; key absent with pModo 1 inserts; key absent with any other mode is
        ' refused. For instance, pModo 2 on a new key reports error 45 and leaves Retorno at 2.
        If mChaveExiste Then
            If pModo = 1 Then
                sErrMsg = CR77Lib.oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical, ("Método: " & "Salva"), 0)
                mRetorno = 2
                Exit Sub
            Else
                uModo = 0
            End If
        Else
            If pModo <> 1 Then
                sErrMsg = CR77Lib.oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical, ("Método: " & "Salva"), 0)
                mRetorno = 2
                Exit Sub
            Else
                uModo = 1
            End If
        End If

' The error handler can jump back to this label to rebuild and run the statement again with the
' current field values.
Salva_Monta:
        If uModo = 1 Then

            ' The column list and the VALUES list must stay in the same order. A column added here
            ' needs its value at the same position further down.
            xSql = "INSERT INTO ESO_AFAST_TEMPORARIO("
            xSql = xSql + "DataGeracao,"
            xSql = xSql + "HoraGeracao,"
            xSql = xSql + "CodEmpresa,"
            xSql = xSql + "NroFilial,"
            xSql = xSql + "cpfTrab,"
            xSql = xSql + "nisTrab,"
            xSql = xSql + "CodPessoa,"
            xSql = xSql + "chvIdentificacao,"
            xSql = xSql + "matricula,"
            xSql = xSql + "DtOcorrencia,"
            xSql = xSql + "CodMotivo,"
            xSql = xSql + "TpOcrAfast,"
            xSql = xSql + "ESTipoCategoria,"
            xSql = xSql + "ESTipoVinculo,"
            xSql = xSql + "DtInicioIntervGeracao,"
            xSql = xSql + "DtFinalIntervGeracao,"
            xSql = xSql + "DtGeracao,"
            xSql = xSql + "IndExportacao,"
            xSql = xSql + "Exportado,"
            xSql = xSql + "Evento,"
            xSql = xSql + "idEvento,"
            xSql = xSql + "indRetificacao,"
            xSql = xSql + "nrRecibo,"
            xSql = xSql + "tpAmb,"
            xSql = xSql + "procEmi,"
            xSql = xSql + "verProc,"
            xSql = xSql + "tpInscricao,"
            xSql = xSql + "nrInscricao,"
            xSql = xSql + "nomeTrab,"
            xSql = xSql + "codCateg,"
            xSql = xSql + "dtAfastamento,"
            xSql = xSql + "codMotAfastamento,"
            xSql = xSql + "infoMesmoMtv,"
            xSql = xSql + "tpAcidenteTransito,"
            xSql = xSql + "observacaoAf1,"
            xSql = xSql + "observacaoAf2,"
            xSql = xSql + "observacaoAf3,"
            xSql = xSql + "observacaoAf4,"
            xSql = xSql + "codCID,"
            xSql = xSql + "qtdDiasAfastamento,"
            xSql = xSql + "nomeMedico,"
            xSql = xSql + "ideOC,"
            xSql = xSql + "nrCRM,"
            xSql = xSql + "ufCRM,"
            xSql = xSql + "cnpjCessionario,"
            xSql = xSql + "infoOnus,"
            xSql = xSql + "cnpjSindicato,"
            xSql = xSql + "infoOnusRemuneracao,"
            xSql = xSql + "RetifOrigRetif,"
            xSql = xSql + "RetifTpProc,"
            xSql = xSql + "RetifNrProc,"
            xSql = xSql + "dtRetorno,"
            xSql = xSql + "codMotAfastamentoRet,"
            xSql = xSql + "nrReciboRetorno,"
            xSql = xSql + "ChaveAlteracao)"
            xSql = xSql + " VALUES ("

            ' A date that trims to empty, such as the "" that sMoveDados stores for a NULL column,
            ' is written as SQL NULL instead of an @ date.
            If Trim(mDataGeracao) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mDataGeracao & ","
            End If

            xSql = xSql + "$[" & mHoraGeracao & "],"

            xSql = xSql + "$[" & mCodEmpresa & "],"

            xSql = xSql + "%" & mNroFilial & ","

            xSql = xSql + "$[" & mcpfTrab & "],"

            xSql = xSql + "$[" & mnisTrab & "],"

            xSql = xSql + "%" & mCodPessoa & ","

            xSql = xSql + "$[" & mchvIdentificacao & "],"

            xSql = xSql + "$[" & mmatricula & "],"

            If Trim(mDtOcorrencia) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mDtOcorrencia & ","
            End If

            xSql = xSql + "$[" & mCodMotivo & "],"

            xSql = xSql + "%" & mTpOcrAfast & ","

            xSql = xSql + "%" & mESTipoCategoria & ","

            xSql = xSql + "%" & mESTipoVinculo & ","

            If Trim(mDtInicioIntervGeracao) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mDtInicioIntervGeracao & ","
            End If

            If Trim(mDtFinalIntervGeracao) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mDtFinalIntervGeracao & ","
            End If

            If Trim(mDtGeracao) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mDtGeracao & ","
            End If

            xSql = xSql + "$[" & mIndExportacao & "],"

            xSql = xSql + "$[" & mExportado & "],"

            xSql = xSql + "$[" & mEvento & "],"

            xSql = xSql + "$[" & midEvento & "],"

            xSql = xSql + "%" & mindRetificacao & ","

            xSql = xSql + "$[" & mnrRecibo & "],"

            xSql = xSql + "%" & mtpAmb & ","

            xSql = xSql + "%" & mprocEmi & ","

            xSql = xSql + "$[" & mverProc & "],"

            xSql = xSql + "%" & mtpInscricao & ","

            xSql = xSql + "$[" & mnrInscricao & "],"

            xSql = xSql + "$[" & mnomeTrab & "],"

            xSql = xSql + "$[" & mcodCateg & "],"

            If Trim(mdtAfastamento) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mdtAfastamento & ","
            End If

            xSql = xSql + "$[" & mcodMotAfastamento & "],"

            xSql = xSql + "$[" & minfoMesmoMtv & "],"

            xSql = xSql + "%" & mtpAcidenteTransito & ","

            xSql = xSql + "$[" & mobservacaoAf1 & "],"

            xSql = xSql + "$[" & mobservacaoAf2 & "],"

            xSql = xSql + "$[" & mobservacaoAf3 & "],"

            xSql = xSql + "$[" & mobservacaoAf4 & "],"

            xSql = xSql + "$[" & mcodCID & "],"

            xSql = xSql + "%" & mqtdDiasAfastamento & ","

            xSql = xSql + "$[" & mnomeMedico & "],"

            xSql = xSql + "%" & mideOC & ","

            xSql = xSql + "$[" & mnrCRM & "],"

            xSql = xSql + "$[" & mufCRM & "],"

            xSql = xSql + "$[" & mcnpjCessionario & "],"

            xSql = xSql + "%" & minfoOnus & ","

            xSql = xSql + "$[" & mcnpjSindicato & "],"

            xSql = xSql + "%" & minfoOnusRemuneracao & ","

            xSql = xSql + "%" & mRetifOrigRetif & ","

            xSql = xSql + "%" & mRetifTpProc & ","

            xSql = xSql + "$[" & mRetifNrProc & "],"

            If Trim(mdtRetorno) = "" Then
                xSql = xSql + "NULL,"
            Else
                xSql = xSql + "@" & mdtRetorno & ","
            End If

            xSql = xSql + "$[" & mcodMotAfastamentoRet & "],"

            xSql = xSql + "$[" & mnrReciboRetorno & "],"

            ' The last value closes the list with ")" instead of a comma.
            xSql = xSql + "$[" & mChaveAlteracao & "])"

        Else

            ' The UPDATE rewrites every non-key column. The eight key columns appear only in the
            ' WHERE clause, so Salva cannot change a record's key.
            xSql = "UPDATE ESO_AFAST_TEMPORARIO SET "

            xSql = xSql + "cpfTrab =$[" & mcpfTrab & "],"

            xSql = xSql + "nisTrab =$[" & mnisTrab & "],"

            xSql = xSql + "CodPessoa = %" & mCodPessoa & ","

            xSql = xSql + "matricula =$[" & mmatricula & "],"

            xSql = xSql + "ESTipoCategoria = %" & mESTipoCategoria & ","

            xSql = xSql + "ESTipoVinculo = %" & mESTipoVinculo & ","

            ' Here dates are tested with IsDate6 rather than for emptiness. Any value it does not
            ' accept as a date, including "", is stored as NULL.
            If VB6.IsDate6(mDtInicioIntervGeracao) = False Then
                xSql = xSql + "DtInicioIntervGeracao = NULL,"
            Else
                xSql = xSql + "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If

            If VB6.IsDate6(mDtFinalIntervGeracao) = False Then
                xSql = xSql + "DtFinalIntervGeracao = NULL,"
            Else
                xSql = xSql + "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If

            If VB6.IsDate6(mDtGeracao) = False Then
                xSql = xSql + "DtGeracao = NULL,"
            Else
                xSql = xSql + "DtGeracao = @" & mDtGeracao & ","
            End If

            xSql = xSql + "IndExportacao =$[" & mIndExportacao & "],"

            xSql = xSql + "Exportado =$[" & mExportado & "],"

            xSql = xSql + "Evento =$[" & mEvento & "],"

            xSql = xSql + "idEvento =$[" & midEvento & "],"

            xSql = xSql + "indRetificacao = %" & mindRetificacao & ","

            xSql = xSql + "nrRecibo =$[" & mnrRecibo & "],"

            xSql = xSql + "tpAmb = %" & mtpAmb & ","

            xSql = xSql + "procEmi = %" & mprocEmi & ","

            xSql = xSql + "verProc =$[" & mverProc & "],"

            xSql = xSql + "tpInscricao = %" & mtpInscricao & ","

            xSql = xSql + "nrInscricao =$[" & mnrInscricao & "],"

            xSql = xSql + "nomeTrab =$[" & mnomeTrab & "],"

            xSql = xSql + "codCateg =$[" & mcodCateg & "],"

            If VB6.IsDate6(mdtAfastamento) = False Then
                xSql = xSql + "dtAfastamento = NULL,"
            Else
                xSql = xSql + "dtAfastamento = @" & mdtAfastamento & ","
            End If

            xSql = xSql + "codMotAfastamento =$[" & mcodMotAfastamento & "],"

            xSql = xSql + "infoMesmoMtv =$[" & minfoMesmoMtv & "],"

            xSql = xSql + "tpAcidenteTransito = %" & mtpAcidenteTransito & ","

            xSql = xSql + "observacaoAf1 =$[" & mobservacaoAf1 & "],"

            xSql = xSql + "observacaoAf2 =$[" & mobservacaoAf2 & "],"

            xSql = xSql + "observacaoAf3 =$[" & mobservacaoAf3 & "],"

            xSql = xSql + "observacaoAf4 =$[" & mobservacaoAf4 & "],"

            xSql = xSql + "codCID =$[" & mcodCID & "],"

            xSql = xSql + "qtdDiasAfastamento = %" & mqtdDiasAfastamento & ","

            xSql = xSql + "nomeMedico =$[" & mnomeMedico & "],"

            xSql = xSql + "ideOC = %" & mideOC & ","

            xSql = xSql + "nrCRM =$[" & mnrCRM & "],"

            xSql = xSql + "ufCRM =$[" & mufCRM & "],"

            xSql = xSql + "cnpjCessionario =$[" & mcnpjCessionario & "],"

            xSql = xSql + "infoOnus = %" & minfoOnus & ","

            xSql = xSql + "cnpjSindicato =$[" & mcnpjSindicato & "],"

            xSql = xSql + "infoOnusRemuneracao = %" & minfoOnusRemuneracao & ","

            xSql = xSql + "RetifOrigRetif = %" & mRetifOrigRetif & ","

            xSql = xSql + "RetifTpProc = %" & mRetifTpProc & ","

            xSql = xSql + "RetifNrProc =$[" & mRetifNrProc & "],"

            If VB6.IsDate6(mdtRetorno) = False Then
                xSql = xSql + "dtRetorno = NULL,"
            Else
                xSql = xSql + "dtRetorno = @" & mdtRetorno & ","
            End If

            xSql = xSql + "codMotAfastamentoRet =$[" & mcodMotAfastamentoRet & "],"

            xSql = xSql + "nrReciboRetorno =$[" & mnrReciboRetorno & "],"

            ' The last assignment has no trailing comma because the WHERE clause follows.
            xSql = xSql + "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' This is the same eight-column key as in BuscaChave, so the row updated is the one
            ' whose existence that lookup confirmed.
            xSql = xSql & " WHERE "

            xSql = xSql + " DataGeracao = @" & mDataGeracao

            xSql = xSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"

            xSql = xSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"

            xSql = xSql + " AND NroFilial = %" & mNroFilial

            xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

            xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

            xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"

            xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast

        End If
        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                ' The statement runs without returning a recordset. The number of affected rows is
                ' not read, so Retorno 0 below means only that the statement ran.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                sErrMsg = CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "Salva"), 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Reached only when the statement was translated and executed without raising an error.
        mRetorno = 0

Salva_Exit:
        Exit Sub

Salva_Error:
        ' The error text adds the occurrence date and CodPessoa to identify the record. If the
        ' display returns 4, the statement is rebuilt from Salva_Monta and run again; any other
        ' reply sets Retorno to 2.
        sErrMsg = CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description & " Data Ocr.: " & mDtOcorrencia & " Matr.: " & mCodPessoa, MsgBoxStyle.Critical, ("Método: " & "Salva"), 0)
        If sErrMsg = 4 Then
            Resume Salva_Monta
        End If
        mRetorno = 2
        Resume Salva_Exit
        Resume
    End Sub
    ''' <summary>
    ''' Copies every column of mDset's current row into the matching field. NULL becomes "" for text
    ''' and date fields and 0 for numeric ones. MontaSet and LeProximo share this routine; Retorno
    ''' ends at 0, or at 1 when there is no current row.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDados_Error

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' A column missing from the recordset, or a value that does not fit the field's type,
        ' raises an error; an example is a number above 32767 going into a Short. Fields already
        ' copied keep their new values and Retorno becomes 2.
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

        If IsDBNull(mDset.Fields("infoMesmoMtv").Value) Then
            minfoMesmoMtv = ""
        Else
            minfoMesmoMtv = mDset.Fields("infoMesmoMtv").Value
        End If

        If IsDBNull(mDset.Fields("tpAcidenteTransito").Value) Then
            mtpAcidenteTransito = 0
        Else
            mtpAcidenteTransito = mDset.Fields("tpAcidenteTransito").Value
        End If

        If IsDBNull(mDset.Fields("observacaoAf1").Value) Then
            mobservacaoAf1 = ""
        Else
            mobservacaoAf1 = mDset.Fields("observacaoAf1").Value
        End If

        If IsDBNull(mDset.Fields("observacaoAf2").Value) Then
            mobservacaoAf2 = ""
        Else
            mobservacaoAf2 = mDset.Fields("observacaoAf2").Value
        End If

        If IsDBNull(mDset.Fields("observacaoAf3").Value) Then
            mobservacaoAf3 = ""
        Else
            mobservacaoAf3 = mDset.Fields("observacaoAf3").Value
        End If

        If IsDBNull(mDset.Fields("observacaoAf4").Value) Then
            mobservacaoAf4 = ""
        Else
            mobservacaoAf4 = mDset.Fields("observacaoAf4").Value
        End If

        If IsDBNull(mDset.Fields("codCID").Value) Then
            mcodCID = ""
        Else
            mcodCID = mDset.Fields("codCID").Value
        End If

        If IsDBNull(mDset.Fields("qtdDiasAfastamento").Value) Then
            mqtdDiasAfastamento = 0
        Else
            mqtdDiasAfastamento = mDset.Fields("qtdDiasAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If

        If IsDBNull(mDset.Fields("ideOC").Value) Then
            mideOC = 0
        Else
            mideOC = mDset.Fields("ideOC").Value
        End If

        If IsDBNull(mDset.Fields("nrCRM").Value) Then
            mnrCRM = ""
        Else
            mnrCRM = mDset.Fields("nrCRM").Value
        End If

        If IsDBNull(mDset.Fields("ufCRM").Value) Then
            mufCRM = ""
        Else
            mufCRM = mDset.Fields("ufCRM").Value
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

        If IsDBNull(mDset.Fields("cnpjSindicato").Value) Then
            mcnpjSindicato = ""
        Else
            mcnpjSindicato = mDset.Fields("cnpjSindicato").Value
        End If

        If IsDBNull(mDset.Fields("infoOnusRemuneracao").Value) Then
            minfoOnusRemuneracao = 0
        Else
            minfoOnusRemuneracao = mDset.Fields("infoOnusRemuneracao").Value
        End If

        If IsDBNull(mDset.Fields("RetifOrigRetif").Value) Then
            mRetifOrigRetif = 0
        Else
            mRetifOrigRetif = mDset.Fields("RetifOrigRetif").Value
        End If

        If IsDBNull(mDset.Fields("RetifTpProc").Value) Then
            mRetifTpProc = 0
        Else
            mRetifTpProc = mDset.Fields("RetifTpProc").Value
        End If

        If IsDBNull(mDset.Fields("RetifNrProc").Value) Then
            mRetifNrProc = ""
        Else
            mRetifNrProc = mDset.Fields("RetifNrProc").Value
        End If

        If IsDBNull(mDset.Fields("dtRetorno").Value) Then
            mdtRetorno = ""
        Else
            mdtRetorno = mDset.Fields("dtRetorno").Value
        End If

        If IsDBNull(mDset.Fields("codMotAfastamentoRet").Value) Then
            mcodMotAfastamentoRet = ""
        Else
            mcodMotAfastamentoRet = mDset.Fields("codMotAfastamentoRet").Value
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

        ' Reached only after all columns were copied, so Retorno 0 means the properties reflect
        ' the whole current row.
        mRetorno = 0
        Exit Sub

' Unlike the public methods, this handler has no explicit exit. Falling off the end of the Sub
' returns to MontaSet or LeProximo.
sMoveDados_Error:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "MoveDados"), 0)
        mRetorno = 2

    End Sub
    ''' <summary>
    ''' Deletes rows of one generation for a company, but never rows whose Exportado holds "S" or
    ''' "E". With NroFilial 0, every unexported row of that generation is removed; otherwise only
    ''' the row matching the full key. Retorno is 0 when the statement ran and 2 on failure.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Exclui_Error

        Dim xSql As String

        xSql = "DELETE FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        xSql = xSql + " DataGeracao = @" & mDataGeracao

        xSql = xSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"

        xSql = xSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' Rows with a NULL Exportado are named explicitly, because NULL fails both <> comparisons
        ' and would otherwise survive.
        xSql = xSql + " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' Example: with DataGeracao, HoraGeracao and CodEmpresa set and NroFilial 0, the whole
        ' unexported generation is cleared across all branches. With NroFilial 3, the delete
        ' narrows to the one row of branch 3 that has the remaining key values.
        If mNroFilial <> 0 Then

            xSql = xSql + " AND NroFilial = %" & mNroFilial

            xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

            xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

            xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"

            xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "Exclui"), 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Exclui_Error:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "Exclui"), 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Deletes the unexported rows for one record across every generation. The match ignores
    ''' DataGeracao and HoraGeracao but is limited to the environment in gTipoAmbAtualeSocial, so
    ''' rows stored for another environment stay.
    ''' </summary>
    Public Sub ExcluiVinc()

        On Error GoTo Exclui_Error

        Dim xSql As String

        xSql = "DELETE FROM ESO_AFAST_TEMPORARIO"
        xSql = xSql + " WHERE "

        xSql = xSql + " CodEmpresa =$[" & mCodEmpresa & "]"

        xSql = xSql + " AND NroFilial = %" & mNroFilial

        xSql = xSql + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        xSql = xSql + " AND DtOcorrencia = @" & mDtOcorrencia

        xSql = xSql + " AND CodMotivo =$[" & mCodMotivo & "]"

        xSql = xSql + " AND TpOcrAfast = %" & mTpOcrAfast

        xSql = xSql + " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' The environment comes from the global setting, not from the tpAmb property, so callers
        ' need not set tpAmb before this delete.
        xSql = xSql + " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If .CR_Traduz(xSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbNewLine & .CR_SQLGerado), MsgBoxStyle.Critical, ("Método: " & "Exclui"), 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Exclui_Error:
        Call CR77Lib.oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, MsgBoxStyle.Critical, ("Método: " & "Exclui"), 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Moves mDset to the next row and loads it into the properties, setting Retorno to 1 at the
    ''' end of the set. Because of On Error Resume Next, a failure here does not stop the method;
    ''' sMoveDados still sets Retorno through its own handler.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        ' Without a recordset from MontaSet there is nothing to read, and the caller gets Retorno
        ' 1 as at the end of a set.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
                Exit Sub
            End If
        End If

        sMoveDados()
    End Sub
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Only the class's references are dropped. The connection supplied through BDConexao stays
    ''' open for the caller and any other holders.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Runs the empty initialization routine. All fields start from their declared defaults, so
    ''' mTipoBanco is -1 and mTotalSet is False until BDClasse and BDConexao are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases the references through Dispose(False) and Class_Terminate_VB6, then suppresses
    ''' finalization. The overload below ignores its disposing flag, so either value has the same
    ''' effect.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
