' Counts failed batches and fills the batch grid from ESO_PROT_CONT for the current company. Both
' build their queries from the same filters: a company prefix on CodProtControle written in the
' dialect chosen by BDClasse, the removed-records checkbox, an optional DataConsulta range and the
' environment option buttons. The counting function returns its result through its ByRef argument.
' The grid loader writes each batch into grdEmProcessamento as a visible row followed by a hidden
' spacer row. Both read the form's controls when called, so the filters must be set before either
' runs.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Partial Friend Class f77ESOPainelComunicacaoeSocial
	Inherits VB6Form

	''' <summary>
	''' Puts the number of failed batches (StatusLote 3 or 4, plus 5 when removed records are
	''' included) into pTxt; any error is swallowed and pTxt keeps whatever it held at that point.
	''' </summary>
	Function ContaRegistrosErro(ByRef pTxt As String) As Object
		
		Dim rs As Recordset
        Dim sSql As String = ""
        Dim lCont As Integer
        
		On Error GoTo ErrorHandler
		
		sSql = ""

        ' With the first environment option the database does the counting; otherwise every
        ' matching row is fetched so each protocol's environment can be checked in code further
        ' down.
        If optAmbiente(0).Value Then
            sSql = sSql & " SELECT count(StatusLote) as registros FROM ESO_PROT_CONT "
        Else
            sSql = sSql & " SELECT * FROM ESO_PROT_CONT "
        End If

		If chkRemovidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
			sSql = sSql & " WHERE (StatusLote = 3 or StatusLote = 4 or StatusLote = 5)"
		Else
			sSql = sSql & " WHERE (StatusLote = 3 or StatusLote = 4) "
		End If
		
		' Keeps only protocols whose code starts with HP plus the company code; with CodEmpresa
		' "12" the first 4 characters are compared with 'HP12'. Quotes in the code are doubled so
		' they stay inside the SQL literal. Each BDClasse value picks its database's substring
		' function, and any other value adds no company filter.
		If BDClasse = 0 Then
			sSql = sSql & " AND MID(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
		ElseIf BDClasse = 1 Then 
			sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
		ElseIf BDClasse = 2 Then 
			sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
		ElseIf BDClasse = 3 Then 
			sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
		ElseIf BDClasse = 4 Then 
			sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        End If

        ' Date bounds are inclusive, are applied only when the field holds text, and are formatted
        ' by CR_FormatData for the current dialect.
        If txeDataInicialRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta >= " & oLib.CR_FormatData(txeDataInicialRecep.FormattedText, BDClasse)
        End If
        If txeDataFinalRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta <= " & oLib.CR_FormatData(txeDataFinalRecep.FormattedText, BDClasse)
        End If

        rs = BDConexao.Execute(sSql, , 0)

        If optAmbiente(0).Value Then
            ' COUNT returns a single row, so EOF here means nothing was read and pTxt keeps its
            ' incoming value.
            If Not rs.EOF Then
                pTxt = rs.Fields("registros").Value
            End If
        Else
            lCont = 0
            If Not rs.EOF Then
                While Not rs.EOF

                    ' Counts only rows whose protocol belongs to the environment currently
                    ' selected for eSocial.
                    If fRetornaAmbiente(VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value)) = gTipoAmbAtualeSocial Then
                        lCont = lCont + 1
                    End If

                    rs.MoveNext()

                End While
            End If
            pTxt = lCont
        End If

Ending: 
        ' Reached after success and after any error; rs is still Nothing if the error came before
        ' Execute.
        If Not rs Is Nothing Then
            rs.Close()
        End If
		rs = Nothing
		Exit Function

ErrorHandler:
		Resume Ending
	End Function

    Public Sub CarregaGridLote()
        'Carrega grid com os valores do processo trazendo a última data de processamento do lote

        Dim rs As Recordset
        Dim sSql As String = ""
        Dim i As Integer
        Dim iLinha As Integer
        Dim sStatus As String = ""
        Dim sCodProtocolo As String = ""

        On Error GoTo ErrorHandler

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_PROT_CONT "
        ' Status 0 is never listed; the upper bound keeps statuses 1 to 4, or 1 to 8 when the
        ' removed-records checkbox is ticked.
        sSql = sSql & " WHERE StatusLote > 0"
        If BDClasse = 0 Then
            sSql = sSql & " AND MID(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        ElseIf BDClasse = 1 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        ElseIf BDClasse = 2 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        ElseIf BDClasse = 3 Then
            sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        ElseIf BDClasse = 4 Then
            sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & VB6Methods.Len6(CodEmpresa) + 2 & ") = 'HP" & Replace(CodEmpresa, "'", "''") & "'"
        End If

        If chkRemovidos.Value = VBRUN.CheckBoxConstants.vbChecked Then
            sSql = sSql & " AND StatusLote < 9"
        Else
            sSql = sSql & " AND StatusLote < 5"
        End If

        If txeDataInicialRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta >= " & oLib.CR_FormatData(txeDataInicialRecep.FormattedText, BDClasse)
        End If
        If txeDataFinalRecep.Text <> "" Then
            sSql = sSql & " AND DataConsulta <= " & oLib.CR_FormatData(txeDataFinalRecep.FormattedText, BDClasse)
        End If

        ' Newest first, by consultation date and then by time.
        sSql = sSql & " ORDER BY DataConsulta DESC, HoraConsulta DESC "

        rs = BDConexao.Execute(sSql, , 0)

        ' Shrinking to 2 rows drops every row from the previous load, then one empty row is added
        ' back; records are written from row 2 on.
        grdEmProcessamento.Rows = 2
        grdEmProcessamento.Rows = 3

        If Not rs.EOF Then
            iLinha = 2
            ' Painting is suspended during the fill and restored at Ending, which also runs after
            ' an error.
            grdEmProcessamento.Redraw = False
            While Not rs.EOF
                ' With the second environment option, protocols from another environment are
                ' skipped; the jump lands just before End While, so the MoveNext below is not run
                ' a second time.
                If optAmbiente(1).Value Then
                    If fRetornaAmbiente(VB6SpecialMethods.ByVal6(rs.Fields("CodProtControle").Value)) <> gTipoAmbAtualeSocial Then
                        rs.MoveNext()
                        GoTo ProximoRegistro
                    End If
                End If

                grdEmProcessamento.Row = iLinha
                ' Columns 1 to 7 of the row get a back and fore colour for statuses 1 to 5; column
                ' 0 keeps its default colour, and other statuses leave the cell colours unchanged.
                For i = 1 To 7
                    grdEmProcessamento.Col = i
                    If rs.Fields("StatusLote").Value = 1 Then
                        sStatus = "Gerado"
                        grdEmProcessamento.CellBackColor = System.Drawing.Color.Teal
                        grdEmProcessamento.CellForeColor = System.Drawing.Color.White
                    End If
                    If rs.Fields("StatusLote").Value = 2 Then
                        sStatus = "Enviado"
                        grdEmProcessamento.CellBackColor = VB6Support.FromOleColor6(&HFF8080)
                        grdEmProcessamento.CellForeColor = System.Drawing.Color.Black
                    End If
                    If rs.Fields("StatusLote").Value = 3 Then 'INCONS
                        sStatus = "Falha"
                        grdEmProcessamento.CellBackColor = VB6Support.FromOleColor6(&H80)
                        grdEmProcessamento.CellForeColor = System.Drawing.Color.White
                    End If
                    If rs.Fields("StatusLote").Value = 4 Then 'PARCIAL
                        sStatus = "Parcial"
                        grdEmProcessamento.CellBackColor = VB6Support.FromOleColor6(&H80FF)
                        grdEmProcessamento.CellForeColor = System.Drawing.Color.Black
                    End If
                    If rs.Fields("StatusLote").Value = 5 Then
                        sStatus = "Oculto"
                        grdEmProcessamento.CellBackColor = System.Drawing.Color.Gray
                        grdEmProcessamento.CellForeColor = System.Drawing.Color.White
                    End If
                Next i
                If rs.Fields("StatusLote").Value = 9 Then 'OK
                    sStatus = "OK"
                End If
                grdEmProcessamento.TextMatrix(iLinha, 0) = rs.Fields("CodProtControle").Value
                grdEmProcessamento.TextMatrix(iLinha, 1) = sStatus
                ' The protocol column shows codProtLote, falling back to CodProtControle when the
                ' lot code is null or empty.
                If IsDBNull(rs.Fields("codProtLote").Value) OrElse rs.Fields("codProtLote").Value = "" Then
                    sCodProtocolo = rs.Fields("CodProtControle").Value
                Else
                    sCodProtocolo = rs.Fields("codProtLote").Value
                End If
                grdEmProcessamento.TextMatrix(iLinha, 2) = sCodProtocolo
                ' Null dates and times are shown as empty text, and dates are formatted as
                ' dd/mm/yy.
                grdEmProcessamento.TextMatrix(iLinha, 3) = If(IsDBNull(rs.Fields("DataConsulta").Value), "", VB6Methods.Format6(rs.Fields("DataConsulta").Value, "dd/mm/yy", 0, 0))
                grdEmProcessamento.TextMatrix(iLinha, 4) = If(IsDBNull(rs.Fields("HoraConsulta").Value), "", rs.Fields("HoraConsulta").Value)
                grdEmProcessamento.TextMatrix(iLinha, 5) = If(IsDBNull(rs.Fields("DataRecepcao").Value), "", VB6Methods.Format6(rs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
                grdEmProcessamento.TextMatrix(iLinha, 6) = If(IsDBNull(rs.Fields("HoraRecepcao").Value), "", rs.Fields("HoraRecepcao").Value)
                grdEmProcessamento.TextMatrix(iLinha, 7) = If(IsDBNull(rs.Fields("versaoAplicrec").Value), "", rs.Fields("versaoAplicrec").Value)
                ' Each record takes two rows: its data row and a spacer row of zero height with an
                ' empty first cell. For two records, data goes to rows 2 and 4 and iLinha ends at
                ' 6. The grid grows by one row whenever iLinha passes the last row.
                iLinha = iLinha + 1
                If iLinha > grdEmProcessamento.Rows - 1 Then
                    grdEmProcessamento.Rows = iLinha + 1
                End If
                grdEmProcessamento.RowHeight(iLinha) = 0
                grdEmProcessamento.TextMatrix(iLinha, 0) = ""

                iLinha = iLinha + 1
                If iLinha > grdEmProcessamento.Rows - 1 Then
                    grdEmProcessamento.Rows = iLinha + 1
                End If

                rs.MoveNext()
ProximoRegistro:
            End While
        End If

        ' Leaves 15 blank rows after the last spacer; with two records iLinha is 6 and the grid
        ' gets 21 rows, while with no records iLinha is still 0 and the grid gets 15.
        grdEmProcessamento.Rows = iLinha + 15

Ending:
        grdEmProcessamento.Redraw = True
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Sub
ErrorHandler:
        ' Unlike the counting function, this one shows errors to the user before cleaning up.
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume Ending
        Resume
    End Sub

End Class
