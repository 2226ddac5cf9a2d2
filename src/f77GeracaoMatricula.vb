''' <summary>
''' Geração Matrícula eSocial (Trabalhadores com Vínculo): MDIPrevSocial's eSocial menu opens it
''' (mnueSocialTipoEventos item 6). Nothing in the program says what it does, so it is the plainest
''' window.
''' </summary>
Friend Class f77GeracaoMatricula
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77GeracaoMatricula"
        Me.Text = "Geração Matrícula eSocial (Trabalhadores com Vínculo)"
    End Sub

End Class
