Option Strict Off
Option Explicit On

''' <summary>
''' S-1030 - Tabela de Cargos/Empregos Públicos: the rows of ESO_S1030_TAB_CARGO through
''' o77ESOS1030Cargos, in the manner of the S-1060 screen. The competence typed in txeCompet lists
''' the generations ("date - time - branch"); choosing one lists its positions in GridHeader, and
''' a row of the grid fills the fields. The toolbar edits and saves the row (Salva(2)) and deletes
''' the row, or the whole generation when it was chosen in the list. No XML writer exists for
''' S-1030, so the screen doesn't export.
''' </summary>
Friend Class f77ESOS1030TabCargos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Set by the communication panel through CR_IdEvento and emptied on unload. While it holds a
    ''' value, each activation lists only that event's generation, and CmdBusca_Click adds it to the
    ''' filter of the rows it reads.
    ''' </summary>
    Dim midEvento As String = ""
    ''' <summary>
    ''' Shared by the handlers: CmdBusca_Click lists rows through it, GridHeader_Click leaves the
    ''' chosen row in it, and SALVA writes back over that same state, so a save acts on the last row
    ''' clicked.
    ''' </summary>
    Dim oEsoS1030 As New o77ESOS1030Cargos
    ''' <summary>
    ''' Filled from P_Priv.Cargo at load and passed to CR_f76ChecaUsrPriv before each save and each
    ''' delete.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    ' True while a generation chosen in the list, not a grid row, is the target of a delete.
    Dim iExclGeracao As Boolean
    Dim X As Short

    ''' <summary>
    ''' Fields 0 to 5 hold the key and state (date, time, company, branch, position code, operation)
    ''' and stay locked. Fields 6 to 9 hold the export flags, the description and the receipt
    ''' number.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    ''' <summary>
    ''' The four validity dates: start and end, then the new start and end.
    ''' </summary>
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_004, txCampo_005, txCampo_006, txCampo_007, txCampo_008, txCampo_009})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_000, txeCampo_001, txeCampo_002, txeCampo_003})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        CR77Lib.setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        lsUsrPrivInd = P_Priv.Cargo
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        ' The screen moves among four toolbar patterns: this idle one, "2212200" after a
        ' generation is chosen, "2122200" after a grid row is chosen, and "2211100" while editing.
        CRTBAR1.CR_SetBarra("2222200")
        With oEsoS1030
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        ' The grid and the locks are set up before the competence is written, because writing it
        ' fires the listing at once.
        sMontaGrid()
        sBloqueiaCampos(True)
        ' Setting the competence raises txeCompet_Change, which lists the month's generations.
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)
    End Sub

    ''' <summary>
    ''' The event the communication panel opens the screen on: its generation is listed when the form
    ''' is activated.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles Me.Activate
        ' This runs on every activation, so coming back to the form while an event is set replaces
        ' the competence list with that event's generation again.
        If midEvento <> "" Then sCarregaTelaId()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Emptied so that the next opening without an event falls back on the competence list.
        midEvento = ""
    End Sub

    ''' <summary>Lists the generation of midEvento alone and chooses it.</summary>
    Private Sub sCarregaTelaId()
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = "SELECT DataGeracao, HoraGeracao, NroFilial FROM ESO_S1030_TAB_CARGO WHERE IdEvento = ?"
        ' The event id goes in as a parameter rather than being joined into the SQL text. Its
        ' declared size is its length, and never below 1.
        cmd.Parameters.Append(cmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(midEvento)), midEvento))
        rs = cmd.Execute()
        ' With no row, the list is left as it was. With rows, only the first one is read.
        If Not rs.EOF Then
            lstLista.Clear()
            ' The "000#" format pads the branch to four digits, so 7 becomes "0007" and Mid(text,
            ' 25, 4) reads it back whole.
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            lstLista.Selected(0) = True
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    ''' <summary>
    ''' Lists the generations up to the end of the competence, newest first, down to the newest one
    ''' before the month (as the sibling screens do).
    ''' </summary>
    Private Sub sCarregaLista()
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim iAno As Short
        Dim iMes As Short
        Dim dPrimeiroDia As Object
        Dim dUltimoDia As Object

        On Error GoTo TrataErro
        ' A freshly built list has nothing chosen, so a delete can't aim at a generation yet.
        iExclGeracao = False
        ' Until six characters are typed the list is left untouched, so partial input raises no
        ' message.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then GoTo Saida
        ' A nonzero result marks an invalid competence: message 535 is shown and focus goes back
        ' to the field.
        If oLib.CR_fValidaCompetencia(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Saida
        End If
        ' The text is yyyymm, so the year is the first four characters and the month the last two.
        ' Option Strict Off turns them into Short.
        iAno = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
        iMes = Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        ' Both bounds are dd/mm/yyyy strings. Month 3 is padded to "03", and CR_fUltimoDiaMes
        ' supplies the day that closes the month.
        dPrimeiroDia = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
        dUltimoDia = VBLibrary.VB6Methods.Format6(oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
        lstLista.Clear()

        ' DISTINCT leaves one line per generation, since one generation holds many positions.
        sSQL = "SELECT DISTINCT DataGeracao, HoraGeracao, NroFilial FROM ESO_S1030_TAB_CARGO"
        ' The $[, @ and % markers are left for oSQL.CR_Traduz, which builds the statement that is
        ' actually run. On failure, the message carries both its error text and the generated SQL.
        sSQL = sSQL & " WHERE CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' Only the upper bound is in the query; the lower bound is applied in the reading loop.
        sSQL = sSQL & " AND DataGeracao <= @" & dUltimoDia
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' Newest first is what lets the loop stop at the first generation older than the month.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        If Not oSQL.CR_Traduz(sSQL, False) Then
            X = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Competência", 0)
            GoTo Saida
        End If
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Do While Not rs.EOF
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            ' DateDiff counts the days from the row's date to the first of the month, so a
            ' positive value means the row is older. That row has already been added, and then
            ' reading stops. For example, with rows on days 20 and 3 of the month, then days 28
            ' and 10 of the month before, the list shows the first three.
            If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dPrimeiroDia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then Exit Do
            rs.MoveNext()
        Loop
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume Saida
    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            ' Both run after CmdBusca_Click, which doesn't touch the flag, so a delete now aims at
            ' the whole generation.
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    ''' <summary>Lists the positions of the generation chosen in lstLista.</summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        On Error GoTo TrataErro
        If lstLista.Text = "" Then Exit Sub
        sMontaGrid()
        With oEsoS1030
            ' The list text has fixed positions: date in characters 1-10, time in 14-21, branch in
            ' 25-28.
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = Mid(lstLista.Text, 25, 4)
            ' True asks for every row of the generation, read in turn with LeProximo while Retorno
            ' is 0. GridHeader_Click sets False to read the one row it keys.
            .TotalSet = True
            If midEvento <> "" Then .idEvento = midEvento
            .MontaSet()
            ' A nonzero result on the first read leaves the empty grid that sMontaGrid built.
            If .Retorno <> 0 Then GoTo Saida
            ' Cutting back to the header row makes AddItem append directly under it instead of
            ' after the filler rows.
            GridHeader.Rows = 1
            Do While .Retorno = 0
                ' Tab-separated cells follow the column order of vTitulo; column 5 is left empty.
                GridHeader.AddItem(.DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & .CodCargo & Chr(9) & "" & Chr(9) & .descCargo & Chr(9) & .Operacao & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) & .Evento & Chr(9) & .idEvento & Chr(9) & .dtIniValidade & Chr(9) & .dtFimValidade & Chr(9) & .nroRecibo, -1)
                .LeProximo()
            Loop
            ' Short results are padded back to the filler count. For example, a grid 2300 high
            ' keeps 10 rows even with three positions. The filler rows have no date, which is what
            ' GridHeader_Click checks.
            If GridHeader.Rows < GridHeader.Height / 230 Then GridHeader.Rows = GridHeader.Height / 230
        End With
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Saida
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        ' The filler rows have no date: a click there returns the screen to its idle state.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
            Exit Sub
        End If
        With oEsoS1030
            ' The key comes from columns 0 to 4 and the operation from column 7, the same
            ' positions CmdBusca_Click wrote.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CodCargo = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False
            .MontaSet()
            ' If the row can't be read, the fields and the toolbar keep what they showed before.
            If .Retorno <> 0 Then GoTo Saida
            ' Fields 0 to 5 mirror the key now held by the object. SALVA reads back only fields 6
            ' to 9 and the date masks.
            txCampo(0).Text = .DataGeracao
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = .NroFilial
            txCampo(4).Text = .CodCargo
            txCampo(5).Text = .Operacao
            txCampo(6).Text = .IndExportacao
            txCampo(7).Text = .Exportado
            txCampo(8).Text = .descCargo
            txCampo(9).Text = .nroRecibo
            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt
        End With
        CRTBAR1.CR_SetBarra("2122200")
        ' Picking a row switches delete to this one row.
        iExclGeracao = False
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Saida
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                ' Only fields 6 to 9 and the date masks open; the key stays locked.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlt, 0) = False Then Exit Sub
                ' The object holds the row GridHeader_Click read; only the fields open to edit
                ' change.
                With oEsoS1030
                    .IndExportacao = txCampo(6).Text
                    .Exportado = txCampo(7).Text
                    .descCargo = txCampo(8).Text
                    .nroRecibo = txCampo(9).Text
                    ' FormattedText carries the mask's literal characters along with the digits.
                    .dtIniValidade = txeCampo(0).FormattedText
                    .dtFimValidade = txeCampo(1).FormattedText
                    .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                    .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                    ' BuscaChave runs on the key the object already holds, before Salva(2) writes.
                    .BuscaChave()
                    .Salva(2)
                    If .Retorno = 0 Then
                        ' Only on success is the change audited with its full key and the grid
                        ' read again to show it.
                        oAudit.CR_Registra("S1030 Cargos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & .CodCargo)
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                    End If
                End With
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) = False Then Exit Sub
                If iExclGeracao Then
                    ' The whole-generation prompt shows the date and time taken from the list
                    ' text, and its default answer is No.
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> vbYes Then GoTo Saida
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo Saida
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1030
                    If iExclGeracao Then
                        ' Branch 0 makes Exclui delete the whole generation.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                    Else
                        ' The row's key comes from the locked fields that GridHeader_Click filled.
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .CodCargo = txCampo(4).Text
                    End If
                    .Exclui()
                    If .Retorno = 0 Then
                        ' For a whole generation, the audit line shows branch 0.
                        oAudit.CR_Registra("S1030 Cargos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                    End If
                End With
                ' This runs whether or not Exclui returned 0. After a generation is deleted, the
                ' list is reloaded (which also clears the flag) and the grid is emptied. After a
                ' row is deleted, the generation is read again.
                If iExclGeracao Then
                    sCarregaLista()
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
        End Select
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Saida
    End Sub

    Private Sub sMontaGrid()
        Dim i As Short
        ' Headers and widths pair by index with the cells written by CmdBusca_Click. A width of 0
        ' hides the empty column 5.
        Dim vTitulo() As String = {"Data", "Hora", "Cód.Emp.", "Nro.Filial", "Cód.Cargo", "", "Descrição", "Operação", "Selec.", "Exportado", "Evento", "Id.Evento", "Início Validade", "Fim Validade", "Nro. Recibo"}
        Dim vLargura() As Short = {1000, 900, 900, 900, 1500, 0, 3000, 900, 700, 900, 800, 3400, 1200, 1200, 3000}

        GridHeader.Redraw = False
        GridHeader.Clear()
        GridHeader.Cols = 15
        ' One row per 230 units of the grid's height, so the grid starts full of blank filler
        ' rows.
        GridHeader.Rows = GridHeader.Height / 230
        For i = 0 To 14
            GridHeader.TextMatrix(0, i) = vTitulo(i)
            GridHeader.ColWidth(i) = vLargura(i)
        Next i
        GridHeader.Redraw = True
    End Sub

    ''' <summary>True locks the fields open to edit; the key fields are always locked.</summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 9
            ' Fields 0 to 5 stay locked whatever pTipo is. Field 7, for example, locks when pTipo
            ' is True and opens when it is False.
            txCampo(i).Locked = (i < 6) Or pTipo
        Next i
        For i = 0 To 3
            ' The date masks are disabled rather than locked.
            txeCampo(i).Enabled = Not pTipo
        Next i
    End Sub

    Private Sub sLimpaCampos()
        Dim i As Short
        For i = 0 To 9
            txCampo(i).Text = ""
        Next i
        For i = 0 To 3
            txeCampo(i).Text = ""
        Next i
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selecting from the first character lets typing replace the whole competence.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Set once the form is shown, so it grows or shrinks to fit its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

End Class
