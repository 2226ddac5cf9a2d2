' Reads, inserts, updates and deletes rows of table ESO_S2260_CONVTRABINTERM, holding one row at a
' time in private fields that are exposed as properties. A caller assigns BDConexao and BDClasse
' and fills the key properties. It then either calls MontaSet and LeProximo to walk the matching
' rows, with sMoveDados copying each row into the fields, or calls BuscaChave and then Salva to
' insert or update the row built from the fields. Queries are written with $[...] around text, @
' before dates and % before numbers, passed through oSQL.CR_Traduz, and the resulting
' oSQL.CR_SQLGerado runs on the shared connection. MontaSet, LeProximo, Salva, Exclui and
' ExcluiVinc report through Retorno, while the lookup functions return Boolean, and every error is
' shown through oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Holds one row of the table. The six columns DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
''' chvIdentificacao and codConv act as the row key: BuscaChave looks a row up by them and Salva's
''' UPDATE matches on them. Implements IDisposable so that Dispose releases the recordset and
''' connection references.
''' </summary>
Friend Class o77ESOS2260CvTrInt
    Implements IDisposable

    Private Const ctObj As String = "o77ESOS2260CvTrInt"

    ''' <summary>
    ''' Set only by BuscaChave: True when the key lookup found a row. Salva reads it to choose
    ''' between INSERT and UPDATE, so its value means something only after a BuscaChave whose query
    ''' succeeded.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Becomes True once BuscaChave's query has run without error, whether or not a row was found.
    ''' Salva refuses to write while it is False, reporting error 1024 with Retorno 2. Salva never
    ''' clears it, so a second Salva relies on the same earlier lookup.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection received through BDConexao and used by every query in the class. MontaSet,
    ''' BuscaChave and VerifExistenciaRecAnterior report error 1002 and stop when it is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Result set opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields. It stays open between calls, so its position is kept until the next
    ''' MontaSet replaces it or Dispose drops it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status read through Retorno: 0 after a row was loaded or a write ran, 1 when no row is
    ''' available (empty result or end of the set), 2 after any error.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When False, MontaSet narrows its query to one chvIdentificacao and codConv. When True,
    ''' MontaSet returns every row of the generation date, time, company and branch, ordered by
    ''' NroFilial, nomeTrab and codConv. Assigning BDConexao forces this flag to True, so TotalSet =
    ''' False must be set after the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database type set through BDClasse. New sets it to -1, meaning not yet assigned, and with -1
    ''' MontaSet, BuscaChave and VerifExistenciaRecAnterior fail with error 1020. When it equals 1,
    ''' the two receipt lookups leave out their extra nrReciboRetorno comparison.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Date fields (this one, the three generation-interval dates and DtInicio, dtFim, DtPrevPgto)
    ''' are typed Object so they can hold either a date read from the row or an empty string.
    ''' sMoveDados stores "" for a NULL column, and the INSERT turns a blank value back into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mcodConv As String
    Private mDtInicio As Object
    Private mdtFim As Object
    Private mDtPrevPgto As Object
    Private mcodHorContrat As String
    Private mdscJornada1 As String
    Private mdscJornada2 As String
    Private mdscJornada3 As String
    Private mdscJornada4 As String
    Private mLocalTrabindLocal As Short
    Private mLocalTrabtpLograd As String
    Private mLocalTrabdscLograd As String
    Private mLocalTrabnrLograd As String
    Private mLocalTrabcomplem As String
    Private mLocalTrabbairro As String
    Private mLocalTrabcep As String
    Private mLocalTrabcodMunic As String
    Private mLocalTrabuf As String
    Private mChaveAlteracao As String
    ''' <summary>
    ''' Written to the nrReciboRetorno column by Salva and loaded by sMoveDados. The two receipt
    ''' lookups read that column but hand their result back through their ByRef argument and leave
    ''' this field unchanged.
    ''' </summary>
    Private mnrReciboRetorno As String

    ''' <summary>
    ''' First key column. MontaSet, BuscaChave, the UPDATE's WHERE and Exclui append it unquoted
    ''' after the @ marker, so its string form goes directly into the SQL text handed to CR_Traduz.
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
    ''' Key column compared as text inside $[...] by every keyed query, together with DataGeracao.
    ''' </summary>
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Company filter used by every query in the class, including the receipt lookups and both
    ''' deletes.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Key column. Exclui treats 0 specially: with NroFilial = 0 it deletes across all branches of
    ''' the generation instead of a single key.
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
    ''' Together with codConv, this selects one row inside a generation. It is also the only
    ''' per-record filter in the two receipt lookups and in ExcluiVinc, which search across
    ''' generations.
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
    ''' The values 'S' and 'E' protect a row from Exclui and ExcluiVinc. VerifExistenciaRecAnterior
    ''' accepts both values, while BuscaRetificacao accepts only 'S'.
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
    ''' MontaSet adds this as an extra filter only when the global gAbrirSomenteEvento is True and
    ''' this value is not empty.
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

    ''' <summary>
    ''' Stored and loaded like any other column; the receipt lookups use nrReciboRetorno, not this
    ''' one.
    ''' </summary>
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' Saved and loaded as given. VerifExistenciaRecAnterior and ExcluiVinc filter on the global
    ''' gTipoAmbAtualeSocial rather than on this field.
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

    ''' <summary>
    ''' Last key column, matched as text by the keyed queries; MontaSet's full mode sorts by it
    ''' last.
    ''' </summary>
    Public Property CodConv() As String
        Get
            CodConv = mcodConv
        End Get
        Set(ByVal Value As String)
            mcodConv = Value
        End Set
    End Property

    Public Property DtInicio() As Object
        Get
            DtInicio = mDtInicio
        End Get
        Set(ByVal Value As Object)
            mDtInicio = Value
        End Set
    End Property

    Public Property dtFim() As Object
        Get
            dtFim = mdtFim
        End Get
        Set(ByVal Value As Object)
            mdtFim = Value
        End Set
    End Property

    Public Property DtPrevPgto() As Object
        Get
            DtPrevPgto = mDtPrevPgto
        End Get
        Set(ByVal Value As Object)
            mDtPrevPgto = Value
        End Set
    End Property

    Public Property CodHorContrat() As String
        Get
            CodHorContrat = mcodHorContrat
        End Get
        Set(ByVal Value As String)
            mcodHorContrat = Value
        End Set
    End Property

    Public Property DscJornada1() As String
        Get
            DscJornada1 = mdscJornada1
        End Get
        Set(ByVal Value As String)
            mdscJornada1 = Value
        End Set
    End Property

    Public Property DscJornada2() As String
        Get
            DscJornada2 = mdscJornada2
        End Get
        Set(ByVal Value As String)
            mdscJornada2 = Value
        End Set
    End Property

    Public Property DscJornada3() As String
        Get
            DscJornada3 = mdscJornada3
        End Get
        Set(ByVal Value As String)
            mdscJornada3 = Value
        End Set
    End Property

    Public Property DscJornada4() As String
        Get
            DscJornada4 = mdscJornada4
        End Get
        Set(ByVal Value As String)
            mdscJornada4 = Value
        End Set
    End Property

    Public Property LocalTrabindLocal() As Short
        Get
            LocalTrabindLocal = mLocalTrabindLocal
        End Get
        Set(ByVal Value As Short)
            mLocalTrabindLocal = Value
        End Set
    End Property

    Public Property LocalTrabtpLograd() As String
        Get
            LocalTrabtpLograd = mLocalTrabtpLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabtpLograd = Value
        End Set
    End Property

    Public Property LocalTrabdscLograd() As String
        Get
            LocalTrabdscLograd = mLocalTrabdscLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabdscLograd = Value
        End Set
    End Property

    Public Property LocalTrabnrLograd() As String
        Get
            LocalTrabnrLograd = mLocalTrabnrLograd
        End Get
        Set(ByVal Value As String)
            mLocalTrabnrLograd = Value
        End Set
    End Property

    Public Property LocalTrabcomplem() As String
        Get
            LocalTrabcomplem = mLocalTrabcomplem
        End Get
        Set(ByVal Value As String)
            mLocalTrabcomplem = Value
        End Set
    End Property

    Public Property LocalTrabbairro() As String
        Get
            LocalTrabbairro = mLocalTrabbairro
        End Get
        Set(ByVal Value As String)
            mLocalTrabbairro = Value
        End Set
    End Property

    Public Property LocalTrabcep() As String
        Get
            LocalTrabcep = mLocalTrabcep
        End Get
        Set(ByVal Value As String)
            mLocalTrabcep = Value
        End Set
    End Property

    Public Property LocalTrabcodMunic() As String
        Get
            LocalTrabcodMunic = mLocalTrabcodMunic
        End Get
        Set(ByVal Value As String)
            mLocalTrabcodMunic = Value
        End Set
    End Property

    Public Property LocalTrabuf() As String
        Get
            LocalTrabuf = mLocalTrabuf
        End Get
        Set(ByVal Value As String)
            mLocalTrabuf = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds the newest row for the same company, chvIdentificacao and codConv in the current
    ''' environment that has Exportado 'S' or 'E' and a receipt. It returns True with that receipt
    ''' only when that newest row is 'S'. Example: if the newest row is 'E' with receipt R2 and an
    ''' older 'S' row holds R1, only the first row is read, so the result is False with an empty
    ''' receipt.
    ''' </summary>
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean

        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim wRs As ADODB.Recordset
        Dim xRetorno As Short

        ' Inicializa Retornos
        wsql = ""

        ' These checks run before the ByRef receipt is cleared, so on these early exits the
        ' caller's value is left as it was.
        If mCnx Is Nothing Then
            xRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            VerifExistenciaRecAnterior = False
            Exit Function
        End If

        If mTipoBanco = -1 Then
            xRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            VerifExistenciaRecAnterior = False
            Exit Function
        End If

        ' The receipt is cleared before querying, so the empty, 'E' and error paths all hand back
        ' an empty receipt.
        pnrReciboRetorno = ""

        wsql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        ' Values are put inside single quotes with each embedded quote doubled, rather than in
        ' $[...] markers, and CR_Traduz is called with True. Example: AB'C is written as 'AB''C'.
        wsql = wsql & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
        wsql = wsql & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
        wsql = wsql & " AND codConv ='" & Replace(mcodConv, "'", "''") & "'"
        wsql = wsql & " AND (Exportado = 'S' OR Exportado = 'E')"
        ' The environment comes from the global gTipoAmbAtualeSocial, so rows saved under another
        ' tpAmb are ignored.
        wsql = wsql & " AND tpAmb = " & gTipoAmbAtualeSocial
        wsql = wsql & " AND nrReciboRetorno Is not Null"
        ' For database types other than 1, an empty-string receipt is also excluded; for type 1,
        ' only NULL receipts are excluded.
        If mTipoBanco <> 1 Then
            wsql = wsql & " AND nrReciboRetorno <> ''"
        End If
        ' Newest first: latest DataGeracao, then latest HoraGeracao, then the highest receipt as a
        ' tiebreaker. The test below looks only at that first row.
        wsql = wsql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        If oSQL.CR_Traduz(wsql, True) Then
            wRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
            ' Leaving through Sai returns False, the function's default, after releasing the
            ' recordset reference.
            GoTo Sai
        End If

        If wRs.EOF Then
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        Else
            ' An 'E' row that sorts ahead hides any older 'S' row, because only the first row is
            ' compared.
            If wRs("Exportado").Value = "S" Then
                pnrReciboRetorno = "" & wRs("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            Else
                pnrReciboRetorno = ""
                VerifExistenciaRecAnterior = False
            End If
        End If

' Every exit path, including errors through Resume Sai, passes here and drops the recordset
' reference.
Sai:
        wRs = Nothing

        Exit Function

Trata_Erro:

        ' Any runtime error is reported and turned into False. The receipt keeps whatever was
        ' assigned before the failure.
        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume Sai

    End Function

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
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


    ''' <summary>
    ''' The setter keeps the caller's connection object, and Dispose only drops this reference, so
    ''' closing the connection is left to the caller. It also switches MontaSet to full mode.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value

            ' Seta que torna o objeto como totalmente criado (usando BDConexão)
            ' Se é igual a True, será criado TODOS os objetos
            ' Se é igual a False, será criado APENAS objetos desta classe
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after MontaSet, LeProximo, Salva, Exclui and ExcluiVinc. The three Boolean lookups
    ''' leave it unchanged, so it may still hold an older result.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Overrides the mode that BDConexao set. It must be assigned after BDConexao, or the
    ''' connection setter turns full mode back on.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before MontaSet, BuscaChave or VerifExistenciaRecAnterior, since New leaves
    ''' the type at -1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Seta no tipo de Banco aberto
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset with the rows of the current generation (DataGeracao, HoraGeracao, CodEmpresa,
    ''' NroFilial) and loads the first one into the fields through sMoveDados. Retorno is 0 when a
    ''' row was loaded, 1 when none matched and 2 on failure. Callers then call LeProximo after each
    ''' row until Retorno becomes 1.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim xRetorno As Short

        ' Inicializa Retornos
        wsql = ""

        If mCnx Is Nothing Then
            xRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            xRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous result set is discarded on each call, so LeProximo afterwards walks only
        ' this query's rows.
        mDset = Nothing
        mDset = New ADODB.Recordset


        wsql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        wsql = wsql & " DataGeracao = @" & mDataGeracao
        wsql = wsql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wsql = wsql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wsql = wsql & " AND NroFilial = %" & mNroFilial
        ' The global gAbrirSomenteEvento is a one-shot switch. When it is True and idEvento is
        ' set, the query is limited to that event and the switch is reset, so the next MontaSet is
        ' unfiltered unless the caller sets it again. With an empty idEvento, the switch stays
        ' True.
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            wsql = wsql & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False ' Reseta variavel
        End If

        ' Example: with TotalSet left True by BDConexao, a generation holding three rows in two
        ' branches yields all three, in branch order. With TotalSet False, only the rows matching
        ' this chvIdentificacao and codConv come back, in no stated order.
        If Not mTotalSet Then
            wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wsql = wsql & " AND codConv =$[" & mcodConv & "]"
        Else
            wsql = wsql & " Order By NroFilial, nomeTrab, codConv ASC"
        End If

        ' Traduz Comando SQL 
        If oSQL.CR_Traduz(wsql, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' An empty result reports 1 without touching the fields, so they keep the values the
        ' caller set or the last row loaded.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub

        End If

        ' sMoveDados sets Retorno itself, to 0 on success or 2 on a copy error.
        sMoveDados()

        Exit Sub

Trata_Erro:

        ' Errors from the query or from the copy end here with Retorno 2.
        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Looks up the row with the full six-column key, records whether it exists in mChaveExiste and
    ''' returns the same value. mBuscaChave becomes True only when the query actually ran, and that
    ''' is what Salva requires before writing.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim wRs As ADODB.Recordset
        Dim xRetorno As Short

        ' Inicializa Retornos
        wsql = ""

        ' Both flags are cleared first. Any failure (no connection, no database type, a rejected
        ' translation or a runtime error) then blocks a later Salva instead of letting it act on
        ' an older lookup.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            xRetorno = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            xRetorno = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        wsql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        wsql = wsql & " DataGeracao = @" & mDataGeracao
        wsql = wsql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wsql = wsql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wsql = wsql & " AND NroFilial = %" & mNroFilial
        wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wsql = wsql & " AND codConv =$[" & mcodConv & "]"

        ' Traduz Comando SQL 
        If oSQL.CR_Traduz(wsql, False) Then
            wRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' A rejected translation leaves mBuscaChave False, so Salva will refuse to run.
            GoTo Sai
        End If

        If wRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query succeeded, whether or not a row was found.
        mBuscaChave = True

Sai:
        wRs = Nothing

        Exit Function

Trata_Erro:

        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai

    End Function

    ''' <summary>
    ''' Finds the newest row for the company, chvIdentificacao and codConv that has Exportado = 'S'
    ''' and a receipt. It searches all generations with no environment filter and returns True with
    ''' that receipt in the ByRef argument. Unlike VerifExistenciaRecAnterior, it ignores 'E' rows,
    ''' so a newer row that is still exporting does not hide an exported older one.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        ' Verifica se é retificação e retorna o numero do recibo da ultima versao exportada
        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim wRs As ADODB.Recordset
        Dim xRetorno As Short

        wsql = "SELECT * FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        wsql = wsql & " CodEmpresa =$[" & mCodEmpresa & "]"
        wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wsql = wsql & " AND codConv =$[" & mcodConv & "]"
        wsql = wsql & " AND Exportado = $[S]"
        wsql = wsql & " AND nrReciboRetorno Is not Null"
        ' For database types other than 1, an extra comparison on nrReciboRetorno is added, just
        ' as in VerifExistenciaRecAnterior.
        If mTipoBanco <> 1 Then
            wsql = wsql & " AND nrReciboRetorno <> $[@@]"
        End If
        wsql = wsql & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        If oSQL.CR_Traduz(wsql, False) Then
            wRs = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo Sai
        End If

        ' The receipt is read with a NULL guard. When no row matches, the result is False and
        ' pnrReciboRetorno keeps whatever the caller passed in, because this method never clears
        ' it.
        If Not wRs.EOF Then
            If IsDBNull(wRs("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = CStr(wRs("nrReciboRetorno").Value)
            End If
            BuscaRetificacao = True
        Else
            BuscaRetificacao = False
        End If

Sai:
        wRs = Nothing

        Exit Function

Trata_Erro:

        ' An error is reported and the result stays False, unless True had already been assigned
        ' before the failure.
        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Sai
        Resume

        Exit Function

    End Function

    ''' <summary>
    ''' Writes the fields to the table. pModo 1 inserts a new row and any other value updates the
    ''' existing one, each only when the last BuscaChave agrees: the key must be absent for an
    ''' insert and present for an update. Retorno is 0 when the statement ran and 2 otherwise.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim wAcao As Short
        Dim xRetorno As Short

        wsql = ""

        If mBuscaChave = False Then
            xRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Decision table: key absent with pModo 1 means INSERT; key absent with another mode means
        ' error 45; key present with pModo 1 means error 15; key present with another mode means
        ' UPDATE. An insert does not refresh mChaveExiste, so call BuscaChave again before saving
        ' the same key a second time.
        If mChaveExiste = False Then
            If pModo = 1 Then
                wAcao = 1
            Else
                xRetorno = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                xRetorno = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                wAcao = 0
            End If
        End If

' Grava is the retry point. The error handler jumps back here, and the statement is rebuilt from
' the current fields and executed again.
Grava:
        If wAcao = 1 Then

            wsql = "INSERT INTO ESO_S2260_CONVTRABINTERM("
            wsql = wsql & "DataGeracao,"
            wsql = wsql & "HoraGeracao,"
            wsql = wsql & "CodEmpresa,"
            wsql = wsql & "NroFilial,"
            wsql = wsql & "cpfTrab,"
            wsql = wsql & "nisTrab,"
            wsql = wsql & "CodPessoa,"
            wsql = wsql & "chvIdentificacao,"
            wsql = wsql & "matricula,"
            wsql = wsql & "ESTipoCategoria,"
            wsql = wsql & "ESTipoVinculo,"
            wsql = wsql & "DtInicioIntervGeracao,"
            wsql = wsql & "DtFinalIntervGeracao,"
            wsql = wsql & "DtGeracao,"
            wsql = wsql & "IndExportacao,"
            wsql = wsql & "Exportado,"
            wsql = wsql & "Evento,"
            wsql = wsql & "idEvento,"
            wsql = wsql & "indRetificacao,"
            wsql = wsql & "nrRecibo,"
            wsql = wsql & "tpAmb,"
            wsql = wsql & "procEmi,"
            wsql = wsql & "verProc,"
            wsql = wsql & "tpInscricao,"
            wsql = wsql & "nrInscricao,"
            wsql = wsql & "nomeTrab,"
            wsql = wsql & "codConv,"
            wsql = wsql & "dtInicio,"
            wsql = wsql & "dtFim,"
            wsql = wsql & "dtPrevPgto,"
            wsql = wsql & "codHorContrat,"
            wsql = wsql & "dscJornada1,"
            wsql = wsql & "dscJornada2,"
            wsql = wsql & "dscJornada3,"
            wsql = wsql & "dscJornada4,"
            wsql = wsql & "LocalTrabindLocal,"
            wsql = wsql & "LocalTrabtpLograd,"
            wsql = wsql & "LocalTrabdscLograd,"
            wsql = wsql & "LocalTrabnrLograd,"
            wsql = wsql & "LocalTrabcomplem,"
            wsql = wsql & "LocalTrabbairro,"
            wsql = wsql & "LocalTrabcep,"
            wsql = wsql & "LocalTrabcodMunic,"
            wsql = wsql & "LocalTrabuf,"
            wsql = wsql & "ChaveAlteracao,"
            wsql = wsql & "nrReciboRetorno)"

            wsql = wsql & " VALUES ("
            ' A blank date is written as NULL. Otherwise the value's string form follows the @
            ' marker; the other five dates below follow the same rule.
            If Trim(mDataGeracao) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDataGeracao & ","
            End If
            wsql = wsql & "$[" & mHoraGeracao & "],"
            wsql = wsql & "$[" & mCodEmpresa & "],"
            wsql = wsql & "%" & mNroFilial & ","
            wsql = wsql & "$[" & mcpfTrab & "],"
            wsql = wsql & "$[" & mnisTrab & "],"
            wsql = wsql & "%" & mCodPessoa & ","
            wsql = wsql & "$[" & mchvIdentificacao & "],"
            wsql = wsql & "$[" & mmatricula & "],"
            wsql = wsql & "%" & mESTipoCategoria & ","
            wsql = wsql & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDtGeracao & ","
            End If
            wsql = wsql & "$[" & mIndExportacao & "],"
            wsql = wsql & "$[" & mExportado & "],"
            wsql = wsql & "$[" & mEvento & "],"
            wsql = wsql & "$[" & midEvento & "],"
            wsql = wsql & "%" & mindRetificacao & ","
            wsql = wsql & "$[" & mnrRecibo & "],"
            wsql = wsql & "%" & mtpAmb & ","
            wsql = wsql & "%" & mprocEmi & ","
            wsql = wsql & "$[" & mverProc & "],"
            wsql = wsql & "%" & mtpInscricao & ","
            wsql = wsql & "$[" & mnrInscricao & "],"
            wsql = wsql & "$[" & mnomeTrab & "],"
            wsql = wsql & "$[" & mcodConv & "],"
            If Trim(mDtInicio) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDtInicio & ","
            End If
            If Trim(mdtFim) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mdtFim & ","
            End If
            If Trim(mDtPrevPgto) = "" Then
                wsql = wsql & "NULL,"
            Else
                wsql = wsql & "@" & mDtPrevPgto & ","
            End If
            wsql = wsql & "$[" & mcodHorContrat & "],"
            wsql = wsql & "$[" & mdscJornada1 & "],"
            wsql = wsql & "$[" & mdscJornada2 & "],"
            wsql = wsql & "$[" & mdscJornada3 & "],"
            wsql = wsql & "$[" & mdscJornada4 & "],"
            wsql = wsql & "%" & mLocalTrabindLocal & ","
            wsql = wsql & "$[" & mLocalTrabtpLograd & "],"
            wsql = wsql & "$[" & mLocalTrabdscLograd & "],"
            wsql = wsql & "$[" & mLocalTrabnrLograd & "],"
            wsql = wsql & "$[" & mLocalTrabcomplem & "],"
            wsql = wsql & "$[" & mLocalTrabbairro & "],"
            wsql = wsql & "$[" & mLocalTrabcep & "],"
            wsql = wsql & "$[" & mLocalTrabcodMunic & "],"
            wsql = wsql & "$[" & mLocalTrabuf & "],"
            wsql = wsql & "$[" & mChaveAlteracao & "],"
            wsql = wsql & "$[" & mnrReciboRetorno & "])"

        Else

            ' The UPDATE rewrites every non-key column, and the six key columns appear only in the
            ' WHERE. Changing a key property before saving therefore targets a different row, or
            ' none, rather than renaming the row.
            wsql = "UPDATE ESO_S2260_CONVTRABINTERM SET "
            wsql = wsql & "cpfTrab =$[" & mcpfTrab & "],"
            wsql = wsql & "nisTrab =$[" & mnisTrab & "],"
            wsql = wsql & "CodPessoa = %" & mCodPessoa & ","
            wsql = wsql & "matricula =$[" & mmatricula & "],"
            wsql = wsql & "ESTipoCategoria = %" & mESTipoCategoria & ","
            wsql = wsql & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' The UPDATE tests dates with IsDate6 instead of Trim, so any value for which IsDate6
            ' returns False is stored as NULL, not only blanks.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                wsql = wsql & "DtInicioIntervGeracao = NULL,"
            Else
                wsql = wsql & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                wsql = wsql & "DtFinalIntervGeracao = NULL,"
            Else
                wsql = wsql & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                wsql = wsql & "DtGeracao = NULL,"
            Else
                wsql = wsql & "DtGeracao = @" & mDtGeracao & ","
            End If
            wsql = wsql & "IndExportacao =$[" & mIndExportacao & "],"
            wsql = wsql & "Exportado =$[" & mExportado & "],"
            wsql = wsql & "Evento =$[" & mEvento & "],"
            wsql = wsql & "idEvento =$[" & midEvento & "],"
            wsql = wsql & "indRetificacao = %" & mindRetificacao & ","
            wsql = wsql & "nrRecibo =$[" & mnrRecibo & "],"
            wsql = wsql & "tpAmb = %" & mtpAmb & ","
            wsql = wsql & "procEmi = %" & mprocEmi & ","
            wsql = wsql & "verProc =$[" & mverProc & "],"
            wsql = wsql & "tpInscricao = %" & mtpInscricao & ","
            wsql = wsql & "nrInscricao =$[" & mnrInscricao & "],"
            wsql = wsql & "nomeTrab =$[" & mnomeTrab & "],"
            If IsDate6(mDtInicio) = False Then
                wsql = wsql & "dtInicio = NULL,"
            Else
                wsql = wsql & "dtInicio = @" & mDtInicio & ","
            End If
            If IsDate6(mdtFim) = False Then
                wsql = wsql & "dtFim = NULL,"
            Else
                wsql = wsql & "dtFim = @" & mdtFim & ","
            End If
            If IsDate6(mDtPrevPgto) = False Then
                wsql = wsql & "dtPrevPgto = NULL,"
            Else
                wsql = wsql & "dtPrevPgto = @" & mDtPrevPgto & ","
            End If
            wsql = wsql & "codHorContrat =$[" & mcodHorContrat & "],"
            wsql = wsql & "dscJornada1 =$[" & mdscJornada1 & "],"
            wsql = wsql & "dscJornada2 =$[" & mdscJornada2 & "],"
            wsql = wsql & "dscJornada3 =$[" & mdscJornada3 & "],"
            wsql = wsql & "dscJornada4 =$[" & mdscJornada4 & "],"
            wsql = wsql & "LocalTrabindLocal = %" & mLocalTrabindLocal & ","
            wsql = wsql & "LocalTrabtpLograd =$[" & mLocalTrabtpLograd & "],"
            wsql = wsql & "LocalTrabdscLograd =$[" & mLocalTrabdscLograd & "],"
            wsql = wsql & "LocalTrabnrLograd =$[" & mLocalTrabnrLograd & "],"
            wsql = wsql & "LocalTrabcomplem =$[" & mLocalTrabcomplem & "],"
            wsql = wsql & "LocalTrabbairro =$[" & mLocalTrabbairro & "],"
            wsql = wsql & "LocalTrabcep =$[" & mLocalTrabcep & "],"
            wsql = wsql & "LocalTrabcodMunic =$[" & mLocalTrabcodMunic & "],"
            wsql = wsql & "LocalTrabuf =$[" & mLocalTrabuf & "],"
            wsql = wsql & "ChaveAlteracao =$[" & mChaveAlteracao & "],"
            wsql = wsql & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            ' Same six-column key as BuscaChave, so the row updated is the one whose existence was
            ' checked, as long as the key properties have not changed in between.
            wsql = wsql & " WHERE "
            wsql = wsql & " DataGeracao = @" & mDataGeracao
            wsql = wsql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wsql = wsql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            wsql = wsql & " AND NroFilial = %" & mNroFilial
            wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wsql = wsql & " AND codConv =$[" & mcodConv & "]"

        End If

        ' Traduz Comando SQL 
        If oSQL.CR_Traduz(wsql, False) Then
            ' No count of affected rows is read, so Retorno 0 means the statement executed, not
            ' that a row changed.
            mCnx.Execute(oSQL.CR_SQLGerado)

        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        mRetorno = 0

Sai:

        Exit Sub

Trata_Erro:

        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' When CR_ExibeErros returns 4, execution restarts at Grava. Any other result ends with
        ' Retorno 2.
        If xRetorno = 4 Then Resume Grava
        mRetorno = 2

        Resume Sai

    End Sub

    ''' <summary>
    ''' Copies every column of mDset's current row into the matching field, turning NULL into "" for
    ''' text and date fields and into 0 for numeric ones, then sets Retorno to 0. MontaSet uses it
    ''' for the first row and LeProximo for each later one; it never moves the cursor.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        Dim xRetorno As Short

        ' Without a recordset, or at the end of the set, Retorno becomes 1 and the fields keep
        ' their previous values.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Date columns are kept as the recordset returns them, without conversion; only NULL is
        ' replaced, by "".
        If IsDBNull(mDset("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset("DataGeracao").Value
        End If

        If IsDBNull(mDset("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = CStr(mDset("HoraGeracao").Value)
        End If

        If IsDBNull(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset("CodEmpresa").Value)
        End If

        If IsDBNull(mDset("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' CShort raises an error when a stored value falls outside -32768..32767. For example,
            ' a NroFilial of 40000 sends control to Trata_Erro with Retorno 2.
            mNroFilial = CShort(mDset("NroFilial").Value)
        End If

        If IsDBNull(mDset("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = CStr(mDset("cpfTrab").Value)
        End If

        If IsDBNull(mDset("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = CStr(mDset("nisTrab").Value)
        End If

        If IsDBNull(mDset("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            ' CodPessoa is converted to Integer, so its range is wider than the Short columns.
            mCodPessoa = CInt(mDset("CodPessoa").Value)
        End If

        If IsDBNull(mDset("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = CStr(mDset("chvIdentificacao").Value)
        End If

        If IsDBNull(mDset("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = CStr(mDset("matricula").Value)
        End If

        If IsDBNull(mDset("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = CShort(mDset("ESTipoCategoria").Value)
        End If

        If IsDBNull(mDset("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = CShort(mDset("ESTipoVinculo").Value)
        End If

        If IsDBNull(mDset("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset("DtInicioIntervGeracao").Value
        End If

        If IsDBNull(mDset("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset("DtFinalIntervGeracao").Value
        End If

        If IsDBNull(mDset("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset("DtGeracao").Value
        End If

        If IsDBNull(mDset("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = CStr(mDset("IndExportacao").Value)
        End If

        If IsDBNull(mDset("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = CStr(mDset("Exportado").Value)
        End If

        If IsDBNull(mDset("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = CStr(mDset("Evento").Value)
        End If

        If IsDBNull(mDset("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = CStr(mDset("idEvento").Value)
        End If

        If IsDBNull(mDset("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = CShort(mDset("indRetificacao").Value)
        End If

        If IsDBNull(mDset("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = CStr(mDset("nrRecibo").Value)
        End If

        If IsDBNull(mDset("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = CShort(mDset("tpAmb").Value)
        End If

        If IsDBNull(mDset("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = CShort(mDset("procEmi").Value)
        End If

        If IsDBNull(mDset("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = CStr(mDset("verProc").Value)
        End If

        If IsDBNull(mDset("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = CShort(mDset("tpInscricao").Value)
        End If

        If IsDBNull(mDset("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = CStr(mDset("nrInscricao").Value)
        End If

        If IsDBNull(mDset("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = CStr(mDset("nomeTrab").Value)
        End If

        If IsDBNull(mDset("CodConv").Value) Then
            mcodConv = ""
        Else
            mcodConv = CStr(mDset("CodConv").Value)
        End If

        If IsDBNull(mDset("DtInicio").Value) Then
            mDtInicio = ""
        Else
            mDtInicio = mDset("DtInicio").Value
        End If

        If IsDBNull(mDset("dtFim").Value) Then
            mdtFim = ""
        Else
            mdtFim = mDset("dtFim").Value
        End If

        If IsDBNull(mDset("DtPrevPgto").Value) Then
            mDtPrevPgto = ""
        Else
            mDtPrevPgto = mDset("DtPrevPgto").Value
        End If

        If IsDBNull(mDset("CodHorContrat").Value) Then
            mcodHorContrat = ""
        Else
            mcodHorContrat = CStr(mDset("CodHorContrat").Value)
        End If

        If IsDBNull(mDset("DscJornada1").Value) Then
            mdscJornada1 = ""
        Else
            mdscJornada1 = CStr(mDset("DscJornada1").Value)
        End If

        If IsDBNull(mDset("DscJornada2").Value) Then
            mdscJornada2 = ""
        Else
            mdscJornada2 = CStr(mDset("DscJornada2").Value)
        End If

        If IsDBNull(mDset("DscJornada3").Value) Then
            mdscJornada3 = ""
        Else
            mdscJornada3 = CStr(mDset("DscJornada3").Value)
        End If

        If IsDBNull(mDset("DscJornada4").Value) Then
            mdscJornada4 = ""
        Else
            mdscJornada4 = CStr(mDset("DscJornada4").Value)
        End If

        If IsDBNull(mDset("LocalTrabindLocal").Value) Then
            mLocalTrabindLocal = 0
        Else
            mLocalTrabindLocal = CShort(mDset("LocalTrabindLocal").Value)
        End If

        If IsDBNull(mDset("LocalTrabtpLograd").Value) Then
            mLocalTrabtpLograd = ""
        Else
            mLocalTrabtpLograd = CStr(mDset("LocalTrabtpLograd").Value)
        End If

        If IsDBNull(mDset("LocalTrabdscLograd").Value) Then
            mLocalTrabdscLograd = ""
        Else
            mLocalTrabdscLograd = CStr(mDset("LocalTrabdscLograd").Value)
        End If

        If IsDBNull(mDset("LocalTrabnrLograd").Value) Then
            mLocalTrabnrLograd = ""
        Else
            mLocalTrabnrLograd = CStr(mDset("LocalTrabnrLograd").Value)
        End If

        If IsDBNull(mDset("LocalTrabcomplem").Value) Then
            mLocalTrabcomplem = ""
        Else
            mLocalTrabcomplem = CStr(mDset("LocalTrabcomplem").Value)
        End If

        If IsDBNull(mDset("LocalTrabbairro").Value) Then
            mLocalTrabbairro = ""
        Else
            mLocalTrabbairro = CStr(mDset("LocalTrabbairro").Value)
        End If

        If IsDBNull(mDset("LocalTrabcep").Value) Then
            mLocalTrabcep = ""
        Else
            mLocalTrabcep = CStr(mDset("LocalTrabcep").Value)
        End If

        If IsDBNull(mDset("LocalTrabcodMunic").Value) Then
            mLocalTrabcodMunic = ""
        Else
            mLocalTrabcodMunic = CStr(mDset("LocalTrabcodMunic").Value)
        End If

        If IsDBNull(mDset("LocalTrabuf").Value) Then
            mLocalTrabuf = ""
        Else
            mLocalTrabuf = CStr(mDset("LocalTrabuf").Value)
        End If

        If IsDBNull(mDset("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = CStr(mDset("ChaveAlteracao").Value)
        End If

        If IsDBNull(mDset("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = CStr(mDset("nrReciboRetorno").Value)
        End If

        mRetorno = 0
        Exit Sub

Trata_Erro:

        ' On a failure, the fields copied before the bad column already hold the new row's values
        ' and the rest still hold the old row's. With Retorno 2, the object can therefore mix two
        ' rows.
        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2

        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes rows of the current generation (DataGeracao, HoraGeracao, CodEmpresa) that are
    ''' neither exported nor being exported, setting Retorno to 0 or 2. It needs no prior
    ''' BuscaChave.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim xRetorno As Short

        wsql = "DELETE FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        wsql = wsql & " DataGeracao = @" & mDataGeracao
        wsql = wsql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wsql = wsql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Rows with Exportado 'S' or 'E' are kept. NULL is tested explicitly because a NULL
        ' Exportado would fail both <> comparisons and such rows would otherwise never be deleted.
        wsql = wsql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))" ' Não apaga o que já foi exportado e aqueles que ainda estão em exportação
        ' NroFilial 0 selects the whole generation: every unexported row of that date, time and
        ' company is removed, whatever its branch, chvIdentificacao or codConv. Example: NroFilial
        ' = 2 deletes only rows in branch 2 that match this chvIdentificacao and codConv.
        If mNroFilial <> 0 Then
            wsql = wsql & " AND NroFilial = %" & mNroFilial
            wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wsql = wsql & " AND codConv =$[" & mcodConv & "]"
        End If

        ' Traduz Comando SQL
        If oSQL.CR_Traduz(wsql, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado)

        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' 0 means the statement ran; a delete that removed nothing also reports 0.
        mRetorno = 0

        Exit Sub

Trata_Erro:

        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes every unexported row of the company, branch, chvIdentificacao and codConv across all
    ''' generation dates and times. Unlike Exclui, it is limited to the current environment and
    ''' ignores DataGeracao and HoraGeracao.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo Trata_Erro

        Dim wsql As String
        Dim xRetorno As Short

        wsql = "DELETE FROM ESO_S2260_CONVTRABINTERM"
        wsql = wsql & " WHERE "
        wsql = wsql & " CodEmpresa =$[" & mCodEmpresa & "]"
        wsql = wsql & " AND NroFilial = %" & mNroFilial
        wsql = wsql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wsql = wsql & " AND codConv =$[" & mcodConv & "]"
        wsql = wsql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))" ' Não apaga o que já foi exportado e aqueles que ainda estão em exportação
        ' The environment comes from the global gTipoAmbAtualeSocial, not from the tpAmb field.
        wsql = wsql & " AND tpAmb = %" & gTipoAmbAtualeSocial

        ' Traduz Comando SQL
        If oSQL.CR_Traduz(wsql, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado)

        Else
            xRetorno = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

        Exit Sub

Trata_Erro:

        xRetorno = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Advances mDset by one row and loads it through sMoveDados. At the end of the set, Retorno
    ''' becomes 1 and the fields keep the last row. A typical loop calls MontaSet, processes the
    ''' fields while Retorno = 0, and calls LeProximo after each row.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors here are not reported: a failing statement is skipped and execution goes on with
        ' the next one.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        ' When a row is available, sMoveDados sets Retorno to 0, or to 2 if a column cannot be
        ' converted.
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Drops the recordset and connection references without calling Close on either, so an open
    ''' connection stays usable by the code that supplied it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Text fields start as empty strings, the same value sMoveDados stores for NULL. Numeric
    ''' fields start at 0, and the Object date fields are left unassigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 is the unassigned marker checked by MontaSet, BuscaChave and
        ' VerifExistenciaRecAnterior until BDClasse is set.
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mcodConv = ""
        mcodHorContrat = ""
        mdscJornada1 = ""
        mdscJornada2 = ""
        mdscJornada3 = ""
        mdscJornada4 = ""
        mLocalTrabtpLograd = ""
        mLocalTrabdscLograd = ""
        mLocalTrabnrLograd = ""
        mLocalTrabcomplem = ""
        mLocalTrabbairro = ""
        mLocalTrabcep = ""
        mLocalTrabcodMunic = ""
        mLocalTrabuf = ""
        mChaveAlteracao = ""
        mnrReciboRetorno = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Calls Dispose(False) and then suppresses finalization. Both routes end in
    ''' Class_Terminate_VB6, which only releases references.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(False)

        System.GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; every call releases the same two references.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
