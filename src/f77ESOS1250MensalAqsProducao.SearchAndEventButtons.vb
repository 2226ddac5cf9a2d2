' Fills a grid with the records of an acquisition-of-production event for a chosen competence and
' generation entry, and drives the grid's selection and export buttons. The search reads records
' through oEsoS1250, calling MontaSet once and then LeProximo while Retorno stays 0. It turns each
' record that passes the producer, invoice number and invoice date filters into one tab-separated
' grid row. The search also decides whether export is enabled, and export checks a read privilege
' before calling pGeraXML1250. The exclusion button toggles column 0 and its related buttons, and
' the unmark button clears the pictures in that column.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6

Imports CRLib80
Imports CRCustom80.CRCustomerControl
Imports CREmpMgr80.CREmpreendedorMgr
Imports CROpcMgr80
Imports CRErro80
Imports CRCfgMgr80
Imports CRCnxMgr80

Imports Microsoft.VisualBasic
Imports HSOXML.XML.SocialXml270.evtEsocial.evtAqProd.v_S_01_01_00

Partial Friend Class f77ESOS1250MensalAqsProducao
	Inherits VB6Form
	'
	'

    ' cmdBusca

    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim liAux As Short
        Dim i As Short
        Dim lsDemIndAquisicao As String = ""
        Dim lsInscProdutor As String = ""
        Dim lsQtdBruto As String = ""
        Dim lsQtdContribDescPR As String = ""
        Dim lsQtdGilratDescPR As String = ""
        Dim lsQtdSenarDescPR As String = ""
        Dim lsNomeEvento As String = ""
        Dim ligaFiltro As Integer
        Dim lbFiltro As Boolean
        Dim lsTpInscProdutor As String = ""

        lbFiltro = True

        On Error GoTo L1
        ' The competence text must be exactly 6 characters, or the search returns silently without
        ' touching the grid.
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then
            Exit Sub
        End If

        ' Export is disabled up front, so any early exit below leaves it off; only a loop that
        ' reads at least one record turns it back on.
        cmdExportacao.Enabled = False

        ' With 6 characters, the first 4 plus the last 2 rebuild the whole text, e.g. "202403"
        ' gives "2024" & "03" = "202403".
        Dim sCompet = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

        If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.crValCompetenciaOk Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            Exit Sub
        End If

        ' A generation entry must be selected in the list, since its text supplies the keys below.
        If lstLista.Text = "" Then
            Exit Sub
        End If

        sMontaGrid()

        i = 0
        With oEsoS1250
            ' The keys come from fixed positions in the list text: characters 1–10 are the date,
            ' 14–21 the time and 25–28 the branch. A non-numeric branch makes CShort raise, which
            ' jumps to L1.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .Competencia = CInt(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))
            ' The event id is only narrowed when midEvento holds a value; otherwise it is left as
            ' MontaSet's default.
            If midEvento <> "" Then
                .IdEvento = midEvento
            End If
            .TotalSet = True

            .MontaSet()

            ' A non-zero Retorno after MontaSet means there are no records, so the grid is not
            ' refilled and redraw is not switched off.
            If .Retorno <> 0 Then
                GoTo L0
            End If

            ' Keeping one row leaves only the fixed header before appending.
            GridHeader.Rows = 1  'Para iniciar em 1, tirar o header.
            ' Redraw stays off while rows are added and is restored at the end or in the error
            ' handler.
            GridHeader.Redraw = False

            lsNomeEvento = .IdEvento
            ligaFiltro = 0

            Do While .Retorno = 0
                i = i + 1

                lsDemIndAquisicao = ""

                ' The acquisition description is looked up in entries 1–7 of vtESIndAqs and stays
                ' blank when no code matches.
                For liAux = 1 To 7
                    If .IndAquisicao = vtESIndAqs(liAux).CodTipo Then
                        lsDemIndAquisicao = vtESIndAqs(liAux).DenTipo
                        Exit For
                    End If

                Next liAux


                ' ligaFiltro counts changes of producer between consecutive records, and its
                ' parity prefixes amounts and type with a space on alternate producer groups. For
                ' producers A, A, B, C the counter is 1, 1, 2, 3, so only B's rows get the space.
                If lsInscProdutor <> "" And lsInscProdutor <> .InscricaoProdutor Then

                    ligaFiltro = ligaFiltro + 1
                    lsInscProdutor = .InscricaoProdutor

                    If ligaFiltro Mod 2 = 0 Then
                        lsQtdBruto = " " + VB6Methods.Format6(.VlrBrutoProd, "#,##0.00", 0, 0)
                        lsQtdContribDescPR = " " + VB6Methods.Format6(.VlrContribDescPRProd, "#,##0.00", 0, 0)
                        lsQtdGilratDescPR = " " + VB6Methods.Format6(.VlrGilratDescPRProd, "#,##0.00", 0, 0)
                        lsQtdSenarDescPR = " " + VB6Methods.Format6(.VlrSenarDescPRProd, "#,##0.00", 0, 0)
                        If .tpInscProdutor = 1 Then
                            lsTpInscProdutor = " 1-CNPJ"
                        Else
                            lsTpInscProdutor = " 2-CPF"
                        End If

                    Else
                        lsQtdBruto = VB6Methods.Format6(.VlrBrutoProd, "#,##0.00", 0, 0)
                        lsQtdContribDescPR = VB6Methods.Format6(.VlrContribDescPRProd, "#,##0.00", 0, 0)
                        lsQtdGilratDescPR = VB6Methods.Format6(.VlrGilratDescPRProd, "#,##0.00", 0, 0)
                        lsQtdSenarDescPR = VB6Methods.Format6(.VlrSenarDescPRProd, "#,##0.00", 0, 0)
                        If .tpInscProdutor = 1 Then
                            lsTpInscProdutor = "1-CNPJ"
                        Else
                            lsTpInscProdutor = "2-CPF"
                        End If

                    End If

                Else

                    ' The first record starts the count at 1 (odd, no space) and remembers its
                    ' producer.
                    If lsInscProdutor = "" Then
                        ligaFiltro = ligaFiltro + 1
                        lsInscProdutor = .InscricaoProdutor
                    End If

                    If ligaFiltro Mod 2 = 0 Then
                        lsQtdBruto = " " + VB6Methods.Format6(.VlrBrutoProd, "#,##0.00", 0, 0)
                        lsQtdContribDescPR = " " + VB6Methods.Format6(.VlrContribDescPRProd, "#,##0.00", 0, 0)
                        lsQtdGilratDescPR = " " + VB6Methods.Format6(.VlrGilratDescPRProd, "#,##0.00", 0, 0)
                        lsQtdSenarDescPR = " " + VB6Methods.Format6(.VlrSenarDescPRProd, "#,##0.00", 0, 0)

                        If .tpInscProdutor = 1 Then
                            lsTpInscProdutor = " 1-CNPJ"
                        Else
                            lsTpInscProdutor = " 2-CPF"
                        End If

                    Else
                        lsQtdBruto = VB6Methods.Format6(.VlrBrutoProd, "#,##0.00", 0, 0)
                        lsQtdContribDescPR = VB6Methods.Format6(.VlrContribDescPRProd, "#,##0.00", 0, 0)
                        lsQtdGilratDescPR = VB6Methods.Format6(.VlrGilratDescPRProd, "#,##0.00", 0, 0)
                        lsQtdSenarDescPR = VB6Methods.Format6(.VlrSenarDescPRProd, "#,##0.00", 0, 0)

                        If .tpInscProdutor = 1 Then
                            lsTpInscProdutor = "1-CNPJ"
                        Else
                            lsTpInscProdutor = "2-CPF"
                        End If
                    End If

                End If

                ' The flag is reset for each record, and any non-empty filter that differs from
                ' the record hides that row.
                lbFiltro = True

                If txFiltroInscrProdutor.Text.Trim <> "" Then
                    If txFiltroInscrProdutor.Text.Trim <> .nrInscProdutor Then
                        lbFiltro = False
                    End If
                End If

                If txFiltroNF.Text.Trim <> "" Then
                    If txFiltroNF.Text.Trim <> .numDoctoNF Then
                        lbFiltro = False
                    End If
                End If

                ' The date filter applies only when the field has text that forms a valid date,
                ' and it compares the formatted text with dtEmissaoNF.
                If CR77Lib.oModObj.GetTextBoxValue(txeFiltroDataNF) <> "" Then
                    If (IsDate(txeFiltroDataNF.FormattedText)) Then
                        ' Correção de campo de data
                        If txeFiltroDataNF.FormattedText <> .dtEmissaoNF Then
                            lbFiltro = False
                        End If
                    End If
                End If

                If lbFiltro = True Then

                    ' An index of -1 appends at the end. The column order must match the layout
                    ' built by sMontaGrid: column 0 is left blank for the selection picture, and
                    ' empty receipt or export values become " " so the cells are not empty.
                    GridHeader.AddItem(" " & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & VB6Methods.Format6(.Competencia, "0000/00", 0, 0) & vbTab & .NroFilial & vbTab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .IndExportacao & vbTab & If(.Exportado = "", " ", .Exportado) & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab & .perApuracao & vbTab & If(.indRetificacao = 1, "1-Não", "2-Sim") & vbTab & If(.nrRecibo = "", " ", .nrRecibo) & vbTab & .tpAmb & vbTab & .procEmi & vbTab & "" & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & If(.tpInscricaoAdq = 1, "1-CNPJ", "2-CPF") & vbTab & .nrInscricaoAdq & vbTab & VB6Methods.Format6(.vlrTotalAquisicaoAdq, "#,##0.00", 0, 0) & vbTab & lsTpInscProdutor & vbTab & .nrInscProdutor & vbTab & .nomeProdutor & vbTab & lsDemIndAquisicao & vbTab & lsQtdBruto & vbTab & lsQtdContribDescPR & vbTab & lsQtdGilratDescPR & vbTab & lsQtdSenarDescPR & vbTab & .serieNF & vbTab & .numDoctoNF & vbTab & VB6Methods.Format6(.dtEmissaoNF, "dd/mm/yyyy", 0, 0) & vbTab & VB6Methods.Format6(.vlrBruto, "#,##0.00", 0, 0) & vbTab & VB6Methods.Format6(.vlrContribDescPR, "#,##0.00", 0, 0) & vbTab & VB6Methods.Format6(.vlrGilratDescPR, "#,##0.00", 0, 0) & vbTab & VB6Methods.Format6(.vlrSenarDescPR, "#,##0.00", 0, 0) & vbTab & .nrProcJud & vbTab & .InscricaoEmp & vbTab & .InscricaoAdq & vbTab & .InscricaoProdutor & vbTab & .codSuspProcJud & vbTab & .vrCPNRet & vbTab & .vrRatNRet & vbTab & .vrSenarNRet & vbTab & .indOpcCP & vbTab & .JnrProcJud & vbTab & .JcodSusp & vbTab & .JvrCPNRet & vbTab & .JvrRatNRet & vbTab & .JvrSenarNRet & vbTab & If(.nrReciboRetorno = "", " ", .nrReciboRetorno), -1)
                End If

                ' Advancing sets Retorno non-zero when the records run out, which ends the loop.
                .LeProximo()
                ' When the event changes, the grid grows by one row and that new last row is set
                ' to zero height.
                If lsNomeEvento <> .IdEvento Then
                    lsNomeEvento = .IdEvento
                    ' Each event change also counts in i, and the zero-height row it adds has an
                    ' empty column 1, so the unmark loop skips it.
                    i = i + 1
                    GridHeader.Rows = GridHeader.Rows + 1
                    GridHeader.RowHeight(GridHeader.Rows - 1) = 0
                End If

            Loop

            ' i counts records read, including ones hidden by the filters, so export can be
            ' enabled even when no row is shown.
            If i > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

            ' After the data, 26 empty rows are appended.
            For liAux = 0 To 25
                GridHeader.AddItem("", -1)
            Next

        End With

        GridHeader.Redraw = True
' L0 is reached on normal completion, when MontaSet returns nothing and after an error, so the
' mouse pointer is always reset.
L0:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:

        ' The error is shown and redraw is switched back on before resuming at L0, so the grid
        ' does not stay frozen.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        GridHeader.Redraw = True
        Resume L0
        Resume
    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim X As Short

        ' Row 0 is the header. Only rows with a value in column 1 (the generation date) are
        ' touched, which skips padding rows and event separators.
        For X = 1 To GridHeader.Rows - 1
            GridHeader.Row = X
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Loading an empty picture clears the mark in the selection column.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next

    End Sub

    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' idEvExcl tracks exclusion mode. Leaving it hides column 0 with width 0 and disables the
        ' select, unmark and exclusion-generation buttons; entering it shows the column at width
        ' 500 and enables them.
        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            GridHeader.ScrollBars = MSFlexGridLib.ScrollBarsSettings.flexScrollBarBoth
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Export goes ahead only when the user holds the read privilege for lsUsrPrivInd.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivLeitura, 0) = False Then
            Exit Sub
        End If
        pGeraXML1250()
    End Sub


End Class
