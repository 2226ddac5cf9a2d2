' Handles the search, selection and toolbar actions of a form for S-1207 benefit records, using
' the shared record object oEsoS1207BnPrv. The search copies the generation key from the lstLista
' selection and the competence box into that object, calls MontaSet, and then adds one GridHeader
' row per record while Retorno stays 0. Save and delete take their key from the selected grid row
' by column index, so they depend on the column layout the search builds. After a successful
' change they write an audit entry and refresh the grid. The iExclGeracao flag decides whether
' delete removes one row or a whole generation.
Imports VBLibrary
Imports ADODB
Imports CR77Tabelas.TabelasDLL

Partial Friend Class f77ESOS1207BenPrev
	Inherits VBLibrary.VB6Form
	
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim liQtde As Short
        Dim lsCont As Short
        Dim sCategoria As String = ""
        Dim sVinculo As String = ""
		Dim sTpApuracao As String = ""


        On Error GoTo L1

        ' Redraw stays off while rows are added; every exit passes through L0, which turns it back
        ' on, and the error path reaches L0 through Resume L0.
        GridHeader.Redraw = False

		' With nothing selected in lstLista the grid is left as it was and only redraw and the
		' cursor are reset.
		If lstLista.Text = "" Then
			GoTo L0
		End If
		
		Call sMontaGrid()
		
		liQtde = 0
		
		SSTab1.Tab = 0
		
		With oEsoS1207BnPrv
			' The key is parsed by fixed positions in the list text: characters 1–10 are the date,
			' 14–21 the time and 25–28 the branch number. If those four characters are not
			' numeric, CShort raises an error and control jumps to L1.
			.DataGeracao = Strings.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa
            .Competencia = CInt(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' When midEvento is empty, idEvento is not assigned here and keeps whatever value the
            ' object already had.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            ' MontaSet opens the result set; Retorno 0 means a current record exists, and the loop
            ' ends when LeProximo makes Retorno non-zero.
            .TotalSet = True
            .MontaSet()
            If .Retorno = 0 Then
                sAlinhaCamposDetalhe()
                ' Setting Rows to 1 keeps only the header row, so AddItem appends the new records
                ' after it.
                GridHeader.Rows = 1
                While .Retorno = 0

                    liQtde = liQtde + 1

                    sCategoria = ""
                    sVinculo = ""
                    ' Only indexes 1 to 10 of the category table are searched; when nothing
                    ' matches, sCategoria stays empty and the grid shows "MV".
                    For lsCont = 1 To 10
                        If .ESTipoCategoria = vtESTipoCategoria(lsCont).CodTipo Then
                            sCategoria = vtESTipoCategoria(lsCont).DenTipo
                            Exit For
                        End If
                    Next

                    For lsCont = 1 To 10
                        If .ESTipoVinculo = vtESTipoVinculo(lsCont).CodTipo Then
                            sVinculo = vtESTipoVinculo(lsCont).DenTipo
                            Exit For
                        End If
                    Next

                    ' Only indApuracao 1 is shown as monthly; any other value, including 0, is
                    ' shown as annual.
                    If .indApuracao = 1 Then
                        sTpApuracao = "1-Mensal"
                    Else
                        sTpApuracao = "2-Anual(13ºSalário)"
                    End If

                    ' The leading Chr(9) leaves column 0 empty for the selection picture. The
                    ' columns run as follows: 1 date, 2 time, 3 company, 4 competence, 5 branch, 7
                    ' CPF, 15 Exportado, 28 worker name. Eight blank columns follow, which places
                    ' nrReciboRetorno in column 37. Other handlers read these indexes.
                    GridHeader.AddItem(
                                    Chr(9) & .DataGeracao & Chr(9) &
                                    .HoraGeracao & Chr(9) &
                                    .CodEmpresa & Chr(9) &
                                    .Competencia & Chr(9) &
                                    .NroFilial & Chr(9) &
                                    oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) &
                                    .cpfTrab & Chr(9) &
                                    .nisTrab & Chr(9) &
                                    If(.CodPessoa = 0, "MV", .CodPessoa) & Chr(9) &
                                    If(.chvIdentificacao = "0", "MV", .chvIdentificacao) & Chr(9) &
                                    If(.matricula = "0", "MV", .matricula) & Chr(9) &
                                    If(sCategoria = "", "MV", sCategoria) & Chr(9) &
                                    If(sVinculo = "", "MV", sVinculo) & Chr(9) &
                                    .IndExportacao & Chr(9) &
                                    .Exportado & Chr(9) &
                                    .Evento & Chr(9) &
                                    "" & Chr(9) &
                                    .idEvento & Chr(9) &
                                    .indRetificacao & Chr(9) &
                                    .nrRecibo & Chr(9) &
                                    sTpApuracao & Chr(9) &
                                    .perApuracao & Chr(9) &
                                    .tpAmb & Chr(9) &
                                    .procEmi & Chr(9) &
                                    .verProc & Chr(9) &
                                    .tpInscricao & Chr(9) &
                                    .nrInscricao & Chr(9) &
                                    .nomeTrab & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    "" & Chr(9) &
                                    .nrReciboRetorno)
                    .LeProximo()
                End While


                ' Padding with empty rows fills the visible grid. For example, with Height 4600,
                ' 4600/230 gives 20; five records make 6 rows, so Rows becomes 20. These padded
                ' rows have an empty column 1.
                If liQtde < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                ' Export is enabled only when at least one record was read.
                If liQtde > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
            End If
        End With

L0:
        GridHeader.Redraw = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error is shown through oErr, and Resume L0 still restores redraw and the cursor.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0)
        Resume L0
    End Sub

	''' <summary>
	''' Opens the companion form modally with columns 1–4, 7, 9 and 28 of the selected row. Because
	''' of On Error Resume Next, a failed CInt on a blank padded row leaves that property unchanged,
	''' and the form is still shown.
	''' </summary>
	Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click
		On Error Resume Next

		f77ESOS1207BenPrevRec.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1207BenPrevRec.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1207BenPrevRec.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1207BenPrevRec.CR_Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1207BenPrevRec.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
		f77ESOS1207BenPrevRec.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 28)
		f77ESOS1207BenPrevRec.CR_Cpf = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

		f77ESOS1207BenPrevRec.Show(1, Nothing)
	End Sub
	
	''' <summary>
	''' Puts picOk in column 0 only for rows whose column 15 is "S" and whose column 37 is not
	''' empty. Any other row with a date in column 1 triggers the warning, shown at most once per
	''' click through bAviso. Padded blank rows are skipped silently.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim X As Short = GridHeader.Rows - 1
        Dim i As Short
        Dim bAviso As Boolean

        bAviso = False

        Dim lsGeraErro As String = ""

        For i = 1 To X
            GridHeader.Row = i
            GridHeader.Col = 37
            lsGeraErro = GridHeader.Text
            GridHeader.Col = 15
            If GridHeader.Text = "S" And lsGeraErro <> "" Then
                        GridHeader.Col = 0
                        GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1
                If GridHeader.Text <> "" Then
                    If bAviso = False Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        bAviso = True
                    End If
                End If
            End If
        Next i
	End Sub
	
	''' <summary>
	''' In grCot, each row whose column 0 has text gets the picture in column 2; rows with an empty
	''' column 0 are left untouched.
	''' </summary>
	Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click
        Dim i As Short
		With grCot
            Dim X As Short = .Rows - 1
            For i = 1 To X
                .Row = i
                .Col = 0
                If .Text <> "" Then
                    .Col = 2
                    .CellPicture = picOk.Picture
                End If
            Next i
		End With
	End Sub
	
	''' <summary>
	''' Index selects which lstDados list to change; False passed to sMarcaDesmarcaTodos unmarks
	''' every item, and True in cmdTodSel_Click marks every item.
	''' </summary>
	Private Sub cmdTodDes_Click(ByRef Index As Short)
        Dim lstBox As VB6CheckedListBox = lstDados(Index)
        Call sMarcaDesmarcaTodos(lstBox, False)
    End Sub

	Private Sub cmdTodSel_Click(ByRef Index As Short)
        Dim lstBox As VB6CheckedListBox = lstDados(Index)
        Call sMarcaDesmarcaTodos(lstBox, True)
	End Sub

	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim X As Short
        X = oErr.CR_ExibeErros(CodErro, Descricao, vbCritical, "Seleção de Matrícula", Tipo)
	End Sub
	
	''' <summary>
	''' Adds the person chosen in CRMATR1 to lstDados(3), but only if that person's type is listed
	''' in lstDados(2) and the person is not already in the list. When Status is False, nothing
	''' happens.
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		
		On Error Resume Next

		Dim condListTpPessoa As Boolean
		Dim lsCont As Short

		DoEvents6()
		
		If Status Then
			With CRMATR1
                condListTpPessoa = False
                For lsCont = 0 To lstDados(2).ListCount - 1
                    ' The type code is the trimmed text before the first "-" of each item; for
                    ' example, "3 - xyz" gives "3".
                    If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados(2).List(lsCont), InStr(lstDados(2).List(lsCont), "-") - 1)) Then
                        condListTpPessoa = True
                        Exit For
                    End If
                Next

                If Not condListTpPessoa Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                Else
                    For lsCont = 0 To Me.lstDados(3).ListCount - 1
                        ' Each item of lstDados(3) ends with the person code right-aligned in 10
                        ' characters, as written below, so Val of the last 10 characters recovers
                        ' it. A match exits without adding a duplicate.
                        If .CR_oCodPessoa = Val(Strings.Right(lstDados(3).List(lsCont), 10)) Then
                            Exit Sub
                        End If
                    Next

                    ' Space(200) separates the displayed text from the trailing 10-character code
                    ' that the duplicate check reads.
                    lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))
                End If
			End With
		End If
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo L7

        ' Only the keys listed below act; any other button falls through to L0.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                ' Edit mode clears iExclGeracao, so a later delete removes only the selected row.
                iExclGeracao = False
                SSTab1.Tab = 1
            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"

                ' The privilege check comes first, so a user without the right exits before any
                ' field is read or saved.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Alteracao, 0) Then
                    Exit Sub
                End If


                With oEsoS1207BnPrv
                    ' The record key is read from columns 1–5 and 7 of the selected row, in the
                    ' layout built by CmdBusca_Click.
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(8).Text)
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()

                    ' Exportado is assigned again after BuscaChave, so Salva receives the edited
                    ' value from txCampo(1) even if BuscaChave changed it.
                    .Exportado = txCampo(1).Text

                    .Salva(2)

                    ' On success, an audit entry is written and the search runs again, so the grid
                    ' shows the saved values.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1207 Benefícios Previdenciários Trabalhador - RPPS" & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.btSalva_Alterar)
                    End If
                End With

            Case "EXCLUI"

                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Exclusao, 0) Then
                    Exit Sub
                End If

                ' A whole-generation delete asks for confirmation naming the date and time from
                ' lstLista; a single-row delete uses the CR_Msg prompt. Declining skips to L0
                ' without deleting.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) &
                               "  Hora: " & Mid(lstLista.Text, 14, 8), vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo L0
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        GoTo L0
                    End If
                End If

                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                With oEsoS1207BnPrv
                    ' A whole-generation delete keys only on date, time and company, with branch 0
                    ' and an empty CPF. Competencia is not assigned here and keeps its earlier
                    ' value.
                    If iExclGeracao Then
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .cpfTrab = ""
                    Else
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                        .cpfTrab = GridHeader.get_TextMatrix(GridHeader.RowSel, 7)
                    End If
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-1207 Benefícios Previdenciários Trabalhador - RPPS/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.btSalva_Alterar)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With

                ' After a generation delete, the list is reloaded, the flag is cleared and the
                ' grid is rebuilt empty; after a row delete, the search runs again. In both cases
                ' the list is reloaded once more below.
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

                Call sCarregaLista()

            Case Else
        End Select
' This restores the default cursor, which undoes the hourglass set before a delete.
L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L7:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume L0

    End Sub

End Class
