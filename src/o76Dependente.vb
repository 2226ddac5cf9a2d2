Option Strict Off
Option Explicit On

''' <summary>
''' Dependants of a person (table DEPENDENTE, columns dep*). MontaSet reads the dependant
''' NroDepend of CodPessoa, or with TotalSet all of that person's dependants in number order;
''' LeProximo moves to the next one. Retorno: 0 a row is current, 1 no (more) rows, 2 error.
''' </summary>
Class o76Dependente

    Const ctObj As String = "o76Dependente"

    ''' <summary>
    ''' Connection given through BD; MontaSet shows message 1002 and sets Retorno 2 while it is
    ''' Nothing, before any query is built.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Open cursor shared by MontaSet, LeProximo, sMoveDados and fCampo; it is Nothing before the
    ''' first MontaSet and after a failed one, and then every fCampo call returns its default.
    ''' </summary>
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    ''' <summary>
    ''' False: one dependant, matched on both CodPessoa and NroDepend. True: NroDepend is ignored
    ''' and every dependant of CodPessoa is returned, ordered by number.
    ''' </summary>
    Private mTotalSet As Boolean
    ''' <summary>
    ''' New leaves this at -1, and MontaSet refuses with message 1020 until the caller assigns any
    ''' other value through TipoBanco.
    ''' </summary>
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Key with CodPessoa: set by the caller for a single read, then overwritten by the number of
    ''' each row that is read.
    ''' </summary>
    Private mNroDepend As Short
    Private mNomeDepend As String
    ''' <summary>
    ''' Object because fCampo gives the column value when there is one and the empty string
    ''' otherwise, so callers must tell "" from a date before using it; mDtFalecimento works the
    ''' same way.
    ''' </summary>
    Private mDataNascDep As Object
    Private mDtFalecimento As Object
    Private mCPFNumeroDigito As String
    Private mSexoDepend As String
    Private mESTpDepESocial As String
    Private mESDepPrevid As Short
    Private mESDepPrevidIdadeLim As Short
    Private mESDepPrevidPermanente As Short
    Private mESIncapFisicaMental As Short
    Private mESPlanPrivSaude As Short
    ''' <summary>
    ''' Boolean taken from a numeric column: any nonzero value is True, and NULL or no row counts as
    ''' 0, so False; mValidoSalFam is filled the same way.
    ''' </summary>
    Private mValidoIRRF As Boolean
    Private mIdadeLimiteIRRF As Short
    Private mValidoSalFam As Boolean
    Private mIdadeLimiteSF As Short
    Private mBenefPenJudic As Short
    Private mIdDep3 As Integer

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

    Public Property NroDepend() As Short
        Get
            NroDepend = mNroDepend
        End Get
        Set(ByVal value As Short)
            mNroDepend = value
        End Set
    End Property

    Public ReadOnly Property NomeDepend() As String
        Get
            NomeDepend = mNomeDepend
        End Get
    End Property

    Public ReadOnly Property DataNascDep() As Object
        Get
            DataNascDep = mDataNascDep
        End Get
    End Property

    Public ReadOnly Property DtFalecimento() As Object
        Get
            DtFalecimento = mDtFalecimento
        End Get
    End Property

    Public ReadOnly Property CPFNumeroDigito() As String
        Get
            CPFNumeroDigito = mCPFNumeroDigito
        End Get
    End Property

    ''' <summary>"0" male, "1" female.</summary>
    Public ReadOnly Property SexoDepend() As String
        Get
            SexoDepend = mSexoDepend
        End Get
    End Property

    ''' <summary>eSocial dependant type ("01".."99"); empty or "00" when the dependant is not sent.</summary>
    Public ReadOnly Property ESTpDepESocial() As String
        Get
            ESTpDepESocial = mESTpDepESocial
        End Get
    End Property

    Public ReadOnly Property ESDepPrevid() As Short
        Get
            ESDepPrevid = mESDepPrevid
        End Get
    End Property

    Public ReadOnly Property ESDepPrevidIdadeLim() As Short
        Get
            ESDepPrevidIdadeLim = mESDepPrevidIdadeLim
        End Get
    End Property

    Public ReadOnly Property ESDepPrevidPermanente() As Short
        Get
            ESDepPrevidPermanente = mESDepPrevidPermanente
        End Get
    End Property

    Public ReadOnly Property ESIncapFisicaMental() As Short
        Get
            ESIncapFisicaMental = mESIncapFisicaMental
        End Get
    End Property

    Public ReadOnly Property ESPlanPrivSaude() As Short
        Get
            ESPlanPrivSaude = mESPlanPrivSaude
        End Get
    End Property

    Public ReadOnly Property ValidoIRRF() As Boolean
        Get
            ValidoIRRF = mValidoIRRF
        End Get
    End Property

    Public ReadOnly Property IdadeLimiteIRRF() As Short
        Get
            IdadeLimiteIRRF = mIdadeLimiteIRRF
        End Get
    End Property

    Public ReadOnly Property ValidoSalFam() As Boolean
        Get
            ValidoSalFam = mValidoSalFam
        End Get
    End Property

    Public ReadOnly Property IdadeLimiteSF() As Short
        Get
            IdadeLimiteSF = mIdadeLimiteSF
        End Get
    End Property

    Public ReadOnly Property BenefPenJudic() As Short
        Get
            BenefPenJudic = mBenefPenJudic
        End Get
    End Property

    Public ReadOnly Property IdDep3() As Integer
        Get
            IdDep3 = mIdDep3
        End Get
    End Property

    '= Rotina de montagem de recordset
    Public Sub MontaSet()

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short

        ' Both checks run before On Error is set and before mDset is cleared, so on these exits
        ' the earlier recordset and every member keep their previous values.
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

        ' Clearing here means a failing translation or Execute below leaves mDset Nothing, so
        ' sMoveDados empties the details instead of showing the previous dependant.
        mDset = Nothing

        uwsqlTxt = "SELECT * FROM DEPENDENTE"
        ' Example: CodPessoa 15 and NroDepend 2 build "SELECT * FROM DEPENDENTE WHERE depCodPessoa
        ' = %15 AND depNroDepend = %2"; the text runs only after CR_Traduz turns it into
        ' CR_SQLGerado.
        uwsqlTxt = uwsqlTxt & " WHERE depCodPessoa = %" & CStr(mCodPessoa)
        If mTotalSet = False Then
            uwsqlTxt = uwsqlTxt & " AND depNroDepend = %" & CStr(mNroDepend)
        Else
            ' Example: a person with dependants 1, 2 and 3 gives three rows in that order,
            ' whatever NroDepend held.
            uwsqlTxt = uwsqlTxt & " ORDER BY depNroDepend ASC"
        End If

        With CR77Lib.oSQL
            ' The message carries the library's error text and the generated SQL; mDset is already
            ' Nothing here, so sMoveDados keeps the key and empties the rest.
            If .CR_Traduz(uwsqlTxt, False) = False Then
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                sMoveDados()
                Exit Sub
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        mRetorno = If(mDset.EOF, 1, 0)
        sMoveDados()

        Exit Sub

' Reached from any run-time error after On Error, also one raised while sMoveDados copies a row;
' with mDset now Nothing the second sMoveDados writes only defaults.
ErrorHandler:
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mDset = Nothing
        mRetorno = 2
        sMoveDados()

    End Sub

    Public Sub LeProximo()

        ' Errors from MoveNext or the field copies are skipped, so they never set Retorno to 2;
        ' Retorno keeps its previous value.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        ' Retorno is never set back to 0 here; it stays 0 from MontaSet until EOF. A further call
        ' at EOF makes MoveNext raise an error, which is skipped, and Retorno stays 1.
        If mDset.EOF Then
            mRetorno = 1
        End If
        ' At EOF the key is not copied, so CodPessoa and NroDepend still hold the last row read
        ' (dependant 3 in the example above) while the details are emptied.
        sMoveDados()

    End Sub

    ' Copies the current row into the members. With no current row the key stays as the caller set
    ' it and the rest is emptied, so a dependant that is not found leaves nothing of the last one.
    Private Sub sMoveDados()

        If Not (mDset Is Nothing) Then
            If Not mDset.EOF Then
                mCodPessoa = fCampo("depCodPessoa", 0)
                mNroDepend = fCampo("depNroDepend", 0)
            End If
        End If

        mNomeDepend = fCampo("depNomeDepend", "")
        mDataNascDep = fCampo("depDataNascDep", "")
        mDtFalecimento = fCampo("depDtFalecimento", "")
        mCPFNumeroDigito = fCampo("depCPFNumeroDigito", "")
        mSexoDepend = fCampo("depSexoDepend", "")
        mESTpDepESocial = fCampo("depESTpDepESocial", "")
        mESDepPrevid = fCampo("depESDepPrevid", 0)
        mESDepPrevidIdadeLim = fCampo("depESDepPrevidIdadeLim", 0)
        mESDepPrevidPermanente = fCampo("depESDepPrevidpermanente", 0)
        mESIncapFisicaMental = fCampo("depESIncapFisicaMental", 0)
        mESPlanPrivSaude = fCampo("depESPlanPrivSaude", 0)
        mValidoIRRF = (fCampo("depValidoIRRF", 0) <> 0)
        mIdadeLimiteIRRF = fCampo("depIdadeLimiteIRRF", 0)
        mValidoSalFam = (fCampo("depValidoSalFam", 0) <> 0)
        mIdadeLimiteSF = fCampo("depIdadeLimiteSF", 0)
        mBenefPenJudic = fCampo("depBenefPenJudic", 0)
        mIdDep3 = fCampo("depIdDep3", 0)

    End Sub

    ' The value of a column of the current row, or pVazio when it is NULL or there is no row.
    Private Function fCampo(ByVal pNome As String, ByVal pVazio As Object) As Object
        If mDset Is Nothing Then Return pVazio
        If mDset.EOF Then Return pVazio
        ' The NULL test comes before the read, so NULL columns give pVazio; a column name absent
        ' from the recordset raises an ADO error instead.
        If IsDBNull(mDset.Fields(pNome).Value) Then Return pVazio
        Return mDset.Fields(pNome).Value
    End Function

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mRetorno = 1
        ' With mDset Nothing this fills every detail with its default, so the string properties
        ' read "" rather than Nothing from the start.
        sMoveDados()
    End Sub

End Class
