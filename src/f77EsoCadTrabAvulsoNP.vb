''' <summary>
''' Cadastro de Trabalhador Avulso Não Portuário: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc
''' item 6). Nothing in the program says what it shows or keeps, so it is the plainest window.
''' </summary>
Friend Class f77EsoCadTrabAvulsoNP
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77EsoCadTrabAvulsoNP"
        Me.Text = "Cadastro de Trabalhador Avulso Não Portuário"
    End Sub

End Class
