''' <summary>
''' The fixed list of the company eSocial parameter numbers and their names, opened modally by
''' f77ParametroEmpresaESocialEdita (cmdPList). A click on a row hands its number back in
''' L_LIB.P_ListNrPrEmp and closes the list.
''' </summary>
Friend Class f77ParametroEmpresaESocialLista
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The grid gets one fixed header row here and then the eleven entries added below, so the
    ''' numbers offered never come from the database.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)

        grCot.Cols = 2
        grCot.Rows = 1
        grCot.ColWidth(0) = 1000
        grCot.ColWidth(1) = 5240
        grCot.TextMatrix(0, 0) = "#"
        grCot.TextMatrix(0, 1) = "Nome do Parâmetro"

        Call sInclui(1, "eSocial(Filial Responsável/Matriz/Empregador)")
        Call sInclui(2, "Primeira competência sem movimento")
        Call sInclui(3, "Repasse financeiro para os sócios no ano anterior")
        Call sInclui(4, "Caminho para geração do arquivo XML")
        Call sInclui(5, "Caminho para armazenamento do arquivo XML enviado")
        Call sInclui(6, "Envio automático de XML gerado ao ambiente do eSocial")
        Call sInclui(7, "Busca observação da tela dos Dados Funcionais")
        Call sInclui(8, "Caminho para importação do arquivo XML da integração SST")
        Call sInclui(9, "Caminho para armazenamento do arquivo XML importado pela integração SST")
        Call sInclui(10, "Utiliza integração de eventos de SST")
        Call sInclui(11, "Geração automática de XML importado na integração SST")
    End Sub

    ''' <summary>
    ''' Rows grows by one first, so Rows - 1 is the new row's index: after the header alone Rows is
    ''' 1, the first call makes it 2 and writes into row 1.
    ''' </summary>
    Private Sub sInclui(ByVal pNro As Short, ByVal pNome As String)
        grCot.Rows = grCot.Rows + 1
        grCot.TextMatrix(grCot.Rows - 1, 0) = CStr(pNro)
        grCot.TextMatrix(grCot.Rows - 1, 1) = pNome
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' The number is stored before Close, so the opening form can read it once its modal Show
        ' returns; a row with an empty first cell leaves the list open and P_ListNrPrEmp
        ' unchanged.
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            L_LIB.P_ListNrPrEmp = CShort(grCot.TextMatrix(grCot.Row, 0))
            Me.Close()
        End If
    End Sub

End Class
