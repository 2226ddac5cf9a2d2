Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a SEFIP generation (REMAG_TRAB), gathered by the first phase of f77Gfip8's
''' generation with the GPS group, service taker and employer registration of each one. The second
''' phase reads them back joined with the personnel register (dsetrmo). Retorno reports the last
''' operation: 0 done, 2 error.
''' </summary>
Friend Class oRemagTrab
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private mrmtCodEmpresa As String
	Private mrmtNroFilial As Short
	Private mrmtCodPessoa As Integer
	Private mrmtCodGrps As Integer
	Private mrmtTpInscrTom As Short
	Private mrmtInscrTom As String
	Private mrmtInscrEmpr As String

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mrmtCodEmpresa
		End Get
		Set(ByVal Value As String)
			mrmtCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mrmtNroFilial
		End Get
		Set(ByVal Value As Short)
			mrmtNroFilial = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrmtCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrmtCodPessoa = Value
		End Set
	End Property

	Public Property CodGrps() As Integer
		Get
			CodGrps = mrmtCodGrps
		End Get
		Set(ByVal Value As Integer)
			mrmtCodGrps = Value
		End Set
	End Property

	Public Property TpInscrTom() As Short
		Get
			TpInscrTom = mrmtTpInscrTom
		End Get
		Set(ByVal Value As Short)
			mrmtTpInscrTom = Value
		End Set
	End Property

	Public Property InscrTom() As String
		Get
			InscrTom = mrmtInscrTom
		End Get
		Set(ByVal Value As String)
			mrmtInscrTom = Value
		End Set
	End Property

	Public Property InscrEmpr() As String
		Get
			InscrEmpr = mrmtInscrEmpr
		End Get
		Set(ByVal Value As String)
			mrmtInscrEmpr = Value
		End Set
	End Property

	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The connection stays the caller's; this class only runs commands on it.
			mvarCn = Value
		End Set
	End Property

	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property

	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property

	''' <summary>
	''' True when the worker is already gathered for the branch (CodEmpresa, NroFilial, CodPessoa).
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		cmdTrab = fComando("SELECT rmtCodPessoa FROM REMAG_TRAB WHERE rmtCodEmpresa = ? AND rmtNroFilial = ? AND rmtCodPessoa = ?", _
		                   mrmtCodEmpresa, mrmtNroFilial, mrmtCodPessoa)
		mvarDset = cmdTrab.Execute()
		BuscaChave = Not mvarDset.EOF
		mvarRetorno = 0
		Exit Function

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
		mvarRetorno = 2
		BuscaChave = False
	End Function

	Public Sub Salva()
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		cmdTrab = fComando("INSERT INTO REMAG_TRAB (rmtCodEmpresa, rmtNroFilial, rmtCodPessoa, rmtCodGrps, rmtTpInscrTom, rmtInscrTom, rmtInscrEmpr)" & _
		                   " VALUES (?, ?, ?, ?, ?, ?, ?)", mrmtCodEmpresa, mrmtNroFilial, mrmtCodPessoa, mrmtCodGrps, mrmtTpInscrTom, mrmtInscrTom, mrmtInscrEmpr)
		cmdTrab.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Removes the workers of an earlier generation: with pModo = 0 those of CodEmpresa, with any
	''' other pModo the whole table.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		If pModo = 0 Then
			cmdTrab = fComando("DELETE FROM REMAG_TRAB WHERE rmtCodEmpresa = ?", mrmtCodEmpresa)
		Else
			cmdTrab = fComando("DELETE FROM REMAG_TRAB")
		End If
		cmdTrab.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' A command on BD whose ? markers take pValores in order.
	''' </summary>
	Private Function fComando(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Command
		Dim vValor As Object
		fComando = New ADODB.Command
		fComando.ActiveConnection = mvarCn
		fComando.CommandType = ADODB.CommandTypeEnum.adCmdText
		fComando.CommandText = pSql
		For Each vValor In pValores
			fComando.Parameters.Append(fComando.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, vValor))
		Next
	End Function

	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mvarTipoBanco = -1
		mrmtCodEmpresa = ""
		mrmtInscrTom = ""
		mrmtInscrEmpr = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
