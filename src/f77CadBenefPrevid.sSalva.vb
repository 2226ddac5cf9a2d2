Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Partial Friend Class f77CadBenefPrevid
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Saves the benefit on screen through o77CadBenefPrevid: lfModoEdicao 1 inserts it under the
    ''' sequence CRMATR1_Resposta took, 2 updates the one the tree opened. Blank dates go as NULL;
    ''' a date typed but not valid, a missing beneficiary, benefit type or start date stop the save.
    ''' </summary>
    Private Sub sSalva()
        Dim lNroMatr As Integer
        ' oData is declared Object so that, with Option Strict Off, FormattedText can be read
        ' late-bound from each masked box in the loop below.
        Dim oData As Object

        On Error GoTo TrataErro

        ' These checks exit before the hourglass is set, so they need no pointer reset.
        If lCodPessoa = 0 Then
            MsgBox6("Selecione o beneficiário!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        If Trim(txTipoBenef.Text) = "" Then
            MsgBox6("Informe o tipo de benefício!", MsgBoxStyle.Critical, "Crítica")
            ' Tab 0 is brought forward before exiting, as it is for the start date below.
            SSTab1.Tab = 0
            Exit Sub
        End If
        If Not IsDate6(txeDataInicio.FormattedText) Then
            Call oErr.CR_Msg(22, 64, "Crítica")
            SSTab1.Tab = 0
            Exit Sub
        End If
        ' A box with a blank value passes this check. A box with any text must hold a valid date.
        ' Unlike the start date check, this one leaves the current tab unchanged.
        For Each oData In New Object() {txeDtHomologTC, txePenMorteDtObito, txeDataAlteracao, txeDataFim}
            If CR77Lib.oModObj.GetTextBoxValue(oData) <> "" And Not IsDate6(oData.FormattedText) Then
                Call oErr.CR_Msg(22, 64, "Crítica")
                Exit Sub
            End If
        Next

        ' From here on, every exit restores the default pointer, either at the normal end or in
        ' TrataErro.
        Me.MousePointer = MousePointerConstants.vbHourglass

        With oCadBnfPrev
            .CodPessoa = lCodPessoa
            .NroSeqlBenef = Val(txNroSeq.Text)
            .MatrESocial = txMatrESocial.Text
            .CnpjOrigem = CR77Lib.oModObj.GetTextBoxValue(txeCNPJOrigem)
            .NroBenef = txNroBenef.Text
            .TipoBenef = txTipoBenef.Text
            .DataInicio = txeDataInicio.FormattedText
            ' A blank or non-numeric value is saved as 0 instead of raising a conversion error.
            .VlrBenef = If(IsNumeric6(txVlrBenef.Text), CDbl(txVlrBenef.Text), 0)
            ' The code stored with the selected item is saved, not the item's text.
            .TpPlanRP = cbTpPlanRP.ItemData(cbTpPlanRP.ListIndex)
            .DescrSitOrigem = txDescrSitOrigem.Text
            .IndDecJud = chkIndDecJud.Value
            .IndHomologTC = chkIndHomologTC.Value
            .DtHomologTC = If(CR77Lib.oModObj.GetTextBoxValue(txeDtHomologTC) = "", "", txeDtHomologTC.FormattedText)
            .NrAtoLegal = txNroAtoLegal.Text
            ' The options map back to the codes sMostraTela reads: 1 and 2, 0 for none.
            .TpPenMorte = If(opTpPenMorte(0).Value, 1, If(opTpPenMorte(1).Value, 2, 0))
            .PenMorteCpfInst = CR77Lib.oModObj.GetTextBoxValue(txePenMorteCpfInst)
            .PenMorteDtObito = If(CR77Lib.oModObj.GetTextBoxValue(txePenMorteDtObito) = "", "", txePenMorteDtObito.FormattedText)
            .PenMorteAposentado = chkPenMorteAposentado.Value
            .IndSuspensao = chkIndSuspensao.Value
            ' Option 0 saves 1, option 1 saves 99, and neither selected saves 0.
            .MtvSuspensao = If(opMtvSuspensao(0).Value, 1, If(opMtvSuspensao(1).Value, 99, 0))
            .DescrSuspensao = txDescrSuspensao.Text
            .DataAlteracao = If(CR77Lib.oModObj.GetTextBoxValue(txeDataAlteracao) = "", "", txeDataAlteracao.FormattedText)
            .DataFim = If(CR77Lib.oModObj.GetTextBoxValue(txeDataFim) = "", "", txeDataFim.FormattedText)
            .MotivoFim = txMotivoFim.Text

            .BuscaChave()
            .Salva(lfModoEdicao)
            ' Any Retorno other than 0 skips the audit, the event request and the reload, and the
            ' edit mode stays as it was.
            If .Retorno = 0 Then
                lNroMatr = CR77Lib.oModObj.CR_fGetMatrExterna(lCodPessoa)
                ' For example, inserting sequence 2 of type 05 for registration 123 logs
                ' ".../Inclui/Matr:123 Nro.Seql.Benef./TipoBenef.: 2/05".
                Call CR77Lib.oAudit.CR_Registra("Cad.Benefícios Previdenciários/Individual/" & If(lfModoEdicao = 1, "Inclui", "Altera") & "/Matr:" & lNroMatr & " Nro.Seql.Benef./TipoBenef.: " & Me.txNroSeq.Text & "/" & txTipoBenef.Text)
                ' A new or changed benefit asks for a new S-2400 generation, as a deletion does.
                Call CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-2400")
                ' Mode 0 marks that no insert or update is pending before the list is reloaded.
                lfModoEdicao = 0
                Call o_CarregaMatriculas()
            End If
        End With

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

' The error is reported as a Salva failure, and the pointer is reset because it may still show the
' hourglass.
TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Salva", 0)
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

End Class
