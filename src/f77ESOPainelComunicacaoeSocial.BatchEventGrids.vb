' Fills three grids from protocol tables through the shared connection HSIS.BDConexao. One method
' lists processed batches, and the other two list, for a single CodProtControle, its events that
' lack a receipt number and its send occurrences. Each method builds its SQL by string
' concatenation, doubling single quotes in text values. Each checks HSIS.BDClasse to decide
' whether an empty-string test goes next to an Is Null test. The per-batch methods take the same
' CodProtControle key that the batch list writes to its column 0. Every method sends runtime
' errors to a label that turns grid redraw back on and closes the recordset.
Partial Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Lists batches whose StatusLote is 4 or 9 and that have at least one event with a receipt
    ''' number, newest reception first, narrowed by whichever filter controls are filled in. Each
    ''' record takes two grid rows: a data row followed by a zero-height blank row.
    ''' </summary>
    Sub CarregaGridLoteProcessado_OLD()

        Dim wvl_cont As Integer
        Dim wsql As String = ""
        Dim rs As ADODB.Recordset
        Dim wIdent As String = ""

        ' Any error jumps to Trata_Erro, which resumes at endsub, so redraw is restored and the
        ' recordset closed even after a failed query; rows already written stay in the grid.
        On Error GoTo Trata_Erro
        'Inicia Grid
        'Limpa Grid
        grdLoteProcessado.Rows = 2
        ' Shrinking to 2 rows drops every row past index 1, and growing back to 50 adds empty
        ' rows; rows 0 and 1 are kept because the loop starts writing at row 2.
        grdLoteProcessado.Rows = 50

        'Carrega Eventos
        wsql = ""
        wsql = wsql & " SELECT DISTINCT ESO_PROT_CONT.CodProtControle, ESO_PROT_CONT.StatusLote, "
        wsql = wsql & " ESO_PROT_CONT.codProtLote, ESO_PROT_CONT.DataRecepcao, ESO_PROT_CONT.HoraRecepcao"
        wsql = wsql & " FROM ESO_PROT_CONT, ESO_EVENTO_CONTROLE, ESO_PROT_CONT_EVT "
        wsql = wsql & " WHERE (ESO_PROT_CONT.StatusLote = 9 or ESO_PROT_CONT.StatusLote = 4) "
        wsql = wsql & " AND ESO_PROT_CONT_EVT.IdEvento = ESO_EVENTO_CONTROLE.IdChave "
        wsql = wsql & " AND ESO_PROT_CONT_EVT.CodProtControle = ESO_PROT_CONT.CodProtControle "
        wsql = wsql & " AND ESO_PROT_CONT_EVT.nrRecibo Is not Null "
        ' When BDClasse is 1 only the Is not Null test applies; for any other value an empty
        ' receipt string is excluded too.
        If HSIS.BDClasse <> 1 Then
            wsql = wsql & " AND ESO_PROT_CONT_EVT.nrRecibo <> '' "
        End If
        If cboEvento.Text <> "" Then
            wsql = wsql & " AND ESO_EVENTO_CONTROLE.EVENTO = '" & Replace(cboEvento.Text, "'", "''") & "' "
        End If
        If txeDataInicial.Text <> "" Then
            ' oLib.CR_FormatData turns the typed date into a literal for the current BDClasse;
            ' both ends of the range are inclusive.
            wsql = wsql & " AND ESO_PROT_CONT.DataRecepcao >= " & oLib.CR_FormatData(txeDataInicial.FormattedText, HSIS.BDClasse)
        End If
        If txeDataFinal.Text <> "" Then
            wsql = wsql & " AND ESO_PROT_CONT.DataRecepcao <= " & oLib.CR_FormatData(txeDataFinal.FormattedText, HSIS.BDClasse)
        End If
        If txCampo.Item(4).Text <> "" Then
            ' txCampo(4) filters by event id and txCampo(5) by receipt number; doubling single
            ' quotes keeps the typed value inside the SQL string literal.
            wsql = wsql & " AND ESO_PROT_CONT_EVT.IdEvento = '" & Replace(txCampo.Item(4).Text, "'", "''") & "'"
        End If
        If txCampo.Item(5).Text <> "" Then
            wsql = wsql & " AND ESO_PROT_CONT_EVT.nrRecibo = '" & Replace(txCampo.Item(5).Text, "'", "''") & "'"
        End If
        wsql = wsql & " ORDER BY ESO_PROT_CONT.DataRecepcao DESC, ESO_PROT_CONT.HoraRecepcao DESC "

        ' DISTINCT is needed because the join with ESO_PROT_CONT_EVT yields one row per matching
        ' event, while the grid wants one row per batch.
        rs = HSIS.BDConexao.Execute(wsql, , 0)
        If Not rs.EOF Then
            wvl_cont = 2
            grdLoteProcessado.Redraw = False

            Do While Not rs.EOF
                grdLoteProcessado.Row = wvl_cont
                If rs.Fields("StatusLote").Value = 1 Then

                ElseIf rs.Fields("StatusLote").Value = 2 Then

                ElseIf rs.Fields("StatusLote").Value = 3 Then

                ElseIf rs.Fields("StatusLote").Value = 4 Then

                ElseIf rs.Fields("StatusLote").Value = 5 Then

                ElseIf rs.Fields("StatusLote").Value = 9 Then

                End If
                grdLoteProcessado.TextMatrix(wvl_cont, 0) = rs.Fields("CodProtControle").Value
                ' Null dates and times become empty cells instead of raising a conversion error.
                grdLoteProcessado.TextMatrix(wvl_cont, 1) = If(IsDBNull(rs.Fields("DataRecepcao").Value), "", VBLibrary.VB6Methods.Format6(rs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdLoteProcessado.TextMatrix(wvl_cont, 2) = If(IsDBNull(rs.Fields("HoraRecepcao").Value), "", rs.Fields("HoraRecepcao").Value)
                ' Column 3 shows codProtLote, falling back to CodProtControle when it is null or
                ' empty.
                If IsDBNull(rs.Fields("codProtLote").Value) OrElse rs.Fields("codProtLote").Value = "" Then
                    wIdent = rs.Fields("CodProtControle").Value
                Else
                    wIdent = rs.Fields("codProtLote").Value
                End If
                grdLoteProcessado.TextMatrix(wvl_cont, 3) = wIdent
                wvl_cont = wvl_cont + 1
                ' Rows is kept one past the next write index, so TextMatrix never addresses a row
                ' that does not exist.
                If wvl_cont > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = wvl_cont + 1
                End If
                'Linha em Branco
                grdLoteProcessado.RowHeight(wvl_cont) = 0
                ' The blank row was given zero height just above, so it stays hidden; its column 0
                ' is emptied so it carries no key.
                grdLoteProcessado.TextMatrix(wvl_cont, 0) = ""
                ' Example: three records fill rows 2, 4 and 6, with blanks at 3, 5 and 7, leaving
                ' wvl_cont at 8, so the final resize gives 33 rows; with no records wvl_cont stays
                ' 0 and the grid ends with 25 rows.
                wvl_cont = wvl_cont + 1
                If wvl_cont > grdLoteProcessado.Rows - 1 Then
                    grdLoteProcessado.Rows = wvl_cont + 1
                End If
                'Próximo Registro
                rs.MoveNext()
            Loop
        End If

        'Ajusta Grid Quantidade de Linhas Exibidas
        grdLoteProcessado.Rows = wvl_cont + 25

endsub:
        grdLoteProcessado.Redraw = True

        ' rs is still Nothing when the error happens before the first Execute returns.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

Trata_Erro:
        Resume endsub

    End Sub

    ''' <summary>
    ''' Shows the events of one batch that have no receipt number, with their response code and
    ''' text. The first label counts every event in the batch, and the second counts the rows
    ''' listed, so the two differ by the events that already have a receipt.
    ''' </summary>
    Sub CarregaGridEventosLote(pCodProtControle As String)
        Dim wsql As String = ""
        Dim rs As ADODB.Recordset
        Dim wvl_cont As Integer
        Dim wRespostas As String = ""

        On Error GoTo Trata_Erro

        ' Captions are reset first so each call appends its counts to a fresh caption rather than
        ' to the previous batch's numbers.
        lblTotalEvento.Caption = "Total de Eventos no Lote:"
        lblEvtExib1.Caption = "Total de Eventos Exibidos:"

        'Total de Eventos
        wsql = ""
        wsql = wsql & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_EVT "
        wsql = wsql & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        rs = HSIS.BDConexao.Execute(wsql, , 0)
        If Not rs.EOF Then
            lblTotalEvento.Caption &= "  " & rs.Fields("TotalEventos").Value
        End If
        ' rs is closed here so the same variable can hold the second query's recordset.
        rs.Close()

        wsql = ""
        wsql = wsql & " SELECT * "
        wsql = wsql & " FROM ESO_PROT_CONT_EVT, ESO_EVENTO_CONTROLE "
        wsql = wsql & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        wsql = wsql & " AND ESO_PROT_CONT_EVT.idEvento = ESO_EVENTO_CONTROLE.idChave "
        wsql = wsql & " AND (nroRecibo Is Null"
        ' For BDClasse 1 the parenthesis closes at once; otherwise the empty-string alternative is
        ' added inside it, which keeps the OR grouped so it cannot bypass the batch and join
        ' conditions.
        If HSIS.BDClasse = 1 Then
            wsql = wsql & ")"
        Else
            wsql = wsql & " OR nroRecibo = '') "
        End If
        wsql = wsql & " ORDER BY ESO_EVENTO_CONTROLE.Evento ASC, ESO_PROT_CONT_EVT.idEvento ASC "
        rs = HSIS.BDConexao.Execute(wsql, , 0)
        ' The grid is cleared only when at least one row comes back; with none, the previous
        ' batch's rows remain and wvl_cont stays 0.
        If Not rs.EOF Then
            'Limpa Grid
            grdEventosLote.Rows = 1
            grdEventosLote.Rows = 50

            wvl_cont = 1
            grdEventosLote.Redraw = False

            Do While Not rs.EOF
                grdEventosLote.Row = wvl_cont
                grdEventosLote.TextMatrix(wvl_cont, 0) = If(IsDBNull(rs.Fields("CodProtControle").Value), "", rs.Fields("CodProtControle").Value)
                grdEventosLote.TextMatrix(wvl_cont, 1) = If(IsDBNull(rs.Fields("Evento").Value), "", rs.Fields("Evento").Value)
                grdEventosLote.TextMatrix(wvl_cont, 2) = If(IsDBNull(rs.Fields("idchave").Value), "", rs.Fields("idchave").Value)
                grdEventosLote.TextMatrix(wvl_cont, 3) = If(IsDBNull(rs.Fields("codRespostaEvento").Value), "", rs.Fields("codRespostaEvento").Value)

                wRespostas = ""
                wRespostas = If(IsDBNull(rs.Fields("DescRespEventoA").Value), "", rs.Fields("DescRespEventoA").Value)
                ' The eight description parts A to H are joined with no separator, so the cell
                ' holds one continuous text.
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoB").Value), "", rs.Fields("DescRespEventoB").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoC").Value), "", rs.Fields("DescRespEventoC").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoD").Value), "", rs.Fields("DescRespEventoD").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoE").Value), "", rs.Fields("DescRespEventoE").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoF").Value), "", rs.Fields("DescRespEventoF").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoG").Value), "", rs.Fields("DescRespEventoG").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("DescRespEventoH").Value), "", rs.Fields("DescRespEventoH").Value)

                grdEventosLote.TextMatrix(wvl_cont, 4) = wRespostas
                wvl_cont = wvl_cont + 1
                If wvl_cont > grdEventosLote.Rows - 1 Then
                    grdEventosLote.Rows = wvl_cont + 1
                End If
                rs.MoveNext()
            Loop

            'Ajustar Grid
            lblEvtExib1.Caption = "Total de Eventos Exibidos: " & CStr(wvl_cont - 1)

        End If

        ' Rows passes 50 only after growth in the loop, and is then set to one past the last
        ' written row; for example, 60 events leave wvl_cont at 61 and Rows at 62.
        If grdEventosLote.Rows > 50 Then
            grdEventosLote.Rows = wvl_cont + 1
        End If

endsub:
        grdEventosLote.Redraw = True

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

Trata_Erro:
        Resume endsub
    End Sub

    ''' <summary>
    ''' Lists the send occurrences of one batch from ESO_PROT_CONT_OCR_ENVIO, with no receipt filter
    ''' and no ORDER BY, so rows come in the order the database returns them.
    ''' </summary>
    Sub CarregaGridOcEnvioLote(pCodProtControle As String)
        Dim wsql As String = ""
        Dim rs As ADODB.Recordset
        Dim wvl_cont As Integer
        Dim wRespostas As String = ""
        Dim wOcorrencias As String = ""

        On Error GoTo Trata_Erro

        lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"

        'Total de Ocorrencias de Envio
        wsql = ""
        wsql = wsql & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_ENVIO "
        wsql = wsql & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        rs = HSIS.BDConexao.Execute(wsql, , 0)
        If Not rs.EOF Then
            ' A zero count leaves the caption without a number.
            If rs.Fields("TotalEventos").Value <> 0 Then
                lblOcorrenciaEnvioLote.Caption &= "  " & rs.Fields("TotalEventos").Value
            End If
        End If
        rs.Close()

        wsql = ""
        wsql = wsql & " SELECT * "
        wsql = wsql & " FROM ESO_PROT_CONT_OCR_ENVIO"
        wsql = wsql & " WHERE ESO_PROT_CONT_OCR_ENVIO.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(wsql, , 0)
        ' Unlike the events grid, this one is never trimmed afterwards, so it keeps at least 50
        ' rows once it has been filled.
        If Not rs.EOF Then
            'Limpa Grid
            grdLoteEnvio.Rows = 1
            grdLoteEnvio.Rows = 50

            wvl_cont = 1
            grdLoteEnvio.Redraw = False

            Do While Not rs.EOF
                grdLoteEnvio.Row = wvl_cont
                grdLoteEnvio.TextMatrix(wvl_cont, 0) = If(IsDBNull(rs.Fields("Tipo").Value), "", rs.Fields("Tipo").Value)
                grdLoteEnvio.TextMatrix(wvl_cont, 1) = If(IsDBNull(rs.Fields("codOcrEnvio").Value), "", rs.Fields("codOcrEnvio").Value)

                wOcorrencias = ""
                ' The occurrence text from DescOcrEnvio A to H goes to column 2 and the send
                ' location from LocalEnvio A to H to column 3, each joined without separators.
                wOcorrencias = If(IsDBNull(rs.Fields("DescOcrEnvioA").Value), "", rs.Fields("DescOcrEnvioA").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioB").Value), "", rs.Fields("DescOcrEnvioB").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioC").Value), "", rs.Fields("DescOcrEnvioC").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioD").Value), "", rs.Fields("DescOcrEnvioD").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioE").Value), "", rs.Fields("DescOcrEnvioE").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioF").Value), "", rs.Fields("DescOcrEnvioF").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioG").Value), "", rs.Fields("DescOcrEnvioG").Value)
                wOcorrencias = wOcorrencias & If(IsDBNull(rs.Fields("DescOcrEnvioH").Value), "", rs.Fields("DescOcrEnvioH").Value)

                wRespostas = ""
                wRespostas = If(IsDBNull(rs.Fields("LocalEnvioA").Value), "", rs.Fields("LocalEnvioA").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioB").Value), "", rs.Fields("LocalEnvioB").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioC").Value), "", rs.Fields("LocalEnvioC").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioD").Value), "", rs.Fields("LocalEnvioD").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioE").Value), "", rs.Fields("LocalEnvioE").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioF").Value), "", rs.Fields("LocalEnvioF").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioG").Value), "", rs.Fields("LocalEnvioG").Value)
                wRespostas = wRespostas & If(IsDBNull(rs.Fields("LocalEnvioH").Value), "", rs.Fields("LocalEnvioH").Value)

                grdLoteEnvio.TextMatrix(wvl_cont, 2) = wOcorrencias
                grdLoteEnvio.TextMatrix(wvl_cont, 3) = wRespostas
                wvl_cont = wvl_cont + 1
                If wvl_cont > grdLoteEnvio.Rows - 1 Then
                    grdLoteEnvio.Rows = wvl_cont + 1
                End If
                rs.MoveNext()
            Loop

        End If

endsub:
        grdLoteEnvio.Redraw = True

        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

Trata_Erro:
        Resume endsub
    End Sub

End Class
