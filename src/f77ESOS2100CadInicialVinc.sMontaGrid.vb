Partial Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Rebuilds the header row of GridHeader for the current mTipoEvento. Each column has a fixed
    ''' index whatever the event type. The type only decides which columns get a width and a label,
    ''' so a column keeps its number whether or not it is visible.
    ''' </summary>
    Public Sub sMontaGrid()

        ' sCol is the counter for the two loops that run from 0 to 215. Short holds that range
        ' with room to spare, and each value is used directly as a column index for ColWidth and
        ' FixedAlignment.
        Dim sCol As Short
        ' The variable is typed as the same VBLibrary grid wrapper as GridHeader, so ColWidth,
        ' ColAlignment, FixedAlignment, Rows, Cols and Redraw are all reached through one object
        ' reference.
        Dim Gridaux As VBLibrary.VB6MSFlexGrid

        ' Gridaux is a shorter local name for GridHeader, so every change below goes to the form's
        ' control.
        Gridaux = GridHeader

        ' Repainting is suspended while some 216 columns are resized and relabelled, then resumed
        ' once at the end, so the control does not redraw after every change.
        Gridaux.Redraw = False
        ' Clear runs before Rows and Cols are set and before any width or label is written, so
        ' nothing this method assigns afterwards is undone by it.
        Gridaux.Clear()
        ' The row count follows the control's height at 230 per row, so a taller control gets more
        ' blank rows. For example, a height of 4600 gives 20 rows.
        Gridaux.Rows = (Gridaux.Height / 230)
        ' All header text lands in row 0. Each Text assignment writes to the cell at the current
        ' Row and Col, and Row is not changed again in this method, so only Col moves from block
        ' to block.
        Gridaux.Row = 0
        ' The grid always has 216 columns, indices 0 to 215. The loop that zeroes the widths and
        ' the loop that sets the header alignment use the same upper bound, so adding a column
        ' means raising all three together.
        Gridaux.Cols = 216

        ' Every column starts at width 0, which hides it. Only the blocks below that run for the
        ' current mTipoEvento give a column a width. Any index not reached stays hidden with no
        ' label, and columns 168 and 169 are never set at all.
        For sCol = 0 To 215
            ' Zeroing every width first lets each conditional block below hide its columns simply
            ' by not running. Without this loop, the widths would no longer depend only on the
            ' current mTipoEvento, and a column shown by an earlier call could keep a width it
            ' should not have.
            Gridaux.ColWidth(sCol) = 0
        Next

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 0
        ' Column 0 has a label but keeps width 0, so it stays hidden while the label remains in
        ' its cell.
        Gridaux.ColWidth(0) = 0
        ' Column 0 takes alignment 5, like the short code and date columns, even though it is
        ' never visible here.
        Gridaux.ColAlignment(0) = 5
        ' This label is written outside every mTipoEvento test, so the first header cell reads
        ' Sel. for every event type.
        Gridaux.Text = "Sel."

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 1
        ' Each column block below repeats four steps: select the column through Col, size it,
        ' align it, then write its label. Only the Text step depends on Col, because ColWidth and
        ' ColAlignment name their index directly.
        Gridaux.ColWidth(1) = 1000
        Gridaux.ColAlignment(1) = 5
        ' Text writes into the cell at Row 0 and the Col set just above. If that Col assignment
        ' were dropped, Data would overwrite the label of column 0 instead of filling column 1.
        Gridaux.Text = "Data"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 2
        ' Columns 1 to 12 are shown for every event type. Their widths, 1000 four times, then
        ' 2500, 1300 three times, 1800 twice, 2000 and 4000, add up to 20000 for the fixed left
        ' part of the header.
        Gridaux.ColWidth(2) = 1000
        Gridaux.ColAlignment(2) = 5
        Gridaux.Text = "Hora"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 3
        Gridaux.ColWidth(3) = 1000
        Gridaux.ColAlignment(3) = 5
        Gridaux.Text = "Cód.Emp."

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 4
        Gridaux.ColWidth(4) = 1000
        Gridaux.ColAlignment(4) = 5
        Gridaux.Text = "Nro.Filial"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 5
        Gridaux.ColWidth(5) = 2500
        ' Alignment 2 is used for longer free-text columns such as names, descriptions and
        ' addresses. The short code, number and date columns use 5.
        Gridaux.ColAlignment(5) = 2
        ' Branch name is the first of the always-visible columns to use alignment 2. It is 2500
        ' wide, while the code columns on either side are 1000 or 1300.
        Gridaux.Text = "Nome Filial"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 6
        ' CPF, NIS and the Humanus registration share width 1300 and alignment 5. They are still
        ' set one at a time because each has its own label.
        Gridaux.ColWidth(6) = 1300
        Gridaux.ColAlignment(6) = 5
        Gridaux.Text = "CPF"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 7
        Gridaux.ColWidth(7) = 1300
        Gridaux.ColAlignment(7) = 5
        Gridaux.Text = "NIS"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 8
        Gridaux.ColWidth(8) = 1300
        Gridaux.ColAlignment(8) = 5
        Gridaux.Text = "Matr.Humanus"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 9
        ' The two identification columns 9 and 10 share width 1800. Like every column from 1 to
        ' 12, they are outside every event test.
        Gridaux.ColWidth(9) = 1800
        Gridaux.ColAlignment(9) = 5
        Gridaux.Text = "Identificação Pessoa"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 10
        Gridaux.ColWidth(10) = 1800
        Gridaux.ColAlignment(10) = 5
        Gridaux.Text = "Matr.eSocial"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 11
        Gridaux.ColWidth(11) = 2000
        Gridaux.ColAlignment(11) = 2
        Gridaux.Text = "Tipo Categoria"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 12
        ' At 4000, column 12 is the widest of the always-visible columns from 1 to 12.
        Gridaux.ColWidth(12) = 4000
        Gridaux.ColAlignment(12) = 2
        Gridaux.Text = "Tipo Vínculo"

        '---------------------------------------------------------------------------------------------

        If mTipoEvento = 1 Then 'gera de fato

            ' For event type 1 the generation interval columns are labelled but hidden at width 0.
            ' Every other event type shows them at 1800.
            Gridaux.Col = 13
            ' For type 1, columns 13 and 14 still receive their labels at width 0. The columns
            ' skipped by the other tests get no label at all. So setting a width later would
            ' reveal a titled column here, but an untitled one elsewhere.
            Gridaux.ColWidth(13) = 0
            Gridaux.ColAlignment(13) = 5
            Gridaux.Text = "Início Intervalo Geração"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 14
            Gridaux.ColWidth(14) = 0
            Gridaux.ColAlignment(14) = 5
            Gridaux.Text = "Final Intervalo Geração"

        Else

            ' This branch covers every value of mTipoEvento other than 1, including 4, 8 and any
            ' value tested nowhere else, so these two columns are visible for all of them.
            Gridaux.Col = 13
            Gridaux.ColWidth(13) = 1800
            Gridaux.ColAlignment(13) = 5
            Gridaux.Text = "Início Intervalo Geração"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 14
            Gridaux.ColWidth(14) = 1800
            Gridaux.ColAlignment(14) = 5
            Gridaux.Text = "Final Intervalo Geração"

        End If

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 15
        ' Columns 15 to 18 sit outside every test and are shown for all event types at widths
        ' 1200, 1300, 1300 and 1000.
        Gridaux.ColWidth(15) = 1200
        Gridaux.ColAlignment(15) = 5
        Gridaux.Text = "Data Geração"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 16
        Gridaux.ColWidth(16) = 1300
        Gridaux.ColAlignment(16) = 5
        Gridaux.Text = "Selecionado"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 17
        Gridaux.ColWidth(17) = 1300
        Gridaux.ColAlignment(17) = 5
        Gridaux.Text = "Exportado"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 18
        Gridaux.ColWidth(18) = 1000
        Gridaux.ColAlignment(18) = 5
        Gridaux.Text = "Evento"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 19
        ' This column is blank and hidden. The index stays reserved so the columns after it keep
        ' their numbers.
        Gridaux.ColWidth(19) = 0
        Gridaux.ColAlignment(19) = 5
        ' An empty string is written rather than skipping the block, so column 19 still gets its
        ' alignment set and its header cell assigned like its neighbours.
        Gridaux.Text = ""

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 20
        ' Columns 20 to 24 are outside every event test. Together they take 11900 of width: 3700,
        ' 1400, 4000, 1400 and 1400.
        Gridaux.ColWidth(20) = 3700
        Gridaux.ColAlignment(20) = 5
        Gridaux.Text = "Id.Evento"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 21
        Gridaux.ColWidth(21) = 1400
        Gridaux.ColAlignment(21) = 5
        Gridaux.Text = "Retificação"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 22
        Gridaux.ColWidth(22) = 4000
        Gridaux.ColAlignment(22) = 2
        ' Nro. Recibo at index 22 and Nr.Recibo at index 203 are separate columns with
        ' near-identical labels, and both are shown for every type. Code that reads a receipt cell
        ' should use the index it needs, not the header text.
        Gridaux.Text = "Nro. Recibo"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 23
        Gridaux.ColWidth(23) = 1400
        Gridaux.ColAlignment(23) = 5
        Gridaux.Text = "Id.Ambiente"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 24
        Gridaux.ColWidth(24) = 1400
        Gridaux.ColAlignment(24) = 5
        Gridaux.Text = "Proc.Emissão"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 25
        ' This column is blank and hidden, keeping index 25 reserved between the emission process
        ' columns.
        Gridaux.ColWidth(25) = 0
        Gridaux.ColAlignment(25) = 5
        ' Column 25 gets an empty label and alignment 5, matching the treatment of the other
        ' reserved indices 19, 59 and 204 apart from alignment.
        Gridaux.Text = ""

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 26
        Gridaux.ColWidth(26) = 2500
        Gridaux.ColAlignment(26) = 2
        ' The emission process version is the only column between 20 and 28 that uses alignment 2.
        Gridaux.Text = "Versão Proc.Emissão"

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 27
        Gridaux.ColWidth(27) = 1200
        Gridaux.ColAlignment(27) = 5
        ' Columns 27 and 28 are shown for all types. The later registration type and number
        ' columns, such as 112, 114, 118 and 136, are separate indices limited to types 1 and 2.
        Gridaux.Text = "Tp.Inscr."

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 28
        Gridaux.ColWidth(28) = 1500
        Gridaux.ColAlignment(28) = 5
        Gridaux.Text = "Nr.Inscrição"

        '---------------------------------------------------------------------------------------------

        If mTipoEvento <> 4 Then
            ' Tracing type 4 through every test in this method leaves visible only columns 1 to
            ' 18, 20 to 24, 26 to 28, 35, 99, 203 and 205 to 214. That is 39 of the 216 columns.
            Gridaux.Col = 29
            Gridaux.ColWidth(29) = 3000
            Gridaux.ColAlignment(29) = 2
            Gridaux.Text = "Nome Trabalhador"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 30
            Gridaux.ColWidth(30) = 1000
            Gridaux.ColAlignment(30) = 5
            Gridaux.Text = "Sexo"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 31
            Gridaux.ColWidth(31) = 2000
            Gridaux.ColAlignment(31) = 2
            Gridaux.Text = "Raça/Cor"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 32
            ' Sex, race and marital status are short coded values. Race and marital status still
            ' use alignment 2 like the name column before them.
            Gridaux.ColWidth(32) = 1500
            Gridaux.ColAlignment(32) = 2
            Gridaux.Text = "Estado Civil"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 33
            ' At 6000, education level is among the widest columns in the grid, matched only by 90
            ' and 110 and exceeded only by 167.
            Gridaux.ColWidth(33) = 6000
            Gridaux.ColAlignment(33) = 2
            Gridaux.Text = "Grau Instrução"

            ' Column 34 is inside the same type 4 test as 29 to 33, so the social name is hidden
            ' together with the worker's name whenever mTipoEvento is 4.
            Gridaux.Col = 34
            Gridaux.ColWidth(34) = 3000
            Gridaux.ColAlignment(34) = 2
            Gridaux.Text = "Nome Social"
        End If

        '---------------------------------------------------------------------------------------------

        Gridaux.Col = 35
        ' Birth date sits outside the type 4 tests, so it stays visible even when the rest of the
        ' personal data is hidden.
        Gridaux.ColWidth(35) = 1200
        Gridaux.ColAlignment(35) = 5
        ' Birth date sits between two separate tests of mTipoEvento <> 4, so its index 35 breaks
        ' the personal-data group into 29 to 34 and 36 onward.
        Gridaux.Text = "Dt.Nascto."

        '---------------------------------------------------------------------------------------------

        If mTipoEvento <> 4 Then

            ' Birth place, parents, documents, address, foreign status, disability and contact
            ' columns (36 to 95) follow the same rule: hidden for event type 4, shown for every
            ' other type.
            Gridaux.Col = 36
            Gridaux.ColWidth(36) = 1500
            Gridaux.ColAlignment(36) = 5
            Gridaux.Text = "Cód.Munic.Nascto."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 37
            Gridaux.ColWidth(37) = 1300
            Gridaux.ColAlignment(37) = 5
            ' Birth municipality, state and country come first in this group, followed by
            ' nationality at 39. All four use alignment 5.
            Gridaux.Text = "UF Nascto."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 38
            Gridaux.ColWidth(38) = 1300
            Gridaux.ColAlignment(38) = 5
            Gridaux.Text = "País Nascto."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 39
            Gridaux.ColWidth(39) = 1800
            Gridaux.ColAlignment(39) = 5
            Gridaux.Text = "País Nacionalidade"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 40
            ' Both parent name columns copy the 3000 width and alignment 2 of the worker name at
            ' 29.
            Gridaux.ColWidth(40) = 3000
            Gridaux.ColAlignment(40) = 2
            Gridaux.Text = "Nome Mãe"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 41
            Gridaux.ColWidth(41) = 3000
            Gridaux.ColAlignment(41) = 2
            Gridaux.Text = "Nome Pai"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 42
            ' The work card group takes number, series and state as 42 to 44, at widths 1300, 1200
            ' and 1200.
            Gridaux.ColWidth(42) = 1300
            Gridaux.ColAlignment(42) = 5
            Gridaux.Text = "Nro. CTPS"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 43
            Gridaux.ColWidth(43) = 1200
            Gridaux.ColAlignment(43) = 5
            Gridaux.Text = "Série CTPS"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 44
            Gridaux.ColWidth(44) = 1200
            Gridaux.ColAlignment(44) = 5
            Gridaux.Text = "UF CTPS"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 45
            ' The RIC (45 to 47), RG (48 to 50) and RNE (51 to 53) groups each take a number, an
            ' issuing body and an issue date, in that order, at widths 1400, 1800 and 1600. The OC
            ' group keeps the 1400 and 1800 widths, makes its dates 1800 wide, and adds a validity
            ' date at 57.
            Gridaux.ColWidth(45) = 1400
            Gridaux.ColAlignment(45) = 5
            Gridaux.Text = "Nro. RIC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 46
            Gridaux.ColWidth(46) = 1800
            Gridaux.ColAlignment(46) = 5
            Gridaux.Text = "Órgão Emissor RIC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 47
            Gridaux.ColWidth(47) = 1600
            Gridaux.ColAlignment(47) = 5
            Gridaux.Text = "Dt.Expedição RIC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 48
            Gridaux.ColWidth(48) = 1400
            Gridaux.ColAlignment(48) = 5
            Gridaux.Text = "Nro. RG"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 49
            Gridaux.ColWidth(49) = 1800
            Gridaux.ColAlignment(49) = 5
            Gridaux.Text = "Órgão Emissor RG"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 50
            Gridaux.ColWidth(50) = 1600
            Gridaux.ColAlignment(50) = 5
            Gridaux.Text = "Dt.Expedição RG"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 51
            Gridaux.ColWidth(51) = 1400
            Gridaux.ColAlignment(51) = 5
            Gridaux.Text = "Nro. RNE"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 52
            Gridaux.ColWidth(52) = 1800
            Gridaux.ColAlignment(52) = 5
            Gridaux.Text = "Órgão Emissor RNE"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 53
            Gridaux.ColWidth(53) = 1600
            Gridaux.ColAlignment(53) = 5
            Gridaux.Text = "Dt.Expedição RNE"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 54
            Gridaux.ColWidth(54) = 1400
            Gridaux.ColAlignment(54) = 5
            Gridaux.Text = "Nro. OC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 55
            Gridaux.ColWidth(55) = 1800
            Gridaux.ColAlignment(55) = 5
            Gridaux.Text = "Órgão Emissor OC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 56
            Gridaux.ColWidth(56) = 1800
            Gridaux.ColAlignment(56) = 5
            Gridaux.Text = "Dt.Expedição OC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 57
            Gridaux.ColWidth(57) = 1800
            Gridaux.ColAlignment(57) = 5
            Gridaux.Text = "Dt.Validade OC"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 58
            ' The CNH group runs from 58 to 64, with 59 left as a reserved blank. Its five date,
            ' state and category columns all share width 1800.
            Gridaux.ColWidth(58) = 1400
            Gridaux.ColAlignment(58) = 5
            Gridaux.Text = "Nro. CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 59
            ' This column is blank and hidden, keeping index 59 reserved inside the driver's
            ' licence group.
            Gridaux.ColWidth(59) = 0
            Gridaux.ColAlignment(59) = 5
            Gridaux.Text = ""

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 60
            ' Issue date is at 60, after the reserved 59, so the CNH number and its issue date are
            ' not adjacent indices.
            Gridaux.ColWidth(60) = 1800
            Gridaux.ColAlignment(60) = 5
            Gridaux.Text = "Dt.Expedição CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 61
            Gridaux.ColWidth(61) = 1800
            Gridaux.ColAlignment(61) = 5
            Gridaux.Text = "UF Emissão CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 62
            Gridaux.ColWidth(62) = 1800
            Gridaux.ColAlignment(62) = 5
            Gridaux.Text = "Dt.Validade CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 63
            Gridaux.ColWidth(63) = 1800
            Gridaux.ColAlignment(63) = 5
            Gridaux.Text = "Data primeira CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 64
            Gridaux.ColWidth(64) = 1800
            Gridaux.ColAlignment(64) = 5
            Gridaux.Text = "Categoria CNH"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 65
            ' Columns 65 to 72 describe the Brazilian address: street type, street, number,
            ' complement, district, postal code, municipality code and state. Only the free-text
            ' parts use alignment 2.
            Gridaux.ColWidth(65) = 1800
            Gridaux.ColAlignment(65) = 5
            Gridaux.Text = "Tp.Logr.End.Brasil"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 66
            Gridaux.ColWidth(66) = 4000
            Gridaux.ColAlignment(66) = 2
            Gridaux.Text = "Descr.Logradouro Endereço"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 67
            Gridaux.ColWidth(67) = 1200
            Gridaux.ColAlignment(67) = 5
            Gridaux.Text = "Nro.Logradouro"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 68
            Gridaux.ColWidth(68) = 1500
            Gridaux.ColAlignment(68) = 2
            Gridaux.Text = "Complemento"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 69
            Gridaux.ColWidth(69) = 2500
            Gridaux.ColAlignment(69) = 2
            Gridaux.Text = "Bairro"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 70
            Gridaux.ColWidth(70) = 1200
            Gridaux.ColAlignment(70) = 5
            Gridaux.Text = "CEP"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 71
            Gridaux.ColWidth(71) = 1200
            Gridaux.ColAlignment(71) = 5
            Gridaux.Text = "Cód.Município"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 72
            Gridaux.ColWidth(72) = 1200
            Gridaux.ColAlignment(72) = 5
            Gridaux.Text = "Estado"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 73
            ' Columns 73 to 79 repeat the address layout for a foreign address, starting with a
            ' country code and ending with a postal code.
            Gridaux.ColWidth(73) = 1800
            Gridaux.ColAlignment(73) = 5
            Gridaux.Text = "Cód.País End.Exterior"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 74
            Gridaux.ColWidth(74) = 4000
            Gridaux.ColAlignment(74) = 2
            Gridaux.Text = "Descr.Logradouro Endereço Ext."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 75
            Gridaux.ColWidth(75) = 1600
            Gridaux.ColAlignment(75) = 5
            Gridaux.Text = "Nro.Logradouro Ext."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 76
            Gridaux.ColWidth(76) = 1500
            Gridaux.ColAlignment(76) = 2
            Gridaux.Text = "Complemento Ext."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 77
            Gridaux.ColWidth(77) = 3000
            Gridaux.ColAlignment(77) = 2
            Gridaux.Text = "Bairro Ext."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 78
            Gridaux.ColWidth(78) = 3000
            Gridaux.ColAlignment(78) = 2
            Gridaux.Text = "Cidade Ext."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 79
            Gridaux.ColWidth(79) = 1200
            Gridaux.ColAlignment(79) = 5
            Gridaux.Text = "Cód. Postal"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 80
            ' Columns 80 to 83 hold the foreign-worker data: arrival date, condition
            ' classification, and the two Brazilian spouse and children flags.
            Gridaux.ColWidth(80) = 1800
            Gridaux.ColAlignment(80) = 5
            Gridaux.Text = "Dt.Chegada Estrang."

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 81
            Gridaux.ColWidth(81) = 3500
            Gridaux.ColAlignment(81) = 2
            Gridaux.Text = "Classificação Condição"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 82
            Gridaux.ColWidth(82) = 1800
            Gridaux.ColAlignment(82) = 5
            Gridaux.Text = "Casado Com Brasileiro"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 83
            Gridaux.ColWidth(83) = 1800
            Gridaux.ColAlignment(83) = 5
            Gridaux.Text = "Filhos Com Brasileiro"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 84
            ' Columns 84 to 89 are the disability and rehabilitation indicators. Each is 1400 or
            ' 1500 wide with alignment 5.
            Gridaux.ColWidth(84) = 1400
            Gridaux.ColAlignment(84) = 5
            Gridaux.Text = "Defic.Motora"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 85
            Gridaux.ColWidth(85) = 1400
            Gridaux.ColAlignment(85) = 5
            Gridaux.Text = "Defic.Visual"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 86
            Gridaux.ColWidth(86) = 1400
            Gridaux.ColAlignment(86) = 5
            Gridaux.Text = "Defic.Auditiva"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 87
            Gridaux.ColWidth(87) = 1400
            Gridaux.ColAlignment(87) = 5
            Gridaux.Text = "Defic.Mental"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 88
            Gridaux.ColWidth(88) = 1500
            Gridaux.ColAlignment(88) = 5
            Gridaux.Text = "Def.Intelectual"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 89
            Gridaux.ColWidth(89) = 1500
            Gridaux.ColAlignment(89) = 5
            Gridaux.Text = "Reabilitado"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 90
            ' Two columns carry the label Observação, 90 here and 163 in the contract block. The
            ' header text alone does not identify a column; only the index does.
            Gridaux.ColWidth(90) = 6000
            Gridaux.ColAlignment(90) = 2
            Gridaux.Text = "Observação"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 91
            ' Retired worker at 91 is the last single flag before the contact columns 92 to 95,
            ' which hold two phone numbers and two email addresses.
            Gridaux.ColWidth(91) = 1700
            Gridaux.ColAlignment(91) = 5
            Gridaux.Text = "Trab.Aposentado"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 92
            Gridaux.ColWidth(92) = 1500
            Gridaux.ColAlignment(92) = 5
            Gridaux.Text = "Telefone Principal"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 93
            Gridaux.ColWidth(93) = 1500
            Gridaux.ColAlignment(93) = 5
            Gridaux.Text = "Telefone Alternativo"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 94
            Gridaux.ColWidth(94) = 3000
            Gridaux.ColAlignment(94) = 2
            Gridaux.Text = "E-mail Principal"

            '-----------------------------------------------------------------------------------------

            Gridaux.Col = 95
            Gridaux.ColWidth(95) = 3000
            Gridaux.ColAlignment(95) = 2
            Gridaux.Text = "E-mail Alternativo"

        End If

        ' For types other than 4, the regime columns 96 and 97 are only for types 1 and 2, and 98
        ' is only for type 2. For type 3, type 8 and any other type, all three stay hidden.
        If mTipoEvento <> 4 Then

            ' Inside this test, type 1 gets 96 and 97, and type 2 gets 96, 97 and 98. For example,
            ' a type 2 header shows all three regime columns, while a type 1 header leaves 98 at
            ' width 0.
            If mTipoEvento = 1 Or mTipoEvento = 2 Then

                Gridaux.Col = 96
                Gridaux.ColWidth(96) = 1400
                Gridaux.ColAlignment(96) = 5
                Gridaux.Text = "Tp.Regime Trab."

                Gridaux.Col = 97
                Gridaux.ColWidth(97) = 1400
                Gridaux.ColAlignment(97) = 5
                Gridaux.Text = "Tp.Regime Prev."

                If mTipoEvento = 2 Then
                    Gridaux.Col = 98
                    ' The preliminary registration receipt is given width 4000 but alignment 5,
                    ' the same alignment as the short columns around it.
                    Gridaux.ColWidth(98) = 4000
                    Gridaux.ColAlignment(98) = 5
                    Gridaux.Text = "Recibo Registro Preliminar"
                End If

            End If

        End If

        ' Admission date is shown for every event type, including 4.
        Gridaux.Col = 99
        Gridaux.ColWidth(99) = 1400
        Gridaux.ColAlignment(99) = 5
        Gridaux.Text = "Dt.Admissão"

        If mTipoEvento <> 4 Then   ' Nao é exoneração de cargo cedido

            ' The nested test repeats the 1 or 2 check for admission details, so types 3, 8 and
            ' any other type get none of 100 to 103.
            If mTipoEvento = 1 Or mTipoEvento = 2 Then

                ' Admission type and indicator are a pair at 100 and 101, both 1400 wide.
                Gridaux.Col = 100
                Gridaux.ColWidth(100) = 1400
                Gridaux.ColAlignment(100) = 5
                Gridaux.Text = "Tp.Admissão"

                Gridaux.Col = 101
                Gridaux.ColWidth(101) = 1400
                Gridaux.ColAlignment(101) = 5
                Gridaux.Text = "Ind.Admissão"

                ' Column 102 appears only for type 2, while column 103 after it appears for both 1
                ' and 2.
                If mTipoEvento = 2 Then
                    Gridaux.Col = 102
                    Gridaux.ColWidth(102) = 1800
                    Gridaux.ColAlignment(102) = 5
                    Gridaux.Text = "Ind.Primeiro Emprego"
                End If

                ' Column 103 is placed after the type 2 test closes, so the grid for type 1 shows
                ' 101 followed directly by 103, with 102 hidden between them.
                Gridaux.Col = 103
                Gridaux.ColWidth(103) = 1500
                Gridaux.ColAlignment(103) = 5
                Gridaux.Text = "Tp.Reg.Jornada"

            End If

            ' Nature of activity appears for every type except 4, not just types 1 and 2.
            Gridaux.Col = 104
            Gridaux.ColWidth(104) = 1400
            Gridaux.ColAlignment(104) = 5
            Gridaux.Text = "Nat.Atividade"

            ' For types other than 1 and 2, columns 105 and 106 stay hidden, so 104 is followed
            ' directly by 107 among the visible columns.
            If mTipoEvento = 1 Or mTipoEvento = 2 Then

                Gridaux.Col = 105
                Gridaux.ColWidth(105) = 1000
                Gridaux.ColAlignment(105) = 5
                Gridaux.Text = "Mês Dt.Base"

                Gridaux.Col = 106
                Gridaux.ColWidth(106) = 1800
                Gridaux.ColAlignment(106) = 5
                ' The professional category union CNPJ at 106 is a separate index from CNPJ
                ' Sindicato at 158, though both are limited to types 1 and 2.
                Gridaux.Text = "CNPJ Sind.Categ.Prof."

            End If

            ' The FGTS option columns 107 and 108 follow the same rule as 104: shown for every
            ' type except 4.
            Gridaux.Col = 107
            Gridaux.ColWidth(107) = 1400
            Gridaux.ColAlignment(107) = 5
            Gridaux.Text = "Optante FGTS"

            Gridaux.Col = 108
            Gridaux.ColWidth(108) = 1400
            Gridaux.ColAlignment(108) = 5
            Gridaux.Text = "Dt.Opção FGTS"

            ' The temporary hire, apprentice, statutory appointment, plan and lawsuit columns 109
            ' to 126 appear for types 1 and 2 only.
            If mTipoEvento = 1 Or mTipoEvento = 2 Then

                Gridaux.Col = 109
                Gridaux.ColWidth(109) = 4000
                Gridaux.ColAlignment(109) = 5
                Gridaux.Text = "Hípotese Contratação Temporário"

                Gridaux.Col = 110
                Gridaux.ColWidth(110) = 6000
                Gridaux.ColAlignment(110) = 2
                Gridaux.Text = "Justificativa Contratação Temporário"

                ' The contract inclusion type at 111 is 3000 wide, between the 6000 justification
                ' before it and the 1800 columns after it.
                Gridaux.Col = 111
                Gridaux.ColWidth(111) = 3000
                Gridaux.ColAlignment(111) = 5
                Gridaux.Text = "Tipo Inclusão de Contrato"

                ' Columns 112 to 115 come as two type-and-number pairs, first for the temporary
                ' allocation and then for the service taker. All four are 1800 wide.
                Gridaux.Col = 112
                Gridaux.ColWidth(112) = 1800
                Gridaux.ColAlignment(112) = 5
                Gridaux.Text = "Tp.Inscr.Aloc.Temp."


                Gridaux.Col = 113
                Gridaux.ColWidth(113) = 1800
                Gridaux.ColAlignment(113) = 5
                Gridaux.Text = "Nr.Inscr.Aloc.Temp."

                Gridaux.Col = 114
                Gridaux.ColWidth(114) = 1800
                Gridaux.ColAlignment(114) = 5
                Gridaux.Text = "Tp.Inscr.Tomador"

                Gridaux.Col = 115
                Gridaux.ColWidth(115) = 1800
                Gridaux.ColAlignment(115) = 5
                Gridaux.Text = "Nr.Inscr.Tomador"

                Gridaux.Col = 116
                Gridaux.ColWidth(116) = 1800
                Gridaux.ColAlignment(116) = 5
                Gridaux.Text = "CPF Trab.Substituido"


                ' The substituted worker is identified by CPF at 116 and registration at 117, both
                ' inside the types 1 and 2 block.
                Gridaux.Col = 117
                Gridaux.ColWidth(117) = 1800
                Gridaux.ColAlignment(117) = 5
                Gridaux.Text = "Matric.Trab.Substituido"

                ' Columns 118 and 119 give the apprentice registration type and number, again as a
                ' type-then-number pair.
                Gridaux.Col = 118
                Gridaux.ColWidth(118) = 1800
                Gridaux.ColAlignment(118) = 5
                Gridaux.Text = "Tp.Inscr.Aprend."

                Gridaux.Col = 119
                Gridaux.ColWidth(119) = 1800
                Gridaux.ColAlignment(119) = 5
                Gridaux.Text = "Nr.Inscr.Aprend."

                ' Columns 120 to 124 describe the statutory appointment: indicator, type, then
                ' nomination, possession and exercise dates in that order.
                Gridaux.Col = 120
                Gridaux.ColWidth(120) = 1800
                Gridaux.ColAlignment(120) = 5
                Gridaux.Text = "Ind.Provim. Estat."

                Gridaux.Col = 121
                Gridaux.ColWidth(121) = 1800
                Gridaux.ColAlignment(121) = 5
                Gridaux.Text = "Tp.Prov.Estat."

                Gridaux.Col = 122
                Gridaux.ColWidth(122) = 1800
                Gridaux.ColAlignment(122) = 5
                Gridaux.Text = "Dt.Nomeação Estat."

                Gridaux.Col = 123
                Gridaux.ColWidth(123) = 1800
                Gridaux.ColAlignment(123) = 5
                Gridaux.Text = "Dt.Posse Estat."

                Gridaux.Col = 124
                Gridaux.ColWidth(124) = 1800
                Gridaux.ColAlignment(124) = 5
                Gridaux.Text = "Dt.Exercicio Estat."

                ' Plan type and lawsuit number close the types 1 and 2 block at 125 and 126.
                ' Column 127 after them is shown for every type except 4.
                Gridaux.Col = 125
                Gridaux.ColWidth(125) = 1800
                Gridaux.ColAlignment(125) = 5
                Gridaux.Text = "Tipo Plano"

                Gridaux.Col = 126
                Gridaux.ColWidth(126) = 1800
                Gridaux.ColAlignment(126) = 5
                Gridaux.Text = "Processo Judicial"

            End If

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 127
            ' Job, function, category, entry date and salary columns 127 to 133 appear for every
            ' type except 4.
            Gridaux.ColWidth(127) = 1400
            Gridaux.ColAlignment(127) = 5
            Gridaux.Text = "Cod.Cargo"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 128
            ' Function code at 128 sits between job code and category code, all three at width
            ' 1400 with alignment 5.
            Gridaux.ColWidth(128) = 1400
            Gridaux.ColAlignment(128) = 5
            Gridaux.Text = "Cód.Função"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 129
            Gridaux.ColWidth(129) = 1400
            Gridaux.ColAlignment(129) = 5
            Gridaux.Text = "Cod.Categoria"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 130
            ' The entry date at 130 is a different index from the public service entry date at 209
            ' and the job entry date at 212. Those two are shown for every type, while this one is
            ' hidden for type 4.
            Gridaux.ColWidth(130) = 1400
            Gridaux.ColAlignment(130) = 5
            Gridaux.Text = "Dt. Ingresso"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 131
            ' Apart from the hidden column 204, the fixed salary value is the only column that
            ' uses alignment 7.
            Gridaux.ColWidth(131) = 1400
            Gridaux.ColAlignment(131) = 7
            Gridaux.Text = "Vlr.Sal.Fixo"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 132
            Gridaux.ColWidth(132) = 1400
            Gridaux.ColAlignment(132) = 5
            ' Salary unit at 132 follows the fixed salary value at 131 and returns to alignment 5.
            Gridaux.Text = "Unid.Sal.Fixo"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 133
            ' The variable salary description closes the section shown for every type except 4.
            ' From here on, the contract columns need type 1 or 2.
            Gridaux.ColWidth(133) = 2500
            Gridaux.ColAlignment(133) = 2
            Gridaux.Text = "Descr.Sal.Variável"

            ' Contract term, workplace, working hours, union, previous employer and observation
            ' columns 134 to 163, plus 167, appear for types 1 and 2 only.
            If mTipoEvento = 1 Or mTipoEvento = 2 Then

                Gridaux.Col = 134
                Gridaux.ColWidth(134) = 2400
                Gridaux.ColAlignment(134) = 5
                Gridaux.Text = "Tp.Contrato - Clau.Assec."

                '---------------------------------------------------------------------------------------------

                Gridaux.Col = 135
                ' The label text ends with a space, and that space is written into the header cell
                ' along with the words.
                Gridaux.ColWidth(135) = 1400
                Gridaux.ColAlignment(135) = 5
                Gridaux.Text = "Dt.Término "

                '---------------------------------------------------------------------------------------------

                Gridaux.Col = 136
                ' Columns 136 to 145 describe the workplace: registration type and number, then
                ' street type, street, number, complement, district, postal code, municipality
                ' code and state.
                Gridaux.ColWidth(136) = 1800
                Gridaux.ColAlignment(136) = 5
                Gridaux.Text = "Tp.Inscr.Loc.Trabalho"

                Gridaux.Col = 137
                Gridaux.ColWidth(137) = 2000
                Gridaux.ColAlignment(137) = 5
                Gridaux.Text = "Nr.Inscr.Loc.Trabalho"

                Gridaux.Col = 138
                Gridaux.ColWidth(138) = 1800
                Gridaux.ColAlignment(138) = 5
                Gridaux.Text = "Tp.Lograd Loc.Trab.Dom."

                Gridaux.Col = 139
                Gridaux.ColWidth(139) = 1800
                Gridaux.ColAlignment(139) = 5
                Gridaux.Text = "Desc.Lograd.Loc.Trab.Dom."

                Gridaux.Col = 140
                Gridaux.ColWidth(140) = 1800
                Gridaux.ColAlignment(140) = 5
                Gridaux.Text = "Nr.Lograd.Loc.Trab.Dom."

                Gridaux.Col = 141
                Gridaux.ColWidth(141) = 1800
                Gridaux.ColAlignment(141) = 5
                Gridaux.Text = "Complemento Loc.Trab.Dom."

                Gridaux.Col = 142
                Gridaux.ColWidth(142) = 1800
                Gridaux.ColAlignment(142) = 5
                Gridaux.Text = "Bairro Loc.Trab.Dom."

                Gridaux.Col = 143
                Gridaux.ColWidth(143) = 1800
                Gridaux.ColAlignment(143) = 5
                Gridaux.Text = "Cep.Loc.Trab.Dom."

                Gridaux.Col = 144
                Gridaux.ColWidth(144) = 1800
                Gridaux.ColAlignment(144) = 5
                Gridaux.Text = "Cod.Munic.Loc.Trab.Dom."

                Gridaux.Col = 145
                Gridaux.ColWidth(145) = 1800
                Gridaux.ColAlignment(145) = 5
                Gridaux.Text = "UF Loc.Trab.Dom."

                ' Columns 146 to 149 hold the working-hours data: weekly hours, schedule type, its
                ' description at 3000 with alignment 2, and the part-time regime.
                Gridaux.Col = 146
                Gridaux.ColWidth(146) = 1800
                Gridaux.ColAlignment(146) = 5
                Gridaux.Text = "Qtd.Horas Sem."

                Gridaux.Col = 147
                Gridaux.ColWidth(147) = 1800
                Gridaux.ColAlignment(147) = 5
                Gridaux.Text = "Tp.Jornanda"

                Gridaux.Col = 148
                Gridaux.ColWidth(148) = 3000
                Gridaux.ColAlignment(148) = 2
                Gridaux.Text = "Descr.Tipo de Jornada"

                Gridaux.Col = 149
                Gridaux.ColWidth(149) = 1800
                Gridaux.ColAlignment(149) = 5
                Gridaux.Text = "Reg.Tempo Parc."

                ' Columns 150 to 156 hold one schedule code per weekday, labelled from Seg through
                ' Dom in index order, and 157 holds the variable-day code. All eight are 1800
                ' wide.
                Gridaux.Col = 150
                Gridaux.ColWidth(150) = 1800
                Gridaux.ColAlignment(150) = 5
                Gridaux.Text = "Cód.Hor.Seg"

                Gridaux.Col = 151
                Gridaux.ColWidth(151) = 1800
                Gridaux.ColAlignment(151) = 5
                Gridaux.Text = "Cód.Hor.Ter"

                Gridaux.Col = 152
                Gridaux.ColWidth(152) = 1800
                Gridaux.ColAlignment(152) = 5
                Gridaux.Text = "Cód.Hor.Qua"

                Gridaux.Col = 153
                Gridaux.ColWidth(153) = 1800
                Gridaux.ColAlignment(153) = 5
                Gridaux.Text = "Cód.Hor.Qui"

                Gridaux.Col = 154
                Gridaux.ColWidth(154) = 1800
                Gridaux.ColAlignment(154) = 5
                Gridaux.Text = "Cód.Hor.Sex"

                Gridaux.Col = 155
                Gridaux.ColWidth(155) = 1800
                Gridaux.ColAlignment(155) = 5
                Gridaux.Text = "Cód.Hor.Sáb"

                Gridaux.Col = 156
                Gridaux.ColWidth(156) = 1800
                Gridaux.ColAlignment(156) = 5
                Gridaux.Text = "Cód.Hor.Dom"

                Gridaux.Col = 157
                Gridaux.ColWidth(157) = 1800
                Gridaux.ColAlignment(157) = 5
                Gridaux.Text = "Cód.Dia Variável"

                Gridaux.Col = 158
                Gridaux.ColWidth(158) = 1800
                Gridaux.ColAlignment(158) = 5
                Gridaux.Text = "CNPJ Sindicato"

                ' The court authorization process number at 159 is 2000 wide. It is followed by
                ' the previous employer's registration, admission date and registration number at
                ' 160 to 162.
                Gridaux.Col = 159
                Gridaux.ColWidth(159) = 2000
                Gridaux.ColAlignment(159) = 5
                Gridaux.Text = "Álvara Jud.Nro.Processo"

                Gridaux.Col = 160
                Gridaux.ColWidth(160) = 2700
                Gridaux.ColAlignment(160) = 5
                Gridaux.Text = "Tp.Insc - CNPJ Empregador Anterior"

                Gridaux.Col = 161
                Gridaux.ColWidth(161) = 1800
                Gridaux.ColAlignment(161) = 5
                Gridaux.Text = "Dt.Admissão Anterior"

                Gridaux.Col = 162
                Gridaux.ColWidth(162) = 1800
                Gridaux.ColAlignment(162) = 5
                Gridaux.Text = "Matrícula Anterior"

                Gridaux.Col = 163
                ' This second Observação column is 2500 wide, against 6000 for column 90, although
                ' both use alignment 2.
                Gridaux.ColWidth(163) = 2500
                Gridaux.ColAlignment(163) = 2
                Gridaux.Text = "Observação"

                ' Column 167 is set here, out of numeric order, because it belongs to the types 1
                ' and 2 contract block. Columns 164 to 166 are filled by the separate block below.
                ' A column's position comes from its explicit index, not from the order of these
                ' assignments.
                Gridaux.Col = 167
                ' At 9000, this is the widest column in the whole grid.
                Gridaux.ColWidth(167) = 9000
                Gridaux.ColAlignment(167) = 2
                Gridaux.Text = "Observações do Contrato Trabalho"

            End If

        End If

        ' These leave and dismissal columns depend only on types 1 and 8, independent of the type
        ' 4 test above. Type 8 therefore shows them, although it gets none of the contract
        ' columns.
        If mTipoEvento = 1 Or mTipoEvento = 8 Then

            ' Type 2 gets columns 134 to 163 and 167 but not these three, so between 163 and 167 a
            ' type 2 header shows no visible column. Type 8 shows them without the contract block
            ' around them.
            Gridaux.Col = 164
            Gridaux.ColWidth(164) = 1200
            Gridaux.ColAlignment(164) = 5
            Gridaux.Text = "Cod.Mot.Afast."

            Gridaux.Col = 165
            Gridaux.ColWidth(165) = 1500
            Gridaux.ColAlignment(165) = 5
            Gridaux.Text = "Dt.Ini.Afast"

            '---------------------------------------------------------------------------------------------

            Gridaux.Col = 166
            ' The dismissal date at 166 is the last of the three leave columns. Column 167 after
            ' it belongs to the types 1 and 2 block above, not to this one.
            Gridaux.ColWidth(166) = 1500
            Gridaux.ColAlignment(166) = 5
            Gridaux.Text = "Dt. Desligamento"

        End If

        ' The origin, assignment and internship columns 170 to 202 appear only for event types 3
        ' and 8. For all other types they stay at width 0.
        If mTipoEvento = 3 Or mTipoEvento = 8 Then

            ' Columns 170 to 173 describe the union director's origin, and 174 to 178 describe a
            ' worker on assignment, ending with who bears its cost. For type 3, the visible gated
            ' columns are therefore 13 and 14, 29 to 95 except 59, 104, 107, 108, 127 to 133, and
            ' these.
            Gridaux.Col = 170
            Gridaux.ColWidth(170) = 1800
            Gridaux.ColAlignment(170) = 5
            Gridaux.Text = "Dir.Sind.-Categ.Origem"

            Gridaux.Col = 171
            Gridaux.ColWidth(171) = 1800
            Gridaux.ColAlignment(171) = 5
            Gridaux.Text = "Dir.Sind.-CNPJ Origem"

            Gridaux.Col = 172
            Gridaux.ColWidth(172) = 1800
            Gridaux.ColAlignment(172) = 5
            Gridaux.Text = "Dir.Sind.-Dt.Adm.Origem"

            Gridaux.Col = 173
            Gridaux.ColWidth(173) = 1800
            Gridaux.ColAlignment(173) = 5
            Gridaux.Text = "Dir.Sind.-Matr.Origem"

            Gridaux.Col = 174
            Gridaux.ColWidth(174) = 1800
            Gridaux.ColAlignment(174) = 5
            Gridaux.Text = "Trab.Cedido Categ.Origem"

            Gridaux.Col = 175
            Gridaux.ColWidth(175) = 1800
            Gridaux.ColAlignment(175) = 5
            Gridaux.Text = "CNPJ Origem"

            Gridaux.Col = 176
            Gridaux.ColWidth(176) = 1800
            Gridaux.ColAlignment(176) = 5
            Gridaux.Text = "Matrícula Origem"

            Gridaux.Col = 177
            Gridaux.ColWidth(177) = 1800
            Gridaux.ColAlignment(177) = 5
            Gridaux.Text = "Dt.Admissão Origem"

            Gridaux.Col = 178
            Gridaux.ColWidth(178) = 2000
            Gridaux.ColAlignment(178) = 5
            Gridaux.Text = "Ônus da Cessão"

            Gridaux.Col = 179
            Gridaux.ColWidth(179) = 1400
            Gridaux.ColAlignment(179) = 5
            Gridaux.Text = "Estg.-Nat.Estágio"

            ' From 179 on, the internship data starts: nature, level, area, policy number, grant
            ' value and expected end date. The educational institution follows at 185 to 192.
            Gridaux.Col = 180
            Gridaux.ColWidth(180) = 1400
            Gridaux.ColAlignment(180) = 5
            Gridaux.Text = "Estg.-Nív.Estágio"

            Gridaux.Col = 181
            Gridaux.ColWidth(181) = 2500
            Gridaux.ColAlignment(181) = 2
            Gridaux.Text = "Estg.-Área Atuação"

            Gridaux.Col = 182
            Gridaux.ColWidth(182) = 1400
            Gridaux.ColAlignment(182) = 5
            Gridaux.Text = "Estg.-Nr.Apólice"

            Gridaux.Col = 183
            Gridaux.ColWidth(183) = 1400
            Gridaux.ColAlignment(183) = 5
            Gridaux.Text = "Estg.-Vlr.Bolsa"

            Gridaux.Col = 184
            Gridaux.ColWidth(184) = 1800
            Gridaux.ColAlignment(184) = 5
            Gridaux.Text = "Estg.-Prev.Término"

            Gridaux.Col = 185
            Gridaux.ColWidth(185) = 1800
            Gridaux.ColAlignment(185) = 5
            Gridaux.Text = "Estg.-CNPJ Inst.Ens."

            Gridaux.Col = 186
            Gridaux.ColWidth(186) = 2500
            Gridaux.ColAlignment(186) = 2
            Gridaux.Text = "Estg.-Razão Social Inst.Ens."

            Gridaux.Col = 187
            Gridaux.ColWidth(187) = 2500
            Gridaux.ColAlignment(187) = 2
            Gridaux.Text = "Estg.-Logradouro Inst.Ens."

            Gridaux.Col = 188
            Gridaux.ColWidth(188) = 1600
            Gridaux.ColAlignment(188) = 5
            Gridaux.Text = "Estg.-Nro. Inst.Ens."

            Gridaux.Col = 189
            Gridaux.ColWidth(189) = 2000
            Gridaux.ColAlignment(189) = 2
            Gridaux.Text = "Estg.-Bairro Inst.Ens."

            Gridaux.Col = 190
            Gridaux.ColWidth(190) = 1600
            Gridaux.ColAlignment(190) = 5
            Gridaux.Text = "Estg.-CEP Inst.Ens."

            Gridaux.Col = 191
            Gridaux.ColWidth(191) = 2000
            Gridaux.ColAlignment(191) = 2
            Gridaux.Text = "Estg.-Cód.Munic. Inst.Ens."

            Gridaux.Col = 192
            Gridaux.ColWidth(192) = 1600
            Gridaux.ColAlignment(192) = 5
            Gridaux.Text = "Estg.-UF Inst.Ens."

            ' Columns 193 to 200 repeat the institution's layout for the internship agent: CNPJ,
            ' company name, street, number, district, postal code, municipality code and state.
            Gridaux.Col = 193
            Gridaux.ColWidth(193) = 1600
            Gridaux.ColAlignment(193) = 5
            Gridaux.Text = "Estg.-CNPJ Ag.Intr."

            Gridaux.Col = 194
            Gridaux.ColWidth(194) = 2500
            Gridaux.ColAlignment(194) = 2
            Gridaux.Text = "Estg.-Razão Social Ag.Int."

            Gridaux.Col = 195
            Gridaux.ColWidth(195) = 2500
            Gridaux.ColAlignment(195) = 2
            Gridaux.Text = "Estg.-Logradouro Ag.Intr."

            Gridaux.Col = 196
            Gridaux.ColWidth(196) = 1600
            Gridaux.ColAlignment(196) = 5
            Gridaux.Text = "Estg.-Nro.Ag.Intr."

            Gridaux.Col = 197
            Gridaux.ColWidth(197) = 2000
            Gridaux.ColAlignment(197) = 2
            Gridaux.Text = "Estg.-Bairro Ag.Intr."

            Gridaux.Col = 198
            Gridaux.ColWidth(198) = 1600
            Gridaux.ColAlignment(198) = 5
            Gridaux.Text = "Estg.-CEP Ag.Intr."

            Gridaux.Col = 199
            Gridaux.ColWidth(199) = 2000
            Gridaux.ColAlignment(199) = 5
            Gridaux.Text = "Estg.-Cód.Munic. Ag.Intr."

            Gridaux.Col = 200
            Gridaux.ColWidth(200) = 1600
            Gridaux.ColAlignment(200) = 5
            Gridaux.Text = "Estg.-UF Ag.Intr."

            ' The supervisor's CPF at 201 and name at 202 close the block that only types 3 and 8
            ' show.
            Gridaux.Col = 201
            Gridaux.ColWidth(201) = 2500
            Gridaux.ColAlignment(201) = 5
            Gridaux.Text = "Estg.-CPF.Superv."

            Gridaux.Col = 202
            Gridaux.ColWidth(202) = 3000
            Gridaux.ColAlignment(202) = 2
            Gridaux.Text = "Estg.-Nome Superv."

        End If

        ' Columns 203 to 214 sit outside every event test and appear for all types. The only
        ' exception is 204, which is blank at width 0.
        Gridaux.Col = 203
        ' For type 4, adding the widths of its 39 visible columns gives 73300: 20000 for 1 to 12,
        ' 3600 for 13 and 14, 4800 for 15 to 18, 11900 for 20 to 24, 5200 for 26 to 28, then 1200,
        ' 1400, 4000, 7200, 10000 and 4000.
        Gridaux.ColWidth(203) = 4000
        Gridaux.ColAlignment(203) = 5
        Gridaux.Text = "Nr.Recibo"

        ' This column is blank and hidden like the other reserved columns, though its alignment
        ' differs from its neighbours.
        Gridaux.Col = 204
        Gridaux.ColWidth(204) = 0
        Gridaux.ColAlignment(204) = 7
        Gridaux.Text = ""

        Gridaux.Col = 205
        ' Columns 205 to 208 share width 1800. The dates that follow at 209 to 213 are all 2000
        ' wide.
        Gridaux.ColWidth(205) = 1800
        Gridaux.ColAlignment(205) = 5
        Gridaux.Text = "Teto Regime Geral"

        Gridaux.Col = 206
        Gridaux.ColWidth(206) = 1800
        Gridaux.ColAlignment(206) = 5
        Gridaux.Text = "Abono Permanência"

        Gridaux.Col = 207
        Gridaux.ColWidth(207) = 1800
        Gridaux.ColAlignment(207) = 5
        Gridaux.Text = "Parc.Remuneratórias"


        Gridaux.Col = 208
        Gridaux.ColWidth(208) = 1800
        Gridaux.ColAlignment(208) = 5
        Gridaux.Text = "Remun.Cargo Efetivo"


        Gridaux.Col = 209
        Gridaux.ColWidth(209) = 2000
        Gridaux.ColAlignment(209) = 5
        Gridaux.Text = "Dt.Ingresso Serv.Público"

        Gridaux.Col = 210
        Gridaux.ColWidth(210) = 2000
        Gridaux.ColAlignment(210) = 5
        Gridaux.Text = "Dt.ini.Abono Permanência"


        Gridaux.Col = 211
        Gridaux.ColWidth(211) = 2000
        Gridaux.ColAlignment(211) = 5
        Gridaux.Text = "Dt.ini.Parc.Remuneratórias"

        Gridaux.Col = 212
        Gridaux.ColWidth(212) = 2000
        Gridaux.ColAlignment(212) = 5
        Gridaux.Text = "Dt.Ingresso Cargo"

        Gridaux.Col = 213
        Gridaux.ColWidth(213) = 2000
        Gridaux.ColAlignment(213) = 5
        Gridaux.Text = "Dt.ini.Cessão/Exercício"

        Gridaux.Col = 214
        ' The segregation plan type at 214 is the last column shown for every event type.
        Gridaux.ColWidth(214) = 4000
        Gridaux.ColAlignment(214) = 5
        Gridaux.Text = "Tipo de Plano de Segregação da massa"

        ' Column 215 is the last index and appears only for types 1 and 2.
        If mTipoEvento = 1 Or mTipoEvento = 2 Then

            Gridaux.Col = 215
            Gridaux.ColWidth(215) = 4000
            Gridaux.ColAlignment(215) = 5
            Gridaux.Text = "Objeto determinante da contratação"

        End If

        ' Header alignment is applied after all labels are written and covers all 216 columns, the
        ' hidden ones included.
        For sCol = 0 To 215
            ' This loop sets FixedAlignment only. The per-column ColAlignment values chosen above
            ' stay as they were. Columns 168 and 169, which never receive a label, are included as
            ' well.
            Gridaux.FixedAlignment(sCol) = 4
        Next

        ' Drawing resumes only after every width, label and alignment is in place, so the first
        ' repaint shows the finished header.
        Gridaux.Redraw = True

        ' This clears only the local alias. GridHeader still refers to the same control, which
        ' stays on the form.
        Gridaux = Nothing

    End Sub

End Class
