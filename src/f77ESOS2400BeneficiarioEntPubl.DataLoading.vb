' Loads the lists on this form from the database. When a form activation finds an event id set
' through CR_IdEvento, that single event from ESO_CAD_BENEFICIARIO is shown. sCarregaListaAltCad
' lists the distinct generations of the event type selected by mTipoAlteracao, limited to the
' competence month typed in txeCompet. sCarregaDados fills one of the lstDados lists with active
' branches, lotações or person types. sMarcaDesmarcaTodos checks or unchecks every item of a
' checked list.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.VB6Methods
Partial Class f77ESOS2400BeneficiarioEntPubl
    Inherits VBLibrary.VB6Form

    Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
    Public WithEvents Picture1 As VBLibrary.VB6PictureBox
    Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents lblTitLista As VBLibrary.VB6Label
    Public WithEvents fESOS2400BenefEntPublDep As f77ESOS2400BenefEntPublDep

    '------------------------------------------------------------------------------------------------
    'Identificador do evento a ser carregado na tela
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            ' The stored id is read by Form_Activate, which loads that event into the screen.
            midEvento = value
        End Set
    End Property
    '------------------------------------------------------------------------------------------------
    Private Sub Form_Activate() Handles Me.Activate
        ' An empty id loads nothing. This runs on every activation, so the event is reloaded each
        ' time the form is activated again.
        If midEvento <> "" Then sCarregaTelaId()
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub sCarregaTelaId()

        Dim sSql As String = ""
        Dim rsTmp As Recordset

        '------------------------------------------------------------------------------------------------

        'Faz a consulta do Evento

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_CAD_BENEFICIARIO"
        ' Doubling single quotes keeps the id inside the SQL string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        'Abre a consulta
        rsTmp = HSIS.BDConexao.Execute(sSql)

        'Verifica se há registros
        If Not (rsTmp.EOF) Then
            ' The stored event code decides which of the two option buttons is checked.
            If rsTmp.Fields("Evento").Value = "S-2400" Then opAlter(0).Value = True
            If rsTmp.Fields("Evento").Value = "S-2405" Then opAlter(1).Value = True
            lstLista.Clear()

            ' Only a value of 1 adds an entry, so for any other value the list is left empty after
            ' the Clear above.
            Select Case mTipoAlteracao

                Case 1   'S-2400

                    ' An entry reads "DataGeracao - HoraGeracao - branch", with the branch number
                    ' padded to four digits (7 becomes 0007). It is selected at once.
                    lstLista.AddItem(rsTmp.Fields("DataGeracao").Value & " - " & rsTmp.Fields("HoraGeracao").Value & " - " & Format6(rsTmp.Fields("NroFilial").Value, "000#", 0, 0), -1)
                    lstLista.Selected(0) = True
            End Select

        End If
        rsTmp.Close()

    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub sCarregaListaAltCad()

        Dim sSql As String = ""
        Dim rsTmp As Recordset
        Dim Linha As Int16

        On Error GoTo L1

        Dim vCompet As String = ""

        Dim iMesRef As Int16
        Dim iAnoRef As Int16
        Dim iDiasMes As Int16

        Dim iDataInicio As String = CStr(Nothing)
        Dim iDataFim As String = CStr(Nothing)

        Me.SSTab1.Tab = 0

        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' The competence text must be six characters long, with the year in the first four and the
        ' month in the last two (202402 for February 2024). Otherwise nothing is queried and the
        ' list is not cleared.
        If Len6(oModObj.GetTextBoxValue(txeCompet)) <> 6 Then GoTo L0

        vCompet = "" & VB.Left(oModObj.GetTextBoxValue(txeCompet), 4) & VB.Right(oModObj.GetTextBoxValue(txeCompet), 2)

        ' A True result is treated as an invalid competence: message 535 is shown, focus returns
        ' to the field and the load stops.
        If oLib.CR_fValidaCompetencia(vCompet) Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            Me.txeCompet.SetFocus()
            GoTo L0
        End If

        iAnoRef = CShort(VB.Left(oModObj.GetTextBoxValue(txeCompet), 4))
        iMesRef = CShort(VB.Right(oModObj.GetTextBoxValue(txeCompet), 2))
        ' For 202402, iDataInicio is "01/02/2024". If CR_fUltimoDiaMes returns 29, iDataFim
        ' becomes "29/02/2024". Together these give the inclusive date range used in the WHERE
        ' clause below.
        iDataInicio = Format6("01/" & Format6(iMesRef, "0#", 0, 0) & "/" & CStr(iAnoRef), "dd/mm/yyyy", 0, 0)
        iDiasMes = oLib.CR_fUltimoDiaMes(iMesRef, iAnoRef)

        iDataFim = Format6(CStr(iDiasMes) & "/" & Format6(iMesRef, "0#", 0, 0) & "/" & CStr(iAnoRef), "dd/mm/yyyy", 0, 0)

        sMontaGrid()


        lstLista.Clear()
        sSql = ""
        sSql = sSql & "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSql = sSql & " FROM ESO_CAD_BENEFICIARIO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        ' mTipoAlteracao 1 lists S-2400 generations and any other value lists S-2405.
        If mTipoAlteracao = 1 Then
            sSql = sSql & " AND Evento = 'S-2400'"
        Else
            sSql = sSql & " AND Evento = 'S-2405'"
        End If

        ' Both bounds are inclusive. CR_FormatData renders each date in the syntax of the database
        ' class in HSIS.BDClasse.
        sSql = sSql & " AND DtGeracao  <= " & oLib.CR_FormatData(iDataFim, HSIS.BDClasse)
        sSql = sSql & " AND DtGeracao  >= " & oLib.CR_FormatData(iDataInicio, HSIS.BDClasse)
        sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        ' The newest generations come first, which the early exit in the loop below relies on.
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        rsTmp = HSIS.BDConexao.Execute(sSql)
        If rsTmp.EOF = False Then
            Linha = 0
            Do While rsTmp.EOF = False
                lstLista.AddItem(rsTmp.Fields("DataGeracao").Value & " - " & rsTmp.Fields("HoraGeracao").Value & " - " & Format6(rsTmp.Fields("NroFilial").Value, "000#", 0, 0), -1)

                ' A positive day difference means this generation date falls before the first day
                ' of the month. The loop then stops, but that row has already been added to the
                ' list.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", rsTmp.Fields("DataGeracao").Value, iDataInicio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    Exit Do
                End If

                rsTmp.MoveNext()
                Linha += 1
            Loop
        End If

L0:
        ' rsTmp is still Nothing when the method jumps here before the query runs, so the close is
        ' guarded.
        If Not rsTmp Is Nothing Then rsTmp.Close()
        rsTmp = Nothing
        MousePointer = 0
        Exit Sub

L1:
        ' Any error is reported with this routine's label, and the method then resumes at the
        ' shared cleanup.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAlteraçõesCadastrais", 0)
        Resume L0


    End Sub
    '------------------------------------------------------------------------------------------------
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, _
                                   ByVal pSel As Boolean)
        Dim vListCont As Int16 = 0
        ' The list is hidden during the loop and shown again afterwards. The first item is then
        ' made current if any exists.
        pList.Visible = False
        For vListCont = 0 To pList.ListCount - 1
            pList.Selected(vListCont) = pSel
        Next
        pList.Visible = True
        If pList.ListCount > 0 Then pList.ListIndex = 0
        Exit Sub
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub sCarregaDados(ByVal pIndex As Int16)
        Dim rs As Recordset
        Dim R As Int16
        Dim sSql As String = ""

        On Error GoTo L1

        ' The wait pointer (11) is reset to the default (0) in the cleanup at L0.
        MousePointer = 11

        Select Case pIndex

            Case 0 'Filiais Ativas

                sSql = "SELECT " _
                     & "filCodEmpresa" & ", " _
                     & "filNroFilial" & ", " _
                     & "filNomeFilial" _
                     & " FROM " & "FILIAL" _
                     & " WHERE " _
                     & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'" _
                     & " AND (filHabilitado = 0 OR filHabilitado Is Null)" _
                     & " ORDER BY " _
                     & "filCodEmpresa ASC" & ", " _
                     & "filNroFilial ASC"
                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                Do While rs.EOF = False
                    ' The branch number is zero-padded to four characters so that entries sort and
                    ' align consistently.
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(CStr(rs.Fields("filNroFilial").Value), 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)

                    'Armazena o NroFilial no ItemData.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = CInt(rs.Fields("filNroFilial").Value)

                    rs.MoveNext()
                Loop


            Case 1 'Lotações

                ' Lotações are filtered by P_EmpLotac rather than by HSIS.CodEmpresa, and only
                ' enabled rows (flag 0 or null) are listed.
                sSql = "SELECT " _
                           & "lotCodLotacao" & ", " _
                           & "lotDenominacao" _
                           & " FROM " & "LOTACAO" _
                           & " WHERE " _
                           & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'" _
                           & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)" _
                           & " ORDER BY " _
                           & "lotCodEmpresa ASC" & ", " _
                           & "lotCodLotacao ASC"

                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                Do While rs.EOF = False
                    ' The lotação code is padded or cut to 17 characters so that the descriptions
                    ' line up in the list.
                    lstDados(pIndex).AddItem(VB.Left(rs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rs.Fields("lotDenominacao").Value, -1)

                    rs.MoveNext()
                Loop


            Case 2 'Tipo Pessoas

                ' Only person types flagged as taking part (tppESParticipaESocial = 1) are listed.
                sSql = "SELECT " _
                      & "tppCodTipoPessoa" & ", " _
                      & "tppDenominacao" _
                      & " FROM " & "TIPO_PESSOA" _
                      & " WHERE " _
                      & " tppESParticipaESocial = 1" _
                      & " ORDER BY " _
                      & "tppCodTipoPessoa ASC"
                rs = HSIS.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                Do While rs.EOF = False
                    lstDados(pIndex).AddItem(rs.Fields("tppCodTipoPessoa").Value & " - " & rs.Fields("tppDenominacao").Value, -1)
                    rs.MoveNext()
                Loop

        End Select

L0:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        MousePointer = 0
        Exit Sub

L1:
        R = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaDados")
        ' When CR_TrataErros returns 5, execution continues with the statement after the one that
        ' failed. Any other result goes to the cleanup.
        If R = 5 Then Resume Next
        Resume L0

    End Sub
End Class
