Option Strict Off
Option Explicit On

''' <summary>
''' S-2260 - Convocação para Trabalho Intermitente: the rows of ESO_S2260_CONVTRABINTERM through
''' o77ESOS2260CvTrInt, in the manner of the worker event screens. The competence typed in txeCompet
''' lists the generations of its month ("date - time - branch"); choosing one lists its calls in
''' GridHeader, and a row of the grid fills the fields. The toolbar edits and saves the call
''' (Salva(2)) and deletes it, or the whole generation when it was chosen in the list. No XML writer
''' exists for S-2260, so the screen doesn't export.
''' </summary>
Friend Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Set only through CR_IdEvento and emptied in Form_Unload. While it holds a value, each
    ''' activation lists its generation, and sBuscaGeracao lists only the calls that carry it.
    ''' </summary>
    Dim midEvento As String = ""
    ''' <summary>
    ''' One instance is used for listing, reading a row, saving and deleting, so its properties
    ''' carry the current key from one handler to the next. The loop in sBuscaGeracao overwrites it
    ''' too, so after a reload it holds the last row listed, not the chosen one.
    ''' </summary>
    Dim oEsoS2260 As New o77ESOS2260CvTrInt
    ''' <summary>
    ''' The privilege indicator that CR_f76ChecaUsrPriv checks before SALVA and EXCLUI.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    ' True while a generation chosen in the list, not a grid row, is the target of a delete.
    Dim iExclGeracao As Boolean
    Dim X As Short

    Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    ''' <summary>
    ''' Indexes 0 to 17 follow the order of vTitulo in InitializeComponents, which is not the grid's
    ''' column order.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    Protected Overrides Sub InitializeComponents()
        Dim vTitulo() As String = {"Data Geração", "Hora Geração", "Cód.Empresa", "Nro.Filial", "Identificação", "Cód.Convocação", "Nome", "Matrícula", "Id.Evento", "Início", "Fim", "Prev.Pagto.", "Cód.Horário", "Jornada", "Selec.", "Exportado", "Ind.Retific.", "Nro.Recibo"}
        Dim aCampo(17) As VBLibrary.VB6TextBox
        Dim lbl As VBLibrary.VB6Label
        Dim i As Short

        MyBase.ObjectIsInitializing = True
        CRTBAR1 = New CRToolBar80.CRTBAR()
        CRTBAR1.Name = "CRTBAR1"
        CRTBAR1.Dock = System.Windows.Forms.DockStyle.Top
        Dim lblCompet As New VBLibrary.VB6Label()
        lblCompet.Text = "Competência"
        lblCompet.AutoSize = True
        lblCompet.Location = New System.Drawing.Point(8, 50)
        txeCompet = New VBLibrary.VB6MaskEdBox()
        txeCompet.Name = "txeCompet"
        txeCompet.Mask = "####\/##"
        txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        txeCompet.Location = New System.Drawing.Point(90, 46)
        txeCompet.Size = New System.Drawing.Size(65, 20)
        lstLista = New VBLibrary.VB6ListBox()
        lstLista.Name = "lstLista"
        lstLista.Location = New System.Drawing.Point(8, 74)
        lstLista.Size = New System.Drawing.Size(181, 264)
        GridHeader = New VBLibrary.VB6MSFlexGrid()
        GridHeader.Name = "GridHeader"
        GridHeader.FixedCols = 0
        GridHeader.SelectionMode = VBLibrary.MSFlexGridLib.SelectionModeSettings.flexSelectionByRow
        GridHeader.Location = New System.Drawing.Point(196, 46)
        GridHeader.Size = New System.Drawing.Size(760, 292)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {CRTBAR1, lblCompet, txeCompet, lstLista, GridHeader})
        ' The fields in rows of four under the grid, each with its label.
        For i = 0 To 17
            lbl = New VBLibrary.VB6Label()
            lbl.Text = vTitulo(i)
            lbl.AutoSize = True
            lbl.Location = New System.Drawing.Point(8 + (i Mod 4) * 236, 351 + (i \ 4) * 30)
            aCampo(i) = New VBLibrary.VB6TextBox()
            aCampo(i).Name = "txCampo_" & Format(i, "000")
            aCampo(i).Location = New System.Drawing.Point(98 + (i Mod 4) * 236, 348 + (i \ 4) * 30)
            aCampo(i).Size = New System.Drawing.Size(130, 20)
            Me.Controls.Add(lbl)
            Me.Controls.Add(aCampo(i))
        Next i
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(aCampo)
        Me.ClientSize = New System.Drawing.Size(964, 500)
        Me.Name = "f77EsoS2260ConvTrabInterm"
        Me.Text = "S-2260 - Convocação para Trabalho Intermitente"
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        ' The value is read once, on load, and used for every later privilege check.
        lsUsrPrivInd = P_Priv.ConvTrabInterm
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")
        With oEsoS2260
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        ' The grid is built and the fields are locked before the competence is set, because the
        ' Change handler that follows rebuilds the grid and may fill the list.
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
        ' Runs on every activation, not only the first, until Form_Unload empties midEvento.
        If midEvento <> "" Then sCarregaTelaId()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
    End Sub

    ''' <summary>Lists the generation of midEvento alone, under its month, and chooses it.</summary>
    Private Sub sCarregaTelaId()
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        ' If the translation fails, the method exits without a message, unlike sCarregaLista,
        ' which reports the failure.
        If Not oSQL.CR_Traduz("SELECT DataGeracao, HoraGeracao, NroFilial FROM ESO_S2260_CONVTRABINTERM WHERE IdEvento =$[" & midEvento & "]", False) Then Exit Sub
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        If Not rs.EOF Then
            ' Setting the competence runs sCarregaLista through txeCompet_Change, which lists the
            ' whole month. The next lines then replace that list with this generation alone, so
            ' this order must be kept.
            txeCompet.Text = VBLibrary.VB6Methods.Format6(rs.Fields("DataGeracao").Value, "yyyymm", 0, 0)
            lstLista.Clear()
            lstLista.AddItem(fItemGeracao(rs), -1)
            lstLista.Selected(0) = True
        End If
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2260 Convocação Trabalho Intermitente", 0)
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    ''' <summary>The generations of the competence's month in the current environment, newest first.</summary>
    Private Sub sCarregaLista()
        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim iAno As Short
        Dim iMes As Short

        On Error GoTo TrataErro
        ' The list is about to be rebuilt, so no generation stays chosen for a delete.
        iExclGeracao = False
        ' The grid is emptied first, so stale calls disappear even when the competence is
        ' incomplete and the method exits early.
        sMontaGrid()
        ' With ExcludePromptAndLiterals the text has no slash. A partly typed competence is
        ' shorter than six characters and is ignored without a message.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then Exit Sub
        If oLib.CR_fValidaCompetencia(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If
        ' The competence digits "yyyymm" split into a four-digit year and a two-digit month.
        iAno = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
        iMes = Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        lstLista.Clear()
        sSQL = "SELECT DISTINCT DataGeracao, HoraGeracao, NroFilial FROM ESO_S2260_CONVTRABINTERM"
        sSQL = sSQL & " WHERE CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' For month 3 the range runs from @01/03/yyyy to @<last day>/03/yyyy, where
        ' CR_fUltimoDiaMes gives the last day. CR_Traduz resolves the @, $[ and % markers into
        ' CR_SQLGerado.
        sSQL = sSQL & " AND DataGeracao >= @01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno
        sSQL = sSQL & " AND DataGeracao <= @" & oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno
        ' Only generations of the current eSocial environment are listed.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        If Not oSQL.CR_Traduz(sSQL, False) Then
            X = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Competência", 0)
            Exit Sub
        End If
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Do While Not rs.EOF
            lstLista.AddItem(fItemGeracao(rs), -1)
            rs.MoveNext()
        Loop
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
    End Sub

    ' "dd/mm/yyyy - hh:mm:ss - NNNN": the list's text has fixed positions, which the handlers slice.
    Private Function fItemGeracao(ByVal rs As ADODB.Recordset) As String
        ' The item text is laid out as date at characters 1 to 10, " - ", time at 14 to 21, " - ",
        ' then the branch at 25 to 28. The format "000#" pads branch 7 to "0007". These positions
        ' hold only while HoraGeracao is eight characters long.
        fItemGeracao = VBLibrary.VB6Methods.Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy", 0, 0) & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0)
    End Function

    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        ' The list can be empty when the month has no generations, and then the toolbar stays as
        ' it was.
        If lstLista.ListCount > 0 Then
            sBuscaGeracao()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    ''' <summary>Lists the calls of the generation chosen in lstLista.</summary>
    Private Sub sBuscaGeracao()
        On Error GoTo TrataErro
        ' With nothing chosen in the list, the grid is left as it is.
        If lstLista.Text = "" Then Exit Sub
        sMontaGrid()
        With oEsoS2260
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            ' This reads the four-digit padded branch that fItemGeracao wrote.
            .NroFilial = Mid(lstLista.Text, 25, 4)
            .TotalSet = True
            ' Only set when the screen was opened for one event, so the grid shows that event's
            ' calls alone.
            If midEvento <> "" Then .idEvento = midEvento
            ' With TotalSet True, MontaSet opens every row of the key. Each Retorno of 0 is one
            ' row, LeProximo advances, and any other Retorno ends the loop.
            .MontaSet()
            Do While .Retorno = 0
                ' These are the 16 columns sMontaGrid titles, in the same order. Columns 0 to 5
                ' form the key that GridHeader_Click reads back.
                GridHeader.AddItem(VBLibrary.VB6Methods.Format6(.DataGeracao, "dd/mm/yyyy", 0, 0) & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & .NroFilial & Chr(9) & .chvIdentificacao & Chr(9) & .CodConv & Chr(9) & .nomeTrab & Chr(9) & .matricula & Chr(9) & fData(.DtInicio) & Chr(9) & fData(.dtFim) & Chr(9) & fData(.DtPrevPgto) & Chr(9) & .IndExportacao & Chr(9) & .Exportado & Chr(9) & .idEvento & Chr(9) & .nrRecibo & Chr(9) & .nrReciboRetorno, -1)
                .LeProximo()
            Loop
        End With
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca", 0)
    End Sub

    ' A date of the class ("" when NULL) as dd/mm/yyyy.
    Private Function fData(ByVal pData As Object) As String
        fData = VBLibrary.VB6Methods.Format6(pData, "dd/mm/yyyy", 0, 0)
    End Function

    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        ' The title row and empty rows return the screen to its idle state.
        If GridHeader.RowSel < 1 OrElse GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
            Exit Sub
        End If
        With oEsoS2260
            ' Column 0 holds the dd/mm/yyyy text that sBuscaGeracao wrote.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 4)
            .CodConv = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            ' TotalSet False reads just the one row named by the six key columns.
            .TotalSet = False
            .MontaSet()
            ' When the row is not found, the fields, toolbar and delete mode stay as they were.
            If .Retorno <> 0 Then Exit Sub
            txCampo(0).Text = VBLibrary.VB6Methods.Format6(.DataGeracao, "dd/mm/yyyy", 0, 0)
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = .NroFilial
            txCampo(4).Text = .chvIdentificacao
            txCampo(5).Text = .CodConv
            txCampo(6).Text = .nomeTrab
            txCampo(7).Text = .matricula
            ' The event id goes to field 8, while the grid shows it in column 13.
            txCampo(8).Text = .idEvento
            txCampo(9).Text = fData(.DtInicio)
            txCampo(10).Text = fData(.dtFim)
            txCampo(11).Text = fData(.DtPrevPgto)
            txCampo(12).Text = .CodHorContrat
            txCampo(13).Text = .DscJornada1
            txCampo(14).Text = .IndExportacao
            txCampo(15).Text = .Exportado
            txCampo(16).Text = .indRetificacao
            txCampo(17).Text = .nrRecibo
        End With
        CRTBAR1.CR_SetBarra("2122200")
        ' Picking a row switches delete to this one call.
        iExclGeracao = False
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                ' Fields 9 to 17 open for editing, and the key fields stay locked.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' The privilege is checked before any field is copied into the object.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlt, 0) = False Then Exit Sub
                ' The object holds the call GridHeader_Click read; the fields open to edit change.
                With oEsoS2260
                    .DtInicio = txCampo(9).Text
                    .dtFim = txCampo(10).Text
                    .DtPrevPgto = txCampo(11).Text
                    .CodHorContrat = txCampo(12).Text
                    .DscJornada1 = txCampo(13).Text
                    .IndExportacao = txCampo(14).Text
                    .Exportado = txCampo(15).Text
                    ' Val turns text that is not numeric into 0.
                    .indRetificacao = Val(txCampo(16).Text)
                    .nrRecibo = txCampo(17).Text
                    .BuscaChave()
                    ' BuscaChave runs before Salva(2), on the key that GridHeader_Click loaded.
                    .Salva(2)
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S2260 Convocação Trabalho Intermitente/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Convocação " & .CodConv)
                        ' The grid is reloaded so that it shows the saved values, and then the
                        ' screen returns to its idle state as in GridHeader_Click.
                        sBuscaGeracao()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                    End If
                End With
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExc, 0) = False Then Exit Sub
                If iExclGeracao Then
                    ' Deleting a generation asks its own question with No as the default button.
                    ' Deleting a call uses message 12.
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbYesNo + vbQuestion + vbDefaultButton2, "Exclusão") <> vbYes Then GoTo Saida
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then GoTo Saida
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS2260
                    If iExclGeracao Then
                        ' Branch 0 makes Exclui delete the whole generation.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                    Else
                        ' The key comes from fields 0 to 5. GridHeader_Click filled them and they
                        ' stay locked, so they match the row that was read.
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .chvIdentificacao = txCampo(4).Text
                        .CodConv = txCampo(5).Text
                    End If
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S2260 Convocação Trabalho Intermitente/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crEditaCancela)
                    End If
                End With
                ' This runs whether Exclui succeeded or not. A generation delete reloads the
                ' month, which also clears iExclGeracao. A call delete reloads only the grid.
                If iExclGeracao Then
                    sCarregaLista()
                Else
                    sBuscaGeracao()
                End If
        End Select
' Every path that does not close the form ends here, including a refused confirmation and an
' error, so the hourglass is always reset.
Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        ' After the message, control goes to Saida so that the mouse pointer is restored.
        Resume Saida
    End Sub

    Private Sub sMontaGrid()
        Dim i As Short
        Dim vTitulo() As String = {"Data", "Hora", "Cód.Emp.", "Nro.Filial", "Identificação", "Cód.Convocação", "Nome", "Matrícula", "Início", "Fim", "Prev.Pagto.", "Selec.", "Exportado", "Id.Evento", "Nro.Recibo", "Recibo Retorno"}
        Dim vLargura() As Short = {1000, 900, 900, 900, 1500, 1500, 3000, 1200, 1000, 1000, 1000, 700, 900, 3400, 3000, 3000}

        ' Redraw is off while the grid is rebuilt, so the cleared grid is not painted halfway.
        GridHeader.Redraw = False
        GridHeader.Clear()
        GridHeader.Cols = 16
        ' Only the title row is left, so RowSel below 1 in GridHeader_Click catches a click when
        ' the grid has no data.
        GridHeader.Rows = 1
        For i = 0 To 15
            GridHeader.TextMatrix(0, i) = vTitulo(i)
            GridHeader.ColWidth(i) = vLargura(i)
        Next i
        GridHeader.Redraw = True
    End Sub

    ''' <summary>True locks the fields open to edit; the key fields (0 to 8) are always locked.</summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim i As Short
        For i = 0 To 17
            ' For example, field 9 with pTipo False is unlocked, while field 8 stays locked either
            ' way.
            txCampo(i).Locked = (i < 9) Or pTipo
        Next i
    End Sub

    Private Sub sLimpaCampos()
        Dim i As Short
        ' Only the text boxes are emptied. The grid and oEsoS2260 keep their contents.
        For i = 0 To 17
            txCampo(i).Text = ""
        Next i
    End Sub

End Class
