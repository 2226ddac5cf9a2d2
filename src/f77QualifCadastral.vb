''' <summary>
''' Qualificação Cadastral em Lote: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc item 9).
''' Nothing in the program says what it shows or does, so it is the plainest window.
''' </summary>
Friend Class f77QualifCadastral
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77QualifCadastral"
        Me.Text = "Qualificação Cadastral em Lote"
    End Sub

End Class
