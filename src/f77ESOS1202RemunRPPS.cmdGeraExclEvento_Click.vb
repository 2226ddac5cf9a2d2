' Creates exclusion records for the rows checked in GridHeader. A row counts as checked when its
' first-column picture is the OK image. Each checked row is loaded into oEsoS1202Rem and assembled
' with MontaSet. If Retorno is then 0, the source record is flagged "E" and saved, and an S-3000
' exclusion record is built from it in oExclEventos and saved. Both objects are reused for every
' row. After the loop, at most one of two messages reports the outcome.
Partial Class f77ESOS1202RemunRPPS
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        ' Spins until Timer6 is more than 1 above its starting value, or drops below it, so the
        ' wait also ends if the timer restarts from a lower value.
        Dim t As Double
        t = VBLibrary.VB6Methods.Timer6()
        Do
        Loop While VBLibrary.VB6Methods.Timer6() <= t + 1 AndAlso VBLibrary.VB6Methods.Timer6() >= t

        ' The date and time are taken once, so every exclusion made in one click shares the same
        ' generation stamp.
        Dim dt As Date = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        Dim ScdHr As String = ""
        ScdHr = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim i As Short

        Dim gerado As Boolean = False
        Dim cont As Short = 0

        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 0
            ' This compares object identity with picOk.Picture, not image content.
            If GridHeader.CellPicture Is picOk.Picture Then
                cont = cont + 1
                With oEsoS1202Rem

                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                    .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                    .TotalSet = False
                    .MontaSet()

                    ' Rows whose assembly leaves a nonzero Retorno are counted as selected but
                    ' produce no exclusion.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)

                        'Salva o exclusão
                        With oExclEventos
                            .DataGeracao = CStr(dt)
                            .HoraGeracao = ScdHr
                            .CodEmpresa = oEsoS1202Rem.CodEmpresa
                            .NroFilial = oEsoS1202Rem.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1202Rem.Evento

                            .versao = oEsoS1202Rem.verProc
                            .tpAmb = oEsoS1202Rem.tpAmb
                            .procEmi = oEsoS1202Rem.procEmi
                            .verProc = oEsoS1202Rem.verProc
                            .tpInscricao = oEsoS1202Rem.tpInscricao
                            .nrInscricao = oEsoS1202Rem.nrInscricao
                            ' The exclusion refers to the source event through the source's return
                            ' receipt.
                            .nrReciboEvento = oEsoS1202Rem.nrReciboRetorno

                            .cpfTrab = oEsoS1202Rem.cpfTrab
                            .nisTrab = oEsoS1202Rem.nisTrab
                            .indApuracao = oEsoS1202Rem.indApuracao
                            .perApuracao = oEsoS1202Rem.perApuracao
                            .BuscaChave()
                            ' This is set after BuscaChave, so the new record starts with an empty
                            ' return receipt whatever BuscaChave left.
                            .nrReciboRetorno = ""
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            .Salva(1)
                            gerado = True
                        End With
                    End If
                End With
            End If
        Next

        If gerado = True Then
            VBLibrary.VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        ' A click with checked rows that all fail assembly shows neither message.
        If cont = 0 Then
            VBLibrary.VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If

    End Sub

End Class
