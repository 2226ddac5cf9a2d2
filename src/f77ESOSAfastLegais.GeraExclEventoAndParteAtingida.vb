' Turns the rows ticked in GridHeader into exclusion records and opens a detail form for the
' selected row. The exclusion handler waits about one second, stamps a shared generation date and
' time, and then walks the grid. For each ticked row it loads the source record into o77AcTrab
' (when mTipoEvento is 1) or o77AfTemp (otherwise), marks that record with "E", and saves a new
' oExclEventos record built from it. The second handler copies grid columns of the selected row
' into f77ESOSAfastLegaisParteAting before showing it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports CR77Lib.oModObj

Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Only rows whose column-0 cell picture is the same object as picOk.Picture are processed;
    ''' iCont counts them even when no exclusion is saved for them.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click

        Dim iCont As Short
        ' The busy-wait below ends once Timer6 passes nStart by more than one second, or as soon
        ' as Timer6 reads lower than nStart, so it cannot spin forever if the timer value drops.
        Dim nStart As Double = Timer6()
        Dim dtGeracao As Date
        Dim hrGeracao As String = ""
        ' Pausa para gerar hora diferente para cada evento
        Do
        Loop Until Timer6() > nStart + 1 Or Timer6() < nStart
        ' Every exclusion record made in this click gets this same date and hh:mm:ss time, taken
        ' once before the loop.
        dtGeracao = CDate(Format6(VB.DateAndTime.Today, "dd/mm/yyyy", , ))
        hrGeracao = Format6(VB.DateAndTime.TimeOfDay, "hh:mm:ss", , )

        Dim IndGerouEvento As Boolean = False
        ' Both branches do the same work; they differ in the source object and the grid column
        ' layout (occurrence date from column 10 here, column 11 otherwise).
        If mTipoEvento = 1 Then
            For iLin As Short = 1 To CShort(GridHeader.Rows - 1)
                GridHeader.Row = iLin
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    iCont = iCont + 1

                    With o77AcTrab
                        ' The key fields are read from GridHeader.RowSel, while the loop sets
                        ' GridHeader.Row to iLin.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)

                        ' Monta total SET e verifica se preecnhido
                        .TotalSet = False
                        .MontaSet()
                        ' A nonzero Retorno after MontaSet skips the whole row: the source record
                        ' is neither marked nor copied.
                        If .Retorno = 0 Then
                            .BuscaChave()

                            ' Muda a situacao para exportado
                            .Exportado = "E"
                            ' The source record is saved with "E" before the exclusion record
                            ' exists, so a failure in the later steps leaves it already marked.
                            .Salva(2)

                            ' Gera exclusão do evento
                            With oExclEventos
                                .DataGeracao = CStr(dtGeracao)
                                .HoraGeracao = hrGeracao
                                .CodEmpresa = o77AcTrab.CodEmpresa
                                .NroFilial = o77AcTrab.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AcTrab.Evento
                                .versao = o77AcTrab.verProc
                                .tpAmb = o77AcTrab.tpAmb
                                .procEmi = o77AcTrab.procEmi
                                .verProc = o77AcTrab.verProc
                                .tpInscricao = o77AcTrab.tpInscricao
                                .nrInscricao = o77AcTrab.nrInscricao
                                ' The source record's return receipt becomes the receipt the
                                ' exclusion refers to.
                                .nrReciboEvento = o77AcTrab.nrReciboRetorno
                                .cpfTrab = o77AcTrab.cpfTrab
                                .nisTrab = o77AcTrab.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                ' BuscaChave runs once the key fields above are filled in, and
                                ' before the identifier is fetched for this record.
                                .BuscaChave()
                                ' The identifier is built from the inscription type and number
                                ' plus the literal "S-3000".
                                .idEvento = CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                ' The new record starts with no return receipt of its own.
                                .nrReciboRetorno = ""
                                .Salva(1)
                                IndGerouEvento = True
                            End With
                        End If
                    End With
                End If
            Next

            ' Shown once after the loop, not once per row; if every ticked row fails MontaSet,
            ' neither this message nor the one below appears.
            If IndGerouEvento Then
                MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If

            ' Reached only when no row was ticked; Exit Sub has no further effect here because
            ' nothing follows it.
            If iCont = 0 Then
                MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

        Else

            For iLin As Short = 1 To CShort(GridHeader.Rows - 1)
                GridHeader.Row = iLin
                GridHeader.Col = 0

                If GridHeader.CellPicture Is picOk.Picture Then
                    iCont = iCont + 1

                    With o77AfTemp
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        .DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 11)
                        ' Keeps only the first two characters of column 12.
                        .CodMotivo = Left(GridHeader.TextMatrix(GridHeader.RowSel, 12), 2)
                        ' Val reads the leading digits of the first character, so "3 - ..." gives
                        ' 3, and a text that starts with a non-digit gives 0.
                        .TpOcrAfast = CShort(Val(Left(GridHeader.TextMatrix(GridHeader.RowSel, 13), 1)))

                        ' Monta total SET e verifica se preecnhido
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()

                            ' Muda a situacao para exportado
                            .Exportado = "E"
                            .Salva(2)

                            ' Gera exclusão do evento
                            With oExclEventos
                                .DataGeracao = CStr(dtGeracao)
                                .HoraGeracao = hrGeracao
                                .CodEmpresa = o77AfTemp.CodEmpresa
                                .NroFilial = o77AfTemp.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AfTemp.Evento
                                .versao = o77AfTemp.verProc
                                .tpAmb = o77AfTemp.tpAmb
                                .procEmi = o77AfTemp.procEmi
                                .verProc = o77AfTemp.verProc
                                .tpInscricao = o77AfTemp.tpInscricao
                                .nrInscricao = o77AfTemp.nrInscricao
                                .nrReciboEvento = o77AfTemp.nrReciboRetorno
                                .cpfTrab = o77AfTemp.cpfTrab
                                .nisTrab = o77AfTemp.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(1)
                                IndGerouEvento = True
                            End With
                        End If
                    End With
                End If
            Next

            If IndGerouEvento Then
                MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
            End If

            If iCont = 0 Then
                MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

        End If

    End Sub

    Private Sub cmdParteAtingida_Click() Handles cmdParteAtingida.Click
        ' With Resume Next, a failed conversion (for example CShort on an empty column 4 or CInt
        ' on column 8) skips only that assignment, and the form still opens with its earlier value
        ' for that field.
        On Error Resume Next

        With f77ESOSAfastLegaisParteAting
            .CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CR_NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
            .CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
            .CR_DtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 10)
            ' The registration number comes from column 8 and the worker name from column 32,
            ' which neither loop above reads.
            .CR_NroMatricula = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 8))
            .CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 32)
            ' Style 1 is VB6's modal style, so this handler returns only after the detail form
            ' closes.
            .Show(1)
        End With

    End Sub

End Class
