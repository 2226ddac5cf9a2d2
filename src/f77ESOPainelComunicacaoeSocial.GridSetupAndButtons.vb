Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoeSocial
    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Returns the value of one column from ESO_PROT_CONT and enforces that at most one non-null
    ''' value exists. On success the array always has exactly one element: the found value, or
    ''' Nothing when no row or only null values matched. Callers can therefore read index 0 without
    ''' a bounds check. Two or more non-null values raise an exception. Any failure, including that
    ''' one, comes back rewrapped with the column and filter text appended.
    ''' </summary>
    Private Function fBuscaESO_PROT_CONT(pCAmpo As String, Optional pWhere As String = "") As String()

        Dim RSAux As New ADODB.Recordset

        Dim lista As New List(Of String)

        Dim Bdao As ADODB.Connection = HSIS.BDConexao

        Try

            ' The SQL is built by concatenating the arguments, so pCAmpo must be a valid column
            ' expression and pWhere a condition without the WHERE keyword. For example, pCAmpo "X"
            ' with an empty pWhere produces "SELECT X FROM ESO_PROT_CONT ORDER BY X DESC".
            RSAux = Bdao.Execute("SELECT " & pCAmpo & " FROM ESO_PROT_CONT" & If(pWhere = "", "", " WHERE " & pWhere) & " ORDER BY " & pCAmpo & " DESC")

            Do While Not RSAux.EOF

                ' Null values are skipped, so rows holding null in the column neither appear in
                ' the result nor count toward the duplicate check below. Each value is converted
                ' to String as it is added.
                If Not IsDBNull(RSAux.Fields(pCAmpo).Value) Then lista.Add(RSAux.Fields(pCAmpo).Value)

                RSAux.MoveNext()

            Loop


            ' Two or more non-null matches are treated as ambiguous. This exception is thrown
            ' inside the Try, so the Catch below rewraps it like any other error.
            If lista.Count > 1 Then
                Throw New Exception("Foram encontardos mais de um Protocolo correspondente para o informado")
            End If

            ' An empty result becomes a single Nothing entry, which keeps the returned array at
            ' length 1.
            If lista.Count < 1 Then lista.Add(Nothing)


        Catch ex As Exception

            ' Only the original message text is carried into the new exception, followed by the
            ' field name and the filter used. That makes the message identify which lookup failed.
            Throw New Exception(ex.Message & vbCrLf & " buscaESO_EVENTO_CONTROLE campos    " & pCAmpo & " where: " & pWhere)

        Finally

            ' The recordset is closed only when it is still open, because a failed Execute can
            ' leave it unopened. Setting Bdao to Nothing drops only this local reference to the
            ' connection shared through HSIS.BDConexao.
            If RSAux IsNot Nothing AndAlso RSAux.State = ADODB.ObjectStateEnum.adStateOpen Then RSAux.Close()
            RSAux = Nothing
            Bdao = Nothing

        End Try

        Return lista.ToArray

    End Function

    ''' <summary>
    ''' Fills oParFil with the connection, bank type, company and branch, then calls MontaSet to
    ''' read parameter sequence 900 into mURLWS900. All fields must be set before MontaSet runs. If
    ''' Retorno is not 0, the field is left empty rather than keeping an earlier value.
    ''' </summary>
    Private Sub getparam900URLWS()
        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Val turns the branch text returned by CR_f77GetParamEmpESocial into a number. Text that
        ' does not start with a number gives 0.
        oParFil.FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilNroSequencial = 900
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            mURLWS900 = oParFil.FilConteudoParam
        Else
            mURLWS900 = ""
        End If
    End Sub

    ''' <summary>
    ''' The order matters: MontaGrids clears every grid and rebuilds its headers, so the two loads
    ''' must run after it or their rows would be wiped.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles cmdBusca.Click
        'Garante que as linhas serão criadas
        grdEventoProcessado.Rows = 1
        ' Shrinking first discards the previous rows and their contents, and growing back to 50
        ' recreates empty rows.
        grdEventoProcessado.Rows = 50
        ' grdLoteProcessado shrinks to 2 rather than 1 because MontaGrids gives it two header
        ' rows.
        grdLoteProcessado.Rows = 2
        grdLoteProcessado.Rows = 50

        'Cria o Layout do Grid
        MontaGrids()

        'Preenche Informações do Grid Principal 
        CarregaGridLoteProcessado()

        'Preenche as informações dos eventos do Lote processado
        CarregaGridLote()

    End Sub

    ''' <summary>
    ''' Reloads only the main lot grid, without rebuilding layouts. No Handles clause is attached to
    ''' this method.
    ''' </summary>
    Private Sub Command2_Click()
        'Preenche Informações do Grid Principal 
        CarregaGridLoteProcessado()
    End Sub

    ''' <summary>
    ''' Refreshes the history tab using whatever filters the form currently holds; the grid layout
    ''' is not rebuilt here.
    ''' </summary>
    Private Sub cmdBuscaEventos_Click() Handles cmdBuscaEventos.Click
        CarregaGridHistorico()
    End Sub

    ''' <summary>
    ''' A lot count of exactly "0" in txCampo(1) stops the send. The check is a plain text
    ''' comparison, so blank text does not stop it. The same three steps run in both branches. In
    ''' production (gTipoAmbAtualeSocial = 1) they run only after the user confirms. Answering No
    ''' skips the send, but the grid is still reloaded below.
    ''' </summary>
    Private Sub cmdEnvioManual_Click() Handles cmdEnvioManual.Click

        If txCampo.Item(1).Text = "0" Then Exit Sub

        If gTipoAmbAtualeSocial = 1 Then

            If MsgBox6("ATENÇÃO - Remessa em ambiente de PRODUÇÃO, confirma?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AVISO") = vbYes Then
                ContaRegistrosProcessamento(txCampo.Item(0).Text)
                ContaRegistrosErro(txCampo.Item(3).Text)
                ' True is passed together with the lot count shown in txCampo(1). This runs after
                ' the two recounts above have refreshed the processing and error fields.
                CR_77GeraLoteXML(True, txCampo.Item(1).Text)
            End If

        Else

            ContaRegistrosProcessamento(txCampo.Item(0).Text)
            ContaRegistrosErro(txCampo.Item(3).Text)
            CR_77GeraLoteXML(True, txCampo.Item(1).Text)

        End If

        ' Runs whether or not anything was sent, so the lot grid always reflects the current
        ' database state.
        CarregaGridLote()

    End Sub

    ''' <summary>
    ''' After the failed lot is removed, the processing, lot and error counters are reset to "0".
    ''' With txCampo(1) at "0", cmdEnvioManual_Click exits early until the counts are refreshed.
    ''' txCampo(2) is left unchanged.
    ''' </summary>
    Private Sub cmdRemove_Click() Handles cmdRemove.Click

        CR_77RemoveLoteFalha()

        txCampo.Item(0).Text = "0"
        txCampo.Item(1).Text = "0"
        txCampo.Item(3).Text = "0"

        ' MontaGrids clears all grids, not just the lot grid, so every tab is emptied. Only the
        ' lot grid is reloaded afterwards.
        MontaGrids()

        CarregaGridLote()

    End Sub

    ''' <summary>
    ''' SAI and CANCELA behave the same way: they reset the mouse pointer and close the form. SALVA
    ''' forwards the click to toolbar button 1 through CR_ClicaBotao. Any runtime error is shown
    ''' through oErr.CR_ExibeErros, and the method then resumes at Sair to exit.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Erro

        Select Case button.Key
            Case "SAI"
                Me.MousePointer = 0
                Me.Close()

            Case "SALVA"
                CRTBAR1.CR_ClicaBotao(1)

            Case "CANCELA"
                Me.MousePointer = 0
                Me.Close()

        End Select

Sair:
        Exit Sub

Erro:

        Dim xRet As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume Sair
    End Sub

    ''' <summary>
    ''' Resets the summary captions and rebuilds the header layout of every grid on the form,
    ''' clearing their contents. Each grid is set up the same way. Redraw is off while cells change,
    ''' the grid is cleared, and the row count is taken from the control height at 230 per row, so a
    ''' height of 2300 gives 10 rows. Column 0 titled ProtocoloControle has width 0: it stays hidden
    ''' but can still be read through TextMatrix.
    ''' </summary>
    Private Sub MontaGrids()

        'Apresentação dos Grids
        lblTotalEvento.Caption = "Total de Eventos no Lote:"
        lblEvtExib1.Caption = "Total de Eventos Exibidos:"
        lblEvtExib2.Caption = "Total de Eventos Exibidos:"
        lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
        lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
        lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"

        With grdEmProcessamento
            .Redraw = False
            .Clear()
            ' Row 0 repeats a caption over neighbouring columns ("Atualização" over 3 and 4,
            ' "Recepção" over 5 and 6), while row 1 holds Data and Hora under each. Row merging
            ' then joins the repeated captions into one cell spanning both columns.
            .Rows = (.Height / 230)
            .Cols = 8
            .Row = 0
            .Col = 0
            grdEmProcessamento.Text = "ProtocoloControle"
            .ColAlignment(0) = 4
            .ColWidth(0) = 0
            .Col = 1
            grdEmProcessamento.Text = "Status"
            .ColAlignment(1) = 4
            .ColWidth(1) = 850
            .Col = 2
            grdEmProcessamento.Text = "Protocolo"
            .ColAlignment(2) = 4
            .ColWidth(2) = 3200
            .Col = 3
            grdEmProcessamento.Text = "Atualização"
            .ColAlignment(3) = 4
            .ColWidth(3) = 1800
            .Col = 4
            grdEmProcessamento.Text = "Atualização"
            .ColAlignment(4) = 4
            .ColWidth(4) = 1800
            .Col = 5
            grdEmProcessamento.Text = "Recepção"
            .ColAlignment(5) = 4
            .ColWidth(5) = 1800
            .Col = 6
            grdEmProcessamento.Text = "Recepção"
            .ColAlignment(6) = 4
            .ColWidth(6) = 1800
            .Col = 7
            grdEmProcessamento.Text = "Versão"
            .ColAlignment(7) = 4
            .ColWidth(7) = 3130
            .Row = 1
            .Col = 0
            grdEmProcessamento.Text = "ProtocoloControle"
            .ColAlignment(0) = 4
            .ColWidth(0) = 0
            .Col = 1
            grdEmProcessamento.Text = "Status"
            .ColAlignment(1) = 4
            .ColWidth(1) = 850
            .Col = 2
            grdEmProcessamento.Text = "Protocolo"
            .ColAlignment(2) = 4
            .ColWidth(2) = 3200
            .Col = 3
            grdEmProcessamento.Text = "Data"
            .ColAlignment(3) = 4
            .ColWidth(3) = 900
            .Col = 4
            grdEmProcessamento.Text = "Hora"
            .ColAlignment(4) = 4
            .ColWidth(4) = 900
            .Col = 5
            grdEmProcessamento.Text = "Data"
            .ColAlignment(5) = 4
            .ColWidth(5) = 900
            .Col = 6
            grdEmProcessamento.Text = "Hora"
            .ColAlignment(6) = 4
            .ColWidth(6) = 900
            .Col = 7
            grdEmProcessamento.Text = "Versão"
            .ColAlignment(7) = 4
            .ColWidth(7) = 3130
            ' Row merging is switched on for rows 0 to 7 and column merging for every column.
            ' Columns 0, 1, 2 and 7 carry the same caption in both header rows, so they merge
            ' vertically into one tall header.
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeRow(2) = True
            .MergeRow(3) = True
            .MergeRow(4) = True
            .MergeRow(5) = True
            .MergeRow(6) = True
            .MergeRow(7) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True
            .MergeCol(5) = True
            .MergeCol(6) = True
            .MergeCol(7) = True
            .Redraw = True
        End With

        'Envio - Ocorrência de Erro de Leiaute
        With grdLoteEnvio
            ' Single-row header with four columns. The short code columns use alignment 4 and the
            ' two description columns use alignment 1.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 4
            .Row = 0
            .Col = 0
            grdLoteEnvio.Text = "Tipo"
            .ColAlignment(0) = 4
            .ColWidth(0) = 700
            .Col = 1
            grdLoteEnvio.Text = "Código Ocorrência"
            .ColAlignment(1) = 4
            .ColWidth(1) = 1700
            .Col = 2
            grdLoteEnvio.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = 1
            .ColWidth(2) = 50000
            .Col = 3
            grdLoteEnvio.Text = "Descrição da Localização"
            .ColAlignment(3) = 1
            .ColWidth(3) = 6490
            .Redraw = True
        End With

        'Processamento - Ocorrência de Erro de Regra de Negócio
        With grdLoteProcessamento
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 4
            .Row = 0
            .Col = 0
            grdLoteProcessamento.Text = "Tipo"
            .ColAlignment(0) = 4
            .ColWidth(0) = 700
            .Col = 1
            grdLoteProcessamento.Text = "Código Ocorrência"
            .ColAlignment(1) = 4
            .ColWidth(1) = 1700
            .Col = 2
            grdLoteProcessamento.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = 1
            .ColWidth(2) = 5000
            .Col = 3
            grdLoteProcessamento.Text = "Descrição da Localização"
            .ColAlignment(3) = 1
            .ColWidth(3) = 6490
            .Redraw = True
        End With

        'Carrega o Layout da Malha de Eventos
        With grdEventosLote
            ' Column 0 again holds the hidden ProtocoloControle value. It sits next to the event,
            ' id and response columns shown to the user.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 5
            .Row = 0
            .Col = 0
            grdEventosLote.Text = "ProtocoloControle"
            .ColAlignment(0) = 4
            .ColWidth(0) = 0
            .Col = 1
            grdEventosLote.Text = "Evento"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900
            .Col = 2
            grdEventosLote.Text = "Id.Evento"
            .ColAlignment(2) = 4
            .ColWidth(2) = 4000
            .Col = 3
            grdEventosLote.Text = "Código de Resposta"
            .ColAlignment(3) = 4
            .ColWidth(3) = 1700
            .Col = 4
            grdEventosLote.Text = "Descrição da Resposta"
            .ColAlignment(4) = 1
            .ColWidth(4) = 6500
            .Redraw = True
        End With

        'Envio - Ocorrências do Evento de Erro de Regra de Negócio
        With grdDetEvento
            ' Both description columns are 35000 wide, so the grid needs horizontal scrolling to
            ' read the location text.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 4
            .Row = 0
            .Col = 0
            grdDetEvento.Text = "Tipo"
            .ColAlignment(0) = 4
            .ColWidth(0) = 700
            .Col = 1
            grdDetEvento.Text = "Código Ocorrência"
            .ColAlignment(1) = 4
            .ColWidth(1) = 1700
            .Col = 2
            grdDetEvento.Text = "Descrição da Ocorrência"
            .ColAlignment(2) = 1
            .ColWidth(2) = 35000
            .Col = 3
            grdDetEvento.Text = "Descrição da Localização"
            .ColAlignment(3) = 1
            .ColWidth(3) = 35000
            .Redraw = True
        End With

        'Carrega o Layout de Lote Processados
        With grdLoteProcessado
            ' Uses the same two-row header scheme as grdEmProcessamento: "Recepção" spans Data and
            ' Hora in columns 1 and 2. Merging is enabled only for rows 0 to 3 and columns 0 to 3.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 4
            .Row = 0
            .Col = 0
            grdLoteProcessado.Text = "ProtocoloControle"
            .ColAlignment(0) = 4
            .ColWidth(0) = 0
            .Col = 1
            grdLoteProcessado.Text = "Recepção"
            .ColAlignment(1) = 4
            .ColWidth(1) = 1800
            .Col = 2
            grdLoteProcessado.Text = "Recepção"
            .ColAlignment(2) = 4
            .ColWidth(2) = 1800
            .Col = 3
            grdLoteProcessado.Text = "Protocolo"
            .ColAlignment(3) = 4
            .ColWidth(3) = 3202
            .Row = 1
            .Col = 0
            grdLoteProcessado.Text = "ProtocoloControle"
            .ColAlignment(0) = 4
            .ColWidth(0) = 0
            .Col = 1
            grdLoteProcessado.Text = "Data"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900
            .Col = 2
            grdLoteProcessado.Text = "Hora"
            .ColAlignment(2) = 4
            .ColWidth(2) = 900
            .Col = 3
            grdLoteProcessado.Text = "Protocolo"
            .ColAlignment(3) = 4
            .ColWidth(3) = 3202
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeRow(2) = True
            .MergeRow(3) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .Redraw = True
        End With

        'Carrega o Layout do Grid de Eventos Processados
        With grdEventoProcessado
            ' This grid has a single header row and no hidden key column, unlike the lot grids.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 3

            .Row = 0
            .Col = 0
            grdEventoProcessado.Text = "Evento"
            .ColAlignment(0) = 4
            .ColWidth(0) = 900
            .Col = 1
            grdEventoProcessado.Text = "Id.Evento"
            .ColAlignment(1) = 4
            .ColWidth(1) = 4000
            .Col = 2
            grdEventoProcessado.Text = "Recibo"
            .ColAlignment(2) = 4
            .ColWidth(2) = 2910

            .Redraw = True
        End With

        'Carrega o Layout do Grid de Histórico
        With grdHistorico
            ' Two header rows put "Geração" over columns 0 and 1 and "Recepção" over columns 5 and
            ' 6, each above Data and Hora. Data rows therefore start at row 2, which Form_KeyDown
            ' relies on.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 8

            .Row = 0           'Primeira Linha
            .Col = 0
            grdHistorico.Text = "Geração"
            .ColAlignment(0) = 4
            .ColWidth(0) = 900
            .Col = 1
            grdHistorico.Text = "Geração"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900

            .Col = 2
            grdHistorico.Text = "Evento"
            .ColAlignment(2) = 4
            .ColWidth(2) = 900
            .Col = 3
            grdHistorico.Text = "Id.Evento"
            .ColAlignment(3) = 4
            .ColWidth(3) = 4192
            .Col = 4
            grdHistorico.Text = "Recibo"
            .ColAlignment(4) = 4
            .ColWidth(4) = 2910
            .Col = 5
            grdHistorico.Text = "Recepção"
            .ColAlignment(5) = 4
            .ColWidth(5) = 900
            .Col = 6
            grdHistorico.Text = "Recepção"
            .ColAlignment(6) = 4
            .ColWidth(6) = 900

            .Col = 7
            grdHistorico.Text = "Descrição"
            ' FixedAlignment centres the header caption while ColAlignment 1 left-aligns the
            ' description text in the data rows.
            .FixedAlignment(7) = 4
            .ColAlignment(7) = 1
            .ColWidth(7) = 9800

            .Row = 1           'Segunda Linha
            .Col = 0
            grdHistorico.Text = "Data"
            .ColAlignment(0) = 4
            .ColWidth(0) = 900
            .Col = 1
            grdHistorico.Text = "Hora"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900

            .Col = 2
            grdHistorico.Text = "Evento"
            .ColAlignment(2) = 4
            .ColWidth(2) = 900
            .Col = 3
            grdHistorico.Text = "Id.Evento"
            .ColAlignment(3) = 4
            .ColWidth(3) = 4192
            .Col = 4
            grdHistorico.Text = "Recibo"
            .ColAlignment(4) = 4
            .ColWidth(4) = 2910

            .Col = 5
            grdHistorico.Text = "Data"
            .ColAlignment(5) = 4
            .ColWidth(5) = 900
            .Col = 6
            grdHistorico.Text = "Hora"
            .ColAlignment(6) = 4
            .ColWidth(6) = 900

            .Col = 7
            grdHistorico.Text = "Descrição"
            .FixedAlignment(7) = 4
            .ColAlignment(7) = 1
            .ColWidth(7) = 9800

            ' Column merging is set for columns 0 to 4 and 7 but not 5 and 6. Captions that repeat
            ' in both header rows (Evento, Id.Evento, Recibo, Descrição) merge vertically.
            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True
            .MergeCol(7) = True

            .Redraw = True
        End With

        'Carrega o Layout do Grid de Não Enviados
        With grdNaoEnviado
            ' Follows the history layout with only the generation date, event, id and description
            ' columns. Data rows again start at row 2.
            .Redraw = False
            .Clear()
            .Rows = (.Height / 230)
            .Cols = 5

            .Row = 0           'Primeira Linha
            .Col = 0
            grdNaoEnviado.Text = "Geração"
            .ColAlignment(0) = 4
            .ColWidth(0) = 900
            .Col = 1
            grdNaoEnviado.Text = "Geração"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900

            .Col = 2
            grdNaoEnviado.Text = "Evento"
            .ColAlignment(2) = 4
            .ColWidth(2) = 900
            .Col = 3
            grdNaoEnviado.Text = "Id.Evento"
            .ColAlignment(3) = 4
            .ColWidth(3) = 4192

            .Col = 4
            grdNaoEnviado.Text = "Descrição"
            .FixedAlignment(4) = 4
            .ColAlignment(4) = 1
            .ColWidth(4) = 4700

            .Row = 1           'Segunda Linha
            .Col = 0
            grdNaoEnviado.Text = "Data"
            .ColAlignment(0) = 4
            .ColWidth(0) = 900
            .Col = 1
            grdNaoEnviado.Text = "Hora"
            .ColAlignment(1) = 4
            .ColWidth(1) = 900

            .Col = 2
            grdNaoEnviado.Text = "Evento"
            .ColAlignment(2) = 4
            .ColWidth(2) = 900
            .Col = 3
            grdNaoEnviado.Text = "Id.Evento"
            .ColAlignment(3) = 4
            .ColWidth(3) = 4192

            .Col = 4
            grdNaoEnviado.Text = "Descrição"
            .FixedAlignment(4) = 4
            .ColAlignment(4) = 1
            .ColWidth(4) = 4700

            .MergeRow(0) = True
            .MergeRow(1) = True
            .MergeCol(0) = True
            .MergeCol(1) = True
            .MergeCol(2) = True
            .MergeCol(3) = True
            .MergeCol(4) = True

            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts depend on the active tab. On tab 0, F5 (key code 116) refreshes and F7
    ''' (118) marks the selected lot as failed. On tab 2, F4 (115) exports the history grid.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        'Capturar Evento de Tecla na Form de Acordo com a Tab
        If SSTab1.Tab = 0 Then  'Lotes Processados

            'Verifica se Pressionou a tecla F5()
            If KeyCode = 116 Then
                cmdAtualiza_Click()
            End If

            If KeyCode = 118 Then
                With grdEmProcessamento
                    ' Only lots whose protocol text in column 2 of the current row begins with
                    ' "HP" can be marked.
                    If Strings.Left(.TextMatrix(.Row, 2), 2) = "HP" Then
                        If MsgBox6("ATENÇÃO - Confirma a INUTILIZAÇÃO do Lote " & .TextMatrix(.Row, 2) & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Forçar Falha no Lote") = vbYes Then
                            Dim BDao As ADODB.Connection = HSIS.BDConexao
                            Dim cmdInutiliza As New ADODB.Command
                            cmdInutiliza.ActiveConnection = BDao
                            ' The StatusLote = 1 condition limits the change to lots still in that
                            ' status; a lot already moved elsewhere is left untouched. The
                            ' protocol is passed as a parameter of up to 255 characters rather
                            ' than concatenated into the SQL.
                            cmdInutiliza.CommandText = "UPDATE ESO_PROT_CONT SET StatusLote = 3 WHERE CodProtControle = ? AND StatusLote = 1"
                            cmdInutiliza.Parameters.Append(cmdInutiliza.CreateParameter("CodProtControle", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, .TextMatrix(.Row, 2)))
                            cmdInutiliza.Execute()
                            ' The audit entry is written after Execute without checking how many
                            ' rows were changed. The grid is then reloaded through the refresh
                            ' handler.
                            oAudit.CR_Registra("Inutilização do lote: " & .TextMatrix(.Row, 2))
                            cmdAtualiza_Click()
                        End If
                    End If
                End With
            End If

        ElseIf SSTab1.Tab = 2 Then 'Aba Histórico
            If KeyCode = 115 Then  'Tecla F4
                With grdHistorico
                    ' Emptiness is judged by the text of the current cell only. When it is blank,
                    ' the selection moves to row 2, column 0 (the first data cell under the two
                    ' header rows), and the export is skipped.
                    If Trim(.Text) = "" Then
                        .Col = 0
                        .Row = 2
                        MsgBox6("Sem dados para exportação!", MsgBoxStyle.Information, "Painel de Comunicação")
                        Exit Sub
                    End If
                    ' Exports the whole grid under the name "HistPainel".
                    GridToXcell(grdHistorico, "HistPainel")
                End With
            End If

        End If

    End Sub

    ''' <summary>
    ''' KeyAscii receives the code of a typed character rather than a key code. On tab 0, a
    ''' character with code 116 also triggers the refresh.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles Me.KeyPress

        If SSTab1.Tab = 0 Then
            If KeyAscii = 116 Then cmdAtualiza_Click()
        End If

    End Sub

End Class
