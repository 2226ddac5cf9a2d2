Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods

''' <summary>
''' Reads and writes ESO_S2399_REMUN rows. Each row holds one worker key within a generation,
''' identified by DataGeracao, HoraGeracao, CodEmpresa and Competencia. The fields mirror the
''' columns and the methods build SQL straight from them, so the key fields must be set before
''' MontaSet, BuscaChave, Salva or Exclui.
''' </summary>
Friend Class o77EsoS2399Rem
	Implements IDisposable
	'*************************************************************************************
	' Data.......: 31/01/2018 ..
	' Tipo.......: Classe .. (Basedado em classe modelo de Command Y)
	' Objetivo...: Classe da tabela ESO_S2399_REMUN, utilizada nos relatórios de legislação .. DraneRio .
	'*************************************************************************************

	Private Const ctObj As String = "o77EsoS2399Rem" 'Nome da classe para fins de tratamento de erros
	''' <summary>
	''' These two carry BuscaChave's answer to Salva. Salva will not run until mBuscaChave is True.
	''' </summary>
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Result of the last call: 0 success, 1 no row or end of set, 2 error already passed to
	''' CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' True lists the whole generation in MontaSet; False restricts it to chvIdentificacao.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database type set through BDClasse. It stays -1 until set, and the value 1 changes the
	''' receipt filter in VerifExistenciaRecAnterior.
	''' </summary>
	Private mTipoBanco As Short
	'
	'--------------------------------------------------------------------------------------
	' Variaveis para uso nas propriedades da classe
	'--------------------------------------------------------------------------------------
	'
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mIndExportacao As String
	Private mExportado As String
	Private mEvento As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mnomeTrab As String
	Private mindMV As Short
	Private mCodCateg As String
	Private mmtvDeslig As String
	''' <summary>
	''' Like DataGeracao, kept as Object so that "" can stand for a NULL date read by sMoveDados.
	''' </summary>
	Private mdtDeslig As Object
	Private mdtFimQuar As Object
	Private mnrReciboRetorno As String
	Private midPensaoAlim As Short
	Private mpercAliment As Double
	Private mvrPensaoAlim As Double
	Private mnovoCPF As String
    '
    '--------------------------------------------------------------------------------------
    ' Propriedades da classe
    '--------------------------------------------------------------------------------------
    '
    Public Property novoCPF() As String
        Get
            novoCPF = mnovoCPF
        End Get
        Set(ByVal Value As String)
            mnovoCPF = Value
        End Set

    End Property
	Public Property idPensaoAlim() As Short
		Get
			idPensaoAlim = midPensaoAlim
		End Get
		Set(ByVal Value As Short)
			midPensaoAlim = Value
		End Set

	End Property
	Public Property vrPensaoAlim() As Double
		Get
			vrPensaoAlim = mvrPensaoAlim
		End Get
		Set(ByVal Value As Double)
			mvrPensaoAlim = Value
		End Set

	End Property
	Public Property percAliment() As Double
		Get
			percAliment = mpercAliment
		End Get
		Set(ByVal Value As Double)
			mpercAliment = Value
		End Set

	End Property
	Public Property indMV() As Short
		Get
			indMV = mindMV
		End Get
		Set(ByVal Value As Short)
			mindMV = Value
		End Set

	End Property
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set

    End Property
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set

	End Property
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set

	End Property
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set

	End Property
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set

	End Property
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set

	End Property
	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set

	End Property
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set

	End Property
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set

	End Property
	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set

	End Property
	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set

	End Property
	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set

	End Property
	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set

	End Property
	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set

	End Property
	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set

	End Property
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set

	End Property
	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set

	End Property
	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set

	End Property
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set

	End Property
	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set

	End Property
	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set

	End Property
	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set

	End Property
	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set

	End Property
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set

	End Property
	Public Property CodCateg() As String
		Get
			CodCateg = mCodCateg
		End Get
		Set(ByVal Value As String)
			mCodCateg = Value
		End Set

	End Property
	Public Property mtvDeslig() As String
		Get
			mtvDeslig = mmtvDeslig
		End Get
		Set(ByVal Value As String)
			mmtvDeslig = Value
		End Set

	End Property
	Public Property dtDeslig() As Object
		Get
			dtDeslig = mdtDeslig
		End Get
		Set(ByVal Value As Object)
			mdtDeslig = Value
		End Set

	End Property
	Public Property dtFimQuar() As Object
		Get
			dtFimQuar = mdtFimQuar
		End Get
		Set(ByVal Value As Object)
			mdtFimQuar = Value
		End Set

	End Property
	Public Property nrReciboRetorno() As String
		Get
			nrReciboRetorno = mnrReciboRetorno
		End Get
		Set(ByVal Value As String)
			mnrReciboRetorno = Value
		End Set

	End Property
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			'UPGRADE_NOTE: O objeto mCnx pode não ser destruído antes que seja estabelecida uma nova referência. Clique aqui para obter mais informações.
			'UPGRADE_NOTE: Object mCnx não foi regredido. Clique aqui para obter mais informações.
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning the connection also switches the class to whole-set mode. MontaSet then
			' lists every row of the generation, ordered by branch and name. A caller that wants
			' only the row for chvIdentificacao must set TotalSet to False after setting
			' BDConexao, not before, because this line overrides it.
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

	Public WriteOnly Property OrdemSet() As Short

		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	'
	'--------------------------------------------------------------------------------------
	' Função que monta o Set de dados da Classe
	'--------------------------------------------------------------------------------------
	'
	Public Sub MontaSet()
		' Loads the first matching row into the properties. It needs BDConexao and BDClasse set;
		' without them it reports error 1002 or 1020 and sets Retorno to 2. Retorno 1 means no row
		' matched. The filter includes NroFilial, which BuscaChave does not use.
		On Error GoTo TrataErro

		Dim sSQL As String

		If mCnx Is Nothing Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		If mTipoBanco = -1 Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

		mDset = Nothing
		'UPGRADE_NOTE: O objeto mDset pode não ser destruído antes que seja estabelecida uma nova referência. Clique aqui para obter mais informações.
		'UPGRADE_NOTE: Object mDset não foi regredido. Clique aqui para obter mais informações.
		mDset = New ADODB.Recordset

		' The statement is built with typed markers and passed through CR_Traduz; only its
		' CR_SQLGerado reaches the connection. Text values go inside $[...], whole numbers after
		' %, Doubles after # and dates after @, and every method here follows the same convention.
		sSQL = "SELECT * FROM ESO_S2399_REMUN"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND NroFilial = %" & mNroFilial
		'
		'UPGRADE_NOTE: O objeto gAbrirSomenteEvento pode ser destruído após a próxima coleta de lixo. Clique aqui para obter mais informações.
		If CR77LibWS_eSocial.gAbrirSomenteEvento = True And midEvento <> "" Then
			' The global flag is cleared right after use, so it narrows only this one query. A
			' later MontaSet lists all events unless the flag is set again.
			sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
			'UPGRADE_NOTE: O objeto gAbrirSomenteEvento não foi coletado. Clique aqui para obter mais informações.
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		'
		If mTotalSet = False Then
			' In single-row mode the key completes the filter. In whole-set mode there is no key
			' filter, and rows are sorted by branch and name instead.
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Else
			sSQL = sSQL & " Order By NroFilial, nomeTrab ASC"
		End If
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		If mDset.EOF = True Then
			' With Retorno 1 the properties keep their previous values, so check it before reading
			' them.
			mRetorno = 1
			Exit Sub
		Else
			Call sMoveDados()
		End If
		'
		Exit Sub

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	'
	'--------------------------------------------------------------------------------------
	' Verifica a existencia da chave da Classe ESO_S2399_REMUN
	'--------------------------------------------------------------------------------------
	'
	Public Function BuscaChave() As Boolean
		' Checks whether a row exists for generation date, time, company, competence and key,
		' ignoring NroFilial. The result is kept in mChaveExiste and mBuscaChave for Salva. On any
		' failure the function returns False and mBuscaChave stays False, so Salva refuses to run.
		On Error GoTo TrataErro
		'
		Dim sSQL As String
		Dim lDset As ADODB.Recordset
		'
		mBuscaChave = False
		BuscaChave = False

		If mCnx Is Nothing Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		'
		sSQL = "SELECT * FROM ESO_S2399_REMUN"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				Exit Function
			End If
		End With
		'
		If lDset.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		'
		mBuscaChave = True
		'
TrataFim: 
		'UPGRADE_NOTE: O objeto lDset pode não ser destruído antes que seja estabelecida uma nova referência. Clique aqui para obter mais informações.
		'UPGRADE_NOTE: o objeto lDset foi coletado. Clique aqui para obter mais informações.
		lDset = Nothing
		Exit Function

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume TrataFim
	End Function

	''' <summary>
	''' Searches every generation of this company, competence and key in the current eSocial
	''' environment, not only the one in DataGeracao/HoraGeracao, and judges only the newest row. It
	''' returns True, with that row's receipt, only when the newest row has Exportado "S". Example:
	''' an older row sent with receipt R1 and a newer row marked "E" give False and "", because the
	''' "E" row sorts first. On the two guard exits below, the parameter keeps the caller's value
	''' and the result is False.
	''' </summary>
	Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		On Error GoTo TrataErro

		Dim sSQL As String
		Dim lDset As ADODB.Recordset

		If mCnx Is Nothing Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		If mTipoBanco = -1 Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		' Cleared before the query, so from here on every exit returns "" unless a sent receipt is
		' found.
		pnrReciboRetorno = ""
        sSQL = "SELECT * FROM ESO_S2399_REMUN"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        ' The environment comes from the global current setting, not from the mtpAmb field of this
        ' instance.
        sSQL = sSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' Only when BDClasse is not 1 is the extra receipt comparison added; with type 1 any
        ' non-null receipt qualifies.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' The descending order puts the latest generation first, and only that first row is read
        ' below.
        sSQL = sSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
				Exit Function
			End If
		End With

		If Not lDset.EOF Then
			' A newest row marked "E" yields no receipt, even when an earlier row was marked "S".
			If lDset("Exportado").Value = "S" Then
				pnrReciboRetorno = "" & lDset("nrReciboRetorno").Value
				VerifExistenciaRecAnterior = True
			Else
				pnrReciboRetorno = ""
				VerifExistenciaRecAnterior = False
			End If
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If

TrataFim: 
		lDset = Nothing
		Exit Function

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		Resume TrataFim

	End Function

	'
	'--------------------------------------------------------------------------------------
	' Grava ou Atualiza os daos da classe
	'--------------------------------------------------------------------------------------
	'
	Public Sub Salva(ByVal pModo As Short)
		' Writes the current property values. BuscaChave must have run first for this key, or
		' error 1024 is raised. pModo 1 inserts, and is refused with error 15 if the key exists.
		' Any other pModo updates, and is refused with error 45 if the key does not exist. Retorno
		' becomes 0 on success and 2 on a refused mode or a caught error.
		On Error GoTo TrataErro

		Dim sSQL As String
		Dim nModo As Short
		'
		If mBuscaChave = False Then
			'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		Else
			If mChaveExiste = False Then
				If pModo = 1 Then
					nModo = 1
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				End If
			Else
				If pModo = 1 Then
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
					mRetorno = 2
					Exit Sub
				Else
					nModo = 0
				End If
			End If
		End If
		'
TrataInicio: 
		If nModo = 1 Then
			' The column list and the VALUES list are matched by position, so a new column needs
			' its value at the same place below. pensAlim and vrAlim are the table's names for
			' idPensaoAlim and vrPensaoAlim.
			sSQL = "INSERT INTO ESO_S2399_REMUN("
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "cpfTrab,"
			sSQL = sSQL & "nisTrab,"
			sSQL = sSQL & "CodPessoa,"
			sSQL = sSQL & "chvIdentificacao,"
			sSQL = sSQL & "matricula,"
			sSQL = sSQL & "ESTipoCategoria,"
			sSQL = sSQL & "ESTipoVinculo,"
			sSQL = sSQL & "IndExportacao,"
			sSQL = sSQL & "Exportado,"
			sSQL = sSQL & "Evento,"
			sSQL = sSQL & "idEvento,"
			sSQL = sSQL & "indRetificacao,"
			sSQL = sSQL & "nrRecibo,"
			sSQL = sSQL & "tpAmb,"
			sSQL = sSQL & "procEmi,"
			sSQL = sSQL & "verProc,"
			sSQL = sSQL & "tpInscricao,"
			sSQL = sSQL & "nrInscricao,"
			sSQL = sSQL & "nomeTrab,"
			sSQL = sSQL & "indMV,"
			sSQL = sSQL & "codCateg,"
			sSQL = sSQL & "mtvDeslig,"
			sSQL = sSQL & "dtDeslig,"
			sSQL = sSQL & "dtFimQuar,"
			sSQL = sSQL & "pensAlim,"
			sSQL = sSQL & "percAliment,"
			sSQL = sSQL & "vrAlim,"
            sSQL = sSQL & "novoCPF,"
            sSQL = sSQL & "nrReciboRetorno)"

			sSQL = sSQL & " VALUES ("
			' A blank generation date is written as NULL rather than as an empty date literal;
			' dtDeslig and dtFimQuar below follow the same rule.
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mDataGeracao & ","
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			sSQL = sSQL & "%" & mCompetencia & ","
			sSQL = sSQL & "%" & mNroFilial & ","
			sSQL = sSQL & "$[" & mcpfTrab & "],"
			sSQL = sSQL & "$[" & mnisTrab & "],"
			sSQL = sSQL & "%" & mCodPessoa & ","
			sSQL = sSQL & "$[" & mchvIdentificacao & "],"
			sSQL = sSQL & "$[" & mmatricula & "],"
			sSQL = sSQL & "%" & mESTipoCategoria & ","
			sSQL = sSQL & "%" & mESTipoVinculo & ","
			sSQL = sSQL & "$[" & mIndExportacao & "],"
			sSQL = sSQL & "$[" & mExportado & "],"
			sSQL = sSQL & "$[" & mEvento & "],"
			sSQL = sSQL & "$[" & midEvento & "],"
			sSQL = sSQL & "%" & mindRetificacao & ","
			sSQL = sSQL & "$[" & mnrRecibo & "],"
			sSQL = sSQL & "%" & mtpAmb & ","
			sSQL = sSQL & "%" & mprocEmi & ","
			sSQL = sSQL & "$[" & mverProc & "],"
			sSQL = sSQL & "%" & mtpInscricao & ","
			sSQL = sSQL & "$[" & mnrInscricao & "],"
			sSQL = sSQL & "$[" & mnomeTrab & "],"
			sSQL = sSQL & "%" & mindMV & ","
			sSQL = sSQL & "$[" & mCodCateg & "],"
			sSQL = sSQL & "$[" & mmtvDeslig & "],"
			If Trim(mdtDeslig) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtDeslig & ","
			End If
			If Trim(mdtFimQuar) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & "@" & mdtFimQuar & ","
			End If
			sSQL = sSQL & "%" & midPensaoAlim & ","
			sSQL = sSQL & "#" & mpercAliment & ","
			sSQL = sSQL & "#" & mvrPensaoAlim & ","
            sSQL = sSQL & "$[" & mnovoCPF & "],"
            sSQL = sSQL & "$[" & mnrReciboRetorno & "])"
		Else
			' The key columns DataGeracao, HoraGeracao, CodEmpresa, Competencia and
			' chvIdentificacao appear only in the WHERE clause, so an update never moves a row to
			' another key.
			sSQL = "UPDATE ESO_S2399_REMUN SET "
			sSQL = sSQL & "NroFilial = %" & mNroFilial & ","
			sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
			sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
			sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
			sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
			sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
			sSQL = sSQL & "Exportado =$[" & mExportado & "],"
			sSQL = sSQL & "Evento =$[" & mEvento & "],"
			sSQL = sSQL & "idEvento =$[" & midEvento & "],"
			sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
			sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
			sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
			sSQL = sSQL & "procEmi = %" & mprocEmi & ","
			sSQL = sSQL & "verProc =$[" & mverProc & "],"
			sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
			sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
			sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
			sSQL = sSQL & "indMV = %" & mindMV & ","
			sSQL = sSQL & "codCateg =$[" & mCodCateg & "],"
			sSQL = sSQL & "mtvDeslig =$[" & mmtvDeslig & "],"
			' The update tests with IsDate6 rather than Trim, so any value IsDate6 rejects, not
			' only a blank one, is stored as NULL.
			If IsDate6(mdtDeslig) = False Then
				sSQL = sSQL & "dtDeslig = NULL,"
			Else
				sSQL = sSQL & "dtDeslig = @" & mdtDeslig & ","
			End If
			If IsDate6(mdtFimQuar) = False Then
				sSQL = sSQL & "dtFimQuar = NULL,"
			Else
				sSQL = sSQL & "dtFimQuar = @" & mdtFimQuar & ","
			End If
			sSQL = sSQL & "PensAlim = %" & midPensaoAlim & ","
			sSQL = sSQL & "percAliment = #" & mpercAliment & ","
			sSQL = sSQL & "vrAlim = #" & mvrPensaoAlim & ","
            sSQL = sSQL & "novoCPF =$[" & mnovoCPF & "],"
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND Competencia = %" & mCompetencia
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		'
		mRetorno = 0
		'
TrataFim: 
		Exit Sub

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			' When the error routine returns 4, the statement is rebuilt from the current field
			' values and run again. nModo keeps the mode chosen before the label, so a retry never
			' repeats the key check.
			Resume TrataInicio
		Else
			mRetorno = 2
			Resume TrataFim
		End If

	End Sub

	'
	'--------------------------------------------------------------------------------------
	' Move os dados da tabela para as propriedades da classe
	'--------------------------------------------------------------------------------------
	'
	Private Sub sMoveDados()
		' Copies the current row into the fields. A NULL text or date column becomes "" and a NULL
		' number becomes 0, so a date read as NULL is written back as NULL by Salva's insert.
		' Retorno is 0 after a full copy and 1 when there is no current row. It is 2 when a column
		' cannot be read or converted; the fields copied before that point are already
		' overwritten.
		On Error GoTo TrataErro

		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If

		If IsDBNull(mDset("DataGeracao").Value) = True Then
			mDataGeracao = ""
		Else
            mDataGeracao = mDset("DataGeracao").Value
		End If

		If IsDBNull(mDset("HoraGeracao").Value) = True Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset("HoraGeracao").Value
		End If

		If IsDBNull(mDset("CodEmpresa").Value) = True Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset("CodEmpresa").Value
		End If

		If IsDBNull(mDset("Competencia").Value) = True Then
			mCompetencia = 0
		Else
			mCompetencia = mDset("Competencia").Value
		End If

		If IsDBNull(mDset("NroFilial").Value) = True Then
			mNroFilial = 0
		Else
			mNroFilial = mDset("NroFilial").Value
		End If

		If IsDBNull(mDset("cpfTrab").Value) = True Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset("cpfTrab").Value
		End If

		If IsDBNull(mDset("nisTrab").Value) = True Then
			mnisTrab = ""
		Else
			mnisTrab = mDset("nisTrab").Value
		End If

		If IsDBNull(mDset("CodPessoa").Value) = True Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset("CodPessoa").Value
		End If

		If IsDBNull(mDset("chvIdentificacao").Value) = True Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset("chvIdentificacao").Value
		End If

		If IsDBNull(mDset("matricula").Value) = True Then
			mmatricula = ""
		Else
			mmatricula = mDset("matricula").Value
		End If

		If IsDBNull(mDset("ESTipoCategoria").Value) = True Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset("ESTipoCategoria").Value
		End If

		If IsDBNull(mDset("ESTipoVinculo").Value) = True Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset("ESTipoVinculo").Value
		End If

		If IsDBNull(mDset("IndExportacao").Value) = True Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset("IndExportacao").Value
		End If

		If IsDBNull(mDset("Exportado").Value) = True Then
			mExportado = ""
		Else
			mExportado = mDset("Exportado").Value
		End If

		If IsDBNull(mDset("Evento").Value) = True Then
			mEvento = ""
		Else
			mEvento = mDset("Evento").Value
		End If

		If IsDBNull(mDset("idEvento").Value) = True Then
			midEvento = ""
		Else
			midEvento = mDset("idEvento").Value
		End If

		If IsDBNull(mDset("indRetificacao").Value) = True Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset("indRetificacao").Value
		End If

		If IsDBNull(mDset("nrRecibo").Value) = True Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset("nrRecibo").Value
		End If

		If IsDBNull(mDset("tpAmb").Value) = True Then
			mtpAmb = 0
		Else
			mtpAmb = mDset("tpAmb").Value
		End If

		If IsDBNull(mDset("procEmi").Value) = True Then
			mprocEmi = 0
		Else
			mprocEmi = mDset("procEmi").Value
		End If

		If IsDBNull(mDset("verProc").Value) = True Then
			mverProc = ""
		Else
			mverProc = mDset("verProc").Value
		End If

		If IsDBNull(mDset("tpInscricao").Value) = True Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset("tpInscricao").Value
		End If

		If IsDBNull(mDset("nrInscricao").Value) = True Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset("nrInscricao").Value
		End If

		If IsDBNull(mDset("nomeTrab").Value) = True Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset("nomeTrab").Value
		End If

		If IsDBNull(mDset("indMV").Value) = True Then
			mindMV = 0
		Else
			mindMV = mDset("indMV").Value
		End If

		If IsDBNull(mDset("CodCateg").Value) = True Then
			mCodCateg = ""
		Else
			mCodCateg = mDset("CodCateg").Value
		End If

		If IsDBNull(mDset("mtvDeslig").Value) = True Then
			mmtvDeslig = ""
		Else
			mmtvDeslig = mDset("mtvDeslig").Value
		End If

		If IsDBNull(mDset("dtDeslig").Value) = True Then
			mdtDeslig = ""
		Else
			mdtDeslig = mDset("dtDeslig").Value
		End If

		If IsDBNull(mDset("dtFimQuar").Value) = True Then
			mdtFimQuar = ""
		Else
			mdtFimQuar = mDset("dtFimQuar").Value
		End If

		If IsDBNull(mDset("PensAlim").Value) = True Then
			midPensaoAlim = 0
		Else
			midPensaoAlim = mDset("PensAlim").Value
		End If

		If IsDBNull(mDset("percAliment").Value) = True Then
			mpercAliment = 0
		Else
			' percAliment and vrAlim pass through CR_fFormataValor before they are stored in the
			' Double fields.
			mpercAliment = CR77Lib.oLib.CR_fFormataValor(mDset("percAliment").Value)
		End If

		If IsDBNull(mDset("vrAlim").Value) = True Then
			mvrPensaoAlim = 0
		Else
			mvrPensaoAlim = CR77Lib.oLib.CR_fFormataValor(mDset("vrAlim").Value)
		End If

		If IsDBNull(mDset("novoCPF").Value) = True Then
            mnovoCPF = ""
        Else
            mnovoCPF = mDset("novoCPF").Value
        End If

		If IsDBNull(mDset("nrReciboRetorno").Value) = True Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset("nrReciboRetorno").Value
		End If

		mRetorno = 0

		Exit Sub
TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub

	'
	'--------------------------------------------------------------------------------------
	' Exclui um registro da tabela de acordo com as chaves
	'--------------------------------------------------------------------------------------
	'
	Public Sub Exclui()
		' Deletes unsent rows of one generation together with their rows in the six detail tables.
		' Rows whose Exportado is "S" or "E" are never touched.
		On Error GoTo TrataErro

		Dim sSQL As String
		Dim lDset As Recordset

		sSQL = "SELECT * FROM ESO_S2399_REMUN"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		' A NULL Exportado counts as unsent. Without the Is Null branch such rows would fail both
		' <> tests and be kept.
		sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' NroFilial 0 selects batch mode: every unsent row of that date, time, company and
		' competence is deleted. Any other value limits it to the row of that branch and key.
		If mNroFilial <> 0 Then
			sSQL = sSQL & " AND NroFilial = %" & mNroFilial
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With

		Do While Not (lDset.EOF)

			sSQL = "DELETE FROM ESO_S2399_REMUN"
			sSQL = sSQL & " WHERE "
			' Each delete takes its key from the selected row, so in batch mode every worker's
			' detail rows go with their own main row.
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & lDset("chvIdentificacao").Value & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & lDset("chvIdentificacao").Value & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC_ITENS"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & lDset("chvIdentificacao").Value & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					mRetorno = 2
					Exit Sub
				End If
			End With
			'
			' the other child tables that ExcluiVinc also deletes
			For Each lTabela As String In New String() {"ESO_S2399_REMUN_PROC_JUDICIAL", "ESO_S2399_REMUN_OUTR_REM_MV", "ESO_S2399_REMUN_REC_PLSAUOP", "ESO_S2399_REMUN_REC_PLSAUOPDP"}
				sSQL = "DELETE FROM " & lTabela
				sSQL = sSQL & " WHERE "
				sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
				sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
				sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
				sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
				sSQL = sSQL & " AND chvIdentificacao =$[" & lDset("chvIdentificacao").Value & "]"
				With CR77Lib.oSQL
					If .CR_Traduz(sSQL, False) = True Then
						Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
					Else
						Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
						mRetorno = 2
						Exit Sub
					End If
				End With
			Next
			'
			lDset.MoveNext()

		Loop

		mRetorno = 0

		Exit Sub

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
	End Sub

	'
	'--------------------------------------------------------------------------------------
	' Exclui um registro da tabela de acordo com as chaves
	'--------------------------------------------------------------------------------------
	'
	Public Sub ExcluiVinc()
		' Deletes the unsent rows of this key in every generation of the company and competence
		' within the current eSocial environment, together with their rows in six detail tables.
		' Each statement runs on its own. If one cannot be translated the method stops there,
		' after the deletes already issued.
		On Error GoTo TrataErro

		Dim sSQL As String
		Dim lDset As Recordset

		sSQL = "SELECT * FROM ESO_S2399_REMUN"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' Rows of another environment are left alone, the same limit VerifExistenciaRecAnterior
		' uses.
		sSQL = sSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		'
		'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		With CR77Lib.oSQL
			'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
			If .CR_Traduz(sSQL, False) = True Then
				'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
				lDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
				Exit Sub
			End If
		End With

		Do While Not (lDset.EOF)

			sSQL = "DELETE FROM ESO_S2399_REMUN"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC_ITENS"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_PROC_JUDICIAL"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_OUTR_REM_MV"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOP"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			sSQL = "DELETE FROM ESO_S2399_REMUN_REC_PLSAUOPDP"
			sSQL = sSQL & " WHERE "
			sSQL = sSQL & " DataGeracao = @" & lDset("DataGeracao").Value
			sSQL = sSQL & " AND HoraGeracao =$[" & lDset("HoraGeracao").Value & "]"
			sSQL = sSQL & " AND CodEmpresa =$[" & lDset("CodEmpresa").Value & "]"
			sSQL = sSQL & " AND Competencia = %" & lDset("Competencia").Value
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			'
			'UPGRADE_WARNING: O objeto oSQL é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
			With CR77Lib.oSQL
				'UPGRADE_WARNING: O Método CR_Traduz possui argumento(s) ByRef e podem ter sido corrigidos. Clique aqui para obter mais informações.
				If .CR_Traduz(sSQL, False) = True Then
					'UPGRADE_WARNING: Definir um objeto com uma propriedade padrão pode gerar um comportamento inesperado. Considere especificar uma propriedade. Clique aqui para obter mais informações.
					Call mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
				Else
					'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
					Exit Sub
				End If
			End With
			'
			lDset.MoveNext()

		Loop

		mRetorno = 0

		Exit Sub

TrataErro: 
		'UPGRADE_WARNING: O objeto oErr é desconhecido(a) e pode ser obrigatório(a). Clique aqui para obter mais informações.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
	End Sub

	'
	'--------------------------------------------------------------------------------------
	' Faz a leitura do proximo registro no Set de dados
	'--------------------------------------------------------------------------------------
	'
	Public Sub LeProximo()
		' MontaSet already loaded the first row, so the first call here moves to the second.
		' Callers read with MontaSet, then, while Retorno is 0, use the properties and call
		' LeProximo. Retorno 1 marks the end of the set or a set that was never built. Errors
		' inside are not raised to the caller.
		On Error Resume Next
		'
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		Else
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			Else
				Call sMoveDados()
			End If
			'
		End If

	End Sub

	'--------------------------------------------------------------------------------------
	' Métodos de Inicialização e Término da Classe
	'--------------------------------------------------------------------------------------
	'
	Private Sub Class_Initialize_VB6()
		'
		' Esta rotina/função é chamdas quando a classe  instanciada
		'
	End Sub

	Private Sub Class_Terminate_VB6()
		On Error Resume Next

		' Destruição dos Recordset
		mDset = Nothing

		' Destruição dos objetos de conexão
		'UPGRADE_NOTE: o objeto mCnx foi coletado. Clique aqui para obter mais informações.
		mCnx = Nothing


		'
		' Esta rotina/função é chamada quando a instancia da classe é destruída
		'

	End Sub

	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 marks BDClasse as not set. MontaSet, BuscaChave and VerifExistenciaRecAnterior refuse
		' to run until a database type is assigned.
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
		midEvento = ""
		mnrRecibo = ""
		mverProc = ""
		mnrInscricao = ""
		mnomeTrab = ""
		mCodCateg = ""
		mmtvDeslig = ""
		mnrReciboRetorno = ""
        mnovoCPF = ""
        Class_Initialize_VB6()
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Dispose and the finalizer only drop this instance's references to the recordset and the
    ''' connection. This class never closes the connection; that is left to whoever opened it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' não altere este código. Coloque o código de limpeza em Dispose(disposing As Boolean).
        Dispose(False)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
