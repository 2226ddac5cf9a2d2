' For each grid row whose first-column cell holds picOk's picture, loads the matching S-2299
' record through oEsoS2299Rem, flags it "E" and saves it, then fills oExclEventos from that record
' and saves it as a new S-3000 exclusion. A row whose MontaSet leaves Retorno nonzero is counted
' but generates nothing. Messages afterwards report the outcome.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim tempo As Double

        ' Spins until Timer6 is more than one second past its starting value, or wraps at
        ' midnight, blocking the form meanwhile; the date and time stamps below are read only
        ' after this wait.
        tempo = Timer6

        Do
        Loop Until Timer6 > tempo + 1 Or Timer6 < tempo

        ' These stamps are taken once, before the loop, so every exclusion saved in one click
        ' shares the same generation date and time.
        Dim vDataGeracao As Date
        Dim vHoraGeracao As String = ""
        vDataGeracao = Format6(Today, "dd/mm/yyyy")
        vHoraGeracao = Format6(TimeOfDay, "hh:mm:ss")


        Dim jj As Short
        jj = 0

        Dim i As Short
        Dim jaExcluiu As Boolean = False
        ' Row 0 is skipped, so the scan starts at the first data row.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 0
            ' Is compares picture object references, so only a cell holding that same picture
            ' object counts as marked.
            If GridHeader.CellPicture Is picOk.Picture Then
                jj = jj + 1

                With oEsoS2299Rem
                    ' The key fields come from columns 1 to 5 and 10 of the row at RowSel.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 10)
                    .TotalSet = False
                    .MontaSet()
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E" 'Opção excluida
                        .Salva(2)

                        With oExclEventos
                            .DataGeracao = vDataGeracao
                            .HoraGeracao = vHoraGeracao
                            .CodEmpresa = oEsoS2299Rem.CodEmpresa
                            .NroFilial = oEsoS2299Rem.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS2299Rem.Evento
                            ' versao is filled from verProc, the same value verProc gets below.
                            .versao = oEsoS2299Rem.verProc
                            .tpAmb = oEsoS2299Rem.tpAmb
                            .procEmi = oEsoS2299Rem.procEmi
                            .verProc = oEsoS2299Rem.verProc
                            .tpInscricao = oEsoS2299Rem.tpInscricao
                            .nrInscricao = oEsoS2299Rem.nrInscricao
                            .nrReciboEvento = oEsoS2299Rem.nrReciboRetorno
                            .cpfTrab = oEsoS2299Rem.cpfTrab
                            .nisTrab = oEsoS2299Rem.nisTrab
                            .indApuracao = 0
                            .perApuracao = ""

                            .BuscaChave()

                            ' The id is requested for event type "S-3000", using the inscription
                            ' type and number copied just above.
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .nrReciboRetorno = ""

                            .Salva(1)

                            jaExcluiu = True

                        End With
                    End If

                End With

            End If
        Next
        If jaExcluiu Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", vbInformation)
        End If
        ' jj counts marked rows even when MontaSet fails, so if rows are marked but none saves,
        ' neither message appears.
        If jj = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", vbCritical, "Crítica")
        End If

    End Sub



End Class
