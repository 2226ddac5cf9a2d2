''' <summary>
''' Saneamento de Informações Cadastrais: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc item 8)
''' when ESO_PROT_CONT_EVT has its NrRecibo column. Nothing in the program says what it shows or
''' does, so it is the plainest window.
''' </summary>
Friend Class f77ESOSaneamentoInfo
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77ESOSaneamentoInfo"
        Me.Text = "Saneamento de Informações Cadastrais"
    End Sub

End Class
