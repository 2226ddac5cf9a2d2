' Lists, edits and deletes the monthly S-1250 production acquisition records kept in
' ESO_S1250_MENSAL_AQS_PRODUCAO. It also turns grid rows marked by the user into S-3000 exclusion
' events. Typing a six-character competence fills lstLista with that month's generation stamps.
' Clicking an item refreshes the grid through CmdBusca_Click, and clicking a grid row loads its
' record into the four txCampo boxes. The handlers share oEsoS1250 as one working record, so each
' handler sets its key fields from the selected grid row before calling MontaSet, BuscaChave,
' Salva or Exclui. The iExclGeracao flag decides whether the toolbar delete removes a whole
' generation or a single event.
Imports ADODB
Imports VBLibrary

Partial Class f77ESOS1250MensalAqsProducao
    Inherits VB6Form

#Region "Controles de formulários"
    ''' <summary>
    ''' Walks every grid row marked with picOk in column 0. For each one it stores Exportado "E" on
    ''' the S-1250 record and writes a matching exclusion event into oExclEventos, skipping any
    ''' event that already exists.
    ''' </summary>
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim HoraInicial As Double

        Dim dDataMsg As Date    'Date
        Dim sHoraMsg As String   'String
        Dim bGerado As Boolean   'Boolean

        ' Waits until Timer6 passes the start by more than one second, or wraps at midnight,
        ' before the stamp is taken. Runs made one after another therefore never share the same
        ' date and hh:mm:ss generation stamp.
        HoraInicial = VB6Methods.Timer6()
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > HoraInicial + 1 Or VB6Methods.Timer6() < HoraInicial

        ' The stamp is taken once, outside the loop, so every exclusion event written by one click
        ' shares the same date and time.
        dDataMsg = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        sHoraMsg = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        Dim i As Short
        Dim ik As Short

        bGerado = False
        ' Row 0 is the grid header, so data rows start at 1.
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 0

            'Verifica se é para incluir na exclusão
            If GridHeader.CellPicture Is picOk.Picture Then
                ' ik counts the marked rows; when it stays 0 the user gets a critical message and
                ' the grid is not refreshed.
                ik = ik + 1

                With oEsoS1250
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    ' Competence comes from the text box, not the grid: "202403" gives "2024" &
                    ' "03", which is 202403.
                    .Competencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                    .InscricaoAdq = GridHeader.get_TextMatrix(GridHeader.RowSel, 42)
                    .InscricaoProdutor = GridHeader.get_TextMatrix(GridHeader.RowSel, 43)
                    .serieNF = GridHeader.get_TextMatrix(GridHeader.RowSel, 33)
                    .numDoctoNF = GridHeader.get_TextMatrix(GridHeader.RowSel, 34)
                    .TotalSet = False
                    .MontaSet()
                    ' The record is changed and an exclusion written only when MontaSet reports
                    ' Retorno 0; otherwise the row is silently skipped.
                    If .Retorno = 0 Then
                        .BuscaChave()

                        .Exportado = "E"

                        ' Salva(2) runs here on a record located by BuscaChave. Salva(1) below
                        ' runs only for an exclusion whose key was not found.
                        .Salva(2)

                        With oExclEventos
                            .DataGeracao = dDataMsg
                            .HoraGeracao = sHoraMsg
                            .CodEmpresa = oEsoS1250.CodEmpresa
                            .NroFilial = oEsoS1250.NroFilial
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = oEsoS1250.Evento
                            .versao = oEsoS1250.verProc
                            .tpAmb = oEsoS1250.tpAmb
                            .procEmi = oEsoS1250.procEmi
                            .verProc = oEsoS1250.verProc
                            .tpInscricao = oEsoS1250.tpInscricao
                            .nrInscricao = oEsoS1250.nrInscricao
                            ' The receipt returned for the original S-1250 event becomes the
                            ' receipt the exclusion refers to, which ties the two records
                            ' together.
                            .nrReciboEvento = oEsoS1250.nrReciboRetorno

                            .cpfTrab = ""
                            .nisTrab = ""
                            .indApuracao = 0
                            .perApuracao = oEsoS1250.perApuracao
                            .nrReciboRetorno = ""

                            ' The key lookup prevents duplicates: an idEvento is requested and the
                            ' event saved only when no exclusion with this key exists. Only then
                            ' is bGerado set.
                            If Not .BuscaChave Then
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")

                                .Salva(1)

                                bGerado = True
                            End If
                        End With 'oExclEventos
                    End If
                End With
            End If
        Next i

        ' When nothing was marked, bGerado stays False, so only the "nothing selected" message
        ' below appears.
        If bGerado Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        If ik = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' Refreshes the grid so the new Exportado values and marks are shown.
        CmdBusca_Click()
    End Sub

    ''' <summary>
    ''' Marks column 0 with picOk on every qualifying row. Rows with a blank column 1 are empty
    ''' filler rows and are skipped without a warning.
    ''' </summary>
    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim i As Short
        Dim bAlerta As Boolean   'Flag para alerta

        bAlerta = False
        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            If Trim(GridHeader.get_TextMatrix(GridHeader.Row, 1)) = "" Then Continue For

            ' A row qualifies only if column 8 is "S" and column 54 is not blank. The warning is
            ' shown at most once per click, however many rows fail.
            If GridHeader.get_TextMatrix(GridHeader.Row, 8) <> "S" Or Trim(GridHeader.get_TextMatrix(GridHeader.Row, 54)) = "" Then
                If Not bAlerta Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    bAlerta = True
                End If
                Continue For
            End If

            GridHeader.Col = 0
            GridHeader.CellPicture = picOk.Picture
        Next i
    End Sub

    ''' <summary>
    ''' Dispatches on the toolbar button key. Any runtime error shows a message and resumes at
    ''' TrataSaida, which restores the mouse pointer.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TratErro
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211150")
                ' Clearing iExclGeracao makes a later EXCLUI delete the single selected event
                ' instead of the whole generation.
                iExclGeracao = False

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Without the add/change privilege the handler leaves before anything is read or
                ' written.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.xtePriv_AltInc, 0) Then Exit Sub

                With oEsoS1250
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(Strings.Left(txeCompet.Text, 4) & Strings.Right(txeCompet.Text, 2))
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                    ' The key comes from the selected grid row and the new values from the edit
                    ' boxes. A non-numeric txCampo(2) makes CShort raise, which sends control to
                    ' TratErro with nothing saved.
                    .idEvento = GridHeader.get_TextMatrix(GridHeader.RowSel, 11)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = CShort(txCampo(2).Text)
                    .nrRecibo = txCampo(3).Text

                    .TotalSet = True

                    .BuscaChave()
                    .Salva(2)

                    ' The audit entry and the grid refresh happen only when the save reports
                    ' Retorno 0.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1250 Mensal Aqs. Produção/Edita/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))

                        CmdBusca_Click()

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.xtMarTodo_Col)
                    End If
                End With

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.xtePriv_Exc, 0) Then Exit Sub

                ' When a list item was clicked, the prompt names the whole generation. For an item
                ' shaped "dd/mm/yyyy - hh:mm:ss - 0001", Left 10 is the date, " - " fills
                ' characters 11 to 13, and Mid(14, 8) is the time.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & _
                            Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                Else
                    ' Answering anything but Yes leaves the Select and passes through TrataSaida,
                    ' so the pointer is still reset.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' With no data row selected (RowSel 0 is the header), the first data row supplies
                ' the key.
                If GridHeader.RowSel <= 0 Then GridHeader.RowSel = 1

                With oEsoS1250
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    ' Competence is read from grid column 4 with its slash removed: "2024/03"
                    ' becomes "202403", which is 202403. Val yields 0 for blank text.
                    .Competencia = CInt(Val(Replace(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), "/", "")))
                    .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))

                    ' The event id is left empty for a whole-generation deletion and taken from
                    ' column 11 for a single event.
                    If iExclGeracao Then
                        .idEvento = ""
                    Else
                        .idEvento = GridHeader.get_TextMatrix(GridHeader.RowSel, 11)
                    End If

                    .Exclui()

                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1250 Mensal Aqs. Produção/Exclui/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))

                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.xtMarTodo_Col)

                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' After a whole-generation delete the list is reloaded, because that generation's
                ' item may no longer exist. A single delete only refreshes the grid.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
        End Select

TrataSaida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TratErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' Gives every data object the shared connection and database class before any query runs.
    ''' Locks the edit boxes and builds the grid, then fills the competence box last, since its
    ''' Change handler queries the database.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)

        Me.Icon = FMDI.Icon

        'seta a posição do form
        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = L_LIB.P_Priv.AquiProd

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1250
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oEsoGpsAqs.BDConexao = HSIS.BDConexao
        oEsoGpsAqs.BDClasse = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        ' ReDim (7) gives indexes 0 to 7. Entries 1 to 7 hold codes 0 to 6, so code n sits at
        ' index n + 1 and index 0 stays unused.
        ReDim vtESIndAqs(7)
        vtESIndAqs(1).CodTipo = 0
        vtESIndAqs(1).DenTipo = "0-Não se aplica"

        vtESIndAqs(2).CodTipo = 1
        vtESIndAqs(2).DenTipo = "1-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral"

        vtESIndAqs(3).CodTipo = 2
        vtESIndAqs(3).DenTipo = "2-Aquisição da produção de prod. rural pessoa física ou seg. esp. em geral por Entidade do PAA"

        vtESIndAqs(4).CodTipo = 3
        vtESIndAqs(4).DenTipo = "3-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA"

        vtESIndAqs(5).CodTipo = 4
        vtESIndAqs(5).DenTipo = "4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)"

        vtESIndAqs(6).CodTipo = 5
        vtESIndAqs(6).DenTipo = "5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"

        vtESIndAqs(7).CodTipo = 6
        vtESIndAqs(7).DenTipo = "6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)"


        sMontaGrid()

        sBloqueiaCampos(True)

        sDefineTamCampo()

        ' Defaults to the current month; March 2024 gives "2024" & "03", which is "202403".
        txeCompet.Text = CStr(Year(Today)) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
    End Sub

    ''' <summary>
    ''' A blank column 3 means an empty row, so the exclusion button is disabled and nothing loads.
    ''' Otherwise, in exclusion-marking mode, the click toggles the row's mark. The record is then
    ''' loaded into the edit boxes.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TratErro
        With GridHeader
            .Col = 3
            If Trim(.Text) = "" Then
                cmdExcluiEvento.Enabled = False

                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.xtMarTodo_Col)

                Exit Sub
            Else
                .Col = 34
            End If
        End With
        'Atualiza o cell da coluna marcar exclusão
        If idEvExcl And cmdExcluiEvento.Enabled Then
            GridHeader.Col = 1

            ' A row without a generation date has no record to toggle or load.
            If GridHeader.Text = "" Then Exit Sub

            ' This test treats an empty or blank column 54 as a missing receipt.
            If GridHeader.get_TextMatrix(GridHeader.RowSel, 8) <> "S" Or Trim(GridHeader.get_TextMatrix(GridHeader.RowSel, 54)) = "" Then
                VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")

                'Mantém todos desmarcados
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            Else
                GridHeader.Col = 0
                ' Clicking a marked row clears its mark, and clicking an unmarked row sets it.
                If GridHeader.CellPicture Is picOk.Picture Then
                    GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        End If
        cmdExcluiEvento.Enabled = True

        With oEsoS1250
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            ' Builds the competence from the first four and last two characters of column 4;
            ' "2024/03" gives 202403.
            .Competencia = CInt(Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & Strings.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2))
            .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
            ' Only the first character of column 12 is used: "1 - Mensal" would give 1.
            .indApuracao = CShort(Strings.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 12), 1))
            .perApuracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 13)
            .idEvento = GridHeader.get_TextMatrix(GridHeader.RowSel, 11)
            .InscricaoAdq = GridHeader.get_TextMatrix(GridHeader.RowSel, 42)
            .InscricaoProdutor = GridHeader.get_TextMatrix(GridHeader.RowSel, 43)
            .serieNF = GridHeader.get_TextMatrix(GridHeader.RowSel, 33)
            .numDoctoNF = GridHeader.get_TextMatrix(GridHeader.RowSel, 34)
            .TotalSet = False
            .MontaSet()
            ' If MontaSet fails, the boxes keep their previous values and the toolbar is left as
            ' it was. Exit Sub also skips the row reselection below.
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = CStr(.indRetificacao)
            txCampo(3).Text = .nrRecibo
        End With

        CRTBAR1.CR_SetBarra("2122200")

TrataSaida:
        ' Selecting from column 0 to the last column highlights the whole row again after the
        ' handler moved Col around.
        GridHeader.Col = 0
        GridHeader.ColSel = GridHeader.Cols - 1

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TratErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume TrataSaida
        Resume
    End Sub

    ''' <summary>
    ''' Opens the communication summary for the event in column 11, then unlocks the edit boxes as
    ''' EDITA does. Double-clicking a row without a generation date does neither.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.xtMarTodo_Col)

                Exit Sub
            Else
                .Col = 11
            End If

            ' The event id must be set before Show so the panel opens on this event; Show with 0
            ' opens it modeless.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)

            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211350")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Resets exclusion-marking mode and disables its buttons. When the list has items it refreshes
    ''' the grid and sets iExclGeracao, so the toolbar delete now targets the clicked generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every keystroke; sCarregaLista queries only once the text is six characters long.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()

    End Sub

    ''' <summary>
    ''' Fills lstLista with the distinct generation stamps and branches of the typed competence,
    ''' newest first, for the current company and eSocial environment. It clears the grid and the
    ''' generation-delete flag first.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo TratErro
        Dim rs As Recordset

        Dim sSql As String

        Dim i As Short
        Dim sComp As String
        Dim iAno As Short
        Dim iMes As Short
        Dim iUltimo As Short

        Dim dData As Object
        Dim dDataComp As Object

        cmdExportacao.Enabled = False

        iExclGeracao = False

        sMontaGrid()

        ' Shorter or longer text only clears the grid. Six characters such as "202403" are
        ' validated as a year and month before any query.
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            sComp = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            If oLib.CR_fValidaCompetencia(sComp) <> CRLib80.crEnumValCompetencia.VAL_COMPETENCIA_OK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                iAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
                iMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))

                ' dData is the first day of the competence and dDataComp is the day
                ' CR_fUltimoDiaMes returns for that month. The query uses only the year and month
                ' of dDataComp, so February 2024 filters on Competencia 202402.
                dData = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

                iUltimo = oLib.CR_fUltimoDiaMes(iMes, iAno)
                dDataComp = VB6Methods.Format6(iUltimo & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
                lstLista.Clear()

                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_S1250_MENSAL_AQS_PRODUCAO"
                ' Doubling single quotes keeps a quote in the company code inside the SQL string
                ' literal.
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND Competencia = " & CStr(Year(CDate(dDataComp))) & VB6Methods.Format6(Month(CDate(dDataComp)), "0#", 0, 0)
                sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
                rs = HSIS.BDConexao.Execute(sSql, , 0)

                If Not rs.EOF Then

                    i = 0

                    Do While Not rs.EOF
                        ' Each item reads "date - time - branch", with the branch padded to four
                        ' digits: 1 becomes "0001".
                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)

                        ' A generation dated before the first day of the competence gives a
                        ' positive day difference. It is still added, but because rows come newest
                        ' first, the loop stops there and older generations are left out.
                        If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then Exit Do

                        rs.MoveNext()

                        i = i + 1
                    Loop
                End If

            End If

        End If

TrataSaida:
        ' Both the normal path and the error path close the recordset here if it was opened.
        If Not rs Is Nothing Then
            If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
        End If
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TratErro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' Selecting the first seven characters lets typing replace the whole competence.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7

    End Sub
#End Region

#Region "Manipulação de Formulário"

    '---------------------------------------------------------------
    'Bloqueia ou desbloqueia todos os campos
    '---------------------------------------------------------------
    Private Sub sBloqueiaCampos(ByVal pTipo As Boolean)
        ' Passing True locks the four edit boxes and passing False unlocks them.
        Dim i As Short

        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next
    End Sub

    '---------------------------------------------------------------------------------------
    'Define os tamanhos da primeira GRID e Seta o valores máximos que podem ser inseridos
    '---------------------------------------------------------------------------------------
    Public Sub sDefineTamCampo()
        ' The three flag boxes take one character each, which keeps txCampo(2) to a single digit
        ' for CShort. The receipt box allows up to 40 characters.
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 40

    End Sub

    '---------------------------------------------------------------
    'Limpa os campos
    '---------------------------------------------------------------
    Private Sub sLimpaCampos()
        Dim i As Short

        'Limpa os campos do cabeçalho
        For i = 0 To 3
            txCampo(i).Text = ""
        Next i

    End Sub

#End Region
End Class
