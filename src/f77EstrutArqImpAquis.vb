' A window that shows a fixed reference table of the 23 fields of an import file layout, with each
' field's number, a required flag (S or N), its name and a description. Form_Load sets up the
' toolbar and sizes and aligns a 24-row, 4-column grid, then sMontaGrid fills row 0 with captions
' and rows 1 to 23 with the field entries. The grid is written one cell at a time: Row and Col
' select the current cell, and Text writes to it, so each value depends on the Row and Col set
' just before it. The text Change handlers turn on the toolbar's Save button unless fLoading is
' set. While Save is active, QueryUnload asks whether to save before the form closes.
Imports VBLibrary
Imports CRToolBar80

Friend Class f77EstrutArqImpAquis

    ''' <summary>
    ''' Read by txAgrupamento_KeyPress: a value of 1 makes Enter click Save and then Pesquisar, and
    ''' any other value makes it click only Save.
    ''' </summary>
    Private iModoEdicao As Short
    ''' <summary>
    ''' While True, both Change handlers exit early, so text changed during that time does not turn
    ''' on Save.
    ''' </summary>
    Private fLoading As Boolean
    Private lsUsrPrivInd As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Writes three captions into cells 0 to 2 of row 0. They differ from the captions sMontaGrid
    ''' writes, and sMontaGrid clears the grid and rewrites row 0.
    ''' </summary>
    Private Sub sMontaCabec()

        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.Text = "Nro.Campo"
        Grid1.Col = 1
        Grid1.Text = "Nome Campo"
        Grid1.Col = 2
        Grid1.Text = "Nro.Posição Registro"

    End Sub

    ''' <summary>
    ''' Only the "SAI" key closes the form. Every other key falls into Case Else, which just
    ''' restores the default pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI" 'Sai
                Me.Close()
            Case Else
' The label sits inside Case Else, so both other keys and error recovery reach the pointer reset
' before Exit Sub.
Processa_Final:
                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

        Exit Sub

Trata_Erro:

        ' The message passes 16 and the context "Operação", as the grid error handler does with
        ' its own context.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        ' Resume clears the error and jumps back to Processa_Final. The pointer is restored even
        ' when Me.Close raised the error, and the handler then leaves through Exit Sub.
        Resume Processa_Final

    End Sub

    Private Sub Form_Load() Handles Me.Load

        Call CR77Lib.setaHelpContextID(Me)

        Me.Icon = CR77LibView.FMDI.Icon

        CR77LibView.CR_s76CenterForm(Me)

        ' The toolbar is set up before the grid is built, so its button states are in place when
        ' the Change and QueryUnload handlers read them.
        CRTBAR1.CR_SetBarra("00000")

        ' 24 rows are row 0 for captions plus rows 1 to 23 for the fields, and the 4 columns hold
        ' item, required flag, field and description. Adding a field in sMontaGrid needs Rows
        ' raised, because writing to a row past Rows - 1 fails.
        Grid1.Rows = 24
        Grid1.Cols = 4

        ' All four fixed cells get alignment code 5. sMontaGrid uses the same code for columns 0
        ' to 2 but code 2 for column 3.
        Grid1.FixedAlignment(0) = 5
        Grid1.FixedAlignment(1) = 5
        Grid1.FixedAlignment(2) = 5
        Grid1.FixedAlignment(3) = 5

        ' Column 3 is the widest (7500) because it holds the longest texts, such as the full
        ' instruction for item 1.
        Grid1.ColWidth(0) = 1000
        Grid1.ColWidth(1) = 3000
        Grid1.ColWidth(2) = 2500
        Grid1.ColWidth(3) = 7500

        ' The grid is filled once, at load, and its content does not change afterward.
        Call sMontaGrid()

    End Sub

    ''' <summary>
    ''' With Save active, answering Yes clicks Save and sets Cancel to 1, so the form stays open.
    ''' Answering No, or having Save inactive, lets the close go ahead.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload

        If CRTBAR1.CR_BotaoAtivo(crEnumTBBotoes.cr3_Salvar) Then
            If VBLibrary.VB6Methods.MsgBox6("Salva os dados?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
                CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.cr3_Salvar)
                Cancel = 1
            End If
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' Errors are ignored here, so a failure in Close still lets the pointer go back to
        ' default.
        On Error Resume Next

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Me.Close()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' DoEvents6 runs first so that pending window messages are handled before the hourglass
    ''' appears and the long run of cell writes starts.
    ''' </summary>
    Private Sub sMontaGrid()

        On Error GoTo Trata_Erro

        VBLibrary.VB6Methods.DoEvents6()

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Clear wipes the text in every cell, including the fixed row, which is why the captions
        ' are written again below.
        Grid1.Clear()

        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.ColAlignment(0) = 5
        Grid1.Text = "Item"
        Grid1.Col = 1
        Grid1.ColAlignment(1) = 5
        Grid1.Text = "Obrigatório"
        Grid1.Col = 2
        Grid1.ColAlignment(2) = 5
        Grid1.Text = "Campo"
        Grid1.Col = 3
        ' Only the description column gets alignment code 2. The other three columns use 5,
        ' matching the alignment of their fixed cells.
        Grid1.ColAlignment(3) = 2
        Grid1.Text = "Descrição do Campo"

        ' Each row follows the same pattern: set Row once, then write columns 0 to 3 in order.
        ' Column 1 holds S for required or N for optional.
        Grid1.Row = 1
        Grid1.Col = 0
        Grid1.Text = "1"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código da Empresa"
        Grid1.Col = 3
        Grid1.Text = "Código da Empresa (preservar 0 à esquerda, Ex. 001, 002, 003, etc.)"

        Grid1.Row = 2
        Grid1.Col = 0
        Grid1.Text = "2"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código GPS"
        Grid1.Col = 3
        Grid1.Text = "Código GPS Humanus (Ex. 1, 2, 3, etc.)"

        Grid1.Row = 3
        Grid1.Col = 0
        Grid1.Text = "3"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Competência"
        Grid1.Col = 3
        Grid1.Text = "Ano/Mês (Ex. 201804)"

        Grid1.Row = 4
        Grid1.Col = 0
        Grid1.Text = "4"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Tipo de Inscrição"
        Grid1.Col = 3
        Grid1.Text = "CNPJ = 1  ;  CPF = 2"

        Grid1.Row = 5
        Grid1.Col = 0
        Grid1.Text = "5"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "CNPJ/CPF Produtor"
        Grid1.Col = 3
        Grid1.Text = "Número do CNPJ ou CPF - Não Utilizar Máscaras(Maximo 20 Carácteres)"

        Grid1.Row = 6
        Grid1.Col = 0
        Grid1.Text = "6"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Nome Produtor"
        Grid1.Col = 3
        Grid1.Text = "Nome Produtor(Maximo 70 Carácteres)"

        Grid1.Row = 7
        Grid1.Col = 0
        Grid1.Text = "7"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Tipo Tributação"
        Grid1.Col = 3
        Grid1.Text = "Este Campo Pode Ser Preenchido Apenas Por(1 ou 2)"

        Grid1.Row = 8
        Grid1.Col = 0
        Grid1.Text = "8"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Serie NF"
        Grid1.Col = 3
        Grid1.Text = "Serie NF(Maximo 20 Carácteres)"

        Grid1.Row = 9
        Grid1.Col = 0
        Grid1.Text = "9"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Número NF"
        Grid1.Col = 3
        Grid1.Text = "Número NF(Maximo 20 Carácteres)"

        Grid1.Row = 10
        Grid1.Col = 0
        Grid1.Text = "10"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Data Emissão NF"
        Grid1.Col = 3
        Grid1.Text = "Formato: DD/MM/YYYY"

        Grid1.Row = 11
        Grid1.Col = 0
        Grid1.Text = "11"
        Grid1.Col = 1
        Grid1.Text = "S"
        Grid1.Col = 2
        Grid1.Text = "Código Tipo de Aquisição"
        Grid1.Col = 3
        Grid1.Text = "Este Campo Pode Ser Preenchido Apenas Por(0,1,2,3,4,5,6) "

        Grid1.Row = 12
        Grid1.Col = 0
        Grid1.Text = "12"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Bruto"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 13
        Grid1.Col = 0
        Grid1.Text = "13"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Contr. Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 14
        Grid1.Col = 0
        Grid1.Text = "14"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Rat. Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 15
        Grid1.Col = 0
        Grid1.Text = "15"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Senar Desc. PR"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 16
        Grid1.Col = 0
        Grid1.Text = "16"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Número Do Processo"
        Grid1.Col = 3
        Grid1.Text = "Número Do Processo(Maximo 50 Carácteres)"

        Grid1.Row = 17
        Grid1.Col = 0
        Grid1.Text = "17"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Contr. Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 18
        Grid1.Col = 0
        Grid1.Text = "18"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Rat. Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 19
        Grid1.Col = 0
        Grid1.Text = "19"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Senar Não Ret."
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 20
        Grid1.Col = 0
        Grid1.Text = "20"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Número Do Processo(Adq.)"
        Grid1.Col = 3
        Grid1.Text = "Número Do Processo(Maximo 50 Carácteres)"

        Grid1.Row = 21
        Grid1.Col = 0
        Grid1.Text = "21"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Contr. Não Ret.(Adq.)"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 22
        Grid1.Col = 0
        Grid1.Text = "22"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Rat. Não Ret.(Adq.)"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

        Grid1.Row = 23
        Grid1.Col = 0
        Grid1.Text = "23"
        Grid1.Col = 1
        Grid1.Text = "N"
        Grid1.Col = 2
        Grid1.Text = "Valor Senar Não Ret.(Adq.)"
        Grid1.Col = 3
        Grid1.Text = "Infomar Apenas Números(2 casas decimais)"

' Normal completion falls through to here. The error path does not come back here; it resets the
' pointer on its own and ends at End Sub.
processa_final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        ' An error partway through leaves the rows written so far in place, and the rows after the
        ' failure stay empty.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Unless fLoading is set, any text change turns on Save, which in turn makes QueryUnload ask
    ''' about saving on close.
    ''' </summary>
    Private Sub txAgrupamento_Change()

        If fLoading Then Exit Sub

        CRTBAR1.CR_SetBotao(crEnumTBBotoes.cr3_Salvar, crEnumTBBotaoStatus.cr1_Ativo)

    End Sub
    ''' <summary>
    ''' KeyAscii 13 is Enter. In mode 1 it clicks Save and then Pesquisar, and in any other mode it
    ''' clicks only Save. Other keys pass through unchanged.
    ''' </summary>
    Private Sub txAgrupamento_KeyPress(ByRef KeyAscii As Short)

        If KeyAscii = 13 Then
            If iModoEdicao = 1 Then
                CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.cr3_Salvar)
                CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.cr3_Pesquisar)
            Else
                CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.cr3_Salvar)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same rule as txAgrupamento_Change: any change made while fLoading is False turns on Save.
    ''' </summary>
    Private Sub txDenominacao_Change()

        If fLoading Then Exit Sub

        CRTBAR1.CR_SetBotao(crEnumTBBotoes.cr3_Salvar, crEnumTBBotaoStatus.cr1_Ativo)

    End Sub

    ''' <summary>
    ''' Setting AutoSize with GrowAndShrink once the form is shown lets the window fit the grid and
    ''' toolbar, shrinking as well as growing.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub
End Class
