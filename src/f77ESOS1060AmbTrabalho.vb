' Windows form for the eSocial S1060 work-environment table. The update button either hands off to
' the SST integration form or runs the local update. Export reads the lot key and environment type
' from fixed positions in the selected list text. When an event id has been set through
' CR_IdEvento, each activation loads that event's row into the list.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Imports VB6 = VBLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form
	
	Dim oResumo As CRResMgr80.CRGerenciadorResumos
	Dim vtESTipoInscricao() As TD_ESTipoInscricao
	Dim X As Short
	Dim bHistAnterior As Boolean

	Dim iExclGeracao As Boolean

    Dim dtIniValidade As Object
    Dim HdtIniValidade As Object
    Dim HdtFimValidade As Object

    Dim HtpInscAmbiente As Short
    Dim HLocalAmbiente As Short

    Dim iFilialResp As Short

    Private components As System.ComponentModel.IContainer
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    Public Label1 As VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)

    ''' <summary>
    ''' Write-only; the stored id is what Form_Activate checks and sCarregaTelaId queries.
    ''' </summary>
    WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		Dim AuxLote As String

        ' Company parameter 10 set to "S" sends the user to the integration form and reloads the
        ' list instead of running Atualizacao_S1060; parameter 11 only adds a warning.
        If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 10)) = "S" Then '= 10 - Flag Gera XML Evento Automatico:
            If Trim(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 11)) = "S" Then '= 11 - Geração de XML em Lote:
                VB6.VB6Methods.MsgBox6("ATENÇÃO - A geração automática de XML está ativada!", MsgBoxStyle.Information, "Integração dos eventos de SST")
            End If

            ' The event id is set on the target form before it is shown.
            f77ESOIntegraSST.CR_IdEvento = "S1060"
            f77ESOIntegraSST.Show(0, Nothing)
            sCarregaLista()
            Exit Sub
        End If

        Atualizacao_S1060()

    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        Dim vLote As String
        Dim vTpAmb As String
        Dim lObjCrypto As Boolean
        Me.MousePointer = 0

        ' Export stops silently when the privilege check returns False.
        If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, redNovoPriv, 0) = False Then Exit Sub

        ' The list text layout must keep the lot in its first 10 characters and the environment
        ' type in the 8 characters from position 14.
        vLote = Microsoft.VisualBasic.Left$(Me.lstLista.Text, 10)
        vTpAmb = Mid$(Me.lstLista.Text, 14, 8)
        lObjCrypto = True
        Call CR77LibWS_eSocial.pGeraXML1060(vLote, vTpAmb, lObjCrypto)
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        ' An empty id skips loading; otherwise the row reloads on every activation.
        If midEvento <> "" Then sCarregaTelaId()
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        With GridHeader

            ' F4 on an empty header cell presses the exit button; otherwise the grid is exported.
            If KeyCode = Keys.F4 Then
                If Trim(GridHeader.Text) = "" Then
                    .Col = 0 : .Row = 1
                    CRTBAR1.CR_ClicaBotao(redSair)
                Else
                    CR77Lib.GridToXcell(GridHeader, "S1060")
                End If
            End If

        End With

    End Sub

    Private Sub sCarregaTelaId()
        Dim lsSQL As String
        Dim prs As ADODB.Recordset
        Dim cmd As ADODB.Command

        lsSQL = ""
        lsSQL = lsSQL & " SELECT *"
        lsSQL = lsSQL & " FROM ESO_S1060_TAB_AMB_TRABALHO"
        lsSQL = lsSQL & " WHERE IdEvento = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
        cmd.CommandText = lsSQL
        cmd.Parameters.Append(cmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, midEvento))

        prs = cmd.Execute()

        ' Only the first matching row is shown; with no match the list is left untouched.
        If Not prs.EOF Then
            lstLista.Clear()

            With oEsoS1060
                ' Filial 7 formats with "000#" as "0007".
                lstLista.AddItem(prs("DataGeracao").Value & " - " & prs("HoraGeracao").Value & " - " & VB6.VB6Methods.Format6(prs("NroFilial").Value, "000#", 0, 0), -1)
                lstLista.Selected(0) = True
            End With

        End If

        prs.Close()

    End Sub
End Class
