' Two form routines live here: one fixes the horizontal and vertical alignment of every column of
' the GridHeader grid, and one fills lstLista with generation records of the ESO_S1010_TAB_RUBRICA
' table for the competency typed in txeCompet. The list routine reads txeCompet, checks it with
' the shared library validator, works out the first and last day of that month, then queries the
' database connection held in CR77LibLogin.HSIS. It filters by company and by the current eSocial
' environment value. Rows come back newest first, and reading stops at the first generation dated
' before the month began. Every exit path, including the error handler, passes through FimRotina,
' which closes the recordset and restores the default mouse pointer.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Sets a fixed alignment for each GridHeader column index from 0 to 187, one call per column
    ''' with no loop. If the grid's column count changes, this list must be changed to match,
    ''' because no column index is derived from the grid itself. Every setting is bottom-aligned
    ''' vertically except columns 29 and 154, which use right-center.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()

        ' Columns 0 through 28 are all centered except 4, 6 and 19, which are left-aligned; 21 to
        ' 24 form a left-aligned run.
        GridHeader.set_ColAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(6, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(7, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(8, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(9, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(10, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(11, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(12, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(13, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(14, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(15, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(16, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(17, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(18, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(19, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(20, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(21, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(22, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(23, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(24, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(25, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(26, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(27, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(28, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        ' Column 29 is the first of only two columns given flexAlignRightCenter; the other is
        ' column 154.
        GridHeader.set_ColAlignment(29, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        GridHeader.set_ColAlignment(30, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        ' From column 31 through 93 the settings alternate strictly: odd indices are left-aligned
        ' and even indices are centered, for example 31 left, 32 center, 33 left.
        GridHeader.set_ColAlignment(31, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(32, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(33, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(34, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(35, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(36, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(37, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(38, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(39, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(40, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(41, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(42, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(43, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(44, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(45, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(46, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(47, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(48, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(49, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(50, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(51, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(52, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(53, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(54, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(55, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(56, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(57, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(58, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(59, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(60, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(61, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(62, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(63, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(64, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(65, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(66, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(67, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(68, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(69, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(70, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(71, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(72, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(73, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(74, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(75, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(76, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(77, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(78, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(79, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(80, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(81, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(82, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(83, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(84, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(85, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(86, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(87, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(88, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(89, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(90, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(91, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(92, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(93, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        ' Columns 93 through 151 are all left-aligned, which breaks the alternating pattern above.
        GridHeader.set_ColAlignment(94, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(95, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(96, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(97, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(98, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(99, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(100, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(101, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(102, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(103, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(104, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(105, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(106, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(107, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(108, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(109, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(110, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(111, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(112, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(113, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(114, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(115, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(116, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(117, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(118, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(119, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(120, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(121, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(122, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(123, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(124, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(125, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(126, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(127, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(128, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(129, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(130, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(131, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(132, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(133, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(134, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(135, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(136, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(137, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(138, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(139, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(140, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(141, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(142, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(143, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(144, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(145, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(146, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(147, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(148, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(149, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(150, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(151, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        ' Columns 152 and 153 are centered and 154 is right-center. After that, 155 is left, 156
        ' is centered and 157 to 186 are all left-aligned.
        GridHeader.set_ColAlignment(152, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(153, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(154, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter)
        GridHeader.set_ColAlignment(155, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(156, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
        GridHeader.set_ColAlignment(157, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(158, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(159, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(160, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(161, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(162, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(163, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(164, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(165, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(166, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(167, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(168, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(169, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(170, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(171, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(172, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(173, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(174, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(175, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(176, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(177, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(178, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(179, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(180, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(181, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(182, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(183, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(184, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(185, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        GridHeader.set_ColAlignment(186, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        ' Column 187 is the last index set here and is centered; any column past 187 keeps
        ' whatever alignment the grid already had.
        GridHeader.set_ColAlignment(187, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)

    End Sub

    ''' <summary>
    ''' Rebuilds lstLista from the distinct generation date, time and branch number rows of
    ''' ESO_S1010_TAB_RUBRICA, reaching up to the end of the competency in txeCompet. It lists every
    ''' generation inside that month plus the single most recent one before it. It also disables
    ''' cmdExportacao and clears iExclGeracao every time it runs.
    ''' </summary>
    Private Sub sCarregaLista()
        ' Any runtime error, including a failed query or a failed number conversion, jumps to
        ' Erro, which shows the message and then resumes at FimRotina for cleanup.
        On Error GoTo Erro

        Dim hRs As ADODB.Recordset
        Dim sSql As String
        Dim sCompet As String
        ' In VB.NET a single As clause applies to every name in the list, so I, iAno, iMes and
        ' nUltimoDiaMes are all Short, and on the next line both date variables are Object.
        Dim I, iAno, iMes, nUltimoDiaMes As Short
        Dim dCompetencia, dUltimoDiaMes As Object

        ' These two resets run before any check, so even an empty or invalid competency leaves the
        ' export button disabled and iExclGeracao False.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        ' The rest of the routine runs only when the box returns exactly six characters. Otherwise
        ' nothing is queried and lstLista keeps its previous contents, because the Clear call sits
        ' inside this branch.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            ' Joins the first four characters (year) and the last two (month). For a six-character
            ' value this rebuilds the whole string, giving a compact year-then-month text for the
            ' validator.
            sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
            ' When the library rejects the competency, message 535 is shown, focus goes back to
            ' txeCompet and the routine skips straight to cleanup without touching the list.
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.Competencia_Valida Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo FimRotina
            End If
            ' The year and month are parsed again from the box rather than from sCompet. This runs
            ' only after validation, so CShort is expected to succeed here; a failure would still
            ' be caught by the error handler.
            iAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
            iMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))

            ' Builds the first day of the month as day/month/year text, padding the month to two
            ' digits with "0#", so month 3 becomes "03". This value is the lower limit used by the
            ' loop's stop test, not by the SQL.
            dCompetencia = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
            ' The last day of the month comes from the shared library. The next line turns it into
            ' a day/month/year text value that serves as the query's upper bound.
            nUltimoDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
            dUltimoDiaMes = VBLibrary.VB6Methods.Format6(CStr(nUltimoDiaMes) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

            ' The list is cleared only once the competency has passed validation, so a rejected
            ' entry leaves the old list visible.
            lstLista.Clear()

            ' DISTINCT means the same date and time appear once for each branch number. Two
            ' branches generated at the same moment give two list entries.
            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            sSql = sSql & " FROM ESO_S1010_TAB_RUBRICA"
            ' Single quotes in the company code are doubled so that the value stays a single SQL
            ' string literal inside the concatenated statement.
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

            ' Only an upper bound is set, so rows from all earlier months are also returned. The
            ' loop below decides how far back to read. The date literal is formatted for the
            ' database class in BDClasse, so the syntax follows the connected engine.
            sSql = sSql & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(dUltimoDiaMes, CR77LibLogin.HSIS.BDClasse)

            ' Restricts rows to the eSocial environment currently selected in the global
            ' gTipoAmbAtualeSocial value, which is concatenated into the statement unquoted.
            sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

            ' Newest first is required by the loop. The first row dated before the month start is
            ' then the latest earlier generation, and stopping there skips all older ones.
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            ' Runs on the shared login connection. An empty result leaves hRs at EOF, so the list
            ' simply stays empty.
            hRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
            If Not hRs.EOF Then
                I = 0
                Do Until hRs.EOF
                    ' Each entry reads date, then time, then the branch number padded to four
                    ' digits, for example branch 7 shows as "0007". Code that parses the selected
                    ' item must split on " - " in this order.
                    lstLista.AddItem(hRs.Fields("DataGeracao").Value & " - " & hRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(hRs.Fields("NroFilial").Value, "000#"))
                    ' DateDiff in days from DataGeracao to the month's first day is positive only
                    ' when the row predates the month. That row is added before the exit, so one
                    ' earlier generation is always kept. Example: rows dated day 20 and day 5 of
                    ' the month, then two rows from the previous month, list day 20, day 5 and
                    ' only the newer previous-month row. If several branches share that earlier
                    ' date and time, only the first one returned is listed.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", hRs.Fields("DataGeracao").Value, dCompetencia) > 0 Then Exit Do
                    hRs.MoveNext()
                    I = I + 1
                Loop
            End If


        End If

' Common cleanup point reached on normal completion, on a rejected competency and after an error.
FimRotina:
        ' hRs is still Nothing when the length check fails, when validation fails, or when an
        ' error occurs before Execute. The state check avoids closing a recordset that was never
        ' opened.
        If Not hRs Is Nothing Then
            If hRs.State = ADODB.ObjectStateEnum.adStateOpen Then hRs.Close()
        End If
        ' The mouse pointer is reset to the default on every exit path, so a wait cursor set by
        ' the caller does not stay on screen.
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' Shows the error number and description under the caption "Competência" through the
        ' library's error routine, then resumes at FimRotina so the recordset is still closed.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume FimRotina

    End Sub

End Class
