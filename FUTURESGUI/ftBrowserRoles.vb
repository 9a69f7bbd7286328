''' <summary>
''' Three browser modes: plain exploring, an open dialog, or a save-as dialog.
''' </summary>
Public Enum ftBrowserRoles
    ftExplore
    ftOpenDialog
    ftSaveAsDialog
End Enum
