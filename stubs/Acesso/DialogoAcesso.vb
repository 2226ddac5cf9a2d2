' Stand-in for the sign-in dialog of the maker's login manager (an outside component that can't be
' had). A plain dialog: user and password, checked against the users table USUARIO (usrCodUsuario,
' usrSenha = SHA-256 of the password in hex), and the same dialog to change a password.
Imports System.Drawing
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms

Namespace Acesso

    Public Class DialogoAcesso
        Inherits Form

        Private WithEvents txtUsuario As New TextBox
        Private WithEvents txtSenha As New TextBox
        Private WithEvents txtNovaSenha As New TextBox
        Private WithEvents txtConfirma As New TextBox
        Private WithEvents cmdOk As New Button
        Private WithEvents cmdCancela As New Button
        Private mConexao As ADODB.Connection
        Private mTrocaSenha As Boolean

        ''' <summary>Asks for user and password. Returns the user's code, or "" when cancelled or refused.
        ''' pUsuarioFixo keeps the given user (only the password is asked).</summary>
        Public Shared Function Entra(ByVal pConexao As ADODB.Connection, ByVal pUsuario As String, ByVal pUsuarioFixo As Boolean) As String
            Using oDlg As New DialogoAcesso(pConexao, pUsuario, pUsuarioFixo, False)
                If oDlg.ShowDialog() = DialogResult.OK Then Return oDlg.txtUsuario.Text
            End Using
            Return ""
        End Function

        ''' <summary>Asks for the user's current password and the new one twice; True when changed.</summary>
        Public Shared Function TrocaSenha(ByVal pConexao As ADODB.Connection, ByVal pUsuario As String) As Boolean
            Using oDlg As New DialogoAcesso(pConexao, pUsuario, True, True)
                Return oDlg.ShowDialog() = DialogResult.OK
            End Using
        End Function

        Private Sub New(ByVal pConexao As ADODB.Connection, ByVal pUsuario As String, ByVal pUsuarioFixo As Boolean, ByVal pTrocaSenha As Boolean)
            Dim y As Integer = 12
            mConexao = pConexao
            mTrocaSenha = pTrocaSenha
            Name = "DialogoAcesso"
            Text = If(pTrocaSenha, "Altera a Senha", "Acesso ao Sistema")
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            txtUsuario.Name = "txtUsuario" : txtUsuario.Text = pUsuario : txtUsuario.ReadOnly = pUsuarioFixo
            txtSenha.Name = "txtSenha" : txtSenha.PasswordChar = "*"c
            txtNovaSenha.Name = "txtNovaSenha" : txtNovaSenha.PasswordChar = "*"c
            txtConfirma.Name = "txtConfirma" : txtConfirma.PasswordChar = "*"c
            sCampo("Usuário:", txtUsuario, y)
            sCampo(If(pTrocaSenha, "Senha atual:", "Senha:"), txtSenha, y)
            If pTrocaSenha Then
                sCampo("Nova senha:", txtNovaSenha, y)
                sCampo("Confirmação:", txtConfirma, y)
            End If
            cmdOk.Name = "cmdOk" : cmdOk.Text = "OK" : cmdOk.SetBounds(112, y + 4, 80, 26)
            cmdCancela.Name = "cmdCancela" : cmdCancela.Text = "Cancelar" : cmdCancela.SetBounds(200, y + 4, 80, 26)
            cmdCancela.DialogResult = DialogResult.Cancel
            Controls.Add(cmdOk) : Controls.Add(cmdCancela)
            AcceptButton = cmdOk : CancelButton = cmdCancela
            ClientSize = New Size(296, y + 42)
            ActiveControl = If(pUsuarioFixo, txtSenha, txtUsuario)
        End Sub

        Private Sub sCampo(ByVal pRotulo As String, ByVal pCampo As TextBox, ByRef y As Integer)
            Dim lbl As New Label
            lbl.Text = pRotulo : lbl.SetBounds(12, y + 3, 96, 20)
            pCampo.SetBounds(112, y, 168, 22)
            Controls.Add(lbl) : Controls.Add(pCampo)
            y += 30
        End Sub

        Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
            Dim oCmd As ADODB.Command
            Dim rs As ADODB.Recordset

            oCmd = New ADODB.Command
            oCmd.ActiveConnection = mConexao
            oCmd.CommandText = "SELECT usrCodUsuario, usrSenha FROM USUARIO WHERE usrCodUsuario = ?"
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, txtUsuario.Text.Trim))
            rs = oCmd.Execute()
            If rs.EOF OrElse Not String.Equals("" & rs("usrSenha").Value, fResumo(txtSenha.Text), StringComparison.OrdinalIgnoreCase) Then
                MessageBox.Show("Usuário ou senha inválidos!", Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                DialogResult = DialogResult.Abort
                Exit Sub
            End If
            txtUsuario.Text = "" & rs("usrCodUsuario").Value

            If mTrocaSenha Then
                If txtNovaSenha.Text = "" OrElse txtNovaSenha.Text <> txtConfirma.Text Then
                    MessageBox.Show("A nova senha e a confirmação não conferem!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                oCmd = New ADODB.Command
                oCmd.ActiveConnection = mConexao
                oCmd.CommandText = "UPDATE USUARIO SET usrSenha = ? WHERE usrCodUsuario = ?"
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 64, fResumo(txtNovaSenha.Text)))
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, txtUsuario.Text))
                oCmd.Execute()
            End If
            DialogResult = DialogResult.OK
        End Sub

        ' The password is kept as the hex SHA-256 of its UTF-8 text.
        Private Shared Function fResumo(ByVal pSenha As String) As String
            Using oSha As SHA256 = SHA256.Create()
                Return BitConverter.ToString(oSha.ComputeHash(Encoding.UTF8.GetBytes(pSenha))).Replace("-", "").ToLowerInvariant()
            End Using
        End Function

    End Class

End Namespace
