''' <summary>
''' How the parameter dialog of a command edits its parameter; None means the command takes no
''' parameter dialog.
''' </summary>
Public Enum enumParameterDialogEditStyle
    None = 0
    DROPDOWN
    LIST
    FILE
    FILEWITHADDITIONALPARAMS
End Enum
