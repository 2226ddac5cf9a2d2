''' <summary>
''' The program's "Sobre o programa..." window: MDIPrevSocial's Help menu shows it modal
''' (mnuAjuOpc item 2, Show(1)). Nothing in the program says what it shows, so it is the plainest
''' window.
''' </summary>
Friend Class f77InfoSessao
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77InfoSessao"
        Me.Text = "Sobre o programa"
    End Sub

End Class
