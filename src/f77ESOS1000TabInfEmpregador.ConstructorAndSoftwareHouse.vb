' Part of a form that keeps its field state here and checks and stores the software-house data
' read from branch parameters. sComparaSHouseS1000 and sSalvaSHouseS1000 walk the same parameter
' rows through oParFilSHouse, five sequence numbers (10 to 50) per software house, and fill the
' shared oEsoS1000SH record. The comparison sets ChaveAlteracao to "1" when the stored data
' differ, and the save keeps that "1". Both copy the generation date and time from oEsoS1000, so
' those must already be set when either is called. The rest sets field lengths, clears fields, and
' handles form events and setup.
Imports VBLibrary.Events
Imports VBLibrary.extVB6
Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form
	'--------------------------------------------------------------------------------------------------
	
	Dim midEvento As String = ""
	
	''' <summary>
	''' oEsoS1000 is read here only for its DataGeracao and HoraGeracao, which become the generation
	''' stamp of every software-house row built below.
	''' </summary>
	Dim oEsoS1000 As New DraneRio.o77ESOS1000EMPRESA
	''' <summary>
	''' Cursor over the branch parameter rows; MontaSet opens it, LeProximo advances it and Retorno
	''' goes nonzero when no row is available.
	''' </summary>
	Dim oParFilSHouse As New DraneRio.o77ParEsoFilSHouse
	''' <summary>
	''' Shared between the compare and save routines, so the ChaveAlteracao set by one is still
	''' there for the other.
	''' </summary>
	Dim oEsoS1000SH As New DraneRio.o77ESOS1000EmpSH
	Dim oFilial As New o76Filial
	Dim oParFil As New DraneRio.o77ParametroFilialEsocial
	Dim lsUsrPrivInd As String = ""
	 Dim sRazaoSocial As String = ""
	 Dim sTipoEmpresa As String = ""
	
	Dim nrCertificado As String = ""  'd24
    Dim nrProtRenovacao As String = "" 'd25
	
	'Variaveos do S1005
	Dim nomeContato As String = "" 'd39
	Dim cpfContato As String = "" 'd40
	Dim foneFixoContato As String = "" 'd41
	Dim foneCelularContato As String = "" 'd42
	Dim emailContato As String = "" 'd43
	
	Dim indSocioOstensivo As String = ""
	Dim indRPPS As String = "" 'd20
	
	'######################################
	'variaveis historico
	Dim HnomeRazao As String = "" 'd1001
	Dim HtpProcessoFap As String = ""
	Dim HnrProcessoFap As String = ""
	Dim HsiglaMin As String = "" 'd13
	Dim HnrCertificado As String = "" 'd24
	Dim HnrProtRenovacao As String = "" 'd25
	Dim HnomeContato As String = "" 'd39
	Dim HcpfContato As String = "" 'd40
	Dim HfoneFixoContato As String = "" 'd41
	Dim HfoneCelularContato As String = "" 'd42
	Dim HemailContato As String = "" 'd43
	Dim HindSocioOstensivo As String = ""
	Dim HindRPPS As String = "" 'd20
	'0000
	Dim SHHoraGeracao As String = ""
	Dim SHCodEmpresa As String = ""
	Dim SHcnpjSoftwareHouse As String = ""
	Dim SHnomeRazaoSH As String = ""
	Dim SHnomeContatoSH As String = ""
	Dim SHtelefoneSH As String = ""
	Dim SHemailSH As String = ""
	Dim SHChaveAlteracao As String = ""
	'1200
	Dim cnpjEFR As String = "" 'd03-11
	Dim ideEFR As String = "" 'd12-1
	Dim ideMinLei As String = "" 'd13
	Dim nrRegEtt As String = "" 'd24
	Dim indEtt As String = "" 'd26
	Dim indEntEd As String = "" 'd27
	'1200 histórico
	Dim HcnpjEFR As String = "" 'd03-11
	Dim HideEFR As String = "" 'd12-1
	Dim HideMinLei As String = "" 'd13
	Dim HnrRegEtt As String = "" 'd24
	Dim HindEtt As String = "" 'd26
	Dim HindEntEd As String = "" 'd27
	
	Dim indUGRPPS As String = "" 'd20-16-3
	Dim prevComp As String = "" 'd20-16-2
	'historico 1000
	Dim vindPorte As String = ""
    Dim HindUGRPPS As String = "" 'd20-16-3
	Dim HprevComp As String = "" 'd20-16-2
	Dim HindPorte As String = "" 'd14

    'Required by the Windows Form Designer

	'Histórico

    Private Sub sSalvaSHouseS1000()
        On Error GoTo Erro

        Dim iResp As Short

        Dim i As Integer

        Me.MousePointer = 11

        With oParFilSHouse
            .FilCodEmpresa = HSIS.CodEmpresa 'm1_17_1
            ' The branch number is the first eSocial company parameter, passed through Val, so a
            ' blank or non-numeric value gives branch 0.
            .FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)) 'm2_17_1
            .MontaSet(True)

            ' Any nonzero Retorno after opening skips to Fim, leaving the record untouched.
            If .Retorno Then GoTo Fim
            Do While .Retorno = 0

                ' Each outer pass reads five rows. Fields are chosen by FilNroSequencial, not by
                ' i, and Retorno is checked again only after all five reads.
                For i = 1 To 5

                    If .FilNroSequencial = 10 Then
                        ' The second argument of ESO_Valida_Texto is the field's length limit: 14
                        ' here, then 100, 60, 13 and 60 for the following fields.
                        oEsoS1000SH.cnpjSoftwareHouse = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.FilConteudoParam), 14)
                    End If
                    If .FilNroSequencial = 20 Then
                        oEsoS1000SH.nomeRazaoSH = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.FilConteudoParam), 100)
                    End If
                    If .FilNroSequencial = 30 Then
                        oEsoS1000SH.nomeContatoSH = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.FilConteudoParam), 60)
                    End If
                    If .FilNroSequencial = 40 Then
                        oEsoS1000SH.telefoneSH = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.FilConteudoParam), 13)
                    End If
                    ' Sequence 50 closes a software-house group, so the record gets its keys here;
                    ' FilNroDetalhe of that row becomes the occurrence number.
                    If .FilNroSequencial = 50 Then
                        oEsoS1000SH.emailSH = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.FilConteudoParam), 60)

                        oEsoS1000SH.CodEmpresa = .FilCodEmpresa
                        oEsoS1000SH.NroFilial = .FilNroFilial

                        oEsoS1000SH.NroOcorrencia = .FilNroDetalhe
                        oEsoS1000SH.DataGeracao = oEsoS1000.DataGeracao 'm1_15_3
                        oEsoS1000SH.HoraGeracao = oEsoS1000.HoraGeracao 'm1_15_4
                        ' Any value other than "1" is forced to "0", so a "1" left by
                        ' sComparaSHouseS1000 reaches the saved row.
                        If oEsoS1000SH.ChaveAlteracao <> "1" Then oEsoS1000SH.ChaveAlteracao = "0"
                        ' Salva(1) runs only when BuscaChave finds no row for the key, so an
                        ' existing occurrence is never written twice.
                        If Not oEsoS1000SH.BuscaChave() Then
                            oEsoS1000SH.Salva(1)
                        End If
                    End If

                    .LeProximo()
                Next i

            Loop
Fim:
        End With
        Me.MousePointer = 0
        Exit Sub
Erro:
        ' On Ignore, execution resumes at the statement after the failing one; any other answer
        ' restores the cursor and leaves.
        iResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), vbOKOnly, "Exibição da Tela")

        If iResp = vbIgnore Then
            Resume Next
        End If
        Me.MousePointer = 0
    End Sub
    ''' <summary>
    ''' Returns True and sets oEsoS1000SH.ChaveAlteracao to "1" when the software-house parameters
    ''' differ from the stored rows; otherwise it returns False with "0". Unlike the save routine,
    ''' the values are compared raw, without ESO_Valida_Texto.
    ''' </summary>
    Private Function sComparaSHouseS1000() As Boolean
        Dim iResp As Short
        Dim i As Integer
        Dim sSQL As String = ""
        Dim objRec As ADODB.Recordset
        Dim DtGera As Object = Nothing
        Dim HrGera As Object = Nothing
        On Error GoTo Erro

        Me.MousePointer = 11

        sComparaSHouseS1000 = False
        Dim nCont As Integer

        With oParFilSHouse
            .FilCodEmpresa = HSIS.CodEmpresa 'm1_17_1
            .FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)) 'm2_17_1
            .MontaSet(True)

            If .Retorno Then GoTo Fim
            ' nCont counts the groups that BuscaChave did not find. It is compared below with the
            ' row count of the latest stored generation.
            nCont = 0
            Do While .Retorno = 0
                For i = 1 To 5
                    If .FilNroSequencial = 10 Then
                        oEsoS1000SH.cnpjSoftwareHouse = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 20 Then
                        oEsoS1000SH.nomeRazaoSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 30 Then
                        oEsoS1000SH.nomeContatoSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 40 Then
                        oEsoS1000SH.telefoneSH = .FilConteudoParam
                    End If
                    If .FilNroSequencial = 50 Then
                        oEsoS1000SH.emailSH = .FilConteudoParam

                        oEsoS1000SH.CodEmpresa = .FilCodEmpresa
                        oEsoS1000SH.NroFilial = .FilNroFilial

                        oEsoS1000SH.NroOcorrencia = .FilNroDetalhe
                        oEsoS1000SH.DataGeracao = oEsoS1000.DataGeracao 'm1_15_3
                        oEsoS1000SH.HoraGeracao = oEsoS1000.HoraGeracao 'm1_15_4
                        If Not oEsoS1000SH.BuscaChave() Then
                            ' Looks for any stored row whose occurrence and all five values match
                            ' exactly. The $[ ], % and @ markers are left for oSQL.CR_Traduz, and
                            ' only its translated CR_SQLGerado is run.
                            sSQL = ""
                            sSQL = sSQL & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"
                            sSQL = sSQL & " WHERE "
                            sSQL = sSQL & " CodEmpresa = $[" & oEsoS1000SH.CodEmpresa & "]"
                            sSQL = sSQL & " AND NroFilial = %" & oEsoS1000SH.NroFilial
                            sSQL = sSQL & " AND NroOcorrencia = %" & oEsoS1000SH.NroOcorrencia
                            sSQL = sSQL & " AND cnpjSoftwareHouse = $[" & oEsoS1000SH.cnpjSoftwareHouse & "]"
                            sSQL = sSQL & " AND nomeRazaoSH = $[" & oEsoS1000SH.nomeRazaoSH & "]"
                            sSQL = sSQL & " AND nomeContatoSH = $[" & oEsoS1000SH.nomeContatoSH & "]"
                            sSQL = sSQL & " AND telefoneSH = $[" & oEsoS1000SH.telefoneSH & "]"
                            sSQL = sSQL & " AND emailSH = $[" & oEsoS1000SH.emailSH & "]"

                            With oSQL
                                If .CR_Traduz(sSQL, False) Then
                                    objRec = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
                                Else
                                    iResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                                    Me.MousePointer = 0
                                    Exit Function
                                End If
                            End With
                            ' Once the result is True, later groups cannot reset it, so one
                            ' changed group marks the whole set as changed.
                            If Not sComparaSHouseS1000 Then
                                If objRec.EOF Then
                                    sComparaSHouseS1000 = True
                                    oEsoS1000SH.ChaveAlteracao = "1"
                                Else
                                    sComparaSHouseS1000 = False
                                    oEsoS1000SH.ChaveAlteracao = "0"
                                End If
                            End If
                            objRec.Close()
                            nCont += 1
                        End If
                    End If

                    .LeProximo()
                Next i

            Loop
            ' Second check: finds the newest stored generation for the company by date, then by
            ' time.
            sSQL = ""
            sSQL = sSQL & " SELECT * FROM ESO_S1000_TAB_EMPR_SHOUSE"
            sSQL = sSQL & " WHERE CodEmpresa = $[" & HSIS.CodEmpresa & "]"
            sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC  "
            With oSQL
                If .CR_Traduz(sSQL, False) Then
                    objRec = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
                Else
                    iResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                    Exit Function
                End If
            End With
            DtGera = VBLibrary.VB6VariantMethods.Null6
            HrGera = VBLibrary.VB6VariantMethods.Null6
            If Not objRec.EOF Then
                DtGera = objRec.Fields("DataGeracao").Value
                HrGera = objRec.Fields("HoraGeracao").Value
            End If
            objRec.Close()

            ' Skipped when the company has no stored rows, because both values then keep their
            ' initial Null.
            If Not IsDBNull(DtGera) AndAlso Not IsDBNull(HrGera) Then
                sSQL = ""
                sSQL = sSQL & " SELECT COUNT(DataGeracao) AS CAMPO FROM ESO_S1000_TAB_EMPR_SHOUSE "
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " DataGeracao = @" & DtGera
                sSQL = sSQL & " AND HoraGeracao =$[" & HrGera & "]"
                sSQL = sSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                With oSQL
                    If .CR_Traduz(sSQL, False) Then
                        objRec = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
                    Else
                        iResp = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                        Exit Function
                    End If
                End With
                If Not sComparaSHouseS1000 Then
                    If Not objRec.EOF Then
                        ' Example: if two groups were not found (nCont = 2) but the newest
                        ' generation holds three rows, the counts differ and the result becomes
                        ' True with ChaveAlteracao "1".
                        If nCont <> objRec.Fields("campo").Value Then
                            sComparaSHouseS1000 = True
                            oEsoS1000SH.ChaveAlteracao = "1"
                        Else
                            sComparaSHouseS1000 = False
                            oEsoS1000SH.ChaveAlteracao = "0"
                        End If
                    End If
                End If
                objRec.Close()
            End If
Fim:
        End With
        Me.MousePointer = 0
        Exit Function
Erro:
        iResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), vbOKOnly, "Exibição da Tela")

        If iResp = vbIgnore Then
            Resume Next
        End If
        Me.MousePointer = 0
    End Function
    Private Sub txCampo_DblClick(ByRef Index As Short)
        ' A double-click on a filled txcampo(10) opens the communication summary panel for the
        ' trimmed event id held in that box.
        If Index = 10 Then
            If txcampo(10).Text <> "" Then
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(txcampo(10).Text)
                f77ESOPainelComunicacaoResumo.Show(0, Nothing)
            End If
        End If
    End Sub

    Private Sub txeCompet_Change() Handles txeCompet.Change
        ' Every edit of the competence reloads the list, including partial input while typing.
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selects the first seven characters so that typing replaces the whole competence.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        ' Picklist errors go to the common handler and the busy cursor is reset, as the routines'
        ' own error paths do.
        oErr.CR_TrataErros(CodErro, Descricao, vbCritical, "Picklist")

        Me.MousePointer = 0
    End Sub

    ''' <summary>
    ''' Caps typed input per txcampo index; the indexes are positions in the control array built in
    ''' InitializeComponents.
    ''' </summary>
    Sub sDefineTamCampo()
        txcampo(5).MaxLength = 1
        txcampo(6).MaxLength = 1
        txcampo(7).MaxLength = 1
        txcampo(9).MaxLength = 11
        txcampo(10).MaxLength = 36
        txcampo(11).MaxLength = 1
        txcampo(12).MaxLength = 1
        txcampo(13).MaxLength = 1
        txcampo(14).MaxLength = 20
        txcampo(15).MaxLength = 1
        txcampo(16).MaxLength = 14
        txcampo(17).MaxLength = 80
        txcampo(18).MaxLength = 2
        txcampo(19).MaxLength = 4

        '1200
        txcampo(21).MaxLength = 1
        txcampo(22).MaxLength = 1
        '1200 hist
        txcampo(31).MaxLength = 40
        txcampo(32).MaxLength = 40
        txcampo(33).MaxLength = 5

        '1005
        txcampo(34).MaxLength = 80
        txcampo(35).MaxLength = 11
        txcampo(36).MaxLength = 12
        txcampo(37).MaxLength = 12
        txcampo(39).MaxLength = 60
        'hist
        txcampo(42).MaxLength = 1
        txcampo(43).MaxLength = 40

        txcampo(41).MaxLength = 1
        txcampo(49).MaxLength = 40

    End Sub

    Private Sub sLimpaCampos()

        Dim i As Short

        ' Resets text boxes 0 to 54 and masked boxes 0 to 7 to the grey Control background, not
        ' bold.
        For i = 0 To 54
            txcampo(i).Text = ""
            txcampo(i).BackColor = System.Drawing.SystemColors.Control
            txcampo(i).FontBold = False

            If i <= 7 Then
                txeCampo(i).Text = ""
                txeCampo(i).BackColor = System.Drawing.SystemColors.Control
                txeCampo(i).FontBold = False
            End If
        Next i
        ' The masked boxes 6 and 7 and text box 6 are given the Window background again, so after
        ' clearing they still look editable.
        txeCampo(6).BackColor = System.Drawing.SystemColors.Window
        txeCampo(6).FontBold = False
        txeCampo(7).BackColor = System.Drawing.SystemColors.Window
        txeCampo(7).FontBold = False

        txcampo(6).BackColor = System.Drawing.SystemColors.Window
        txcampo(6).FontBold = False
        frmSH.BackColor = System.Drawing.SystemColors.Control


    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Clears the event id so a later showing of the form does not carry it over.
        midEvento = ""
    End Sub

    Private Sub Me_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Auto-sizing is turned on only after the form is first shown, so the form then grows or
        ' shrinks to fit its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' Runs the base form setup, then InitializeComponents, which wraps the designer controls into
    ''' the txcampo, txeCampo and Label1 arrays that the rest of the form indexes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_009, txcampo_013, txcampo_025, txcampo_044, txcampo_045, txcampo_046, txcampo_047, txcampo_048, txcampo_020, txcampo_054, txcampo_053, txcampo_052, txcampo_051, txcampo_050, txcampo_038, txcampo_027, txcampo_055, txcampo_049, txcampo_030, txcampo_021, txcampo_022, txcampo_023, txcampo_026, txcampo_040, txcampo_041, txcampo_042, txcampo_028, txcampo_029, txcampo_031, txcampo_033, txcampo_032, txcampo_024, txcampo_034, txcampo_035, txcampo_036, txcampo_037, txcampo_039, txcampo_043, txcampo_012, txcampo_011, txcampo_019, txcampo_017, txcampo_018, txcampo_016, txcampo_015, txcampo_014, txcampo_010, txcampo_008, txcampo_004, txcampo_003, txcampo_002, txcampo_001, txcampo_000, txcampo_007, txcampo_006, txcampo_005, txcampo_056})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_006, txeCampo_007, txeCampo_004, txeCampo_005, txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_002, Label1_009, Label1_001, Label1_008, Label1_007, Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes the designer's component container only on an explicit dispose; the base
            ' class is always called through Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
