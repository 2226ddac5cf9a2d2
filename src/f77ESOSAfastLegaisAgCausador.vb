' Shows a read-only grid of agent codes and names for one record, chosen by the key values the
' caller supplies. The caller sets the write-only CR_ properties before the form loads. Form_Load
' gives the shared data object its database connection from HSIS, builds the two-column grid
' header, and then calls sMostraGrid. sMostraGrid copies the stored keys into the data object,
' runs MontaSet, and writes one grid row per record, calling LeProximo until Retorno becomes True.
' The toolbar only closes the form.
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOSAfastLegaisAgCausador
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by Form_Load, which sets its connection, and sMostraGrid, which sets its filters and
    ''' reads through its records.
    ''' </summary>
    Dim oEsoAgCaus As New o77EsoAcidTrabAgCaus
	Dim lsUsrPrivInd As String = ""
	Dim mchvIdentificacao As String = ""
	Dim mcodEmpresa As String = ""
    Dim mNroFilial As Short
	Dim mDataGeracao As String
	Dim mHoraGeracao As String = ""
	Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    Dim mDtOcorrencia As String

    ''' <summary>
    ''' These values are read when Form_Load calls sMostraGrid, so setting them after the form has
    ''' loaded does not change the grid.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_DtOcorrencia() As String
        Set(ByVal Value As String)
            mDtOcorrencia = Value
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
			mcodEmpresa = Value
		End Set
	End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal Value As String)
            mNomeTrabalhador = Value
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
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo ErrorHandler
        ' Only the "SAI" key is handled; any other button falls through to ProcExit, which just
        ' restores the cursor.
        Select Case button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
        End Select

ProcExit:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume ProcExit

    End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID((Me))
        Me.Icon = FMDI.Icon
		CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
		With oEsoAgCaus
			.BDConexao = HSIS.BDConexao
			.BDClasse = HSIS.BDClasse
		End With
		lsUsrPrivInd = ""
        CR_s76CenterForm((Me))
        stBar_Panel1.Text = mNroMatricula
		stBar_Panel2.Text = mNomeTrabalhador
		grCot.Cols = 2
		' Starts with as many rows as fit the grid's height, e.g. a height of 4600 gives 20 rows.
		grCot.Rows = grCot.Height / 230
		grCot.FixedAlignment(0) = 5
		grCot.FixedAlignment(1) = 5
		
		grCot.ColWidth(0) = 1000
		grCot.ColWidth(1) = 10000
		
		grCot.Row = 0
		grCot.Col = 0
		grCot.Text = "Código"
		grCot.Col = 1
		grCot.Text = "Nome Agente Causador"
		
		sMostraGrid()
		
	End Sub
	Private Sub sMostraGrid()
        On Error GoTo ErrorHandler

        Dim iLinha, lLinha As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		With grCot
			' Setting Rows to 1 first removes any earlier data rows and keeps the header row, then
			' the grid is refilled to its visible capacity.
			.Rows = 1
			.Rows = .Height / 235
		End With
		
        With oEsoAgCaus
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mcodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .DtOcorrencia = mDtOcorrencia
            .TotalSet = True
            .MontaSet()
        End With

        ' Row 0 is the header, so data starts at row 1, and lLinha holds the last existing row
        ' index.
        iLinha = 1
		lLinha = grCot.Rows - 1
		
		With oEsoAgCaus
			Do While .Retorno = False
				grCot.Row = iLinha
				grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codAgenteCausador

                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .nomeAgenteCausador

                iLinha = iLinha + 1
                ' Adds one row when the next write would pass the end. For example, with 20 rows
                ' the last index is 19; after row 19 is filled, iLinha becomes 20, so Rows becomes
                ' 21.
                If iLinha > lLinha Then
                    lLinha = iLinha
                    grCot.Rows = lLinha + 1
                End If

                ' Advances the record set; the loop stops once Retorno turns True, so if it is
                ' already True after MontaSet, the grid keeps only empty rows.
                .LeProximo()
			Loop
		End With
		
ProcExit:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' A handler result of 5 resumes at the next statement; any other result stops filling and
        ' restores the cursor.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sMostraGrid")
            Case 5
                Resume Next
            Case Else
                Resume ProcExit
        End Select
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    End Sub

    ''' <summary>
    ''' Once the form is displayed, it grows or shrinks to fit its controls.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
