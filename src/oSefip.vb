Option Strict Off
Option Explicit On

''' <summary>
''' The lines of a SEFIP generation, one row of SEFIP per record, saved by the record builders of
''' f77Gfip8 and f77Gfip8Rateio and read back in key order to write the file. The key puts the
''' lines in layout order: 00 first (TpEmp 0), then for each registration the 10, 12, 13 and 14
''' lines, each service taker's 20 and 21, the workers' 30 and 32 lines, and 90 last (TpEmp 9).
''' The 360-column line is kept as Parte1 (1-250) and Parte2 (251-360). Retorno reports the last
''' operation: 0 done, 1 no row or past the last row, 2 error.
''' </summary>
Friend Class oSefip
	Implements System.IDisposable

	Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short

	Private msfpCodEmpresa As String
	Private msfpTpEmp As Short
	Private msfpInscr As String
	Private msfpTpTom As Short
	Private msfpInscrTom As String
	Private msfpAgrupReg As Short
	Private msfpPisPasep As String
	Private msfpAdmissao As String
	Private msfpCategTrab As String
	Private msfpTpReg As String
	Private msfpNrReg As Integer
	Private msfpParte1 As String
	Private msfpParte2 As String

	Public Property CodEmpresa() As String
		Get
			CodEmpresa = msfpCodEmpresa
		End Get
		Set(ByVal Value As String)
			msfpCodEmpresa = Value
		End Set
	End Property

	Public Property TpEmp() As Short
		Get
			TpEmp = msfpTpEmp
		End Get
		Set(ByVal Value As Short)
			msfpTpEmp = Value
		End Set
	End Property

	Public Property Inscr() As String
		Get
			Inscr = msfpInscr
		End Get
		Set(ByVal Value As String)
			msfpInscr = Value
		End Set
	End Property

	Public Property TpTom() As Short
		Get
			TpTom = msfpTpTom
		End Get
		Set(ByVal Value As Short)
			msfpTpTom = Value
		End Set
	End Property

	Public Property InscrTom() As String
		Get
			InscrTom = msfpInscrTom
		End Get
		Set(ByVal Value As String)
			msfpInscrTom = Value
		End Set
	End Property

	Public Property AgrupReg() As Short
		Get
			AgrupReg = msfpAgrupReg
		End Get
		Set(ByVal Value As Short)
			msfpAgrupReg = Value
		End Set
	End Property

	Public Property PisPasep() As String
		Get
			PisPasep = msfpPisPasep
		End Get
		Set(ByVal Value As String)
			msfpPisPasep = Value
		End Set
	End Property

	Public Property Admissao() As String
		Get
			Admissao = msfpAdmissao
		End Get
		Set(ByVal Value As String)
			msfpAdmissao = Value
		End Set
	End Property

	Public Property CategTrab() As String
		Get
			CategTrab = msfpCategTrab
		End Get
		Set(ByVal Value As String)
			msfpCategTrab = Value
		End Set
	End Property

	Public Property TpReg() As String
		Get
			TpReg = msfpTpReg
		End Get
		Set(ByVal Value As String)
			msfpTpReg = Value
		End Set
	End Property

	Public Property NrReg() As Integer
		Get
			NrReg = msfpNrReg
		End Get
		Set(ByVal Value As Integer)
			msfpNrReg = Value
		End Set
	End Property

	Public Property Parte1() As String
		Get
			Parte1 = msfpParte1
		End Get
		Set(ByVal Value As String)
			msfpParte1 = Value
		End Set
	End Property

	Public Property Parte2() As String
		Get
			Parte2 = msfpParte2
		End Get
		Set(ByVal Value As String)
			msfpParte2 = Value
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
	''' Adds the line under its key. The builders save each line once per generation, after Exclui
	''' has emptied the company's rows.
	''' </summary>
	Public Sub Salva()
		On Error GoTo TrataErro

		Dim cmdSefip As ADODB.Command

		cmdSefip = fComando("INSERT INTO SEFIP (sfpCodEmpresa, sfpTpEmp, sfpInscr, sfpTpTom, sfpInscrTom, sfpAgrupReg, sfpPisPasep," & _
		                    " sfpAdmissao, sfpCategTrab, sfpTpReg, sfpNrReg, sfpParte1, sfpParte2) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", _
		                    msfpCodEmpresa, msfpTpEmp, msfpInscr, msfpTpTom, msfpInscrTom, msfpAgrupReg, msfpPisPasep, _
		                    msfpAdmissao, msfpCategTrab, msfpTpReg, msfpNrReg, msfpParte1, msfpParte2)
		cmdSefip.Execute()
		mvarRetorno = 0
		Exit Sub

TrataErro:
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Opens the lines in file order and loads the first one: with pModo = 0 those of CodEmpresa,
	''' with any other pModo those of every company (the global generation writes one file).
	''' </summary>
	Public Sub MontaSet(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim sSql As String
		Dim cmdSefip As ADODB.Command

		sSql = "SELECT * FROM SEFIP"
		If pModo = 0 Then
			sSql = sSql & " WHERE sfpCodEmpresa = ?"
		End If
		sSql = sSql & " ORDER BY sfpTpEmp, sfpInscr, sfpTpTom, sfpInscrTom, sfpAgrupReg, sfpPisPasep,"
		sSql = sSql & " sfpAdmissao, sfpCategTrab, sfpTpReg, sfpNrReg"
		If pModo = 0 Then
			cmdSefip = fComando(sSql, msfpCodEmpresa)
		Else
			cmdSefip = fComando(sSql)
		End If
		mvarDset = cmdSefip.Execute()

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

	''' <summary>
	''' Removes the lines of an earlier generation: with pModo = 0 those of CodEmpresa, with any
	''' other pModo the whole table.
	''' </summary>
	Public Sub Exclui(ByVal pModo As Short)
		On Error GoTo TrataErro

		Dim cmdSefip As ADODB.Command

		If pModo = 0 Then
			cmdSefip = fComando("DELETE FROM SEFIP WHERE sfpCodEmpresa = ?", msfpCodEmpresa)
		Else
			cmdSefip = fComando("DELETE FROM SEFIP")
		End If
		cmdSefip.Execute()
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

	' Only the line itself is read back; the key fields serve the ORDER BY.
	Private Sub sMoveDados()
		msfpParte1 = "" & mvarDset.Fields("sfpParte1").Value
		msfpParte2 = "" & mvarDset.Fields("sfpParte2").Value
		mvarRetorno = 0
	End Sub

	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mvarTipoBanco = -1
		msfpCodEmpresa = ""
		msfpInscr = ""
		msfpInscrTom = ""
		msfpPisPasep = ""
		msfpAdmissao = ""
		msfpCategTrab = ""
		msfpTpReg = ""
		msfpParte1 = ""
		msfpParte2 = ""
	End Sub

	Public Sub Dispose() Implements System.IDisposable.Dispose
		mvarDset = Nothing
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
