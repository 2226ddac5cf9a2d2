' Handles the toolbar, key and lifecycle events of a form that keeps three kinds of benefit
' records: S-2410, S-2416 and S-2420, chosen by mTipoAlteracao. Form_Load connects every data
' object to the HSIS connection, fills the lookup arrays and builds the grids, then locks the
' fields. The toolbar handler moves the form between its locked and editable states. On save or
' delete it copies key columns from the row selected in GridHeader, or from the generation in
' lstLista, into the object for the current kind. It then calls that object and checks Retorno for
' 0 before writing an audit entry and refreshing. F4 exports the grid for the event type picked in
' opAlter.
Imports System.Windows.Forms
Imports VBLibrary

Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    ''repositorios

    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        ' Any runtime error jumps to TrataErro, including a CShort or CInt failing on empty or
        ' non-numeric grid or field text. TrataErro shows the error and resumes at TerminaSub, so
        ' the cursor is always put back to default.
        On Error GoTo TrataErro
        ' Button is late-bound Object, so Key is resolved at run time. A key not listed below
        ' matches no Case and just falls through to TerminaSub.
        Select Case Button.Key
            Case "SAI"
                ' Exit Sub skips TerminaSub here; that is harmless because the cursor has not been
                ' changed yet on this path.
                VB6Methods.Unload6(Me)
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                ' This pattern differs from the locked pattern "2222200" used by CANCELA and
                ' Form_Load only in its third to fifth characters.
                CRTBAR1.CR_SetBarra("2211100") 'liberau para usar o botão cancelar/salvar/imprimir
                ' Clearing the flag here means an EXCLUI after editing deletes only the selected
                ' row, never a whole generation.
                iExclGeracao = False
                SSTab1.Tab = 1
            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")  'bloqueia   usar o botão sair
            Case "SALVA"
                ' Both save and delete check a privilege against lsUsrPrivInd, which Form_Load
                ' sets. A failed check leaves before any object is touched.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEditar, 0) = False Then Exit Sub

                ' 1 selects the S-2410 object and 2 the S-2416 object; any other value, not only
                ' 3, falls to the S-2420 branch. Form_Load starts at 1.
                If mTipoAlteracao = 1 Then
                    With oEsoS2410BnPrv
                        ' The key is read by fixed column from the row at GridHeader.RowSel: 1
                        ' date, 2 hour, 3 company, 4 competence, 5 branch, 10 identification key.
                        ' These indexes must match the layout GridHeader is built with.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        ' Takes the first four and last two characters of column 4 and joins them,
                        ' dropping whatever lies between. With the year first and the month last
                        ' this gives year*100+month as a six-digit Integer. A shorter or
                        ' non-numeric cell makes CInt fail and sends control to TrataErro.
                        .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        ' Only the S-2410 branches read tpBenef and nrBenef from columns 32 and
                        ' 30; the S-2416 and S-2420 branches use 29 and 27.
                        .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 32)
                        .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)

                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        ' Empty text in txCampo(8) makes CShort raise, so the save stops in
                        ' TrataErro before BuscaChave or Salva run.
                        .indRetificacao = CShort(txCampo(8).Text)
                        .nrRecibo = txCampo(9).Text

                        ' BuscaChave runs after all key fields are set. Exportado is assigned
                        ' again right after it, so Salva always sees the form's value even if
                        ' BuscaChave changed it.
                        .BuscaChave()

                        .Exportado = txCampo(1).Text
                        .Salva(2)
                        ' A Retorno other than 0 skips the audit and refresh; this handler shows
                        ' no message of its own for that case.
                        If .Retorno = 0 Then
                            ' cpfTrab is never set in this handler, so the audit text holds
                            ' whatever the object has after BuscaChave and Salva.
                            oAudit.CR_Registra("S-2410 Cad. Benefícios Previdenciários/Início/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            ' The search is rerun first, then the Novo toolbar button is clicked
                            ' to reset the toolbar and the form for the next entry.
                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                        End If
                    End With
                ElseIf mTipoAlteracao = 2 Then
                    ' Same steps as the S-2410 branch, on the S-2416 object, with the beneficiary
                    ' columns 29/27 and the "Alteração" audit text.
                    With oEsoS2416BnPrv
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                        .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)

                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = CShort(txCampo(8).Text)
                        .nrRecibo = txCampo(9).Text

                        .BuscaChave()

                        .Exportado = txCampo(1).Text
                        .Salva(2)
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2416 Cad. Benefícios Previdenciários/Alteração/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                        End If
                    End With
                Else
                    ' Same steps again on the S-2420 object, with the "Término" audit text.
                    With oEsoS2420BnPrv
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                        .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                        .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)

                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = CShort(txCampo(8).Text)
                        .nrRecibo = txCampo(9).Text

                        .BuscaChave()

                        .Exportado = txCampo(1).Text
                        .Salva(2)
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2420 Cad. Benefícios Previdenciários/Término/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                        End If
                    End With
                End If
            Case "EXCLUI"
                'Confirmas exclusão
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExcluir, 0) = False Then Exit Sub

                ' Deleting a generation builds its own Yes/No prompt with No as the default
                ' button, while a single-row delete uses oErr.CR_Msg(12, 292). Any answer but Yes
                ' goes to TerminaSub.
                If iExclGeracao = True Then
                    ' lstLista.Text holds the date in characters 1–10 and the hour in characters
                    ' 14–21. The same slices are the key at 129–130, so the prompt shows exactly
                    ' what will be deleted.
                    Select Case VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão")
                        Case vbYes
                        Case Else
                            GoTo TerminaSub
                    End Select
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        GoTo TerminaSub
                    End If
                End If

                ' The hourglass is set only after confirmation. Every later path, including
                ' errors, reaches TerminaSub, which restores it.
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If mTipoAlteracao = 1 Then
                    With oEsoS2410BnPrv
                        If iExclGeracao = True Then
                            ' A generation delete keys on the list's date and hour, the session
                            ' company, branch 0 and an empty identification. Competencia, tpBenef
                            ' and nrBenef are not set here, so they keep any values the object
                            ' already holds.
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""

                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                            .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 32)
                            .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 30)
                        End If


                        ' Exclui uses whichever key was just set, either the generation or the
                        ' grid row.
                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2410 Cad. Benefícios Previdenciários/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            ' On success the toolbar is reset through Novo, the fields are cleared
                            ' and the grid is rebuilt before the common refresh below.
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With
                ElseIf mTipoAlteracao = 2 Then
                    ' Same delete flow on the S-2416 object, with grid columns 29/27 for a single
                    ' row.
                    With oEsoS2416BnPrv
                        If iExclGeracao = True Then
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""

                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                            .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                            .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)
                        End If

                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2416 Cad. Benefícios Previdenciários/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With
                Else
                    ' Same delete flow on the S-2420 object.
                    With oEsoS2420BnPrv
                        If iExclGeracao = True Then
                            .DataGeracao = Strings.Left(lstLista.Text, 10)
                            .HoraGeracao = Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .Competencia = CInt(Strings.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                            .tpBenef = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                            .nrBenef = GridHeader.TextMatrix(GridHeader.RowSel, 27)
                        End If

                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2420 Cad. Benefícios Previdenciários/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                            sLimpaCampos()
                            sMontaGrid()
                        End If
                    End With
                End If
                ' Runs after every delete, whatever Retorno was. A generation delete reloads
                ' lstLista, clears the flag and rebuilds the grid; a row delete reruns the search.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select
' Common exit for normal completion, a declined confirmation and errors.
TerminaSub:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        ' The return value of CR_ExibeErros goes into X and is not used in this handler.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TerminaSub
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        ' If no opAlter option is selected, mEvento stays empty and is passed as-is to the export.
        Dim mEvento As String = ""
        If KeyCode = Keys.F4 Then
            If opAlter(0).Value Then
                mEvento = "S2410"
            ElseIf opAlter(1).Value Then
                mEvento = "S2416"
            ElseIf opAlter(2).Value Then
                mEvento = "S2420"
            End If
            With GridHeader
                ' Reads row 1, column 2, the first data row's hour column. Empty text there means
                ' the grid holds no data, so Novo is clicked instead of exporting.
                .Col = 2
                .Row = 1
                If Trim(.Text) = "" Then
                    Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crNovo)
                Else
                    If KeyCode = Keys.F4 Then
                        ' Exports GridHeader together with the event code picked above.
                        CR77Lib.GridToXcell(GridHeader, mEvento)
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        ' Sets the privilege index that the SALVA and EXCLUI checks rely on.
        lsUsrPrivInd = P_Priv.CadBenPrev
        mTipoAlteracao = 1

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")    'bloqueia   usar o botão sair
        ''Inicia classe
        With oEsoS2410BnPrv
            ' Every data object gets the session connection and database class before
            ' sCarregaDados and sMontaGrid below make any call.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS2416BnPrv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEsoS2420BnPrv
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
        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse
        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ReDim with upper bound 11 gives indexes 0–11. Only 1–11 are filled, with index 1 a blank
        ' entry of code 0 and codes 1–10 after it; index 0 keeps default values.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Upper bound 10 gives indexes 0–10, but only 1–5 are filled, with codes 0, 1, 2, 3 and 9.
        ' Indexes 0 and 6–10 keep default values.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"


        With MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crCadFuncional
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crPessoaFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTodas
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Dim lRetStartLib As Boolean
        lRetStartLib = CR_fStartMATRIC(Me.CRMATR1)

        SSTab2.Tab = 0
        ' All four tabs are shown just above, so the checks below load data for tab indexes 0, 1
        ' and 2; tab 3 gets no sCarregaDados call.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) = True Then
            Call sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) = True Then
            Call sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) = True Then
            Call sCarregaDados(2)
        End If
        ' The grid is built after the tab data is loaded. The fields are then locked to match the
        ' locked toolbar set earlier.
        sMontaGrid()

        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' Year followed by the month padded by "0#" gives six digits, so month 3 becomes "03"
        ' after the four-digit year. The filter competence gets the same default.
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
        txeCompetFiltro.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors while clearing are ignored, so unloading the form is never stopped by this
        ' handler.
        On Error Resume Next
        midEvento = ""
    End Sub

End Class
