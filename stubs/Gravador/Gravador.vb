' Stand-in for the screen recorder. Started as: gravador.exe <folder>. While recording it saves a
' picture of the whole screen twice a second, as numbered PNG files in a new folder under <folder>.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Public Class Gravador
    Inherits Form

    Private WithEvents cmdGrava As New Button
    Private WithEvents tmrQuadro As New Timer
    Private lblSituacao As New Label
    Private mPastaBase As String
    Private mPasta As String = ""
    Private mQuadro As Integer

    Public Shared Sub Main(ByVal args() As String)
        Application.Run(New Gravador(If(args.Length > 0, args(0), Path.GetTempPath())))
    End Sub

    Public Sub New(ByVal pPasta As String)
        mPastaBase = pPasta
        Text = "Gravador de tela"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        cmdGrava.Text = "Gravar" : cmdGrava.SetBounds(8, 8, 90, 28)
        lblSituacao.SetBounds(106, 14, 330, 20)
        Controls.Add(cmdGrava) : Controls.Add(lblSituacao)
        tmrQuadro.Interval = 500
        ClientSize = New Size(444, 44)
    End Sub

    Private Sub cmdGrava_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrava.Click
        If tmrQuadro.Enabled Then
            tmrQuadro.Enabled = False
            cmdGrava.Text = "Gravar"
            lblSituacao.Text = mQuadro & " quadros em " & mPasta
        Else
            mPasta = Path.Combine(mPastaBase, "Gravacao_" & Now.ToString("yyyyMMdd_HHmmss"))
            Directory.CreateDirectory(mPasta)
            mQuadro = 0
            cmdGrava.Text = "Parar"
            lblSituacao.Text = "Gravando..."
            tmrQuadro.Enabled = True
        End If
    End Sub

    Private Sub tmrQuadro_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrQuadro.Tick
        Dim rTela As Rectangle = Screen.PrimaryScreen.Bounds
        Using bmp As New Bitmap(rTela.Width, rTela.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(rTela.Location, Point.Empty, rTela.Size)
            End Using
            mQuadro += 1
            bmp.Save(Path.Combine(mPasta, mQuadro.ToString("00000") & ".png"), ImageFormat.Png)
        End Using
    End Sub

End Class
