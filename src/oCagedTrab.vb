Option Strict Off
Option Explicit On

''' <summary>
''' The workers of a CAGED generation (CAGED_TRAB), gathered by the first phase of
''' f77Caged40Port768's generation from the registrations and the movements of the competence, once
''' per company, branch and person. The second phase reads them back by branch to build the C
''' records. Retorno reports the last operation: 0 done, 2 error.
''' </summary>
Friend Class oCagedTrab
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private mcgtCodEmpresa As String
	Private mcgtNroFilial As Short
	Private mcgtCodPessoa As Integer
	Private mcgtNomeColab As String

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mcgtCodEmpresa
		End Get
		Set(ByVal Value As String)
			mcgtCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mcgtNroFilial
		End Get
		Set(ByVal Value As Short)
			mcgtNroFilial = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mcgtCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mcgtCodPessoa = Value
		End Set
	End Property

	Public Property NomeColab() As String
		Get
			NomeColab = mcgtNomeColab
		End Get
		Set(ByVal Value As String)
			mcgtNomeColab = Value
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

	Public Sub Salva()
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		cmdTrab = fComando("INSERT INTO CAGED_TRAB (cgtCodEmpresa, cgtNroFilial, cgtCodPessoa, cgtNomeColab)" & _
		                    " VALUES (?, ?, ?, ?)", mcgtCodEmpresa, mcgtNroFilial, mcgtCodPessoa, mcgtNomeColab)
		cmdTrab.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Removes the rows of an earlier generation: with pModo = 0 those of CodEmpresa, with any other
	''' pModo the whole table (global generation).
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		If pModo = 0 Then
			cmdTrab = fComando("DELETE FROM CAGED_TRAB WHERE cgtCodEmpresa = ?", mcgtCodEmpresa)
		Else
			cmdTrab = fComando("DELETE FROM CAGED_TRAB")
		End If
		cmdTrab.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' The number of workers gathered for CodEmpresa, for the progress of the second phase.
	''' </summary>
	Public Function CalcNroRegs() As Integer
		On Error GoTo TrataErro

		Dim cmdTrab As ADODB.Command

		cmdTrab = fComando("SELECT COUNT(*) AS NroRegs FROM CAGED_TRAB WHERE cgtCodEmpresa = ?", mcgtCodEmpresa)
		mvarDset = cmdTrab.Execute()
		CalcNroRegs = CR77Lib.IsDBNullToDouble(mvarDset.Fields("NroRegs").Value)
		mvarRetorno = 0
		Exit Function

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
		mvarRetorno = 2
		CalcNroRegs = 0
	End Function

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
		mcgtCodEmpresa = ""
		mcgtNomeColab = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
