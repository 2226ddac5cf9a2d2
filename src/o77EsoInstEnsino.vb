Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Teaching institution of interns (estagiários) that the personnel register names by
''' CodInstEnsino; S-2300 and S-2306 take its CNPJ, name and address.
''' </summary>
Friend Class o77EsoInstEnsino
	Implements System.IDisposable
	Private Const ctObj As String = "o77EsoInstEnsino"

	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	' 0 - Ok, 1 - Final de file, 2 - Erro
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mTipoBanco As Short = -1

	Private mCodInstEnsino As Integer
	Private mCNPJInstEnsino As String = ""
	Private mNomeInstEnsino As String = ""
	Private mDescLogradouroInst As String = ""
	Private mNrLogradouroInst As String = ""
	Private mBairroInst As String = ""
	Private mCEPInst As String = ""
	Private mCodMunicipioInst As String = ""
	Private mUFInst As String = ""

	Public Property CodInstEnsino() As Integer
		Get
			CodInstEnsino = mCodInstEnsino
		End Get
		Set(ByVal Value As Integer)
			mCodInstEnsino = Value
		End Set
	End Property
	Public Property CNPJInstEnsino() As String
		Get
			CNPJInstEnsino = mCNPJInstEnsino
		End Get
		Set(ByVal Value As String)
			mCNPJInstEnsino = Value
		End Set
	End Property
	Public Property NomeInstEnsino() As String
		Get
			NomeInstEnsino = mNomeInstEnsino
		End Get
		Set(ByVal Value As String)
			mNomeInstEnsino = Value
		End Set
	End Property
	Public Property DescLogradouroInst() As String
		Get
			DescLogradouroInst = mDescLogradouroInst
		End Get
		Set(ByVal Value As String)
			mDescLogradouroInst = Value
		End Set
	End Property
	Public Property NrLogradouroInst() As String
		Get
			NrLogradouroInst = mNrLogradouroInst
		End Get
		Set(ByVal Value As String)
			mNrLogradouroInst = Value
		End Set
	End Property
	Public Property BairroInst() As String
		Get
			BairroInst = mBairroInst
		End Get
		Set(ByVal Value As String)
			mBairroInst = Value
		End Set
	End Property
	Public Property CEPInst() As String
		Get
			CEPInst = mCEPInst
		End Get
		Set(ByVal Value As String)
			mCEPInst = Value
		End Set
	End Property
	Public Property CodMunicipioInst() As String
		Get
			CodMunicipioInst = mCodMunicipioInst
		End Get
		Set(ByVal Value As String)
			mCodMunicipioInst = Value
		End Set
	End Property
	Public Property UFInst() As String
		Get
			UFInst = mUFInst
		End Get
		Set(ByVal Value As String)
			mUFInst = Value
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
		mSQLCmd = "SELECT * FROM ESO_INST_ENSINO"
		If Not mTotalSet Then
			mSQLCmd = mSQLCmd & " WHERE "
			mSQLCmd = mSQLCmd & " CodInstEnsino = %" & CStr(mCodInstEnsino)
		Else
			mSQLCmd = mSQLCmd & " Order By CodInstEnsino ASC"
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

		If IsDBNull(mDset.Fields("CodInstEnsino").Value) Then
			mCodInstEnsino = 0
		Else
			mCodInstEnsino = mDset.Fields("CodInstEnsino").Value
		End If
		If IsDBNull(mDset.Fields("CNPJInstEnsino").Value) Then
			mCNPJInstEnsino = ""
		Else
			mCNPJInstEnsino = mDset.Fields("CNPJInstEnsino").Value
		End If
		If IsDBNull(mDset.Fields("NomeInstEnsino").Value) Then
			mNomeInstEnsino = ""
		Else
			mNomeInstEnsino = mDset.Fields("NomeInstEnsino").Value
		End If
		If IsDBNull(mDset.Fields("DescLogradouroInst").Value) Then
			mDescLogradouroInst = ""
		Else
			mDescLogradouroInst = mDset.Fields("DescLogradouroInst").Value
		End If
		If IsDBNull(mDset.Fields("NrLogradouroInst").Value) Then
			mNrLogradouroInst = ""
		Else
			mNrLogradouroInst = mDset.Fields("NrLogradouroInst").Value
		End If
		If IsDBNull(mDset.Fields("BairroInst").Value) Then
			mBairroInst = ""
		Else
			mBairroInst = mDset.Fields("BairroInst").Value
		End If
		If IsDBNull(mDset.Fields("CEPInst").Value) Then
			mCEPInst = ""
		Else
			mCEPInst = mDset.Fields("CEPInst").Value
		End If
		If IsDBNull(mDset.Fields("CodMunicipioInst").Value) Then
			mCodMunicipioInst = ""
		Else
			mCodMunicipioInst = mDset.Fields("CodMunicipioInst").Value
		End If
		If IsDBNull(mDset.Fields("UFInst").Value) Then
			mUFInst = ""
		Else
			mUFInst = mDset.Fields("UFInst").Value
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
