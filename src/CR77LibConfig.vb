''' <summary>
''' The open/save file dialog the screens share (CR77LibConfig.oCmdDialog).
''' </summary>
Module CR77LibConfig

    Public oCmdDialog As New VBLibrary.VB6CommonDialog

End Module
