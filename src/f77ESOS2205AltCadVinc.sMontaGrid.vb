Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

#Region "Segmento de código incluído pela refatoração"
    ''' <summary>
    ''' Rebuilds the header of GridHeader for the change type in mTipoAlteracao. Value 1 adds the
    ''' personal data group (30 to 96), 2 adds the contract data group (97 to 158) plus 195 to 197
    ''' and 199 to 205, and 3 adds the amendment group (159 to 191) plus 198. Any other value leaves
    ''' only the columns common to all modes visible. The grid always has the same 207 columns, and
    ''' a column hidden in one mode keeps its index, so every column number is fixed across modes.
    ''' </summary>
    Sub sMontaGrid()
        ' A Short is enough for both loops below, which only count from 0 up to 206.
        Dim i As Short

        ' Each member written with a leading dot in this block acts on GridHeader. The row-count
        ' line names GridHeader.Height in full, but it reads the same control.
        With GridHeader
            ' Painting is turned off while about two hundred columns are changed, and turned back
            ' on only at the end of the method.
            .Redraw = False

            ' Clear runs before Rows and Cols are reassigned, so each call starts from an emptied
            ' grid rather than editing titles left by an earlier mode. Height divided by 230 is a
            ' floating-point quotient. When the height is not a multiple of 230, that quotient has
            ' to become a whole row count; for example, 2415 gives 10.5 before conversion.
            .Clear()
            ' The row count follows the control's height at the moment this runs, at one row per
            ' 230 units; for example, a height of 2300 gives 10 rows. Resizing GridHeader later
            ' does not change the row count until this method runs again.
            .Rows = GridHeader.Height / 230

            ' Row 0 holds the titles. .Row is not changed again in this method, so every .Text
            ' below writes to row 0.
            .Row = 0
            ' Valid indexes are 0 to 206, and the highest index given a title is 205. A new column
            ' needs a free index below Cols; inserting one in the middle means renumbering every
            ' later block.
            .Cols = 207

            ' Every column starts at width 0 and right-aligned, so a column shows only if a branch
            ' below widens it for the current mTipoAlteracao. On a rerun with a different mode,
            ' this also hides columns that the previous mode had widened.
            For i = 0 To 206
                ' This loop runs after Cols is set to 207, so indexes 0 to 206 all exist. An index
                ' at or above the column count would be out of range for ColWidth, ColAlignment
                ' and FixedAlignment.
                .ColWidth(i) = 0
                ' ColAlignment sets the data cells of a column. A column that no later block
                ' reassigns keeps this right-centred alignment: column 206 in every mode, and
                ' column 7 in modes 2 and 3.
                .ColAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                ' FixedAlignment sets the fixed (header) cells. The final loop replaces it with
                ' left-bottom for 0 to 205, so this value lasts only for column 206. Which rows
                ' and columns count as fixed is not set in this method.
                .FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            Next

            ' Each .Text writes to the cell at the current Row and Col, so .Col must be set before
            ' .Text in every block. ColWidth and ColAlignment take the index directly and do not
            ' depend on .Col, so a copied block with only those indexes changed would overwrite
            ' another column's title.
            .Col = 0
            ' The selection column keeps width 0, so it is hidden in every mode while still
            ' carrying its title.
            .ColWidth(0) = 0
            ' Left-centred alignment here affects only the data cells of column 0. Its header
            ' alignment comes from the final loop, and with width 0 neither is visible.
            .ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            ' The title goes into row 0 of column 0 because Row was set to 0 above and Col was set
            ' just before this line.
            .Text = "Sel."

            ' Columns 1 to 5 are set outside any If and are never zeroed later, so they are
            ' visible in each mode. Their widths add up to 4 × 1000 + 2500 = 6500.
            .Col = 1
            .ColWidth(1) = 1000
            .ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Data"

            .Col = 2
            .ColWidth(2) = 1000
            .ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Hora"

            .Col = 3
            .ColWidth(3) = 1000
            .ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Cód.Emp."

            .Col = 4
            .ColWidth(4) = 1000
            .ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nro.Filial"

            .Col = 5
            ' Column 5 is the only one of the first five given 2500 and centre alignment; the
            ' others are 1000 wide and left-centred.
            .ColWidth(5) = 2500
            .ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nome Filial"

            '------------------------
            ' linha 1 - Grupo 1 - Básico
            '---------------------------------------------
            .Col = 6
            ' Column 6 is visible in each mode. It is followed by index 7, whose visibility
            ' depends on mTipoAlteracao.
            .ColWidth(6) = 1300
            .ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "CPF"
            ' NIS is shown only in mode 1. In modes 2 and 3, column 7 keeps width 0 from the first
            ' loop and has no title, so the columns after it keep their positions.
            If mTipoAlteracao = 1 Then
                .Col = 7
                .ColWidth(7) = 1300
                .ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "NIS"
            End If
            ' Columns 8 to 12 are outside any If, so they show in each mode. Their widths are 1300
            ' + 1800 + 1800 + 2000 + 4000 = 10900.
            .Col = 8
            .ColWidth(8) = 1300
            .ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Matr.Humanus"
            .Col = 9
            .ColWidth(9) = 1800
            .ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Identificação Pessoa"
            .Col = 10
            .ColWidth(10) = 1800
            .ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Matr.eSocial"
            .Col = 11
            .ColWidth(11) = 2000
            .ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Tipo Categoria"
            .Col = 12
            ' At 4000, column 12 is the widest of the columns that all modes show before 192. It
            ' is centre-aligned like the other wide text columns 5, 11 and 29.
            .ColWidth(12) = 4000
            .ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Tipo Vínculo"

            If mTipoAlteracao = 1 Then
                ' In mode 1, columns 13 and 14 get titles but stay at width 0, so they are hidden
                ' in every mode. In modes 2 and 3 they also have no title.
                .Col = 13
                ' Writing 0 here keeps the width the first loop already gave, so this column stays
                ' hidden even though it gets a title.
                .ColWidth(13) = 0
                .ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Início Intervalo Geração"
                .Col = 14
                .ColWidth(14) = 0
                .ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Final Intervalo Geração"
            End If

            ' Columns 15 to 18 are common to all modes and add 1200 + 1300 + 1300 + 1000 = 4800 to
            ' the visible width.
            .Col = 15
            .ColWidth(15) = 1200
            .ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Data Geração"
            .Col = 16
            .ColWidth(16) = 1300
            .ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Selecionado"
            .Col = 17
            .ColWidth(17) = 1300
            .ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Exportado"
            .Col = 18
            .ColWidth(18) = 1000
            .ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Evento"
            ' Width 0 with an empty title keeps this index occupied but hidden in every mode.
            ' Columns 25, 59 and 193 follow the same pattern.
            .Col = 19
            .ColWidth(19) = 0
            .ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            ' Columns 20 to 23 are common to all modes and add 3700 + 1400 + 4000 + 1400 = 10500.
            ' Column 22 has the same 4000 width as column 192 near the end.
            .Col = 20
            .ColWidth(20) = 3700
            .ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Id.Evento"
            .Col = 21
            .ColWidth(21) = 1400
            .ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Retificação"
            .Col = 22
            .ColWidth(22) = 4000
            .ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nro. Recibo"
            .Col = 23
            .ColWidth(23) = 1400
            .ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Id.Ambiente"
            '------------------------
            ' linha 1 - Grupo 2 Emissor
            '---------------------------------------------
            .Col = 24
            ' Columns 24 and 26 to 29 are common to all modes and add 1400 + 2500 + 1200 + 1500 +
            ' 4000 = 10600, with 25 hidden between them. Counting every common block, including
            ' 192 and 194, the widths shown when no mode block runs add up to 50600.
            .ColWidth(24) = 1400
            .ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Proc.Emissão"
            .Col = 25
            .ColWidth(25) = 0
            .ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            .Col = 26
            .ColWidth(26) = 2500
            .ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Versão Proc.Emissão"
            .Col = 27
            .ColWidth(27) = 1200
            .ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Tp.Inscr."
            .Col = 28
            .ColWidth(28) = 1500
            .ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nr.Inscrição"

            ' Column 29 is the last column before the mode-specific groups. Any later column that
            ' has a nonzero width in only one mode comes from one of the If blocks below.
            .Col = 29
            .ColWidth(29) = 4000
            .ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .Text = "Nome Trabalhador"

            '------------------------
            ' linha 1 - Grupo 3 - Trabalhador
            '---------------------------------------------
            If mTipoAlteracao = 1 Then
                ' This block runs only in mode 1. In modes 2 and 3, columns 30 to 96 keep width 0
                ' from the first loop and have no title.
                .Col = 30
                ' The widths set in this block for 30 to 96 add up to 128800 (59 is 0). Together
                ' with column 7's 1300 and the 50600 common to all modes, mode 1 shows 180700 in
                ' total.
                .ColWidth(30) = 1000
                .ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Sexo"
                .Col = 31
                .ColWidth(31) = 2000
                .ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Raça/Cor"
                .Col = 32
                .ColWidth(32) = 1500
                .ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estado Civil"
                .Col = 33
                ' Column 33 is set to 6000, which together with column 91 is the widest in the
                ' mode 1 group. A change here moves every column to its right on screen but not by
                ' index.
                .ColWidth(33) = 6000
                .ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Grau Instrução"

                ' Columns 34 to 39 add 3000 + 1200 + 1500 + 1300 + 1300 + 1800 = 10100. Only 34 is
                ' centre-aligned among them.
                .Col = 34
                .ColWidth(34) = 3000
                .ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Nome Social"
                .Col = 35
                .ColWidth(35) = 1200
                .ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Nascto."
                .Col = 36
                .ColWidth(36) = 1500
                .ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Munic.Nascto."
                .Col = 37
                .ColWidth(37) = 1300
                .ColAlignment(37) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "UF Nascto."
                .Col = 38
                .ColWidth(38) = 1300
                .ColAlignment(38) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "País Nascto."
                .Col = 39
                .ColWidth(39) = 1800
                .ColAlignment(39) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "País Nacionalidade"

                ' The two 3000-wide columns 40 and 41 are centre-aligned, unlike the left-aligned
                ' code and date columns around them.
                .Col = 40
                .ColWidth(40) = 3000
                .ColAlignment(40) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Nome Mãe"
                .Col = 41
                .ColWidth(41) = 3000
                .ColAlignment(41) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Nome Pai"
                ' Columns 42 to 44 form a group of 1300, 1200 and 1200, adding 3700.
                .Col = 42
                .ColWidth(42) = 1300
                .ColAlignment(42) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. CTPS"
                .Col = 43
                .ColWidth(43) = 1200
                .ColAlignment(43) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Série CTPS"
                .Col = 44
                .ColWidth(44) = 1200
                .ColAlignment(44) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "UF CTPS"
                ' Columns 45 to 47 use widths 1400, 1800 and 1600. The two three-column blocks
                ' that follow, 48 to 50 and 51 to 53, repeat exactly this pattern, so each block
                ' adds 4800.
                .Col = 45
                .ColWidth(45) = 1400
                .ColAlignment(45) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. RIC"
                .Col = 46
                .ColWidth(46) = 1800
                .ColAlignment(46) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Órgão Emissor RIC"
                .Col = 47
                .ColWidth(47) = 1600
                .ColAlignment(47) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Expedição RIC"
                .Col = 48
                .ColWidth(48) = 1400
                .ColAlignment(48) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. RG"
                .Col = 49
                .ColWidth(49) = 1800
                .ColAlignment(49) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Órgão Emissor RG"
                .Col = 50
                .ColWidth(50) = 1600
                .ColAlignment(50) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Expedição RG"

                .Col = 51
                .ColWidth(51) = 1400
                .ColAlignment(51) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. RNE"
                .Col = 52
                .ColWidth(52) = 1800
                .ColAlignment(52) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Órgão Emissor RNE"
                .Col = 53
                .ColWidth(53) = 1600
                .ColAlignment(53) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Expedição RNE"

                ' Unlike the three-column blocks above, this group has four columns, 54 to 57,
                ' adding 1400 + 3 × 1800 = 6800.
                .Col = 54
                .ColWidth(54) = 1400
                .ColAlignment(54) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. OC"
                .Col = 55
                .ColWidth(55) = 1800
                .ColAlignment(55) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Órgão Emissor OC"
                .Col = 56
                .ColWidth(56) = 1800
                .ColAlignment(56) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Expedição OC"
                .Col = 57
                .ColWidth(57) = 1800
                .ColAlignment(57) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Validade OC"

                ' Columns 58 to 62 add 6800 including the hidden 59. Because 59 sits inside this
                ' If, in mode 1 its title is written as empty. In other modes it is left empty
                ' after Clear, with the width 0 from the first loop.
                .Col = 58
                .ColWidth(58) = 1400
                .ColAlignment(58) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro. CNH"
                ' Width 0 keeps index 59 occupied, so 60 to 96 keep their positions whether or not
                ' this slot is ever shown.
                .Col = 59
                .ColWidth(59) = 0
                .ColAlignment(59) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = ""
                .Col = 60
                .ColWidth(60) = 1800
                .ColAlignment(60) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Expedição CNH"
                .Col = 61
                .ColWidth(61) = 1800
                .ColAlignment(61) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "UF Emissão CNH"
                .Col = 62
                .ColWidth(62) = 1800
                .ColAlignment(62) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Validade CNH"

                ' Columns 63 and 64 add 1800 each, then 65 adds another 1800 before the address
                ' columns.
                .Col = 63
                .ColWidth(63) = 1800
                .ColAlignment(63) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Data primeira CNH"
                .Col = 64
                .ColWidth(64) = 1800
                .ColAlignment(64) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Categoria CNH"

                .Col = 65
                .ColWidth(65) = 1800
                .ColAlignment(65) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Logr.End.Brasil"

                ' Columns 66 to 73 add 4000 + 1200 + 1500 + 2500 + 1200 + 1200 + 1200 + 1800 =
                ' 14600. The two wide free-text columns, 66 and 69, are centre-aligned.
                .Col = 66
                .ColWidth(66) = 4000
                .ColAlignment(66) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Descr.Logradouro Endereço"
                .Col = 67
                .ColWidth(67) = 1200
                .ColAlignment(67) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro.Logradouro"
                .Col = 68
                .ColWidth(68) = 1500
                .ColAlignment(68) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Complemento"

                .Col = 69
                .ColWidth(69) = 2500
                .ColAlignment(69) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Bairro"
                .Col = 70
                .ColWidth(70) = 1200
                .ColAlignment(70) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CEP"

                .Col = 71
                .ColWidth(71) = 1200
                .ColAlignment(71) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Município"
                .Col = 72
                .ColWidth(72) = 1200
                .ColAlignment(72) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estado"
                .Col = 73
                .ColWidth(73) = 1800
                .ColAlignment(73) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.País End.Exterior"

                ' Columns 74 to 80 add 4000 + 1600 + 1500 + 3000 + 3000 + 1200 + 1800 = 16100,
                ' with the wide text columns again centre-aligned.
                .Col = 74
                .ColWidth(74) = 4000
                .ColAlignment(74) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Descr.Logradouro Endereço Ext."
                .Col = 75
                .ColWidth(75) = 1600
                .ColAlignment(75) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nro.Logradouro Ext."
                .Col = 76
                .ColWidth(76) = 1500
                .ColAlignment(76) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Complemento Ext."

                .Col = 77
                .ColWidth(77) = 3000
                .ColAlignment(77) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Bairro Ext."
                .Col = 78
                .ColWidth(78) = 3000
                .ColAlignment(78) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Cidade Ext."
                .Col = 79
                .ColWidth(79) = 1200
                .ColAlignment(79) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód. Postal"
                .Col = 80
                .ColWidth(80) = 1800
                .ColAlignment(80) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Chegada Estrang."

                ' Columns 81 to 83 add 3500 + 1800 + 1800 = 7100. Column 81 is the only
                ' centre-aligned one of the three.
                .Col = 81
                .ColWidth(81) = 3500
                .ColAlignment(81) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Classificação Condição"
                .Col = 82
                .ColWidth(82) = 1800
                .ColAlignment(82) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Casado Com Brasileiro"
                .Col = 83
                .ColWidth(83) = 1800
                .ColAlignment(83) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Filhos Com Brasileiro"

                ' Columns 84 to 87 are each 1400 and 88 to 89 each 1500, adding 8600.
                .Col = 84
                .ColWidth(84) = 1400
                .ColAlignment(84) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Defic.Motora"
                .Col = 85
                .ColWidth(85) = 1400
                .ColAlignment(85) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Defic.Visual"
                .Col = 86
                .ColWidth(86) = 1400
                .ColAlignment(86) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Defic.Auditiva"
                .Col = 87
                .ColWidth(87) = 1400
                .ColAlignment(87) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Defic.Mental"
                .Col = 88
                .ColWidth(88) = 1500
                .ColAlignment(88) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Def.Intelectual"
                .Col = 89
                .ColWidth(89) = 1500
                .ColAlignment(89) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Reabilitado"

                ' Columns 90 and 91 add 2000 + 6000 = 8000. Column 91 is as wide as 33.
                .Col = 90
                .ColWidth(90) = 2000
                .ColAlignment(90) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Preenche Cota"
                .Col = 91
                .ColWidth(91) = 6000
                .ColAlignment(91) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Observação"

                ' Columns 92 to 96 add 1700 + 1500 + 1500 + 3000 + 3000 = 10700, which brings the
                ' mode 1 block to its 128800 total.
                .Col = 92
                .ColWidth(92) = 1700
                .ColAlignment(92) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Trab.Aposentado"
                .Col = 93
                .ColWidth(93) = 1500
                .ColAlignment(93) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Telefone Principal"
                .Col = 94
                .ColWidth(94) = 1500
                .ColAlignment(94) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Telefone Alternativo"
                .Col = 95
                .ColWidth(95) = 3000
                .ColAlignment(95) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "E-mail Principal"
                .Col = 96
                .ColWidth(96) = 3000
                ' Column 96 is the only column in the grid whose data cells use centre-top
                ' alignment; its neighbour 95 uses centre-centre.
                .ColAlignment(96) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterTop
                .Text = "E-mail Alternativo"
            End If

            '------------------------
            ' linha 2 - Grupo 4 - Informações Contratuais
            '---------------------------------------------
            If mTipoAlteracao = 2 Then
                ' Column 97 and, at the end of this block, column 158 stay hidden with empty
                ' titles, so the visible contract columns run from 98 to 157.
                .Col = 97
                ' This index is rewritten with the same width and alignment the first loop gave
                ' it, so only the empty title is new. Visible widths in this block from 98 to 157
                ' add up to 114700.
                .ColWidth(97) = 0
                .ColAlignment(97) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                .Text = ""
                .Col = 98
                ' Columns 98 to 106 add 1400 + 4000 + 1400 + 1400 + 1400 + 1800 + 1500 + 1400 +
                ' 1000 = 15300.
                .ColWidth(98) = 1400
                .ColAlignment(98) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Regime Prev."
                .Col = 99
                .ColWidth(99) = 4000
                .ColAlignment(99) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Recibo Registro Preliminar"
                .Col = 100
                .ColWidth(100) = 1400
                .ColAlignment(100) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Admissão"
                .Col = 101
                .ColWidth(101) = 1400
                .ColAlignment(101) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Admissão"
                .Col = 102
                .ColWidth(102) = 1400
                .ColAlignment(102) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Ind.Admissão"
                .Col = 103
                .ColWidth(103) = 1800
                .ColAlignment(103) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Ind.Primeiro Emprego"
                .Col = 104
                .ColWidth(104) = 1500
                .ColAlignment(104) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Reg.Jornada"
                .Col = 105
                .ColWidth(105) = 1400
                .ColAlignment(105) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nat.Atividade"
                .Col = 106
                .ColWidth(106) = 1000
                .ColAlignment(106) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Mês Dt.Base"

                ' Columns 107 to 109 add 1800 + 1400 + 1400 = 4600.
                .Col = 107
                .ColWidth(107) = 1800
                .ColAlignment(107) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CNPJ Sind.Categ.Prof."
                .Col = 108
                .ColWidth(108) = 1400
                .ColAlignment(108) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Optante FGTS"
                .Col = 109
                .ColWidth(109) = 1400
                .ColAlignment(109) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Opção FGTS"

                ' At 4000, column 110 is one of the wider columns in this block, but it stays
                ' left-aligned, while 125, 140, 155 and 156 are centre-aligned.
                .Col = 110
                .ColWidth(110) = 4000
                .ColAlignment(110) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Motivo Contratacao Temporário"

                ' Columns 111 to 119 are nine columns of 1800 each, adding 16200.
                .Col = 111
                .ColWidth(111) = 1800
                .ColAlignment(111) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Inscr.Aloc.Temp."
                .Col = 112
                .ColWidth(112) = 1800
                .ColAlignment(112) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nr.Inscr.Aloc.Temp."
                .Col = 113
                .ColWidth(113) = 1800
                .ColAlignment(113) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CPF Trab.Substituido"
                .Col = 114
                .ColWidth(114) = 1800
                .ColAlignment(114) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Matric.Trab.Substituido"
                .Col = 115
                .ColWidth(115) = 1800
                .ColAlignment(115) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Ind.Provim. Estat."
                .Col = 116
                .ColWidth(116) = 1800
                .ColAlignment(116) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Prov.Estat."
                .Col = 117
                .ColWidth(117) = 1800
                .ColAlignment(117) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Nomeação Estat."
                .Col = 118
                .ColWidth(118) = 1800
                .ColAlignment(118) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Posse Estat."
                .Col = 119
                .ColWidth(119) = 1800
                .ColAlignment(119) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Exercicio Estat."
                ' Columns 120 to 124 are each 1400, adding 7000.
                .Col = 120
                .ColWidth(120) = 1400
                .ColAlignment(120) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cod.Cargo"
                .Col = 121
                .ColWidth(121) = 1400
                .ColAlignment(121) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Função"
                .Col = 122
                .ColWidth(122) = 1400
                .ColAlignment(122) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cod.Categoria"
                .Col = 123
                .ColWidth(123) = 1400
                ' Column 123 is the only visible column in the mode 2 contract group whose data
                ' cells are right-aligned. Its header is still left-bottom from the final loop.
                .ColAlignment(123) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
                .Text = "Vlr.Sal.Fixo"
                .Col = 124
                .ColWidth(124) = 1400
                .ColAlignment(124) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Unid.Sal.Fixo"
                .Col = 125
                ' Column 125 adds 2500, and 126 to 127 add 1400 each.
                .ColWidth(125) = 2500
                .ColAlignment(125) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Descr.Sal.Variável"
                .Col = 126
                .ColWidth(126) = 1400
                .ColAlignment(126) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Contrato Trab."
                .Col = 127
                .ColWidth(127) = 1400
                .ColAlignment(127) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Término "
                ' Column 128 is 1800 and 129 is 2000. Columns 130 to 138 that follow are nine
                ' columns of 1800 each, adding 16200.
                .Col = 128
                .ColWidth(128) = 1800
                .ColAlignment(128) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Inscr.Loc.Trabalho"
                .Col = 129
                .ColWidth(129) = 2000
                .ColAlignment(129) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nr.Inscr.Loc.Trabalho"
                .Col = 130
                .ColWidth(130) = 1800
                .ColAlignment(130) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Lograd Loc.Trab.Dom."
                .Col = 131
                .ColWidth(131) = 1800
                .ColAlignment(131) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Desc.Lograd.Loc.Trab.Dom."
                .Col = 132
                .ColWidth(132) = 1800
                .ColAlignment(132) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Nr.Lograd.Loc.Trab.Dom."

                .Col = 133
                .ColWidth(133) = 1800
                .ColAlignment(133) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Complemento Loc.Trab.Dom."
                .Col = 134
                .ColWidth(134) = 1800
                .ColAlignment(134) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Bairro Loc.Trab.Dom."
                .Col = 135
                .ColWidth(135) = 1800
                .ColAlignment(135) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cep.Loc.Trab.Dom."

                .Col = 136
                .ColWidth(136) = 1800
                .ColAlignment(136) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cod.Munic.Loc.Trab.Dom."
                .Col = 137
                .ColWidth(137) = 1800
                .ColAlignment(137) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "UF Loc.Trab.Dom."

                .Col = 138
                .ColWidth(138) = 1800
                .ColAlignment(138) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Qtd.Horas Sem."

                ' Column 139 adds 1800 and column 140 adds 3000.
                .Col = 139
                .ColWidth(139) = 1800
                .ColAlignment(139) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tp.Jornanda"

                .Col = 140
                .ColWidth(140) = 3000
                .ColAlignment(140) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Descr.Tipo de Jornada"

                .Col = 141
                ' Column 141 is hidden with an empty title in the middle of the group, like 59 in
                ' mode 1. It holds index 141 so 142 onward keep their numbers.
                .ColWidth(141) = 0
                .ColAlignment(141) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = ""

                ' Columns 142 to 150 are nine columns of 1800 each, adding 16200.
                .Col = 142
                .ColWidth(142) = 1800
                .ColAlignment(142) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Seg"
                .Col = 143
                .ColWidth(143) = 1800
                .ColAlignment(143) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Ter"
                .Col = 144
                .ColWidth(144) = 1800
                .ColAlignment(144) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Qua"

                .Col = 145
                .ColWidth(145) = 1800
                .ColAlignment(145) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Qui"
                .Col = 146
                .ColWidth(146) = 1800
                .ColAlignment(146) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Sex"
                .Col = 147
                .ColWidth(147) = 1800
                .ColAlignment(147) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Sáb"
                .Col = 148
                .ColWidth(148) = 1800
                .ColAlignment(148) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Hor.Dom"

                .Col = 149
                .ColWidth(149) = 1800
                .ColAlignment(149) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Cód.Dia Variável"

                .Col = 150
                .ColWidth(150) = 1800
                .ColAlignment(150) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CNPJ Sindicato"

                ' Columns 151 to 154 add 2000 + 2200 + 1800 + 1800 = 7800.
                .Col = 151
                .ColWidth(151) = 2000
                .ColAlignment(151) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Álvara Jud.Nro.Processo"

                .Col = 152
                .ColWidth(152) = 2200
                .ColAlignment(152) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CNPJ Empregador Anterior"
                .Col = 153
                .ColWidth(153) = 1800
                .ColAlignment(153) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Admissão Anterior"
                .Col = 154
                .ColWidth(154) = 1800
                .ColAlignment(154) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Matrícula Anterior"

                ' Column 155 adds 2500. Column 156, at 9000, is the widest column in the whole
                ' grid.
                .Col = 155
                .ColWidth(155) = 2500
                .ColAlignment(155) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Observação"

                .Col = 156
                .ColWidth(156) = 9000
                .ColAlignment(156) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Observações do Contrato Trabalho"

                .Col = 157
                ' Column 157 adds 2000 and is the last visible column of this block. Column 158
                ' after it closes the range at width 0.
                .ColWidth(157) = 2000
                .ColAlignment(157) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Mtv. Alteração"
                .Col = 158
                .ColWidth(158) = 0
                .ColAlignment(158) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = ""
            End If

            '------------------------
            ' linha 1 - Grupo 5 - Alteração Contratual
            '---------------------------------------------
            If mTipoAlteracao = 3 Then
                ' In mode 3, columns 159 to 167 get titles but keep width 0, so they stay hidden.
                ' The visible part of this group starts at 168.
                .Col = 159
                ' Each .Text in this run writes a title into a column whose width stays 0. The
                ' headings exist in row 0, but nothing from 159 to 167 appears on screen.
                .ColWidth(159) = 0
                .ColAlignment(159) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dir.Sind.-Categ.Origem"
                .Col = 160
                .ColWidth(160) = 0
                .ColAlignment(160) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dir.Sind.-CNPJ Origem"
                .Col = 161
                .ColWidth(161) = 0
                .ColAlignment(161) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dir.Sind.-Dt.Adm.Origem"
                .Col = 162
                .ColWidth(162) = 0
                .ColAlignment(162) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dir.Sind.-Matr.Origem"

                .Col = 163
                .ColWidth(163) = 0
                .ColAlignment(163) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Trab.Cedido Categ.Origem"
                .Col = 164
                .ColWidth(164) = 0
                .ColAlignment(164) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "CNPJ Origem"
                .Col = 165
                .ColWidth(165) = 0
                .ColAlignment(165) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Matrícula Origem"
                .Col = 166
                .ColWidth(166) = 0
                .ColAlignment(166) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Admissão Origem"
                .Col = 167
                .ColWidth(167) = 0
                .ColAlignment(167) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Ônus da Cessão"

                ' Columns 168 to 191 add 46400. With column 198's 1800 from the later mode 3 block
                ' and the 50600 common width, mode 3 shows 98800 in total.
                .Col = 168
                .ColWidth(168) = 1400
                .ColAlignment(168) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Nat.Estágio"
                .Col = 169
                .ColWidth(169) = 1400
                .ColAlignment(169) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Nív.Estágio"

                ' Columns 170 and 171 add 2500 + 1400. Columns 172 to 174 then add 1400 + 1800 +
                ' 1800.
                .Col = 170
                .ColWidth(170) = 2500
                .ColAlignment(170) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Área Atuação"
                .Col = 171
                .ColWidth(171) = 1400
                .ColAlignment(171) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Nr.Apólice"

                .Col = 172
                .ColWidth(172) = 1400
                .ColAlignment(172) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Vlr.Bolsa"
                .Col = 173
                .ColWidth(173) = 1800
                .ColAlignment(173) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Prev.Término"

                .Col = 174
                .ColWidth(174) = 1800
                .ColAlignment(174) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-CNPJ Inst.Ens."

                ' Columns 175 to 181 use widths 2500, 2500, 1600, 2000, 1600, 2000 and 1600,
                ' adding 13800. Columns 183 to 189 repeat these widths.
                .Col = 175
                .ColWidth(175) = 2500
                .ColAlignment(175) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Razão Social Inst.Ens."
                .Col = 176
                .ColWidth(176) = 2500
                .ColAlignment(176) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Logradouro Inst.Ens."
                .Col = 177
                .ColWidth(177) = 1600
                .ColAlignment(177) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Nro. Inst.Ens."
                .Col = 178
                .ColWidth(178) = 2000
                .ColAlignment(178) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Bairro Inst.Ens."
                .Col = 179
                .ColWidth(179) = 1600
                .ColAlignment(179) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-CEP Inst.Ens."
                .Col = 180
                .ColWidth(180) = 2000
                .ColAlignment(180) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Cód.Munic. Inst.Ens."
                .Col = 181
                .ColWidth(181) = 1600
                .ColAlignment(181) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-UF Inst.Ens."

                ' Column 182 is 1600, whereas the matching column 174 earlier is 1800.
                .Col = 182
                .ColWidth(182) = 1600
                .ColAlignment(182) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-CNPJ Ag.Intr."

                .Col = 183
                .ColWidth(183) = 2500
                .ColAlignment(183) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Razão Social Ag.Int."
                .Col = 184
                .ColWidth(184) = 2500
                .ColAlignment(184) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Logradouro Ag.Intr."
                .Col = 185
                .ColWidth(185) = 1600
                .ColAlignment(185) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Nro.Ag.Intr."
                .Col = 186
                .ColWidth(186) = 2000
                .ColAlignment(186) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Bairro Ag.Intr."
                .Col = 187
                .ColWidth(187) = 1600
                .ColAlignment(187) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-CEP Ag.Intr."
                ' Column 188 is left-aligned, while its counterpart 180 in the earlier run is
                ' centre-aligned. The two seven-column runs share widths but not every alignment.
                .Col = 188
                .ColWidth(188) = 2000
                .ColAlignment(188) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-Cód.Munic. Ag.Intr."
                .Col = 189
                .ColWidth(189) = 1600
                .ColAlignment(189) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-UF Ag.Intr."

                ' Columns 190 and 191 add 2500 + 3000. Their alignments differ, left for 190 and
                ' centre for 191.
                .Col = 190
                .ColWidth(190) = 2500
                .ColAlignment(190) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Estg.-CPF.Superv."

                .Col = 191
                .ColWidth(191) = 3000
                .ColAlignment(191) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                .Text = "Estg.-Nome Superv."
            End If

            '------------------------
            ' outras linhas comuns a todos
            '-----------------------------
            .Col = 192
            ' Columns 192 and 194 are visible in every mode, whatever the value of mTipoAlteracao.
            .ColWidth(192) = 4000
            ' Columns 192 and 194 add 4000 + 2000 = 6000 to every mode's visible width.
            .ColAlignment(192) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Nr.Recibo"

            .Col = 193
            ' Column 193 is hidden with an empty title between the two common columns, like 19 and
            ' 25.
            .ColWidth(193) = 0
            .ColAlignment(193) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""

            .Col = 194
            .ColWidth(194) = 2000
            .ColAlignment(194) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
            .Text = "Dependentes"

            '------------------------------------
            ' apagando colunas do grid inserida no XML, a serem inseridas na validação do arquivo
            '------------------------------------------------------------------------------------------

            .Col = 195
            ' Columns 195 to 205 are hidden here for every mode. The mode 2 and mode 3 blocks
            ' below reopen only some of them.
            .ColWidth(195) = 0
            ' These hidden columns get right-centre data alignment here. The mode 2 block below
            ' replaces it with left-centre only for the columns it reopens, so 198 keeps
            ' right-centre in modes 1 and 2.
            .ColAlignment(195) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 196
            .ColWidth(196) = 0
            .ColAlignment(196) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 197
            .ColWidth(197) = 0
            .ColAlignment(197) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 198
            ' In modes 1 and 2, 198 ends the method at width 0 with an empty title. Only the mode
            ' 3 block near the end widens it.
            .ColWidth(198) = 0
            .ColAlignment(198) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""

            ' Columns 199 to 205 are cleared in the same way as 195 to 198, so a mode that does
            ' not reopen them shows nothing for them.
            .Col = 199
            .ColWidth(199) = 0
            .ColAlignment(199) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 200
            .ColWidth(200) = 0
            .ColAlignment(200) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 201
            .ColWidth(201) = 0
            .ColAlignment(201) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 202
            .ColWidth(202) = 0
            .ColAlignment(202) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 203
            .ColWidth(203) = 0
            .ColAlignment(203) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 204
            .ColWidth(204) = 0
            .ColAlignment(204) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""
            .Col = 205
            .ColWidth(205) = 0
            .ColAlignment(205) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .Text = ""

            '------------------------------------
            ' inserindo as colunas inseridas na validação para o grid de alteração contratual dos servidores
            '----------------------------------------------------------------------------------------------

            If mTipoAlteracao = 2 Then
                ' This must stay after the block that zeroes 195 to 205, or that block would hide
                ' these columns again. Mode 2 reopens 195 to 197 and 199 to 205 but leaves 198
                ' hidden. In mode 1 all of 195 to 205 stay hidden.
                .Col = 195
                ' Because this block also sets left-centre alignment, it overrides both the width
                ' and the alignment written by the zeroing block above. The columns reopened here
                ' add 3 × 1800 + 5 × 2000 + 2 × 4000 = 23400. With 114700 from the contract block
                ' and 50600 common, mode 2 shows 188700 in total.
                .ColWidth(195) = 1800
                .ColAlignment(195) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Teto Regime Geral"

                .Col = 196
                .ColWidth(196) = 1800
                .ColAlignment(196) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Abono Permanência"

                .Col = 197
                .ColWidth(197) = 1800
                .ColAlignment(197) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Parc.Remuneratórias"
                ' The jump from 197 to 199 skips 198, which is reserved for the mode 3 block.
                .Col = 199
                .ColWidth(199) = 2000
                .ColAlignment(199) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Ingresso Serv.Público"
                .Col = 200
                .ColWidth(200) = 2000
                .ColAlignment(200) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.ini.Abono Permanência"
                .Col = 201
                .ColWidth(201) = 2000
                .ColAlignment(201) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.ini.Parc.Remuneratórias"
                .Col = 202
                .ColWidth(202) = 2000
                .ColAlignment(202) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.Ingresso Cargo"
                .Col = 203
                .ColWidth(203) = 2000
                .ColAlignment(203) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Dt.ini.Cessão/Exercício"

                ' Columns 204 and 205 are each 4000, the widest of the columns reopened here.
                .Col = 204
                .ColWidth(204) = 4000
                .ColAlignment(204) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Tipo de Plano de Segregação da massa"

                .Col = 205
                .ColWidth(205) = 4000
                .ColAlignment(205) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Objeto determinante da contratação"
            End If

            ' This is a separate If, not an ElseIf of the mode 2 block. Since mTipoAlteracao
            ' cannot equal both 2 and 3, at most one of the two runs in a call.
            If mTipoAlteracao = 3 Then
                ' Column 198 is shown only in mode 3, and it is the only column from 195 to 205
                ' that this mode shows. Its position between columns used by mode 2 means the two
                ' blocks share the range without overlapping.
                .Col = 198
                ' Setting left-centre here replaces the right-centre data alignment from the
                ' zeroing block, so in mode 3 column 198 matches the alignment of the mode 2
                ' columns around it.
                .ColWidth(198) = 1800
                .ColAlignment(198) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                .Text = "Remun.Cargo Efetivo"
            End If

            ' This overrides the header alignment from the first loop for columns 0 to 205. Column
            ' 206 is outside this range and keeps the right-centred fixed alignment set at the
            ' start.
            For i = 0 To 205
                ' Only the header cells change here; the per-column ColAlignment values set above
                ' for data cells stay as they are. The loop runs last, so a block that set
                ' FixedAlignment for one column would have it overwritten.
                .FixedAlignment(i) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            Next
            ' The grid repaints once here, after all widths, alignments and titles for the current
            ' mode are in place.
            .Redraw = True
        End With

    End Sub
#End Region

End Class
