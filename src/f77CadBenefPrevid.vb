Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VB2VB = VBLibrary.VB2VB
Imports CRToolBar80
Imports CR77Lib
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77CadBenefPrevid
    Inherits VB6Form
	Dim lfLoading As Boolean
	Dim lfTbVz As Short

	Dim LWMatrItem As VB6Node
	Dim X As Short

	Dim lfModoEdicao As Short
	Dim lCodPessoa As Integer
	Dim iNroSeql As Short
	Dim iNroFilial As Short

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
#End Region

	Private Sub sLimpaTela()
		' Set before any field is written and reset only after the last one, so anything reading
		' lfLoading sees True for the whole reset.
		lfLoading = True
		CRMATR1.CR_Reset()
		txNroSeq.Text = ""
		txMatrESocial.Text = ""
		txeCNPJOrigem.Text = ""
		txNroBenef.Text = ""
		txTipoBenef.Text = ""
		lblNomeBenef.Caption = ""
		txeDataInicio.Text = ""
		txVlrBenef.Text = ""
		' -1 leaves the combo with no row selected.
		cbTpPlanRP.ListIndex = -1
		txDescrSitOrigem.Text = ""
		' Grayed, not unchecked, so a cleared screen shows "no value" rather than "No" for each
		' flag.
		chkIndDecJud.Value = CheckBoxConstants.vbGrayed
		chkIndHomologTC.Value = CheckBoxConstants.vbGrayed
		txeDtHomologTC.Text = ""
		txNroAtoLegal.Text = ""
		opTpPenMorte(0).Value = False
		opTpPenMorte(1).Value = False
		txePenMorteCpfInst.Text = ""
		txePenMorteDtObito.Text = ""
		chkPenMorteAposentado.Value = CheckBoxConstants.vbGrayed
		chkIndSuspensao.Value = CheckBoxConstants.vbGrayed
		opMtvSuspensao(0).Value = False
		opMtvSuspensao(1).Value = False
		txDescrSuspensao.Text = ""
		txeDataAlteracao.Text = ""
		txeDataFim.Text = ""
		txMotivoFim.Text = ""
        lblMotivoCessacao.Caption = ""
        ' Only Cancel is switched off here. Save and Add keep whatever state they already had.
        CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Cancel, crEnumTBBotaoStatus.crTBst_Disable)
        lfLoading = False
	End Sub

	Private Sub sMostraTela()
		' Any failing statement is skipped and the next one runs, so one bad field leaves its
		' control cleared while the rest still load and lfLoading still returns to False.
		On Error Resume Next
		' Each load opens on the first tab, whichever tab was showing before.
		SSTab1.Tab = 0
        With oCadBnfPrev
            ' The record is chosen by the person code and sequence number held in lCodPessoa and
            ' iNroSeql.
            .CodPessoa = lCodPessoa
            .NroSeqlBenef = iNroSeql
            .TotalSet = False
            .MontaSet()
            ' A nonzero Retorno from MontaSet means no record was loaded, and the screen is
            ' cleared instead.
            If .Retorno = 0 Then
                sLimpaTela()
                ' Held True across every field assignment below and set back to False only at the
                ' end of a successful load.
                lfLoading = True
                frBenef.Enabled = True
                CRMATR1.CR_SetPessoa(lCodPessoa)
                CRMATR1.CR_iBloqueado = True
                txNroSeq.Text = CStr(.NroSeqlBenef)
                txMatrESocial.Text = .MatrESocial
                txeCNPJOrigem.Text = .CnpjOrigem
                txNroBenef.Text = .NroBenef
                txTipoBenef.Text = .TipoBenef
                ' The label shows the description looked up for the benefit type code under the
                ' "TPBNPRPP" key.
                lblNomeBenef.Caption = CR77Lib.oModObj.CR_fGetDescrCarac("TPBNPRPP", VB6SpecialMethods.ByVal6(Of String)(.TipoBenef))
                ' In this format "mm" is the month, so 5 March 2021 shows as "05/03/2021".
                txeDataInicio.Text = VB6Methods.Format6(.DataInicio, "dd/mm/yyyy", 0, 0)
                ' Two decimals are always shown, with group separators from the current locale;
                ' 1234.5 shows as "1,234.50" under en-US and 0 as "0.00".
                txVlrBenef.Text = VB6Methods.Format6(.VlrBenef, "#,###,##0.00", 0, 0)

                ' Codes 0 to 3 map straight to combo rows 0 to 3. Any other value leaves the combo
                ' with no row selected, since the screen is cleared first.
                Select Case .TpPlanRP
                    Case 0 'RP0=Servidores com Plano de Previdência do RPPS
                        cbTpPlanRP.ListIndex = 0
                    Case 1 ' RP1 = Servidores com Plano de Benefícios Previdenciários, não dispondo de Plano de Previdência, desde que atendido pelo mesmo ente público
                        cbTpPlanRP.ListIndex = 1
                    Case 2 ' RP2 = Servidores com Plano de Benefícios Previdenciários, não dispondo de Plano de Previdência, desde que atendido por ente público distinto
                        cbTpPlanRP.ListIndex = 2
                    Case 3 ' PROP = Servidores sem Plano de Previdência cujos proventos de aposentadoria ou pensão por morte sejam pagos pelo próprio ente
                        cbTpPlanRP.ListIndex = 3
                End Select

                txDescrSitOrigem.Text = .DescrSitOrigem
                ' The CInt result is used directly as the check state: 0 is unchecked, 1 checked
                ' and 2 grayed.
                chkIndDecJud.Value = CInt(.IndDecJud)
                chkIndHomologTC.Value = CInt(.IndHomologTC)
                txeDtHomologTC.Text = VB6Methods.Format6(.DtHomologTC, "dd/mm/yyyy", 0, 0)
                txNroAtoLegal.Text = .NrAtoLegal
                ' Code 1 selects the first option and 2 the second. Any other value, 0 included,
                ' leaves neither selected.
                If .TpPenMorte = 1 Then
                    opTpPenMorte(0).Value = True
                ElseIf .TpPenMorte = 2 Then
                    opTpPenMorte(1).Value = True
                Else
                    opTpPenMorte(0).Value = False
                    opTpPenMorte(1).Value = False
                End If
                txePenMorteCpfInst.Text = .PenMorteCpfInst
                txePenMorteDtObito.Text = VB6Methods.Format6(.PenMorteDtObito, "dd/mm/yyyy", 0, 0)
                chkPenMorteAposentado.Value = CInt(.PenMorteAposentado)
                chkIndSuspensao.Value = CInt(.IndSuspensao)
                ' Code 1 selects the first option and 99 the second. Every other code clears both.
                If .MtvSuspensao = 1 Then
                    opMtvSuspensao(0).Value = True
                ElseIf .MtvSuspensao = 99 Then
                    opMtvSuspensao(1).Value = True
                Else
                    opMtvSuspensao(0).Value = False
                    opMtvSuspensao(1).Value = False
                End If
                txDescrSuspensao.Text = .DescrSuspensao
                txeDataAlteracao.Text = VB6Methods.Format6(.DataAlteracao, "dd/mm/yyyy", 0, 0)
                txeDataFim.Text = VB6Methods.Format6(.DataFim, "dd/mm/yyyy", 0, 0)
                txMotivoFim.Text = .MotivoFim
                ' The label shows the description looked up for the end-reason code under the
                ' "TPCEBNPR" key.
                lblMotivoCessacao.Caption = CR77Lib.oModObj.CR_fGetDescrCarac("TPCEBNPR", VB6SpecialMethods.ByVal6(Of String)(.MotivoFim))
                frBenef.Enabled = True
                lfLoading = False
            Else
                sLimpaTela()
            End If
        End With

	End Sub

	''' <summary>
	''' True enables Save and Cancel and disables Add. False does exactly the reverse, so Add is
	''' never enabled together with Save.
	''' </summary>
	Private Sub sSetBotoesEdit(ByVal pModo As Boolean)
		If pModo Then
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Save, crEnumTBBotaoStatus.crTBst_Enable)
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Cancel, crEnumTBBotaoStatus.crTBst_Enable)
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Add, crEnumTBBotaoStatus.crTBst_Disable)
        Else
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Save, crEnumTBBotaoStatus.crTBst_Disable)
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Cancel, crEnumTBBotaoStatus.crTBst_Disable)
            CRTBAR1.CR_SetBotao(crEnumTBBotoes.CRTBch_Add, crEnumTBBotaoStatus.crTBst_Enable)
        End If
    End Sub


End Class
