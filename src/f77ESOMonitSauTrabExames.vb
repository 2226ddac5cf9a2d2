' Shows, in a read-only grid, the exam records that match the key values the caller supplies
' through the write-only CR_ properties. Form_Load connects the shared data object to the
' session's database, puts the registration number and name in the status bar, lays out a
' ten-column grid and then calls sMostraGrid. sMostraGrid copies the stored keys onto the data
' object, runs its query, and walks the results with Retorno and LeProximo, writing one grid row
' per record. The toolbar offers only the close button.
Option Strict Off
Option Explicit On

Friend Class f77ESOMonitSauTrabExames
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Shared by Form_Load, which sets its connection, and sMostraGrid, which sets its filters and
    ''' reads its records.
    ''' </summary>
    Dim oEsoMonitSauExames As New o77EsoMonitSauExames

    ''' <summary>
    ''' These fields are filled only by the property setters and are read during Form_Load, so the
    ''' caller has to set them before the form loads. mDataGeracao and mdtASO have no initializer
    ''' and stay Nothing if never set.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    Dim mNroMatricula As Integer
    Dim mdtASO As String
    Dim mtpASO As Short

    ''' <summary>
    ''' Each setter only stores the value. sMostraGrid is called only from Form_Load, so a value set
    ''' after loading does not change the grid.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As String
        Set(value As String)
            mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property


    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(value As String)
            mchvIdentificacao = value
        End Set
    End Property


    Public WriteOnly Property CR_CodEmpresa() As String
        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(value As String)
            mNomeTrabalhador = value
        End Set
    End Property

    Public WriteOnly Property CR_NroFilial() As Short
        Set(value As Short)
            mNroFilial = value
        End Set
    End Property

    Public WriteOnly Property CR_tpASO() As Short
        Set(value As Short)
            mtpASO = value
        End Set
    End Property

    Public WriteOnly Property CR_dtASO() As String
        Set(value As String)
            mdtASO = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As Integer
        Set(value As Integer)
            mNroMatricula = value
        End Set
    End Property

    ''' <summary>
    ''' Only the SAI key does anything. Any other key drops through to Erro, which just restores the
    ''' mouse pointer and leaves.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Resume_Erro
        Select Case button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

        End Select

Erro:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' The error is shown to the user, and Resume Erro then clears the error state and restores the
' pointer before leaving.
Resume_Erro:
        Dim sErrMsg As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Erro
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000") 'Somente o de sair(saindo tudo)

        ' The connection must be copied before sMostraGrid calls MontaSet, because MontaSet is the
        ' step that runs the query.
        With oEsoMonitSauExames
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With
        lsUsrPrivInd = ""

        CR77LibView.CR_s76CenterForm(Me)

        ' CStr turns an unset registration number into "0".
        stBar_Panel1.Text = CStr(mNroMatricula)
        stBar_Panel2.Text = mNomeTrabalhador

        ' The starting row count comes from the grid height, for example a Height of 2300 gives
        ' 2300 / 230 = 10 rows. sMostraGrid sizes the grid again using 235.
        With grCot
            .Cols = 10
            'UPGRADE_ISSUE: Propriedade grCot.Rows não foi atualizada. http://www.vbtonet.com/ewis/ewi3046.aspx
            .Rows = grCot.Height / 230
            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
            ' Columns 5, 7 and 8 have zero width and empty headers, so they are hidden.
            ' sMostraGrid sets only their alignment and never writes text to them.
            .ColWidth(0) = 1200
            .ColWidth(1) = 3500
            .ColWidth(2) = 1000
            .ColWidth(3) = 1630
            .ColWidth(4) = 3500
            .ColWidth(5) = 0
            .ColWidth(6) = 1500
            .ColWidth(7) = 0
            .ColWidth(8) = 0
            .ColWidth(9) = 1500
            .Row = 0
            .Col = 0
            .Text = "Código"
            .Col = 1
            .Text = "Descrição"
            .Col = 2
            .Text = "Data Exame"
            .Col = 3
            .Text = "Cód.Proc."
            .Col = 4
            .Text = "Obs. Procedimento"
            .Col = 5
            .Text = ""
            .Col = 6
            .Text = "Ordem Exame"
            .Col = 7
            .Text = ""
            .Col = 8
            .Text = ""
            .Col = 9
            .Text = "Ind. Resultados"
        End With

        sMostraGrid()
    End Sub

    Private Sub sMostraGrid()
        Dim i As Short
        Dim iTotLinha As Short
        Dim iLinha As Short

        On Error GoTo TrataErro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 discards every data row but keeps the header. Rows is then raised
            ' again so the grid fills its visible height, for example a Height of 2350 gives 10
            ' rows (the header plus 9 blank rows). Option Strict Off lets the Double quotient
            ' convert implicitly.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoMonitSauExames
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mCodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .dtASO = mdtASO
            .tpASO = mtpASO
            .TotalSet = True
            .MontaSet()
        End With
        ' Row 0 is the header, so writing starts at row 1. iTotLinha holds the last row index that
        ' currently exists.
        iLinha = 1
        iTotLinha = grCot.Rows - 1

        With oEsoMonitSauExames
            ' The loop runs while Retorno is 0. Each pass writes the current record and then calls
            ' LeProximo, so any other Retorno value ends the loop, including on the first check if
            ' the query returns no records.
            Do While .Retorno = 0
                grCot.Row = iLinha
                grCot.Col = 0
                grCot.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .codExame
                grCot.Col = 1
                grCot.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .descExame
                grCot.Col = 2
                grCot.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' The exam date is reformatted to day/month/year for display.
                grCot.Text = VBLibrary.VB6Methods.Format6(.dtExame, "dd/mm/yyyy", 0, 0)
                grCot.Col = 3
                grCot.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .procRealizado
                grCot.Col = 4
                grCot.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                grCot.Text = .ObsProc
                grCot.Col = 5
                grCot.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 6
                grCot.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Only order codes 1 and 2 have labels. Any other value leaves the cell blank, so
                ' text from an earlier pass is not left in it.
                If .ordemExame = 1 Then
                    grCot.Text = "1 - Referencial"
                ElseIf .ordemExame = 2 Then
                    grCot.Text = "2 - Sequencial"
                Else
                    grCot.Text = ""
                End If
                grCot.Col = 7
                grCot.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 8
                grCot.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Col = 9
                grCot.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Result codes 1 to 4 map to labels. Anything else gives an empty cell.
                If .indResultado = 1 Then
                    grCot.Text = "1 - Normal"
                ElseIf .indResultado = 2 Then
                    grCot.Text = "2 - Alterado"
                ElseIf .indResultado = 3 Then
                    grCot.Text = "3 - Estável"
                ElseIf .indResultado = 4 Then
                    grCot.Text = "4 - Agravamento"
                Else
                    grCot.Text = ""
                End If

                iLinha = iLinha + 1
                ' The grid grows one row at a time once the pre-sized rows are used up. For
                ' example, with 10 rows (indices 0 to 9), writing row 9 makes iLinha 10, and Rows
                ' becomes 11. As a result, one blank row always follows the last record written.
                If iLinha > iTotLinha Then
                    iTotLinha = iLinha
                    grCot.Rows = iTotLinha + 1
                End If
                .LeProximo()
            Loop

        End With

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' When CR_TrataErros returns 5, Resume Next continues with the statement after the one that
' failed, which can be inside the read loop. Any other return value stops loading, leaves whatever
' rows were already written, and restores the pointer.
TrataErro:
        i = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaExames")
        If i = 5 Then
            Resume Next
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

    End Sub
    ''' <summary>
    ''' Auto-sizing is turned on only after the form is shown, so that the window grows or shrinks
    ''' to fit its controls.
    ''' </summary>
    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoSize = True ' BD 28668
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink ' BD 28668
    End Sub
End Class
