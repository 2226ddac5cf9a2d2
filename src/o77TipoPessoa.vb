Option Strict Off
Option Explicit On

''' <summary>
''' Person types (table TIPO_PESSOA, columns tpp*), with the eSocial bond type and category of each.
''' MontaSet reads type CodTipoPessoa, or with SetTotal every type in code order; the callers give
''' only the connection (BD). Retorno: 0 a row is current, 1 no rows, 2 error.
''' </summary>
Class o77TipoPessoa

    Const ctObj As String = "o77TipoPessoa"

    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mRetorno As Short
    Private mSetTotal As Boolean

    '= Columns of the table
    Private mCodTipoPessoa As String
    Private mESTipoVinculo As Short
    Private mESTipoCategoria As Short

    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal value As ADODB.Connection)
            mCnx = value
        End Set
    End Property

    Public WriteOnly Property SetTotal() As Boolean
        Set(ByVal value As Boolean)
            mSetTotal = value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public Property CodTipoPessoa() As String
        Get
            CodTipoPessoa = mCodTipoPessoa
        End Get
        Set(ByVal value As String)
            mCodTipoPessoa = value
        End Set
    End Property

    ''' <summary>eSocial bond type: 1 employee, 3 statutory servant ...</summary>
    Public ReadOnly Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
    End Property

    Public ReadOnly Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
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

        On Error GoTo ErrorHandler

        mDset = Nothing

        uwsqlTxt = "SELECT * FROM TIPO_PESSOA"
        If mSetTotal = False Then
            uwsqlTxt = uwsqlTxt & " WHERE tppCodTipoPessoa = $[" & mCodTipoPessoa & "]"
        Else
            uwsqlTxt = uwsqlTxt & " ORDER BY tppCodTipoPessoa ASC"
        End If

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

    ' Copies the current row into the members; with no row the code stays and the rest is emptied.
    Private Sub sMoveDados()

        If Not (mDset Is Nothing) Then
            If Not mDset.EOF Then
                mCodTipoPessoa = fCampo("tppCodTipoPessoa", "")
            End If
        End If

        mESTipoVinculo = fCampo("tppESTipoVinculo", 0)
        mESTipoCategoria = fCampo("tppESTipoCategoria", 0)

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
        mCodTipoPessoa = ""
        mRetorno = 1
        sMoveDados()
    End Sub

End Class
