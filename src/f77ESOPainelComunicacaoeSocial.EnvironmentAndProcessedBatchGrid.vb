' Fills a grid of processed protocol batches from the database. The batches can be filtered by
' event, reception date range, event key and receipt number, and optionally by the environment
' they were sent to. That environment filter calls fRetornaAmbiente once per batch; it finds the
' batch's event code, maps it to a per-event detail table and reads tpAmb from there.
' CRMATR1_Resposta reacts to a person selection by storing the person code (or 0), clearing the
' history grid and adjusting which entries in lstEventos are checked. Both grids are cleared the
' same way, by shrinking to 2 rows and regrowing to 50.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO.Path
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VBLibrary.VB6Form
    Public WithEvents grdLoteProcessado As VBLibrary.VB6MSFlexGrid
    Public WithEvents cboEvento As VBLibrary.VB6ComboBox
    Public WithEvents txeDataInicial As VBLibrary.VB6MaskEdBox
    Public WithEvents txeDataFinal As VBLibrary.VB6MaskEdBox
    Public WithEvents lstEventos As VBLibrary.VB6CheckedListBox
    Public WithEvents grdHistorico As VBLibrary.VB6MSFlexGrid
    Public WithEvents lblErrado As VBLibrary.VB6Label
    Public WithEvents lblCerto As VBLibrary.VB6Label
    Public WithEvents lblTotal As VBLibrary.VB6Label
    Public WithEvents CRMATR1 As CRSelMat80.CRMATR

    ''' <summary>
    ''' Runs two queries: the first finds the control row for the filter, the second reads tpAmb
    ''' from that event's detail table. The result stays 0 when either query returns no row or when
    ''' any error occurs, because every error jumps to the cleanup block.
    ''' </summary>
    Function fRetornaAmbiente(ByVal pfiltro As String) As Integer
        On Error GoTo TrataErro

        Dim lsSql As String = ""
        Dim rs As ADODB.Recordset
        Dim lsTabela As String = ""

        fRetornaAmbiente = 0
        lsSql = ""
        lsSql = lsSql & " SELECT ESO_EVENTO_CONTROLE.* FROM (ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT "
        lsSql = lsSql & " INNER JOIN ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE ON ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.Idchave) "

        ' A filter that starts with "HP" is matched as a protocol control code; any other filter
        ' is matched as an event id. Only the first returned row is used.
        If VB.Left(pfiltro, 2) = "HP" Then
            lsSql = lsSql & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pfiltro, "'", "''") & "'"
        Else
            lsSql = lsSql & " WHERE ESO_PROT_CONT_EVT.IdEvento = '" & Replace(pfiltro, "'", "''") & "'"
        End If

        rs = HSIS.BDConexao.Execute(lsSql)

        If Not rs.EOF Then
            ' Maps the row's event code to the table that holds its detail. Several codes (S-2190,
            ' S-2200, S-2205, S-2206, S-2300, S-2306) share ESO_CAD_TRABALHADOR.
            If rs.Fields("Evento").Value = "S-1000" Then
                lsTabela = "ESO_S1000_TAB_EMPREGADOR"
            ElseIf rs.Fields("Evento").Value = "S-1005" Then
                lsTabela = "ESO_S1005_TAB_ESTABELECIMENTO"
            ElseIf rs.Fields("Evento").Value = "S-1010" Then
                lsTabela = "ESO_S1010_TAB_RUBRICA"
            ElseIf rs.Fields("Evento").Value = "S-1020" Then
                lsTabela = "ESO_S1020_TAB_LOTACAO"
            ElseIf rs.Fields("Evento").Value = "S-1030" Then
                lsTabela = "ESO_S1030_TAB_CARGO"
            ElseIf rs.Fields("Evento").Value = "S-1035" Then
                lsTabela = "ESO_S1035_CARR_PUB"
            ElseIf rs.Fields("Evento").Value = "S-1040" Then
                lsTabela = "ESO_S1040_TAB_FUNCAOCC"
            ElseIf rs.Fields("Evento").Value = "S-1050" Then
                lsTabela = "ESO_S1050_TAB_HORARIO"
            ElseIf rs.Fields("Evento").Value = "S-1060" Then
                lsTabela = "ESO_S1060_TAB_AMB_TRABALHO"
            ElseIf rs.Fields("Evento").Value = "S-1065" Then
                lsTabela = "ESO_S1065_TAB_EQP_PROT"
            ElseIf rs.Fields("Evento").Value = "S-1070" Then
                lsTabela = "ESO_S1070_TAB_PROCESSO"
            ElseIf rs.Fields("Evento").Value = "S-1080" Then
                lsTabela = "ESO_S1080_TAB_OPERPORTUARIO"
            ElseIf rs.Fields("Evento").Value = "S-1200" Then
                lsTabela = "ESO_S1200_REMUN"
            ElseIf rs.Fields("Evento").Value = "S-1202" Then
                lsTabela = "ESO_S1202_RMRPPS"
            ElseIf rs.Fields("Evento").Value = "S-1207" Then
                lsTabela = "ESO_S1207_BEN_PREV"
            ElseIf rs.Fields("Evento").Value = "S-1210" Then
                lsTabela = "ESO_S1210_PAGTO_REND_TRAB"
            ElseIf rs.Fields("Evento").Value = "S-1250" Then
                lsTabela = "ESO_S1250_MENSAL_AQS_PRODUCAO"
            ElseIf rs.Fields("Evento").Value = "S-1260" Then
                lsTabela = "ESO_S1260_MENSAL_COM_PRODUCAO"
            ElseIf rs.Fields("Evento").Value = "S-1270" Then
                lsTabela = "ESO_S1270_CAD_TRAB_AVUL_NP"
            ElseIf rs.Fields("Evento").Value = "S-1280" Then
                lsTabela = "ESO_S1280_INFO_COMPL_PERIODIC"
            ElseIf rs.Fields("Evento").Value = "S-1295" Then
                lsTabela = "ESO_S1295_SOL_TOT_PAG"
            ElseIf rs.Fields("Evento").Value = "S-1298" Then
                lsTabela = "ESO_S1298_REABERTURA_EVENTO"
            ElseIf rs.Fields("Evento").Value = "S-1299" Then
                lsTabela = "ESO_S1299_FECHAMENTO_EVENTO"
            ElseIf rs.Fields("Evento").Value = "S-1300" Then
                lsTabela = "ESO_S1300_CONTR_SIND_PATRON"
            ElseIf rs.Fields("Evento").Value = "S-2190" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2200" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2205" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2206" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2210" Then
                lsTabela = "ESO_ACID_TRABALHO"
            ElseIf rs.Fields("Evento").Value = "S-2220" Then
                lsTabela = "ESO_MONIT_SAU_TRAB"
            ElseIf rs.Fields("Evento").Value = "S-2221" Then
                lsTabela = "ESO_EXAME_TOX_TRAB"
            ElseIf rs.Fields("Evento").Value = "S-2230" Then
                lsTabela = "ESO_AFAST_TEMPORARIO"
            ElseIf rs.Fields("Evento").Value = "S-2240" Then
                lsTabela = "ESO_COND_AMB_TRAB_RISCO"
            ElseIf rs.Fields("Evento").Value = "S-2241" Then
                lsTabela = "ESO_COND_INS_PER_APOS"
            ElseIf rs.Fields("Evento").Value = "S-2245" Then
                lsTabela = "ESO_S2245_TREI_CAP"
            ElseIf rs.Fields("Evento").Value = "S-2250" Then
                lsTabela = "ESO_AVISO_PREVIO"
            ElseIf rs.Fields("Evento").Value = "S-2260" Then
                lsTabela = "ESO_S2260_CONVTRABINTERM"
            ElseIf rs.Fields("Evento").Value = "S-2298" Then
                lsTabela = "ESO_REINTEGRACAO"
            ElseIf rs.Fields("Evento").Value = "S-2299" Then
                lsTabela = "ESO_S2299_REMUN"
            ElseIf rs.Fields("Evento").Value = "S-2300" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2306" Then
                lsTabela = "ESO_CAD_TRABALHADOR"
            ElseIf rs.Fields("Evento").Value = "S-2399" Then
                lsTabela = "ESO_S2399_REMUN"
            ElseIf rs.Fields("Evento").Value = "S-2400" Then
                lsTabela = "ESO_CAD_BENEFICIARIO"
            ElseIf rs.Fields("Evento").Value = "S-3000" Then
                lsTabela = "ESO_EXCLUSAO_EVENTOS"
            End If

            lsSql = ""
            ' The control row's idChave is matched against idevento in the detail table. It is
            ' read into the SQL before rs is closed and reused for the second query.
            lsSql = lsSql & " SELECT tpAmb FROM " & lsTabela & " WHERE idevento = '" & rs.Fields("idChave").Value & "'"

            rs.Close()
            rs = Nothing
            rs = HSIS.BDConexao.Execute(lsSql)

            If Not rs.EOF Then
                fRetornaAmbiente = rs.Fields("tpAmb").Value
            End If

        End If

' Shared exit for both the normal path and the error path, so the recordset is closed either way.
IsError:
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing

        Exit Function
TrataErro:
        ' Resume clears the error and continues at cleanup, so the caller sees 0, or the tpAmb
        ' already read, instead of an exception.
        Resume IsError

    End Function

    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        ' Lets pending UI messages run before the grid and the list are rebuilt.
        VBLibrary.VB6Methods.DoEvents6()
        Dim iLinha As Short
        If Status Then
            lCodPessoa = CRMATR1.CR_oCodPessoa


            ' Dropping to 2 rows discards every data row below the two top rows; regrowing to 50
            ' restores empty rows.
            grdHistorico.Rows = 2
            grdHistorico.Rows = 50

            ' The list is hidden during the bulk change so it is not repainted once per item.
            lstEventos.Visible = False
            For iLinha = 0 To lstEventos.ListCount - 1
                ' With a person selected, entries whose code starts with S-10 and the listed
                ' periodic codes (S-1250 to S-1300) are unchecked. Every other entry keeps its
                ' current checked state.
                If VB.Left(lstEventos.List(iLinha), 4) = "S-10" Then lstEventos.Selected(iLinha) = False
                If VB.Left(lstEventos.List(iLinha), 6) = "S-1250" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1260" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1270" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1280" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1295" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1298" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1299" Or VB.Left(lstEventos.List(iLinha), 6) = "S-1300" Then
                    lstEventos.Selected(iLinha) = False
                End If
            Next
            lstEventos.Visible = True
            If lstEventos.ListCount > 0 Then lstEventos.ListIndex = 0
        Else
            ' Without a person, every event is checked and the three total labels go back to
            ' captions without counts.
            lCodPessoa = 0

            grdHistorico.Rows = 2
            grdHistorico.Rows = 50

            lstEventos.Visible = False
            For iLinha = 0 To lstEventos.ListCount - 1
                lstEventos.Selected(iLinha) = True
            Next
            lstEventos.Visible = True
            If lstEventos.ListCount > 0 Then lstEventos.ListIndex = 0

            lblCerto.Caption = "Total de Eventos com Sucesso: "
            lblErrado.Caption = "Total de Eventos com Falha: "
            lblTotal.Caption = "Total de Eventos Transmitidos: "

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds grdLoteProcessado from batches that have a receipt, newest first, applying every
    ''' non-empty filter field on the form.
    ''' </summary>
    Sub CarregaGridLoteProcessado()
        On Error GoTo TrataErro


        Dim lsSql As String = ""
        Dim rs As ADODB.Recordset
        Dim II As Integer
        Dim lsProtLote As String = ""
        grdLoteProcessado.Rows = 2
        grdLoteProcessado.Rows = 50

        lsSql = ""

        ' DISTINCT keeps a batch that holds several events to a single result row.
        lsSql = lsSql & " SELECT DISTINCT ESO_PROT_CONT.CodProtControle, ESO_PROT_CONT.codProtLote, ESO_PROT_CONT.DataRecepcao, ESO_PROT_CONT.HoraRecepcao "

        lsSql = lsSql & " FROM ((ESO_PROT_CONT ESO_PROT_CONT "
        lsSql = lsSql & " INNER JOIN ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.CodProtControle = ESO_PROT_CONT.CodProtControle) "
        lsSql = lsSql & " INNER JOIN ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE ON ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.IdChave) "


        lsSql = lsSql & " WHERE ESO_PROT_CONT_EVT.nrRecibo Is not Null "
        ' The empty-receipt condition is added for every BDClasse except 1.
        If HSIS.BDClasse <> 1 Then lsSql = lsSql & " AND ESO_PROT_CONT_EVT.nrRecibo <> '' "
        ' Only batches whose control code starts with "HP" plus the company code are kept, using
        ' the substring function for the current BDClasse. Example: CodEmpresa "15" compares the
        ' first 4 characters with 'HP15'.
        If HSIS.BDClasse = 0 Then
            lsSql = lsSql & " AND MID(ESO_PROT_CONT.CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 1 Then
            lsSql = lsSql & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 2 Then
            lsSql = lsSql & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 3 Then
            lsSql = lsSql & " AND SUBSTR(ESO_PROT_CONT.CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = 4 Then
            lsSql = lsSql & " AND SUBSTRING(ESO_PROT_CONT.CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If


        ' Each filter is added only when its field is not empty. Dates are formatted by
        ' oLib.CR_FormatData for the current BDClasse.
        If cboEvento.Text <> "" Then lsSql = lsSql & " AND ESO_EVENTO_CONTROLE.EVENTO = '" & Replace(cboEvento.Text, "'", "''") & "' "
        If txeDataInicial.Text <> "" Then lsSql = lsSql & " AND ESO_PROT_CONT.DataRecepcao >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
        If txeDataFinal.Text <> "" Then lsSql = lsSql & " AND ESO_PROT_CONT.DataRecepcao <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)


        If txCampo(4).Text <> "" Then lsSql = lsSql & " AND ESO_EVENTO_CONTROLE.IdChave = '" & Replace(txCampo.Item(4).Text, "'", "''") & "'"
        If txCampo(5).Text <> "" Then lsSql = lsSql & " AND ESO_PROT_CONT_EVT.nrRecibo = '" & Replace(txCampo.Item(5).Text, "'", "''") & "'"

        lsSql = lsSql & " ORDER BY ESO_PROT_CONT.DataRecepcao DESC, ESO_PROT_CONT.HoraRecepcao DESC "

        rs = HSIS.BDConexao.Execute(lsSql)
        If Not rs.EOF Then
            ' Data starts at row 2, because the two top rows survive the reset above.
            II = 2
            grdLoteProcessado.Redraw = False

            Do While Not rs.EOF

                ' When optAmbiente(1) is set, every batch costs the extra queries in
                ' fRetornaAmbiente, and batches whose environment differs from
                ' gTipoAmbAtualeSocial are skipped. MoveNext must run here because the jump target
                ' sits after the normal MoveNext.
                If optAmbiente(1).Value Then
                    If fRetornaAmbiente(VBLibrary.VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value)) <> gTipoAmbAtualeSocial Then
                        rs.MoveNext()
                        GoTo Proximo
                    End If
                End If

                grdLoteProcessado.Row = II
                grdLoteProcessado.TextMatrix(II, 0) = rs.Fields("CodProtControle").Value
                grdLoteProcessado.TextMatrix(II, 1) = If(IsDBNull(rs.Fields("DataRecepcao").Value), "", VBLibrary.VB6Methods.Format6(rs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdLoteProcessado.TextMatrix(II, 2) = If(IsDBNull(rs.Fields("HoraRecepcao").Value), "", rs.Fields("HoraRecepcao").Value)
                ' The batch column falls back to the control code when codProtLote is null or
                ' empty.
                If IsDBNull(rs.Fields("codProtLote").Value) OrElse rs.Fields("codProtLote").Value = "" Then
                    lsProtLote = rs.Fields("CodProtControle").Value
                Else
                    lsProtLote = rs.Fields("codProtLote").Value
                End If
                grdLoteProcessado.TextMatrix(II, 3) = lsProtLote


                ' Each batch takes two rows: its visible row and a zero-height row with an empty
                ' first cell. For example, the first batch goes in row 2, row 3 is hidden, and the
                ' next batch goes in row 4.
                II = II + 1
                ' The grid grows one row at a time whenever II reaches the last row, so TextMatrix
                ' never addresses a row that does not exist.
                If II > grdLoteProcessado.Rows - 1 Then grdLoteProcessado.Rows = II + 1
                grdLoteProcessado.RowHeight(II) = 0
                grdLoteProcessado.TextMatrix(II, 0) = ""

                II = II + 1
                If II > grdLoteProcessado.Rows - 1 Then grdLoteProcessado.Rows = II + 1
                rs.MoveNext()
Proximo:
            Loop
        End If

        ' Leaves 25 blank rows past the last used row. When the query returns nothing, II is still
        ' 0 and the grid ends with 25 rows.
        grdLoteProcessado.Rows = II + 25
IsError:
        ' Redraw is turned back on in both the normal path and the error path, so the grid is
        ' never left frozen.
        grdLoteProcessado.Redraw = True
        If rs IsNot Nothing Then rs.Close()
        rs = Nothing
        Exit Sub
TrataErro:
        Resume IsError
    End Sub


End Class
