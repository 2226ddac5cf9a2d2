Partial Friend Class f77CadBenefPrevid
    Inherits VBLibrary.VB6Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opOrdem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opDtEnq As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public Label2 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opMtvSuspensao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opTpPenMorte As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public Label72 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)
    Public WithEvents opOrdem_001 As VBLibrary.VB6OptionButton
    Public WithEvents opOrdem_000 As VBLibrary.VB6OptionButton
    Public WithEvents opDtEnq_002 As VBLibrary.VB6OptionButton
    Public WithEvents opDtEnq_001 As VBLibrary.VB6OptionButton
    Public WithEvents opDtEnq_000 As VBLibrary.VB6OptionButton
    Public WithEvents Label1_000 As VBLibrary.VB6Label
    Public WithEvents cmdPLst_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdPLst_000 As VBLibrary.VB6CommandButton
    Public WithEvents Label1_001 As VBLibrary.VB6Label
    Public WithEvents Label2_000 As VBLibrary.VB6Label
    Public WithEvents opMtvSuspensao_001 As VBLibrary.VB6OptionButton
    Public WithEvents opMtvSuspensao_000 As VBLibrary.VB6OptionButton
    Public WithEvents Label2_001 As VBLibrary.VB6Label
    Public WithEvents opTpPenMorte_001 As VBLibrary.VB6OptionButton
    Public WithEvents opTpPenMorte_000 As VBLibrary.VB6OptionButton
    Public WithEvents Label2_003 As VBLibrary.VB6Label
    Public WithEvents Label2_002 As VBLibrary.VB6Label
    Public WithEvents Label72_041 As VBLibrary.VB6Label

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opMtvSuspensao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opMtvSuspensao_001, opMtvSuspensao_000})
        Label2 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label2_001, Label2_003, Label2_002, Label2_000})
        opTpPenMorte = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTpPenMorte_001, opTpPenMorte_000})
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001, cmdPLst_000})
        Label72 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label72_041})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_001, Label1_000})
        opOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opOrdem_001, opOrdem_000})
        opDtEnq = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opDtEnq_002, opDtEnq_001, opDtEnq_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
