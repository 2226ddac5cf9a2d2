' Stand-in for the help viewer (the compiled-help viewer of the system, which this machine doesn't have).
' Started as: ajuda.exe <help file>. It shows the help file's text when the file is
' there and readable as text, and otherwise says that the file can't be found.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Public Class Ajuda
    Inherits Form

    Public Shared Sub Main(ByVal args() As String)
        Application.Run(New Ajuda(If(args.Length > 0, args(0), "")))
    End Sub

    Public Sub New(ByVal pArquivo As String)
        Dim txtTexto As New TextBox
        Text = "Ajuda - " & Path.GetFileName(pArquivo)
        txtTexto.Multiline = True : txtTexto.ReadOnly = True : txtTexto.ScrollBars = ScrollBars.Both
        txtTexto.Dock = DockStyle.Fill
        If pArquivo <> "" AndAlso File.Exists(pArquivo) Then
            txtTexto.Text = File.ReadAllText(pArquivo)
        Else
            txtTexto.Text = "Arquivo de ajuda não encontrado: " & pArquivo
        End If
        Controls.Add(txtTexto)
        ClientSize = New Size(560, 400)
    End Sub

End Class
