''' <summary>
''' The S-3000 events (exclusão de eventos) waiting to be sent or already sent
''' (ESO_EXCLUSAO_EVENTOS): one row excludes the event whose receipt is nrReciboEvento. The event
''' screens fill a row from the record they exclude and save it with BuscaChave and Salva(1);
''' the communication panel sends it. The key is DataGeracao, HoraGeracao, CodEmpresa, NroFilial
''' and nrReciboEvento. Set BDConexao and BDClasse first. MontaSet opens the rows of a generation
''' (DataGeracao, HoraGeracao, CodEmpresa) and LeProximo walks them; Exclui deletes the key.
''' Retorno 0 means done or a row read, 1 no (more) rows, 2 an error shown through
''' oErr.CR_ExibeErros.
''' </summary>
Friend Class o77EsoExclEventos
    Implements IDisposable

    ''' <summary>The modes of Salva: Insert a new key, Update an existing one.</summary>
    Public Enum enumTipoSalvamento As Short
        ''' <summary>
        ''' Salva compares pModo only with 1, so Update = 2 and every other value take the update
        ''' path.
        ''' </summary>
        Insert = 1
        Update = 2
    End Enum

    ''' <summary>
    ''' Result of the last successful BuscaChave; Salva reads it to refuse an insert over an
    ''' existing key or an update of a missing one.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a BuscaChave whose query ran; BuscaChave clears it first and a successful
    ''' Salva clears it again. It does not record which key was searched, so set all five key
    ''' properties before BuscaChave and leave them unchanged until Salva.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Set opened by MontaSet and advanced by LeProximo; it stays open until the next MontaSet
    ''' replaces it or Dispose drops it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' MontaSet, LeProximo, Salva and Exclui set this; BuscaChave reports through its return value
    ''' and leaves the previous Retorno as it was.
    ''' </summary>
    Private mRetorno As Short
    Private mTipoBanco As Short

    ''' <summary>
    ''' Concatenated as it stands right after the @ marker in MontaSet, Salva and fChave, so its
    ''' string form is what CR_Traduz receives; after a read it holds whatever the DataGeracao
    ''' column returned.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    ''' <summary>
    ''' Part of the key for BuscaChave, Salva and Exclui, but MontaSet does not filter on it, so a
    ''' generation's set spans every branch.
    ''' </summary>
    Private mNroFilial As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    ''' <summary>
    ''' Receipt of the event being excluded and the last part of the key.
    ''' </summary>
    Private mnrReciboEvento As String
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mnrReciboRetorno As String

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        ' -1 until BDClasse is set: the query methods refuse to run before that.
        mTipoBanco = -1
        ' Text fields start as "" so that a field never set reaches the SQL as an empty $[].
        mDataGeracao = ""
        mHoraGeracao = ""
        mCodEmpresa = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mverProc = ""
        mnrInscricao = ""
        mnrReciboEvento = ""
        mcpfTrab = ""
        mnisTrab = ""
        mperApuracao = ""
        mnrReciboRetorno = ""
    End Sub

    ''' <summary>
    ''' The object only holds this connection; Dispose sets its own reference to Nothing and does
    ''' nothing else to it.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    ''' <summary>
    ''' Compared only with -1 in this class: any other value lets fConectado pass.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Typed Object so that sMoveDados can store the column value directly.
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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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

    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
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

    Public Property nrReciboEvento() As String
        Get
            nrReciboEvento = mnrReciboEvento
        End Get
        Set(ByVal Value As String)
            mnrReciboEvento = Value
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

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>Opens the rows of the generation DataGeracao, HoraGeracao, CodEmpresa and loads the first.</summary>
    Public Sub MontaSet()
        Dim lSQL As String

        On Error GoTo Err_
        ' With no connection or database class, Retorno becomes 2, mDset is left untouched and no
        ' query is sent.
        If Not fConectado("MontaSet") Then
            mRetorno = 2
            Exit Sub
        End If

        ' Dropped before the query so that if the translation fails, a later LeProximo finds
        ' Nothing and returns 1 instead of walking an old set.
        mDset = Nothing
        lSQL = "SELECT * FROM ESO_EXCLUSAO_EVENTOS"
        lSQL = lSQL & " WHERE DataGeracao = @" & mDataGeracao
        lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' This order lets LeProximo visit a generation branch by branch, with receipts ascending
        ' within each branch; for example, branch 1 receipts A and B come before any row of branch
        ' 2.
        lSQL = lSQL & " ORDER BY NroFilial ASC, nrReciboEvento ASC"

        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' An empty generation gives Retorno 1, and the properties keep the values they had before
        ' the call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' sMoveDados sets Retorno 0; an error while copying a field jumps to Err_ below, because
        ' sMoveDados has no handler of its own.
        Call sMoveDados()
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>Loads the next row of the set MontaSet opened; Retorno 1 at its end.</summary>
    Public Sub LeProximo()
        On Error GoTo Err_
        ' Returns 1 when LeProximo is called before any MontaSet, or after one whose query was not
        ' translated.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        ' Loop while Retorno is 0 and stop at the first 1; the row reached here is copied only if
        ' the set is not at its end.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: LeProximo", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' True when the key's row exists, for example when the same receipt was already excluded in
    ''' this generation. Salva needs this search first.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim uSet As ADODB.Recordset

        On Error GoTo Err_
        ' Both flags are cleared first, so any exit below, whether on no connection, a failed
        ' translation or an error, leaves Salva refusing to run.
        mBuscaChave = False
        BuscaChave = False
        If Not fConectado("BuscaChave") Then Exit Function

        With oSQL
            ' fChave begins with a space, so it can follow WHERE directly.
            If Not .CR_Traduz("SELECT nrReciboEvento FROM ESO_EXCLUSAO_EVENTOS WHERE" & fChave(), False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                Exit Function
            End If
            uSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' Any matching row counts; only nrReciboEvento is selected because existence is all that
        ' is needed.
        mChaveExiste = Not uSet.EOF
        mBuscaChave = True
        BuscaChave = mChaveExiste
        uSet = Nothing
        Exit Function
Err_:
        ' On an error the function returns False, just as for a missing key; mBuscaChave stays
        ' False, so a following Salva stops with message 1024.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
    End Function

    ''' <summary>
    ''' pModo 1 (enumTipoSalvamento.Insert) inserts the key, refused when it exists; any other
    ''' value updates it.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim lSQL As String

        On Error GoTo Err_
        ' Salva must follow BuscaChave. A refusal below leaves mBuscaChave True, so after
        ' BuscaChave returns True and Salva(1) stops with 15, Salva(2) can run without a new
        ' search.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        If pModo = 1 And mChaveExiste Then
            Call oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        ' For example, if BuscaChave returned False, then Salva(2) shows 45 and sets Retorno 2,
        ' and no SQL is built.
        If pModo <> 1 And Not mChaveExiste Then
            Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' The column list and the value list must stay in the same order; there are twenty
        ' columns, five of them key columns.
        If pModo = 1 Then
            lSQL = "INSERT INTO ESO_EXCLUSAO_EVENTOS (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, nrReciboEvento,"
            lSQL = lSQL & " IndExportacao, Exportado, Evento, versao, idEvento, tpAmb, procEmi, verProc, tpInscricao,"
            lSQL = lSQL & " nrInscricao, cpfTrab, nisTrab, indApuracao, perApuracao, nrReciboRetorno) VALUES ("
            ' Markers used throughout this class: @ before the date, text between $[ and ], and %
            ' before numbers, all handed to oSQL.CR_Traduz before execution.
            lSQL = lSQL & "@" & mDataGeracao & ", $[" & mHoraGeracao & "], $[" & mCodEmpresa & "], %" & mNroFilial
            lSQL = lSQL & ", $[" & mnrReciboEvento & "], $[" & mIndExportacao & "], $[" & mExportado & "], $[" & mEvento
            lSQL = lSQL & "], $[" & mversao & "], $[" & midEvento & "], %" & mtpAmb & ", %" & mprocEmi & ", $[" & mverProc
            lSQL = lSQL & "], %" & mtpInscricao & ", $[" & mnrInscricao & "], $[" & mcpfTrab & "], $[" & mnisTrab
            lSQL = lSQL & "], %" & mindApuracao & ", $[" & mperApuracao & "], $[" & mnrReciboRetorno & "])"
        Else
            ' The update rewrites all fifteen non-key columns from the current properties. Key
            ' columns appear only in the WHERE clause, so moving a row to another key means Exclui
            ' followed by an insert.
            lSQL = "UPDATE ESO_EXCLUSAO_EVENTOS SET"
            lSQL = lSQL & " IndExportacao =$[" & mIndExportacao & "],"
            lSQL = lSQL & " Exportado =$[" & mExportado & "],"
            lSQL = lSQL & " Evento =$[" & mEvento & "],"
            lSQL = lSQL & " versao =$[" & mversao & "],"
            lSQL = lSQL & " idEvento =$[" & midEvento & "],"
            lSQL = lSQL & " tpAmb = %" & mtpAmb & ","
            lSQL = lSQL & " procEmi = %" & mprocEmi & ","
            lSQL = lSQL & " verProc =$[" & mverProc & "],"
            lSQL = lSQL & " tpInscricao = %" & mtpInscricao & ","
            lSQL = lSQL & " nrInscricao =$[" & mnrInscricao & "],"
            lSQL = lSQL & " cpfTrab =$[" & mcpfTrab & "],"
            lSQL = lSQL & " nisTrab =$[" & mnisTrab & "],"
            lSQL = lSQL & " indApuracao = %" & mindApuracao & ","
            lSQL = lSQL & " perApuracao =$[" & mperApuracao & "],"
            lSQL = lSQL & " nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            lSQL = lSQL & " WHERE" & fChave()
        End If

        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' The number of rows affected is not read; Retorno 0 means the statement ran.
            mCnx.Execute(.CR_SQLGerado)
        End With
        ' The next Salva needs a new search.
        mBuscaChave = False
        mRetorno = 0
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Exclui needs no BuscaChave and does not touch the search flags. A key with no row still ends
    ''' with Retorno 0, because the affected count is not checked.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Err_
        If Not fConectado("Exclui") Then
            mRetorno = 2
            Exit Sub
        End If
        With oSQL
            If Not .CR_Traduz("DELETE FROM ESO_EXCLUSAO_EVENTOS WHERE" & fChave(), False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With
        mRetorno = 0
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Builds the five-part key from the current properties. For example, NroFilial 3 produces "...
    ''' AND NroFilial = %3", followed by the receipt between $[ and ].
    ''' </summary>
    Private Function fChave() As String
        fChave = " DataGeracao = @" & mDataGeracao
        fChave = fChave & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        fChave = fChave & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        fChave = fChave & " AND NroFilial = %" & mNroFilial
        fChave = fChave & " AND nrReciboEvento =$[" & mnrReciboEvento & "]"
    End Function

    ' A connection and a database class must be set before any query.
    Private Function fConectado(ByVal pMetodo As String) As Boolean
        ' Shared by MontaSet, BuscaChave and Exclui; it only shows the message, and each caller
        ' decides what Retorno to set.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " & pMetodo, 1)
            Return False
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " & pMetodo, 1)
            Return False
        End If
        Return True
    End Function

    ' NULL columns come back as "" (text) or 0 (numbers).
    Private Sub sMoveDados()
        ' The five key columns are copied as they come, without fTexto; every other column goes
        ' through it.
        With mDset
            mDataGeracao = .Fields("DataGeracao").Value
            mHoraGeracao = .Fields("HoraGeracao").Value
            mCodEmpresa = .Fields("CodEmpresa").Value
            mNroFilial = .Fields("NroFilial").Value
            mnrReciboEvento = .Fields("nrReciboEvento").Value
            mIndExportacao = fTexto(.Fields("IndExportacao").Value)
            mExportado = fTexto(.Fields("Exportado").Value)
            mEvento = fTexto(.Fields("Evento").Value)
            mversao = fTexto(.Fields("versao").Value)
            midEvento = fTexto(.Fields("idEvento").Value)
            ' Numeric columns are read as text and passed through Val before being narrowed to
            ' Short; for example, "2" becomes 2 and a NULL becomes "" and then 0.
            mtpAmb = Val(fTexto(.Fields("tpAmb").Value))
            mprocEmi = Val(fTexto(.Fields("procEmi").Value))
            mverProc = fTexto(.Fields("verProc").Value)
            mtpInscricao = Val(fTexto(.Fields("tpInscricao").Value))
            mnrInscricao = fTexto(.Fields("nrInscricao").Value)
            mcpfTrab = fTexto(.Fields("cpfTrab").Value)
            mnisTrab = fTexto(.Fields("nisTrab").Value)
            mindApuracao = Val(fTexto(.Fields("indApuracao").Value))
            mperApuracao = fTexto(.Fields("perApuracao").Value)
            mnrReciboRetorno = fTexto(.Fields("nrReciboRetorno").Value)
        End With
        ' Reached only when every field has been copied, so Retorno 0 always means a complete row.
        mRetorno = 0
    End Sub

    ''' <summary>
    ''' Turns a DBNull into ""; any other value goes through CStr.
    ''' </summary>
    Private Function fTexto(ByVal pValor As Object) As String
        If IsDBNull(pValor) Then Return ""
        Return CStr(pValor)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only this object's references are dropped; the connection belongs to the caller.
        mDset = Nothing
        ' With mCnx set to Nothing, fConectado refuses further queries until BDConexao is set
        ' again.
        mCnx = Nothing
    End Sub

End Class
