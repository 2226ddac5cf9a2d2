Imports System.Windows.Forms
Imports System.IO
Imports System.Text

Namespace Global.CRResMgr80

    ''' <summary>
    ''' The summary of a generation. The screen sets the folder, the file name, the station and a
    ''' title, then writes its lines with CR_GravaTexto: the first line starts a new file, named
    ''' CR_DirTemp &amp; CR_NomeArquivo &amp; the station in four digits &amp; ".txt", the others
    ''' are added to it. CR_ExibeResumo shows the file in a window.
    ''' </summary>
    Public Class CRGerenciadorResumos

        Public CR_DirTemp As String = ""
        Public CR_NomeArquivo As String = ""
        Public CR_Formato As crEnumRESNomeArquivo
        Public CR_NroEstacao As Integer
        Public CR_Titulo As String = ""

        ' The file this summary writes, fixed at its first line.
        Private mArquivo As String = ""

        ''' <summary>Writes one line of the summary.</summary>
        Public Sub CR_GravaTexto(ByVal pTexto As String)
            If mArquivo = "" Then
                mArquivo = CR_DirTemp & CR_NomeArquivo & Right("0000" & CR_NroEstacao, 4) & ".txt"
                File.WriteAllText(mArquivo, "", Encoding.UTF8)
            End If
            File.AppendAllText(mArquivo, pTexto & vbCrLf, Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Shows the summary written so far in a window titled CR_Titulo, when pExibe is True. The
        ''' window does not hold the screen up.
        ''' </summary>
        Public Sub CR_ExibeResumo(Optional ByVal pExibe As Boolean = True)
            Dim fResumo As Form
            Dim txResumo As TextBox

            If Not pExibe Or mArquivo = "" Then Exit Sub
            fResumo = New Form
            fResumo.Text = CR_Titulo
            fResumo.ClientSize = New Size(760, 460)
            fResumo.StartPosition = FormStartPosition.CenterScreen
            fResumo.ShowInTaskbar = False
            txResumo = New TextBox
            txResumo.Multiline = True
            txResumo.ReadOnly = True
            txResumo.WordWrap = False
            txResumo.ScrollBars = ScrollBars.Both
            txResumo.Font = New Font(FontFamily.GenericMonospace, 9.0!)
            txResumo.Dock = DockStyle.Fill
            txResumo.Text = File.ReadAllText(mArquivo, Encoding.UTF8)
            txResumo.Select(0, 0)
            fResumo.Controls.Add(txResumo)
            fResumo.Show()
        End Sub

    End Class

End Namespace
