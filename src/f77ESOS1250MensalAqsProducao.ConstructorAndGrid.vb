' Defines the form that lays out and fills a header grid (GridHeader) of records tied to an event
' identifier. The grid has date and time, company and branch, selection and export flags, event
' ids, inscription numbers, acquisition and producer amounts, invoice and process details. The
' form keeps one instance of each business object as fields, shared by its other methods.
' sMontaGrid must run before any rows are written, because it clears the grid and sets the 55
' column headers. Unloading the form resets midEvento, showing the form turns on auto-sizing, and
' the filter button runs the same routine as the search button.
Option Explicit On
Imports VBLibrary.MSFlexGridLib
Partial Friend Class f77ESOS1250MensalAqsProducao
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Starts as an empty string, not Nothing, and Form_Unload sets it back to empty, so a value
    ''' set while the form is open does not outlive its unload.
    ''' </summary>
    Dim midEvento As String = ""

    ''' <summary>
    ''' Each of these objects is created with the form instance (As New), so every open form has its
    ''' own set, shared by all of the form's methods rather than created per call.
    ''' </summary>
    Dim oEsoS1250 As New o77ESOS1250AqsProd
    Dim oExclEventos As New o77EsoExclEventos
    Dim oEsoGpsAqs As New o77EsoGpsAqsProducao
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Both start as empty strings, so comparisons or concatenation on them work before anything
    ''' assigns a value.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    'Required by the Windows Form Designer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_003, txCampo_002, txCampo_000, txCampo_001})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As System.Boolean)
        ' Try/Finally makes sure the base class Dispose still runs even if disposing the designer
        ' components throws.
        Try
            ' Designer components are released only on an explicit Dispose (disposing True) and
            ' only if the designer created the container. During finalization, managed objects are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the form's own resources are released whatever happened above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the header layout of GridHeader from scratch. For each column it selects the cell
    ''' with .Col, then sets width, header and cell alignment, the caption in row 0, and merge
    ''' behaviour. Calling it again wipes any loaded data, because the grid is cleared first.
    ''' </summary>
    Public Sub sMontaGrid()

        With GridHeader
            ' Clear empties the text of every cell but keeps the current row and column counts;
            ' the counts are set again just below.
            .Clear()

            ' The row count comes from the control height at 230 twips per row. For example, a
            ' height of 4600 gives 4600 / 230 = 20 rows. The Double result is rounded, not
            ' truncated, when it is assigned to the whole-number property.
            .Rows = GridHeader.Height / 230
            ' Columns are numbered 0 to 54, and each block below configures exactly one index.
            ' Adding a column means raising this count and adding a block with the next index.
            .Cols = 55
            ' Row 0 stays selected for the whole method, so each .Text assignment below writes a
            ' header caption into the cell picked by the preceding .Col.
            .Row = 0
            ' Painting is switched off while the 55 columns are configured, so the grid is not
            ' redrawn after every property change. It is switched back on at the end of the
            ' method.
            .Redraw = False
            .Col = 0
            ' A width of 0 hides column 0 and its blank caption, but its cells can still hold
            ' values that code reads by column index.
            .ColWidth(0) = 0
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = AlignmentSettings.flexAlignLeftCenter
            .Text = ""
            ' MergeCol True lets adjacent identical cells in this column merge. That only has
            ' effect if the grid's MergeCells setting allows merging, and nothing here sets it.
            ' Columns 0 to 32 allow it, while 33 to 54 do not.
            .MergeCol(0) = True

            .Col = 1
            ' Widths are in twips, the grid's unit, so 1000 is about 0.69 inch.
            .ColWidth(1) = 1000
            .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Data"
            .MergeCol(1) = True

            .Col = 2
            .ColWidth(2) = 1000
            .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Hora"
            .MergeCol(2) = True

            .Col = 3
            .ColWidth(3) = 1000
            .FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Cód.Emp."
            .MergeCol(3) = True

            .Col = 4
            .ColWidth(4) = 1200
            .FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Competência"
            .MergeCol(4) = True

            .Col = 5
            .ColWidth(5) = 1000
            .FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(5) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro.Filial"
            .MergeCol(5) = True

            .Col = 6
            .ColWidth(6) = 3500
            .FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
            ' Names are left-aligned like other free text, while codes, dates and flags are
            ' centred.
            .ColAlignment(6) = AlignmentSettings.flexAlignLeftCenter
            .Text = "Nome Filial"
            .MergeCol(6) = True

            .Col = 7
            .ColWidth(7) = 800
            .FixedAlignment(7) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Selec."
            .MergeCol(7) = True

            .Col = 8
            .ColWidth(8) = 800
            .FixedAlignment(8) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(8) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Exportado"
            .MergeCol(8) = True

            .Col = 9
            .ColWidth(9) = 800
            .FixedAlignment(9) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(9) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Evento"
            .MergeCol(9) = True

            .Col = 10
            ' Column 10 is hidden the same way as column 0: zero width and no caption.
            .ColWidth(10) = 0
            .FixedAlignment(10) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(10) = AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(10) = True

            .Col = 11
            .ColWidth(11) = 3500
            .FixedAlignment(11) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(11) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Evento"
            .MergeCol(11) = True

            .Col = 12
            .ColWidth(12) = 1600
            .FixedAlignment(12) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(12) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Ind.Apuração"
            .MergeCol(12) = True

            .Col = 13
            .ColWidth(13) = 1500
            .FixedAlignment(13) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(13) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Período Apuração"
            .MergeCol(13) = True

            .Col = 14
            .ColWidth(14) = 1500
            .FixedAlignment(14) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(14) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Retificação"
            .MergeCol(14) = True

            .Col = 15
            .ColWidth(15) = 4000
            .FixedAlignment(15) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(15) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Recibo Retorno"
            .MergeCol(15) = True

            .Col = 16
            .ColWidth(16) = 1200
            .FixedAlignment(16) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(16) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Ambiente"
            .MergeCol(16) = True

            .Col = 17
            .ColWidth(17) = 1200
            .FixedAlignment(17) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(17) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Proc.Emissão"
            .MergeCol(17) = True

            .Col = 18
            ' Column 18 gets a caption, but its zero width keeps it from view.
            .ColWidth(18) = 0
            .FixedAlignment(18) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(18) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Id.Segmento"
            .MergeCol(18) = True

            .Col = 19
            .ColWidth(19) = 1800
            .FixedAlignment(19) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(19) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Versão Proc.Emissão"
            .MergeCol(19) = True

            .Col = 20
            .ColWidth(20) = 1200
            .FixedAlignment(20) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(20) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr."
            .MergeCol(20) = True

            .Col = 21
            .ColWidth(21) = 1600
            .FixedAlignment(21) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(21) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nr.Inscrição"
            .MergeCol(21) = True

            .Col = 22
            .ColWidth(22) = 1600
            .FixedAlignment(22) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(22) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr.Adquir."
            .MergeCol(22) = True

            .Col = 23
            .ColWidth(23) = 1800
            .FixedAlignment(23) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(23) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nr.Inscrição Adquirente"
            .MergeCol(23) = True

            .Col = 24
            .ColWidth(24) = 1800
            .FixedAlignment(24) = AlignmentSettings.flexAlignCenterCenter
            ' Amount columns (24, 29 to 32, 36 to 39, 45 to 47 and 51 to 53) are right-aligned so
            ' that figures line up by their last digit.
            .ColAlignment(24) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Total Aquisição"
            .MergeCol(24) = True

            .Col = 25
            .ColWidth(25) = 1600
            .FixedAlignment(25) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(25) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Tp.Inscr.Produdor"
            .MergeCol(25) = True

            .Col = 26
            .ColWidth(26) = 1800
            .FixedAlignment(26) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(26) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nr.Inscrição Produdor"
            .MergeCol(26) = True

            .Col = 27
            .ColWidth(27) = 2500
            .FixedAlignment(27) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(27) = AlignmentSettings.flexAlignLeftCenter
            .Text = "Nome Produtor"
            .MergeCol(27) = True

            .Col = 28
            .ColWidth(28) = 7000
            .FixedAlignment(28) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(28) = AlignmentSettings.flexAlignLeftCenter
            .Text = "Tipo Aquisição"
            .MergeCol(28) = True

            .Col = 29
            .ColWidth(29) = 1800
            .FixedAlignment(29) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(29) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Bruto Produtor"
            .MergeCol(29) = True

            .Col = 30
            .ColWidth(30) = 1800
            .FixedAlignment(30) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(30) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Contr.Prev. Prod."
            .MergeCol(30) = True

            .Col = 31
            .ColWidth(31) = 1800
            .FixedAlignment(31) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(31) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Gilrat Desc.Prod."
            .MergeCol(31) = True

            .Col = 32
            .ColWidth(32) = 1800
            .FixedAlignment(32) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(32) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Senar Desc. Prod"
            .MergeCol(32) = True

            .Col = 33
            .ColWidth(33) = 1400
            .FixedAlignment(33) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(33) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Série NF"
            ' From column 33 on, merging is turned off, so invoice and process values in
            ' neighbouring rows always show in their own cells, even when they are equal.
            .MergeCol(33) = False

            .Col = 34
            .ColWidth(34) = 1400
            .FixedAlignment(34) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(34) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Número NF"
            .MergeCol(34) = False

            .Col = 35
            .ColWidth(35) = 1400
            .FixedAlignment(35) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(35) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Dt.Emissão NF"
            .MergeCol(35) = False

            .Col = 36
            .ColWidth(36) = 1800
            .FixedAlignment(36) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(36) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Bruto NF"
            .MergeCol(36) = False

            .Col = 37
            .ColWidth(37) = 1800
            .FixedAlignment(37) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(37) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Contr.Prev.NF"
            .MergeCol(37) = False

            .Col = 38
            .ColWidth(38) = 1800
            .FixedAlignment(38) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(38) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Gilrat Desc.NF"
            .MergeCol(38) = False

            .Col = 39
            .ColWidth(39) = 1800
            .FixedAlignment(39) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(39) = AlignmentSettings.flexAlignRightCenter
            .Text = "VLr.Senar Desc.NF"
            .MergeCol(39) = False

            .Col = 40
            .ColWidth(40) = 2000
            .FixedAlignment(40) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(40) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Processo Prod."
            .MergeCol(40) = False

            .Col = 41
            ' Columns 41 to 43 are hidden, with blank captions, like columns 0 and 10.
            .ColWidth(41) = 0
            .FixedAlignment(41) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(41) = AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(41) = False

            .Col = 42
            .ColWidth(42) = 0
            .FixedAlignment(42) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(42) = AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(42) = False

            .Col = 43
            .ColWidth(43) = 0
            .FixedAlignment(43) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(43) = AlignmentSettings.flexAlignCenterCenter
            .Text = ""
            .MergeCol(43) = False

            .Col = 44
            .ColWidth(44) = 1800
            .FixedAlignment(44) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(44) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Cód.Susp.Processo"
            .MergeCol(44) = False

            .Col = 45
            .ColWidth(45) = 1800
            .FixedAlignment(45) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(45) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Contr.Prev.N.Ret."
            .MergeCol(45) = False

            .Col = 46
            .ColWidth(46) = 1800
            .FixedAlignment(46) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(46) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Gilrat Desc.N.Ret."
            .MergeCol(46) = False

            .Col = 47
            .ColWidth(47) = 1800
            .FixedAlignment(47) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(47) = AlignmentSettings.flexAlignRightCenter
            .Text = "VLr.Senar Desc.N.Ret."
            .MergeCol(47) = False

            .Col = 48
            .ColWidth(48) = 2000
            .FixedAlignment(48) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(48) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Ind. opc. prod. rural"
            .MergeCol(48) = False

            .Col = 49
            .ColWidth(49) = 2000
            .FixedAlignment(49) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(49) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Processo Adq."
            .MergeCol(49) = False

            .Col = 50
            .ColWidth(50) = 1800
            .FixedAlignment(50) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(50) = AlignmentSettings.flexAlignCenterCenter
            ' Columns 50 to 53 repeat the captions of 44 to 47. The first group follows "Nro.
            ' Processo Prod." (column 40), the second follows "Nro. Processo Adq." (column 49), so
            ' identical headers are told apart only by position.
            .Text = "Cód.Susp.Processo"
            .MergeCol(50) = False

            .Col = 51
            .ColWidth(51) = 1800
            .FixedAlignment(51) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(51) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Contr.Prev.N.Ret."
            .MergeCol(51) = False

            .Col = 52
            .ColWidth(52) = 1800
            .FixedAlignment(52) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(52) = AlignmentSettings.flexAlignRightCenter
            .Text = "Vlr.Gilrat Desc.N.Ret."
            .MergeCol(52) = False

            .Col = 53
            .ColWidth(53) = 1800
            .FixedAlignment(53) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(53) = AlignmentSettings.flexAlignRightCenter
            .Text = "VLr.Senar Desc.N.Ret."
            .MergeCol(53) = False

            .Col = 54
            .ColWidth(54) = 4000
            .FixedAlignment(54) = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(54) = AlignmentSettings.flexAlignCenterCenter
            .Text = "Nro. Recibo"
            .MergeCol(54) = False

            ' Re-enabling Redraw paints the grid once with the final layout of all 55 columns.
            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Cancel is left untouched, so the unload always goes ahead; the only work done is resetting
    ''' midEvento.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
    End Sub

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The cast reaches the Windows Forms AutoSize property directly. Setting it in Shown,
        ' after the form's controls are laid out, lets the form size itself around them.
        DirectCast(Me, System.Windows.Forms.Form).AutoSize = True
        ' GrowAndShrink lets the form both enlarge and shrink to fit its contents, and prevents
        ' manual resizing by the user.
        AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' The filter button simply delegates to CmdBusca_Click, so both buttons run the same search.
    ''' Any change to that handler changes what filtering does too.
    ''' </summary>
    Private Sub cmdFiltrar_Click() Handles cmdFiltrar.Click
        CmdBusca_Click()
    End Sub
End Class
