Option Strict Off
Option Explicit On

''' <summary>
''' Risk map of the occupational-health register. The S-1060 screen hands it the connection and
''' the database class when it loads and reads nothing from it.
''' </summary>
Class o76SauMapaRiscoNew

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
