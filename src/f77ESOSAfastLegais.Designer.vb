Partial Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    Public WithEvents opTipoEvento_001 As VBLibrary.VB6OptionButton
    Public WithEvents opTipoEvento_000 As VBLibrary.VB6OptionButton
    Public WithEvents txCampo_000 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_001 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_008 As VBLibrary.VB6TextBox
    Public WithEvents txCampo_009 As VBLibrary.VB6TextBox
    Public WithEvents cmdTodDes_004 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_004 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_004 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_000 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_000 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_000 As VBLibrary.VB6CheckedListBox
    Public WithEvents lstDados_001 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodSel_001 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodDes_001 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_002 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_002 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_002 As VBLibrary.VB6CommandButton
    Public WithEvents lstDados_003 As VBLibrary.VB6CheckedListBox
    Public WithEvents cmdTodDes_003 As VBLibrary.VB6CommandButton
    Public WithEvents cmdTodSel_003 As VBLibrary.VB6CommandButton
    Public WithEvents opRet_001 As VBLibrary.VB6OptionButton
    Public WithEvents opRet_000 As VBLibrary.VB6OptionButton
    Public WithEvents txcampo_004 As VBLibrary.VB6TextBox

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call InitializeComponent()

        Me.opTipoEvento = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(new VBLibrary.VB6OptionButton() {Me.opTipoEvento_001, Me.opTipoEvento_000})

        Me.txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(new VBLibrary.VB6TextBox() {Me.txcampo_004, Me.txCampo_000, Me.txCampo_001, Me.txCampo_008, Me.txCampo_009})

        Me.opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(new VBLibrary.VB6OptionButton() {Me.opRet_001, Me.opRet_000})

        Me.cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(new VBLibrary.VB6CommandButton() {Me.cmdTodDes_004, Me.cmdTodDes_000, Me.cmdTodDes_001, Me.cmdTodDes_002, Me.cmdTodDes_003})

        Me.cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(new VBLibrary.VB6CommandButton() {Me.cmdTodSel_004, Me.cmdTodSel_000, Me.cmdTodSel_001, Me.cmdTodSel_002, Me.cmdTodSel_003})

        Me.lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(new VBLibrary.VB6CheckedListBox() {Me.lstDados_004, Me.lstDados_000, Me.lstDados_001, Me.lstDados_002, Me.lstDados_003})

        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de form para limpar a lista de componentes.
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
End Class
