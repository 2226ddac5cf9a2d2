' Handles a button click that turns every grid row marked with the OK picture into an exclusion
' request. For each marked row, it loads the matching record into oEsoS1207BnPrv using the key
' values in columns 1–5 and 7, flags that record as "E", and builds a new record in oExclEventos.
' The new record copies the source's identifiers and receipt number. Both objects are shared, so
' their properties must be set before MontaSet, BuscaChave and Salva are called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBAdoWrapper
Imports VBLibrary.VB6Methods

Partial Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim wAux As Short
        Dim wTimer As Double : wTimer = Timer6()

        ' Busy-waits about one second, and exits early if Timer6 returns a value below the start
        ' value.
        Do Until Timer6() > wTimer + 1 Or Timer6() < wTimer
        Loop

        Dim dataAtual As Date
        Dim horaAtual As String = ""


        ' Taken once, so every record created in this click shares the same generation date and
        ' time.
        dataAtual = Format6(Today, "dd/mm/yyyy")
        horaAtual = Format6(TimeOfDay, "hh:mm:ss")

        Dim linhas As Short
        Dim wRowSel As Short
        Dim Gerou = False
        'Gerar a exclusão dos benefícios/pensões/outros rendimentos
        wAux = 0
        For linhas = 1 To GridHeader.Rows - 1
            wRowSel = linhas

            GridHeader.Row = wRowSel
            GridHeader.Col = 0

            ' A row counts as selected only when column 0 holds the same picture object as picOk.
            If GridHeader.CellPicture Is picOk.Picture Then
                With oEsoS1207BnPrv
                    wAux = wAux + 1
                    ' Key values are read at RowSel, which relies on RowSel following the Row set
                    ' above.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                    .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                    .TotalSet = False
                    .MontaSet()


                    ' A row is processed only when Retorno is 0 after MontaSet.
                    If .Retorno = 0 Then
                        .BuscaChave()
                        .Exportado = "E"

                        .Salva(2)
                        With oExclEventos
                            .DataGeracao = dataAtual
                            .HoraGeracao = horaAtual
                            .CodEmpresa = oEsoS1207BnPrv.CodEmpresa
                            .NroFilial = oEsoS1207BnPrv.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1207BnPrv.Evento

                            .versao = oEsoS1207BnPrv.verProc
                            .tpAmb = oEsoS1207BnPrv.tpAmb
                            .procEmi = oEsoS1207BnPrv.procEmi
                            .verProc = oEsoS1207BnPrv.verProc
                            .tpInscricao = oEsoS1207BnPrv.tpInscricao
                            .nrInscricao = oEsoS1207BnPrv.nrInscricao

                            ' The receipt returned for the source event becomes the receipt that
                            ' the exclusion refers to.
                            .nrReciboEvento = oEsoS1207BnPrv.nrReciboRetorno
                            .cpfTrab = oEsoS1207BnPrv.cpfTrab
                            .nisTrab = oEsoS1207BnPrv.nisTrab
                            .indApuracao = oEsoS1207BnPrv.indApuracao
                            .perApuracao = oEsoS1207BnPrv.perApuracao

                            .BuscaChave()
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            ' The new record starts with no return receipt of its own.
                            .nrReciboRetorno = ""
                            .Salva(1)
                            Gerou = True
                        End With
                    End If
                End With
            End If
        Next

        If Gerou = True Then
            MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", vbInformation)
        End If

        ' wAux counts marked rows even when their lookup failed, so this appears only when nothing
        ' was marked.
        If wAux = 0 Then
            MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If

    End Sub

End Class
