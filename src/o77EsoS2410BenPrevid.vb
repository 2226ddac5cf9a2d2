' Maps rows of table ESO_S2410_BENEF_PREVID to private fields exposed as properties, and reads,
' inserts, updates and deletes them through an ADODB connection the caller supplies. Callers set
' BDConexao and BDClasse first and then fill the key fields (DataGeracao, HoraGeracao, CodEmpresa,
' Competencia, chvIdentificacao, tpBenef, nrBenef). MontaSet opens a recordset kept in mDset and
' copies its current row into the fields through sMoveDados, and LeProximo steps through the
' following rows. BuscaChave records in mChaveExiste and mBuscaChave whether the key exists, and
' Salva needs that record to choose between INSERT and UPDATE. Every statement passes through
' CR77Lib.oSQL.CR_Traduz, and only its CR_SQLGerado output is executed. The Sub methods report
' through mRetorno (0 success, 1 no row, 2 error), and errors are shown through
' CR77Lib.oErr.CR_ExibeErros.
Option Explicit On

Imports VB = Microsoft.VisualBasic

''' <summary>
''' Implements IDisposable so that Dispose closes the open recordset. The connection is only
''' dereferenced and never closed, because it comes from the caller through BDConexao.
''' </summary>
Friend Class o77EsoS2410BenPrevid
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS2410BenPrevid"

    ''' <summary>
    ''' Set by BuscaChave to True when a row with the full seven-column key was found. Salva reads
    ''' it to choose UPDATE (True) or INSERT (False).
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave call has completed its query. Salva refuses to run while it is
    ''' False, and a BuscaChave that fails or exits early leaves it False.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection supplied through BDConexao, and every query runs on it. Exclui and ExcluiVinc do
    ''' not test it for Nothing, so a missing connection there ends in their error handlers with
    ''' mRetorno = 2.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo, and sMoveDados reads its current
    ''' row. It stays open between calls until the next MontaSet or Dispose.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Outcome of the last Sub call: 0 means success, 1 means no row or no further row, and 2 means
    ''' error. BuscaChave and VerifExistenciaRecAnterior do not change it.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's mode. False filters to one beneficiary key, and True lists the whole
    ''' generation in order. BDConexao sets it to True, so TotalSet = False must be assigned after
    ''' the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means not set. Until BDClasse assigns another value, MontaSet, BuscaChave and
    ''' VerifExistenciaRecAnterior stop with error 1020. Only VerifExistenciaRecAnterior looks at
    ''' the actual value, and it treats 1 differently.
    ''' </summary>
    Private mTipoBanco As Short = -1 'Alterar no Initialize

    ''' <summary>
    ''' Declared as Object because it holds either a date read from the database or "" when the
    ''' column was NULL. Salva's INSERT writes NULL when its trimmed text is empty. The same pattern
    ''' holds for mdtBenef, mdtInst and mdtHomol.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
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
    Private mcpfBenef As String = ""
    Private mmatrOrigem As String = ""
    Private mcnpjOrigem As String = ""
    Private mcadIni As String = ""
    Private mnrBenef As String = ""
    ''' <summary>
    ''' Unlike mDataGeracao, this date is also written by UPDATE. There, any value that IsDate6 does
    ''' not accept becomes NULL.
    ''' </summary>
    Private mdtBenef As Object
    Private mtpBenef As String = ""
    ''' <summary>
    ''' The only Double field. It is loaded through CR77Lib.oLib.CR_fFormataValor and written with
    ''' the # marker.
    ''' </summary>
    Private mvrBenef As Double
    Private mtpPlanRP As Short
    Private mdscSit As String = ""
    Private mindDecJud As String = ""
    Private mindHomologTC As String = ""
    Private mtpPenMorte As Short
    Private mcpfInst As String = ""
    Private mdtInst As Object
    Private mindAposentado As String = ""
    Private mdtHomol As Object
    Private mnrAtoLegal As String = ""
    Private mnrReciboRetorno As String = ""
    ''' <summary>
    ''' First of the seven key columns used by BuscaChave, MontaSet and the WHERE of Salva's UPDATE,
    ''' and also part of Exclui's filter. After a read it holds a date, or "" when the column was
    ''' NULL.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    ''' <summary>
    ''' Paired with DataGeracao to identify a generation. VerifExistenciaRecAnterior sorts on this
    ''' column in descending order to find the latest row.
    ''' </summary>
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
    ''' <summary>
    ''' Whole-number key field written with the % marker. VerifExistenciaRecAnterior treats 0 as any
    ''' competence and drops its filter.
    ''' </summary>
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    ''' <summary>
    ''' Not part of the key. Only ExcluiVinc filters on it, and MontaSet sorts by it first in list
    ''' mode.
    ''' </summary>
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
    ''' <summary>
    ''' Key field. When it is empty, Exclui deletes every unexported row of the generation instead
    ''' of one beneficiary's rows.
    ''' </summary>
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
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    ''' <summary>
    ''' Rows holding S or E here are never removed by Exclui or ExcluiVinc. They are also the only
    ''' rows VerifExistenciaRecAnterior considers.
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
    ''' <summary>
    ''' Adds an extra MontaSet filter, but only while the global gAbrirSomenteEvento is set.
    ''' </summary>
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
    ''' <summary>
    ''' VerifExistenciaRecAnterior and ExcluiVinc compare this column with the global
    ''' gTipoAmbAtualeSocial, so rows from another environment are left out of both.
    ''' </summary>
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
    Public Property cpfBenef() As String
        Get
            cpfBenef = mcpfBenef
        End Get
        Set(ByVal Value As String)
            mcpfBenef = Value
        End Set
    End Property
    Public Property matrOrigem() As String
        Get
            matrOrigem = mmatrOrigem
        End Get
        Set(ByVal Value As String)
            mmatrOrigem = Value
        End Set
    End Property
    Public Property CnpjOrigem() As String
        Get
            CnpjOrigem = mcnpjOrigem
        End Get
        Set(ByVal Value As String)
            mcnpjOrigem = Value
        End Set
    End Property
    Public Property cadIni() As String
        Get
            cadIni = mcadIni
        End Get
        Set(ByVal Value As String)
            mcadIni = Value
        End Set
    End Property
    Public Property nrBenef() As String
        Get
            nrBenef = mnrBenef
        End Get
        Set(ByVal Value As String)
            mnrBenef = Value
        End Set
    End Property
    Public Property dtBenef() As Object
        Get
            dtBenef = mdtBenef
        End Get
        Set(ByVal Value As Object)
            mdtBenef = Value
        End Set
    End Property
    Public Property tpBenef() As String
        Get
            tpBenef = mtpBenef
        End Get
        Set(ByVal Value As String)
            mtpBenef = Value
        End Set
    End Property
    Public Property vrBenef() As Double
        Get
            vrBenef = mvrBenef
        End Get
        Set(ByVal Value As Double)
            mvrBenef = Value
        End Set
    End Property
    Public Property tpPlanRP() As Short
        Get
            tpPlanRP = mtpPlanRP
        End Get
        Set(ByVal Value As Short)
            mtpPlanRP = Value
        End Set
    End Property
    Public Property dscSit() As String
        Get
            dscSit = mdscSit
        End Get
        Set(ByVal Value As String)
            mdscSit = Value
        End Set
    End Property
    Public Property indDecJud() As String
        Get
            indDecJud = mindDecJud
        End Get
        Set(ByVal Value As String)
            mindDecJud = Value
        End Set
    End Property
    Public Property indHomologTC() As String
        Get
            indHomologTC = mindHomologTC
        End Get
        Set(ByVal Value As String)
            mindHomologTC = Value
        End Set
    End Property
    Public Property tpPenMorte() As Short
        Get
            tpPenMorte = mtpPenMorte
        End Get
        Set(ByVal Value As Short)
            mtpPenMorte = Value
        End Set
    End Property
    Public Property cpfInst() As String
        Get
            cpfInst = mcpfInst
        End Get
        Set(ByVal Value As String)
            mcpfInst = Value
        End Set
    End Property
    Public Property dtInst() As Object
        Get
            dtInst = mdtInst
        End Get
        Set(ByVal Value As Object)
            mdtInst = Value
        End Set
    End Property
    Public Property indAposentado() As String
        Get
            indAposentado = mindAposentado
        End Get
        Set(ByVal Value As String)
            mindAposentado = Value
        End Set
    End Property
    Public Property dtHomol() As Object
        Get
            dtHomol = mdtHomol
        End Get
        Set(ByVal Value As Object)
            mdtHomol = Value
        End Set
    End Property
    Public Property nrAtoLegal() As String
        Get
            nrAtoLegal = mnrAtoLegal
        End Get
        Set(ByVal Value As String)
            mnrAtoLegal = Value
        End Set
    End Property
    ''' <summary>
    ''' VerifExistenciaRecAnterior reads this column from stored rows, not from this field, and
    ''' returns it through its ByRef argument.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a connection also sets mTotalSet to True, which overrides any earlier TotalSet =
    ''' False.
    ''' </summary>
    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal pValue As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = pValue
            mTotalSet = True
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            'DESCRICAO  Retorna o valor da ultima ação
            'RETORNO False = ação encerrada com erro; True = Ação bem sucedida.
            Retorno = mRetorno
        End Get
    End Property
    ''' <summary>
    ''' Within this class only MontaSet reads mTotalSet. Salva always writes every non-key column,
    ''' whatever the flag holds.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            'DESCRICAO  Seta aonde procurar os parametros.
            'Se TRUE todos os PRIVATES são apontados como localizados, permitindo ao
            'método salvar fazer sempre UPDATES. Se FALSE cada PRIVATE é verificado
            'individualmente permitindo assim fazer UPDATES parciais.
            'Cuidado ao usar FALSE, verifique a necessidade. Em alguns casos é mais rapido fazer
            'UPDATES parciais (quando se sabe quais campos serão alterados), mas em outros casos
            'pode ser mais lento. Isso porque para fazer UPDATES em campos especificos é necessario
            'que estes estejam nulos no banco, o que nem sempre é verdade. Esta verificação é feita
            'campo a campo.
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Any value other than -1 lets the query methods run. Only the value 1 changes the SQL built
    ''' in this class.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            'DESCRICAO  Informa o tipo de conexao que devera ser feito com o BD
            'ENTRADA    Number = Tipo de Conexao. ( 1 ) Microsoft JET 3.x ; ( 2 ) Microsoft SQL Server 6.5 ou 7 ; ( 3 ) Oracle 8
            mTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Only one recordset is kept, so each MontaSet closes the previous one, and LeProximo then
    ''' continues through the new set.
    ''' </summary>
    Public Sub MontaSet()
        'DESCRICAO  Monta um lista com os itens do Banco de Dados
        '           obedecendo as condições preenchidas pelos Privates
        'ENTRADA    Depende dos PRIVATES, verifique quais devem estar carregados.
        'RETORNA    Se encontrar dados coloca no Dset e move dados para primeiro item.
        Dim xSQL As String

        On Error GoTo MontaSet_Error

        xSQL = ""

        ' Both guards exit before any SQL is built. Each leaves mRetorno = 2 and leaves mDset as
        ' it was.
        If mCnx Is Nothing Then

            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)

            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'UPGRADE_NOTE: O objeto mDset não pode ser destruído até que seja coletado pelo coletor de lixo. Clique para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing

        mDset = New ADODB.Recordset

        ' The filter always covers the generation (DataGeracao, HoraGeracao) plus company and
        ' competence. Values are wrapped in markers that match their field type ($[...] for text,
        ' @ for dates, % for whole numbers), and CR_Traduz translates them.
        xSQL = "SELECT * FROM ESO_S2410_BENEF_PREVID"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND Competencia = %" & mCompetencia

        ' gAbrirSomenteEvento is a shared flag. When it is set and idEvento is filled, the query
        ' is narrowed to that event and the flag is cleared, so only this one call is affected. If
        ' idEvento is empty, the flag stays set for a later call.
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            xSQL = xSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' False narrows the rows to one beneficiary key, in no stated order. True returns the
        ' whole generation sorted: with rows from branches 2 and 1, branch 1 comes first, and
        ' within a branch the rows are sorted by nomeTrab, then tpBenef, then nrBenef.
        If mTotalSet = False Then
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND tpBenef =$[" & mtpBenef & "]"
            xSQL = xSQL & " AND nrBenef =$[" & mnrBenef & "]"
        Else                'Ordenação de preferencia dos usuarios
            xSQL = xSQL & " Order By NroFilial, nomeTrab, tpBenef, nrBenef ASC"
        End If

        With CR77Lib.oSQL
            ' Only the translated text CR_SQLGerado is executed. When translation fails, both the
            ' message and the generated text are shown.
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves the fields holding their previous values and sets mRetorno = 1.
        ' The empty recordset stays in mDset, so a following LeProximo also ends with 1.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados copies the first row and sets mRetorno to 0, or to 2 if a field read fails.
        Call sMoveDados()

        Exit Sub

' Any runtime error, including one raised by Execute, is shown and reported as mRetorno = 2.
MontaSet_Error:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub


    ''' <summary>
    ''' Finds the most recent receipt already returned for this beneficiary key in the current
    ''' environment, and hands it back through pnrReciboRetorno. The Boolean result says whether one
    ''' was found. The query uses company, competence, chvIdentificacao, tpBenef and nrBenef but not
    ''' the generation date and time, so it searches across generations. It changes neither mRetorno
    ''' nor mDset.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        Dim xSQL As String
        Dim wDset As ADODB.Recordset

        On Error GoTo VerifExistenciaRecAnterior_Error

        xSQL = ""

        ' These guard exits return False and leave pnrReciboRetorno as the caller passed it,
        ' because the argument is cleared only after the guards.
        If mCnx Is Nothing Then

            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)

            Exit Function
        End If
        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)

            Exit Function
        End If

        pnrReciboRetorno = ""

        ' Unlike the other queries, this one is written as plain SQL with quotes escaped by
        ' doubling (a'b becomes a''b). CR_Traduz is called here with True as its second argument
        ' instead of False.
        xSQL = "SELECT * FROM ESO_S2410_BENEF_PREVID"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"

        ' A competence of 0 drops this filter, so the search then spans every competence of the
        ' company.
        If mCompetencia <> 0 Then
            xSQL = xSQL & " AND Competencia = " & mCompetencia
        End If

        xSQL = xSQL & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
        xSQL = xSQL & " AND tpBenef ='" & Replace(mtpBenef, "'", "''") & "'"
        xSQL = xSQL & " AND nrBenef ='" & Replace(mnrBenef, "'", "''") & "'"

        ' Only rows marked S or E in Exportado count, the same two values that Exclui and
        ' ExcluiVinc refuse to delete.
        xSQL = xSQL & " AND (Exportado = 'S' OR Exportado = 'E')"

        ' Rows whose tpAmb differs from the global gTipoAmbAtualeSocial are ignored.
        xSQL = xSQL & " AND tpAmb = " & gTipoAmbAtualeSocial

        xSQL = xSQL & " AND nrReciboRetorno Is not Null"

        ' When mTipoBanco is 1, the empty-string test is left out and only the IS NOT NULL test
        ' applies.
        If mTipoBanco <> 1 Then
            xSQL = xSQL & " AND nrReciboRetorno <> ''"
        End If

        ' Descending order puts the latest generation first and, for equal date and time, the
        ' highest receipt. Only that first row is read.
        xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"     'Para trazer o ultimo

        With CR77Lib.oSQL
            If .CR_Traduz(xSQL, True) = True Then
                wDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo VerifExistenciaRecAnterior_Exit
            End If
        End With

        If wDset.EOF = True Then
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        Else
            ' Concatenating with "" yields a String from the field value.
            pnrReciboRetorno = "" & wDset.Fields("nrReciboRetorno").Value
            VerifExistenciaRecAnterior = True
        End If

' Both the normal path and the error handler (through Resume) come here to close the local
' recordset.
VerifExistenciaRecAnterior_Exit:
        'UPGRADE_NOTE: O objeto wDset não pode ser destruído até que seja coletado pelo coletor de lixo. Clique para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not wDset Is Nothing AndAlso wDset.State = ADODB.ObjectStateEnum.adStateOpen Then wDset.Close()
        wDset = Nothing

        Exit Function

VerifExistenciaRecAnterior_Error:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)

        VerifExistenciaRecAnterior = False
        Resume VerifExistenciaRecAnterior_Exit
    End Function
    ''' <summary>
    ''' Checks whether a row with the full seven-column key exists and records the answer for Salva.
    ''' The local mDset shadows the class field, so the recordset opened by MontaSet is left
    ''' untouched, and only this local one is closed on exit.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim xSQL As String
        Dim mDset As ADODB.Recordset

        On Error GoTo BuscaChave_Error

        xSQL = ""
        ' Both flags start False, so any early exit leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        xSQL = "SELECT * FROM ESO_S2410_BENEF_PREVID"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND Competencia = %" & mCompetencia
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND nrBenef =$[" & mnrBenef & "]"
        xSQL = xSQL & " AND tpBenef =$[" & mtpBenef & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChave_Exit
            End If
        End With

        ' mBuscaChave becomes True only on this path, after the query has completed.
        If mDset.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
BuscaChave_Exit:
        'UPGRADE_NOTE: Object mDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing

        Exit Function

' A failure returns False and keeps mBuscaChave False. mChaveExiste keeps whatever value it held
' before the call.
BuscaChave_Error:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_Exit
    End Function
    ''' <summary>
    ''' Writes the current field values. pModo 1 asks for an INSERT and any other value asks for an
    ''' UPDATE, and the request must agree with the last BuscaChave result. Example: after
    ''' BuscaChave returned False, Salva(1) inserts, while Salva(2) shows error 45 and sets mRetorno
    ''' 2. After BuscaChave returned True, Salva(1) shows error 15, and Salva(0) updates.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim xSQL As String
        Dim xExcutar As Short

        On Error GoTo Salva_Error

        xSQL = ""

        If mBuscaChave = False Then
            'Exige que exista uma consulta previa para saber se deve inserir ou alterar
            CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo <> 1 Then
                CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If
            xExcutar = 1
        Else
            If pModo = 1 Then
                CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            xExcutar = 0 'Serve para UPDATES total ou parcial
        End If

' Salva_Monta is the re-entry point used by the error handler. On a retry the statement is rebuilt
' from the current fields, and the mode checks above are not repeated.
Salva_Monta:
        If xExcutar = 1 Then

            ' INSERT lists all 43 columns in the same order as the VALUES below. A new column has
            ' to be added to both lists at matching positions, and to sMoveDados for reading.
            xSQL = "INSERT INTO ESO_S2410_BENEF_PREVID("
            xSQL = xSQL & "DataGeracao,"
            xSQL = xSQL & "HoraGeracao,"
            xSQL = xSQL & "CodEmpresa,"
            xSQL = xSQL & "Competencia,"
            xSQL = xSQL & "NroFilial,"
            xSQL = xSQL & "cpfTrab,"
            xSQL = xSQL & "nisTrab,"
            xSQL = xSQL & "CodPessoa,"
            xSQL = xSQL & "chvIdentificacao,"
            xSQL = xSQL & "matricula,"
            xSQL = xSQL & "ESTipoCategoria,"
            xSQL = xSQL & "ESTipoVinculo,"
            xSQL = xSQL & "IndExportacao,"
            xSQL = xSQL & "Exportado,"
            xSQL = xSQL & "Evento,"
            xSQL = xSQL & "idEvento,"
            xSQL = xSQL & "indRetificacao,"
            xSQL = xSQL & "nrRecibo,"
            xSQL = xSQL & "tpAmb,"
            xSQL = xSQL & "procEmi,"
            xSQL = xSQL & "verProc,"
            xSQL = xSQL & "tpInscricao,"
            xSQL = xSQL & "nrInscricao,"
            xSQL = xSQL & "nomeTrab,"
            xSQL = xSQL & "cpfBenef,"
            xSQL = xSQL & "matrOrigem,"
            xSQL = xSQL & "cnpjOrigem,"
            xSQL = xSQL & "cadIni,"
            xSQL = xSQL & "nrBenef,"
            xSQL = xSQL & "dtBenef,"
            xSQL = xSQL & "tpBenef,"
            xSQL = xSQL & "vrBenef,"
            xSQL = xSQL & "tpPlanRP,"
            xSQL = xSQL & "dscSit,"
            xSQL = xSQL & "indDecJud,"
            xSQL = xSQL & "indHomologTC,"
            xSQL = xSQL & "tpPenMorte,"
            xSQL = xSQL & "cpfInst,"
            xSQL = xSQL & "dtInst,"
            xSQL = xSQL & "indAposentado,"
            xSQL = xSQL & "dtHomol,"
            xSQL = xSQL & "nrAtoLegal,"
            xSQL = xSQL & "nrReciboRetorno)"

            xSQL = xSQL & " VALUES ("

            ' Dates are written with the @ marker, or as NULL when their trimmed text is empty.
            ' Empty text is how sMoveDados stores a NULL date, so a row copied through read and
            ' insert keeps its NULL.
            If Trim(CStr(mDataGeracao)) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDataGeracao & ","
            End If

            xSQL = xSQL & "$[" & mHoraGeracao & "],"
            xSQL = xSQL & "$[" & mCodEmpresa & "],"
            xSQL = xSQL & "%" & mCompetencia & ","
            xSQL = xSQL & "%" & mNroFilial & ","
            xSQL = xSQL & "$[" & mcpfTrab & "],"
            xSQL = xSQL & "$[" & mnisTrab & "],"
            xSQL = xSQL & "%" & mCodPessoa & ","
            xSQL = xSQL & "$[" & mchvIdentificacao & "],"
            xSQL = xSQL & "$[" & mmatricula & "],"
            xSQL = xSQL & "%" & mESTipoCategoria & ","
            xSQL = xSQL & "%" & mESTipoVinculo & ","
            xSQL = xSQL & "$[" & mIndExportacao & "],"
            xSQL = xSQL & "$[" & mExportado & "],"
            xSQL = xSQL & "$[" & mEvento & "],"
            xSQL = xSQL & "$[" & midEvento & "],"
            xSQL = xSQL & "%" & mindRetificacao & ","
            xSQL = xSQL & "$[" & mnrRecibo & "],"
            xSQL = xSQL & "%" & mtpAmb & ","
            xSQL = xSQL & "%" & mprocEmi & ","
            xSQL = xSQL & "$[" & mverProc & "],"
            xSQL = xSQL & "%" & mtpInscricao & ","
            xSQL = xSQL & "$[" & mnrInscricao & "],"
            xSQL = xSQL & "$[" & mnomeTrab & "],"
            xSQL = xSQL & "$[" & mcpfBenef & "],"
            xSQL = xSQL & "$[" & mmatrOrigem & "],"
            xSQL = xSQL & "$[" & mcnpjOrigem & "],"
            xSQL = xSQL & "$[" & mcadIni & "],"
            xSQL = xSQL & "$[" & mnrBenef & "],"

            If Trim(CStr(mdtBenef)) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtBenef & ","
            End If
            xSQL = xSQL & "$[" & mtpBenef & "],"
            ' # is used only for the Double vrBenef.
            xSQL = xSQL & "#" & mvrBenef & ","
            xSQL = xSQL & "%" & mtpPlanRP & ","
            xSQL = xSQL & "$[" & mdscSit & "],"
            xSQL = xSQL & "$[" & mindDecJud & "],"
            xSQL = xSQL & "$[" & mindHomologTC & "],"
            xSQL = xSQL & "%" & mtpPenMorte & ","
            xSQL = xSQL & "$[" & mcpfInst & "],"

            If Trim(CStr(mdtInst)) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtInst & ","
            End If

            xSQL = xSQL & "$[" & mindAposentado & "],"

            If Trim(CStr(mdtHomol)) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mdtHomol & ","
            End If

            xSQL = xSQL & "$[" & mnrAtoLegal & "],"
            xSQL = xSQL & "$[" & mnrReciboRetorno & "])"

        Else

            ' UPDATE sets every non-key column. The seven key columns appear only in the WHERE
            ' clause, so changing a key field makes the statement target a different row.
            xSQL = "UPDATE ESO_S2410_BENEF_PREVID SET "
            xSQL = xSQL & "NroFilial = %" & mNroFilial & ","
            xSQL = xSQL & "cpfTrab =$[" & mcpfTrab & "],"
            xSQL = xSQL & "nisTrab =$[" & mnisTrab & "],"
            xSQL = xSQL & "CodPessoa = %" & mCodPessoa & ","
            xSQL = xSQL & "matricula =$[" & mmatricula & "],"
            xSQL = xSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            xSQL = xSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            xSQL = xSQL & "IndExportacao =$[" & mIndExportacao & "],"
            xSQL = xSQL & "Exportado =$[" & mExportado & "],"
            xSQL = xSQL & "Evento =$[" & mEvento & "],"
            xSQL = xSQL & "idEvento =$[" & midEvento & "],"
            xSQL = xSQL & "indRetificacao = %" & mindRetificacao & ","
            xSQL = xSQL & "nrRecibo =$[" & mnrRecibo & "],"
            xSQL = xSQL & "tpAmb = %" & mtpAmb & ","
            xSQL = xSQL & "procEmi = %" & mprocEmi & ","
            xSQL = xSQL & "verProc =$[" & mverProc & "],"
            xSQL = xSQL & "tpInscricao = %" & mtpInscricao & ","
            xSQL = xSQL & "nrInscricao =$[" & mnrInscricao & "],"
            xSQL = xSQL & "nomeTrab =$[" & mnomeTrab & "],"
            xSQL = xSQL & "cpfBenef =$[" & mcpfBenef & "],"
            xSQL = xSQL & "matrOrigem =$[" & mmatrOrigem & "],"
            xSQL = xSQL & "cnpjOrigem =$[" & mcnpjOrigem & "],"
            xSQL = xSQL & "cadIni =$[" & mcadIni & "],"

            ' Here the test is IsDate6 rather than empty text, so any value it does not accept is
            ' written as NULL.
            If VBLibrary.VB6Methods.IsDate6(mdtBenef) = False Then
                xSQL = xSQL & "dtBenef = NULL,"
            Else
                xSQL = xSQL & "dtBenef = @" & mdtBenef & ","
            End If

            xSQL = xSQL & "vrBenef = #" & mvrBenef & ","
            xSQL = xSQL & "tpPlanRP = %" & mtpPlanRP & ","
            xSQL = xSQL & "dscSit =$[" & mdscSit & "],"
            xSQL = xSQL & "indDecJud =$[" & mindDecJud & "],"
            xSQL = xSQL & "indHomologTC =$[" & mindHomologTC & "],"
            xSQL = xSQL & "tpPenMorte = %" & mtpPenMorte & ","
            xSQL = xSQL & "cpfInst =$[" & mcpfInst & "],"

            If VBLibrary.VB6Methods.IsDate6(mdtInst) = False Then
                xSQL = xSQL & "dtInst = NULL,"
            Else
                xSQL = xSQL & "dtInst = @" & mdtInst & ","
            End If

            xSQL = xSQL & "indAposentado =$[" & mindAposentado & "],"

            If VBLibrary.VB6Methods.IsDate6(mdtHomol) = False Then
                xSQL = xSQL & "dtHomol = NULL,"
            Else
                xSQL = xSQL & "dtHomol = @" & mdtHomol & ","
            End If

            xSQL = xSQL & "nrAtoLegal =$[" & mnrAtoLegal & "],"

            ' The last SET item has no trailing comma, because WHERE follows directly.
            xSQL = xSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            xSQL = xSQL & " WHERE "
            xSQL = xSQL & " DataGeracao = @" & mDataGeracao
            xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xSQL = xSQL & " AND Competencia = %" & mCompetencia
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND nrBenef =$[" & mnrBenef & "]"
            xSQL = xSQL & " AND tpBenef =$[" & mtpBenef & "]"

        End If

        With CR77Lib.oSQL
            If .CR_Traduz(xSQL, False) = True Then
                ' The number of affected rows is not read, so an UPDATE that matches no row still
                ' ends with mRetorno = 0.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0 'Executou sem erro
Salva_Exit:
        Exit Sub

Salva_Error:

        ' When CR_ExibeErros returns 4, control resumes at Salva_Monta and the statement is
        ' rebuilt and run again. Any other return ends with mRetorno = 2.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
            Case 4
                Resume Salva_Monta
        End Select

        mRetorno = 2 'Executou com erro
        Resume Salva_Exit
    End Sub
    ''' <summary>
    ''' Copies each column of mDset's current row into its field. A NULL becomes "" for text and
    ''' date fields and 0 for numeric ones, so callers never see DBNull. Columns are read by name,
    ''' so a missing column raises an error and ends with mRetorno 2: fields before it are updated
    ''' and fields after it are unchanged.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDados_Error

        ' These guards let MontaSet and LeProximo call it without checking first. Both guards
        ' return 1 and leave the fields unchanged.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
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

        If IsDBNull(mDset.Fields("Competencia").Value) = True Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsDBNull(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("cpfTrab").Value) = True Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If IsDBNull(mDset.Fields("nisTrab").Value) = True Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        If IsDBNull(mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("chvIdentificacao").Value) = True Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If IsDBNull(mDset.Fields("matricula").Value) = True Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoCategoria").Value) = True Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoVinculo").Value) = True Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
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

        If IsDBNull(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        If IsDBNull(mDset.Fields("indRetificacao").Value) = True Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If

        If IsDBNull(mDset.Fields("nrRecibo").Value) = True Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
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

        If IsDBNull(mDset.Fields("nomeTrab").Value) = True Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If

        If IsDBNull(mDset.Fields("cpfBenef").Value) = True Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset.Fields("cpfBenef").Value
        End If

        If IsDBNull(mDset.Fields("matrOrigem").Value) = True Then
            mmatrOrigem = ""
        Else
            mmatrOrigem = mDset.Fields("matrOrigem").Value
        End If

        If IsDBNull(mDset.Fields("CnpjOrigem").Value) = True Then
            mcnpjOrigem = ""
        Else
            mcnpjOrigem = mDset.Fields("CnpjOrigem").Value
        End If

        If IsDBNull(mDset.Fields("cadIni").Value) = True Then
            mcadIni = ""
        Else
            mcadIni = mDset.Fields("cadIni").Value
        End If

        If IsDBNull(mDset.Fields("nrBenef").Value) = True Then
            mnrBenef = ""
        Else
            mnrBenef = mDset.Fields("nrBenef").Value
        End If

        If IsDBNull(mDset.Fields("dtBenef").Value) = True Then
            mdtBenef = ""
        Else
            mdtBenef = mDset.Fields("dtBenef").Value
        End If

        If IsDBNull(mDset.Fields("tpBenef").Value) = True Then
            mtpBenef = ""
        Else
            mtpBenef = mDset.Fields("tpBenef").Value
        End If

        If IsDBNull(mDset.Fields("vrBenef").Value) = True Then
            mvrBenef = 0
        Else
            ' vrBenef passes through CR77Lib.oLib.CR_fFormataValor before it is stored in the
            ' Double field.
            mvrBenef = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrBenef").Value)
        End If

        If IsDBNull(mDset.Fields("tpPlanRP").Value) = True Then
            mtpPlanRP = 0
        Else
            mtpPlanRP = mDset.Fields("tpPlanRP").Value
        End If

        If IsDBNull(mDset.Fields("dscSit").Value) = True Then
            mdscSit = ""
        Else
            mdscSit = mDset.Fields("dscSit").Value
        End If

        If IsDBNull(mDset.Fields("indDecJud").Value) = True Then
            mindDecJud = ""
        Else
            mindDecJud = mDset.Fields("indDecJud").Value
        End If

        If IsDBNull(mDset.Fields("indHomologTC").Value) = True Then
            mindHomologTC = ""
        Else
            mindHomologTC = mDset.Fields("indHomologTC").Value
        End If

        If IsDBNull(mDset.Fields("tpPenMorte").Value) = True Then
            mtpPenMorte = 0
        Else
            mtpPenMorte = mDset.Fields("tpPenMorte").Value
        End If

        If IsDBNull(mDset.Fields("cpfInst").Value) = True Then
            mcpfInst = ""
        Else
            mcpfInst = mDset.Fields("cpfInst").Value
        End If

        If IsDBNull(mDset.Fields("dtInst").Value) = True Then
            mdtInst = ""
        Else
            mdtInst = mDset.Fields("dtInst").Value
        End If

        If IsDBNull(mDset.Fields("indAposentado").Value) = True Then
            mindAposentado = ""
        Else
            mindAposentado = mDset.Fields("indAposentado").Value
        End If

        If IsDBNull(mDset.Fields("dtHomol").Value) = True Then
            mdtHomol = ""
        Else
            mdtHomol = mDset.Fields("dtHomol").Value
        End If

        If IsDBNull(mDset.Fields("nrAtoLegal").Value) = True Then
            mnrAtoLegal = ""
        Else
            mnrAtoLegal = mDset.Fields("nrAtoLegal").Value
        End If

        If IsDBNull(mDset.Fields("nrReciboRetorno").Value) = True Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        ' 0 is set only after every column has been copied.
        mRetorno = 0

Sub_Exit:
        Exit Sub

sMoveDados_Error:

        ' Any conversion or field error lands here, and the fields already copied keep their new
        ' values.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2
        GoTo Sub_Exit
    End Sub
    ''' <summary>
    ''' Deletes rows of one generation (DataGeracao, HoraGeracao, company, competence) that are not
    ''' yet exported. With chvIdentificacao filled it narrows to one beneficiary key. With
    ''' chvIdentificacao empty, every unexported row of the generation is deleted, whatever tpBenef
    ''' and nrBenef hold.
    ''' </summary>
    Public Sub Exclui()
        Dim xSQL As String

        On Error GoTo Exclui_Error

        ' Exportado Is Null is tested separately because a NULL compared with <> is not true in
        ' SQL, so rows with a NULL Exportado would otherwise be kept.
        xSQL = "DELETE FROM ESO_S2410_BENEF_PREVID"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND Competencia = %" & mCompetencia

        'Para não apagar os registros enviados mesmo geração aberta. Tem o caso de funcionario que entrou na competencia que já foi enviada
        xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        If mchvIdentificacao <> "" Then
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND tpBenef =$[" & mtpBenef & "]"
            xSQL = xSQL & " AND nrBenef =$[" & mnrBenef & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2 'Executou com erro
                Exit Sub
            End If
        End With

        mRetorno = 0 'Executou sem erro
Exclui_Exit:
        Exit Sub

Exclui_Error:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2 'Executou com erro
        GoTo Exclui_Exit

    End Sub
    ''' <summary>
    ''' Deletes one beneficiary key within a company, branch and competence, across generations.
    ''' Only rows whose tpAmb equals the global gTipoAmbAtualeSocial and whose Exportado is NULL or
    ''' other than S and E are removed.
    ''' </summary>
    Public Sub ExcluiVinc()
        '10/03/2020     Este exclui é relacionado ao vinculo do esocial
        ' E excluir somente se não tiver enviado ao eSocial no ambiente selecionado.
        Dim xSQL As String

        On Error GoTo ExcluiVinc_Error

        xSQL = "DELETE FROM ESO_S2410_BENEF_PREVID"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND Competencia = %" & mCompetencia
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND tpBenef =$[" & mtpBenef & "]"
        xSQL = xSQL & " AND nrBenef =$[" & mnrBenef & "]"

        xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        xSQL = xSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2 'Executou com erro
                Exit Sub
            End If

        End With


' Success falls through this label and sets 0. The error handler below sets 2 and ends the Sub
' without passing here.
ExcluiVinc_Exit:

        mRetorno = 0 'Executou sem erro
        Exit Sub

ExcluiVinc_Error:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)

        mRetorno = 2 'Executou com erro

    End Sub
    ''' <summary>
    ''' Moves mDset one row forward and loads that row. On Error Resume Next keeps a failing
    ''' MoveNext from stopping the method. A missing recordset or EOF sets 1 and leaves the fields
    ''' as they were. The usual loop is MontaSet, then LeProximo while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()
        'DESCRICAO  Como este módulo de dados permite move primeiro e ultimo, o proximo vai sempre
        '           para o próximo registro na tabela, sem obededer ordem ou contexto, por isso é aconsenhado
        '           usa-la imediatamente depois do MontaSet.
        'REOTRNAR   Verifica se existe parametro para (1) buscar dados ou
        '           não existem dados para (0) continuar = False.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1 'Executou sem erro
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF = True Then
            mRetorno = 1 'Executou sem erro
        Else
            Call sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Closes mDset if it is open and drops both references. The connection is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        'UPGRADE_NOTE: O objeto mDset não pode ser destruído até que seja coletado pelo coletor de lixo. Clique para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        'UPGRADE_NOTE: O objeto mCnx não pode ser destruído até que seja coletado pelo coletor de lixo. Clique para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Nothing else is initialised, so mTipoBanco stays -1 and mCnx stays Nothing until BDClasse
    ''' and BDConexao are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Runs the cleanup through Dispose(True). Calling Dispose again repeats that cleanup, whose
    ''' Nothing check and On Error Resume Next let it run without error.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs the same cleanup whichever value disposing has.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
