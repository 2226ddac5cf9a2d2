Option Strict Off
Option Explicit On

''' <summary>
''' Medical evaluations of the occupational-health register (table SAU_AVALIACAO, columns avl*):
''' for a person's exam on a date, the physician who evaluated it. MontaSet reads the evaluation
''' of CodPessoa, CodExameMedico and DataExame, or with TotalSet all the person's evaluations by
''' date; CodMedico is 0 when there is none.
''' </summary>
Class o76SauAvaliacao

    Const ctObj As String = "o76SauAvaliacao"

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mTotalSet As Boolean
    ''' <summary>
    ''' New sets this to -1, which means the database type has not been given. MontaSet shows error
    ''' 1020 and stops while it is still -1.
    ''' </summary>
    Private mTipoBanco As Short

    '= Columns of the table
    Private mCodPessoa As Integer
    Private mCodExameMedico As Integer
    ''' <summary>
    ''' New sets this to "". When TotalSet is False, MontaSet passes it through CDate, so it must
    ''' hold a date before that call. An empty or non-date value raises an error that ends in
    ''' ErrorHandler, which sets CodMedico to 0.
    ''' </summary>
    Private mDataExame As Object
    Private mCodMedico As Integer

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

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property CodExameMedico() As Integer
        Get
            CodExameMedico = mCodExameMedico
        End Get
        Set(ByVal value As Integer)
            mCodExameMedico = value
        End Set
    End Property

    Public Property DataExame() As Object
        Get
            DataExame = mDataExame
        End Get
        Set(ByVal value As Object)
            mDataExame = value
        End Set
    End Property

    Public ReadOnly Property CodMedico() As Integer
        Get
            CodMedico = mCodMedico
        End Get
    End Property

    '= Rotina de montagem de recordset
    Public Sub MontaSet()

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short

        ' Both guards exit before mCodMedico is touched. After either failure, CodMedico still
        ' holds the result of the previous call.
        If mCnx Is Nothing Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        mDset = Nothing

        uwsqlTxt = "SELECT * FROM SAU_AVALIACAO"
        uwsqlTxt = uwsqlTxt & " WHERE avlCodPessoa = %" & CStr(mCodPessoa)
        If mTotalSet = False Then
            uwsqlTxt = uwsqlTxt & " AND avlCodExameMedico = %" & CStr(mCodExameMedico)
            ' The date is formatted as yyyy-MM-dd after the @ marker. Any time of day in DataExame
            ' is dropped before the comparison.
            uwsqlTxt = uwsqlTxt & " AND avlDataExame = @" & Format(CDate(mDataExame), "yyyy-MM-dd")
        Else
            ' In TotalSet mode the exam and date filters are left out, so every evaluation of the
            ' person matches. Only the first row, the earliest by date, is read below.
            uwsqlTxt = uwsqlTxt & " ORDER BY avlDataExame ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(uwsqlTxt, False) = False Then
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                    mCodMedico = 0
                Exit Sub
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If mDset.EOF Then
            mCodMedico = 0
            Exit Sub
        End If

        ' The key properties are overwritten from the row. After a TotalSet read, CodExameMedico
        ' and DataExame describe the earliest evaluation, not the values set before the call.
        mCodPessoa = mDset.Fields("avlCodPessoa").Value
        mCodExameMedico = mDset.Fields("avlCodExameMedico").Value
        mDataExame = mDset.Fields("avlDataExame").Value
        ' A null doctor and a missing row both give 0, so a caller cannot tell them apart through
        ' CodMedico.
        mCodMedico = If(IsDBNull(mDset.Fields("avlCodMedico").Value), 0, mDset.Fields("avlCodMedico").Value)

        Exit Sub

ErrorHandler:
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mDset = Nothing
        mCodMedico = 0

    End Sub

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mDataExame = ""
    End Sub

End Class
