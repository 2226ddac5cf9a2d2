' Fills a list with the distinct generation batches (date, time, branch) recorded in
' ESO_CAD_TRABALHADOR for the competence month typed in txeCompet. One loader chooses S-2200 or
' S-2190 rows by mTipoEvento and filters them by DtGeracao. The other always reads S-2300 rows and
' filters them by DtAdmissao. Both loaders validate the competence text, turn it into the month's
' first and last day, run the query on the shared login connection and close the recordset at one
' common exit. Callers set the event id and the event type through the write-only properties
' before a loader runs, because the queries read mTipoEvento.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports ADODB
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend Partial Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos

    Dim DataChave As Date

    'para carregar parametros


    Dim iAnoFimValidade As Short
    Dim iMesFimValidade As Short

    ''' <summary>
    ''' Write-only, so the form reads the value back only through midEvento.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub sCarregaListaAdmissao()

        On Error GoTo L1

        Dim oRs As ADODB.Recordset

        Dim sSQL As String = ""

        Dim I As Short
        'UPGRADE_WARNING: Dim foi atualizado para ter um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        Dim sCompet As String = ""

        Dim iMes_Inicio As Short
        Dim iAno_Inicio As Short
        'UPGRADE_WARNING: Dim foi atualizado para ter um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        Dim dData_Inicio As Object = Nothing

        Dim iUltimoDia As Short
        'UPGRADE_WARNING: Dim foi atualizado para ter um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
        Dim dData_Final As Object = Nothing

        ' The export button is disabled while the list is rebuilt, and nothing in this method
        ' enables it again.
        cmdExportacao.Enabled = False

        iExclGeracao = False

        'Realiza consistência da Competência
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then
            ' Text that is not exactly 6 characters long exits silently; oRs is still Nothing, so
            ' the cleanup at L0 skips the close.
            GoTo L0
        End If
        ' The first four characters are taken as the year and the last two as the month, which
        ' gives the six-character code the validator expects.
        sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        'traço de referência,  fica no layout só não grava na DB

        If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo L0
        End If
        iAno_Inicio = CType(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4), Short)
        iMes_Inicio = CType(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2), Short)
        ' Builds the first day of the month as dd/mm/yyyy text; month 5 is padded to "05" by the
        ' "0#" format.
        dData_Inicio = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes_Inicio, "0#", 0, 0) & "/" & iAno_Inicio, "dd/mm/yyyy", 0, 0)
        iUltimoDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes_Inicio, iAno_Inicio)
        ' Builds the month's closing date the same way, using the day count returned by
        ' CR_fUltimoDiaMes.
        dData_Final = VB6Methods.Format6(iUltimoDia & "/" & VB6Methods.Format6(iMes_Inicio, "0#", 0, 0) & "/" & iAno_Inicio, "dd/mm/yyyy", 0, 0)

        lstLista.Clear()

        'Carrega Trabalhadores 
        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_CAD_TRABALHADOR"
        ' Doubling any single quote keeps the company code inside its SQL string literal.
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        ' Any type other than 2 or 4 adds no Evento condition, so rows of every event pass this
        ' filter.
        If mTipoEvento = 2 Then
            sSQL = sSQL & " AND Evento = 'S-2200'"
        ElseIf mTipoEvento = 4 Then
            sSQL = sSQL & " AND Evento = 'S-2190'"
        End If
        sSQL = sSQL & " AND cadIni = 'N'"
        ' Both bounds are inclusive, so the filter covers the whole competence month from day 1 to
        ' its last day.
        sSQL = sSQL & " AND DtGeracao  <= " & CR77Lib.oLib.CR_FormatData(dData_Final, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND DtGeracao  >= " & CR77Lib.oLib.CR_FormatData(dData_Inicio, CR77LibLogin.HSIS.BDClasse)
        ' Only rows from the current eSocial environment are listed.
        sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        ' The newest batch is listed first.
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then
            I = 0
            Do While Not oRs.EOF
                ' Each item reads "date - time - branch", with the branch padded to four digits,
                ' so branch 7 shows as "0007".
                lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                oRs.MoveNext()
                I = I + 1
            Loop
        End If
L0:
        ' This guard lets the early exits and the error path reach the same cleanup, whether or
        ' not the query ran.
        If Not oRs Is Nothing Then
            If oRs.State = ObjectStateEnum.adStateOpen Then oRs.Close()
        End If
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)
        ' After the error is shown, control returns to L0 so the recordset is still closed and the
        ' mouse pointer reset.
        Resume L0

    End Sub

    Private Sub sCarregaListaTrabSemVinc()
        Dim oRs As ADODB.Recordset
        Dim sSQL As String = ""
        Dim I As Short
        Dim sCompet As String = "", iMes_Inicio As Short, iAno_Inicio As Short, dData_Inicio As Object = Nothing, dData_Final As Object = Nothing, iUltimoDia As Short
        On Error GoTo L1
        cmdExportacao.Enabled = False
        iExclGeracao = False
        'Realiza consistência da Competência
        If VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then
            GoTo L0
        End If
        sCompet = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        'traço de referência,  fica no layout só não grava na DB

        If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo L0
        End If
        iAno_Inicio = CType(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4), Short)
        iMes_Inicio = CType(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2), Short)
        dData_Inicio = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes_Inicio, "0#", 0, 0) & "/" & iAno_Inicio, "dd/mm/yyyy", 0, 0)
        iUltimoDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes_Inicio, iAno_Inicio)
        dData_Final = VB6Methods.Format6(iUltimoDia & "/" & VB6Methods.Format6(iMes_Inicio, "0#", 0, 0) & "/" & iAno_Inicio, "dd/mm/yyyy", 0, 0)
        ' Unlike the admission loader, this one rebuilds the grid before it clears the list.
        sMontaGrid()
        lstLista.Clear()
        'Carrega Trabalhadores 
        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_CAD_TRABALHADOR"
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        ' The event is fixed here, so mTipoEvento only decides whether cadIni is filtered.
        sSQL = sSQL & " AND Evento = 'S-2300'"
        ' With type 3 only rows with cadIni = 'N' are listed; with any other type rows with any
        ' cadIni value are included.
        If mTipoEvento = 3 Then
            sSQL = sSQL & " AND cadIni = 'N'"
        End If
        ' The month is matched on the admission date, not on the generation date used by the other
        ' loader.
        sSQL = sSQL & " AND DtAdmissao  <= " & CR77Lib.oLib.CR_FormatData(dData_Final, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND DtAdmissao  >= " & CR77Lib.oLib.CR_FormatData(dData_Inicio, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

        If Not oRs.EOF Then
            I = 0
            Do While Not oRs.EOF
                lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                oRs.MoveNext()
                I = I + 1
            Loop
        End If
L0:
        If Not oRs Is Nothing Then
            If oRs.State = ObjectStateEnum.adStateOpen Then oRs.Close()
        End If
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        ' The routine name passed to the error display differs from this method's name.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaTravSemVincInicio", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' The value is stored in mTipoEvento, which both loaders read when they build their queries.
    ''' </summary>
    Public WriteOnly Property CR_TipoEvento() As Short
        Set
            mTipoEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets every item's Selected state to pSel, hiding the list while each item changes.
    ''' </summary>
    Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)
        Dim i As Short
        pList.Visible = False
        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next i
        pList.Visible = True
        ' After the loop the first item becomes current; an empty list keeps its ListIndex.
        If pList.ListCount > 0 Then pList.ListIndex = 0
    End Sub
End Class
