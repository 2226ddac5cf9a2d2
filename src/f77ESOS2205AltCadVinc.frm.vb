' Lists generated eSocial change records in GridHeader, lets the user edit or delete them, and can
' queue an S-3000 exclusion event for each row marked with the picOk picture. Form_Load must run
' first: it gives every business object the login's connection and database class, fills the
' category and link-type tables and builds the grid. A grid click or double-click loads the chosen
' row's key into oEsoS2100, which SALVA, EXCLUI and cmdGeraExclEvento then read back.
' mTipoAlteracao chooses which generation list is reloaded after a delete, and whether
' cmdDependentes is enabled. iExclGeracao switches EXCLUI between deleting one row and deleting a
' whole generation picked in lstLista.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports CRToolBar80.CRTBAR
Imports CRSelMat80.CRMATR

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form

    'defini as variáveis de usuários
    
	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		On Error GoTo L7
		
		' Busy-waits about one second: the loop ends once Timer6 passes ti + 1, or if it ever
		' reads lower than ti, so a counter reset cannot keep it spinning.
		Dim ti As Double = VB6Methods.Timer6()
		Do 
		Loop While VB6Methods.Timer6() <= ti + 1 AndAlso VB6Methods.Timer6() >= ti
		
		Dim iSel As Short
		Dim dData As Date
		' Date and time are taken once, so every exclusion record made in this click shares the
		' same DataGeracao and HoraGeracao.
		dData = VB6Methods.Format6(Today, "dd/mm/yyyy")
		
		Dim sHora As String
		sHora = ""
		sHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
				
		Dim i As Short
		Dim iGerou As Boolean
		iGerou = False
		
        ' Both branches build the same records. The only difference is that the empty-selection
        ' branch here leaves through Exit Sub.
        If mTipoAlteracao = 1 Then
            With Me
                iSel = 0
                For i = 1 To .GridHeader.Rows - 1
                    .GridHeader.Row = i
                    .GridHeader.Col = 0
                    ' A row counts as selected only when its column 0 cell holds the picOk
                    ' picture, the same mark that GridHeader_Click and cmdSelecionaTodos set.
                    If .GridHeader.CellPicture Is .picOk.Picture Then
                        iSel = iSel + 1

                        With oEsoS2100
                            ' Key fields come from columns 1–4 and 9 of the row at RowSel. A new
                            ' S-3000 record is written only when MontaSet leaves Retorno at 0.
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9) 'iunico
                            .TotalSet = False
                            .MontaSet()
                            If .Retorno = 0 Then

                                .BuscaChave()

                                'grava o flag para Exclusão com E
                                .Exportado = "E"
                                ' The "E" flag is written back with the same Salva(2) call that
                                ' the SALVA toolbar action uses.
                                .Salva(2)

                                With oExclEventos
                                    .DataGeracao = dData
                                    .HoraGeracao = sHora
                                    .CodEmpresa = oEsoS2100.CodEmpresa
                                    .NroFilial = oEsoS2100.NroFilial
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = oEsoS2100.Evento
                                    ' versao is filled from verProc, not from a separate version
                                    ' field.
                                    .versao = oEsoS2100.verProc
                                    .tpAmb = oEsoS2100.tpAmb
                                    .procEmi = oEsoS2100.procEmi
                                    .verProc = oEsoS2100.verProc
                                    .tpInscricao = oEsoS2100.tpInscricao
                                    .nrInscricao = oEsoS2100.nrInscricao
                                    ' The exclusion references the original event through its
                                    ' return receipt. Its own nrReciboRetorno is cleared below,
                                    ' since it has not been sent yet.
                                    .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                    .cpfTrab = oEsoS2100.cpfTrab
                                    .nisTrab = oEsoS2100.nisTrab
                                    .indApuracao = 0
                                    .perApuracao = ""

                                    .BuscaChave()

                                    ' The id is requested only after BuscaChave, from the copied
                                    ' inscription type and number, tagged "S-3000".
                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")

                                    .nrReciboRetorno = ""
                                    .Salva(1)
                                    iGerou = True
                                End With
                            End If
                        End With
                    End If
                Next

                ' The success message comes before the empty-selection check. When iSel is 0,
                ' iGerou is also False, so only one message appears.
                If iGerou Then
                    VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
                End If

                If iSel = 0 Then
                    VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                    Exit Sub
                End If
            End With
        Else
            With Me
                iSel = 0
                For i = 1 To .GridHeader.Rows - 1
                    .GridHeader.Row = i
                    .GridHeader.Col = 0
                    If .GridHeader.CellPicture Is .picOk.Picture Then
                        iSel = iSel + 1

                        With oEsoS2100
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9) 'iunico
                            .TotalSet = False
                            .MontaSet()
                            If .Retorno = 0 Then

                                .BuscaChave()

                                'grava o flag para Exclusão com E
                                .Exportado = "E"
                                .Salva(2)

                                With oExclEventos
                                    .DataGeracao = dData
                                    .HoraGeracao = sHora
                                    .CodEmpresa = oEsoS2100.CodEmpresa
                                    .NroFilial = oEsoS2100.NroFilial
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = oEsoS2100.Evento
                                    .versao = oEsoS2100.verProc
                                    .tpAmb = oEsoS2100.tpAmb
                                    .procEmi = oEsoS2100.procEmi
                                    .verProc = oEsoS2100.verProc
                                    .tpInscricao = oEsoS2100.tpInscricao
                                    .nrInscricao = oEsoS2100.nrInscricao
                                    .nrReciboEvento = oEsoS2100.nrReciboRetorno
                                    .cpfTrab = oEsoS2100.cpfTrab
                                    .nisTrab = oEsoS2100.nisTrab
                                    .indApuracao = 0
                                    .perApuracao = ""

                                    .BuscaChave()

                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(oEsoS2100.tpInscricao, oEsoS2100.nrInscricao, "S-3000")
                                    .nrReciboRetorno = ""
                                    .Salva(1)
                                    iGerou = True
                                End With
                            End If
                        End With
                    End If
                Next

                If iGerou Then
                    VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
                End If

                If iSel = 0 Then
                    VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                End If
            End With
        End If
		Exit Sub
L7: 
		' Any error in the generation loop lands here. Records already saved in earlier iterations
		' stay saved.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
	End Sub

    ''' <summary>
    ''' Marks every eligible row. Rows that fail the receipt rule are left as they are, not cleared,
    ''' and rows with an empty column 1 are skipped.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        With Me
            Dim i As Short
            Dim mPrim As Boolean

            For i = 1 To .GridHeader.Rows - 1
                .GridHeader.Row = i
                If Trim(.GridHeader.TextMatrix(.GridHeader.Row, 1)) <> "" Then
                    ' Same eligibility rule as GridHeader_Click: column 17 must be "S" and column
                    ' 192 must be non-empty.
                    If .GridHeader.TextMatrix(.GridHeader.Row, 17) <> "S" Or .GridHeader.TextMatrix(.GridHeader.Row, 192) = "" Then
                        ' mPrim makes the warning appear once per click, however many rows fail.
                        If Not mPrim Then
                            VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                            mPrim = True
                        End If
                    Else
                        .GridHeader.Col = 0
                        .GridHeader.CellPicture = .picOk.Picture
                    End If
                End If
            Next
        End With
    End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		' False clears every item of the lstDados list at Index; cmdTodSel passes True to mark
		' them all.
		sMarcaDesmarcaTodos(lstDados.Item(Index), False)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados.Item(Index), True)
	End Sub
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim X As Short
		X = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		On Error Resume Next
		
		Dim i As Short
		Dim mAchou As Boolean
		
		' Pending events are processed before Status is checked, so a cancelled selection still
		' lets the UI catch up.
		VB6Methods.DoEvents6()
		If Not Status Then Exit Sub
		
		With CRMATR1
			'1ª validacao: tipo de pessoa
			mAchou = False
			For i = 0 To lstDados.Item(2).ListCount - 1
				' The person-type code is the trimmed text before the first "-" of each
				' lstDados(2) entry. For example, "12 - X" yields "12", which must equal
				' CR_oTpPessoaCodigo.
				If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados.Item(2).List(i), InStr(lstDados.Item(2).List(i), "-") - 1)) Then
					mAchou = True
					Exit For
				End If
			Next 
			If Not mAchou Then
				VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
				Exit Sub
			End If
			For i = 0 To lstDados.Item(3).ListCount - 1
				' Duplicate check: Val of the last 10 characters of each lstDados(3) entry is
				' compared to CR_oCodPessoa, so a person already listed is not added twice.
				If .CR_oCodPessoa = Val(Strings.Right(lstDados.Item(3).List(i), 10)) Then
					Exit Sub
				End If
			Next 
			' Space(200) keeps the display text apart from the code tail. The tail, built by
			' CR_fAjustaDireita with width 10, is what the loop above reads back with Right(…,
			' 10).
			lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(CStr(.CR_oCodPessoa), 10, ""))
		End With
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		' Errors are shown and then resumed at L6, so the mouse pointer is always restored.
		On Error GoTo L7
		
        Dim mObserv As String
        mObserv = ""

		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
				
			Case "EDITA"
				'libera campos
				sBloqueiaCampos((False))
				CRTBAR1.CR_SetBarra("2211100")
				' Turning off iExclGeracao makes a later EXCLUI delete only the grid row, not a
				' whole generation.
				iExclGeracao = False
				SSTab1.Tab = 1
				
			Case "CANCELA"
				'bloqueia campos
				sLimpaCampos()
				sBloqueiaCampos((True))
				SSTab1.Tab = 0
				CRTBAR1.CR_SetBarra("2222200")
				
			Case "SALVA"
				' Privilege level 2 is required to save; without it the click does nothing.
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then Exit Sub
				
				With oEsoS2100
					.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
					.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
					.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
					.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
					.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9) 'iunico
					
					.IndExportacao = txCampo(0).Text
					.Exportado = txCampo(1).Text
					.indRetificacao = txCampo(3).Text
					.nrRecibo = txCampo(2).Text
                    ' The comparison uses whatever oEsoS2100 last loaded, normally through
                    ' GridHeader_Click. Only a changed return receipt adds a note, and that note
                    ' goes only to the audit text.
                    If .nrReciboRetorno <> txCampo(4).Text Then
                        mObserv = " *Recibo Retorno Informado: " & txCampo(4).Text
                    Else
                        mObserv = ""
                    End If
                    .nrReciboRetorno = txCampo(4).Text

                    .BuscaChaveInteira()
                    ' Exportado is set again after BuscaChaveInteira, so Salva(2) writes the value
                    ' typed in txCampo(1) whatever that call left in the field.
                    .Exportado = txCampo(1).Text

					.Salva(2)
					
					SSTab1.Tab = 0
					
					' Auditing, grid reload and the follow-up button click happen only when
					' Retorno is 0. The tab still returns to 0 either way.
					If .Retorno = 0 Then
						CR77Lib.oAudit.CR_Registra("S2205 Alterações Cadastrais/Contratuais/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & mObserv)
						CmdBusca_Click()
						CRTBAR1.CR_ClicaBotao(7)
					End If
				End With
				
			Case "EXCLUI"
				' Deleting needs privilege level 3. Declining either confirmation jumps to L6,
				' skipping the delete.
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 3, 0) Then Exit Sub
				
                If iExclGeracao Then
                    ' lstLista entries are read by position. In "dd/mm/yyyy - hh:mm:ss", Left 10
                    ' gives the date and Mid(…, 14, 8) gives the time, after the 3 characters of "
                    ' - ".
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") = MsgBoxResult.Yes Then
                        'Ok
                    Else
                        GoTo L6
                    End If
                Else
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo L6
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                With oEsoS2100
                    ' A whole-generation delete keys only on date, time and the login company,
                    ' with NroFilial 0 and an empty chvIdentificacao. A single delete uses the
                    ' selected row's full key.
                    If iExclGeracao Then
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = "" 'iunico
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9) 'iunico
                    End If

                    .Exclui()
					
                    If .Retorno = 0 Then
                        CR77Lib.oAudit.CR_Registra("S2205 Exclusões Cadastrais/Contratuais/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(7)

                        sLimpaCampos()
                        sMontaGrid()

                    End If

                End With
                ' After a generation delete, the generation list matching mTipoAlteracao is
                ' reloaded (1, 2, anything else), and the flag is reset so the next delete is
                ' single-row again.
                If iExclGeracao Then
                    If mTipoAlteracao = 1 Then
                        sCarregaListaAltCad()
                    ElseIf mTipoAlteracao = 2 Then
                        sCarregaListaAltContrComVinc()
                    Else
                        sCarregaListaAltContrSemVinc()
                    End If
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select
L6: Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L7: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L6
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown
        Dim mID As String
        mID = ""

        ' F4 exports the grid through GridToXcell, named "S2205", "S2206" or "S2306" after the
        ' checked opAlter option. mID stays empty if no option is checked.
        If KeyCode = vbKeyF4 Then
            If opAlter.Item(0).Value = True Then
                mID = "S2205"
            ElseIf opAlter.Item(1).Value = True Then
                mID = "S2206"
            ElseIf opAlter.Item(2).Value = True Then
                mID = "S2306"
            End If
            With GridHeader
                .Col = 2
                .Row = 1
                ' An empty column 2 in the first data row means the grid has no data. Instead of
                ' exporting, toolbar button 7 is clicked.
                If Trim(.Text) = "" Then
                    CRTBAR1.CR_ClicaBotao(7)
                    Exit Sub
                End If
                If KeyCode = vbKeyF4 Then
                    CR77Lib.GridToXcell(GridHeader, mID)
                End If
            End With
        End If
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Call CR77Lib.setaHelpContextID(Me)
		
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 0
		Me.Left = 0
		
		'define permissões de usuário
        lsUsrPrivInd = L_LIB.P_Priv.AltCad
		
		' Form_Load starts in change type 1, which GridHeader_Click and EXCLUI later branch on.
		mTipoAlteracao = 1
		
		'mostra a barra de botões
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Every data object gets the same connection and database class before any load below.
        ' Some expose these as BD/TipoBanco instead of BDConexao/BDClasse.
        With oEsoS2100
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
		
		With oEsoS2100Dep
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With CR77Lib.oEmp
			.CR_BDClasse = CR77LibLogin.HSIS.BDClasse
			.CR_BDConexao = CR77LibLogin.HSIS.BDConexao
			.CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
		End With
		
		With oFilial
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
        
        With oGRPS
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

		With oHorar
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oHorarDia
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oDep
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		
		With oAgInt
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oInstEns
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
        
        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
		
		
		With oParGlo
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		With oParFil
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		'carrega 'cat do trabalhador
		ReDim vtESTipoCategoria(11)
		' Index 0 is never filled. Entries 1–11 map codes 0–10, and entry 1 is the blank choice.
		vtESTipoCategoria(1).CodTipo = 0
		vtESTipoCategoria(1).DenTipo = ""
		vtESTipoCategoria(2).CodTipo = 1
		vtESTipoCategoria(2).DenTipo = "1-Empregado"
		vtESTipoCategoria(3).CodTipo = 2
		vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
		vtESTipoCategoria(4).CodTipo = 3
		vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
		vtESTipoCategoria(5).CodTipo = 4
		vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
		vtESTipoCategoria(6).CodTipo = 5
		vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
		vtESTipoCategoria(7).CodTipo = 6
		vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
		vtESTipoCategoria(8).CodTipo = 7
		vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
		vtESTipoCategoria(9).CodTipo = 8
		vtESTipoCategoria(9).DenTipo = "8-Estagiário"
		vtESTipoCategoria(10).CodTipo = 9
		vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
		vtESTipoCategoria(11).CodTipo = 10
		vtESTipoCategoria(11).DenTipo = "10-Outros"
		
		' The array is sized 10, but only entries 1–5 are filled. The codes jump from 3 to 9.
		ReDim vtESTipoVinculo(10)
		
		vtESTipoVinculo(1).CodTipo = 0
		vtESTipoVinculo(1).DenTipo = ""
		vtESTipoVinculo(2).CodTipo = 1
		vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
		vtESTipoVinculo(3).CodTipo = 2
		vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(4).CodTipo = 3
		vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
		vtESTipoVinculo(5).CodTipo = 9
		vtESTipoVinculo(5).DenTipo = "9-Outros"
		
		With CRLibMatric.MATRIC
			.Cadastro = CRSelMat80.crEnumTipoCadastro.crIgnora
			.Pessoa = CRSelMat80.crEnumTipoPessoa.crIgnora
			.Situacao = CRSelMat80.crEnumUltimaSituacao.crIgnora
			.PermiteSelecao = True

			.TituloQuadro = "Seleção Individual"
		End With
		
        Dim CRMATR1Bol As Boolean = CRLibMatric.CR_fStartMATRIC(CRMATR1)

        SSTab2.Tab = 0
		SSTab1.Tab = 0
		
		' All four tabs are made visible, so the three sCarregaDados checks below always run. Tab
		' 3 is never loaded here.
		SSTab2.TabVisible(0) = True
		SSTab2.TabVisible(1) = True
		SSTab2.TabVisible(2) = True
		SSTab2.TabVisible(3) = True
		
		If SSTab2.TabVisible(0) Then
			sCarregaDados(0)
		End If
		If SSTab2.TabVisible(1) Then
			sCarregaDados(1)
		End If
		If SSTab2.TabVisible(2) Then
			sCarregaDados(2)
		End If
		
		' The grid is built before the fields are locked, and both happen after the data objects
		' are connected above.
		sMontaGrid()
		sBloqueiaCampos((True))
		
		sDefineTamCampo()
		
		' Competence is the year followed by a two-digit month: month 3 formats as "03".
		txeCompet.Text = CStr(Year(Today)) & VB6Methods.Format6(Month(Today), "0#")

    End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		On Error Resume Next
		' midEvento is cleared on unload, and errors are ignored so the form can always close.
		midEvento = ""
	End Sub
	
	Private Sub GridHeader_Click() Handles GridHeader.Click
		On Error GoTo L1

        Dim oGrid As Object

		oGrid = GridHeader
		
        ' A click on an empty row clicks toolbar button 7 and skips loading.
        If GridHeader.TextMatrix(GridHeader.RowSel, 1) = "" Then
            CRTBAR1.CR_ClicaBotao(7)
            Exit Sub
        End If

        ' The check-mark toggle works only while idEvExcl is set and cmdExcluiEvento is enabled.
        ' Rows failing the receipt rule get their mark cleared instead of toggled.
        If idEvExcl And cmdExcluiEvento.Enabled Then
            GridHeader.Col = 1
            If GridHeader.Text = "" Then Exit Sub

            If GridHeader.TextMatrix(GridHeader.RowSel, 17) <> "S" Or GridHeader.TextMatrix(GridHeader.RowSel, 192) = "" Then
                VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6()
            Else
                GridHeader.Col = 0
                If GridHeader.CellPicture Is Me.picOk.Picture Then
                    GridHeader.CellPicture = VB6Methods.LoadPicture6()
                Else
                    GridHeader.CellPicture = Me.picOk.Picture
                End If
            End If
        End If

        ' cmdExcluiEvento is enabled before the record is loaded, so it stays enabled even if
        ' MontaSet fails below.
        cmdExcluiEvento.Enabled = True

        With oEsoS2100
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9) 'iunico
            .TotalSet = False
            .MontaSet()
            ' If the load fails, the text fields keep the previous row's values and the toolbar
            ' state is not changed.
            If .Retorno <> 0 Then Exit Sub

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .nrRecibo
            txCampo(3).Text = CStr(.indRetificacao)
            txCampo(4).Text = .nrReciboRetorno
            CRTBAR1.CR_SetBarra("2122200")
        End With

        ' Dependents are enabled for change types 1 and 3 only.
        If mTipoAlteracao = 1 Then

            cmdDependentes.Enabled = True

        ElseIf mTipoAlteracao = 2 Then

            cmdDependentes.Enabled = False

        ElseIf mTipoAlteracao = 3 Then

            cmdDependentes.Enabled = True

        Else
            cmdDependentes.Enabled = False
        End If

        cmdExcluiEvento.Enabled = True

' L0 is both the normal exit and the resume point after an error, so the pointer is reset on
' either path.
L0: Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1: 
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
		Resume L0
		Resume
	End Sub
	
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		With GridHeader
			.Col = 1
			If Trim(.Text) = "" Then
				CRTBAR1.CR_ClicaBotao(7)
				Exit Sub
			End If
			' Column 20 holds the id given to the communication summary form, which opens modeless
			' (Show 0), so this form stays usable.
			.Col = 20
			f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
			.Col = 0
			f77ESOPainelComunicacaoResumo.Show(0, Nothing)
		End With
		
		'libera campos
		sBloqueiaCampos((False))
		CRTBAR1.CR_SetBarra("2211100")
		iExclGeracao = False
	End Sub

End Class
