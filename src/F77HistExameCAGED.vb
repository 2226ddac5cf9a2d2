''' <summary>
''' The CAGED exam history screen. The first commit names it only where MDIPrevSocial's CAGED menu
''' shows it (item 2, "Histórico dos Exames do Caged"); nothing else reads a member of it, so it is
''' the plainest form.
''' </summary>
Friend Class F77HistExameCAGED
    Inherits VBLibrary.VB6Form
End Class
