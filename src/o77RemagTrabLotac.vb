Option Strict Off
Option Explicit On

''' <summary>
''' The lotações of each worker in a SEFIP generation with apportionment by lotação
''' (REMAG_TRAB_LOTAC): the service taker registration (InscrTom) each lotação of the worker's
''' apportionment goes to. f77Gfip8Rateio's first phase writes them, and fGetVlrGfipFicha sums the
''' apportioned pay of a worker's lotações that share a service taker. Retorno reports the last
''' operation: 0 done, 2 error.
''' </summary>
Friend Class o77RemagTrabLotac
	Implements IDisposable

	Private mCnx As ADODB.Connection
	Private mRetorno As Short
	Private mTipoBanco As Short

	Private mrtlCodEmpresa As String
	Private mrtlNroFilial As Short
	Private mrtlCodPessoa As Integer
	Private mrtlCodLotacao As String
	Private mrtlInscrTom As String

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mrtlCodEmpresa
		End Get
		Set(ByVal Value As String)
			mrtlCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mrtlNroFilial
		End Get
		Set(ByVal Value As Short)
			mrtlNroFilial = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrtlCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrtlCodPessoa = Value
		End Set
	End Property

	Public Property CodLotacao() As String
		Get
			CodLotacao = mrtlCodLotacao
		End Get
		Set(ByVal Value As String)
			mrtlCodLotacao = Value
		End Set
	End Property

	Public Property InscrTom() As String
		Get
			InscrTom = mrtlInscrTom
		End Get
		Set(ByVal Value As String)
			mrtlInscrTom = Value
		End Set
	End Property

	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property

	Public Sub Salva()
		On Error GoTo TrataErro

		Dim cmdLotac As ADODB.Command

		cmdLotac = fComando("INSERT INTO REMAG_TRAB_LOTAC (rtlCodEmpresa, rtlNroFilial, rtlCodPessoa, rtlCodLotacao, rtlInscrTom) VALUES (?, ?, ?, ?, ?)", _
		                    mrtlCodEmpresa, mrtlNroFilial, mrtlCodPessoa, mrtlCodLotacao, mrtlInscrTom)
		cmdLotac.Execute()
		mRetorno = 0
		Exit Sub

TrataErro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' Removes the rows of an earlier generation: with pModo = 0 those of CodEmpresa, with any
	''' other pModo the whole table.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim cmdLotac As ADODB.Command

		If pModo = 0 Then
			cmdLotac = fComando("DELETE FROM REMAG_TRAB_LOTAC WHERE rtlCodEmpresa = ?", mrtlCodEmpresa)
		Else
			cmdLotac = fComando("DELETE FROM REMAG_TRAB_LOTAC")
		End If
		cmdLotac.Execute()
		mRetorno = 0
		Exit Sub

TrataErro:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub

	''' <summary>
	''' A command on BD whose ? markers take pValores in order.
	''' </summary>
	Private Function fComando(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Command
		Dim vValor As Object
		fComando = New ADODB.Command
		fComando.ActiveConnection = mCnx
		fComando.CommandType = ADODB.CommandTypeEnum.adCmdText
		fComando.CommandText = pSql
		For Each vValor In pValores
			fComando.Parameters.Append(fComando.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, vValor))
		Next
	End Function

	Public Sub New()
		MyBase.New()
		mCnx = Nothing
		mTipoBanco = -1
		mrtlCodEmpresa = ""
		mrtlCodLotacao = ""
		mrtlInscrTom = ""
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
