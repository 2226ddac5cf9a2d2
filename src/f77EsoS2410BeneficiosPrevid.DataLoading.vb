' Fills the form's lists from the database. sCarregaLista lists the generations for the month
' typed in txeCompet, and sCarregaDados fills one of the lstDados lists with branches, lotações or
' person types. When CR_IdEvento has set midEvento, each activation of the form loads only that
' event's generation into lstLista, selects it and calls CmdBusca_Click. The generation queries
' read one of three tables, chosen by mTipoAlteracao, and share lstLista and ZENTATRA.BDConexao.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Partial Friend Class f77EsoS2410BeneficiosPrevid
	Inherits VBLibrary.VB6Form

    '------------------------------------------------------------------------------------
    ' Alterações efetuadas em 11/06/2013:
    ' 1. Declarar array dos ListBox que receberao os dados obtidos do banco de dados.
    '------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    ' 15/05/2014.:
    ' 1. Controlar a exclusão dos registros de geração diferentes de S-1000.
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    'Alterações efetuadas em 27/03/2013:
    '1. Criação da Propriedade CR_IdEvento para receber o identificador do evento de
    ' geração encaminhado pelo formulário cracess.
    '------------------------------------------------------------------------------------
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            ' The value is only stored here. Form_Activate reads it, and any value that is not
            ' empty makes each activation reload the event.
            midEvento = value
        End Set
    End Property

    '------------------------------------------------------------------------------------
    'Alterações efetuadas em 02/04/2013:
    '1. Inclusão do método Form_Activate para efetuar a carga do evento enviado via QueryString
    '------------------------------------------------------------------------------------
    Private Sub Form_Activate() Handles Me.Activate

        If midEvento <> "" Then
            sCarregaTelaId()

        End If

    End Sub

    '------------------------------------------------------------------------------------
    'Alterações efetuadas em 02/04/2013:
    '1. Criação do método "sCarregaTelaId" para carregar informações do evento de geração
    'enviado pelo formulário cracess.exe.
    '------------------------------------------------------------------------------------
    Private Sub sCarregaTelaId()
        Dim sSql As String
        Dim RdoEvento As ADODB.Recordset

        sSql = ""
        sSql = sSql & " SELECT *"
        ' A value of 1 reads the S2410 table and 2 reads S2416. Any other value reads S2420, the
        ' same mapping that sCarregaLista uses.
        If mTipoAlteracao = 1 Then
            sSql = sSql & " FROM ESO_S2410_BENEF_PREVID"
        ElseIf mTipoAlteracao = 2 Then
            sSql = sSql & " FROM ESO_S2416_BENEF_PREVID"
        Else
            sSql = sSql & " FROM ESO_S2420_BENEF_PREVID"
        End If
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        RdoEvento = ZENTATRA.BDConexao.Execute(sSql)
        ' Only the first matching row is used. The entry uses the same format as sCarregaLista,
        ' with the branch padded by "000#", so 7 becomes "0007". When there is no row, the list is
        ' left as it was and no search runs.
        If Not RdoEvento.EOF Then
            lstLista.Clear()
            lstLista.AddItem(RdoEvento.Fields("DataGeracao").Value & " - " & RdoEvento.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(RdoEvento.Fields("NroFilial").Value, "000#"))
            ' The single entry is left selected before CmdBusca_Click runs.
            lstLista.Selected(0) = True
            Call CmdBusca_Click()
        End If
        RdoEvento.Close()
        RdoEvento = Nothing

    End Sub


	''' <summary>
	''' Checks the month in txeCompet, works out its first and last day, rebuilds the grid and lists
	''' the distinct generations, newest first. If the text does not have exactly 6 characters,
	''' nothing is loaded.
	''' </summary>
	Private Sub sCarregaLista()
		On Error GoTo TrataErro
		Dim RdoLista As ADODB.Recordset
		Dim sSql As String
		Dim iCont As Short
		Dim auxCompet As String
		Dim auxDia As Short
		Dim auxAno As Short
		Dim auxMes As Short
		Dim auxData1, auxData2 As Object
		
		SSTab1.Tab = 0
		
		cmdExportacao.Enabled = False
		
		' The flag is reset on every reload, before any check can exit.
		iExclGeracao = False 'Alterações efetuadas em 15/05/2014.:
		
		'Alteração efetuada em 21/05/2012:
		If VB6Methods.Len6(CR77Lib.oModObj.GetTextBoxValue(txeCompet)) = 6 Then 
			' With exactly 6 characters, this keeps the first 4 and the last 2, so "201305"
			' becomes "201305".
			auxCompet = Left(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 4) & Right(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 2) 
			'Fim da alteração efetuada em 21/05/2012.............
			If CR77Lib.oLib.CR_fValidaCompetencia(auxCompet) Then
				X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
				txeCompet.SetFocus()
				GoTo SaidaFunc
			End If
			auxAno = CShort(Left(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 4))
			auxMes = CShort(Right(CR77Lib.oModObj.GetTextBoxValue(txeCompet), 2))
			' For 2013 and 5, auxData1 is "01/05/2013". auxData2 uses the day returned by
			' CR_fUltimoDiaMes for the same month.
			auxData1 = VB6Methods.Format6("01/" & VB6Methods.Format6(auxMes, "0#") & "/" & CStr(auxAno), "dd/mm/yyyy")
			auxDia = CR77Lib.oLib.CR_fUltimoDiaMes(auxMes, auxAno)
			auxData2 = VB6Methods.Format6(CStr(auxDia) & "/" & VB6Methods.Format6(auxMes, "0#") & "/" & CStr(auxAno), "dd/mm/yyyy")
			
			sMontaGrid()
			
			lstLista.Clear()
			
			'' obtem ultima geracao
			sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
			If mTipoAlteracao = 1 Then
				sSql = sSql & " FROM ESO_S2410_BENEF_PREVID"
			ElseIf mTipoAlteracao = 2 Then 
				sSql = sSql & " FROM ESO_S2416_BENEF_PREVID"
			Else
				sSql = sSql & " FROM ESO_S2420_BENEF_PREVID"
			End If
			sSql = sSql & " WHERE CodEmpresa = '" & Replace(ZENTATRA.CodEmpresa, "'", "''") & "'"
			' The competence is rebuilt as yyyymm from auxData2, for example 201305.
			sSql = sSql & " AND Competencia = " & CStr(Year(auxData2)) & VB6Methods.Format6(Month(auxData2), "0#")
			sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
			sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
			
			RdoLista = ZENTATRA.BDConexao.Execute(sSql)
			' With no rows, the list stays empty after the Clear above.
			If RdoLista.EOF Then
				GoTo SaidaFunc
			End If
			
			iCont = 0
			While Not RdoLista.EOF
				lstLista.AddItem(RdoLista.Fields("DataGeracao").Value & " - " & RdoLista.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(RdoLista.Fields("NroFilial").Value, "000#"))
				' Rows come newest first, so every generation dated on or after the month's first
				' day is added. The first older row is added too, because AddItem runs before this
				' check, and then the loop stops.
				If VB6VariantMethods.DateDiff6("d", RdoLista.Fields("DataGeracao").Value, auxData1) > 0 Then
					Exit While
				End If
				RdoLista.MoveNext()
				iCont = iCont + 1
			End While
			
		End If
		
SaidaFunc: 
		' RdoLista is still Nothing when the month was skipped or an error came before the query
		' ran.
		If Not RdoLista Is Nothing Then
			RdoLista.Close()
		End If
		RdoLista = Nothing
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
TrataErro: 
		' After the error is shown, control goes to SaidaFunc, so the recordset is closed and the
		' cursor restored.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume SaidaFunc
		Resume 
	End Sub

    ''' <summary>
    ''' Sets the selected state of every item to pSel. The list is hidden during the loop and shown
    ''' again afterwards. When the list has items, the first one becomes current; an empty list is
    ''' only hidden and shown.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByVal pSel As Boolean)

        Dim X As Short

        pList.Visible = False

        For X = 0 To pList.ListCount - 1
            pList.Selected(X) = pSel
        Next X

        pList.Visible = True

        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' pIndex picks both the query and the lstDados entry it fills. Any other value loads nothing
    ''' but still restores the cursor.
    ''' </summary>
    Private Sub sCarregaDados(ByVal pIndex As Short)

        Dim RdoDados As ADODB.Recordset

        On Error GoTo TrataErro

        Dim X As Short
        Dim sSql As String

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0

                sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSql = sSql & " FROM " & "FILIAL"
                sSql = sSql & " WHERE "
                ' Only branches of the current company are listed, and a branch counts as enabled
                ' when filHabilitado is 0 or null.
                sSql = sSql & "filCodEmpresa ='" & Replace(ZENTATRA.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "filCodEmpresa ASC, filNroFilial ASC"

                RdoDados = ZENTATRA.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                While Not RdoDados.EOF
                    lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(CStr(RdoDados.Fields("filNroFilial").Value), 4, "0") & " - " & RdoDados.Fields("filNomeFilial").Value)
                    ' ItemData keeps the raw branch number, so it can be read without parsing the
                    ' displayed text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = RdoDados.Fields("filNroFilial").Value
                    RdoDados.MoveNext()
                End While

            Case 1

                sSql = "SELECT lotCodLotacao, lotDenominacao"
                sSql = sSql & " FROM " & "LOTACAO"
                sSql = sSql & " WHERE "
                ' Lotações are filtered by CR77Lib.P_EmpLotac, not by ZENTATRA.CodEmpresa.
                sSql = sSql & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                RdoDados = ZENTATRA.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                While Not RdoDados.EOF
                    ' The code is padded with spaces and cut to 17 characters so the descriptions
                    ' line up; "ABC" becomes "ABC" plus 14 spaces.
                    lstDados(pIndex).AddItem(Left(CStr(RdoDados.Fields("lotCodlotacao").Value & Space(17)), 17) & " - " & RdoDados.Fields("lotDenominacao").Value)
                    RdoDados.MoveNext()
                End While

            Case 2

                sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSql = sSql & " FROM " & "TIPO_PESSOA"
                sSql = sSql & " WHERE "
                sSql = sSql & " tppESParticipaESocial = 1"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "tppCodTipoPessoa ASC"

                RdoDados = ZENTATRA.BDConexao.Execute(sSql)

                lstDados(pIndex).Clear()
                While Not RdoDados.EOF
                    lstDados(pIndex).AddItem(RdoDados.Fields("tppCodTipoPessoa").Value & " - " & RdoDados.Fields("tppDenominacao").Value)
                    RdoDados.MoveNext()
                End While

        End Select

SaidaFunc:

        If Not RdoDados Is Nothing Then
            RdoDados.Close()
        End If
        RdoDados = Nothing

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' A result of 5 from CR_TrataErros resumes at the statement after the failing one. Any
        ' other result goes to cleanup and leaves.
        If X = 5 Then
            Resume Next
        Else
            Resume SaidaFunc
        End If

    End Sub

End Class
