' Holds one REMAG_LOG record in memory as string and integer fields, and moves it between those
' fields and the database through an ADO connection supplied by the caller. A caller sets BD and
' TipoBanco, then fills CodPessoa and DataCompet. It then calls MontaSet to load the first
' matching row and LeProximo to walk the rest, or fills every field and calls Salva to replace the
' stored rows, or calls Exclui to remove them. These four set Retorno to 0 on success and 2 on an
' error, and MontaSet and LeProximo set it to 1 when no row is found or the rows run out.
' GetLogColab stands apart: it queries through a global connection and returns a value without
' touching the fields.
Option Strict Off
Option Explicit On

Friend Class oRemagLog
	Implements System.IDisposable
	'Local variable(s) to hold property value(s)
	Private mvarCn As ADODB.Connection 'local copy
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados always reads its current
	''' row.
	''' </summary>
	Private mvarDset As ADODB.Recordset 'local copy
	''' <summary>
	''' Status of the last operation: 0 success, 1 no row or end of rows, 2 error or missing setup.
	''' </summary>
	Private mvarRetorno As Short 'local copy
	Private mvarTotalSet As Boolean 'local copy
	Private mvarOrdemSet As Short 'local copy
	''' <summary>
	''' Starts at -1 from the constructor, which MontaSet treats as not informed.
	''' </summary>
	Private mvarTipoBanco As Short 'local copy
	
	''' <summary>
	''' Together with mrmlDataCompet, forms the key that every select, delete and insert in this
	''' class filters on.
	''' </summary>
	Private mrmlCodPessoa As Integer
	Private mrmlDataCompet As Integer
	Private mrmlCTPSNumero As String
	Private mrmlCTPSSerie As String
	Private mrmlNomeColab As String
	Private mrmlPIS As String
	Private mrmlNroRegistro As String
	''' <summary>
	''' Dates are kept as text; Salva writes an empty or blank one as NULL and formats any other
	''' through CR_FormatDataEdit.
	''' </summary>
	Private mrmlDtNascim As String
	Private mrmlDtAdmissao As String
	Private mrmlDtOpcao As String
	Private mrmlDtAfast As String
	Private mrmlCodAfast As String
	Private mrmlUnidTrab As String
	Private mrmlGerar As String
	Private mrmlCPF As String
	Private mrmlEndLograd As String
	Private mrmlEndBairro As String
	Private mrmlEndCidade As String
	Private mrmlEndEstado As String
	Private mrmlEndCEP As String
	Private mrmlReserva As String
	Private mrmlCodCBO As String 'local copy
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mrmlCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mrmlCodPessoa = Value
		End Set
	End Property
	
	Public Property DataCompet() As Integer
		Get
			DataCompet = mrmlDataCompet
		End Get
		Set(ByVal Value As Integer)
			mrmlDataCompet = Value
		End Set
	End Property
	
	Public Property CTPSNumero() As String
		Get
			CTPSNumero = mrmlCTPSNumero
		End Get
		Set(ByVal Value As String)
			mrmlCTPSNumero = Value
		End Set
	End Property
	
	Public Property CTPSSerie() As String
		Get
			CTPSSerie = mrmlCTPSSerie
		End Get
		Set(ByVal Value As String)
			mrmlCTPSSerie = Value
		End Set
	End Property
	
	Public Property NomeColab() As String
		Get
			NomeColab = mrmlNomeColab
		End Get
		Set(ByVal Value As String)
			mrmlNomeColab = Value
		End Set
	End Property
	
	Public Property PIS() As String
		Get
			PIS = mrmlPIS
		End Get
		Set(ByVal Value As String)
			mrmlPIS = Value
		End Set
	End Property
	
	Public Property NroRegistro() As String
		Get
			NroRegistro = mrmlNroRegistro
		End Get
		Set(ByVal Value As String)
			mrmlNroRegistro = Value
		End Set
	End Property
	
	Public Property DtNascim() As String
		Get
			DtNascim = mrmlDtNascim
		End Get
		Set(ByVal Value As String)
			mrmlDtNascim = Value
		End Set
	End Property
	
	Public Property DtAdmissao() As String
		Get
			DtAdmissao = mrmlDtAdmissao
		End Get
		Set(ByVal Value As String)
			mrmlDtAdmissao = Value
		End Set
	End Property
	
	Public Property DtOpcao() As String
		Get
			DtOpcao = mrmlDtOpcao
		End Get
		Set(ByVal Value As String)
			mrmlDtOpcao = Value
		End Set
	End Property
	
	Public Property DtAfast() As String
		Get
			DtAfast = mrmlDtAfast
		End Get
		Set(ByVal Value As String)
			mrmlDtAfast = Value
		End Set
	End Property
	
	Public Property CodAfast() As String
		Get
			CodAfast = mrmlCodAfast
		End Get
		Set(ByVal Value As String)
			mrmlCodAfast = Value
		End Set
	End Property
	
	Public Property UnidTrab() As String
		Get
			UnidTrab = mrmlUnidTrab
		End Get
		Set(ByVal Value As String)
			mrmlUnidTrab = Value
		End Set
	End Property
	
	Public Property Gerar() As String
		Get
			Gerar = mrmlGerar
		End Get
		Set(ByVal Value As String)
			mrmlGerar = Value
		End Set
	End Property
	
	Public Property CPF() As String
		Get
			CPF = mrmlCPF
		End Get
		Set(ByVal Value As String)
			mrmlCPF = Value
		End Set
	End Property
	
	Public Property EndLograd() As String
		Get
			EndLograd = mrmlEndLograd
		End Get
		Set(ByVal Value As String)
			mrmlEndLograd = Value
		End Set
	End Property
	
	Public Property EndBairro() As String
		Get
			EndBairro = mrmlEndBairro
		End Get
		Set(ByVal Value As String)
			mrmlEndBairro = Value
		End Set
	End Property
	
	Public Property EndCidade() As String
		Get
			EndCidade = mrmlEndCidade
		End Get
		Set(ByVal Value As String)
			mrmlEndCidade = Value
		End Set
	End Property
	
	Public Property EndEstado() As String
		Get
			EndEstado = mrmlEndEstado
		End Get
		Set(ByVal Value As String)
			mrmlEndEstado = Value
		End Set
	End Property
	
	Public Property EndCEP() As String
		Get
			EndCEP = mrmlEndCEP
		End Get
		Set(ByVal Value As String)
			mrmlEndCEP = Value
		End Set
	End Property
	
	Public Property Reserva() As String
		Get
			Reserva = mrmlReserva
		End Get
		Set(ByVal Value As String)
			mrmlReserva = Value
		End Set
	End Property
	
	Public Property CodCBO() As String
		Get
			CodCBO = mrmlCodCBO
		End Get
		Set(ByVal Value As String)
			mrmlCodCBO = Value
		End Set
	End Property
	
	''' <summary>
	''' Setting a connection also sets mvarTotalSet to True.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
			mvarTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Must be set before MontaSet, which refuses the default -1; Salva hands the value to
	''' CR_FormatDataEdit for each date.
	''' </summary>
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens every REMAG_LOG row for the current CodPessoa and DataCompet and loads the first into
	''' the fields. With no connection or no database type it shows a message box and sets Retorno 2
	''' before touching the database.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim sSql As String
		sSql = ""
		
		If mvarCn Is Nothing Then
			VBLibrary.VB6Methods.MsgBox6("oRemagLog:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		If mvarTipoBanco = -1 Then
			VBLibrary.VB6Methods.MsgBox6("oRemagLog:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Closes any recordset left from an earlier call so a repeated MontaSet does not leave it
		' open.
		If mvarDset IsNot Nothing AndAlso mvarDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mvarDset.Close()
		mvarDset = Nothing
		mvarDset = New ADODB.Recordset
		
		sSql = "SELECT * FROM REMAG_LOG"
		sSql = sSql & " WHERE "
		sSql = sSql & " rmlCodPessoa = " & CStr(mrmlCodPessoa)
		sSql = sSql & " AND rmlDataCompet = " & CStr(mrmlDataCompet)
		' Execute returns a new recordset that replaces the one just created. The keys are numbers
		' and go in unquoted: CodPessoa 15 and DataCompet 3 give WHERE rmlCodPessoa = 15 AND
		' rmlDataCompet = 3.
		mvarDset = mvarCn.Execute(sSql, , 0)
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' Loads the first row and sets Retorno 0; any further rows are reached through LeProximo.
		sMoveDados()
		
ErrorHandler: 
		Exit Sub
TrataErro: 
		' Any error above, including one from Execute, lands here with Retorno 2.
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
		GoTo ErrorHandler
		
	End Sub
	
	''' <summary>
	''' Looks up one stored value for a person and competence passed as arguments, leaving this
	''' object's fields and Retorno unchanged. It returns an empty string when there is no row, the
	''' column is NULL or pCampo is not handled, and "-1" on error.
	''' </summary>
	Public Function GetLogColab(ByVal PCodPessoa As Integer, ByVal pCompet As Integer, ByVal pCampo As Short) As String
		
		Dim sSQL As String
		Dim rsLog As ADODB.Recordset
		
		GetLogColab = ""
		
		sSQL = ""
		On Error GoTo TrataErro
		
		sSQL = "SELECT * FROM REMAG_LOG WHERE rmlCodPessoa = " & PCodPessoa
		sSQL = sSQL & " AND rmlDataCompet = " & pCompet
		
		' Uses the global connection rather than BD, so it needs neither BD nor MontaSet on this
		' object.
		rsLog = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
		
		If Not rsLog.EOF Then
			
			' Only pCampo 1 is handled, returning rmlPIS; any other value leaves the result empty.
			If pCampo = 1 Then
				If Not IsDBNull(rsLog.Fields("rmlPIS").Value) Then
					GetLogColab = rsLog.Fields("rmlPIS").Value
				End If
			End If
			
		End If
ErrorHandler: 
		' Reached on both the success and the error path, so the recordset is closed either way.
		If rsLog IsNot Nothing AndAlso rsLog.State <> ADODB.ObjectStateEnum.adStateClosed Then rsLog.Close()
		rsLog = Nothing
		Exit Function
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Get Log SEFIP")
		GetLogColab = "-1"
		Resume ErrorHandler
		
	End Function
	
	''' <summary>
	''' Replaces the stored rows for the current key with one row built from all the fields.
	''' </summary>
	Public Sub Salva()
		On Error GoTo TrataErro
		
		Dim sSql As String
		Dim bTrans As Boolean
		
		' The delete and insert run inside one transaction on mvarCn, so the new row replaces
		' every earlier row for this person and competence.
		sSql = "DELETE FROM REMAG_LOG WHERE rmlCodPessoa = " & CStr(mrmlCodPessoa)
		sSql = sSql & " AND rmlDataCompet = " & CStr(mrmlDataCompet)
		' bTrans is set only after BeginTrans returns, so a failing BeginTrans does not lead to a
		' rollback below.
		mvarCn.BeginTrans()
		bTrans = True
		mvarCn.Execute(sSql)
		
		sSql = "INSERT INTO REMAG_LOG("
		sSql = sSql & "rmlCodPessoa,"
		sSql = sSql & "rmlDataCompet,"
		sSql = sSql & "rmlCTPSNumero,"
		sSql = sSql & "rmlCTPSSerie,"
		sSql = sSql & "rmlNomeColab,"
		sSql = sSql & "rmlPIS,"
		sSql = sSql & "rmlNroRegistro,"
		sSql = sSql & "rmlDtNascim,"
		sSql = sSql & "rmlDtAdmissao,"
		sSql = sSql & "rmlDtOpcao,"
		sSql = sSql & "rmlDtAfast,"
		sSql = sSql & "rmlCodAfast,"
		sSql = sSql & "rmlUnidTrab,"
		sSql = sSql & "rmlGerar,"
		sSql = sSql & "rmlCPF,"
		sSql = sSql & "rmlEndLograd,"
		sSql = sSql & "rmlEndBairro,"
		sSql = sSql & "rmlEndCidade,"
		sSql = sSql & "rmlEndEstado,"
		sSql = sSql & "rmlEndCEP,"
		sSql = sSql & "rmlReserva,"
		sSql = sSql & "rmlCodCBO)"
		sSql = sSql & " VALUES ("
		sSql = sSql & CStr(mrmlCodPessoa) & ","
		sSql = sSql & CStr(mrmlDataCompet) & ","
		' Text values pass either through CR_fCheckTexto or through Replace, which doubles single
		' quotes: a CTPSSerie of A'1 is written as 'A''1'.
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlCTPSNumero) & "',"
		sSql = sSql & "'" & Replace(mrmlCTPSSerie, "'", "''") & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlNomeColab) & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlPIS) & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlNroRegistro) & "',"
		
		' Trim turns a Nothing date into an empty string as well, so a date never set since
		' construction is written as NULL.
		If Trim(mrmlDtNascim) = "" Then
			sSql = sSql & "NULL,"
		Else
			' The formatted date is appended exactly as returned; no quotes are added here.
			sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mrmlDtNascim, mvarTipoBanco, "") & ","
		End If
		
		If Trim(mrmlDtAdmissao) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mrmlDtAdmissao, mvarTipoBanco, "") & ","
		End If
		
		If Trim(mrmlDtOpcao) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mrmlDtOpcao, mvarTipoBanco, "") & ","
		End If
		
		If Trim(mrmlDtAfast) = "" Then
			sSql = sSql & "NULL,"
		Else
			sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mrmlDtAfast, mvarTipoBanco, "") & ","
		End If
		
		sSql = sSql & "'" & Replace(mrmlCodAfast, "'", "''") & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlUnidTrab) & "',"
		sSql = sSql & "'" & Replace(mrmlGerar, "'", "''") & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlCPF) & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlEndLograd) & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlEndBairro) & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlEndCidade) & "',"
		sSql = sSql & "'" & Replace(mrmlEndEstado, "'", "''") & "',"
		sSql = sSql & "'" & Replace(mrmlEndCEP, "'", "''") & "',"
		sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmlReserva) & "',"
		sSql = sSql & "'" & Replace(mrmlCodCBO, "'", "''") & "')"
		
		mvarCn.Execute(sSql)
		' Clearing bTrans after the commit keeps the handler below from rolling back a committed
		' transaction.
		mvarCn.CommitTrans()
		bTrans = False
		mvarRetorno = 0
ErrorHandler: 
		' Also reached after success with bTrans False, so a rollback happens only after a failure
		' while the transaction was open.
		If bTrans Then
			bTrans = False
			mvarCn.RollbackTrans()
		End If
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description & "Sql.: " & sSql, 0, "Método: Salva")
		' Retorno 2 rolls back the DELETE together with the INSERT, so the earlier row is kept.
		mvarRetorno = 2
		Resume ErrorHandler
		
	End Sub
	
	''' <summary>
	''' Copies the current row into the fields, turning NULL into 0 or an empty string, and sets
	''' Retorno 0. It overwrites the key fields too, so a later Salva or Exclui acts on the key of
	''' the loaded row.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		' Checks for a missing recordset or end of rows, so LeProximo and MontaSet can call this
		' without checking first.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCodPessoa").Value) Then
			mrmlCodPessoa = 0
		Else
			mrmlCodPessoa = CInt(mvarDset.Fields("rmlCodPessoa").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("rmlDataCompet").Value) Then
			mrmlDataCompet = 0
		Else
			mrmlDataCompet = CInt(mvarDset.Fields("rmlDataCompet").Value)
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCTPSNumero").Value) Then
			mrmlCTPSNumero = ""
		Else
			mrmlCTPSNumero = mvarDset.Fields("rmlCTPSNumero").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCTPSSerie").Value) Then
			mrmlCTPSSerie = ""
		Else
			mrmlCTPSSerie = mvarDset.Fields("rmlCTPSSerie").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlNomeColab").Value) Then
			mrmlNomeColab = ""
		Else
			mrmlNomeColab = mvarDset.Fields("rmlNomeColab").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlPIS").Value) Then
			mrmlPIS = ""
		Else
			mrmlPIS = mvarDset.Fields("rmlPIS").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlNroRegistro").Value) Then
			mrmlNroRegistro = ""
		Else
			mrmlNroRegistro = mvarDset.Fields("rmlNroRegistro").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlDtNascim").Value) Then
			mrmlDtNascim = ""
		Else
			' With Option Strict Off, a date value is converted to text implicitly here, and Salva
			' later reformats that text.
			mrmlDtNascim = mvarDset.Fields("rmlDtNascim").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlDtAdmissao").Value) Then
			mrmlDtAdmissao = ""
		Else
			mrmlDtAdmissao = mvarDset.Fields("rmlDtAdmissao").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlDtOpcao").Value) Then
			mrmlDtOpcao = ""
		Else
			mrmlDtOpcao = mvarDset.Fields("rmlDtOpcao").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlDtAfast").Value) Then
			mrmlDtAfast = ""
		Else
			mrmlDtAfast = mvarDset.Fields("rmlDtAfast").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCodAfast").Value) Then
			mrmlCodAfast = ""
		Else
			mrmlCodAfast = mvarDset.Fields("rmlCodAfast").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlUnidTrab").Value) Then
			mrmlUnidTrab = ""
		Else
			mrmlUnidTrab = mvarDset.Fields("rmlUnidTrab").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlGerar").Value) Then
			mrmlGerar = ""
		Else
			mrmlGerar = mvarDset.Fields("rmlGerar").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCPF").Value) Then
			mrmlCPF = ""
		Else
			mrmlCPF = mvarDset.Fields("rmlCPF").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlEndLograd").Value) Then
			mrmlEndLograd = ""
		Else
			mrmlEndLograd = mvarDset.Fields("rmlEndLograd").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlEndBairro").Value) Then
			mrmlEndBairro = ""
		Else
			mrmlEndBairro = mvarDset.Fields("rmlEndBairro").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlEndCidade").Value) Then
			mrmlEndCidade = ""
		Else
			mrmlEndCidade = mvarDset.Fields("rmlEndCidade").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlEndEstado").Value) Then
			mrmlEndEstado = ""
		Else
			mrmlEndEstado = mvarDset.Fields("rmlEndEstado").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlEndCEP").Value) Then
			mrmlEndCEP = ""
		Else
			mrmlEndCEP = mvarDset.Fields("rmlEndCEP").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlReserva").Value) Then
			mrmlReserva = ""
		Else
			mrmlReserva = mvarDset.Fields("rmlReserva").Value
		End If
		
		If IsDBNull(mvarDset.Fields("rmlCodCBO").Value) Then
			mrmlCodCBO = ""
		Else
			mrmlCodCBO = mvarDset.Fields("rmlCodCBO").Value
		End If
		
		mvarRetorno = 0
		Exit Sub
		
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		' Fields copied before the failing column keep their new values, while the rest keep the
		' old ones.
		mvarRetorno = 2
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' Deletes every row for the current key outside any transaction. A delete that matches no row
	''' is not an error, so Retorno is still 0.
	''' </summary>
	Public Sub Exclui()
		Dim sSql As String
		
		On Error GoTo TrataErro
		
		sSql = ""
		
		sSql = "DELETE FROM REMAG_LOG"
		sSql = sSql & " WHERE "
		sSql = sSql & " rmlCodPessoa = " & CStr(mrmlCodPessoa)
		sSql = sSql & " AND rmlDataCompet = " & CStr(mrmlDataCompet)
		mvarCn.Execute(sSql)
		mvarRetorno = 0
		
ErrorHandler: 
		Exit Sub
TrataErro: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		GoTo ErrorHandler
		
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row. A failing MoveNext is
	''' reported and sets Retorno 2.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarDset.MoveNext()
		If Err.Number <> 0 Then
			CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: LeProximo")
			mvarRetorno = 2
			Exit Sub
		End If
		' Past the last row Retorno becomes 1; otherwise sMoveDados loads the new row and sets
		' Retorno itself.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Errors while closing are ignored, so disposal does not raise.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		If mvarDset IsNot Nothing AndAlso mvarDset.State <> ADODB.ObjectStateEnum.adStateClosed Then mvarDset.Close()
		mvarDset = Nothing
	End Sub
	
	''' <summary>
	''' TipoBanco starts at -1 so MontaSet can tell it was never set. The date fields are not set
	''' here and start as Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mvarTipoBanco = -1
		mrmlCTPSNumero = ""
		mrmlCTPSSerie = ""
		mrmlNomeColab = ""
		mrmlPIS = ""
		mrmlNroRegistro = ""
		mrmlCodAfast = ""
		mrmlUnidTrab = ""
		mrmlGerar = ""
		mrmlCPF = ""
		mrmlEndLograd = ""
		mrmlEndBairro = ""
		mrmlEndCidade = ""
		mrmlEndEstado = ""
		mrmlEndCEP = ""
		mrmlReserva = ""
		mrmlCodCBO = ""
		Class_Initialize_VB6()
	End Sub
	
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' Only the recordset is closed and dropped. The connection is left open for its owner.
		Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is not consulted; every call closes the recordset the same way.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
