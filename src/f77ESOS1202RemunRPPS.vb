' Defines the designer part of a form: once InitializeComponent has built the individual controls,
' InitializeComponents groups them into indexed control arrays. The class also declares form-level
' state for the form's other methods. ObjectIsInitializing on the base form is set while the
' arrays are built and cleared afterwards.
Imports System.Byte
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports CRCnxMgr80.CRConexao
Imports HGeraXML2_5.notasFiscaisSoc
Imports HGeraXML2_5.notasFiscaisSoc.objS1202

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

#Region "Código gerado pelo Windows Form Designer"

    '--- Componentes
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These stay Nothing until the constructor's call to InitializeComponents fills them from
    ''' already-created controls.
    ''' </summary>
    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    '--- Código exigido pelo Windows Form Designer
    '--- Não o modifique usando o editor de código.

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Field initializers run right after this call and before InitializeComponents.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing when no container-owned components exist. When disposing is
            ' False, managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This is in Finally so the base form is disposed even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

#Region "Declaração de Variáveis"
    Dim midEvento As String = ""

    Dim oParCalc As New o77ParametroCalculo

    ''' <summary>
    ''' Declared without New, so this stays Nothing until it is assigned.
    ''' </summary>
    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    Dim oEsoS1202Rem As New o77EsoS1202Rem
    Dim oEsoS1202RemPJ As New o77EsoS1202RemPJ

    Dim oEsoS1202RemRec As New o77EsoS1202RemRec
    Dim oEsoS1202RemRecIt As New o77EsoS1202RemRecIt
    Dim oEsoS1202RemRecPlSauOp As New o77EsoS1202RemRecPlSauOp
    Dim oEsoS1202RemRecPlSauOpDep As New o77EsoS1202RemRecPlSauOpDep
    Dim oEsoS1202RemRecPAnt As New o77EsoS1202RemRecPAnt
    Dim oEsoS1202RemRecItPAnt As New o77EsoS1202RemRecItPAnt


    Dim oEstCUs As New o76EstrutExtCadastro
    Dim oTpPess As New o77TipoPessoa
    Dim oDep As New o76Dependente

    ''' <summary>
    ''' These arrays have no bounds and are Nothing until sized or assigned.
    ''' </summary>
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short

    Dim sParam As String = ""

    Dim iMetodoRateio As Short

    Dim FolhaAberta As Boolean

    Dim idUtlFichaRateio As Short


    Dim oExclEventos As New o77EsoExclEventos
    Dim lsUsrPrivInd As String = ""

    Dim X As Short

    '-- Objetos de parametro (global, filial e soc)
    Dim oParGlo As New o77ParametroGlobalESocial
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial

    Dim oSauASO As New oSauASO
    ''' <summary>
    ''' Despite its prefix, this is a Boolean that defaults to False.
    ''' </summary>
    Dim iExclGeracao As Boolean
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""

    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    ''' <summary>
    ''' Declared with no type, so it is an Object holding Nothing.
    ''' </summary>
    Dim dtIniValidade
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""
    Dim iTipoMatricula As Short
    Dim lCompetIniVal As Integer
#End Region

End Class
