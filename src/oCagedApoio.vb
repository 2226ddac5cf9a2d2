Option Strict Off
Option Explicit On

''' <summary>
''' The lines of a CAGED generation (CAGED_APOIO), saved by fGravaCAGED of f77Caged40Port768 as each
''' A, B and C record is built, and read back by the file writers. Parte1 holds columns 1-16 and
''' Parte2 the columns after the sequence number (17-21) less the blank fillers, so that the writer
''' can number the lines in file order: the A record first, then each branch's B record followed by
''' its C records. Retorno reports the last operation: 0 done, 1 no row or past the last row, 2
''' error.
''' </summary>
Friend Class oCagedApoio
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private mcapCodEmpresa As String
	Private mcapNroFilial As Short
	Private mcapTipoReg As String
	Private mcapNumSeq As Integer
	Private mcapParte1 As String
	Private mcapParte2 As String

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mcapCodEmpresa
		End Get
		Set(ByVal Value As String)
			mcapCodEmpresa = Value
		End Set
	End Property

	Public Property NroFilial() As Short
		Get
			NroFilial = mcapNroFilial
		End Get
		Set(ByVal Value As Short)
			mcapNroFilial = Value
		End Set
	End Property

	Public Property TipoReg() As String
		Get
			TipoReg = mcapTipoReg
		End Get
		Set(ByVal Value As String)
			mcapTipoReg = Value
		End Set
	End Property

	Public Property NumSeq() As Integer
		Get
			NumSeq = mcapNumSeq
		End Get
		Set(ByVal Value As Integer)
			mcapNumSeq = Value
		End Set
	End Property

	Public Property Parte1() As String
		Get
			Parte1 = mcapParte1
		End Get
		Set(ByVal Value As String)
			mcapParte1 = Value
		End Set
	End Property

	Public Property Parte2() As String
		Get
			Parte2 = mcapParte2
		End Get
		Set(ByVal Value As String)
			mcapParte2 = Value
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

		Dim cmdApoio As ADODB.Command

		cmdApoio = fComando("INSERT INTO CAGED_APOIO (capCodEmpresa, capNroFilial, capTipoReg, capNumSeq, capParte1, capParte2)" & _
		                    " VALUES (?, ?, ?, ?, ?, ?)", mcapCodEmpresa, mcapNroFilial, mcapTipoReg, mcapNumSeq, mcapParte1, mcapParte2)
		cmdApoio.Execute()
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

		Dim cmdApoio As ADODB.Command

		If pModo = 0 Then
			cmdApoio = fComando("DELETE FROM CAGED_APOIO WHERE capCodEmpresa = ?", mcapCodEmpresa)
		Else
			cmdApoio = fComando("DELETE FROM CAGED_APOIO")
		End If
		cmdApoio.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Opens the lines in file order and loads the first: the A record, then by company and branch
	''' the B record and the C records in the order they were built. With pModo = 0 only the lines
	''' of CodEmpresa are read, with any other pModo those of every company.
	''' </summary>
	Public Sub MontaSet(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim sSql As String
		Dim cmdApoio As ADODB.Command

		sSql = "SELECT * FROM CAGED_APOIO"
		If pModo = 0 Then
			sSql = sSql & " WHERE capCodEmpresa = ?"
		End If
		sSql = sSql & " ORDER BY CASE WHEN capTipoReg = 'A' THEN 0 ELSE 1 END, capCodEmpresa, capNroFilial,"
		sSql = sSql & " CASE WHEN capTipoReg = 'B' THEN 0 ELSE 1 END, capNumSeq"
		If pModo = 0 Then
			cmdApoio = fComando(sSql, mcapCodEmpresa)
		Else
			cmdApoio = fComando(sSql)
		End If
		mvarDset = cmdApoio.Execute()

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub

	Public Sub LeProximo()
		On Error Resume Next
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarDset.MoveNext()
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()
	End Sub

	Private Sub sMoveDados()
		mcapCodEmpresa = "" & mvarDset.Fields("capCodEmpresa").Value
		mcapNroFilial = CR77Lib.IsDBNullToDouble(mvarDset.Fields("capNroFilial").Value)
		mcapTipoReg = "" & mvarDset.Fields("capTipoReg").Value
		mcapNumSeq = CR77Lib.IsDBNullToDouble(mvarDset.Fields("capNumSeq").Value)
		mcapParte1 = "" & mvarDset.Fields("capParte1").Value
		mcapParte2 = "" & mvarDset.Fields("capParte2").Value
		mvarRetorno = 0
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
		mcapCodEmpresa = ""
		mcapTipoReg = ""
		mcapParte1 = ""
		mcapParte2 = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
