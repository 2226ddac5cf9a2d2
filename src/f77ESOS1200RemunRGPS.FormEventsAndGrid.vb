' Sets up and drives a form that lists generated remuneration event records in a header grid and
' shows the chosen record's detail fields. On load, every data object gets the shared connection
' and database type from HSIS, the grids and lookup tables are built, the filter lists are loaded
' and the header grid receives its titles. Clicking a grid row reads its key columns into
' oEsoS1200Rem, calls MontaSet and copies the result into the detail fields; double-clicking opens
' a summary panel for the row's event id. Row selection is marked by assigning the exact
' picOk.Picture object to a cell and tested with Is, so every check depends on that same object
' reference. Column indices fixed in sMontaGrid are the ones the click handlers read, so the
' layout and the handlers must change together.
Imports VBLibrary
Imports CRLib80
Imports CRSelMat80

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form
#Region " VB Form_Events "

    ''' <summary>
    ''' Every data object is given its connection and database type before sCarregaDados, sMontaGrid
    ''' and the other load calls at the end of this method run.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
      Call setaHelpContextID(Me)
      Me.Icon = FMDI.Icon
      Me.Top = 0
      Me.Left = 0
      lsUsrPrivInd = L_LIB.P_Priv.Remuner
      CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
      ' The toolbar takes a seven-character button-state string, and the handlers below swap in
      ' other strings as the selection changes.
      CRTBAR1.CR_SetBarra("2222201")
      With oParCalc
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
      End With

      With oEstCUs
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
      End With

      With oEsoS1200Rem
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemMV
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemPJ
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRec
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRecIt
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRecPlSauOp
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRecPlSauOpDep
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRecPAnt
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      With oEsoS1200RemRecItPAnt
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      ' oTpPess receives only the connection and no database type.
      With oTpPess
        .BD = HSIS.BDConexao
      End With

      With oDep
        .BD = HSIS.BDConexao
        .TipoBanco = HSIS.BDClasse
      End With

      ' oEmp uses CR_-prefixed property names and also needs the temporary directory.
      With oEmp
        .CR_BDClasse = HSIS.BDClasse
        .CR_BDConexao = HSIS.BDConexao
        .CR_TempPath = HSIS.DiretorioTemp
      End With

      With oFilial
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

      With oExclEventos
        .BDConexao = HSIS.BDConexao
        .BDClasse = HSIS.BDClasse
      End With

      ' Activating tab 1 and then tab 0 leaves the first tab showing after the second has been
      ' activated once.
      SSTab1.Tab = 1
      SSTab1.Tab = 0

      ' Module option 6/8 is read into sParam; Val turns non-numeric or empty text into 0 for
      ' iMetodoRateio.
      Call oFAD.CR_fGetOpcaoModulo(6, 8, sParam)
      iMetodoRateio = Val(Trim(sParam))

      'Iniicializa as Matrizes de Dados
      GridHeader.Rows = GridHeader.Height / 230
      ' 42 columns (0 to 41) match the titles written by sMontaGrid and the indices read in
      ' GridHeader_Click (1-5, 7, 15, 41) and GridHeader_DblClick (18).
      GridHeader.Cols = 42

      Dim i As Short
      ' Width 0 hides columns 0, 17 and 30 while they keep their contents; column 0 still carries
      ' the selection picture.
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
      GridHeader.ColWidth(11) = 1500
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
      GridHeader.ColWidth(29) = 2000
      GridHeader.ColWidth(30) = 0
      GridHeader.ColWidth(31) = 1800
      GridHeader.ColWidth(32) = 3500
      GridHeader.ColWidth(33) = 2000
      GridHeader.ColWidth(34) = 2000
      GridHeader.ColWidth(35) = 2000
      GridHeader.ColWidth(36) = 2300
      GridHeader.ColWidth(37) = 3000
      GridHeader.ColWidth(38) = 3000
      GridHeader.ColWidth(39) = 3000
      GridHeader.ColWidth(40) = 8000
      GridHeader.ColWidth(41) = 4000
      ' &H4 is the flex grid's centre-centre alignment and is applied to the fixed cells of all 42
      ' columns.
      For i = 0 To 41
        GridHeader.FixedAlignment(i) = &H4
      Next i

      ' ReDim(11) gives indices 0 to 11, and only 1 to 11 are filled; each code is its index minus
      ' one, so index 5 holds code 4, "4-Servidor Público", and entry 1 is the blank choice with
      ' code 0.
      ReDim vtESTipoCategoria(11)
      vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
      vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
      vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
      vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
      vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
      vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão Dirigente Sindical"
      vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão Trabalhador Cedido"
      vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
      vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário/Bolsistas"
      vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
      vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

      ' Only entries 1 to 5 are filled, and code 9 sits at index 5, so the index-minus-one pattern
      ' of the category table does not hold and a lookup must compare CodTipo.
      ReDim vtESTipoVinculo(10)
      vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
      vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
      vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
      vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
      vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"
      ' MATRIC's selection settings must be assigned before CR_fStartMATRIC starts the control,
      ' which comes next.
      With MATRIC
        .Cadastro = crEnumTipoCadastro.crTodosCadastros              '-- Pessoas que Participaram da Empresa
        .Pessoa = crEnumTipoPessoa.crTodasPessoas                    '-- Mostra todos os tipos de pessoa
        .Situacao = crEnumUltimaSituacao.crTodasNormal_Rescisao      '-- Mostra todos os tipos de situações
        .PermiteSelecao = True                                       '-- Permite ao usuario selecionar registros
        .TituloQuadro = "Seleção Individual"                         '-- Titulo utilizado no Quadro de Selecao
      End With

      Call CR_fStartMATRIC(CRMATR1)

      ' grCot fits its rows to a 235-unit row height; column 2 is the narrow check column toggled
      ' by grCot_Click, and column 6 is hidden at width 0.
      grCot.Rows = grCot.Height / 235
      grCot.Cols = 7

      grCot.ColWidth(0) = 700
      grCot.ColWidth(1) = 3420
      grCot.ColWidth(2) = 375
      grCot.ColWidth(3) = 1100
      grCot.ColWidth(4) = 1100
      grCot.ColWidth(5) = 895
      grCot.ColWidth(6) = 0

      ' Only the six visible columns get centred fixed cells; hidden column 6 is left alone.
      grCot.FixedAlignment(0) = &H4
      grCot.FixedAlignment(1) = &H4
      grCot.FixedAlignment(2) = &H4
      grCot.FixedAlignment(3) = &H4
      grCot.FixedAlignment(4) = &H4
      grCot.FixedAlignment(5) = &H4


      ' Titles go into row 0 by moving the current cell with Row/Col and then writing Text, so
      ' each Text applies to the last Row/Col set.
      grCot.Row = 0 : grCot.Col = 0 : grCot.Text = "Folha"
      grCot.Col = 1 : grCot.Text = "Denominação"
      grCot.Col = 2 : grCot.Text = "?"
      grCot.Col = 3 : grCot.Text = "Inic. Vig."
      grCot.Col = 4 : grCot.Text = "Fim Vig."
      grCot.Col = 5 : grCot.Text = "Carac."

      ' All four tabs are made visible just before the tests, so these checks always pass; only
      ' tabs 0 to 2 are loaded here.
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
      ' sMontaGrid clears the header grid and writes its titles; sBloqueiaCampos(True) then locks
      ' the four detail fields until a double-click unlocks them.
      Call sMontaGrid()
      Call sAlinhaCamposDetalhe()
      Call sBloqueiaCampos(True)
      Call sDefineTamCampo()
      ' Competence is the year followed by a two-digit month, so month 3 gives the year followed
      ' by "03".
      txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
      txeCompetFiltro.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' On Error Resume Next keeps any failure during unload from stopping the close while midEvento
    ''' is cleared.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
      On Error Resume Next
      midEvento = ""
    End Sub

#End Region

#Region " VB Control_Events \grCot "

  ''' <summary>
  ''' A click on a row whose column 0 is empty does nothing; otherwise the check picture in column 2
  ''' of the current row is switched on or off.
  ''' </summary>
  Private Sub grCot_Click() Handles grCot.Click
    Dim Linha As Short
    Dim iQtdSel As Short

    grCot.Col = 0
    Select Case grCot.Text
      Case "" 'Se for área fixa, retorna
        Exit Sub
    End Select
    grCot.Col = 2
    ' Is compares object references, so a cell counts as checked only when it holds the very
    ' picOk.Picture object assigned below.
    If grCot.CellPicture Is picOk.Picture Then
      grCot.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
    Else
      grCot.CellPicture = picOk.Picture
    End If

    For Linha = 1 To grCot.Rows - 1 'Linha
      grCot.Row = Linha
      grCot.Col = 2
      If grCot.CellPicture Is picOk.Picture Then
        iQtdSel = iQtdSel + 1
      End If
    Next Linha

  End Sub

#End Region

#Region " VB Control_Events \GridHeader "

    ''' <summary>
    ''' Fills the detail fields for the clicked row and, in deletion mode, toggles that row's
    ''' selection mark; toolbar button 7 is triggered when the row has no date.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
      Dim lsAux As String = ""
      With GridHeader

        On Error GoTo Trata_Erro

        lsAux = ""

        If .TextMatrix(GridHeader.RowSel, 1) = "" Then
          Call CRTBAR1.CR_ClicaBotao(7)
          GoTo Sai_fun
        End If

        cmd5001.Enabled = True
        cmd5003.Enabled = True

        ' Deletion mode applies when idEvExcl is set and the delete button is enabled; only then
        ' can the column 0 mark be toggled.
        If idEvExcl And cmdExcluiEvento.Enabled Then
          GridHeader.Col = 1
          If GridHeader.Text = "" Then
            GoTo Sai_fun
          End If

          ' A row can be marked only when column 15 is "S" and column 41 (receipt number) is not
          ' empty; for example, "S" with a blank receipt is rejected and its mark cleared.
          GridHeader.Col = 41 : lsAux = GridHeader.Text
          GridHeader.Col = 15
          If GridHeader.Text <> "S" Or lsAux = "" Then
            Call VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", vbCritical, "Crítica")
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

        ' The delete button is enabled for any row with a date, whether or not deletion mode
        ' applied.
        cmdExcluiEvento.Enabled = True

        ' The record key comes from columns 1-5 and 7 of RowSel; TotalSet is reset before MontaSet
        ' reads the record.
        With oEsoS1200Rem
          .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
          .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
          .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
          .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
          .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
          .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
          .TotalSet = False
          Call .MontaSet
          ' A nonzero Retorno leaves the earlier detail text and toolbar state in place, but the
          ' delete, 5001 and 5003 buttons stay enabled.
          If .Retorno <> 0 Then
            GoTo Sai_fun
          End If

          txCampo(0).Text = .IndExportacao
          txCampo(1).Text = .Exportado
          txCampo(8).Text = .indRetificacao
          txCampo(9).Text = .nrRecibo

          Call CRTBAR1.CR_SetBarra("2122201")
          ' Setting Col to 0 and ColSel to the last column highlights the whole row.
          GridHeader.Col = 0
          GridHeader.ColSel = GridHeader.Cols - 1

        End With
        cmdOutrosVinc.Enabled = True
        cmdProcJud.Enabled = True
        cmdRemPerApur.Enabled = True
        cmdRemPerAnt.Enabled = True
      End With

' Sai_fun is the shared exit for normal and error paths; it restores the default mouse pointer.
Sai_fun:
      Me.MousePointer = 0
      Exit Sub
' The error is shown through oErr with this handler's name, and control then resumes at Sai_fun.
Trata_Erro:
      X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "GridHeader_Click", 0)
      Resume Sai_fun
      Resume
    End Sub

    ''' <summary>
    ''' Opens the summary panel for the row's event id from column 18, unlocks the detail fields and
    ''' clears iExclGeracao; an empty date in column 1 triggers toolbar button 7 instead.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            Else
                .Col = 18
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                ' Column 0 is restored as the current column before the panel is shown modelessly
                ' (style 0).
                .Col = 0
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End With
        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211101")
        iExclGeracao = False
    End Sub

#End Region

#Region " VB Control_Events \lstLista "

    ''' <summary>
    ''' Clears the detail area, then runs the search only when the list has entries; iExclGeracao is
    ''' set and buttons 5001 and 5003, which sLimpaCampos disabled, are re-enabled.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
    Call sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            Call CRTBAR1.CR_SetBarra("2212201")
            iExclGeracao = True
            cmd5001.Enabled = True
            cmd5003.Enabled = True
        End If
    End Sub

#End Region

#Region "VB Procedures"
    ''' <summary>
    ''' True locks and False unlocks only the detail fields at indices 0, 1, 8 and 9.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub

    ''' <summary>
    ''' Fields 0, 1 and 8 take one-character values; field 9, the receipt number, takes up to 40.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40
    End Sub

    ''' <summary>
    ''' RowSel 0 points the selection at the header row; dependent buttons are disabled here, and
    ''' the click handlers re-enable them.
    ''' </summary>
    Private Sub sLimpaCampos()
        GridHeader.RowSel = 0

        txCampo(0).Text = ""
        txCampo(1).Text = ""
        txCampo(8).Text = ""
        txCampo(9).Text = ""

        cmdOutrosVinc.Enabled = False
        cmdProcJud.Enabled = False
        cmdRemPerApur.Enabled = False
        cmdRemPerAnt.Enabled = False

        cmd5001.Enabled = False
        cmd5003.Enabled = False


    End Sub

    ''' <summary>
    ''' Rebuilds the four filter arrays from the list selections; each array is cut back to element
    ''' 0 and filled from index 1, so its upper bound equals the number of chosen entries.
    ''' </summary>
    Private Sub sBuscaFiltros()
        Dim i As Short
        Dim iQtd As Short

        ReDim Preserve vtNroFilial(0)
        If lstDados(0).SelCount > 0 Then
            iQtd = 0
            For i = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(i) Then
                    iQtd = iQtd + 1
                    ReDim Preserve vtNroFilial(iQtd)
                    ' The branch number is the text before the first "-", so "12-Main" gives 12.
                    vtNroFilial(iQtd) = Val(Trim(Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-") - 1)))
                End If
            Next
        End If


        ReDim Preserve vtCodLotac(0)
        If lstDados(1).SelCount > 0 Then
            iQtd = 0
            For i = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(i) Then
                    iQtd = iQtd + 1
                    ReDim Preserve vtCodLotac(iQtd)
                    vtCodLotac(iQtd) = Trim(Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-") - 1))
                End If
            Next
        End If

        ' For person types, an empty selection takes every entry in the list, while the other
        ' three filters stay at element 0 only.
        ReDim Preserve vtTpPessoa(0)
        If lstDados(2).SelCount > 0 Then
            iQtd = 0
            For i = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(i) Then
                    iQtd = iQtd + 1
                    ReDim Preserve vtTpPessoa(iQtd)
                    vtTpPessoa(iQtd) = Trim(Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                End If
            Next
        Else
            iQtd = 0
            For i = 0 To lstDados(2).ListCount - 1
                    iQtd = iQtd + 1
                    ReDim Preserve vtTpPessoa(iQtd)
                    vtTpPessoa(iQtd) = Trim(Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
            Next
        End If


        ReDim Preserve vtCodPessoa(0)
        If lstDados(3).SelCount > 0 Then
            iQtd = 0
            For i = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(i) Then
                    iQtd = iQtd + 1
                    ReDim Preserve vtCodPessoa(iQtd)
                    ' The person code is read from the last 10 characters, so an entry ending in "
                    ' 12345" gives 12345.
                    vtCodPessoa(iQtd) = Val(Trim(Right(lstDados(3).List(i), 10)))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Clears every cell, refits the row count to the grid height and writes the titles of row 0;
    ''' the click handlers depend on these column positions.
    ''' </summary>
    Public Sub sMontaGrid()
    GridHeader.Clear()
    GridHeader.Rows = GridHeader.Height / 230

    GridHeader.Row = 0
    GridHeader.Col = 0 : GridHeader.Text = "Sel."            '-- Indicador de Seleção(Check e Uncheck)
    GridHeader.Col = 1 : GridHeader.Text = "Data"         '-- Data da Geração do Arquivo
    GridHeader.Col = 2 : GridHeader.Text = "Hora"         '-- Hora da Geração do Arquivo
    GridHeader.Col = 3 : GridHeader.Text = "Cód.Emp."     '-- codigo Empresa Prevsocial
    GridHeader.Col = 4 : GridHeader.Text = "Competência"  '-- Competência
    GridHeader.Col = 5 : GridHeader.Text = "Nro.Filial"   '-- Nro. da Filial
    GridHeader.Col = 6 : GridHeader.Text = "Nome Filial"
    GridHeader.Col = 7 : GridHeader.Text = "CPF"          '-- CPF
    GridHeader.Col = 8 : GridHeader.Text = "NIS"          '-- NIS
    GridHeader.Col = 9 : GridHeader.Text = "Matr.Humanus" '-- Matr.Humanus
    GridHeader.Col = 10 : GridHeader.Text = "Identificação Pessoa"
    GridHeader.Col = 11 : GridHeader.Text = "Matr.eSocial" '-- Matr.eSocial
    GridHeader.Col = 12 : GridHeader.Text = "Tipo Categoria"  '-- Tipo Categoria eSocial
    GridHeader.Col = 13 : GridHeader.Text = "Tipo Vínculo" '-- Tipo Vínculo eSocial
    GridHeader.Col = 14 : GridHeader.Text = "Selecionado" '-- Indicador de Selecionado
    GridHeader.Col = 15 : GridHeader.Text = "Exportado" '-- Indicador de Exportado
    GridHeader.Col = 16 : GridHeader.Text = "Evento" '-- Descricao/Nome do Evento
    GridHeader.Col = 17 : GridHeader.Text = "" '-- Coluna Oculta
    GridHeader.Col = 18 : GridHeader.Text = "Id.Evento" '-- Id. Evento para ajuste e/ou exclusão
    GridHeader.Col = 19 : GridHeader.Text = "Retificação" '-- Indicador de Retificacao
    GridHeader.Col = 20 : GridHeader.Text = "Nro. Recibo" '-- Nr. Recibo
    GridHeader.Col = 21 : GridHeader.Text = "Ind.Apuração" '-- Indicador de Apuração
    GridHeader.Col = 22 : GridHeader.Text = "Período Apuração" '-- Período Apuração
    GridHeader.Col = 23 : GridHeader.Text = "Id.Ambiente" '-- Identificação Ambiente
    GridHeader.Col = 24 : GridHeader.Text = "Proc.Emissão" '-- Processo Emissão
    GridHeader.Col = 25 : GridHeader.Text = "Versão Proc.Emissão" '-- Versão Processo Emissão
    GridHeader.Col = 26 : GridHeader.Text = "Tp.Inscr." '-- Tipo Inscrição
    GridHeader.Col = 27 : GridHeader.Text = "Nr.Inscrição" '-- Número Inscrição
    GridHeader.Col = 28 : GridHeader.Text = "Nome Trabalhador" '-- Nome Trabalhador
    GridHeader.Col = 29 : GridHeader.Text = "Qtd.Dias Interm." '-- Quantidade Dias Intermitente
    GridHeader.Col = 30 : GridHeader.Text = ""
    GridHeader.Col = 31 : GridHeader.Text = "Ind.Mult.Vínculos" '-- Indicador Multiplos Vinculos
    GridHeader.Col = 32 : GridHeader.Text = "TSV S/Início - Nome" 'sem Inicio do Vic. Trabalhador não previdenciário(TSV) - Nome Completo
    GridHeader.Col = 33 : GridHeader.Text = "TSV S/Início - Dt.Nasc." 'sem Inicio do Vic. Trabalhador não previdenciário(TSV) - Data de Nascimento
    GridHeader.Col = 34 : GridHeader.Text = "TSV S/Início - CBO" 'sem Inicio do Vic. Trabalhador não previdenciário(TSV) - CBO
    GridHeader.Col = 35 : GridHeader.Text = "TSV S/Início - Nat.Ativ." 'sem Inicio do Vic. Trabalhador não previdenciário(TSV) - Natureza da Atividade
    GridHeader.Col = 36 : GridHeader.Text = "TSV S/Início - Qtde.Dias Trab." 'sem Inicio do Vic. Trabalhador não previdenciário(TSV) - Quantidade de Dias Trabalhados
    GridHeader.Col = 37 : GridHeader.Text = "TSV S/Início - CNPJ Emp.Ant." '-- CNPJ Empregador Anterior
    GridHeader.Col = 38 : GridHeader.Text = "TSV S/Início - Matr.Emp.Ant." '-- Matr.Trabalhador Empregador Anterior
    GridHeader.Col = 39 : GridHeader.Text = "TSV S/Início - DtAdm.Emp.Ant." '-- Dt.Admissão Empregador Anterior
    GridHeader.Col = 40 : GridHeader.Text = "TSV S/Início - Obseservação" '-- TSV S/ Inicio Observação
    GridHeader.Col = 41 : GridHeader.Text = "Nro. Recibo" '-- Nro. Recibo
End Sub

    ''' <summary>
    ''' Option 3 sets the competence month to 13, for example YYYY05 becomes YYYY13, and option 2
    ''' puts back the current month; both reload the list even when the competence is empty, and
    ''' other indices do nothing.
    ''' </summary>
    Private Sub opTpApur_Click(ByRef Index As Short)

        If Index = 3 Then
            If txeCompet.Text <> "" Then
                ' The first four characters returned by GetTextBoxValue are taken as the year.
                txeCompet.Text = Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
            End If
            Call sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = Left(CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
            End If
            Call sCarregaLista()
        End If

    End Sub

#End Region

End Class
