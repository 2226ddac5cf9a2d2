' Form code that lays out the header of the event grid and re-saves, as one batch, every S1060 row
' generated at a given date and time. sMontaGrid writes the 34 column captions in row 0 and
' chooses which columns merge. fSalvaColetivoEventosTabela reads ESO_S1060_TAB_AMB_TRABALHO
' through oSQL.CR_Traduz, copies the operation and validity dates typed on the form into oEsoS1060
' for each row, saves it, writes an audit line, then calls sCarregaLista and sLimpaCampos.
' InitializeComponents builds the txCampo and txeCampo control arrays whose indexes the save code
' reads.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form
	
	'----------------------------------------------------------f77ESOS1060AmbTrab
	'---- SISTEMA    : ESOCIAL
	'---- OBJETIVO   : Ambientes de trabalho
	'---- FRM        : Padrao
	'---- Criado     : /06/2022
	'--------------------------------------------------------------------------------

    Dim midEvento As String = ""

    ''' <summary>
    ''' Business object that fSalvaColetivoEventosTabela fills and saves once per matching row;
    ''' after the loop it still holds the last row's values, which the audit text uses.
    ''' </summary>
    Dim oEsoS1060 As New o77EsoS1060AmbTrab

    Dim oEsoSLCRisco As New o77EsoSauLotCrgRisco
    Dim oSauMpRsc As New o76SauMapaRiscoNew

    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial

    Dim oGRPS As New oGRPS

    Dim lsUsrPrivInd As String = ""

    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    Dim HcodLotacaoAmbiente As String = ""
    Dim HnrInscAmbiente As String = ""
    Dim HDescrAmbiente As String = ""
    Dim HnmAmb As String = ""
    Dim iIdentifAmbiente As String = ""
    Dim sNatJuridica As String = ""

    'Exigido pelo Windows Form Designer

    Sub sMontaGrid()

        ' Redraw stays off while the 34 header cells are written and is restored at the end, so
        ' the grid repaints once.
        GridHeader.Redraw = False
        GridHeader.Clear()
        ' Row count follows the control height at 230 units per row; a height of 4600 gives 20
        ' rows.
        GridHeader.Rows = GridHeader.Height / 230

        GridHeader.Row = 0

        '1
        GridHeader.Col = 0
        GridHeader.Text = "Data"
        '2
        GridHeader.Col = 1
        GridHeader.Text = "Hora"
        '3
        GridHeader.Col = 2
        GridHeader.Text = "Cód.Emp."
        '4
        GridHeader.Col = 3
        GridHeader.Text = "Nro.Filial"
        '5
        GridHeader.Col = 4
        GridHeader.Text = "Nome Filial"
        '6
        GridHeader.Col = 5
        GridHeader.Text = "Operação"
        '7
        GridHeader.Col = 6
        GridHeader.Text = "Selec." 
        '8
        GridHeader.Col = 7
        GridHeader.Text = "Exportado" 
        '9
        GridHeader.Col = 8
        GridHeader.Text = "Evento"
        '10
        GridHeader.Col = 9
        GridHeader.Text = ""
        '11
        GridHeader.Col = 10
        GridHeader.Text = "Id.Evento"
        '12
        GridHeader.Col = 11
        GridHeader.Text = "Id.Ambiente"
        '13
        GridHeader.Col = 12
        GridHeader.Text = "Proc.Emissão"
        '14
        GridHeader.Col = 13
        GridHeader.Text = "Versão Proc.Emissão"
        '15
        GridHeader.Col = 14
        GridHeader.Text = "Tp.Inscr."
        '16
        GridHeader.Col = 15
        GridHeader.Text = "Nr.Inscrição"
        '17
        GridHeader.Col = 16
        GridHeader.Text = "Início Validade"
        '18
        GridHeader.Col = 17
        GridHeader.Text = "Fim Validade"
        '19
        GridHeader.Col = 18
        GridHeader.Text = "Código do Ambiente"
        '20
        GridHeader.Col = 19
        GridHeader.Text = "Tipo Inscr.Amb."
        '21
        GridHeader.Col = 20
        GridHeader.Text = "Inscr.Ambiente"
        '22
        GridHeader.Col = 21
        GridHeader.Text = "Lotação Ambiente"
        '23
        GridHeader.Col = 22
        GridHeader.Text = "Local Ambiente"
        '24
        GridHeader.Col = 23
        GridHeader.Text = "Descrição Ambiente"
        '25
        GridHeader.Col = 24
        GridHeader.Text = "Nome do Ambiente"
        '26
        GridHeader.Col = 25
        GridHeader.Text = ""
        '27
        GridHeader.Col = 26
        GridHeader.Text = ""
        '28
        GridHeader.Col = 27
        GridHeader.Text = ""
        '29
        GridHeader.Col = 28
        GridHeader.Text = ""
        '30
        GridHeader.Col = 29
        GridHeader.Text = "Alt.In.Validade"
        '31
        GridHeader.Col = 30
        GridHeader.Text = "Alt.Fim Validade"
        '32
        GridHeader.Col = 31
        GridHeader.Text = "Nro. Recibo"
        '33
        GridHeader.Col = 32
        GridHeader.Text = ""
        '34
        GridHeader.Col = 33
        GridHeader.Text = ""

        ' Columns 5 to 8 (Operação, Selec., Exportado, Evento) are the only ones left unmerged, so
        ' equal adjacent values in them stay separate cells; every other column may merge.
        With GridHeader
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True
            .MergeCol(5) = False
            .MergeCol(6) = False
            .MergeCol(7) = False
            .MergeCol(8) = False
            .MergeCol(9) = True
            .MergeCol(10) = True
            .MergeCol(11) = True
            .MergeCol(12) = True
            .MergeCol(13) = True
            .MergeCol(14) = True
            .MergeCol(15) = True
            .MergeCol(16) = True
            .MergeCol(17) = True
            .MergeCol(18) = True
            .MergeCol(19) = True
            .MergeCol(20) = True
            .MergeCol(21) = True
            .MergeCol(22) = True
            .MergeCol(23) = True
            .MergeCol(24) = True
            .MergeCol(25) = True
            .MergeCol(26) = True
            .MergeCol(27) = True
            .MergeCol(28) = True
            .MergeCol(29) = True
            .MergeCol(30) = True
            .MergeCol(31) = True
            .MergeCol(32) = True
            .MergeCol(33) = True
        End With

        GridHeader.Redraw = True

    End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
	End Sub

    Private Function fSalvaColetivoEventosTabela(ByVal DataGeracao As String, ByVal HoraGeracao As String)

        Dim oRs1 As Recordset
        Dim sSql1 As String = ""
        Dim iResp As Short

        ' The new generation date and time come from the current clock, not from the parameters,
        ' which only select the rows to rewrite.
        Dim lsDataGeracao As DateTime = Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim lsHoraGeracao As String = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' An argument that is not a valid date or time ends the function before any query runs,
        ' leaving the table and form untouched.
        If Not IsDate(DataGeracao) OrElse Not IsDate(HoraGeracao) Then
            Exit Function
        End If

        ' The @ and $[ ] markers around the date and time are for oSQL.CR_Traduz, which turns this
        ' text into the SQL actually executed from CR_SQLGerado.
        sSql1 = sSql1 & " SELECT * FROM ESO_S1060_TAB_AMB_TRABALHO"
        sSql1 = sSql1 & " WHERE DataGeracao = @" & DataGeracao
        sSql1 = sSql1 & " AND HoraGeracao = $[" & HoraGeracao & "]"

        If oSQL.CR_Traduz(sSql1, False) = True Then
            oRs1 = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            ' When translation fails, the message and the translated SQL are shown and nothing is
            ' read or saved.
            iResp = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function ' vbExit
        End If

        If Not oRs1.EOF Then

            With oEsoS1060

                ' Only the first row's Operacao is compared with txCampo(5), which is txcampo_000;
                ' when it already matches, no row is saved, yet the list is still reloaded and the
                ' fields cleared below.
                If oRs1.Fields("Operacao").Value <> txCampo(5).Text Then

                    'Atualizando a tabela 
                    'de originais para 
                    'eSocial
                    While Not oRs1.EOF

                        .idEvento = oRs1.Fields("idEvento").Value
                        ' MontaSetID is called with idEvento taken from the row and before any
                        ' form value is assigned, so the assignments that follow take effect over
                        ' whatever it sets.
                        .MontaSetID()
                        .DataGeracao = lsDataGeracao
                        .HoraGeracao = lsHoraGeracao
                        ' Receipt number and export flag are cleared on every rewritten row,
                        ' whatever the stored values were.
                        .nroRecibo = ""
                        .Exportado = ""

                        .Operacao = txCampo(5).Text

                        ' txeCampo(0) to (3) are txeCampo_002, _003, _000 and _001 in that order,
                        ' as built in InitializeComponents.
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText

                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' A new event id is computed from the inscription type and number and the
                        ' row's Evento, replacing the id used for MontaSetID before Salva(1) runs.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, oRs1.Fields("Evento").Value)

                        .Salva(1)

                        oRs1.MoveNext()

                    End While

                    ' The audit line is built once after the loop from the last row's values, e.g.
                    ' "S1060 Alteração Coletiva <date> - <time> Operação: <operation>" followed
                    ' only by the date fields that are not empty.
                    Dim lsAuditRelat As String = ""

                    lsAuditRelat = ""
                    lsAuditRelat = lsAuditRelat & "S1060 "
                    lsAuditRelat = lsAuditRelat & "Alteração Coletiva "
                    lsAuditRelat = lsAuditRelat & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao

                    If .dtIniValidade <> "" Then
                        lsAuditRelat = lsAuditRelat & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        lsAuditRelat = lsAuditRelat & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        lsAuditRelat = lsAuditRelat & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        lsAuditRelat = lsAuditRelat & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    oAudit.CR_Registra(lsAuditRelat)

                End If

            End With

            Call sCarregaLista()
            Call sLimpaCampos()


        End If


        ' oRs1 is closed on every path that reaches here, whether or not rows were found.
        oRs1.Close()

    End Function

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Autosizing is turned on only once the form is shown, letting it grow or shrink to fit
        ' its controls.
        CType(Me, System.Windows.Forms.Form).AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' The order of elements in each control array sets the indexes used elsewhere, e.g. txCampo(5)
    ''' is txcampo_000 and txeCampo(2) is txeCampo_000, so reordering them changes which box the
    ''' save code reads.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_000, optAlteracao_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_020, txcampo_014, txcampo_005, txcampo_006, txcampo_007, txcampo_000, txcampo_001, txcampo_002, txcampo_003, txcampo_008, txcampo_018, txcampo_019, txcampo_017, txcampo_004})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_007, Label1_008, Label1_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is disposed only when disposing is true, and the base Dispose runs in Finally
        ' even if that call throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
