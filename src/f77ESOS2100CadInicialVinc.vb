Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form

    Dim X As Short
    Dim iExclGeracao As Boolean
    ''' <summary>
    ''' Values 3 and 8 make sCarregaDados list worker types with tppESTipoVinculo = 2; any other
    ''' value lists type 1.
    ''' </summary>
    Dim mTipoEvento As Short
    ''' <summary>
    ''' Position used when stepping back; cmdAnterior_Click never lets it drop below 1.
    ''' </summary>
    Dim PosVt As Short

    ''' <summary>
    ''' Indexes 0, 1 and 2 are filled by sCarregaDados with branches, allocation units and worker
    ''' types, in that order.
    ''' </summary>
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

	'**********************************************************************************
	'Lista dados existentes na Tabela Filial
	'**********************************************************************************
    Private Sub sCarregaDados(ByVal pIndex As Short)

        On Error GoTo TrataErro

        Dim lSql As String
        Dim adoDados As ADODB.Recordset
        Dim iRetorno As Short


        lSql = ""
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        'UPGRADE_WARNING: Couldn't resolve default property of object pIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Select Case pIndex

            'FILIAL
            Case 0
                lSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                lSql = lSql & " FROM "
                lSql = lSql & "FILIAL"
                lSql = lSql & " WHERE "
                ' Doubling single quotes keeps the company code inside the SQL string literal.
                lSql = lSql & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Only rows whose flag is 0 or null are listed; any other value is left out.
                lSql = lSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                lSql = lSql & " ORDER BY "
                lSql = lSql & "filCodEmpresa ASC, filNroFilial ASC"

                'UPGRADE_WARNING: Couldn't resolve default property of object HSIS.BDConexao.Execute(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                adoDados = HSIS.BDConexao.Execute(lSql, , 0)

                ' Cleared before the loop so that a repeated call does not add duplicate entries.
                Call lstDados((pIndex)).Clear()

                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Do While Not adoDados.EOF

                    Call lstDados((pIndex)).AddItem(oLib.CR_fAjustaDireita(adoDados.Fields("filNroFilial").Value, 4, "0") & " - " & adoDados.Fields("filNomeFilial").Value)

                    ' Only this list stores the code in ItemData, so the selected branch number
                    ' can be read without parsing the text. Allocation units and worker types
                    ' carry their code only in the item text.
                    lstDados((pIndex)).ItemData(lstDados((pIndex)).NewIndex) = adoDados.Fields("filNroFilial").Value

                    'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    adoDados.MoveNext()

                Loop

                'LOTAÇÃO
            Case 1
                lSql = "SELECT lotCodLotacao, lotDenominacao"
                lSql = lSql & " FROM "
                lSql = lSql & "LOTACAO"
                lSql = lSql & " WHERE "
                lSql = lSql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                lSql = lSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                lSql = lSql & " ORDER BY "
                lSql = lSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                'UPGRADE_WARNING: Couldn't resolve default property of object HSIS.BDConexao.Execute(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                adoDados = HSIS.BDConexao.Execute(lSql, , 0)

                Call lstDados((pIndex)).Clear()

                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Do While Not adoDados.EOF

                    ' Padding to 17 characters and then cutting to 17 gives a fixed-width code
                    ' column. For example, "ADM" becomes "ADM" plus 14 spaces. Codes longer than
                    ' 17 characters lose their tail in the text.
                    Call lstDados((pIndex)).AddItem(Strings.Left(adoDados.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & adoDados.Fields("lotDenominacao").Value)

                    'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    adoDados.MoveNext()

                Loop

                'TIPO_PESSOA
            Case 2
                lSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                lSql = lSql & " FROM "
                lSql = lSql & "TIPO_PESSOA"
                lSql = lSql & " WHERE "
                lSql = lSql & " tppESParticipaESocial = 1"
                ' The event type decides which link type of worker is offered.
                If (mTipoEvento = 3) Or (mTipoEvento = 8) Then
                    lSql = lSql & " AND tppESTipoVinculo = 2"
                Else
                    lSql = lSql & " AND tppESTipoVinculo = 1"
                End If

                lSql = lSql & " ORDER BY "
                lSql = lSql & "tppCodTipoPessoa ASC"

                'UPGRADE_WARNING: Couldn't resolve default property of object HSIS.BDConexao.Execute(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                adoDados = HSIS.BDConexao.Execute(lSql, , 0)

                Call lstDados((pIndex)).Clear()

                'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                Do While Not adoDados.EOF

                    Call lstDados((pIndex)).AddItem(adoDados.Fields("tppCodTipoPessoa").Value & " - " & adoDados.Fields("tppDenominacao").Value)

                    'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    adoDados.MoveNext()

                Loop

        End Select


' Reached on success and after an error, so the recordset is closed and the cursor restored either
' way.
LbSaida:
        'UPGRADE_WARNING: Couldn't resolve default property of object adoDados. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not adoDados Is Nothing Then
            adoDados.Close()
        End If

        adoDados = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' If the handler returns vbIgnore, execution resumes at the statement after the failing one.
' Otherwise it goes to the exit block.
TrataErro:
        'UPGRADE_WARNING: Couldn't resolve default property of object iRetorno. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")

        'UPGRADE_WARNING: Couldn't resolve default property of object iRetorno. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If iRetorno = vbIgnore Then
            'Continua...
            Resume Next
        End If

        Resume LbSaida

    End Sub

    ''' <summary>
    ''' Lists earlier initial-registration batches of event S-2200 for the current company and the
    ''' current environment, newest first.
    ''' </summary>
    Private Sub sCarregaListaVincInicial()
        On Error GoTo Trata_Erro

        Dim adoTabela As ADODB.Recordset
        Dim Sql As String

        ' DISTINCT collapses the worker rows to one line per batch, identified by date, time and
        ' branch.
        Sql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

        ' Export stays disabled and the deletion flag is reset on every reload, so neither carries
        ' over from an earlier selection.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        'Montar grid para arquivos antigos
        Call sMontaGrid()

        lstLista.Clear()

        Sql = Sql & " FROM ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        Sql = Sql & " AND Evento = 'S-2200'"
        Sql = Sql & " AND cadIni = 'S'"
        ' The environment value is concatenated without quotes, so it must be numeric.
        Sql = Sql & " AND tpAmb = " & gTipoAmbAtualeSocial
        Sql = Sql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        'UPGRADE_WARNING: Couldn't resolve default property of object HSIS.BDConexao.Execute(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        adoTabela = HSIS.BDConexao.Execute(Sql, , 0)

        'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Do While Not adoTabela.EOF

            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(NroFilial). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(HoraGeracao). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object Format$(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(DataGeracao). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lstLista.AddItem(adoTabela.Fields("DataGeracao").Value & " - " & adoTabela.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(adoTabela.Fields("NroFilial").Value, "000#", 0, 0))

            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            adoTabela.MoveNext()
        Loop

Trata_Saida:
        ' Closes the recordset and restores the cursor on both the normal and the error path.
        If Not adoTabela Is Nothing Then
            adoTabela.Close()
        End If

        adoTabela = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Errors are shown and the routine ends; a list left partly filled stays as it is.
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaVinculo", 0)

        Resume Trata_Saida

    End Sub

    ''' <summary>
    ''' Same as sCarregaListaVincInicial, but for event S-2300 batches.
    ''' </summary>
    Private Sub sCarregaListaSemVinc()
        On Error GoTo Trata_Erro

        Dim adoTabela As ADODB.Recordset
        Dim Sql As String

        Sql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

        cmdExportacao.Enabled = False
        iExclGeracao = False

        'Montar grid para arquivos antigos
        Call sMontaGrid()

        lstLista.Clear()

        Sql = Sql & " FROM ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        Sql = Sql & " AND Evento = 'S-2300'"
        Sql = Sql & " AND cadIni = 'S'"
        Sql = Sql & " AND tpAmb = " & gTipoAmbAtualeSocial
        Sql = Sql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        'UPGRADE_WARNING: Couldn't resolve default property of object HSIS.BDConexao.Execute(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        adoTabela = HSIS.BDConexao.Execute(Sql, , 0)

        'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Do While Not adoTabela.EOF

            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(NroFilial). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(HoraGeracao). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object Format$(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela(DataGeracao). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lstLista.AddItem(adoTabela.Fields("DataGeracao").Value & " - " & adoTabela.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(adoTabela.Fields("NroFilial").Value, "000#", 0, 0))

            'UPGRADE_WARNING: Couldn't resolve default property of object adoTabela. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            adoTabela.MoveNext()
        Loop

Trata_Saida:
        If Not adoTabela Is Nothing Then
            adoTabela.Close()
        End If

        adoTabela = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaVinculo", 0)

        Resume Trata_Saida

    End Sub

    'UPGRADE_WARNING: Event cmdAnterior.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

        If (lstLista.Text <> "") Then
            PosVt -= 1
            If (PosVt <= 0) Then
                PosVt = 1
            End If
            ' The search is called after the position is updated so that it uses the new value.
            Call CmdBusca_Click()
        End If

    End Sub

End Class
