''' <summary>
''' Lists the protective equipment (EPC and EPI) of one risk factor of an S-2240 event
''' (o77EsoCnAmTrEpi), with its efficacy and the requirements it meets. The risk list sets every
''' CR_ property, the factor in CR_CodAgente, before it shows the form; the toolbar only closes it.
''' </summary>
Partial Friend Class f77ESOCondAmbFatRiscoEpi
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Data object of the equipment rows; Form_Load gives it the connection before sMostraGrid
    ''' reads through it.
    ''' </summary>
    Dim oEsoCnAmTrEpi As New o77EsoCnAmTrEpi
    Dim mCodAgente As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mcodEmpresa As String = ""
    Dim mNroFilial As Short
    Dim mDataGeracao As String
    Dim mHoraGeracao As String = ""
    Dim mNomeTrabalhador As String = ""
    ''' <summary>
    ''' The CR_ properties only store into these fields, and sMostraGrid copies them into the
    ''' object's key, so they must all be set before the form loads.
    ''' </summary>
    Dim mNroMatricula As Integer

    Public WriteOnly Property CR_DataGeracao() As String
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_CodAgente() As String
        Set(ByVal Value As String)
            mCodAgente = Value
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
    ''' Only "SAI" has a case; any other key falls through to ProcExit, which just restores the
    ''' pointer.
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

    ''' <summary>
    ''' Sets up the object and the grid headings first, because sMostraGrid needs both; the status
    ''' bar shows the registration number and the worker's name.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000")
        With oEsoCnAmTrEpi
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        CR_s76CenterForm(Me)
        stBar_Panel1.Text = mNroMatricula
        stBar_Panel2.Text = mNomeTrabalhador
        grCot.Cols = 11
        ' The row count follows the grid height, so blank rows fill the visible area: a height of
        ' 4600 gives 4600 / 230 = 20 rows.
        grCot.Rows = grCot.Height / 230
        For iCol As Short = 0 To 10
            grCot.FixedAlignment(iCol) = 5
            grCot.ColWidth(iCol) = 1200
        Next
        grCot.ColWidth(2) = 4000

        grCot.Row = 0
        grCot.set_TextMatrix(0, 0, "Equipamento")
        grCot.set_TextMatrix(0, 1, "Tipo")
        grCot.set_TextMatrix(0, 2, "Descrição")
        grCot.set_TextMatrix(0, 3, "C.A.")
        grCot.set_TextMatrix(0, 4, "Eficácia")
        grCot.set_TextMatrix(0, 5, "Med.Proteção")
        grCot.set_TextMatrix(0, 6, "Cond.Funcion.")
        grCot.set_TextMatrix(0, 7, "Prazo Valid.")
        grCot.set_TextMatrix(0, 8, "Period.Troca")
        grCot.set_TextMatrix(0, 9, "Higienização")
        grCot.set_TextMatrix(0, 10, "Uso Ininterr.")

        sMostraGrid()

    End Sub

    ''' <summary>
    ''' Fills the grid with each equipment of the factor: MontaSet with TotalSet = True opens the
    ''' set for the key, each pass writes the current record, and LeProximo moves on until Retorno
    ''' is no longer 0.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo ErrorHandler

        Dim iLinha, lLinha As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        With grCot
            ' Setting Rows to 1 drops the previous data and keeps the heading row; the padding
            ' rows are then rebuilt from the height.
            .Rows = 1
            .Rows = .Height / 235
        End With

        With oEsoCnAmTrEpi
            .DataGeracao = mDataGeracao
            .HoraGeracao = mHoraGeracao
            .CodEmpresa = mcodEmpresa
            .NroFilial = mNroFilial
            .chvIdentificacao = mchvIdentificacao
            .codAgente = mCodAgente
            .TotalSet = True
            .MontaSet()
        End With

        ' Data starts under the heading row; lLinha is the last row that already exists.
        iLinha = 1
        lLinha = grCot.Rows - 1

        With oEsoCnAmTrEpi
            Do While .Retorno = 0
                grCot.set_TextMatrix(iLinha, 0, .CodEquipamento)
                ' The equipment type as the generation keeps it: 1 EPI, 2 EPC.
                Select Case .tpEpiEpc
                    Case 1
                        grCot.set_TextMatrix(iLinha, 1, "1 - EPI")
                    Case 2
                        grCot.set_TextMatrix(iLinha, 1, "2 - EPC")
                    Case Else
                        grCot.set_TextMatrix(iLinha, 1, "")
                End Select
                ' The description is kept in four parts and shown joined with no separator.
                grCot.set_TextMatrix(iLinha, 2, .dscEpi1 & .dscEpi2 & .dscEpi3 & .dscEpi4)
                grCot.set_TextMatrix(iLinha, 3, .caEPI)
                grCot.set_TextMatrix(iLinha, 4, .eficaciaEPI)
                grCot.set_TextMatrix(iLinha, 5, .medProtecao)
                grCot.set_TextMatrix(iLinha, 6, .condFuncionamento)
                grCot.set_TextMatrix(iLinha, 7, .prazoValidade)
                grCot.set_TextMatrix(iLinha, 8, .periodicTroca)
                grCot.set_TextMatrix(iLinha, 9, .higienizacao)
                grCot.set_TextMatrix(iLinha, 10, .usoIninterrupto)

                iLinha = iLinha + 1
                ' The grid grows one row at a time once the records pass the padding: with 20
                ' rows, after row 19 is written iLinha is 20 > 19, so Rows becomes 21.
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
        ' When CR_TrataErros returns 5 the loading carries on with the statement after the failing
        ' one; any other answer leaves through ProcExit, which resets the pointer.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CarregaEquipamentos")
            Case 5
                Resume Next
            Case Else
                Resume ProcExit
        End Select

    End Sub

    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Set once the form is shown, so the form grows or shrinks to fit its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
