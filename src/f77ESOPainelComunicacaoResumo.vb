Option Strict Off
Option Explicit On

''' <summary>
''' Summary of one event in the communication panel: the event the caller names by CR_IdEvento
''' (ESO_EVENTO_CONTROLE: its type and eSocial receipt), the batches that carried it
''' (ESO_PROT_CONT_EVT with ESO_PROT_CONT: control code, eSocial protocol, state, reception, answer
''' and receipt) and the occurrences the eSocial returned for it (ESO_PROT_CONT_OCR_EVT). The panel
''' opens it on a double-click of its event grids, the event screens on a double-click of their
''' grid; both set CR_IdEvento and Show it, on a new or on the form's own instance.
''' </summary>
Friend Class f77ESOPainelComunicacaoResumo
    Inherits VBLibrary.VB6Form

    Dim midEvento As String = ""
    Dim mCarregado As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The event to summarize. Set on a form already loaded (the instance shown before), it is
    ''' summarized at once; otherwise when the form loads.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
            If mCarregado Then sMostraResumo()
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        Me.Icon = FMDI.Icon
        CR77LibView.CR_s76CenterForm(Me)
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0000000") 'Somente o de sair

        With grdLotes
            .Cols = 7
            .Rows = 2
            .ColWidth(0) = 2900
            .ColWidth(1) = 3100
            .ColWidth(2) = 900
            .ColWidth(3) = 900
            .ColWidth(4) = 800
            .ColWidth(5) = 3000
            .ColWidth(6) = 2700
            .TextMatrix(0, 0) = "Protocolo Controle"
            .TextMatrix(0, 1) = "Protocolo eSocial"
            .TextMatrix(0, 2) = "Situação"
            .TextMatrix(0, 3) = "Recepção"
            .TextMatrix(0, 4) = "Hora"
            .TextMatrix(0, 5) = "Resposta"
            .TextMatrix(0, 6) = "Recibo"
        End With
        With grdOcorrencias
            .Cols = 4
            .Rows = 2
            .ColWidth(0) = 600
            .ColWidth(1) = 1200
            .ColWidth(2) = 6000
            .ColWidth(3) = 4000
            .TextMatrix(0, 0) = "Tipo"
            .TextMatrix(0, 1) = "Código"
            .TextMatrix(0, 2) = "Descrição da Ocorrência"
            .TextMatrix(0, 3) = "Descrição da Localização"
        End With

        mCarregado = True
        sMostraResumo()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        mCarregado = False
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        If Button.Key = "SAI" Then Me.Close()
    End Sub

    ''' <summary>Fills the labels and both grids for midEvento.</summary>
    Private Sub sMostraResumo()
        Dim rs As ADODB.Recordset
        Dim iLin As Integer
        Dim sTexto As String
        Dim c As String

        On Error GoTo TrataErro

        lblIdEvento.Caption = "Id.Evento: " & midEvento
        lblEvento.Caption = "Evento:"
        lblRecibo.Caption = "Recibo:"
        lblSituacao.Caption = "Situação: evento não enviado"
        grdLotes.Rows = 1
        grdLotes.Rows = 2
        grdOcorrencias.Rows = 1
        grdOcorrencias.Rows = 2
        If midEvento = "" Then Exit Sub

        rs = fConsulta("SELECT Evento, nroRecibo FROM ESO_EVENTO_CONTROLE WHERE Idchave = ?")
        If Not rs.EOF Then
            lblEvento.Caption = "Evento: " & rs.Fields("Evento").Value
            lblRecibo.Caption = "Recibo: " & rs.Fields("nroRecibo").Value
        End If
        rs.Close()

        ' The batches that carried the event, the last one first: its state is the event's.
        rs = fConsulta("SELECT ESO_PROT_CONT.*, ESO_PROT_CONT_EVT.* FROM ESO_PROT_CONT_EVT INNER JOIN ESO_PROT_CONT ON ESO_PROT_CONT.CodProtControle = ESO_PROT_CONT_EVT.CodProtControle" &
                       " WHERE ESO_PROT_CONT_EVT.IdEvento = ? ORDER BY ESO_PROT_CONT.CodProtControle DESC")
        iLin = 0
        Do While Not rs.EOF
            iLin = iLin + 1
            If iLin > grdLotes.Rows - 1 Then grdLotes.Rows = iLin + 1
            grdLotes.TextMatrix(iLin, 0) = rs.Fields("CodProtControle").Value
            grdLotes.TextMatrix(iLin, 1) = "" & rs.Fields("codProtLote").Value
            grdLotes.TextMatrix(iLin, 2) = fSituacao(rs.Fields("StatusLote").Value)
            grdLotes.TextMatrix(iLin, 3) = If(IsDBNull(rs.Fields("DataRecepcao").Value), "", VBLibrary.VB6Methods.Format6(rs.Fields("DataRecepcao").Value, "dd/mm/yy", 0, 0))
            grdLotes.TextMatrix(iLin, 4) = "" & rs.Fields("HoraRecepcao").Value
            sTexto = ""
            For Each c In {"A", "B", "C", "D", "E", "F", "G", "H"}
                sTexto = sTexto & rs.Fields("DescRespEvento" & c).Value
            Next
            grdLotes.TextMatrix(iLin, 5) = Trim(rs.Fields("codRespostaEvento").Value & " - " & sTexto)
            If IsDBNull(rs.Fields("codRespostaEvento").Value) Then grdLotes.TextMatrix(iLin, 5) = ""
            grdLotes.TextMatrix(iLin, 6) = "" & rs.Fields("nrRecibo").Value
            If iLin = 1 Then lblSituacao.Caption = "Situação: " & fSituacao(rs.Fields("StatusLote").Value)
            rs.MoveNext()
        Loop
        rs.Close()

        rs = fConsulta("SELECT * FROM ESO_PROT_CONT_OCR_EVT WHERE idevento = ? ORDER BY CodProtControle DESC")
        iLin = 0
        Do While Not rs.EOF
            iLin = iLin + 1
            If iLin > grdOcorrencias.Rows - 1 Then grdOcorrencias.Rows = iLin + 1
            grdOcorrencias.TextMatrix(iLin, 0) = "" & rs.Fields("Tipo").Value
            grdOcorrencias.TextMatrix(iLin, 1) = "" & rs.Fields("Codocorrencia").Value
            sTexto = ""
            For Each c In {"A", "B", "C", "D", "E", "F", "G", "H"}
                sTexto = sTexto & rs.Fields("descocrevt" & c).Value
            Next
            grdOcorrencias.TextMatrix(iLin, 2) = sTexto
            sTexto = ""
            For Each c In {"A", "B", "C", "D", "E", "F", "G", "H"}
                sTexto = sTexto & rs.Fields("LocalEvt" & c).Value
            Next
            grdOcorrencias.TextMatrix(iLin, 3) = sTexto
            rs.MoveNext()
        Loop
        rs.Close()
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Resumo do Evento", 0)
    End Sub

    ' The rows of a query whose one ? marker is the event.
    Private Function fConsulta(ByVal pSql As String) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
        cmd.CommandText = pSql
        cmd.Parameters.Append(cmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(midEvento)), midEvento))
        Return cmd.Execute()
    End Function

    ' The panel's name of a batch state.
    Private Function fSituacao(ByVal pStatus As Object) As String
        Select Case Val("" & pStatus)
            Case 1 : Return "Gerado"
            Case 2 : Return "Enviado"
            Case 3 : Return "Falha"
            Case 4 : Return "Parcial"
            Case 5 : Return "Oculto"
            Case 9 : Return "OK"
        End Select
        Return ""
    End Function

End Class
