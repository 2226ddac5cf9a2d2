Imports System.Windows.Forms
Namespace Global.CROpcMgr80

    ''' <summary>
    ''' The options manager (oOpcMgr): the options dialog of a module. It lists the module's options
    ''' (OPCAO_MODULO: number, description, content) and lets the master level (0) change their content.
    ''' </summary>
    Public Class CRGerenciadorOpcoes

        ''' <summary>
        ''' This must be set before CR_Inicializa or CR_Exibe, because fConsulta runs every command
        ''' on it.
        ''' </summary>
        Public CR_Conexao As ADODB.Connection
        Public CR_NroModulo As Short
        Public CR_ClasseBD As Short
        Public CR_UserNivel As Short
        Public CR_MostraTitulo As Boolean
        Public CR_NomeModulo As String = ""

        ''' <summary>
        ''' Stays 0 until CR_Inicializa succeeds. It is only read for reporting and plays no part in
        ''' what CR_Exibe shows.
        ''' </summary>
        Private mQtdeOpcoes As Integer

        ''' <summary>How many options the module has (read by CR_Inicializa).</summary>
        Public ReadOnly Property CR_QtdeOpcoes As Integer
            Get
                Return mQtdeOpcoes
            End Get
        End Property

        ''' <summary>Reads the module's options. False when they can't be read.</summary>
        Public Function CR_Inicializa() As Boolean
            Dim rs As ADODB.Recordset
            Try
                ' COUNT always yields one row, so Qtde is read without an EOF check. A module with
                ' no options gives 0.
                rs = fConsulta("SELECT COUNT(*) AS Qtde FROM OPCAO_MODULO WHERE opmNroModulo = ?", CR_NroModulo)
                mQtdeOpcoes = rs("Qtde").Value
                Return True
            Catch ex As Exception
                VBLibrary.VB6Methods.MsgBox6("Não foi possível ler as opções do módulo: " & ex.Message, MsgBoxStyle.Critical, "Opções")
                Return False
            End Try
        End Function

        ''' <summary>Shows the options dialog. True when changed options were saved.</summary>
        Public Function CR_Exibe() As Boolean
            Dim rs As ADODB.Recordset
            Dim oGrade As New DataGridView
            Dim cmdOk As New Button, cmdCancela As New Button
            Dim i As Integer
            Dim bGravou As Boolean

            Using frm As New Form
                frm.Name = "frmOpcoes"
                frm.Text = "Opções do módulo " & If(CR_NomeModulo <> "", CR_NomeModulo, CStr(CR_NroModulo))
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.MinimizeBox = False : frm.MaximizeBox = False : frm.ShowInTaskbar = False
                frm.ClientSize = New Size(560, 320)
                oGrade.Name = "grdOpcoes"
                oGrade.SetBounds(8, 8, 544, 268)
                oGrade.AllowUserToAddRows = False : oGrade.AllowUserToDeleteRows = False
                oGrade.RowHeadersVisible = False
                oGrade.Columns.Add("Opcao", "Opção")
                oGrade.Columns.Add("Descricao", "Descrição")
                oGrade.Columns.Add("Conteudo", "Conteúdo")
                oGrade.Columns(0).ReadOnly = True : oGrade.Columns(0).Width = 60
                oGrade.Columns(1).ReadOnly = True : oGrade.Columns(1).Width = 340
                ' Only level 0 can edit the content column. Every other level sees the same grid
                ' read-only.
                oGrade.Columns(2).ReadOnly = CR_UserNivel <> 0 : oGrade.Columns(2).Width = 120
                ' Grid rows follow option number order. Column 0 keeps each row's option number
                ' for the UPDATE below.
                rs = fConsulta("SELECT opmNroOpcao, opmDescricao, opmConteudo FROM OPCAO_MODULO WHERE opmNroModulo = ? ORDER BY opmNroOpcao", CR_NroModulo)
                Do While Not rs.EOF
                    oGrade.Rows.Add(rs("opmNroOpcao").Value, "" & rs("opmDescricao").Value, "" & rs("opmConteudo").Value)
                    rs.MoveNext()
                Loop
                cmdOk.Name = "cmdOk" : cmdOk.Text = "OK" : cmdOk.DialogResult = DialogResult.OK
                cmdOk.SetBounds(384, 284, 80, 28)
                cmdCancela.Name = "cmdCancela" : cmdCancela.Text = "Cancelar" : cmdCancela.DialogResult = DialogResult.Cancel
                cmdCancela.SetBounds(472, 284, 80, 28)
                frm.Controls.AddRange(New Control() {oGrade, cmdOk, cmdCancela})
                frm.AcceptButton = cmdOk : frm.CancelButton = cmdCancela

                ' Cancelling, or any level other than 0, returns False before anything is written.
                ' Returning inside Using still disposes the form.
                If frm.ShowDialog() <> DialogResult.OK Or CR_UserNivel <> 0 Then Return False
                ' A cell still in edit mode has not yet committed its typed text to Value. Without
                ' this call, the last edit would be lost.
                oGrade.EndEdit()
                ' Every row is rewritten, changed or not. bGravou is True as soon as one row
                ' exists, so a module with no options returns False even after OK.
                For i = 0 To oGrade.Rows.Count - 1
                    ' The values match the ? marks in order: content, module, option. For example,
                    ' with module 5 and option 3, content "S" is bound as "S", "5", "3".
                    fConsulta("UPDATE OPCAO_MODULO SET opmConteudo = ? WHERE opmNroModulo = ? AND opmNroOpcao = ?", "" & oGrade.Rows(i).Cells(2).Value, CR_NroModulo, oGrade.Rows(i).Cells(0).Value)
                    bGravou = True
                Next
            End Using
            Return bGravou
        End Function

        ''' <summary>
        ''' Each value is appended in order as a text input parameter holding CStr of the value. The
        ''' size is at least 1, so an empty content of length 0 still gets size 1. The recordset
        ''' from an UPDATE is ignored by the caller.
        ''' </summary>
        Private Function fConsulta(ByVal pSql As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
            Dim oCmd As New ADODB.Command
            Dim vValor As Object
            oCmd.ActiveConnection = CR_Conexao
            oCmd.CommandText = pSql
            For Each vValor In pValores
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(vValor))), CStr(vValor)))
            Next
            Return oCmd.Execute()
        End Function

    End Class

End Namespace
