''' <summary>
''' HomologNet: MDIPrevSocial's Rescisão menu opens it (mnuRescOpc item 2). Nothing in the program
''' says what it shows or does, so it is the plainest window.
''' </summary>
Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "f77HomologNet"
        Me.Text = "HomologNet"
    End Sub

End Class
