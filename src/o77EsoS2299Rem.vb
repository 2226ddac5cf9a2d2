Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods

''' <summary>
''' Reads and writes rows of the ESO_S2299_REMUN table through in-memory fields, building each SQL
''' statement as marked-up text that oSQL.CR_Traduz must accept before mCnx executes the generated
''' command. A caller first supplies a connection through BDConexao and a database kind other than
''' -1 through BDClasse, sets the key properties, then either reads with MontaSet and LeProximo,
''' which copy the current recordset row into the fields through sMoveDados, or writes with
''' BuscaChave followed by Salva. ExcluiVinc and Exclui remove unexported rows together with
''' matching rows in eight related ESO_S2299_REMUN_* tables. MontaSet, Salva, Exclui and LeProximo
''' leave their outcome in Retorno, while BuscaChave and VerifExistenciaRecAnterior return Booleans
''' instead.
''' </summary>
Friend Class o77EsoS2299Rem
	Implements System.IDisposable
	' ----------------------------------------------------------------------------------------------------
	' Dados da Conexao com o Banco de dados 
	' ----------------------------------------------------------------------------------------------------
	Private Const ctObj As String = "o77EsoS2299Rem"
	
	' ----------------------------------------------------------------------------------------------------
	' Variaves de Controle da Classe
	' ----------------------------------------------------------------------------------------------------
	' classe positionada ***
	Private mChaveExiste As Boolean = False
	
	' busca solicitada ***
	Private mBuscaChave As Boolean = False
	
	' objeto conexão **
	Private mCnx As ADODB.Connection = Nothing
	
	' objeto de recordset com a chave 
	Private mDset As ADODB.Recordset = Nothing
	
	' flag de resultados
	' 0 - Ok
	' 1 - Final de file
	' 2 - Erro
	Private mRetorno As Short
	
	' Variáveis com configuracoes de tratamento das tabelas relacionadas
	Private mTotalSet As Boolean ' Flag que determina se a Classe executa a montagem dos totais
	Private mOrdemSet As Short ' Relaciona a Ordem de como serão montados os sets dependentes
	''' <summary>
	''' The value -1 means no database kind has been given. MontaSet, BuscaChave and
	''' VerifExistenciaRecAnterior refuse to build any SQL (error 1020) until BDClasse stores
	''' another value. VerifExistenciaRecAnterior also reads it: when it equals 1, the extra
	''' comparison of nrReciboRetorno against the $[@@] marker is left out of its query.
	''' </summary>
	Private mTipoBanco As Short = - 1
	' ----------------------------------------------------------------------------------------------------
	' Propriedades dos atributos
	' ----------------------------------------------------------------------------------------------------
	' Chave 
	Private mDataGeracao As Object
	''' <summary>
	''' Together with mDataGeracao, mCodEmpresa, mCompetencia and mchvIdentificacao, this field
	''' forms the five-part row key used by BuscaChave and by the WHERE clause of the UPDATE in
	''' Salva. MontaSet filters on the first four parts plus mNroFilial and adds chvIdentificacao
	''' only when mTotalSet is False.
	''' </summary>
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	''' <summary>
	''' Besides filtering MontaSet, this value changes the reach of Exclui. With 0, Exclui deletes
	''' every unexported row of the generation key. With any other value, it deletes only the rows
	''' of this branch that also match mchvIdentificacao.
	''' </summary>
	Private mNroFilial As Short
	Private mcpfTrab As String = ""
	Private mnisTrab As String = ""
	Private mCodPessoa As Integer
	''' <summary>
	''' Works as the worker part of the key. ExcluiVinc uses this field, not the value read from
	''' each selected row, in all nine of its DELETE statements. Exclui uses the value from each row
	''' instead.
	''' </summary>
	Private mchvIdentificacao As String = ""
	Private mmatricula As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mIndExportacao As String = ""
	''' <summary>
	''' VerifExistenciaRecAnterior, ExcluiVinc and Exclui compare this column with S and E. Rows
	''' whose Exportado is S or E are never selected for deletion by those two delete methods, while
	''' a NULL value counts as not exported.
	''' </summary>
	Private mExportado As String = ""
	Private mEvento As String = ""
	Private midEvento As String = ""
	Private mindRetificacao As Short
	Private mnrRecibo As String = ""
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String = ""
	Private mtpInscricao As Short
	Private mnrInscricao As String = ""
	Private mnomeTrab As String = ""
	Private mindMV As Short
	Private mmtvDeslig As String = ""
	''' <summary>
	''' Date fields declared As Object hold either a date read from the database or "" (sMoveDados
	''' writes "" for NULL). Salva turns the blank case into SQL NULL and otherwise appends the
	''' value after the @ marker.
	''' </summary>
	Private mdtDeslig As Object
	Private mindPagtoAPI As String = ""
	Private mdtProjFimAPI As Object
	''' <summary>
	''' Loaded through oLib.CR_fFormataValor rather than assigned directly. Salva writes it with the
	''' # marker after CStr.
	''' </summary>
	Private mpercAliment As Double
	Private mnrCertObito As String = ""
	Private mnrProcTrab As String = ""
	''' <summary>
	''' Held as one string but stored across eleven 250-character columns (observacao, then
	''' observacao0 to observacao9). The longest text that fits is therefore 2750 characters, and
	''' sMoveDados joins the pieces back together in the same order.
	''' </summary>
	Private mobservacao As String = ""
	Private mcnpjSucessora As String = ""
	Private mdtFimQuar As Object
	Private mnrReciboRetorno As String = ""
	Private midPensaoAlim As Short
	Private mvrPensaoAlim As Double
	Private midCumprParc As Short
	Private mcpfSubstitutoTransf As String = ""
	Private mdtNasctoTransf As Object
	Private midConsig As String = ""
	Private minsConsig As String = ""
	''' <summary>
	''' Nine pairs of insConsig/nrContr fields, the unsuffixed pair followed by the pairs numbered 0
	''' to 7. Each maps one-to-one to the column of the same name and is copied as text in both
	''' directions without further checks.
	''' </summary>
	Private mnrContr As String = ""
	Private minsConsig0 As String = ""
	Private mnrContr0 As String = ""
	Private minsConsig1 As String = ""
	Private mnrContr1 As String = ""
	Private minsConsig2 As String = ""
	Private mnrContr2 As String = ""
	Private minsConsig3 As String = ""
	Private mnrContr3 As String = ""
	Private minsConsig4 As String = ""
	Private mnrContr4 As String = ""
	Private minsConsig5 As String = ""
	Private mnrContr5 As String = ""
	Private minsConsig6 As String = ""
	Private mnrContr6 As String = ""
	Private minsConsig7 As String = ""
	Private mnrContr7 As String = ""
	Private minfQtdDiasTrabInterm As Short
	Private mtpInscSuc As Short
	Private mnovoCPF As String = ""
	
	' Acessos aos campos da tabela
	Public Property dtNasctoTransf() As Object
		Get
			dtNasctoTransf = mdtNasctoTransf
		End Get
		Set(ByVal Value As Object)
			mdtNasctoTransf = Value
		End Set
	End Property
	
	Public Property cpfSubstitutoTransf() As String
		Get
			cpfSubstitutoTransf = mcpfSubstitutoTransf
		End Get
		Set(ByVal Value As String)
			mcpfSubstitutoTransf = Value
		End Set
	End Property
	
	Public Property insConsig() As String
		Get
			insConsig = minsConsig
		End Get
		Set(ByVal Value As String)
			minsConsig = Value
		End Set
	End Property
	
	Public Property nrContr() As String
		Get
			nrContr = mnrContr
		End Get
		Set(ByVal Value As String)
			mnrContr = Value
		End Set
	End Property
	
	Public Property insConsig0() As String
		Get
			insConsig0 = minsConsig0
		End Get
		Set(ByVal Value As String)
			minsConsig0 = Value
		End Set
	End Property
	
	Public Property nrContr0() As String
		Get
			nrContr0 = mnrContr0
		End Get
		Set(ByVal Value As String)
			mnrContr0 = Value
		End Set
	End Property
	
	Public Property insConsig1() As String
		Get
			insConsig1 = minsConsig1
		End Get
		Set(ByVal Value As String)
			minsConsig1 = Value
		End Set
	End Property
	
	Public Property nrContr1() As String
		Get
			nrContr1 = mnrContr1
		End Get
		Set(ByVal Value As String)
			mnrContr1 = Value
		End Set
	End Property
	
	Public Property insConsig2() As String
		Get
			insConsig2 = minsConsig2
		End Get
		Set(ByVal Value As String)
			minsConsig2 = Value
		End Set
	End Property
	
	Public Property nrContr2() As String
		Get
			nrContr2 = mnrContr2
		End Get
		Set(ByVal Value As String)
			mnrContr2 = Value
		End Set
	End Property
	
	Public Property insConsig3() As String
		Get
			insConsig3 = minsConsig3
		End Get
		Set(ByVal Value As String)
			minsConsig3 = Value
		End Set
	End Property
	
	Public Property nrContr3() As String
		Get
			nrContr3 = mnrContr3
		End Get
		Set(ByVal Value As String)
			mnrContr3 = Value
		End Set
	End Property
	
	Public Property insConsig4() As String
		Get
			insConsig4 = minsConsig4
		End Get
		Set(ByVal Value As String)
			minsConsig4 = Value
		End Set
	End Property
	
	Public Property nrContr4() As String
		Get
			nrContr4 = mnrContr4
		End Get
		Set(ByVal Value As String)
			mnrContr4 = Value
		End Set
	End Property
	
	Public Property insConsig5() As String
		Get
			insConsig5 = minsConsig5
		End Get
		Set(ByVal Value As String)
			minsConsig5 = Value
		End Set
	End Property
	
	Public Property nrContr5() As String
		Get
			nrContr5 = mnrContr5
		End Get
		Set(ByVal Value As String)
			mnrContr5 = Value
		End Set
	End Property
	
	Public Property insConsig6() As String
		Get
			insConsig6 = minsConsig6
		End Get
		Set(ByVal Value As String)
			minsConsig6 = Value
		End Set
	End Property
	
	Public Property nrContr6() As String
		Get
			nrContr6 = mnrContr6
		End Get
		Set(ByVal Value As String)
			mnrContr6 = Value
		End Set
	End Property
	
	Public Property insConsig7() As String
		Get
			insConsig7 = minsConsig7
		End Get
		Set(ByVal Value As String)
			minsConsig7 = Value
		End Set
	End Property
	
	Public Property nrContr7() As String
		Get
			nrContr7 = mnrContr7
		End Get
		Set(ByVal Value As String)
			mnrContr7 = Value
		End Set
	End Property
	
	Public Property novoCPF() As String
		Get
			novoCPF = mnovoCPF
		End Get
		Set(ByVal Value As String)
			mnovoCPF = Value
		End Set
	End Property
	
	Public Property idConsig() As String
		Get
			idConsig = midConsig
		End Get
		Set(ByVal Value As String)
			midConsig = Value
		End Set
	End Property
	
	Public Property infQtdDiasTrabInterm() As Short
		Get
			infQtdDiasTrabInterm = minfQtdDiasTrabInterm
		End Get
		Set(ByVal Value As Short)
			minfQtdDiasTrabInterm = Value
		End Set
	End Property
	
	Public Property tpInscSuc() As Short
		Get
			tpInscSuc = mtpInscSuc
		End Get
		Set(ByVal Value As Short)
			mtpInscSuc = Value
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
	
	Public Property idPensaoAlim() As Short
		Get
			idPensaoAlim = midPensaoAlim
		End Get
		Set(ByVal Value As Short)
			midPensaoAlim = Value
		End Set
	End Property
	
	''' <summary>
	''' First key component. Salva's INSERT writes NULL when its text is blank, while every WHERE
	''' clause in this class appends it after @ exactly as it stands.
	''' </summary>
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
	
	''' <summary>
	''' Written into SQL with the % marker after CStr, both in the key filters and in the INSERT.
	''' </summary>
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property
	
	''' <summary>
	''' Part of the MontaSet filter and the Exclui narrowing, but not part of the key used by
	''' BuscaChave. An UPDATE from Salva can therefore change the branch of an existing row.
	''' </summary>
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
	
	Public Property indPagtoAPI() As String
		Get
			indPagtoAPI = mindPagtoAPI
		End Get
		Set(ByVal Value As String)
			mindPagtoAPI = Value
		End Set
	End Property
	
	Public Property dtProjFimAPI() As Object
		Get
			dtProjFimAPI = mdtProjFimAPI
		End Get
		Set(ByVal Value As Object)
			mdtProjFimAPI = Value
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
	
	Public Property nrCertObito() As String
		Get
			nrCertObito = mnrCertObito
		End Get
		Set(ByVal Value As String)
			mnrCertObito = Value
		End Set
	End Property
	
	Public Property nrProcTrab() As String
		Get
			nrProcTrab = mnrProcTrab
		End Get
		Set(ByVal Value As String)
			mnrProcTrab = Value
		End Set
	End Property
	
	''' <summary>
	''' The getter returns the whole joined text. Salva slices it into 250-character pieces, and any
	''' characters beyond position 2750 are not saved.
	''' </summary>
	Public Property observacao() As String
		Get
			observacao = mobservacao
		End Get
		Set(ByVal Value As String)
			mobservacao = Value
		End Set
	End Property
	
	Public Property cnpjSucessora() As String
		Get
			cnpjSucessora = mcnpjSucessora
		End Get
		Set(ByVal Value As String)
			mcnpjSucessora = Value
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
	
	' Referentes a Conexao com o Banco de Dados
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' usuário informou uma conexão
			mCnx = New ADODB.Connection
			mCnx = Value
			' Assigning a connection switches MontaSet to the all-rows mode. A caller that wants a
			' single worker must therefore set TotalSet = False after BDConexao, not before it.
			mTotalSet = True
		End Set
	End Property
	
	' Resultado dos métodos
	Public ReadOnly Property Retorno() As Short
		Get
			' This value is not reset at the start of each call. BuscaChave and
			' VerifExistenciaRecAnterior never change it, so read it only after MontaSet, Salva,
			' Exclui, ExcluiVinc or LeProximo.
			Retorno = mRetorno
		End Get
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			' False makes MontaSet add chvIdentificacao to its filter. True leaves that filter out
			' and sorts the rows by NroFilial and then by nomeTrab.
			mTotalSet = Value
		End Set
	End Property
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			' Stores the database kind checked against -1 by the query methods and compared with 1
			' in VerifExistenciaRecAnterior.
			mTipoBanco = Value
		End Set
	End Property
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	' ----------------------------------------------------------------------------------------------------
	' Implementacao dos métodos da classe
	
	Public Sub MontaSet()
		' Opens mDset on the rows matching the generation key and branch, then loads the first row
		' into the fields. The caller reaches later rows with LeProximo. Retorno ends as 1 when
		' nothing matches and as 2 on any failure, and it becomes 0 only through sMoveDados.
		Dim mSQLCmd As String
		
		On Error GoTo TrataErro
		
		' Verifica a conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Both guards run before mDset is touched. A missing connection or a database kind still
		' at -1 therefore ends the call with Retorno 2 while leaving the previous recordset usable
		' by LeProximo.
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Configura a coleçãi como falha e ajusta o contador
		mDset = Nothing
		' From this point the previous result set is gone, even if the translation or the query
		' below fails.
		mDset = New ADODB.Recordset
		' Faz a montagem do select 
		' acao de SELECAO
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN"
		
		' cria a clausula where para ser acrescida no sql
		mSQLCmd = mSQLCmd & " WHERE "
		
		' chaves da tabela principal
		' Chave 
		' Tratamento de data 17/07/2014
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		' Text values are wrapped in $[ ], integer values follow %, and dates follow @. The marked
		' string is what CR_Traduz receives, so any new condition must use the same markers.
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
		' Parametro para abrir somente um Evento do Lote(Filho);
		If gAbrirSomenteEvento And midEvento <> "" Then
			mSQLCmd = mSQLCmd & " AND Idevento =$[" & midEvento & "]"
			gAbrirSomenteEvento = False
		End If
		' With mTotalSet False, the worker key is added to the filter and no ordering is
		' requested. With it True, every worker of the branch is returned in nomeTrab order for
		' LeProximo to walk through.
		If Not mTotalSet Then
			' chave do filho
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		Else
			mSQLCmd = mSQLCmd & " Order By NroFilial, nomeTrab ASC"
		End If
		
		' Traduz o script antes de qualquer coisa
		With oSQL
			' When CR_Traduz returns False, nothing is executed. Its message and the generated
			' text are passed along with error 1019, and Retorno becomes 2.
			If .CR_Traduz(mSQLCmd) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result sets Retorno to 1 and leaves the fields holding the values the caller
		' set. Otherwise sMoveDados overwrites them with the first row.
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
		Exit Sub
		
TrataErro: 
		' Any runtime error in the method ends here with Retorno 2. mDset may then be a new
		' recordset that was never opened.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Checks whether a row with the five-part key (DataGeracao, HoraGeracao, CodEmpresa,
	''' Competencia, chvIdentificacao) exists and records the answer for Salva. NroFilial is not
	''' part of this check. The Boolean result is True only when a matching row was found.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Both flags are cleared first. A failed or skipped lookup therefore leaves Salva blocked
		' with error 1024 instead of acting on an earlier answer.
		mBuscaChave = False
		BuscaChave = False
		
		' Verifica a conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		' verifica se foi atribuído os campos chaves
		' Chave 
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN"
		
		' cria a clausula where para ser acrescida no sql
		mSQLCmd = mSQLCmd & " WHERE "
		
		' chaves da tabela principal
		' Chave 
		' Tratamento de data 17/07/2014
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")
				GoTo TrataFim
			End If
		End With
		
		' mChaveExiste stores the answer that Salva later uses to choose between INSERT and
		' UPDATE.
		If mRS.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' mBuscaChave becomes True only after the query has actually run, whatever its answer. The
		' translation-failure path jumps past this line and leaves it False.
		mBuscaChave = True
		
TrataFim: 
		' Reached by the normal path, by the translation failure and through Resume from the error
		' handler alike.
		mRS = Nothing
		Exit Function
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		Resume TrataFim
	End Function
	
	' Inclui ou Altera um registro
	Public Sub Salva(ByVal pModo As Short)
		' Writes the current field values as an INSERT or an UPDATE, choosing by pModo and by the
		' answer of the latest BuscaChave. pModo 1 asks for an insert, and any other value asks
		' for an update. The method requires BuscaChave to have run successfully beforehand.
		Dim mSQLCmd As String
		Dim mModoReal As Short
		
		On Error GoTo TrataErro
		
		' verifica se a chave foi verificada
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' determina qual o modo
		If Not mChaveExiste Then
			' Decision table. Key absent with pModo 1 gives an insert. Key absent with pModo 2
			' raises error 45. Key present with pModo 1 raises error 15. Key present with pModo 0
			' or 2 gives an update. Neither flag changes afterwards, so a second Salva without a
			' new BuscaChave repeats the same choice.
			If pModo = 1 Then
				mModoReal = 1
			Else
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			Else
				mModoReal = 0
			End If
		End If
		
' The error handler resumes here when CR_ExibeErros returns 4. The command is then rebuilt from
' the current field values and run again.
MontaComando: 
		If mModoReal = 1 Then
			' The column list and the VALUES list below must stay in the same order and the same
			' count. Adding a column means adding a value at the matching position.
			mSQLCmd = "INSERT INTO ESO_S2299_REMUN("
			
			mSQLCmd = mSQLCmd & "DataGeracao,"
			mSQLCmd = mSQLCmd & "HoraGeracao,"
			mSQLCmd = mSQLCmd & "CodEmpresa,"
			mSQLCmd = mSQLCmd & "Competencia,"
			mSQLCmd = mSQLCmd & "NroFilial,"
			mSQLCmd = mSQLCmd & "cpfTrab,"
			mSQLCmd = mSQLCmd & "nisTrab,"
			mSQLCmd = mSQLCmd & "CodPessoa,"
			mSQLCmd = mSQLCmd & "chvIdentificacao,"
			mSQLCmd = mSQLCmd & "matricula,"
			mSQLCmd = mSQLCmd & "ESTipoCategoria,"
			mSQLCmd = mSQLCmd & "ESTipoVinculo,"
			mSQLCmd = mSQLCmd & "IndExportacao,"
			mSQLCmd = mSQLCmd & "Exportado,"
			mSQLCmd = mSQLCmd & "Evento,"
			mSQLCmd = mSQLCmd & "idEvento,"
			mSQLCmd = mSQLCmd & "indRetificacao,"
			mSQLCmd = mSQLCmd & "nrRecibo,"
			mSQLCmd = mSQLCmd & "tpAmb,"
			mSQLCmd = mSQLCmd & "procEmi,"
			mSQLCmd = mSQLCmd & "verProc,"
			mSQLCmd = mSQLCmd & "tpInscricao,"
			mSQLCmd = mSQLCmd & "nrInscricao,"
			mSQLCmd = mSQLCmd & "nomeTrab,"
			mSQLCmd = mSQLCmd & "indMV,"
			mSQLCmd = mSQLCmd & "mtvDeslig,"
			mSQLCmd = mSQLCmd & "dtDeslig,"
			mSQLCmd = mSQLCmd & "indPagtoAPI,"
			mSQLCmd = mSQLCmd & "dtProjFimAPI,"
			mSQLCmd = mSQLCmd & "idPensaoAlim,"
			mSQLCmd = mSQLCmd & "percAliment,"
			mSQLCmd = mSQLCmd & "vrPensaoAlim,"
			mSQLCmd = mSQLCmd & "nrCertObito,"
			mSQLCmd = mSQLCmd & "nrProcTrab,"
			mSQLCmd = mSQLCmd & "idCumprParc,"
			mSQLCmd = mSQLCmd & "cpfSubstitutoTransf,"
			mSQLCmd = mSQLCmd & "dtNasctoTransf,"
			mSQLCmd = mSQLCmd & "observacao,"
			' The ten continuation columns of observacao, filled from consecutive 250-character
			' slices of mobservacao.
			mSQLCmd = mSQLCmd & "Observacao0,"
			mSQLCmd = mSQLCmd & "Observacao1,"
			mSQLCmd = mSQLCmd & "Observacao2,"
			mSQLCmd = mSQLCmd & "Observacao3,"
			mSQLCmd = mSQLCmd & "Observacao4,"
			mSQLCmd = mSQLCmd & "Observacao5,"
			mSQLCmd = mSQLCmd & "Observacao6,"
			mSQLCmd = mSQLCmd & "Observacao7,"
			mSQLCmd = mSQLCmd & "Observacao8,"
			mSQLCmd = mSQLCmd & "Observacao9,"
			mSQLCmd = mSQLCmd & "cnpjSucessora,"
			mSQLCmd = mSQLCmd & "dtFimQuar,"
			mSQLCmd = mSQLCmd & "idConsig,"
			mSQLCmd = mSQLCmd & "insConsig,"
			mSQLCmd = mSQLCmd & "nrContr,"
			mSQLCmd = mSQLCmd & "insConsig0,"
			mSQLCmd = mSQLCmd & "nrContr0,"
			mSQLCmd = mSQLCmd & "insConsig1,"
			mSQLCmd = mSQLCmd & "nrContr1,"
			mSQLCmd = mSQLCmd & "insConsig2,"
			mSQLCmd = mSQLCmd & "nrContr2,"
			mSQLCmd = mSQLCmd & "insConsig3,"
			mSQLCmd = mSQLCmd & "nrContr3,"
			mSQLCmd = mSQLCmd & "insConsig4,"
			mSQLCmd = mSQLCmd & "nrContr4,"
			mSQLCmd = mSQLCmd & "insConsig5,"
			mSQLCmd = mSQLCmd & "nrContr5,"
			mSQLCmd = mSQLCmd & "insConsig6,"
			mSQLCmd = mSQLCmd & "nrContr6,"
			mSQLCmd = mSQLCmd & "insConsig7,"
			mSQLCmd = mSQLCmd & "nrContr7,"
			mSQLCmd = mSQLCmd & "infQtdDiasTrabInterm,"
			mSQLCmd = mSQLCmd & "tpInscSuc,"
			mSQLCmd = mSQLCmd & "novoCPF,"
			mSQLCmd = mSQLCmd & "nrReciboRetorno)"
			
			mSQLCmd = mSQLCmd & " VALUES ("
			' A blank date inserts NULL. The blank case arises when the caller never set the value
			' or when sMoveDados read a NULL, because it writes "" in that case.
			If Trim(CStr(mDataGeracao)) = "" Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mDataGeracao & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mHoraGeracao & "],"
			mSQLCmd = mSQLCmd & "$[" & mCodEmpresa & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCompetencia) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mNroFilial) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "$[" & mnisTrab & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "$[" & mchvIdentificacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mindRetificacao) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrRecibo & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "$[" & mnomeTrab & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(mindMV) & ","
			mSQLCmd = mSQLCmd & "$[" & mmtvDeslig & "],"
			If Trim(CStr(mdtDeslig)) = "" Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtDeslig & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & mindPagtoAPI & "],"
			If Trim(CStr(mdtProjFimAPI)) = "" Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtProjFimAPI & ","
			End If
			mSQLCmd = mSQLCmd & "%" & CStr(midPensaoAlim) & ","
			' Double values follow the # marker and are turned into text by CStr before CR_Traduz
			' sees them.
			mSQLCmd = mSQLCmd & "#" & CStr(mpercAliment) & ","
			mSQLCmd = mSQLCmd & "#" & CStr(mvrPensaoAlim) & ","
			mSQLCmd = mSQLCmd & "$[" & mnrCertObito & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrProcTrab & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(midCumprParc) & ","
			mSQLCmd = mSQLCmd & "$[" & mcpfSubstitutoTransf & "],"
			If Trim(CStr(mdtNasctoTransf)) = "" Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				' Reads through the dtNasctoTransf property, whose getter returns mdtNasctoTransf,
				' so the same value as in the test above is written.
				mSQLCmd = mSQLCmd & "@" & dtNasctoTransf & ","
			End If
			' Example for a 600-character text: observacao receives characters 1–250, observacao0
			' receives 251–500, observacao1 receives 501–600, and the remaining eight columns
			' receive empty text.
			mSQLCmd = mSQLCmd & "$[" & Left(mobservacao, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 251, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 501, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 751, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 1001, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 1251, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 1501, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 1751, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 2001, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 2251, 250) & "],"
			' The last slice covers characters 2501–2750. Any characters after that are not
			' written to any column.
			mSQLCmd = mSQLCmd & "$[" & Mid(mobservacao, 2501, 250) & "],"
			mSQLCmd = mSQLCmd & "$[" & mcnpjSucessora & "],"
			If Trim(CStr(mdtFimQuar)) = "" Then
				mSQLCmd = mSQLCmd & "NULL,"
			Else
				mSQLCmd = mSQLCmd & "@" & mdtFimQuar & ","
			End If
			mSQLCmd = mSQLCmd & "$[" & midConsig & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig0 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr0 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig1 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr1 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig2 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr2 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig3 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr3 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig4 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr4 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig5 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr5 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig6 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr6 & "],"
			mSQLCmd = mSQLCmd & "$[" & minsConsig7 & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrContr7 & "],"
			mSQLCmd = mSQLCmd & "%" & CStr(minfQtdDiasTrabInterm) & ","
			mSQLCmd = mSQLCmd & "%" & CStr(mtpInscSuc) & ","
			mSQLCmd = mSQLCmd & "$[" & mnovoCPF & "],"
			mSQLCmd = mSQLCmd & "$[" & mnrReciboRetorno & "])"
		Else
			' The five key columns are left out of SET and used in the WHERE clause instead.
			' NroFilial, which BuscaChave does not check, is updated like any other column.
			mSQLCmd = "UPDATE ESO_S2299_REMUN SET "
			mSQLCmd = mSQLCmd & "NroFilial = %" & CStr(mNroFilial) & ","
			mSQLCmd = mSQLCmd & "cpfTrab =$[" & mcpfTrab & "],"
			mSQLCmd = mSQLCmd & "nisTrab =$[" & mnisTrab & "],"
			mSQLCmd = mSQLCmd & "CodPessoa = %" & CStr(mCodPessoa) & ","
			mSQLCmd = mSQLCmd & "matricula =$[" & mmatricula & "],"
			mSQLCmd = mSQLCmd & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			mSQLCmd = mSQLCmd & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			mSQLCmd = mSQLCmd & "IndExportacao =$[" & mIndExportacao & "],"
			mSQLCmd = mSQLCmd & "Exportado =$[" & mExportado & "],"
			mSQLCmd = mSQLCmd & "Evento =$[" & mEvento & "],"
			mSQLCmd = mSQLCmd & "idEvento =$[" & midEvento & "],"
			mSQLCmd = mSQLCmd & "indRetificacao = %" & CStr(mindRetificacao) & ","
			mSQLCmd = mSQLCmd & "nrRecibo =$[" & mnrRecibo & "],"
			mSQLCmd = mSQLCmd & "tpAmb = %" & CStr(mtpAmb) & ","
			mSQLCmd = mSQLCmd & "procEmi = %" & CStr(mprocEmi) & ","
			mSQLCmd = mSQLCmd & "verProc =$[" & mverProc & "],"
			mSQLCmd = mSQLCmd & "tpInscricao = %" & CStr(mtpInscricao) & ","
			mSQLCmd = mSQLCmd & "nrInscricao =$[" & mnrInscricao & "],"
			mSQLCmd = mSQLCmd & "nomeTrab =$[" & mnomeTrab & "],"
			mSQLCmd = mSQLCmd & "indMV = %" & CStr(mindMV) & ","
			mSQLCmd = mSQLCmd & "mtvDeslig =$[" & mmtvDeslig & "],"
			' Unlike the INSERT, which tests only for blank text, the UPDATE writes NULL for any
			' value for which IsDate6 returns False. A value that is not blank but is rejected by
			' IsDate6 therefore still clears the column here.
			If Not IsDate6(mdtDeslig) Then
				mSQLCmd = mSQLCmd & "dtDeslig = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtDeslig = @" & mdtDeslig & ","
			End If
			mSQLCmd = mSQLCmd & "indPagtoAPI =$[" & mindPagtoAPI & "],"
			If Not IsDate6(mdtProjFimAPI) Then
				mSQLCmd = mSQLCmd & "dtProjFimAPI = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtProjFimAPI = @" & mdtProjFimAPI & ","
			End If
			mSQLCmd = mSQLCmd & "idPensaoAlim = %" & CStr(midPensaoAlim) & ","
			mSQLCmd = mSQLCmd & "percAliment = #" & CStr(mpercAliment) & ","
			mSQLCmd = mSQLCmd & "vrPensaoAlim = #" & CStr(mvrPensaoAlim) & ","
			mSQLCmd = mSQLCmd & "nrCertObito =$[" & mnrCertObito & "],"
			mSQLCmd = mSQLCmd & "nrProcTrab =$[" & mnrProcTrab & "],"
			mSQLCmd = mSQLCmd & "idCumprParc = %" & CStr(midCumprParc) & ","
			mSQLCmd = mSQLCmd & "cpfSubstitutoTransf =$[" & mcpfSubstitutoTransf & "],"
			If Not IsDate6(mdtNasctoTransf) Then
				mSQLCmd = mSQLCmd & "dtNasctoTransf = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtNasctoTransf = @" & mdtNasctoTransf & ","
			End If
			' Uses the same 250-character slicing as the INSERT, so a shorter text also clears the
			' trailing continuation columns.
			mSQLCmd = mSQLCmd & "observacao =$[" & Left(mobservacao, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao0 =$[" & Mid(mobservacao, 251, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao1 =$[" & Mid(mobservacao, 501, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao2 =$[" & Mid(mobservacao, 751, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao3 =$[" & Mid(mobservacao, 1001, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao4 =$[" & Mid(mobservacao, 1251, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao5 =$[" & Mid(mobservacao, 1501, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao6 =$[" & Mid(mobservacao, 1751, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao7 =$[" & Mid(mobservacao, 2001, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao8 =$[" & Mid(mobservacao, 2251, 250) & "],"
			mSQLCmd = mSQLCmd & "observacao9 =$[" & Mid(mobservacao, 2501, 250) & "],"
			mSQLCmd = mSQLCmd & "cnpjSucessora =$[" & mcnpjSucessora & "],"
			If Not IsDate6(mdtFimQuar) Then
				mSQLCmd = mSQLCmd & "dtFimQuar = NULL,"
			Else
				mSQLCmd = mSQLCmd & "dtFimQuar = @" & mdtFimQuar & ","
			End If
			mSQLCmd = mSQLCmd & "idConsig =$[" & midConsig & "],"
			mSQLCmd = mSQLCmd & "insConsig =$[" & minsConsig & "],"
			mSQLCmd = mSQLCmd & "nrContr =$[" & mnrContr & "],"
			mSQLCmd = mSQLCmd & "insConsig0 =$[" & minsConsig0 & "],"
			mSQLCmd = mSQLCmd & "nrContr0 =$[" & mnrContr0 & "],"
			mSQLCmd = mSQLCmd & "insConsig1 =$[" & minsConsig1 & "],"
			mSQLCmd = mSQLCmd & "nrContr1 =$[" & mnrContr1 & "],"
			mSQLCmd = mSQLCmd & "insConsig2 =$[" & minsConsig2 & "],"
			mSQLCmd = mSQLCmd & "nrContr2 =$[" & mnrContr2 & "],"
			mSQLCmd = mSQLCmd & "insConsig3 =$[" & minsConsig3 & "],"
			mSQLCmd = mSQLCmd & "nrContr3 =$[" & mnrContr3 & "],"
			mSQLCmd = mSQLCmd & "insConsig4 =$[" & minsConsig4 & "],"
			mSQLCmd = mSQLCmd & "nrContr4 =$[" & mnrContr4 & "],"
			mSQLCmd = mSQLCmd & "insConsig5 =$[" & minsConsig5 & "],"
			mSQLCmd = mSQLCmd & "nrContr5 =$[" & mnrContr5 & "],"
			mSQLCmd = mSQLCmd & "insConsig6 =$[" & minsConsig6 & "],"
			mSQLCmd = mSQLCmd & "nrContr6 =$[" & mnrContr6 & "],"
			mSQLCmd = mSQLCmd & "insConsig7 =$[" & minsConsig7 & "],"
			mSQLCmd = mSQLCmd & "nrContr7 =$[" & mnrContr7 & "],"
			mSQLCmd = mSQLCmd & "infQtdDiasTrabInterm = %" & CStr(minfQtdDiasTrabInterm) & ","
			mSQLCmd = mSQLCmd & "tpInscSuc = %" & CStr(mtpInscSuc) & ","
			mSQLCmd = mSQLCmd & "novoCPF =$[" & mnovoCPF & "],"
			' This is the last SET item, so it carries no trailing comma before the WHERE clause
			' is appended.
			mSQLCmd = mSQLCmd & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
			
			' Inclui a tabela com as chaves primarias
			mSQLCmd = mSQLCmd & " WHERE "
			' Chave 
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				' The command returns no rows. Success is judged only by the absence of an error,
				' which sets Retorno to 0 below.
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
TrataFim: 
		Exit Sub
		
TrataErro: 
		' A return value of 4 from CR_ExibeErros sends control back to MontaComando for another
		' attempt. Any other answer ends the call with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then
			Resume MontaComando
		End If
		mRetorno = 2
		Resume TrataFim
	End Sub
	
	''' <summary>
	''' Filled through oLib.CR_fFormataValor in sMoveDados and written with the # marker in both
	''' Salva statements.
	''' </summary>
	Public Property vrPensaoAlim() As Double
		Get
			vrPensaoAlim = mvrPensaoAlim
		End Get
		Set(ByVal Value As Double)
			mvrPensaoAlim = Value
		End Set
	End Property
	
	Public Property idCumprParc() As Short
		Get
			idCumprParc = midCumprParc
		End Get
		Set(ByVal Value As Short)
			midCumprParc = Value
		End Set
	End Property
	
	''' <summary>
	''' Copies every column of the current mDset row into the matching field. Database NULL becomes
	''' "" for text and Object date fields and 0 for numeric fields. MontaSet calls this for the
	''' first row and LeProximo for later rows, and the method never moves the cursor itself.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo TrataErro
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' With no current row, the fields keep their previous values and Retorno reports 1.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' Chave 
		If (IsDBNull(mDset.Fields("DataGeracao").Value)) Then
			' "" here rather than Nothing lets Salva's blank test turn the date back into NULL
			' when the record is saved again.
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If (IsDBNull(mDset.Fields("HoraGeracao").Value)) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If (IsDBNull(mDset.Fields("CodEmpresa").Value)) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If (IsDBNull(mDset.Fields("Competencia").Value)) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If (IsDBNull(mDset.Fields("NroFilial").Value)) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		' Chave 
		If (IsDBNull(mDset.Fields("cpfTrab").Value)) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		If (IsDBNull(mDset.Fields("nisTrab").Value)) Then
			mnisTrab = ""
		Else
			mnisTrab = mDset.Fields("nisTrab").Value
		End If
		If (IsDBNull(mDset.Fields("CodPessoa").Value)) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		' Chave 
		If (IsDBNull(mDset.Fields("chvIdentificacao").Value)) Then
			mchvIdentificacao = ""
		Else
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		If (IsDBNull(mDset.Fields("matricula").Value)) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If (IsDBNull(mDset.Fields("ESTipoCategoria").Value)) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		If (IsDBNull(mDset.Fields("ESTipoVinculo").Value)) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		If (IsDBNull(mDset.Fields("IndExportacao").Value)) Then
			mIndExportacao = ""
		Else
			mIndExportacao = mDset.Fields("IndExportacao").Value
		End If
		If (IsDBNull(mDset.Fields("Exportado").Value)) Then
			mExportado = ""
		Else
			mExportado = mDset.Fields("Exportado").Value
		End If
		If (IsDBNull(mDset.Fields("Evento").Value)) Then
			mEvento = ""
		Else
			mEvento = mDset.Fields("Evento").Value
		End If
		If (IsDBNull(mDset.Fields("idEvento").Value)) Then
			midEvento = ""
		Else
			midEvento = mDset.Fields("idEvento").Value
		End If
		If (IsDBNull(mDset.Fields("indRetificacao").Value)) Then
			mindRetificacao = 0
		Else
			mindRetificacao = mDset.Fields("indRetificacao").Value
		End If
		If (IsDBNull(mDset.Fields("nrRecibo").Value)) Then
			mnrRecibo = ""
		Else
			mnrRecibo = mDset.Fields("nrRecibo").Value
		End If
		If (IsDBNull(mDset.Fields("tpAmb").Value)) Then
			mtpAmb = 0
		Else
			mtpAmb = mDset.Fields("tpAmb").Value
		End If
		If (IsDBNull(mDset.Fields("procEmi").Value)) Then
			mprocEmi = 0
		Else
			mprocEmi = mDset.Fields("procEmi").Value
		End If
		If (IsDBNull(mDset.Fields("verProc").Value)) Then
			mverProc = ""
		Else
			mverProc = mDset.Fields("verProc").Value
		End If
		If (IsDBNull(mDset.Fields("tpInscricao").Value)) Then
			mtpInscricao = 0
		Else
			mtpInscricao = mDset.Fields("tpInscricao").Value
		End If
		If (IsDBNull(mDset.Fields("nrInscricao").Value)) Then
			mnrInscricao = ""
		Else
			mnrInscricao = mDset.Fields("nrInscricao").Value
		End If
		If (IsDBNull(mDset.Fields("nomeTrab").Value)) Then
			mnomeTrab = ""
		Else
			mnomeTrab = mDset.Fields("nomeTrab").Value
		End If
		If (IsDBNull(mDset.Fields("indMV").Value)) Then
			mindMV = 0
		Else
			mindMV = mDset.Fields("indMV").Value
		End If
		If (IsDBNull(mDset.Fields("mtvDeslig").Value)) Then
			mmtvDeslig = ""
		Else
			mmtvDeslig = mDset.Fields("mtvDeslig").Value
		End If
		If (IsDBNull(mDset.Fields("dtDeslig").Value)) Then
			mdtDeslig = ""
		Else
			mdtDeslig = mDset.Fields("dtDeslig").Value
		End If
		If (IsDBNull(mDset.Fields("indPagtoAPI").Value)) Then
			mindPagtoAPI = ""
		Else
			mindPagtoAPI = mDset.Fields("indPagtoAPI").Value
		End If
		If (IsDBNull(mDset.Fields("dtProjFimAPI").Value)) Then
			mdtProjFimAPI = ""
		Else
			mdtProjFimAPI = mDset.Fields("dtProjFimAPI").Value
		End If
		If (IsDBNull(mDset.Fields("idPensaoAlim").Value)) Then
			midPensaoAlim = 0
		Else
			midPensaoAlim = mDset.Fields("idPensaoAlim").Value
		End If
		If (IsDBNull(mDset.Fields("percAliment").Value)) Then
			mpercAliment = 0
		Else
			' The value is passed through oLib.CR_fFormataValor before being stored in the Double
			' field, unlike the integer columns, which are assigned directly.
			mpercAliment = oLib.CR_fFormataValor(mDset.Fields("percAliment").Value)
		End If
		If (IsDBNull(mDset.Fields("vrPensaoAlim").Value)) Then
			mvrPensaoAlim = 0
		Else
			mvrPensaoAlim = oLib.CR_fFormataValor(mDset.Fields("vrPensaoAlim").Value)
		End If
		If (IsDBNull(mDset.Fields("nrCertObito").Value)) Then
			mnrCertObito = ""
		Else
			mnrCertObito = mDset.Fields("nrCertObito").Value
		End If
		If (IsDBNull(mDset.Fields("nrProcTrab").Value)) Then
			mnrProcTrab = ""
		Else
			mnrProcTrab = mDset.Fields("nrProcTrab").Value
		End If
		If (IsDBNull(mDset.Fields("idCumprParc").Value)) Then
			midCumprParc = 0
		Else
			midCumprParc = mDset.Fields("idCumprParc").Value
		End If
		If (IsDBNull(mDset.Fields("cpfSubstitutoTransf").Value)) Then
			mcpfSubstitutoTransf = ""
		Else
			mcpfSubstitutoTransf = mDset.Fields("cpfSubstitutoTransf").Value
		End If
		If (IsDBNull(mDset.Fields("dtNasctoTransf").Value)) Then
			mdtNasctoTransf = ""
		Else
			mdtNasctoTransf = mDset.Fields("dtNasctoTransf").Value
		End If
		If (IsDBNull(mDset.Fields("Observacao").Value)) Then
			mobservacao = ""
		Else
			' Only the first column is tested for NULL. When it holds text, the ten continuation
			' columns are appended in the same order Salva splits them, so a round trip rebuilds
			' the original string up to 2750 characters.
			mobservacao = mDset.Fields("Observacao").Value & "" & mDset.Fields("Observacao0").Value & "" & mDset.Fields("Observacao1").Value & "" & mDset.Fields("Observacao2").Value & "" & mDset.Fields("Observacao3").Value & "" & mDset.Fields("Observacao4").Value & "" & mDset.Fields("Observacao5").Value & "" & mDset.Fields("Observacao6").Value & "" & mDset.Fields("Observacao7").Value & "" & mDset.Fields("Observacao8").Value & "" & mDset.Fields("Observacao9").Value
		End If
		If (IsDBNull(mDset.Fields("cnpjSucessora").Value)) Then
			mcnpjSucessora = ""
		Else
			mcnpjSucessora = mDset.Fields("cnpjSucessora").Value
		End If
		If (IsDBNull(mDset.Fields("dtFimQuar").Value)) Then
			mdtFimQuar = ""
		Else
			mdtFimQuar = mDset.Fields("dtFimQuar").Value
		End If
		If (IsDBNull(mDset.Fields("idConsig").Value)) Then
			midConsig = ""
		Else
			midConsig = mDset.Fields("idConsig").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig").Value)) Then
			minsConsig = ""
		Else
			minsConsig = mDset.Fields("insConsig").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr").Value)) Then
			mnrContr = ""
		Else
			mnrContr = mDset.Fields("nrContr").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig0").Value)) Then
			minsConsig0 = ""
		Else
			minsConsig0 = mDset.Fields("insConsig0").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr0").Value)) Then
			mnrContr0 = ""
		Else
			mnrContr0 = mDset.Fields("nrContr0").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig1").Value)) Then
			minsConsig1 = ""
		Else
			minsConsig1 = mDset.Fields("insConsig1").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr1").Value)) Then
			mnrContr1 = ""
		Else
			mnrContr1 = mDset.Fields("nrContr1").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig2").Value)) Then
			minsConsig2 = ""
		Else
			minsConsig2 = mDset.Fields("insConsig2").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr2").Value)) Then
			mnrContr2 = ""
		Else
			mnrContr2 = mDset.Fields("nrContr2").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig3").Value)) Then
			minsConsig3 = ""
		Else
			minsConsig3 = mDset.Fields("insConsig3").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr3").Value)) Then
			mnrContr3 = ""
		Else
			mnrContr3 = mDset.Fields("nrContr3").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig4").Value)) Then
			minsConsig4 = ""
		Else
			minsConsig4 = mDset.Fields("insConsig4").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr4").Value)) Then
			mnrContr4 = ""
		Else
			mnrContr4 = mDset.Fields("nrContr4").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig5").Value)) Then
			minsConsig5 = ""
		Else
			minsConsig5 = mDset.Fields("insConsig5").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr5").Value)) Then
			mnrContr5 = ""
		Else
			mnrContr5 = mDset.Fields("nrContr5").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig6").Value)) Then
			minsConsig6 = ""
		Else
			minsConsig6 = mDset.Fields("insConsig6").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr6").Value)) Then
			mnrContr6 = ""
		Else
			mnrContr6 = mDset.Fields("nrContr6").Value
		End If
		If (IsDBNull(mDset.Fields("insConsig7").Value)) Then
			minsConsig7 = ""
		Else
			minsConsig7 = mDset.Fields("insConsig7").Value
		End If
		If (IsDBNull(mDset.Fields("nrContr7").Value)) Then
			mnrContr7 = ""
		Else
			mnrContr7 = mDset.Fields("nrContr7").Value
		End If
		If (IsDBNull(mDset.Fields("infQtdDiasTrabInterm").Value)) Then
			minfQtdDiasTrabInterm = 0
		Else
			minfQtdDiasTrabInterm = mDset.Fields("infQtdDiasTrabInterm").Value
		End If
		If (IsDBNull(mDset.Fields("tpInscSuc").Value)) Then
			mtpInscSuc = 0
		Else
			mtpInscSuc = mDset.Fields("tpInscSuc").Value
		End If
		If (IsDBNull(mDset.Fields("novoCPF").Value)) Then
			mnovoCPF = ""
		Else
			mnovoCPF = mDset.Fields("novoCPF").Value
		End If
		If (IsDBNull(mDset.Fields("nrReciboRetorno").Value)) Then
			mnrReciboRetorno = ""
		Else
			mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
		End If
		
		' Retorno 0 is set only after every column has been copied.
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		' A failure part way through leaves the fields read so far already overwritten and the
		' rest holding earlier values, with Retorno set to 2.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Finds the most recent exported row for this company, competence and worker in the current
	''' environment. When the newest such row has Exportado S, it returns True and its
	''' nrReciboRetorno through the ByRef argument. In every other case it returns False with an
	''' empty argument, except when a guard fails.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		Dim mSQLCmd As String
		Dim mRS As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Verifica a conexao
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		
		' Cleared only after both guards. When the connection or database kind is missing, the
		' caller's variable keeps whatever it held before the call.
		pnrReciboRetorno = ""
		
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN"
		' cria a clausula where para ser acrescida no sql
		mSQLCmd = mSQLCmd & " WHERE "
		
		' chaves da tabela principal
		' Chave 
		mSQLCmd = mSQLCmd & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		' Only rows already marked S or E are considered. Unexported rows can never supply a
		' receipt.
		mSQLCmd = mSQLCmd & " AND (Exportado = $[S] OR Exportado = $[E])"
		
		' The environment comes from the global gTipoAmbAtualeSocial, not from this object's
		' mtpAmb.
		mSQLCmd = mSQLCmd & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		
		mSQLCmd = mSQLCmd & " AND nrReciboRetorno Is not Null"
		
		' The $[@@] comparison is added for every database kind except 1.
		If mTipoBanco <> 1 Then
			mSQLCmd = mSQLCmd & " AND nrReciboRetorno <> $[@@] "
		End If
		
		' The newest row sorts first by DataGeracao, then HoraGeracao, then nrReciboRetorno, all
		' descending.
		mSQLCmd = mSQLCmd & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
		
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mRS = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior")
				GoTo TrataFim
			End If
		End With
		
		If Not mRS.EOF Then
			' Only the first row is examined. For example, if the newest row has E and an older
			' one has S, the result is False and the receipt is empty, because the S row is never
			' reached.
			If mRS.Fields("Exportado").Value = "S" Then
				pnrReciboRetorno = "" & mRS.Fields("nrReciboRetorno").Value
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
		mRS = Nothing
		Exit Function
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior")
		VerifExistenciaRecAnterior = False
		Resume TrataFim
	End Function
	
	' Exclui um registro
	Public Sub ExcluiVinc()
		' Dimensiona a varredura dos filhos
		Dim mSQLCmd As String
		' Deletes this worker's unexported rows for the company and competence in the current
		' environment, together with their rows in eight related tables. Each selected row
		' supplies its own generation key. There is no check of the connection or the database
		' kind first, so a missing connection surfaces through the error handler.
		Dim mDSetSon As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Monta um SQL com as chaves deste arquivo e exclui os filhos
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN"
		mSQLCmd = mSQLCmd & " WHERE "
		' Chaves da tabela
		' Chave 
		mSQLCmd = mSQLCmd & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		' NULL counts as not exported. The separate Is Null test is needed because comparisons
		' with NULL in the second branch would not be true.
		mSQLCmd = mSQLCmd & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		mSQLCmd = mSQLCmd & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
		
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDSetSon = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
				Exit Sub
			End If
		End With
		
		' Each selected row produces nine DELETE statements: the main table followed by eight
		' related tables. When a translation fails, the method exits at once and leaves the
		' earlier deletions in place.
		Do While Not mDSetSon.EOF
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
			' The worker key comes from the object field rather than from the row. It equals the
			' value used in the selection filter, so both refer to the same worker.
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					Exit Sub
				End If
			End With
			
			' The related tables are matched on the same five key values as the main row. Their
			' deletion happens after the main row, so nothing in this method depends on the main
			' row still existing.
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_PROC_JUDICIAL"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_ITENS"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_OUTR_REM_MV"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					Exit Sub
				End If
			End With
			' Inicio - Plano de Saúde Operadora
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_PA"
            mSQLCmd = mSQLCmd & " WHERE "
			
            mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
            mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
            mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
            mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
            mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
            With oSQL
                If .CR_Traduz(mSQLCmd) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    Exit Sub
                End If
            End With
			
            mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_ITENS_PA"
            mSQLCmd = mSQLCmd & " WHERE "
			
            mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
            mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
            mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
            mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
            mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
            With oSQL
                If .CR_Traduz(mSQLCmd) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    Exit Sub
                End If
            End With
			
            mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOP"
            mSQLCmd = mSQLCmd & " WHERE "
			
            mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
            mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
            mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
            mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
            mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
            With oSQL
                If .CR_Traduz(mSQLCmd) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    Exit Sub
                End If
            End With
			
            mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOPDP"
            mSQLCmd = mSQLCmd & " WHERE "
			
            mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
            mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
            mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
            mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			
            mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
            With oSQL
                If .CR_Traduz(mSQLCmd) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
                    Exit Sub
                End If
            End With
			' Fim - Plano de Saúde Operadora
			mDSetSon.MoveNext()
		Loop 
		
		' Set only after every selected row has been processed. A translation failure inside the
		' loop exits without changing Retorno.
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc")
		mRetorno = 2
		Exit Sub
	End Sub
	
	' Exclui um registro
	Public Sub Exclui()
		' Dimensiona a varredura dos filhos
		Dim mSQLCmd As String
		' Deletes unexported rows of one generation (DataGeracao, HoraGeracao, CodEmpresa,
		' Competencia) and their rows in the same eight related tables as ExcluiVinc. The scope
		' depends on mNroFilial, as described below. Unlike ExcluiVinc, each DELETE takes the
		' worker key from the selected row.
		Dim mDSetSon As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Monta um SQL com as chaves deste arquivo e exclui os filhos
		mSQLCmd = "SELECT * FROM ESO_S2299_REMUN"
		mSQLCmd = mSQLCmd & " WHERE "
		' Chaves da tabela
		' Chave 
		' Tratamento para trabalhar com data no banco oracle
		mSQLCmd = mSQLCmd & " DataGeracao = @" & mDataGeracao
		mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLCmd = mSQLCmd & " AND Competencia = %" & CStr(mCompetencia)
		mSQLCmd = mSQLCmd & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		' With mNroFilial set to 0, every unexported worker of the generation is selected. With
		' any other value, only this branch and this worker are selected. For example, NroFilial 0
		' with three unexported workers gives three passes of nine DELETEs each, 27 in total.
		If mNroFilial <> 0 Then
			mSQLCmd = mSQLCmd & " AND NroFilial = %" & CStr(mNroFilial)
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		End If
		
		With oSQL
			If .CR_Traduz(mSQLCmd) Then
				mDSetSon = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		Do While Not mDSetSon.EOF
			' excluindo o filho ESO_S2299_REMUN
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			' Using the row's own chvIdentificacao is what lets the branch-wide mode above remove
			' several workers in a single call.
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mDSetSon.Fields("chvIdentificacao").Value & "]"
			
			' TRADUZ o comando
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_PROC_JUDICIAL"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mDSetSon.Fields("chvIdentificacao").Value & "]"
			
			' TRADUZ o comando
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mDSetSon.Fields("chvIdentificacao").Value & "]"
			
			' TRADUZ o comando
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			mSQLCmd = "DELETE FROM ESO_S2299_REMUN_REC_ITENS"
			mSQLCmd = mSQLCmd & " WHERE "
			
			mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
			mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
			mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
			mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
			mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mDSetSon.Fields("chvIdentificacao").Value & "]"
			
			' TRADUZ o comando
			With oSQL
				If .CR_Traduz(mSQLCmd) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
					mRetorno = 2
					Exit Sub
				End If
			End With
			
			' excluindo os filhos de outras remunerações, períodos anteriores e plano de saúde (os mesmos de ExcluiVinc)
			For Each lTabela As String In New String() {"ESO_S2299_REMUN_OUTR_REM_MV", "ESO_S2299_REMUN_REC_PA", "ESO_S2299_REMUN_REC_ITENS_PA", "ESO_S2299_REMUN_REC_PLSAUOP", "ESO_S2299_REMUN_REC_PLSAUOPDP"}
				' Runs the same DELETE pattern for the remaining five related tables, completing
				' the set of eight that ExcluiVinc also clears.
				mSQLCmd = "DELETE FROM " & lTabela
				mSQLCmd = mSQLCmd & " WHERE "
				
				mSQLCmd = mSQLCmd & " DataGeracao = @" & mDSetSon.Fields("DataGeracao").Value
				mSQLCmd = mSQLCmd & " AND HoraGeracao =$[" & mDSetSon.Fields("HoraGeracao").Value & "]"
				mSQLCmd = mSQLCmd & " AND CodEmpresa =$[" & mDSetSon.Fields("CodEmpresa").Value & "]"
				mSQLCmd = mSQLCmd & " AND Competencia = %" & mDSetSon.Fields("Competencia").Value
				mSQLCmd = mSQLCmd & " AND chvIdentificacao =$[" & mDSetSon.Fields("chvIdentificacao").Value & "]"
				
				With oSQL
					If .CR_Traduz(mSQLCmd) Then
						mCnx.Execute(.CR_SQLGerado, , -1)
					Else
						Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc")
						mRetorno = 2
						Exit Sub
					End If
				End With
			Next
			
			' The cursor advances only after all nine deletions for the row have been issued. Any
			' early exit above leaves the remaining rows untouched.
			mDSetSon.MoveNext()
		Loop 
		
		mRetorno = 0
		Exit Sub
		
TrataErro: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc")
		mRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row through sMoveDados, or
	''' reports Retorno 1 when there is no recordset or the end has been reached. Because of On
	''' Error Resume Next, a runtime error here is not reported and execution simply continues with
	''' the next statement.
	''' </summary>
	Public Sub LeProximo()
		' ver se alguma coisa foi solicitada
		On Error Resume Next
		
		' Valida o recordset
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' seleciona o proximo
		mDset.MoveNext()
		' Reaching the end leaves the fields holding the last row that was read.
		If mDset.EOF Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
	End Sub
	
	' ----------------------------------------------------------------------------------------------------
	' Implementacao dos eventos da classe
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Drops the references to the recordset and the connection without calling Close on either in
	''' the shown code. The connection was supplied by the caller through BDConexao.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		' controle da classe
		On Error Resume Next ' agora pode falhar
		mDset = Nothing
		mCnx = Nothing
	End Sub
	''' <summary>
	''' Runs the empty Class_Initialize_VB6. The field initialisers have already set the defaults,
	''' including mTipoBanco = -1.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Calls Class_Terminate_VB6 whatever the value of disposing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		' Both Dispose overloads end up releasing the two references through Class_Terminate_VB6.
		Dispose(False)
		System.GC.SuppressFinalize(Me)
	End Sub
End Class
