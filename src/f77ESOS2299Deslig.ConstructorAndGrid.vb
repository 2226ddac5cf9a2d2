' Sets up a form that keeps a group of business objects and company settings, lays out the header
' row of GridHeader, and reacts to edits of two competence fields. When txeCompetFiltro changes,
' or when opCargaFolha_Click runs, the filter text goes through the same check. Its first four and
' last two characters are joined and validated, and only a valid competence reaches sBuscaFolhas.
' The constructor builds the designer controls and then groups the numbered controls into indexed
' arrays.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Events
Imports VBLibrary.VB6Methods
Imports VBLibrary.Compatibility17.VB6Compat
Imports CRLib80

Partial Friend Class f77ESOS2299Deslig
    Inherits VB6Form

    Private midEvento As String = ""
    ''' <summary>
    ''' Each object below is created by its field initializer when the form is instantiated, before
    ''' the constructor body runs, so none of them starts as Nothing.
    ''' </summary>
    Dim oParCalc As New o77ParametroCalculo
    Dim oEsoS2299Rem As New o77EsoS2299Rem
    Dim oEsoS2299RemMV As New o77EsoS2299RemMlVinc
    Dim oEsoS2299RemPJ As New o77EsoS2299RemPJud
    Dim oEsoS2299RemRec As New o77EsoS2299RemRec
    Dim oEsoS2299RemRecIt As New o77EsoS2299RemRecIt
    Dim oEsoS2299RemRecPlSauOp As New o77EsoS2299RemRecPlSauOp
    Dim oEsoS2299RemRecPlSauOpDep As New o77EsoS2299RemRecPlSauOpDep
    Dim oEsoS2299RemRecPAnt As New o77EsoS2299RemRecPAnt
    Dim oEsoS2299RemRecItPAnt As New o77EsoS2299RemRecItPAnt

    Dim oEstCUs As New o76EstrutExtCadastro
    Dim oTpPess As New o77TipoPessoa
    Dim oDep As New o76Dependente
    Dim sParam As String = ""
    Dim oExclEventos As New o77EsoExclEventos
    Dim lsUsrPrivInd As String = ""


    ''' <summary>
    ''' The company identification strings below start empty rather than Nothing, so string
    ''' operations on them do not fail before they are filled.
    ''' </summary>
    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
    Dim sNroCmpUs As String = ""

    'Required by the Windows Form Designer

    Public Sub sMontaGrid()
        With GridHeader
            .Clear()
            ' Visible rows are derived from the control height in steps of 230 units. A height of
            ' 4600 gives 20 rows, and a height of 2875 gives 12.5, which CInt rounds to even,
            ' giving 12.
            .Rows = CInt(GridHeader.Height / 230)

            ' Only row 0 receives titles, covering columns 0 through 46; column 17 is deliberately
            ' given an empty title. The remaining rows stay blank after Clear.
            .Row = 0
            .Col = 0
            .Text = "Sel."
            .Col = 1
            .Text = "Data"
            .Col = 2
            .Text = "Hora"
            .Col = 3
            .Text = "Cód.Emp."
            .Col = 4
            .Text = "Competência"
            .Col = 5
            .Text = "Nro.Filial"
            .Col = 6
            .Text = "Nome Filial"
            .Col = 7
            .Text = "CPF"
            .Col = 8
            .Text = "NIS"
            .Col = 9
            .Text = "Matr.Humanus"
            .Col = 10
            .Text = "Identificação Pessoa"
            .Col = 11
            .Text = "Matr.eSocial"
            .Col = 12
            .Text = "Tipo Categoria"
            .Col = 13
            .Text = "Tipo Vínculo"
            .Col = 14
            .Text = "Selecionado"
            .Col = 15
            .Text = "Exportado"
            .Col = 16
            .Text = "Evento"
            .Col = 17
            .Text = ""
            .Col = 18
            .Text = "Id.Evento"
            .Col = 19
            .Text = "Retificação"
            .Col = 20
            .Text = "Nro. Recibo"
            .Col = 21
            .Text = "Id.Ambiente"
            .Col = 22
            .Text = "Proc.Emissão"
            .Col = 23
            .Text = "Versão Proc.Emissão"
            .Col = 24
            .Text = "Tp.Inscr."
            .Col = 25
            .Text = "Nr.Inscrição"
            .Col = 26
            .Text = "Nome Trabalhador"
            .Col = 27
            .Text = "Ind.Mult.Vínculos"
            .Col = 28
            .Text = "Motivo Desligamento"
            .Col = 29
            .Text = "Data Deslig."
            .Col = 30
            .Text = "Av.Prévio Ind."
            .Col = 31
            .Text = "Proj.Av.Prév.Ind."
            .Col = 32
            .Text = "Ind.Pensão Alimentícia"
            .Col = 33
            .Text = "Perc.Pensão Alim."
            .Col = 34
            .Text = "Vlr. Pensão Alim."
            .Col = 35
            .Text = "Nro.Certidão de Óbito"
            .Col = 36
            .Text = "Nro.Processo Trabalhista"
            .Col = 37
            .Text = "Ind.Cumpr.Parcial Aviso Prévio"
            .Col = 38
            .Text = "Observação"
            .Col = 39
            .Text = "CNPJ Sucessora"
            .Col = 40
            .Text = "Data Fim Quarentena"
            .Col = 41
            .Text = "Emp.Consignado"
            .Col = 42
            .Text = "Inst.Consignatária"
            .Col = 43
            .Text = "Núm.Contrato"
            .Col = 44
            .Text = "Qtd.Dias Interm."
            .Col = 45
            .Text = "Novo CPF"
            .Col = 46
            .Text = "Nro. Recibo"
        End With
    End Sub

    ''' <summary>
    ''' Index is not used, so either option button runs the same validation and search.
    ''' </summary>
    Private Sub opCargaFolha_Click(ByRef Index As Short)
        Dim sComp_2 As String = ""

        ' Nothing happens until Len6 of the filter text equals 6. Any characters between the first
        ' four and the last two are dropped before validation.
        If Len6(oModObj.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            sComp_2 = VB.Left(oModObj.GetTextBoxValue(txeCompetFiltro), 4) &
                VB.Right(oModObj.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sComp_2) <> crEnumValCompetencia.CR_CompetenciaValida Then
                ' An invalid competence shows the message, returns focus to the filter and skips
                ' the search, so sBuscaFolhas never sees a bad value.
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            sBuscaFolhas()
        End If
    End Sub

    ''' <summary>
    ''' Every change to txeCompet, including partial typing, reloads the list through sCarregaLista.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim sComp_2 As String = ""

        ' The date range is cleared on every change, even an incomplete or invalid one, so dates
        ' from an earlier competence never remain beside a new filter.
        txeDataInicial.Text = ""
        txeDataFinal.Text = ""

        If Len6(CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            sComp_2 = VB.Left(CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) &
            VB.Right(CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            If oLib.CR_fValidaCompetencia(sComp_2) <> crEnumValCompetencia.CR_CompetenciaValida Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            sBuscaFolhas()
        End If
    End Sub

    ''' <summary>
    ''' Once the form is first displayed, it resizes itself to fit its controls, both growing and
    ''' shrinking.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        With Me
            .AutoSize = True
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        End With
    End Sub

    ''' <summary>
    ''' The base form is constructed first, and then InitializeComponents builds the controls and
    ''' wraps the numbered ones into control arrays.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opCargaFolha = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opCargaFolha_000, opCargaFolha_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on an explicit dispose (disposing True), not
            ' during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form dispose even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
