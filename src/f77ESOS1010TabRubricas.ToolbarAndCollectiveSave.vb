' Handles the form's toolbar buttons for S-1010 rubric records (exit, edit, cancel, save and
' delete) and can re-save every record of one generation at once. The toolbar handler copies
' screen fields into the shared oEsoS1010 object. For saves, the optAlteracao option chooses
' between a single-record path and the collective fSalvaColetivoEventosTabela path. After a
' successful save or delete, it writes an audit entry, reloads the screen and clicks Cancel to
' relock the fields. The form-level flag iExclGeracao is reset by Edit and read by Delete to
' decide between removing one record and removing a whole generation.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error, including one raised inside fSalvaColetivoEventosTabela, lands in
        ' Err_CRTBAR1_Clicado, which shows it and resumes at Err_Sai to restore the mouse pointer.
        On Error GoTo Err_CRTBAR1_Clicado
        ' 31/08/2020 -TASK 27570 S-1010 - E-mail - Campos Novos do TAB 25 e novo filtro por simulação - Alterar a descrição
        Dim sNroReciboRet As String = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                Call sBloqueiaCampos(False)
                Call CRTBAR1.CR_SetBarra("2211100")
                '-- Esta variável é utilizada para que, num evento de exclusão, possa determinar a exclusão de toda uma geração de eventos
                iExclGeracao = False
            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                Call CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Saving needs the change privilege; on refusal the handler leaves before any
                ' field is copied.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Alteracao, 0) = False Then
                    Exit Sub
                End If

                With oEsoS1010
                    .CodEmpresa = txCampo(2).Text
                    .NroFilial = txCampo(3).Text
                    .CodRubrica = txCampo(12).Text
                    .IndExportacao = txCampo(6).Text
                    .Exportado = txCampo(7).Text
                    .Evento = txCampo(8).Text
                    .DataGeracao = txCampo(0).Text
                    .HoraGeracao = txCampo(1).Text
                    .tpInscricao = txCampo(10).Text
                    .nrInscricao = txCampo(11).Text

                    .dtIniValidade = txeCampo(0).FormattedText
                    .dtFimValidade = txeCampo(1).FormattedText
                    .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                    .dtFimNovaValidadeAlt = txeCampo(3).FormattedText


                    ' With optAlteracao(1) selected, the save is collective: the loaded generation
                    ' date and time are passed on, and every row of that generation is rewritten.
                    If optAlteracao(1).Value = True Then
                        'Envia lista de acordo com o tipo de evento (Inclusão/Alteração/Exclusão)
                        fSalvaColetivoEventosTabela(VB6SpecialMethods.ByVal6(txCampo(0).Text), VB6SpecialMethods.ByVal6(txCampo(1).Text))

                    Else
                        ' Se o código da operação alterado for diferente do Código de operação cadastrada
                        If .Operacao <> txCampo(5).Text Then

                            ' A changed operation code produces a new event stamped with the
                            ' current date and time rather than an update; the prompt defaults to
                            ' No.
                            If VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Evento Exclusão") = MsgBoxResult.Yes Then

                                ' The receipt is cleared because the new event has none yet;
                                ' Salva(1) runs only when BuscaChave returns False, with an event
                                ' id obtained for the inscription type, number and event.
                                .DataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                                .Operacao = txCampo(5).Text
                                .nroRecibo = ""
                                If .BuscaChave = False Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    Call .Salva(1)
                                End If

                                If .Retorno = 0 Then
                                    Call oAudit.CR_Registra("S1010 Rubricas/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica)
                                    'Recarrega tela com nova alteração / Registro seguinte (requisito #151)
                                    CmdBusca_Click()
                                    ' Bloqueio do campos
                                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_Cancela)
                                End If
                                ' The list is reloaded whenever the user confirmed, whether or not
                                ' the save succeeded.
                                Call sCarregaLista()
                            End If

                        Else

                            ' Passa campos para a classe
                            .DataGeracao = txCampo(0).Text
                            ' Same operation code: the record is updated in place and keeps its
                            ' loaded generation date and time.
                            .HoraGeracao = txCampo(1).Text
                            .Operacao = txCampo(5).Text

                            ' 31/08/2020 -TASK 27570 S-1010 - E-mail - Campos Novos do TAB 25 e novo filtro por simulação - Alterar a descrição - Inicio bloco
                            If .nroRecibo <> txCampo(15).Text Then
                                ' A changed receipt is noted in the audit text; for example,
                                ' stored "" and typed "123" append " *Recibo Retorno Informado:
                                ' 123".
                                sNroReciboRet = " *Recibo Retorno Informado: " & txCampo(15).Text
                            Else
                                sNroReciboRet = ""
                            End If
                            ' 31/08/2020 -TASK 27570 S-1010 - E-mail - Campos Novos do TAB 25 e novo filtro por simulação - Alterar a descrição - Final bloco

                            .nroRecibo = txCampo(15).Text
                            Call .BuscaChave()
                            ' Salva(2) is the update mode, audited as "Edita", while the new-event
                            ' paths use Salva(1), audited as "Inclui".
                            Call .Salva(2) ' Salva
                            ' Se não teve erro no banco grava o log
                            If .Retorno = 0 Then
                                Call oAudit.CR_Registra("S1010 Rubricas/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica & sNroReciboRet)
                                'Recarrega tela com nova alteração / Registro seguinte (requisito #151)
                                CmdBusca_Click()
                                ' Bloqueio do campos
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_Cancela)
                            End If
                        End If
                    End If

                End With

            Case "EXCLUI"

                ' Deleting needs the deletion privilege.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Exclusao, 0) = False Then
                    Exit Sub
                End If


                If iExclGeracao = True Then
                    ' The selected list line is read as "dd/mm/yyyy - hh:mm:ss": Left(…,10) gives
                    ' the date and Mid(…,14,8) skips the 3-character " - " to give the time.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo Err_Sai
                    End If
                Else
                    ' 6 is the Yes answer; any other reply jumps to Err_Sai without deleting.
                    If oErr.CR_Msg(MSG12, ERR292, "Exclusão") <> 6 Then
                        GoTo Err_Sai
                    End If
                End If
                ' From here on, every exit passes through Err_Sai, which restores the default
                ' pointer.
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1010
                    If iExclGeracao = True Then
                        ' A whole-generation delete keys on the list's date and time plus the
                        ' session company, with filial and rubric set to zero.
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .CodRubrica = 0
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        .CodRubrica = txCampo(12).Text
                    End If
                    Call .Exclui()

                    ' Only a delete with Retorno 0 is audited and followed by relocking, clearing
                    ' and rebuilding the grid.
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S1010 Rubricas/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .CodRubrica)
                        ' Bloqueio do campos
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_Cancela)
                        ' Limpa os campos e atualiza o grid com a associação nova
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With
                If iExclGeracao = True Then
                    ' After a generation delete, the list is refreshed and the flag is reset, so
                    ' the next delete removes a single record unless the flag is set again.
                    Call sCarregaLista()
                    iExclGeracao = False
                    'Atualiza tela
                    Call sMontaGrid()
                Else
                    'Atualiza tela
                    CmdBusca_Click()
                End If

        End Select

Err_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Err_CRTBAR1_Clicado:
        ' The error dialog's result goes into X and is not used afterwards.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Err_Sai
    End Sub

    ''' <summary>
    ''' Reads every ESO_S1010_TAB_RUBRICA row with the given generation date and time. If the
    ''' operation differs, each row is re-saved as a new event under one fresh generation stamp.
    ''' There is no local error handler, so Err.Raise(13) for an unparseable date or time goes to
    ''' the caller's handler.
    ''' </summary>
    Private Function fSalvaColetivoEventosTabela(ByVal DataGeracao As String, ByVal HoraGeracao As String)

        Dim sSql As String = ""
        Dim Rst As ADODB.Recordset
        ' The current date and time are captured once, so all rows saved in the loop share the
        ' same new generation stamp.
        Dim dtDataGeracao As Date = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim sHoraGeracao As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim lsEsoS1010 As String = ""
        Dim bErroSalva As Boolean = False

        If Not IsDate(DataGeracao) OrElse Not IsDate(HoraGeracao) Then
            Err.Raise(13)
        End If

        ' The @ and $[ ] markers are the syntax oSQL.CR_Traduz converts before execution. If
        ' translation fails, the error is shown and the function jumps past Rst.Close, since no
        ' recordset exists.
        sSql = sSql & " SELECT * FROM ESO_S1010_TAB_RUBRICA"
        sSql = sSql & " WHERE DataGeracao = @" & DataGeracao
        sSql = sSql & " AND HoraGeracao = $[" & HoraGeracao & "]"

        If (oSQL.CR_Traduz(sSql, False)) = True Then
            Rst = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(ERR1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            GoTo SaiSelEnv
        End If

        If Rst.EOF = False Then
            With oEsoS1010

                ' Only the first row's operation is compared; if it already matches txCampo(5),
                ' nothing is saved, yet the list is still reloaded and the fields cleared.
                If Rst.Fields("Operacao").Value <> txCampo(5).Text Then
                    Do While Rst.EOF = False
                        .idEvento = Rst.Fields("idEvento").Value
                        ' MontaSetID loads the row by id. The stamp, receipt, export mark,
                        ' operation and the four validity dates are then overwritten from the
                        ' screen.
                        .MontaSetID()
                        .DataGeracao = dtDataGeracao
                        .HoraGeracao = sHoraGeracao
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txCampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, CStr(VB6SpecialMethods.ByVal6(Rst.Fields("Evento").Value)))
                        ' Each row is inserted with a newly obtained event id; a failed row only
                        ' sets bErroSalva, and the loop goes on to the remaining rows.
                        Call .Salva(1)
                        If .Retorno <> 0 Then
                            bErroSalva = True
                        End If
                        Rst.MoveNext()
                    Loop

                    ' The audit text uses the values left on the object by the last row, adds each
                    ' validity date only when it is non-empty, and is written only if every row
                    ' saved.
                    lsEsoS1010 = ""
                    lsEsoS1010 = lsEsoS1010 & "S1010 "
                    lsEsoS1010 = lsEsoS1010 & "Alteração Coletiva "
                    lsEsoS1010 = lsEsoS1010 & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then
                        lsEsoS1010 = lsEsoS1010 & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        lsEsoS1010 = lsEsoS1010 & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        lsEsoS1010 = lsEsoS1010 & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        lsEsoS1010 = lsEsoS1010 & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    If bErroSalva = False Then
                        Call oAudit.CR_Registra(lsEsoS1010)
                    End If
                End If
            End With

            Call sCarregaLista()
            If bErroSalva = False Then
                ' Fields are cleared only when every save succeeded, so the user keeps the input
                ' after a failure.
                Call sLimpaCampos()
            End If
        End If
        ' Reached only after a query ran, so Rst is set.
        Rst.Close()

SaiSelEnv:
    End Function
End Class
