' Loads and wires the grid of event rows and the option lists for the form. One method sets the
' alignment of the 38 grid columns, and another fills one of three list boxes from a database
' query chosen by index. The button handlers then act on the grid: clearing row marks, opening a
' detail form modally for the selected row, toggling an exclusion mode that shows column 0, and
' calling pGeraXML2240 when the user holds the export privilege. Column 0 holds each row's mark
' picture, and the idEvExcl flag records whether that column is shown and the selection buttons
' are enabled.
Option Strict Off
Option Explicit On

#Region "Importações"
Imports CR_Progress_VB6
Imports CRCalUnv80.CR_Calculos
Imports CREmpMgr80.CREmpresaAmb
Imports CRSegMgr80
Imports CRSegMgr80.CRSegMgr80
Imports HAssinaXML
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
#End Region

''' <summary>
''' Formulário de Registro de Condições Ambientais Evento S-2240
''' </summary>
Partial Friend Class f77ESOCondAmbFatRisco
    Inherits VBLibrary.VB6Form

#Region " Controles de Tela (IHM) "

#Region " VB6 : Controle de Telas "

#End Region

#Region " Controle: Flags de Controle "
#End Region

#End Region

#Region " Métodos e Funções "

    ''' <summary>
    ''' Alinha as Colunas Banco x Tela
    ''' </summary>
    Public Sub sAlinhaCamposDetalheCAFatRisco()
        ' Indexes 0 to 37 follow the grid layout the handlers below rely on: column 0 holds the
        ' mark picture, columns 1 and 2 date and time, 3 company, 4 branch, 8 registration, 9 key
        ' and 28 worker name.
        GridHeader.ColAlignment(0) = vbAlignCenter
        GridHeader.ColAlignment(1) = vbAlignCenter
        GridHeader.ColAlignment(2) = vbAlignCenter
        GridHeader.ColAlignment(3) = vbAlignCenter
        GridHeader.ColAlignment(4) = vbAlignCenter
        GridHeader.ColAlignment(5) = vbAlignLeftJustify
        GridHeader.ColAlignment(6) = vbAlignCenter
        GridHeader.ColAlignment(7) = vbAlignCenter
        GridHeader.ColAlignment(8) = vbAlignCenter
        GridHeader.ColAlignment(9) = vbAlignCenter
        GridHeader.ColAlignment(10) = vbAlignCenter
        GridHeader.ColAlignment(11) = vbAlignLeftJustify
        GridHeader.ColAlignment(12) = vbAlignLeftJustify
        GridHeader.ColAlignment(13) = vbAlignCenter
        GridHeader.ColAlignment(14) = vbAlignCenter
        GridHeader.ColAlignment(15) = vbAlignRightJustify
        GridHeader.ColAlignment(16) = vbAlignCenter
        GridHeader.ColAlignment(17) = vbAlignCenter
        GridHeader.ColAlignment(18) = vbAlignCenter
        GridHeader.ColAlignment(19) = vbAlignCenter
        GridHeader.ColAlignment(20) = vbAlignLeftJustify
        GridHeader.ColAlignment(21) = vbAlignCenter
        GridHeader.ColAlignment(22) = vbAlignLeftJustify
        GridHeader.ColAlignment(23) = vbAlignCenter
        GridHeader.ColAlignment(24) = vbAlignCenter
        GridHeader.ColAlignment(25) = vbAlignLeftJustify
        GridHeader.ColAlignment(26) = vbAlignCenter
        GridHeader.ColAlignment(27) = vbAlignCenter
        GridHeader.ColAlignment(28) = vbAlignLeftJustify
        GridHeader.ColAlignment(29) = vbAlignCenter
        GridHeader.ColAlignment(30) = vbAlignLeftJustify
        GridHeader.ColAlignment(31) = vbAlignCenter
        GridHeader.ColAlignment(32) = vbAlignCenter
        GridHeader.ColAlignment(33) = vbAlignCenter
        GridHeader.ColAlignment(34) = vbAlignCenter
        GridHeader.ColAlignment(35) = vbAlignCenter
        GridHeader.ColAlignment(36) = vbAlignCenter
        GridHeader.ColAlignment(37) = vbAlignCenter
    End Sub

#Region " Rotinas de Combos (Opções) "

    ''' <summary>
    ''' Rotina_de_Carga_do_Dados
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)
        ' R_Combo stays Nothing when pIndex matches no case, which the cleanup at Sair_Sub checks
        ' before calling Close.
        Dim R_Combo As ADODB.Recordset
        On Error GoTo Erro_Sub

        Dim pRetorno As Short
        Dim sSQL As String

        sSQL = ""

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' pIndex selects both the query and the lstDados entry it fills, so index 0 is branches, 1
        ' is lotations and 2 is person types. Any other value leaves every list untouched.
        Select Case pIndex
            Case 0 'FILIAL
                sSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "FILIAL"
                sSQL = sSQL & " WHERE "
                ' Doubling single quotes keeps the company code inside the SQL literal, so O'Neil
                ' is sent as O''Neil.
                sSQL = sSQL & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Only rows whose flag is 0 or NULL are listed. Any other value excludes the
                ' branch.
                sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "filCodEmpresa ASC, filNroFilial ASC"
                '
                R_Combo = HSIS.BDConexao.Execute(sSQL)
                lstDados.Item(pIndex).Clear()
                While R_Combo.EOF = False
                    lstDados.Item(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(R_Combo.Fields("filNroFilial").Value, 4, "0") & " - " & R_Combo.Fields("filNomeFilial").Value)
                    ' The raw branch number is kept in ItemData, so a caller can get the branch
                    ' back from the selected item without parsing its text.
                    lstDados.Item(pIndex).ItemData(lstDados.Item(pIndex).NewIndex) = R_Combo.Fields("filNroFilial").Value
                    R_Combo.MoveNext()
                End While

            Case 1 'LOTAÇÃO
                sSQL = "SELECT lotCodLotacao, lotDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "LOTACAO"
                sSQL = sSQL & " WHERE "
                ' Lotations are filtered by P_EmpLotac rather than by HSIS.CodEmpresa, so this
                ' list can belong to a different company than the branch list.
                sSQL = sSQL & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                sSQL = sSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"

                R_Combo = HSIS.BDConexao.Execute(sSQL)
                lstDados.Item(pIndex).Clear()
                While R_Combo.EOF = False
                    ' The code is padded with spaces and cut to 17 characters so the separators
                    ' line up. "A1" becomes "A1" plus 15 spaces, and a 20-character code loses its
                    ' last 3. No ItemData is stored here, so the code can only be read back from
                    ' the text.
                    lstDados.Item(pIndex).AddItem(VB.Left(R_Combo.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & R_Combo.Fields("lotDenominacao").Value)
                    R_Combo.MoveNext()
                End While

            Case 2 'TIPO_PESSOA
                sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "TIPO_PESSOA"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & " tppESParticipaESocial = 1"
                sSQL = sSQL & " AND tppESTipoVinculo = 1"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "tppCodTipoPessoa ASC"

                R_Combo = HSIS.BDConexao.Execute(sSQL)
                lstDados.Item(pIndex).Clear()
                While R_Combo.EOF = False
                    lstDados.Item(pIndex).AddItem(R_Combo.Fields("tppCodTipoPessoa").Value & " - " & R_Combo.Fields("tppDenominacao").Value)
                    R_Combo.MoveNext()
                End While

        End Select

' Both the normal path and the error path via Resume Sair_Sub end here. The recordset is closed
' and the hourglass pointer is reset either way.
Sair_Sub:
        'Libera o Recordset
        If Not R_Combo Is Nothing Then
            R_Combo.Close()
        End If
        R_Combo = Nothing
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_Sub:
        ' When CR_TrataErros returns 5, execution resumes at the statement after the failing one.
        ' Any other value skips to the cleanup.
        pRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        If pRetorno = 5 Then
            Resume Next
        End If
        Resume Sair_Sub
    End Sub

#End Region

#End Region

#Region " Controles de Tela (Ações) "

    ''' <summary>
    ''' Desmarca Todos
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim i As Short
        ' Row 0 is the header, so the loop starts at 1. Only rows with text in column 1 have their
        ' column 0 picture replaced.
        For i = 1 To GridHeader.Rows - 1
            ' Text and CellPicture act on the current cell, so Row and Col are set before each
            ' read. Col is reset to 1 on every pass because the previous row left it at 0.
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub

    Private Sub cmdRespRegAmb_Click() Handles cmdRespRegAmb.Click
        ' Any failing assignment below ends the handler without opening the detail form. With no
        ' data rows, reading row 1 fails silently.
        On Error GoTo Sair_Click

        ' RowSel 0 is the header row. Forcing it to 1 opens the first data row when nothing is
        ' selected.
        If GridHeader.RowSel <= 0 Then
            GridHeader.RowSel = 1
        End If

        f77ESOCondAmbFatRiscoReg.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOCondAmbFatRiscoReg.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOCondAmbFatRiscoReg.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOCondAmbFatRiscoReg.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        f77ESOCondAmbFatRiscoReg.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOCondAmbFatRiscoReg.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOCondAmbFatRiscoReg.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 28)

        ' Style 1 shows the detail form modally, so this handler waits until that form closes.
        f77ESOCondAmbFatRiscoReg.Show(1, Nothing)
Sair_Click:
    End Sub

#Region " Evento S-2240 - Exclusão "
    ''' <summary>
    ''' Exclusão de S-2240
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        ' The flag flips on each click. Width 0 hides the mark column, and width 500 shows it
        ' while enabling the select, clear and generate buttons.
        If idEvExcl Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False

            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True

            idEvExcl = True
        End If
    End Sub
#End Region

#Region " Evento S-2240 - Geração de Evento XML "
    ''' <summary>
    ''' Rotina de geração do evento S-2240 (Exportação)
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        ' Without the export privilege, the click does nothing and shows no message.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CrPrivilExportacao, 0) Then
            ' The list text is split by position: characters 1 to 10 give the event type, 11 to 13
            ' are skipped, and 14 to 21 give the lot number. With no item selected, both strings
            ' are empty.
            Dim sTpEvento As String = VB.Left(lstLista.Text, 10)
            Dim sNRLote As String = Mid(lstLista.Text, 14, 8)
            Dim bExcEvt As Boolean = True
            CR77LibWS_eSocial.pGeraXML2240(sTpEvento, sNRLote, bExcEvt)
        End If
    End Sub

#End Region

#End Region

End Class
