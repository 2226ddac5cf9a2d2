''' <summary>
''' The software houses of a company's branch among its eSocial parameters
''' (PARAMETRO_ESOCIAL_FIL_SHOUSE): each software house is a group of rows under one detail number
''' (FilNroDetalhe) with sequences 10 CNPJ, 20 name, 30 contact, 40 phone and 50 e-mail in
''' FilConteudoParam. Set BDConexao, BDClasse and FilCodEmpresa, FilNroFilial; MontaSet(True) opens
''' all the branch's rows by detail and sequence, MontaSet(False) those of FilNroDetalhe, and
''' LeProximo walks them (Retorno 0 a row read, 1 no more rows, 2 an error already shown).
''' BuscaChave followed by Salva(1) inserts the row of FilNroDetalhe and FilNroSequencial,
''' Salva(2) updates it; Exclui deletes the group of FilNroDetalhe.
''' </summary>
Friend Class o77ParEsoFilSHouse
    Implements IDisposable

    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTipoBanco As Short

    Private mFilCodEmpresa As String
    Private mFilNroFilial As Short
    Private mFilNroDetalhe As Short
    Private mFilNroSequencial As Short
    Private mFilConteudoParam As String

    Public Sub New()
        MyBase.New()
        ' -1 until BDClasse is set: the query methods refuse to run before that.
        mTipoBanco = -1
        mFilCodEmpresa = ""
        mFilConteudoParam = ""
    End Sub

    Public WriteOnly Property BDConexao() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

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

    Public Property FilCodEmpresa() As String
        Get
            FilCodEmpresa = mFilCodEmpresa
        End Get
        Set(ByVal Value As String)
            mFilCodEmpresa = Value
        End Set
    End Property

    Public Property FilNroFilial() As Short
        Get
            FilNroFilial = mFilNroFilial
        End Get
        Set(ByVal Value As Short)
            mFilNroFilial = Value
        End Set
    End Property

    Public Property FilNroDetalhe() As Short
        Get
            FilNroDetalhe = mFilNroDetalhe
        End Get
        Set(ByVal Value As Short)
            mFilNroDetalhe = Value
        End Set
    End Property

    Public Property FilNroSequencial() As Short
        Get
            FilNroSequencial = mFilNroSequencial
        End Get
        Set(ByVal Value As Short)
            mFilNroSequencial = Value
        End Set
    End Property

    Public Property FilConteudoParam() As String
        Get
            FilConteudoParam = mFilConteudoParam
        End Get
        Set(ByVal Value As String)
            mFilConteudoParam = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the branch's rows (pTodos) or those of FilNroDetalhe, ordered by detail and sequence,
    ''' and loads the first.
    ''' </summary>
    Public Sub MontaSet(ByVal pTodos As Boolean)
        Dim lSQL As String

        On Error GoTo Err_
        If Not fConectado("MontaSet") Then
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        lSQL = "SELECT * FROM PARAMETRO_ESOCIAL_FIL_SHOUSE"
        lSQL = lSQL & " WHERE parFilCodEmpresa =$[" & mFilCodEmpresa & "]"
        lSQL = lSQL & " AND parFilNroFilial = %" & mFilNroFilial
        If Not pTodos Then
            lSQL = lSQL & " AND parFilNroDetalhe = %" & mFilNroDetalhe
        End If
        lSQL = lSQL & " ORDER BY parFilNroDetalhe ASC, parFilNroSequencial ASC"

        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>Loads the next row of the set MontaSet opened; Retorno 1 at its end.</summary>
    Public Sub LeProximo()
        On Error GoTo Err_
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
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

    ''' <summary>True when the row of FilNroDetalhe and FilNroSequencial exists. Salva needs this search first.</summary>
    Public Function BuscaChave() As Boolean
        Dim lSQL As String
        Dim uSet As ADODB.Recordset

        On Error GoTo Err_
        mBuscaChave = False
        BuscaChave = False
        If Not fConectado("BuscaChave") Then Exit Function

        lSQL = "SELECT parFilNroSequencial FROM PARAMETRO_ESOCIAL_FIL_SHOUSE"
        lSQL = lSQL & sChave(True)
        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                Exit Function
            End If
            uSet = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        mChaveExiste = Not uSet.EOF
        mBuscaChave = True
        BuscaChave = mChaveExiste
        uSet = Nothing
        Exit Function
Err_:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
    End Function

    ''' <summary>pModo 1 inserts the row (refused when it exists); any other value updates it.</summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim lSQL As String

        On Error GoTo Err_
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
        If pModo <> 1 And Not mChaveExiste Then
            Call oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        If pModo = 1 Then
            lSQL = "INSERT INTO PARAMETRO_ESOCIAL_FIL_SHOUSE (parFilCodEmpresa, parFilNroFilial, parFilNroDetalhe, parFilNroSequencial, parFilConteudoParam)"
            lSQL = lSQL & " VALUES ($[" & mFilCodEmpresa & "], %" & mFilNroFilial & ", %" & mFilNroDetalhe & ", %" & mFilNroSequencial & ", $[" & mFilConteudoParam & "])"
        Else
            lSQL = "UPDATE PARAMETRO_ESOCIAL_FIL_SHOUSE SET parFilConteudoParam =$[" & mFilConteudoParam & "]"
            lSQL = lSQL & sChave(True)
        End If

        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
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

    ''' <summary>Deletes the software house of FilNroDetalhe, all its sequences.</summary>
    Public Sub Exclui()
        Dim lSQL As String

        On Error GoTo Err_
        If Not fConectado("Exclui") Then
            mRetorno = 2
            Exit Sub
        End If
        lSQL = "DELETE FROM PARAMETRO_ESOCIAL_FIL_SHOUSE" & sChave(False)
        With oSQL
            If Not .CR_Traduz(lSQL, False) Then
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

    ' The WHERE of the detail's rows, or of its one row of FilNroSequencial.
    Private Function sChave(ByVal pSequencial As Boolean) As String
        sChave = " WHERE parFilCodEmpresa =$[" & mFilCodEmpresa & "]"
        sChave = sChave & " AND parFilNroFilial = %" & mFilNroFilial
        sChave = sChave & " AND parFilNroDetalhe = %" & mFilNroDetalhe
        If pSequencial Then sChave = sChave & " AND parFilNroSequencial = %" & mFilNroSequencial
    End Function

    ' A connection and a database class must be set before any query.
    Private Function fConectado(ByVal pMetodo As String) As Boolean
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

    Private Sub sMoveDados()
        mFilCodEmpresa = mDset.Fields("parFilCodEmpresa").Value
        mFilNroFilial = mDset.Fields("parFilNroFilial").Value
        mFilNroDetalhe = mDset.Fields("parFilNroDetalhe").Value
        mFilNroSequencial = mDset.Fields("parFilNroSequencial").Value
        mFilConteudoParam = IIf(IsDBNull(mDset.Fields("parFilConteudoParam").Value), "", mDset.Fields("parFilConteudoParam").Value)
        mRetorno = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only this object's references are dropped; the connection belongs to the caller.
        mDset = Nothing
        mCnx = Nothing
    End Sub

End Class
