''' <summary>
''' The fixed list of the global eSocial parameter numbers and their names, opened modally by
''' f77ParametroGlobalESocialEdita (cmdPList). A click on a row hands its number back in
''' L_LIB.P_ListNrPrGlo and closes the list.
''' </summary>
Friend Class f77ParametroGlobalESocialLista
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
    ''' The header row is written first and the nine fixed entries are appended below it, so the
    ''' list never depends on the database.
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

        Call sInclui(1, "eSocial(Tipo Matrícula Utilizada)")
        Call sInclui(2, "eSocial(Origem das Lotações Tributárias)")
        Call sInclui(3, "eSocial(Matrícula Numérica Sequencial)")
        Call sInclui(4, "eSocial(Criar lote com ID xml já enviado)")
        Call sInclui(5, "Leiaute eSocial para Ambiente de Produção")
        Call sInclui(6, "Leiaute eSocial para Ambiente de Produção Restr./Homologação")
        Call sInclui(7, "Leiaute eSocial para Ambiente de Testes Humanus")
        Call sInclui(8, "Leiaute eSocial Padrão")
        Call sInclui(9, "eSocial(Não Informação Atestado S-2230-Afast. Temporário)")
    End Sub

    ''' <summary>
    ''' Rows is raised before writing, so Rows - 1 is the new row: with only the header Rows becomes
    ''' 2 and row 1 is filled.
    ''' </summary>
    Private Sub sInclui(ByVal pNro As Short, ByVal pNome As String)
        grCot.Rows = grCot.Rows + 1
        grCot.TextMatrix(grCot.Rows - 1, 0) = CStr(pNro)
        grCot.TextMatrix(grCot.Rows - 1, 1) = pNome
    End Sub

    Private Sub grCot_Click() Handles grCot.Click
        ' The number is stored in P_ListNrPrGlo before Close, so f77ParametroGlobalESocialEdita
        ' can read it once its modal Show returns; an empty first cell keeps the list open.
        If Trim(grCot.TextMatrix(grCot.Row, 0)) <> "" Then
            L_LIB.P_ListNrPrGlo = CShort(grCot.TextMatrix(grCot.Row, 0))
            Me.Close()
        End If
    End Sub

End Class
