''' <summary>
''' Lists the body parts hit in one S-2210 work accident (o77EsoAcidTrabPAting), with their side.
''' The CAT screen sets every CR_ property from its grid's row before it shows the form; the
''' toolbar only closes it, as in the causing-agent list beside it.
''' </summary>
Partial Friend Class f77ESOSAfastLegaisParteAting
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Reads the body-part rows. Form_Load gives it the connection, and sMostraGrid copies the
    ''' accident key into it before each query.
    ''' </summary>
    Dim oEsoPAting As New o77EsoAcidTrabPAting
    ''' <summary>
    ''' These fields hold the accident key and the worker passed in through the CR_ properties. Only
    ''' Form_Load and sMostraGrid read them, so every CR_ value must be set before the form is
    ''' shown.
    ''' </summary>
    Dim mchvIdentificacao As String = ""
    Dim mcodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    Dim mDtOcorrencia As String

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

    ''' <summary>
    ''' Only the "SAI" key does anything, and it closes the form. Any other key falls through to
    ''' ProcExit, which only restores the pointer. An error shows its message and also leaves
    ''' through ProcExit.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo ErrorHandler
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
        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        ' The connection must be on the reader before sMostraGrid runs its query at the end of
        ' this method.
        With oEsoPAting
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        CR_s76CenterForm(Me)
        stBar_Panel1.Text = mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        grCot.Cols = 3
        ' Gives the grid as many rows as its height holds, so blank rows fill the visible area
        ' before any data is written.
        grCot.Rows = grCot.Height / 230
        grCot.FixedAlignment(0) = 5
        grCot.FixedAlignment(1) = 5
        grCot.FixedAlignment(2) = 5

        grCot.ColWidth(0) = 1000
        grCot.ColWidth(1) = 7500
        grCot.ColWidth(2) = 1500

        ' Row 0 is the fixed header, so data rows start at 1.
        grCot.Row = 0
        grCot.Col = 0
        grCot.Text = "Código"
        grCot.Col = 1
        grCot.Text = "Parte Atingida"
        grCot.Col = 2
        grCot.Text = "Lateralidade"

        sMostraGrid()

    End Sub

    Private Sub sMostraGrid()
        On Error GoTo ErrorHandler

        Dim iLinha, lLinha As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Dropping to one row clears any earlier listing but keeps the header; blank rows then
        ' refill the visible height.
        With grCot
            .Rows = 1
            .Rows = .Height / 235
        End With

        ' The filter is the accident key received through the CR_ properties, and MontaSet opens
        ' the rows that match it.
        With oEsoPAting
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mcodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .DtOcorrencia = mDtOcorrencia
            .TotalSet = True
            .MontaSet()
        End With

        ' iLinha is the next grid row to fill and lLinha is the last row that exists. For example,
        ' a height that gives 10 rows makes lLinha 9.
        iLinha = 1
        lLinha = grCot.Rows - 1

        With oEsoPAting
            ' The loop runs while Retorno is 0, and LeProximo at its end moves to the next row. An
            ' empty set therefore leaves only the blank rows.
            Do While .Retorno = 0
                grCot.Row = iLinha
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codParteAtingida

                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .nomeParteAtingida

                ' The side as the generation codes it: 1 left, 2 right, 3 both, 0 not applicable.
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                ' Any value other than 1, 2 or 3 is shown as not applicable.
                Select Case .lateralidade
                    Case 1
                        grCot.Text = "1 - Esquerda"
                    Case 2
                        grCot.Text = "2 - Direita"
                    Case 3
                        grCot.Text = "3 - Ambas"
                    Case Else
                        grCot.Text = "0 - Não aplicável"
                End Select

                iLinha = iLinha + 1
                ' With lLinha at 9, writing the ninth record brings iLinha to 10. Rows then
                ' becomes 11, so the next record still has a row to go in.
                If iLinha > lLinha Then
                    lLinha = iLinha
                    grCot.Rows = lLinha + 1
                End If

                .LeProximo()
            Loop
        End With

ProcExit:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' When CR_TrataErros returns 5, execution resumes after the failing statement and the loop
        ' keeps filling. Any other result stops the listing and restores the pointer.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sMostraGrid")
            Case 5
                Resume Next
            Case Else
                Resume ProcExit
        End Select

    End Sub

    ''' <summary>
    ''' Auto-sizing is turned on only after the form is shown, so the window fits itself to its
    ''' controls once layout is done.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
