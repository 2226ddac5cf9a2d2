Option Strict Off
Option Explicit On

''' <summary>
''' The extended register: user fields of a person (table VALOR_CAMPO_USUARIO, one row per person
''' and field number, with its text, decimal and whole-number value).
''' BuscaValorCmpUsr(person, field) reads one field: True when the person has it, and then VcuString,
''' VcuValorDbl and VcuValorInt hold its values; False leaves them empty.
''' </summary>
Class o76EstrutExtCadastro

    Const ctObj As String = "o76EstrutExtCadastro"

    Private mCnx As ADODB.Connection
    Private mTipoBanco As Short

    Private mVcuString As String
    Private mVcuValorDbl As Double
    Private mVcuValorInt As Integer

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

    Public ReadOnly Property VcuString() As String
        Get
            VcuString = mVcuString
        End Get
    End Property

    Public ReadOnly Property VcuValorDbl() As Double
        Get
            VcuValorDbl = mVcuValorDbl
        End Get
    End Property

    Public ReadOnly Property VcuValorInt() As Integer
        Get
            VcuValorInt = mVcuValorInt
        End Get
    End Property

    '= Busca o valor de um campo de usuário da pessoa
    Public Function BuscaValorCmpUsr(ByVal pCodPessoa As Integer, ByVal pNroCampo As Integer) As Boolean

        Dim uwsqlTxt As String = ""
        Dim lErrLib As Short
        Dim oDset As ADODB.Recordset

        mVcuString = ""
        mVcuValorDbl = 0
        mVcuValorInt = 0

        If mCnx Is Nothing Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaValorCmpUsr", 1)
            Return False
        End If

        If mTipoBanco = -1 Then
            lErrLib = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaValorCmpUsr", 1)
            Return False
        End If

        On Error GoTo ErrorHandler

        uwsqlTxt = "SELECT * FROM VALOR_CAMPO_USUARIO"
        uwsqlTxt = uwsqlTxt & " WHERE vcuCodPessoa = %" & CStr(pCodPessoa)
        uwsqlTxt = uwsqlTxt & " AND vcuNroCampo = %" & CStr(pNroCampo)

        With CR77Lib.oSQL
            If .CR_Traduz(uwsqlTxt, False) = False Then
                lErrLib = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaValorCmpUsr", 0)
                Return False
            End If

            oDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If oDset.EOF Then Return False

        If Not IsDBNull(oDset.Fields("vcuString").Value) Then mVcuString = oDset.Fields("vcuString").Value
        If Not IsDBNull(oDset.Fields("vcuValorDbl").Value) Then mVcuValorDbl = oDset.Fields("vcuValorDbl").Value
        If Not IsDBNull(oDset.Fields("vcuValorInt").Value) Then mVcuValorInt = oDset.Fields("vcuValorInt").Value
        Return True

ErrorHandler:
        lErrLib = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaValorCmpUsr", 0)
        Return False

    End Function

    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mTipoBanco = -1
        mVcuString = ""
    End Sub

End Class
