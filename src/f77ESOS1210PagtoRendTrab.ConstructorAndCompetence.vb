' Builds the payment-reporting form, creating its business objects as fields when the form is
' constructed. It checks the competence filter as the user types, sizes the form to its content
' once shown, and frees designer components on disposal.
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    Private midEvento As String = ""
    Private oEsoS1210RendTrab As New o77EsoS1210RendTrab
    Private oEsoS1210RendTrabPag As New o77EsoS1210RendTrabPag
    Private oEsoS1210RendTrabPagI As New o77EsoS1210RendTrabPagI
    Private oEsoS1210RendTrabPagP As New o77EsoS1210RendTrabPagP
    Private oEsoS1210RendTrabPagR As New o77EsoS1210RendTrabPagR
    Private oDep As New o76Dependente
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oExclEventos As New o77EsoExclEventos
    Private sParam As String = ""
    Private lsUsrPrivInd As String = ""

    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    'Required by the Windows Form Designer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    Private Sub txeCompetFiltro_Change() Handles txeCompetFiltro.Change
        Dim iValComp As CRLib80.crEnumValCompetencia
        Dim sComp As String = ""
        ' Validation runs only when the entered value reaches exactly six characters; shorter
        ' partial input is ignored.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro)) = 6 Then
            ' Joins the first four and last two characters, so a six-character value such as
            ' "202405" is rebuilt unchanged as "202405".
            sComp = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(Me.txeCompetFiltro), 2)
            iValComp = CR77Lib.oLib.CR_fValidaCompetencia(sComp)
            ' Any nonzero validation result shows message 535 and returns focus to the filter
            ' field.
            If iValComp <> 0 Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                Me.txeCompetFiltro.SetFocus()
            End If
        End If
    End Sub

    Private Sub Me_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Auto-sizing is set on Shown, so the form fits its controls once displayed.
        DirectCast(Me, System.Windows.Forms.Form).AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()

        Me.txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(Me.txCampo_009, Me.txCampo_008, Me.txCampo_001, Me.txCampo_000)
        Me.opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(Me.opRet_001, Me.opRet_000)
        Me.lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(Me.lstDados_000, Me.lstDados_001)
        Me.cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(Me.cmdTodDes_001)
        Me.cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(Me.cmdTodSel_001)
        MyBase.ObjectIsInitializing = False

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so base disposal still runs if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
