Imports System.Windows.Forms
''' <summary>The program's report helpers.</summary>
Module CR77LibRelats

    ''' <summary>
    ''' Prepares a report's preview window: it takes the title given and covers the main window.
    ''' </summary>
    Public Sub CR_s77SetRPreviewDim(ByVal pRelatorio As CRRelMgr80.CRGerenciadorRelatorios, ByVal pTitulo As String)
        Dim fPrincipal As Form = TryCast(CR77LibView.FMDI, Form)

        If fPrincipal Is Nothing Then
            pRelatorio.CR_sSetJanela(pTitulo, 0, 0, Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height)
        Else
            pRelatorio.CR_sSetJanela(pTitulo, fPrincipal.Left, fPrincipal.Top, fPrincipal.Width, fPrincipal.Height)
        End If
    End Sub

End Module
