' Handles the list and grid side of the rubric table form. Changing the competence field reloads
' the list, and clicking the list clears the edit fields and calls CmdBusca_Click. Clicking a grid
' row copies its key columns into the shared oEsoS1010 object, loads the record through MontaSet
' and, when Retorno is 0, spreads it over the txCampo and txeCampo control arrays. Double-clicking
' a row opens the communication summary for that row's event id and unlocks the editable fields.
' The column positions written by sMontaGrid are the ones both grid handlers read, and
' iExclGeracao records whether the last selection came from the list (True) or from a grid
' double-click (False).
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.PubFuncoesm
Imports VBLibrary.AcessoDadosm
Imports VBLibrary.GeneralMod 'Classe comum com todas as funcoes genericas
Imports VBLibrary.VB6QueryDefm

Partial Friend Class f77ESOS1010TabRubricas
	Inherits VB6Form

    'Código de identificação da ocorrência

    'Variável para identificação se a exclusão é nivel geração ou evento
    'True = Exlusão do Nível Geração, False = Exclusão Nível Evento
    '
    '

	Private Sub GridHeader_Click() Handles GridHeader.Click
		' Any runtime error jumps to L1, which reports it and then resumes at L0 so the mouse
		' pointer is still put back to default.
		On Error GoTo L1
		Dim sIndProvDesc As String
		Dim i As Short

		' Starts empty so that an indProvDesc outside 1 to 4 leaves field 14 blank rather than
		' showing a stale label.
		sIndProvDesc = ""

		' A blank date in column 0 marks an empty grid row, so nothing is loaded and the toolbar's
		' first-record button is clicked instead.
		If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
			GridHeader.Col = 0
			CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBOTAO_PRIMEIRO)
			Exit Sub
		End If

        ' The columns read here must match the order set in sMontaGrid: 0 Data, 1 Hora, 2
        ' Cód.Emp., 3 Nro.Filial, 5 Cód.Rubrica, 7 Operação. Column 4, the branch name, and column
        ' 6, the description, are skipped because they come back from the lookup below.
        With oEsoS1010
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0) 'Data geração do evento
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1) 'Hora geração do evento
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2) 'Código da Empresa
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3) 'Código da Filial
            .CodRubrica = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7) 'Operação (Incluir, Alterar)

            ' TotalSet is cleared before MontaSet runs, and the record is read back from the
            ' object's own properties afterwards, so the order of these two lines and the key
            ' assignments above matters.
            .TotalSet = False
            .MontaSet()

            ' Only a Retorno of 0 fills the screen. Any other value leaves the fields and the
            ' toolbar exactly as they were.
            If .Retorno = 0 Then
                '
                If .indProvDesc = "1" Then
                    sIndProvDesc = "1-Vencimento"
                ElseIf .indProvDesc = "2" Then
                    sIndProvDesc = "2-Desconto"
                ElseIf .indProvDesc = "3" Then
                    sIndProvDesc = "3-Informativa"
                ElseIf .indProvDesc = "4" Then
                    sIndProvDesc = "4-Informativa dedutora"
                End If

                txCampo.Item(0).Text = .DataGeracao
                txCampo.Item(1).Text = .HoraGeracao
                txCampo.Item(2).Text = .CodEmpresa
                txCampo.Item(3).Text = .NroFilial

                ' The branch name is not read from the grid. It is fetched again from the company
                ' and branch codes that MontaSet left on the object.
                txCampo.Item(4).Text = CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
                txCampo.Item(5).Text = .Operacao
                txCampo.Item(6).Text = .IndExportacao
                txCampo.Item(7).Text = .Exportado
                txCampo.Item(8).Text = .Evento
                ' Only the value 1 shows "1-CNPJ". Every other value, including 0, falls to
                ' "2-CPF", while field 10 below keeps the raw number.
                If .tpInscricao = 1 Then
                    txCampo.Item(9).Text = "1-CNPJ"
                Else
                    txCampo.Item(9).Text = "2-CPF"
                End If
                txCampo.Item(10).Text = .tpInscricao
                txCampo.Item(11).Text = .nrInscricao
                txCampo.Item(12).Text = .CodRubrica
                txCampo.Item(13).Text = .descRubrica
                txCampo.Item(14).Text = sIndProvDesc

                '
                txeCampo.Item(0).Text = .dtIniValidade
                txeCampo.Item(1).Text = .dtFimValidade
                txeCampo.Item(2).Text = .dtIniNovaValidadeAlt
                txeCampo.Item(3).Text = .dtFimNovaValidadeAlt
                txCampo.Item(15).Text = .nroRecibo
                '
                For i = 1 To 25
                    If .codIncidCP = vtESINSS(i).CodIncid Then
                        Dim ESINSS As TD_ESINSS
                        ESINSS = vtESINSS(i)
						Exit For  'Para a procura da posição do código
                    End If
                Next
                '
                For i = 1 To 49
                    If .codIncidIRRF = vtESIRRF(i).CodIncid Then
                        Dim ESIRRF As TD_ESIRRF
                        ESIRRF = vtESIRRF(i)
						Exit For  'Para a procura da posição do código
                    End If
                Next
                '
                For i = 1 To 5
                    If .codIncidFGTS = vtESFGTS(i).CodIncid Then
                        Dim ESFGTS As TD_ESFGTS
                        ESFGTS = vtESFGTS(i)
						Exit For  'Para a procura da posição do código
                    End If
                Next
                '
                For i = 1 To 4
                    If .codIncidSIND = vtESSIND(i).CodIncid Then
                        Dim ESSIND As TD_ESSIND
                        ESSIND = vtESSIND(i)
						Exit For  'Para a procura da posição do código
                    End If
                Next
                '
				For i = 1 To 37
					' Unlike the loops above, this comparison goes through Val, so a text code
					' such as "07" matches an entry of 7, and a non-numeric code is compared as 0.
					If Val(.codIncCPRP) = vtESCPRP(i).CodIncid Then
						Dim ESCPRP As TD_ESSIND
						ESCPRP = vtESCPRP(i)
						Exit For  'Para a procura da posição do código
					End If
				Next
				'
				CRTBAR1.CR_SetBarra("2122200")
			End If
		End With

' Both the normal path and the error path end here. The early Exit Sub for a blank row returns
' before this point.
L0:
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1:
		' The error number and description are handed to the shared error display together with
		' this routine's name. The result goes into X, and Resume L0 then clears the error and
		' continues at the cleanup label.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
		Resume L0

	End Sub

	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		' Setting Col fires the grid's Click, so the row is loaded into the fields before the
		' summary is opened.
		GridHeader.Col = 0 'Apenas para ativar o evento Click do Grid
		If Trim(GridHeader.Text) = "" Then
			CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBOTAO_PRIMEIRO)
			Exit Sub
		End If

		' Column 11 is the "Id.Evento" column written by sMontaGrid. The id is passed to the
		' summary form before Show, so that the form has it when it loads.
		GridHeader.Col = 11
		f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(GridHeader.Text)  'Parâmetro para carregar o resumo
		GridHeader.Col = 0
        f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        ' Passing False unlocks the editable fields and enables the date fields. The fields that
        ' sBloqueiaCampos forces locked stay locked.
        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100") 'Somente Alterar e Excluir nivel da geração
        iExclGeracao = False

    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        ' The fields are cleared, and the export button is disabled, even when the list is empty.
        ' In that case the toolbar and iExclGeracao are left unchanged.
        sLimpaCampos()

        cmdExportacao.Enabled = False

        'Definição do número de abas
		If lstLista.ListCount > 0 Then
			'
			Call CmdBusca_Click()
			' Reached only when the list has at least one item, after CmdBusca_Click has returned.
			CRTBAR1.CR_SetBarra("2212200") 'Todas as opções menos a opção Novo
            iExclGeracao = True  'Exclusão nivel geração
        End If

    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' The list is rebuilt on every change to the competence text, including each keystroke
        ' while the user types.
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selects the first 7 characters when the field gets focus, so typing replaces the current
        ' competence value instead of adding to it.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

	''' <summary>
	''' With pTipo True, txCampo 0 to 14 are locked and the four date fields are disabled. With
	''' False, those text fields are unlocked and the date fields enabled. txCampo 15 is never
	''' touched here.
	''' </summary>
	Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
		Dim i As Short

		For i = 0 To 14
			txCampo.Item(i).Locked = pTipo
		Next i
		For i = 0 To 3
			txeCampo.Item(i).Enabled = Not (pTipo)
		Next i

		'Deixa os campos sempre travados
        txCampo.Item(0).Locked = True
        ' These assignments run after the loop, so fields 0 to 4, 8 and 10 to 13 end up locked
        ' whatever pTipo is. Only 5, 6, 7, 9 and 14 follow the argument.
        txCampo.Item(1).Locked = True
        txCampo.Item(2).Locked = True
        txCampo.Item(3).Locked = True
        txCampo.Item(4).Locked = True
        txCampo.Item(8).Locked = True
        txCampo.Item(10).Locked = True
        txCampo.Item(11).Locked = True
        txCampo.Item(12).Locked = True
        txCampo.Item(13).Locked = True

	End Sub

	''' <summary>
	''' Fields 5, 6, 7 and 10 take a single character and field 11 takes up to 14. On a text box, a
	''' MaxLength of 0, as set for fields 12 to 14, means no length limit.
	''' </summary>
	Public Sub sDefineTamCampo()

		txCampo.Item(5).MaxLength = 1

		txCampo.Item(6).MaxLength = 1

		txCampo.Item(7).MaxLength = 1

		txCampo.Item(10).MaxLength = 1

		txCampo.Item(11).MaxLength = 14


		txCampo.Item(12).MaxLength = 0

		txCampo.Item(13).MaxLength = 0

		txCampo.Item(14).MaxLength = 0

		txCampo.Item(15).MaxLength = 40

	End Sub
	''' <summary>
	''' Clears all sixteen txCampo boxes (0 to 15) and the four date boxes, then selects the first
	''' option button so the alteration choice goes back to its first option.
	''' </summary>
	Private Sub sLimpaCampos()
		Dim i As Short

		For i = 0 To 15
			txCampo.Item(i).Text = ""
		Next i
		For i = 0 To 3
			txeCampo.Item(i).Text = ""
		Next i

		optAlteracao.Item(0).Value = True
	End Sub

	''' <summary>
	''' Rebuilds the grid header. The column indexes written here are read back by GridHeader_Click
	''' and GridHeader_DblClick, so moving a header means changing those reads too.
	''' </summary>
	Public Sub sMontaGrid()

		' Clear empties the grid's cell contents before the header texts are written again.
		Call GridHeader.Clear()
		' The row count comes from the control height divided by 230. For example, a height of
		' 4600 gives 20 rows, with row 0 used for the headers. CInt rounds the quotient to a whole
		' number.
		GridHeader.Rows = CInt(GridHeader.Height / 230)
		'
		GridHeader.Row = 0
		' Each header is written by moving Col and then setting Text, with Row fixed at 0.
		GridHeader.Col = 0
        GridHeader.Text = "Data"
		GridHeader.Col = 1
        GridHeader.Text = "Hora"
		GridHeader.Col = 2
		GridHeader.Text = "Cód.Emp."
		GridHeader.Col = 3
		GridHeader.Text = "Nro.Filial"
		GridHeader.Col = 4
		GridHeader.Text = "Nome Filial"
		GridHeader.Col = 5
		GridHeader.Text = "Cód.Rubrica"
		GridHeader.Col = 6
		GridHeader.Text = "Descrição Rubrica"
		GridHeader.Col = 7
		GridHeader.Text = "Operação"
		GridHeader.Col = 8
		GridHeader.Text = "Selec."
		GridHeader.Col = 9
		GridHeader.Text = "Exportado"
		GridHeader.Col = 10
		GridHeader.Text = "Evento"
		GridHeader.Col = 11
		GridHeader.Text = "Id.Evento"
        GridHeader.Col = 12
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 13
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 14
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 15
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 16
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 17
        GridHeader.Text = "Início Validade"
        GridHeader.Col = 18
        GridHeader.Text = "Fim Validade"
		GridHeader.Col = 19
		GridHeader.Text = "Natureza Rubrica"
		GridHeader.Col = 20
		GridHeader.Text = "Tipo Rubrica"
		GridHeader.Col = 21
		GridHeader.Text = "Inc.Prev.Social"
		GridHeader.Col = 22
		GridHeader.Text = "Inc. IRRF"
		GridHeader.Col = 23
		GridHeader.Text = "Inc. FGTS"
		GridHeader.Col = 24
		GridHeader.Text = "Inc. Contr.Sindical"
		' Columns 25 to 29 get empty header texts.
		GridHeader.Col = 25
		GridHeader.Text = ""
		GridHeader.Col = 26
		GridHeader.Text = ""
		GridHeader.Col = 27
		GridHeader.Text = ""
		GridHeader.Col = 28
		GridHeader.Text = ""
		GridHeader.Col = 29
		GridHeader.Text = ""
		GridHeader.Col = 30
		GridHeader.Text = "Tipo Proc.CP A"
		' Columns 30 to 93 repeat a block of four columns for each letter A to P: process type,
		' process number, decision extension and suspension code. Letter A starts at 30, B at 34,
		' and so on in steps of 4.
		GridHeader.Col = 31
		GridHeader.Text = "Nro.Proc. CP A"
		GridHeader.Col = 32
		GridHeader.Text = "Ext.Dec.CP A"
		GridHeader.Col = 33
		GridHeader.Text = "Código Susp. CP A"
        GridHeader.Col = 34
        GridHeader.Text = "Tipo Proc.CP B"
        GridHeader.Col = 35
        GridHeader.Text = "Nro.Proc. CP B"
        GridHeader.Col = 36
        GridHeader.Text = "Ext.Dec.CP B"
        GridHeader.Col = 37
        GridHeader.Text = "Código Susp. CP B"
        GridHeader.Col = 38
        GridHeader.Text = "Tipo Proc.CP C"
        GridHeader.Col = 39
        GridHeader.Text = "Nro.Proc. CP C"
        GridHeader.Col = 40
        GridHeader.Text = "Ext.Dec.CP C"
        GridHeader.Col = 41
        GridHeader.Text = "Código Susp. CP C"
        GridHeader.Col = 42
        GridHeader.Text = "Tipo Proc.CP D"
        GridHeader.Col = 43
        GridHeader.Text = "Nro.Proc. CP D"
        GridHeader.Col = 44
        GridHeader.Text = "Ext.Dec.CP D"
        GridHeader.Col = 45
        GridHeader.Text = "Código Susp. CP D"
        GridHeader.Col = 46
        GridHeader.Text = "Tipo Proc.CP E"
        GridHeader.Col = 47
        GridHeader.Text = "Nro.Proc. CP E"
        GridHeader.Col = 48
        GridHeader.Text = "Ext.Dec.CP E"
        GridHeader.Col = 49
        GridHeader.Text = "Código Susp. CP E"
        GridHeader.Col = 50
        GridHeader.Text = "Tipo Proc.CP F"
        GridHeader.Col = 51
        GridHeader.Text = "Nro.Proc. CP F"
        GridHeader.Col = 52
        GridHeader.Text = "Ext.Dec.CP F"
        GridHeader.Col = 53
        GridHeader.Text = "Código Susp. CP F"
        GridHeader.Col = 54
        GridHeader.Text = "Tipo Proc.CP G"
        GridHeader.Col = 55
        GridHeader.Text = "Nro.Proc. CP G"
        GridHeader.Col = 56
        GridHeader.Text = "Ext.Dec.CP G"
        GridHeader.Col = 57
        GridHeader.Text = "Código Susp. CP G"
		GridHeader.Col = 58
		GridHeader.Text = "Tipo Proc.CP H"
		GridHeader.Col = 59
		GridHeader.Text = "Nro.Proc. CP H"
		GridHeader.Col = 60
		GridHeader.Text = "Ext.Dec.CP H"
		GridHeader.Col = 61
		GridHeader.Text = "Código Susp. CP H"
		GridHeader.Col = 62
		GridHeader.Text = "Tipo Proc.CP I"
		GridHeader.Col = 63
		GridHeader.Text = "Nro.Proc. CP I"
		GridHeader.Col = 64
		GridHeader.Text = "Ext.Dec.CP I"
		GridHeader.Col = 65
		GridHeader.Text = "Código Susp. CP I"
		GridHeader.Col = 66
		GridHeader.Text = "Tipo Proc.CP J"
		GridHeader.Col = 67
		GridHeader.Text = "Nro.Proc. CP J"
		GridHeader.Col = 68
		GridHeader.Text = "Ext.Dec.CP J"
		GridHeader.Col = 69
		GridHeader.Text = "Código Susp. CP J"
		GridHeader.Col = 70
		GridHeader.Text = "Tipo Proc.CP K"
		GridHeader.Col = 71
		GridHeader.Text = "Nro.Proc. CP K"
		GridHeader.Col = 72
		GridHeader.Text = "Ext.Dec.CP K"
		GridHeader.Col = 73
		GridHeader.Text = "Código Susp. CP K"
		GridHeader.Col = 74
		GridHeader.Text = "Tipo Proc.CP L"
		GridHeader.Col = 75
		GridHeader.Text = "Nro.Proc. CP L"
		GridHeader.Col = 76
		GridHeader.Text = "Ext.Dec.CP L"
		GridHeader.Col = 77
		GridHeader.Text = "Código Susp. CP L"
		GridHeader.Col = 78
		GridHeader.Text = "Tipo Proc.CP M"
		GridHeader.Col = 79
		GridHeader.Text = "Nro.Proc. CP M"
		GridHeader.Col = 80
		GridHeader.Text = "Ext.Dec.CP M"
		GridHeader.Col = 81
		GridHeader.Text = "Código Susp. CP M"
		GridHeader.Col = 82
		GridHeader.Text = "Tipo Proc.CP N"
		GridHeader.Col = 83
		GridHeader.Text = "Nro.Proc. CP N"
		GridHeader.Col = 84
		GridHeader.Text = "Ext.Dec.CP N"
		GridHeader.Col = 85
		GridHeader.Text = "Código Susp. CP N"
		GridHeader.Col = 86
        GridHeader.Text = "Tipo Proc.CP O"
        GridHeader.Col = 87
        GridHeader.Text = "Nro.Proc. CP O"
        GridHeader.Col = 88
        GridHeader.Text = "Ext.Dec.CP O"
        GridHeader.Col = 89
        GridHeader.Text = "Código Susp. CP O"
        GridHeader.Col = 90
        GridHeader.Text = "Tipo Proc.CP P"
        GridHeader.Col = 91
        GridHeader.Text = "Nro.Proc. CP P"
        GridHeader.Col = 92
        GridHeader.Text = "Ext.Dec.CP P"
        GridHeader.Col = 93
        GridHeader.Text = "Código Susp. CP P"
        ' Columns 94 to 113 hold ten IRRF pairs, A to J, each a process number followed by a
        ' suspension code, starting at 94, 96 and so on.
        GridHeader.Col = 94
		GridHeader.Text = "Nro.Proc. IRRF A"
		GridHeader.Col = 95
		GridHeader.Text = "Código Susp. IRRF A"
		GridHeader.Col = 96
        GridHeader.Text = "Nro.Proc. IRRF B"
        GridHeader.Col = 97
        GridHeader.Text = "Código Susp. IRRF B"
        GridHeader.Col = 98
        GridHeader.Text = "Nro.Proc. IRRF C"
        GridHeader.Col = 99
        GridHeader.Text = "Código Susp. IRRF C"
        GridHeader.Col = 100
        GridHeader.Text = "Nro.Proc. IRRF D"
        GridHeader.Col = 101
        GridHeader.Text = "Código Susp. IRRF D"
        GridHeader.Col = 102
        GridHeader.Text = "Nro.Proc. IRRF E"
        GridHeader.Col = 103
        GridHeader.Text = "Código Susp. IRRF E"
        GridHeader.Col = 104
        GridHeader.Text = "Nro.Proc. IRRF F"
        GridHeader.Col = 105
        GridHeader.Text = "Código Susp. IRRF F"
        GridHeader.Col = 106
		GridHeader.Text = "Nro.Proc. IRRF G"
		GridHeader.Col = 107
		GridHeader.Text = "Código Susp. IRRF G"
		GridHeader.Col = 108
		GridHeader.Text = "Nro.Proc. IRRF H"
		GridHeader.Col = 109
		GridHeader.Text = "Código Susp. IRRF H"
        GridHeader.Col = 110
        GridHeader.Text = "Nro.Proc. IRRF I"
        GridHeader.Col = 111
        GridHeader.Text = "Código Susp. IRRF I"
        GridHeader.Col = 112
        GridHeader.Text = "Nro.Proc. IRRF J"
		GridHeader.Col = 113
		GridHeader.Text = "Código Susp. IRRF J"
		' From column 114 the FGTS and then SIND blocks each use pairs: a process number column
		' followed by a column with an empty header. FGTS A to J covers 114 to 133, and SIND A to
		' J covers 134 to 153.
		GridHeader.Col = 114
        GridHeader.Text = "Nro.Proc. FGTS A"
        GridHeader.Col = 115
        GridHeader.Text = ""
        GridHeader.Col = 116
        GridHeader.Text = "Nro.Proc. FGTS B"
        GridHeader.Col = 117
        GridHeader.Text = ""
        GridHeader.Col = 118
        GridHeader.Text = "Nro.Proc. FGTS C"
        GridHeader.Col = 119
        GridHeader.Text = ""
        GridHeader.Col = 120
        GridHeader.Text = "Nro.Proc. FGTS D"
        GridHeader.Col = 121
        GridHeader.Text = ""
        GridHeader.Col = 122
        GridHeader.Text = "Nro.Proc. FGTS E"
        GridHeader.Col = 123
        GridHeader.Text = ""
        GridHeader.Col = 124
        GridHeader.Text = "Nro.Proc. FGTS F"
        GridHeader.Col = 125
        GridHeader.Text = ""
        GridHeader.Col = 126
        GridHeader.Text = "Nro.Proc. FGTS G"
        GridHeader.Col = 127
        GridHeader.Text = ""
		GridHeader.Col = 128
		GridHeader.Text = "Nro.Proc. FGTS H"
		GridHeader.Col = 129
		GridHeader.Text = ""
        GridHeader.Col = 130
        GridHeader.Text = "Nro.Proc. FGTS I"
        GridHeader.Col = 131
        GridHeader.Text = ""
        GridHeader.Col = 132
        GridHeader.Text = "Nro.Proc. FGTS J"
        GridHeader.Col = 133
        GridHeader.Text = ""
        GridHeader.Col = 134
        GridHeader.Text = "Nro.Proc. SIND A"
        GridHeader.Col = 135
        GridHeader.Text = ""
        GridHeader.Col = 136
        GridHeader.Text = "Nro.Proc. SIND B"
        GridHeader.Col = 137
        GridHeader.Text = ""
        GridHeader.Col = 138
        GridHeader.Text = "Nro.Proc. SIND C"
        GridHeader.Col = 139
        GridHeader.Text = ""
        GridHeader.Col = 140
        GridHeader.Text = "Nro.Proc. SIND D"
        GridHeader.Col = 141
        GridHeader.Text = ""
        GridHeader.Col = 142
        GridHeader.Text = "Nro.Proc. SIND E"
        GridHeader.Col = 143
        GridHeader.Text = ""
        GridHeader.Col = 144
		GridHeader.Text = "Nro.Proc. SIND F"
		GridHeader.Col = 145
		GridHeader.Text = ""
		GridHeader.Col = 146
		GridHeader.Text = "Nro.Proc. SIND G"
		GridHeader.Col = 147
		GridHeader.Text = ""
		GridHeader.Col = 148
		GridHeader.Text = "Nro.Proc. SIND H"
		GridHeader.Col = 149
		GridHeader.Text = ""
        GridHeader.Col = 150
        GridHeader.Text = "Nro.Proc. SIND I"
        GridHeader.Col = 151
        GridHeader.Text = ""
        GridHeader.Col = 152
        GridHeader.Text = "Nro.Proc. SIND J"
        GridHeader.Col = 153
        GridHeader.Text = ""
        ' Columns 154 and 155 hold the validity dates of an alteration, 156 has an empty header,
        ' and 157 holds the observations.
        GridHeader.Col = 154
        GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 155
        GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 156
        GridHeader.Text = ""
        GridHeader.Col = 157
        GridHeader.Text = "Observações"
        ' Columns 158 to 184 repeat three columns for each letter A to I: type, number and
        ' extension. Letter A starts at 158, B at 161, and so on in steps of 3.
        GridHeader.Col = 158
        GridHeader.Text = "Tipo Proc.CPRP A"
        GridHeader.Col = 159
        GridHeader.Text = "Nro.Proc. CPRP A"
        GridHeader.Col = 160
        GridHeader.Text = "Ext.Dec.CPRP A"
        GridHeader.Col = 161
        GridHeader.Text = "Tipo Proc.CPRP B"
        GridHeader.Col = 162
        GridHeader.Text = "Nro.Proc. CPRP B"
        GridHeader.Col = 163
        GridHeader.Text = "Ext.Dec.CPRP B"
        GridHeader.Col = 164
        GridHeader.Text = "Tipo Proc.CPRP C"
        GridHeader.Col = 165
        GridHeader.Text = "Nro.Proc. CPRP C"
        GridHeader.Col = 166
        GridHeader.Text = "Ext.Dec.CPRP C"
        GridHeader.Col = 167
        GridHeader.Text = "Tipo Proc.CPRP D"
        GridHeader.Col = 168
        GridHeader.Text = "Nro.Proc. CPRP D"
        GridHeader.Col = 169
        GridHeader.Text = "Ext.Dec.CPRP D"
        GridHeader.Col = 170
		GridHeader.Text = "Tipo Proc.CPRP E"
		GridHeader.Col = 171
		GridHeader.Text = "Nro.Proc. CPRP E"
		GridHeader.Col = 172
		GridHeader.Text = "Ext.Dec.CPRP E"
        GridHeader.Col = 173
        GridHeader.Text = "Tipo Proc.CPRP F"
        GridHeader.Col = 174
        GridHeader.Text = "Nro.Proc. CPRP F"
        GridHeader.Col = 175
        GridHeader.Text = "Ext.Dec.CPRP F"
        GridHeader.Col = 176
        GridHeader.Text = "Tipo Proc.CPRP G"
        GridHeader.Col = 177
        GridHeader.Text = "Nro.Proc. CPRP G"
        GridHeader.Col = 178
        GridHeader.Text = "Ext.Dec.CPRP G"
		GridHeader.Col = 179
		GridHeader.Text = "Tipo Proc.CPRP H"
		GridHeader.Col = 180
		GridHeader.Text = "Nro.Proc. CPRP H"
		GridHeader.Col = 181
		GridHeader.Text = "Ext.Dec.CPRP H"
        GridHeader.Col = 182
        GridHeader.Text = "Tipo Proc.CPRP I"
        GridHeader.Col = 183
        GridHeader.Text = "Nro.Proc. CPRP I"
        GridHeader.Col = 184
		GridHeader.Text = "Ext.Dec.CPRP I"
		' The last three columns are 185 (CPRP incidence code), 186 and 187 (receipt number), so
		' the header spans 188 columns indexed from 0.
		GridHeader.Col = 185
		GridHeader.Text = "Cod.Inc. CPRP"
		GridHeader.Col = 186
		GridHeader.Text = "Teto remuneratório"
        GridHeader.Col = 187
        GridHeader.Text = "Nro. Recibo (Protocolo)"

        '
    End Sub

    ''' <summary>
    ''' midEvento is emptied each time the form unloads, whatever the reason for the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        midEvento = "" 'Prepara variavel para a próxima inclusão
    End Sub

	''' <summary>
	''' Runs after the form is first displayed. GrowAndShrink lets the form both enlarge and reduce
	''' itself to fit its controls, instead of only growing.
	''' </summary>
	Private Sub Me_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
