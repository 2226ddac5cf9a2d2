' Lets the user pick one of the branch's eSocial parameters from a two-column grid showing number
' and name. Form_Load fills two parallel arrays indexed by the parameter number itself and then
' calls sMostraGrid, which copies every entry that has a name into the grid in ascending index
' order. Clicking a row stores that row's number in L_LIB.P_ListNrPrFilES and closes the form, so
' the caller reads the choice from there after the form closes.
Imports VBHelper
Friend Class f77ParametroFilialESocialLista
	Inherits VBLibrary.VB6Form
	''' <summary>
	''' Both arrays are indexed directly by parameter number, leaving gaps empty, so 1600 is the
	''' highest number this list can hold.
	''' </summary>
	Dim vtNrPrFil(1600) As String 'Número dos parametros do Filial
	Dim vtNmPrFil(1600) As String 'Nome dos parametros do Filial
	''' <summary>
	''' The arrays must be filled before sMostraGrid runs at the end of this method, because the
	''' grid is built only from them.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		
		'Para subir o Form do centro do MDI
		Call CR77Lib.setaHelpContextID(Me)
		Me.Icon = CR77LibView.FMDI.Icon 
        CR77LibView.CR_s76CenterForm(Me) 
		'Definindo os tamanhos padrões das colunas do Grid
		
        grCot.Cols = 2 
        grCot.Rows = grCot.Height / 230
		grCot.FixedAlignment(0) = vbAlignCenter 
		grCot.FixedAlignment(1) = vbAlignCenter 
		grCot.ColWidth(0) = 1000 
		grCot.ColWidth(1) = 5240 
		'Colocando o cabeçalho das colunas do Grid
		
        grCot.Row = 0 
        grCot.Col = 0 
        grCot.Text = "#" 
		
        grCot.Col = 1 
        grCot.Text = "Nome do Parâmetro" 
		
		'Número do Parâmetro
        vtNrPrFil(1) = "1" 
        vtNrPrFil(2) = "2" 
        vtNrPrFil(3) = "3" 
        vtNrPrFil(4) = "4" 
        vtNrPrFil(10) = "10" 
        vtNrPrFil(20) = "20" 
        vtNrPrFil(40) = "40" 
        vtNrPrFil(50) = "50" 
        vtNrPrFil(70) = "70" 
        vtNrPrFil(110) = "110" 
        vtNrPrFil(120) = "120" 
        vtNrPrFil(130) = "130" 
        vtNrPrFil(140) = "140" 
        vtNrPrFil(150) = "150" 
        vtNrPrFil(160) = "160" 
        vtNrPrFil(170) = "170" 
        vtNrPrFil(180) = "180" 
        vtNrPrFil(190) = "190" 
        vtNrPrFil(200) = "200" 
        vtNrPrFil(210) = "210" 
        vtNrPrFil(220) = "220" 
        vtNrPrFil(230) = "230" 
        vtNrPrFil(240) = "240" 
        vtNrPrFil(260) = "260" 
        vtNrPrFil(420) = "420" 
        vtNrPrFil(430) = "430" 
        vtNrPrFil(440) = "440" 
        vtNrPrFil(460) = "460" 
        vtNrPrFil(470) = "470" 
        vtNrPrFil(480) = "480" 
        vtNrPrFil(490) = "490" 
        vtNrPrFil(500) = "500" 
        vtNrPrFil(510) = "510" 
        vtNrPrFil(530) = "530" 
		vtNrPrFil(540) = "540"
		vtNrPrFil(550) = "550" 
        vtNrPrFil(570) = "570" 
		vtNrPrFil(580) = "580"
		vtNrPrFil(590) = "590"
		vtNrPrFil(600) = "600"
		vtNrPrFil(610) = "610"
		vtNrPrFil(620) = "620"
		vtNrPrFil(630) = "630"
		vtNrPrFil(640) = "640"
		vtNrPrFil(650) = "650"
		vtNrPrFil(660) = "660"
		vtNrPrFil(670) = "670"
		vtNrPrFil(680) = "680"
		vtNrPrFil(690) = "690"
		vtNrPrFil(700) = "700"
		vtNrPrFil(710) = "710"
		vtNrPrFil(730) = "730"
		vtNrPrFil(740) = "740"
		vtNrPrFil(780) = "780"
		vtNrPrFil(810) = "810"
		vtNrPrFil(820) = "820"
		vtNrPrFil(830) = "830"
		vtNrPrFil(840) = "840"
		vtNrPrFil(850) = "850"
		vtNrPrFil(860) = "860"
		vtNrPrFil(870) = "870"
		vtNrPrFil(900) = "900"
		vtNrPrFil(910) = "910"

		'Nome do Parâmetro
        vtNmPrFil(1) = "Data de Início da Validade dos Eventos de Tabela" 
        vtNmPrFil(2) = "Data de Início da Validade dos Eventos Periódicos" 
		vtNmPrFil(3) = "Data de Início da Validade dos Eventos de SST"
		vtNmPrFil(4) = "Data de Início da Validade dos Eventos Não Periódicos"
        vtNmPrFil(10) = "Classificação Tributária" 
        vtNmPrFil(20) = "Natureza Jurídica" 
        vtNmPrFil(40) = "Indicativo de Cooperativa" 
        vtNmPrFil(50) = "Indicativo de Construtora" 
        vtNmPrFil(140) = "Isenção - Número do Certificado" 
        vtNmPrFil(150) = "Isenção - Data Emissão Certificado" 
        vtNmPrFil(160) = "Isenção - Data Vencimento Certificado" 
        vtNmPrFil(170) = "Isenção - Protocolo Pedido Renovação" 
        vtNmPrFil(180) = "Isenção - Data Protocolo Renovação" 
        vtNmPrFil(190) = "Isenção - Data Publicação Diário Oficial da União (DOU)" 
        vtNmPrFil(200) = "Isenção - Número da Página Diário Oficial da União (DOU)" 
        vtNmPrFil(210) = "Contato - Nome Contato Empresa" 
        vtNmPrFil(220) = "Contato - CPF" 
        vtNmPrFil(230) = "Contato - Telefone" 
        vtNmPrFil(240) = "Contato - Telefone Celular" 
        vtNmPrFil(260) = "Contato - Email" 
        vtNmPrFil(420) = "Resp.Remuneração Mensal - Nome" 
        vtNmPrFil(430) = "Resp.Remuneração Mensal - CPF" 
        vtNmPrFil(440) = "Resp.Remuneração Mensal - Telefone" 
        vtNmPrFil(460) = "Resp.Remuneração Mensal - Email" 
		vtNmPrFil(470) = "Subs.Contrib.Patronal - Ind.Substituição" 
		vtNmPrFil(480) = "Subs.Contrib.Patronal - Alíq.Patronal" 
        vtNmPrFil(490) = "Ind. Existência de Ac. Internacional p/Isencão de Multa" 
        vtNmPrFil(500) = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal Mês" 
		vtNmPrFil(510) = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal 13º"
		vtNmPrFil(540) = "Indicativo de Desoneração da Folha" 
        vtNmPrFil(550) = "Indicativo de Opção Pelo Registro Eletrônico de Empregados" 
		vtNmPrFil(580) = "Indicativo de Situação da Pessoa Física" 
		vtNmPrFil(620) = "Indicativo de Situação da Pessoa Jurídica" 
		vtNmPrFil(630) = "eSocial(Identificação do Ambiente)" 
		vtNmPrFil(640) = "Rubrica Qtde.Dias Trab. por C.Ind. contratado por Seg.Esp."
		vtNmPrFil(650) = "Eventos de Remuneração baseados no Rateio por Lotação"
		vtNmPrFil(660) = "Transmissor - Tipo de inscrição"
		vtNmPrFil(670) = "Transmissor - Número de inscrição"
		vtNmPrFil(680) = "Indicativo de entidade educativa sem fins lucrativos"
		vtNmPrFil(690) = "Indicativo de Empresa de Trabalho Temporário"
		vtNmPrFil(700) = "Número do registro da Empresa de Trabalho Temporário"
		vtNmPrFil(710) = "Sigla e nome do Ministério" 
		vtNmPrFil(730) = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR" 
		vtNmPrFil(740) = "CNPJ do Ente Federativo Responsável - EFR" 
		vtNmPrFil(780) = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS" 
		vtNmPrFil(810) = "Rubrica qtde.dias trabalhados por trabalhador avulso no tomador" 
		vtNmPrFil(820) = "Órgão Público é uma Unidade Gestora do Regime Próprio de Previdência Social" 
		vtNmPrFil(830) = "Esfera administrativa do Órgão Público" 
		vtNmPrFil(840) = "Poder/instituição do Órgão Público" 
		vtNmPrFil(850) = "Valor do teto remuneratório específico (art. 37, XI, da CF/1988)"
		vtNmPrFil(860) = "EFR instituiu regime de previdência complementar"
		vtNmPrFil(870) = "Indicativo da opção pelo produtor rural pela forma de tributação"
		vtNmPrFil(900) = "Caminho da aplicação no servidor do certificado digital" 
		vtNmPrFil(910) = "Indicativo de microempresa (ME) ou empresa de pequeno porte (EPP)" 
		Call sMostraGrid
	End Sub
	
	''' <summary>
	''' Errors are ignored so that clearing the arrays can never block the form from closing.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		On Error Resume Next
		VBLibrary.VB6ArrayMethods.ClearArray6(vtNrPrFil)
		VBLibrary.VB6ArrayMethods.ClearArray6(vtNmPrFil)
	End Sub
	
	''' <summary>
	''' Column 0 of the current row is read, so the number is taken from the row the user clicked
	''' whichever column they clicked in.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
		
        grCot.Col = 0
        ' Filler rows below the list are blank, so clicks there leave the selection unset and the
        ' form open.
        If Trim(grCot.Text) <> "" Then
            ' CShort turns the text back into the parameter number, for example "910" gives 910.
            L_LIB.P_ListNrPrFilES = CShort(grCot.Text) 
            Me.Close()
        End If
	End Sub
	
	''' <summary>
	''' Scans the name array from index 1 to 1600 and packs the named entries into consecutive grid
	''' rows, so row positions do not match array indexes.
	''' </summary>
	Private Sub sMostraGrid()
		Dim iNumLinMax, iNumLin, iQtdArq As Short
		Dim iErr As Short
		
		With grCot
            ' Shrinking to the header row first drops any rows from an earlier fill, then the grid
            ' is sized again to the rows that fit its height.
            .Rows = 1
            .Rows = grCot.Height / 235
        End With
        ' Any error while filling goes to L1, which shows it and either carries on or restores the
        ' cursor.
        On Error GoTo L1
        MousePointer = vbHourglass 
        iQtdArq = 0
        iNumLin = 1
        ' Counts the data rows already available, excluding the header row.
        iNumLinMax = grCot.Rows - 1
        For iNumLin = 1 To 1600
            If Trim(vtNmPrFil(iNumLin)) <> "" Then
                iQtdArq = iQtdArq + 1
                ' The grid grows one row at a time only when the list outgrows its height; for
                ' example, with 20 rows (19 data rows) the 20th named parameter sets Rows to 21.
                If iQtdArq > iNumLinMax Then
                    iNumLinMax = iQtdArq
                    grCot.Rows = iNumLinMax + 1
                End If
                grCot.Row = iQtdArq
                grCot.Col = 0
                grCot.ColAlignment(0) = vbAlignCenter
                grCot.Text = vtNrPrFil(iNumLin)
                grCot.Col = 1
                grCot.ColAlignment(1) = vbAlignLeft
                grCot.Text = vtNmPrFil(iNumLin)
            End If
        Next
L0:
        MousePointer = vbDefault 
		Exit Sub
		
L1: 
        ' The error text is shown under the title "Lista Parâmetros Filial", and the returned
        ' choice decides how filling continues.
        iErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Lista Parâmetros Filial", 0) 
        ' On vbRetryCancel the failing statement is skipped and filling goes on; on any other
        ' result, control jumps to L0, which resets the cursor and leaves.
        If iErr = vbRetryCancel Then
            Resume Next
        Else
            Resume L0
        End If
	End Sub
	

    ''' <summary>
    ''' Auto-sizing is turned on only once the form has been shown, so the form grows or shrinks to
    ''' fit its grid after loading.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
