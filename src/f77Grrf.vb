Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' GRRF Eletrônica (Guia de Recolhimento Rescisório do FGTS): the file of the records of
''' Grrf_Estr.vb for the workers of the company dismissed in a period, written the way the SEFIP
''' screen writes its file. The dismissed workers are those whose termination (pffDtRescisao) falls
''' in the period with an FGTS cause I1..I5 or L, the causes whose FGTS the SEFIP leaves to the
''' rescission guide. cmdBusca lists them; cmdGeraGrrf writes, into the file chosen, the header 00 of
''' the responsible (company parameters 3 to 6 and 10, as the SEFIP reads them, and the
''' collection date typed), then per branch its 10 (branch parameter 3 is the CNAE, company parameter
''' 11 the Simples) and per worker its 40, and the trailer 90. Records 41 and 42 (the amounts of the
''' termination statement) are not written: nothing in the program gives their values.
''' </summary>
Friend Class f77Grrf
    Inherits VB6Form

    ' Company parameters of the SEFIP: 3 inscription type, 4 responsible branch, 5 contact, 6 phone,
    ' 10 e-mail, 11 Simples.
    Dim tipo_inscr As String = ""
    ''' <summary>
    ''' Branch number of the responsible. fGeraReg00 reads it with Val, so a non-numeric value gives
    ''' branch 0, and that branch must exist or the header is refused.
    ''' </summary>
    Dim filial_resp As String = ""
    Dim contato As String = ""
    Dim Telefone As String = ""
    Dim EndEMail As String = ""
    Dim simples As String = ""
    ''' <summary>
    ''' Save dialog of cmdGeraGrrf. Its FileName is preset to GRRF.RE on every generation, so each
    ''' run proposes the same name again.
    ''' </summary>
    Dim oCmDialog As New VB6CommonDialog
    ' The records of Grrf_Estr.vb (their fields are Shared: one set of values at a time).
    Dim Reg00 As TD_Grrf00
    ''' <summary>
    ''' fGeraReg40 copies this record's inscription type and number into every record 40. The values
    ''' left here by the last fGeraReg10 call therefore decide the employer written for each worker.
    ''' </summary>
    Dim Reg10 As TD_Grrf10
    Dim Reg40 As TD_Grrf40
    Dim Reg90 As TD_Grrf90

    ''' <summary>
    ''' Filled by fData with a ##/##/#### mask. The text is validated with IsDate6 before any CDate,
    ''' so a half-typed mask never reaches a conversion.
    ''' </summary>
    Public WithEvents txeDtIni As VB6MaskEdBox
    Public WithEvents txeDtFim As VB6MaskEdBox
    Public WithEvents txeDtRecol As VB6MaskEdBox
    ''' <summary>
    ''' Category written into every record 40 of the run. fGeraReg40 left-pads it to two characters,
    ''' so "1" is written as "01".
    ''' </summary>
    Public WithEvents txCategTra As VB6TextBox
    ''' <summary>
    ''' MultiSimple lets the user toggle several workers with plain clicks. Each item ends with the
    ''' worker code right-aligned in 10 characters, which cmdGeraGrrf reads back to match the query
    ''' rows.
    ''' </summary>
    Public WithEvents lstColab As VB6ListBox
    Public WithEvents cmdBusca As VB6CommandButton
    Public WithEvents cmdGeraGrrf As VB6CommandButton
    Public WithEvents cmdFecha As VB6CommandButton

    ''' <summary>
    ''' Builds the form in code. The helpers each add their control to Me.Controls: date boxes in
    ''' column 150, labels and buttons in column 8, each placed by its top offset. The list fills
    ''' the right side.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        txeDtIni = fData("txeDtIni", 8)
        txeDtFim = fData("txeDtFim", 36)
        txeDtRecol = fData("txeDtRecol", 64)
        txCategTra = New VB6TextBox()
        txCategTra.Name = "txCategTra"
        txCategTra.Text = "01"
        txCategTra.MaxLength = 2
        txCategTra.Location = New System.Drawing.Point(150, 92)
        txCategTra.Size = New System.Drawing.Size(30, 20)
        Me.Controls.Add(txCategTra)
        fRotulo("Rescisões de", 12)
        fRotulo("até", 40)
        fRotulo("Data de recolhimento", 68)
        fRotulo("Categoria do trabalhador", 96)
        cmdBusca = fBotao("cmdBusca", "&Busca", 124)
        cmdGeraGrrf = fBotao("cmdGeraGrrf", "&Geração GRRF", 156)
        cmdFecha = fBotao("cmdFecha", "&Fecha", 188)
        lstColab = New VB6ListBox()
        lstColab.Name = "lstColab"
        lstColab.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        lstColab.Location = New System.Drawing.Point(260, 8)
        lstColab.Size = New System.Drawing.Size(360, 212)
        Me.Controls.Add(lstColab)
        Me.ClientSize = New System.Drawing.Size(628, 228)
        Me.Name = "f77Grrf"
        Me.Text = "GRRF - Guia de Recolhimento Rescisório do FGTS"
    End Sub

    ''' <summary>
    ''' Creates a masked date box at the given top, adds it to the form and returns it through the
    ''' function name.
    ''' </summary>
    Private Function fData(ByVal pNome As String, ByVal pTopo As Integer) As VB6MaskEdBox
        fData = New VB6MaskEdBox()
        fData.Name = pNome
        fData.Mask = "##/##/####"
        fData.Location = New System.Drawing.Point(150, pTopo)
        fData.Size = New System.Drawing.Size(90, 20)
        Me.Controls.Add(fData)
    End Function

    ''' <summary>
    ''' Adds an auto-sized label in the left column. The label is not kept in a field because
    ''' nothing reads it later.
    ''' </summary>
    Private Sub fRotulo(ByVal pTexto As String, ByVal pTopo As Integer)
        Dim lbl As New VB6Label()
        lbl.Text = pTexto
        lbl.AutoSize = True
        lbl.Location = New System.Drawing.Point(8, pTopo)
        Me.Controls.Add(lbl)
    End Sub

    ''' <summary>
    ''' Adds a button spanning the left column's width. It is returned so the caller can keep it in
    ''' a WithEvents field, which is what connects its Click handler.
    ''' </summary>
    Private Function fBotao(ByVal pNome As String, ByVal pTexto As String, ByVal pTopo As Integer) As VB6CommandButton
        fBotao = New VB6CommandButton()
        fBotao.Name = pNome
        fBotao.Text = pTexto
        fBotao.Location = New System.Drawing.Point(8, pTopo)
        fBotao.Size = New System.Drawing.Size(232, 26)
        Me.Controls.Add(fBotao)
    End Function

    ''' <summary>
    ''' Assigns the help context ids of the form's controls through setaHelpContextID.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
    End Sub

    Private Sub cmdFecha_Click() Handles cmdFecha.Click
        Me.Close()
    End Sub

    ''' <summary>Lists the workers dismissed in the period ("name - code", the code in the last 10 characters).</summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        ' The list is cleared before validation, so an invalid period leaves it empty rather than
        ' showing an earlier search.
        lstColab.Clear()
        If Not fPeriodoValido() Then Exit Sub
        rs = fTrabalhadores()
        Do While Not rs.EOF
            ' Only the last 10 characters of the padded code are kept: code 123 becomes seven
            ' blanks followed by 123. cmdGeraGrrf relies on this fixed tail to recover the code
            ' with Val.
            lstColab.AddItem(rs.Fields("pesNomeExtenso").Value & " - " & VB.Right(Space(10) & rs.Fields("mteCodPessoa").Value, 10), -1)
            rs.MoveNext()
        Loop
        ' An empty list here also means cmdGeraGrrf, with nothing selected, will write every
        ' worker the query returns, which would be none.
        If lstColab.ListCount = 0 Then MsgBox6("Nenhuma rescisão com recolhimento rescisório no período!", MsgBoxStyle.Information, "GRRF")
        Exit Sub
TrataErro:
        ' Any database or conversion error is only reported; the list keeps whatever was added
        ' before the failure.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GRRF", 0)
    End Sub

    Private Function fPeriodoValido() As Boolean
        ' Both boxes must hold valid dates before either is converted, because CDate on an
        ' incomplete mask would raise an error.
        If Not IsDate6(txeDtIni.Text) Or Not IsDate6(txeDtFim.Text) Then
            MsgBox6("Informe o período das rescisões!", MsgBoxStyle.Critical, "Crítica")
            Return False
        End If
        ' Equal dates pass, so a one-day period is accepted.
        If CDate(txeDtIni.Text) > CDate(txeDtFim.Text) Then
            MsgBox6("A data inicial é maior que a final!", MsgBoxStyle.Critical, "Crítica")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The company's workers dismissed in the period with a rescission FGTS cause (I1..I5, L), by
    ''' branch and name, with what their record 40 reads: register, GPS, weekly hours, the RAIS code
    ''' of the schooling and the termination selection.
    ''' </summary>
    Private Function fTrabalhadores() As ADODB.Recordset
        ' Returns an open recordset of the workers. cmdBusca and cmdGeraGrrf each call it anew, so
        ' the file follows the dates typed at generation time, not those of the last search.
        Dim cmd As New ADODB.Command
        Dim sSql As String

        sSql = "SELECT mteCodPessoa, mteNroFilial, pesNomeExtenso, pfiPISNumeroDigito, pfiCPFNumeroDigito, pfiDataNascim, pfiSexo,"
        sSql = sSql & " pfiCTPSNumero, pfiCTPSSerie, pfuDtInicioContrato, pffCodCargo, pffDtRescisao, pffFGTSCausaResc, pffFGTSDtOpcao,"
        sSql = sSql & " pffFGTSContaVinc, rscAvisoIndenizado, rscInicAvisoPrevio, grpCodFPAS, grpcodcgctomador, grpCodCeiTomador,"
        sSql = sSql & " GH.CHSemanal, cadCodRAIS"
        sSql = sSql & " FROM MATRICULA_EXTERNA"
        sSql = sSql & " INNER JOIN PESSOA_PESS ON pesCodPessoa = mteCodPessoa"
        sSql = sSql & " INNER JOIN PESSOA_FISICA ON pfiCodPessoa = mteCodPessoa"
        sSql = sSql & " INNER JOIN PESSOA_FUNC ON pfuCodPessoa = mteCodPessoa"
        sSql = sSql & " INNER JOIN PESSOA_FIS_FUNC ON pffCodPessoa = mteCodPessoa"
        ' LEFT JOINs keep a worker whose selection, GPS, schedule or schooling row is missing.
        ' Those columns then come back Null, which fGeraReg40 absorbs with "" & or with blanks.
        sSql = sSql & " LEFT JOIN SELECAO_RESCISAO ON rscCodPessoa = mteCodPessoa"
        sSql = sSql & " LEFT JOIN GPRS ON grpCodEmpresa = mteCodEmpresa AND grpCodGRPS = pfuCodGRPS"
        ' This is the first ? of the statement, so the parameter appended first must be the
        ' schedule company (P_EmpHorar), not the worker's company.
        sSql = sSql & " LEFT JOIN RGL_HORARIO H ON H.CodEmpresa = ? AND H.CodHorario = pffCodHorario"
        sSql = sSql & " LEFT JOIN RGL_GRUPO_HORARIO GH ON GH.CodEmpresa = H.CodEmpresa AND GH.CodGrupo = H.CodGrupo"
        sSql = sSql & " LEFT JOIN GRAUINST ON cadCodDetAssunto = pfiGrauInstrucao"
        sSql = sSql & " WHERE mteCodEmpresa = ? AND pffDtRescisao >= ? AND pffDtRescisao <= ?"
        ' LIKE 'I%' accepts any cause beginning with I, and the OR admits exactly L.
        sSql = sSql & " AND (pffFGTSCausaResc LIKE 'I%' OR pffFGTSCausaResc = 'L')"
        ' Sorting by branch first is what lets cmdGeraGrrf write one record 10 when the branch
        ' number changes and then that branch's records 40.
        sSql = sSql & " ORDER BY mteNroFilial, pesNomeExtenso"
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = sSql
        ' ADODB binds ? markers by position, so the four Append calls must stay in the order the
        ' markers appear: schedule company, company, start date, end date.
        cmd.Parameters.Append(cmd.CreateParameter("EmpHorar", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(CR77Lib.P_EmpHorar) + 1, CR77Lib.P_EmpHorar))
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        cmd.Parameters.Append(cmd.CreateParameter("DtIni", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 10, CDate(txeDtIni.Text)))
        cmd.Parameters.Append(cmd.CreateParameter("DtFim", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 10, CDate(txeDtFim.Text)))
        fTrabalhadores = cmd.Execute()
    End Function

    Private Sub cmdGeraGrrf_Click() Handles cmdGeraGrrf.Click
        Dim rs As ADODB.Recordset
        Dim sArquivo As String
        Dim iArq As Short
        Dim iFilAnt As Integer
        Dim bSeleciona As Boolean
        Dim i As Short

        On Error GoTo TrataErro
        ' The same period checks as the search run first, then the collection date, then the
        ' company parameters. No file is opened until all of them pass.
        If Not fPeriodoValido() Then Exit Sub
        If Not IsDate6(txeDtRecol.Text) Then
            MsgBox6("Informe a data de recolhimento da GRRF!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        ' Loads tipo_inscr, filial_resp, contato, Telefone, EndEMail and simples. fGeraReg00 and
        ' fGeraReg10 read these fields, so this call must come first.
        If fPesqParEmp() = -1 Then Exit Sub

' Error 76 resumes here, so the user can pick another folder without repeating the checks above.
EscolheArquivo:
        oCmDialog.DialogTitle = "Salva arquivo GRRF como"
        oCmDialog.Filter = "GRRF.RE"
        oCmDialog.FileName = "GRRF.RE"
        oCmDialog.InitDir = ""
        ' Cancelling raises error 32755, which TrataErro turns into a quiet exit.
        oCmDialog.CancelError = True
        ' Action 2 shows the Save dialog; with CancelError set, cancelling never returns here.
        oCmDialog.Action = 2
        sArquivo = oCmDialog.FileName
        ' An empty name ends the run before any file is opened.
        If sArquivo = "" Then Exit Sub

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Output mode creates the file or truncates an existing one, so a chosen GRRF.RE is
        ' overwritten.
        iArq = FreeFile6(0)
        FileOpen6(iArq, sArquivo, OpenMode.Output)
        ' When the header cannot be built, control jumps to Fim. The file is closed with nothing
        ' written and the audit entry is still recorded.
        If fGeraReg00(iArq) = -1 Then GoTo Fim

        ' -1 differs from any branch number returned, so the first chosen worker always opens its
        ' branch with a record 10.
        iFilAnt = -1
        rs = fTrabalhadores()
        Do While Not rs.EOF
            ' Only the workers chosen in the list, when some are chosen.
            bSeleciona = (lstColab.SelCount = 0)
            ' Each row is compared against every list item, matching a selected item's
            ' 10-character code tail with the row's code. A worker is written only when nothing is
            ' selected or his code is among the selected items.
            For i = 0 To lstColab.ListCount - 1
                If lstColab.Selected(i) And Val(VB.Right(lstColab.List(i), 10)) = rs.Fields("mteCodPessoa").Value Then bSeleciona = True
            Next i
            If bSeleciona Then
                ' Because of the ORDER BY, a change of branch number means the previous branch's
                ' workers are all written. Example: rows of branches 1, 1, 2 give 10, 40, 40, 10,
                ' 40.
                If rs.Fields("mteNroFilial").Value <> iFilAnt Then
                    iFilAnt = rs.Fields("mteNroFilial").Value
                    ' The FPAS of the first chosen worker of the branch is the one written in that
                    ' branch's record 10. "" & turns a missing GPS into an empty string.
                    If fGeraReg10(iArq, iFilAnt, "" & rs.Fields("grpCodFPAS").Value) = -1 Then GoTo Fim
                End If
                fGeraReg40(iArq, rs)
            End If
            rs.MoveNext()
        Loop

        ' The trailer is written after the loop even when no worker was chosen, so such a file
        ' holds only records 00 and 90. Its length is 2 + 51 + 306 + 1 = 360 characters.
        Reg90.grr90TpReg.Value = "90"
        Reg90.grr90MarcaFin.Value = String6(51, "9")
        Reg90.grr90Fill2.Value = Space(306)
        Reg90.grr90FinalLin.Value = "*"
        FilePrintLine6(iArq, Reg90.grr90TpReg.Value & Reg90.grr90MarcaFin.Value & Reg90.grr90Fill2.Value & Reg90.grr90FinalLin.Value)

' Reached after the trailer and after a failed record 00 or 10. In both cases the file is closed
' and the pointer restored.
Fim:
        FileClose6(iArq)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The generation is audited on both paths through Fim, including when a record was
        ' refused.
        oAudit.CR_Registra("Geração GRRF")
        Exit Sub

TrataErro:
        ' 32755 is the cancel error the dialog raises because CancelError is True. At that point
        ' no file is open yet, so leaving is enough.
        If Err.Number = 32755 Then Exit Sub
        ' 76 is the path-not-found error of opening the chosen file.
        If Err.Number = 76 Then
            MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "GRRF")
            Resume EscolheArquivo
        End If
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Geração GRRF", 0)
        ' iArq is still 0 when the error came before FreeFile6, so only a number that was actually
        ' allocated is closed.
        If iArq <> 0 Then FileClose6(iArq)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>The company parameters of the responsible; -1, after the message, when one is missing.</summary>
    Private Function fPesqParEmp() As Short
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        ' Clearing the fields first keeps a parameter deleted since the previous generation from
        ' surviving in the module state.
        tipo_inscr = "" : filial_resp = "" : contato = "" : Telefone = "" : EndEMail = "" : simples = ""
        cmd.ActiveConnection = HSIS.BDConexao
        ' One query fetches all six parameters. A parameter missing from the table simply leaves
        ' its field empty.
        cmd.CommandText = "SELECT parEmpNroSequencial, parEmpConteudoParam FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = ? AND parEmpNroSequencial IN (3, 4, 5, 6, 10, 11)"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        rs = cmd.Execute()
        Do While Not rs.EOF
            ' The sequence number picks which field receives the trimmed content. Null content
            ' becomes an empty string through "" &.
            Select Case rs.Fields("parEmpNroSequencial").Value
                Case 3 : tipo_inscr = Trim("" & rs.Fields("parEmpConteudoParam").Value)
                Case 4 : filial_resp = Trim("" & rs.Fields("parEmpConteudoParam").Value)
                Case 5 : contato = Trim("" & rs.Fields("parEmpConteudoParam").Value)
                Case 6 : Telefone = Trim("" & rs.Fields("parEmpConteudoParam").Value)
                Case 10 : EndEMail = Trim("" & rs.Fields("parEmpConteudoParam").Value)
                Case 11 : simples = Trim("" & rs.Fields("parEmpConteudoParam").Value)
            End Select
            rs.MoveNext()
        Loop
        ' Parameters 3 to 6 are required. E-mail (10) and Simples (11) may be empty and are then
        ' written empty.
        If tipo_inscr = "" Or filial_resp = "" Or contato = "" Or Telefone = "" Then
            oErr.CR_Msg(262, 16, "GRRF")
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' SELECT * because the callers read the CNPJ, CEI, name, address and phone columns. A missing
    ''' branch gives an empty recordset, which each caller checks with EOF.
    ''' </summary>
    Private Function fFilial(ByVal pNroFilial As Integer) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = "SELECT * FROM FILIAL WHERE filCodEmpresa = ? AND filNroFilial = ?"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        cmd.Parameters.Append(cmd.CreateParameter("NroFilial", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 6, pNroFilial))
        fFilial = cmd.Execute()
    End Function

    ' The branch's CNPJ, or its CEI when it has none, with its type ("1" or "2").
    Private Function fInscricao(ByVal rsFil As ADODB.Recordset, ByRef pTipo As String) As String
        ' The CNPJ wins when present; otherwise the CEI is used, even if empty. Either way it is
        ' zero-padded on the left to 14, so "123" becomes "00000000000123". The type is returned
        ' through the ByRef pTipo.
        If Trim("" & rsFil.Fields("filCGCCompleto").Value) <> "" Then
            pTipo = "1"
            fInscricao = VB.Right("00000000000000" & Trim(rsFil.Fields("filCGCCompleto").Value), 14)
        Else
            pTipo = "2"
            fInscricao = VB.Right("00000000000000" & Trim("" & rsFil.Fields("filCEINumero").Value), 14)
        End If
    End Function

    ' The branch's street, number and complement in one line.
    Private Function fEndereco(ByVal rsFil As ADODB.Recordset) As String
        ' Street, number and complement are joined with single spaces, passed through
        ' ESO_Valida_Texto with 50 and upper-cased. Records 00 and 10 share this one source.
        fEndereco = UCase(ESO_Valida_Texto(rsFil.Fields("filEndRua").Value & " " & rsFil.Fields("filEndNumero").Value & " " & rsFil.Fields("filEndComplem").Value, 50))
    End Function

    ''' <summary>Header 00: the responsible (company parameters and its branch) and the collection date.</summary>
    Private Function fGeraReg00(ByVal pArq As Short) As Short
        Dim rsFil As ADODB.Recordset
        Dim sTipo As String = ""

        ' sTipo is filled by fInscricao but not written. The header's inscription type comes from
        ' company parameter 3, while the number comes from the responsible branch.
        rsFil = fFilial(Val(filial_resp))
        If rsFil.EOF Then
            MsgBox6("A filial responsável (parâmetro de empresa 4) não existe!", MsgBoxStyle.Critical, "GRRF")
            Return -1
        End If
        With Reg00
            .grr00TpReg.Value = "00"
            .grr00Fill1.Value = Space(51)
            .grr00TpRemessa.Value = "1"
            .grr00TpResp.Value = tipo_inscr
            .grr00NrResp.Value = fInscricao(rsFil, sTipo)
            .grr00EmpResp.Value = UCase(ESO_Valida_Texto(HSIS.NomeEmpresa, 30))
            .grr00Contato.Value = UCase(ESO_Valida_Texto(contato, 20))
            .grr00Lograd.Value = fEndereco(rsFil)
            .grr00Bairro.Value = UCase(ESO_Valida_Texto(rsFil.Fields("filEndBairro").Value, 20))
            .grr00CdCep.Value = "" & rsFil.Fields("filEndCEP").Value
            .grr00Cidade.Value = UCase(ESO_Valida_Texto(rsFil.Fields("filEndCidade").Value, 20))
            .grr00UF.Value = "" & rsFil.Fields("filEndEstado").Value
            ' The phone goes through ESO_Valida_Fone and is left-padded with zeros. Right keeps
            ' the last 12 characters, so a longer value loses its leading ones.
            .grr00Telef.Value = VB.Right("000000000000" & ESO_Valida_Fone(Telefone), 12)
            .grr00EMail.Value = EndEMail
            ' The collection date was validated in cmdGeraGrrf, so fData8 gives ddmmyyyy and not
            ' blanks here.
            .grr00DtRecGrrf.Value = fData8(txeDtRecol.Text)
            .grr00Fill2.Value = Space(60)
            .grr00FinalLin.Value = "*"
            ' The concatenation order fixes each field's position in the line. Changing the order,
            ' or a field's width, shifts every field after it.
            FilePrintLine6(pArq, .grr00TpReg.Value & .grr00Fill1.Value & .grr00TpRemessa.Value & .grr00TpResp.Value & .grr00NrResp.Value & .grr00EmpResp.Value &
                .grr00Contato.Value & .grr00Lograd.Value & .grr00Bairro.Value & .grr00CdCep.Value & .grr00Cidade.Value & .grr00UF.Value & .grr00Telef.Value &
                .grr00EMail.Value & .grr00DtRecGrrf.Value & .grr00Fill2.Value & .grr00FinalLin.Value)
        End With
        Return 0
    End Function

    ''' <summary>Record 10 of a branch: the employer, its CNAE (branch parameter 3), the Simples and the FPAS of the GPS.</summary>
    Private Function fGeraReg10(ByVal pArq As Short, ByVal pNroFilial As Integer, ByVal pFPAS As String) As Short
        Dim rsFil As ADODB.Recordset
        Dim rsPar As ADODB.Recordset
        Dim cmd As New ADODB.Command
        Dim sTipo As String = ""

        ' A missing branch stops the whole generation through the -1 that cmdGeraGrrf checks.
        rsFil = fFilial(pNroFilial)
        If rsFil.EOF Then
            MsgBox6("A filial " & pNroFilial & " não existe!", MsgBoxStyle.Critical, "GRRF")
            Return -1
        End If
        cmd.ActiveConnection = HSIS.BDConexao
        ' Branch parameter 3 supplies the CNAE.
        cmd.CommandText = "SELECT parFilConteudoParam FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = ? AND parFilNroFilial = ? AND parFilNroSequencial = 3"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        cmd.Parameters.Append(cmd.CreateParameter("NroFilial", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 6, pNroFilial))
        rsPar = cmd.Execute()
        With Reg10
            .grr10TpReg.Value = "10"
            ' fInscricao must run before the next line, because it is what sets sTipo.
            .grr10NrInscr.Value = fInscricao(rsFil, sTipo)
            .grr10TpInscr.Value = sTipo
            .grr10Fill1.Value = Space(36)
            .grr10NoEmp.Value = UCase(ESO_Valida_Texto(rsFil.Fields("filNomeFilial").Value, 40))
            .grr10Lograd.Value = fEndereco(rsFil)
            .grr10Bairro.Value = UCase(ESO_Valida_Texto(rsFil.Fields("filEndBairro").Value, 20))
            .grr10CdCep.Value = "" & rsFil.Fields("filEndCEP").Value
            .grr10Cidade.Value = UCase(ESO_Valida_Texto(rsFil.Fields("filEndCidade").Value, 20))
            .grr10UF.Value = "" & rsFil.Fields("filEndEstado").Value
            .grr10Telef.Value = VB.Right("000000000000" & ESO_Valida_Fone("" & rsFil.Fields("filTelefone").Value), 12)
            ' A branch without parameter 3 gets 7 blanks in the CNAE position.
            .grr10AtvEc.Value = If(rsPar.EOF, Space(7), "" & rsPar.Fields("parFilConteudoParam").Value)
            ' Simples is a company parameter, so every branch of the file carries the same value.
            .grr10Simples.Value = simples
            .grr10FPAS.Value = pFPAS
            .grr10Fill2.Value = Space(143)
            .grr10FinalLin.Value = "*"
            FilePrintLine6(pArq, .grr10TpReg.Value & .grr10TpInscr.Value & .grr10NrInscr.Value & .grr10Fill1.Value & .grr10NoEmp.Value & .grr10Lograd.Value &
                .grr10Bairro.Value & .grr10CdCep.Value & .grr10Cidade.Value & .grr10UF.Value & .grr10Telef.Value & .grr10AtvEc.Value & .grr10Simples.Value &
                .grr10FPAS.Value & .grr10Fill2.Value & .grr10FinalLin.Value)
        End With
        Return 0
    End Function

    ''' <summary>
    ''' Record 40 of a dismissed worker: his register, the movement (the FGTS cause and the
    ''' termination date), the notice of the termination selection and his pay of the month of the
    ''' termination and of the month before, read from the financial sheet as the SEFIP reads it
    ''' (group 12: subgroup 3 the pay, 18 the paid notice).
    ''' </summary>
    Private Sub fGeraReg40(ByVal pArq As Short, ByVal rs As ADODB.Recordset)
        ' Relies on fGeraReg10 having been called for this worker's branch, since the employer
        ' fields are copied from Reg10.
        Dim sTipo As String = ""
        Dim dRescisao As Date = rs.Fields("pffDtRescisao").Value
        ' The competence is year × 100 + month, so a March termination of year Y gives Y03.
        ' DateAdd moves January back to December of the previous year for the month before.
        Dim lCompet As Integer = Year(dRescisao) * 100 + Month(dRescisao)
        Dim lCompetAnt As Integer = Year(DateAdd(DateInterval.Month, -1, dRescisao)) * 100 + Month(DateAdd(DateInterval.Month, -1, dRescisao))
        ' The paid notice is read first because it is taken out of the month's pay. With pay 3000
        ' and notice 1000, the month's pay is written as 2000 and the notice as 1000.
        Dim dAviso As Double = fValorFicha(rs.Fields("mteCodPessoa").Value, lCompet, 18)
        Dim dRemMes As Double = fValorFicha(rs.Fields("mteCodPessoa").Value, lCompet, 3) - dAviso

        With Reg40
            .grr40TpReg.Value = "40"
            ' Values of the branch record written last, which the ORDER BY makes this worker's
            ' branch.
            .grr40TpInscr.Value = Reg10.grr10TpInscr.Value
            .grr40NrInscr.Value = Reg10.grr10NrInscr.Value
            ' The service taker of the worker's GPS, when it has one.
            If Trim("" & rs.Fields("grpcodcgctomador").Value) <> "" Then
                ' A CNPJ of the taker takes precedence over a CEI. Without either, both taker
                ' fields are blanks of their widths.
                .grr40TpInscrTom.Value = "1"
                .grr40NrInscrTom.Value = VB.Right("00000000000000" & Trim(rs.Fields("grpcodcgctomador").Value), 14)
            ElseIf Trim("" & rs.Fields("grpCodCeiTomador").Value) <> "" Then
                .grr40TpInscrTom.Value = "2"
                .grr40NrInscrTom.Value = VB.Right("00000000000000" & Trim(rs.Fields("grpCodCeiTomador").Value), 14)
            Else
                .grr40TpInscrTom.Value = Space(1)
                .grr40NrInscrTom.Value = Space(14)
            End If
            .grr40NrFun.Value = "" & rs.Fields("pfiPISNumeroDigito").Value
            .grr40DtAdm.Value = fData8(rs.Fields("pfuDtInicioContrato").Value)
            .grr40CatTrab.Value = VB.Right("00" & Trim(txCategTra.Text), 2)
            .grr40NoFun.Value = UCase(ESO_Valida_Texto(rs.Fields("pesNomeExtenso").Value, 70))
            .grr40NCart.Value = VB.Right("0000000" & rs.Fields("pfiCTPSNumero").Value, 7)
            .grr40SCart.Value = VB.Right("00000" & rs.Fields("pfiCTPSSerie").Value, 5)
            ' As the CAGED writes it: 0 is a woman (2), anything else a man (1).
            .grr40Sexo.Value = If("" & rs.Fields("pfiSexo").Value = "0", "2", "1")
            ' The RAIS schooling code is left-padded to two characters. When no schooling row
            ' matched, the Null code leaves "00".
            .grr40GrauInstr.Value = VB.Right("00" & rs.Fields("cadCodRAIS").Value, 2)
            .grr40DtNas.Value = fData8(rs.Fields("pfiDataNascim").Value)
            ' Weekly hours are formatted with two digits, so 44 stays 44 and 8 becomes 08.
            .grr40QtdeHorSemanal.Value = Format6(oLib.CR_fFormataValor(rs.Fields("CHSemanal").Value), "00", 0, 0)
            ' The CBO comes from oModObj.CR_f76GetCodCBO for the worker's position and is
            ' left-padded with zeros to 6.
            .grr40CodCBO.Value = VB.Right("000000" & Trim(oModObj.CR_f76GetCodCBO(HSIS.CodEmpresa, rs.Fields("pffCodCargo").Value, "0")), 6)
            .grr40DtOpc.Value = fData8(rs.Fields("pffFGTSDtOpcao").Value)
            .grr40CodMov.Value = Trim(rs.Fields("pffFGTSCausaResc").Value)
            .grr40DtMov.Value = fData8(dRescisao)
            .grr40CodSaque.Value = Space(3)
            ' The notice of the termination selection: 1 served, from its start, or 2 paid.
            If oLib.CR_fFormataValor(rs.Fields("rscAvisoIndenizado").Value) = 1 Then
                ' A paid notice takes precedence over any start date in the selection: its date
                ' field is blank and only the amount carries it.
                .grr40IndAvisoPrevio.Value = "2"
                .grr40DtInicioAvPrevio.Value = Space(8)
            ElseIf IsDate6(rs.Fields("rscInicAvisoPrevio").Value) Then
                .grr40IndAvisoPrevio.Value = "1"
                .grr40DtInicioAvPrevio.Value = fData8(rs.Fields("rscInicAvisoPrevio").Value)
            Else
                ' No selection row, or neither case, leaves the indicator and its date blank.
                .grr40IndAvisoPrevio.Value = Space(1)
                .grr40DtInicioAvPrevio.Value = Space(8)
            End If
            .grr40ReposVaga.Value = Space(1)
            .grr40DtHomologDissidio.Value = Space(8)
            ' Fields the program has no value for are written as zero amounts, 15 zeros each, or
            ' as blanks.
            .grr40ValorDissidio.Value = fValor15(0)
            ' The month before is read without subtracting the notice, because the notice belongs
            ' to the termination month.
            .grr40RemMesAntResc.Value = fValor15(fValorFicha(rs.Fields("mteCodPessoa").Value, lCompetAnt, 3))
            ' The subtraction can turn negative when the notice exceeds subgroup 3; it is then
            ' written as 0.
            .grr40RemMesResc.Value = fValor15(If(dRemMes < 0, 0, dRemMes))
            .grr40AvPrevIndenizado.Value = fValor15(dAviso)
            .grr40IndPensao.Value = Space(1)
            .grr40PercPensao.Value = "00000"
            .grr40ValorPensao.Value = fValor15(0)
            .grr40CPF.Value = "" & rs.Fields("pfiCPFNumeroDigito").Value
            .grr40Banco.Value = Space(3)
            .grr40Agencia.Value = Space(4)
            ' The FGTS account is left-padded to 13 digits, or left as 13 blanks when the worker
            ' has none.
            .grr40ContaBancaria.Value = If(Trim("" & rs.Fields("pffFGTSContaVinc").Value) = "", Space(13), VB.Right("0000000000000" & Trim(rs.Fields("pffFGTSContaVinc").Value), 13))
            .grr40SaldoFinsResc.Value = fValor15(0)
            .grr40Fill2.Value = Space(39)
            .grr40FinalLin.Value = "*"
            FilePrintLine6(pArq, .grr40TpReg.Value & .grr40TpInscr.Value & .grr40NrInscr.Value & .grr40TpInscrTom.Value & .grr40NrInscrTom.Value & .grr40NrFun.Value &
                .grr40DtAdm.Value & .grr40CatTrab.Value & .grr40NoFun.Value & .grr40NCart.Value & .grr40SCart.Value & .grr40Sexo.Value & .grr40GrauInstr.Value &
                .grr40DtNas.Value & .grr40QtdeHorSemanal.Value & .grr40CodCBO.Value & .grr40DtOpc.Value & .grr40CodMov.Value & .grr40DtMov.Value & .grr40CodSaque.Value &
                .grr40IndAvisoPrevio.Value & .grr40DtInicioAvPrevio.Value & .grr40ReposVaga.Value & .grr40DtHomologDissidio.Value & .grr40ValorDissidio.Value &
                .grr40RemMesAntResc.Value & .grr40RemMesResc.Value & .grr40AvPrevIndenizado.Value & .grr40IndPensao.Value & .grr40PercPensao.Value &
                .grr40ValorPensao.Value & .grr40CPF.Value & .grr40Banco.Value & .grr40Agencia.Value & .grr40ContaBancaria.Value & .grr40SaldoFinsResc.Value &
                .grr40Fill2.Value & .grr40FinalLin.Value)
        End With
    End Sub

    ''' <summary>
    ''' The sum of a subgroup of group 12 in the worker's financial sheet of a competence, in the
    ''' company (value × grrFatorMultipl ÷ grrFatorDivisao, as the SEFIP sums it); 0 below zero.
    ''' </summary>
    Private Function fValorFicha(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pSubGrupo As Short) As Double
        ' Called up to three times per worker, each time a separate query on the connection.
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        cmd.ActiveConnection = HSIS.BDConexao
        ' Only rubrics that GRUPAMENTO_RUBRICA places in group 12 and the requested subgroup are
        ' summed. Each value is scaled by its multiplier over its divisor, and the detail rows are
        ' tied to their header by all six key columns.
        cmd.CommandText = "SELECT SUM(finValorMonetario * grrFatorMultipl / grrFatorDivisao) AS VLR" &
            " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE, GRUPAMENTO_RUBRICA" &
            " WHERE fihCodEmpresa = ? AND fihCodPessoa = ? AND fihDataCompet = ?" &
            " AND finCodPessoa = fihCodPessoa AND finDataCompet = fihDataCompet AND finTipoFolha = fihTipoFolha" &
            " AND finTipoFolhaSecund = fihTipoFolhaSecund AND finDtInicVigencia = fihDtInicVigencia AND finCaracFolha = fihCaracFolha" &
            " AND grrCodGrupo = 12 AND grrCodSubGrupo = ? AND grrCodigoRubrica = finCodigoRubrica"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        cmd.Parameters.Append(cmd.CreateParameter("CodPessoa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 12, pCodPessoa))
        ' The competence goes in as the YYYYMM integer built by fGeraReg40, sent as text of up to
        ' 6 characters.
        cmd.Parameters.Append(cmd.CreateParameter("Compet", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 6, pCompet))
        cmd.Parameters.Append(cmd.CreateParameter("SubGrupo", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 4, pSubGrupo))
        rs = cmd.Execute()
        ' The sum goes through CR_fFormataValor before the sign test. A negative total is written
        ' as 0, so no minus sign can reach fValor15 from here.
        fValorFicha = oLib.CR_fFormataValor(rs.Fields("VLR").Value)
        If fValorFicha < 0 Then fValorFicha = 0
    End Function

    ' A date as ddmmyyyy, or 8 blanks when there is none.
    Private Function fData8(ByVal pData As Object) As String
        ' Null, blank or invalid values give 8 blanks, which keeps the fixed width of the record.
        If Not IsDate6(pData) Then Return Space(8)
        fData8 = Format6(CDate(pData), "ddmmyyyy", 0, 0)
    End Function

    ' An amount in cents in 15 positions: 1234.5 gives 000000000123450.
    Private Function fValor15(ByVal pValor As Double) As String
        ' The amount is multiplied by 100 and rounded with Math.Round, which rounds halves to
        ' even, so 0.125 gives 12 cents. The format then zero-pads the result to 15 digits.
        fValor15 = Format(CLng(Math.Round(pValor * 100)), "000000000000000")
    End Function

End Class
