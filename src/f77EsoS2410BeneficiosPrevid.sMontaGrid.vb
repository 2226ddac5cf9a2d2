' Builds the column layout of the GridHeader flex grid in one of three shapes, chosen by the form
' field mTipoAlteracao. Each branch empties the grid and sizes its row count from the control's
' height. It then sets the column count and walks every column in index order, writing its width,
' header and data alignment, the caption in row 0 and a no-merge flag. Columns 0 to 26 are
' identical in all three shapes, so code that fills or reads rows by index can share those
' positions. From column 27 onward the meaning of an index depends on which branch built the grid.
Imports VBLibrary.MSFlexGridLib

Partial Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

#Region "ESOCIAL - Geração do grid do cabeçalho"
    ''' <summary>
    ''' Takes no arguments; the only inputs are mTipoAlteracao and the current height of GridHeader.
    ''' Calling it again rebuilds the layout from the start, and because the grid is cleared first,
    ''' any rows already shown lose their text and have to be filled again afterwards. Code that
    ''' later writes cells by column number must use the same branch's index map that this routine
    ''' laid down.
    ''' </summary>
    Public Sub sMontaGrid()
        ' A value of 1 selects the 45-column layout and 2 the 40-column layout. Every other value,
        ' including zero, falls to Case Else and gets 32 columns, so an unexpected value still
        ' produces a usable grid rather than leaving the previous layout in place.
        Select Case mTipoAlteracao
            Case 1
                With GridHeader
                    ' Clear empties the text of every cell, the header row included, but keeps the
                    ' rows and columns. That is why each caption is written again below instead of
                    ' relying on a previous call.
                    .Clear()
                    ' One row per 230 units of control height. For example, a grid 2300 units tall
                    ' gives 2300 / 230 = 10 rows. The division produces a Double, which is
                    ' converted to a whole number when stored, so a fractional result is rounded
                    ' rather than cut off.
                    .Rows = Me.GridHeader.Height / 230
                    ' The count must cover the highest index used below, 44 in this branch, so the
                    ' valid indexes run from 0 to Cols − 1. Adding a column means raising this
                    ' number first, or setting .Col to the new index will fail.
                    .Cols = 45
                    ' Row 0 is the header row. .Text writes to the cell at the current Row and
                    ' Col, so each caption below lands in the header only because Row stays 0 for
                    ' the whole branch.
                    .Row = 0
                    ' Repainting is switched off while dozens of per-column properties change. It
                    ' is switched back on once at the end of the branch, so the grid draws the
                    ' finished layout a single time instead of after every assignment.
                    .Redraw = False

                    ' Column 0 gets zero width and an empty caption, so it keeps its place in the
                    ' index sequence without being seen. Columns 7, 8 and 11 follow the same
                    ' pattern in every branch.
                    .Col = 0
                    .ColWidth(0) = 0
                    ' FixedAlignment applies to the fixed header cells and ColAlignment to the
                    ' ordinary data cells of the same column. This lets a header be centred while
                    ' its values are aligned differently, as in column 6 below.
                    .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(0) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    ' MergeCol False stops adjacent cells with equal text in this column from
                    ' being drawn as one merged cell. Every column in all three branches sets it
                    ' to False, so no column in this grid merges.
                    .MergeCol(0) = False

                    .Col = 1
                    ' Columns 1 to 5 hold short values. They share narrow widths of 1000 to 1200
                    ' and are centred in both header and data.
                    .ColWidth(1) = 1000
                    .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Data"
                    .MergeCol(1) = False

                    .Col = 2
                    .ColWidth(2) = 1000
                    .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Hora"
                    .MergeCol(2) = False

                    .Col = 3
                    .ColWidth(3) = 1000
                    .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Cód.Emp."
                    .MergeCol(3) = False

                    .Col = 4
                    .ColWidth(4) = 1200
                    .FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Competência"
                    .MergeCol(4) = False

                    .Col = 5
                    .ColWidth(5) = 1000
                    .FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro.Filial"
                    .MergeCol(5) = False

                    .Col = 6
                    ' Column 6 is the first wide column. Its header is centred, but its data is
                    ' left aligned so longer text starts at a fixed edge.
                    .ColWidth(6) = 3500
                    .FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Nome Fili"
                    .MergeCol(6) = False

                    .Col = 7
                    ' Columns 7 and 8 are hidden by zero width. Because their captions are empty
                    ' as well, giving them a width later would show a blank header.
                    .ColWidth(7) = 0
                    .FixedAlignment(7) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(7) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(7) = False

                    .Col = 8
                    .ColWidth(8) = 0
                    .FixedAlignment(8) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(8) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(8) = False

                    .Col = 9
                    .ColWidth(9) = 1300
                    ' For columns 7 to 11 the header alignment moves to the bottom of the cell
                    ' while staying centred. Columns 12 and 13 further down use left-bottom. Only
                    ' the placement of the caption changes; the data alignment is set separately
                    ' on the next line.
                    .FixedAlignment(9) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(9) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Matr.Humanus"
                    .MergeCol(9) = False

                    .Col = 10
                    ' Column 10 is wider than column 9, at 1800 against 1300, so that its longer
                    ' caption fits on one line.
                    .ColWidth(10) = 1800
                    .FixedAlignment(10) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(10) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Identificação Pessoa"
                    .MergeCol(10) = False

                    .Col = 11
                    ' Column 11 is the third hidden column, between the two visible identifier
                    ' columns and the category columns.
                    .ColWidth(11) = 0
                    .FixedAlignment(11) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(11) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(11) = False

                    .Col = 12
                    .ColWidth(12) = 2000
                    ' Columns 12 and 13 are the only ones whose header is left aligned. This
                    ' matches their left-aligned data, so caption and values share the same left
                    ' edge.
                    .FixedAlignment(12) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(12) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Categoria"
                    .MergeCol(12) = False

                    .Col = 13
                    .ColWidth(13) = 4000
                    .FixedAlignment(13) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(13) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Vínculo"
                    .MergeCol(13) = False

                    .Col = 14
                    ' Columns 14 to 16 are narrow flag-like columns, 800 wide and centred in
                    ' header and data alike.
                    .ColWidth(14) = 800
                    .FixedAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Selec."
                    .MergeCol(14) = False

                    .Col = 15
                    .ColWidth(15) = 800
                    .FixedAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Exportado"
                    .MergeCol(15) = False

                    .Col = 16
                    .ColWidth(16) = 800
                    .FixedAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Evento"
                    .MergeCol(16) = False

                    .Col = 17
                    ' From column 17 on, the columns describe the event and its submission
                    ' details. Widths range up to 4000 for column 19.
                    .ColWidth(17) = 3500
                    .FixedAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Evento"
                    .MergeCol(17) = False

                    .Col = 18
                    .ColWidth(18) = 1500
                    .FixedAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Retificação"
                    .MergeCol(18) = False

                    .Col = 19
                    .ColWidth(19) = 4000
                    .FixedAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro. Recibo Retorno"
                    .MergeCol(19) = False

                    .Col = 20
                    ' Columns 20 to 23 are short codes. Column 22 is wider at 1800 to fit its
                    ' longer caption.
                    .ColWidth(20) = 1200
                    .FixedAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Ambiente"
                    .MergeCol(20) = False

                    .Col = 21
                    .ColWidth(21) = 1200
                    .FixedAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Proc.Emissão"
                    .MergeCol(21) = False

                    .Col = 22
                    .ColWidth(22) = 1800
                    .FixedAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Versão Proc.Emissão"
                    .MergeCol(22) = False

                    .Col = 23
                    .ColWidth(23) = 1200
                    .FixedAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Tp.Inscr."
                    .MergeCol(23) = False
                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 25
                    ' Columns 25 and 26 are the last columns that all three layouts share with the
                    ' same index, width and caption. Code that treats beneficiary rows alike
                    ' across modes can safely address columns up to 26.
                    .ColWidth(25) = 3500
                    .FixedAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nome Beneficiário"
                    .MergeCol(25) = False

                    .Col = 26
                    .ColWidth(26) = 2000
                    .FixedAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "CPF Beneficiário"
                    .MergeCol(26) = False

                    ' Columns 27 to 29 exist only in this branch. They push Número Beneficio to 30
                    ' and every later column three places further than in the other layouts. For
                    ' example, Dt.Ocorrência is column 31 here but column 28 in the other two.
                    .Col = 27
                    .ColWidth(27) = 2000
                    .FixedAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Matrícula Origem"
                    .MergeCol(27) = False

                    .Col = 28
                    .ColWidth(28) = 2000
                    .FixedAlignment(28) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(28) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "CNPJ Origem"
                    .MergeCol(28) = False

                    .Col = 29
                    .ColWidth(29) = 2000
                    .FixedAlignment(29) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(29) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Cad. Inicial"
                    .MergeCol(29) = False

                    .Col = 30
                    .ColWidth(30) = 3500
                    .FixedAlignment(30) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(30) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Número Beneficio"
                    .MergeCol(30) = False

                    ' From column 31 the data alignment moves to the bottom of the cell, mostly
                    ' centred, while the header stays centre-centre.
                    .Col = 31
                    .ColWidth(31) = 1500
                    .FixedAlignment(31) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(31) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Dt.Ocorrência"
                    .MergeCol(31) = False

                    .Col = 32
                    .ColWidth(32) = 1500
                    .FixedAlignment(32) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(32) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Tipo Benefício"
                    .MergeCol(32) = False

                    .Col = 33
                    .ColWidth(33) = 1800
                    .FixedAlignment(33) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(33) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Valor Benefício"
                    .MergeCol(33) = False

                    .Col = 34
                    ' Column 34 is left aligned at the bottom for its data. In Case 2 this same
                    ' caption sits at column 30 instead.
                    .ColWidth(34) = 3000
                    .FixedAlignment(34) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(34) = AlignmentSettings.flexAlignLeftBottom
                    .Text = "Tp.Plano Segr.Massa"
                    .MergeCol(34) = False

                    .Col = 35
                    ' At 5500, column 35 is the widest in this layout. It keeps left-centre data
                    ' alignment like the other long text columns.
                    .ColWidth(35) = 5500
                    .FixedAlignment(35) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(35) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Descr.Sit.Origem Pagto."
                    .MergeCol(35) = False

                    .Col = 36
                    .ColWidth(36) = 1400
                    .FixedAlignment(36) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(36) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Dec.Jud."
                    .MergeCol(36) = False

                    .Col = 37
                    .ColWidth(37) = 1400
                    .FixedAlignment(37) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(37) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Homolog.TC"
                    .MergeCol(37) = False

                    .Col = 38
                    ' Columns 38 to 43 appear only in this branch. Column 38 also appears in Case
                    ' 2, but there it is at index 35.
                    .ColWidth(38) = 2000
                    .FixedAlignment(38) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(38) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Tp.Pensão Morte"
                    .MergeCol(38) = False

                    .Col = 39
                    .ColWidth(39) = 2000
                    .FixedAlignment(39) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(39) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "CPF Instituidor"
                    .MergeCol(39) = False

                    .Col = 40
                    .ColWidth(40) = 2000
                    .FixedAlignment(40) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(40) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Dt.Óbito Inst."
                    .MergeCol(40) = False

                    .Col = 41
                    .ColWidth(41) = 2000
                    .FixedAlignment(41) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(41) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Aposentado"
                    .MergeCol(41) = False

                    .Col = 42
                    .ColWidth(42) = 1600
                    .FixedAlignment(42) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(42) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Dt.Homolog."
                    .MergeCol(42) = False

                    .Col = 43
                    ' Nro.Ato Legal is at 43 here but at 36 in Case 2. The caption alone does not
                    ' fix a column's index across modes.
                    .ColWidth(43) = 2000
                    .FixedAlignment(43) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(43) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Nro.Ato Legal"
                    .MergeCol(43) = False

                    ' Nro. Recibo is the last column in every branch, at index Cols − 1: 44 here,
                    ' 39 in Case 2 and 31 in Case Else.
                    .Col = 44
                    .ColWidth(44) = 3500
                    .FixedAlignment(44) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(44) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Nro. Recibo"
                    .MergeCol(44) = False
                    ' Repainting resumes only after the last column is configured, so the whole
                    ' 45-column layout appears at once.
                    .Redraw = True
                End With
            ' This branch shares columns 0 to 26 with Case 1, then lays out 13 more columns of its
            ' own. It adds the suspension columns 34, 37 and 38, which no other layout has.
            Case 2
                With GridHeader
                    .Clear()
                    ' Same row rule as the other branches: control height divided by 230, rounded
                    ' to a whole number of rows.
                    .Rows = Me.GridHeader.Height / 230
                    ' 40 columns, so indexes run from 0 to 39. Column 39 is the last one
                    ' configured below.
                    .Cols = 40
                    .Row = 0
                    ' Drawing stays off until the end of this branch, matching the other two.
                    .Redraw = False

                    .Col = 0
                    ' Column 0 is hidden here exactly as in the other layouts, so index 0 means
                    ' the same thing in every mode.
                    .ColWidth(0) = 0
                    .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(0) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(0) = False

                    .Col = 1
                    .ColWidth(1) = 1000
                    .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Data"
                    .MergeCol(1) = False

                    .Col = 2
                    .ColWidth(2) = 1000
                    .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Hora"
                    .MergeCol(2) = False

                    .Col = 3
                    .ColWidth(3) = 1000
                    .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Cód.Emp."
                    .MergeCol(3) = False

                    .Col = 4
                    .ColWidth(4) = 1200
                    .FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Competência"
                    .MergeCol(4) = False

                    .Col = 5
                    .ColWidth(5) = 1000
                    .FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro.Filial"
                    .MergeCol(5) = False

                    .Col = 6
                    .ColWidth(6) = 3500
                    .FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Nome Fili"
                    .MergeCol(6) = False

                    .Col = 7
                    ' The hidden columns 7, 8 and 11 keep the same positions in this branch, so
                    ' the index shift against Case 1 begins only at column 27.
                    .ColWidth(7) = 0
                    .FixedAlignment(7) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(7) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(7) = False

                    .Col = 8
                    .ColWidth(8) = 0
                    .FixedAlignment(8) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(8) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(8) = False

                    .Col = 9
                    .ColWidth(9) = 1300
                    .FixedAlignment(9) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(9) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Matr.Humanus"
                    .MergeCol(9) = False

                    .Col = 10
                    .ColWidth(10) = 1800
                    .FixedAlignment(10) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(10) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Identificação Pessoa"
                    .MergeCol(10) = False

                    .Col = 11
                    .ColWidth(11) = 0
                    .FixedAlignment(11) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(11) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(11) = False

                    .Col = 12
                    .ColWidth(12) = 2000
                    .FixedAlignment(12) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(12) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Categoria"
                    .MergeCol(12) = False

                    .Col = 13
                    .ColWidth(13) = 4000
                    .FixedAlignment(13) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(13) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Vínculo"
                    .MergeCol(13) = False

                    .Col = 14
                    .ColWidth(14) = 800
                    .FixedAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Selec."
                    .MergeCol(14) = False

                    .Col = 15
                    .ColWidth(15) = 800
                    .FixedAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Exportado"
                    .MergeCol(15) = False

                    .Col = 16
                    .ColWidth(16) = 800
                    .FixedAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Evento"
                    .MergeCol(16) = False

                    .Col = 17
                    .ColWidth(17) = 3500
                    .FixedAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Evento"
                    .MergeCol(17) = False

                    .Col = 18
                    .ColWidth(18) = 1500
                    .FixedAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Retificação"
                    .MergeCol(18) = False

                    .Col = 19
                    .ColWidth(19) = 4000
                    .FixedAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro. Recibo Retorno"
                    .MergeCol(19) = False

                    .Col = 20
                    .ColWidth(20) = 1200
                    .FixedAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Ambiente"
                    .MergeCol(20) = False

                    .Col = 21
                    .ColWidth(21) = 1200
                    .FixedAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Proc.Emissão"
                    .MergeCol(21) = False

                    .Col = 22
                    .ColWidth(22) = 1800
                    .FixedAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Versão Proc.Emissão"
                    .MergeCol(22) = False

                    .Col = 23
                    .ColWidth(23) = 1200
                    .FixedAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Tp.Inscr."
                    .MergeCol(23) = False
                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 25
                    .ColWidth(25) = 3500
                    .FixedAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nome Beneficiário"
                    .MergeCol(25) = False

                    .Col = 26
                    .ColWidth(26) = 2000
                    .FixedAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "CPF Beneficiário"
                    .MergeCol(26) = False

                    .Col = 27
                    ' Número Beneficio is at 27 in this layout and in Case Else, but at 30 in Case
                    ' 1.
                    .ColWidth(27) = 3500
                    .FixedAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Número Beneficio"
                    .MergeCol(27) = False

                    .Col = 28
                    .ColWidth(28) = 1500
                    .FixedAlignment(28) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(28) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Dt.Ocorrência"
                    .MergeCol(28) = False

                    .Col = 29
                    .ColWidth(29) = 1500
                    .FixedAlignment(29) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(29) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Tipo Benefício"
                    .MergeCol(29) = False

                    .Col = 30
                    ' Index 30 holds Tp.Plano Segr.Massa in this layout, while in Case Else the
                    ' same index holds Motivo Término. Any code that reads column 30 must know
                    ' which branch built the grid.
                    .ColWidth(30) = 3000
                    .FixedAlignment(30) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(30) = AlignmentSettings.flexAlignLeftBottom
                    .Text = "Tp.Plano Segr.Massa"
                    .MergeCol(30) = False

                    .Col = 31
                    ' Column 31 keeps the 5500 width and left-centre data alignment that this
                    ' caption has at column 35 in Case 1.
                    .ColWidth(31) = 5500
                    .FixedAlignment(31) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(31) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Descr.Sit.Origem Pagto."
                    .MergeCol(31) = False

                    .Col = 32
                    .ColWidth(32) = 1400
                    .FixedAlignment(32) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(32) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Dec.Jud."
                    .MergeCol(32) = False

                    .Col = 33
                    .ColWidth(33) = 1400
                    .FixedAlignment(33) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(33) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Homolog.TC"
                    .MergeCol(33) = False

                    .Col = 34
                    ' Ind.Suspensão exists only in this layout. It sits between the two indicator
                    ' columns and the pension column.
                    .ColWidth(34) = 1600
                    .FixedAlignment(34) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(34) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Ind.Suspensão"
                    .MergeCol(34) = False

                    .Col = 35
                    .ColWidth(35) = 2000
                    .FixedAlignment(35) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(35) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Tp.Pensão Morte"
                    .MergeCol(35) = False

                    .Col = 36
                    .ColWidth(36) = 2000
                    .FixedAlignment(36) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(36) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Nro.Ato Legal"
                    .MergeCol(36) = False

                    .Col = 37
                    ' Columns 37 and 38 complete the suspension data that only this branch shows.
                    ' Column 38 is 4000 wide for a free-text description.
                    .ColWidth(37) = 1800
                    .FixedAlignment(37) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(37) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Motivo.Suspensão"
                    .MergeCol(37) = False

                    .Col = 38
                    .ColWidth(38) = 4000
                    .FixedAlignment(38) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(38) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Descrição Suspensão"
                    .MergeCol(38) = False

                    .Col = 39
                    ' Column 39 is the last index allowed by the Cols value of 40 set above.
                    .ColWidth(39) = 3500
                    .FixedAlignment(39) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(39) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Nro. Recibo"
                    .MergeCol(39) = False
                    ' Redraw is restored here, so this branch also ends with the grid repainting
                    ' once.
                    .Redraw = True
                End With


            ' Any value other than 1 or 2 lands here. This layout matches Case 2 through column 29
            ' and differs from column 30 onward.
            Case Else
                With GridHeader
                    .Clear()
                    ' The row count again depends only on the control height. With a height of
                    ' 2300 this gives 10 rows, the same as the other branches.
                    .Rows = Me.GridHeader.Height / 230
                    ' 32 columns, the smallest layout, with valid indexes from 0 to 31.
                    .Cols = 32
                    .Row = 0
                    ' Drawing is suspended until every column below is configured.
                    .Redraw = False

                    .Col = 0
                    .ColWidth(0) = 0
                    .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(0) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(0) = False

                    .Col = 1
                    .ColWidth(1) = 1000
                    .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Data"
                    .MergeCol(1) = False

                    .Col = 2
                    .ColWidth(2) = 1000
                    .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Hora"
                    .MergeCol(2) = False

                    .Col = 3
                    .ColWidth(3) = 1000
                    .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(3) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Cód.Emp."
                    .MergeCol(3) = False

                    .Col = 4
                    .ColWidth(4) = 1200
                    .FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(4) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Competência"
                    .MergeCol(4) = False

                    .Col = 5
                    .ColWidth(5) = 1000
                    .FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(5) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro.Filial"
                    .MergeCol(5) = False

                    .Col = 6
                    .ColWidth(6) = 3500
                    .FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Nome Fili"
                    .MergeCol(6) = False

                    .Col = 7
                    ' The same three hidden columns, 7, 8 and 11, keep every visible column from
                    ' 12 to 29 at the index it has in Case 2.
                    .ColWidth(7) = 0
                    .FixedAlignment(7) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(7) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(7) = False

                    .Col = 8
                    .ColWidth(8) = 0
                    .FixedAlignment(8) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(8) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(8) = False

                    .Col = 9
                    .ColWidth(9) = 1300
                    .FixedAlignment(9) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(9) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Matr.Humanus"
                    .MergeCol(9) = False

                    .Col = 10
                    .ColWidth(10) = 1800
                    .FixedAlignment(10) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(10) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Identificação Pessoa"
                    .MergeCol(10) = False

                    .Col = 11
                    .ColWidth(11) = 0
                    .FixedAlignment(11) = AlignmentSettings.flexAlignCenterBottom
                    .ColAlignment(11) = AlignmentSettings.flexAlignLeftCenter
                    .Text = ""
                    .MergeCol(11) = False

                    .Col = 12
                    .ColWidth(12) = 2000
                    .FixedAlignment(12) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(12) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Categoria"
                    .MergeCol(12) = False

                    .Col = 13
                    .ColWidth(13) = 4000
                    .FixedAlignment(13) = AlignmentSettings.flexAlignLeftBottom
                    .ColAlignment(13) = AlignmentSettings.flexAlignLeftCenter
                    .Text = "Tipo Vínculo"
                    .MergeCol(13) = False

                    .Col = 14
                    .ColWidth(14) = 800
                    .FixedAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(14) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Selec."
                    .MergeCol(14) = False

                    .Col = 15
                    .ColWidth(15) = 800
                    .FixedAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(15) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Exportado"
                    .MergeCol(15) = False

                    .Col = 16
                    .ColWidth(16) = 800
                    .FixedAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(16) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Evento"
                    .MergeCol(16) = False

                    .Col = 17
                    .ColWidth(17) = 3500
                    .FixedAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(17) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Evento"
                    .MergeCol(17) = False

                    .Col = 18
                    .ColWidth(18) = 1500
                    .FixedAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(18) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Retificação"
                    .MergeCol(18) = False

                    .Col = 19
                    .ColWidth(19) = 4000
                    .FixedAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(19) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nro. Recibo Retorno"
                    .MergeCol(19) = False

                    .Col = 20
                    .ColWidth(20) = 1200
                    .FixedAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(20) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Id.Ambiente"
                    .MergeCol(20) = False

                    .Col = 21
                    .ColWidth(21) = 1200
                    .FixedAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(21) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Proc.Emissão"
                    .MergeCol(21) = False

                    .Col = 22
                    .ColWidth(22) = 1800
                    .FixedAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(22) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Versão Proc.Emissão"
                    .MergeCol(22) = False

                    .Col = 23
                    .ColWidth(23) = 1200
                    .FixedAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(23) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Tp.Inscr."
                    .MergeCol(23) = False
                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 24
                    .ColWidth(24) = 1600
                    .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(24) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nr.Inscrição"
                    .MergeCol(24) = False

                    .Col = 25
                    .ColWidth(25) = 3500
                    .FixedAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(25) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Nome Beneficiário"
                    .MergeCol(25) = False

                    .Col = 26
                    .ColWidth(26) = 2000
                    .FixedAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(26) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "CPF Beneficiário"
                    .MergeCol(26) = False

                    .Col = 27
                    ' Column 27 starts the part of the layout after the shared block. Columns 27
                    ' to 29 have the same captions and widths as in Case 2.
                    .ColWidth(27) = 3500
                    .FixedAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(27) = AlignmentSettings.flexAlignCenterCenter
                    .Text = "Número Beneficio"
                    .MergeCol(27) = False

                    .Col = 28
                    .ColWidth(28) = 1500
                    .FixedAlignment(28) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(28) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Dt.Ocorrência"
                    .MergeCol(28) = False

                    .Col = 29
                    .ColWidth(29) = 1500
                    .FixedAlignment(29) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(29) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Tipo Benefício"
                    .MergeCol(29) = False

                    .Col = 30
                    ' Motivo Término is found only in this branch. It takes index 30, which the
                    ' other layouts use for different captions.
                    .ColWidth(30) = 3000
                    .FixedAlignment(30) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(30) = AlignmentSettings.flexAlignLeftBottom
                    .Text = "Motivo Término"
                    .MergeCol(30) = False

                    .Col = 31
                    ' The visible widths in this layout add up to 54,700 units: 5200 for columns 1
                    ' to 5, plus each wider column through this last one at 3500. Changing any
                    ' width changes that total.
                    .ColWidth(31) = 3500
                    .FixedAlignment(31) = AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(31) = AlignmentSettings.flexAlignCenterBottom
                    .Text = "Nro. Recibo"
                    .MergeCol(31) = False

                    ' Turning Redraw back on after the last column shows the finished 32-column
                    ' layout in a single repaint.
                    .Redraw = True
                End With

        End Select
    End Sub

#End Region

End Class
