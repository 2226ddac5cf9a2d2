' Runs a window for reviewing and editing generated records of a benefit event. Form_Load points
' every data object at the shared connection from HSIS, fills the category and link-type lookup
' tables, lays out GridHeader and grCot, and loads the option lists before building the grid
' header. A click on a GridHeader row loads that record through oEsoS1207BnPrv.MontaSet, shows
' four of its fields and enables the sub-record buttons. A double click unlocks those fields and
' switches to the detail tab. The competence text boxes reload the record list or the payroll list
' whenever their text changes.
Imports System.Windows.Forms
Imports VBLibrary

Partial Class f77ESOS1207BenPrev
  Inherits VB6Form

  ''' <summary>
  ''' Gets its connection and database kind in Form_Load through BD and TipoBanco, not through
  ''' BDConexao and BDClasse like most objects here.
  ''' </summary>
  Private oParCalc As New o77ParametroCalculo

  ''' <summary>
  ''' GridHeader_Click fills this object's key fields from the selected row, then calls MontaSet and
  ''' reads the loaded values back from it.
  ''' </summary>
  Private oEsoS1207BnPrv As New o77EsoS1207BnPrv
  Private oEsoS1207BnPrvPJ As New o77EsoS1207BnPrvPJ
  Private oEsoS1207BnPrvRec As New o77EsoS1207BnPrvRec
  Private oEsoS1207BnPrvRecIt As New o77EsoS1207BnPrvRecI
  Private oEsoS1207BnPrvRecPAnt As New o77EsoS1207BnPrvRecPAnt
  Private oEsoS1207BnPrvRecItPAnt As New o77EsoS1207BnPrvRecItPAnt
  Private oTpPess As New o77TipoPessoa
  Private oParGlo As New o77ParametroGlobalESocial
  Private oParFil As New o77ParametroFilialEsocial
  Private oFilial As New o76Filial
  Private oExclEventos As New o77EsoExclEventos

  Dim sParam As String = ""

  ''' <summary>
  ''' Set from P_Priv.BenPrevid in Form_Load; nothing in this file reads it.
  ''' </summary>
  Dim lsUsrPrivInd As String = ""

  Private sTipoEmpresa As String = ""
  Private sNrInEmpresa As String = ""

  Private iIdentifAmbiente As String = ""
  Private sNatJuridica As String = ""
  Private midEvento As String = "" 'Guarda o ID do evento selecionado

  'Exigido pelo Windows Form Designer

  Private Sub Form_Load() Handles MyBase.Load
    ' The setup below runs top to bottom, and every data object gets the same HSIS connection
    ' before any list or grid is loaded.
    Call CR77Lib.setaHelpContextID(Me)

    Me.Icon = FMDI.Icon
    Me.Top = 0
    Me.Left = 0

    lsUsrPrivInd = P_Priv.BenPrevid

    Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
    Call CRTBAR1.CR_SetBarra("2222200")

    With oParCalc
      .BD = HSIS.BDConexao
      .TipoBanco = HSIS.BDClasse
    End With
    With oEsoS1207BnPrv
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    With oEsoS1207BnPrvPJ
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    With oEsoS1207BnPrvRec
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    With oEsoS1207BnPrvRecIt
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    With oEsoS1207BnPrvRecPAnt
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    With oEsoS1207BnPrvRecItPAnt
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With
    oTpPess.BD = HSIS.BDConexao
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

    ' This selects tab 1 and then tab 0, so the form opens on tab 0.
    SSTab1.Tab = 1
    SSTab1.Tab = 0

    ' The row count comes from the control height in twips at 230 per row, so a height of 4600
    ' gives 20 rows.
    GridHeader.Rows = GridHeader.Height / 230
    GridHeader.Cols = 38
    ' A width of 0 hides a column while it still holds data. Column 0 holds the selection picture
    ' that GridHeader_Click toggles, and columns 11, 17 and 29 to 36 are hidden too.
    GridHeader.ColWidth(0) = 0
    GridHeader.ColWidth(1) = 1000
    GridHeader.ColWidth(2) = 1000
    GridHeader.ColWidth(3) = 1000
    GridHeader.ColWidth(4) = 1000
    GridHeader.ColWidth(5) = 1000
    GridHeader.ColWidth(6) = 2500
    GridHeader.ColWidth(7) = 1300
    GridHeader.ColWidth(8) = 1300
    GridHeader.ColWidth(9) = 1300
    GridHeader.ColWidth(10) = 1800
    GridHeader.ColWidth(11) = 0
    GridHeader.ColWidth(12) = 1500
    GridHeader.ColWidth(13) = 2500
    GridHeader.ColWidth(14) = 1300
    GridHeader.ColWidth(15) = 1300
    GridHeader.ColWidth(16) = 1000
    GridHeader.ColWidth(17) = 0
    GridHeader.ColWidth(18) = 3500
    GridHeader.ColWidth(19) = 1400
    GridHeader.ColWidth(20) = 4000
    GridHeader.ColWidth(21) = 1300
    GridHeader.ColWidth(22) = 1500
    GridHeader.ColWidth(23) = 1400
    GridHeader.ColWidth(24) = 1400
    GridHeader.ColWidth(25) = 2500
    GridHeader.ColWidth(26) = 1200
    GridHeader.ColWidth(27) = 1500
    GridHeader.ColWidth(28) = 3500
    GridHeader.ColWidth(29) = 0
    GridHeader.ColWidth(30) = 0
    GridHeader.ColWidth(31) = 0
    GridHeader.ColWidth(32) = 0
    GridHeader.ColWidth(33) = 0
    GridHeader.ColWidth(34) = 0
    GridHeader.ColWidth(35) = 0
    GridHeader.ColWidth(36) = 0
    GridHeader.ColWidth(37) = 4000

    Dim i As Int16
    For i = 0 To 37
      GridHeader.FixedAlignment(i) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    Next i


    ' Entries start at index 1, and index 0 is never set. Entry 1 pairs code 0 with an empty
    ' caption, which works as a blank choice.
    ReDim vtESTipoCategoria(11)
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
    vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsista"
    vtESTipoCategoria(10).CodTipo = 9
    vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
    vtESTipoCategoria(11).CodTipo = 10
    vtESTipoCategoria(11).DenTipo = "10-Outros"

    ' The array is sized 10, but only entries 1 to 5 are filled here, and codes jump from 3 to 9.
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
      .Cadastro = CRSelMat80.crEnumTipoCadastro.crTCadTodos
      .Pessoa = CRSelMat80.crEnumTipoPessoa.crTPesTodas
      .Situacao = CRSelMat80.crEnumUltimaSituacao.crUSitTodas
      .PermiteSelecao = True
      .TituloQuadro = "Seleção Individual"
    End With
    Dim bStartMatric As Boolean = CRLibMatric.CR_fStartMATRIC(CRMATR1)

    ' Uses a 235-twip row height, so this grid gets a slightly different row count than GridHeader
    ' for the same height.
    grCot.Rows = grCot.Height / 235
    grCot.Cols = 7

    grCot.ColWidth(0) = 700
    grCot.ColWidth(1) = 3420
    grCot.ColWidth(2) = 375
    grCot.ColWidth(3) = 1100
    grCot.ColWidth(4) = 1100
    grCot.ColWidth(5) = 895
    ' Column 6 is hidden and gets no caption. Column 2, captioned "?", holds the checkmark picture
    ' that grCot_Click toggles.
    grCot.ColWidth(6) = 0

    grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
    grCot.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

    grCot.Row = 0
    grCot.Col = 0
    grCot.Text = "Folha"
    grCot.Col = 1
    grCot.Text = "Denominação"
    grCot.Col = 2
    grCot.Text = "?"
    grCot.Col = 3
    grCot.Text = "Inic. Vig."
    grCot.Col = 4
    grCot.Text = "Fim Vig."
    grCot.Col = 5
    grCot.Text = "Carac."

    ' All four tabs are made visible just before the checks below, so those checks always pass.
    ' Tab 3 is not loaded here.
    SSTab2.Tab = 0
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

    ' The grid header is built after the lists load, and the fields are locked before their
    ' lengths are set.
    Call sMontaGrid()
    Call sBloqueiaCampos(True)
    Call sDefineTamCampo()

    ' Builds a six-character year-month value, where month 3 is padded to "03". Assigning it
    ' raises the Change handlers, which reload the lists.
    txeCompet.Text = Year(Today) & _
                     VB6Methods.Format6(Month(Today), "0#", 0, 0)
    txeCompetFiltro.Text = Year(Today) & _
                           VB6Methods.Format6(Month(Today), "0#", 0, 0)

  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    On Error Resume Next
    midEvento = ""
  End Sub

  ''' <summary>
  ''' Only rows with text in column 0 toggle. The loop then walks every data row, so the current row
  ''' ends on the last row.
  ''' </summary>
  Private Sub grCot_Click() Handles grCot.Click
    grCot.Col = 0
    Dim iQtdSel As Short
    If Not grCot.Text = "" Then
      grCot.Col = 2
      If grCot.CellPicture Is picOk.Picture Then
        grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
      Else
        grCot.CellPicture = picOk.Picture
      End If

      iQtdSel = 0
      For i As Short = 1 To grCot.Rows - 1
        grCot.Row = i
        grCot.Col = 2
        If grCot.CellPicture Is picOk.Picture Then
          iQtdSel = iQtdSel + 1
        End If
      Next i
    End If

  End Sub

  ''' <summary>
  ''' A click on an empty row (column 1 blank) acts like the toolbar's include button instead of
  ''' loading anything.
  ''' </summary>
  Private Sub GridHeader_Click() Handles GridHeader.Click
    On Error GoTo L1
    Dim sRecibo As String = ""

    With GridHeader
      .Col = 1
      If Trim(.Text) = "" Then
        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBIncluir)
        Exit Sub
      End If
    End With

    ' Selection for event deletion applies only when idEvExcl is set and the delete button is
    ' already enabled. A row can be picked only when column 15 is "S" and column 37 has a receipt;
    ' otherwise its picture is cleared.
    If idEvExcl And cmdExcluiEvento.Enabled Then
      GridHeader.Col = 1
      If GridHeader.Text = "" Then
        Exit Sub
      End If
      GridHeader.Col = 37
      sRecibo = GridHeader.Text
      GridHeader.Col = 15
      If GridHeader.Text <> "S" Or sRecibo = "" Then
        VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
        GridHeader.Col = 0
        GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
      Else
        GridHeader.Col = 0
        If GridHeader.CellPicture Is picOk.Picture Then
          GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
        Else
          GridHeader.CellPicture = picOk.Picture
        End If
      End If
    End If

    ' This enables the delete button on every click that gets past the empty-row check, so later
    ' clicks can enter the selection branch above.
    cmdExcluiEvento.Enabled = True
    With oEsoS1207BnPrv
      ' The record key comes from columns 1 to 5 and 7 of the selected row. If column 4 or 5 holds
      ' text that is not numeric, CInt or CShort throws, and the handler at L1 shows the error.
      .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
      .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
      .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
      .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
      .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
      .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
      .TotalSet = False
      .MontaSet()
      ' A non-zero Retorno means the load failed. The handler then leaves before filling the
      ' fields or enabling the sub-record buttons.
      If .Retorno <> 0 Then
        Exit Sub
      End If
      txCampo(0).Text = .IndExportacao
      txCampo(1).Text = .Exportado
      txCampo(8).Text = CStr(.indRetificacao)
      txCampo(9).Text = .nrRecibo
      Call CRTBAR1.CR_SetBarra("2122200")
    End With
    cmdRemPerApur.Enabled = True
    cmdProcJud.Enabled = True
    cmdRemPerAnt.Enabled = True

L0:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' Shows the error, then resumes at L0 so the mouse pointer is always reset.
L1:
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
    Resume L0
    Resume
  End Sub

  ''' <summary>
  ''' Unlocks the fields and moves to tab 1 for a filled row. It also clears iExclGeracao, which
  ''' lstLista_Click sets.
  ''' </summary>
  Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

    With GridHeader
      .Col = 1
      If Trim(.Text) = "" Then
        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBIncluir)
      Else
        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211100")
        SSTab1.Tab = 1
        iExclGeracao = False
      End If
    End With

  End Sub

  ''' <summary>
  ''' Clears the fields and disables export before searching, so nothing from a previous selection
  ''' stays on screen. RowSel is reset even when the list is empty.
  ''' </summary>
  Private Sub lstLista_Click() Handles lstLista.Click
    Call sLimpaCampos()
    cmdExportacao.Enabled = False
    If lstLista.ListCount > 0 Then
      Call CmdBusca_Click()
      Call CRTBAR1.CR_SetBarra("2212200")
      iExclGeracao = True
    End If
    GridHeader.RowSel = 0
  End Sub

  ''' <summary>
  ''' Locks or unlocks the same four txCampo fields that GridHeader_Click fills and sLimpaCampos
  ''' clears.
  ''' </summary>
  Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
    txCampo(0).Locked = pTipo
    txCampo(1).Locked = pTipo
    txCampo(8).Locked = pTipo
    txCampo(9).Locked = pTipo
  End Sub

  ''' <summary>
  ''' Fields 0, 1 and 8 take one character each. Field 9 receives nrRecibo, so it allows 40
  ''' characters.
  ''' </summary>
  Sub sDefineTamCampo()
    txCampo(0).MaxLength = 1
    txCampo(1).MaxLength = 1
    txCampo(8).MaxLength = 1
    txCampo(9).MaxLength = 40
  End Sub

  ''' <summary>
  ''' Disables the three buttons that GridHeader_Click enables after a successful load, so they stay
  ''' off until a record is loaded again.
  ''' </summary>
  Private Sub sLimpaCampos()
    txCampo(0).Text = ""
    txCampo(1).Text = ""
    txCampo(8).Text = ""
    txCampo(9).Text = ""

    cmdRemPerApur.Enabled = False
    cmdProcJud.Enabled = False
    cmdRemPerAnt.Enabled = False

  End Sub

  ''' <summary>
  ''' Clear empties the cells but keeps the column widths set in Form_Load. The row count is
  ''' recomputed with the same 230-twip rule.
  ''' </summary>
  Sub sMontaGrid()
    GridHeader.Clear()

    GridHeader.Rows = GridHeader.Height / 230


    GridHeader.Row = 0
    GridHeader.Col = 0
    GridHeader.Text = "Sel."
    GridHeader.Col = 1
    GridHeader.Text = "Data"
    GridHeader.Col = 2
    GridHeader.Text = "Hora"
    GridHeader.Col = 3
    GridHeader.Text = "Cód.Emp."
    GridHeader.Col = 4
    GridHeader.Text = "Competência"
    GridHeader.Col = 5
    GridHeader.Text = "Nro.Filial"
    GridHeader.Col = 6
    GridHeader.Text = "Nome Filial"
    GridHeader.Col = 7
    GridHeader.Text = "CPF"
    GridHeader.Col = 8
    GridHeader.Text = "NIS"
    GridHeader.Col = 9
    GridHeader.Text = "Matr.Humanus"
    GridHeader.Col = 10
    GridHeader.Text = "Identificação Pessoa"
    GridHeader.Col = 11
    GridHeader.Text = ""
    GridHeader.Col = 12
    GridHeader.Text = "Tipo Categoria"
    GridHeader.Col = 13
    GridHeader.Text = "Tipo Vínculo"
    GridHeader.Col = 14
    GridHeader.Text = "Selecionado"
    GridHeader.Col = 15
    GridHeader.Text = "Exportado"
    GridHeader.Col = 16
    GridHeader.Text = "Evento"
    GridHeader.Col = 17
    GridHeader.Text = ""
    GridHeader.Col = 18
    GridHeader.Text = "Id.Evento"
    GridHeader.Col = 19
    GridHeader.Text = "Retificação"
    GridHeader.Col = 20
    GridHeader.Text = "Nro. Recibo"
    GridHeader.Col = 21
    GridHeader.Text = "Ind.Apuração"
    GridHeader.Col = 22
    GridHeader.Text = "Período Apuração"
    GridHeader.Col = 23
    GridHeader.Text = "Id.Ambiente"
    GridHeader.Col = 24
    GridHeader.Text = "Proc.Emissão"
    GridHeader.Col = 25
    GridHeader.Text = "Versão Proc.Emissão"
    GridHeader.Col = 26
    GridHeader.Text = "Tp.Inscr."
    GridHeader.Col = 27
    GridHeader.Text = "Nr.Inscrição"
    GridHeader.Col = 28
    GridHeader.Text = "Nome Trabalhador"
    GridHeader.Col = 29
    GridHeader.Text = ""
    GridHeader.Col = 30
    GridHeader.Text = ""
    GridHeader.Col = 31
    GridHeader.Text = ""
    GridHeader.Col = 32
    GridHeader.Text = ""
    GridHeader.Col = 33
    GridHeader.Text = ""
    GridHeader.Col = 34
    GridHeader.Text = ""
    GridHeader.Col = 35
    GridHeader.Text = ""
    GridHeader.Col = 36
    GridHeader.Text = ""
    GridHeader.Col = 37
    GridHeader.Text = "Nro. Recibo"

  End Sub

  ''' <summary>
  ''' Index 3 keeps the year and forces month 13. Index 2 keeps the year and puts back the current
  ''' month. Either way the record list is reloaded.
  ''' </summary>
  Private Sub opTpApur_Click(ByRef Index As Short)

    Select Case Index
      Case 3
        If txeCompet.Text <> "" Then
          ' The year comes from GetTextBoxValue, not from Text. For example, a value starting
          ' "2023" becomes "2023" followed by "13".
          txeCompet.Text = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
        End If
        Call sCarregaLista()

      Case 2
        If txeCompet.Text <> "" Then
          txeCompet.Text = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & _
                                VB6Methods.Format6(Month(Today), "0#", 0, 0)
        End If
        Call sCarregaLista()

    End Select

  End Sub

  ''' <summary>
  ''' Keeps the option buttons in step with the text: a value ending in "13" selects option 3, and
  ''' any other value selects option 2.
  ''' </summary>
  Private Sub txeCompet_Change() Handles txeCompet.Change
    If Strings.Right(txeCompet.Text, 2) = "13" Then
      opTpApur(3).Value = True
    Else
      opTpApur(2).Value = True
    End If

    Call sCarregaLista()

  End Sub

  ''' <summary>
  ''' Works only once the value is six characters long, so partial input is ignored. Taking the left
  ''' four and right two characters of that value rebuilds the same year-month string that gets
  ''' validated.
  ''' </summary>
  Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
    Dim pCompetencia As String = ""

    If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
      pCompetencia = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & _
                     Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)

      ' An invalid competence shows message 535, and sBuscaFolhas does not run.
      If oLib.CR_fValidaCompetencia(pCompetencia) <> CRLib80.crEnumValCompetencia.crValCompOK Then
        X = oErr.CR_Msg(535, 16, "Crítica")
        txeCompetFiltro.SetFocus()
        Exit Sub
      End If
      Call sBuscaFolhas()
    End If
  End Sub

  ''' <summary>
  ''' Turns on auto-size only after the form is shown, so it grows or shrinks to fit its controls.
  ''' </summary>
  Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

    DirectCast(Me, Form).AutoSize = True
    MyBase.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink

  End Sub

  ''' <summary>
  ''' Builds the designer controls and then groups them into the indexed arrays, such as opTpApur(3)
  ''' and txCampo(9), that the handlers in this class use. ObjectIsInitializing stays true while
  ''' this runs.
  ''' </summary>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    opTpApur = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opTpApur_002, opTpApur_003, opTpApur_000, opTpApur_001})
    txCampo = New VB6ControlArray(Of VB6TextBox)(New VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
    opRet = New VB6ControlArray(Of VB6OptionButton)(New VB6OptionButton() {opRet_001, opRet_000})
    cmdTodDes = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
    cmdTodSel = New VB6ControlArray(Of VB6CommandButton)(New VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
    lstDados = New VB6ControlArray(Of VB6CheckedListBox)(New VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
    MyBase.ObjectIsInitializing = False
  End Sub

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The base Dispose in Finally runs even if disposing the components throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub
End Class
