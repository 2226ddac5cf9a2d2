Option Strict Off
Option Explicit On

''' <summary>
''' Working-time schedules (table RGL_HORARIO) of the company that owns them (P_EmpHorar).
''' MontaSet reads schedule CodHorario, or with TotalSet every schedule of the company; a CodGrupo
''' that is not empty limits the read to that schedule group. Retorno: 0 a row is current, 1 not
''' found (the fields are then empty), 2 error.
''' </summary>
Class o76Horarios

    Const ctObj As String = "o76Horarios"

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodEmpresa As String
    Private mCodGrupo As String
    Private mCodHorario As String
    Private mTipoJornada As Short
    Private mESTipoJornada As Short
    Private mESHorDiaVariavel As Short
    Private mRegRevezamento As String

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

    Public Property CodGrupo() As String
        Get
            CodGrupo = mCodGrupo
        End Get
        Set(ByVal value As String)
            mCodGrupo = value
        End Set
    End Property

    Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal value As String)
            mCodHorario = value
        End Set
    End Property

    ''' <summary>1 part-time schedule.</summary>
    Public ReadOnly Property TipoJornada() As Short
        Get
            TipoJornada = mTipoJornada
        End Get
    End Property

    ''' <summary>eSocial type of working day (tpJornada).</summary>
    Public ReadOnly Property ESTipoJornada() As Short
        Get
            ESTipoJornada = mESTipoJornada
        End Get
    End Property

    ''' <summary>1: the days vary, so each day is its own journey (see o76HorarioDia).</summary>
    Public ReadOnly Property ESHorDiaVariavel() As Short
        Get
            ESHorDiaVariavel = mESHorDiaVariavel
        End Get
    End Property

    ''' <summary>Description of a rotating shift (journey type 9).</summary>
    Public ReadOnly Property RegRevezamento() As String
        Get
            RegRevezamento = mRegRevezamento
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

        uwsqlTxt = "SELECT * FROM RGL_HORARIO"
        uwsqlTxt = uwsqlTxt & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"
        If Trim(mCodGrupo) <> "" Then
            uwsqlTxt = uwsqlTxt & " AND CodGrupo = %" & mCodGrupo
        End If
        If mTotalSet = False Then
            uwsqlTxt = uwsqlTxt & " AND CodHorario = %" & mCodHorario
        End If
        uwsqlTxt = uwsqlTxt & " ORDER BY CodHorario ASC"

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

    ' Copies the current row into the members. With no row the keys stay as the caller set them
    ' and the rest is emptied, so a worker with no schedule gets none of the last one's.
    Private Sub sMoveDados()

        If Not (mDset Is Nothing) Then
            If Not mDset.EOF Then
                mCodEmpresa = fCampo("CodEmpresa", "")
                mCodGrupo = fCampo("CodGrupo", "")
                mCodHorario = fCampo("CodHorario", "")
            End If
        End If

        mTipoJornada = fCampo("TipoJornada", 0)
        mESTipoJornada = fCampo("ESTipoJornada", 0)
        mESHorDiaVariavel = fCampo("ESHorDiaVariavel", 0)
        mRegRevezamento = fCampo("RegRevezamento", "")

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
        mCodGrupo = ""
        mCodHorario = ""
        mRetorno = 1
        sMoveDados()
    End Sub

End Class
