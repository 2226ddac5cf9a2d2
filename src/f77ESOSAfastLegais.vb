' Drives the eSocial health and safety events S-2210 (work accident) and S-2230 (temporary leave)
' for the logged-in company. CR_TipoEvento and CR_IdEvento must be set before the form activates,
' because Form_Activate reads them to show the generation row for that event id. sCarregaLista
' lists the distinct generation batches for the month typed in txeCompet, with mTipoEvento
' choosing the table and event code. cmdAtualizacao either hands the chosen event code to
' f77ESOIntegraSST or runs Atualizacao_S2210_S2230 directly, depending on company eSocial
' parameters 10 and 11.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic



<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOSAfastLegais
	Inherits VBLibrary.VB6Form
	
	Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Event type used by sCarregaTelaId: 1 selects the first option and ESO_ACID_TRABALHO, 2
    ''' selects the second option and ESO_AFAST_TEMPORARIO.
    ''' </summary>
    Private mNroEvento As Integer
	
	''' <summary>
	''' Receives the return code of the message and error dialogs so they can be called as
	''' functions.
	''' </summary>
	Private X As Short
	
    ''' <summary>
    ''' Reset to False each time sCarregaLista starts.
    ''' </summary>
    Private iExclGeracao As Boolean

	Private vtESTipoCategoria() As TD_ESTipoCategoria
	Private vtESTipoVinculo() As TD_ESTipoVinculo
    ''' <summary>
    ''' Event type used by sCarregaLista: 1 filters S-2210 rows in ESO_ACID_TRABALHO, 2 filters
    ''' S-2230 rows in ESO_AFAST_TEMPORARIO; it is separate from mNroEvento.
    ''' </summary>
    Private mTipoEvento As Short
    Private iFilialResp As Short
    Private idEvExcl As Boolean
    Private dtIniValidade As Object
    Private iTipoMatricula As Short

    ' String para o não preenchimento da informação na XML


    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            ' propriedade oriunda dos eSocial parte 2 - saude e seguranca
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before CR_IdEvento takes effect, since Form_Activate reads both together.
    ''' </summary>
    Public WriteOnly Property CR_TipoEvento() As Integer
        Set(ByVal value As Integer)
            ' Método para armazenar varível que indica qual tipo de evento que está sendo chamado
            mNroEvento = value
        End Set
    End Property

	''' <summary>
	''' When parameter 10 is "S" the work goes to the integration form, and parameter 11 also being
	''' "S" only adds a warning first; the event code passed depends on which option button is on.
	''' Trim lets padded parameter values still match "S".
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		
        If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 10)) = "S" Then
            If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 11)) = "S" Then
				VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - A geração automática de XML está ativada!", MsgBoxStyle.Information, "Integração dos eventos de SST")
			End If
      If opTipoEvento(0).Value Then
        My.Forms.f77ESOIntegraSST.CR_IdEvento = "S2210"
      Else
        My.Forms.f77ESOIntegraSST.CR_IdEvento = "S2230"
      End If
      My.Forms.f77ESOIntegraSST.Show(0, Nothing)
        Else
            ' Chama função para atualizar os eventos de afastamento - Geração dos S2210 e S2230
            Call Atualizacao_S2210_S2230()
        End If


    End Sub

    ''' <summary>
    ''' Activate fires each time the form regains focus, so the list is rebuilt on every activation
    ''' while an event id is set.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        ' Carrega informação para a tela com os dados do evento
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub


    Private Sub sCarregaTelaId()
        Dim sSql As String
        Dim rR As ADODB.Recordset
        Dim rR1 As ADODB.Recordset

        sSql = ""
        If mNroEvento = 1 Then
            opTipoEvento(0).Value = True
        End If
        If mNroEvento = 2 Then
            opTipoEvento(1).Value = True
        End If

        sSql = ""
        sSql = sSql & " SELECT *"
        If mNroEvento = 1 Then
            sSql = sSql & " FROM ESO_ACID_TRABALHO"
        End If

        If mNroEvento = 2 Then
            sSql = sSql & " FROM ESO_AFAST_TEMPORARIO"
        End If

        ' Single quotes in the id are doubled so the value stays inside the SQL literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rR = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' Only the first matching row is shown; the list is cleared and that single entry is
        ' selected.
        If rR.EOF = False Then
            lstLista.Clear()
            ' Each entry reads date - time - branch, with the branch padded to four digits, e.g. 7
            ' becomes 0007.
            lstLista.AddItem(rR.Fields("DataGeracao").Value & " - " & rR.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rR.Fields("NroFilial").Value, "000#"))
            lstLista.Selected(0) = True
        End If
        rR.Close()

    End Sub

    ''' <summary>
    ''' Builds the list of generation batches that fall inside the month given in txeCompet.
    ''' </summary>
    Sub sCarregaLista()
        Dim I As Short
        Dim J As Object
        Dim oDef As Object
        Dim rR As ADODB.Recordset

        Dim sSql As String
        Dim sCompetencia As String
        Dim iAno As Short
        Dim sDataInicio As Object
        Dim sDataFim As Object
        Dim iMes As Short
        Dim iDiaMes As Short

        On Error GoTo Trata_Erro

        SSTab1.Tab = 0

        cmdParteAtingida.Enabled = False
        cmdAgenteCausador.Enabled = False
        cmdExportacao.Enabled = False

        iExclGeracao = False

        sCompetencia = ""
        sDataInicio = ""
        sDataFim = ""
        ' The competence is year then month, e.g. 202403 gives iAno 2024 and iMes 3, so
        ' sDataInicio is 01/03/2024 and, if the last-day routine gives 31, sDataFim is 31/03/2024.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet)) = 6 Then
            sCompetencia = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4) & VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)
            ' Valida a competência informada
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompetencia) <> 0 Then
                ' A nonzero validation result shows message 535 and returns focus to the field,
                ' leaving the current list untouched.
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
            iAno = VB.Left(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 4)
            iMes = VB.Right(CRLib80.CRBiblioteca.GetTextBoxValue(txeCompet), 2)

            ' Data inicial de geração dos eventos
            sDataInicio = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

            ' Data final de geração de eventos
            iDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
            sDataFim = VBLibrary.VB6Methods.Format6(iDiaMes & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

            lstLista.Clear()

            ' DISTINCT collapses the many rows of one generation into a single list entry.
            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

            If mTipoEvento = 1 Then
                sSql = sSql & " FROM ESO_ACID_TRABALHO"
            ElseIf mTipoEvento = 2 Then
                sSql = sSql & " FROM ESO_AFAST_TEMPORARIO"
            End If
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"

            ' Define o tipo do evento para consulta

            If mTipoEvento = 1 Then
                ' Consulta para acidentes de trabalho
                sSql = sSql & " AND Evento = 'S-2210'"

                ' Rotina inclusa para inserir validação com base na competência
                sSql = sSql & " AND DtOcorrencia " & " <= " & CR77Lib.oLib.CR_FormatData(sDataFim, CR77LibLogin.HSIS.BDClasse)
                ' Both bounds are inclusive, so occurrences on the first and last day of the month
                ' are listed.
                sSql = sSql & " AND DtOcorrencia " & " >= " & CR77Lib.oLib.CR_FormatData(sDataInicio, CR77LibLogin.HSIS.BDClasse)

            ElseIf mTipoEvento = 2 Then
                ' Consulta para afastamento temporário 
                sSql = sSql & " AND Evento = 'S-2230'"

                ' Rotina inclusa para inserir validação com base na competência
                sSql = sSql & " AND DtOcorrencia " & " <= " & CR77Lib.oLib.CR_FormatData(sDataFim, CR77LibLogin.HSIS.BDClasse)
                sSql = sSql & " AND DtOcorrencia " & " >= " & CR77Lib.oLib.CR_FormatData(sDataInicio, CR77LibLogin.HSIS.BDClasse)
            End If

            ' Filtro de ambiente
            sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial

            ' Newest generation first.
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            rR = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

            If rR.EOF = False Then
                I = 0
                Do Until rR.EOF
                    lstLista.AddItem(rR.Fields("DataGeracao").Value & " - " & rR.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rR.Fields("NroFilial").Value, "000#"))

                    rR.MoveNext()
                    I = I + 1
                Loop
            End If
            End If
        End If

' Shared exit for both normal and error paths; rR may still be Nothing if the error came before
' Execute, and it is closed only if still open.
L0:
        If Not rR Is Nothing Then
            If rR.State <> ADODB.ObjectStateEnum.adStateClosed Then rR.Close()
        End If
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub


' Shows the error with the routine name, then resumes at L0 so the recordset and mouse pointer are
' still cleaned up.
Trata_Erro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista")
        Resume L0
    End Sub

	''' <summary>
	''' Hiding the list while every item is set avoids a repaint per item; on an empty list the loop
	''' does not run and no index is set.
	''' </summary>
	Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)

        Dim I As Short

        pList.Visible = False
		For I = 0 To pList.ListCount - 1
			pList.Selected(I) = pSel
		Next I

        pList.Visible = True
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

End Class
