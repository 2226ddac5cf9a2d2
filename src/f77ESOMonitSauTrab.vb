' Shows which eSocial occupational-health generations (S-2220 monitoring or S-2221 toxicology)
' exist for a chosen month, and fills the branch, lotação and link-type pick lists used to filter
' them. The write-only properties must be set before the form activates: mTipoEvento picks the
' table and event code that sCarregaLista queries, and a non-empty midEvento makes Form_Activate
' list that single event instead. The update button reads company eSocial parameter 10 to choose
' between opening f77ESOIntegraSST and running Atualizacao_S2220_S2221 locally. sCarregaLista and
' sCarregaDados both free their recordset in a shared cleanup label and reset the mouse pointer,
' even after errors.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOMonitSauTrab
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    'Objeto de Negócio
    Private oExmMedPC As oExmMedicoPCNew

    'Parametrização do eSocial
    'Institui a classe de negócio modelo com os parâmetros específicos da filial do eSocial

    Private iExclGeracao As Boolean   'True = Excluindo arquivos gerados.

    Private iFilialResp As Short   'gvFilialResp
    Private idEvExcl As Boolean ' Tratar Período para Leitura
    Private dtIniValidade
    Private iTipoMatricula As Short     'Padrão o tipo de matrícula de acordo com a necessidade do cliente

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    ''' <summary>
    ''' Read by sCarregaLista: 1 lists S-2220 rows from ESO_MONIT_SAU_TRAB, and any other value
    ''' lists S-2221 rows from ESO_EXAME_TOX_TRAB.
    ''' </summary>
    Public WriteOnly Property CR_TipoEvento() As Integer
        Set(ByVal Value As Integer)
            mTipoEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value switches Form_Activate from the normal list to the one generation holding
    ''' this event ID.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Parameter 10 alone chooses the path; parameter 11 only adds a warning and does not
        ' change what happens next.
        If Trim(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 10)) = "S" Then
            If Trim(oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 11)) = "S" Then
                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - A geração automática de XML está ativada!", MsgBoxStyle.Information, "Integração dos eventos de SST")
            End If
            'chamar integração automática 
            If opTipoEvento(0).Value = True Then
                'Passar o tipo do Evento antes de abrir o formulário
                f77ESOIntegraSST.CR_IdEvento = "S2220"
            Else
                ' Any option other than index 0 counts as S-2221.
                f77ESOIntegraSST.CR_IdEvento = "S2221"
            End If
            ' The ID is assigned before Show so the integration form already has it when it opens.
            f77ESOIntegraSST.Show(0, Nothing)
        Else
            Atualizacao_S2220_S2221()
        End If
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' Activate runs each time the form regains focus, so with an ID set the list is rebuilt on
        ' every activation.
        If midEvento <> "" Then
            'Carrega uma determinada tela com base em um ID de evento selecionado em uma consulta
            'exemplo: Ficha individual cadastral, histórico de tabelas, históricos sequenciais
            sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Always reads ESO_MONIT_SAU_TRAB whatever mTipoEvento holds, and uses only the first matching
    ''' row.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim Sql As String
        Dim rs As ADODB.Recordset

        Sql = ""
        Sql = Sql & " SELECT *"
        Sql = Sql & " FROM ESO_MONIT_SAU_TRAB"
        ' Doubling single quotes keeps the ID inside one SQL string literal.
        Sql = Sql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(Sql, , 0)

        ' With no match the existing list is left as it was.
        If Not rs.EOF Then
            lstLista.Clear()
            ' Same item format as sCarregaLista, so both paths produce matching entries; branch 7
            ' shows as "0007".
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            lstLista.Selected(0) = True
        End If
        rs.Close()
        rs = Nothing


    End Sub

    Public Sub sCarregaLista()
        ' If the competence check fails, rs is never assigned, which is why the cleanup tests it
        ' for Nothing.
        On Error GoTo Trata_Erro

        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Dim II As Short
        Dim sAnoMes As String
        Dim iUltimoDiaMes As Short
        Dim iAno As Short
        Dim iMes As Short

        Dim vDtIni
        Dim vDtFim
        SSTab1.Tab = 0

        ' Exams and export stay disabled until the list is rebuilt and a generation is picked.
        cmdExames.Enabled = False
        cmdExportacao.Enabled = False

        iExclGeracao = False

        sMontaGrid()

        ' Any length other than 6 leaves the list and grid untouched, with no message.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            sAnoMes = Left((CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 4) & Right((CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2)
            ' An invalid competence shows message 535 and returns focus to the field without
            ' querying.
            If oLib.CR_fValidaCompetencia(sAnoMes) <> CRLib80.crEnumValCompetencia.crCOMPETValida Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                iAno = Left((CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 4)
                iMes = Right((CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)), 2)
                ' For month 3 this gives "01/03/yyyy", and vDtFim becomes "31/03/yyyy" when
                ' CR_fUltimoDiaMes returns 31.
                vDtIni = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
                'Obtem o último dia do mês                                               
                iUltimoDiaMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
                vDtFim = VBLibrary.VB6Methods.Format6(iUltimoDiaMes & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
                'Limpa a lista e disponibiliza as pastas para escolha pelo usuário
                lstLista.Clear()

                ' DISTINCT folds all rows sharing a generation date, time and branch into one list
                ' entry.
                sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                If mTipoEvento = 1 Then
                    sSQL = sSQL & " FROM ESO_MONIT_SAU_TRAB"
                Else
                    sSQL = sSQL & " FROM ESO_EXAME_TOX_TRAB"
                End If
                sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

                If mTipoEvento = 1 Then
                    sSQL = sSQL & " AND Evento = 'S-2220'"
                    ' CR_FormatData builds the date literal for the database kind in BDClasse;
                    ' both bounds are inclusive.
                    sSQL = sSQL & " AND DtGeracao  <= " & oLib.CR_FormatData(vDtFim, CR77LibLogin.HSIS.BDClasse)
                    sSQL = sSQL & " AND DtGeracao  >= " & oLib.CR_FormatData(vDtIni, CR77LibLogin.HSIS.BDClasse)
                Else
                    sSQL = sSQL & " AND Evento = 'S-2221'"
                    sSQL = sSQL & " AND DtGeracao  <= " & oLib.CR_FormatData(vDtFim, CR77LibLogin.HSIS.BDClasse)
                    sSQL = sSQL & " AND DtGeracao  >= " & oLib.CR_FormatData(vDtIni, CR77LibLogin.HSIS.BDClasse)
                End If

                'Filtra pelo Tipo de Ambiente
                sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

                ' Newest first, which the early exit below relies on.
                sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                If Not rs.EOF Then
                    II = 0
                    While Not rs.EOF
                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)

                        ' The row is added before this test, so the first row whose DataGeracao
                        ' falls before the month start is still listed, and then reading stops.
                        If VBLibrary.VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, vDtIni, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then Exit While
                        rs.MoveNext()
                        II = II + 1
                    End While
                End If
            End If
        End If

Trata_Fim:
        ' rs is Nothing when validation failed or the error came before Execute.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        ' Every error is reported, then cleanup runs; nothing resumes inside the query.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)

        Resume Trata_Fim

    End Sub


    ''' <summary>
    ''' The list is hidden while every item is set to pSel, then the cursor goes to item 0 if any
    ''' exist; an empty list keeps its ListIndex.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)

        Dim II As Short

        pList.Visible = False

        For II = 0 To pList.ListCount - 1
            pList.Selected(II) = pSel
        Next II

        pList.Visible = True

        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    'Carrega os dados para Filiais, Lotações
    Private Sub sCarregaDados(ByVal pIndex As Short)
        ' pIndex 0, 1 and 2 fill the matching lstDados entry; any other index queries nothing and
        ' only resets the pointer.
        On Error GoTo Trata_Erro

        Dim rs As ADODB.Recordset

        Dim iRetorno As Short
        Dim sSQL As String

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0  'Filiais
                sSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "FILIAL"
                sSQL = sSQL & " WHERE "
                sSQL = sSQL & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' A null filHabilitado is treated the same as 0.
                sSQL = sSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "filCodEmpresa ASC, filNroFilial ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                lstDados(pIndex).Clear()

                Do While Not rs.EOF
                    ' The number is padded to 4 digits with zeros (12 gives "0012 - name"), and
                    ' ItemData keeps the plain branch number for later lookups.
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rs.Fields("filNroFilial").Value
                    rs.MoveNext()
                Loop

            Case 1   'Lotação
                sSQL = "SELECT lotCodLotacao, lotDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "LOTACAO"
                sSQL = sSQL & " WHERE "
                ' Lotações are filtered by P_EmpLotac rather than the logged-in company code.
                sSQL = sSQL & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                sSQL = sSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                lstDados(pIndex).Clear()

                While Not rs.EOF
                    ' The code is padded or cut to 17 characters so denominations line up in one
                    ' column.
                    lstDados(pIndex).AddItem(Left((rs.Fields("lotCodlotacao").Value & Space(17)), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)
                    rs.MoveNext()
                End While

            Case 2   'Vinculo (Tipo de Pessoa)
                sSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSQL = sSQL & " FROM "
                sSQL = sSQL & "TIPO_PESSOA"
                sSQL = sSQL & " WHERE "
                ' Only person types flagged for eSocial and marked as an employment link are
                ' offered.
                sSQL = sSQL & " tppESParticipaESocial = 1"
                sSQL = sSQL & " AND tppESTipoVinculo = 1"
                sSQL = sSQL & " ORDER BY "
                sSQL = sSQL & "tppCodTipoPessoa ASC"
                rs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                lstDados(pIndex).Clear()

                While Not rs.EOF
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                End While

        End Select

Trata_Fim:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A return of 5 resumes at the statement after the failing one; any other value goes
        ' straight to cleanup.
        If iRetorno = 5 Then
            Resume Next
        Else
            Resume Trata_Fim
        End If


    End Sub


End Class
