' Form partial class that looks up a person's latest salary or gratification history change and
' earliest leave start, and wires up its designer controls. The lookups build SQL text, run it on
' the CR77LibLogin.HSIS.BDConexao connection, read the first row of an ordered recordset into
' ByRef outputs or the return value, and close it at a cleanup label reached on both success and
' error. Errors are passed to CR77Lib.oErr.CR_TrataErros and produce -1. The constructor runs
' InitializeComponents, which groups designer controls into control arrays, and the Shown handler
' switches the form to auto-size.
Imports System.Windows.Forms
Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    Private midEvento As String = ""
    Private oEsoS2100 As New o77ESOCadTrabalhador
    Private oEsoS2100Dep As New o77ESOCadTrabDEP
    Private oExclEventos As New o77EsoExclEventos
    Private oParFil As New o77ParametroFilialEsocial
    Private oParGlo As New o77ParametroGlobalESocial
    Private oFilial As New o76Filial
    Private oGRPS As New oGRPS
    Private oHorar As New o76Horarios
    Private oHorarDia As New o76HorarioDia
    Private oDep As New o76Dependente
    Private oSauASO As New oSauASO
    Private oInstEns As New o77EsoInstEnsino
    Private oAgInt As New o77EsoAgIntegracao

    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    Private lsUsrPrivInd As String = ""
    Private HoraChave As String = ""

    Private sParam As String = ""

    Private iIdentifAmbiente As String = ""
    Private sNatJuridica As String = ""

    'Exigido pelo Windows Form Designer

    Public Function fGetDataAltHistCargoSalarioGratif(ByRef pCodPessoa As Integer, ByRef pPeriodoBusca As Object, ByRef pDataRetorno As Object, ByRef pMotivoRetorno As String, ByRef pTipoHist As Short, Optional ByRef pCadCodRAIS As Integer = 0, Optional ByRef pCodGratif As String = "") As Object
        Dim r As String = ""
        Dim s As ADODB.Recordset
        Dim t As Object = Nothing
        On Error GoTo L1
        ' Optional outputs are cleared first, so pCodGratif stays empty unless a type 1 row is
        ' found.
        pCadCodRAIS = 0
        pCodGratif = ""
        ' First day of the search month: a period formatted as 15/MM/YYYY keeps its last seven
        ' characters, MM/YYYY, and becomes 01/MM/YYYY, the lower bound of the date filter below.
        t = "01/" & Strings.Right(VBLibrary.VB6Methods.Format6(pPeriodoBusca, "dd/mm/yyyy", 0, 0), 7)
        r = " SELECT * FROM"
        r = r & " MATRICULA_EXTERNA, HSTSALAR,"
        ' Type 1 reads the gratification history table; 0 and any other value read the salary
        ' history table.
        If pTipoHist = 0 Then
            r = r & " RGL_HISTORICO_SALARIAL"
        ElseIf pTipoHist = 1 Then
            r = r & " RGL_HISTORICO_GRATIFICACAO"
        Else
            r = r & " RGL_HISTORICO_SALARIAL"
        End If
        r = r & " WHERE mteCodPessoa = " & CStr(pCodPessoa)
        r = r & " AND mteCodPessoa = codPessoa"
        r = r & " AND codMotivo = cadCodDetAssunto"
        ' Type 0 matches rows by the current salary value only; every other type instead limits
        ' DataAlteracao to the range from the first of the month through pPeriodoBusca.
        If pTipoHist = 0 Then
            r = r & " AND ValorSalario = " & CR77Lib.oLib.CR_DesformatVlr(CStr(F_LEGAIS.oCadPes.CR_PFFValorSalario))
        Else
            r = r & " AND DataAlteracao >= " & CR77Lib.oLib.CR_FormatData(CStr(t), CR77LibLogin.HSIS.BDClasse)
            r = r & " AND DataAlteracao <= " & CR77Lib.oLib.CR_FormatData(CStr(pPeriodoBusca), CR77LibLogin.HSIS.BDClasse)
        End If
        ' Descending order puts the most recent change in the first row, the only row read.
        r = r & " ORDER BY DataAlteracao DESC"
        s = CR77LibLogin.HSIS.BDConexao.Execute(r, , 0)
        If Not s.EOF Then
            ' Null database values become an empty string or 0 rather than being passed back to
            ' the caller.
            pDataRetorno = If(IsDBNull(s.Fields("DataAlteracao").Value), "", VBLibrary.VB6Methods.Format6(s.Fields("DataAlteracao").Value, "dd/mm/yyyy", 0, 0))
            pMotivoRetorno = CStr(If(IsDBNull(s.Fields("cadDenominacao").Value), "", s.Fields("cadDenominacao").Value))
            pCadCodRAIS = CInt(If(IsDBNull(s.Fields("cadCodRAIS").Value), 0, s.Fields("cadCodRAIS").Value))
            If pTipoHist = 1 Then
                pCodGratif = CStr("" & s.Fields("CodGratificacao").Value)
            End If
        Else
            pCadCodRAIS = 0
            pDataRetorno = ""
            pMotivoRetorno = ""
        End If
' Reached both by the normal path and by Resume L0 in the handler, so the recordset is closed
' either way.
L0:
        If Not s Is Nothing Then
            s.Close()
        End If
        s = Nothing
        r = ""
        Exit Function
L1:
        ' Every ByRef output is reset and -1 marks failure; the success path assigns no return
        ' value.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Histórico Salarial")
        pCadCodRAIS = 0
        pCodGratif = ""
        pDataRetorno = ""
        pMotivoRetorno = ""
        fGetDataAltHistCargoSalarioGratif = -1
        Resume L0
    End Function

    Private Function fGetDtIniCessao(ByVal pCodPessoa As Integer) As Object
        Dim r As String = ""
        Dim s As ADODB.Recordset
        On Error GoTo L1
        fGetDtIniCessao = ""
        r = "SELECT * FROM HIST_AFASTAMENTO WHERE"
        r = r & " hafCodPessoa=" & CStr(pCodPessoa)
        ' Ascending order makes the first row the earliest leave start; a non-date value there
        ' leaves the empty string.
        r = r & " ORDER BY hafDataInicioAfast ASC"
        s = CR77LibLogin.HSIS.BDConexao.Execute(r, , 0)
        If Not s.EOF Then
            fGetDtIniCessao = If(VBLibrary.VB6Methods.IsDate6(s.Fields("hafDataInicioAfast").Value), s.Fields("hafDataInicioAfast").Value, "")
        End If
L0:
        If Not s Is Nothing Then
            s.Close()
        End If
        s = Nothing
        r = ""
        Exit Function
L1:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Afastamento")
        fGetDtIniCessao = -1
        Resume L0
    End Function

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Once shown, the form resizes to fit its controls, both growing and shrinking.
        CType(Me, Form).AutoSize = True
        MyBase.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opAlter = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opAlter_002, opAlter_001, opAlter_000})
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_001, opRet_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_003, lstDados_002, lstDados_001, lstDados_000})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_002, txcampo_003, txcampo_001, txcampo_000, txcampo_004})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees base disposal even if disposing the component container throws.
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
