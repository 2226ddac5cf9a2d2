' Fills pick lists from the database, sets the column alignments of GridHeader for two detail
' layouts, and handles three buttons: exclusion mode, clearing selection marks, and XML export.
' sCarregaDados runs one of three queries, chosen by its index, into the matching lstDados list.
' The two alignment methods configure columns 0 to 79 or 0 to 63 of the same GridHeader.
' cmdExcluiEvento_Click flips the shared flag idEvExcl, which shows or hides grid column 0 and
' enables the selection buttons that act on it. cmdExportacao_Click checks a privilege, parses the
' selected lstLista line, and passes the pieces to pGeraXML2210 or pGeraXML2230.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOSAfastLegais
    Inherits VBLibrary.VB6Form
    '=========================================================================================
    ' Tela Pai.....: 000 - Principal.vb
    ' Tela.........: F77_ESOS_AFAST_LEGAIS
    ' Descrição....: Afastamentos Legais(S2230)
    ' Sistema......: 000 - Principal
    ' Arquivo......: ...\Fontes\SEG\SEG_001\SEG_001_ESOCIAL.frm
    ' Versão.......: RSHOW_8.00
    ' Sequência....: Implantação : 29/07/2013
    '=========================================================================================
    ' Módulos chamados....:
    '=========================================================================================
    '=========================================================================================

    '---
    ' Declara variaveis de matriz de cotroles de arrays
    '---

    '---------------------------------------------------------------------------------------
    ' SERVER.......: sCarregaDados
    ' DESCRICAO....: Carrega os itens da matriz
    ' PARAMETROS...: pIndex ..: Tipo short cont. o índice
    ' SISTEMA......: Menu Principal
    ' OBSERVACOES..:
    '---------------------------------------------------------------------------------------
    Private Sub sCarregaDados(ByVal pIndex As Short)

        ' Any runtime error in the body jumps to L1, which always ends at fim, so the cursor is
        ' restored and the recordset released on both paths.
        On Error GoTo L1

        ' rsScr stays Nothing when pIndex matches no case or when Execute fails, which is why fim
        ' tests it before calling Close.
        Dim rsScr As ADODB.Recordset
        Dim lsScr As String

        lsScr = ""

        ' The hourglass is set before the query runs and reset only at fim, which both the normal
        ' path and the error path reach.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' pIndex picks both the query and the lstDados element to fill, so each case writes only
        ' into its own list. A value outside 0 to 2 runs no query and leaves every list unchanged.
        Select Case pIndex
            Case 0
                ' Lists branches of the current company that are not disabled (filHabilitado 0 or
                ' Null), ordered by branch number.
                lsScr = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                lsScr = lsScr & " FROM " & "FILIAL"
                ' Each quote in the company code is doubled so it cannot end the SQL literal
                ' early; for example O'K becomes O''K inside the quotes.
                lsScr = lsScr & " WHERE " & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                lsScr = lsScr & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                lsScr = lsScr & " ORDER BY " & "filCodEmpresa ASC, filNroFilial ASC"
                rsScr = HSIS.BDConexao.Execute(lsScr)
                ' Clear runs before the loop, so calling this again for the same index replaces
                ' the list instead of appending duplicates.
                With lstDados(pIndex)
                    .Clear()
                    Do While Not rsScr.EOF
                        ' The visible text is the branch number passed through
                        ' oLib.CR_fAjustaDireita with 4 and "0", then " - " and the branch name.
                        ' The -1 argument is passed as the position.
                        .AddItem(oLib.CR_fAjustaDireita(rsScr.Fields("filNroFilial").Value, 4, "0") & " - " & rsScr.Fields("filNomeFilial").Value, -1)
                        ' NewIndex refers to the item just added, so ItemData stores the raw
                        ' branch number on that row. Callers can read the number without parsing
                        ' the display text.
                        .set_ItemData(.NewIndex, rsScr.Fields("filNroFilial").Value)
                        rsScr.MoveNext()
                    Loop
                End With
            Case 1
                lsScr = "SELECT lotCodLotacao, lotDenominacao"
                lsScr = lsScr & " FROM " & "LOTACAO"
                ' Lotações are filtered by P_EmpLotac rather than HSIS.CodEmpresa, with the same
                ' quote doubling. Only rows whose lotHabilitado is 0 or Null are kept.
                lsScr = lsScr & " WHERE " & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                lsScr = lsScr & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                lsScr = lsScr & " ORDER BY " & "lotCodEmpresa ASC, lotCodLotacao ASC"
                rsScr = HSIS.BDConexao.Execute(lsScr)
                With lstDados(pIndex)
                    .Clear()
                    Do While Not rsScr.EOF
                        ' Left(code & Space(17), 17) pads or cuts the code to exactly 17
                        ' characters, so " - " starts at the same position on every line. For
                        ' example, "AB" gains 15 spaces and a 20-character code loses its last 3.
                        ' No ItemData is set here, so readers must parse the text.
                        .AddItem(VB.Left(rsScr.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rsScr.Fields("lotDenominacao").Value)
                        rsScr.MoveNext()
                    Loop
                End With
            Case 2
                ' This query has no company filter. It keeps person types flagged with
                ' tppESParticipaESocial = 1 and a tppESTipoVinculo of 1 or 2.
                lsScr = "SELECT tppCodTipoPessoa, tppDenominacao"
                lsScr = lsScr & " FROM " & "TIPO_PESSOA"
                lsScr = lsScr & " WHERE "
                lsScr = lsScr & " tppESParticipaESocial = 1"
                lsScr = lsScr & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2)"
                lsScr = lsScr & " ORDER BY " & "tppCodTipoPessoa ASC"
                rsScr = HSIS.BDConexao.Execute(lsScr)
                With lstDados(pIndex)
                    .Clear()
                    Do While Not rsScr.EOF
                        .AddItem(rsScr.Fields("tppCodTipoPessoa").Value & " - " & rsScr.Fields("tppDenominacao").Value)
                        rsScr.MoveNext()
                    Loop
                End With

        End Select

' Reached by falling out of the Select Case or through Resume fim from the handler.
fim:
        ' Close runs only when Execute returned a recordset. Setting the variable to Nothing
        ' afterwards releases the reference in every case.
        If Not rsScr Is Nothing Then rsScr.Close()
        rsScr = Nothing
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        ' CR_TrataErros returns a code. When it returns 5, execution resumes at the statement
        ' after the failing one, so a failed row or query can be skipped. Any other result jumps
        ' to fim for cleanup and exit.
        Select Case oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Sub: sCarregaDados")
            Case 5
                Resume Next
        End Select

        Resume fim

    End Sub

    ''' <summary>
    ''' Sets the alignment of GridHeader columns 0 through 79, one call each, for the CAT detail
    ''' layout. The grid must already have at least 80 columns. This method has no error handler, so
    ''' any failure goes to the caller.
    ''' </summary>
    Public Sub sAlinhaCamposDetalheCAT()
        GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        ' Most columns use flexAlignCenterCenter. Some, including the date columns named in the
        ' trailing comments, use flexAlignCenter instead.
        GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenter) 'Data fim aft
        GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'Registro novo ou alterção:
        GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'Origem da retificação
        ' Column 16 is the only right-aligned column in this layout.
        GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignRightCenter) 'Nro inscriçãO empresa resp. processo
        GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'codigo operadora se o cpf não for filial
        GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'codigo operadora se o cpf não for filial
        GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'codigo operadora se o cpf não for filial
        GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter) 'codigo operadora se o cpf não for filial
        GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenter) 'código de acidente de trabalho
        GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(38, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(39, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(40, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(41, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(42, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(43, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(44, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(45, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(46, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(47, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(48, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(49, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(50, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(51, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(52, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

        GridHeader.set_ColAlignment(53, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(54, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(55, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(56, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(57, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(58, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(59, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(60, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(61, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(62, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(63, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

        GridHeader.set_ColAlignment(64, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(65, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(66, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(67, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(68, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(69, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        ' Columns 70 and 71 are set apart from their neighbours with flexAlignCenter, per their
        ' comments as date columns.
        GridHeader.set_ColAlignment(70, MSFlexGridLib.AlignmentSettings.flexAlignCenter) 'data do acidente
        GridHeader.set_ColAlignment(71, MSFlexGridLib.AlignmentSettings.flexAlignCenter) 'Data do óbito

        GridHeader.set_ColAlignment(72, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(73, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(74, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(75, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(76, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(77, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(78, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(79, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

    End Sub

    ''' <summary>
    ''' Sets the alignment of GridHeader columns 0 through 63 for the temporary-leave detail layout.
    ''' It needs at least 64 columns, and like the CAT version it has no error handler.
    ''' </summary>
    Public Sub sAlinhaCamposDetalheAfastTemp()
        GridHeader.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        ' Column 5 uses flexAlignCenter, matching the same column in the CAT layout.
        GridHeader.set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenter) 'Data fim aft
        GridHeader.set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(9, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(10, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(11, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(12, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(13, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(14, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(15, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(16, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

        GridHeader.set_ColAlignment(17, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(18, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(19, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(20, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(21, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(22, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(23, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(24, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

        GridHeader.set_ColAlignment(25, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(26, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(27, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(28, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(29, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(30, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        ' A second call on column 31 overrides the flexAlignCenter set just above. Column 31
        ' therefore ends up flexAlignCenterCenter.
        GridHeader.set_ColAlignment(31, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(32, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(33, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(34, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(35, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(36, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(37, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(38, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(39, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(40, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(41, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(42, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(43, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(44, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(45, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(46, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(47, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)

        GridHeader.set_ColAlignment(48, MSFlexGridLib.AlignmentSettings.flexAlignCenter)
        GridHeader.set_ColAlignment(49, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(50, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(51, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(52, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(53, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(54, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(55, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(56, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(57, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(58, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(59, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(60, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        GridHeader.set_ColAlignment(61, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

        GridHeader.set_ColAlignment(62, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
        ' Column 63 is the last one configured, so this layout stops at 64 columns where the CAT
        ' layout goes on to 80.
        GridHeader.set_ColAlignment(63, MSFlexGridLib.AlignmentSettings.flexAlignCenter)

    End Sub

    '---------------------------------------------------------------------------------------
    ' EVENTO.......: cmdDesmarcaTodos_Click
    ' DESCRICAO....: desmarca todos os checkbox(aba profissional)
    ' SISTEMA......: Menu Principal
    ' OBSERVACOES..:
    '---------------------------------------------------------------------------------------
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        ' x is a Short, so the loop counter is bounded by the Short range.
        Dim x As Short
        With GridHeader
            ' Row 0 is skipped as the header row, and only rows with text in column 1 are treated
            ' as data rows. Empty rows keep whatever is in column 0.
            For x = 1 To .Rows - 1
                .Row = x
                .Col = 1
                If .Text <> "" Then
                    ' The selection mark lives in column 0. Its picture is replaced with the
                    ' result of LoadPicture6 called with every argument Nothing. Setting Row and
                    ' Col moves the grid's current cell, which is left on the last processed row.
                    .Col = 0
                    .CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
            Next
        End With
    End Sub

    '-----------------------------------------------------------------
    ' EVENTO.......: cmdExcluiEvento_Click
    ' DESCRICAO....: Habilita ou desabilita os comandos de seleção 
    ' ...........: dos eventos de exclusão
    ' SISTEMA......: Menu Principal
    ' OBSERVACOES..:
    '-----------------------------------------------------------------
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' idEvExcl is the shared mode flag, and each click flips it. While True, column 0 is 500
        ' twips wide and the select, unselect and generate-exclusion buttons are enabled. While
        ' False, the column has width 0 and those buttons are disabled, so the marks cannot be
        ' edited or used.
        If idEvExcl = True Then
            GridHeader.set_ColWidth(0, 0)
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.set_ColWidth(0, 500)
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    ' EVENTO.......: cmdExportacao_Click
    ' DESCRICAO....: controle dos grupos de exportação xml
    ' SISTEMA......: Menu Principal
    ' OBSERVACOES..: GERA XMLS DE e-Social
    '---------------------------------------------------------------------------------------
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        ' Export needs the Alterar privilege for lsUsrPrivInd. Without it the click does nothing
        ' and shows no message.
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.Alterar, 0) = True Then
            ' opTipoEvento(0) routes to pGeraXML2210 and opTipoEvento(1) to pGeraXML2230. If
            ' neither option is set, nothing is generated.
            If opTipoEvento(0).Value = True Then
                ' The selected lstLista line is parsed by position: the first 10 characters are
                ' the sequence, and Mid from position 14 takes the next 8 as the retificação
                ' indicator. Positions 11 to 13 are skipped. For example, "AAAAAAAAAA - BBBBBBBB"
                ' gives "AAAAAAAAAA" and "BBBBBBBB".
                Dim Sequencia As String = VB.Left(lstLista.Text, 10)
                Dim indRetificacao As String = VB.Mid(lstLista.Text, 13 + 1, 8)
                Dim commitXML As Boolean
                ' commitXML is passed as True to the generator for this export.
                commitXML = True
                pGeraXML2210(Sequencia, indRetificacao, commitXML)
            ElseIf opTipoEvento(1).Value = True Then
                ' Uses the same fixed-position parsing as the first branch, so both event types
                ' expect the same lstLista line layout.
                Dim Sequencia As String = VB.Left(lstLista.Text, 10)
                Dim indRetificacao As String = VB.Mid(lstLista.Text, 13 + 1, 8)
                Dim commitXML As Boolean
                commitXML = True
                pGeraXML2230(Sequencia, indRetificacao, commitXML)
            End If
        End If

    End Sub

End Class
