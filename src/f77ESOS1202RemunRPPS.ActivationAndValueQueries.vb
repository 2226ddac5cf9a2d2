' Reloads a saved event into the form when it is activated, and reads money sums and a dependant
' count from payroll tables. Form_Activate calls sCarregaTelaId when CR_IdEvento has set
' midEvento; that routine fills the competence and selects the matching sheets in lstLista. The
' three value functions share one filter-building loop over the arrays vtCodFolha, vtTpFol,
' vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha. Those arrays must hold the selected sheets
' from index 1 before any of these functions is called. Each function returns False on a runtime
' error after logging it through oErr.CR_TrataErros, and returns its out value as 0 when nothing
' is found.
Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS1202RemunRPPS
	Inherits VBLibrary.VB6Form

	Public WithEvents CmdDesTodasFolhas As VBLibrary.VB6CommandButton
	Public WithEvents CmdSelTodasFolhas As VBLibrary.VB6CommandButton
	''' <summary>
	''' sCarregaTelaId reads each entry by fixed character positions, so entries must keep a date in
	''' characters 1-10, a time in 14-21 and a branch number in 25-28.
	''' </summary>
	Public WithEvents lstLista As VBLibrary.VB6ListBox
	Public WithEvents CmdBusca As VBLibrary.VB6CommandButton
	Public WithEvents CRTBAR1 As CRToolBar80.CRTBAR
	Public WithEvents Picture1 As VBLibrary.VB6PictureBox
	Public WithEvents lblDescrTitulo As VBLibrary.VB6Label
	Public WithEvents lblTitulo As VBLibrary.VB6Label
	Public WithEvents lblTitLista As VBLibrary.VB6Label
	Public WithEvents lblOpcProc As VBLibrary.VB6Label
	Public WithEvents picOk As VBLibrary.VB6PictureBox


	''' <summary>
	''' Stores the event id in midEvento; the reload happens later, on the next Activate event, not
	''' when this is set.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	Private Sub Form_Activate() Handles Me.Activate
		' Runs the reload only when an id has been assigned, so a form opened without CR_IdEvento
		' starts empty.
		If midEvento <> "" Then
			Call sCarregaTelaId()
		End If
	End Sub

	''' <summary>
	''' Reads the saved row for midEvento, copies its competence and selects every list entry whose
	''' date, time and branch match the row; a missing row leaves the form unchanged.
	''' </summary>
	Private Sub sCarregaTelaId()
		Dim iSeq As Integer
		Dim oAux As ADODB.Recordset
		Dim sSQL As String


		sSQL = ""
		sSQL = sSQL & " SELECT *"
		sSQL = sSQL & " FROM ESO_S1202_RMRPPS"
		' Quotes in the id are doubled so the value stays one SQL string literal.
		sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

		oAux = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
		If Not oAux.EOF Then
			With oEsoS1202Rem
				txeCompet.Text = oAux.Fields("Competencia").Value
				For iSeq = 0 To lstLista.ListCount - 1
					' An entry is selected only when all three parts match; Val turns the
					' four-character branch slice into a number, so "0012" equals a stored branch
					' 12.
					If VBLibrary.VB6Methods.CDate6(Microsoft.VisualBasic.Left(lstLista.List(iSeq), 10)) = oAux.Fields("DataGeracao").Value AndAlso Mid(lstLista.List(iSeq), 14, 8) = oAux.Fields("HoraGeracao").Value AndAlso Val(Mid(lstLista.List(iSeq), 25, 4)) = oAux.Fields("NroFilial").Value Then
						lstLista.Selected(iSeq) = True
					End If
				Next
			End With
			' With an existing event loaded, these three buttons stay disabled.
			cmdProcJud.Enabled = False
			cmdRemPerApur.Enabled = False
			cmdRemPerAnt.Enabled = False
		End If
		' The recordset is closed whether or not a row was found.
		oAux.Close()
		oAux = Nothing
	End Sub

    ''' <summary>
    ''' Sums finValorMonetario for one person, competence, group and subgroup, joining detail rows
    ''' to GRUPAMENTO_RUBRICA by rubric code. Only the selected sheets are counted. Returns True
    ''' whenever the query runs, even with no matching rows.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim oAux As ADODB.Recordset
        Dim dVlr As Double
        Dim sSQL As String
        Dim iContReg As Short

        On Error GoTo sCart_Err
        ' Set before anything else so that a caller gets 0 on failure or on an empty result.
        pVlrSG = 0
        sSQL = "SELECT  sum(finValorMonetario)  AS VLR"
        sSQL = sSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSQL = sSQL & " WHERE finCodPessoa=" & pCodPessoa
        sSQL = sSQL & " AND finDataCompet =" & pCompet
        sSQL = sSQL & " AND grrCodGrupo = " & pGrupo
        sSQL = sSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        sSQL = sSQL & " AND grrCodSubGrupo = " & pSubGrupo

        ' Builds one bracketed OR-group from the selected sheets: the first sheet opens " AND (("
        ' and later ones add " OR (". With two sheets A and B the text becomes " AND ((A) OR (B))
        ' " once the closing bracket below is added.
        For iContReg = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iContReg = 1 Then
                ' Sheets whose vtTpFol is 2 match on code and characteristic only; others must
                ' also match exact start and end dates of vigência.
                If vtTpFol(iContReg) <> 2 Then
                    ' Dates go through oLib.CR_FormatData with BDClasse so the literal fits the
                    ' connected database.
                    sSQL = sSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            Else
                If vtTpFol(iContReg) <> 2 Then
                    sSQL = sSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            End If
        Next
        ' Closes the group only when one was opened; with an upper bound of 0 no sheet filter is
        ' added and every sheet counts.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQL = sSQL & ") "
        End If
        oAux = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If Not oAux.EOF Then
            dVlr = 0
            ' SUM over no rows still returns one row with NULL, which is kept as 0 here.
            If Not IsDBNull(oAux.Fields("Vlr").Value) Then
                dVlr = oLib.CR_fFormataValor(oAux.Fields("Vlr").Value)
            End If
            pVlrSG = dVlr
        End If
        ' Reached only when no error occurred, so True means the query ran, not that a value was
        ' found.
        fBuscaVlrSubGrupo = True

Saida:
        If Not oAux Is Nothing Then oAux.Close()
        oAux = Nothing
        Exit Function

sCart_Err:
        ' Logs the error under this routine's name, then Resume Saida closes any open recordset
        ' before returning False.
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False
        Resume Saida

    End Function

    ''' <summary>
    ''' Same sum as fBuscaVlrSubGrupo, but pinned to one sheet by type, secondary type, start of
    ''' vigência and characteristic. The selected-sheets group is still added, so the pinned sheet
    ''' must also match one selected entry or the result is 0.
    ''' </summary>
    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim oAux As ADODB.Recordset
        Dim dVlr As Double
        Dim sSQL As String
        Dim iContReg As Short

        On Error GoTo sCart_Err
        pVlrSG = 0
        sSQL = "SELECT  sum(finValorMonetario)  AS VLR"
        sSQL = sSQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSQL = sSQL & " WHERE finCodPessoa=" & pCodPessoa
        sSQL = sSQL & " AND finDataCompet =" & pCompet
        ' Quotes are doubled in both sheet codes so each stays one literal.
        sSQL = sSQL & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        sSQL = sSQL & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        sSQL = sSQL & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(pDtInicVig), CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND finCaracFolha = " & pCaracFolha
        sSQL = sSQL & " AND grrCodGrupo = " & pGrupo
        sSQL = sSQL & " AND grrCodigoRubrica = finCodigoRubrica"
        sSQL = sSQL & " AND grrCodSubGrupo = " & pSubGrupo

        For iContReg = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iContReg = 1 Then
                If vtTpFol(iContReg) <> 2 Then
                    sSQL = sSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            Else
                If vtTpFol(iContReg) <> 2 Then
                    sSQL = sSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND finCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQL = sSQL & ") "
        End If
        oAux = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If Not oAux.EOF Then
            dVlr = 0
            If Not IsDBNull(oAux.Fields("Vlr").Value) Then
                dVlr = oLib.CR_fFormataValor(oAux.Fields("Vlr").Value)
            End If
            pVlrSG = dVlr
        End If
        fBuscaVlrEspSubGrupo = True

Saida:
        If Not oAux Is Nothing Then oAux.Close()
        oAux = Nothing
        Exit Function

sCart_Err:
        ' Logs under its own routine name and returns False with pVlrSG still 0.
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume Saida
        Resume
        Exit Function

    End Function

    ''' <summary>
    ''' Sums rtlValorMonetario from RATEIO_LOTAC for one person, branch, lotação code, competence
    ''' and pinned sheet, joined to GRUPAMENTO_RUBRICA by rubric code. Both the branch and the
    ''' lotação code must match exactly, and the same selected-sheets group applies to the rtl
    ''' columns.
    ''' </summary>
    Private Function fBuscaVlrRatEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer,
                                      ByVal pDtInicVig As Object, ByVal pTipoFolha As String,
                                      ByVal pTipoFolhaSecund As String, ByVal pCaracFolha As Short,
                                      ByVal pNroFilial As Short, ByVal pCodLotacao As String,
                                      ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim oAux As ADODB.Recordset
        Dim dVlr As Double
        Dim sSQL As String
        Dim iContReg As Short

        On Error GoTo sCart_Err
        pVlrSG = 0
        sSQL = "SELECT  sum(rtlValorMonetario)  AS VLR"
        sSQL = sSQL & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA"
        sSQL = sSQL & " WHERE rtlCodPessoa=" & pCodPessoa
        sSQL = sSQL & " AND rtlNroFilial=" & pNroFilial
        ' The lotação code is quote-doubled like the sheet codes.
        sSQL = sSQL & " AND rtlCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
        sSQL = sSQL & " AND rtlDataCompet =" & pCompet
        sSQL = sSQL & " AND rtlTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        sSQL = sSQL & " AND rtlTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        sSQL = sSQL & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(pDtInicVig), CR77LibLogin.HSIS.BDClasse)
        sSQL = sSQL & " AND rtlCaracFolha = " & pCaracFolha
        sSQL = sSQL & " AND grrCodGrupo = " & pGrupo
        sSQL = sSQL & " AND grrCodigoRubrica = rtlCodigoRubrica"
        sSQL = sSQL & " AND grrCodSubGrupo = " & pSubGrupo

        ' Same group construction as above, using the rtl column names of the apportionment table.
        For iContReg = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If iContReg = 1 Then
                If vtTpFol(iContReg) <> 2 Then
                    sSQL = sSQL & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " AND ((rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND rtlCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            Else
                If vtTpFol(iContReg) <> 2 Then
                    sSQL = sSQL & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(iContReg)), CR77LibLogin.HSIS.BDClasse) & " AND rtlCaracFolha = " & vtCaracFolha(iContReg) & ")"
                Else
                    sSQL = sSQL & " OR (rtlTipoFolhaSecund = '" & Replace(vtCodFolha(iContReg), "'", "''") & "'" & " AND rtlCaracFolha = " & vtCaracFolha(iContReg) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQL = sSQL & ") "
        End If
        oAux = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If Not oAux.EOF Then
            dVlr = 0
            If Not IsDBNull(oAux.Fields("Vlr").Value) Then
                dVlr = oLib.CR_fFormataValor(oAux.Fields("Vlr").Value)
            End If
            pVlrSG = dVlr
        End If
        ' True after a successful query, even when the sum was NULL and pVlrSG stays 0.
        fBuscaVlrRatEspSubGrupo = True

Saida:
        If Not oAux Is Nothing Then oAux.Close()
        oAux = Nothing
        Exit Function

sCart_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorRatEspSubGrupo")
        fBuscaVlrRatEspSubGrupo = False
        Resume Saida

    End Function

    ''' <summary>
    ''' Reads fihDepIRRF from the payroll header of one person and competence, taking only sheets
    ''' marked consolidating or of type 4. Unlike the value functions it returns False when no row
    ''' is found, with pQtdIR left at 0.
    ''' </summary>
    Public Function fBuscaInfDepIR(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pQtdIR As Short) As Boolean
		Dim oAux As ADODB.Recordset
		Dim sSQL As String

		On Error GoTo sCart_Err

		sSQL = "SELECT fihDepIRRF"
        ' Result and out value are reset before the query, so the error path and the no-row path
        ' both return False and 0.
        fBuscaInfDepIR = False
        pQtdIR = 0
        sSQL = sSQL & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
        sSQL = sSQL & " fihCodPessoa=" & pCodPess
        sSQL = sSQL & " AND fihDataCompet = " & pCompet
        sSQL = sSQL & " AND fihTipoFolhaSecund = tflCodFolha"
        sSQL = sSQL & " AND (tflFolhaConsolidadora = 1 OR TflTipoFolha = 4)"
        ' Only the first row is used, so the earliest start of vigência wins, and among equal
        ' starts the latest payment date.
        sSQL = sSQL & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
        oAux = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
        If Not oAux.EOF Then
            pQtdIR = oAux.Fields("fihDepIRRF").Value
            fBuscaInfDepIR = True
        End If

Saida:
        If Not oAux Is Nothing Then oAux.Close()
		oAux = Nothing
		Exit Function

sCart_Err:
        ' Logs with Err.Description under its own label, then returns False through Saida.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Dep. na Competência")
        fBuscaInfDepIR = False
        Resume Saida
	End Function
End Class
