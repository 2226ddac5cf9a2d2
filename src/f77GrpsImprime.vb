''' <summary>
''' Guias da Previdência - GPS: MDIPrevSocial's Relatórios menu opens it (mnuRelatOpc item 0).
''' Nothing in the program says what it prints, so it is the plainest window.
''' </summary>
Friend Class f77GrpsImprime
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77GrpsImprime"
        Me.Text = "Guias da Previdência - GPS"
    End Sub

End Class
