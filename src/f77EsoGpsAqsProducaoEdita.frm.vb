' Edits one production-acquisition record tied to a GPS code and the current competence, for both
' new entries and changes to existing ones. Callers set the write-only CR_ properties before the
' form loads. Form_Load fills the acquisition combo, loads the CNPJ/CPF mask and format strings
' and connects the data object, then either reads the record through sMostraTela or starts a blank
' CNPJ entry. The lfLoading flag is shared with every Change/Click handler, so filling controls
' from code does not call the toolbar. The SALVA toolbar key checks each field, copies the
' controls into oEsoGpsAqPrd and calls BuscaChave and then Salva.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Friend Class f77EsoGpsAqsProducaoEdita
	Inherits VBLibrary.VB6Form
	
	
	''' <summary>
	''' Single data object used both for loading and for saving. Form_Load sets its connection
	''' properties once; its key fields are assigned again before each MontaSet or Salva.
	''' </summary>
	Private oEsoGpsAqPrd As New o77EsoGpsAqsProducao
	
	''' <summary>
	''' True while code is filling controls. Every Change/Click handler checks it and skips
	''' CRTBAR1.CR_SetBarra, so only user edits reach the toolbar.
	''' </summary>
	Private lfLoading As Boolean
	
	''' <summary>
	''' Filled through CR_CodGps. It is used as a key for MontaSet and Salva, shown in lblGPS and
	''' written into the audit text.
	''' </summary>
	Private mCodGPS As Short
	
	Private mDenGps As String = ""
	
	''' <summary>
	''' A value of 1 makes Form_Load skip loading and start a blank entry; any other value loads the
	''' existing record. The value is passed to Salva and becomes 2 after any save that does not end
	''' with Retorno above 2.
	''' </summary>
	Private mModoOperacao As Short
	''' <summary>
	''' sMostraTela reads 1 as CNPJ; any other value, including 0, falls into the CPF branch.
	''' </summary>
	Private mtpInscricao As Short
	
	Private mnrInscricao As String = ""
	
	Private mSerie As String = ""
	
	Private mNumDocto As String = ""
	
	''' <summary>
	''' Mask/format pairs filled by CR_fGetMascEdicao in Form_Load. The Format string applies while
	''' a box is only displaying. GotFocus swaps in the Mask for typing, and each reset point clears
	''' Mask and puts Format back.
	''' </summary>
	Private CeiFormat As String = ""
	Private CEImask As String = ""
	Private CGCFormat As String = ""
	Private cgcmask As String = ""
	
	Private CPFFormat As String = ""
	Private CPFMask As String = ""
	
	
	
	''' <summary>
	''' These setters only store values. Form_Load reads the fields at once, so every property must
	''' be assigned before the form is shown.
	''' </summary>
	Public WriteOnly Property CR_CodGps() As Short
		Set(ByVal Value As Short)
			'mCodGps recebe o tipo de GPS para ser trata na tela
			mCodGPS = Value
		End Set
		
	End Property
	
	Public WriteOnly Property CR_Serie() As String
		Set(ByVal Value As String)
			mSerie = Value
		End Set
		
	End Property
	
	Public WriteOnly Property CR_TpInscricao() As Short
		Set(ByVal Value As Short)
			
			'mtpInscricao recebe o codigo do identificador da GPS da(s) aquisições
			mtpInscricao = Value
			
		End Set
	End Property
	
	Public WriteOnly Property CR_NrInscricao() As String
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_NumDocto() As String
		Set(ByVal Value As String)
			mNumDocto = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Use 1 for a new record; any other value opens the record named by the other CR_ properties.
	''' </summary>
	Public WriteOnly Property CR_ModoOperacao() As Short
		Set(ByVal Value As Short)
			mModoOperacao = Value
		End Set
	End Property
	
	Public WriteOnly Property CR_DenGps() As String
		Set(ByVal Value As String)
			mDenGps = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Fills oEsoGpsAqPrd's keys from the caller's values and runs MontaSet. Controls are copied
	''' only when Retorno is 0; otherwise they keep their Form_Load defaults. Either way, the key
	''' controls are disabled at the end, so an existing record's series and number cannot be
	''' changed.
	''' </summary>
	Private Sub sMostraTela()
		
		lfLoading = True
		
		'pSeta classe objeto
		With oEsoGpsAqPrd
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.codGPS = mCodGPS
			.compet = L_LIB.P_grpCompet
			.tpInscricao = mtpInscricao
			.nrInscricao = mnrInscricao
			.Serie = mSerie
			.NumDocto = mNumDocto
			.TotalSet = False
			
			.MontaSet()
			
			' Any nonzero Retorno skips the whole copy, and no message is shown here.
			If .Retorno = 0 Then
				
				'Restaura a CEI e CPF em edição simples

				'Mascara CNPJ/CPF no Prestador
				txeNrInscricaoCNPJ.Mask = ""
				txeNrInscricaoCNPJ.Format = CGCFormat
				
				txeNrInscricaoCPF.Mask = ""
				txeNrInscricaoCPF.Format = CPFFormat
				
				'Muda o layout da tela de acordo com o tipo de identificação do produtor
				If .tpInscricao = 1 Then
					opESTpEmpContr(0).Value = True 'CNPJ Produtor
                    txeNrInscricaoCNPJ.Text = .nrInscricao
				Else 
					opESTpEmpContr(1).Value = True 'CPF do produtor
                    txeNrInscricaoCPF.Text = .nrInscricao
				End If
				
				'Informações adicionais do produtor
                txNmPrestador.Text = .NmContratante
                txSerie.Text = .Serie
                txNumDocto.Text = .NumDocto
                txeDtEmissaoNF.Text = .dtEmissaoNF
				
				' The list index equals the code because Form_Load adds items with ItemData 0 to 6
				' in that order. For example, indAquisicao 4 selects "4-…" at index 4. A value
				' outside 0–6 leaves the index 0 chosen in Form_Load.
				Select Case .indAquisicao
					Case 0
						cbIndAquisicao.ListIndex = 0
					Case 1
						cbIndAquisicao.ListIndex = 1
					Case 2
						cbIndAquisicao.ListIndex = 2
					Case 3
						cbIndAquisicao.ListIndex = 3
					Case 4
						cbIndAquisicao.ListIndex = 4
					Case 5
						cbIndAquisicao.ListIndex = 5
					Case 6
						cbIndAquisicao.ListIndex = 6
				End Select
				
				' Code 1 checks the first option and 2 the second; any other value clears both.
				' Saving then refuses until the user picks one.
				If .indOpcCP = 1 Then
					opindOpcCP(0).Value = True
				ElseIf .indOpcCP = 2 Then 
					opindOpcCP(1).Value = True
				Else 
					opindOpcCP(0).Value = False
					opindOpcCP(1).Value = False
				End If
				
                ' The mask gives two decimals with group separators. Under a comma-decimal locale,
                ' which the KeyPress handlers assume, 1234.5 shows as 1.234,50, and 0 shows as
                ' 0,00.
                txVlrBruto.Text = Format6(.vlrBruto, "###,###,###,##0.00")
                txVlrContribDescPR.Text = Format6(.vlrContribDescPR, "###,###,###,##0.00")
                txVlrGilratDescPR.Text = Format6(.vlrGilratDescPR, "###,###,###,##0.00")
                txVlrSenarDescPR.Text = Format6(.vlrSenarDescPR, "###,###,###,##0.00")
                txNrprocJud.Text = .nrProcJud
                txvrCPNRet.Text = Format6(.vrCPNRet, "###,###,###,##0.00")
                txvrRatNRet.Text = Format6(.vrRatNRet, "###,###,###,##0.00")
                txvrSenarNRet.Text = Format6(.vrSenarNRet, "###,###,###,##0.00")
                txJNrprocJud.Text = .JnrProcJud
                txJvrCPNRet.Text = Format6(.jvrCPNRet, "###,###,###,##0.00")
                txJvrRatNRet.Text = Format6(.JvrRatNRet, "###,###,###,##0.00")
                txJvrSenarNRet.Text = Format6(.JvrSenarNRet, "###,###,###,##0.00")
				
			End If
			
		End With
		
		' Runs even when MontaSet failed, so the key controls are locked after every load attempt.
		frInfContratante.Enabled = False
		txSerie.Enabled = False
		txNumDocto.Enabled = False
		
		lfLoading = False
		
	End Sub
	
	''' <summary>
	''' Only user clicks reach the toolbar. The ListIndex assignments in Form_Load and sMostraTela
	''' happen while lfLoading is True.
	''' </summary>
	Private Sub cbIndAquisicao_Click() Handles cbIndAquisicao.Click
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	''' <summary>
	''' Opens the PL1 process pick list for Index 1 or 2. PL1_Change returns the choice under the
	''' same Indice: 1 fills txNrprocJud and 2 fills txJNrprocJud.
	''' </summary>
	Private Sub cmdPlist_Click(ByRef Index As Short)
		Dim sSql As String = ""
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
		PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
		
		PL1.Indice = Index
		
		
		Select Case Index
			Case 0
			Case 1, 2
				
				PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
				PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
				
				PL1.Indice = Index
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstCodigo
				PL1.Titulo = "Processos"
				
				PL1.Campo1 = "eprTpProcesso"
				PL1.Campo2 = "eprNrProcesso"
				
				PL1.TituloCol1 = "Tipo"
				PL1.TituloCol2 = "Nro Processo"
				
				
				' Doubling single quotes keeps the company code inside its SQL string literal. The
				' filter lists only this company's processes whose eprHabilitado is not 1.
				sSql = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(CStr(CR77LibLogin.HSIS.CodEmpresa), "'", "''") & "'"
				sSql = sSql & "AND eprHabilitado <> 1 "
				PL1.Sql = sSql
				
				' Both orderings use the process number, so the code order and the alphabetical
				' order give the same list.
				PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
				PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"
				
				PL1.Ativa()
				
				MousePointer = VBRUN.MousePointerConstants.vbDefault
				
		End Select
		
	End Sub
	
	''' <summary>
	''' Handles the toolbar keys. Any runtime error jumps to MS_Erro, is shown by CR_ExibeErros and
	''' resumes at MS_Sai, which restores the mouse pointer.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo MS_Erro
		Select Case button.Key
				
			Case "SAI"
				
				Me.Close()
				Exit Sub
			' The checks run in order: inscription, name, CP option, series, number, date, then
			' the amounts. The first check that fails shows a message, focuses the field and exits
			' before oEsoGpsAqPrd is touched.
			Case "SALVA"
				
				
				' An empty CNPJ and one shorter than 14 characters get the same message. For
				' example, 13 digits is rejected.
				If opESTpEmpContr(0).Value = True Then 'CNPJ do produtor
					'se opção cnpj estiver marcada
					If CRLib80.CRBiblioteca.GetTextBoxValue(txeNrInscricaoCNPJ) = "" Then
						CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
						txeNrInscricaoCNPJ.SetFocus()
						Exit Sub
						
					End If
					
					'Valida CNPJ
					If Len(CRLib80.CRBiblioteca.GetTextBoxValue(txeNrInscricaoCNPJ)) < 14 Then
						CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
						txeNrInscricaoCNPJ.SetFocus()
						Exit Sub
					End If
				Else 
					
					If CRLib80.CRBiblioteca.GetTextBoxValue(txeNrInscricaoCPF) = "" Then
						CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
						txeNrInscricaoCPF.SetFocus()
						Exit Sub
						
					End If
					
					
					'Valida CPF
					If Not CR77Lib.oLib.CR_fCalcDgCPF(CR77Lib.oModObj.GetTextBoxValue(txeNrInscricaoCPF)) Then
						If CR77Lib.oErr.CR_Msg(276, 292, "Confirmação") <> MsgBoxResult.Yes Then
							txeNrInscricaoCPF.SetFocus()
							Exit Sub
						End If
						
					End If
				
				End If
				
				
				If txNmPrestador.Text = "" Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txNmPrestador.SetFocus()
					Exit Sub
				End If
				
				' The CP option is required because the save always writes indOpcCP as 1 or 2.
				If opindOpcCP(0).Value = False And opindOpcCP(1).Value = False Then
					MsgBox6("Escolha a forma de tributação da contribuição previdenciária!", MsgBoxStyle.Critical, "Crítica")
					Exit Sub
				End If
				
				If txSerie.Text = "" Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txSerie.SetFocus()
					Exit Sub
				End If
				
				If txNumDocto.Text = "" Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txNumDocto.SetFocus()
					Exit Sub
				End If
				
				' The issue date is optional. It is checked only when the box holds something, and
				' then FormattedText must parse as a date.
				If CRLib80.CRBiblioteca.GetTextBoxValue(txeDtEmissaoNF) <> "" Then
                    If Not IsDate6(txeDtEmissaoNF.FormattedText) Then
                        CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                        txeDtEmissaoNF.SetFocus()
                        Exit Sub
                    End If
                End If
				
				' Blank amounts become "0" before the numeric checks, so a blank passes and is
				' saved as zero. The replacement stays in the box even if a later check fails.
				If txVlrBruto.Text = "" Then
					txVlrBruto.Text = "0"
				End If
				
				If txVlrContribDescPR.Text = "" Then
					txVlrContribDescPR.Text = "0"
				End If
				
				If txVlrGilratDescPR.Text = "" Then
					txVlrGilratDescPR.Text = "0"
				End If
				
				If txVlrSenarDescPR.Text = "" Then
					txVlrSenarDescPR.Text = "0"
				End If
				
				If txvrCPNRet.Text = "" Then
					txvrCPNRet.Text = "0"
				End If
				
				If txvrRatNRet.Text = "" Then
					txvrRatNRet.Text = "0"
				End If
				
				If txvrSenarNRet.Text = "" Then
					txvrSenarNRet.Text = "0"
				End If
				
				If txJvrCPNRet.Text = "" Then
					txJvrCPNRet.Text = "0"
				End If
				
				If txJvrRatNRet.Text = "" Then
					txJvrRatNRet.Text = "0"
				End If
				
				If txJvrSenarNRet.Text = "" Then
					txJvrSenarNRet.Text = "0"
				End If
				
				' Each amount is checked in screen order after the defaults above. The first one
				' that is not numeric gets focus and stops the save.
				If Not IsNumeric6(txVlrBruto.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txVlrBruto.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txVlrContribDescPR.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txVlrContribDescPR.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txVlrGilratDescPR.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txVlrGilratDescPR.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txVlrSenarDescPR.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txVlrSenarDescPR.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txvrCPNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txvrCPNRet.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txvrRatNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txvrRatNRet.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txvrSenarNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txvrSenarNRet.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txJvrCPNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txJvrCPNRet.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txJvrRatNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txJvrRatNRet.SetFocus()
					Exit Sub
				End If
				
				If Not IsNumeric6(txJvrSenarNRet.Text) Then
					CR77Lib.oErr.CR_Msg(24, 64, "Crítica")
					txJvrSenarNRet.SetFocus()
					Exit Sub
				End If
				
				
				With oEsoGpsAqPrd
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					.compet = L_LIB.P_grpCompet
					' Val and CShort give the same number back, so codGPS equals mCodGPS.
					.codGPS = CShort(Val(mCodGPS))
					
					' The option buttons decide the type code, 1 for CNPJ and 2 for CPF. Only the
					' matching box's Text is read.
					If opESTpEmpContr(0).Value = True Then 'CNPJ do produtor
						.tpInscricao = 1
                        .nrInscricao = txeNrInscricaoCNPJ.Text
                    Else
                        .tpInscricao = 2
                        .nrInscricao = txeNrInscricaoCPF.Text

                    End If

                    'Restaura a CEI e CPF em edição simples
                    txeNrInscricaoCNPJ.Mask = ""
                    txeNrInscricaoCNPJ.Format = CGCFormat

                    txeNrInscricaoCPF.Mask = ""
                    txeNrInscricaoCPF.Format = CPFFormat
					
                    .NmContratante = txNmPrestador.Text
                    .Serie = txSerie.Text
                    .NumDocto = txNumDocto.Text
					' Because of the earlier check, only an empty date reaches the first branch,
					' and it is stored as an empty string.
					If Not IsDate6(txeDtEmissaoNF.FormattedText) Then
						.dtEmissaoNF = ""
					Else 
                        .dtEmissaoNF = txeDtEmissaoNF.FormattedText
					End If
					' ItemData holds the acquisition code of the chosen item. Form_Load sets
					' ListIndex to 0, so an item is always selected.
					.indAquisicao = cbIndAquisicao.ItemData(cbIndAquisicao.ListIndex)
					' The earlier check guarantees one option is set, so indOpcCP is always 1 or 2
					' here.
					If opindOpcCP(0).Value = True Then
						.indOpcCP = 1
					ElseIf opindOpcCP(1).Value = True Then 
						.indOpcCP = 2
					End If
					
					' Amounts are passed as the text shown on screen, separators included, and
					' oEsoGpsAqPrd receives them in that form.
					.vlrBruto = txVlrBruto.Text
					.vlrContribDescPR = txVlrContribDescPR.Text
					.vlrGilratDescPR = txVlrGilratDescPR.Text
                    .vlrSenarDescPR = txVlrSenarDescPR.Text
                    .nrProcJud = txNrprocJud.Text
                    .vrCPNRet = txvrCPNRet.Text
                    .vrRatNRet = txvrRatNRet.Text
                    .vrSenarNRet = txvrSenarNRet.Text
                    .JnrProcJud = txJNrprocJud.Text
                    .jvrCPNRet = txJvrCPNRet.Text
                    .JvrRatNRet = txJvrRatNRet.Text
                    .JvrSenarNRet = txJvrSenarNRet.Text

                    ' BuscaChave runs after every field is assigned and before Salva, so it sees
                    ' the keys just copied from the screen.
                    .BuscaChave()
					
					.Salva(mModoOperacao)
					
					' Retorno above 2 is shown as a message code and jumps to MS_Sai, skipping the
					' event flag and the mode change. Retorno 0 writes an audit line with GPS,
					' competence, inscription, series and number, then clicks the toolbar's browse
					' button. Retorno 1 or 2 takes neither branch and continues below.
					If .Retorno > 2 Then
						CR77Lib.oErr.CR_Msg(.Retorno, 16, "Salva")
						GoTo MS_Sai
					ElseIf .Retorno = 0 Then 
						CR77Lib.oAudit.CR_Registra("GPS/eSocial-Aquis.Produção/Manut./GPS: " & CStr(mCodGPS) & " Compet.: " & CStr(L_LIB.P_grpCompet) & " Inscr./Série/Nro.: " & .nrInscricao & "/" & txSerie.Text & "/" & txNumDocto.Text)
						CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBrowse)
					End If
					
					' The S-1250 event is flagged as changed unless Retorno was above 2.
					CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1250")
					
					' The form stays open in mode 2 with its key controls locked, so the next save
					' passes mode 2 to Salva.
					mModoOperacao = 2
					
					frInfContratante.Enabled = False
					txSerie.Enabled = False
					txNumDocto.Enabled = False

                End With


            ' Cancelling only resets the toolbar; the controls keep what the user typed.
            Case "CANCELA"
				CRTBAR1.CR_SetBarra("000220")
				
		End Select
		
		
MS_Sai: 
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
MS_Erro: 
		' Resume MS_Sai sends every error to the same exit, so the pointer is always reset.
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume MS_Sai
		Resume
		
	End Sub
	
	''' <summary>
	''' Order matters: the toolbar is set up first, then the combo and masks are filled while
	''' lfLoading is True, and only then is the connection set and the record loaded or a new entry
	''' started.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		CR77Lib.setaHelpContextID(Me)
		
        Me.Icon = CR77LibView.FMDI.Icon
		CR77LibView.CR_s76CenterForm(Me)
		
		
		'Coloca a Barra como novo registro
		CRTBAR1.CR_ModeloNovo = True
		
		'Seta os Botões
		CRTBAR1.CR_SetBarra("000220")
		
		' Keeps the ListIndex = 0 assignment below from triggering cbIndAquisicao_Click's toolbar
		' call.
		lfLoading = True
		lblGPS.Caption = CStr(mCodGPS) & " - " & mDenGps
		lblCompet.Caption = L_LIB.P_grpCompetTx
		
        cbIndAquisicao.Clear()
		
        ' Each ItemData value matches the item's leading digit and its list position. Loading
        ' relies on the position and saving reads ItemData, so both must stay aligned at 0–6.
        cbIndAquisicao.AddItem("0-Não se aplica")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 0
   
        cbIndAquisicao.AddItem("1-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 1
		
        cbIndAquisicao.AddItem("2-Aquisição da produção de prod. rural pessoa física ou seg. esp. em geral por Entidade do PAA")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 2
		
        cbIndAquisicao.AddItem("3-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 3

        cbIndAquisicao.AddItem("4-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral - Produção Isenta (Lei 13.606/2018)")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 4
		
        cbIndAquisicao.AddItem("5-Aquisição da produção de produtor rural pessoa física ou segurado especial em geral por Entidade do PAA - Produção Isenta (Lei 13.606/2018)")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 5
		
        cbIndAquisicao.AddItem("6-Aquisição da produção de produtor rural pessoa jurídica por Entidade do PAA - Produção Isenta (Lei 13.606/2018)")
        cbIndAquisicao.ItemData(cbIndAquisicao.NewIndex) = 6
		
		cbIndAquisicao.ListIndex = 0
		
		'Seta mask de CPF/CNPJ
		
		If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat) > 0 Then
			CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
			'Seta's a barra no browse
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		Else 
			'Mascara CNPJ/ no Prestador
			txeNrInscricaoCNPJ.Format = CGCFormat
		End If
		
		
		' The CEI pair gets the same failure handling, but no control receives its format here.
		If CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat) > 0 Then
			CR77Lib.oErr.CR_Msg(31, 64, "Crítica")
			'Seta's a barra no browse
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		End If
		
		'Cpfmask
		If CR77Lib.oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat) > 0 Then
			CR77Lib.oErr.CR_Msg(32, 64, "Crítica")
			'Seta's a barra no browse
			CRTBAR1.CR_SetBarra("0")
			Exit Sub
		Else 
			'CPF do produtor
			txeNrInscricaoCPF.Format = CPFFormat
		End If
		
		lfLoading = False
		
		
		'Seta propriedades que nunca se alteram ao longo da execução
		With oEsoGpsAqPrd
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
			
			
			' Only mode 1 skips loading. A new entry starts with the CNPJ option checked.
			If mModoOperacao <> 1 Then
				
				'Mostra as informações do registro alterado
				sMostraTela()
				
			Else
				'Mudar para inclusao
				opESTpEmpContr(0).Value = True
			End If
			
		End With
		
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error Resume Next
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	''' <summary>
	''' Enables only the box for the chosen type and clears the other, so exactly one inscription is
	''' filled when saving. Masks are reset first so both boxes return to display form.
	''' </summary>
	Private Sub opESTpEmpContr_Click(ByRef Index As Short)
		
		'Restaura a CNPJ/CPF em edição simples
		txeNrInscricaoCNPJ.Mask = ""
		txeNrInscricaoCNPJ.Format = CGCFormat
		
		txeNrInscricaoCPF.Mask = ""
		txeNrInscricaoCPF.Format = CPFFormat
		
		If opESTpEmpContr(0).Value Then 'Contratante
			txeNrInscricaoCNPJ.Enabled = True
			txeNrInscricaoCPF.Enabled = False
			
			txeNrInscricaoCPF.Text = ""
			
		Else 
			'Identificação CPF do contratante
			txeNrInscricaoCNPJ.Enabled = False
			txeNrInscricaoCPF.Enabled = True
			
			txeNrInscricaoCNPJ.Text = ""
		End If
		
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
		
	End Sub
	
	''' <summary>
	''' When Status is False, the process box for that Indice is cleared and the pointer restored.
	''' When True, PL1.Retorno2 is written into it, and that box's Change handler then updates the
	''' toolbar.
	''' </summary>
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		
		
		If Not Status Then
			
			
			Select Case Indice
				
				Case 1
					txNrprocJud.Text = ""
					MousePointer = VBRUN.MousePointerConstants.vbDefault
					
				Case 2
					txJNrprocJud.Text = ""
					MousePointer = VBRUN.MousePointerConstants.vbDefault
					
			End Select
			
		Else
			Select Case Indice
				
				Case 1
					
					txNrprocJud.Text = PL1.Retorno2
					
					
				Case 2
					
					txJNrprocJud.Text = PL1.Retorno2
					
			End Select
		End If
	End Sub
	
	Private Sub txeDtEmissaoNF_Change() Handles txeDtEmissaoNF.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txeNrInscricaoCNPJ_Change() Handles txeNrInscricaoCNPJ.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	''' <summary>
	''' On focus, the typing mask replaces the display format. sMostraTela, the save path and
	''' opESTpEmpContr_Click switch back by clearing Mask and restoring CGCFormat.
	''' </summary>
	Private Sub txeNrInscricaoCNPJ_GotFocus() Handles txeNrInscricaoCNPJ.GotFocus
		txeNrInscricaoCNPJ.Mask = cgcmask
		txeNrInscricaoCNPJ.Format = ""
	End Sub
	
	Private Sub txeNrInscricaoCPF_Change() Handles txeNrInscricaoCPF.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	''' <summary>
	''' Same swap as the CNPJ box, using CPFMask and restoring CPFFormat at the same points.
	''' </summary>
	Private Sub txeNrInscricaoCPF_GotFocus() Handles txeNrInscricaoCPF.GotFocus
		txeNrInscricaoCPF.Mask = CPFMask
		txeNrInscricaoCPF.Format = ""
	End Sub
	
	Private Sub txJNrprocJud_Change() Handles txJNrprocJud.Change
	End Sub
	
	Private Sub txJvrCPNRet_Change() Handles txJvrCPNRet.Change
	End Sub
	
	Private Sub txJvrCPNRet_GotFocus() Handles txJvrCPNRet.GotFocus
	End Sub
	
	Private Sub txJvrCPNRet_KeyPress(ByRef KeyAscii As Short) Handles txJvrCPNRet.KeyPress
	End Sub
	
	Private Sub txJvrCPNRet_LostFocus() Handles txJvrCPNRet.LostFocus
	End Sub
	
	Private Sub txJvrRatNRet_Change() Handles txJvrRatNRet.Change
	End Sub
	
	Private Sub txJvrRatNRet_GotFocus() Handles txJvrRatNRet.GotFocus
	End Sub
	
	Private Sub txJvrRatNRet_KeyPress(ByRef KeyAscii As Short) Handles txJvrRatNRet.KeyPress
	End Sub
	
	Private Sub txJvrRatNRet_LostFocus() Handles txJvrRatNRet.LostFocus
	End Sub
	
	Private Sub txJvrSenarNRet_Change() Handles txJvrSenarNRet.Change
	End Sub
	
	Private Sub txJvrSenarNRet_GotFocus() Handles txJvrSenarNRet.GotFocus
	End Sub
	
	Private Sub txJvrSenarNRet_KeyPress(ByRef KeyAscii As Short) Handles txJvrSenarNRet.KeyPress
	End Sub
	
	Private Sub txJvrSenarNRet_LostFocus() Handles txJvrSenarNRet.LostFocus
	End Sub
	
	Private Sub txNmPrestador_Change() Handles txNmPrestador.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txNrprocJud_Change() Handles txNrprocJud.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txNumDocto_Change() Handles txNumDocto.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	''' <summary>
	''' Leaving the box reformats its text with two decimals, the same mask used for display in
	''' sMostraTela.
	''' </summary>
	Private Sub txvrCPNRet_LostFocus() Handles txvrCPNRet.LostFocus
		txvrCPNRet.Text = Format6(txvrCPNRet.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txvrRatNRet_Change() Handles txvrRatNRet.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	''' <summary>
	''' Selecting the whole text on focus lets typing replace the value instead of appending to it.
	''' </summary>
	Private Sub txvrRatNRet_GotFocus() Handles txvrRatNRet.GotFocus
		With txvrRatNRet
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	''' <summary>
	''' Key 46 (".") is turned into a comma, so the keypad decimal point types the decimal comma.
	''' Enter reformats only numeric text; for example, "1234,5" becomes "1.234,50" under a
	''' comma-decimal locale.
	''' </summary>
	Private Sub txvrRatNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrRatNRet.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txvrRatNRet.Text) Then
				txvrRatNRet.Text = Format6(txvrRatNRet.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txSerie_Change() Handles txSerie.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txVlrContribDescPR_Change() Handles txVlrContribDescPR.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txVlrContribDescPR_GotFocus() Handles txVlrContribDescPR.GotFocus
		With txVlrContribDescPR
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	''' <summary>
	''' Same key handling as the other amount boxes: "." becomes ",", and Enter formats a numeric
	''' value to two decimals.
	''' </summary>
	Private Sub txVlrContribDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrContribDescPR.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txVlrContribDescPR.Text) Then
				txVlrContribDescPR.Text = Format6(txVlrContribDescPR.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	''' <summary>
	''' The LostFocus formatting means any amount typed in this box shows two decimals before SALVA
	''' reads it.
	''' </summary>
	Private Sub txVlrContribDescPR_LostFocus() Handles txVlrContribDescPR.LostFocus
		txVlrContribDescPR.Text = Format6(txVlrContribDescPR.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txVlrBruto_Change() Handles txVlrBruto.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txVlrBruto_GotFocus() Handles txVlrBruto.GotFocus
		With txVlrBruto
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	
	Private Sub txVlrBruto_KeyPress(ByRef KeyAscii As Short) Handles txVlrBruto.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txVlrBruto.Text) Then
				txVlrBruto.Text = Format6(txVlrBruto.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txVlrBruto_LostFocus() Handles txVlrBruto.LostFocus
		txVlrBruto.Text = Format6(txVlrBruto.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txVlrGilratDescPR_Change() Handles txVlrGilratDescPR.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txVlrGilratDescPR_GotFocus() Handles txVlrGilratDescPR.GotFocus
		With txVlrGilratDescPR
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	Private Sub txVlrGilratDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrGilratDescPR.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txVlrGilratDescPR.Text) Then
				txVlrGilratDescPR.Text = Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txVlrGilratDescPR_LostFocus() Handles txVlrGilratDescPR.LostFocus
		txVlrGilratDescPR.Text = Format6(txVlrGilratDescPR.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txVlrSenarDescPR_Change() Handles txVlrSenarDescPR.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txVlrSenarDescPR_GotFocus() Handles txVlrSenarDescPR.GotFocus
		With txVlrSenarDescPR
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	Private Sub txVlrSenarDescPR_KeyPress(ByRef KeyAscii As Short) Handles txVlrSenarDescPR.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txVlrSenarDescPR.Text) Then
				txVlrSenarDescPR.Text = Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txVlrSenarDescPR_LostFocus() Handles txVlrSenarDescPR.LostFocus
		txVlrSenarDescPR.Text = Format6(txVlrSenarDescPR.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txvrCPNRet_Change() Handles txvrCPNRet.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txvrCPNRet_GotFocus() Handles txvrCPNRet.GotFocus
		With txvrCPNRet
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	Private Sub txvrCPNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrCPNRet.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txvrCPNRet.Text) Then
				txvrCPNRet.Text = Format6(txvrCPNRet.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txvrRatNRet_LostFocus() Handles txvrRatNRet.LostFocus
		txvrRatNRet.Text = Format6(txvrRatNRet.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub txvrSenarNRet_Change() Handles txvrSenarNRet.Change
		If lfLoading = False Then
			CRTBAR1.CR_SetBarra("000110")
		End If
	End Sub
	
	Private Sub txvrSenarNRet_GotFocus() Handles txvrSenarNRet.GotFocus
		With txvrSenarNRet
			.SelStart = 0
			.SelLength = Len6(.Text)
		End With
	End Sub
	
	Private Sub txvrSenarNRet_KeyPress(ByRef KeyAscii As Short) Handles txvrSenarNRet.KeyPress
		If KeyAscii = 46 Then
			KeyAscii = Asc(",")
		End If
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			If IsNumeric6(txvrSenarNRet.Text) Then
				txvrSenarNRet.Text = Format6(txvrSenarNRet.Text, "###,###,###,##0.00")
			End If
		End If
	End Sub
	
	Private Sub txvrSenarNRet_LostFocus() Handles txvrSenarNRet.LostFocus
		txvrSenarNRet.Text = Format6(txvrSenarNRet.Text, "###,###,###,##0.00")
	End Sub
	
	Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
	End Sub
End Class
