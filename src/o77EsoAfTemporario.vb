''' <summary>
''' Maps rows of the table ESO_AFAST_TEMPORARIO to one in-memory record: each column has a private
''' field and a matching property, and sMoveDados copies the current recordset row into those
''' fields. A caller first supplies the connection (BDConexao) and the database kind (BDClasse),
''' then fills the key properties. It reads rows with MontaSet and LeProximo, checks a key with
''' BuscaChave before saving with Salva, and uses Exclui, ExcluiVinc and BuscaRetificacao to delete
''' rows or look up receipts. Every statement is built as text with $[ ], @ and % markers around
''' values and passed to oSQL.CR_Traduz, and the generated text in CR_SQLGerado is run on the
''' caller's connection. Most outcomes are reported through Retorno (0 done, 1 no row, 2 failure).
''' Errors are shown through oErr.CR_ExibeErros instead of being raised to the caller.
''' </summary>
Class o77EsoAfTemporario
    Implements IDisposable
    Const ctObj = "o77EsoAfTemporario"
    ''' <summary>
    ''' Result of the last BuscaChave: True when a row with the full eight-column key (generation
    ''' date and hour, company, branch, identification key, occurrence date, reason, occurrence
    ''' type) was found. Salva uses it to choose between INSERT and UPDATE and to refuse a mode that
    ''' does not match.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave whose query actually ran, whether or not it found the row;
    ''' Salva refuses to save with error 1024 while it is False. It is cleared at the start of each
    ''' BuscaChave and in its error handler, and nothing else clears it, so a later Salva still
    ''' relies on the answer of the last search.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection handed in through BDConexao and shared by every query of this class; the class
    ''' never opens or closes it, and Class_Terminate_VB6 only drops the reference.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados reads its current row, and
    ''' sFechaDset closes it before a new MontaSet and on disposal.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno: 0 after a successful read, save or delete, 1 when MontaSet or
    ''' LeProximo have no row to load, 2 on any failure. It is not reset when a call starts, and
    ''' BuscaChave and BuscaRetificacao never write it, so it holds the status of the last method
    ''' that did.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's scope: True reads every row of the generation batch (date, hour, company,
    ''' branch) in sorted order, while False reads only the row matching the full key. Assigning
    ''' BDConexao sets it to True, so TotalSet False has to be written after BDConexao for a
    ''' single-row read.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse has not been written yet; MontaSet and BuscaChave stop with error 1020 and
    ''' do nothing in that state. BuscaRetificacao compares it with 1 to decide whether to add one
    ''' more receipt filter.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Date fields are typed Object so they can hold either a date value or the empty string that
    ''' sMoveDados stores for a database NULL. Salva's INSERT turns a blank value into NULL.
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
    Private mdtAfastamento As Object
    Private mcodMotAfastamento As String = ""
    Private minfoMesmoMtv As String = ""
    Private mtpAcidenteTransito As Short
    Private mobservacaoAf1 As String = ""
    Private mobservacaoAf2 As String = ""
    Private mobservacaoAf3 As String = ""
    Private mobservacaoAf4 As String = ""
    Private mcodCID As String = ""
    Private mqtdDiasAfastamento As Short
    Private mnomeMedico As String = ""
    Private mideOC As Short
    Private mnrCRM As String = ""
    Private mufCRM As String = ""
    Private mcnpjCessionario As String = ""
    Private minfoOnus As Short
    Private mcnpjSindicato As String = ""
    Private minfoOnusRemuneracao As Short
    Private mdtAltMotivo As Object
    Private mcodMotivoAnterior As String = ""
    Private mcodMotAfastamentoAlt As String = ""
    Private minfoMesmoMtvAlt As String = ""
    Private mindEfeitoRetroativo As String = ""
    Private morigAlt As Short
    Private mnrProcJudAlt As String = ""
    Private mcodCIDAlt As String = ""
    Private mqtdDiasAfastamentoAlt As Short
    Private mnomeMedicoAlt As String = ""
    Private mideOCAlt As Short
    Private mnrCRMAlt As String = ""
    Private mufCRMAlt As String = ""
    Private mdtRetorno As Object
    Private mcodMotAfastamentoRet As String = ""
    Private minfoMesmoMtvRet As String = ""
    Private mnrReciboRetorno As String = ""
    Private mChaveAlteracao As String = ""
    Public Property infoMesmoMtv() As String
        Set(pVal As String)
            minfoMesmoMtv = pVal
        End Set

        Get
            infoMesmoMtv = minfoMesmoMtv
        End Get
    End Property
    Public Property infoMesmoMtvAlt() As String
        Set(pVal As String)
            minfoMesmoMtvAlt = pVal
        End Set

        Get
            infoMesmoMtvAlt = minfoMesmoMtvAlt
        End Get
    End Property
    Public Property origAlt() As Short
        Set(pVal As Short)
            morigAlt = pVal
        End Set

        Get
            origAlt = morigAlt
        End Get
    End Property
    Public Property nrProcJudAlt() As String
        Set(pVal As String)
            mnrProcJudAlt = pVal
        End Set

        Get
            nrProcJudAlt = mnrProcJudAlt
        End Get
    End Property
    Public Property codCIDAlt() As String
        Set(pVal As String)
            mcodCIDAlt = pVal
        End Set

        Get
            codCIDAlt = mcodCIDAlt
        End Get
    End Property
    Public Property qtdDiasAfastamentoAlt() As Short
        Set(pVal As Short)
            mqtdDiasAfastamentoAlt = pVal
        End Set

        Get
            qtdDiasAfastamentoAlt = mqtdDiasAfastamentoAlt
        End Get
    End Property
    Public Property nomeMedicoAlt() As String
        Set(pVal As String)
            mnomeMedicoAlt = pVal
        End Set

        Get
            nomeMedicoAlt = mnomeMedicoAlt
        End Get
    End Property
    Public Property ideOCAlt() As Short
        Set(pVal As Short)
            mideOCAlt = pVal
        End Set

        Get
            ideOCAlt = mideOCAlt
        End Get
    End Property
    Public Property nrCRMAlt() As String
        Set(pVal As String)
            mnrCRMAlt = pVal
        End Set

        Get
            nrCRMAlt = mnrCRMAlt
        End Get
    End Property
    Public Property ufCRMAlt() As String
        Set(pVal As String)
            mufCRMAlt = pVal
        End Set

        Get
            ufCRMAlt = mufCRMAlt
        End Get
    End Property
    Public Property infoMesmoMtvRet() As String
        Set(pVal As String)
            minfoMesmoMtvRet = pVal
        End Set

        Get
            infoMesmoMtvRet = minfoMesmoMtvRet
        End Get
    End Property
    ''' <summary>
    ''' BuscaRetificacao reads this column from stored rows and hands it back through its ByRef
    ''' argument; it does not change this property.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Set(pVal As String)
            mnrReciboRetorno = pVal
        End Set

        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
    End Property
    Public Property TpOcrAfast() As Short
        Set(pVal As Short)
            mTpOcrAfast = pVal
        End Set

        Get
            TpOcrAfast = mTpOcrAfast
        End Get
    End Property
    ''' <summary>
    ''' Part of the key in MontaSet, BuscaChave, Salva's UPDATE and Exclui. Its string form is
    ''' appended after the @ marker as it stands, so the value written here must be one that
    ''' oSQL.CR_Traduz accepts as a date.
    ''' </summary>
    Public Property DataGeracao() As Object
        Set(pVal As Object)
            mDataGeracao = pVal
        End Set

        Get
            DataGeracao = mDataGeracao
        End Get
    End Property
    ''' <summary>
    ''' Kept and compared as text; together with DataGeracao it identifies one generation batch, and
    ''' BuscaRetificacao sorts on it as text to find the newest row.
    ''' </summary>
    Public Property HoraGeracao() As String
        Set(pVal As String)
            mHoraGeracao = pVal
        End Set

        Get
            HoraGeracao = mHoraGeracao
        End Get
    End Property
    Public Property CodEmpresa() As String
        Set(pVal As String)
            mCodEmpresa = pVal
        End Set

        Get
            CodEmpresa = mCodEmpresa
        End Get
    End Property
    ''' <summary>
    ''' A value of 0, which is also what sMoveDados stores for a NULL branch, makes Exclui delete
    ''' the whole batch instead of one row, because Exclui compares this field with Nothing.
    ''' </summary>
    Public Property NroFilial() As Short
        Set(pVal As Short)
            mNroFilial = pVal
        End Set

        Get
            NroFilial = mNroFilial
        End Get
    End Property
    Public Property cpfTrab() As String
        Set(pVal As String)
            mcpfTrab = pVal
        End Set

        Get
            cpfTrab = mcpfTrab
        End Get
    End Property
    Public Property nisTrab() As String
        Set(pVal As String)
            mnisTrab = pVal
        End Set

        Get
            nisTrab = mnisTrab
        End Get
    End Property
    Public Property CodPessoa() As Integer
        Set(pVal As Integer)
            mCodPessoa = pVal
        End Set

        Get
            CodPessoa = mCodPessoa
        End Get
    End Property
    Public Property chvIdentificacao() As String
        Set(pVal As String)
            mchvIdentificacao = pVal
        End Set

        Get
            chvIdentificacao = mchvIdentificacao
        End Get
    End Property
    Public Property matricula() As String
        Set(pVal As String)
            mmatricula = pVal
        End Set

        Get
            matricula = mmatricula
        End Get
    End Property
    ''' <summary>
    ''' One of the eight key columns; after a read it holds the stored date, or "" when the column
    ''' was NULL.
    ''' </summary>
    Public Property dtOcorrencia() As Object
        Set(pVal As Object)
            mDtOcorrencia = pVal
        End Set

        Get
            dtOcorrencia = mDtOcorrencia
        End Get
    End Property
    Public Property CodMotivo() As String
        Set(pVal As String)
            mCodMotivo = pVal
        End Set

        Get
            CodMotivo = mCodMotivo
        End Get
    End Property
    Public Property ESTipoCategoria() As Short
        Set(pVal As Short)
            mESTipoCategoria = pVal
        End Set

        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
    End Property
    Public Property ESTipoVinculo() As Short
        Set(pVal As Short)
            mESTipoVinculo = pVal
        End Set

        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
    End Property
    Public Property DtInicioIntervGeracao() As Object
        Set(pVal As Object)
            mDtInicioIntervGeracao = pVal
        End Set

        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
    End Property
    Public Property DtFinalIntervGeracao() As Object
        Set(pVal As Object)
            mDtFinalIntervGeracao = pVal
        End Set

        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
    End Property
    Public Property DtGeracao() As Object
        Set(pVal As Object)
            mDtGeracao = pVal
        End Set

        Get
            DtGeracao = mDtGeracao
        End Get
    End Property
    Public Property IndExportacao() As String
        Set(pVal As String)
            mIndExportacao = pVal
        End Set

        Get
            IndExportacao = mIndExportacao
        End Get
    End Property
    ''' <summary>
    ''' BuscaRetificacao only considers rows where this column is "S", and both delete methods keep
    ''' rows where it is "S" or "E".
    ''' </summary>
    Public Property Exportado() As String
        Set(pVal As String)
            mExportado = pVal
        End Set

        Get
            Exportado = mExportado
        End Get
    End Property
    Public Property Evento() As String
        Set(pVal As String)
            mEvento = pVal
        End Set

        Get
            Evento = mEvento
        End Get
    End Property
    Public Property idEvento() As String
        Set(pVal As String)
            midEvento = pVal
        End Set

        Get
            idEvento = midEvento
        End Get
    End Property
    Public Property indRetificacao() As Short
        Set(pVal As Short)
            mindRetificacao = pVal
        End Set

        Get
            indRetificacao = mindRetificacao
        End Get
    End Property
    Public Property nrRecibo() As String
        Set(pVal As String)
            mnrRecibo = pVal
        End Set

        Get
            nrRecibo = mnrRecibo
        End Get
    End Property
    ''' <summary>
    ''' ExcluiVinc does not filter on this property; it compares the stored column with the global
    ''' gTipoAmbAtualeSocial instead.
    ''' </summary>
    Public Property tpAmb() As Short
        Set(pVal As Short)
            mtpAmb = pVal
        End Set

        Get
            tpAmb = mtpAmb
        End Get
    End Property
    Public Property procEmi() As Short
        Set(pVal As Short)
            mprocEmi = pVal
        End Set

        Get
            procEmi = mprocEmi
        End Get
    End Property
    Public Property verProc() As String
        Set(pVal As String)
            mverProc = pVal
        End Set

        Get
            verProc = mverProc
        End Get
    End Property
    ''' <summary>
    ''' Finds the most recent exported row with a return receipt for the same company,
    ''' identification key, occurrence date, reason and occurrence type, ignoring generation date,
    ''' hour and branch. Returns True and copies the receipt into pnrReciboRetorno when such a row
    ''' exists. It returns False and leaves the argument unchanged when no row exists, when
    ''' translation fails or when an error occurs.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo BuscaRetificacao_Erro
        Dim wSQL As String

        wSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
        wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
        wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
        wSQL = wSQL & " AND Exportado = $[S]"
        ' Excluding NULL receipts here means the first row read carries a receipt, so the IsDBNull
        ' branch below only guards against a NULL that slipped through.
        wSQL = wSQL & " AND nrReciboRetorno Is not Null"

        ' For every database kind except 1, rows whose receipt is the literal "@@" are dropped as
        ' well; with kind 1 this filter is left out.
        If mTipoBanco <> 1 Then
            wSQL = wSQL & " AND nrReciboRetorno <> $[@@]"
        End If

        ' Newest batch first, with the receipt as a tie-break, because only the first row is read.
        ' Example: two matching rows on the same date generated at "10:00" and "14:30" sort
        ' "14:30" first, so its receipt is returned.
        wSQL = wSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(wSQL) Then
                ' The recordset from Execute lives only inside this With block and is closed at
                ' its end, so mDset and the loaded field values are not touched.
                With mCnx.Execute(.CR_SQLGerado, , 0)
                    If Not .EOF Then
                        If IsDBNull(.Fields("nrReciboRetorno").Value) Then
                            pnrReciboRetorno = ""
                        Else
                            pnrReciboRetorno = .Fields("nrReciboRetorno").Value
                        End If

                        BuscaRetificacao = True
                    Else
                        BuscaRetificacao = False
                    End If
                    .Close()
                End With
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: BuscaChave", 0)
            End If
        End With
        Exit Function
BuscaRetificacao_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: BuscaChave", 0)
        ' Resume clears the error and jumps to the end, so the function returns what had been
        ' assigned before the failure, which is False when nothing had.
        Resume BuscaRetificacao_Fim
BuscaRetificacao_Fim:

    End Function
    Public Property tpInscricao() As Short
        Set(pVal As Short)
            mtpInscricao = pVal
        End Set

        Get
            tpInscricao = mtpInscricao
        End Get
    End Property
    Public Property nrInscricao() As String
        Set(pVal As String)
            mnrInscricao = pVal
        End Set

        Get
            nrInscricao = mnrInscricao
        End Get
    End Property
    Public Property nomeTrab() As String
        Set(pVal As String)
            mnomeTrab = pVal
        End Set

        Get
            nomeTrab = mnomeTrab
        End Get
    End Property
    Public Property dtAfastamento() As Object
        Set(pVal As Object)
            mdtAfastamento = pVal
        End Set

        Get
            dtAfastamento = mdtAfastamento
        End Get
    End Property
    Public Property codMotAfastamento() As String
        Set(pVal As String)
            mcodMotAfastamento = pVal
        End Set

        Get
            codMotAfastamento = mcodMotAfastamento
        End Get
    End Property
    Public Property tpAcidenteTransito() As Short
        Set(pVal As Short)
            mtpAcidenteTransito = pVal
        End Set

        Get
            tpAcidenteTransito = mtpAcidenteTransito
        End Get
    End Property
    Public Property observacaoAf1() As String
        Set(pVal As String)
            mobservacaoAf1 = pVal
        End Set

        Get
            observacaoAf1 = mobservacaoAf1
        End Get
    End Property
    Public Property observacaoAf2() As String
        Set(pVal As String)
            mobservacaoAf2 = pVal
        End Set

        Get
            observacaoAf2 = mobservacaoAf2
        End Get
    End Property
    Public Property observacaoAf3() As String
        Set(pVal As String)
            mobservacaoAf3 = pVal
        End Set

        Get
            observacaoAf3 = mobservacaoAf3
        End Get
    End Property
    Public Property observacaoAf4() As String
        Set(pVal As String)
            mobservacaoAf4 = pVal
        End Set

        Get
            observacaoAf4 = mobservacaoAf4
        End Get
    End Property
    Public Property codCID() As String
        Set(pVal As String)
            mcodCID = pVal
        End Set

        Get
            codCID = mcodCID
        End Get
    End Property
    Public Property qtdDiasAfastamento() As Short
        Set(pVal As Short)
            mqtdDiasAfastamento = pVal
        End Set

        Get
            qtdDiasAfastamento = mqtdDiasAfastamento
        End Get
    End Property
    Public Property nomeMedico() As String
        Set(pVal As String)
            mnomeMedico = pVal
        End Set

        Get
            nomeMedico = mnomeMedico
        End Get
    End Property
    Public Property ideOC() As Short
        Set(pVal As Short)
            mideOC = pVal
        End Set

        Get
            ideOC = mideOC
        End Get
    End Property
    Public Property nrCRM() As String
        Set(pVal As String)
            mnrCRM = pVal
        End Set

        Get
            nrCRM = mnrCRM
        End Get
    End Property
    Public Property ufCRM() As String
        Set(pVal As String)
            mufCRM = pVal
        End Set

        Get
            ufCRM = mufCRM
        End Get
    End Property
    Public Property cnpjCessionario() As String
        Set(pVal As String)
            mcnpjCessionario = pVal
        End Set

        Get
            cnpjCessionario = mcnpjCessionario
        End Get
    End Property
    Public Property infoOnus() As Short
        Set(pVal As Short)
            minfoOnus = pVal
        End Set

        Get
            infoOnus = minfoOnus
        End Get
    End Property
    Public Property cnpjSindicato() As String
        Set(pVal As String)
            mcnpjSindicato = pVal
        End Set

        Get
            cnpjSindicato = mcnpjSindicato
        End Get
    End Property
    Public Property infoOnusRemuneracao() As Short
        Set(pVal As Short)
            minfoOnusRemuneracao = pVal
        End Set

        Get
            infoOnusRemuneracao = minfoOnusRemuneracao
        End Get
    End Property
    Public Property dtAltMotivo() As Object
        Set(pVal As Object)
            mdtAltMotivo = pVal
        End Set

        Get
            dtAltMotivo = mdtAltMotivo
        End Get
    End Property
    Public Property codMotivoAnterior() As String
        Set(pVal As String)
            mcodMotivoAnterior = pVal
        End Set

        Get
            codMotivoAnterior = mcodMotivoAnterior
        End Get
    End Property
    Public Property codMotAfastamentoAlt() As String
        Set(pVal As String)
            mcodMotAfastamentoAlt = pVal
        End Set

        Get
            codMotAfastamentoAlt = mcodMotAfastamentoAlt
        End Get
    End Property
    Public Property indEfeitoRetroativo() As String
        Set(pVal As String)
            mindEfeitoRetroativo = pVal
        End Set

        Get
            indEfeitoRetroativo = mindEfeitoRetroativo
        End Get
    End Property
    Public Property dtRetorno() As Object
        Set(pVal As Object)
            mdtRetorno = pVal
        End Set

        Get
            dtRetorno = mdtRetorno
        End Get
    End Property
    Public Property codMotAfastamentoRet() As String
        Set(pVal As String)
            mcodMotAfastamentoRet = pVal
        End Set

        Get
            codMotAfastamentoRet = mcodMotAfastamentoRet
        End Get
    End Property
    Public Property ChaveAlteracao() As String
        Set(pVal As String)
            mChaveAlteracao = pVal
        End Set

        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
    End Property
    ''' <summary>
    ''' Stores the caller's open connection; every query in this class runs on it.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Set(pVal As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = pVal
            ' Assigning a connection also switches MontaSet to whole-batch mode, which is why
            ' TotalSet must be written after this property and not before.
            mTotalSet = True
        End Set

        Get
            BDConexao = mCnx
        End Get
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(pVal As Boolean)
            mTotalSet = pVal
        End Set
    End Property
    ''' <summary>
    ''' Must be written before MontaSet or BuscaChave; any value other than -1 lets them run.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(pVal As Short)
            mTipoBanco = pVal
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(pVal As Short)
            mOrdemSet = pVal
        End Set
    End Property
    ''' <summary>
    ''' Opens mDset on the rows to read and loads the first one into the fields. Without a
    ''' connection it stops with error 1002, and without BDClasse with error 1020; both set Retorno
    ''' 2. Retorno ends as 0 when a row was loaded, 1 when the query matched nothing and 2 on a
    ''' failure.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo MontaSet_Erro
        Dim wSQL As String = ""
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "",
                16,
                "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "",
                16,
                "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' A recordset left from an earlier MontaSet is closed first, so the same object can be
        ' reused for several reads without leaving cursors open.
        Call sFechaDset()
        mDset = Nothing
        mDset = New ADODB.Recordset

        wSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        wSQL = wSQL & " WHERE "
        ' These four columns are applied in both modes and select one generation batch.
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)

        ' In single-row mode the other four key columns narrow the result to one key. In batch
        ' mode the rows are sorted by branch, worker name, occurrence date, reason and type, which
        ' is the order LeProximo later walks them in.
        If Not mTotalSet Then

            wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
            wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
            wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
        Else

            wSQL = wSQL & " Order By NroFilial, nomeTrab, DtOcorrencia, CodMotivo, TpOcrAfast ASC"
        End If

        With oSQL
            If .CR_Traduz(wSQL) Then
                ' Execute returns a new recordset that replaces the empty one created above.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' EOF right after the query means nothing matched; the fields keep the values they had
        ' before the call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 on success, which allows the loop: call MontaSet, then
        ' while Retorno is 0 use the properties and call LeProximo.
        Call sMoveDados()
        Exit Sub
MontaSet_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Checks whether a row with the full eight-column key exists and records the answer in
    ''' mChaveExiste for Salva. It returns True only when the row exists. False covers both a
    ''' missing row and a failure, and only mBuscaChave, set to True once the query has run, tells
    ''' the two apart.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Erro
        Dim wSQL As String

        wSQL = ""
        ' Both flags are cleared first so that an earlier successful search cannot authorise Salva
        ' after this one fails.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "",
                16,
                "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "",
                16,
                "Método: BuscaChave", 1)
            Exit Function
        End If

        wSQL = "SELECT * FROM ESO_AFAST_TEMPORARIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
        wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
        wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)

        With oSQL
            If .CR_Traduz(wSQL) Then
                ' A separate recordset is opened and closed here, leaving mDset and the current
                ' field values untouched.
                With mCnx.Execute(.CR_SQLGerado, , 0)
                    If .EOF Then
                        mChaveExiste = False
                        BuscaChave = False
                    Else
                        mChaveExiste = True
                        BuscaChave = True
                    End If
                    .Close()
                End With
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: BuscaChave", 0)
                Exit Function
            End If
        End With

        ' Reached only when the query ran, whether or not a row was found.
        mBuscaChave = True
        Exit Function
BuscaChave_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Fim
BuscaChave_Fim:

    End Function
    ''' <summary>
    ''' Deletes the rows for this company, branch and full identification, occurrence date, reason
    ''' and type key in every generation batch, but only rows that were not exported and whose tpAmb
    ''' equals gTipoAmbAtualeSocial. Unlike Exclui it ignores DataGeracao and HoraGeracao, so one
    ''' call can remove the same occurrence from several batches. Retorno is 0 even when nothing
    ''' matched.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo ExcluiVinc_Erro
        Dim wSQL As String

        wSQL = "DELETE FROM ESO_AFAST_TEMPORARIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
        wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
        wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
        wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
        wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
        ' The IS NULL branch is needed because with a NULL Exportado both <> comparisons are
        ' unknown in SQL and those rows would be kept. Example: rows with Exportado NULL or "N"
        ' are deleted, while "S" and "E" are kept.
        wSQL = wSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        wSQL = wSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(wSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
ExcluiVinc_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes the current field values. pModo 1 inserts a new row; any other value updates the
    ''' existing row matched by the eight key columns. BuscaChave must have run for the same key
    ''' first. If the mode and the search result disagree, it stops with error 15 for an insert over
    ''' an existing key or 45 for an update of a missing one, and Retorno is 2.
    ''' </summary>
    Public Sub Salva(pModo As Short)
        On Error GoTo Salva_Erro
        Dim wSQL As String = ""
        Dim wNumCampo As Short = 0

        If Not mBuscaChave Then
            oErr.CR_ExibeErros(1024, "",
                16,
                "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Example: BuscaChave found nothing and pModo is 1, so wNumCampo is 1 and an INSERT is
        ' built; a row was found and pModo is 2, so wNumCampo is 0 and an UPDATE is built; the
        ' other two combinations are refused.
        If Not mChaveExiste Then
            If pModo = 1 Then
                wNumCampo = 1
            Else
                oErr.CR_ExibeErros(45, "",
                    16,
                    "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "",
                    16,
                    "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                wNumCampo = 0
            End If
        End If

' The error handler jumps back to this label to build and run the statement again; wNumCampo keeps
' its value, so the retry uses the same kind of statement.
Salva_Monta:
        If wNumCampo = 1 Then
            ' The column list and the VALUES list must keep the same order and count, so a new
            ' column has to be added to both, to the UPDATE branch and to sMoveDados.
            wSQL = "INSERT INTO ESO_AFAST_TEMPORARIO("
            wSQL = wSQL & "DataGeracao,"
            wSQL = wSQL & "HoraGeracao,"
            wSQL = wSQL & "CodEmpresa,"
            wSQL = wSQL & "NroFilial,"
            wSQL = wSQL & "cpfTrab,"
            wSQL = wSQL & "nisTrab,"
            wSQL = wSQL & "CodPessoa,"
            wSQL = wSQL & "chvIdentificacao,"
            wSQL = wSQL & "matricula,"
            wSQL = wSQL & "DtOcorrencia,"
            wSQL = wSQL & "CodMotivo,"
            wSQL = wSQL & "TpOcrAfast,"
            wSQL = wSQL & "ESTipoCategoria,"
            wSQL = wSQL & "ESTipoVinculo,"
            wSQL = wSQL & "DtInicioIntervGeracao,"
            wSQL = wSQL & "DtFinalIntervGeracao,"
            wSQL = wSQL & "DtGeracao,"
            wSQL = wSQL & "IndExportacao,"
            wSQL = wSQL & "Exportado,"
            wSQL = wSQL & "Evento,"
            wSQL = wSQL & "idEvento,"
            wSQL = wSQL & "indRetificacao,"
            wSQL = wSQL & "nrRecibo,"
            wSQL = wSQL & "tpAmb,"
            wSQL = wSQL & "procEmi,"
            wSQL = wSQL & "verProc,"
            wSQL = wSQL & "tpInscricao,"
            wSQL = wSQL & "nrInscricao,"
            wSQL = wSQL & "nomeTrab,"
            wSQL = wSQL & "dtAfastamento,"
            wSQL = wSQL & "codMotAfastamento,"
            wSQL = wSQL & "infoMesmoMtv,"
            wSQL = wSQL & "tpAcidenteTransito,"
            wSQL = wSQL & "observacaoAf1,"
            wSQL = wSQL & "observacaoAf2,"
            wSQL = wSQL & "observacaoAf3,"
            wSQL = wSQL & "observacaoAf4,"
            wSQL = wSQL & "codCID,"
            wSQL = wSQL & "qtdDiasAfastamento,"
            wSQL = wSQL & "nomeMedico,"
            wSQL = wSQL & "ideOC,"
            wSQL = wSQL & "nrCRM,"
            wSQL = wSQL & "ufCRM,"
            wSQL = wSQL & "cnpjCessionario,"
            wSQL = wSQL & "infoOnus,"
            wSQL = wSQL & "cnpjSindicato,"
            wSQL = wSQL & "infoOnusRemuneracao,"
            wSQL = wSQL & "dtAltMotivo,"
            wSQL = wSQL & "codMotivoAnterior,"
            wSQL = wSQL & "codMotAfastamentoAlt,"
            wSQL = wSQL & "infoMesmoMtvAlt,"
            wSQL = wSQL & "indEfeitoRetroativo,"
            wSQL = wSQL & "origAlt,"
            wSQL = wSQL & "nrProcJudAlt,"
            wSQL = wSQL & "codCIDAlt,"
            wSQL = wSQL & "qtdDiasAfastamentoAlt,"
            wSQL = wSQL & "nomeMedicoAlt,"
            wSQL = wSQL & "ideOCAlt,"
            wSQL = wSQL & "nrCRMAlt,"
            wSQL = wSQL & "ufCRMAlt,"
            wSQL = wSQL & "dtRetorno,"
            wSQL = wSQL & "codMotAfastamentoRet,"
            wSQL = wSQL & "infoMesmoMtvRet,"
            wSQL = wSQL & "nrReciboRetorno,"
            wSQL = wSQL & "ChaveAlteracao)"
            wSQL = wSQL & " VALUES ("
            ' A blank date, such as the "" that sMoveDados stores for NULL, is written as NULL;
            ' any other value goes after the @ marker.
            If Trim(mDataGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDataGeracao & ","
            End If

            ' Text values go inside $[ ] and numeric values after %, the same markers the WHERE
            ' clauses use.
            wSQL = wSQL & "$[" & mHoraGeracao & "],"
            wSQL = wSQL & "$[" & mCodEmpresa & "],"
            wSQL = wSQL & "%" & CStr(mNroFilial) & ","
            wSQL = wSQL & "$[" & mcpfTrab & "],"
            wSQL = wSQL & "$[" & mnisTrab & "],"
            wSQL = wSQL & "%" & CStr(mCodPessoa) & ","
            wSQL = wSQL & "$[" & mchvIdentificacao & "],"
            wSQL = wSQL & "$[" & mmatricula & "],"

            If Trim(mDtOcorrencia) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtOcorrencia & ","
            End If

            wSQL = wSQL & "$[" & mCodMotivo & "],"
            wSQL = wSQL & "%" & CStr(mTpOcrAfast) & ","
            wSQL = wSQL & "%" & CStr(mESTipoCategoria) & ","
            wSQL = wSQL & "%" & CStr(mESTipoVinculo) & ","

            If Trim(mDtInicioIntervGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtInicioIntervGeracao & ","
            End If

            If Trim(mDtFinalIntervGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtFinalIntervGeracao & ","
            End If

            If Trim(mDtGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtGeracao & ","
            End If

            wSQL = wSQL & "$[" & mIndExportacao & "],"
            wSQL = wSQL & "$[" & mExportado & "],"
            wSQL = wSQL & "$[" & mEvento & "],"
            wSQL = wSQL & "$[" & midEvento & "],"
            wSQL = wSQL & "%" & CStr(mindRetificacao) & ","
            wSQL = wSQL & "$[" & mnrRecibo & "],"
            wSQL = wSQL & "%" & CStr(mtpAmb) & ","
            wSQL = wSQL & "%" & CStr(mprocEmi) & ","
            wSQL = wSQL & "$[" & mverProc & "],"
            wSQL = wSQL & "%" & CStr(mtpInscricao) & ","
            wSQL = wSQL & "$[" & mnrInscricao & "],"
            wSQL = wSQL & "$[" & mnomeTrab & "],"

            If Trim(mdtAfastamento) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtAfastamento & ","
            End If

            wSQL = wSQL & "$[" & mcodMotAfastamento & "],"
            wSQL = wSQL & "$[" & minfoMesmoMtv & "],"
            wSQL = wSQL & "%" & CStr(mtpAcidenteTransito) & ","
            wSQL = wSQL & "$[" & mobservacaoAf1 & "],"
            wSQL = wSQL & "$[" & mobservacaoAf2 & "],"
            wSQL = wSQL & "$[" & mobservacaoAf3 & "],"
            wSQL = wSQL & "$[" & mobservacaoAf4 & "],"
            wSQL = wSQL & "$[" & mcodCID & "],"
            wSQL = wSQL & "%" & CStr(mqtdDiasAfastamento) & ","
            wSQL = wSQL & "$[" & mnomeMedico & "],"
            wSQL = wSQL & "%" & CStr(mideOC) & ","
            wSQL = wSQL & "$[" & mnrCRM & "],"
            wSQL = wSQL & "$[" & mufCRM & "],"
            wSQL = wSQL & "$[" & mcnpjCessionario & "],"
            wSQL = wSQL & "%" & CStr(minfoOnus) & ","
            wSQL = wSQL & "$[" & mcnpjSindicato & "],"
            wSQL = wSQL & "%" & CStr(minfoOnusRemuneracao) & ","

            If Trim(mdtAltMotivo) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtAltMotivo & ","
            End If

            wSQL = wSQL & "$[" & mcodMotivoAnterior & "],"
            wSQL = wSQL & "$[" & mcodMotAfastamentoAlt & "],"
            wSQL = wSQL & "$[" & minfoMesmoMtvAlt & "],"
            wSQL = wSQL & "$[" & mindEfeitoRetroativo & "],"
            wSQL = wSQL & "%" & CStr(morigAlt) & ","
            wSQL = wSQL & "$[" & mnrProcJudAlt & "],"
            wSQL = wSQL & "$[" & mcodCIDAlt & "],"
            wSQL = wSQL & "%" & CStr(mqtdDiasAfastamentoAlt) & ","
            wSQL = wSQL & "$[" & mnomeMedicoAlt & "],"
            wSQL = wSQL & "%" & CStr(mideOCAlt) & ","
            wSQL = wSQL & "$[" & mnrCRMAlt & "],"
            wSQL = wSQL & "$[" & mufCRMAlt & "],"

            If Trim(mdtRetorno) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtRetorno & ","
            End If

            wSQL = wSQL & "$[" & mcodMotAfastamentoRet & "],"
            wSQL = wSQL & "$[" & minfoMesmoMtvRet & "],"
            wSQL = wSQL & "$[" & mnrReciboRetorno & "],"
            wSQL = wSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' Key columns are left out of the SET list and appear only in the WHERE clause at the
            ' end, so Salva cannot change the key of an existing row.
            wSQL = "UPDATE ESO_AFAST_TEMPORARIO SET "

            wSQL = wSQL & "cpfTrab =$[" & mcpfTrab & "],"
            wSQL = wSQL & "nisTrab =$[" & mnisTrab & "],"
            wSQL = wSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
            wSQL = wSQL & "matricula =$[" & mmatricula & "],"
            wSQL = wSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            wSQL = wSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","

            ' The UPDATE chooses NULL with IsDate6 instead of the blank test used by the INSERT,
            ' so here any value IsDate6 does not accept is stored as NULL.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                wSQL = wSQL & "DtInicioIntervGeracao = NULL,"
            Else
                wSQL = wSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If

            If Not IsDate6(mDtFinalIntervGeracao) Then
                wSQL = wSQL & "DtFinalIntervGeracao = NULL,"
            Else
                wSQL = wSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If

            If Not IsDate6(mDtGeracao) Then
                wSQL = wSQL & "DtGeracao = NULL,"
            Else
                wSQL = wSQL & "DtGeracao = @" & mDtGeracao & ","
            End If

            wSQL = wSQL & "IndExportacao =$[" & mIndExportacao & "],"
            wSQL = wSQL & "Exportado =$[" & mExportado & "],"
            wSQL = wSQL & "Evento =$[" & mEvento & "],"
            wSQL = wSQL & "idEvento =$[" & midEvento & "],"
            wSQL = wSQL & "indRetificacao = %" & CStr(mindRetificacao) & ","
            wSQL = wSQL & "nrRecibo =$[" & mnrRecibo & "],"
            wSQL = wSQL & "tpAmb = %" & CStr(mtpAmb) & ","
            wSQL = wSQL & "procEmi = %" & CStr(mprocEmi) & ","
            wSQL = wSQL & "verProc =$[" & mverProc & "],"
            wSQL = wSQL & "tpInscricao = %" & CStr(mtpInscricao) & ","
            wSQL = wSQL & "nrInscricao =$[" & mnrInscricao & "],"
            wSQL = wSQL & "nomeTrab =$[" & mnomeTrab & "],"

            If Not IsDate6(mdtAfastamento) Then
                wSQL = wSQL & "dtAfastamento = NULL,"
            Else
                wSQL = wSQL & "dtAfastamento = @" & mdtAfastamento & ","
            End If

            wSQL = wSQL & "codMotAfastamento =$[" & mcodMotAfastamento & "],"
            wSQL = wSQL & "infoMesmoMtv =$[" & minfoMesmoMtv & "],"
            wSQL = wSQL & "tpAcidenteTransito = %" & CStr(mtpAcidenteTransito) & ","
            wSQL = wSQL & "observacaoAf1 =$[" & mobservacaoAf1 & "],"
            wSQL = wSQL & "observacaoAf2 =$[" & mobservacaoAf2 & "],"
            wSQL = wSQL & "observacaoAf3 =$[" & mobservacaoAf3 & "],"
            wSQL = wSQL & "observacaoAf4 =$[" & mobservacaoAf4 & "],"
            wSQL = wSQL & "codCID =$[" & mcodCID & "],"
            wSQL = wSQL & "qtdDiasAfastamento = %" & CStr(mqtdDiasAfastamento) & ","
            wSQL = wSQL & "nomeMedico =$[" & mnomeMedico & "],"
            wSQL = wSQL & "ideOC = %" & CStr(mideOC) & ","
            wSQL = wSQL & "nrCRM =$[" & mnrCRM & "],"
            wSQL = wSQL & "ufCRM =$[" & mufCRM & "],"
            wSQL = wSQL & "cnpjCessionario =$[" & mcnpjCessionario & "],"
            wSQL = wSQL & "infoOnus = %" & CStr(minfoOnus) & ","
            wSQL = wSQL & "cnpjSindicato =$[" & mcnpjSindicato & "],"
            wSQL = wSQL & "infoOnusRemuneracao = %" & CStr(minfoOnusRemuneracao) & ","

            If Not IsDate6(mdtAltMotivo) Then
                wSQL = wSQL & "dtAltMotivo = NULL,"
            Else
                wSQL = wSQL & "dtAltMotivo = @" & mdtAltMotivo & ","
            End If

            wSQL = wSQL & "codMotivoAnterior =$[" & mcodMotivoAnterior & "],"
            wSQL = wSQL & "codMotAfastamentoAlt =$[" & mcodMotAfastamentoAlt & "],"
            wSQL = wSQL & "infoMesmoMtvAlt =$[" & minfoMesmoMtvAlt & "],"
            wSQL = wSQL & "indEfeitoRetroativo =$[" & mindEfeitoRetroativo & "],"
            wSQL = wSQL & "origAlt = %" & CStr(morigAlt) & ","
            wSQL = wSQL & "nrProcJudAlt =$[" & mnrProcJudAlt & "],"
            wSQL = wSQL & "codCIDAlt =$[" & mcodCIDAlt & "],"
            wSQL = wSQL & "qtdDiasAfastamentoAlt = %" & CStr(mqtdDiasAfastamentoAlt) & ","
            wSQL = wSQL & "nomeMedicoAlt =$[" & mnomeMedicoAlt & "],"
            wSQL = wSQL & "ideOCAlt = %" & CStr(mideOCAlt) & ","
            wSQL = wSQL & "nrCRMAlt =$[" & mnrCRMAlt & "],"
            wSQL = wSQL & "ufCRMAlt =$[" & mufCRMAlt & "],"

            If Not IsDate6(mdtRetorno) Then
                wSQL = wSQL & "dtRetorno = NULL,"
            Else
                wSQL = wSQL & "dtRetorno = @" & mdtRetorno & ","
            End If

            wSQL = wSQL & "codMotAfastamentoRet =$[" & mcodMotAfastamentoRet & "],"
            wSQL = wSQL & "infoMesmoMtvRet =$[" & minfoMesmoMtvRet & "],"
            wSQL = wSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            ' This last SET item has no trailing comma; a column appended after it needs a comma
            ' added here.
            wSQL = wSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' Same eight-column key as BuscaChave, so the UPDATE reaches the row whose existence
            ' was checked.
            wSQL = wSQL & " WHERE "
            wSQL = wSQL & " DataGeracao = @" & mDataGeracao
            wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
            wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
            wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
            wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
        End If
        With oSQL
            If .CR_Traduz(wSQL) Then
                ' Execute is called without reading the affected row count, so Retorno 0 only
                ' means that the statement ran.
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
Salva_Fim:

        Exit Sub
Salva_Erro:
        ' When CR_ExibeErros returns 4 the statement is rebuilt and run again from Salva_Monta;
        ' any other answer ends the call with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: Salva", 0) = 4 Then
            Resume Salva_Monta
        End If

        mRetorno = 2
        Resume Salva_Fim
    End Sub
    ''' <summary>
    ''' Copies every column of mDset's current row into its field. NULL becomes "" for text and date
    ''' fields and Nothing, that is 0, for numeric fields, so a NULL and a stored zero read back the
    ''' same. Retorno is 0 on success and 1 when there is no recordset or it is at EOF. It is 2 when
    ''' a column cannot be found or its value cannot be converted to the field's type.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo sMoveDados_Erro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Date columns keep whatever type ADO returns for them, because the fields are Object.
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
            ' Nothing assigned to a Short is 0; Exclui later reads that 0 as no branch and widens
            ' its delete.
            mNroFilial = Nothing
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            ' Text columns are assigned straight to String fields, relying on the language's
            ' conversion of the field value.
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsDBNull(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = Nothing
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

        If IsDBNull(mDset.Fields("dtOcorrencia").Value) Then
            mDtOcorrencia = ""
        Else
            mDtOcorrencia = mDset.Fields("dtOcorrencia").Value
        End If

        If IsDBNull(mDset.Fields("CodMotivo").Value) Then
            mCodMotivo = ""
        Else
            mCodMotivo = mDset.Fields("CodMotivo").Value
        End If

        If IsDBNull(mDset.Fields("TpOcrAfast").Value) Then
            mTpOcrAfast = Nothing
        Else
            mTpOcrAfast = mDset.Fields("TpOcrAfast").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = Nothing
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = Nothing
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
            mindRetificacao = Nothing
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If IsDBNull(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If

        If IsDBNull(mDset.Fields("tpAmb").Value) Then
            mtpAmb = Nothing
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsDBNull(mDset.Fields("procEmi").Value) Then
            mprocEmi = Nothing
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If IsDBNull(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        If IsDBNull(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = Nothing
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
            mtpAcidenteTransito = Nothing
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
            mqtdDiasAfastamento = Nothing
        Else
            mqtdDiasAfastamento = mDset.Fields("qtdDiasAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("nomeMedico").Value) Then
            mnomeMedico = ""
        Else
            mnomeMedico = mDset.Fields("nomeMedico").Value
        End If

        If IsDBNull(mDset.Fields("ideOC").Value) Then
            mideOC = Nothing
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
            minfoOnus = Nothing
        Else
            minfoOnus = mDset.Fields("infoOnus").Value
        End If

        If IsDBNull(mDset.Fields("cnpjSindicato").Value) Then
            mcnpjSindicato = ""
        Else
            mcnpjSindicato = mDset.Fields("cnpjSindicato").Value
        End If

        If IsDBNull(mDset.Fields("infoOnusRemuneracao").Value) Then
            minfoOnusRemuneracao = Nothing
        Else
            minfoOnusRemuneracao = mDset.Fields("infoOnusRemuneracao").Value
        End If

        If IsDBNull(mDset.Fields("dtAltMotivo").Value) Then
            mdtAltMotivo = ""
        Else
            mdtAltMotivo = mDset.Fields("dtAltMotivo").Value
        End If

        If IsDBNull(mDset.Fields("codMotivoAnterior").Value) Then
            mcodMotivoAnterior = ""
        Else
            mcodMotivoAnterior = mDset.Fields("codMotivoAnterior").Value
        End If

        If IsDBNull(mDset.Fields("codMotAfastamentoAlt").Value) Then
            mcodMotAfastamentoAlt = ""
        Else
            mcodMotAfastamentoAlt = mDset.Fields("codMotAfastamentoAlt").Value
        End If

        If IsDBNull(mDset.Fields("infoMesmoMtvAlt").Value) Then
            minfoMesmoMtvAlt = ""
        Else
            minfoMesmoMtvAlt = mDset.Fields("infoMesmoMtvAlt").Value
        End If

        If IsDBNull(mDset.Fields("indEfeitoRetroativo").Value) Then
            mindEfeitoRetroativo = ""
        Else
            mindEfeitoRetroativo = mDset.Fields("indEfeitoRetroativo").Value
        End If

        If IsDBNull(mDset.Fields("origAlt").Value) Then
            morigAlt = Nothing
        Else
            morigAlt = mDset.Fields("origAlt").Value
        End If

        If IsDBNull(mDset.Fields("nrProcJudAlt").Value) Then
            mnrProcJudAlt = ""
        Else
            mnrProcJudAlt = mDset.Fields("nrProcJudAlt").Value
        End If

        If IsDBNull(mDset.Fields("codCIDAlt").Value) Then
            mcodCIDAlt = ""
        Else
            mcodCIDAlt = mDset.Fields("codCIDAlt").Value
        End If

        If IsDBNull(mDset.Fields("qtdDiasAfastamentoAlt").Value) Then
            mqtdDiasAfastamentoAlt = Nothing
        Else
            mqtdDiasAfastamentoAlt = mDset.Fields("qtdDiasAfastamentoAlt").Value
        End If

        If IsDBNull(mDset.Fields("nomeMedicoAlt").Value) Then
            mnomeMedicoAlt = ""
        Else
            mnomeMedicoAlt = mDset.Fields("nomeMedicoAlt").Value
        End If

        If IsDBNull(mDset.Fields("ideOCAlt").Value) Then
            mideOCAlt = Nothing
        Else
            mideOCAlt = mDset.Fields("ideOCAlt").Value
        End If

        If IsDBNull(mDset.Fields("nrCRMAlt").Value) Then
            mnrCRMAlt = ""
        Else
            mnrCRMAlt = mDset.Fields("nrCRMAlt").Value
        End If

        If IsDBNull(mDset.Fields("ufCRMAlt").Value) Then
            mufCRMAlt = ""
        Else
            mufCRMAlt = mDset.Fields("ufCRMAlt").Value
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

        If IsDBNull(mDset.Fields("infoMesmoMtvRet").Value) Then
            minfoMesmoMtvRet = ""
        Else
            minfoMesmoMtvRet = mDset.Fields("infoMesmoMtvRet").Value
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

        ' Reached only when every column was read; a failure partway leaves the earlier fields
        ' updated and the later ones with their old values.
        mRetorno = 0
        Exit Sub
sMoveDados_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Deletes unexported rows of one generation batch for the company. With a non-zero NroFilial
    ''' it removes the single row with the full key. With NroFilial 0 it removes every unexported
    ''' row of that DataGeracao and HoraGeracao for the company, across all branches. Retorno 0
    ''' means the statement ran, not that a row was removed.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Exclui_Erro
        Dim wSQL As String

        wSQL = "DELETE FROM ESO_AFAST_TEMPORARIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Exported rows ("S" or "E") are kept in both scopes below.
        wSQL = wSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' For a Short, comparing with Nothing compares with 0. Example: NroFilial 3 adds the
        ' branch and remaining key filters, while NroFilial 0 adds none of them.
        If mNroFilial <> Nothing Then
            wSQL = wSQL & " AND NroFilial = %" & CStr(mNroFilial)
            wSQL = wSQL & " AND chvIdentificacao =$[" + mchvIdentificacao & "]"
            wSQL = wSQL & " AND DtOcorrencia = @" & mDtOcorrencia
            wSQL = wSQL & " AND CodMotivo =$[" + mCodMotivo & "]"
            wSQL = wSQL & " AND TpOcrAfast = %" & CStr(mTpOcrAfast)
        End If

        With oSQL
            If .CR_Traduz(wSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16,
                    "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
Exclui_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16,
            "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' Advances mDset one row and loads it; Retorno 1 marks the end of the set and ends a read loop
    ''' started by MontaSet.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are not reported from this method itself; only sMoveDados shows its own.
        On Error Resume Next
        ' Without a prior MontaSet there is nothing to read, which is reported the same way as the
        ' end of the set.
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
    ''' ADO raises an error when a recordset that is already closed is closed again, so the state is
    ''' checked first; a Nothing recordset is skipped.
    ''' </summary>
    Private Sub sFechaDset()
        If Not mDset Is Nothing Then
            If mDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mDset.Close()
        End If
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops both references. The connection is not closed and stays open
    ''' for whoever supplied it, and Resume Next keeps the cleanup going if closing fails.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        Call sFechaDset()
        mDset = Nothing
        mCnx = Nothing
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 through Dispose(Boolean), then
    ''' GC.SuppressFinalize tells the runtime not to run a finalizer for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing argument is not read; the cleanup always runs. Calling it twice does no harm,
    ''' because sFechaDset skips a recordset that is Nothing or already closed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

    ''' <summary>
    ''' Class_Initialize_VB6 is empty, so every starting value comes from the field declarations,
    ''' including mTipoBanco at -1.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
