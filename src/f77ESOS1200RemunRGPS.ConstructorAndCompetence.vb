' Drives a form's two competence fields. Changing the main competence picks an option in opTpApur
' and reloads the list through sCarregaLista. A six-character filter competence that passes
' validation starts sBuscaFolhas. The constructor wraps designer setup with InitializeComponents,
' which builds the control arrays the handlers index into, so those arrays exist before any
' handler runs.
Imports VB = Microsoft.VisualBasic
Imports CR77Lib
Imports CRLib80
Imports CRErro80

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form
    ' Buscar parâmetro de cálculo onde se encontram os códigos dos
    ' eventos com datas referentes à 2001 - Plano Saúde
    Private oParCalc As New o77ParametroCalculo
    Private midEvento As String = ""
    Private oEsoS1200Rem As New o77EsoS1200Rem
    Private oEsoS1200RemMV As New o77EsoS1200RemMV
    Private oEsoS1200RemPJ As New o77EsoS1200RemPJ
    Private oEsoS1200RemRec As New o77EsoS1200RemRec
    Private oEsoS1200RemRecIt As New o77EsoS1200RemRecIt
    Private oEsoS1200RemRecPlSauOp As New o77EsoS1200RemRecPlSauOp
    Private oEsoS1200RemRecPlSauOpDep As New o77EsoS1200RemRecPlSauOpDep
    Private oEsoS1200RemRecPAnt As New o77EsoS1200RemRecPAnt
    Private oEsoS1200RemRecItPAnt As New o77EsoS1200RemRecItPAnt

    Private oEstCUs As New o76EstrutExtCadastro
    Private oTpPess As New o77TipoPessoa
    Private oDep As New o76Dependente
    Private sParam As String = ""
    Private oExclEventos As New o77EsoExclEventos
    Private lsUsrPrivInd As String = "" ' SISPRV-1069
    Private oParGlo As New o77ParametroGlobalESocial  ' HRS-2896
    Private oParFil As New o77ParametroFilialEsocial  ' HRS-2896
    Private oFilial As New o76Filial  ' HRS-2896
    Private oSauASO As New oSauASO  ' HRS-1807
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private iIdentifAmbiente As String = "" ' HRS-2088
    Private sNatJuridica As String = "" ' HRS-2088

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' A value ending in "13", such as "202313", selects opTpApur(3). Any other ending, such as
        ' "202312", selects opTpApur(2).
        If VB.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        ' The list reloads on every change, including each keystroke of a value that is still
        ' incomplete.
        sCarregaLista()
    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim sCompet As String = ""

        ' Shorter or longer values do nothing, so validation and the search wait until exactly six
        ' characters are present.
        If Len(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro)) = 6 Then
            ' With six characters, the first four and the last two cover the whole value, so
            ' "202401" yields sCompet "202401".
            sCompet = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompetFiltro), 2)
            ' A True result shows message 535, returns focus to the filter field and stops, so
            ' sBuscaFolhas runs only for a valid competence.
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
            sBuscaFolhas()
        End If

    End Sub

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' AutoSize is applied once the form is shown, and GrowAndShrink lets it both expand and
        ' contract to fit its controls.
        DirectCast(Me, System.Windows.Forms.Form).AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTpApur = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpApur_002, opTpApur_003, opTpApur_000, opTpApur_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only the component container is released here, and only when disposing is True. The
            ' base Dispose in Finally runs even if this throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
