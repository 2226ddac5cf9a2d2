' Turns each row ticked in GridHeader into an S-3000 exclusion event. For each row whose first
' cell shows the picOk picture, the matching S-1200 record is located through oEsoS1200Rem, given
' Exportado "E" and saved. Its identifying data and receipt number are then copied into
' oExclEventos, which is saved with one generation date and time shared by the whole click. Both
' objects are declared outside this method and reused for every row, so their fields are
' overwritten before each save. Afterwards, messages report whether an exclusion was produced or
' whether nothing was selected.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6File
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server

Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim lD As DateTime
        Dim lH As String = ""
        Dim lTotSel As Short = 0
        Dim lIni As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
        Dim lGerou As Boolean = False

        ' Waits until more than one second has passed since entry, so the date and time below are
        ' taken at least a second after the click.
        Do
            System.Threading.Thread.Sleep(10)
        Loop Until lIni.ElapsedMilliseconds > 1000
        ' Date and time are taken once, before the loop, so every exclusion from one click gets
        ' the same DataGeracao and HoraGeracao. Option Strict Off lets the formatted string
        ' convert implicitly into the DateTime lD.
        lD = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        lH = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        With GridHeader
            For I As Short = 1 To .Rows - 1
                .Row = I
                .Col = 0
                ' A row counts as selected only when its first cell holds the picOk picture object
                ' itself, because Is compares references.
                If .CellPicture Is picOk.Picture Then
                    lTotSel += 1

                    With oEsoS1200Rem
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 5)
                        .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 7)
                        .TotalSet = False
                        .MontaSet()

                        ' A selected row whose lookup leaves Retorno nonzero is still counted but
                        ' produces no exclusion. So lTotSel can be positive while lGerou stays
                        ' False, and then neither message appears.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(2)

                            With oExclEventos
                                .DataGeracao = lD
                                .HoraGeracao = lH
                                .CodEmpresa = oEsoS1200Rem.CodEmpresa
                                .NroFilial = oEsoS1200Rem.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""

                                .Evento = oEsoS1200Rem.Evento
                                .tpAmb = oEsoS1200Rem.tpAmb
                                .procEmi = oEsoS1200Rem.procEmi
                                .verProc = oEsoS1200Rem.verProc
                                .tpInscricao = oEsoS1200Rem.tpInscricao
                                .nrInscricao = oEsoS1200Rem.nrInscricao
                                ' The receipt returned for the original S-1200 becomes the receipt
                                ' that the exclusion refers to.
                                .nrReciboEvento = oEsoS1200Rem.nrReciboRetorno
                                .cpfTrab = oEsoS1200Rem.cpfTrab
                                .nisTrab = oEsoS1200Rem.nisTrab
                                .indApuracao = oEsoS1200Rem.indApuracao
                                .perApuracao = oEsoS1200Rem.perApuracao
                                ' nrReciboRetorno is cleared after BuscaChave so that the
                                ' exclusion is saved without a return receipt of its own.
                                .BuscaChave() : .nrReciboRetorno = ""
                                ' The event id is built from the employer's inscription type and
                                ' number together with the event code "S-3000".
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")

                                .Salva(1)
                                lGerou = True
                            End With
                        End If
                    End With
                End If
            Next I
        End With

        If lGerou Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If
        ' Style 16 shows the message with the critical icon.
        If lTotSel = 0 Then VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", 16, "Crítica")
    End Sub
End Class
