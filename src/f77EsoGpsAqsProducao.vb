' Lists the rural production acquisitions stored by o77EsoGpsAqsProducao for one company, one GPS
' code and one monthly competence, and opens the screens that add, edit, delete or import them.
' The caller must set CR_CodGps and CR_DenGps before the form loads. Form_Load then loads the
' document masks, builds a 21-column grid and calls sMostraGrid, which reads records with MontaSet
' and LeProximo until Retorno is nonzero and then adds a totals row. Clicking a row saves its key
' in form fields, which the toolbar handler passes to f77EsoGpsAqsProducaoEdita or uses for
' deletion.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6New
Imports VBFormatacao
Imports VBRUN
Imports Scripting
Imports VBTratamentoTextoLib
Imports CRCustom80.ModuloDlgForms
Imports ADODB
Imports VBLibrary.VB6Library
Imports VBLibrary.Resources
Imports VBLibrary.VBRUN

Friend Class f77EsoGpsAqsProducao
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Data object used both to list records (MontaSet/LeProximo) and to delete one (Exclui).
    ''' Form_Load gives it the database connection and class before the first listing.
    ''' </summary>
    Private oEsoGpsAqPrd As New o77EsoGpsAqsProducao

    ''' <summary>
    ''' Running sums for the ten money columns (7–10, 14–16 and 18–20, in that order). sMostraGrid
    ''' zeroes them on every load and writes them into the totals row.
    ''' </summary>
    Private Total1 As Double
    Private Total2 As Double
    Private Total3 As Double
    Private Total4 As Double
    Private Total5 As Double
    Private Total6 As Double
    Private Total7 As Double
    Private Total8 As Double
    Private Total9 As Double
    Private Total10 As Double

    ''' <summary>
    ''' Competence as the text yyyymm, kept in step with llCompetencia. The month arrow buttons
    ''' parse it back into year and month.
    ''' </summary>
    Dim lsDtCompet As String = ""

    ''' <summary>
    ''' Competence as the number yyyymm, built by joining the year and month text. For example,
    ''' "2024/05" gives 202405. It is the value sent to the data object and published in
    ''' L_LIB.P_grpCompet.
    ''' </summary>
    Private llCompetencia As Integer

    Private iAno As Short
    Private iMes As Short
    Private iDia As Short
    Private mCodGPS As Short

    Private mDenGps As String = ""

    ''' <summary>
    ''' Display masks and formats that Form_Load fills from CR_fGetMascEdicao. CGCFormat or
    ''' CPFFormat formats the inscription shown in grid column 0.
    ''' </summary>
    Dim CeiFormat As String = ""
    Dim CEImask As String = ""
    Dim CGCFormat As String = ""
    Dim cgcmask As String = ""
    Dim CPFFormat As String = ""
    Dim CPFMask As String = ""

    ''' <summary>
    ''' Key of the row last clicked in the grid, read from hidden columns 13 and 12 and visible
    ''' columns 4 and 5. INCLUI and EDITA pass it to the edit form, and EXCLUI uses it to choose the
    ''' record to delete.
    ''' </summary>
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mSerie As String = ""
    Private mNumDocto As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because Form_Load puts it in the label and sMostraGrid
    ''' filters by it.
    ''' </summary>
    Public WriteOnly Property CR_CodGps() As Short
        Set(ByVal Value As Short)
            mCodGPS = Value
        End Set
    End Property

    ''' <summary>
    ''' Description shown next to the GPS code in lblGPS. Like CR_CodGps, it is only read in
    ''' Form_Load.
    ''' </summary>
    Public WriteOnly Property CR_DenGps() As String
        Set(ByVal Value As String)
            mDenGps = Value
        End Set
    End Property

    Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
        sMostraGrid()
    End Sub

    Private Sub cmdImportValAquis_Click() Handles cmdImportValAquis.Click
        ' Opened modally (style 1), so this handler waits until the import screen closes. The grid
        ' is not reloaded afterwards.
        f77ImportaAquisProd.Show(1, Nothing)
    End Sub

    Private Sub cmdLayout_Click() Handles cmdLayout.Click
        f77EstrutArqImpAquis.Show(1, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the competence forward one month and reloads the grid. txeCompet must hold yyyy/mm,
    ''' because the year comes from the first four characters and the month from the last two.
    ''' </summary>
    Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
        llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
        lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)

        iAno = VB.Left(lsDtCompet, 4)
        iMes = VB.Right(lsDtCompet, 2)
        ' Rolls over at year end. For example, "2024/12" gives month 13, which becomes 1 with year
        ' 2025, so the text becomes "2025/01" and llCompetencia becomes 202501.
        iMes = iMes + 1
        If iMes > 12 Then
            iMes = 1
            iAno = iAno + 1
        End If
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        ' Both competence fields are rebuilt from the new text so that the grid reload uses the
        ' new month.
        llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
        lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)

        cmdBuscaFolhas_Click()
    End Sub

    ''' <summary>
    ''' Moves the competence back one month and reloads the grid, with the same yyyy/mm parsing as
    ''' the forward button.
    ''' </summary>
    Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
        llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
        lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)

        iAno = VB.Left(lsDtCompet, 4)
        iMes = VB.Right(lsDtCompet, 2)
        iMes = iMes - 1
        ' Rolls back at year start. For example, "2024/01" gives month 0, which becomes 12 with
        ' year 2023, so the text becomes "2023/12".
        If iMes < 1 Then
            iMes = 12
            iAno = iAno - 1
        End If
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
        lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)

        cmdBuscaFolhas_Click()
    End Sub

    ''' <summary>
    ''' Dispatches the toolbar buttons by key. Any runtime error shows a critical message and
    ''' resumes at Saida, which restores the normal mouse pointer. "SAI" closes the form and returns
    ''' before that point.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.privINCLUI, 0) Then Exit Sub

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                ' Publishes the current competence in shared L_LIB fields before the edit form
                ' opens.
                L_LIB.P_grpCompet = llCompetencia
                L_LIB.P_grpCompetTx = txeCompet.Text

                ' Passes the GPS code and the key of the row last clicked to the edit form.
                ' Operation mode 1 marks an insert, and Show(1, …) opens the form modally, so the
                ' toolbar call below runs after it closes.
                f77EsoGpsAqsProducaoEdita.CR_CodGps = mCodGPS
                f77EsoGpsAqsProducaoEdita.CR_DenGps = mDenGps
                f77EsoGpsAqsProducaoEdita.CR_TpInscricao = mtpInscricao
                f77EsoGpsAqsProducaoEdita.CR_NrInscricao = mnrInscricao
                f77EsoGpsAqsProducaoEdita.CR_Serie = mSerie
                f77EsoGpsAqsProducaoEdita.CR_NumDocto = mNumDocto

                f77EsoGpsAqsProducaoEdita.CR_ModoOperacao = 1
                f77EsoGpsAqsProducaoEdita.Show(1, Nothing)

                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAcao)

            Case "EDITA"
                If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.privINCLUI, 0) Then Exit Sub

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                L_LIB.P_grpCompet = llCompetencia
                L_LIB.P_grpCompetTx = txeCompet.Text

                f77EsoGpsAqsProducaoEdita.CR_CodGps = mCodGPS
                f77EsoGpsAqsProducaoEdita.CR_DenGps = mDenGps
                f77EsoGpsAqsProducaoEdita.CR_TpInscricao = mtpInscricao
                f77EsoGpsAqsProducaoEdita.CR_NrInscricao = mnrInscricao
                f77EsoGpsAqsProducaoEdita.CR_Serie = mSerie
                f77EsoGpsAqsProducaoEdita.CR_NumDocto = mNumDocto

                ' Operation mode 2 marks an edit. Otherwise the values passed are the same as for
                ' INCLUI.
                f77EsoGpsAqsProducaoEdita.CR_ModoOperacao = 2
                f77EsoGpsAqsProducaoEdita.Show(1, Nothing)

                Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAcao)

            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(L_LIB.P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.privEXCLUI, 0) Then Exit Sub

                ' Deletes only after the user answers Yes to the confirmation message.
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = VB.MsgBoxResult.Yes Then

                    ' The record is identified by company, GPS code, competence, inscription type
                    ' and number, series and document number. The last four come from the row last
                    ' clicked.
                    With oEsoGpsAqPrd
                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                        .codGPS = mCodGPS
                        .compet = llCompetencia
                        .tpInscricao = mtpInscricao
                        .nrInscricao = mnrInscricao
                        .Serie = mSerie
                        .NumDocto = mNumDocto
                        .Exclui()

                        ' The deletion is written to the audit log only when Retorno is 0.
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("GPS/eSocial-Aquis.Produção/Exclui/GPS: " & mCodGPS & " Compet.: " & llCompetencia & " Inscr./Série/Nro.: " & mnrInscricao & "/" & mSerie & "/" & mNumDocto)

                            Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAcao)
                        End If
                    End With

                    ' Called with the eSocial event code S-1250 whenever the deletion was
                    ' confirmed, even if Exclui returned a nonzero Retorno.
                    CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1250")

                End If

            ' Reloads the grid and puts the toolbar back in the same state Form_Load sets.
            Case "CANCELA"
                sMostraGrid()
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.CRTBAR1.CR_SetBarra("1220200")

        End Select

Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, VB.MsgBoxStyle.Critical, "Operação", 0)
        Resume Saida
    End Sub

    ''' <summary>
    ''' Key code 115 is F4. It sends the grid to CR77Lib.GridToXcell under the name "AquisProducao".
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
        Dim nomeGrid As String = "AquisProducao"
        If KeyCode = 115 Then
            With Me.grCot
                ' If the current cell is blank, the handler moves to row 1, column 2, clicks the
                ' toolbar action button and exits without exporting.
                If Trim(.Text) = "" Then
                    .Col = 2
                    .Row = 1
                    Me.CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBAcao)
                    Exit Sub
                End If
                If KeyCode = 115 Then
                    Call CR77Lib.GridToXcell(grCot, nomeGrid)
                End If
            End With
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' Set-up order matters: masks come before the grid layout, and the grid layout comes
        ' before the first sMostraGrid call, which formats inscriptions with those masks.
        CR77Lib.setaHelpContextID(Me)

        Me.Icon = CR77LibView.FMDI.Icon

        CR77LibView.CR_s76CenterForm(Me)

        CRTBAR1.CR_ModeloNovo = True
        Me.CRTBAR1.CR_SetBarra("1220200")

        Me.lblGPS.Caption = "GPS: " & mCodGPS & " - " & mDenGps

        With oEsoGpsAqPrd
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' The competence starts at the current month. For example, May 2024 gives the text
        ' "2024/05" and 202405 in both competence fields.
        iMes = Month(Today)
        iAno = Year(Today)
        txeCompet.Text = iAno & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
        llCompetencia = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)
        lsDtCompet = iAno & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0)

        ' A nonzero result from any of the three mask lookups shows an error message and sets the
        ' toolbar to "0". The form then stops loading, so the grid is never built or filled.
        If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
            Me.CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(31, 64, "Crítica")
            Me.CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If CR77Lib.oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
            CR77Lib.oErr.CR_Msg(32, 64, "Crítica")
            Me.CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If


        With grCot
            .Cols = 21
            ' Sets a row count that fills the control at 220 height units per row. For example, a
            ' height of 4400 gives 20 rows.
            .Rows = CInt(grCot.Height / 220)

            .Set_FixedAlignment(0, 4)
            .Set_FixedAlignment(1, 4)
            .Set_FixedAlignment(2, 4)
            .Set_FixedAlignment(3, 4)
            .Set_FixedAlignment(4, 4)
            .Set_FixedAlignment(5, 4)
            .Set_FixedAlignment(6, 4)
            .Set_FixedAlignment(7, 4)
            .Set_FixedAlignment(8, 4)
            .Set_FixedAlignment(9, 4)
            .Set_FixedAlignment(10, 4)
            .Set_FixedAlignment(11, 4)
            .Set_FixedAlignment(12, 4)
            .Set_FixedAlignment(13, 4)
            .Set_FixedAlignment(14, 4)
            .Set_FixedAlignment(15, 4)
            .Set_FixedAlignment(16, 4)
            .Set_FixedAlignment(17, 4)
            .Set_FixedAlignment(18, 4)
            .Set_FixedAlignment(19, 4)
            .Set_FixedAlignment(20, 4)

            .set_ColWidth(0, 1800)
            .set_ColWidth(1, 2500)
            .set_ColWidth(2, 7500)
            .set_ColWidth(3, 3500)
            .set_ColWidth(4, 1000)
            .set_ColWidth(5, 1900)
            .set_ColWidth(6, 1300)
            .set_ColWidth(7, 1800)
            .set_ColWidth(8, 1800)
            .set_ColWidth(9, 1800)
            .set_ColWidth(10, 1800)
            .set_ColWidth(11, 1800)
            ' Columns 12 and 13 have zero width. They hold the raw inscription number and type
            ' that grCot_Click reads as part of the row key.
            .set_ColWidth(12, 0)
            .set_ColWidth(13, 0)
            .set_ColWidth(14, 1800)
            .set_ColWidth(15, 1800)
            .set_ColWidth(16, 1800)
            .set_ColWidth(17, 2000)
            .set_ColWidth(18, 1800)
            .set_ColWidth(19, 1800)
            .set_ColWidth(20, 1800)

            .Row = 0

            .Col = 0
            .Text = "Inscrição"

            .Col = 1
            .Text = "Nome Produtor"

            .Col = 2
            .Text = "Tipo Aquisição"

            .Col = 3
            .Text = "Tributação Contribuição Previdenciária"

            .Col = 4
            .Text = "Série NF"

            .Col = 5
            .Text = "Número NF"

            .Col = 6
            .Text = "Dt.Emissão NF"

            .Col = 7
            .Text = "Valor Bruto"

            .Col = 8
            .Text = "Vlr.Contr.Desc.PR"

            .Col = 9
            .Text = "Vlr.Rat.Desc.PR"

            .Col = 10
            .Text = "Vlr.Senar Desc.PR"

            .Col = 11
            .Text = "Nro.Proc.Jud.Produtor"

            .Col = 12
            .Text = ""

            .Col = 13
            .Text = ""

            .Col = 14
            .Text = "Contr.Prev.Não Retida"

            .Col = 15
            .Text = "Vlr.Rat Não Retida"

            .Col = 16
            .Text = "Vlr.Senar Não Retida"

            .Col = 17
            .Text = "Nro.Proc.Jud.Adquirente"

            .Col = 18
            .Text = "Contr.Prev.Não Retida"

            .Col = 19
            .Text = "Vlr.Rat Não Retida"

            .Col = 20
            .Text = "Vlr.Senar Não Retida"
        End With

        ' Fills the grid for the starting competence.
        cmdBuscaFolhas_Click()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Refills the grid for the current company, GPS code and competence. Rows start at 1 below the
    ''' header and grow one at a time past the visible count. A totals row is written only when at
    ''' least one record was read.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo TrataErro

        Dim iResposta As Short
        Dim iRet As Short

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Redraw stays off while the grid is filled. Both the normal exit and the error exit turn
        ' it back on.
        grCot.Redraw = False

        Total1 = 0
        Total2 = 0
        Total3 = 0
        Total4 = 0
        Total5 = 0
        Total6 = 0
        Total7 = 0
        Total8 = 0
        Total9 = 0
        Total10 = 0

        With grCot
            ' Drops to one row and then restores the visible row count. This discards rows from
            ' the previous listing before the new one is written.
            .Rows = 1
            .Rows = CInt(grCot.Height / 220)
        End With

        With oEsoGpsAqPrd
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .codGPS = mCodGPS
            .compet = llCompetencia
            .TotalSet = True
            .MontaSet()
        End With

        iResposta = 1

        With oEsoGpsAqPrd

            ' Retorno 0 from MontaSet or LeProximo means a current record is available, and any
            ' other value ends the loop. If there are no records, iResposta stays 1 and no totals
            ' row is written.
            Do While .Retorno = 0

                grCot.Row = iResposta
                grCot.Col = 0
                grCot.Set_ColAlignment(0, 5)
                ' Type 1 is formatted with CGCFormat and every other type with CPFFormat. The
                ' unformatted number and type are also stored in columns 12 and 13.
                If .tpInscricao = 1 Then
                    grCot.Text = VBLibrary.VB6Methods.Format6(.nrInscricao, CGCFormat, 0, 0)
                Else
                    grCot.Text = VBLibrary.VB6Methods.Format6(.nrInscricao, CPFFormat, 0, 0)
                End If

                grCot.Col = 1
                grCot.Set_ColAlignment(1, 2)
                grCot.Text = .NmContratante

                grCot.Col = 2
                grCot.Set_ColAlignment(2, 2)
                ' Values 1 to 6 are written as their descriptions. Any other value leaves this
                ' cell without text written.
                If .indAquisicao = 1 Then
                    grCot.Text = "1-Aquis. de produtor rural PF ou Seg. Especial"
                ElseIf .indAquisicao = 2 Then
                    grCot.Text = "2-Aquis. por Ent. de PAA de produtor rural PF ou Seg. Esp."
                ElseIf .indAquisicao = 3 Then
                    grCot.Text = "3-Aquis. por Entidade de PAA de produtor rural PJ"
                ElseIf .indAquisicao = 4 Then
                    grCot.Text = "4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)"
                ElseIf .indAquisicao = 5 Then
                    grCot.Text = "5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"
                ElseIf .indAquisicao = 6 Then
                    grCot.Text = "6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"
                End If

                grCot.Col = 3
                grCot.Set_ColAlignment(3, 2)
                If .indOpcCP = 1 Then
                    grCot.Text = "1-Comercialização da Produção"
                ElseIf .indOpcCP = 2 Then
                    grCot.Text = "2-Folha de Pagamento"
                End If

                grCot.Col = 4
                grCot.Set_ColAlignment(4, 5)
                grCot.Text = .Serie

                grCot.Col = 5
                grCot.Set_ColAlignment(5, 5)
                grCot.Text = .NumDocto

                grCot.Col = 6
                grCot.Set_ColAlignment(6, 5)
                grCot.Text = VBLibrary.VB6Methods.Format6(.dtEmissaoNF, "dd/mm/yyyy", 0, 0)

                grCot.Col = 7
                grCot.Set_ColAlignment(7, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)

                grCot.Col = 8
                grCot.Set_ColAlignment(8, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)

                grCot.Col = 9
                grCot.Set_ColAlignment(9, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)

                grCot.Col = 10
                grCot.Set_ColAlignment(10, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)

                grCot.Col = 11
                grCot.Set_ColAlignment(11, 5)
                grCot.Text = .nrProcJud

                grCot.Col = 12
                grCot.Text = .nrInscricao

                grCot.Col = 13
                grCot.Text = .tpInscricao

                grCot.Col = 14
                grCot.Set_ColAlignment(14, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrCPNRet, "###,###,###,##0.00", 0, 0)

                grCot.Col = 15
                grCot.Set_ColAlignment(15, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrRatNRet, "###,###,###,##0.00", 0, 0)

                grCot.Col = 16
                grCot.Set_ColAlignment(16, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.vrSenarNRet, "###,###,###,##0.00", 0, 0)

                grCot.Col = 17
                grCot.Set_ColAlignment(17, 5)
                grCot.Text = .JnrProcJud

                grCot.Col = 18
                grCot.Set_ColAlignment(18, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.jvrCPNRet, "###,###,###,##0.00", 0, 0)

                grCot.Col = 19
                grCot.Set_ColAlignment(19, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.JvrRatNRet, "###,###,###,##0.00", 0, 0)

                grCot.Col = 20
                grCot.Set_ColAlignment(20, 7)
                grCot.Text = VBLibrary.VB6Methods.Format6(.JvrSenarNRet, "###,###,###,##0.00", 0, 0)


                ' Each amount is first formatted to two decimals, and the addition converts that
                ' text back to a number. Each total therefore sums the amounts as displayed.
                Total1 = Total1 + VBLibrary.VB6Methods.Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)
                Total2 = Total2 + VBLibrary.VB6Methods.Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
                Total3 = Total3 + VBLibrary.VB6Methods.Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
                Total4 = Total4 + VBLibrary.VB6Methods.Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
                Total5 = Total5 + VBLibrary.VB6Methods.Format6(.vrCPNRet, "###,###,###,##0.00", 0, 0)
                Total6 = Total6 + VBLibrary.VB6Methods.Format6(.vrRatNRet, "###,###,###,##0.00", 0, 0)
                Total7 = Total7 + VBLibrary.VB6Methods.Format6(.vrSenarNRet, "###,###,###,##0.00", 0, 0)
                Total8 = Total8 + VBLibrary.VB6Methods.Format6(.jvrCPNRet, "###,###,###,##0.00", 0, 0)
                Total9 = Total9 + VBLibrary.VB6Methods.Format6(.JvrRatNRet, "###,###,###,##0.00", 0, 0)
                Total10 = Total10 + VBLibrary.VB6Methods.Format6(.JvrSenarNRet, "###,###,###,##0.00", 0, 0)

                ' Adds a row when the next index would pass the last row. For example, with 20
                ' rows, writing row 19 makes iResposta 20, so Rows becomes 21.
                iResposta = iResposta + 1
                If iResposta > grCot.Rows - 1 Then
                    grCot.Rows = iResposta + 1
                End If

                .LeProximo()

            Loop

        End With


        ' The totals row goes three rows below the last data row. For example, with 5 records,
        ' iResposta is 6, so the totals land on row 9 and rows 6–8 stay blank. Columns 0 and 11–13
        ' and 17 get no total.
        If iResposta > 1 Then
            iResposta = iResposta + 3
            If iResposta > grCot.Rows - 1 Then
                grCot.Rows = iResposta + 1
            End If

            grCot.Row = iResposta

            grCot.Col = 6
            grCot.Set_ColAlignment(6, 2)
            grCot.Text = "Total:"

            grCot.Col = 7
            grCot.Set_ColAlignment(7, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total1, "###,###,###,##0.00", 0, 0)

            grCot.Col = 8
            grCot.Set_ColAlignment(8, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total2, "###,###,###,##0.00", 0, 0)

            grCot.Col = 9
            grCot.Set_ColAlignment(9, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total3, "###,###,###,##0.00", 0, 0)

            grCot.Col = 10
            grCot.Set_ColAlignment(10, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total4, "###,###,###,##0.00", 0, 0)

            grCot.Col = 14
            grCot.Set_ColAlignment(14, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total5, "###,###,###,##0.00", 0, 0)

            grCot.Col = 15
            grCot.Set_ColAlignment(15, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total6, "###,###,###,##0.00", 0, 0)

            grCot.Col = 16
            grCot.Set_ColAlignment(16, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total7, "###,###,###,##0.00", 0, 0)

            grCot.Col = 18
            grCot.Set_ColAlignment(18, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total8, "###,###,###,##0.00", 0, 0)

            grCot.Col = 19
            grCot.Set_ColAlignment(19, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total9, "###,###,###,##0.00", 0, 0)

            grCot.Col = 20
            grCot.Set_ColAlignment(20, 7)
            grCot.Text = VBLibrary.VB6Methods.Format6(Total10, "###,###,###,##0.00", 0, 0)
        End If

        grCot.Redraw = True

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' A result of 5 from CR_TrataErros resumes at the statement after the one that failed, so
        ' filling continues. Any other result stops filling and restores redraw and the mouse
        ' pointer.
        iRet = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        Select Case iRet
            Case 5
                Resume Next
        End Select

        grCot.Redraw = True
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

    End Sub

    ''' <summary>
    ''' Saves the clicked row's key for the toolbar actions. Rows with a blank column 0 are ignored,
    ''' which includes the totals row and empty rows.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click

        grCot.Col = 0
        If Trim(grCot.Text) = "" Then
            Exit Sub
        End If

        'pega a chave primária
        grCot.Col = 13
        ' These reads depend on the column layout set up in sMostraGrid. The type text is
        ' converted to Short when assigned.
        mtpInscricao = grCot.Text
        grCot.Col = 12
        mnrInscricao = grCot.Text
        grCot.Col = 4
        mSerie = grCot.Text
        grCot.Col = 5
        mNumDocto = grCot.Text

        ' Publishes the current competence in the shared L_LIB fields, as the toolbar handler also
        ' does before opening the edit form.
        L_LIB.P_grpCompet = llCompetencia
        L_LIB.P_grpCompetTx = txeCompet.Text

        ' Changes the toolbar state once a data row is selected.
        Me.CRTBAR1.CR_SetBarra("2110100")

    End Sub

    ''' <summary>
    ''' Double-clicking a row with a non-blank column 0 clicks toolbar button 4. Errors are reported
    ''' and the mouse pointer is restored at Saida.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick

        On Error GoTo TrataErro

        grCot.Col = 0
        If Trim(grCot.Text) <> "" Then
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            CRTBAR1.CR_ClicaBotao(4)
        End If

Saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
        Resume Saida

    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
    End Sub

    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
    End Sub

    Private Sub Me_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Auto-sizing is switched on only after the form is first shown, so the form can both grow
        ' and shrink to fit its controls.
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub
End Class
