''' <summary>
''' The eSocial parameters of a company's branch (ESO_PARAMETRO_FILIAL): one row a parameter
''' number (FilNroSequencial) with its name and content. Set BD and TipoBanco, then the key
''' (FilCodEmpresa, FilNroFilial, FilNroSequencial) and call MontaSet: Retorno 0 means the row was
''' read into FilNomeParam and FilConteudoParam, 1 that there is none, 2 an error. With
''' FilNroSequencial = 0 MontaSet opens every parameter of the branch in number order, and
''' LeProximo walks them. BuscaChave followed by Salva(1) inserts the key, Salva(2) updates it;
''' Exclui deletes it. Errors are shown through oErr.CR_ExibeErros and reported by Retorno.
''' </summary>
Friend Class o77ParametroFilialEsocial
    Implements IDisposable

    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTipoBanco As Short

    Private mFilCodEmpresa As String
    Private mFilNroFilial As Short
    Private mFilNroSequencial As Short
    Private mFilNomeParam As String
    Private mFilConteudoParam As String

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        ' -1 until BDClasse is set: the query methods refuse to run before that.
        mTipoBanco = -1
        mFilCodEmpresa = ""
        mFilNomeParam = ""
        mFilConteudoParam = ""
    End Sub

    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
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

    Public Property FilNroSequencial() As Short
        Get
            FilNroSequencial = mFilNroSequencial
        End Get
        Set(ByVal Value As Short)
            mFilNroSequencial = Value
        End Set
    End Property

    Public Property FilNomeParam() As String
        Get
            FilNomeParam = mFilNomeParam
        End Get
        Set(ByVal Value As String)
            mFilNomeParam = Value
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
    ''' Reads the parameter of the key, or with FilNroSequencial = 0 opens all the branch's
    ''' parameters and loads the first.
    ''' </summary>
    Public Sub MontaSet()
        Dim lSQL As String

        On Error GoTo Err_
        If Not fConectado("MontaSet") Then
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        lSQL = "SELECT * FROM ESO_PARAMETRO_FILIAL"
        lSQL = lSQL & " WHERE FilCodEmpresa =$[" & mFilCodEmpresa & "]"
        lSQL = lSQL & " AND FilNroFilial = %" & mFilNroFilial
        If mFilNroSequencial <> 0 Then
            lSQL = lSQL & " AND FilNroSequencial = %" & mFilNroSequencial
        End If
        lSQL = lSQL & " ORDER BY FilNroSequencial ASC"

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

    ''' <summary>True when the key's row exists. Salva needs this search first.</summary>
    Public Function BuscaChave() As Boolean
        Dim lSQL As String
        Dim uSet As ADODB.Recordset

        On Error GoTo Err_
        mBuscaChave = False
        BuscaChave = False
        If Not fConectado("BuscaChave") Then Exit Function

        lSQL = "SELECT FilNroSequencial FROM ESO_PARAMETRO_FILIAL"
        lSQL = lSQL & " WHERE FilCodEmpresa =$[" & mFilCodEmpresa & "]"
        lSQL = lSQL & " AND FilNroFilial = %" & mFilNroFilial
        lSQL = lSQL & " AND FilNroSequencial = %" & mFilNroSequencial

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

    ''' <summary>pModo 1 inserts the key (refused when it exists); any other value updates it.</summary>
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
            lSQL = "INSERT INTO ESO_PARAMETRO_FILIAL (FilCodEmpresa, FilNroFilial, FilNroSequencial, FilNomeParam, FilConteudoParam)"
            lSQL = lSQL & " VALUES ($[" & mFilCodEmpresa & "], %" & mFilNroFilial & ", %" & mFilNroSequencial
            lSQL = lSQL & ", $[" & mFilNomeParam & "], $[" & mFilConteudoParam & "])"
        Else
            lSQL = "UPDATE ESO_PARAMETRO_FILIAL SET"
            lSQL = lSQL & " FilNomeParam =$[" & mFilNomeParam & "],"
            lSQL = lSQL & " FilConteudoParam =$[" & mFilConteudoParam & "]"
            lSQL = lSQL & " WHERE FilCodEmpresa =$[" & mFilCodEmpresa & "]"
            lSQL = lSQL & " AND FilNroFilial = %" & mFilNroFilial
            lSQL = lSQL & " AND FilNroSequencial = %" & mFilNroSequencial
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

    Public Sub Exclui()
        Dim lSQL As String

        On Error GoTo Err_
        If Not fConectado("Exclui") Then
            mRetorno = 2
            Exit Sub
        End If
        lSQL = "DELETE FROM ESO_PARAMETRO_FILIAL"
        lSQL = lSQL & " WHERE FilCodEmpresa =$[" & mFilCodEmpresa & "]"
        lSQL = lSQL & " AND FilNroFilial = %" & mFilNroFilial
        lSQL = lSQL & " AND FilNroSequencial = %" & mFilNroSequencial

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
        mFilCodEmpresa = mDset.Fields("FilCodEmpresa").Value
        mFilNroFilial = mDset.Fields("FilNroFilial").Value
        mFilNroSequencial = mDset.Fields("FilNroSequencial").Value
        mFilNomeParam = IIf(IsDBNull(mDset.Fields("FilNomeParam").Value), "", mDset.Fields("FilNomeParam").Value)
        mFilConteudoParam = IIf(IsDBNull(mDset.Fields("FilConteudoParam").Value), "", mDset.Fields("FilConteudoParam").Value)
        mRetorno = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only this object's references are dropped; the connection belongs to the caller.
        mDset = Nothing
        mCnx = Nothing
    End Sub

End Class
