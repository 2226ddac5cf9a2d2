' Fills the panel's detail grids from the ESO_PROT_CONT_* tables for one protocol code, and reacts
' to clicks on grdEmProcessamento. Each loader first runs a COUNT query and appends the result to
' a label caption. It then selects the matching rows and writes them into a grid from row 1 down,
' leaving row 0 alone. The click handler resets the detail grids and labels, then passes the
' clicked row's column 0 text as the protocol code to the lot loaders. Every routine sends errors
' to a FechaTabela label that turns repainting back on and closes the recordset.
Imports VBLibrary

Partial Friend Class f77ESOPainelComunicacaoeSocial
        Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Loads the processing occurrences of one lot into grdLoteProcessamento, with four columns:
    ''' Tipo, codOcrProc, description and location.
    ''' </summary>
    Public Sub CarregaGridOcProcLote(ByVal pCodProtControle As String)
        On Error GoTo Trata_Erro

        Dim S As String
        Dim RDO As ADODB.Recordset
        Dim iLin As Integer
        Dim mTextoA As String
        Dim mTextoB As String


        lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"

        S = ""
        S = S & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_PROC "
        ' Replace doubles single quotes so the code stays inside the SQL literal; a value such as
        ' O'B is sent as O''B.
        S = S & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        RDO = HSIS.BDConexao.Execute(S)

        ' The total is appended only when it is non-zero, so with no occurrences the label keeps
        ' its bare text.
        If RDO.EOF = False Then
            If RDO.Fields("TotalEventos").Value <> 0 Then
                lblOcorrenciaProcesLote.Caption = lblOcorrenciaProcesLote.Caption & "  " & RDO.Fields("TotalEventos").Value
            End If
        End If

        S = ""
        S = S & " SELECT * "
        S = S & " FROM ESO_PROT_CONT_OCR_PROC"
        S = S & " WHERE ESO_PROT_CONT_OCR_PROC.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        RDO = HSIS.BDConexao.Execute(S)


        ' With no rows the grid is not touched here; the click handler has already reset it before
        ' calling.
        If RDO.EOF = False Then

            ' Shrinking to 1 row and growing back to 50 drops the previous contents while keeping
            ' row 0.
            Me.grdLoteProcessamento.Rows = 1
            Me.grdLoteProcessamento.Rows = 50

            iLin = 1
            ' Repainting is suspended during the fill; FechaTabela turns it back on whether the
            ' loop ends normally or by error.
            Me.grdLoteProcessamento.Redraw = False

            While Not RDO.EOF

                Me.grdLoteProcessamento.Row = iLin

                Me.grdLoteProcessamento.TextMatrix(iLin, 0) = If(IsDBNull(RDO.Fields("Tipo").Value), "", RDO.Fields("Tipo").Value)
                Me.grdLoteProcessamento.TextMatrix(iLin, 1) = If(IsDBNull(RDO.Fields("codOcrProc").Value), "", RDO.Fields("codOcrProc").Value)

                ' The description is stored across eight columns A to H and joined with no
                ' separator; a NULL part adds nothing.
                mTextoB = ""
                mTextoB = If(IsDBNull(RDO.Fields("DescOcrProcA").Value), "", RDO.Fields("DescOcrProcA").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcB").Value), "", RDO.Fields("DescOcrProcB").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcC").Value), "", RDO.Fields("DescOcrProcC").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcD").Value), "", RDO.Fields("DescOcrProcD").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcE").Value), "", RDO.Fields("DescOcrProcE").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcF").Value), "", RDO.Fields("DescOcrProcF").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcG").Value), "", RDO.Fields("DescOcrProcG").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("DescOcrProcH").Value), "", RDO.Fields("DescOcrProcH").Value)

                mTextoA = ""
                mTextoA = If(IsDBNull(RDO.Fields("LocalProcA").Value), "", RDO.Fields("LocalProcA").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcB").Value), "", RDO.Fields("LocalProcB").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcC").Value), "", RDO.Fields("LocalProcC").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcD").Value), "", RDO.Fields("LocalProcD").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcE").Value), "", RDO.Fields("LocalProcE").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcF").Value), "", RDO.Fields("LocalProcF").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcG").Value), "", RDO.Fields("LocalProcG").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalProcH").Value), "", RDO.Fields("LocalProcH").Value)

                Me.grdLoteProcessamento.TextMatrix(iLin, 2) = mTextoB
                Me.grdLoteProcessamento.TextMatrix(iLin, 3) = mTextoA

                iLin = iLin + 1

                ' When the next index passes the last row the grid grows by one. With Rows = 50,
                ' writing row 49 makes iLin 50, which is greater than 49, so Rows becomes 51 and
                ' one blank row always follows the data.
                If iLin > Me.grdLoteProcessamento.Rows - 1 Then

                    Me.grdLoteProcessamento.Rows = iLin + 1
                End If

                RDO.MoveNext()
            End While
        End If

' Reached by falling through or through Resume; RDO may still be Nothing if the first Execute
' failed, hence the check.
FechaTabela:

        Me.grdLoteProcessamento.Redraw = True
        If Not (RDO Is Nothing) Then RDO.Close()
        RDO = Nothing
        Exit Sub

Trata_Erro:
        ' Resume clears the error and runs the cleanup, so a failed query leaves the grid partly
        ' filled and shows no message.
        Resume FechaTabela

    End Sub


    ''' <summary>
    ''' Loads the occurrences of a single event, matched by protocol code and idevento, into
    ''' grdDetEvento with the same four-column layout as the lot processing grid.
    ''' </summary>
    Public Sub CarregaGridOcorrEvento(ByVal pCodProtControle As String,
                                      ByVal pIdEvento As String)
        On Error GoTo Trata_Erro

        Dim S As String
        Dim RDO As ADODB.Recordset
        Dim iLin As Integer
        Dim mTextoA As String
        Dim mTextoB As String


        lblOcrEvt.Caption = "Total de Ocorrências no Evento:"

        S = ""
        S = S & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_OCR_EVT "
        S = S & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        S = S & " AND idevento = '" & Replace(pIdEvento, "'", "''") & "'"

        RDO = HSIS.BDConexao.Execute(S)

        If RDO.EOF = False Then
            ' Unlike the lot loader, this appends the count even when it is 0.
            lblOcrEvt.Caption = lblOcrEvt.Caption & "  " & RDO.Fields("TotalEventos").Value
        End If

        S = ""
        S = S & " SELECT * "
        S = S & " FROM ESO_PROT_CONT_OCR_EVT "
        S = S & " WHERE ESO_PROT_CONT_OCR_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        S = S & " AND idevento = '" & Replace(pIdEvento, "'", "''") & "'"

        RDO = HSIS.BDConexao.Execute(S)


        If RDO.EOF = False Then

            Me.grdDetEvento.Rows = 1
            Me.grdDetEvento.Rows = 50

            iLin = 1
            Me.grdDetEvento.Redraw = False

            While Not RDO.EOF

                Me.grdDetEvento.Row = iLin

                Me.grdDetEvento.TextMatrix(iLin, 0) = If(IsDBNull(RDO.Fields("Tipo").Value), "", RDO.Fields("Tipo").Value)
                Me.grdDetEvento.TextMatrix(iLin, 1) = If(IsDBNull(RDO.Fields("Codocorrencia").Value), "", RDO.Fields("Codocorrencia").Value)

                mTextoB = ""
                ' The eight descocrevt parts are concatenated in order A to H, and NULL parts
                ' become empty.
                mTextoB = If(IsDBNull(RDO.Fields("descocrevtA").Value), "", RDO.Fields("descocrevtA").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtB").Value), "", RDO.Fields("descocrevtB").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtC").Value), "", RDO.Fields("descocrevtC").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtD").Value), "", RDO.Fields("descocrevtD").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtE").Value), "", RDO.Fields("descocrevtE").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtF").Value), "", RDO.Fields("descocrevtF").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtG").Value), "", RDO.Fields("descocrevtG").Value)
                mTextoB = mTextoB & If(IsDBNull(RDO.Fields("descocrevtH").Value), "", RDO.Fields("descocrevtH").Value)

                Me.grdDetEvento.TextMatrix(iLin, 2) = mTextoB

                mTextoA = ""
                mTextoA = If(IsDBNull(RDO.Fields("LocalEvtA").Value), "", RDO.Fields("LocalEvtA").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtB").Value), "", RDO.Fields("LocalEvtB").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtC").Value), "", RDO.Fields("LocalEvtC").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtD").Value), "", RDO.Fields("LocalEvtD").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtE").Value), "", RDO.Fields("LocalEvtE").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtF").Value), "", RDO.Fields("LocalEvtF").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtG").Value), "", RDO.Fields("LocalEvtG").Value)
                mTextoA = mTextoA & If(IsDBNull(RDO.Fields("LocalEvtH").Value), "", RDO.Fields("LocalEvtH").Value)

                Me.grdDetEvento.TextMatrix(iLin, 3) = mTextoA

                iLin = iLin + 1

                If iLin > Me.grdDetEvento.Rows - 1 Then

                    Me.grdDetEvento.Rows = iLin + 1
                End If

                RDO.MoveNext()
            End While
        Else
            Me.grdDetEvento.Rows = 1
            Me.grdDetEvento.Rows = 50

        End If

        ' Trims the trailing blank row left by the growth step once the grid has passed 50 rows.
        ' With 60 records, the last row written is 60, iLin is 61 and Rows is 62; it is cut to 61
        ' (rows 0 to 60). In the empty branch iLin is 0 and Rows is 50, so nothing changes.
        If Me.grdDetEvento.Rows > 50 Then
            Me.grdDetEvento.Rows = Math.Max(50, iLin)
        End If

FechaTabela:

        Me.grdDetEvento.Redraw = True
        If Not (RDO Is Nothing) Then RDO.Close()
        RDO = Nothing
        Exit Sub

Trata_Erro:
        Resume FechaTabela

    End Sub

    ''' <summary>
    ''' Lists the lot's events that have a receipt number in grdEventoProcessado, joined to
    ''' ESO_EVENTO_CONTROLE by idEvento = idChave and sorted by Evento, then idEvento.
    ''' </summary>
    Public Sub CarregaGridEventoProcessado(ByVal pCodProtControle As String)
        On Error GoTo Trata_Erro

        Dim S As String
        Dim RDO As ADODB.Recordset
        Dim iLin As Integer
        Dim i As Integer


        lblTotEventoProcessado.Caption = "Total de Eventos no Lote:"
        lblEvtExib2.Caption = "Total de Eventos Exibidos:"

        S = ""
        ' This count covers every event row of the protocol, while the list below keeps only
        ' joined rows with a receipt, so the two totals can differ.
        S = S & " SELECT COUNT(CodProtControle) AS TotalEventos FROM ESO_PROT_CONT_EVT "
        S = S & " WHERE CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"

        RDO = HSIS.BDConexao.Execute(S)

        If RDO.EOF = False Then
            lblTotEventoProcessado.Caption = lblTotEventoProcessado.Caption & "  " & RDO.Fields("TotalEventos").Value
        End If

        S = ""
        S = S & " SELECT * "
        S = S & " FROM ESO_PROT_CONT_EVT, ESO_EVENTO_CONTROLE "
        S = S & " WHERE ESO_PROT_CONT_EVT.CodProtControle = '" & Replace(pCodProtControle, "'", "''") & "'"
        S = S & " AND ESO_PROT_CONT_EVT.idEvento = ESO_EVENTO_CONTROLE.idChave "
        S = S & " AND nroRecibo Is not Null"
        ' The empty-string filter is added only when HSIS.BDClasse is not 1; otherwise only NULL
        ' receipts are excluded.
        If HSIS.BDClasse <> 1 Then
            S = S & " AND nroRecibo <> '' "
        End If
        S = S & " ORDER BY ESO_EVENTO_CONTROLE.Evento ASC, ESO_PROT_CONT_EVT.idEvento ASC "


        RDO = HSIS.BDConexao.Execute(S)

        If RDO.EOF = False Then

            Me.grdEventoProcessado.Rows = 1
            Me.grdEventoProcessado.Rows = 50

            iLin = 1
            Me.grdEventoProcessado.Redraw = False

            While Not RDO.EOF

                ' Setting Row, then Col inside the loops, picks the cell that CellBackColor and
                ' CellForeColor act on.
                Me.grdEventoProcessado.Row = iLin

                ' Rows whose codRespostaEvento is 202 get background &H80FF in columns 0 to 2;
                ' every other row is set explicitly to white on black.
                If RDO.Fields("codRespostaEvento").Value = 202 Then
                    For i = 0 To 2
                        Me.grdEventoProcessado.Col = i
                        Me.grdEventoProcessado.CellBackColor = VB6Support.FromOleColor6(&H80FF)
                        Me.grdEventoProcessado.CellForeColor = Color.Black
                    Next i
                Else
                    For i = 0 To 2
                        Me.grdEventoProcessado.Col = i
                        Me.grdEventoProcessado.CellBackColor = Color.White
                        Me.grdEventoProcessado.CellForeColor = Color.Black
                    Next i
                End If

                Me.grdEventoProcessado.TextMatrix(iLin, 0) = If(IsDBNull(RDO.Fields("Evento").Value), "", RDO.Fields("Evento").Value)
                Me.grdEventoProcessado.TextMatrix(iLin, 1) = If(IsDBNull(RDO.Fields("idchave").Value), "", RDO.Fields("idchave").Value)
                Me.grdEventoProcessado.TextMatrix(iLin, 2) = If(IsDBNull(RDO.Fields("nrRecibo").Value), "", RDO.Fields("nrRecibo").Value)

                iLin = iLin + 1

                If iLin > Me.grdEventoProcessado.Rows - 1 Then
                    Me.grdEventoProcessado.Rows = iLin + 1
                End If

                RDO.MoveNext()
            End While

            ' iLin - 1 is the number of rows written; with 3 records iLin ends at 4 and the
            ' caption shows 3.
            lblEvtExib2.Caption = "Total de Eventos Exibidos: " & CStr(iLin - 1)

        End If

        ' Same trim as in CarregaGridOcorrEvento; when there are no records, iLin is 0 and the
        ' grid is left as it was.
        If Me.grdEventoProcessado.Rows > 50 Then
            Me.grdEventoProcessado.Rows = Math.Max(50, iLin)
        End If

FechaTabela:

        Me.grdEventoProcessado.Redraw = True
        If Not (RDO Is Nothing) Then RDO.Close()
        RDO = Nothing
        Exit Sub

Trata_Erro:
        Resume FechaTabela

    End Sub

    ''' <summary>
    ''' cmdReconsulta is disabled first, so it ends enabled only when a protocol row has actually
    ''' been loaded.
    ''' </summary>
    Private Sub grdEmProcessamento_Click() Handles grdEmProcessamento.Click

        On Error GoTo Trata_Erro

        cmdReconsulta.Enabled = False

        With grdEmProcessamento

            ' Row 0 is excluded; only data rows are passed to CR_77SelecionaLinhaGrid.
            If .Row > 0 Then
                CR_77SelecionaLinhaGrid(grdEmProcessamento, VB6SpecialMethods.ByVal6(.Row), True)
            End If

            If .Row > 0 Then

                ' All four detail grids are reduced to row 0 and regrown to 50 blank rows before
                ' any reload, and their labels go back to their bare captions.
                grdEventosLote.Rows = 1
                grdDetEvento.Rows = 1
                grdLoteEnvio.Rows = 1
                grdLoteProcessamento.Rows = 1

                grdEventosLote.Rows = 50
                grdDetEvento.Rows = 50
                grdLoteEnvio.Rows = 50
                grdLoteProcessamento.Rows = 50

                lblTotalEvento.Caption = "Total de Eventos no Lote:"
                lblEvtExib1.Caption = "Total de Eventos Exibidos:"
                lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
                lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
                lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"

                ' Only a row whose current cell is bold and whose column 0 is non-empty triggers
                ' loading; other data rows leave the grids cleared.
                If .CellFontBold Then

                    If .TextMatrix(.Row, 0) <> "" Then

                        CarregaGridEventosLote(.TextMatrix(.Row, 0))
                        CarregaGridOcEnvioLote(.TextMatrix(.Row, 0))
                        CarregaGridOcProcLote(.TextMatrix(.Row, 0))
                        ' mProtocolo is set after the three loaders run, from the same column 0
                        ' text they received.
                        mProtocolo = .TextMatrix(.Row, 0)
                        cmdReconsulta.Enabled = True

                    End If
                End If
            Else
                ' Clicking the header row clears the detail grids and labels the same way, without
                ' loading anything.
                grdEventosLote.Rows = 1
                grdDetEvento.Rows = 1
                grdLoteEnvio.Rows = 1
                grdLoteProcessamento.Rows = 1

                grdEventosLote.Rows = 50
                grdDetEvento.Rows = 50
                grdLoteEnvio.Rows = 50
                grdLoteProcessamento.Rows = 50

                lblTotalEvento.Caption = "Total de Eventos no Lote:"
                lblEvtExib1.Caption = "Total de Eventos Exibidos:"
                lblEvtExib2.Caption = "Total de Eventos Exibidos:"
                lblOcrEvt.Caption = "Total de Ocorrências no Evento:"
                lblOcorrenciaEnvioLote.Caption = "Total de Ocorrências de Envio no Lote:"
                lblOcorrenciaProcesLote.Caption = "Total de Ocorrências de Processamento no Lote:"
            End If

        End With
FechaTabela:

        Exit Sub
Trata_Erro:
        ' Any error skips the remaining steps, so grids can be left half reset and cmdReconsulta
        ' disabled.
        Resume FechaTabela

    End Sub

End Class
