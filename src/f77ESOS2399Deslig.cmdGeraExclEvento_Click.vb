' Marks every checked S-2399 record in GridHeader as excluded and queues a matching exclusion
' event to be sent later from the S-3000 screen. For each row whose column 0 shows picOk's
' picture, key columns are copied into oEsoS2399Rem and MontaSet loads it. When Retorno is 0, the
' record is saved with Exportado "E", and oExclEventos is filled from it and saved. One message
' then reports either that events were generated or that nothing was selected.
Imports VBLibrary.VB6Methods
Partial Friend Class f77ESOS2399Deslig
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim inLin As Short
        Dim dTim1 As Double

        dTim1 = Timer6
        Dim sHora As String = "", dData As Date

        ' Blocks the UI thread until Timer6 is more than one second past its starting value, or
        ' wraps at midnight, before the timestamp below is taken.
        Do
        Loop Until Timer6 > (dTim1 + 1.0#) Or Timer6 < dTim1

        ' dData and sHora are taken once, before the loop, so every exclusion event made by this
        ' click shares the same generation date and time.
        dData = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        sHora = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim lin As Short
        Dim bGeraExclEvento As Boolean = False
        inLin = 0
        ' Scanning starts at row 1 because row 0 is skipped as the header.
        For lin = 1 To GridHeader.Rows - 1
            GridHeader.Row = lin
            GridHeader.Col = 0
            ' A row counts as checked only when its cell holds the very same picture object as
            ' picOk, not an equal-looking one.
            If GridHeader.CellPicture Is picOk.Picture Then

                inLin = inLin + 1

                With oEsoS2399Rem

                    .DataGeracao = CStr(GridHeader.TextMatrix(GridHeader.RowSel, 1))
                    .HoraGeracao = CStr(GridHeader.TextMatrix(GridHeader.RowSel, 2))
                    .CodEmpresa = CStr(GridHeader.TextMatrix(GridHeader.RowSel, 3))
                    .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .chvIdentificacao = CStr(GridHeader.TextMatrix(GridHeader.RowSel, 10))

                    .TotalSet = False
                    .MontaSet()
                    ' Only a Retorno of 0 leads to an exclusion. Any other value still counts the
                    ' row in inLin but leaves bGeraExclEvento unchanged.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)

                        With oExclEventos

                            .DataGeracao = CStr(dData)
                            .HoraGeracao = sHora
                            .CodEmpresa = oEsoS2399Rem.CodEmpresa
                            .NroFilial = oEsoS2399Rem.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS2399Rem.Evento
                            .versao = oEsoS2399Rem.verProc
                            .tpAmb = oEsoS2399Rem.tpAmb
                            .procEmi = oEsoS2399Rem.procEmi
                            .verProc = oEsoS2399Rem.verProc
                            .tpInscricao = oEsoS2399Rem.tpInscricao
                            .nrInscricao = oEsoS2399Rem.nrInscricao
                            ' The source's return receipt becomes nrReciboEvento, which points at
                            ' the event being excluded. The new event's own nrReciboRetorno starts
                            ' empty.
                            .nrReciboEvento = oEsoS2399Rem.nrReciboRetorno
                            .cpfTrab = oEsoS2399Rem.cpfTrab
                            .nisTrab = oEsoS2399Rem.nisTrab
                            .indApuracao = 0
                            .perApuracao = ""
                            .nrReciboRetorno = ""

                            .BuscaChave()
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .Salva(1)

                            bGeraExclEvento = True
                        End With
                    End If
                End With
            End If
        Next

        If bGeraExclEvento Then
            VBLibrary.VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        ' If rows were checked but none returned 0, neither message is shown.
        If inLin = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If

    End Sub

End Class
