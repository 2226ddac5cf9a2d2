Option Strict Off
Option Explicit On

''' <summary>
''' The occurrences of a CAGED generation (CAGED_OCORR), written by fGravaOccor of
''' f77Caged40Port768: phase 1 while the workers are gathered, phase 2 while their C records are
''' built. NroSeql numbers them across the run; the occurrence report rrocag prints them. Retorno
''' reports the last operation: 0 done, 2 error.
''' </summary>
Friend Class oCagedOcor
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private mcgdFaseProc As Short
	Private mcgdCodEmpresa As String
	Private mcgdNroFilial As Short
	Private mcgdCodTipoPessoa As String
	Private mcgdCodPessoa As Integer
	Private mcgdNroMatrExterno As Integer
	Private mcgdNroSeql As Integer
	Private mcgdOcorrencia As String
	Private mcgdNroFilialAtu As Short

	Public Property FaseProc() As Short
		Get
			FaseProc = mcgdFaseProc
		End Get
		Set(ByVal Value As Short)
			mcgdFaseProc = Value
		End Set
	End Property

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mcgdCodEmpresa
		End Get
		Set(ByVal Value As String)
			mcgdCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mcgdNroFilial
		End Get
		Set(ByVal Value As Short)
			mcgdNroFilial = Value
		End Set
	End Property

	Public Property CodTipoPessoa() As String
		Get
			CodTipoPessoa = mcgdCodTipoPessoa
		End Get
		Set(ByVal Value As String)
			mcgdCodTipoPessoa = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mcgdCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mcgdCodPessoa = Value
		End Set
	End Property

	Public Property NroMatrExterno() As Integer
		Get
			NroMatrExterno = mcgdNroMatrExterno
		End Get
		Set(ByVal Value As Integer)
			mcgdNroMatrExterno = Value
		End Set
	End Property

	Public Property NroSeql() As Integer
		Get
			NroSeql = mcgdNroSeql
		End Get
		Set(ByVal Value As Integer)
			mcgdNroSeql = Value
		End Set
	End Property

	Public Property Ocorrencia() As String
		Get
			Ocorrencia = mcgdOcorrencia
		End Get
		Set(ByVal Value As String)
			mcgdOcorrencia = Value
		End Set
	End Property

	Public Property NroFilialAtu() As Short
		Get
			NroFilialAtu = mcgdNroFilialAtu
		End Get
		Set(ByVal Value As Short)
			mcgdNroFilialAtu = Value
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

		Dim cmdOcor As ADODB.Command

		cmdOcor = fComando("INSERT INTO CAGED_OCORR (cgdFaseProc, cgdCodEmpresa, cgdNroFilial, cgdCodTipoPessoa, cgdCodPessoa, cgdNroMatrExterno, cgdNroSeql, cgdOcorrencia, cgdNroFilialAtu)" & _
		                    " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", mcgdFaseProc, mcgdCodEmpresa, mcgdNroFilial, mcgdCodTipoPessoa, mcgdCodPessoa, mcgdNroMatrExterno, mcgdNroSeql, mcgdOcorrencia, mcgdNroFilialAtu)
		cmdOcor.Execute()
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

		Dim cmdOcor As ADODB.Command

		If pModo = 0 Then
			cmdOcor = fComando("DELETE FROM CAGED_OCORR WHERE cgdCodEmpresa = ?", mcgdCodEmpresa)
		Else
			cmdOcor = fComando("DELETE FROM CAGED_OCORR")
		End If
		cmdOcor.Execute()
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
		mcgdCodEmpresa = ""
		mcgdCodTipoPessoa = ""
		mcgdOcorrencia = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
