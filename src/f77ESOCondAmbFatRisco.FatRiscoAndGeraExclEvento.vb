' Opens a modal risk-factor form for the selected header-grid row, or marks each checked row's
' record with "E" and writes a matching exclusion record for it. The risk-factor button copies
' grid columns into shared fields of f77ESOCondAmbFatRiscoRiscos before showing it, so those
' fields are set before the form opens. The exclusion button loads each checked row's record into
' oEsoCnAmTr through MontaSet, then copies its company, worker and receipt data into oExclEventos.
' Every record written in one click gets the same generation date and time.
Partial Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form
   '========================================================================================="

    '========================================================================================="
    Private Sub cmdFatRisco_Click() Handles cmdFatRisco.Click
        ' Row 0 is the header, so with only that row there is nothing to open.
        If GridHeader.Rows <= 1 Then Exit Sub
        ' A selection of 0 (the header) or less falls back to the first data row, e.g. RowSel 0
        ' becomes 1.
        If GridHeader.RowSel <= 0 Then GridHeader.RowSel = 1
        f77ESOCondAmbFatRiscoRiscos.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOCondAmbFatRiscoRiscos.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOCondAmbFatRiscoRiscos.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOCondAmbFatRiscoRiscos.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        ' Grid columns do not follow field order: the identification key is column 9, the
        ' registration number 8 and the worker name 28.
        f77ESOCondAmbFatRiscoRiscos.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOCondAmbFatRiscoRiscos.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOCondAmbFatRiscoRiscos.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)
        ' The form is shown modally, so this handler resumes only after it closes.
        f77ESOCondAmbFatRiscoRiscos.Show(1, Nothing)
    End Sub
    '========================================================================================="
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        ' Waits one second before reading the generation time, so the
        ' form does not respond during that time.
        System.Threading.Thread.Sleep(1000)
        Dim wr_DtHoraGerEsoc As Date
        Dim wr_hora As String = ""
        '==========================================================
        wr_DtHoraGerEsoc = Format6(Today, "dd/mm/yyyy", 0, 0)
        wr_hora = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        '==========================================================
        Dim wv_i As Int16
        ' wv_gravou decides the success message, while wv_cont counts checked rows whether or not
        ' anything was saved.
        Dim wv_gravou As Boolean = False
        Dim wv_cont As Int16 = 0
        For wv_i = 1 To GridHeader.Rows - 1
            GridHeader.Row = wv_i
            GridHeader.Col = 0
            ' A row counts as checked only when its column 0 image is the same object as picOk's
            ' picture, a reference comparison.
            If GridHeader.CellPicture Is picOk.Picture Then
                wv_cont += 1
                With oEsoCnAmTr
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    .TotalSet = False
                    .MontaSet()
                    ' When Retorno is not 0 the row is still counted but nothing is written for
                    ' it.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        ' The source record is saved with mode 2 and the new exclusion record
                        ' below with mode 1.
                        .Salva(2)
                        With oExclEventos
                            .DataGeracao = wr_DtHoraGerEsoc
                            .HoraGeracao = wr_hora
                            .CodEmpresa = oEsoCnAmTr.CodEmpresa
                            .NroFilial = oEsoCnAmTr.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoCnAmTr.Evento
                            .versao = oEsoCnAmTr.verProc
                            '------------------------------------
                            .tpAmb = oEsoCnAmTr.tpAmb
                            .procEmi = oEsoCnAmTr.procEmi
                            .verProc = oEsoCnAmTr.verProc
                            .tpInscricao = oEsoCnAmTr.tpInscricao
                            .nrInscricao = oEsoCnAmTr.nrInscricao
                            ' The receipt returned for the original event becomes the receipt
                            ' number of the event being excluded.
                            .nrReciboEvento = oEsoCnAmTr.nrReciboRetorno
                            .cpfTrab = oEsoCnAmTr.cpfTrab
                            .nisTrab = oEsoCnAmTr.nisTrab
                            .indApuracao = 0
                            .perApuracao = ""
                            .nrReciboRetorno = ""
                            '------------------------------------
                            .BuscaChave()
                            ' The event id is built from the employer inscription type and number
                            ' with the code S-3000, after BuscaChave has run.
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .Salva(1)
                            wv_gravou = True
                        End With
                    End If '.Retorno = 0
                End With
            End If '.CellPicture Is picOk.Picture
        Next wv_i
        ' If rows were checked but none passed the Retorno test, neither message appears.
        If wv_gravou = True Then MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", vbInformation, Nothing)
        If wv_cont = 0 Then MsgBox6("Não há nenhum evento selecionado para a exclusão!", vbCritical, "Crítica")


    End Sub

End Class
