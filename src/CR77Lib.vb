Imports System.Windows.Forms
''' <summary>
''' The program's shared library: the global helper objects (errors, SQL translation, formatting,
''' database lookups, audit, company reader, module options, progress window, security), the
''' globals of the session, the privilege check and the eSocial value helpers the screens and the
''' XML generation call.
''' </summary>
Module CR77Lib

    Public oErr As New CRErro80.CRErro
    Public oSQL As New CRSql80.CRSql
    Public oLib As New CRLib80.CRLib
    Public oModObj As New CR77ModObj
    Public oAudit As New CRAudit80.CR_Audit
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Public oFAD As New CR77FAD
    Public oProgresso As New CRProg80.CRProg
    Public oSegMgr As New CRSegMgr80.CRGerenciadorSeguranca

    ''' <summary>
    ''' Type of the eSocial matrícula in use (global eSocial parameter 3, 1 when blank).
    ''' </summary>
    Public I_TpMatrESocial As Short = 1
    ''' <summary>
    ''' Number of generation screens running (each adds one on load and takes it off on unload);
    ''' the idle lock does not interrupt them.
    ''' </summary>
    Public I_ProcGeracaoAtivo As Short

    ' Idle lock and hour restriction of the main window's timer (set by the start-up).
    Public I_TempoMaxInatividade As Integer
    Public I_RestricaoHorario As Short
    Public I_ModBloqInatRestAcesso As Boolean
    Public I_TempoAnterior As Integer
    Public I_dArgRet As Object

    ''' <summary>
    ''' The company whose shared tables (lotações, tipos de folha, exames médicos, cargos, rubricas,
    ''' horários, equipamentos, cursos) a lookup reads: each company keeps its own, so it is the
    ''' company in use.
    ''' </summary>
    Public ReadOnly Property P_EmpLotac As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpTpFolha As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpExMed As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpCargo As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpRubrica As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpHorar As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpEquip As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    Public ReadOnly Property P_EmpCurso As String
        Get
            Return CR77LibLogin.HSIS.CodEmpresa
        End Get
    End Property

    ''' <summary>
    ''' One privilege string per screen, filled by L_LIB.L_fVerificaAcesso from the user's
    ''' resources (see CR_f76ChecaUsrPriv for the format).
    ''' </summary>
    Public Structure TD_Privilegio
        Dim CadGRPS, CadProcES, CadParamES, PagDiver, CtSindPatr, TrabAvNP, Saneamen, Qualicad, RegPrelim As String
        Dim Caged, HstExTox As String
        Dim InfEmpreg, Estabel, Rubrica, LOTACAO, Cargo, CarrPubl, Funcao, Horario, AmbTrab, Processo, OperPort As String
        Dim AdmPrelim, Admissao, TrabSVinc, AltCad, CatAfEst, AtSauOcup, CondAmbTra, TreinCap, AvPrevio, ConvTrabInterm, Reintegr, Desligam, TSVTermino As String
        Dim Remuner, RemRPPS, BenPrevid, PagRdTrab, AquiProd, ComProd, CtrTraAvNP, InfComplPe, SolTtCnt, ReabEvPer, Fechamento, ContrSinPT As String
        Dim CadBenPrev, GerMatrES, CadIniVinc, ExclEvento, PainelCom, CtrlGerEv, IntEvSST, HistCodGfip As String
    End Structure

    ''' <summary>
    ''' A resource of the system (menu entry) and the user's privilege string over it.
    ''' </summary>
    Public Structure TD_Recurso
        Dim CodRecurso As String
        Dim Privilegio As String
    End Structure

    ''' <summary>
    ''' The module options L_LIB.L_sCarregaOpcoes reads.
    ''' </summary>
    Public Structure TD_Opcoes
        Dim ProcGfipFolhaEncerrada As Boolean
        Dim RetencaoGpsCompet As Boolean
    End Structure

#Region "Constants the screens share"

    ' Privilege codes under the names single screens give them (see CRSegMgr80.crEnumPrivilegios).
    Public Const crPesquisar As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAcesso
    Public Const crLiberado As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAcesso
    Public Const crPrivUsuReadOnly As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAcesso
    Public Const crAlteracao As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const crpAlterar As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const crCRUD As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const PRIV_INCL As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const PRIV_INS As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const P_Privilegio_Inclusao As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const redNovoPriv As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivAlteracao
    Public Const crExclusao As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExclusao
    Public Const crExclui As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExclusao
    Public Const crpExcluir As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExclusao
    Public Const PRIV_EXCL As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExclusao
    Public Const crPrivEsp As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExecucao
    Public Const crSegPriv_ESocial As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExecucao
    Public Const CR_PrivExportaNor As CRSegMgr80.crEnumPrivilegios = CRSegMgr80.crEnumPrivilegios.crPrivExecucao

    Public Enum Seguranca
        CR_SOMENTE_CONSULTA = CRSegMgr80.crEnumPrivilegios.crPrivAcesso
    End Enum

    ' Message numbers and styles of oErr.
    Public Const MSG12 As Integer = 12
    Public Const ERR292 As Integer = MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2
    Public Const ERR1019 As Integer = 1019
    Public Const crErrSqlVencUpd As Integer = 1019
    Public Const crCritico As Integer = MsgBoxStyle.Critical
    Public Const CR_Erro16 As Integer = MsgBoxStyle.Critical

    Public Enum enumTipoErro
        crErro = MsgBoxStyle.Critical
    End Enum

    ''' <summary>
    ''' Answers of oErr.CR_TrataErros that tell the caller to resume.
    ''' </summary>
    Public Enum TipoReticencia
        CR_RESUME = MsgBoxResult.Retry
        CR_RESUME_NEXT = MsgBoxResult.Ignore
    End Enum

    ''' <summary>
    ''' Module and option numbers of oFAD.CR_fGetOpcaoModulo read under a name: module 6
    ''' (Remuneração), option 36, the rubric group of the payments of earlier periods.
    ''' </summary>
    Public Enum FADOpcaoModulo
        medRTGrupoRubPgAnt = 6
    End Enum

    ' Return, mode and status values of the data classes.
    Public Const CRRetorno_NORMAL As Short = 0
    Public Const CRBooleano_TRUE As Short = 1

    Public Enum enumRetorno
        Normal = 0
        Interromper = 1
    End Enum

    Public Enum CR_Enumeracoes
        CRDOIS = 2
    End Enum

    Public Enum eParamEmpESocialEnum
        ParEmpFilResp = 1
    End Enum

    Public Enum eDebugLevel
        edlDebugNever = 0
        edlDebugVerbose = 1
    End Enum

    Public Enum sOCRRetorno
        crOK = 0
        crFALHOU = 1
        crSEMDADOS = 2
    End Enum

    Public Enum sOCRModo
        crINCLUSAO = 1
        crALTERACAO = 2
    End Enum

    ''' <summary>
    ''' Database classes (HSIS.BDClasse) under the names of the three places that test them. The
    ''' program runs as class 3 (MariaDB), which gets the CAST(.. AS VARCHAR) form.
    ''' </summary>
    Public Enum typBancoFB
        fbAccessOLE = 0
        fbOracle = 1
        fbFirebird = 2
        fbSqlServer = 3
        fbSybase = 4
    End Enum

    Public Enum EnumTipoBanco
        TipoAccess = 0
        Oracle = 1
        SQLServer = 2
    End Enum

    Public Enum enumTipoBD
        SQL_Server = 2
    End Enum

#End Region

    ''' <summary>
    ''' True when the privilege string grants pPrivilegio: its character at that position (1
    ''' access, 2 include/alter, 3 delete, 4 execute) is "1" or "S". The master user (level 0)
    ''' holds every privilege. pSubTipo tells a menu check (1) from a screen action (0); both read
    ''' the same character.
    ''' </summary>
    Public Function CR_f76ChecaUsrPriv(ByVal pPrivilegios As String, ByVal pPrivilegio As Integer, Optional ByVal pSubTipo As Integer = 0) As Boolean
        Dim sCaracter As String
        If CR77LibLogin.HSIS.UsrNivel = 0 Then Return True
        If pPrivilegios Is Nothing OrElse pPrivilegio < 1 OrElse pPrivilegio > Len(pPrivilegios) Then Return False
        sCaracter = UCase(Mid(pPrivilegios, pPrivilegio, 1))
        Return sCaracter = "1" OrElse sCaracter = "S"
    End Function

    ''' <summary>
    ''' Joins F1 on a screen to the program's help (HelpContextID of a VB6 form is the topic; the
    ''' help file is App6.HelpFile).
    ''' </summary>
    Public Sub setaHelpContextID(ByVal pForm As Object)
        Dim oForm As Form = TryCast(pForm, Form)
        If oForm Is Nothing Then Exit Sub
        oForm.KeyPreview = True
        RemoveHandler oForm.KeyDown, AddressOf sTeclaAjuda
        AddHandler oForm.KeyDown, AddressOf sTeclaAjuda
    End Sub

    Private Sub sTeclaAjuda(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F1 Then
            CR_s77ObtemAjuda(VisualBasic6_Support.App6.HelpFile)
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' 0 for NULL, else the value as a Double.
    ''' </summary>
    Public Function IsDBNullToDouble(ByVal pValor As Object) As Double
        If pValor Is Nothing OrElse IsDBNull(pValor) Then Return 0
        Return CDbl(pValor)
    End Function

    ''' <summary>
    ''' A date for the eSocial XML (yyyy-MM-dd); Nothing (read as "", or as no date by CDate) for NULL or an invalid date.
    ''' </summary>
    Public Function ESO_Valida_Data(ByVal pData As Object) As String
        Dim dtData As Date
        If Not oLib.CR_fLeData(pData, dtData) Then Return Nothing
        Return dtData.ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' A text for the eSocial XML: NULL gives "", line breaks, tabs and other control characters
    ''' become spaces, repeated spaces one, and the result is cut to the layout's length.
    ''' </summary>
    Public Function ESO_Valida_Texto(ByVal pTexto As Object, ByVal pTamanho As Integer) As String
        Dim sTexto As New System.Text.StringBuilder
        If pTexto Is Nothing OrElse IsDBNull(pTexto) Then Return ""
        For Each c As Char In CStr(pTexto)
            If Char.IsControl(c) OrElse Char.IsWhiteSpace(c) Then c = " "c
            If Not (c = " "c AndAlso sTexto.Length > 0 AndAlso sTexto(sTexto.Length - 1) = " "c) Then sTexto.Append(c)
        Next
        Return Trim(Left(Trim(sTexto.ToString()), pTamanho))
    End Function

    ''' <summary>
    ''' A value for the eSocial XML rounded to pDecimais places (0 keeps its decimals); NULL gives 0.
    ''' </summary>
    Public Function ESO_Valida_Valor(ByVal pValor As Object, ByVal pDecimais As Integer) As Double
        If pDecimais = 0 Then Return oLib.CR_fFormataValor(pValor)
        Return Math.Round(oLib.CR_fFormataValor(pValor), pDecimais, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' A phone number for the eSocial XML: its digits only.
    ''' </summary>
    Public Function ESO_Valida_Fone(ByVal pFone As String) As String
        Dim sFone As String = ""
        For Each c As Char In pFone
            If Char.IsDigit(c) Then sFone &= c
        Next
        Return Left(sFone, 13)
    End Function

    ''' <summary>
    ''' Hours worked as HHMM for the eSocial XML: "8:30" or 8.5 give "0830".
    ''' </summary>
    Public Function ESO_Converte_Hora(ByVal pHoras As Object) As String
        Dim sHoras As String = If(pHoras Is Nothing OrElse IsDBNull(pHoras), "", Trim(CStr(pHoras)))
        Dim iHoras As Integer, iMinutos As Integer
        If InStr(sHoras, ":") > 0 Then
            iHoras = CInt(Val(Left(sHoras, InStr(sHoras, ":") - 1)))
            iMinutos = CInt(Val(Mid(sHoras, InStr(sHoras, ":") + 1)))
        Else
            Dim dHoras As Double = oLib.CR_fFormataValor(sHoras)
            iHoras = CInt(Fix(dHoras))
            iMinutos = CInt(Math.Round((dHoras - iHoras) * 60))
        End If
        Return Format(iHoras, "00") & Format(iMinutos, "00")
    End Function

    ''' <summary>
    ''' The employer's inscription number to send: digits only; a CNPJ (type 1) is cut to its
    ''' root of 8 digits unless the legal nature is one of the public bodies that the layout has
    ''' send the whole CNPJ (101-5, 104-0, 107-4, 116-3).
    ''' </summary>
    Public Function ESO_NrInsc_NatJur(ByVal pTipoInscricao As Object, ByVal pNatJuridica As Object, ByVal pNrInscricao As Object) As String
        Dim sNumero As String = ""
        If pNrInscricao Is Nothing OrElse IsDBNull(pNrInscricao) Then Return ""
        For Each c As Char In CStr(pNrInscricao)
            If Char.IsDigit(c) Then sNumero &= c
        Next
        If Val(pTipoInscricao) = 1 Then
            sNumero = Right(New String("0"c, 14) & sNumero, 14)
            Select Case CInt(Val(pNatJuridica))
                Case 1015, 1040, 1074, 1163
                Case Else
                    sNumero = Left(sNumero, 8)
            End Select
        End If
        Return sNumero
    End Function

    ''' <summary>
    ''' Number of rows of one generation (date, time, company) in an eSocial table; in production
    ''' (pTipoAmbiente "1") only the rows not yet exported count.
    ''' </summary>
    Public Function ESO_ContaReg(ByVal pDataGeracao As Object, ByVal pHoraGeracao As Object, ByVal pCodEmpresa As String, ByVal pTabela As String, ByRef pTipoAmbiente As Object) As Integer
        Dim rs As ADODB.Recordset
        Dim sSql As String
        sSql = "SELECT COUNT(*) AS Qtde FROM " & pTabela &
               " WHERE DataGeracao = " & oLib.CR_FormatData(pDataGeracao, CR77LibLogin.HSIS.BDClasse) &
               " AND HoraGeracao = $[" & CStr(pHoraGeracao) & "] AND CodEmpresa = $[" & pCodEmpresa & "]"
        If CStr(pTipoAmbiente) = "1" Then sSql = sSql & " AND (Exportado IS NULL OR Exportado <> $[S])"
        rs = CR_fConsulta(sSql, "ESO_ContaReg")
        If rs Is Nothing Then Return 0
        ESO_ContaReg = CInt(rs.Fields("Qtde").Value)
        rs.Close()
    End Function

    ''' <summary>
    ''' True while the company has no S-1000 accepted by the eSocial (no receipt), so the table
    ''' events cannot be sent yet.
    ''' </summary>
    Public Function ESO_Valida_Sem_Retorno_S1000() As Boolean
        Dim rs As ADODB.Recordset
        rs = CR_fConsulta("SELECT COUNT(*) AS Qtde FROM ESO_S1000_TAB_EMPREGADOR WHERE CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]" &
                          " AND nroRecibo IS NOT NULL AND nroRecibo <> $[@@]", "ESO_Valida_Sem_Retorno_S1000")
        If rs Is Nothing Then Return True
        ESO_Valida_Sem_Retorno_S1000 = (CInt(rs.Fields("Qtde").Value) = 0)
        rs.Close()
    End Function

    ''' <summary>
    ''' True when the worker of this CPF has an admission (S-2200 or S-2300) accepted by the
    ''' eSocial, that is a receipt for it.
    ''' </summary>
    Public Function CR_f77VerificaCadeSocial(ByVal pCPF As String) As Boolean
        Dim rs As ADODB.Recordset
        rs = CR_fConsulta("SELECT COUNT(*) AS Qtde FROM ESO_CAD_TRABALHADOR WHERE CodEmpresa = $[" & CR77LibLogin.HSIS.CodEmpresa & "]" &
                          " AND cpfTrab = $[" & Trim(pCPF) & "] AND nrReciboRetorno IS NOT NULL AND nrReciboRetorno <> $[@@]", "CR_f77VerificaCadeSocial")
        If rs Is Nothing Then Return False
        CR_f77VerificaCadeSocial = (CInt(rs.Fields("Qtde").Value) > 0)
        rs.Close()
    End Function

    ''' <summary>
    ''' The eSocial id of a new event (see CR77ModObj.CR_f77GetIdEvento).
    ''' </summary>
    Public Function CR_f77GetIdEvento(ByVal pTipoInscricao As Object, ByVal pNrInscricao As Object, ByVal pEvento As String) As String
        Return oModObj.CR_f77GetIdEvento(pTipoInscricao, pNrInscricao, pEvento)
    End Function

    ''' <summary>
    ''' A federative unit as the eSocial tables have it: the two upper-case letters of a valid
    ''' UF, else "".
    ''' </summary>
    Public Function CR_f77GetUFeSocial(ByVal pUF As String) As String
        Dim sUF As String = UCase(Trim(pUF))
        Select Case sUF
            Case "AC", "AL", "AP", "AM", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SP", "SE", "TO", "EX"
                Return sUF
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The text of a payroll's characteristic (PARAMCALC.pclCaracFolha) for the payroll's type:
    ''' 13th-salary payrolls (type 3) are integral or advance, the others normal or complementary.
    ''' </summary>
    Public Function CR_fCaracFolhaLit(ByVal pCaracFolha As Object, ByVal pTipoFolha As Object) As String
        Dim iCarac As Integer = CInt(Val("" & pCaracFolha))
        If Val("" & pTipoFolha) = 3 Then
            Select Case iCarac
                Case 1 : Return "1 - Integral"
                Case 2 : Return "2 - Adiantamento"
            End Select
        Else
            Select Case iCarac
                Case 1 : Return "1 - Normal"
                Case 2 : Return "2 - Complementar"
            End Select
        End If
        Return CStr(iCarac)
    End Function

    ''' <summary>
    ''' The characteristic number of a text written by CR_fCaracFolhaLit.
    ''' </summary>
    Public Function CR_fCaracFolhaNum(ByVal pTexto As String, ByRef pTipoFolha As Object) As Short
        Return CShort(Val(pTexto))
    End Function

    ''' <summary>
    ''' The function (código and description) of a cargo in a lotação of a company, from
    ''' FUNCAO_LOTACAO_CARGO and FUNCAO; both stay "" when there is none.
    ''' </summary>
    Public Function CR_fGetFuncao(ByVal pCodEmpresa As String, ByVal pNroEmpresa As Short, ByVal pCodLotacao As Object, ByVal pCodCargo As Object, ByVal pTipo As Short, ByRef pCodFuncao As Object, ByRef pDescricao As Object) As Boolean
        Dim rs As ADODB.Recordset
        pCodFuncao = ""
        pDescricao = ""
        rs = CR_fConsulta("SELECT FLC.flcCodFuncao, FNC.fncDescricao FROM FUNCAO_LOTACAO_CARGO FLC INNER JOIN FUNCAO FNC ON FNC.fncCodEmpresa = FLC.flcCodEmpresa AND FNC.fncCodFuncao = FLC.flcCodFuncao" &
                          " WHERE FLC.flcCodEmpresa = $[" & pCodEmpresa & "] AND FLC.flcCodLotacao = $[" & CStr(pCodLotacao) & "] AND FLC.flcCodCargo = $[" & CStr(pCodCargo) & "]", "CR_fGetFuncao")
        If rs Is Nothing Then Return False
        If Not rs.EOF Then
            pCodFuncao = Trim("" & rs.Fields("flcCodFuncao").Value)
            pDescricao = Trim("" & rs.Fields("fncDescricao").Value)
            CR_fGetFuncao = True
        End If
        rs.Close()
    End Function

    ''' <summary>
    ''' Shows the eSocial return (pRetorno, such as S-5001) of the event on the grid's current row:
    ''' the row's receipt and identification, read from the given columns, are kept for the
    ''' station in ESO_TEMP_RETORNO_5000, and the return rows the eSocial sent for that receipt
    ''' (nrRecArqBase) are listed in a summary window.
    ''' </summary>
    Public Sub pCarregaTempRetorno(ByVal pEvento As String, ByVal pRetorno As String, ByVal pGrid As Object, ByVal pColRecibo As Integer, ByVal pColEmpresa As Integer, ByVal pColCompetencia As Integer, ByVal pColFilial As Integer, ByVal pColCpf As Integer, ByVal pColNome As Integer, ByVal pColIndApuracao As Integer, ByVal pColPerApuracao As Integer, ByVal pColTpInscricao As Integer, ByVal pColNrInscricao As Integer)
        Dim iLinha As Integer = CInt(pGrid.Row)
        Dim sRecibo As String
        Dim sTabela As String
        Dim rs As ADODB.Recordset
        Dim oResumo As New CRResMgr80.CRGerenciadorResumos
        Dim iQtde As Integer

        On Error GoTo TrataErro

        sRecibo = If(iLinha > 0, Trim(CStr(pGrid.TextMatrix(iLinha, pColRecibo))), "")
        If sRecibo = "" Then
            VBLibrary.VB6Methods.MsgBox6("Selecione um evento já recebido pelo eSocial (com número de recibo) para ver o retorno " & pRetorno & "!", MsgBoxStyle.Information, "Retorno " & pRetorno)
            Exit Sub
        End If

        CR_fExecuta("DELETE FROM ESO_TEMP_RETORNO_5000 WHERE NroEstacao = %" & CR77LibLogin.HSIS.NroEstacao, "pCarregaTempRetorno")
        CR_sExecutaParam("INSERT INTO ESO_TEMP_RETORNO_5000 (NroEstacao, Evento, EventoRetorno, nrRecibo, CodEmpresa, Competencia, NroFilial, cpfTrab, NomeTrab, indApuracao, perApuracao, tpInscricao, nrInscricao)" &
                         " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", "pCarregaTempRetorno",
                         CStr(CR77LibLogin.HSIS.NroEstacao), pEvento, pRetorno, sRecibo,
                         fCelula(pGrid, iLinha, pColEmpresa), fCelula(pGrid, iLinha, pColCompetencia), fCelula(pGrid, iLinha, pColFilial),
                         fCelula(pGrid, iLinha, pColCpf), fCelula(pGrid, iLinha, pColNome), fCelula(pGrid, iLinha, pColIndApuracao),
                         fCelula(pGrid, iLinha, pColPerApuracao), fCelula(pGrid, iLinha, pColTpInscricao), fCelula(pGrid, iLinha, pColNrInscricao))

        With oResumo
            .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
            .CR_NomeArquivo = "Ret_" & Replace(pRetorno, "-", "") & "_"
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Retorno " & pRetorno & " do Evento " & pEvento
            .CR_GravaTexto("Retorno " & pRetorno & " do evento " & pEvento & " - Recibo: " & sRecibo)
            .CR_GravaTexto("Empresa/Filial: " & fCelula(pGrid, iLinha, pColEmpresa) & "/" & fCelula(pGrid, iLinha, pColFilial) & "   Competência: " & fCelula(pGrid, iLinha, pColCompetencia))
            .CR_GravaTexto("Trabalhador: " & fCelula(pGrid, iLinha, pColCpf) & " " & fCelula(pGrid, iLinha, pColNome))
            .CR_GravaTexto("Inscrição: " & fCelula(pGrid, iLinha, pColTpInscricao) & " - " & fCelula(pGrid, iLinha, pColNrInscricao) & "   Apuração: " & fCelula(pGrid, iLinha, pColIndApuracao) & " " & fCelula(pGrid, iLinha, pColPerApuracao))
            .CR_GravaTexto(" ")
        End With

        Select Case pRetorno
            Case "S-5001" : sTabela = "ESO_S5001_BASETRAB"
            Case "S-5002" : sTabela = "ESO_S5002_IRRF"
            Case "S-5003" : sTabela = "ESO_S5003_FGTS"
            Case "S-5011" : sTabela = "ESO_S5011_CSCC"
            Case "S-5012" : sTabela = "ESO_S5012_IRRF_CC"
            Case "S-5013" : sTabela = "ESO_S5013_FGTS"
            Case Else : sTabela = ""
        End Select

        If sTabela <> "" AndAlso oModObj.CR_f77ExisteColunaTabela(sTabela, "nrRecArqBase") Then
            rs = CR_fConsulta("SELECT * FROM " & sTabela & " WHERE nrRecArqBase = $[" & sRecibo & "]", "pCarregaTempRetorno")
            If rs IsNot Nothing Then
                Do While Not rs.EOF
                    iQtde += 1
                    If pRetorno = "S-5001" Then
                        oResumo.CR_GravaTexto("Matrícula: " & rs.Fields("matricula").Value & "  Lotação: " & rs.Fields("CodLotacao").Value & "  Tipo do valor: " & rs.Fields("tpValor").Value & "  Valor: " & Format(oLib.CR_fFormataValor(rs.Fields("Valor").Value), "#,##0.00"))
                    Else
                        oResumo.CR_GravaTexto("Id do evento: " & rs.Fields("idEvento").Value & "  CPF: " & rs.Fields("cpfTrab").Value & "  Matrícula: " & rs.Fields("matricula").Value)
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
            End If
        End If
        If iQtde = 0 Then oResumo.CR_GravaTexto("O eSocial ainda não enviou o retorno " & pRetorno & " deste recibo.")
        oResumo.CR_ExibeResumo(True)
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Retorno " & pRetorno, 0)
    End Sub

    Private Function fCelula(ByVal pGrid As Object, ByVal pLinha As Integer, ByVal pColuna As Integer) As String
        Return Trim(CStr(pGrid.TextMatrix(pLinha, pColuna)))
    End Function

    ''' <summary>
    ''' Closes the progress window of CR77LibView.CR_fSetProgresso.
    ''' </summary>
    Public Sub CR_sResetProgresso()
        oProgresso.CR_Termina()
    End Sub

    ''' <summary>
    ''' Runs a query written with CR_Traduz's macros and returns its rows; a translation failure
    ''' is shown (error 1019) and gives Nothing.
    ''' </summary>
    Friend Function CR_fConsulta(ByVal pSql As String, ByVal pOrigem As String) As ADODB.Recordset
        If Not oSQL.CR_Traduz(pSql, False) Then
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: " & pOrigem, 0)
            Return Nothing
        End If
        Return CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
    End Function

    ''' <summary>
    ''' Runs a statement written with CR_Traduz's macros; False when its translation failed.
    ''' </summary>
    Friend Function CR_fExecuta(ByVal pSql As String, ByVal pOrigem As String) As Boolean
        If Not oSQL.CR_Traduz(pSql, False) Then
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, MsgBoxStyle.Critical, "Método: " & pOrigem, 0)
            Return False
        End If
        CR77LibLogin.HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
        Return True
    End Function

    ''' <summary>
    ''' Runs a statement with ? markers, each bound to one of pValores as text (free text goes in
    ''' this way).
    ''' </summary>
    Friend Sub CR_sExecutaParam(ByVal pSql As String, ByVal pOrigem As String, ByVal ParamArray pValores() As String)
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
        oCmd.CommandText = pSql
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each sValor As String In pValores
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
        Next
        oCmd.Execute()
    End Sub

    ' The members of CR77Lib that reach the report engine and the spreadsheet.

    ''' <summary>The logon the report engine uses, taken from the session's connection string.</summary>
    Public ReadOnly CR_oRegConexao As New CRRegConexao

    Public Class CRRegConexao

        ''' <summary>The database server and database, as "server/database".</summary>
        Public ReadOnly Property FonteDados As String
            Get
                Return fValor("server", "host", "data source") & "/" & fValor("database", "initial catalog")
            End Get
        End Property

        Public ReadOnly Property UserID As String
            Get
                Return fValor("uid", "user id", "user", "username")
            End Get
        End Property

        Public ReadOnly Property UserPWD As String
            Get
                Return fValor("pwd", "password")
            End Get
        End Property

        Private Shared Function fValor(ByVal ParamArray pChaves() As String) As String
            Dim oCnx As New System.Data.Common.DbConnectionStringBuilder

            oCnx.ConnectionString = HSIS.BDCnxString
            For Each sChave As String In pChaves
                If oCnx.ContainsKey(sChave) Then Return CStr(oCnx(sChave))
            Next
            Return ""
        End Function

    End Class

    ''' <summary>
    ''' The path of a report file (name without extension) in the program's Relatorios folder. The
    ''' screens always pass False and 0: this program keeps no customer-specific or per-module
    ''' reports.
    ''' </summary>
    Public Function CR_f76MontaNomeExterno(ByVal pNome As String, ByVal pCustomizado As Boolean, ByVal pModulo As Short) As String
        Return System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Relatorios", pNome & ".rpt")
    End Function

    ''' <summary>
    ''' Exports a grid to a spreadsheet named pNome: every column, down to the last row with
    ''' something in it (the screens pad their grids with empty rows). The workbook is saved in
    ''' the temporary folder as pNome.xml and the spreadsheet program is shown.
    ''' </summary>
    Public Sub GridToXcell(ByVal pGrid As VBLibrary.VB6MSFlexGrid, ByVal pNome As String)
        Dim oExcel As Object
        Dim oPasta As Object
        Dim oPlanilha As Object
        Dim iLin As Integer
        Dim iCol As Integer
        Dim iUltLin As Integer = -1

        On Error GoTo TrataErro

        For iLin = 0 To pGrid.Rows - 1
            For iCol = 0 To pGrid.Cols - 1
                If Trim(pGrid.TextMatrix(iLin, iCol)) <> "" Then iUltLin = iLin
            Next
        Next

        oExcel = VBLibrary.VB6Methods.CreateObject6("Excel.Application", "")
        oPasta = oExcel.Workbooks.Add()
        oPlanilha = oPasta.Worksheets(1)
        oPlanilha.Name = pNome
        For iLin = 0 To iUltLin
            For iCol = 0 To pGrid.Cols - 1
                oPlanilha.Cells(iLin + 1, iCol + 1).Value = pGrid.TextMatrix(iLin, iCol)
            Next
        Next
        oPasta.SaveAs(HSIS.DiretorioTemp & pNome & ".xml")
        oExcel.Visible = True
        Exit Sub

TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação para planilha", 0)
    End Sub

    ' The names some screens give the shared controls' settings without qualifying them.

    ' Toolbar buttons. These screens click Cancelar after a save or a delete, or on an empty grid
    ' row, to clear and lock the screen again.
    Public Const CRTB_CANCELAR As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const redSair As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const crToolbarChamaFiltro As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    Public Const CR_TBAR_BUSCA_PROXIMO As CRToolBar80.crEnumTBBotoes = CRToolBar80.crEnumTBBotoes.crBotaoCancelar

    Public Enum crTBBotoes
        TBBotaoRefresh = CRToolBar80.crEnumTBBotoes.crBotaoCancelar
    End Enum

    ' The worker selector's settings for "all".
    Public Const crTodos As CRSelMat80.crEnumTipoCadastro = CRSelMat80.crEnumTipoCadastro.crCadastroTodos
    Public Const crTodosPessoa As CRSelMat80.crEnumTipoPessoa = CRSelMat80.crEnumTipoPessoa.crPessoaTodas
    Public Const crTodasSituacoes As CRSelMat80.crEnumUltimaSituacao = CRSelMat80.crEnumUltimaSituacao.crSituacaoTodas

End Module
