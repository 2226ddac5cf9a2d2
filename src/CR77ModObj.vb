''' <summary>
''' The lookups over the database that the screens and the XML generation share
''' (CR77Lib.oModObj): the eSocial parameters of the company, its branches and the installation,
''' the existence of tables and columns, the event ids and the control of the events' generation,
''' and the names, codes and flags of people, branches, payrolls, cargos, doctors and processes.
''' A lookup that finds nothing returns "" (or 0, False).
''' </summary>
Public Class CR77ModObj

    ''' <summary>
    ''' The company, station and restriction type of the session (set when a company is chosen).
    ''' </summary>
    Public CR_CodEmpresa As String = ""
    Public CR_NroWSAtual As Integer
    Public CR_TipoRestricao As Short

#Region "Parameters and options"

    ''' <summary>
    ''' An eSocial parameter of a company (ESO_PARAMETRO_EMPRESA): 1 the responsible branch,
    ''' 4 and 5 the XML and batch folders, 6 automatic batches (S/N), 8 and 9 the import folders.
    ''' </summary>
    Public Function CR_f77GetParamEmpESocial(ByVal pCodEmpresa As String, ByVal pNroSequencial As Integer) As String
        Return fValor("SELECT EmpConteudoParam AS Valor FROM ESO_PARAMETRO_EMPRESA WHERE EmpCodEmpresa = $[" & pCodEmpresa & "] AND EmpNroSequencial = %" & pNroSequencial)
    End Function

    ''' <summary>
    ''' An eSocial parameter of a branch (ESO_PARAMETRO_FILIAL): 210 to 260 the responsible
    ''' person's name, CPF, phone and e-mail, 630 the environment, 900 the certificate.
    ''' </summary>
    Public Function CR_f77GetParamFilialESocial(ByVal pCodEmpresa As String, ByVal pNroFilial As Integer, ByVal pNroSequencial As Integer) As String
        Return fValor("SELECT FilConteudoParam AS Valor FROM ESO_PARAMETRO_FILIAL WHERE FilCodEmpresa = $[" & pCodEmpresa & "] AND FilNroFilial = %" & pNroFilial & " AND FilNroSequencial = %" & pNroSequencial)
    End Function

    ''' <summary>
    ''' An eSocial parameter of the installation (ESO_PARAMETRO_GLOBAL): 1 the layout version
    ''' ("4"), 3 the matrícula type, 4 the date of the database server, 5 to 7 the editions by
    ''' environment.
    ''' </summary>
    Public Function CR_fGetParamGlobalESocial(ByVal pNroSequencial As Integer) As String
        Return fValor("SELECT GloConteudoParam AS Valor FROM ESO_PARAMETRO_GLOBAL WHERE GloNroSequencial = %" & pNroSequencial)
    End Function

    ''' <summary>
    ''' A general parameter of the installation (PARAMETRO_GLOBAL), such as the numbers of the
    ''' user fields (10, 45, 46) and the cargo description choice (11, 12).
    ''' </summary>
    Public Function CR_fGetParamGlobal(ByVal pNroSequencial As Integer) As String
        Return fValor("SELECT parGloConteudoParam AS Valor FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = %" & pNroSequencial)
    End Function

    ''' <summary>
    ''' The edit mask and display format of a kind of number (4 CNPJ, 5 CEI/CAEPF, 6 CPF, 20
    ''' values) for a scope ("global"); 0 when found, 1 when missing.
    ''' </summary>
    Public Function CR_fGetMascEdicao(ByVal pNroMascara As Integer, ByVal pEscopo As String, ByRef pMascara As String, ByRef pFormato As String) As Short
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT masMascara, masFormato FROM MASCARA_EDICAO WHERE masNroMascara = %" & pNroMascara & " AND masEscopo = $[" & pEscopo & "]", "CR_fGetMascEdicao")
        If rs Is Nothing Then Return 1
        If rs.EOF Then
            CR_fGetMascEdicao = 1
        Else
            pMascara = Trim("" & rs.Fields("masMascara").Value)
            pFormato = Trim("" & rs.Fields("masFormato").Value)
            CR_fGetMascEdicao = 0
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' A user-defined field of a person (CAMPO_USUARIO); 0 when found, 1 when missing.
    ''' </summary>
    Public Function CR_fGetCampoUsuario(ByVal pCodPessoa As Integer, ByVal pNroCampo As Integer, ByRef pConteudo As String) As Short
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT cmuConteudo FROM CAMPO_USUARIO WHERE cmuCodPessoa = %" & pCodPessoa & " AND cmuNroCampo = %" & pNroCampo, "CR_fGetCampoUsuario")
        pConteudo = ""
        If rs Is Nothing Then Return 1
        If rs.EOF Then
            CR_fGetCampoUsuario = 1
        Else
            pConteudo = Trim("" & rs.Fields("cmuConteudo").Value)
            CR_fGetCampoUsuario = 0
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The eSocial code that the parameter table of a characteristic (CARACTERISTICA) gives a
    ''' payroll code, such as RACACOR or ESTCIVIL; pNroCodigo 1 reads the second code kept for it.
    ''' </summary>
    Public Function CR_fGetCodPteCarac(ByVal pCaracteristica As String, ByVal pCodigo As Object, ByVal pNroCodigo As Integer) As String
        Return fValor("SELECT " & If(pNroCodigo = 1, "carCodPTE2", "carCodPTE") & " AS Valor FROM CARACTERISTICA WHERE carCodCarac = $[" & pCaracteristica & "] AND carCodigo = $[" & fTexto(pCodigo) & "]")
    End Function

    ''' <summary>
    ''' The description of a payroll code of a characteristic (CARACTERISTICA).
    ''' </summary>
    Public Function CR_fGetDescrCarac(ByVal pCaracteristica As String, ByVal pCodigo As Object) As String
        Return fValor("SELECT carDescricao AS Valor FROM CARACTERISTICA WHERE carCodCarac = $[" & pCaracteristica & "] AND carCodigo = $[" & fTexto(pCodigo) & "]")
    End Function

    ''' <summary>
    ''' The eSocial salary unit (unidSalFixo) of a payroll salary type.
    ''' </summary>
    Public Function CR_fGetTipoSalESocial(ByVal pTipoSalario As Object) As String
        Return CR_fGetCodPteCarac("TIPOSAL", pTipoSalario, 0)
    End Function

    ''' <summary>
    ''' The eSocial contract type (tpContr) of a payroll contract type.
    ''' </summary>
    Public Function CR_fGetTipoContrESocial(ByVal pTipoContrato As Object) As String
        Return CR_fGetCodPteCarac("TPCONTR", pTipoContrato, 0)
    End Function

    ''' <summary>
    ''' Whether a payroll contract type carries the assecuratory clause (clauAsseg S/N).
    ''' </summary>
    Public Function CR_fGetTipoContrClauAsseg(ByVal pTipoContrato As Object) As String
        Return CR_fGetCodPteCarac("TPCONTR", pTipoContrato, 1)
    End Function

#End Region

#Region "Tables and columns"

    ''' <summary>
    ''' True when the table exists and has the column; "*" asks only for the table.
    ''' </summary>
    Public Function CR_f77ExisteColunaTabela(ByVal pTabela As String, ByVal pColuna As String) As Boolean
        Dim sSql As String
        If Trim(pColuna) = "" OrElse Trim(pColuna) = "*" Then
            sSql = "SELECT COUNT(*) AS Valor FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = $[" & pTabela & "]"
        Else
            sSql = "SELECT COUNT(*) AS Valor FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = $[" & pTabela & "] AND COLUMN_NAME = $[" & pColuna & "]"
        End If
        Return Val(fValor(sSql)) > 0
    End Function

    ''' <summary>
    ''' The same check as CR_f77ExisteColunaTabela; an empty column asks only for the table.
    ''' </summary>
    Public Function CR_fGetExisteTabela(ByVal pTabela As String, ByVal pColuna As String) As Boolean
        Return CR_f77ExisteColunaTabela(pTabela, pColuna)
    End Function

    ''' <summary>
    ''' The first value of pCampo in pTabela under the condition pWhere (DISTINCT when asked,
    ''' ordered by pOrdem); pCampo2 and pCampo3 are further columns of the same select. pMsg gets
    ''' the error of a failed query.
    ''' </summary>
    Public Function CR_f77GetGenerica(ByVal pTabela As String, ByVal pCampo As String, ByVal pCampo2 As String, ByVal pCampo3 As String, ByVal pWhere As String, ByVal pDistinct As Boolean, ByVal pOrdem As String, Optional ByRef pMsg As Object = Nothing) As String
        Dim rs As ADODB.Recordset
        On Error GoTo TrataErro
        CR_f77GetGenerica = ""
        rs = CR77LibLogin.HSIS.BDConexao.Execute(fSqlGenerica(pTabela, pCampo, pCampo2, pCampo3, pWhere, pDistinct, pOrdem))
        If Not rs.EOF Then CR_f77GetGenerica = Trim("" & rs.Fields(pCampo).Value)
        rs.Close()
        pMsg = ""
        Exit Function
TrataErro:
        pMsg = Err.Description
    End Function

    ''' <summary>
    ''' Fills a combo with the values of CR_f77GetGenerica's select, after an "all" entry
    ''' ("Todos") when pTodos; pValor2 holds the chosen value when given.
    ''' </summary>
    Public Sub CR_f77pCarregaCboGenerica(ByVal pTabela As String, ByVal pCampo As String, ByVal pCampo2 As String, ByVal pCampo3 As String, ByVal pWhere As String, ByVal pDistinct As Boolean, ByVal pOrdem As String, ByVal pCombo As Object, ByVal pTodos As Boolean)
        Dim rs As ADODB.Recordset
        On Error GoTo TrataErro
        pCombo.Clear()
        If pTodos Then pCombo.AddItem("Todos")
        rs = CR77LibLogin.HSIS.BDConexao.Execute(fSqlGenerica(pTabela, pCampo, pCampo2, pCampo3, pWhere, pDistinct, pOrdem))
        Do While Not rs.EOF
            pCombo.AddItem(Trim("" & rs.Fields(pCampo).Value))
            rs.MoveNext()
        Loop
        rs.Close()
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "CR_f77pCarregaCboGenerica", 0)
    End Sub

    ' The caller hands the column and table names and the condition as SQL of its own.
    Private Function fSqlGenerica(ByVal pTabela As String, ByVal pCampo As String, ByVal pCampo2 As String, ByVal pCampo3 As String, ByVal pWhere As String, ByVal pDistinct As Boolean, ByVal pOrdem As String) As String
        Dim sSql As String = "SELECT " & If(pDistinct, "DISTINCT ", "") & pCampo
        If Trim(pCampo2) <> "" Then sSql = sSql & ", " & pCampo2
        If Trim(pCampo3) <> "" Then sSql = sSql & ", " & pCampo3
        sSql = sSql & " FROM " & pTabela
        If Trim(pWhere) <> "" Then sSql = sSql & " WHERE " & pWhere
        If Trim(pOrdem) <> "" Then sSql = sSql & " ORDER BY " & pOrdem
        Return sSql
    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' A new eSocial event id: "ID", the inscription type, the inscription number in 14 digits
    ''' (a CNPJ by its root followed by zeros), the moment (yyyyMMddHHmmss) and a sequence of 5
    ''' digits that keeps ids of the same second apart. The id is recorded with its event in
    ''' ESO_EVENTO_CONTROLE, where the panel finds an event's type.
    ''' </summary>
    Public Function CR_f77GetIdEvento(ByVal pTipoInscricao As Object, ByVal pNrInscricao As Object, ByVal pEvento As String) As String
        Dim sNumero As String = ""
        Dim sPrefixo As String
        Dim iSequencia As Integer
        For Each c As Char In fTexto(pNrInscricao)
            If Char.IsDigit(c) Then sNumero &= c
        Next
        If Val(pTipoInscricao) = 1 And Len(sNumero) > 8 Then sNumero = Left(Right(New String("0"c, 14) & sNumero, 14), 8)
        sNumero = Left(sNumero & New String("0"c, 14), 14)
        sPrefixo = "ID" & CStr(CInt(Val(pTipoInscricao))) & sNumero & Now.ToString("yyyyMMddHHmmss")
        iSequencia = CInt(Val(fValor("SELECT COUNT(*) AS Valor FROM ESO_EVENTO_CONTROLE WHERE LEFT(Idchave, %" & Len(sPrefixo) & ") = $[" & sPrefixo & "]"))) + 1
        CR_f77GetIdEvento = sPrefixo & Format(iSequencia, "00000")
        CR77Lib.CR_fExecuta("INSERT INTO ESO_EVENTO_CONTROLE (Idchave, Evento, CodEmpresa, DataGeracao) VALUES ($[" & CR_f77GetIdEvento & "], $[" & pEvento & "], $[" & CR77LibLogin.HSIS.CodEmpresa & "], CURRENT_TIMESTAMP)", "CR_f77GetIdEvento")
    End Function

    ''' <summary>
    ''' True, after a message, when the event cannot be generated yet because an event it rests
    ''' on has not been generated for the company: every event needs the employer (S-1000), the
    ''' remunerations need the rubrics (S-1010) and, for the RGPS, the lotações (S-1020).
    ''' </summary>
    Public Function CR_f77CtrGerEventoPrevio(ByVal pEvento As String) As Boolean
        Dim asPrevios() As String
        Select Case pEvento
            Case "S-1000"
                asPrevios = New String() {}
            Case "S-1200", "S-2299", "S-2399"
                asPrevios = New String() {"S-1000", "S-1010", "S-1020"}
            Case "S-1202", "S-1207"
                asPrevios = New String() {"S-1000", "S-1010"}
            Case Else
                asPrevios = New String() {"S-1000"}
        End Select
        For Each sPrevio As String In asPrevios
            If Val(fValor("SELECT COUNT(*) AS Valor FROM ESO_CTR_GER_EVENTO WHERE cgeCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "] AND cgeEvento = $[" & sPrevio & "] AND cgeDataGeracao IS NOT NULL")) = 0 Then
                VBLibrary.VB6Methods.MsgBox6("O evento " & sPrevio & " ainda não foi gerado para esta empresa! Gere-o antes do evento " & pEvento & ".", MsgBoxStyle.Exclamation, "Controle do Gerenciador de Eventos")
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Records that the event was generated for the company now (its data stands as sent).
    ''' </summary>
    Public Sub CR_f77CtrGerEventoSet(ByVal pEvento As String)
        sGravaControle(pEvento, "cgeDataGeracao = CURRENT_TIMESTAMP, cgeAlterado = %0", "CURRENT_TIMESTAMP, %0")
    End Sub

    ''' <summary>
    ''' Records that the data of the event changed after its last generation.
    ''' </summary>
    Public Sub CR_f77CtrGerEventoAlt(ByVal pEvento As String)
        sGravaControle(pEvento, "cgeAlterado = %1", "NULL, %1")
    End Sub

    Private Sub sGravaControle(ByVal pEvento As String, ByVal pSet As String, ByVal pValores As String)
        Dim sChave As String = " WHERE cgeCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "] AND cgeEvento = $[" & pEvento & "]"
        If Val(fValor("SELECT COUNT(*) AS Valor FROM ESO_CTR_GER_EVENTO" & sChave)) = 0 Then
            CR77Lib.CR_fExecuta("INSERT INTO ESO_CTR_GER_EVENTO (cgeCodEmpresa, cgeEvento, cgeDataGeracao, cgeAlterado) VALUES ($[" & CR77LibLogin.HSIS.CodEmpresa & "], $[" & pEvento & "], " & pValores & ")", "CtrGerEvento")
        Else
            CR77Lib.CR_fExecuta("UPDATE ESO_CTR_GER_EVENTO SET " & pSet & sChave, "CtrGerEvento")
        End If
    End Sub

    ''' <summary>
    ''' True when the event with this receipt was rectified: a later event of the same type for
    ''' the company names the receipt as the one it rectifies.
    ''' </summary>
    Public Function CR_f77VerifEventoRetificado(ByVal pEvento As String, ByVal pCodEmpresa As String, ByVal pNrRecibo As String) As Boolean
        Dim sTabela As String
        Select Case pEvento
            Case "S-1200" : sTabela = "ESO_S1200_REMUN"
            Case "S-1202" : sTabela = "ESO_S1202_RMRPPS"
            Case "S-1207" : sTabela = "ESO_S1207_BEN_PREV"
            Case "S-2299" : sTabela = "ESO_S2299_REMUN"
            Case "S-2399" : sTabela = "ESO_S2399_REMUN"
            Case Else : Return False
        End Select
        If Trim(pNrRecibo) = "" Then Return False
        Return Val(fValor("SELECT COUNT(*) AS Valor FROM " & sTabela & " WHERE CodEmpresa = $[" & pCodEmpresa & "] AND indRetificacao = $[2] AND nrRecibo = $[" & Trim(pNrRecibo) & "]")) > 0
    End Function

    ''' <summary>
    ''' Number of workers with an admission accepted by the eSocial in an environment (the
    ''' restricted environment takes at most 1000); False when the count failed.
    ''' </summary>
    Public Function CR_f77GetNroVinculos(ByVal pCodEmpresa As String, ByVal pTipoAmbiente As Integer, ByRef pTotal As Integer) As Boolean
        Dim sTotal As String = fValor("SELECT COUNT(DISTINCT cpfTrab) AS Valor FROM ESO_CAD_TRABALHADOR WHERE CodEmpresa = $[" & pCodEmpresa & "] AND tpAmb = %" & pTipoAmbiente &
                                      " AND nrReciboRetorno IS NOT NULL AND nrReciboRetorno <> $[@@]")
        pTotal = CInt(Val(sTotal))
        Return sTotal <> ""
    End Function

#End Region

#Region "Companies, branches and the session"

    Public Function CR_fBuscaEmpNome(ByVal pCodEmpresa As String) As String
        Return fValor("SELECT empRazaoSocial AS Valor FROM EMPRESA WHERE empCodEmpresa = $[" & pCodEmpresa & "]")
    End Function

    ''' <summary>
    ''' The inscription type of a company: 1 CNPJ, 2 CPF.
    ''' </summary>
    Public Function CR_fGetTipoEmpresa(ByVal pCodEmpresa As String) As String
        Return fValor("SELECT empTipoEmpresa AS Valor FROM EMPRESA WHERE empCodEmpresa = $[" & pCodEmpresa & "]")
    End Function

    Public Function CR_f77GetNomeFilial(ByVal pCodEmpresa As Object, ByVal pNroFilial As Object) As String
        Return fValor("SELECT filNomeFilial AS Valor FROM FILIAL WHERE filCodEmpresa = $[" & fTexto(pCodEmpresa) & "] AND filNroFilial = %" & CInt(Val(pNroFilial)))
    End Function

    ''' <summary>
    ''' The name of a branch of the company in CR_CodEmpresa.
    ''' </summary>
    Public Function CR_fGetNomeFilial(ByVal pNroFilial As Object) As String
        Return CR_f77GetNomeFilial(CR_CodEmpresa, pNroFilial)
    End Function

    ''' <summary>
    ''' The inscription of a branch: its CNPJ, else its CPF.
    ''' </summary>
    Public Function CR_fGetCgcCpfEmpresa(ByVal pCodEmpresa As Object, ByVal pNroFilial As Object) As String
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT filCGCCompleto, filCPFNumero FROM FILIAL WHERE filCodEmpresa = $[" & fTexto(pCodEmpresa) & "] AND filNroFilial = %" & CInt(Val(pNroFilial)), "CR_fGetCgcCpfEmpresa")
        CR_fGetCgcCpfEmpresa = ""
        If rs Is Nothing Then Exit Function
        If Not rs.EOF Then
            CR_fGetCgcCpfEmpresa = Trim("" & rs.Fields("filCGCCompleto").Value)
            If CR_fGetCgcCpfEmpresa = "" Then CR_fGetCgcCpfEmpresa = Trim("" & rs.Fields("filCPFNumero").Value)
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Fills a combo with the branches of the company in use as "0001 - Name"; pDigitos is the
    ''' width of the number.
    ''' </summary>
    Public Sub CR_sCarregaFiliais(ByRef pCombo As Object, ByVal pDigitos As Integer)
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT filNroFilial, filNomeFilial FROM FILIAL WHERE filCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "] ORDER BY filNroFilial", "CR_sCarregaFiliais")
        pCombo.Clear()
        If rs Is Nothing Then Exit Sub
        Do While Not rs.EOF
            pCombo.AddItem(CR77Lib.oLib.CR_fAjustaDireita(rs.Fields("filNroFilial").Value, pDigitos, "0") & " - " & Trim("" & rs.Fields("filNomeFilial").Value))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' True when the user is in restricted hours (False: the user may work now): a running
    ''' generation is never interrupted, a user with no hours in USUARIO_HORARIO has no restriction,
    ''' else the current time of the weekday must fall in one of the user's intervals (HH:mm).
    ''' </summary>
    Public Function CR_f77VerificaRestrHorario(ByVal pCodUsuario As String, ByVal pProcAtivo As Short) As Boolean
        Dim rs As ADODB.Recordset
        Dim sAgora As String = Now.ToString("HH:mm")
        If pProcAtivo > 0 Then Return False
        rs = CR77Lib.CR_fConsulta("SELECT uhoDiaSemana, uhoHoraInicio, uhoHoraFim FROM USUARIO_HORARIO WHERE uhoCodUsuario = $[" & pCodUsuario & "]", "CR_f77VerificaRestrHorario")
        If rs Is Nothing Then Return False
        If rs.EOF Then rs.Close() : Return False
        CR_f77VerificaRestrHorario = True
        Do While Not rs.EOF
            If CInt(Val("" & rs.Fields("uhoDiaSemana").Value)) = Weekday(Today) AndAlso
               sAgora >= Trim("" & rs.Fields("uhoHoraInicio").Value) AndAlso sAgora <= Trim("" & rs.Fields("uhoHoraFim").Value) Then
                CR_f77VerificaRestrHorario = False
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' True when no activity planned for a day before today (for the module, 0 for all) is left
    ''' undone in ATIVIDADE_CONTROLE.
    ''' </summary>
    Public Function CR_f77VerifAtivExecCompet(ByVal pCodEmpresa As String, ByVal pNroModulo As Integer) As Boolean
        Dim sSql As String = "SELECT COUNT(*) AS Valor FROM ATIVIDADE_CONTROLE WHERE atcCodEmpresa = $[" & pCodEmpresa & "] AND atcDataPrevista < CURRENT_DATE AND atcDataRealizada IS NULL"
        If pNroModulo <> 0 Then sSql = sSql & " AND atcNroModulo = %" & pNroModulo
        Return Val(fValor(sSql)) = 0
    End Function

    ''' <summary>
    ''' True when every activity of the competence (yyyyMM) planned for a day before today is done;
    ''' pNroModulo and pCodAtividade narrow the activities (0 for all).
    ''' </summary>
    Public Function CR_f77VerifAtivExecutada(ByVal pCodEmpresa As String, ByVal pCompetencia As Object, ByVal pNroModulo As Integer, ByVal pCodAtividade As Integer) As Boolean
        Dim sSql As String = "SELECT COUNT(*) AS Valor FROM ATIVIDADE_CONTROLE WHERE atcCodEmpresa = $[" & pCodEmpresa & "] AND atcCompetencia = %" & CLng(Val(pCompetencia)) &
                             " AND atcDataPrevista < CURRENT_DATE AND atcDataRealizada IS NULL"
        If pNroModulo <> 0 Then sSql = sSql & " AND atcNroModulo = %" & pNroModulo
        If pCodAtividade <> 0 Then sSql = sSql & " AND atcCodAtividade = %" & pCodAtividade
        Return Val(fValor(sSql)) = 0
    End Function

#End Region

#Region "People"

    Public Function CR_f77GetMatrESocial(ByVal pCodPessoa As Object) As String
        Return fValor("SELECT pffESMatrESocial AS Valor FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = %" & CLng(Val(pCodPessoa)))
    End Function

    ''' <summary>
    ''' The payroll matrícula of a person in the company in use.
    ''' </summary>
    Public Function CR_fGetMatrExterna(ByVal pCodPessoa As Object) As String
        Return fValor("SELECT mteNroMatrExterno AS Valor FROM MATRICULA_EXTERNA WHERE mteCodPessoa = %" & CLng(Val(pCodPessoa)) & " AND mteCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]")
    End Function

    Public Function CR_fGetNomePessoa(ByVal pCodPessoa As Object) As String
        Return fValor("SELECT pesNomeExtenso AS Valor FROM PESSOA_PESS WHERE pesCodPessoa = %" & CLng(Val(pCodPessoa)))
    End Function

    Public Function CR_f77BuscaCPF(ByVal pCodPessoa As Object) As String
        Return fValor("SELECT pfiCPFNumeroDigito AS Valor FROM PESSOA_FISICA WHERE pfiCodPessoa = %" & CLng(Val(pCodPessoa)))
    End Function

    Public Function CR_fBuscaCPF(ByVal pCodPessoa As Object) As String
        Return CR_f77BuscaCPF(pCodPessoa)
    End Function

    Public Function CR_f77GetCodCategoriaESocial(ByVal pCodPessoa As Object) As String
        Return fValor("SELECT pfuESCodCateg AS Valor FROM PESSOA_FUNC WHERE pfuCodPessoa = %" & CLng(Val(pCodPessoa)))
    End Function

    ''' <summary>
    ''' The eSocial bond type of a person's person type (1 employee, 2 servant, 3 without bond ...).
    ''' </summary>
    Public Function CR_f77GetNroTipoVinculo(ByVal pCodPessoa As Object) As Short
        Return CShort(Val(fValor("SELECT TPP.tppESTipoVinculo AS Valor FROM PESSOA_PESS PES INNER JOIN TIPO_PESSOA TPP ON TPP.tppCodTipoPessoa = PES.pesTipoPessoa WHERE PES.pesCodPessoa = %" & CLng(Val(pCodPessoa)))))
    End Function

    ''' <summary>
    ''' The people of the payroll (FICHAFINANC_HEADER under the caller's condition pFiltro) with
    ''' this CPF: returns how many, the first in pCodPessoa and all of them in pCodPessoas
    ''' ("12,15").
    ''' </summary>
    Public Function CR_f77BuscaCodPessoaAtivaFFPeloCPF(ByVal pCPF As Object, ByVal pFiltro As String, ByRef pCodPessoa As Object, ByRef pCodPessoas As Object) As Short
        Dim rs As ADODB.Recordset
        Dim iQtde As Short
        pCodPessoa = 0
        pCodPessoas = ""
        rs = CR77Lib.CR_fConsulta("SELECT DISTINCT fihCodPessoa FROM FICHAFINANC_HEADER INNER JOIN PESSOA_FISICA ON pfiCodPessoa = fihCodPessoa WHERE pfiCPFNumeroDigito = $[" & fTexto(pCPF) & "]" & pFiltro & " ORDER BY fihCodPessoa", "CR_f77BuscaCodPessoaAtivaFFPeloCPF")
        If rs Is Nothing Then Return 0
        Do While Not rs.EOF
            iQtde += 1S
            If iQtde = 1 Then pCodPessoa = rs.Fields("fihCodPessoa").Value
            pCodPessoas = pCodPessoas & If(iQtde > 1, ",", "") & CStr(rs.Fields("fihCodPessoa").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return iQtde
    End Function

    ''' <summary>
    ''' True when the person fills the quota of people with disability; pTipoCota gets the
    ''' disability type.
    ''' </summary>
    Public Function CR_f77CotaPNEBusca(ByVal pCodPessoa As Object, ByRef pTipoCota As Object) As Boolean
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT pfiDeficFisico, pfiTipoDeficiencia FROM PESSOA_FISICA WHERE pfiCodPessoa = %" & CLng(Val(pCodPessoa)), "CR_f77CotaPNEBusca")
        pTipoCota = ""
        If rs Is Nothing Then Return False
        If Not rs.EOF Then
            If UCase(Trim("" & rs.Fields("pfiDeficFisico").Value)) = "S" OrElse Trim("" & rs.Fields("pfiDeficFisico").Value) = "1" Then
                pTipoCota = Trim("" & rs.Fields("pfiTipoDeficiencia").Value)
                CR_f77CotaPNEBusca = True
            End If
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The regimes (labour and social security) of a worker ceded by another employer, kept in
    ''' TRAB_CEDIDO; False when the worker is not ceded.
    ''' </summary>
    Public Function CR_f77BuscaComplTrabCed(ByVal pCodPessoa As Object, ByRef pRegTrab As Object, ByRef pRegPrev As Object) As Boolean
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT tceTpRegTrab, tceTpRegPrev FROM TRAB_CEDIDO WHERE tceCodPessoa = %" & CLng(Val(pCodPessoa)), "CR_f77BuscaComplTrabCed")
        If rs Is Nothing Then Return False
        If Not rs.EOF Then
            pRegTrab = CShort(Val("" & rs.Fields("tceTpRegTrab").Value))
            pRegPrev = CShort(Val("" & rs.Fields("tceTpRegPrev").Value))
            CR_f77BuscaComplTrabCed = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The tax identification abroad of a foreign resident (indNIF and nifBenef).
    ''' </summary>
    Public Function CR_f77EstragInfBusca(ByVal pCodPessoa As Object, ByRef pIndNIF As Object, ByRef pNrNIF As Object) As Boolean
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta("SELECT pesESExtIndNIF, pesESExtNIF FROM PESSOA_PESS WHERE pesCodPessoa = %" & CLng(Val(pCodPessoa)), "CR_f77EstragInfBusca")
        pIndNIF = 0
        pNrNIF = ""
        If rs Is Nothing Then Return False
        If Not rs.EOF Then
            pIndNIF = CShort(Val("" & rs.Fields("pesESExtIndNIF").Value))
            pNrNIF = Trim("" & rs.Fields("pesESExtNIF").Value)
            CR_f77EstragInfBusca = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The toxicological exams of a person, one "dd/mm/yyyy" date a line, for the observations.
    ''' </summary>
    Public Function CR_f77GetHistExamToxic(ByVal pCodPessoa As Object) As String
        Return fLista("SELECT EXP.expDataExame AS Data FROM EXAME_MEDICO_PESSOA EXP INNER JOIN EXAME_MEDICO EXM ON EXM.exmCodExameMedico = EXP.expCodExameMedico" &
                      " WHERE EXP.expCodPessoa = %" & CLng(Val(pCodPessoa)) & " AND EXM.exmTipoExame = $[T] ORDER BY EXP.expDataExame", "Exame toxicológico em ")
    End Function

    ''' <summary>
    ''' The NR trainings of a person, one a line, for the observations.
    ''' </summary>
    Public Function CR_f77GetHistTreinaNR(ByVal pCodPessoa As Object) As String
        Return fLista("SELECT tnrData AS Data, tnrcodTreiCap AS Codigo FROM TREINAM_NR WHERE tnrCodPessoa = %" & CLng(Val(pCodPessoa)) & " ORDER BY tnrData", "Treinamento ", True)
    End Function

    ''' <summary>
    ''' Days worked on intermittent calls by the worker of this CPF in a competence (yyyyMM).
    ''' </summary>
    Public Function CR_f77NroDiasTrabInterm(ByVal pCPF As Object, ByVal pCompetencia As Object) As Short
        Dim rs As ADODB.Recordset
        Dim dtInicioMes As Date = CR77Lib.oLib.CR_fExtendCompetencia(pCompetencia)
        Dim dtFimMes As Date = dtInicioMes.AddMonths(1).AddDays(-1)
        Dim iDias As Integer
        rs = CR77Lib.CR_fConsulta("SELECT HCI.hciDataInicial, HCI.hciDataFinal FROM RGL_HIST_CONV_INTERM HCI INNER JOIN PESSOA_FISICA PFI ON PFI.pfiCodPessoa = HCI.hciCodPessoa" &
                                  " WHERE PFI.pfiCPFNumeroDigito = $[" & fTexto(pCPF) & "]", "CR_f77NroDiasTrabInterm")
        If rs Is Nothing Then Return 0
        Do While Not rs.EOF
            If Not IsDBNull(rs.Fields("hciDataInicial").Value) AndAlso Not IsDBNull(rs.Fields("hciDataFinal").Value) Then
                Dim dtIni As Date = If(CDate(rs.Fields("hciDataInicial").Value) > dtInicioMes, CDate(rs.Fields("hciDataInicial").Value), dtInicioMes)
                Dim dtFim As Date = If(CDate(rs.Fields("hciDataFinal").Value) < dtFimMes, CDate(rs.Fields("hciDataFinal").Value), dtFimMes)
                If dtFim >= dtIni Then iDias += CInt((dtFim.Date - dtIni.Date).TotalDays) + 1
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Return CShort(iDias)
    End Function

    ''' <summary>
    ''' Marks the person's admission as declared to the CAGED today.
    ''' </summary>
    Public Sub CR_f77SetGeracaoCaged(ByVal pCodPessoa As Object)
        CR77Lib.CR_fExecuta("UPDATE PESSOA_FIS_FUNC SET pffCAGEDDtRegistro = " & CR77Lib.oLib.CR_FormatData(Today) & " WHERE pffCodPessoa = %" & CLng(Val(pCodPessoa)), "CR_f77SetGeracaoCaged")
    End Sub

#End Region

#Region "Payrolls, cargos, hours and processes"

    ''' <summary>
    ''' The type of a payroll (TIPOFOLHA): 3 the 13th salary.
    ''' </summary>
    Public Function CR_fGetTipoFolha(ByVal pCodEmpresa As String, ByVal pCodFolha As Object) As Short
        Return CShort(Val(fValorFolha("tflTipoFolha", pCodEmpresa, pCodFolha)))
    End Function

    Public Function CR_fGetNomeFolha(ByVal pCodEmpresa As String, ByVal pCodFolha As Object) As String
        Return fValorFolha("tflDenominacao", pCodEmpresa, pCodFolha)
    End Function

    ''' <summary>
    ''' The social security regime of a payroll: 1 RGPS, 2 RPPS, 3 social security benefits.
    ''' </summary>
    Public Function CR_f77GetTipoRegPrevFolha(ByVal pCodEmpresa As String, ByVal pCodFolha As Object) As Short
        Return CShort(Val(fValorFolha("tflESTpRegPrev", pCodEmpresa, pCodFolha)))
    End Function

    ''' <summary>
    ''' The eSocial kind of a payroll: 0 not sent, 1 monthly, 2 13th salary.
    ''' </summary>
    Public Function CR_f77GetTipoFolhaESocial(ByVal pCodEmpresa As String, ByVal pCodFolha As Object) As Short
        Return CShort(Val(fValorFolha("tflESTpFolhaESocial", pCodEmpresa, pCodFolha)))
    End Function

    Private Function fValorFolha(ByVal pColuna As String, ByVal pCodEmpresa As String, ByVal pCodFolha As Object) As String
        Return fValor("SELECT " & pColuna & " AS Valor FROM TIPOFOLHA WHERE tflCodEmpresa = $[" & pCodEmpresa & "] AND tflCodFolha = %" & CLng(Val(pCodFolha)))
    End Function

    ''' <summary>
    ''' Whether a payroll is marked in the payrolls' register as part of a process (61 the monthly
    ''' eSocial, 62 the 13th salary one): 1 when it is, 2 when it is not.
    ''' </summary>
    Public Function CR_f77GetFolhaProcesso(ByVal pNroProcesso As Integer, ByVal pCodigo As String, ByVal pCodFolha As Object) As Short
        Return If(Val(fValor("SELECT COUNT(*) AS Valor FROM FOLHA_PROCESSO WHERE fprNroProcesso = %" & pNroProcesso & " AND fprCodigo = $[" & pCodigo & "] AND fprCodFolha = %" & CLng(Val(pCodFolha)))) > 0, 1S, 2S)
    End Function

    ''' <summary>
    ''' The CBO of a cargo of a company; pTipo is the CBO edition ("0" the current one).
    ''' </summary>
    Public Function CR_f76GetCodCBO(ByVal pCodEmpresa As String, ByVal pCodCargo As Object, ByVal pTipo As String) As String
        Return fValor("SELECT CodCBO AS Valor FROM CES_CARGO WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodCargo = $[" & fTexto(pCodCargo) & "]")
    End Function

    ''' <summary>
    ''' The CBO of the cargo a person holds.
    ''' </summary>
    Public Function CR_f76GetCodCBOPessoa(ByVal pCodPessoa As Object, ByVal pTipo As String) As String
        Return CR_f76GetCodCBO(CR77LibLogin.HSIS.CodEmpresa, fValor("SELECT pffCodCargo AS Valor FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = %" & CLng(Val(pCodPessoa))), pTipo)
    End Function

    ''' <summary>
    ''' The description of a cargo: pTipo 1 the free description, 2 the standard one (its
    ''' acronym); 0 when found.
    ''' </summary>
    Public Function CR_fGetDescrCargo(ByVal pCodEmpresa As String, ByVal pCodCargo As Object, ByVal pTipo As Short, ByRef pDescricao As Object) As Short
        pDescricao = fValor("SELECT " & If(pTipo = 2, "Sigla", "Denominacao") & " AS Valor FROM CES_CARGO WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodCargo = $[" & fTexto(pCodCargo) & "]")
        Return If(CStr(pDescricao) = "", 1S, 0S)
    End Function

    Public Function CR_fGetDescrFuncao(ByVal pCodEmpresa As String, ByVal pCodFuncao As Object) As String
        Return fValor("SELECT fncDescricao AS Valor FROM FUNCAO WHERE fncCodEmpresa = $[" & pCodEmpresa & "] AND fncCodFuncao = $[" & fTexto(pCodFuncao) & "]")
    End Function

    ''' <summary>
    ''' The date (dd/mm/yyyy) a worker entered a cargo: the first salary change into it.
    ''' </summary>
    Public Function CR_f77GetDataIngressoCargo(ByVal pNroMatricula As Object, ByVal pCodCargo As Object) As String
        Return fData(fValorData("SELECT MIN(HSA.DataAlteracao) AS Valor FROM RGL_HISTORICO_SALARIAL HSA INNER JOIN MATRICULA_EXTERNA MTE ON MTE.mteCodPessoa = HSA.CodPessoa AND MTE.mteCodEmpresa = HSA.CodEmpresa" &
                                " WHERE MTE.mteCodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "] AND MTE.mteNroMatrExterno = %" & CLng(Val(pNroMatricula)) & " AND HSA.CodCargo = $[" & fTexto(pCodCargo) & "]"))
    End Function

    ''' <summary>
    ''' pDataEntrada gets the date the worker entered the cargo held on pDataReferencia (the
    ''' first change into it after the last change to another); 0 when found, 1 when not.
    ''' </summary>
    Public Function CR_f77GetDataEntradaCargo(ByVal pCodEmpresa As String, ByVal pNroFilial As Object, ByVal pCodPessoa As Object, ByVal pDataReferencia As Object, ByRef pDataEntrada As Object) As Short
        Dim rs As ADODB.Recordset
        Dim sCargo As String = Nothing
        pDataEntrada = ""
        rs = CR77Lib.CR_fConsulta("SELECT CodCargo, DataAlteracao FROM RGL_HISTORICO_SALARIAL WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodPessoa = %" & CLng(Val(pCodPessoa)) &
                                  " AND DataAlteracao <= " & CR77Lib.oLib.CR_FormatData(If(CR77Lib.oLib.CR_FormatData(pDataReferencia) = "NULL", Today, pDataReferencia)) & " ORDER BY DataAlteracao DESC", "CR_f77GetDataEntradaCargo")
        If rs Is Nothing Then Return 1
        Do While Not rs.EOF
            If sCargo IsNot Nothing AndAlso Trim("" & rs.Fields("CodCargo").Value) <> sCargo Then Exit Do
            sCargo = Trim("" & rs.Fields("CodCargo").Value)
            pDataEntrada = fData(rs.Fields("DataAlteracao").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return If(CStr(pDataEntrada) = "", 1S, 0S)
    End Function

    ''' <summary>
    ''' The gratification of the cargo a person holds (the last value of its history).
    ''' </summary>
    Public Function CR_f77BuscaGratificacao(ByVal pCodPessoa As Object, ByVal pCodEmpresa As String) As Double
        Return CR77Lib.oLib.CR_fFormataValor(fValor("SELECT Valor AS Valor FROM RGL_HISTORICO_GRATIFICACAO WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodPessoa = %" & CLng(Val(pCodPessoa)) & " ORDER BY DataAlteracao DESC"))
    End Function

    ''' <summary>
    ''' The last entry of a worker in the company up to pDataReferencia (HIST_MOVIMENTACAO, kind
    ''' "E"): pDataEntrada gets its date and the branch it came into is returned (0 without one).
    ''' </summary>
    Public Function CR_f77BuscaTransfEntradaEmpresa(ByVal pCodEmpresa As String, ByVal pNroFilial As Object, ByVal pCodPessoa As Object, ByVal pDataReferencia As Object, ByRef pDataEntrada As Object, ByVal pTipoAdmissao As Object, ByVal pInicioVinculo As Object) As Short
        Return fEntrada("SELECT hmvDataMovimentacao AS Data, hmvNroFilial AS Filial FROM HIST_MOVIMENTACAO WHERE hmvCodEmpresa = $[" & pCodEmpresa & "] AND hmvCodPessoa = %" & CLng(Val(pCodPessoa)) &
                        " AND hmvTipoMovimentacao = $[E]", pDataReferencia, pDataEntrada)
    End Function

    ''' <summary>
    ''' The last entry of a worker into a lotação up to pDataReferencia: pDataEntrada gets its
    ''' date; the branch is returned (0 without one).
    ''' </summary>
    Public Function CR_f77BuscaTransfEntradaLotacao(ByVal pCodEmpresa As String, ByVal pNroFilial As Object, ByVal pCodLotacao As Object, ByVal pCodPessoa As Object, ByVal pDataReferencia As Object, ByRef pDataEntrada As Object) As Short
        Return fEntrada("SELECT hmvDataMovimentacao AS Data, hmvNroFilial AS Filial FROM HIST_MOVIMENTACAO WHERE hmvCodEmpresa = $[" & pCodEmpresa & "] AND hmvCodPessoa = %" & CLng(Val(pCodPessoa)) &
                        " AND hmvCodLotacao = $[" & Trim(fTexto(pCodLotacao)) & "]", pDataReferencia, pDataEntrada)
    End Function

    Private Function fEntrada(ByVal pSql As String, ByVal pDataReferencia As Object, ByRef pDataEntrada As Object) As Short
        Dim rs As ADODB.Recordset
        pDataEntrada = ""
        If CR77Lib.oLib.CR_FormatData(pDataReferencia) <> "NULL" Then pSql = pSql & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(pDataReferencia)
        rs = CR77Lib.CR_fConsulta(pSql & " ORDER BY hmvDataMovimentacao DESC", "CR_f77BuscaTransfEntrada")
        If rs Is Nothing Then Return 0
        If Not rs.EOF Then
            pDataEntrada = fData(rs.Fields("Data").Value)
            fEntrada = CShort(Val("" & rs.Fields("Filial").Value))
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' The hours group of a working-hours code.
    ''' </summary>
    Public Function CR_f76GetCodGrupoHorario(ByVal pCodEmpresa As String, ByVal pCodHorario As Object) As String
        Return fValor("SELECT CodGrupo AS Valor FROM RGL_HORARIO WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodHorario = %" & CLng(Val(pCodHorario)))
    End Function

    ''' <summary>
    ''' The hours of an hours group: pTipo 1 weekly, 2 monthly.
    ''' </summary>
    Public Function CR_f76GetInfGrupoHorario(ByVal pCodEmpresa As String, ByVal pCodGrupo As Object, ByVal pTipo As Short) As Double
        Return CR77Lib.oLib.CR_fFormataValor(fValor("SELECT " & If(pTipo = 2, "CHMensal", "CHSemanal") & " AS Valor FROM RGL_GRUPO_HORARIO WHERE CodEmpresa = $[" & pCodEmpresa & "] AND CodGrupo = %" & CLng(Val(pCodGrupo))))
    End Function

    ''' <summary>
    ''' Sums over the GPS of a branch those of a service taker: pTipo 1 the retained
    ''' contribution, 2 the invoice. The sum goes to pValor; 0 when there was any.
    ''' </summary>
    Public Function CR_f76SomaVlrGPSTomador(ByVal pCodEmpresa As String, ByVal pNroFilial As Object, ByVal pTipoInscricao As Object, ByVal pNrInscricao As Object, ByVal pTipo As Short, ByRef pValor As Object) As Short
        Dim sSoma As String = fValor("SELECT SUM(" & If(pTipo = 2, "grpVlrFatTom", "grpValorRet") & ") AS Valor FROM GPRS WHERE grpCodEmpresa = $[" & pCodEmpresa & "] AND grpNroFilial = %" & CLng(Val(pNroFilial)) &
                                     " AND grpTipoEmpresaTomador = $[" & fTexto(pTipoInscricao) & "] AND grpcodcgctomador = $[" & Trim(fTexto(pNrInscricao)) & "]")
        pValor = CR77Lib.oLib.CR_fFormataValor(sSoma)
        Return If(sSoma = "", 1S, 0S)
    End Function

    Public Function CR_f77GetCodSuspProcesso(ByVal pCodEmpresa As String, ByVal pNrProcesso As Object) As String
        Return fValor("SELECT eprCodSusp AS Valor FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = $[" & pCodEmpresa & "] AND eprNrProcesso = $[" & fTexto(pNrProcesso) & "]")
    End Function

    Public Function CR_f77GetTpProcesso(ByVal pCodEmpresa As String, ByVal pNrProcesso As Object) As String
        Return fValor("SELECT eprTpProcesso AS Valor FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = $[" & pCodEmpresa & "] AND eprNrProcesso = $[" & fTexto(pNrProcesso) & "]")
    End Function

    ''' <summary>
    ''' The name of a rubric group.
    ''' </summary>
    Public Function CR_fGetNomeGrupo(ByVal pCodEmpresa As String, ByVal pCodGrupo As Long) As String
        Return fValor("SELECT gruDenominacao AS Valor FROM GRUPO_RUBRICA WHERE gruCodEmpresa = $[" & pCodEmpresa & "] AND gruCodGrupo = %" & pCodGrupo)
    End Function

    Public Function CR_fGetCNPJSind(ByVal pCodSindicato As Object) As String
        Return fValor("SELECT sinCNPJ AS Valor FROM SINDICATO WHERE sinCodSindicato = %" & CLng(Val(pCodSindicato)))
    End Function

    ''' <summary>
    ''' The base month (1 to 12) of a union's category.
    ''' </summary>
    Public Function CR_f77GetMesDataBase(ByVal pCodSindicato As Object) As Short
        Return CShort(Val(fValor("SELECT sinMesDataBase AS Valor FROM SINDICATO WHERE sinCodSindicato = %" & CLng(Val(pCodSindicato)))))
    End Function

    ''' <summary>
    ''' The kind of an EPI/EPC equipment: 1 EPC, 2 EPI.
    ''' </summary>
    Public Function CR_f77GetEquipamentoEpiEpc(ByVal pCodEmpresa As String, ByVal pCodEquipamento As Object) As String
        Return fValor("SELECT eqpTpEpiEpc AS Valor FROM EQUIPAMENTO WHERE eqpCodEmpresa = $[" & pCodEmpresa & "] AND eqpCodEquipamento = %" & CLng(Val(pCodEquipamento)))
    End Function

#End Region

#Region "Doctors"

    Public Function CR_fGetNomeMedico(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medNome", pCodEmpresa, pCodMedico)
    End Function

    Public Function CR_fGetCpfMedico(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medCPF", pCodEmpresa, pCodMedico)
    End Function

    Public Function CR_fGetNisMedico(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medNIS", pCodEmpresa, pCodMedico)
    End Function

    Public Function CR_f77GetNrCrmMedico(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medNrCRM", pCodEmpresa, pCodMedico)
    End Function

    Public Function CR_f77GetUfCrmMedico(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medUFCRM", pCodEmpresa, pCodMedico)
    End Function

    ''' <summary>
    ''' The council of a professional (ideOC: 1 CRM, 2 CREA, 3 other).
    ''' </summary>
    Public Function CR_f77GetTpProfisional(ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValorMedico("medTpProfissional", pCodEmpresa, pCodMedico)
    End Function

    ''' <summary>
    ''' The doctor responsible for the occupational health of a branch (0 when none).
    ''' </summary>
    Public Function CR_f77BuscaMedicoResp(ByVal pCodEmpresa As String, ByVal pNroFilial As Object) As Integer
        Return CInt(Val(fValor("SELECT medCodMedico AS Valor FROM MEDICO WHERE medCodEmpresa = $[" & pCodEmpresa & "] AND medNroFilialResp = %" & CLng(Val(pNroFilial)))))
    End Function

    ''' <summary>
    ''' The CID of a person's medical consultation (SAU_CONSULTA) at a date and time.
    ''' </summary>
    Public Function CR_f77GetCodCid(ByVal pCodPessoa As Object, ByVal pCodEmpresa As String, ByVal pDataConsulta As Object, ByVal pHoraConsulta As Object) As String
        Return fValor("SELECT sacCodCID AS Valor FROM SAU_CONSULTA WHERE sacCodEmpresa = $[" & pCodEmpresa & "] AND sacCodPessoa = %" & CLng(Val(pCodPessoa)) &
                      " AND sacDataConsulta = " & CR77Lib.oLib.CR_FormatData(pDataConsulta) & " AND sacHoraConsulta = $[" & fTexto(pHoraConsulta) & "]")
    End Function

    Private Function fValorMedico(ByVal pColuna As String, ByVal pCodEmpresa As String, ByVal pCodMedico As Object) As String
        Return fValor("SELECT " & pColuna & " AS Valor FROM MEDICO WHERE medCodEmpresa = $[" & pCodEmpresa & "] AND medCodMedico = %" & CLng(Val(pCodMedico)))
    End Function

#End Region

    ''' <summary>
    ''' The value typed in a masked edit box without its mask (CRLib80.CRBiblioteca).
    ''' </summary>
    Public Function GetTextBoxValue(ByVal pCaixa As Object) As String
        Return CRLib80.CRBiblioteca.GetTextBoxValue(pCaixa)
    End Function

    ' The first column of the first row of a query written with CR_Traduz's macros, "" when none.
    Private Function fValor(ByVal pSql As String) As String
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta(pSql, "oModObj")
        fValor = ""
        If rs Is Nothing Then Exit Function
        If Not rs.EOF Then fValor = Trim("" & rs.Fields("Valor").Value)
        rs.Close()
    End Function

    ' The first column of the first row as a date, Nothing when none.
    Private Function fValorData(ByVal pSql As String) As Object
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta(pSql, "oModObj")
        fValorData = Nothing
        If rs Is Nothing Then Exit Function
        If Not rs.EOF Then fValorData = rs.Fields("Valor").Value
        rs.Close()
    End Function

    ' The rows of a query as lines "<pTexto><date>", followed by the code when the query has one.
    Private Function fLista(ByVal pSql As String, ByVal pTexto As String, Optional ByVal pComCodigo As Boolean = False) As String
        Dim rs As ADODB.Recordset = CR77Lib.CR_fConsulta(pSql, "oModObj")
        Dim sLista As String = ""
        If rs Is Nothing Then Return ""
        Do While Not rs.EOF
            sLista = sLista & pTexto & fData(rs.Fields("Data").Value)
            If pComCodigo Then sLista = sLista & " " & Trim("" & rs.Fields("Codigo").Value)
            sLista = sLista & vbNewLine
            rs.MoveNext()
        Loop
        rs.Close()
        Return sLista
    End Function

    ' A date value as dd/mm/yyyy, "" for NULL.
    Private Function fData(ByVal pValor As Object) As String
        Dim dtData As Date
        If Not CR77Lib.oLib.CR_fLeData(pValor, dtData) Then Return ""
        Return dtData.ToString("dd/MM/yyyy")
    End Function

    Private Function fTexto(ByVal pValor As Object) As String
        If pValor Is Nothing OrElse IsDBNull(pValor) Then Return ""
        Return CStr(pValor)
    End Function

End Class
