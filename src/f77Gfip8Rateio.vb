Option Strict Off
Option Explicit On

Imports ADODB
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	Private oRmgOcor As oRemagOcorr
	Private oRmgTrab As oRemagTrabRateio
	Private oRmgTrabLot As o77RemagTrabLotac
	Private oRmgLog As oRemagLog
	Private dsetmteI As ADODB.Recordset 'Tabela remag_mte_inclusao
	Private dsetmteG As ADODB.Recordset 'Tabela remag_mte_grps
	Private dsetext As ADODB.Recordset 'Tabela remag_unv_extratos
	Private dsetpff As ADODB.Recordset 'Tabela rmg_pff_fichas
	''' <summary>
	''' This array and the others declared without bounds stay Nothing until ReDim sizes them, so
	''' UBound or indexing before that throws.
	''' </summary>
	Private vtCodFolha() As String
	Private vtCompetFolha() As Integer
	''' <summary>
	''' Object elements take any value under Option Strict Off, so converting one to Date happens at
	''' run time, and a value that is not a date fails there rather than at compile time.
	''' </summary>
	Private vtDtInicVigencia() As Object
	Private vtDtFimVigencia() As Object
	Private vtTpFol() As Short
	Private vtCaracFolha() As Short
	Private vtCodFolha13() As String
	Private vtCompetFolha13() As Integer
	Private vtDtInicVigencia13() As Object
	Private vtDtFimVigencia13() As Object
	Private vtTpFol13() As Short
	Private vtCaracFolha13() As Short
	Private vtCodFolhaCp13() As String
	Private vtCompetFolhaCp13() As Integer
	Private vtDtInicVigenciaCp13() As Object
	Private vtDtFimVigenciaCp13() As Object
	Private vtTpFolCp13() As Short
	Private vtCaracFolhaCp13() As Short
	Private llCompetencia As Integer
	Private llCompetencia13 As Integer
	Private SalFam As Double
	Private SalMat As Double
	Private SalMat13 As Double
	Private RemSem13 As Double
	Private Rem13 As Double
	Private BaseCalc13 As Double
	Private MultVinc As Double
	Private VlrCompensado As Double
	Private TtSalFam As Double
	Private TtSalMat As Double
	Private TtSalMat13 As Double
	'Variaveis de suporte para Previdencia Complementar (PrevSocial)
	Private AvPrevio As Double
	Private AvPrevio13 As Double
	''' <summary>
	''' Short covers -32768 to 32767, and with VB's default overflow checking, counting past 32767
	''' raises an overflow error instead of wrapping to a negative number.
	''' </summary>
	Private NrReg13 As Short
	'     Variavel que controlará as categorias de trabalhador
	Private vtFilial() As Object
	Private vrFaseProc As Short
	Private compet_ant As Integer
	Private compet_post As Integer
	''' <summary>
	''' Under Option Strict Off, comparisons and arithmetic on these Object fields are late bound
	''' and resolved at run time; until assigned they hold Nothing.
	''' </summary>
	Private DtInicio As Object
	Private dtFim As Object
	' Inclusao das Variaveis abaixo para manter os mesmos dados de empresa,
	' independente da tela em que esteja navegando
	' Variavel utlizada como contador de strings no laco de codigo  com LINE INPUT
	Private contSens As Short
	Private lgOcorr As Short
	' Variavel utlizada para verificar se a linha HRE deve ser gerada
	' Variaveis para reconhecer a existencia dos registros no arquivo
	Private ArqSefip As Short
	' Variaveis de controle
	''' <summary>
	''' Boolean fields start as False, so each of these flags reads False until code sets it.
	''' </summary>
	Private GrTp2021 As Boolean
	Private GrTp1012 As Boolean
	Private IdMovDef As Boolean 'Flag para indicar Movimentações provenientes de Férias gozadas
	Private ContrDesc As Double 'Valor de contr. descontado do empregado
	Private VlrDevPrev As Double 'Valor de devol. de Previdencia Social
	Private RemAfAcidSM As Double 'Remuneração Afastament Temporário - Acidente de Trabalho
	Private RecComplFGTS As Double 'Recomposicao FGTS - Lei Comp 110/2001
	Private BaseCalc13Cpl As Double 'Base de cálculo constituida a partir de componentes de remuneração (usado para FGTS)
	Private Rem13PrevSoc As Double 'Remuneração de 13o salario - Previdência Social
	Private tbEmpUnif() As String
	Private tbEmp() As String
	Private tbFil() As Short
	Private tbFilUni() As Short
	Private iIndEmp As Short
	Private iNrEmpProc As Short
	Private gpaCodGrps As Short
	Private gpaTipoRecolhimento As Short
	Private gpaTipoEmpresaTomador As Short
	''' <summary>
	''' Branch numbers here and in tbFil, tbFilUni and vFilial are Short, so a branch number above
	''' 32767 does not fit and raises an overflow error on assignment.
	''' </summary>
	Private gpaNroFilial As Short
	Private vtCdRec() As Object
	Private FolhaAberta As Boolean
	Private IdInicio As Short
	'Campos para geração arquivo movimentação do sefip
	Private vtColab() As Integer
	'Variaveis para carregamento das Filiais / Lotações para rateio de tributos
	Private fFolhasCarregadas As Boolean
	Private vFilial() As Short
	Private vLotacao() As String
	''' <summary>
	''' Dim at class level declares a Private field, so these two have the same access as the
	''' Private fields above.
	''' </summary>
	Dim iMetodoRateio As Short
	Dim IdAtestSCtrPatr As Short

#Region "Form Designer"
	''' <summary>
	''' The Windows Forms designer regenerates the declarations in this region, so hand edits here
	''' can be overwritten when the form is opened and saved in the designer.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' These control arrays are Public fields, not WithEvents, so a Handles clause cannot name
	''' them; their buttons' events can only be bound through WithEvents button fields or
	''' AddHandler.
	''' </summary>
	Public opIndRecFgts As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public opIndRecGrps As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public cmdPLst As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public opFinalidade As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
#End Region
End Class
