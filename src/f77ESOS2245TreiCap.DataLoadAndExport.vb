' Lists the S-2245 records of the ESO_S2245_TREI_CAP table, grouped by generation date, time and
' branch, and passes the chosen group on for XML export. sCarregaLista fills lstLista for the
' month typed in txeCompet, and sCarregaTelaId fills it for one event id. Both write each line as
' "DataGeracao - HoraGeracao - NroFilial", and cmdExportacao_Click later reads that line back by
' character position. sCarregaDados fills the branch, lotação and person-type lists by index. The
' idEvExcl flag switches the grid's selection column and the exclusion buttons on and off
' together.
Partial Class f77ESOS2245TreiCap
    Inherits VBLibrary.VB6Form

#Region " Windows Form Designer generated code "

    Public WithEvents cmdExportacao As VBLibrary.VB6CommandButton
    Public WithEvents txeCompet As VBLibrary.VB6MaskEdBox
    Public WithEvents cmdSelecionaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdDesmarcaTodos As VBLibrary.VB6CommandButton
    Public WithEvents cmdGeraExclEvento As VBLibrary.VB6CommandButton
    Public WithEvents GridHeader As VBLibrary.VB6MSFlexGrid
    ''' <summary>
    ''' Each item is "DataGeracao - HoraGeracao - NroFilial", and cmdExportacao_Click cuts the
    ''' selected item by fixed positions, so the item layout and that parsing must change together.
    ''' </summary>
    Public WithEvents lstLista As VBLibrary.VB6ListBox
#End Region

#Region "Declara variaveis Locais"
#End Region

#Region "Funções Próprias do Form"
    ''' <summary>
    ''' Replaces the whole list with the first matching row only and preselects it, so an export can
    ''' run without the user picking a line; later rows for the same IdEvento are ignored.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim vSQL As String = ""

        vSQL = vSQL & " SELECT *"
        vSQL = vSQL & " FROM ESO_S2245_TREI_CAP"
        vSQL = vSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        With HSIS.BDConexao.Execute(vSQL)
            If Not .EOF() Then
                'Preenche Lista
                '================================================
                lstLista.Clear()
                lstLista.AddItem(.Fields("DataGeracao").Value & " - " & .Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(.Fields("NroFilial").Value, "000#", 0, 0), -1)
                lstLista.Selected(0) = True
                '================================================
            End If
        End With

    End Sub
    ''' <summary>
    ''' The export button stays disabled after this runs. If the competence does not have exactly
    ''' six characters, nothing is loaded and RD stays Nothing, which the cleanup at L0 allows for.
    ''' </summary>
    Public Sub sCarregaLista()
        '        ***********************************************************************************
        '        Sub: sCarregaLista - Carrega ListBox lstLista
        '        ***********************************************************************************
        On Error GoTo L1

        Dim RD As ADODB.Recordset
        Dim sSQL As String = ""
        Dim vNrIni As Short
        Dim vComp As String = ""
        Dim vMes, mFinalMes, vAno As Short
        Dim mDataIni, mDataFim

        cmdExportacao.Enabled = False
        iExclGeracao = False

        If VBLibrary.VB6Methods.Len6((CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet))) = 6 Then
            ' The first four characters are the year and the last two the month, so "202402" gives
            ' year 2024 and month 02.
            vComp = (Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & (Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)))
            If CR77Lib.oLib.CR_fValidaCompetencia(vComp) <> CRLib80.crEnumValCompetencia.ceCompOK Then
                x = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                vAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
                vMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))
                ' For 202402 this builds "01/02/2024"; mDataFim then uses the day returned by
                ' CR_fUltimoDiaMes, for example "29/02/2024" if it returns 29.
                mDataIni = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(vMes, "0#", 0, 0) & "/" & vAno, "dd/mm/yyyy", 0, 0)
                mFinalMes = CR77Lib.oLib.CR_fUltimoDiaMes(vMes, vAno)
                mDataFim = VBLibrary.VB6Methods.Format6(mFinalMes & "/" & VBLibrary.VB6Methods.Format6(vMes, "0#", 0, 0) & "/" & vAno, "dd/mm/yyyy", 0, 0)

                sMontaGrid()

                'Preenche Pronto para Envio
                '================================================
                lstLista.Clear()

                ' DISTINCT collapses the individual training rows into one line per generation
                ' batch, filtered by company, the current eSocial environment and a DtTreiCap
                ' inside the month.
                sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSQL = sSQL & " FROM ESO_S2245_TREI_CAP"
                sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND Evento = 'S-2245'"
                sSQL = sSQL & " AND DtTreiCap  <= " & CR77Lib.oLib.CR_FormatData(mDataFim, HSIS.BDClasse)
                sSQL = sSQL & " AND DtTreiCap  >= " & CR77Lib.oLib.CR_FormatData(mDataIni, HSIS.BDClasse)
                sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                RD = HSIS.BDConexao.Execute(sSQL)
                If Not RD.EOF Then
                    vNrIni = 0
                    'Preenche Lista

                    Do While Not RD.EOF
                        ' The item is added before the date test, so the first batch generated
                        ' before the month start is still listed, and the loop stops right after
                        ' it.
                        lstLista.AddItem(RD.Fields("DataGeracao").Value & " - " & RD.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(RD.Fields("NroFilial").Value, "000#", 0, 0), -1)
                        ' A positive day difference from DataGeracao to mDataIni means the
                        ' generation date is earlier than the first day of the month. Because rows
                        ' come newest first, all later rows are older still.
                        If VBLibrary.VB6VariantMethods.DateDiff6("d", RD.Fields("DataGeracao").Value, mDataIni, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            Exit Do
                        End If
                        RD.MoveNext()

                        vNrIni = vNrIni + 1
                    Loop

                End If
            End If

        End If
' The normal path and the error path (through Resume L0) both end here, so the recordset is always
' closed if one was opened.
L0:

        '================================================
        If Not RD Is Nothing Then
            RD.Close()
        End If
        RD = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The error is shown once and then control resumes at L0; the list keeps whatever items
        ' were added before the failure.
        x = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0))
        Resume L0

    End Sub
    ''' <summary>
    ''' The list is hidden during the loop so it is not redrawn once for every item. With an empty
    ''' list the loop does not run and the focus step is skipped.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)
        '********************************************************************************
        'Subrotina:     sMarcaDesmarcaTodos - Marca ou desmarca todos os itens de uma lista
        'Objetivo:      checkbox de uma ListBox
        'Parâmetros:    pList = nome da lista a ser preenchida
        '               pSel = True (Marca itens) False (Desmarca itens)
        'Retorno:       Nenhum
        '
        'Chamada:       Em qualquer evento
        '********************************************************************************
        Dim lin As Short

        'Desativa o list
        pList.Visible = 0

        'Marca/Desmarca itens
        For lin = 0 To pList.ListCount - 1
            pList.Selected(lin) = pSel
        Next lin

        'Ativa o list
        pList.Visible = 1

        'Posiciona o foco do list no primeiro item...
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' The pIndex value picks both the query and the target list: 0 fills branches, 1 fills
    ''' lotações and 2 fills person types. Any other value runs no query and only restores the mouse
    ''' pointer.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)

        '********************************************************************************
        'Sub:  sCarregaDados()
        'Obj:  Carrega Listas Filial, Lotações, Tipos de Pessoa
        '********************************************************************************
        On Error GoTo L1

        Dim RD As ADODB.Recordset
        Dim r As Short
        Dim sSQL As String = ""

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                'FILIAL
                '---------------------------------------
                sSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "FILIAL"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"

                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "filCodEmpresa ASC, filNroFilial ASC"

                RD = HSIS.BDConexao.Execute(sSQL)

                lstDados(pIndex).Clear()

                Do While Not RD.EOF
                    ' The branch number is also kept in ItemData, so callers can read the number
                    ' back without parsing the display text.
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(RD.Fields("filNroFilial").Value, 4, "0") & " - " & RD.Fields("filNomeFilial").Value, -1)
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = RD.Fields("filNroFilial").Value
                    RD.MoveNext()
                Loop
            Case 1
                'LOTACAO
                '---------------------------------------
                sSQL = "SELECT lotCodLotacao, lotDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "LOTACAO"
                sSQL = sSQL & " WHERE "
                ' Lotações are filtered by CR77Lib.P_EmpLotac, not by HSIS.CodEmpresa as branches
                ' are.
                sSQL = sSQL & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                sSQL = sSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"

                RD = HSIS.BDConexao.Execute(sSQL)

                lstDados(pIndex).Clear()

                Do While Not RD.EOF
                    ' The code is padded with spaces and then cut to 17 characters, so the
                    ' denominations start in the same column.
                    lstDados(pIndex).AddItem(Strings.Left(RD.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & RD.Fields("lotDenominacao").Value, -1)
                    RD.MoveNext()
                Loop
            Case 2 ' TIPOS DE PESSOA

                sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "TIPO_PESSOA"
                sSQL = sSQL & " WHERE "
                ' Only person types flagged as taking part in eSocial with an employment bond type
                ' of 1 are listed.
                sSQL = sSQL & " tppESParticipaESocial = 1"
                sSQL = sSQL & " AND tppESTipoVinculo = 1"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "tppCodTipoPessoa ASC"

                RD = HSIS.BDConexao.Execute(sSQL)

                lstDados(pIndex).Clear()

                Do While Not RD.EOF
                    lstDados(pIndex).AddItem(RD.Fields("tppCodTipoPessoa").Value & " - " & RD.Fields("tppDenominacao").Value, -1)
                    RD.MoveNext()
                Loop
        End Select
L0:
        If Not RD Is Nothing Then
            RD.Close()
        End If
        RD = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        r = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaDados")
        ' A result of 5 from CR_TrataErros makes execution continue at the statement after the one
        ' that failed. Any other result skips to the cleanup.
        If r = 5 Then
            Resume Next
        End If
        Resume L0

    End Sub

    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        Dim i As Short
        ' Row 0 is the header. Only rows with text in column 1 are touched, so blank rows are left
        ' alone.
        For i = 1 To GridHeader.Rows - 1

            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Loading a picture with no file gives an empty picture, which clears the mark
                ' drawn in column 0.
                GridHeader.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Each click toggles idEvExcl. Turning it on shows column 0 at width 500 and enables the
    ''' select, unmark and generate-exclusion buttons; turning it off hides the column at width 0
    ''' and disables all three.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl = True Then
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

#Region "Funções de Controles"
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click


        Dim mNroFilial As String
        Dim resp As Boolean
        Dim mDataGeracao As String

        ' The export stops silently if the user lacks the update privilege.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prvAtualizacao, 0) = False Then Exit Sub

        ' The first ten characters of the selected line are taken as the generation date. This
        ' relies on DataGeracao being written as a ten-character date when the line was built.
        mDataGeracao = Strings.Left(lstLista.Text, 10)
        ' Takes eight characters starting at position 14 of the selected line as the branch value
        ' passed on. The result depends on how long the date and time parts of the line are.
        mNroFilial = Mid(lstLista.Text, 14, 8)
        resp = True
        Call pGeraXML2245(mDataGeracao, mNroFilial, resp)
    End Sub
#End Region


End Class
