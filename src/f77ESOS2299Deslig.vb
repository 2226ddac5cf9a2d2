' When activated with an event id, the form finds the matching ESO_REINTEGRACAO row, shows it as
' the single selected list entry and runs the search button handler. Two check boxes are kept
' mutually exclusive, and one button passes a fixed set of arguments to pCarregaTempRetorno.
' fBuscaVlrSubGrupo sums monetary values for one person, competence, group and subgroup, limited
' to the payroll sheets held in the form-level vt arrays. Those arrays must be filled from index 1
' before it is called.
Imports CR77Bco
Imports CR77Tax

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77ESOS2299Deslig
    Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    ''' <summary>
    ''' Validity dates are kept as Object and formatted through oLib.CR_FormatData when they are
    ''' placed into SQL.
    ''' </summary>
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
    Dim iGrpRubMVinc As Short
    Dim iCmpUsrMVinc As Short
    Dim iMetodoRateio As Short
    Dim FolhaAberta As Boolean
    Dim idUtlFichaRateio As Short
    ''' <summary>
    ''' Form-level loop counter, so running the loop in fBuscaVlrSubGrupo overwrites any value X
    ''' held before the call.
    ''' </summary>
    Dim X As Short
    Dim iExclGeracao As Boolean
    Dim idMltVinc As Short
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade
    Dim iTipoMatricula As Short
    Dim idRubDiasTrabCI As Short
    Dim lCompetIniVal As Integer
    Dim iOrigLotacTrib As Short

#Region "Vb6 Form Designer"

    Private components As System.ComponentModel.IContainer
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public opCargaFolha As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
#End Region

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' The id is only stored here and is read on the next Activate.
            midEvento = Value
        End Set
    End Property
    Private Sub Form_Activate() Handles Me.Activate
        ' Every activation with a non-empty id reloads the list, and an empty id leaves the form
        ' untouched.
        If Me.midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub
    Private Sub sCarregaTelaId()

        Dim msSQL As String
        Dim rs As ADODB.Recordset
        msSQL = ""
        msSQL &= " SELECT *"
        msSQL &= " FROM ESO_REINTEGRACAO"
        ' Single quotes are doubled so an id containing a quote stays inside the SQL literal.
        msSQL &= " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        rs = HSIS.BDConexao.Execute(msSQL)
        If Not rs.EOF Then
            lstLista.Clear()
            ' The branch number is padded by the "000#" format, so branch 7 is shown as "0007".
            lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
            ' The entry is selected before CmdBusca_Click runs, so the search can act on it.
            lstLista.Selected(0) = True
            Call CmdBusca_Click()
        End If
        ' The recordset is closed whether or not a row was found.
        rs.Close()
        rs = Nothing

    End Sub

    Private Sub chkVerifMudancaCPF_Click() Handles chkVerifMudancaCPF.Click
        ' A value of 1 means checked, so checking one box clears the other.
        If chkVerifMudancaCPF.Value = 1 Then
            chkVerifTransfEmpresa.Value = 0
        End If

    End Sub

    Private Sub chkVerifTransfEmpresa_Click() Handles chkVerifTransfEmpresa.Click
        If chkVerifTransfEmpresa.Value = 1 Then
            chkVerifMudancaCPF.Value = 0
        End If

    End Sub
    Private Sub cmd5003_Click() Handles cmd5003.Click
        Call pCarregaTempRetorno("S-2299", "S-5003", GridHeader, 46, 3, 4, 5, 7, 26, 21, 4, 24, 25)
    End Sub
    Private Function fBuscaVlrSubGrupo(pCodPessoa As Integer, pCompet As Integer, pGrupo As Integer, pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean

        Dim SQL As String = ""


        '   =========================================================================================================
        '               BUSCAR VALOR DO SUBGRUPO 
        '   =========================================================================================================
        On Error GoTo TrataErro

        ' The output is zeroed first, so the caller gets 0 when nothing matches or an error
        ' occurs.
        pVlrSG = 0

        SQL = "SELECT  sum(finValorMonetario)  AS VLR"
        SQL = SQL & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        SQL = SQL & " WHERE finCodPessoa=" & pCodPessoa
        SQL = SQL & " AND finDataCompet =" & pCompet
        SQL = SQL & " AND grrCodGrupo = " & pGrupo
        SQL = SQL & " AND grrCodigoRubrica = finCodigoRubrica"
        SQL = SQL & " AND grrCodSubGrupo = " & pSubGrupo
        ' Each sheet from index 1 up adds one parenthesised condition. The first is joined with
        ' AND and opens an extra parenthesis, and the rest are joined with OR.
        For X = 1 To UBound(vtCodFolha)
            If X = 1 Then

                ' Sheets whose type is 2 match on code and characteristic only, without the
                ' validity dates.
                If vtTpFol(X) <> 2 Then
                    SQL = SQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(X), "'", "''") & "'" &
                        " AND finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(X), HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(X), HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(X) & ")"

                Else
                    SQL = SQL & " AND ((finTipoFolhaSecund = '" & Replace(vtCodFolha(X), "'", "''") & "'" &
                        " AND finCaracFolha = " & vtCaracFolha(X) & ")"

                End If

            Else
                If vtTpFol(X) <> 2 Then
                    SQL = SQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(X), "'", "''") & "'" &
                        " AND finDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(X), HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(X), HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(X) & ")"
                Else
                    SQL = SQL & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(X), "'", "''") & "'" &
                        " AND finCaracFolha = " & vtCaracFolha(X) & ")"

                End If
            End If
        Next
        ' The extra parenthesis is closed only when there was at least one sheet. Two sheets give
        ' "AND ((A) OR (B)) ", and an upper bound of 0 adds no sheet filter at all.
        If UBound(vtCodFolha) > 0 Then SQL = SQL & ") "
        Dim rs As ADODB.Recordset
        rs = HSIS.BDConexao.Execute(SQL)
        If Not rs.EOF Then
            Dim wVlr As Double = 0
            ' SUM returns NULL when no detail row matches, and in that case the value stays 0.
            If Not IsDBNull(rs.Fields("Vlr").Value) Then
                wVlr = CDbl(oLib.CR_fFormataValor(rs.Fields("Vlr").Value))
            End If
            pVlrSG = wVlr
        End If

        ' True is set only on this success path, so any error reached through TrataErro returns
        ' False.
        fBuscaVlrSubGrupo = True

FimFuncao:
        ' The guard avoids closing a recordset that was never assigned because an error happened
        ' earlier.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

        '   =========================================================================================================
TrataErro:
        ' The error goes to the shared handler with the routine's label, and control then resumes
        ' at the cleanup block.
        oErr.CR_TrataErros(Err.Number, Err.Description, False, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False
        Resume FimFuncao
    End Function


End Class
