' Sets up the eSocial communication panel form and fills its event list, pending-event list and
' event combo from the database. Form_Load hands the shared HSIS connection to the company, branch
' and branch-parameter objects, sets default dates and sending mode, and shows a trial-license
' notice. The loaders and the counter query ESO_EVENTO_CONTROLE and related tables and filter by a
' protocol code prefix built from "HP" plus HSIS.CodEmpresa, with the substring function chosen by
' HSIS.BDClasse. Each of those routines traps errors with On Error GoTo and leaves through a Saida
' label that releases the recordset.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Partial Class f77ESOPainelComunicacaoeSocial
	Inherits VB6Form
	
	'Variável referente ao parametro da Filial
	'Variável referente a Filial

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)

        Dim fso As New VB6FileSystemObject
        Dim sDataHora As String = ""
        Const vDataAtualLicenca As String = "30/11/2017"

        Me.Icon = FMDI.Icon

        ' Centers the form in the MDIPrevSocial client area by subtracting half the form's size
        ' from half the parent's scale size.
        Me.Left = My.Forms.MDIPrevSocial.ScaleWidth / 2 - Me.Width / 2
        Me.Top = My.Forms.MDIPrevSocial.ScaleHeight / 2 - Me.Height / 2

        lsUsrPrivInd = P_Priv.InfEmpreg

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("0000000")


        ' Clears the individual selection so no person, registration or status is chosen before
        ' CR_fStartMATRIC starts the selection control.
        With MATRIC
            lCodPessoa = 0
            .Cadastro = 0
            .Pessoa = 0
            .Situacao = 0
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With

        Call CR_fStartMATRIC(CRMATR1)

        SSTab1.Tab = 0
        SSTab2.Tab = 1

        getparam900URLWS()

        'Verifica o parametro do envio Automático e bloqueia o frame Envio.
        If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 6) = "N" Then
            ' Parameter 6 equal to "N" means manual sending, so the Envio frame stays usable; any
            ' other value, empty included, selects automatic sending and locks the frame.
            optManual.Value = True
            frmEnvio.Enabled = True
        Else
            optAuto.Value = True
            frmEnvio.Enabled = False
        End If

        ' All three helper objects share the one HSIS connection and database class, so they must
        ' be set here before any later call uses them.
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        'Instancia Classe de Filial
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        'Instancia as classes de parametros das Filiais
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
		
        ' Year and month are cut from the text of Today (its last four characters and characters
        ' 4–5), which assumes a dd/mm/yyyy rendering; month 3 passed through the "0#" format
        ' becomes "03".
        Dim vAnoAtual As Short = Microsoft.VisualBasic.Right(Today, 4)
        Dim vMesAtual As Short = Mid(Today, 4, 2)

        txeDataInicialRecep.Text = VB6Methods.Format6("01/" & VB6Methods.Format6(vMesAtual, "0#", 0, 0) & "/" & vAnoAtual, "dd/mm/yyyy", 0, 0)
        ' The reception range runs from day 01 to the last day of the current month, as returned
        ' by CR_fUltimoDiaMes.
        txeDataFinalRecep.Text = VB6Methods.Format6(oLib.CR_fUltimoDiaMes(vMesAtual, vAnoAtual) & "/" & VB6Methods.Format6(vMesAtual, "0#", 0, 0) & "/" & vAnoAtual, "dd/mm/yyyy", 0, 0)

        MontaGrids()

        CarregaGridLote()

        txCampo(0).Text = "0"
        txCampo(1).Text = "0"
        txCampo(3).Text = "0"

        ' For BDClasse 1 (the Oracle branch) the empty-string test is dropped, because Oracle
        ' stores '' as NULL and the IS NOT NULL test already excludes it.
        oModObj.CR_f77pCarregaCboGenerica("ESO_EVENTO_CONTROLE", _
                                          "EVENTO", _
                                          "", _
                                          "", _
                                          If(HSIS.BDClasse = 1, "nroRecibo IS NOT NULL", "nroRecibo IS NOT NULL AND nroRecibo <> ''"), _
                                          True, _
                                          "EVENTO", _
                                          cboEvento, _
                                          False)

        Dim I As Short

        ' Hiding the list while every item is selected avoids a redraw per item; afterwards
        ' ListIndex is set to 0 only if the list holds at least one item.
        lstEventos.Visible = False

        For I = 0 To lstEventos.ListCount - 1
            lstEventos.Selected(I) = True
        Next I

        lstEventos.Visible = True

        If lstEventos.ListCount > 0 Then lstEventos.ListIndex = 0

        If Not CR_f77VerificaLicenca(32, 120100032) Then

            ' When the license check fails, the database server's date and time, not the local
            ' clock, decide the trial notice.
            x = BuscaDataHoraBanco(sDataHora, "")

            ' Both sides are formatted as yyyy/mm/dd, so comparing the strings gives the same
            ' order as comparing the dates.
            If VB6Methods.Format6(Trim(sDataHora), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(VB6Methods.CDate6(vDataAtualLicenca), "yyyy/mm/dd", 0, 0) Then

                lblPainel.Visible = True

                ' Appends the days left: a difference of 1 gives the singular "dia.", and any
                ' other value gives "dias.", including 0 on the cutoff day itself.
                If VB6VariantMethods.DateDiff6("d", sDataHora, VB6Methods.CDate6(vDataAtualLicenca), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Then
                    lblPainel.Caption = lblPainel.Caption & VB6VariantMethods.DateDiff6("d", sDataHora, VB6Methods.CDate6(vDataAtualLicenca), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & " dia."
                Else
                    lblPainel.Caption = lblPainel.Caption & VB6VariantMethods.DateDiff6("d", sDataHora, VB6Methods.CDate6(vDataAtualLicenca), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) & " dias."
                End If
            Else
                ' Once the server date is past the cutoff, the caption is replaced outright
                ' instead of appended to.
                lblPainel.Caption = "Licença de avaliação expirada!"
            End If
        Else
            lblPainel.Visible = False
        End If

    End Sub
	
	''' <summary>
	''' Refills lstEventos with the distinct events that have protocol entries for the current
	''' company, sorted by event code.
	''' </summary>
	Private Sub pCarregaLstEvento()
		
		Dim SQL As String = ""
		
		On Error GoTo Erro
		
		Dim rs As ADODB.Recordset
		
		lstEventos.Clear()
		
		SQL = ""
		SQL = SQL & "SELECT DISTINCT ESO_EVENTO_CONTROLE.EVENTO "
        SQL = SQL & "FROM (ESO_EVENTO_CONTROLE ESO_EVENTO_CONTROLE "
        SQL = SQL & "INNER JOIN ESO_PROT_CONT_EVT ESO_PROT_CONT_EVT ON ESO_PROT_CONT_EVT.IDEVENTO = ESO_EVENTO_CONTROLE.Idchave)"
		
		If HSIS.BDClasse = 0 Then 'ACCESS
			' The prefix length is the company code length plus 2 for "HP": code "12" compares the
			' first 4 characters to 'HP12'. Single quotes in the code are doubled. A BDClasse
			' outside 0–4 adds no filter, so every company's events are listed.
			SQL = SQL & " WHERE MID(ESO_PROT_CONT_EVT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 1 Then 'ORACLE
			SQL = SQL & " WHERE SUBSTR(ESO_PROT_CONT_EVT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 2 Then 'SQLSERVER
			SQL = SQL & " WHERE SUBSTRING(ESO_PROT_CONT_EVT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 3 Then 'INFORMIX
			SQL = SQL & " WHERE SUBSTR(ESO_PROT_CONT_EVT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 4 Then 'DB2
            SQL = SQL & " WHERE SUBSTRING(ESO_PROT_CONT_EVT.CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		End If
		
        SQL = SQL & " ORDER BY ESO_EVENTO_CONTROLE.EVENTO"
		
        rs = HSIS.BDConexao.Execute(SQL, , 0)

        Dim sEvento

        If Not (rs.EOF) Then
            Do While Not rs.EOF
                sEvento = rs.Fields("Evento").Value
                lstEventos.AddItem("" & rs.Fields("Evento").Value, -1)
                rs.MoveNext()
            Loop
        End If

        ' After the list is filled, chkTodos_Click runs so the selection follows whatever that
        ' checkbox handler applies.
        chkTodos_Click()

		
Saida: 
		
		rs = Nothing
		Exit Sub
		
Erro: 
		
		' On error the message is shown and Resume Saida releases the recordset; the list keeps
		' any items added before the failure.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas pCarregaLstEvento", 0)
		Resume Saida
		
	End Sub
	
	''' <summary>
	''' Refills lstNaoEnviado with events that still have unexported rows. Each event found in
	''' ESO_EVENTO_CONTROLE is mapped to its data table, and one UNION query is built over the
	''' mapped tables.
	''' </summary>
	Private Sub pCarregaLstNaoEnviado()
		
		Dim SQL As String = ""
		Dim SQLAux As String = ""
		
		On Error GoTo Erro
		
		Dim rs As ADODB.Recordset
		Dim rsEvento As ADODB.Recordset
        Dim sEvento As String = ""
        Dim sTabela As String = ""
		
		lstNaoEnviado.Clear()
		
		SQLAux = ""
		
		SQL = ""
		SQL = SQL & "SELECT DISTINCT ESO_EVENTO_CONTROLE.EVENTO "
		SQL = SQL & "FROM ESO_EVENTO_CONTROLE "
        SQL = SQL & "ORDER BY ESO_EVENTO_CONTROLE.EVENTO"
		
        rs = HSIS.BDConexao.Execute(SQL, , 0)
		
		If Not (rs.EOF) Then
			Do While Not rs.EOF
				sEvento = rs.Fields("Evento").Value
				
				' Several worker events (S-2100, S-2190, S-2200, S-2205, S-2206, S-2300, S-2306)
				' share ESO_CAD_TRABALHADOR; because UNION drops duplicate rows, each event code
				' still appears once.
				If sEvento = "S-1000" Then
					sTabela = "ESO_S1000_TAB_EMPREGADOR"
				ElseIf sEvento = "S-1005" Then 
					sTabela = "ESO_S1005_TAB_ESTABELECIMENTO"
				ElseIf sEvento = "S-1010" Then 
					sTabela = "ESO_S1010_TAB_RUBRICA"
				ElseIf sEvento = "S-1020" Then 
					sTabela = "ESO_S1020_TAB_LOTACAO"
				ElseIf sEvento = "S-1030" Then 
					sTabela = "ESO_S1030_TAB_CARGO"
				ElseIf sEvento = "S-1035" Then 
					sTabela = "ESO_S1035_CARR_PUB"
				ElseIf sEvento = "S-1040" Then 
					sTabela = "ESO_S1040_TAB_FUNCAOCC"
				ElseIf sEvento = "S-1050" Then 
					sTabela = "ESO_S1050_TAB_HORARIO"
				ElseIf sEvento = "S-1060" Then 
					sTabela = "ESO_S1060_TAB_AMB_TRABALHO"
				ElseIf sEvento = "S-1065" Then 
					sTabela = "ESO_S1065_TAB_EQP_PROT"
				ElseIf sEvento = "S-1070" Then 
					sTabela = "ESO_S1070_TAB_PROCESSO"
                ElseIf sEvento = "S-1080" Then
                    sTabela = "ESO_S1080_TAB_OPERPORTUARIO"
                ElseIf sEvento = "S-1200" Then
                    sTabela = "ESO_S1200_REMUN"
                ElseIf sEvento = "S-1202" Then
                    sTabela = "ESO_S1202_RMRPPS"
                ElseIf sEvento = "S-1207" Then
                    sTabela = "ESO_S1207_BEN_PREV"
                ElseIf sEvento = "S-1210" Then
                    sTabela = "ESO_S1210_PAGTO_REND_TRAB"
                ElseIf sEvento = "S-1250" Then
                    sTabela = "ESO_S1250_MENSAL_AQS_PRODUCAO"
                ElseIf sEvento = "S-1260" Then
                    sTabela = "ESO_S1260_MENSAL_COM_PRODUCAO"
                ElseIf sEvento = "S-1270" Then
                    sTabela = "ESO_S1270_CAD_TRAB_AVUL_NP"
                ElseIf sEvento = "S-1280" Then
                    sTabela = "ESO_S1280_INFO_COMPL_PERIODIC"
                ElseIf sEvento = "S-1295" Then
                    sTabela = "ESO_S1295_SOL_TOT_PAG"
                ElseIf sEvento = "S-1298" Then
                    sTabela = "ESO_S1298_REABERTURA_EVENTO"
                ElseIf sEvento = "S-1299" Then
                    sTabela = "ESO_S1299_FECHAMENTO_EVENTO"
                ElseIf sEvento = "S-1300" Then
                    sTabela = "ESO_S1300_CONTR_SIND_PATRON"
				ElseIf sEvento = "S-2100" Then 
					sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2190" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2200" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2205" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2206" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2210" Then
                    sTabela = "ESO_ACID_TRABALHO"
                ElseIf sEvento = "S-2220" Then
					sTabela = "ESO_MONIT_SAU_TRAB"
				ElseIf sEvento = "S-2221" Then 
					sTabela = "ESO_EXAME_TOX_TRAB"
				ElseIf sEvento = "S-2230" Then 
					sTabela = "ESO_AFAST_TEMPORARIO"
				ElseIf sEvento = "S-2240" Then 
					sTabela = "ESO_COND_AMB_TRAB"
                ElseIf sEvento = "S-2241" Then
                    sTabela = "ESO_COND_INS_PER_APOS"
				ElseIf sEvento = "S-2245" Then 
					sTabela = "ESO_S2245_TREI_CAP"
				ElseIf sEvento = "S-2250" Then 
					sTabela = "ESO_AVISO_PREVIO"
                ElseIf sEvento = "S-2260" Then
                    sTabela = "ESO_S2260_CONVTRABINTERM"
                ElseIf sEvento = "S-2298" Then
                    sTabela = "ESO_REINTEGRACAO"
                ElseIf sEvento = "S-2299" Then
                    sTabela = "ESO_S2299_REMUN"
                ElseIf sEvento = "S-2300" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2306" Then
                    sTabela = "ESO_CAD_TRABALHADOR"
                ElseIf sEvento = "S-2399" Then
                    sTabela = "ESO_S2399_REMUN"
				ElseIf sEvento = "S-2400" Then 
					sTabela = "ESO_CAD_BENEFICIARIO"
				ElseIf sEvento = "S-3000" Then 
					sTabela = "ESO_EXCLUSAO_EVENTOS"
				End If
				
				' Tables missing from the current database are skipped. If none exist, SQLAux
				' stays empty and no second query runs, leaving the list empty.
				If oModObj.CR_fGetExisteTabela(sTabela, "") Then
					If SQLAux <> "" Then SQLAux = SQLAux & " UNION "
					
					SQLAux = SQLAux & "SELECT DISTINCT EVENTO FROM " & sTabela & " "
                    ' The explicit Is Null test is needed because a NULL Exportado fails both <>
                    ' comparisons in SQL. Rows marked 'S' or 'E' are treated as already handled.
                    SQLAux = SQLAux & " WHERE (Exportado Is Null OR (Exportado <> 'S' AND Exportado <> 'E'))"
				End If
				
				rs.MoveNext()
			Loop
						
			If SQLAux <> "" Then
				
				rsEvento = HSIS.BDConexao.Execute(SQLAux, , 0)
				
				If Not (rsEvento.EOF) Then
                    Do While Not rsEvento.EOF
                        lstNaoEnviado.AddItem("" & rsEvento.Fields("Evento").Value, -1)
                        rsEvento.MoveNext()
                    Loop
				End If
				
				rsEvento.Close()
				rsEvento = Nothing
				
			End If
			
		End If
		
Saida: 
		
		rs = Nothing
		Exit Sub
		
Erro: 
		
		' sTabela is added to the message to name the table being processed when the failure
		' happened.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas pCarregaLstNaoEnviado Tabela: " & sTabela, 0)
		Resume Saida
		
	End Sub
	
	''' <summary>
	''' Refills cboEvento with the events that have a receipt number and a ProtocoloControle
	''' beginning with "HP" plus the company code. It uses the same prefix arithmetic and
	''' per-database substring choice as pCarregaLstEvento.
	''' </summary>
	Private Sub pCarregaCboEvento()
		
		Dim SQL As String = ""
		
		On Error GoTo Erro
		
		Dim rs As ADODB.Recordset
		
		cboEvento.Clear()
		
		SQL = ""
		SQL = SQL & "SELECT DISTINCT EVENTO FROM ESO_EVENTO_CONTROLE"
		SQL = SQL & " WHERE nroRecibo Is not Null"
		' The empty-string test is skipped only for BDClasse 1, the same Oracle treatment used in
		' the combo load in Form_Load.
		If HSIS.BDClasse <> 1 Then
			SQL = SQL & " AND nroRecibo <> '' "
		End If
		If HSIS.BDClasse = 0 Then 'ACCESS
			SQL = SQL & " AND MID(ProtocoloControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 1 Then 'ORACLE
            SQL = SQL & " AND SUBSTR(ProtocoloControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 2 Then 'SQLSERVER
            SQL = SQL & " AND SUBSTRING(ProtocoloControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 3 Then 'INFORMIX
            SQL = SQL & " AND SUBSTR(ProtocoloControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		ElseIf HSIS.BDClasse = 4 Then 'DB2
            SQL = SQL & " AND SUBSTRING(ProtocoloControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        End If
		
		SQL = SQL & " ORDER BY EVENTO"
		
        rs = HSIS.BDConexao.Execute(SQL, , 0)
		
        Dim sEvento

        If Not (rs.EOF) Then
            Do While Not rs.EOF
                sEvento = rs.Fields("Evento").Value
                cboEvento.AddItem("" & rs.Fields("Evento").Value, -1)
                rs.MoveNext()
            Loop
        End If
		
Saida: 
		
		rs = Nothing
		Exit Sub
		
Erro: 
		
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas pCarregaCboEvento", 0)
		Resume Saida
		
	End Sub
	
	''' <summary>
	''' Forwards errors raised by the registration selection control to the shared error display
	''' under a fixed context title.
	''' </summary>
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		
		Call oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
		
	End Sub
	
	''' <summary>
	''' Unloading needs no cleanup; the handler only suppresses errors.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		On Error Resume Next
		
	End Sub
	
    ''' <summary>
    ''' Counts the current company's lots still in processing and writes the count into pTxt. With
    ''' optAmbiente(0) set the database does the count; otherwise every row is read and only rows in
    ''' the current eSocial environment are counted.
    ''' </summary>
    Public Function ContaRegistrosProcessamento(ByRef pTxt As String) As Object
		Dim rs As ADODB.Recordset
        Dim SQL As String = ""
        Dim attr As Integer

		On Error GoTo Erro
		
        SQL = ""

        If optAmbiente(0).Value Then
            SQL = SQL & " SELECT count(StatusLote) as registros FROM ESO_PROT_CONT "
        Else
            SQL = SQL & " SELECT * FROM ESO_PROT_CONT "
        End If

        ' For integer statuses these three conditions keep only StatusLote 1 and 2.
        SQL = SQL & " WHERE StatusLote > 0"
        SQL = SQL & " AND StatusLote < 4"
        SQL = SQL & " AND StatusLote <> 3 "
        
        If HSIS.BDClasse = 0 Then 'ACCESS
            SQL = SQL & " AND MID(CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 1 Then 'ORACLE
            SQL = SQL & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 2 Then 'SQLSERVER
            SQL = SQL & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 3 Then 'INFORMIX
            SQL = SQL & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ElseIf HSIS.BDClasse = 4 Then 'DB2
            SQL = SQL & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = " & "'" & "HP" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		End If
		
        rs = HSIS.BDConexao.Execute(SQL, , 0)
		
        If optAmbiente(0).Value Then
            ' In this mode, if the query returns no row, pTxt keeps its earlier value.
            If Not (rs.EOF) Then pTxt = rs.Fields("registros").Value
        Else
            attr = 0
            If Not (rs.EOF) Then
                Do While Not rs.EOF

                    ' The environment is worked out from the protocol code by fRetornaAmbiente. A
                    ' row counts only when that result equals gTipoAmbAtualeSocial, so three
                    ' matching rows out of five write 3.
                    If fRetornaAmbiente(CStr(VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value))) = gTipoAmbAtualeSocial Then

                        attr = attr + 1
                    End If

                    rs.MoveNext()
                Loop
            End If

            ' When no rows come back, the count written is 0.
            pTxt = attr
        End If

Saida:  
		
		
		' The guard is needed because an error before Execute leaves rs as Nothing.
		If Not rs Is Nothing Then
            rs.Close()
		End If
		rs = Nothing
		
		Exit Function
		
Erro: 
		
		' Errors are not shown to the user. Because pTxt is assigned only after the loop ends, a
		' failure leaves it unchanged.
		Resume Saida
		
	End Function
End Class
