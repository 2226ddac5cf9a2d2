''' <summary>
''' Globals of the legal-obligations side of the program. The screens read the personnel register
''' through oCadPes, bare or as F_LEGAIS.oCadPes; MDIPrevSocial's Load creates it, gives it the
''' database class and connection string, and connects it.
''' </summary>
Module F_LEGAIS

    Public oCadPes As CRCadPes80.CRCadastroDePessoal

End Module
