' Sets up the column alignment and captions of the form's two flex grids and handles its toolbar
' buttons. These buttons load S-5002 return data into the header grid, clear the row marks, show
' or hide the exclusion column, and start XML pre-generation after a privilege check. The
' exclusion toggle and the clear-marks button both work on column 0 of GridHeader: the toggle
' hides or shows that column by width and flips idEvExcl, and the clear routine removes pictures
' there. sMontaGridDet takes its row count from GridHeader's height, so the header grid must
' already be sized when it runs.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CRCadPes80
Imports CREmpMgr80
Imports CRSegMgr80

Partial Class f77ESOS1210PagtoRendTrab
    Inherits VB6Form

#Region "shared"
    ''' <summary>
    ''' Aligns columns 0 through 30, so GridHeader must already have at least 31 columns. Columns 7,
    ''' 9, 21 and 26 are left-aligned and all others are centered at the bottom.
    ''' </summary>
    Public Sub sAlinhaCamposHeader()
        GridHeader.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridHeader.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridHeader.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
    End Sub

    ''' <summary>
    ''' Aligns only columns 0 through 22, although sMontaGridDet writes captions up to column 25.
    ''' Columns 6 and 8 are right-aligned and vertically centered, unlike the bottom-aligned rest.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()
        GridDetalhe.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        GridDetalhe.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
        GridDetalhe.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
        GridDetalhe.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        GridDetalhe.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
    End Sub

    Public Sub sMontaGridDet()
        ' Clear empties the cell text but keeps the grid's dimensions, so the row count is set
        ' again on the next line.
        GridDetalhe.Clear()
        ' The row count comes from the header grid's height, not the detail grid's. For example,
        ' 4600 / 230 gives 20 rows, while 4715 / 230 = 20.5 also gives 20, because CInt rounds
        ' halves to the even number.
        GridDetalhe.Rows = CInt(GridHeader.Height / 230.0F)
        ' Each Text assignment below writes to the cell at the current Row and Col, so fixing Row
        ' at 0 makes every caption land in the top row.
        GridDetalhe.Row = 0
        GridDetalhe.Col = 0
        GridDetalhe.Text = "Matr.Humanus"
        GridDetalhe.Col = 1
        GridDetalhe.Text = "Identif. Pessoa"
        GridDetalhe.Col = 2
        GridDetalhe.Text = "Matr.eSocial"
        GridDetalhe.Col = 3
        GridDetalhe.Text = "Data Pagamento"
        GridDetalhe.Col = 4
        GridDetalhe.Text = "Tipo Pagamento"
        GridDetalhe.Col = 5
        GridDetalhe.Text = "Período Folha"
        GridDetalhe.Col = 6
        GridDetalhe.Text = "Valor Pagamento"
        GridDetalhe.Col = 7
        GridDetalhe.Text = "Nro.Recibo"
        GridDetalhe.Col = 8
        GridDetalhe.Text = "Ind.Pagto.Total"
        GridDetalhe.Col = 9
        GridDetalhe.Text = "Férias-Cód.Categ."
        GridDetalhe.Col = 10
        GridDetalhe.Text = "Férias-Início Gozo"
        GridDetalhe.Col = 11
        GridDetalhe.Text = "Férias-Qtde.Dias"
        GridDetalhe.Col = 12
        GridDetalhe.Text = "Recibo Rescisão Original"
        GridDetalhe.Col = 13
        GridDetalhe.Text = "Tipo Categoria"
        GridDetalhe.Col = 14
        GridDetalhe.Text = "Tipo Vínculo"
        GridDetalhe.Col = 15
        GridDetalhe.Text = "Residente Brasil"
        GridDetalhe.Col = 16
        GridDetalhe.Text = "Cód.Pais Estrang."
        GridDetalhe.Col = 17
        GridDetalhe.Text = "Ind. NIF Estrang."
        GridDetalhe.Col = 18
        GridDetalhe.Text = "NIF Estrang."
        GridDetalhe.Col = 19
        GridDetalhe.Text = "Logradouro Estrang."
        GridDetalhe.Col = 20
        GridDetalhe.Text = "Nro.Logradouro Estrang."
        GridDetalhe.Col = 21
        GridDetalhe.Text = "Complemento Estrang."
        GridDetalhe.Col = 22
        GridDetalhe.Text = "Bairro"
        GridDetalhe.Col = 23
        GridDetalhe.Text = "Nome Cidade Estrang."
        GridDetalhe.Col = 24
        GridDetalhe.Text = "Cód.Postal Estrang."
        ' Blanking column 25 requires the grid to have at least 26 columns.
        GridDetalhe.Col = 25
        GridDetalhe.Text = ""
    End Sub

    ''' <summary>
    ''' The two event codes and the trailing numbers are passed unchanged to pCarregaTempRetorno,
    ''' which fills GridHeader.
    ''' </summary>
    Private Sub cmd5002_Click() Handles cmd5002.Click
        ' **Rotina realiza montagem da tela de retorno do evento S-5002.
        pCarregaTempRetorno("S-1210", "S-5002", GridHeader, 30, 3, 4, 8, 5, 7, 22, 23, 27, 28)
    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short

        ' Starts at row 1 so the caption row 0 is never touched. The Short counter limits this
        ' loop to grids with fewer than 32768 rows.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            ' A non-empty column 1 marks a data row, and blank filler rows are skipped.
            If Not GridHeader.Text = "" Then
                GridHeader.Col = 0
                ' Loading a picture with no source assigns an empty picture, which removes the
                ' mark shown in column 0 of this row.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next

    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' **Rotina permite ocultar coluna de Exclusão de Evento booleana.
        If idEvExcl Then
            ' A width of 0 hides the mark column without clearing it, so marks already set survive
            ' until the column is shown again.
            GridHeader.ColWidth(0) = 0

            ' The selection and generation buttons are disabled while the column is hidden, so
            ' marks cannot be changed or used while they are invisible.
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False

            ' idEvExcl must stay in step with the column's width, because the next click decides
            ' whether to show or hide the column from this flag alone.
            idEvExcl = False
        Else
            ' The width is in twips, the flex grid's unit, which makes the mark column visible
            ' again.
            GridHeader.ColWidth(0) = 500

            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True

            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' **Rotina realiza a pré-geração de arquivos XML referentes ao Layout S-1210.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, crEnumPrivilegios.ccPrivPesquisar, 0) Then
            ' XML pre-generation runs only when the privilege check passes for the search
            ' privilege. Otherwise the click has no effect and shows no message.
            pGeraXML1210()
        End If
    End Sub
#End Region

End Class
