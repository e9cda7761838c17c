''' <summary>
''' Distinguishes an open-file dialog (0) from a save-file dialog (1).
''' </summary>
Public Enum DialogStyleTypes
    OpenDialog = 0
    SaveDialog = 1
End Enum
