' When activated with a non-empty midEvento, the form queries ESO_S1010_TAB_RUBRICA for that
' IdEvento through a parameterized ADODB command and shows the first matching row in lstLista as
' generation date, time and branch number, then selects it. Callers set the id through CR_IdEvento
' before activation, because Form_Activate is the only place that reads it. F4 either goes back
' through the toolbar or exports GridHeader with the tag "S1010", depending on whether the grid
' cell holds text.
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    'Variáveis tabela de Permissões

    Dim X As Short

    Private oRub As o76Rubricas
    Private bHistAnterior As Boolean
    Dim iExclGeracao As Boolean

    'Handles de variáveis para alteração
    Dim dtIniValidade As Object
    Dim HdtIniValidade, HdtFimValidade As Object
    Dim HnatRubrica As Short
    Dim HcodIncidCP, HcodIncidIRRF, HcodIncidFGTS, HcodIncidSIND As Short
    Dim HextDecisaoCP0 As Short
    Dim HextDecisaoCP1 As Short
    Dim HextDecisaoCP2 As Short
    Dim HextDecisaoCP3 As Short
    Dim HextDecisaoCP4 As Short
    Dim HextDecisaoCP5 As Short
    Dim HextDecisaoCP6 As Short
    Dim HextDecisaoCP7 As Short
    Dim HextDecisaoCP8 As Short
    Dim HextDecisaoCP9 As Short
    Dim HextDecisaoCP10 As Short
    Dim HextDecisaoCP11 As Short
    Dim HextDecisaoCP12 As Short
    Dim HextDecisaoCP13 As Short
    Dim HextDecisaoCP14 As Short
    Dim HextDecisaoCP15 As Short

    Dim HextDecisaoCPRP1 As Short
    Dim HextDecisaoCPRP2 As Short
    Dim HextDecisaoCPRP3 As Short
    Dim HextDecisaoCPRP4 As Short
    Dim HextDecisaoCPRP5 As Short
    Dim HextDecisaoCPRP6 As Short
    Dim HextDecisaoCPRP7 As Short
    Dim HextDecisaoCPRP8 As Short
    Dim HextDecisaoCPRP9 As Short
    Dim HextDecisaoCPRP10 As Short
    Dim HextDecisaoCPRP11 As Short
    Dim HextDecisaoCPRP12 As Short
    Dim HextDecisaoCPRP13 As Short
    Dim HextDecisaoCPRP14 As Short
    Dim HextDecisaoCPRP15 As Short
    Dim HextDecisaoCPRP16 As Short

    Dim iFilialResp As Short

    Dim vtESINSS() As TD_ESINSS
    Dim vtESIRRF() As TD_ESIRRF
    Dim vtESFGTS() As TD_ESFGTS
    Dim vtESSIND() As TD_ESSIND
    Dim vtESCPRP() As TD_ESSIND

    Private components As System.ComponentModel.IContainer

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' Only Form_Activate reads this value, so it must be set before the form is activated
            ' for the load to happen.
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate

        ' An empty id skips the query and leaves lstLista unchanged; every activation with an id
        ' set runs the query again.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        With GridHeader
            If KeyCode = Keys.F4 Then
                ' An empty cell makes F4 act as "back", after parking the grid cursor at column 0,
                ' row 1; any text sends the grid to GridToXcell instead.
                If Trim(.Text) = "" Then
                    .Col = 0
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBotaoVoltar)
                Else
                    GridToXcell(GridHeader, "S1010")
                End If
            End If
        End With

    End Sub

    Private Sub sCarregaTelaId()

        Dim sSql As String = ""

        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1010_TAB_RUBRICA"
        sSql = sSql & " WHERE IdEvento = ?"

        ' A Nothing id becomes an empty string, so Len and the parameter value both work on a
        ' string.
        Dim sIdEvento As String = If(midEvento, "")
        Dim Comando As New ADODB.Command
        Comando.ActiveConnection = HSIS.BDConexao
        Comando.CommandText = sSql
        ' The declared size is at least 1, so an id of "ABC" gives size 3 and an empty id gives
        ' size 1.
        Comando.Parameters.Append(Comando.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(sIdEvento), 1), sIdEvento))

        Dim RecordSet As ADODB.Recordset
        RecordSet = Comando.Execute()

        With RecordSet
            ' Only the first row is used; when no row matches, the list is not cleared.
            If Not .EOF Then
                lstLista.Clear()
                With oEsoS1010
                    ' With the "000#" mask, branch 7 shows as "0007".
                    lstLista.AddItem(RecordSet.Fields("DataGeracao").Value & " - " & RecordSet.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(RecordSet.Fields("NroFilial").Value, "000#", 0, 0), -1)
                End With
                ' Index 0 is the entry just added, since the list was cleared first.
                lstLista.Selected(0) = True

            End If
        End With
        RecordSet.Close()

    End Sub

End Class
