''' <summary>
''' Contribuição Sindical Patronal: MDIPrevSocial's Cadastros menu opens it (mnuCadOpc item 5).
''' Nothing in the program says what it shows or keeps, so it is the plainest window.
''' </summary>
Friend Class f77EsoContrSindPatronal
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77EsoContrSindPatronal"
        Me.Text = "Contribuição Sindical Patronal"
    End Sub

End Class
