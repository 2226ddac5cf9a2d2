''' <summary>
''' Flags of the database layout: the columns of eSocial layout 2 (the CPRP process columns of
''' ESO_S1010_TAB_RUBRICA) are in the schema.
''' </summary>
Module CR77LibCamposBD

    Public Enum HCampoBD
        eSocial_layout_v02 = 1
    End Enum

End Module
