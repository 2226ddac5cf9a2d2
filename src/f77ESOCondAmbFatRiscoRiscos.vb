''' <summary>
''' Shows, read-only, the environmental risk factors stored for one record, identified by generation
''' date and time, company, branch and identification key. The caller passes these through the
''' write-only CR_ properties before the form loads. Form_Load connects both data objects to the
''' session database, builds a 14-column grid header, then fills one row per returned risk. Each row
''' turns numeric codes into labels and fetches the risk's name through a second lookup object.
''' Selecting a filled row enables a button that sends the same key, plus that row's agent code, to
''' a second form shown modally.
''' </summary>
Friend Class f77ESOCondAmbFatRiscoRiscos
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Main result set read by sMostraGrid. Its connection is set in Form_Load, so it cannot be
	''' queried before the form loads.
	''' </summary>
	Dim oEsoCnAMTrRisco As New o77EsoCnAmTrRisco
	''' <summary>
	''' Lookup object run once per grid row to fetch the risk denomination. It shares the session
	''' connection set in Form_Load.
	''' </summary>
	Dim oSauRsc As New oSauCadRiscoNew
	Dim lsUsrPrivInd As String = ""
	
	''' <summary>
	''' The key fields below are filled only by the CR_ setters. sMostraGrid uses them as the query
	''' filter, and cmdEpi_Click forwards them to the EPI form.
	''' </summary>
	Dim mchvIdentificacao As String = ""
	Dim mCodEmpresa As String = ""
	Dim mNroFilial As Short
	''' <summary>
	''' Unlike the other string fields, this one has no initializer, so it stays Nothing until
	''' CR_DataGeracao is set.
	''' </summary>
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
	''' <summary>
	''' Appears only in the status bar and is forwarded to the EPI form. The risk query itself does
	''' not filter on it.
	''' </summary>
	Dim mNroMatricula As Integer
	Dim mCodAmbiente As String = ""

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' None of the setters validates its value. All of them must be called before Show, because
	''' Form_Load reads the fields right away.
	''' </summary>
	Public WriteOnly Property CR_DataGeracao() As String
		Set(ByVal Value As String)
			mDataGeracao = Value
		End Set
	End Property
	Public WriteOnly Property CR_HoraGeracao() As String
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	Public WriteOnly Property CR_chvIdentificacao() As String
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	Public WriteOnly Property CR_CodEmpresa() As String
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	Public WriteOnly Property CR_NomeTrabalhador() As String
		Set(ByVal Value As String)
			mNomeTrabalhador = Value
		End Set
	End Property
	Public WriteOnly Property CR_CodAmbiente() As String
		Set(ByVal Value As String)
			mCodAmbiente = Value
		End Set
	End Property
	Public WriteOnly Property CR_NroFilial() As Short
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	Public WriteOnly Property CR_NroMatricula() As Integer
		Set(ByVal Value As Integer)
			mNroMatricula = Value
		End Set
	End Property
	
	''' <summary>
	''' Passes the stored key plus the agent code from column 3 of the selected row. The button is
	''' enabled only after grCot_Click sees a filled group cell. On Error Resume Next means a failed
	''' assignment is skipped silently and the form still opens.
	''' </summary>
	Private Sub cmdEpi_Click() Handles cmdEpi.Click
		
		On Error Resume Next
		
		f77ESOCondAmbFatRiscoEpi.CR_DataGeracao = mDataGeracao
		f77ESOCondAmbFatRiscoEpi.CR_HoraGeracao = mHoraGeracao
		f77ESOCondAmbFatRiscoEpi.CR_CodEmpresa = mCodEmpresa
		f77ESOCondAmbFatRiscoEpi.CR_NroFilial = mNroFilial
		f77ESOCondAmbFatRiscoEpi.CR_chvIdentificacao = mchvIdentificacao
		f77ESOCondAmbFatRiscoEpi.CR_NroMatricula = mNroMatricula
		f77ESOCondAmbFatRiscoEpi.CR_NomeTrabalhador = mNomeTrabalhador
		
		f77ESOCondAmbFatRiscoEpi.CR_CodAgente = grCot.get_TextMatrix(grCot.RowSel, 3)
		
		' Shown modally, so this form waits until the EPI form closes.
		f77ESOCondAmbFatRiscoEpi.Show(VBLibrary.VBRUN.FormShowConstants.vbModal, Nothing)
	End Sub
	
	''' <summary>
	''' Only the "SAI" key does anything, closing the form. Any other key falls through to Fim,
	''' which just restores the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Trata_Erro
		Select Case Button.key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select
Fim: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
Trata_Erro: 
		Dim Xresp As Short
		' The error is shown to the user, and Resume Fim then restores the pointer before leaving.
		Xresp = oErr.CR_ExibeErros(Err.Number, Err.Description, VBLibrary.VBRUN.MsgBoxStyleConstants.vbCritical + VBLibrary.VBRUN.MsgBoxStyleConstants.vbOKOnly, "Operação", 0)
		Resume Fim
	End Sub

    ''' <summary>
    ''' The order matters. Both data objects need their connection before sMostraGrid queries them.
    ''' sMontaGrid must run before sMostraGrid because it sets the 14 columns and the header row
    ''' that the fill writes into.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call CR77Lib.setaHelpContextID(Me)

        Me.Icon = DraneRio.CR77LibView.FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoCnAMTrRisco
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        With oSauRsc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With


        lsUsrPrivInd = ""

        Call CR77LibView.CR_s76CenterForm(Me)
        ' The status bar shows the registration number and the worker name taken from the values
        ' passed in.
        stBar_Panel1.Text = "Matrícula: " & mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        Call sMontaGrid()
        Call sMostraGrid()
    End Sub
	
	''' <summary>
	''' Fills the grid from oEsoCnAMTrRisco, one row per record, translating codes to text. It grows
	''' the grid whenever the records outnumber the pre-sized rows.
	''' </summary>
	Private Sub sMostraGrid()
		
		On Error GoTo Trata_Erro
		
		Dim i, iLinhasGrade As Short
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		With grCot
			' Setting Rows to 1 first drops every old data row and keeps only the header. The
			' resize then adds blank rows to fill the visible height. For example, a height of
			' 4700 gives CInt(20) = 20 rows: the header plus 19 blank ones.
			.Rows = 1
			.Rows = CInt(.Height / 235)
		End With
		
		With oEsoCnAMTrRisco
			' The filter comes only from the values given through the CR_ properties. MontaSet
			' then opens the result set, and Retorno reports whether a current record exists.
			.DataGeracao = mDataGeracao
			.HoraGeracao = mHoraGeracao
			.CodEmpresa = mCodEmpresa
			.NroFilial = mNroFilial
			.chvIdentificacao = mchvIdentificacao
			.TotalSet = True
			.MontaSet()
		End With

        ' Data starts at row 1 because row 0 holds the headers. iLinhasGrade is the last row index
        ' currently allocated.
        i = 1
        iLinhasGrade = grCot.Rows - 1

        With oEsoCnAMTrRisco
            ' The loop runs while Retorno is 0. An empty result leaves only the blank pre-sized
            ' rows, so grCot_Click keeps the EPI button disabled.
            Do While .Retorno = 0
                grCot.Row = i
                ' Group codes 1 to 9 get a label. Any other code leaves column 0 blank, and
                ' grCot_Click then treats that row as empty.
                If .CodGrupoRisco = 1 Then
                    grCot.set_TextMatrix(i, 0, "1 - Riscos Físicos")
                ElseIf .CodGrupoRisco = 2 Then
                    grCot.set_TextMatrix(i, 0, "2 - Riscos Químicos")
                ElseIf .CodGrupoRisco = 3 Then
                    grCot.set_TextMatrix(i, 0, "3 - Riscos Biológicos")
                ElseIf .CodGrupoRisco = 4 Then
                    grCot.set_TextMatrix(i, 0, "4 - Riscos Ergonômicos")
                ElseIf .CodGrupoRisco = 5 Then
                    grCot.set_TextMatrix(i, 0, "5 - Riscos Mecânicos/Acidentes")
                ElseIf .CodGrupoRisco = 6 Then
                    grCot.set_TextMatrix(i, 0, "6 - Riscos Periculosos")
                ElseIf .CodGrupoRisco = 7 Then
                    grCot.set_TextMatrix(i, 0, "7 - Associação de Fatores de Risco")
                ElseIf .CodGrupoRisco = 8 Then
                    grCot.set_TextMatrix(i, 0, "8 - Outros Fatores de Risco")
                ElseIf .CodGrupoRisco = 9 Then
                    grCot.set_TextMatrix(i, 0, "9 - Ausência de Fatores de Risco")
                End If
                grCot.set_TextMatrix(i, 1, .CodRisco)

                With oSauRsc
                    ' The lookup uses CR77Lib.P_EmpExMed as the company rather than mCodEmpresa.
                    ' Only the group and risk codes come from the current record.
                    .CodEmpresa = CR77Lib.P_EmpExMed
                    .CodGrupoRisco = oEsoCnAMTrRisco.CodGrupoRisco
                    .CodRisco = oEsoCnAMTrRisco.CodRisco
                    .TotalSet = False
                    .MontaSet()
                    ' If no matching risk is found, the cell is explicitly cleared, so a miss
                    ' shows an empty denomination.
                    If .Retorno = 0 Then
                        grCot.set_TextMatrix(i, 2, .Denominacao)
                    Else
                        grCot.set_TextMatrix(i, 2, "")
                    End If
                End With

                ' Column 3 holds the raw agent code that cmdEpi_Click later reads back. Column 4
                ' shows the description that oModObj.CR_fGetDescrCarac returns for that code.
                grCot.set_TextMatrix(i, 3, .codAgente)
                grCot.set_TextMatrix(i, 4, oModObj.CR_fGetDescrCarac("FTRSMATR", VBLibrary.VB6SpecialMethods.ByVal6(.codAgente)))

                ' Only values 1 and 2 get a label; every other value shows a blank cell.
                If .tpAval = 1 Then
                    grCot.set_TextMatrix(i, 5, "1-Critério quantitativo")
                ElseIf .tpAval = 2 Then
                    grCot.set_TextMatrix(i, 5, "2-Critério qualitativo")
                Else
                    grCot.set_TextMatrix(i, 5, "")
                End If

                grCot.set_TextMatrix(i, 6, .intensidConcentracao)

                ' Codes 1 to 47 map to fixed labels, several of them marked disabled. Anything
                ' outside that range gets a blank cell.
                If .unMed = 1 Then
                    grCot.set_TextMatrix(i, 7, "01 - Dose diária de ruído (número adimensional) Q=5")
                ElseIf .unMed = 2 Then
                    grCot.set_TextMatrix(i, 7, "02 - Decibel linear (dB (linear))")
                ElseIf .unMed = 3 Then
                    grCot.set_TextMatrix(i, 7, "03-Decibel (C) (dB(C))")
                ElseIf .unMed = 4 Then
                    grCot.set_TextMatrix(i, 7, "04-Decibel (A) (dB(A))")
                ElseIf .unMed = 5 Then
                    grCot.set_TextMatrix(i, 7, "05-Desabilitado")
                ElseIf .unMed = 6 Then
                    grCot.set_TextMatrix(i, 7, "06-Desabilitado")
                ElseIf .unMed = 7 Then
                    grCot.set_TextMatrix(i, 7, "07-Desabilitado")
                ElseIf .unMed = 8 Then
                    grCot.set_TextMatrix(i, 7, "08-Desabilitado")
                ElseIf .unMed = 9 Then
                    grCot.set_TextMatrix(i, 7, "09 - Metro por segundo ao quadrado (m/s2)")
                ElseIf .unMed = 10 Then
                    grCot.set_TextMatrix(i, 7, "10 - Metro por segundo elevado a 1,75 (m/s1,75)")
                ElseIf .unMed = 11 Then
                    grCot.set_TextMatrix(i, 7, "11 - Parte de vapor ou gás por milhão de partes de ar contaminado (ppm)")
                ElseIf .unMed = 12 Then
                    grCot.set_TextMatrix(i, 7, "12-Miligrama por metro cúbico de ar (mg/m3)")
                ElseIf .unMed = 13 Then
                    grCot.set_TextMatrix(i, 7, "13-Fibra por centímetro cúbico (f/cm3)")
                ElseIf .unMed = 14 Then
                    grCot.set_TextMatrix(i, 7, "14-Grau Celsius (ºC)")
                ElseIf .unMed = 15 Then
                    grCot.set_TextMatrix(i, 7, "15-Metro por segundo (m/s)")
                ElseIf .unMed = 16 Then
                    grCot.set_TextMatrix(i, 7, "16-Percentual")
                ElseIf .unMed = 17 Then
                    grCot.set_TextMatrix(i, 7, "17-Lux (lx)")
                ElseIf .unMed = 18 Then
                    grCot.set_TextMatrix(i, 7, "18-Unidade formadora de colônias por metro cúbico (ufc/m3)")
                ElseIf .unMed = 19 Then
                    grCot.set_TextMatrix(i, 7, "19 - Dose diaria")
                ElseIf .unMed = 20 Then
                    grCot.set_TextMatrix(i, 7, "20 - Dose mensal")
                ElseIf .unMed = 21 Then
                    grCot.set_TextMatrix(i, 7, "21 - Dose trimestral")
                ElseIf .unMed = 22 Then
                    grCot.set_TextMatrix(i, 7, "22 - Dose anual")
                ElseIf .unMed = 23 Then
                    grCot.set_TextMatrix(i, 7, "23 - Desabilitado")
                ElseIf .unMed = 24 Then
                    grCot.set_TextMatrix(i, 7, "24 - Desabilitado")
                ElseIf .unMed = 25 Then
                    grCot.set_TextMatrix(i, 7, "25 - Desabilitado")
                ElseIf .unMed = 26 Then
                    grCot.set_TextMatrix(i, 7, "26 - Watt por metro quadrado (W/m2)")
                ElseIf .unMed = 27 Then
                    grCot.set_TextMatrix(i, 7, "27 - Ampere por metro (A/m)")
                ElseIf .unMed = 28 Then
                    grCot.set_TextMatrix(i, 7, "28 - Militesla(mT)")
                ElseIf .unMed = 29 Then
                    grCot.set_TextMatrix(i, 7, "29 -  Microtesla (ƒÊT)")
                ElseIf .unMed = 30 Then
                    grCot.set_TextMatrix(i, 7, "30 - Miliampere (mA)")
                ElseIf .unMed = 31 Then
                    grCot.set_TextMatrix(i, 7, "31 - Quilovolts por metro (kV/m)")
                ElseIf .unMed = 32 Then
                    grCot.set_TextMatrix(i, 7, "32 - Volts por metro (V/m")
                ElseIf .unMed = 33 Then
                    grCot.set_TextMatrix(i, 7, "33 - Desabilitado")
                ElseIf .unMed = 34 Then
                    grCot.set_TextMatrix(i, 7, "34 - Desabilitado")
                ElseIf .unMed = 35 Then
                    grCot.set_TextMatrix(i, 7, "35 - Joule por metro quadrado (J/m2)")
                ElseIf .unMed = 36 Then
                    grCot.set_TextMatrix(i, 7, "36 - Milijoule por centímetro quadrado (mJ/cm2)")
                ElseIf .unMed = 37 Then
                    grCot.set_TextMatrix(i, 7, "37 - Milisievert (mSv)")
                ElseIf .unMed = 38 Then
                    grCot.set_TextMatrix(i, 7, "38 - Desabilitado")
                ElseIf .unMed = 39 Then
                    grCot.set_TextMatrix(i, 7, "39 - Milhão de partículas por decímetro cúbico (mppdc)")
                ElseIf .unMed = 40 Then
                    grCot.set_TextMatrix(i, 7, "40 - Desabilitado")
                ElseIf .unMed = 41 Then
                    grCot.set_TextMatrix(i, 7, "41 - Desabilitado")
                ElseIf .unMed = 42 Then
                    grCot.set_TextMatrix(i, 7, "42 - Desabilitado")
                ElseIf .unMed = 43 Then
                    grCot.set_TextMatrix(i, 7, "43 - Umidade relativa do ar (UR (%))")
                ElseIf .unMed = 44 Then
                    grCot.set_TextMatrix(i, 7, "44 - Desabilitado")
                ElseIf .unMed = 45 Then
                    grCot.set_TextMatrix(i, 7, "45 - Desabilitado")
                ElseIf .unMed = 46 Then
                    grCot.set_TextMatrix(i, 7, "46 - Desabilitado")
                ElseIf .unMed = 47 Then
                    grCot.set_TextMatrix(i, 7, "47 - Desabilitado")
                Else
                    grCot.set_TextMatrix(i, 7, "")
                End If

                grCot.set_TextMatrix(i, 8, .tecMedicao)

                ' Only an exact "N" shows "Não". Any other value, including an empty string, shows
                ' "Sim". The same rule applies to the next two flags.
                If .insalubridade = "N" Then
                    grCot.set_TextMatrix(i, 9, "Não")
                Else
                    grCot.set_TextMatrix(i, 9, "Sim")
                End If

                If .periculosidade = "N" Then
                    grCot.set_TextMatrix(i, 10, "Não")
                Else
                    grCot.set_TextMatrix(i, 10, "Sim")
                End If

                If .aposentEsp = "N" Then
                    grCot.set_TextMatrix(i, 11, "Não")
                Else
                    grCot.set_TextMatrix(i, 11, "Sim")
                End If

                ' This column and the next have no Else branch. A value outside 0 to 2 leaves the
                ' cell as it was, which after the Rows reset is blank.
                If .utilizacaoEPI = 0 Then
                    grCot.set_TextMatrix(i, 12, "0-Não se Aplica")
                ElseIf .utilizacaoEPI = 1 Then
                    grCot.set_TextMatrix(i, 12, "1-Não Utilizado")
                ElseIf .utilizacaoEPI = 2 Then
                    grCot.set_TextMatrix(i, 12, "2-Utilizado")
                End If


                If .utilizacaoEPC = 0 Then
                    grCot.set_TextMatrix(i, 13, "0-Não se Aplica")
                ElseIf .utilizacaoEPC = 1 Then
                    grCot.set_TextMatrix(i, 13, "1-Não Utilizado")
                ElseIf .utilizacaoEPC = 2 Then
                    grCot.set_TextMatrix(i, 13, "2-Utilizado")
                End If

                ' The grid grows by one row when i passes the last allocated row. For example,
                ' with Rows = 20 (last index 19), the 19th record makes i = 20, so Rows becomes
                ' 21.
                i = i + 1
                If i > iLinhasGrade Then
                    iLinhasGrade = i
                    grCot.Rows = iLinhasGrade + 1
                End If
                ' LeProximo must stay the last step. Without it, Retorno never changes and the
                ' loop never ends.
                .LeProximo()
            Loop
        End With

Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' If CR_TrataErros returns 5, execution resumes at the statement after the one that failed.
' Otherwise the pointer is restored and the fill stops.
Trata_Erro:
        Dim Xresp As Short

        Xresp = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "CarregaEquipamento")
        If (Xresp) = 5 Then
            Resume Next
        End If

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub
	
	''' <summary>
	''' Clicking a row with an empty group column disables the EPI button and moves the current
	''' column to 0. Any filled row enables the button.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next
        With grCot
            If .get_TextMatrix(.RowSel, 0) = "" Then
                .Col = 0
                cmdEpi.Enabled = False
            Else
                cmdEpi.Enabled = True
            End If
        End With
	End Sub
	
	''' <summary>
	''' Defines the 14 header cells. With Row set to 0, each .Col move makes .Text write that
	''' column's header. Column positions must match the indexes used in sMostraGrid, and column 3
	''' must stay the agent code that cmdEpi_Click reads.
	''' </summary>
	Sub sMontaGrid()
		
		Dim iNrCol As Integer
		
		With grCot
			.Clear()
			
			' The row count is sized to the grid height in steps of 230. For example, a height of
			' 4600 gives 20 rows. sMostraGrid later resizes again using 235.
			.Rows = CInt(.Height / 230)
			.Row = 0
			
			.Cols = 14
			
			iNrCol = 0
			
			.Col = iNrCol
			.ColWidth(iNrCol) = 2000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Grupo Risco"
			' Merging is turned off for every column, so equal adjacent values in a column stay
			' separate cells.
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1400
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Cód. Risco"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 5000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Denominação Risco"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1600
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Cod. Agente"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 7000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Nome Agente"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 3000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Tipo de avaliação"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 3000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Intensidade/Concentração"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 3000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Unid. medida intensidade"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 4000
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Técnica medição Utilizada"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1700
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Insalubridade"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1700
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Periculosidade"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1700
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
			.Text = "Aposent.Especial"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1700
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Utilização EPI"
			.MergeCol(iNrCol) = False
			
			iNrCol = iNrCol + 1
			.Col = iNrCol
			.ColWidth(iNrCol) = 1700
			.FixedAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
			.ColAlignment(iNrCol) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
			.Text = "Utilização EPC"
			.MergeCol(iNrCol) = False
			
			
		End With
		
	End Sub
	
	''' <summary>
	''' The auto-size settings are applied only after the form is shown, so the form fits its
	''' contents once the layout is done.
	''' </summary>
	Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
		Me.AutoSize = True
		Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
	End Sub
End Class
