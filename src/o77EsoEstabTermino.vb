' Maps the ESO_ESTABIL_TERMINO table onto one object. Each column is kept in a private field with
' a property, and the methods read, insert, update and delete rows by building SQL text from those
' fields. Each statement is written with markers ($[...] around text, @ before dates, % before
' numbers). It is passed to CR77Lib.oSQL.CR_Traduz, and the text left in CR_SQLGerado is run on
' the ADODB connection given through BDConexao; failures go to CR77Lib.oErr.CR_ExibeErros. Rows
' are read with MontaSet and then LeProximo, which both copy the current row into the fields
' through sMoveDados. Salva needs BuscaChave or BuscaChaveInteira first, because it picks INSERT
' or UPDATE from the flags those lookups leave, and most outcomes are reported in Retorno.
Imports VBLibrary

''' <summary>
''' Before MontaSet, BuscaChave or BuscaChaveInteira will run, a caller must set BDConexao and then
''' BDClasse to a value other than -1. The key fields must be filled through the properties before
''' any lookup, save or delete.
''' </summary>
Friend Class o77EsoEstabTermino
    Implements IDisposable

    Const ctObj As String = "o77EsoEstabTermino"
    ''' <summary>
    ''' Set by BuscaChave and BuscaChaveInteira to whether a matching row was found. Salva reads it
    ''' to choose INSERT when False and UPDATE when True.
    ''' </summary>
    Dim mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a lookup has run its query to the end without error; each lookup clears it
    ''' at its start and in its error handler. Salva refuses to run while it is False. Salva, Exclui
    ''' and ExcluiVinc never reset it, so one lookup lets any number of later Salva calls reuse the
    ''' same flags.
    ''' </summary>
    Dim mBuscaChave As Boolean

    '--- Conexao com o banco de dados
    Private mCnx As ADODB.Connection

    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. sMoveDados copies its current row into
    ''' the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset

    '-- Retorno do metodo MoveDados
    Private mRetorno As Short

    '-- Totalize define se o Set nao vai processar os campos com vazio
    Private mTotalSet As Boolean
    '-- OrdemSet determina o modo de classificacao dos registros que serao listados
    Private mOrdemSet As Short
    '-- BDClasse indica o tipo de banco de dados vigente
    Private mTipoBanco As Short

    '---- instrucoes referentes a tabela E_SO_ESTABIL_TERMINO---
    Private mDataGeracao As Object
    ''' <summary>
    ''' Together with DataGeracao and CodEmpresa, this is the filter MontaSet uses when TotalSet is
    ''' on, and the filter Exclui uses when NroFilial is 0.
    ''' </summary>
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    ''' <summary>
    ''' The Object date fields hold either the value read from the table or "" when the column was
    ''' NULL. Salva turns those empty values back into NULL when it writes.
    ''' </summary>
    Private mDtOcorrencia As Object
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String
    ''' <summary>
    ''' Besides sMoveDados, BuscaChave also fills this from the row it finds, or sets it to "" when
    ''' none matches. A caller can therefore see the stored value right after a lookup.
    ''' </summary>
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    ''' <summary>
    ''' This is one of the five columns (with CodEmpresa, NroFilial, chvIdentificacao and
    ''' codMotivoEstabilidade) that BuscaChave and ExcluiVinc match on. Adding DataGeracao and
    ''' HoraGeracao gives the seven-column match used by BuscaChaveInteira, the UPDATE in Salva,
    ''' Exclui and MontaSet with TotalSet off.
    ''' </summary>
    Private mdtFimEstabilidade As Object
    Private mcodMotivoEstabilidade As Short
    Private mobservacao1 As String
    Private mobservacao2 As String
    Private mobservacao3 As String
    Private mobservacao4 As String
    Private mChaveAlteracao As String

    Public Property DataGeracao As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property NroFilial As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property cpfTrab As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property nisTrab As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(Value As String)
            mnisTrab = Value
        End Set
    End Property

    Public Property CodPessoa As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public Property chvIdentificacao As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(Value As String)
            mchvIdentificacao = Value
        End Set
    End Property

    Public Property DtOcorrencia As Object
        Get
            DtOcorrencia = mDtOcorrencia
        End Get
        Set(Value As Object)
            mDtOcorrencia = Value
        End Set
    End Property

    Public Property matricula As String
        Get
            matricula = mmatricula
        End Get
        Set(Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property ESTipoCategoria As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Public Property ESTipoVinculo As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Public Property DtInicioIntervGeracao As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property

    Public Property DtFinalIntervGeracao As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property

    Public Property DtGeracao As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(Value As Object)
            mDtGeracao = Value
        End Set
    End Property

    Public Property IndExportacao As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(Value As String)
            mIndExportacao = Value
        End Set
    End Property

    Public Property Exportado As String
        Get
            Exportado = mExportado
        End Get
        Set(Value As String)
            mExportado = Value
        End Set
    End Property

    Public Property Evento As String
        Get
            Evento = mEvento
        End Get
        Set(Value As String)
            mEvento = Value
        End Set
    End Property

    Public Property versao As String
        Get
            versao = mversao
        End Get
        Set(Value As String)
            mversao = Value
        End Set
    End Property

    Public Property idEvento As String
        Get
            idEvento = midEvento
        End Get
        Set(Value As String)
            midEvento = Value
        End Set
    End Property

    Public Property indRetificacao As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    Public Property nrRecibo As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(Value As String)
            mnrRecibo = Value
        End Set
    End Property

    Public Property tpAmb As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Public Property procEmi As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Public Property indSegmento As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(Value As Short)
            mindSegmento = Value
        End Set
    End Property

    Public Property verProc As String
        Get
            verProc = mverProc
        End Get
        Set(Value As String)
            mverProc = Value
        End Set
    End Property

    Public Property tpInscricao As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Public Property nrInscricao As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Public Property nomeTrab As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Public Property dtFimEstabilidade As Object
        Get
            dtFimEstabilidade = mdtFimEstabilidade
        End Get
        Set(Value As Object)
            mdtFimEstabilidade = Value
        End Set
    End Property

    Public Property codMotivoEstabilidade As Short
        Get
            codMotivoEstabilidade = mcodMotivoEstabilidade
        End Get
        Set(Value As Short)
            mcodMotivoEstabilidade = Value
        End Set
    End Property

    Public Property Observacao1 As String
        Get
            Observacao1 = mobservacao1
        End Get
        Set(Value As String)
            mobservacao1 = Value
        End Set
    End Property

    Public Property Observacao2 As String
        Get
            Observacao2 = mobservacao2
        End Get
        Set(Value As String)
            mobservacao2 = Value
        End Set
    End Property

    Public Property Observacao3 As String
        Get
            Observacao3 = mobservacao3
        End Get
        Set(Value As String)
            mobservacao3 = Value
        End Set
    End Property

    Public Property observacao4 As String
        Get
            observacao4 = mobservacao4
        End Get
        Set(Value As String)
            mobservacao4 = Value
        End Set
    End Property

    Public Property ChaveAlteracao As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter first builds a new Connection and then replaces it with Value, so mCnx ends up as
    ''' the caller's object. It also turns mTotalSet on, so TotalSet = False only takes effect if it
    ''' is set after BDConexao.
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

    ''' <summary>
    ''' Holds 0 when a row was loaded or a statement ran, 1 when there is no row (empty result or
    ''' past the last row), and 2 after an error that was already reported. BuscaChave and
    ''' BuscaChaveInteira do not set it and answer through their return value instead.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Only MontaSet reads it. True lists every row of one DataGeracao, HoraGeracao and CodEmpresa
    ''' in sorted order; False fetches just the rows matching all seven key columns.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' New starts the stored value at -1, and MontaSet and both lookups stop with an error while it
    ''' is still -1. No other value is tested in this class.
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
    ''' Opens the recordset that LeProximo walks and loads its first row into the fields. Retorno
    ''' ends as 0, 1 or 2. When no row matches, the fields keep whatever values they had before.
    ''' </summary>
    Public Sub MontaSet()


        '--- Executa um select montando o set de registros com os dados da tabela

        On Error GoTo Err_Sub

        Dim sSQL As String = ""

        ' Both guards report an error, set Retorno to 2 and leave any earlier recordset open and
        ' untouched.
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

        ' Closing and replacing the old set means a second call starts over, and any position
        ' LeProximo had reached is lost.
        If Not mDset Is Nothing AndAlso mDset.State = ADODB.ObjectStateEnum.adStateOpen Then mDset.Close()
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"

        sSQL = sSQL & " WHERE "

        ' For example, with TotalSet on the WHERE has only the three generation columns plus an
        ' ORDER BY, so LeProximo visits rows by branch, then name, then the two stability columns.
        ' With TotalSet off, four more equality tests narrow it to one key.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        If Not mTotalSet Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
            sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade
        Else
            '----- order by  do SELECT, conforme o compo de ordenação
            sSQL = sSQL & " Order By NroFilial, nomeTrab, dtFimEstabilidade, codMotivoEstabilidade ASC"
        End If

        With CR77Lib.oSQL

            ' If CR_Traduz returns False, its message and its generated text are shown together.
            ' mDset then stays the fresh Recordset that was never opened.
            If .CR_Traduz(sSQL, False) Then

                mDset = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' EOF on a fresh result means no row matched, so Retorno is 1 and sMoveDados is not
        ' called.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub

        End If

        ' sMoveDados sets Retorno to 0 after copying the row, or to 2 if a column cannot be read.
        sMoveDados()

        Exit Sub


' Any runtime error in the steps above lands here, is reported, and leaves Retorno at 2.
Err_Sub:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Looks for a row by the five columns CodEmpresa, NroFilial, chvIdentificacao,
    ''' dtFimEstabilidade and codMotivoEstabilidade, ignoring DataGeracao and HoraGeracao. It
    ''' returns True when one exists, sets the flags Salva depends on, and copies that row's
    ''' Exportado into the field.
    ''' </summary>
    Public Function BuscaChave() As Boolean


        '--- Verifica se existe uma chave dada no banco de dados

        On Error GoTo Err_Sub

        Dim sSQL As String = ""

        ' Clearing both results first means any early exit below leaves Salva blocked and the
        ' function returning False.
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

        ' Emptied before the query so that a miss, an error or a NULL column all leave Exportado
        ' as "".
        mExportado = ""

        '--- A primeira etapa eh montar uma instrucao SELECT para verificar se a chave existe
        sSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"

        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
        sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade

        Dim mRs As ADODB.Recordset

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) Then
                ' The recordset is used only to test for a row. It is local and always closed at
                ' Exit_Function.
                mRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Exit_Function
            End If

        End With

        ' On a freshly opened recordset, EOF means no row matched. When several rows match, only
        ' the first one's Exportado is copied.
        If mRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True

            If IsDBNull(mRs.Fields("Exportado").Value) Then
                mExportado = ""
            Else
                mExportado = mRs.Fields("Exportado").Value
            End If
        End If

        ' Reached only when the query ran, whatever it found, so Salva may now proceed with
        ' mChaveExiste deciding insert or update.
        mBuscaChave = True

' This cleanup is shared by the normal path, the CR_Traduz failure (through GoTo) and the error
' handler (through Resume). It closes the recordset only if it was opened.
Exit_Function:
        If Not mRs Is Nothing AndAlso mRs.State = ADODB.ObjectStateEnum.adStateOpen Then mRs.Close()
        mRs = Nothing
        Exit Function

' Reports the error and forces both results to False before resuming at the cleanup, so a failed
' lookup never enables Salva.
Err_Sub:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Exit_Function

    End Function
    ''' <summary>
    ''' Works like BuscaChave but matches all seven key columns, including DataGeracao and
    ''' HoraGeracao, and does not read or clear Exportado. Its error messages carry the "Método:
    ''' BuscaChave" label.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean


        '--- Verifica se existe uma chave dada no banco de dados

        On Error GoTo Err_Sub

        Dim sSQL As String = ""

        mBuscaChave = False
        BuscaChaveInteira = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '--- A primeira etapa eh montar uma instrucao SELECT para verificar se a chave existe
        sSQL = "SELECT * FROM ESO_ESTABIL_TERMINO"

        sSQL = sSQL & " WHERE "

        ' For example, if DataGeracao differs from the stored row while the other six columns
        ' agree, BuscaChave returns True but this returns False.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
        sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade

        Dim mRs As ADODB.Recordset

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) Then
                mRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Exit_Function
            End If

        End With

        If mRs.EOF Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else
            mChaveExiste = True
            BuscaChaveInteira = True
        End If

        mBuscaChave = True

Exit_Function:
        If Not mRs Is Nothing AndAlso mRs.State = ADODB.ObjectStateEnum.adStateOpen Then mRs.Close()
        mRs = Nothing
        Exit Function

Err_Sub:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveInteira = False
        Resume Exit_Function

    End Function

    ''' <summary>
    ''' Writes the fields to the table. pModo = 1 requests an insert and any other value an update,
    ''' but the request must agree with the last lookup. A missing key with pModo 1 inserts, and an
    ''' existing key with pModo 0 or 2 updates. A missing key with pModo 0 reports code 45, an
    ''' existing key with pModo 1 reports code 15, and both set Retorno to 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        ' Salva no banco de dados

        On Error GoTo Err_Sub

        Dim sSQL As String = ""

        ' Without a completed BuscaChave or BuscaChaveInteira, mChaveExiste has no meaning, so the
        ' save stops here.
        If Not mBuscaChave Then
            CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim vModo As Short

        If Not mChaveExiste Then

            If pModo <> 1 Then
                CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            vModo = 1
        Else
            If pModo = 1 Then
                CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            vModo = 0

        End If

' This is the target of the retry in the error handler. It rebuilds the statement from the current
' field values, keeping the mode already chosen.
Monta_SQL:
        If vModo = 1 Then

            ' The 36 column names here are paired by position with the 36 values appended after
            ' VALUES, so a column must be added or removed in both lists at the same place.
            sSQL = "INSERT INTO ESO_ESTABIL_TERMINO("

            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "DtOcorrencia,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "DtInicioIntervGeracao,"
            sSQL = sSQL & "DtFinalIntervGeracao,"
            sSQL = sSQL & "DtGeracao,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "versao,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "indSegmento,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "dtFimEstabilidade,"
            sSQL = sSQL & "codMotivoEstabilidade,"
            sSQL = sSQL & "observacao1,"
            sSQL = sSQL & "observacao2,"
            sSQL = sSQL & "observacao3,"
            sSQL = sSQL & "observacao4,"
            sSQL = sSQL & "ChaveAlteracao)"

            sSQL = sSQL & " VALUES ("

            ' A blank date becomes NULL. A row whose date was NULL when read is loaded by
            ' sMoveDados as "", so it saves back as NULL instead of as an empty date.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mnisTrab & "],"
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mchvIdentificacao & "],"
            If Trim(mDtOcorrencia) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtOcorrencia & ","
            End If
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDtGeracao & ","
            End If
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & mversao & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mindRetificacao & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "%" & mindSegmento & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            If Trim(mdtFimEstabilidade) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtFimEstabilidade & ","
            End If
            sSQL = sSQL & "%" & mcodMotivoEstabilidade & ","
            sSQL = sSQL & "$[" & mobservacao1 & "],"
            sSQL = sSQL & "$[" & mobservacao2 & "],"
            sSQL = sSQL & "$[" & mobservacao3 & "],"
            sSQL = sSQL & "$[" & mobservacao4 & "],"
            sSQL = sSQL & "$[" & mChaveAlteracao & "])"

        Else

            ' Every non-key column is rewritten from the fields. The seven key columns appear only
            ' in the WHERE, so Salva cannot change a row's key.
            sSQL = "UPDATE ESO_ESTABIL_TERMINO SET "

            sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            ' Unlike the INSERT branch, which tests for blank text, this branch writes NULL
            ' whenever VB6Methods.IsDate6 rejects the value.
            If Not VB6Methods.IsDate6(mDtOcorrencia) Then
                sSQL = sSQL & "DtOcorrencia = NULL,"
            Else
                sSQL = sSQL & "DtOcorrencia = @" & mDtOcorrencia & ","
            End If
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            If Not VB6Methods.IsDate6(mDtInicioIntervGeracao) Then
                sSQL = sSQL & "DtInicioIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not VB6Methods.IsDate6(mDtFinalIntervGeracao) Then
                sSQL = sSQL & "DtFinalIntervGeracao = NULL,"
            Else
                sSQL = sSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not VB6Methods.IsDate6(mDtGeracao) Then
                sSQL = sSQL & "DtGeracao = NULL,"
            Else
                sSQL = sSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "versao =$[" & mversao & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "indSegmento = %" & mindSegmento & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            sSQL = sSQL & "observacao1 =$[" & mobservacao1 & "],"
            sSQL = sSQL & "observacao2 =$[" & mobservacao2 & "],"
            sSQL = sSQL & "observacao3 =$[" & mobservacao3 & "],"
            sSQL = sSQL & "observacao4 =$[" & mobservacao4 & "],"
            sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            sSQL = sSQL & " WHERE "

            ' The row is found by all seven key columns. After BuscaChave, which ignores
            ' DataGeracao and HoraGeracao, those two fields must still hold the stored row's
            ' values for the UPDATE to touch it.
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
            sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade

        End If

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) Then

                ' The statement's effect is not inspected, so Retorno becomes 0 once it runs,
                ' whatever number of rows it changed.
                mCnx.Execute(.CR_SQLGerado)

            Else

                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        mRetorno = 0

Exit_Sub:
        Exit Sub

Err_Sub:
        ' When CR_ExibeErros returns vbRetry, Resume goes back to Monta_SQL and rebuilds and
        ' reruns the statement. Any other answer sets Retorno to 2 and leaves the sub.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then

            Resume Monta_SQL

        End If

        mRetorno = 2

        Resume Exit_Sub


    End Sub


    ''' <summary>
    ''' Copies every column of mDset's current row into its field and sets Retorno to 0. MontaSet
    ''' and LeProximo call it after confirming a row is present.
    ''' </summary>
    Private Sub sMoveDados()

        '--- movimenta dados lidos do BD para os campos da classe 

        On Error GoTo Err_Sub

        ' These guards repeat the callers' checks, so a direct call on an empty or missing set
        ' only sets Retorno to 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each column follows the same rule: NULL becomes "" for text and date fields and 0 for
        ' numeric ones, so the properties never return DBNull.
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
            ' Numeric values are converted into Short fields (CodPessoa into Integer). A stored
            ' number outside that range raises an error that is handled at Err_Sub. Fields copied
            ' before that point keep their new values while the rest keep old ones.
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

        If IsDBNull(mDset.Fields("DtOcorrencia").Value) Then
            mDtOcorrencia = ""
        Else
            mDtOcorrencia = mDset.Fields("DtOcorrencia").Value
        End If

        If IsDBNull(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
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

        If IsDBNull(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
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

        If IsDBNull(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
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

        If IsDBNull(mDset.Fields("dtFimEstabilidade").Value) Then
            mdtFimEstabilidade = ""
        Else
            mdtFimEstabilidade = mDset.Fields("dtFimEstabilidade").Value
        End If

        If IsDBNull(mDset.Fields("codMotivoEstabilidade").Value) Then
            mcodMotivoEstabilidade = 0
        Else
            mcodMotivoEstabilidade = mDset.Fields("codMotivoEstabilidade").Value
        End If

        If IsDBNull(mDset.Fields("Observacao1").Value) Then
            mobservacao1 = ""
        Else
            mobservacao1 = mDset.Fields("Observacao1").Value
        End If

        If IsDBNull(mDset.Fields("Observacao2").Value) Then
            mobservacao2 = ""
        Else
            mobservacao2 = mDset.Fields("Observacao2").Value
        End If

        If IsDBNull(mDset.Fields("Observacao3").Value) Then
            mobservacao3 = ""
        Else
            mobservacao3 = mDset.Fields("Observacao3").Value
        End If

        If IsDBNull(mDset.Fields("observacao4").Value) Then
            mobservacao4 = ""
        Else
            mobservacao4 = mDset.Fields("observacao4").Value
        End If

        If IsDBNull(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        '--- Coloca 0 no retorno
        mRetorno = 0


        Exit Sub

' Reports the error under the MoveDados label and sets Retorno to 2. The recordset position is
' left unchanged.
Err_Sub:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2


    End Sub

    ''' <summary>
    ''' Deletes rows by the generation columns and, when a branch is given, by the rest of the key.
    ''' Unlike the lookups, it checks neither the connection, the database type nor a prior lookup,
    ''' so an unset connection surfaces as an error in the handler below.
    ''' </summary>
    Public Sub Exclui()


        ' Exclui do banco de dados

        On Error GoTo Err_Sub

        Dim sSQL As String

        sSQL = "DELETE FROM ESO_ESTABIL_TERMINO"

        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' NroFilial 0 widens the delete. For example, with CodEmpresa "01" and NroFilial 0, every
        ' row of that DataGeracao and HoraGeracao for company "01" is removed, whatever the branch
        ' or key. With NroFilial 3, only rows matching all seven columns are removed.
        If mNroFilial <> 0 Then
            sSQL = sSQL & " AND NroFilial = %" & mNroFilial
            sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
            sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade
        End If

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) Then

                mCnx.Execute(.CR_SQLGerado)

            Else

                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' This is set once the statement has run, even if no row matched.
        mRetorno = 0

        Exit Sub

Err_Sub:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

        Exit Sub


    End Sub
    ''' <summary>
    ''' Deletes by the five columns BuscaChave uses, ignoring DataGeracao and HoraGeracao, so a
    ''' key's rows go from every generation at once. Its messages carry the "Método: Exclui" label.
    ''' </summary>
    Public Sub ExcluiVinc()


        ' Exclui do banco de dados

        On Error GoTo Err_Sub

        Dim sSQL As String

        sSQL = "DELETE FROM ESO_ESTABIL_TERMINO"

        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sSQL = sSQL & " AND dtFimEstabilidade = @" & mdtFimEstabilidade
        sSQL = sSQL & " AND codMotivoEstabilidade = %" & mcodMotivoEstabilidade

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) Then

                mCnx.Execute(.CR_SQLGerado)

            Else

                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        mRetorno = 0

        Exit Sub

Err_Sub:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

        Exit Sub


    End Sub

    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the next row. The usual loop is MontaSet, then
    ''' read the properties and call LeProximo while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()
        '--- usado para ler o proximo registro do set

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        ' Past the last row Retorno becomes 1, and the fields keep the previous row's values.
        If mDset.EOF Then

            mRetorno = 1
            Exit Sub

        End If

        sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only drops this object's references. The connection came from the caller through BDConexao
    ''' and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        ' variaveis da classe
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()

        '--- variaveis da classe
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' Starting at -1 forces callers to set BDClasse before MontaSet or either lookup will run.
        mTipoBanco = -1

        ' Text fields start as "", while the date fields declared as Object and the numeric fields
        ' keep their defaults until set or read.
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mobservacao1 = ""
        mobservacao2 = ""
        mobservacao3 = ""
        mobservacao4 = ""
        mChaveAlteracao = ""

        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the cleanup through Dispose(False) and then tells the garbage collector that
    ''' finalization is no longer needed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs Class_Terminate_VB6 whatever the disposing argument is.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
