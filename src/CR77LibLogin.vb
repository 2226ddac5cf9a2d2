Imports VBLibrary

''' <summary>
''' The session of the program: the signed-in user, the chosen company and the database connection.
''' HSIS is read as a type (Imports CR77LibLogin.HSIS) and as an object (HSIS.CodEmpresa), so its
''' members are Shared. ZENTATRA is the same session under its other name.
''' Also the start-up: connection, sign-in, update check, the user's companies and the idle lock.
''' </summary>
Module CR77LibLogin

    Public Class HSIS
        Public Shared BDConexao As ADODB.Connection
        Public Shared BDClasse As Short = 3
        Public Shared BDCnxString As String = ""
        Public Shared CodEmpresa As String = ""
        Public Shared NomeEmpresa As String = ""
        Public Shared UsrNome As String = ""
        Public Shared UsrNivel As Short
        Public Shared UsrNomeNivel As String = ""
        Public Shared UsrPrivilegioNivel As String = ""
        Public Shared NroEstacao As Integer
        Public Shared NroModulo As Short = 6
        Public Shared CustomID As String = ""
        Public Shared VERSAO As String = "8.0"
        Public Shared DiretorioTemp As String = ""
        Public Shared Drive As String = ""
        Public Shared MostraTituloTBar As Boolean = True
    End Class

    Public Class ZENTATRA
        Inherits HSIS
    End Class

    Public oLogin As New CRLgnMgr80.CRGerenciadorLogin
    Public oRegistry As New CRRegMgr80.CRGerenciadorRegistro

    ''' <summary>
    ''' Starts the module: refuses a second copy, connects to the database of the setting BDCnxString,
    ''' signs the user in and fills the session. False when the module must not go on.
    ''' </summary>
    Public Function CR_f77Inicializa(ByVal pInstanciaAnterior As Short, ByVal pLinhaComando As String, ByVal pModo As Short) As Boolean
        Dim oPerfil As CRLgnMgr80.CRPerfil
        Dim oEntrada As LASTINPUTINFO
        Dim oCnx As New System.Data.Common.DbConnectionStringBuilder
        Dim rs As ADODB.Recordset

        On Error GoTo ErroConexao
        CR_f77Inicializa = False

        If pInstanciaAnterior <> 0 Then
            VB6Methods.MsgBox6("O módulo já está em execução nesta estação!", MsgBoxStyle.Exclamation, "Inicialização")
            Exit Function
        End If

        ' The module works with Brazilian dates and numbers (dd/mm/yyyy, 1.234,56) whatever the
        ' system's settings.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("pt-BR")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture

        HSIS.BDClasse = 3
        HSIS.BDCnxString = My.Settings.BDCnxString
        HSIS.BDConexao = New ADODB.Connection
        HSIS.BDConexao.ConnectionString = HSIS.BDCnxString
        HSIS.BDConexao.Open()
        On Error GoTo TrataErro

        ' The user
        oPerfil = oLogin.CR_LoginInternoFlexivel("")
        If oPerfil Is Nothing Then Exit Function
        HSIS.UsrNome = oPerfil.CR_UserID
        HSIS.UsrNivel = oPerfil.CR_UserNivel
        HSIS.UsrNomeNivel = oPerfil.CR_UserNomeNivel
        HSIS.UsrPrivilegioNivel = oPerfil.CR_UserPrivilegioNivel
        CR77Lib.oAudit.CR_aUserID = UCase(HSIS.UsrNome)

        ' The station: one number for each machine, given at its first sign-in
        rs = CR_f77Consulta("SELECT estNroEstacao FROM ESTACAO WHERE estNomeMaquina = ?", Environment.MachineName)
        If rs.EOF Then
            CR_f77Consulta("INSERT INTO ESTACAO (estNomeMaquina) VALUES (?)", Environment.MachineName)
            rs = CR_f77Consulta("SELECT estNroEstacao FROM ESTACAO WHERE estNomeMaquina = ?", Environment.MachineName)
        End If
        HSIS.NroEstacao = rs("estNroEstacao").Value

        HSIS.DiretorioTemp = IO.Path.GetTempPath()
        ' Only systems with drive letters have a drive to go back to.
        HSIS.Drive = If(IO.Path.VolumeSeparatorChar = ":"c, Left(VisualBasic6_Support.App6.Path, 1), "")

        oCnx.ConnectionString = HSIS.BDCnxString
        If oCnx.ContainsKey("Database") Then FMDI.stBar_Panel1.Text = oCnx("Database")

        ' The idle time is counted from the sign-in on.
        GetLastInputInfo(oEntrada)

        CR_f77Inicializa = True
        Exit Function
ErroConexao:
        CR77Lib.oErr.CR_ExibeErros(1002, Err.Description, 16, "Inicialização", 0)
        Exit Function
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Inicialização", 0)
    End Function

    ''' <summary>
    ''' Compares the module's version (HSIS.VERSAO) with the one the database was prepared for:
    ''' 0 the same, 1 the database is newer (the module should be updated, it may go on), -1 the database
    ''' is older or knows no version for the module (it must be updated first).
    ''' </summary>
    Public Function CR_f77VerificaAtualizacao() As Short
        Dim rs As ADODB.Recordset
        Dim iComp As Integer

        On Error GoTo TrataErro
        rs = CR_f77Consulta("SELECT vrsVersao FROM VERSAO_MODULO WHERE vrsNroModulo = ?", HSIS.NroModulo)
        If Not rs.EOF Then
            iComp = New Version(Trim(rs("vrsVersao").Value)).CompareTo(New Version(HSIS.VERSAO))
            If iComp = 0 Then Return 0
            If iComp > 0 Then
                VB6Methods.MsgBox6("O banco de dados está na versão " & Trim(rs("vrsVersao").Value) & ". Atualize o módulo (versão " & HSIS.VERSAO & ")!", MsgBoxStyle.Exclamation, "Atualização")
                Return 1
            End If
        End If
        VB6Methods.MsgBox6("O banco de dados não foi atualizado para a versão " & HSIS.VERSAO & " do módulo! Execute a atualização do banco de dados.", MsgBoxStyle.Critical, "Atualização")
        Return -1
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualização", 0)
        Return -1
    End Function

    ''' <summary>
    ''' Fills the main window's company picker with the user's companies as "code - name" (those of
    ''' USUARIO_EMPRESA, or every company for a user with none there) and chooses the last one chosen on this
    ''' machine, or the first: the choice raises the picker's Click, which opens the company.
    ''' </summary>
    Public Function CR_f76CarregaEmpresasUsuario() As Boolean
        Dim rs As ADODB.Recordset
        Dim sUltima As String
        Dim iEscolha As Short

        On Error GoTo TrataErro
        rs = fEmpresasUsuario("")
        With oRegistry
            .CR_HKEY = CRRegMgr80.crEnumTipoHKEY.chHKEY_LOCAL_MACHINE
            .CR_PermanentKey = "SOFTWARE"
            .CR_SubKey = "Mitadex\" & HSIS.VERSAO
            sUltima = .CR_LeValor("UltimaSelecao", "Empresa")
        End With

        FMDI.cbEmpresa.Clear()
        iEscolha = 0
        Do While Not rs.EOF
            FMDI.cbEmpresa.AddItem(Trim(rs("empCodEmpresa").Value) & " - " & Trim(rs("empRazaoSocial").Value))
            If Trim(rs("empCodEmpresa").Value) = sUltima Then iEscolha = FMDI.cbEmpresa.NewIndex
            rs.MoveNext()
        Loop
        If FMDI.cbEmpresa.ListCount = 0 Then
            VB6Methods.MsgBox6("Não há empresa liberada para o usuário " & HSIS.UsrNome & "!", MsgBoxStyle.Critical, "Seleção de Empresa")
            Return False
        End If
        FMDI.cbEmpresa.ListIndex = iEscolha
        Return True
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Seleção de Empresa", 0)
        Return False
    End Function

    ''' <summary>
    ''' Opens the company chosen in HSIS.CodEmpresa: it must be one of the user's companies; its name
    ''' comes from the register. False (and a message) otherwise.
    ''' </summary>
    Public Function CR_f77IniciaEmpresa() As Boolean
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        rs = fEmpresasUsuario(HSIS.CodEmpresa)
        If rs.EOF Then
            VB6Methods.MsgBox6("A empresa " & HSIS.CodEmpresa & " não está liberada para o usuário " & HSIS.UsrNome & "!", MsgBoxStyle.Critical, "Seleção de Empresa")
            Return False
        End If
        HSIS.NomeEmpresa = Trim(rs("empRazaoSocial").Value)
        Return True
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Seleção de Empresa", 0)
        Return False
    End Function

    ' The user's companies, or only pEmpresa among them when given.
    Private Function fEmpresasUsuario(ByVal pEmpresa As String) As ADODB.Recordset
        Dim sSql As String
        sSql = "SELECT empCodEmpresa, empRazaoSocial FROM EMPRESA WHERE (empCodEmpresa IN (SELECT uemCodEmpresa FROM USUARIO_EMPRESA WHERE uemCodUsuario = ?)" &
               " OR NOT EXISTS (SELECT * FROM USUARIO_EMPRESA WHERE uemCodUsuario = ?))"
        If pEmpresa <> "" Then
            Return CR_f77Consulta(sSql & " AND empCodEmpresa = ?", HSIS.UsrNome, HSIS.UsrNome, pEmpresa)
        End If
        Return CR_f77Consulta(sSql & " ORDER BY empCodEmpresa", HSIS.UsrNome, HSIS.UsrNome)
    End Function

    ''' <summary>
    ''' Loads the user's security options for the idle lock (minutes of inactivity, checked access
    ''' hours) and starts the main window's Timer1, which checks them once a minute.
    ''' </summary>
    Public Sub PS_sCarregaOpcoes()
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        rs = CR_f77Consulta("SELECT usrTempoInatividade, usrRestricaoHorario FROM USUARIO WHERE usrCodUsuario = ?", HSIS.UsrNome)
        I_TempoMaxInatividade = 0
        I_RestricaoHorario = 0
        If Not rs.EOF Then
            I_TempoMaxInatividade = rs("usrTempoInatividade").Value
            I_RestricaoHorario = rs("usrRestricaoHorario").Value
        End If
        I_ModBloqInatRestAcesso = False
        I_TempoAnterior = 0
        FMDI.Timer1.Interval = If(I_TempoMaxInatividade > 0 Or I_RestricaoHorario = 1, 60000, 0)
        ' Options appear only when the module has options
        FMDI.mnuOpcoes.Visible = oOpcMgr.CR_QtdeOpcoes > 0
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Opções", 0)
    End Sub

    ''' <summary>Asks whether to close the module: the Cancel of the main window's QueryUnload.</summary>
    Public Function CR_f76ConfirmaEncerramento() As Boolean
        Return VB6Methods.MsgBox6("Confirma o encerramento do módulo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Encerramento") <> MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' Runs SQL on the session's connection with its ? markers bound, in order, to pValores.
    ''' </summary>
    Public Function CR_f77Consulta(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
        Dim oCmd As New ADODB.Command
        Dim vValor As Object
        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = pSql
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each vValor In pValores
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(vValor))), CStr(vValor)))
        Next
        Return oCmd.Execute()
    End Function

End Module
