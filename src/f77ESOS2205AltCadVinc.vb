' Fills a form for eSocial registration-change events from the ESO_CAD_TRABALHADOR table. When
' CR_IdEvento is set, activating the form reads that event's row, selects the option button that
' matches its event code, and lists its generation entry. sCarregaListaAltCad instead takes a
' year-month competence from txeCompet and lists every S-2205 generation in that month, newest
' first. Both paths write list entries in the same "date - time - branch" format, using the shared
' connection from CR77LibLogin.HSIS.
Option Strict Off
Option Explicit On

Imports ADODB
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos
	Dim iExclGeracao As Boolean
	Dim bHistAnterior As Boolean
	''' <summary>
	''' Only holds the return value of the message and error dialogs below.
	''' </summary>
	Dim X As Short
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
	Dim mTipoAlteracao As Short
	Dim iFilialResp As Short
	Dim DataChave As Date
	Dim iAnoFimValidade As Short
	Dim iMesFimValidade As Short
	Dim idEvExcl As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public opAlter As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    ''' <summary>
    ''' Set this before the form activates, so that Form_Activate loads that event's record rather
    ''' than leaving the screen empty.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    ''' <summary>
    ''' Activate can fire each time the form becomes active, so a non-empty id reloads the record
    ''' and resets the list each time.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub
    Private Sub sCarregaTelaId()
        Dim sSQL As String = ""

        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_CAD_TRABALHADOR"
        ' Doubling single quotes keeps the id inside one SQL string literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        With CR77LibLogin.HSIS.BDConexao
            Dim pRsRegras As Recordset = .Execute(sSQL)
            ' Only the first matching row is read; with no row, the option buttons and list stay
            ' as they were.
            If Not pRsRegras.EOF Then
                If pRsRegras.Fields("Evento").Value = "S-2205" Then
                    opAlter(0).Value = True
                End If
                If pRsRegras.Fields("Evento").Value = "S-2206" Then
                    opAlter(1).Value = True
                End If

                If pRsRegras.Fields("Evento").Value = "S-2306" Then
                    opAlter(2).Value = True
                End If
                ' The list ends with exactly one entry, selected, in the same format that
                ' sCarregaListaAltCad builds.
                lstLista.Clear()
                With oEsoS2100
                    lstLista.AddItem(pRsRegras.Fields("DataGeracao").Value & " - " & pRsRegras.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(pRsRegras.Fields("NroFilial").Value, "000#"))
                    lstLista.Selected(0) = True
                End With
            End If
            pRsRegras.Close()
        End With
    End Sub
    Private Sub sCarregaListaAltCad()
        On Error GoTo Dados_Err

        Dim sSQL As String = ""
        Dim pRs As Recordset
        Dim sData As String = ""
        Dim iUltimoDia As Short
        Dim iAno As Short
        Dim iMes As Short
        Dim vData1 As Object = Nothing
        Dim vData As Object = Nothing

        cmdExportacao.Enabled = False
        ' Both are reset before validation, so any early exit leaves export disabled.
        iExclGeracao = False

        ' The competence must be six characters: the first four are the year and the last two the
        ' month, so "202403" gives year 2024 and month 3.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) <> 6 Then GoTo DADOS_Bye
        sData = Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
        ' A True result is treated as a rejection: message 535 is shown and focus goes back to the
        ' field.
        If CR77Lib.oLib.CR_fValidaCompetencia(sData) Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo DADOS_Bye
        End If
        iAno = CShort(Strings.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4))
        iMes = CShort(Strings.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2))

        ' For month 3 of 2024, vData1 is "01/03/2024" and vData is the last day, for example
        ' "31/03/2024" if CR_fUltimoDiaMes returns 31; together they bound DataGeracao.
        vData1 = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
        iUltimoDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
        vData = VBLibrary.VB6Methods.Format6(iUltimoDia & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

        sMontaGrid()

        lstLista.Clear()

        ' DISTINCT turns each generation's date, time and branch into one list entry, limited to
        ' S-2205 for the current company and eSocial environment.
        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_CAD_TRABALHADOR"
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND Evento = 'S-2205'"
        sSQL = sSQL & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(vData, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND DataGeracao  >= " & CR77Lib.oLib.CR_FormatData(vData1, CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        With CR77LibLogin.HSIS.BDConexao
            pRs = .Execute(sSQL)
            If Not pRs.EOF Then
                Dim i As Short = 0
                While Not pRs.EOF
                    lstLista.AddItem(pRs.Fields("DataGeracao").Value & " - " & pRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(pRs.Fields("NroFilial").Value, "000#"))
                    ' The entry is added before this check; the loop moves on only while
                    ' DataGeracao is on or after vData1.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", pRs.Fields("DataGeracao").Value, vData1) <= 0 Then
                        pRs.MoveNext()
                        i = i + 1
                    Else
                        Exit While
                    End If
                End While
            End If
        End With

' Success, early exits and errors all reach this point; pRs is still Nothing when the exit comes
' before the query runs.
DADOS_Bye:
        If Not pRs Is Nothing Then
            If pRs.State = ObjectStateEnum.adStateOpen Then pRs.Close()
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Dados_Err:
        ' After the error is shown, control resumes at cleanup, so the recordset is closed and the
        ' pointer restored.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAlteraçõesCadastrais")
        Resume DADOS_Bye
    End Sub
End Class
