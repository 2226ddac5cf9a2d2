' A form that lists and selects generated payment records from ESO_S1210_PAGTO_REND_TRAB.
' sCarregaLista validates the competence typed in txeCompet and fills lstLista with one "date -
' time - branch" entry per distinct generation for the current company and environment, newest
' first. When an event id is set through CR_IdEvento, each activation reloads that event's row,
' copies its competence into txeCompet and ticks the matching lstLista entries. Two query helpers
' read payroll detail: one tests whether a rubric belongs to a group and subgroup in a given
' payroll, and the other returns a rubric's value paid within a date range.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Management
Imports System.Text
Imports HAssinaXML

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS1210PagtoRendTrab
    Inherits VBLibrary.VB6Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    Dim X As Short 'utilizada para retorno de funcoes publicas (CR_ExibeErros, CR_Msg)

    ''' <summary>
    ''' Reset to False every time sCarregaLista reloads the list.
    ''' </summary>
    Dim iExclGeracao As Boolean
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short

    Dim idEvExcl As Boolean
    Dim dtIniValidade As String

    Dim iTipoMatricula As Short

    Dim idRubDiasTrabCI As Short

    ''' <summary>
    ''' Stores the event id that Form_Activate uses to reload a saved event; setting it to "" turns
    ''' that reload off.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Activation can happen many times, so the reload and list selection repeat whenever the form
    ''' regains focus while an event id is set.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    ''' <summary>
    ''' Only ticks entries already present in lstLista and never clears earlier ticks; it sets
    ''' txeCompet but does not rebuild the list. A failed query is not handled here and propagates
    ''' to the caller.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim oRs As Recordset

        Dim sSQL As String
        sSQL = ""
        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_S1210_PAGTO_REND_TRAB"
        ' Single quotes are doubled so the id stays inside the SQL string literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
        If Not oRs.EOF Then

            With oEsoS1210RendTrab


                Me.txeCompet.Text = oRs.Fields.Item("Competencia").Value

                Dim i As Integer
                For i = 0 To lstLista.ListCount - 1
                    ' Relies on the entry layout built by sCarregaLista, "dd/mm/yyyy - hh:mm:ss -
                    ' 0012": characters 1–10 hold the date, 14–21 the time and 25–28 the
                    ' zero-padded branch, which Val turns into 12 for the comparison.
                    If VBLibrary.VB6Methods.CDate6(VB.Left(lstLista.List(i), 10)) = oRs.Fields.Item("DataGeracao").Value _
                            AndAlso Mid(lstLista.List(i), 14, 8) = oRs.Fields.Item("HoraGeracao").Value _
                            AndAlso Val(Mid(lstLista.List(i), 25, 4)) = oRs.Fields.Item("NroFilial").Value Then
                        ' Every entry matching all three fields is ticked, not just the first.
                        lstLista.Selected(i) = True
                    End If
                Next

                ' These buttons stay disabled while a saved event is shown.
                Me.cmdRubricas.Enabled = False
                Me.CmdPagtoAntESocial.Enabled = False


            End With

        End If

        oRs.Close()
        oRs = Nothing


    End Sub

    ''' <summary>
    ''' Returns True when at least one detail row exists for this payroll key whose rubric is
    ''' pCodRubrica and sits in the given group and subgroup; the monetary value itself is never
    ''' read. Any error is logged and yields False.
    ''' </summary>
    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer,
                                          ByVal pCompet As Integer,
                                          ByVal pTipoFolhaSecund As String,
                                          ByVal pDtInicVig As String,
                                          ByVal pCaracFolha As Short,
                                          ByVal pGrupo As Integer,
                                          ByVal pSubGrupo As Integer,
                                          ByVal pCodRubrica As Integer) As Boolean

        Dim lsSQL As String
        Dim oRs As ADODB.Recordset

        lsSQL = ""
        On Error GoTo TrataErro

        lsSQL = "SELECT  finValorMonetario"
        lsSQL = lsSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"

        lsSQL = lsSQL & " WHERE finCodPessoa=" & CStr(pCodPessoa)
        lsSQL = lsSQL & " AND finDataCompet =" & CStr(pCompet)
        lsSQL = lsSQL & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        lsSQL = lsSQL & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(pDtInicVig, CR77LibLogin.HSIS.BDClasse)
        lsSQL = lsSQL & " AND finCaracFolha = " & CStr(pCaracFolha)
        lsSQL = lsSQL & " AND grrCodGrupo = " & CStr(pGrupo)

        ' Joins the grouping table to the payroll detail on rubric code.
        lsSQL = lsSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        lsSQL = lsSQL & " AND grrCodSubGrupo = " & CStr(pSubGrupo)
        lsSQL = lsSQL & " AND grrCodigoRubrica = " & CStr(pCodRubrica)

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)

        If Not oRs.EOF Then
            fBuscaVlrEspSubGrupo = True
        Else
            fBuscaVlrEspSubGrupo = False
        End If

FimFunction:
        ' oRs is still Nothing if the error happened before Execute, so it is only closed when
        ' set.
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume FimFunction
        Resume
    End Function

    ''' <summary>
    ''' pCompet is read as yyyymm; the search covers that competence plus the months before and
    ''' after it. Returns the value from the row with the latest payment date inside
    ''' pDtInicial..pDtFinal, or 0 when nothing matches or an error occurs.
    ''' </summary>
    Public Function fBuscaRubEspDtPagto(ByVal pCodPessoa As Integer, _
                                        ByVal pCPF As String, _
                                        ByVal pCompet As Integer, _
                                        ByVal pCodRub As Short, _
                                        ByVal pDtInicial As String, _
                                        ByVal pDtFinal As String) As Double
        On Error GoTo TrataErro

        Dim oRs As ADODB.Recordset
        Dim lsSQL As String
        Dim lAnoCP As Short
        Dim liMesCP As Short
        Dim liCompetPagto1 As Integer
        Dim liCompetPagto2 As Integer

        lsSQL = ""
        lAnoCP = CShort(VB.Left(pCompet, 4))
        liMesCP = CShort(VB.Right(pCompet, 2))

        fBuscaRubEspDtPagto = 0
        ' Month 01 wraps to 12 of the prior year; month 12 wraps to 01 of the next year in the
        ' block below.
        liMesCP = liMesCP - 1
        If liMesCP < 1 Then
            liMesCP = 12
            lAnoCP = lAnoCP - 1
        End If

        ' "0#" pads the month to two digits so the result is a six-digit yyyymm number.
        liCompetPagto1 = CInt(CStr(lAnoCP) & VBLibrary.VB6Methods.Format6(liMesCP, "0#", 0, 0))

        ' Year and month are re-read because the previous-month step changed them.
        lAnoCP = CShort(VB.Left(pCompet, 4))
        liMesCP = CShort(VB.Right(pCompet, 2))

        liMesCP = liMesCP + 1
        If liMesCP > 12 Then
            liMesCP = 1
            lAnoCP = lAnoCP + 1
        End If
        liCompetPagto2 = CInt(CStr(lAnoCP) & VBLibrary.VB6Methods.Format6(liMesCP, "0#", 0, 0))

        lsSQL = "SELECT finValorMonetario"
        lsSQL = lsSQL & " FROM FICHAFINANC_HEADER,FICHAFINANC_DETALHE, PESSOA_FISICA"
        lsSQL = lsSQL & " WHERE fihCodPessoa=finCodPessoa"
        lsSQL = lsSQL & " AND fihDataCompet=finDataCompet"
        lsSQL = lsSQL & " AND fihTipoFolha=finTipoFolha"
        lsSQL = lsSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
        lsSQL = lsSQL & " AND fihDtInicVigencia=finDtInicVigencia"
        lsSQL = lsSQL & " AND fihCaracFolha=finCaracFolha"
        lsSQL = lsSQL & " AND fihCodPessoa=pfiCodPessoa"
        ' A non-zero person code takes priority; otherwise the CPF is stripped to digits and
        ' compared unquoted as a number.
        If pCodPessoa <> 0 Then
            lsSQL = lsSQL & " AND fihCodPessoa=" & CStr(pCodPessoa)
        Else
            lsSQL = lsSQL & " AND pfiCPFNumeroDigito=" & System.Text.RegularExpressions.Regex.Replace(pCPF & "", "[^0-9]", "")
        End If
        lsSQL = lsSQL & " AND finDataCompet  In (" & CStr(liCompetPagto1) & "," & CStr(pCompet) & "," & CStr(liCompetPagto2) & ")"
        lsSQL = lsSQL & " AND finCodigoRubrica = " & CStr(pCodRub)
        lsSQL = lsSQL & " AND fihDataPagto BETWEEN " & CR77Lib.oLib.CR_FormatData(pDtInicial, CR77LibLogin.HSIS.BDClasse)
        lsSQL = lsSQL & " AND " & CR77Lib.oLib.CR_FormatData(pDtFinal, CR77LibLogin.HSIS.BDClasse)
        ' Descending order makes the first row the most recent payment, and only that row is read.
        lsSQL = lsSQL & " ORDER BY  fihDataPagto DESC"

        oRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)

        If Not oRs.EOF Then
            fBuscaRubEspDtPagto = CR77Lib.oLib.CR_fFormataValor(0 & oRs.Fields.Item("finValorMonetario").Value)
        End If

FimFunction:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        Exit Function

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica pelo Pagto")
        fBuscaRubEspDtPagto = 0
        Resume FimFunction

    End Function

    ''' <summary>
    ''' Needs exactly six characters in txeCompet (year then month). An invalid competence shows
    ''' message 535, returns focus to the field and leaves the list as it was.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo TrataErro

        Dim oRs As ADODB.Recordset
        Dim lsSQL As String
        Dim lsCompet As String

        lsSQL = ""
        lsCompet = ""

        ' Export stays disabled and the first tab is shown each time the list is reloaded.
        Me.cmdExportacao.Enabled = False
        iExclGeracao = False
        SSTab1.Tab = 0

        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            lsCompet = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            Dim liUltDia As Short
            Dim liMes As Short
            Dim liAno As Short
            Dim lsDtFinal As String

            If CR77Lib.oLib.CR_fValidaCompetencia(lsCompet) <> 0 Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                liAno = CShort(VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
                liMes = CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))

                liUltDia = CR77Lib.oLib.CR_fUltimoDiaMes(liMes, liAno)
                lsDtFinal = VBLibrary.VB6Methods.Format6(CStr(liUltDia) & "/" & VBLibrary.VB6Methods.Format6(liMes, "0#", 0, 0) & "/" & CStr(liAno), "dd/mm/yyyy", 0, 0)

                ' The grid is rebuilt and the list emptied before the query, so stale entries
                ' never remain.
                sMontaGrid()
                lstLista.Clear()

                lsSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                lsSQL = lsSQL & " FROM ESO_S1210_PAGTO_REND_TRAB"
                lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' Month 13 cannot form a calendar date, so its competence is built directly as
                ' year followed by 13.
                If CShort(VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)) <> 13 Then
                    lsSQL = lsSQL & " AND Competencia = " & CStr(Year(CDate(lsDtFinal))) & VBLibrary.VB6Methods.Format6(Month(CDate(lsDtFinal)), "0#", 0, 0)
                Else
                    lsSQL = lsSQL & " AND Competencia = " & VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & 13
                End If
                ' Restricts rows to the currently selected environment type.
                lsSQL = lsSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                lsSQL = lsSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                oRs = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)

                Do While Not oRs.EOF
                    ' The branch is padded to four digits, which keeps the fixed positions that
                    ' sCarregaTelaId parses.
                    lstLista.AddItem(oRs.Fields.Item("DataGeracao").Value & " - " & oRs.Fields.Item("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields.Item("NroFilial").Value, "000#", 0, 0), -1)
                    oRs.MoveNext()
                Loop
            End If
        End If

FimSub:
        ' Reached after success, validation failure or error; the mouse pointer is also reset to
        ' default.
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing
        Me.MousePointer = 0
        Exit Sub

TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume FimSub
        Resume
    End Sub

    ''' <summary>
    ''' Hiding the list while looping avoids a repaint per item. A non-empty list ends with the
    ''' first entry current; an empty one is left unchanged.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)
        Dim i As Short

        pList.Visible = False
        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next
        pList.Visible = True

        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub

End Class
