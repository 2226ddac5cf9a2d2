Option Strict Off
Option Explicit On

''' <summary>
''' The days of a working-time schedule (table RGL_HORARIO_DIA: one row per working day, DiaSemana
''' 1 Monday .. 7 Sunday, with its hours).
''' - MontaSetDiaVariavel reads the days of schedule CodHorario one by one (with TotalSet, else only
'''   day DiaSemana); LeProximo moves to the next day. Used for schedules whose days vary.
''' - BuscaJornadaseSocial gives the schedule's eSocial journeys: the working days with the same
'''   hours make one journey, and CodJorESocial lists their day digits ("12345" for Monday to
'''   Friday alike). Set CtrFaseGer to 0 and call it for the first journey; each further call gives
'''   the next one, in the order of their first day.
''' Retorno: 0 a day or journey is current, 1 no (more), 2 error.
''' </summary>
Class o76HorarioDia

    Const ctObj As String = "o76HorarioDia"

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodEmpresa As String
    Private mCodHorario As String
    Private mDiaSemana As Short

    '= Journeys of the schedule: the day digits of each, in the order of their first day
    Private mCtrFaseGer As Short
    Private mJornadas As List(Of String)
    Private mCodJorESocial As String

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

    Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal value As String)
            mCodHorario = value
        End Set
    End Property

    Public Property DiaSemana() As Short
        Get
            DiaSemana = mDiaSemana
        End Get
        Set(ByVal value As Short)
            mDiaSemana = value
        End Set
    End Property

    ''' <summary>The journey BuscaJornadaseSocial gave last (1 the first); 0 starts over.</summary>
    Public Property CtrFaseGer() As Short
        Get
            CtrFaseGer = mCtrFaseGer
        End Get
        Set(ByVal value As Short)
            mCtrFaseGer = value
        End Set
    End Property

    Public ReadOnly Property CodJorESocial() As String
        Get
            CodJorESocial = mCodJorESocial
        End Get
    End Property

    '= Monta o set dos dias de um horário de dias variáveis
    Public Sub MontaSetDiaVariavel()

        Dim uwsqlTxt As String = ""

        uwsqlTxt = "SELECT * FROM RGL_HORARIO_DIA"
        uwsqlTxt = uwsqlTxt & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"
        uwsqlTxt = uwsqlTxt & " AND CodHorario = %" & mCodHorario
        If mTotalSet = False Then
            uwsqlTxt = uwsqlTxt & " AND DiaSemana = %" & CStr(mDiaSemana)
        End If
        uwsqlTxt = uwsqlTxt & " ORDER BY DiaSemana ASC"

        If Not fAbreSet(uwsqlTxt, "MontaSetDiaVariavel") Then Exit Sub

        mRetorno = If(mDset.EOF, 1, 0)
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

    '= Busca a próxima jornada do eSocial do horário (CtrFaseGer = 0: a primeira)
    Public Sub BuscaJornadaseSocial()

        Dim uwsqlTxt As String = ""
        Dim sHoras As String
        Dim lHoras As New List(Of String)

        If mCtrFaseGer = 0 Then
            uwsqlTxt = "SELECT * FROM RGL_HORARIO_DIA"
            uwsqlTxt = uwsqlTxt & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"
            uwsqlTxt = uwsqlTxt & " AND CodHorario = %" & mCodHorario
            uwsqlTxt = uwsqlTxt & " ORDER BY DiaSemana ASC"

            If Not fAbreSet(uwsqlTxt, "BuscaJornadaseSocial") Then Exit Sub

            ' Days with the same entry, exit and break hours join the journey of the first of them.
            mJornadas = New List(Of String)
            Do While Not mDset.EOF
                sHoras = fCampo("HrEntrada", "") & "|" & fCampo("HrSaida", "") & "|" & fCampo("HrIniIntervalo", "") & "|" & fCampo("HrFimIntervalo", "")
                If lHoras.Contains(sHoras) Then
                    mJornadas(lHoras.IndexOf(sHoras)) = mJornadas(lHoras.IndexOf(sHoras)) & CStr(fCampo("DiaSemana", 0))
                Else
                    lHoras.Add(sHoras)
                    mJornadas.Add(CStr(fCampo("DiaSemana", 0)))
                End If
                mDset.MoveNext()
            Loop
            mDset = Nothing
        End If

        If mJornadas Is Nothing OrElse mCtrFaseGer >= mJornadas.Count Then
            mRetorno = 1
            mCodJorESocial = ""
            mDiaSemana = 0
            Exit Sub
        End If

        mCodJorESocial = mJornadas(mCtrFaseGer)
        mDiaSemana = CShort(Left(mCodJorESocial, 1))
        mCtrFaseGer = mCtrFaseGer + 1
        mRetorno = 0

    End Sub

    ' Translates and runs a query into mDset. False, with Retorno 2 and the message shown, when
    ' there is no connection or database class, or the query fails.
    Private Function fAbreSet(ByVal pSql As String, ByVal pMetodo As String) As Boolean

        Dim lErrLib As Short

        mDset = Nothing
        mCodJorESocial = ""

        If mCnx Is Nothing Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: " & pMetodo, 1)
            mRetorno = 2
            Return False
        End If

        If mTipoBanco = -1 Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: " & pMetodo, 1)
            mRetorno = 2
            Return False
        End If

        On Error GoTo ErrorHandler

        With CR77Lib.oSQL
            If .CR_Traduz(pSql, False) = False Then
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: " & pMetodo, 0)
                mRetorno = 2
                Return False
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        Return True

ErrorHandler:
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: " & pMetodo, 0)
        mDset = Nothing
        mRetorno = 2
        Return False

    End Function

    ' Copies the current day into the members.
    Private Sub sMoveDados()
        If mDset Is Nothing Then Exit Sub
        If mDset.EOF Then Exit Sub
        mDiaSemana = fCampo("DiaSemana", 0)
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
        mCodHorario = ""
        mCodJorESocial = ""
        mRetorno = 1
    End Sub

End Class
