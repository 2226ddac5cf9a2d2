' Manages the list, grid and five record fields of the S-2100 initial registration form. Clicking
' the list resets delete mode, runs the search and sets iExclGeracao to True. Clicking a grid row
' reads its key columns into oEsoS2100, loads the record with MontaSet and copies five of its
' fields into txCampo. In delete mode the same click also toggles a check mark in column 0.
' Double-clicking opens the communication summary for the row and clears iExclGeracao, and
' unloading the form re-enables the event menu items.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Five text boxes, indexed 0 to 4, that show the loaded record's export and receipt fields.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored so that every menu item still gets its turn to be re-enabled.
        On Error Resume Next
        midEvento = ""
        FMDI.mnueSocEventos(0).Enabled = True
        FMDI.mnueSocEventos(1).Enabled = True
        FMDI.mnueSocEventos(2).Enabled = True
        FMDI.mnueSocialTipoEventos(7).Enabled = True
        FMDI.mnueSocialTipoEventosCadINI(1).Enabled = True
        FMDI.mnueSocialTipoEventosCadINI(2).Enabled = True
    End Sub

    Private Sub GridHeader_Click() Handles GridHeader.Click
        'Click in a cell
        On Error GoTo BuscaClick_Erro
        With GridHeader
            ' A blank key in column 1 marks an empty row, so the click acts as the toolbar's add
            ' button instead of loading a record.
            If .TextMatrix(.RowSel, 1) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBtnAdicionar)
                Exit Sub
            End If

            ' Marking rows only happens in delete mode, that is, when idEvExcl is set and the
            ' delete button is enabled.
            If idEvExcl And cmdExcluiEvento.Enabled = True Then
                .Col = 1
                If .Text = "" Then Exit Sub

                ' A row is rejected if column 17 is not "S" or column 203 is empty, and any mark
                ' it had is cleared.
                If .TextMatrix(.RowSel, 17) <> "S" Or .TextMatrix(.RowSel, 203) = "" Then
                    VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    .Col = 0
                    ' The picture is compared by reference with picOk's, so a second click on a
                    ' marked row unmarks it.
                    If .CellPicture Is Me.picOk.Picture Then
                        .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .CellPicture = Me.picOk.Picture
                    End If
                End If
            End If

            cmdExcluiEvento.Enabled = True

            ' The key comes from columns 1, 2, 3, 4 and 9, and a non-numeric branch number in
            ' column 4 makes CShort raise, which sends control to the error handler.
            oEsoS2100.DataGeracao = .TextMatrix(.RowSel, 1)
            oEsoS2100.HoraGeracao = .TextMatrix(.RowSel, 2)
            oEsoS2100.CodEmpresa = .TextMatrix(.RowSel, 3)
            oEsoS2100.NroFilial = CShort(.TextMatrix(.RowSel, 4))
            oEsoS2100.chvIdentificacao = .TextMatrix(.RowSel, 9)
            oEsoS2100.TotalSet = False
            oEsoS2100.MontaSet()
            ' When Retorno is set after MontaSet, the method leaves before the fields are
            ' overwritten.
            If oEsoS2100.Retorno Then Exit Sub

            txCampo(0).Text = oEsoS2100.IndExportacao
            txCampo(1).Text = oEsoS2100.Exportado
            txCampo(2).Text = oEsoS2100.nrRecibo
            txCampo(3).Text = oEsoS2100.indRetificacao
            txCampo(4).Text = oEsoS2100.nrReciboRetorno

            CRTBAR1.CR_SetBarra("2122200")

            cmdDependentes.Enabled = True

            ' Spanning from column 0 to the last column highlights the whole row.
            .Col = 0
            .ColSel = .Cols - 1
        End With

Fim:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

BuscaClick_Erro:
        ' After the error is shown, control resumes at Fim so the mouse pointer is still reset.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Fim
        Resume
    End Sub

    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBtnAdicionar)
                Exit Sub
            End If

            ' Column 20 holds the event id handed to the summary form, which is shown modeless.
            .Col = 20
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Leaves delete mode and disables the dependent buttons before anything is loaded, and skips
    ''' the search when the list is empty.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        SSTab1.Tab = 0
        idEvExcl = False

        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False

        cmdDependentes.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount <= 0 Then Exit Sub

        PosVt = 0
        frVisualizacaoBloco.Enabled = False
        cmdAnterior.Enabled = False
        cmpProximo.Enabled = False

        CmdBusca_Click()
        CRTBAR1.CR_SetBarra("2212200")

        iExclGeracao = True
    End Sub

    ''' <summary>
    ''' Passing True locks all five fields and False unlocks them.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        Dim X As Short

        For X = 0 To 4
            txCampo(X).Locked = pTipo
        Next X

    End Sub

    Sub sDefineTamCampo()

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 40
        txCampo(3).MaxLength = 1
        txCampo(4).MaxLength = 40

    End Sub

    Private Sub sLimpaCampos()
        Dim i As Short

        For i = 0 To 4
            txCampo(i).Text = ""
        Next

        cmdDependentes.Enabled = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False

    End Sub


End Class
