Imports System.Windows.Forms
Namespace Global.CRProg80

    ''' <summary>
    ''' The progress window of the long runs (CR77Lib.oProgresso): set the window and process
    ''' titles, call CR_SetProgresso(text, percent) at each step and CR_Termina at the end.
    ''' CR_iPermiteInterromper shows an Interromper button, and CR_SetProgresso then returns True
    ''' once it was pressed; CR_iAtivaGlobal keeps the window above every other.
    ''' </summary>
    Public Class CRProg

        Public CR_iTituloJanela As String = ""
        Public CR_iTituloProcesso As String = ""
        Public CR_iAtivaGlobal As Boolean
        Public CR_iPermiteInterromper As Boolean

        Private mJanela As frmProgresso

        Public Function CR_SetProgresso(ByVal pTexto As String, Optional ByVal pPercentual As Object = 0) As Boolean
            If mJanela Is Nothing OrElse mJanela.IsDisposed Then
                mJanela = New frmProgresso
            End If
            With mJanela
                .Text = CR_iTituloJanela
                .lblProcesso.Text = CR_iTituloProcesso
                .lblTexto.Text = pTexto
                .cmdInterromper.Visible = CR_iPermiteInterromper
                .TopMost = CR_iAtivaGlobal
                .pbProgresso.Value = CInt(Math.Max(0, Math.Min(100, Val(pPercentual))))
                If Not .Visible Then .Show()
                .Refresh()
            End With
            Application.DoEvents()
            Return CR_iPermiteInterromper AndAlso mJanela.fInterrompido
        End Function

        Public Sub CR_Termina()
            If mJanela Is Nothing Then Exit Sub
            mJanela.Close()
            mJanela.Dispose()
            mJanela = Nothing
        End Sub

    End Class

End Namespace
