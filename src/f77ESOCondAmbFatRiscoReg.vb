' A form that lists, in a grid, the rows found for one record key (CPF, NIS, name, class body, its
' description, number and state of the responsible person) and shows the methodology and
' observation text of the row the user clicks. The caller fills the CR_ properties before the form
' loads. Form_Load hands the login session's connection to the data object, builds the grid
' headers with sMontaGrid, then fills the rows with sMostraGrid. A click queries the same data
' object again, this time for one row, using the sequence number kept in the grid's hidden column
' 7. Both queries rewrite the object's key fields each time.
Option Explicit On

Imports VBLibrary

Friend Class f77ESOCondAmbFatRiscoReg
    Inherits VB6Form

    ''' <summary>
    ''' One data object serves both the list query and the single-row query, so each call overwrites
    ''' its key fields, TotalSet and result state.
    ''' </summary>
    Private oEsoCnAMTrResp As o77EsoCnAmTrResp = New o77EsoCnAmTrResp

    Private oSauRsc As oSauCadRiscoNew = New oSauCadRiscoNew

    Private lsUsrPrivInd As String = ""

    ''' <summary>
    ''' These five key values are copied into oEsoCnAMTrResp before every query. They must be set
    ''' before the form loads, because Form_Load runs the list query at once.
    ''' </summary>
    Private mchvIdentificacao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    ''' <summary>
    ''' Worker name and registration number appear only in the status bar panels.
    ''' </summary>
    Private mNomeTrabalhador As String = ""
    Private mNroMatricula As Integer

    Private mCodAmbiente As String = ""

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
    ''' The CR_ setters store the value unchanged, with no checks, so a key left unset stays at its
    ''' default when the query runs.
    ''' </summary>
    Public WriteOnly Property CR_DataGeracao() As Object
        Set(ByVal value As Object)
            Me.mDataGeracao = value
        End Set
    End Property

    Public WriteOnly Property CR_HoraGeracao() As String
        Set(ByVal Value As String)
            Me.mHoraGeracao = Value
        End Set
    End Property

    Public WriteOnly Property CR_chvIdentificacao() As String
        Set(ByVal value As String)
            Me.mchvIdentificacao = value
        End Set
    End Property

    Public WriteOnly Property CR_CodEmpresa() As String
        Set(ByVal value As String)
            Me.mCodEmpresa = value
        End Set
    End Property

    Public WriteOnly Property CR_NomeTrabalhador() As String
        Set(ByVal value As String)
            Me.mNomeTrabalhador = value
        End Set
    End Property

    Public WriteOnly Property CR_CodAmbiente() As String
        Set(ByVal value As String)
            Me.mCodAmbiente = value
        End Set
    End Property


    Public WriteOnly Property CR_NroFilial() As Short
        Set(ByVal value As Short)
            Me.mNroFilial = value
        End Set
    End Property

    Public WriteOnly Property CR_NroMatricula() As Integer
        Set(ByVal value As Integer)
            Me.mNroMatricula = value
        End Set
    End Property


    ''' <summary>
    ''' Only the button with key "SAI" does anything: it closes the form. On an error, the message
    ''' is shown through CR_ExibeErros, then control resumes at Trata_Sai to restore the pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case Button.Key

            Case "SAI"
                Me.Close()
        End Select

Trata_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:

        Dim x As Short

        x = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume Trata_Sai

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        CR77Lib.setaHelpContextID(Me)

        Me.Icon = CType(CR77LibView.FMDI, VB6Form).Icon
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar) 'Mostra/Oculta o textoda barra de títulos
        Me.CRTBAR1.CR_SetBarra("0000000")

        ' The connection must be passed to the data object before sMostraGrid runs below, because
        ' that method queries it.
        Me.oEsoCnAMTrResp.BDConexao = CR77LibLogin.HSIS.BDConexao
        Me.oEsoCnAMTrResp.BDClasse = CR77LibLogin.HSIS.BDClasse


        With oSauRsc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        Me.lsUsrPrivInd = ""

        Call CR77LibView.CR_s76CenterForm(Me)

        stBar_Panel1.Text = "Matrícula: " & Me.mNroMatricula

        Me.stBar_Panel2.Text = Me.mNomeTrabalhador

        ' sMontaGrid must come first: it sets the 8 columns and the header row that sMostraGrid
        ' and the click handler read and write.
        Me.sMontaGrid()
        Me.sMostraGrid()

    End Sub

#Region "Mostra Grid"
    Private Sub sMostraGrid()
        On Error GoTo Trata_Erro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Dim liNr1 As Short
        Dim liNr2 As Short

        ' Setting Rows to 1 drops the old data rows. The grid is then sized to its height divided
        ' by 235; for example, a height of 2350 gives 10 rows.
        With Me.grCot
            .Rows = 1

            .Rows = .Height / 235
        End With

        With Me.oEsoCnAMTrResp

            .DataGeracao = Me.mDataGeracao
            .HoraGeracao = Me.mHoraGeracao
            .CodEmpresa = Me.mCodEmpresa
            .NroFilial = Me.mNroFilial
            .chvIdentificacao = Me.mchvIdentificacao
            ' TotalSet True with no nroSeql set here reads the whole set for the key. The click
            ' handler instead sets TotalSet False plus a nroSeql.
            .TotalSet = True
            .MontaSet()
        End With

        liNr1 = 1
        ' liNr2 holds the last usable row index. With 10 rows it is 9; after row 9 is written,
        ' liNr1 becomes 10 > 9, so Rows grows to 11 and one empty row is always left at the
        ' bottom.
        liNr2 = Me.grCot.Rows - 1
        With Me.oEsoCnAMTrResp
            ' The loop reads records until Retorno is nonzero. If the first MontaSet fails, the
            ' grid keeps only its empty rows.
            Do While .Retorno = 0

                Me.grCot.Row = liNr1

                Me.grCot.set_TextMatrix(liNr1, 0, .cpfResp)
                Me.grCot.set_TextMatrix(liNr1, 1, .nisRespRegAmb)
                Me.grCot.set_TextMatrix(liNr1, 2, .nmResp)

                ' Only the codes 1, 2 and 9 get labels; any other ideOC value leaves column 3
                ' blank.
                If .ideOC = 1 Then
                    Me.grCot.set_TextMatrix(liNr1, 3, "1-Conselho Regional de Medicina (CRM)")
                ElseIf .ideOC = 2 Then
                    Me.grCot.set_TextMatrix(liNr1, 3, "2-Conselho Regional de Engenharia e Agronomia (CREA)")
                ElseIf .ideOC = 9 Then
                    Me.grCot.set_TextMatrix(liNr1, 3, "9-Outros")
                Else
                    Me.grCot.set_TextMatrix(liNr1, 3, "")
                End If

                Me.grCot.set_TextMatrix(liNr1, 4, .dscOC)
                Me.grCot.set_TextMatrix(liNr1, 5, .nrOcRegAmb)
                Me.grCot.set_TextMatrix(liNr1, 6, .ufOcRegAmb)
                ' Column 7 has width 0, so the sequence number is hidden but still held for the
                ' click handler.
                Me.grCot.set_TextMatrix(liNr1, 7, CStr(.nroSeql))

                liNr1 = liNr1 + 1

                If liNr1 > liNr2 Then
                    liNr2 = liNr1
                    Me.grCot.Rows = liNr2 + 1

                End If

                .LeProximo()

            Loop 'Fim Loop
        End With

Trata_Sai:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Dim x As Short

        ' If CR_TrataErros returns 5, execution resumes at the statement after the one that
        ' failed. Otherwise the pointer is reset and the sub ends.
        x = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), MsgBoxStyle.OkOnly, "CarregaEquipamento")

        If x = 5 Then Resume Next

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

#End Region

#Region "Monta Grid"
    ''' <summary>
    ''' Each column block sets the width, header and body alignment and the header text for row 0,
    ''' then disables merging.
    ''' </summary>
    Public Sub sMontaGrid()

        Dim liCol As Integer

        With Me.grCot

            .Clear()
            ' This uses a divisor of 230, while sMostraGrid uses 235, so the row count it sets is
            ' replaced once the data is loaded.
            .Rows = .Height / 230
            .Row = 0
            .Cols = 8

            liCol = 0
            .Col = liCol
            .set_ColWidth(liCol, 1700)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 5)
            .Text = "CPF Responsável"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 1700)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 5)
            .Text = "NIS Responsável"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 2640)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 2)
            .Text = "Nome Responsável"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 3500)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 2)
            .Text = "Órgão de classe"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 2500)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 2)
            .Text = "Descrição OC"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 1500)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 5)
            .Text = "Número OC"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            .set_ColWidth(liCol, 700)
            .set_FixedAlignment(liCol, 4)
            .set_ColAlignment(liCol, 5)
            .Text = "UF OC"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1
            .Col = liCol
            ' A width of 0 hides the column that carries nroSeql.
            .set_ColWidth(liCol, 0)
            .set_FixedAlignment(liCol, 7)
            .set_ColAlignment(liCol, 7)
            .Text = "nroSeql"
            .set_MergeCol(liCol, False)

            liCol = liCol + 1

        End With

    End Sub
#End Region

    ''' <summary>
    ''' Both text boxes are cleared first, so a failed or empty selection never shows the previous
    ''' row's text. On Error Resume Next makes any failure here, such as CShort on odd text, pass
    ''' silently.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        On Error Resume Next

        Me.txMetUtil.Text = ""
        Me.txObsCompl.Text = ""

        With Me.grCot

            ' A blank column 7 marks a filler row with no record, so the query is skipped.
            If .get_TextMatrix(.RowSel, 7) = "" Then
                Me.grCot.Col = 7
                Exit Sub
            End If
        End With

        With oEsoCnAMTrResp
            .DataGeracao = Me.mDataGeracao
            .HoraGeracao = Me.mHoraGeracao
            .CodEmpresa = Me.mCodEmpresa
            .NroFilial = Me.mNroFilial
            .chvIdentificacao = Me.mchvIdentificacao
            .nroSeql = CShort(Me.grCot.get_TextMatrix(Me.grCot.RowSel, 7))
            ' TotalSet False with the row's nroSeql reads a single record. If Retorno is nonzero,
            ' the boxes stay empty.
            .TotalSet = False
            .MontaSet()

            If .Retorno <> 0 Then Exit Sub

            ' The text comes in four parts that are joined with no separator.
            Me.txMetUtil.Text = .metErg1 & .metErg2 & .metErg3 & .metErg4
            Me.txObsCompl.Text = .observacao1 & .observacao2 & .observacao3 & .Observacao4

        End With
    End Sub

    ''' <summary>
    ''' Auto-sizing is turned on only after the form is first shown, so from then on the form grows
    ''' and shrinks to fit its controls.
    ''' </summary>
    Private Sub Me_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
