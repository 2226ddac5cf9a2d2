' Lists, edits and deletes the training records of one generation and gathers people for a new
' one, using GridHeader as the shared store between handlers. Form_Load gives every data object
' the HSIS connection, starts the matrícula selector and loads lists. CmdBusca_Click splits the
' selected lstLista entry into date, time and branch, reads the records through MontaSet/LeProximo
' and writes one tab-separated grid row per record. The toolbar, cmdExames and cmdSelecionaTodos
' then read fixed column positions of the selected row, so the column order built in
' CmdBusca_Click must stay as it is.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS2245TreiCap
    Inherits VB6Form
	
    ''' <summary>
    ''' Opens the detail form modally for the selected grid row, copying its key columns (1 to 4 and
    ''' 9) plus name, training code and date into the new form's properties.
    ''' </summary>
    Private Sub cmdExames_Click() Handles cmdExames.Click

        ' With Resume Next, a failed conversion (for example CShort of an empty cell) skips only
        ' that assignment, and the form still opens.
        On Error Resume Next

        fESOS2245TreiCapProf = New f77ESOS2245TreiCapProf
        fESOS2245TreiCapProf.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        fESOS2245TreiCapProf.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        fESOS2245TreiCapProf.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        fESOS2245TreiCapProf.CR_NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
        fESOS2245TreiCapProf.CR_ChvIdentificacao = CStr(GridHeader.get_TextMatrix(GridHeader.RowSel, 9))
        ' Column 8 holds .CodPessoa in the grid row, so CR_NroMatricula receives that value, not
        ' the matricula in column 10.
        fESOS2245TreiCapProf.CR_NroMatricula = CInt(GridHeader.get_TextMatrix(GridHeader.RowSel, 8))
        fESOS2245TreiCapProf.CR_NomeTrabalhador = CStr(GridHeader.get_TextMatrix(GridHeader.RowSel, 27))
        fESOS2245TreiCapProf.CR_dtTreiCap = GridHeader.get_TextMatrix(GridHeader.RowSel, 30)
        ' Only the first 4 characters of the training code cell are passed.
        fESOS2245TreiCapProf.CR_codTreiCap = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 29), 4)

        fESOS2245TreiCapProf.Show(1)
    End Sub
    ''' <summary>
    ''' Marks with picOk each row whose Exportado cell (column 17) is "S" and whose return receipt
    ''' (column 49) is filled. For any other row that has a date in column 1, a warning is shown.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim i As Short
        Dim bMarcaEnviado As Boolean
        Dim cTpProc As String

        With GridHeader

            ' Row 0 is the header, so data starts at row 1. Padding rows added by CmdBusca_Click
            ' have an empty column 1 and never trigger the warning.
            For i = 1 To GridHeader.Rows - 1
                GridHeader.Row = i
                GridHeader.Col = 49
                cTpProc = GridHeader.Text
                GridHeader.Col = 17
                '** Verifica se foi enviado ao Sistema Esocial **
                '** Exceto os enviados ao FGTS **
                If GridHeader.Text = "S" And cTpProc <> "" Then
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                Else
                    GridHeader.Col = 1
                    If GridHeader.Text <> "" Then
                        ' bMarcaEnviado limits the warning to one message per click, however many
                        ' rows fail.
                        If bMarcaEnviado = False Then
                            MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                            bMarcaEnviado = True
                        End If
                    End If
                End If

            Next i
        End With


    End Sub
    ''' <summary>
    ''' Runs the same helper as cmdTodSel_Click on the same lstDados entry, differing only in the
    ''' second argument (0 here, 1 there).
    ''' </summary>
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos(lstDados(Index), 0)
    End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		sMarcaDesmarcaTodos(lstDados(Index), 1)
	End Sub
	
	''' <summary>
	''' Forwards selector errors to oErr.CR_ExibeErros with style 16 and a fixed title. The returned
	''' value is not used.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim x As Short
		x = CShort(oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo))
	End Sub
	
	''' <summary>
	''' Handles the person chosen in the matrícula selector. It is accepted only if its person type
	''' appears in lstDados(2) and it is not already in lstDados(3).
	''' </summary>
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta


        Dim i As Short
        Dim sRegSel As String
        Dim lExisteRegime As Boolean

        On Error Resume Next

        ' Lets pending UI events run before the selector's properties are read.
        DoEvents6()

        If Status = True Then
            With CRMATR1

                '** Verifica se o tipo de pessoa foi marcado **
                '** no cadastro de Eventos (f77ESOS5001Eventos.frm)
                lExisteRegime = False

                For i = 0 To lstDados(2).ListCount - 1

                    ' Each lstDados(2) entry is read as "code - text". The trimmed part before the
                    ' first dash is compared with the chosen person's type code.
                    If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1)) Then
                        lExisteRegime = True
                        Exit For
                    End If

                Next i


                If lExisteRegime = False Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", 16, "Crítica")
                    Exit Sub
                End If

                '** FIM Verifica se o tipo de pessoa foi marcado



                For i = 0 To lstDados(3).ListCount - 1
                    '** Verifica se a matricula já está incluída
                    If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(i), 10)) Then
                        Exit Sub
                    End If
                Next i

                ' Example: matricula 12, name Ana, branch 2, CodPessoa 4567 becomes "12  -  Ana
                ' (Filial: 2)", then 200 spaces, then 4567 in a 10-character field. The spaces
                ' keep the hidden code apart from the readable text.
                lstDados(3).AddItem(CStr(.CR_oMatricula) & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10))
            End With
        End If

    End Sub
    ''' <summary>
    ''' Dispatches toolbar buttons by Key. Every case except SAI ends at L_Exit, which restores the
    ''' mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        On Error GoTo L_Err

        Select Case Button.Key

            Case "SAI"
                Unload6(Me)
                Exit Sub

            Case "EDITA"

                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                ' Clearing iExclGeracao here means a later EXCLUI deletes only the selected row,
                ' not the whole generation.
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                SSTab1.Tab = 0
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"

                ' Stops silently when the user lacks the save privilege.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crSalvar, 0) = False Then Exit Sub
                With oEsoS2245

                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                    .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(8).Text
                    .nrRecibo = txCampo(9).Text

                    .BuscaChave()

                    ' Exportado is assigned again after BuscaChave, so the value in txCampo(1) is
                    ' the one written by Salva(2).
                    .Exportado = txCampo(1).Text
                    .Salva(2)

                    ' Retorno = 0 is taken as success. Only then is the audit line written and the
                    ' grid reloaded from the same generation.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S-2245 TreiCap/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbConsulta)
                    End If
                End With

            Case "EXCLUI"

                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crExcluir, 0) = False Then Exit Sub
                ' Generation-wide deletion asks for confirmation with its own message. Single-row
                ' deletion uses the message from oErr.CR_Msg, where 6 is the Yes result.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exclusão") = MsgBoxResult.Yes Then
                    Else
                        GoTo L_Exit
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then
                        GoTo L_Exit
                    End If
                End If

                MousePointer = VBRUN.MousePointerConstants.vbHourglass

                With oEsoS2245

                    ' Whole-generation mode takes date and time from lstLista and passes branch 0
                    ' and an empty key. Single-row mode takes the key from grid columns 1 to 4 and
                    ' 9.
                    If iExclGeracao = True Then
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                    End If

                    .Exclui()

                    If .Retorno = 0 Then

                        oAudit.CR_Registra("S-2245 TreiCap/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbConsulta)

                        sLimpaCampos()
                        sMontaGrid()
                    End If

                End With

                ' After a generation is deleted, the list and the grid are rebuilt and the flag is
                ' reset. After a single row, the grid is reloaded for the same generation. The
                ' list is reloaded in both cases.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
                sCarregaLista()
        End Select

L_Exit:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Shows the error, then resumes at L_Exit so the mouse pointer is restored.
L_Err:
        x = CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0))
        Resume L_Exit

    End Sub
    ''' <summary>
    ''' Connection settings must be assigned to every data object before the lists and the grid
    ''' below are loaded, because they query through these objects.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        '** Obtem as permissões de segurança do usuário para esta interface **
        lsUsrPrivInd = L_LIB.P_Priv.TreinCap

        '** Mostra o TITULO no Form
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        '** Inicializa a barra de botões padrão
        CRTBAR1.CR_SetBarra("2222200")

        '** Inicializa a Conexão ao BD

        With oEsoS2245
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoS2245Prof
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ** Pega informações sobre a última Empresa e Filial selecionadas
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ** Pega informações sobre os parâmetros globais do eSocial
        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' ** Pega informações sobre os parâmetros por filial do eSocial
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEveItr
            .BD = HSIS.BDConexao
        End With

        ' ** Pega informações sobre o Instrutor
        With oInstr
            .BD = HSIS.BDConexao
        End With

        With oDadoInst
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        '** Inicializa Seleção Individual
        SSTab1.Tab = 0

        ' The selector is configured (both registries, all person types, all situations) before
        ' CR_fStartMATRIC starts it with CRMATR1.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crAmbos
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crTodas
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crTodos
            .PermiteSelecao = True

            '** Inicializa o módulo de seleção
            .TituloQuadro = "Seleção Individual"
        End With

        Call CRLibMatric.CR_fStartMATRIC(CRMATR1)
        SSTab2.Tab = 0

        SSTab2.set_TabVisible(0, True)
        SSTab2.set_TabVisible(1, True)
        SSTab2.set_TabVisible(2, True)
        SSTab2.set_TabVisible(3, True)

        ' All four SSTab2 tabs are made visible, but data is loaded only for tabs 0 to 2.
        If SSTab2.get_TabVisible(0) Then sCarregaDados(0)
        If SSTab2.get_TabVisible(1) Then sCarregaDados(1)
        If SSTab2.get_TabVisible(2) Then sCarregaDados(2)

        sMontaGrid()

        sBloqueiaCampos(True)
        sDefineTamCampo()

        ' Builds the competence as the four-digit year followed by a two-digit month. For example,
        ' month 3 adds "03".
        txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#")

    End Sub
    ''' <summary>
    ''' Loads the generation selected in lstLista into GridHeader, one row per record returned by
    ''' oEsoS2245.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim i As Short


        Dim tpTreiCap As String

        Dim classifCurso As String


        On Error GoTo L_Err

        ' With no generation selected, the grid is left untouched.
        If lstLista.Text = "" Then Exit Sub

        Call sMontaGrid()

        i = 0

        SSTab1.Tab = 0
        With oEsoS2245

            ' The lstLista entry is read by position: 10-character date, 3-character separator,
            ' 8-character time, separator, then a 4-character branch. For example, a branch field
            ' of "0003" gives NroFilial 3.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' The event filter is applied only when midEvento is filled. Otherwise idEvento keeps
            ' whatever value it already had.
            If midEvento <> "" Then .idEvento = midEvento
            .TotalSet = True
            .MontaSet()
            If .Retorno = 0 Then
                GridHeader.Rows = 1

                ' MontaSet positions on the first record and LeProximo advances. A nonzero Retorno
                ' ends the loop.
                Do While .Retorno = 0
                    i = i + 1
                    ' The local tpTreiCap holds the label for .modTreiCap, and classifCurso the
                    ' label for .tpTreiCap. Codes outside the listed values give an empty cell.
                    Select Case .modTreiCap
                        Case 1
                            tpTreiCap = "1 - Presencial"
                        Case 2
                            tpTreiCap = "2 - Educação a Distância (EaD)"
                        Case 3
                            tpTreiCap = "3 - Mista"
                        Case Else
                            tpTreiCap = ""
                    End Select

                    Select Case .tpTreiCap
                        Case 1
                            classifCurso = "1 - Inicial"
                        Case 2
                            classifCurso = "2 - Periódico"
                        Case 3
                            classifCurso = "3 - Reciclagem"
                        Case 4
                            classifCurso = "4 - Eventual"
                        Case 5
                            classifCurso = "5 - Outros"
                        Case Else
                            classifCurso = ""
                    End Select

                    ' Column order matters to other handlers: 1 to 4 hold the key, 8 CodPessoa, 9
                    ' chvIdentificacao, 17 Exportado, 27 nomeTrab, 29 codTreiCap, 30 dtTreiCap and
                    ' 49 nrReciboRetorno. The four observation parts are joined into column 34,
                    ' and the unfilled columns are placeholders.
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial & vbTab & oLib.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & "" & vbTab & "" & vbTab & Format6("", "dd/mm/yyyy") & vbTab & Format6("", "dd/mm/yyyy") & vbTab & Format6("", "dd/mm/yyyy") & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .codCateg & vbTab & .codTreiCap & vbTab & Format6(.dtTreiCap, "dd/mm/yyyy") & vbTab & .durTreiCap & vbTab & tpTreiCap & vbTab & classifCurso & vbTab & .observacao & "" & .observacao1 & "" & .observacao2 & "" & .observacao3 & vbTab & .indTreinAnt & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & Format6("", "dd/mm/yyyy") & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & .nrReciboRetorno)

                    .LeProximo()

                Loop
                ' Under 14 records, empty rows are added until the row count reaches Height/230.
                ' For example, a height of 3450 gives 15 rows.
                If i < 14 Then GridHeader.Rows = GridHeader.Height / 230
                ' When MontaSet returns nonzero, this block is skipped. The grid stays as
                ' sMontaGrid left it, and cmdExportacao keeps its previous state.
                If i > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If

            End If
        End With


L_Exit:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L_Err:
        x = CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0))
        Resume L_Exit

    End Sub
End Class
