''' <summary>
''' The CAGED file screen under its earlier name. MDIPrevSocial's CAGED menu opens it (item 1,
''' "Arquivo magnético - 40"), and f77Caged40Port768's own Form_Unload still releases it by this name
''' (f77Caged40 = Nothing): the two are one screen, kept under both names.
''' </summary>
Friend Class f77Caged40
    Inherits f77Caged40Port768
End Class
