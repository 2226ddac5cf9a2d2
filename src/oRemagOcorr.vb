Option Strict Off
Option Explicit On

''' <summary>
''' The occurrences of a SEFIP generation (REMAG_OCORR), written by fGravaOccor of f77Gfip8 and
''' f77Gfip8Rateio: phase 1 while the workers are gathered, phase 2 while their records are built.
''' The key is FaseProc, CodEmpresa, NroFilial, CodTipoPessoa, NroMatrExterno and NroSeql;
''' fGravaOccor probes NroSeql upward with MontaSet until the key is free. Retorno reports the last
''' operation: 0 done, 1 no row, 2 error.
''' </summary>
Friend Class oRemagOcorr
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private mrocFaseProc As Short
	Private mrocCodEmpresa As String
	Private mrocNroFilial As Short
	Private mrocCodTipoPessoa As String
	Private mrocNroMatrExterno As Integer
	Private mrocNroSeql As Short
	Private mrocCodPessoa As Integer
	Private mrocOcorrencia As String
	Private mrocNroFilialAtu As Short

	Public Property FaseProc() As Short
		Get
			FaseProc = mrocFaseProc
		End Get
		Set(ByVal Value As Short)
			mrocFaseProc = Value
		End Set
	End Property

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mrocCodEmpresa
		End Get
		Set(ByVal Value As String)
			mrocCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mrocNroFilial
		End Get
		Set(ByVal Value As Short)
			mrocNroFilial = Value
		End Set
	End Property

	Public Property CodTipoPessoa() As String
		Get
			CodTipoPessoa = mrocCodTipoPessoa
		End Get
		Set(ByVal Value As String)
			mrocCodTipoPessoa = Value
		End Set
	End Property

	Public Property NroMatrExterno() As Integer
		Get
			NroMatrExterno = mrocNroMatrExterno
		End Get
		Set(ByVal Value As Integer)
			mrocNroMatrExterno = Value
		End Set
	End Property

	Public Property NroSeql() As Short
		Get
			NroSeql = mrocNroSeql
		End Get
		Set(ByVal Value As Short)
			mrocNroSeql = Value
		End Set
	End Property

	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrocCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrocCodPessoa = Value
		End Set
	End Property

	Public Property Ocorrencia() As String
		Get
			Ocorrencia = mrocOcorrencia
		End Get
		Set(ByVal Value As String)
			mrocOcorrencia = Value
		End Set
	End Property

	Public Property NroFilialAtu() As Short
		Get
			NroFilialAtu = mrocNroFilialAtu
		End Get
		Set(ByVal Value As Short)
			mrocNroFilialAtu = Value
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
	''' Looks the key up: Retorno 0 when the occurrence exists, 1 when the key is free.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro

		Dim cmdOcor As ADODB.Command

		cmdOcor = fComando("SELECT rocOcorrencia FROM REMAG_OCORR WHERE rocFaseProc = ? AND rocCodEmpresa = ? AND rocNroFilial = ?" & _
		                   " AND rocCodTipoPessoa = ? AND rocNroMatrExterno = ? AND rocNroSeql = ?", _
		                   mrocFaseProc, mrocCodEmpresa, mrocNroFilial, mrocCodTipoPessoa, mrocNroMatrExterno, mrocNroSeql)
		mvarDset = cmdOcor.Execute()
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			mvarRetorno = 0
		End If
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub

	Public Sub Salva()
		On Error GoTo TrataErro

		Dim cmdOcor As ADODB.Command

		cmdOcor = fComando("INSERT INTO REMAG_OCORR (rocFaseProc, rocCodEmpresa, rocNroFilial, rocCodTipoPessoa, rocNroMatrExterno, rocNroSeql," & _
		                   " rocCodPessoa, rocOcorrencia, rocNroFilialAtu) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", _
		                   mrocFaseProc, mrocCodEmpresa, mrocNroFilial, mrocCodTipoPessoa, mrocNroMatrExterno, mrocNroSeql, _
		                   mrocCodPessoa, mrocOcorrencia, mrocNroFilialAtu)
		cmdOcor.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Removes the occurrences of an earlier generation: with pModo = 0 those of CodEmpresa, with any
	''' other pModo the whole table.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim cmdOcor As ADODB.Command

		If pModo = 0 Then
			cmdOcor = fComando("DELETE FROM REMAG_OCORR WHERE rocCodEmpresa = ?", mrocCodEmpresa)
		Else
			cmdOcor = fComando("DELETE FROM REMAG_OCORR")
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
		mrocCodEmpresa = ""
		mrocCodTipoPessoa = ""
		mrocOcorrencia = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
