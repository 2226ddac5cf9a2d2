''' <summary>
''' Controle de Geração de Eventos: MDIPrevSocial's eSocial menu (mnueSocialTipoEventos item 13, in
''' the production environment only) loads it and shows it through Exibe. Nothing in the program says
''' what it shows, so it is the plainest window with the member its caller uses.
''' </summary>
Friend Class F77CtrlEvento
    Inherits VBLibrary.VB6Form

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New System.Drawing.Size(480, 120)
        Me.Name = "F77CtrlEvento"
        Me.Text = "Controle de Geração de Eventos"
    End Sub

    ''' <summary>Shows the window as VB6's Show does: modal or not, over pDono when it is a form.</summary>
    Public Sub Exibe(ByVal pModal As Boolean, ByVal pDono As Object)
        Me.Show(If(pModal, 1, 0), pDono)
    End Sub

End Class
