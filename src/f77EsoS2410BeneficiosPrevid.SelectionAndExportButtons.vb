' Handles the grid and list buttons of a form that works with one of three event kinds, chosen by
' mTipoAlteracao: 1 uses oEsoS2410BnPrv, 2 uses oEsoS2416BnPrv, and any other value uses
' oEsoS2420BnPrv, each with its own grid column layout. A row counts as marked when its column 0
' picture is the very object picOk.Picture, compared by reference, and that mark is the only link
' between the selection handlers and cmdGeraExclEvento. The usual order is cmdExcluiEvento to show
' column 0 and enable the buttons, then cmdSelecionaTodos or cmdDesmarcaTodos, then
' cmdGeraExclEvento. CRMATR1_Resposta adds chosen people to lstDados(3) after checking their
' person type against lstDados(2).
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Unmarks only rows whose column 1 is filled; rows with an empty column 1 keep whatever
    ''' picture they have.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim RowAux As Short

        For RowAux = 1 To GridHeader.Rows - 1
            GridHeader.Row = RowAux
            GridHeader.Col = 1 'VerifBenef
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0 'Picture Coluna
                ' A picture from LoadPicture6 is a different object from picOk.Picture, so the
                ' reference test in cmdGeraExclEvento no longer sees this row as marked.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles exclusion mode with idEvExcl. Column 0, which holds the marks, is shown at width 500
    ''' or hidden at width 0, and the three selection and generation buttons follow the same state.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click


        If idEvExcl Then
            ' Hiding the column does not clear existing marks, so they still count if the mode is
            ' turned back on.
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' Export runs only when the user's privilege string grants the export privilege.
        ' Each event of the chosen generation is written by its own writer.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CR_PrivExportaNor, 0) Then
            ' Any value other than 1 or 2, including 0, falls through to the 2420 writer.
            If mTipoAlteracao = 1 Then
                pGeraXML2410()
            ElseIf mTipoAlteracao = 2 Then
                pGeraXML2416()
            Else
                pGeraXML2420()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one S-3000 exclusion record in oExclEventos for each marked row whose source record
    ''' loads, after saving the source record with Exportado set to "E".
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim RowAux As Short
        Dim lngTempo As Double
        Dim lDtSist As Date
        Dim lHrSist As String = ""

        ' Spins until Timer6 has moved more than one second past the start, or wrapped at
        ' midnight, so the date and time read below come at least a second after the click.
        lngTempo = VB6Methods.Timer6()
        Do Until VB6Methods.Timer6() > lngTempo + 1 Or VB6Methods.Timer6() < lngTempo
        Loop
        ' The date and time are captured once, so every exclusion record written by this click
        ' shares the same DataGeracao and HoraGeracao.
        lDtSist = VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0)
        lHrSist = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)
        Dim retorno As Boolean = False
        Dim nQtdExcl As Short
        If mTipoAlteracao = 1 Then

            ' nQtdExcl counts marked rows, whether or not their record later loads; retorno is set
            ' only when an exclusion record is actually saved.
            nQtdExcl = 0

            For RowAux = 1 To GridHeader.Rows - 1
                GridHeader.Row = RowAux
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    nQtdExcl = nQtdExcl + 1
                    With oEsoS2410BnPrv
                        ' Key fields are read from GridHeader.RowSel, while RowAux only moves Row
                        ' for the mark test.
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        ' Competencia keeps the first four and last two characters of column 4, so
                        ' a cell text of 2024-07 becomes 202407.
                        .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Microsoft.VisualBasic.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
                        ' This layout takes tpBenef from column 32 and nrBenef from column 30; the
                        ' other two kinds use columns 29 and 27.
                        .tpBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 32)
                        .nrBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 30)
                        .TotalSet = False
                        .MontaSet()
                        ' Retorno of 0 after MontaSet is the only case that goes on; any other
                        ' value skips the row without a message.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(CROpcMgr80.CROpcao.crOpcExclusao)
                            With oExclEventos
                                .DataGeracao = lDtSist
                                .HoraGeracao = lHrSist
                                .CodEmpresa = oEsoS2410BnPrv.CodEmpresa
                                .NroFilial = oEsoS2410BnPrv.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2410BnPrv.Evento
                                .tpAmb = oEsoS2410BnPrv.tpAmb
                                .procEmi = oEsoS2410BnPrv.procEmi
                                .verProc = oEsoS2410BnPrv.verProc
                                .tpInscricao = oEsoS2410BnPrv.tpInscricao
                                .nrInscricao = oEsoS2410BnPrv.nrInscricao
                                ' The receipt returned for the event being excluded becomes the
                                ' receipt the exclusion refers to, while the exclusion's own
                                ' nrReciboRetorno starts empty.
                                .nrReciboEvento = oEsoS2410BnPrv.nrReciboRetorno
                                .cpfTrab = oEsoS2410BnPrv.cpfTrab
                                .nisTrab = oEsoS2410BnPrv.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                ' idEvento is computed after BuscaChave, from the inscription type
                                ' and number just copied from the source record, and always for
                                ' the S-3000 event.
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(CROpcMgr80.CROpcao.crOpcAlteracao)
                                retorno = True
                            End With

                        End If
                    End With
                End If
            Next

        ElseIf mTipoAlteracao = 2 Then

            nQtdExcl = 0


            For RowAux = 1 To GridHeader.Rows - 1
                GridHeader.Row = RowAux
                GridHeader.Col = 0
                If GridHeader.CellPicture Is picOk.Picture Then
                    nQtdExcl = nQtdExcl + 1
                    With oEsoS2416BnPrv
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Microsoft.VisualBasic.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                        ' Only this kind converts the branch number with CShort, so a non-numeric
                        ' column 5 raises a conversion error here.
                        .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
                        .tpBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        .nrBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 27)
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(CROpcMgr80.CROpcao.crOpcExclusao)
                            With oExclEventos
                                .DataGeracao = lDtSist
                                .HoraGeracao = lHrSist
                                .CodEmpresa = oEsoS2416BnPrv.CodEmpresa
                                .NroFilial = oEsoS2416BnPrv.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2416BnPrv.Evento
                                .tpAmb = oEsoS2416BnPrv.tpAmb
                                .procEmi = oEsoS2416BnPrv.procEmi
                                .verProc = oEsoS2416BnPrv.verProc
                                .tpInscricao = oEsoS2416BnPrv.tpInscricao
                                .nrInscricao = oEsoS2416BnPrv.nrInscricao
                                .nrReciboEvento = oEsoS2416BnPrv.nrReciboRetorno
                                .cpfTrab = oEsoS2416BnPrv.cpfTrab
                                .nisTrab = oEsoS2416BnPrv.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(CROpcMgr80.CROpcao.crOpcAlteracao)
                                retorno = True
                            End With
                        End If
                    End With
                End If
            Next

        Else

            nQtdExcl = 0


            For RowAux = 1 To GridHeader.Rows - 1
                GridHeader.Row = RowAux
                GridHeader.Col = 0 'VerifBenef
                If GridHeader.CellPicture Is picOk.Picture Then
                    nQtdExcl = nQtdExcl + 1
                    With oEsoS2420BnPrv
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Microsoft.VisualBasic.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)
                        .tpBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        .nrBenef = GridHeader.get_TextMatrix(GridHeader.RowSel, 27)
                        .TotalSet = False
                        .MontaSet()
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(CROpcMgr80.CROpcao.crOpcExclusao)
                            With oExclEventos
                                .DataGeracao = lDtSist
                                .HoraGeracao = lHrSist
                                .CodEmpresa = oEsoS2420BnPrv.CodEmpresa
                                .NroFilial = oEsoS2420BnPrv.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = oEsoS2420BnPrv.Evento
                                .tpAmb = oEsoS2420BnPrv.tpAmb
                                .procEmi = oEsoS2420BnPrv.procEmi
                                .verProc = oEsoS2420BnPrv.verProc
                                .tpInscricao = oEsoS2420BnPrv.tpInscricao
                                .nrInscricao = oEsoS2420BnPrv.nrInscricao
                                .nrReciboEvento = oEsoS2420BnPrv.nrReciboRetorno
                                .cpfTrab = oEsoS2420BnPrv.cpfTrab
                                .nisTrab = oEsoS2420BnPrv.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(CROpcMgr80.CROpcao.crOpcAlteracao)
                                retorno = True
                            End With
                        End If
                    End With
                End If
            Next

        End If


        ' If rows were marked but none of them loaded, neither message appears.
        If retorno Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        If nQtdExcl = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
        End If
    End Sub

    ''' <summary>
    ''' Marks a row only when column 15 is "S" and the person type column for the current kind (44,
    ''' 39 or 31) is not empty. It never unmarks, so marks set earlier on other rows stay in place.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim nTotalLinhas As Short
        nTotalLinhas = GridHeader.Rows - 1
        Dim i As Short
        Dim bOk As Boolean = False
        Dim bTpPessoa As String = ""

        For i = 1 To nTotalLinhas
            With GridHeader
                .Row = i
                If mTipoAlteracao = 1 Then
                    .Col = 44 'Tipo Pessoa
                ElseIf mTipoAlteracao = 2 Then
                    .Col = 39 'Tipo Pessoa
                Else
                    .Col = 31 'Tipo Pessoa
                End If
                bTpPessoa = .Text
                .Col = 15 'Beneficiário
                ' GridHeader.Text reads the same cell as .Text, which is column 15 set just above.
                If GridHeader.Text = "S" And bTpPessoa <> "" Then
                    .Col = 0
                    .CellPicture = picOk.Picture
                Else
                    .Col = 1 'VerifBenef
                    ' A refused row with a filled column 1 triggers the warning, and bOk limits it
                    ' to one message per click; refused rows with an empty column 1 are skipped
                    ' without a message.
                    If .Text <> "" Then
                        If Not bOk Then
                            VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                            bOk = True
                        End If
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Unlike the other handlers these carry no Handles clause, so they run only when called with
    ''' the index of a lstDados list.
    ''' </summary>
    Sub cmdTodDes_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos(lstDados(Index), False)
    End Sub

    Sub cmdTodSel_Click(ByRef Index As Short)
        sMarcaDesmarcaTodos(lstDados(Index), True)
    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim X As Short

        ' The error is passed on to oErr.CR_ExibeErros with style 16 and the title Seleção de
        ' Matrícula; its return value is not used afterwards.
        X = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, a runtime error in any statement below is skipped and execution
    ''' goes on with the next one.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        Dim Cont As Short
        On Error Resume Next

        VB6Methods.DoEvents6()
        If Status Then
            With CRMATR1
                Dim pulei As Boolean = False
                For Cont = 0 To lstDados(2).ListCount - 1
                    ' Each lstDados(2) item is compared by the trimmed text before its first
                    ' hyphen, so an item of 01 - Empregado matches a CR_oTpPessoaCodigo of 01.
                    If (.CR_oTpPessoaCodigo = VB.Trim(VB.Left(lstDados(2).get_List(Cont), InStr(lstDados(2).get_List(Cont), "-") - 1))) Then
                        pulei = True
                        Exit For
                    End If
                Next Cont
                If Not pulei Then
                    VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
                    GoTo Sair
                End If
                ' The duplicate check depends on the format written below: the last 10 characters
                ' of each lstDados(3) item hold the person code, and Val turns them back into a
                ' number.
                For Cont = 0 To lstDados(3).ListCount - 1
                    If (.CR_oCodPessoa = Microsoft.VisualBasic.Val(Microsoft.VisualBasic.Right(lstDados(3).get_List(Cont), 10))) Then
                        GoTo Sair
                    End If
                Next Cont
                ' The 200 spaces push the right-aligned 10-character code past the visible text,
                ' where the duplicate check reads it back.
                lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & VB.Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
            End With
' Both rejection paths jump here and leave lstDados(3) unchanged; a Status of False also ends
' without changes.
Sair:
        End If
    End Sub
End Class
