Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

''' <summary>
''' The events that an outside occupational-health system hands over for eSocial (ESO_INTEGRA_SST)
''' and the log it writes of each hand-over (ESO_INTEGRA_SST_LOG). The list shows the generations
''' of the company, of the event in CR_IdEvento ("S2210", "S2220", ...) when a screen opens it for
''' one, of every event when the main menu opens it. Choosing a generation lists its events and
''' its log; a row can then have its id in the outside system and its receipt corrected (EDITA,
''' SALVA) or be deleted (EXCLUI), through o77EsoIntegraSST's own operations.
''' </summary>
Partial Friend Class f77ESOIntegraSST
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Reads, saves and deletes the event rows, keyed by sChaveLinha.
    ''' </summary>
    Private oIntegraSST As New o77EsoIntegraSST
    ''' <summary>
    ''' Reads the log lines of a generation one sequence number at a time.
    ''' </summary>
    Private oIntegraSSTLog As New o77EsoIntegraSSTLog
    Private mIdEvento As String = ""
    ''' <summary>
    ''' The event filter the current list was built with; Form_Activate reloads when it differs from
    ''' mIdEvento.
    ''' </summary>
    Private mIdListado As String = ""
    ''' <summary>
    ''' The privilege indicator that SALVA and EXCLUI check before changing data.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    Private X As Short

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            ' The event whose hand-overs are listed; "" lists them all.
            mIdEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Both data objects get the connection before sCarregaLista runs, and the correctable fields
    ''' start locked until EDITA.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        Me.Top = 0
        Me.Left = 0
        lsUsrPrivInd = P_Priv.IntEvSST

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0222200")

        With oIntegraSST
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oIntegraSSTLog
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' Caps the typed length of the two correctable fields at 40 characters.
        txtIdEventoTerc.MaxLength = 40
        txtRecibo.MaxLength = 40
        Call sBloqueiaCampos(True)
        Call sCarregaLista()
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' Another screen may have named another event while the form stayed open.
        If mIdEvento <> mIdListado Then Call sCarregaLista()
    End Sub

    ''' <summary>
    ''' Clearing the filter means an instance opened again without CR_IdEvento lists every event
    ''' instead of the last one named.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        mIdEvento = ""
    End Sub

    ''' <summary>
    ''' Lists the generations of the company as "dd/mm/yyyy - hh:mm:ss - branch", newest first.
    ''' </summary>
    Private Sub sCarregaLista()
        Dim sSql As String
        Dim rs As ADODB.Recordset

        On Error GoTo Trata_Erro

        ' Recorded before the query, so Form_Activate does not reload again even when the query
        ' fails.
        mIdListado = mIdEvento
        lstLista.Clear()
        lstLog.Clear()
        ' Emptying both lists, the grid and the fields first means nothing of the previously
        ' chosen generation stays on screen.
        Call sMontaGrid()
        Call sLimpaCampos()

        ' DISTINCT makes each generation appear once however many events it holds; the branch is
        ' part of it, so one date and time with two branches gives two items.
        sSql = "SELECT DISTINCT DataGeracao, HoraGeracao, NroFilial FROM ESO_INTEGRA_SST"
        sSql = sSql & " WHERE CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        If mIdEvento <> "" Then
            sSql = sSql & " AND Evento = $[" & mIdEvento & "]"
        End If
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        rs = CR_fConsulta(sSql, "sCarregaLista")
        ' On a failed query the lists stay empty.
        If rs Is Nothing Then Exit Sub

        Do While Not rs.EOF
            ' The fixed widths keep the positions lstLista_Click reads: 10 date characters, " - ",
            ' a time expected in 8 characters, " - ", and the branch padded by "000#" to four
            ' digits, so branch 7 becomes "0007" at characters 25-28.
            lstLista.AddItem(Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy") & " - " & rs.Fields("HoraGeracao").Value & " - " & Format6(rs.Fields("NroFilial").Value, "000#"))
            rs.MoveNext()
        Loop
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
    End Sub

    ''' <summary>
    ''' Rebuilds the empty grid: 16 columns with their titles, blank rows down to the height, and
    ''' column 0 kept at width 0 so the data sits at the indexes 1 to 15 that sChaveLinha and the
    ''' click handlers read.
    ''' </summary>
    Private Sub sMontaGrid()
        Dim aTitulo() As String = {"", "Data", "Hora", "Cód.Emp.", "Nro.Filial", "Evento", "Id.Evento", "Id.Evento SST", "CPF", "NIS", "Matrícula", "Cód.Pessoa", "Id.Ambiente", "Proc.Emissão", "Versão Proc.Emissão", "Nro. Recibo"}
        Dim iCol As Short

        GridHeader.Clear()
        GridHeader.Rows = GridHeader.Height / 230
        GridHeader.Cols = 16
        For iCol = 0 To 15
            GridHeader.ColWidth(iCol) = 1300
            GridHeader.set_TextMatrix(0, iCol, aTitulo(iCol))
        Next
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(6) = 3500
        GridHeader.ColWidth(7) = 3000
        GridHeader.ColWidth(15) = 3000
    End Sub

    ''' <summary>
    ''' Lists the events of the chosen generation and the lines of its log.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim iLinha As Short

        On Error GoTo Trata_Erro

        ' No item chosen gives an empty Text and nothing to query.
        If lstLista.Text = "" Then Exit Sub

        Call sLimpaCampos()
        ' The fields are locked and the toolbar reset, since a newly chosen generation has no row
        ' selected yet.
        Call sBloqueiaCampos(True)
        Call sMontaGrid()
        CRTBAR1.CR_SetBarra("0222200")

        ' The list item holds the date in characters 1-10, the time in 14-21, the branch in 25-28.
        sSql = "SELECT * FROM ESO_INTEGRA_SST"
        sSql = sSql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        sSql = sSql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        sSql = sSql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ' CShort on the branch characters raises an error if the item text is not in the expected
        ' layout, which ends in Trata_Erro.
        sSql = sSql & " AND NroFilial = %" & CShort(Mid(lstLista.Text, 25, 4))
        If mIdEvento <> "" Then
            sSql = sSql & " AND Evento = $[" & mIdEvento & "]"
        End If
        sSql = sSql & " ORDER BY idEvento"
        rs = CR_fConsulta(sSql, "lstLista_Click")
        If rs Is Nothing Then Exit Sub

        iLinha = 0
        ' Rows = 1 keeps only the heading, so AddItem then adds one row per event in idEvento
        ' order.
        GridHeader.Rows = 1
        Do While Not rs.EOF
            iLinha = iLinha + 1
            GridHeader.AddItem("" & vbTab & Format6(rs.Fields("DataGeracao").Value, "dd/mm/yyyy") & vbTab & rs.Fields("HoraGeracao").Value & vbTab & rs.Fields("CodEmpresa").Value & vbTab & rs.Fields("NroFilial").Value &
                               vbTab & rs.Fields("Evento").Value & vbTab & rs.Fields("idEvento").Value & vbTab & rs.Fields("idEventoTerc").Value & vbTab & rs.Fields("cpfTrab").Value &
                               vbTab & rs.Fields("nisTrab").Value & vbTab & rs.Fields("matricula").Value & vbTab & rs.Fields("CodPessoa").Value & vbTab & rs.Fields("tpAmb").Value &
                               vbTab & rs.Fields("procEmi").Value & vbTab & rs.Fields("verProc").Value & vbTab & rs.Fields("nroRecibo").Value, -1)
            rs.MoveNext()
        Loop
        ' With fewer than 14 events the grid is padded back to its height; with 14 or more it
        ' keeps exactly one row per event under the heading.
        If iLinha < 14 Then GridHeader.Rows = GridHeader.Height / 230

        ' The log lines are numbered from 1 with no gap.
        lstLog.Clear()
        ' Sequence numbers are read 1, 2, 3 and so on with one MontaSet each; the first number not
        ' found ends the list, so lines after a missing number are never shown.
        With oIntegraSSTLog
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            .indexSeq = 1
            .MontaSet()
            Do While .Retorno = sOCRRetorno.crOK
                lstLog.AddItem(.textoLog)
                .indexSeq = .indexSeq + 1
                .MontaSet()
            Loop
        End With
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "lstLista_Click", 0)
    End Sub

    ''' <summary>
    ''' Reads the clicked event through its key and shows the fields that can be corrected.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo Trata_Erro

        ' An empty date cell means a padding row was clicked, so the fields are cleared and the
        ' toolbar reset.
        If Trim(GridHeader.TextMatrix(GridHeader.RowSel, 1)) = "" Then
            Call sLimpaCampos()
            CRTBAR1.CR_SetBarra("0222200")
            Exit Sub
        End If

        With oIntegraSST
            ' The clicked row's key is copied in and the record read again from the table; if it
            ' is not found, the fields and toolbar keep their previous state.
            Call sChaveLinha()
            .MontaSet()
            If .Retorno <> 0 Then Exit Sub
            txtIdEventoTerc.Text = .idEventoTerc
            txtRecibo.Text = .nroRecibo
        End With
        CRTBAR1.CR_SetBarra("0122200")
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim sMsgAuditoria As String

        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("0211100")

            Case "CANCELA"
                Call sBloqueiaCampos(True)
                Call sLimpaCampos()
                CRTBAR1.CR_SetBarra("0222200")

            Case "SALVA"
                ' Without the change privilege nothing is read or written.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvAlt, 0) = False Then Exit Sub

                With oIntegraSST
                    Call sChaveLinha()
                    ' The record is read again by key so every other column is saved as stored,
                    ' with only the id in the outside system and the receipt replaced.
                    .MontaSet()
                    If .Retorno <> 0 Then Exit Sub
                    ' Compared before the assignment below overwrites nroRecibo; the audit text
                    ' names the new receipt only when it changed.
                    If .nroRecibo <> txtRecibo.Text Then
                        sMsgAuditoria = " *Recibo Informado: " & txtRecibo.Text
                    Else
                        sMsgAuditoria = ""
                    End If
                    .idEventoTerc = txtIdEventoTerc.Text
                    .nroRecibo = txtRecibo.Text
                    .BuscaChave()
                    .Salva(2)
                    ' The audit entry and the refresh happen only when Salva leaves Retorno at 0;
                    ' otherwise the fields stay unlocked with the typed values.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("Integração SST " & .Evento & "/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & sMsgAuditoria)
                        Call sBloqueiaCampos(True)
                        ' Running the list click again reloads the grid and log from the table and
                        ' clears the fields.
                        Call lstLista_Click()
                    End If
                End With

            Case "EXCLUI"
                ' A padding row has nothing to delete.
                If Trim(GridHeader.TextMatrix(GridHeader.RowSel, 1)) = "" Then Exit Sub
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvExc, 0) = False Then Exit Sub
                ' Any answer but Yes to the confirmation stops the deletion.
                If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then Exit Sub

                With oIntegraSST
                    Call sChaveLinha()
                    ' Read again so the audit line below can use the stored event, company, branch
                    ' and CPF.
                    .MontaSet()
                    If .Retorno <> 0 Then Exit Sub
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("Integração SST " & .Evento & "/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ' The whole list is reloaded because the generation may have had no other
                        ' event and so must disappear from it.
                        Call sCarregaLista()
                        Call sBloqueiaCampos(True)
                        Call sLimpaCampos()
                        CRTBAR1.CR_SetBarra("0222200")
                    End If
                End With
        End Select
        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
    End Sub

    ' The key of the grid's selected row into oIntegraSST: date, time, company, branch and event id.
    Private Sub sChaveLinha()
        ' No error handler of its own: a non-numeric branch cell raises in CShort and lands in the
        ' caller's Trata_Erro.
        With oIntegraSST
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
            .idEvento = GridHeader.TextMatrix(GridHeader.RowSel, 6)
        End With
    End Sub

    ''' <summary>
    ''' True locks the two correctable fields, False opens them for EDITA.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        txtIdEventoTerc.Locked = pTipo
        txtRecibo.Locked = pTipo
    End Sub

    Private Sub sLimpaCampos()
        txtIdEventoTerc.Text = ""
        txtRecibo.Text = ""
    End Sub

End Class
