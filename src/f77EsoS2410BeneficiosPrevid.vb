' Holds the designer-side state of a form that works with three benefit event objects, the eSocial
' global and branch parameter objects, an event-exclusion object and a branch object. The
' constructor runs InitializeComponents, which raises the base ObjectIsInitializing flag, lets
' InitializeComponent create the individually named controls, and then groups them into indexed
' control arrays before clearing the flag. Dispose releases the designer's component container and
' then the base form.
Option Explicit On

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77EsoS2410BeneficiosPrevid
  Inherits VBLibrary.VB6Form

  'Requerido pelo Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' These arrays stay Nothing until InitializeComponents runs, and their indices follow the array
  ''' literals rather than the name suffixes: opAlter(0) is opAlter_002, and opRet(0) is opRet_001.
  ''' </summary>
  Public opAlter As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
  Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
  Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
  Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
  Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
  ''' <summary>
  ''' txCampo indices 0 to 3 map to txCampo_000, _001, _008 and _009, so index 2 is txCampo_008.
  ''' </summary>
  Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

  Private midEvento As String = ""
  Private oEsoS2410BnPrv As New o77EsoS2410BenPrevid
  Private oEsoS2416BnPrv As New o77EsoS2416BenPrevid
  Private oEsoS2420BnPrv As New o77EsoS2420BenPrevid

  Private oResumo As CRResMgr80.CRGerenciadorResumos
  Private lsUsrPrivInd As String = ""
  Private X As Short

  Private oParGlo As New o77ParametroGlobalESocial
  Private oParFil As New o77ParametroFilialEsocial
  Private oExclEventos As New o77EsoExclEventos
  Private oFilial As New o76Filial

  Private iExclGeracao As Boolean
  Private sTipoEmpresa As String = ""
  Private sNrInEmpresa As String = ""
  Private vtESTipoCategoria() As TD_ESTipoCategoria
  Private vtESTipoVinculo() As TD_ESTipoVinculo
  Private iFilialResp As Short
  Private idEvExcl As Boolean
  Private mTipoAlteracao As Short  '1 - Inclusão    2 - Exclusão    3 - Alteração
  Private dtIniValidade As Object  'Solução utilizada para que o msef.dll não quebre ao tentar fazer um cast de Object para Date ao enviar esse parâmetro.
  Private iIdentifAmbiente As String = ""

  Private sNatJuridica As String = ""
  Private iTipoMatricula As Short

  <System.Diagnostics.DebuggerNonUserCode()>
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    opAlter = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opAlter_002, opAlter_000, opAlter_001})
    opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
    cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
    cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
    lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
    txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_008, txCampo_009})
    MyBase.ObjectIsInitializing = False
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally block makes the base Dispose run even if disposing the component container
    ' throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

End Class
