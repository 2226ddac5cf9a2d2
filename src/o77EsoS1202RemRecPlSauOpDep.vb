''' <summary>
''' S-1202 dependants of a health plan (detPlano), table ESO_S1202_RMRPPS_REC_PLSAUOPDP. The S-1202 screen only hands it its connection; the export reads the
''' table directly.
''' </summary>
Friend Class o77EsoS1202RemRecPlSauOpDep
	Private mCnx As ADODB.Connection = Nothing
	Private mTipoBanco As Short = -1

	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
		End Set
	End Property

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
End Class
