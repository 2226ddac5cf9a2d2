''' <summary>
''' The branch's software-house dialog. The first commit names it only where
''' f77ParametroFilESocialCertificado's Unload releases it (f77ParametroFilESocialSHouse =
''' Nothing); nothing opens it or reads a member of it, so it is the plainest dialog.
''' </summary>
Friend Class f77ParametroFilESocialSHouse
    Inherits VBLibrary.VB6Form
End Class
