Option Strict Off
Option Explicit On

''' <summary>
''' Leave history of a person (table HIST_AFASTAMENTO, columns haf*), with the eSocial details of
''' each leave. MontaSet reads the leave of CodPessoa that starts on DataInicioAfast with type
''' TipoAfastamento, or with TotalSet all the person's leaves by start date.
''' Retorno: 0 a row is current, 1 not found (the details are then empty), 2 error.
''' </summary>
Class o76HistoricoAfastamento

    Const ctObj As String = "o76HistoricoAfastamento"

    ''' <summary>
    ''' Connection from BD; without it MontaSet stops with message 1002 and Retorno 2.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Cursor filled by MontaSet and read through fCampo; Nothing before the first MontaSet and
    ''' after a failed one.
    ''' </summary>
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTotalSet As Boolean
    ''' <summary>
    ''' -1 from New means not set; MontaSet then stops with message 1020.
    ''' </summary>
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Object: the caller sets a date for a single lookup, a read row replaces it with the column
    ''' value, and New or a NULL column leaves "".
    ''' </summary>
    Private mDataInicioAfast As Object
    Private mTipoAfastamento As String
    ''' <summary>
    ''' "" when the column is NULL or no row is current, otherwise the column value.
    ''' </summary>
    Private mDataRetorno As Object
    Private mObservacao As String
    Private mESTpAcidenteTransito As Short
    Private mESCessaoCNPJCessionario As String
    Private mESCessaoInfoOnus As Short
    Private mESMSindCNPJSindicato As String
    Private mESMSindInfoOnus As Short
    Private mESOrigemAltMotivo As Short
    Private mESNroProcessoAlt As String

    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal value As ADODB.Connection)
            mCnx = value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal value As Short)
            mTipoBanco = value
        End Set
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mTotalSet = value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property DataInicioAfast() As Object
        Get
            DataInicioAfast = mDataInicioAfast
        End Get
        Set(ByVal value As Object)
            mDataInicioAfast = value
        End Set
    End Property

    Public Property TipoAfastamento() As String
        Get
            TipoAfastamento = mTipoAfastamento
        End Get
        Set(ByVal value As String)
            mTipoAfastamento = value
        End Set
    End Property

    Public ReadOnly Property DataRetorno() As Object
        Get
            DataRetorno = mDataRetorno
        End Get
    End Property

    Public ReadOnly Property Observacao() As String
        Get
            Observacao = mObservacao
        End Get
    End Property

    Public ReadOnly Property ESTpAcidenteTransito() As Short
        Get
            ESTpAcidenteTransito = mESTpAcidenteTransito
        End Get
    End Property

    Public ReadOnly Property ESCessaoCNPJCessionario() As String
        Get
            ESCessaoCNPJCessionario = mESCessaoCNPJCessionario
        End Get
    End Property

    Public ReadOnly Property ESCessaoInfoOnus() As Short
        Get
            ESCessaoInfoOnus = mESCessaoInfoOnus
        End Get
    End Property

    Public ReadOnly Property ESMSindCNPJSindicato() As String
        Get
            ESMSindCNPJSindicato = mESMSindCNPJSindicato
        End Get
    End Property

    Public ReadOnly Property ESMSindInfoOnus() As Short
        Get
            ESMSindInfoOnus = mESMSindInfoOnus
        End Get
    End Property

    Public ReadOnly Property ESOrigemAltMotivo() As Short
        Get
            ESOrigemAltMotivo = mESOrigemAltMotivo
        End Get
    End Property

    Public ReadOnly Property ESNroProcessoAlt() As String
        Get
            ESNroProcessoAlt = mESNroProcessoAlt
        End Get
    End Property

    '= Rotina de montagem de recordset
    Public Sub MontaSet()

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short

        ' Checked before On Error and before mDset is cleared, so these exits leave the previous
        ' row's members as they were.
        If mCnx Is Nothing Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        mDset = Nothing

        uwsqlTxt = "SELECT * FROM HIST_AFASTAMENTO"
        uwsqlTxt = uwsqlTxt & " WHERE hafCodPessoa = %" & CStr(mCodPessoa)
        If mTotalSet = False Then
            ' CDate needs a date or date text here: with TotalSet False and DataInicioAfast still
            ' "" from New, the conversion raises an error and the handler sets Retorno 2. The
            ' result goes after @ in yyyy-MM-dd form whatever the current culture.
            uwsqlTxt = uwsqlTxt & " AND hafDataInicioAfast = @" & Format(CDate(mDataInicioAfast), "yyyy-MM-dd")
            ' The type goes between $[ and ], and numbers after %, as in "hafCodPessoa = %15" for
            ' person 15; CR_Traduz turns the whole text into CR_SQLGerado, which is what runs.
            uwsqlTxt = uwsqlTxt & " AND hafTipoAfastamento = $[" & mTipoAfastamento & "]"
        Else
            ' DataInicioAfast and TipoAfastamento are ignored; after MontaSet the current row is
            ' the person's earliest leave.
            uwsqlTxt = uwsqlTxt & " ORDER BY hafDataInicioAfast ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(uwsqlTxt, False) = False Then
                ' A translation failure leaves mDset Nothing from the clearing above, so
                ' sMoveDados keeps the key and empties the details.
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                sMoveDados()
                Exit Sub
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' 1 when no leave matched, else 0 with the first row copied below.
        mRetorno = If(mDset.EOF, 1, 0)
        sMoveDados()

        Exit Sub

ErrorHandler:
        ' Also reached when CDate fails or a row cannot be copied; with mDset Nothing the
        ' following sMoveDados writes only defaults.
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mDset = Nothing
        mRetorno = 2
        sMoveDados()

    End Sub

    ' Copies the current row into the members. With no row the key stays as the caller set it and
    ' the details are emptied.
    Private Sub sMoveDados()

        ' When a row is current all three key members take its values, so DataInicioAfast then
        ' holds the column value instead of what the caller set.
        If Not (mDset Is Nothing) Then
            If Not mDset.EOF Then
                mCodPessoa = fCampo("hafCodPessoa", 0)
                mDataInicioAfast = fCampo("hafDataInicioAfast", "")
                mTipoAfastamento = fCampo("hafTipoAfastamento", "")
            End If
        End If

        ' Detail members are rewritten on every call: "" or 0 when there is no row or the column
        ' is NULL.
        mDataRetorno = fCampo("hafDataRetorno", "")
        mObservacao = fCampo("hafObservacao", "")
        ' Short members take fCampo's Object through run-time conversion under Option Strict Off;
        ' a value out of Short range raises an error that MontaSet's handler catches.
        mESTpAcidenteTransito = fCampo("hafESTpAcidenteTransito", 0)
        mESCessaoCNPJCessionario = fCampo("hafESCessaoCNPJCessionario", "")
        mESCessaoInfoOnus = fCampo("hafESCessaoInfoOnus", 0)
        mESMSindCNPJSindicato = fCampo("hafESMSindCNPJSindicato", "")
        mESMSindInfoOnus = fCampo("hafESMSindInfoOnus", 0)
        mESOrigemAltMotivo = fCampo("hafESOrigemAltMotivo", 0)
        mESNroProcessoAlt = fCampo("hafESNroProcessoAlt", "")

    End Sub

    ' The value of a column of the current row, or pVazio when it is NULL or there is no row.
    Private Function fCampo(ByVal pNome As String, ByVal pVazio As Object) As Object
        If mDset Is Nothing Then Return pVazio
        If mDset.EOF Then Return pVazio
        ' Testing NULL first gives pVazio for NULL columns; an unknown column name raises an ADO
        ' error.
        If IsDBNull(mDset.Fields(pNome).Value) Then Return pVazio
        Return mDset.Fields(pNome).Value
    End Function

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        ' The key members start as "" rather than Nothing; sMoveDados below then empties the
        ' details, as mDset is Nothing.
        mDataInicioAfast = ""
        mTipoAfastamento = ""
        ' Retorno 1: nothing has been read yet.
        mRetorno = 1
        sMoveDados()
    End Sub

End Class
