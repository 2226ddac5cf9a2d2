Option Strict Off
Option Explicit On

Imports ADODB
Partial Friend Class o77ESOCadTrabalhador
	Implements IDisposable
	
	
	' Finalidade : Exclusões (Interface)
	'--------------------------------------------------------------------------------
	'VB -> 77Sigccc.Classes.77ESOCadTrabalhador
	'--------------------------------------------------------------------------------
	'1.00.45(14) - 09/01/2015
	'
	
	Dim mChaveExiste As Boolean = False
	''' <summary>
	''' Boolean flag that starts False, like mChaveExiste above it; neither is read or written by
	''' any method in this class's delete, read-next or search routines.
	''' </summary>
	Dim mBuscaChave As Boolean = False
	
	
	''' <summary>
	''' Database-kind code, starting at -1. BuscaRetificacao and BuscaRetificacaoRegPreliminar
	''' compare it with enumTipoBanco.TipoAccess. Any other value, including this -1 default, adds
	''' an extra nrReciboRetorno &lt;&gt; @@ filter to their queries. That filter is dropped only
	''' after this field is set to TipoAccess.
	''' </summary>
	Dim mTipoBanco As Short = -1
	
	
	''' <summary>
	''' Generation time of the record. Together with the generation date, mCodEmpresa, the filial
	''' number and mChvIdentificacao, it forms the five-column key that ExcluiAnterior deletes by;
	''' Exclui also uses it in its SELECT. These string fields start as an empty string and are
	''' concatenated into the SQL text unchanged.
	''' </summary>
	Dim mHoraGeracao As String = ""
	Dim mCodEmpresa As String = ""
	''' <summary>
	''' Worker CPF. BuscaRetificacaoRegPreliminar filters on this value in place of
	''' mChvIdentificacao.
	''' </summary>
	Dim mcpfTrab As String = ""
	Dim mnisTrab As String = ""
	''' <summary>
	''' Identification key. ExcluiVinc drops its last two characters and searches for the _1, _2 and
	''' _3 variants of what remains. BuscaRetificacao appends its optional ptpAlterac argument to it
	''' before filtering.
	''' </summary>
	Dim mChvIdentificacao As String = ""
	Dim mmatricula As String = ""
	Dim mIndExportacao As String = ""
	Dim mExportado As String = ""
	''' <summary>
	''' Event code filtered by BuscaRetificacao, BuscaRetificacaoRegPreliminar and ExcluiVinc, so
	''' rows of other events are never matched by those methods.
	''' </summary>
	Dim mEvento As String = ""
	Dim mversao As String = ""
	Dim midEvento As String = ""
	Dim mnrRecibo As String = ""
	Dim mverProc As String = ""
	Dim mnrInscricao As String = ""
	Dim mnomeTrab As String = ""
	Dim mdscAlt As String = ""
	Dim msexo As String = ""
	Dim mcodMunicipioNascto As String = ""
	Dim mufNascto As String = ""
	Dim mpaisNascto As String = ""
	Dim mpaisNacionalidade As String = ""
	Dim mnomeMae As String = ""
	Dim mnomePai As String = ""
	Dim mnrCtps As String = ""
	Dim mserieCtps As String = ""
	Dim mufCtps As String = ""
	Dim mnrRIC As String = ""
	Dim morgaoEmissorRIC As String = ""
	Dim mnrRG As String = ""
	Dim morgaoEmissorRG As String = ""
	Dim mnrRNE As String = ""
	Dim morgaoEmissorRNE As String = ""
	Dim mnrOC As String = ""
	Dim morgaoEmissorOC As String = ""
	Dim mnrCNH As String = ""
	Dim mufCNH As String = ""
	Dim mcategoriaCNH As String = ""
	Dim mtpLogradouroEndBR As String = ""
	Dim mdescLogradouroEndBR As String = ""
	Dim mnrLogradouroEndBR As String = ""
	Dim mcomplementoEndBR As String = ""
	Dim mbairroEndBR As String = ""
	Dim mcepEndBR As String = ""
	Dim mcodMunicipioEndBR As String = ""
	Dim mufEndBR As String = ""
	Dim mpaisResidenciaEndExt As String = ""
	Dim mdescLogradouroEndExt As String = ""
	Dim mnrLogradouroEndExt As String = ""
	Dim mcomplementoEndExt As String = ""
	Dim mbairroEndExt As String = ""
	Dim mnomeCidadeEndExt As String = ""
	Dim mcodPostalEndExt As String = ""
	Dim mcasadoBrEstrang As String = ""
	Dim mfilhosBrEstrang As String = ""
	Dim mdefMotoraInfoDefic As String = ""
	Dim mdefVisualInfoDefic As String = ""
	Dim mdefAuditivaInfoDefic As String = ""
	Dim mdefMentalInfoDefic As String = ""
	Dim mdefIntelectualInfoDefic As String = ""
	Dim mreabilitacaoInfoDefic As String = ""
	Dim mObservacaoInfoDefic As String = ""
	Dim mtrabAposentado As String = ""
	Dim mfonePrincipalContato As String = ""
	Dim mfoneAlternativoContato As String = ""
	Dim memaiPrincipalContato As String = ""
	Dim memaiAlternativoContato As String = ""
	Dim mnrRecINfPrelim As String = ""
	Dim mcadIni As String = ""
	Dim mindPrimeiroEmprego As String = ""
	Dim mcnpjSindCategProf As String = ""
	Dim mnrInscrAlocTemp As String = ""
	Dim mcpfTrabSubstituidoTemp As String = ""
	Dim mmatricTrabSubstituidoTemp As String = ""
	Dim mCodCargo As String = ""
	Dim mcodFuncao As String = ""
	Dim mcodCateg As String = ""
	Dim mdescSalVariavel As String = ""
	Dim mclauAsseg As String = ""
	Dim mnrInscricaoLocTrab As String = ""
	Dim mtpLogradLocTrabDom As String = ""
	Dim mdscLogradLocTrabDom As String = ""
	Dim mnrLogradLocTrabDom As String = ""
	Dim mcomplementoLocTrabDom As String = ""
	Dim mbairroLocTrabDom As String = ""
	Dim mcepLocTrabDom As String = ""
	Dim mcodMunicLocTrabDom As String = ""
	Dim mufLocTrabDom As String = ""
	Dim mcpfSubstituidoDom As String = ""
	Dim mmatricAntDom As String = ""
	Dim mdscTpJornadaTF As String = ""
	Dim mcodJornadaSegTFix As String = ""
	Dim mcodJornadaTerTFix As String = ""
	Dim mcodJornadaQuaTFix As String = ""
	Dim mcodJornadaQuiTFix As String = ""
	Dim mcodJornadaSexTFix As String = ""
	Dim mcodJornadaSabTFix As String = ""
	Dim mcodJornadaDomTFix As String = ""
	Dim mcodJornadaDiaVarTFix As String = ""
	Dim mcnpjSindTrabalhador As String = ""
	Dim mnrProcJudAlvJud As String = ""
	Dim mcnpjEmpregadorAnterior As String = ""
	Dim mmatriculaEmpregadorAnterior As String = ""
	Dim mobservacaoEmprAnterior As String = ""
	Dim mcodCategOrigemTSVDS As String = ""
	Dim mcnpjOrigemTSVDS As String = ""
	Dim mmatricOrigemTSVDS As String = ""
	Dim mcategOrigemCedente As String = ""
	Dim mcnpjCedente As String = ""
	Dim mmatriculaCedente As String = ""
	Dim mnatEstagioTSVES As String = ""
	Dim mnivEstagioTSVES As String = ""
	Dim mareaAtuacaoTSVES As String = ""
	Dim mnrApoliceTSVES As String = ""
	Dim mcnpjInstEnsinoTSVES As String = ""
	Dim mnomeRazaoInstEnsTSVES As String = ""
	Dim mdescLogradouroInstEnsTSVES As String = ""
	Dim mnrLogradouroInstEnsTSVES As String = ""
	Dim mbairroInstEnsTSVES As String = ""
	Dim mcepInstEnsTSVES As String = ""
	Dim mcodMunicipioInstEnsTSVES As String = ""
	Dim mufInstEnsTSVES As String = ""
	Dim mcnpjAgIntTSVES As String = ""
	Dim mnomeRazaoAgIntTSVES As String = ""
	Dim mdescLogradouroAgIntTSVES As String = ""
	Dim mnrLogradouroAgIntTSVES As String = ""
	Dim mbairroAgIntTSVES As String = ""
	Dim mcepAgIntTSVES As String = ""
	Dim mcodMunicipioAgIntTSVES As String = ""
	Dim mufAgIntTSVES As String = ""
	Dim mcpfCoordenadorTSVES As String = ""
	Dim mnomeCoordenadorTSVES As String = ""
	''' <summary>
	''' Backing field of nrReciboRetorno. BuscaRetificacao hands the receipt it finds back through
	''' its ByRef argument and does not store it here.
	''' </summary>
	Dim mnrReciboRetorno As String = ""
	Dim mChaveAlteracao As String = ""
	Dim mCodMotAfast As String = ""
	Dim mindTetoRGPS As String = ""
	Dim mindAbonoPerm As String = ""
	Dim mindParcRemun As String = ""
	Dim mindRemunCargo As String = ""
	''' <summary>
	''' Each H-prefixed field holds a second value beside its m-prefixed namesake. Their properties
	''' read and write only the H field, so the two copies change only when each one is assigned.
	''' </summary>
	Dim HmindTetoRGPS As String = ""
	Dim HmindAbonoPerm As String = ""
	Dim HmindParcRemun As String = ""
	Dim HmindRemunCargo As String = ""
	Dim mnmSoc As String = ""
	Dim minfoCota As String = ""
	Dim mjustContr As String = ""
	Dim mnrInscrTomaServ As String = ""
	Dim mnrInscrAprend As String = ""
	Dim mnrProcJud As String = ""
	Dim mcodCarreira As String = ""
	Dim mtmpParc As String = ""
	Dim HmnmSoc As String = ""
	Dim HminfoCota As String = ""
	Dim HmjustContr As String = ""
	Dim HmnrInscrTomaServ As String = ""
	Dim HmnrInscrAprend As String = ""
	Dim HmnrProcJud As String = ""
	Dim HmcodCarreira As String = ""
	Dim HmtmpParc As String = ""
	''' <summary>
	''' Twenty-one numbered slots, 0 through 20, each kept in its own field rather than an array, so
	''' code that fills or reads them must name every slot.
	''' </summary>
	Dim mobsContrTrab0 As String = ""
	Dim mobsContrTrab1 As String = ""
	Dim mobsContrTrab2 As String = ""
	Dim mobsContrTrab3 As String = ""
	Dim mobsContrTrab4 As String = ""
	Dim mobsContrTrab5 As String = ""
	Dim mobsContrTrab6 As String = ""
	Dim mobsContrTrab7 As String = ""
	Dim mobsContrTrab8 As String = ""
	Dim mobsContrTrab9 As String = ""
	Dim mobsContrTrab10 As String = ""
	Dim mobsContrTrab11 As String = ""
	Dim mobsContrTrab12 As String = ""
	Dim mobsContrTrab13 As String = ""
	Dim mobsContrTrab14 As String = ""
	Dim mobsContrTrab15 As String = ""
	Dim mobsContrTrab16 As String = ""
	Dim mobsContrTrab17 As String = ""
	Dim mobsContrTrab18 As String = ""
	Dim mobsContrTrab19 As String = ""
	Dim mobsContrTrab20 As String = ""
	''' <summary>
	''' H copies of the 21 numbered slots above, again one independent field per index.
	''' </summary>
	Dim HmobsContrTrab0 As String = ""
	Dim HmobsContrTrab1 As String = ""
	Dim HmobsContrTrab2 As String = ""
	Dim HmobsContrTrab3 As String = ""
	Dim HmobsContrTrab4 As String = ""
	Dim HmobsContrTrab5 As String = ""
	Dim HmobsContrTrab6 As String = ""
	Dim HmobsContrTrab7 As String = ""
	Dim HmobsContrTrab8 As String = ""
	Dim HmobsContrTrab9 As String = ""
	Dim HmobsContrTrab10 As String = ""
	Dim HmobsContrTrab11 As String = ""
	Dim HmobsContrTrab12 As String = ""
	Dim HmobsContrTrab13 As String = ""
	Dim HmobsContrTrab14 As String = ""
	Dim HmobsContrTrab15 As String = ""
	Dim HmobsContrTrab16 As String = ""
	Dim HmobsContrTrab17 As String = ""
	Dim HmobsContrTrab18 As String = ""
	Dim HmobsContrTrab19 As String = ""
	Dim HmobsContrTrab20 As String = ""
	''' <summary>
	''' H counterparts of the key and header fields. The delete and search methods build their
	''' filters from the m fields only, never from these.
	''' </summary>
	Dim HmHoraGeracao As String = ""
	Dim HmCodEmpresa As String = ""
	Dim HmcpfTrab As String = ""
	Dim HmnisTrab As String = ""
	Dim HmchvIdentificacao As String = ""
	Dim Hmmatricula As String = ""
	Dim HmIndExportacao As String = ""
	Dim HmExportado As String = ""
	Dim HmEvento As String = ""
	Dim Hmversao As String = ""
	Dim HmidEvento As String = ""
	Dim HmnrRecibo As String = ""
	Dim HmverProc As String = ""
	Dim HmnrInscricao As String = ""
	Dim HmnomeTrab As String = ""
	Dim HmdscAlt As String = ""
	Dim Hmsexo As String = ""
	Dim HmcodMunicipioNascto As String = ""
	Dim HmufNascto As String = ""
	Dim HmpaisNascto As String = ""
	Dim HmpaisNacionalidade As String = ""
	Dim HmnomeMae As String = ""
	Dim HmnomePai As String = ""
	Dim HmnrCtps As String = ""
	Dim HmserieCtps As String = ""
	Dim HmufCtps As String = ""
	Dim HmnrRIC As String = ""
	Dim HmorgaoEmissorRIC As String = ""
	Dim HmnrRG As String = ""
	Dim HmorgaoEmissorRG As String = ""
	Dim HmnrRNE As String = ""
	Dim HmorgaoEmissorRNE As String = ""
	Dim HmnrOC As String = ""
	Dim HmorgaoEmissorOC As String = ""
	Dim HmnrCNH As String = ""
	Dim HmufCNH As String = ""
	Dim HmcategoriaCNH As String = ""
	Dim HmtpLogradouroEndBR As String = ""
	Dim HmdescLogradouroEndBR As String = ""
	Dim HmnrLogradouroEndBR As String = ""
	Dim HmcomplementoEndBR As String = ""
	Dim HmbairroEndBR As String = ""
	Dim HmcepEndBR As String = ""
	Dim HmcodMunicipioEndBR As String = ""
	Dim HmufEndBR As String = ""
	Dim HmpaisResidenciaEndExt As String = ""
	Dim HmdescLogradouroEndExt As String = ""
	Dim HmnrLogradouroEndExt As String = ""
	Dim HmcomplementoEndExt As String = ""
	Dim HmbairroEndExt As String = ""
	Dim HmnomeCidadeEndExt As String = ""
	Dim HmcodPostalEndExt As String = ""
	Dim HmcasadoBrEstrang As String = ""
	Dim HmfilhosBrEstrang As String = ""
	Dim HmdefMotoraInfoDefic As String = ""
	Dim HmdefVisualInfoDefic As String = ""
	Dim HmdefAuditivaInfoDefic As String = ""
	Dim HmdefMentalInfoDefic As String = ""
	Dim HmdefIntelectualInfoDefic As String = ""
	Dim HmreabilitacaoInfoDefic As String = ""
	Dim HmObservacaoInfoDefic As String = ""
	Dim HmtrabAposentado As String = ""
	Dim HmfonePrincipalContato As String = ""
	Dim HmfoneAlternativoContato As String = ""
	Dim HmemaiPrincipalContato As String = ""
	Dim HmemaiAlternativoContato As String = ""
	Dim HmnrRecINfPrelim As String = ""
	Dim HmcadIni As String = ""
	Dim HmindPrimeiroEmprego As String = ""
	Dim HmcnpjSindCategProf As String = ""
	Dim HmnrInscrAlocTemp As String = ""
	Dim HmcpfTrabSubstituidoTemp As String = ""
	Dim HmmatricTrabSubstituidoTemp As String = ""
	Dim HmCodCargo As String = ""
	Dim HmcodFuncao As String = ""
	Dim HmcodCateg As String = ""
	Dim HmdescSalVariavel As String = ""
	Dim HmclauAsseg As String = ""
	Dim HmnrInscricaoLocTrab As String = ""
	Dim HmtpLogradLocTrabDom As String = ""
	Dim HmdscLogradLocTrabDom As String = ""
	Dim HmnrLogradLocTrabDom As String = ""
	Dim HmcomplementoLocTrabDom As String = ""
	Dim HmbairroLocTrabDom As String = ""
	Dim HmcepLocTrabDom As String = ""
	Dim HmcodMunicLocTrabDom As String = ""
	Dim HmufLocTrabDom As String = ""
	Dim HmcpfSubstituidoDom As String = ""
	Dim HmmatricAntDom As String = ""
	Dim HmdscTpJornadaTF As String = ""
	Dim HmcodJornadaSegTFix As String = ""
	Dim HmcodJornadaTerTFix As String = ""
	Dim HmcodJornadaQuaTFix As String = ""
	Dim HmcodJornadaQuiTFix As String = ""
	Dim HmcodJornadaSexTFix As String = ""
	Dim HmcodJornadaSabTFix As String = ""
	Dim HmcodJornadaDomTFix As String = ""
	Dim HmcodJornadaDiaVarTFix As String = ""
	Dim HmcnpjSindTrabalhador As String = ""
	Dim HmnrProcJudAlvJud As String = ""
	Dim HmcnpjEmpregadorAnterior As String = ""
	Dim HmmatriculaEmpregadorAnterior As String = ""
	Dim HmobservacaoEmprAnterior As String = ""
	Dim HmnrCrmAso As String = ""
	Dim HmufCrmAso As String = ""
	Dim HmcodCategOrigemTSVDS As String = ""
	Dim HmcnpjOrigemTSVDS As String = ""
	Dim HmmatricOrigemTSVDS As String = ""
	Dim HmcategOrigemCedente As String = ""
	Dim HmcnpjCedente As String = ""
	Dim HmmatriculaCedente As String = ""
	Dim HmnatEstagioTSVES As String = ""
	Dim HmnivEstagioTSVES As String = ""
	Dim HmareaAtuacaoTSVES As String = ""
	Dim HmnrApoliceTSVES As String = ""
	Dim HmcnpjInstEnsinoTSVES As String = ""
	Dim HmnomeRazaoInstEnsTSVES As String = ""
	Dim HmdescLogradouroInstEnsTSVES As String = ""
	Dim HmnrLogradouroInstEnsTSVES As String = ""
	Dim HmbairroInstEnsTSVES As String = ""
	Dim HmcepInstEnsTSVES As String = ""
	Dim HmcodMunicipioInstEnsTSVES As String = ""
	Dim HmufInstEnsTSVES As String = ""
	Dim HmcnpjAgIntTSVES As String = ""
	Dim HmnomeRazaoAgIntTSVES As String = ""
	Dim HmdescLogradouroAgIntTSVES As String = ""
	Dim HmnrLogradouroAgIntTSVES As String = ""
	Dim HmbairroAgIntTSVES As String = ""
	Dim HmcepAgIntTSVES As String = ""
	Dim HmcodMunicipioAgIntTSVES As String = ""
	Dim HmufAgIntTSVES As String = ""
	Dim HmcpfCoordenadorTSVES As String = ""
	Dim HmnomeCoordenadorTSVES As String = ""
	Dim HmCodMotAfast As String = ""
	''' <summary>
	''' Fields behind objDet, cpfAntMD, matricAntMD and observacaoMD and their H twins, exposed
	''' through plain get/set properties.
	''' </summary>
	Dim mobjDet As String = ""
	Dim mcpfAntMD As String = ""
	Dim mmatricAntMD As String = ""
	Dim mobservacaoMD As String = ""
	Dim HmobjDet As String = ""
	Dim HmcpfAntMD As String = ""
	Dim HmmatricAntMD As String = ""
	Dim HmobservacaoMD As String = ""
	
	'Sub para Rotinas da Classe
	' ExcluiAnterior
	'   Efetua Exclusão Anterior para Geração
	'======================================================================
	Public Sub ExcluiAnterior()
		
		' Any runtime error, such as a failed Execute, jumps to Trata_Erro, which shows it and
		' sets mRetorno to 2.
		On Error GoTo Trata_Erro
		
		Dim xSQL As String
		
		' Deletes by the exact five-column key with no check on Exportado, so exported rows that
		' match the key are removed as well. Unlike Exclui, it leaves ESO_CAD_TRABALHADOR_DEP
		' untouched and always filters by NroFilial, even when that number is zero.
		xSQL = "DELETE FROM ESO_CAD_TRABALHADOR"
		xSQL = xSQL & " WHERE "
		
		' The @, $[...] and % markers stay in the text for oSQL.CR_Traduz. That call produces the
		' statement that is actually executed, read back from CR_SQLGerado.
		xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		xSQL = xSQL & " AND NroFilial = %" & CStr(mNroFilial)
		xSQL = xSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		
		With oSQL
			' When translation fails, no statement runs. The translator's message and generated
			' text are shown under code 1019, and mRetorno becomes 2.
			If .CR_Traduz(xSQL, False) Then
				
				mCnx.Execute(.CR_SQLGerado)
				
			Else
				
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				
				Exit Sub
				
			End If
		End With
		
		' Zero means success and 2 means failure, both here and in Exclui. LeProximo uses 1 to
		' signal that there are no more rows.
		mRetorno = 0
		
		Exit Sub
		
Trata_Erro: 
		' The error is reported under the label Método: Exclui, the same label Exclui itself uses,
		' so messages from the two methods look alike.
		oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	' Exclui
	'   Executa Exclusão
	'   Pré-Condição........: Não Especificadas.
	'   Pós-Condição........: Não Especificadas.
	'   Observação..........: Não Especificadas.
	'======================================================================
	Public Sub Exclui()
		
		' Errors raised after the recordset is opened land in Trata_Erro, which can still close
		' it.
		On Error GoTo Trata_Erro
		
		Dim xSQL As String
		' Declared at method level so the error block can test and close it.
		Dim xDsetAux As Recordset
		
		xSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
		xSQL = xSQL & " WHERE "
		
		xSQL = xSQL & " DataGeracao = @" & mDataGeracao
		xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		' Only rows never exported are selected: Exportado is null, or holds any value other than
		' S or E. Exported rows are never deleted by this method.
		xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		
		
		'nro Filial é um indexador que pode ser zero
		If mNroFilial <> 0 Then
			' With mNroFilial at zero, the filial and key filters are skipped, so every unexported
			' row of that date, time and company is removed. With a nonzero filial, for example 3,
			' only rows of filial 3 that carry mChvIdentificacao are removed.
			xSQL = xSQL & " AND NroFilial = %" & CStr(mNroFilial)
			xSQL = xSQL & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
		End If
		
		With oSQL
			If .CR_Traduz(xSQL, False) Then
				
				' The result set is opened on the same connection that then runs each DELETE
				' inside the loop.
				xDsetAux = mCnx.Execute(.CR_SQLGerado, , 0)
				
			Else
				
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				
				Exit Sub
				
			End If
		End With
		
		' An empty result skips the loop and still ends with mRetorno set to 0.
		While Not xDsetAux.EOF
			
			xSQL = "DELETE FROM ESO_CAD_TRABALHADOR"
			xSQL = xSQL & " WHERE "
			
			' Each DELETE takes its key from the current row, not from the object's fields. It
			' therefore removes exactly the row found, even when the filial and key filters were
			' left out of the SELECT.
			xSQL = xSQL & (" DataGeracao = @" & xDsetAux.Fields("DataGeracao").Value)
			xSQL = xSQL & (" AND HoraGeracao =$[" & xDsetAux.Fields("HoraGeracao").Value & "]")
			xSQL = xSQL & (" AND CodEmpresa =$[" & xDsetAux.Fields("CodEmpresa").Value & "]")
			xSQL = xSQL & (" AND NroFilial = %" & xDsetAux.Fields("NroFilial").Value)
			xSQL = xSQL & (" AND chvIdentificacao =$[" & xDsetAux.Fields("chvIdentificacao").Value & "]")
			
			With oSQL
				If .CR_Traduz(xSQL, False) Then
					
					mCnx.Execute(.CR_SQLGerado)
					
				Else
					
					oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
					mRetorno = 2
					' The result set is closed before leaving on this failure path. Rows already
					' deleted stay deleted, because the method opens no transaction of its own.
					xDsetAux.Close()
					
					Exit Sub
					
				End If
			End With
			
			' Dependent rows that share the same five-column key are deleted right after their
			' parent row.
			xSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
			xSQL = xSQL & " WHERE "
			
			xSQL = xSQL & (" DataGeracao = @" & xDsetAux.Fields("DataGeracao").Value)
			xSQL = xSQL & (" AND HoraGeracao =$[" & xDsetAux.Fields("HoraGeracao").Value & "]")
			xSQL = xSQL & (" AND CodEmpresa =$[" & xDsetAux.Fields("CodEmpresa").Value & "]")
			xSQL = xSQL & (" AND NroFilial = %" & xDsetAux.Fields("NroFilial").Value)
			xSQL = xSQL & (" AND chvIdentificacao =$[" & xDsetAux.Fields("chvIdentificacao").Value & "]")
			
			With oSQL
				If .CR_Traduz(xSQL, False) Then
					
					mCnx.Execute(.CR_SQLGerado)
					
				Else
					
					oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
					mRetorno = 2
					xDsetAux.Close()
					
					Exit Sub
					
				End If
			End With
			
			' The loop advances only after both deletes succeed; each failure path exits before
			' reaching this point.
			xDsetAux.MoveNext()
		End While 
		
		xDsetAux.Close()
		mRetorno = 0
		
		Exit Sub
		
Trata_Erro: 
		oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: Exclui", 0)
		mRetorno = 2
		' The result set may be Nothing if the error came before Execute, or may already be
		' closed, hence both checks before Close.
		If Not xDsetAux Is Nothing Then
			If xDsetAux.State = ObjectStateEnum.adStateOpen Then xDsetAux.Close()
		End If
	End Sub
	' LeProximo
	'   Efetua Leitura do Próximo Registro de Acordo com o Filtro Definido
	'   Pré-Condição........: Não Especificadas.
	'   Pós-Condição........: Não Especificadas.
	'   Observação..........: Não Especificadas.
	'======================================================================
	Public Sub LeProximo()
		' Errors are ignored here. A failing MoveNext or sMoveDados leaves mRetorno as it was, and
		' the method returns normally.
		On Error Resume Next
		
		'Se Conjunto Nao Existe
		If mDset Is Nothing Then
			' With no result set to move through, the method returns 1, the same code it gives at
			' the end of the data.
			mRetorno = 1
			'Senao
		Else
			'Le Proximo
			mDset.MoveNext()
			'Testa Final
			If mDset.EOF Then
				'Nao Existe Mais Nenhum Registro
				mRetorno = 1
				'Senao
			Else
				'Chamadas a Rotinas
				sMoveDados()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Empty, but New calls it, so any setup added here runs on every construction.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		
	End Sub
	''' <summary>
	''' The only constructor; it takes no arguments, and no key field is set here, so every field
	''' keeps its declared default until the caller assigns it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Drops the references to the current result set and the connection; neither object is closed
	''' here, only released. On Error Resume Next keeps any problem during release from surfacing.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	''' <summary>
	''' Runs the release logic and tells the garbage collector no finalizer call is needed. After
	''' this, mCnx is Nothing, so a later call to a query method fails into that method's own error
	''' handler.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(False)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted, so both call paths perform the same release.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
