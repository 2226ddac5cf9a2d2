Option Strict Off
Option Explicit On

''' <summary>
''' Branches of a company (table FILIAL, columns fil*). MontaSet reads branch NroFilial of
''' CodEmpresa, or with TotalSet all the company's branches in number order; LeProximo moves to
''' the next one. Habilitado filters on filHabilitado (0, or NULL, is an active branch); eStatus.Todos (9) takes
''' every branch. Retorno: 0 a row is current, 1 no (more) rows, 2 error.
''' </summary>
Class o76Filial

    Const ctObj As String = "o76Filial"

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mHabilitado As Short
    Private mCGCCompleto As String
    Private mCPFNumero As String
    Private mCAEPFNumero As String

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal value As ADODB.Connection)
            mCnx = value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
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

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    Public Property Habilitado() As Short
        Get
            Habilitado = mHabilitado
        End Get
        Set(ByVal value As Short)
            mHabilitado = value
        End Set
    End Property

    ''' <summary>The branch's full CNPJ.</summary>
    Public ReadOnly Property CGCCompleto() As String
        Get
            CGCCompleto = mCGCCompleto
        End Get
    End Property

    Public ReadOnly Property CPFNumero() As String
        Get
            CPFNumero = mCPFNumero
        End Get
    End Property

    Public ReadOnly Property CAEPFNumero() As String
        Get
            CAEPFNumero = mCAEPFNumero
        End Get
    End Property

    '= Rotina de montagem de recordset
    Public Sub MontaSet()

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short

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

        uwsqlTxt = "SELECT * FROM FILIAL"
        uwsqlTxt = uwsqlTxt & " WHERE filCodEmpresa = $[" & mCodEmpresa & "]"
        If mTotalSet = False Then
            uwsqlTxt = uwsqlTxt & " AND filNroFilial = %" & CStr(mNroFilial)
        End If
        If mHabilitado = 0 Then
            uwsqlTxt = uwsqlTxt & " AND (filHabilitado = 0 OR filHabilitado IS NULL)"
        ElseIf mHabilitado <> eStatus.Todos Then
            uwsqlTxt = uwsqlTxt & " AND filHabilitado = %" & CStr(mHabilitado)
        End If
        uwsqlTxt = uwsqlTxt & " ORDER BY filNroFilial ASC"

        With CR77Lib.oSQL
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

ErrorHandler:
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mDset = Nothing
        mRetorno = 2
        sMoveDados()

    End Sub

    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        End If
        sMoveDados()

    End Sub

    ' Copies the current row into the members. With no current row the key stays as the caller set
    ' it and the rest is emptied.
    Private Sub sMoveDados()

        If Not (mDset Is Nothing) Then
            If Not mDset.EOF Then
                mCodEmpresa = fCampo("filCodEmpresa", "")
                mNroFilial = fCampo("filNroFilial", 0)
            End If
        End If

        mCGCCompleto = fCampo("filCGCCompleto", "")
        mCPFNumero = fCampo("filCPFNumero", "")
        mCAEPFNumero = fCampo("filCAEPFNumero", "")

    End Sub

    ' The value of a column of the current row, or pVazio when it is NULL or there is no row.
    Private Function fCampo(ByVal pNome As String, ByVal pVazio As Object) As Object
        If mDset Is Nothing Then Return pVazio
        If mDset.EOF Then Return pVazio
        If IsDBNull(mDset.Fields(pNome).Value) Then Return pVazio
        Return mDset.Fields(pNome).Value
    End Function

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mCodEmpresa = ""
        mHabilitado = eStatus.Todos
        mRetorno = 1
        sMoveDados()
    End Sub

End Class
