Option Strict Off
Option Explicit On

''' <summary>
''' Table II of the occupational-health exams (the exams each job calls for) of the occupational-health register. The S-2220 and S-2245 screens hand it the connection
''' and the database class when they load and read nothing from it.
''' </summary>
Class oSauExmQuadroII

    Private mCnx As ADODB.Connection
    Private mTipoBanco As Short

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

End Class
