Imports System.Windows.Forms
Namespace Global.CRProg80

    ''' <summary>
    ''' The progress window of CRProg: the process title, the current step, a bar and, when the
    ''' caller allows it, an Interromper button.
    ''' </summary>
    Friend Class frmProgresso
        Inherits Form

        Friend lblProcesso As New Label
        Friend lblTexto As New Label
        Friend pbProgresso As New ProgressBar
        Friend WithEvents cmdInterromper As New Button
        ''' <summary>
        ''' Set only by the button and read by CRProg.CR_SetProgresso after each step. It stays True
        ''' for the life of this window.
        ''' </summary>
        Friend fInterrompido As Boolean

        Public Sub New()
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            ' With no close box, Interromper is the only way the user can ask to stop.
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(420, 130)
            lblProcesso.SetBounds(12, 10, 396, 20)
            lblTexto.SetBounds(12, 34, 396, 20)
            pbProgresso.SetBounds(12, 60, 396, 22)
            pbProgresso.Minimum = 0
            ' The range 0 to 100 matches the percent that CR_SetProgresso clamps before setting
            ' Value.
            pbProgresso.Maximum = 100
            cmdInterromper.SetBounds(318, 92, 90, 28)
            cmdInterromper.Text = "Interromper"
            Me.Controls.AddRange(New Control() {lblProcesso, lblTexto, pbProgresso, cmdInterromper})
        End Sub

        Private Sub cmdInterromper_Click(sender As Object, e As EventArgs) Handles cmdInterromper.Click
            ' Only records the request. The run stops when its caller checks the return of
            ' CR_SetProgresso.
            fInterrompido = True
        End Sub

    End Class

End Namespace
