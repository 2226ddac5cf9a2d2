Imports CRResMgr80
Imports CRProg80
Imports VBLibrary
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1000TabInfEmpregador
    Inherits VBLibrary.VB6Form
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    Dim X As Short
    Dim bHistAnterior As Boolean
    Dim iExclGeracao As Boolean
    ''' <summary>
    ''' Object lets a cleared date stay empty instead of turning into Date's default value. CDate on
    ''' DBNull.Value throws InvalidCastException, so test for DBNull before converting. The same
    ''' applies to every date held As Object here.
    ''' </summary>
    Dim dtIniValidade As Object
    ''' <summary>
    ''' Short fields hold -32768 to 32767. Assigning a larger value, such as 40000, raises
    ''' OverflowException under VB's default overflow checking, so read input into a wider type
    ''' first.
    ''' </summary>
    Dim classTrib As Short
    Dim natJuridica As Short
    Dim indCooperativa As Short
    Dim indConstrutora As Short
    Dim dtEmissaoCertificado As Object
    Dim dtVenctoCertificado As Object
    Dim dtProtRenovacao As Object
    Dim dtDou As Object
    Dim pagDou As Short
    Dim indAcordoIsencaoMulta As Short
    Dim indSituacaoEspecial As Short
    Dim indDesFolha As Short
    Dim indOptRegEletron As Short
    Dim indSitPF As Short
    Dim tpAmb As Short
    'Historico dos dados originais para uma eventual exclusão da geração
    ''' <summary>
    ''' Each H field must be filled from the stored record before its working twin is overwritten.
    ''' Copying afterwards would store the edited value, and undoing a generation would then restore
    ''' nothing.
    ''' </summary>
    Dim HdtIniValidade As Object
    Dim HdtFimValidade As Object
    Dim HclassTrib As Short
    Dim HnatJuridica As Short
    Dim HindCooperativa As Short
    Dim HindConstrutora As Short
    ''' <summary>
    ''' Double keeps binary fractions, so a rate is stored as the nearest binary value. Compare
    ''' history values against working values with rounding rather than with =.
    ''' </summary>
    Dim Hfap As Double
    Dim HdtEmissaoCertificado As Object
    Dim HdtVenctoCertificado As Object
    Dim HdtProtRenovacao As Object
    Dim HdtDou As Object
    Dim HpagDou As Short
    Dim HindAcordoIsencaoMulta As Short
    Dim HindSituacaoEspecial As Short
    Dim iFilialResp As Short
    Dim HindDesFolha As Short
    Dim HindOptRegEletron As Short
    Dim HindSitPF As Short
    Dim HtpAmb As Short
    '----------------------------------------------------------'
    '.NET (escrita necessária para geração do arquivo XML)
    Dim SHDataGeracao As Object
    Dim SHNroFilial As Short
    Dim SHNroOcorrencia As Short
    'ESOCIAL 2021'
    '----------------------------------'

    'ESOCIAL 2021 Historico----
    '----------------------------------'

    'Esocial 7.0 - identifica se o regime próprio é de unidade gestora única
    Dim esferaOP As Short
    Dim poderOP As Short
    ''' <summary>
    ''' Double cannot hold most cent amounts exactly. For example, 0.1 + 0.2 gives
    ''' 0.30000000000000004, so round to two places before comparing or writing the amount.
    ''' </summary>
    Dim vrTetoRem As Double
    ''' <summary>
    ''' Its history twin is HindOpcCP, without the v, and vindPorte pairs with HindPorte in the same
    ''' way.
    ''' </summary>
    Dim vindOpcCP As Short

    'Historico
    Dim HesferaOP As Short
    Dim HpoderOP As Short
    ''' <summary>
    ''' Keep in step with vrTetoRem. Both are Double, so a restore reproduces the working value only
    ''' if both went through the same rounding.
    ''' </summary>
    Dim HvrTetoRem As Double
    ''' <summary>
    ''' History twin of vindOpcCP. The name does not follow the usual H plus working-name pattern.
    ''' </summary>
    Dim HindOpcCP As Short

#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer
    Public txcampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

#End Region
End Class
