Imports System.Windows.Forms
''' <summary>
''' The main window as the screens see it: FMDI is MDIPrevSocial once its Load has called
''' CR_s76SetMDI; screens take its icon, centre themselves in it and switch its menus.
''' </summary>
Module CR77LibView

    Public FMDI As MDIPrevSocial
    ''' <summary>
    ''' The monitor the main window is on (0 the primary), kept by MDIPrevSocial.
    ''' </summary>
    Public FMDINroTela As Short

    Public Sub CR_s76SetMDI(ByVal pMDI As MDIPrevSocial)
        FMDI = pMDI
    End Sub

    ''' <summary>
    ''' Centres a screen in the client area of the main window (on the screen when there is no
    ''' main window yet).
    ''' </summary>
    Public Sub CR_s76CenterForm(ByVal pForm As Object)
        Dim oForm As Form = TryCast(pForm, Form)
        Dim rArea As Rectangle
        If oForm Is Nothing Then Exit Sub
        If FMDI IsNot Nothing AndAlso oForm.MdiParent Is FMDI Then
            rArea = New Rectangle(Point.Empty, fAreaCliente().Size)
        Else
            rArea = Screen.FromControl(oForm).WorkingArea
        End If
        oForm.StartPosition = FormStartPosition.Manual
        oForm.Location = New Point(rArea.Left + Math.Max(0, (rArea.Width - oForm.Width) \ 2), rArea.Top + Math.Max(0, (rArea.Height - oForm.Height) \ 2))
    End Sub

    ''' <summary>
    ''' Shows the background picture of the customer's build (Fundo&lt;CustomID&gt;.jpg, .png or
    ''' .bmp in the program's folder) stretched in the main window; without one the window keeps
    ''' its plain background.
    ''' </summary>
    Public Sub CR_s76SetaImgFundo(ByVal pCustomID As String)
        Dim sArquivo As String
        If FMDI Is Nothing Then Exit Sub
        For Each sExtensao As String In New String() {".jpg", ".png", ".bmp"}
            sArquivo = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Fundo" & Trim(pCustomID) & sExtensao)
            If IO.File.Exists(sArquivo) Then
                FMDI.BackgroundImage = Image.FromFile(sArquivo)
                FMDI.BackgroundImageLayout = ImageLayout.Stretch
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The progress window under the CAGED generation's calls: pModo 2 opens it with the titles,
    ''' 1 moves it on; returns 1 when the user interrupted the run, else 0.
    ''' </summary>
    Public Function CR_fSetProgresso(ByVal pTitulo As String, ByVal pModo As Short, ByVal pProcesso As String, ByVal pDetalhe As String, ByVal pPercentual As Object) As Short
        With CR77Lib.oProgresso
            If pModo = 2 Then
                .CR_iTituloJanela = pTitulo
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
            End If
            .CR_iTituloProcesso = pProcesso
            Return If(.CR_SetProgresso(pDetalhe, pPercentual), 1S, 0S)
        End With
    End Function

    Private Function fAreaCliente() As Rectangle
        For Each oControle As Control In FMDI.Controls
            If TypeOf oControle Is MdiClient Then Return oControle.ClientRectangle
        Next
        Return FMDI.ClientRectangle
    End Function

End Module
