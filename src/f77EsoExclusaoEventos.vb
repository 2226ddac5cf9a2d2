''' <summary>
''' S-3000 - Exclusão de Eventos. The eSocial menu and the communication panel open this screen (the
''' panel first sets CR_IdEvento). The event screens write the S-3000 rows through o77EsoExclEventos
''' and say they are sent from here; no S-3000 writer exists, so it is the plainest screen over those
''' rows: the competence typed in txeCompet lists its generations ("date - time"), and choosing one
''' lists its exclusions in GridHeader.
''' </summary>
Friend Class f77EsoExclusaoEventos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Empty unless the communication panel set it. Form_Unload clears it so a later opening does
    ''' not reuse it.
    ''' </summary>
    Dim midEvento As String = ""
    ''' <summary>
    ''' Reads the exclusion rows of one generation for lstLista_Click.
    ''' </summary>
    Dim oExclEventos As New o77EsoExclEventos

    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents lstLista As VBLibrary.VB6ListBox
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid

    Public Sub New()
        MyBase.New()
        Dim lblCompet As New VBLibrary.VB6Label()
        lblCompet.Text = "Competência"
        lblCompet.AutoSize = True
        lblCompet.Location = New System.Drawing.Point(8, 12)
        txeCompet = New VBLibrary.VB6MaskEdBox()
        txeCompet.Name = "txeCompet"
        ' With ExcludePromptAndLiterals the text comes back as digits only, so a complete
        ' competence such as 2024/03 reads "202403", which is six characters.
        txeCompet.Mask = "####\/##"
        txeCompet.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        txeCompet.Location = New System.Drawing.Point(90, 8)
        txeCompet.Size = New System.Drawing.Size(65, 20)
        lstLista = New VBLibrary.VB6ListBox()
        lstLista.Name = "lstLista"
        lstLista.Location = New System.Drawing.Point(8, 36)
        lstLista.Size = New System.Drawing.Size(150, 280)
        GridHeader = New VBLibrary.VB6MSFlexGrid()
        GridHeader.Name = "GridHeader"
        GridHeader.FixedCols = 0
        GridHeader.Location = New System.Drawing.Point(166, 8)
        GridHeader.Size = New System.Drawing.Size(700, 308)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lblCompet, txeCompet, lstLista, GridHeader})
        Me.ClientSize = New System.Drawing.Size(874, 324)
        Me.Name = "f77EsoExclusaoEventos"
        Me.Text = "S-3000 - Exclusão de Eventos"
    End Sub

    ''' <summary>The event the communication panel opens the screen on: its generation is listed on activation.</summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        ' The connection must be set before the competence assignment below triggers the first
        ' query.
        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse
        ' Titles the grid before anything can add rows to it.
        sMontaGrid()
        ' Setting the competence raises txeCompet_Change, which lists the month's generations.
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' This runs on every activation, so while midEvento is set, coming back to the form lists
        ' that event's generation again.
        If midEvento <> "" Then sCarregaTelaId()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
    End Sub

    ''' <summary>Lists the generation of midEvento alone and chooses it.</summary>
    Private Sub sCarregaTelaId()
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        ' The $[ ] markers are left in the text for CR_Traduz to translate. If the translation
        ' fails, the method leaves silently.
        If Not oSQL.CR_Traduz("SELECT DataGeracao, HoraGeracao FROM ESO_EXCLUSAO_EVENTOS WHERE CodEmpresa =$[" & HSIS.CodEmpresa & "] AND idEvento =$[" & midEvento & "]", False) Then Exit Sub
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        ' If no row is found, the list is left as it was.
        If Not rs.EOF Then
            lstLista.Clear()
            lstLista.AddItem(VBLibrary.VB6Methods.Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy", 0, 0) & " - " & rs.Fields("HoraGeracao").Value, -1)
            ' Selects the only item, which is index 0.
            lstLista.Selected(0) = True
        End If
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-3000 Exclusão de Eventos", 0)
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
        lstLista.Clear()
        sMontaGrid()
        ' Exits quietly while the competence is still being typed. Only six digits go on to
        ' validation.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then Exit Sub
        ' A competence that CR_fValidaCompetencia rejects shows message 535 and lists nothing.
        If oLib.CR_fValidaCompetencia(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 0 Then
            oErr.CR_Msg(535, 16, "Crítica")
            Exit Sub
        End If
        ' For "202403", iAno becomes 2024 and iMes becomes 3.
        iAno = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
        iMes = Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        sSQL = "SELECT DISTINCT DataGeracao, HoraGeracao FROM ESO_EXCLUSAO_EVENTOS"
        sSQL = sSQL & " WHERE CodEmpresa =$[" & HSIS.CodEmpresa & "]"
        ' The range runs from the first to the last day of the month. For 2024/03 it starts at
        ' 01/03/2024 and ends at the day CR_fUltimoDiaMes gives for March 2024.
        sSQL = sSQL & " AND DataGeracao >= @01/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno
        sSQL = sSQL & " AND DataGeracao <= @" & oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno
        ' Only generations of the current eSocial environment are listed.
        sSQL = sSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        ' A failed translation shows its message together with the SQL it produced.
        If Not oSQL.CR_Traduz(sSQL, False) Then
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Competência", 0)
            Exit Sub
        End If
        rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Do While Not rs.EOF
            ' Each item reads "dd/mm/yyyy - time", which is the layout lstLista_Click cuts apart.
            lstLista.AddItem(VBLibrary.VB6Methods.Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy", 0, 0) & " - " & rs.Fields("HoraGeracao").Value, -1)
            rs.MoveNext()
        Loop
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
    End Sub

    ''' <summary>The exclusions of the generation chosen ("dd/mm/yyyy - hh:mm:ss").</summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        On Error GoTo TrataErro
        ' Clears the previous exclusions first, so a blank choice leaves an empty grid.
        sMontaGrid()
        If lstLista.Text = "" Then Exit Sub
        With oExclEventos
            ' From "15/03/2024 - 10:20:30", characters 1 to 10 give the date. Characters 11 to 13
            ' are " - ", so Mid from 14 for 8 gives "10:20:30".
            .DataGeracao = Strings.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .MontaSet()
            Do While .Retorno = 0
                ' The eight tab-separated fields fill, in order, the eight columns that sMontaGrid
                ' titles.
                GridHeader.AddItem(.NroFilial & Chr(9) & .Evento & Chr(9) & .nrReciboEvento & Chr(9) & .cpfTrab & Chr(9) & .perApuracao & Chr(9) & .idEvento & Chr(9) & .Exportado & Chr(9) & .nrReciboRetorno, -1)
                .LeProximo()
            Loop
        End With
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-3000 Exclusão de Eventos", 0)
    End Sub

    Private Sub sMontaGrid()
        Dim i As Short
        Dim vTitulo() As String = {"Filial", "Evento", "Recibo do Evento", "CPF", "Per.Apuração", "Id.Evento", "Exportado", "Recibo"}
        Dim vLargura() As Short = {700, 900, 3000, 1500, 1100, 3400, 900, 3000}

        ' Resetting to one row drops every data row and keeps the header row.
        GridHeader.Rows = 1
        GridHeader.Cols = 8
        ' The titles and widths are paired by index, and both arrays hold eight entries, which
        ' matches Cols.
        For i = 0 To 7
            GridHeader.TextMatrix(0, i) = vTitulo(i)
            GridHeader.ColWidth(i) = vLargura(i)
        Next i
    End Sub

End Class
