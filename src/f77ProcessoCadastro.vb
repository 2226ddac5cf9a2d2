''' <summary>
''' Processos eSocial: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc item 1). Nothing in the
''' program says how the processes are kept, so it is the plainest screen over what it is named
''' after: it lists the company's eSocial processes (ESO_PROCESSO_ESOCIAL), whose type and
''' suspension code the event screens read by process number.
''' </summary>
Friend Class f77ProcessoCadastro
    Inherits VBLibrary.VB6Form

    Public WithEvents grdProcesso As VBLibrary.VB6MSFlexGrid

    Public Sub New()
        MyBase.New()
        grdProcesso = New VBLibrary.VB6MSFlexGrid()
        grdProcesso.Name = "grdProcesso"
        grdProcesso.Dock = System.Windows.Forms.DockStyle.Fill
        grdProcesso.FixedCols = 0
        Me.Controls.Add(grdProcesso)
        Me.ClientSize = New System.Drawing.Size(520, 320)
        Me.Name = "f77ProcessoCadastro"
        Me.Text = "Processos eSocial"
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        sCarregaGrid()
    End Sub

    ''' <summary>One row a process of HSIS.CodEmpresa, in number order.</summary>
    Private Sub sCarregaGrid()
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        On Error GoTo TrataErro
        grdProcesso.Rows = 1
        grdProcesso.Cols = 3
        grdProcesso.TextMatrix(0, 0) = "Nro. Processo"
        grdProcesso.TextMatrix(0, 1) = "Tipo"
        grdProcesso.TextMatrix(0, 2) = "Cód. Suspensão"
        grdProcesso.ColWidth(0) = 3000
        grdProcesso.ColWidth(1) = 700
        grdProcesso.ColWidth(2) = 2000
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = "SELECT eprNrProcesso, eprTpProcesso, eprCodSusp FROM ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa = ? ORDER BY eprNrProcesso"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        rs = cmd.Execute()
        Do While Not rs.EOF
            grdProcesso.AddItem(rs.Fields("eprNrProcesso").Value & Chr(9) & rs.Fields("eprTpProcesso").Value & Chr(9) & rs.Fields("eprCodSusp").Value, -1)
            rs.MoveNext()
        Loop
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Processos eSocial", 0)
    End Sub

End Class
