' Maintains S-2400 beneficiary records shown in GridHeader: grid clicks load a row into the
' txcampo fields or toggle a picOk mark in column 0, toolbar buttons edit, save or delete, and a
' button turns every marked row into an S-3000 exclusion event. Every record lookup goes through
' the shared oEsoS2400 object, keyed by columns 1, 2, 3, 4 and 9 of the selected grid row, and
' success is read from its Retorno being 0. Form_Load must run first, because it gives each data
' object its connection and class from HSIS before the lists and the grid are built. A row can be
' marked only when column 17 is "S" and column 58 is not empty. mTipoAlteracao and iExclGeracao
' decide which branch the exclusion and delete paths take.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CRLib80.CR77Lib
Imports CRLib80.CRFuncoesGlobais

Partial Class f77ESOS2400BeneficiarioEntPubl
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Declared WithEvents so that toolbar clicks reach CRTBAR1_Clicado; the seven-character
	''' strings passed to CR_SetBarra set the button state for each step.
	''' </summary>
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR

	''' <summary>
	''' Scans every grid row and, for each row marked with picOk, sets the record's Exportado to
	''' "E", saves it as an Update, then inserts a matching exclusion record through oExclEventos.
	''' Both mTipoAlteracao branches do the same work; the second also shows one message per event
	''' that includes its id.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		Dim i As Short
		' The start time is used by the wait loop below, so the one-second time stamp taken
		' afterwards is taken at least a second after the click began.
		Dim vTimer1 As Double = Timer6()
		Dim ldData As Date : Dim lsDataStr As String = ""
		Dim ObjExclEventos As CRDLL77.o77EsoExclEventos
		Dim lsTemExclusao As Boolean = False

		'....aguarda 1 segundo...
		Do
		Loop Until Timer6() > vTimer1 + 1 / 1 Or Timer6() < vTimer1

		' Formatting and converting back through dd/mm/yyyy keeps only the date part; CStr(ldData)
		' later becomes the exclusion's DataGeracao, and lsDataStr becomes its HoraGeracao.
		ldData = CDate(Format6(Today, "dd/mm/yyyy", 0, 0))
		lsDataStr = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

		If mTipoAlteracao = 1 Then
			With GridHeader
				Dim iCont As Short = 0
				' Row 0 is skipped and only rows 1 onward are scanned; iCont counts the marked
				' rows so the empty-selection warning can be shown after the loop.
				For i = 1 To .Rows - 1
					.Row = i
					.Col = 0
					' The test compares object references with Is, so only a cell given exactly
					' picOk.Picture, by cmdSelecionaTodos or GridHeader_Click, counts as marked.
					If .CellPicture Is picOk.Picture Then
						iCont += 1
						With oEsoS2400
							.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
							.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
							' With TotalSet False, MontaSet loads the single record for the key
							' just set; a nonzero Retorno skips this row and inserts no exclusion.
							.TotalSet = False
							.MontaSet()
							If .Retorno = 0 Then
								.BuscaChave()
								.Exportado = "E"
								.Salva(CRDLL77.o77ESOCadBeneficiario.enumTipoSalvamento.Update)

								'Inclui o evento de exlusao que deve ser enviado ao esocial
								ObjExclEventos = oExclEventos
								' The exclusion copies company, filial, inscription and worker
								' identity from the loaded record, and nrReciboEvento takes that
								' record's return receipt, which is why the selection rules
								' require column 58.
								With ObjExclEventos
									.DataGeracao = CStr(ldData) : .HoraGeracao = lsDataStr
									.CodEmpresa = Me.oEsoS2400.CodEmpresa : .NroFilial = Me.oEsoS2400.NroFilial
									.IndExportacao = "S" : .Exportado = ""
									.Evento = Me.oEsoS2400.Evento
									.versao = Me.oEsoS2400.verProc
									.tpAmb = Me.oEsoS2400.tpAmb
									.procEmi = Me.oEsoS2400.procEmi
									.verProc = Me.oEsoS2400.verProc
									.tpInscricao = Me.oEsoS2400.tpInscricao
									.nrInscricao = Me.oEsoS2400.nrInscricao
									.nrReciboEvento = Me.oEsoS2400.nrReciboRetorno
									.cpfTrab = Me.oEsoS2400.cpfTrab
									.nisTrab = Me.oEsoS2400.nisTrab
									.indApuracao = 0
									.perApuracao = ""

									' BuscaChave runs after the fields are filled and before the
									' id is generated and the Insert is made.
									.BuscaChave()

									' The event id is produced from the inscription type and
									' number with the fixed event code "S-3000".
									.idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")


									' The new exclusion starts with an empty return receipt.
									.nrReciboRetorno = ""

									.Salva(CRDLL77.o77EsoExclEventos.enumTipoSalvamento.Insert)
									lsTemExclusao = True

								End With
							End If
						End With
					End If
				Next
				' The summary message appears once, and only if at least one Insert was reached.
				If lsTemExclusao Then
					MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
				End If

				' The empty-selection check runs after the loop, so it fires only when no row at
				' all carried the picOk mark.
				If iCont = 0 Then
					MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
					Exit Sub
				End If
			End With
		Else
			' Same processing as the branch above; the only difference is the extra per-event
			' message at 137.
			With GridHeader
				Dim iCont As Short = 0
				For i = 1 To .Rows - 1
					.Row = i
					.Col = 0
					If .CellPicture Is picOk.Picture Then
						iCont += 1
						With oEsoS2400
							.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
							.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
							.TotalSet = False
							.MontaSet()
                            If .Retorno = 0 Then
                                .BuscaChave()
                                .Exportado = "E"
                                .Salva(CRDLL77.o77ESOCadBeneficiario.enumTipoSalvamento.Update)

                                'Inclui o evento de exlusao que deve ser enviado ao esocial
                                ObjExclEventos = oExclEventos
                                With ObjExclEventos
                                    .DataGeracao = CStr(ldData) : .HoraGeracao = lsDataStr
                                    .CodEmpresa = Me.oEsoS2400.CodEmpresa : .NroFilial = Me.oEsoS2400.NroFilial
                                    .IndExportacao = "S" : .Exportado = ""
                                    .Evento = Me.oEsoS2400.Evento
                                    .versao = Me.oEsoS2400.verProc
                                    .tpAmb = Me.oEsoS2400.tpAmb
                                    .procEmi = Me.oEsoS2400.procEmi
                                    .verProc = Me.oEsoS2400.verProc
                                    .tpInscricao = Me.oEsoS2400.tpInscricao
                                    .nrInscricao = Me.oEsoS2400.nrInscricao
                                    .nrReciboEvento = Me.oEsoS2400.nrReciboRetorno
                                    .cpfTrab = Me.oEsoS2400.cpfTrab
                                    .nisTrab = Me.oEsoS2400.nisTrab
                                    .indApuracao = 0
                                    .perApuracao = ""

                                    .BuscaChave()

                                    ' Passes oEsoS2400's inscription fields, which were copied
                                    ' into .tpInscricao and .nrInscricao just above, so the id
                                    ' matches the one the other branch would build.
                                    .idEvento = oModObj.CR_f77GetIdEvento(Me.oEsoS2400.tpInscricao, Me.oEsoS2400.nrInscricao, "S-3000")
                                    ' Shown for each event, before its Insert, in addition to the
                                    ' summary message after the loop.
                                    MsgBox6("Foi gerado o evento de exclusão " & .idEvento & ", o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)

                                    .nrReciboRetorno = ""

                                    .Salva(CRDLL77.o77EsoExclEventos.enumTipoSalvamento.Insert)
                                    lsTemExclusao = True

                                End With
                            End If
						End With
					End If
				Next
				If lsTemExclusao Then
					MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
				End If

				If iCont = 0 Then
					MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
					Exit Sub
				End If
			End With
		End If

	End Sub
	''' <summary>
	''' Marks column 0 with picOk on every non-blank row that has "S" in column 17 and a value in
	''' column 58; rows that fail the test are left as they are, and lsAviso limits the warning to
	''' one message per run. Marks that already exist are never cleared.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim i As Short
		Dim lsAviso As Boolean
		lsAviso = False

		With GridHeader
			For i = 1 To .Rows - 1
				.Row = i
				' A row with a blank column 1 is treated as empty and skipped without a warning.
				If Trim(.TextMatrix(.Row, 1)) <> "" Then
					If (.TextMatrix(.Row, 17) <> "S") Or (.TextMatrix(.Row, 58) = "") Then
						If lsAviso = False Then
							MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
							lsAviso = True
						End If
					Else
						.Col = 0
						.CellPicture = picOk.Picture
					End If
				End If
			Next i
		End With
	End Sub

	''' <summary>
	''' Index selects which lstDados list sMarcaDesmarcaTodos works on; False here and True in
	''' cmdTodSel_Click choose between clearing and marking.
	''' </summary>
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados.Item(Index), False)
	End Sub

	Private Sub cmdTodSel_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados.Item(Index), True)
	End Sub

	''' <summary>
	''' Passes errors from the person-selection component to oErr with a fixed window title; the
	''' returned value is not used.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim lshError As Short

		lshError = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub

	''' <summary>
	''' Adds the person picked in CRMATR1 to lstDados(3) only when Status is true, the person's type
	''' code is listed in lstDados(2), and the person is not already in lstDados(3).
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim i As Short
        Dim lsTpPessOk As Boolean

        ' With Resume Next, a failing statement is skipped and the handler keeps running instead
        ' of raising an error.
        On Error Resume Next

        DoEvents6()

		If Status Then
            With CRMATR1
                '....verifica se o tipo de pessoa é permitido para o evento
                lsTpPessOk = False
                For i = 0 To lstDados.Item(2).ListCount - 1
                    ' Each lstDados(2) entry holds a type code before its first "-"; for an entry
                    ' "3-xyz" the code compared is "3".
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados.Item(2).List(i), InStr(lstDados.Item(2).List(i), "-") - 1)) Then
                        lsTpPessOk = True
                        Exit For
                    End If
                Next i
                If lsTpPessOk = False Then
					MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
					Exit Sub
				End If

                For i = 0 To lstDados.Item(3).ListCount - 1
                    ' The person code is read from the last 10 characters of each entry, which
                    ' matches the layout built on the next line.
                    If .CR_oCodPessoa = Val(VB.Right(lstDados.Item(3).List(i), 10)) Then
                        Exit Sub
                    End If
                Next i
                ' The code is right-aligned in 10 characters after 200 spaces, so the visible text
                ' shows matrícula, name and filial; for code 123 the tail "       123" gives Val
                ' 123 in the duplicate check.
                lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
            End With
		End If

	End Sub
	''' <summary>
	''' Dispatches toolbar buttons by Key; any error jumps to TrataErro, and every path through
	''' TrataSaida restores the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		Dim oObsAudit As String

		On Error GoTo TrataErro
		oObsAudit = ""

		Select Case Button.Key
			Case "SAI"
				Unload6(Me)
				Exit Sub
			' Clearing iExclGeracao makes a later EXCLUI delete the selected grid record instead
			' of a whole generation.
			Case "EDITA"
				sBloqueiaCampos(False)
				CRTBAR1.CR_SetBarra("2211100")
				
				iExclGeracao = False

				SSTab1.Tab = 1
			Case "CANCELA"
				sLimpaCampos()
				sBloqueiaCampos(True)
				SSTab1.Tab = 0

				CRTBAR1.CR_SetBarra("2222200")

			' Needs the alter privilege. The key comes from the selected row and the editable
			' values from txcampo 0 to 4; a non-numeric txcampo(3) makes CShort raise an error,
			' which goes to TrataErro.
			Case "SALVA"
				'verifica se tem  privilegio
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crpAlterar, 0) Then Exit Sub
                With oEsoS2400
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .IndExportacao = txcampo.Item(0).Text
                    .Exportado = txcampo.Item(1).Text
                    .indRetificacao = CShort(txcampo.Item(3).Text)
                    .nrRecibo = txcampo.Item(2).Text

                    ' The audit note is added only when the return receipt changes; a stored ""
                    ' with "123" typed gives " *Recibo Retorno Informado: 123".
                    If .nrReciboRetorno <> txcampo.Item(4).Text Then
                        oObsAudit = " *Recibo Retorno Informado: " & txcampo.Item(4).Text
                    Else
                        oObsAudit = ""
                    End If
                    .nrReciboRetorno = txcampo.Item(4).Text

                    .BuscaChaveInteira()

                    ' Exportado is set again after BuscaChaveInteira, so the typed value is the
                    ' one the Update writes.
                    .Exportado = txcampo.Item(1).Text
                    .Salva(CRDLL77.o77ESOCadBeneficiario.enumTipoSalvamento.Update)
                    SSTab1.Tab = 0

                    ' On success the change is audited, the search is rerun through CmdBusca_Click
                    ' and the exit button is pressed in code.
                    If .Retorno() = 0 Then
                        oAudit.CR_Registra("Cadastro de Beneficiários/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & oObsAudit)
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSai)
                    End If
                    SSTab1.Tab = 0
                End With
			' Needs the delete privilege. When iExclGeracao is set it deletes a whole generation
			' taken from lstLista; otherwise it deletes the selected grid record after a
			' confirmation from oErr.CR_Msg.
			Case "EXCLUI"
				'verifica se tem  privilegio de exclusão
				If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crpExcluir, 0) Then Exit Sub

				If iExclGeracao Then 'Exclui a geração da tela Gerações
					' The lstLista text has the date in its first 10 characters and the time in
					' characters 14 to 21; a blank date stops the delete.
					If Trim(VB.Left(lstLista.Text, 10)) = "" Then
						MsgBox6("Selecione a geração a ser excluída!", MsgBoxStyle.Critical, "Crítica")
						GoTo TrataSaida
					End If
					'Pede confirmação
					If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then GoTo TrataSaida
                ElseIf oErr.CR_Msg(12, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                    GoTo TrataSaida
                End If

				' The hourglass stays on until TrataSaida resets MousePointer to 0.
				MousePointer = 11 'vbHourglass
                With oEsoS2400
                    If iExclGeracao Then
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        ' For a whole generation, the company comes from the login, and filial 0
                        ' with an empty identification key is passed instead of a row's values.
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    End If
                    .Exclui()

                    ' After a successful delete the exclusion is audited, then the fields are
                    ' cleared and the grid is rebuilt.
                    If .Retorno() = 0 Then
                        oAudit.CR_Registra("Cadastro de Beneficiários/Contratuais/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSai)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' After a generation delete, the list is reloaded (the same call for both modes),
                ' iExclGeracao is reset and the grid is rebuilt; a single-record delete reruns the
                ' search instead.
                If iExclGeracao Then
                    If mTipoAlteracao = 1 Then
                        sCarregaListaAltCad()
                    ElseIf mTipoAlteracao = 2 Then
                        sCarregaListaAltCad()
                    End If

                    'caso voltei a listagem de gerações
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

			Case Else
        End Select

TrataSaida:
		MousePointer = 0
		Exit Sub
TrataErro:
		' Shows the error under the title "Operação" and resumes at TrataSaida, so the pointer is
		' always restored.
		X = oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Operação", 0)
		Resume TrataSaida
	End Sub
	''' <summary>
	''' F4 exports GridHeader to a spreadsheet named S2400 or S2405 according to opAlter; if neither
	''' option is set the name stays "". An empty cell at row 1, column 2 means no data, so the exit
	''' button is pressed instead.
	''' </summary>
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
		Dim vPlanilha As String = ""
		If KeyCode = Keys.F4 Then
			If opAlter(0).Value = True Then
				vPlanilha = "S2400"
			ElseIf opAlter(1).Value = True Then
				vPlanilha = "S2405"
			End If

			With GridHeader
				.Col = 2
				.Row = 1
				
				If Trim(.Text) = "" Then
					CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSai)
					Exit Sub
				End If
				If KeyCode = Keys.F4 Then
					GridToXcell(GridHeader, vPlanilha)
				End If
			End With
		End If

	End Sub
	''' <summary>
	''' Every data object gets its connection before sCarregaDados and sMontaGrid run, since those
	''' run later in this method; mTipoAlteracao starts at 1.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Dim CRMATR_Ret As Boolean

		setaHelpContextID(Me)

		Me.Icon = FMDI.Icon : Me.Top = 0 : Me.Left = 0
		lsUsrPrivInd = P_Priv.CadBenPrev

        mTipoAlteracao = 1
        'Lê da variável de controle se é ou não para mostrar fundos 
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        'Inicializa a Barra de Botões 
        CRTBAR1.CR_SetBarra("2222200")
        With oEsoS2400
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
        With oEsoS2400Dep
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oCadBnfPrev
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
			.CR_BDConexao = HSIS.BDConexao
			.CR_TempPath = HSIS.DiretorioTemp
		End With
		With oFilial
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		With oDep
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oParGlo
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		With oParFil
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With

		'Trata o vetorTD_ESTipoCategoria
		ReDim vtESTipoCategoria(11)
		vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
		vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
		vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
		vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
		vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
		vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
		vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
		vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
		vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário"
		vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
		vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

		'Trata o vetorTD_ESTipoVinculo
		ReDim vtESTipoVinculo(10)
		vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
		vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
		vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

		'Inicializa as configurações pra execução do CRMATR
		With MATRIC
			' The selection component is set to accept every registry, person type and situation
			' before CR_fStartMATRIC starts CRMATR1.
			.Cadastro = crTodos
			.Pessoa = crTodosPessoa
			.Situacao = crTodasSituacoes
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
		End With
		CRMATR_Ret = CR_fStartMATRIC(CRMATR1)


		' All four SSTab2 tabs are made visible, so each of the three checks below passes and
		' sCarregaDados runs for 0, 1 and 2.
		SSTab2.Tab = 0 : SSTab1.Tab = 0
		SSTab2.TabVisible(0) = True

		SSTab2.TabVisible(1) = True

		SSTab2.TabVisible(2) = True
		SSTab2.TabVisible(3) = True

		'...........................
		If SSTab2.TabVisible(0) Then
			sCarregaDados(0)

		End If
		If SSTab2.TabVisible(1) Then
			sCarregaDados(1)
		End If
		If SSTab2.TabVisible(2) Then
			sCarregaDados(2)
		End If

		sMontaGrid()

		Call sBloqueiaCampos(True)

		sDefineTamCampo() 
		' The competence defaults to the year followed by the month padded to two digits, so month
		' 3 ends in "03".
		txeCompet.Text = VB.Year(Today) & Format6(VB.Month(Today), "0#", 0, 0)

	End Sub
	''' <summary>
	''' Clears midEvento; under Resume Next, any error during unload is ignored.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next

        midEvento = ""

	End Sub

	''' <summary>
	''' A blank row presses the exit button. While idEvExcl is set and cmdExcluiEvento is enabled,
	''' clicking toggles the picOk mark under the same column 17 and 58 rule as cmdSelecionaTodos.
	''' After that, the row's record is loaded into txcampo 0 to 4 and the edit toolbar state is
	''' set.
	''' </summary>
	Private Sub GridHeader_Click() Handles GridHeader.Click
		On Error GoTo TrataErro

		With GridHeader
			If .TextMatrix(.RowSel, 1) = "" Then
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSai)
				Exit Sub
			End If
			If idEvExcl And cmdExcluiEvento.Enabled = True Then
                .Col = 1
                If .Text = "" Then
                    Exit Sub
                Else
                    ' An ineligible row has its mark cleared and gets a warning, but its record is
                    ' still loaded below.
                    If (.TextMatrix(.RowSel, 17) <> "S") Or (.TextMatrix(.RowSel, 58) = "") Then
                        MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        .Col = 0
                        .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .Col = 0
                        If .CellPicture Is picOk.Picture Then
                            .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                        Else
                            .CellPicture = picOk.Picture
                        End If
                    End If
                End If
			End If

            cmdExcluiEvento.Enabled = True

            'buscando dados do evento selecionado...
            With oEsoS2400
				.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
				.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
				.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
				.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
				.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
				.TotalSet = False
				.MontaSet()
				' When the lookup fails, the method leaves the fields and the toolbar unchanged.
				If .Retorno() <> 0 Then Exit Sub


                txcampo.Item(0).Text = .IndExportacao
                txcampo.Item(1).Text = .Exportado
                txcampo.Item(2).Text = .nrRecibo
                txcampo.Item(3).Text = CStr(.indRetificacao)
                txcampo.Item(4).Text = .nrReciboRetorno

                CRTBAR1.CR_SetBarra("2122200")
            End With

			' Both modes enable the dependants button.
			If mTipoAlteracao = 1 Then
				cmdDependentes.Enabled = True

			ElseIf mTipoAlteracao = 2 Then
				cmdDependentes.Enabled = True

			End If

			cmdExcluiEvento.Enabled = True

		End With
TrataSaida:
		MousePointer = 0
		Exit Sub
TrataErro:
		' Shows the error under the method's name and resumes at TrataSaida to restore the
		' pointer.
		X = oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "GridHeader_Click", 0)
		Resume TrataSaida
		Resume

	End Sub
End Class
