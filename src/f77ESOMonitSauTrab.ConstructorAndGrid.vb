' Builds part of a form that shows records in a header grid whose captions cover workers, events,
' receipts and either medical-certificate or exam data. It also sizes and clears four text entries
' and reloads the list when the event option or the six-character competence field changes. The
' field mTipoEvento is shared state: the option click sets it, the competence handler and the
' option handler use it to decide whether to reload, and sMontaGrid reads it when it runs to
' choose which block of columns is visible. The constructor groups designer controls into indexed
' control arrays such as txCampo and opTipoEvento, which the other methods address by index.
' Dispose releases the designer components before the base form.
Option Explicit On
Imports VBLibrary

Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Fields declared with Dim at class level are private, the same as those declared Private.
    ''' This one starts as an empty string.
    ''' </summary>
    Dim midEvento As String = ""
    ''' <summary>
    ''' Each helper object below is created when the form is constructed and lives as long as the
    ''' form instance, so every method of the form sees the same instances.
    ''' </summary>
    Dim oEsoMonitSau As New o77EsoMonitSauTrab
    Private oEsoMonitSauExames As New o77EsoMonitSauExames
    Private oEsoExameToxTrab As New o77EsoExameToxTrab
    Dim oSauAvl As New o76SauAvaliacao
    Dim oHstExameCAGED As New o77RglHstExmCaged
    Dim oSauExmQI As New oSauExmQuadroI
    Dim oSauExmQII As New oSauExmQuadroII
    Private oExMdPes As New oSauExmPessNew
    Private oExclEventos As New o77EsoExclEventos
    Private lsUsrPrivInd As String = ""
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private oSauASO As New oSauASO
    ''' <summary>
    ''' These four values start as empty strings, not Nothing, until other code of the form assigns
    ''' them.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    ''' <summary>
    ''' Limits typing in the four txCampo entries this form uses. Indices 0, 1 and 8 take a single
    ''' character and index 9 takes up to 40 characters. The indices are those of the txCampo
    ''' control array, not the order of the designer controls.
    ''' </summary>
    Sub sDefineTamCampo()
        With txCampo
            .Item(0).MaxLength = 1
            .Item(1).MaxLength = 1
            .Item(8).MaxLength = 1
            .Item(9).MaxLength = 40
        End With
    End Sub

    ''' <summary>
    ''' Empties the same four txCampo entries whose lengths sDefineTamCampo sets. It also disables
    ''' cmdExames, which stays unusable until other code enables it again.
    ''' </summary>
    Private Sub sLimpaCampos()

        With txCampo
            .Item(0).Text = ""
            .Item(1).Text = ""
            .Item(8).Text = ""
            .Item(9).Text = ""
        End With

        cmdExames.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds only the header of GridHeader. Row 0 gets one caption per column and ColWidth sets
    ''' each width. A width of 0 hides a column but keeps its index, so column positions 0 to 50
    ''' mean the same for both event kinds and only their visibility changes.
    ''' </summary>
    Public Sub sMontaGrid()

        Dim mCont As Integer

        With GridHeader
            .Clear()

            ' Row count follows the control's current height at 230 per row. For example, a grid
            ' 4600 tall gets 4600 / 230 = 20 rows. A taller grid gets more rows each time this
            ' runs.
            .Rows = Me.GridHeader.Height / 230

            ' Row stays 0 for the whole method, so each Text assignment below writes a caption
            ' into the first row of the column just chosen with Col.
            .Row = 0
            ' Columns 0 to 50. Both branches below and the FixedAlignment loop at the end address
            ' exactly these 51 positions.
            .Cols = 51

            .Col = 0
            ' Column 0 gets a caption but zero width, so it exists in the grid while staying
            ' hidden.
            .ColWidth(0) = 0
            .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Sel."
            .Col = 1
            .ColWidth(1) = 1000
            .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Data"
            .Col = 2
            .ColWidth(2) = 1000
            .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Hora"
            .Col = 3
            .ColWidth(3) = 1000
            .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Cód.Emp."
            .Col = 4
            .ColWidth(4) = 1000
            .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Nro.Filial"
            .Col = 5
            .ColWidth(5) = 2500
            .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Nome Filial"
            .Col = 6
            .ColWidth(6) = 1300
            .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "CPF"
            .Col = 7
            .ColWidth(7) = 1300
            .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "NIS"
            .Col = 8
            .ColWidth(8) = 1300
            .ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Matr.Humanus"
            .Col = 9
            .ColWidth(9) = 1800
            .ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Identificação Pessoa"
            .Col = 10
            .ColWidth(10) = 1300
            .ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Matr.eSocial"
            .Col = 11
            .ColWidth(11) = 1500
            .ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Tipo Categoria"
            .Col = 12
            .ColWidth(12) = 2500
            .ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Tipo Vínculo"
            .Col = 13
            .ColWidth(13) = 1800
            .ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Início Intervalo Geração"
            .Col = 14
            .ColWidth(14) = 1800
            .ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Final Intervalo Geração"
            .Col = 15
            .ColWidth(15) = 1200
            .ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Data Geração"
            .Col = 16
            .ColWidth(16) = 1300
            .ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Selecionado"
            .Col = 17
            .ColWidth(17) = 1300
            .ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Exportado"
            .Col = 18
            .ColWidth(18) = 1000
            .ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Evento"
            .Col = 19
            .ColWidth(19) = 3500
            .ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Id.Evento"
            .Col = 20
            .ColWidth(20) = 1400
            .ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Retificação"
            .Col = 21
            .ColWidth(21) = 4000
            .ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Nro. Recibo"
            .Col = 22
            .ColWidth(22) = 1400
            .ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Id.Ambiente"
            .Col = 23
            .ColWidth(23) = 1400
            .ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Proc.Emissão"
            .Col = 24
            .ColWidth(24) = 2500
            .ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Versão Proc.Emissão"
            .Col = 25
            .ColWidth(25) = 1200
            .ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Tp.Inscr."
            .Col = 26
            .ColWidth(26) = 1500
            .ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Nr.Inscrição"
            .Col = 27
            .ColWidth(27) = 3500
            .ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Nome Trabalhador"
            .Col = 28
            .ColWidth(28) = 1200
            .ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = "Cod.Categ."
            .Col = 29
            ' Column 29 is hidden and has no caption for both event kinds.
            .ColWidth(29) = 0
            .ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .Text = ""

            ' Event kind 1 shows columns 30 to 42: ASO date, exam type and result, and the
            ' physician and monitoring-responsible identifiers. It hides columns 43 to 49. Any
            ' other value, including 2, does the reverse: it hides 30 to 42 and shows the exam
            ' columns 43 to 49.
            If mTipoEvento = 1 Then
                .Col = 30
                .ColWidth(30) = 1300
                .ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Data ASO"
                .Col = 31
                .ColWidth(31) = 1600
                .ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Tipo Exame Ocup."
                .Col = 32
                .ColWidth(32) = 1200
                .ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Resultado ASO"
                .Col = 33
                .ColWidth(33) = 1500
                .ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "CPF Médico"
                .Col = 34
                .ColWidth(34) = 1500
                .ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "NIS Médico"
                .Col = 35
                .ColWidth(35) = 3500
                .ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                .Text = "Nome Médico"
                .Col = 36
                .ColWidth(36) = 2500
                .ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Nro.CRM Médico"
                .Col = 37
                .ColWidth(37) = 1500
                .ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "UF CRM Médico"
                .Col = 38
                .ColWidth(38) = 1500
                .ColAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "CPF Resp.Monit."
                .Col = 39
                .ColWidth(39) = 1500
                .ColAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "NIS Resp.Monit."
                .Col = 40
                .ColWidth(40) = 3500
                .ColAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Nome Resp.Monit."
                .Col = 41
                .ColWidth(41) = 2500
                .ColAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Nro.CRM Resp.Monit."
                .Col = 42
                .ColWidth(42) = 1700
                .ColAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "UF CRM Resp.Monit."
                .Col = 43
                ' Columns 43 to 49 belong to the other event kind. Zero width and blank captions
                ' keep them hidden here.
                .ColWidth(43) = 0
                .ColAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 44
                .ColWidth(44) = 0
                .ColAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 45
                .ColWidth(45) = 0
                .ColAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 46
                .ColWidth(46) = 0
                .ColAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 47
                .ColWidth(47) = 0
                .ColAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 48
                .ColWidth(48) = 0
                .ColAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                .Col = 49
                .ColWidth(49) = 0
                .ColAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
            Else

                ' Mirror of the branch above. Columns 30 to 42 get zero width and empty captions,
                ' so the ASO and physician block takes no space for this event kind.
                .Col = 30
                .ColWidth(30) = 0
                .ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 31
                .ColWidth(31) = 0
                .ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 32
                .ColWidth(32) = 0
                .ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 33
                .ColWidth(33) = 0
                .ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 34
                .ColWidth(34) = 0
                .ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 35
                .ColWidth(35) = 0
                .ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                .Text = ""

                .Col = 36
                .ColWidth(36) = 0
                .ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 37
                .ColWidth(37) = 0
                .ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 38
                .ColWidth(38) = 0
                .ColAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 39
                .ColWidth(39) = 0
                .ColAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 40
                .ColWidth(40) = 0
                .ColAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 41
                .ColWidth(41) = 0
                .ColAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""

                .Col = 42
                .ColWidth(42) = 0
                .ColAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = ""
                ' Columns 43 to 49 carry the exam date, laboratory CNPJ, sequence code, examining
                ' physician with CRM number and state, and exam refusal for this event kind.
                .Col = 43
                .ColWidth(43) = 1200
                .ColAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Data Exame"
                .Col = 44
                .ColWidth(44) = 1600
                .ColAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "CNPJ Laboratório"
                .Col = 45
                .ColWidth(45) = 1600
                .ColAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Cod.Seq.Exame"
                .Col = 46
                .ColWidth(46) = 3500
                .ColAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Nome Médico Exame"
                .Col = 47
                .ColWidth(47) = 2500
                .ColAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Nro.CRM Médico Exame"
                .Col = 48
                .ColWidth(48) = 1700
                .ColAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "UF CRM Méd.Exame"
                .Col = 49
                .ColWidth(49) = 1500
                .ColAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                .Text = "Recusa Exame"
            End If
            ' Column 50 is set after the branch, so it is visible with a width of 4000 whatever
            ' the event kind.
            .Col = 50
            .ColWidth(50) = 4000
            .ColAlignment(50) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
            .Text = "Nro. Recibo"

            ' FixedAlignment centers the fixed header cells of all 51 columns. For those cells it
            ' takes the place of the bottom alignments set per column above.
            For mCont = 0 To 50
                .FixedAlignment(mCont) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            Next
        End With

    End Sub

    ''' <summary>
    ''' Maps the option index to the event kind: option 0 gives mTipoEvento 1 and option 1 gives 2.
    ''' Both kinds reload the list through sCarregaLista, and only kind 1 shows cmdExames. Any other
    ''' index still sets mTipoEvento but reloads nothing and leaves cmdExames as it was.
    ''' </summary>
    Private Sub opTipoEvento_Click(ByRef Index As Short)

        mTipoEvento = Index + 1

        If mTipoEvento = 1 Then
            sCarregaLista()
            cmdExames.Visible = True
        ElseIf mTipoEvento = 2 Then
            sCarregaLista()
            cmdExames.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Reloads the list only when the competence text is exactly 6 characters long. While the user
    ''' has typed five characters, or after a seventh, the handler exits without reloading. With a
    ''' six-character value, the reload still runs only for event kinds 1 and 2.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        If VB6Methods.Len6(CR77Lib.oModObj.GetTextBoxValue(txeCompet)) <> 6 Then
            Exit Sub
        End If
        If mTipoEvento = 1 Then
            sCarregaLista()
        ElseIf mTipoEvento = 2 Then
            sCarregaLista()
        End If

    End Sub

    ''' <summary>
    ''' After the form is shown, lets it size itself to fit its controls, both growing and shrinking
    ''' with them.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' Builds the form through InitializeComponents. That method creates the designer controls
    ''' first and then groups them into the indexed control arrays the other methods use, so those
    ''' arrays exist before any handler runs. ObjectIsInitializing stays raised for that whole
    ''' phase.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opTipoEvento = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTipoEvento_000, opTipoEvento_001})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Releases the designer component container only when called with disposing set to True and
    ''' the container exists. The base form's Dispose sits in Finally, so it still runs if releasing
    ''' the components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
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
