''' <summary>
''' Guias Recolhimento Previdência Social: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc item
''' 0). Nothing in the program says how the guides are kept, so it is the plainest screen over what
''' it is named after: it lists the company's GPS guides of the payroll's register (GPRS), the table
''' oGRPS reads. A double-click on a guide opens its group's rural-production acquisitions.
''' </summary>
Friend Class f77GRPSCadastro
    Inherits VBLibrary.VB6Form

    Public WithEvents grdGRPS As VBLibrary.VB6MSFlexGrid

    Public Sub New()
        MyBase.New()
        grdGRPS = New VBLibrary.VB6MSFlexGrid()
        grdGRPS.Name = "grdGRPS"
        grdGRPS.Dock = System.Windows.Forms.DockStyle.Fill
        grdGRPS.FixedCols = 0
        Me.Controls.Add(grdGRPS)
        Me.ClientSize = New System.Drawing.Size(760, 320)
        Me.Name = "f77GRPSCadastro"
        Me.Text = "Guias Recolhimento Previdência Social"
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        setaHelpContextID(Me)
        sCarregaGrid()
    End Sub

    ''' <summary>One row a guide of HSIS.CodEmpresa, in code order.</summary>
    Private Sub sCarregaGrid()
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset
        Dim i As Short
        Dim vTitulo() As String = {"Código", "Denominação", "Filial", "FPAS", "Terceiros", "Cód.Recolh.", "CNPJ Tomador", "CEI Tomador"}
        Dim vLargura() As Short = {800, 3000, 700, 700, 900, 1000, 1800, 1800}

        On Error GoTo TrataErro
        grdGRPS.Rows = 1
        grdGRPS.Cols = 8
        For i = 0 To 7
            grdGRPS.TextMatrix(0, i) = vTitulo(i)
            grdGRPS.ColWidth(i) = vLargura(i)
        Next i
        cmd.ActiveConnection = HSIS.BDConexao
        cmd.CommandText = "SELECT * FROM GPRS WHERE grpCodEmpresa = ? ORDER BY grpCodGRPS"
        cmd.Parameters.Append(cmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(HSIS.CodEmpresa) + 1, HSIS.CodEmpresa))
        rs = cmd.Execute()
        Do While Not rs.EOF
            grdGRPS.AddItem(rs.Fields("grpCodGRPS").Value & Chr(9) & rs.Fields("grpDenominacao").Value & Chr(9) & rs.Fields("grpNroFilial").Value & Chr(9) & rs.Fields("grpCodFPAS").Value & Chr(9) & rs.Fields("grpCodTerceiros").Value & Chr(9) & rs.Fields("grpCodRecolhimento").Value & Chr(9) & rs.Fields("grpcodcgctomador").Value & Chr(9) & rs.Fields("grpCodCeiTomador").Value, -1)
            rs.MoveNext()
        Loop
        Exit Sub
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Guias Recolhimento Previdência Social", 0)
    End Sub

    ''' <summary>A double-click on a guide's row opens the rural-production acquisitions of that group.</summary>
    Private Sub grdGRPS_DblClick() Handles grdGRPS.DblClick
        Dim f As f77EsoGpsAqsProducao
        If grdGRPS.Row < 1 Then Exit Sub
        f = New f77EsoGpsAqsProducao
        f.CR_CodGps = CShort(grdGRPS.TextMatrix(grdGRPS.Row, 0))
        f.CR_DenGps = grdGRPS.TextMatrix(grdGRPS.Row, 1)
        f.Show()
    End Sub

End Class
