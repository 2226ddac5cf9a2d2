Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Integration agent of interns (estagiários) that the personnel register names by
''' CodAgenteIntegr; S-2300 and S-2306 take its CNPJ, name and address.
''' </summary>
Friend Class o77EsoAgIntegracao
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoAgIntegracao"

	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mTipoBanco As Short = -1

	Private mCodAgenteIntegr As Integer
	Private mCNPJAgenteIntegr As String = ""
	Private mNomeAgenteIntegr As String = ""
	Private mDescLogradouroAgent As String = ""
	Private mNrLogradouroAgent As String = ""
	Private mBairroAgent As String = ""
	Private mCEPAgent As String = ""
	Private mCodMunicipioAgent As String = ""
	Private mUFAgent As String = ""

	Public Property CodAgenteIntegr() As Integer
		Get
			CodAgenteIntegr = mCodAgenteIntegr
		End Get
		Set(ByVal Value As Integer)
			mCodAgenteIntegr = Value
		End Set
	End Property
	Public Property CNPJAgenteIntegr() As String
		Get
			CNPJAgenteIntegr = mCNPJAgenteIntegr
		End Get
		Set(ByVal Value As String)
			mCNPJAgenteIntegr = Value
		End Set
	End Property
	Public Property NomeAgenteIntegr() As String
		Get
			NomeAgenteIntegr = mNomeAgenteIntegr
		End Get
		Set(ByVal Value As String)
			mNomeAgenteIntegr = Value
		End Set
	End Property
	Public Property DescLogradouroAgent() As String
		Get
			DescLogradouroAgent = mDescLogradouroAgent
		End Get
		Set(ByVal Value As String)
			mDescLogradouroAgent = Value
		End Set
	End Property
	Public Property NrLogradouroAgent() As String
		Get
			NrLogradouroAgent = mNrLogradouroAgent
		End Get
		Set(ByVal Value As String)
			mNrLogradouroAgent = Value
		End Set
	End Property
	Public Property BairroAgent() As String
		Get
			BairroAgent = mBairroAgent
		End Get
		Set(ByVal Value As String)
			mBairroAgent = Value
		End Set
	End Property
	Public Property CEPAgent() As String
		Get
			CEPAgent = mCEPAgent
		End Get
		Set(ByVal Value As String)
			mCEPAgent = Value
		End Set
	End Property
	Public Property CodMunicipioAgent() As String
		Get
			CodMunicipioAgent = mCodMunicipioAgent
		End Get
		Set(ByVal Value As String)
			mCodMunicipioAgent = Value
		End Set
	End Property
	Public Property UFAgent() As String
		Get
			UFAgent = mUFAgent
		End Get
		Set(ByVal Value As String)
			mUFAgent = Value
		End Set
	End Property

	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
			mTotalSet = True
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	' Lista as linhas do cadastro; sem TotalSet, so a linha da chave inteira
	Public Sub MontaSet()
		Dim mSQLCmd As String

		On Error GoTo TrataErro

		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		mDset = Nothing
		mSQLCmd = "SELECT * FROM ESO_AGENTE_INTEGRACAO"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " CodAgenteIntegr = %" & CStr(mCodAgenteIntegr)
		Else
			mSQLCmd = mSQLCmd & " Order By CodAgenteIntegr ASC"
		End If

		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With

		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub

	Private Sub sMoveDados()
		On Error GoTo TrataErro

		If IsDBNull(mDset.Fields("CodAgenteIntegr").Value) Then
			mCodAgenteIntegr = 0
		Else
			mCodAgenteIntegr = mDset.Fields("CodAgenteIntegr").Value
		End If
		If IsDBNull(mDset.Fields("CNPJAgenteIntegr").Value) Then
			mCNPJAgenteIntegr = ""
		Else
			mCNPJAgenteIntegr = mDset.Fields("CNPJAgenteIntegr").Value
		End If
		If IsDBNull(mDset.Fields("NomeAgenteIntegr").Value) Then
			mNomeAgenteIntegr = ""
		Else
			mNomeAgenteIntegr = mDset.Fields("NomeAgenteIntegr").Value
		End If
		If IsDBNull(mDset.Fields("DescLogradouroAgent").Value) Then
			mDescLogradouroAgent = ""
		Else
			mDescLogradouroAgent = mDset.Fields("DescLogradouroAgent").Value
		End If
		If IsDBNull(mDset.Fields("NrLogradouroAgent").Value) Then
			mNrLogradouroAgent = ""
		Else
			mNrLogradouroAgent = mDset.Fields("NrLogradouroAgent").Value
		End If
		If IsDBNull(mDset.Fields("BairroAgent").Value) Then
			mBairroAgent = ""
		Else
			mBairroAgent = mDset.Fields("BairroAgent").Value
		End If
		If IsDBNull(mDset.Fields("CEPAgent").Value) Then
			mCEPAgent = ""
		Else
			mCEPAgent = mDset.Fields("CEPAgent").Value
		End If
		If IsDBNull(mDset.Fields("CodMunicipioAgent").Value) Then
			mCodMunicipioAgent = ""
		Else
			mCodMunicipioAgent = mDset.Fields("CodMunicipioAgent").Value
		End If
		If IsDBNull(mDset.Fields("UFAgent").Value) Then
			mUFAgent = ""
		Else
			mUFAgent = mDset.Fields("UFAgent").Value
		End If

		mRetorno = 0
		Exit Sub

TrataErro:
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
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
		Else
			sMoveDados()
		End If
	End Sub

	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		mDset = Nothing
		mCnx = Nothing
		GC.SuppressFinalize(Me)
	End Sub
End Class
