' Backs an eSocial worker-registration form whose fields hold shared business objects and screen
' state used by the rest of the form. Editing the competence box reloads a list, choosing the
' loader from the event type. pSePessTemAfast reports whether a person is on leave at a date,
' checking leave history first and situation records second. sCarregaTelaId fills the list with
' the generation batches that share the loaded event's date and time. The constructor builds the
' control arrays after designer setup, and Dispose releases the designer components.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports CR77Lib

Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form
	
	'oclasses utilizadas pelo form + globais
	
	Dim midEvento As String = ""
	Dim oFilial As New o76Filial
	Dim oEsoS2100 As New o77ESOCadTrabalhador
	Dim oEsoS2100Dep As New o77ESOCadTrabDEP
	Dim oParGlo As New o77ParametroGlobalESocial
	Dim oParFil As New o77ParametroFilialEsocial
    Dim oGRPS As New oGRPS
    Dim oHorar As New o76Horarios
	Dim oHorarDia As New o76HorarioDia
	Dim oDep As New o76Dependente
    Dim oSauASO As New oSauASO
	Dim oInstEns As New o77EsoInstEnsino
	Dim oAgInt As New o77EsoAgIntegracao
	Dim oExclEventos As New o77EsoExclEventos

	Dim lsUsrPrivInd As String = ""
	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	Dim HoraChave As String = ""
	Dim sDescrAtiv As String = ""
	Dim sDescrFuncao As String = ""
	Dim sParam As String = ""
	Dim iIdentifAmbiente As String = ""
	Dim sNatJuridica As String = ""
	Dim floading As Boolean

    'Required by the VB Designer
    Private components As System.ComponentModel.IContainer

    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	
	Private Sub txeCompet_Change() Handles txeCompet.Change
		' While floading is set, competence edits do not trigger a reload, so the list is not
		' rebuilt in the middle of filling the screen.
		If Not floading Then
			' Types 2 and 4 share the admission loader, types 3 and 8 each have their own, and any
			' other type leaves the list as it is.
			Select Case mTipoEvento
				Case 2
                    sCarregaListaAdmissao()
				Case 3
                    sCarregaListaTrabSemVinc()
				Case 4
                    sCarregaListaAdmissao()
				Case 8
                    sCarregaListaSemVinc()
			End Select
		End If
	End Sub
	
	''' <summary>
	''' pCodAfastRetorno is both input and output: a non-empty value on entry limits the search to
	''' that leave type, and on exit it holds the eSocial leave code. pDataAfastRetorno returns the
	''' leave start date, and both outputs are "" when no leave is found.
	''' </summary>
	Private Sub pSePessTemAfast(ByVal pCodPessoa As Integer, ByVal pDataI As Object, ByRef pDataAfastRetorno As Object, ByRef pCodAfastRetorno As String)
		
		Dim rs As ADODB.Recordset
		Dim sSql As String = ""
		Dim sCodAfast As String = ""
		
		On Error GoTo vError
		
		' The incoming filter is copied before the shared parameter is cleared, so the same
		' variable can carry the result back.
		sCodAfast = pCodAfastRetorno
		pCodAfastRetorno = ""
		pDataAfastRetorno = ""
		sSql = " SELECT tafESCodESocial, hafDataInicioAfast "
		sSql = sSql & " From HIST_AFASTAMENTO, TIPO_AFASTAMENTO "
		sSql = sSql & " WHERE HIST_AFASTAMENTO.hafTipoAfastamento = TIPO_AFASTAMENTO.tafTipoAfastamento "
		sSql = sSql & " AND TIPO_AFASTAMENTO.tafESIntegraeSocial = 1"
		sSql = sSql & " AND hafCodPessoa = " & pCodPessoa
		sSql = sSql & " AND hafDataInicioAfast <=" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
		If sCodAfast <> "" Then
			sSql = sSql & " AND TIPO_AFASTAMENTO.tafTipoAfastamento = '" & Replace(sCodAfast, "'", "''") & "'"
		End If
		' A leave counts as open at pDataI if it started on or before that date and its return is
		' later or still null.
		sSql = sSql & " AND (hafDataRetorno >" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
		sSql = sSql & " OR hafDataRetorno is Null)"
		' Newest start first, so the single row read below is the most recent open leave.
		sSql = sSql & " ORDER BY hafDataInicioAfast DESC"
		
		rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

		If Not rs.EOF Then
			' A start value that is not a date comes back as "" rather than raising an error.
			pDataAfastRetorno = If(VB6Methods.IsDate6(rs.Fields("hafDataInicioAfast").Value), rs.Fields("hafDataInicioAfast").Value, "")
			pCodAfastRetorno = If(IsDBNull(rs.Fields("tafESCodESocial").Value), "", rs.Fields("tafESCodESocial").Value)
		Else
			' buscar a situação
			sSql = "SELECT * FROM SITUACAO_PESSOA"
			sSql = sSql & " WHERE"
			sSql = sSql & " sitCodPessoa = " & pCodPessoa
			sSql = sSql & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')" ' occasionally a 0 is appended to the code
            sSql = sSql & " AND sitDataInicio <=" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
			sSql = sSql & " AND (sitDataFim >" & CR77Lib.oLib.CR_FormatData(pDataI, CR77LibLogin.HSIS.BDClasse)
			sSql = sSql & " OR sitDataFim is Null)"
			
			rs.Close()
			rs = Nothing
			rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
			If Not rs.EOF Then
				pDataAfastRetorno = rs.Fields("sitDatainicio").Value
				pCodAfastRetorno = "15"
			End If
		End If
		
vFim: 
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		sSql = ""
		Exit Sub

vError: 
		' After the error is reported, Resume vFim still closes the recordset. Outputs reset
		' before the failure stay "".
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Afastamento")
		Resume vFim

    End Sub

    ''' <summary>
    ''' Finds the ESO_CAD_TRABALHADOR row for midEvento, then lists every distinct date, time and
    ''' branch sharing that row's generation date and time. For example, branch 7 shows as "0007".
    ''' If no row matches the event, the list is left untouched.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim rs2, rs As ADODB.Recordset
        Dim sSql As String = ""


        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs2 = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        If Not rs2.EOF Then
            sSql = ""
            sSql = sSql & " SELECT distinct DataGeracao, HoraGeracao, NroFilial "
            sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
            sSql = sSql & " WHERE DataGeracao = " & CR77Lib.oLib.CR_FormatData(rs2.Fields("DataGeracao").Value, CR77LibLogin.HSIS.BDClasse)
            sSql = sSql & " AND HoraGeracao = '" & Replace(rs2.Fields("HoraGeracao").Value & "", "'", "''") & "'"


            rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

            If Not rs.EOF Then
                lstLista.Clear()

                With oEsoS2100
                    Do While Not rs.EOF
                        lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                        rs.MoveNext()
                    Loop
                End With
                ' The first batch is preselected. This runs only when at least one row was added.
                lstLista.Selected(0) = True
            End If
            rs.Close()
        End If
        rs2.Close()


    End Sub

    Private Sub Me_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        CType(Me, System.Windows.Forms.Form).AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
    End Sub

    ''' <summary>
    ''' Control arrays are built only after InitializeComponent creates the individual controls, and
    ''' ObjectIsInitializing stays true while they are assembled.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000, cmdTodDes_001, cmdTodDes_002, cmdTodDes_003})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000, cmdTodSel_001, cmdTodSel_002, cmdTodSel_003})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000, lstDados_001, lstDados_002, lstDados_003})
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_004, txcampo_000, txcampo_001, txcampo_003, txcampo_002})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on an explicit dispose, and the Finally ensures
            ' the base form is disposed even if that step throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
